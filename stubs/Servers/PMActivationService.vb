' Stand-in for the maker's licence/activation SOAP service client (PMActivationServiceReference). A licence
' server stand-in: it refuses every product key and every launch token, makes no key and stores nothing.
Namespace JalriLin.PMActivationServiceReference
    Public Class PMActivationServiceSoapClient
        Implements IDisposable

        ''' <summary>Reply of activateProduct and logLaunch for a key or token the service does not accept.</summary>
        Public Const Refused As String = "INVALID"
        Private disposed As Boolean

        ''' <summary>Records a launch of an activated copy. No copy is activated here, so the token is refused.</summary>
        Public Function logLaunch(tokenKey As String) As String
            If disposed Then Throw New ObjectDisposedException(NameOf(PMActivationServiceSoapClient))
            Return Refused
        End Function

        ''' <summary>
        ''' Activates a product key for this computer. Replies "OK|token" on success, "INVALID" for an incorrect
        ''' key, "LIMIT" when the key is used too many times, or other text for a problem. Always "INVALID" here.
        ''' </summary>
        Public Function activateProduct(productKey As String, organisation As String, email As String, country As String, computerName As String) As String
            If disposed Then Throw New ObjectDisposedException(NameOf(PMActivationServiceSoapClient))
            Return Refused
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            disposed = True
        End Sub
    End Class
End Namespace
