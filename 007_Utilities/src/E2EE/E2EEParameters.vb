Imports Foundation

Namespace E2EE
''' <summary>
''' Holds the key and salt pair returned by the parameter server. Validate requires both to be
''' non-empty, and the retriever passes on only instances that pass it.
''' </summary>
Public Class E2EEParameters
    Public ReadOnly RSAKey As String
    Public ReadOnly Salt As String

    Public Sub New(rsaKey As String, salt As String)
        Me.RSAKey = rsaKey
        Me.Salt = salt
    End Sub

    Public Function Validate() As Boolean
        ' AndAlso short-circuits, so when the salt is empty the key is neither checked nor logged.
        Return (ValidateSalt() AndAlso ValidateRSAKey())
    End Function

    Private Function ValidateSalt() As Boolean
        Dim isValid As Boolean = Not String.IsNullOrEmpty(Salt)
        If isValid Then
            ' Only the length is logged, never the salt value itself.
            logger.AddEncryptedLine(logger.MessageType.Exception, "Validating Salt, length " + Salt.Length.ToString())
        Else
            logger.AddEncryptedLine(logger.MessageType.Exception, "Validating Salt, salt null or empty ")
        End If

        Return isValid
    End Function

    Private Function ValidateRSAKey() As Boolean
        Dim isValid As Boolean = Not String.IsNullOrEmpty(RSAKey)
        If isValid Then
            logger.AddEncryptedLine(logger.MessageType.Exception, "Validating key, length " + RSAKey.Length.ToString())
        Else
            logger.AddEncryptedLine(logger.MessageType.Exception, "Validating key, key null or empty ")
        End If

        Return isValid
    End Function
End Class
End Namespace
