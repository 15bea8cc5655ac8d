''' <summary>
''' The licence state. The Activation form stores the token that the activation service returns
''' for a successful activation; without such a token the copy is not registered.
''' </summary>
Public Class UserRegistration
    Private Const regSetting As String = "HKEY_CURRENT_USER\SOFTWARE\VeldaRa 5"
    Private pTokenKey As String

    Public Sub New()
        pTokenKey = CStr(My.Computer.Registry.GetValue(regSetting, "TokenKey", ""))
    End Sub

    Public ReadOnly Property TokenKey As String
        Get
            Return pTokenKey
        End Get
    End Property

    Public ReadOnly Property IsRegistered As Boolean
        Get
            Return Not String.IsNullOrEmpty(pTokenKey)
        End Get
    End Property
    ''' <summary>
    ''' Stores the token of a successful activation; only the Activation form calls it.
    ''' </summary>
    Public Shared Sub SaveToken(ByVal strToken As String)
        My.Computer.Registry.SetValue(regSetting, "TokenKey", strToken)
    End Sub
End Class
