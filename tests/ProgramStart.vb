' Runs the program's own start-up steps once, behind the licence check (as CheckReg does for a
' registered copy): the user's settings, the font, the template database copied into a fresh
' data folder (test.sh gives the run its own HOME) and the schema check.
<SetUpFixture>
Public Class ProgramStart
    <OneTimeSetUp>
    Public Sub StartProgram()
        GlobalVar.CurrentUser = New UserDetails
        GlobalVar.ff = New Drawing.FontFamily("DejaVu Sans")
        GlobalVar.subChords = New Collection From {"m", "min", "M", "maj", "sus", "aug", "dim", "add", Chr(176)}
        GlobalVar.initialisedb()
    End Sub
End Class
