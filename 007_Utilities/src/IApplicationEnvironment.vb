''' <summary>
''' The folders that WindowsApplicationEnvironment resolves for the program.
''' </summary>
Public Interface IApplicationEnvironment
    Function VikingAppDataDirectory() As String
    Function LegacyAppDataDirectory() As String
    Function StartupDirectory() As String
    Function VirtualStoreDirectory() As String
End Interface
