Namespace E2EE
''' <summary>
''' Fetches the key and salt for a user and hands them to the callback, or Nothing when that fails.
''' </summary>
Public Interface IE2EEParameterRetriever
    Sub RetrieveParameters(username As String, callback As Action(Of E2EEParameters))
End Interface
End Namespace
