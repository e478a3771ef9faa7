Imports CurrenexAPI

Namespace E2EE
''' <summary>
''' Thin adapter over the shared CurrenexAPI.Security calls. SetKeyValue must come before either
''' encrypt method, because those take no key and rely on the key that call stored.
''' </summary>
Public NotInheritable Class CurrenexAPIWrapper
    Implements IAPIWrapper

    Public Sub SetKeyValue(publicKey As String) Implements IAPIWrapper.SetKeyValue
        CurrenexAPI.Security.SeKeyValue(publicKey)
    End Sub

    Public Function EncryptPassword(password As String, salt As String) As String Implements IAPIWrapper.EncryptPassword
        Return CurrenexAPI.Security.EncryptPassword(password, salt)
    End Function

    Public Function EncryptPasswordChange(oldPassword As String, newPassword As String, salt As String) As String Implements IAPIWrapper.EncryptPasswordChange
        Return CurrenexAPI.Security.EncryptPasswordChange(oldPassword, newPassword, salt)
    End Function
End Class
End Namespace
