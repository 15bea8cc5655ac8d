' Part of the stand-ins for the program's maker's web services: the folder on this machine where they keep
' their data. JALRILIN_SERVERS names it (tests point it at a scratch folder); the default is
' ~/.jalrilin-servers.
Friend Module ServerFolder
    Friend Function Root() As String
        Dim dir As String = Environment.GetEnvironmentVariable("JALRILIN_SERVERS")
        If String.IsNullOrEmpty(dir) Then dir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".jalrilin-servers")
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module
