''' <summary>
''' Pairs an expiration's full text with its acronym as two public fields.
''' </summary>
Public Class ExpireStringType
    Public fullExpiration As String
    Public acronym As String
End Class
