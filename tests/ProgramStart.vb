Imports System.Windows.Forms

' Runs the program's own start-up steps once, behind the licence check: CheckReg's Load (the user's settings, the
' chord font from the Fonts folder beside the exe, the template database copied into a fresh data folder, which
' test.sh gives the run its own HOME for, and the schema check). The runner is the process's exe here, so the
' Fonts folder is named beside the program's exe, where the program finds it.
<SetUpFixture>
Public Class ProgramStart
    <OneTimeSetUp>
    Public Sub StartProgram()
        GlobalVar.fontFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Fonts")
        Using start As New CheckReg
            GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(start, {EventArgs.Empty})
        End Using
    End Sub
End Class
