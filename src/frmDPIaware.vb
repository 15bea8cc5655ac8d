''' <summary>
''' The display-scaling choice. dpiAwareSetting 1 means the user chose the display's own resolution
''' and is not asked again.
''' </summary>
Public Class frmDPIaware

    Private Sub frmDPIaware_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rbAware.Checked = (CurrentUser.dpiAwareSetting = 1)
        rbSystem.Checked = Not rbAware.Checked
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        CurrentUser.dpiAwareSetting = If(rbAware.Checked, 1, 0)
        CurrentUser.saveDPIsetting()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
