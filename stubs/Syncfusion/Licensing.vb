' Stand-in for Syncfusion's licence registration (Syncfusion.Licensing). The program calls it once at start-up;
' nothing in the program is gated by it, so it only keeps the key it is given.
Namespace Syncfusion.Licensing
    Public NotInheritable Class SyncfusionLicenseProvider
        Private Shared registeredKey As String

        Public Shared Sub RegisterLicense(licenseKey As String)
            registeredKey = licenseKey
        End Sub
    End Class
End Namespace
