Imports Foundation

Namespace E2EE
''' <summary>
''' Encrypts values with a per-user RSA key and salt that the retriever fetches asynchronously. Each
''' Begin call starts a fresh retrieval, and the caller's callback receives the ciphertext once the
''' parameters arrive.
''' </summary>
Public NotInheritable Class E2EEPasswordEncrypter

    Private ReadOnly _username As String
    Private ReadOnly _parameterRetriever As IE2EEParameterRetriever
    Private ReadOnly _apiWrapper As IAPIWrapper

    Public Sub New(username As String, parameterRetriever As IE2EEParameterRetriever, apiWrapper As IAPIWrapper)
        _username = username
        _parameterRetriever = parameterRetriever
        _apiWrapper = apiWrapper
    End Sub

    ''' <summary>
    ''' By default, parameters come from the web service at Utils.E2EEServletUri and encryption goes
    ''' through CurrenexAPIWrapper.
    ''' </summary>
    Public Sub New(username As String)
        _username = username
        _parameterRetriever = New E2EEWebServiceParameterRetriever(Utils.E2EEServletUri)
        _apiWrapper = New CurrenexAPIWrapper()
    End Sub

    ''' <summary>
    ''' The callback runs when the retriever completes, so this method can return before it fires.
    ''' The callback receives Nothing when retrieval or validation failed.
    ''' </summary>
    Public Sub BeginEncryptPassword(valueToEncrypt As String, callback As Action(Of String))
        _parameterRetriever.RetrieveParameters(_username, Function(parameters) EncryptPasswordDelegate(parameters, valueToEncrypt, callback))
    End Sub

    ''' <summary>
    ''' The callback gets the old password encrypted on its own first and the combined change value
    ''' second. Both use one retrieval, so they share the same key and salt.
    ''' </summary>
    Public Sub BeginEncryptPasswordChange(oldPassword As String, newPassword As String, callback As Action(Of String, String))
        _parameterRetriever.RetrieveParameters(_username, Function(parameters) EncryptPasswordChangeDelegate(parameters, oldPassword, newPassword, callback))
    End Sub

    ''' <summary>
    ''' The Boolean result is discarded, because the retriever takes an Action(Of E2EEParameters).
    ''' </summary>
    Private Function EncryptPasswordDelegate(ByVal parameters As E2EEParameters, valueToEncrypt As String, ByVal callback As Action(Of String)) As Boolean
        callback(Encrypt(valueToEncrypt, parameters))
        Return True
    End Function

    Private Function EncryptPasswordChangeDelegate(ByVal parameters As E2EEParameters, oldPassword As String, newPassword As String, ByVal callback As Action(Of String, String)) As Boolean
        callback(Encrypt(oldPassword, parameters), EncryptPasswordChange(oldPassword, newPassword, parameters))
        Return True
    End Function

    Private Function Encrypt(valueToEncrypt As String, parameters As E2EEParameters) As String
        ' Nothing here means the retriever could not obtain valid parameters, so the callback gets
        ' Nothing instead of ciphertext.
        If parameters Is Nothing Then
            Return Nothing
        End If
        ' The key must be set before each encryption, because the encrypt calls take no key
        ' argument and use whatever key was set last.
        _apiWrapper.SetKeyValue(parameters.RSAKey)
        Return _apiWrapper.EncryptPassword(valueToEncrypt, parameters.Salt)
    End Function

    Private Function EncryptPasswordChange(oldPassword As String, newPassword As String, parameters As E2EEParameters) As String
        If parameters Is Nothing Then
            Return Nothing
        End If
        _apiWrapper.SetKeyValue(parameters.RSAKey)
        Return _apiWrapper.EncryptPasswordChange(oldPassword, newPassword, parameters.Salt)
    End Function
End Class
End Namespace
