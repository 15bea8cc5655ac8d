''' <summary>
''' The modeless "Please wait ..." box; callers set its text and close it.
''' </summary>
Public Class frmWait
End Class
