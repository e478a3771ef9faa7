Namespace E2EE
''' <summary>
''' The encryption calls that E2EEPasswordEncrypter makes with the key and salt it retrieved.
''' </summary>
Public Interface IAPIWrapper
    Sub SetKeyValue(publicKey As String)
    Function EncryptPassword(password As String, salt As String) As String
    Function EncryptPasswordChange(oldPassword As String, newPassword As String, salt As String) As String
End Interface
End Namespace
