' Stand-in for the maker's version SOAP service client (PM5WebService2). It answers the latest version from
' this machine: the JALRILIN_LATEST_VERSION variable, else the file latest-version.txt in the servers'
' folder (see ServerFolder.vb), else the running program's own version, so no update is offered.
Namespace JalriLin.PM5WebService2
    Public Class PM5user2SoapClient
        Implements IDisposable

        Private disposed As Boolean

        Public Function getPM2Proversion(key As String) As String
            If disposed Then Throw New ObjectDisposedException(NameOf(PM5user2SoapClient))
            Dim v As String = Environment.GetEnvironmentVariable("JALRILIN_LATEST_VERSION")
            Dim f As String = IO.Path.Combine(ServerFolder.Root(), "latest-version.txt")
            If String.IsNullOrWhiteSpace(v) AndAlso IO.File.Exists(f) Then v = IO.File.ReadAllText(f)
            If Not String.IsNullOrWhiteSpace(v) Then Return v.Trim()
            Dim prog = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = "JalriLin")
            Return If(prog, Reflection.Assembly.GetEntryAssembly()).GetName().Version.ToString()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            disposed = True
        End Sub
    End Class
End Namespace
