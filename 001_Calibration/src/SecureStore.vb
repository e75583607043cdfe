Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Stands in for the registration service, which is not part of the sources. Nothing is ever
''' registered in it: a registration is always missing and the prompt registers nothing.
''' </summary>
Friend NotInheritable Class SecureStore

    ''' <summary>
    ''' Encrypts the text for the current user and returns it as Base64.
    ''' </summary>
    Friend Shared Function Encrypt(ByVal text As String) As String
        Return Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(text), Nothing, DataProtectionScope.CurrentUser))
    End Function

    Friend Shared Function IsRegistrationMissing() As Boolean
        Return True
    End Function

    Friend Shared Function PromptRegistration() As Boolean
        Return False
    End Function

End Class
