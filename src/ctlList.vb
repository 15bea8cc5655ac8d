''' <summary>
''' Wraps a list box and a cancel button, turning a click on a list item into ItemSelected and a
''' cancel click into CancelSelect, so the owner never handles the inner controls. The colour
''' properties store their value and apply it only to the cancel button.
''' </summary>
Public Class ctlList
    Private colFColor, colBColor As Color

    Public Event CancelSelect As EventHandler
    Public Event ItemSelected As EventHandler

    Public Property ctlBackColor() As Color
        Get
            Return colBColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            colBColor = Value
            Me.btnCancel.BackColor = colBColor
        End Set
    End Property

    Public Property ctlForeColor() As Color
        Get
            Return colFColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            colFColor = Value
            Me.btnCancel.ForeColor = colFColor
        End Set
    End Property

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        RaiseEvent CancelSelect(Me, New System.EventArgs)
    End Sub

    Private Sub lbCtl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbCtl.Click
        ' A click that leaves no item selected, such as one on an empty list, raises nothing.
        If Me.lbCtl.SelectedIndex >= 0 And Me.lbCtl.Items.Count > 0 Then
            RaiseEvent ItemSelected(Me, New System.EventArgs)
        End If
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.lbCtl.AutoSize = True
    End Sub

End Class
