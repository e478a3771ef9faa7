Imports Foundation

''' <summary>
''' Resolves four folder paths for IApplicationEnvironment on first request and keeps each one in
''' its own field. Later calls return the stored string without asking LocalStorageService,
''' DirectoryUtils or Windows Forms again. Each accessor is independent, so none needs another to be
''' called first.
''' </summary>
Public Class WindowsApplicationEnvironment : Implements IApplicationEnvironment
    Private _vikingAppDataDirectory As String
    Private _legacyAppDataDirectory As String
    Private _startupDirectory As String
    Private _virtualStoreDirectory As String

    Public Function VikingAppDataDirectory() As String _
        Implements IApplicationEnvironment.VikingAppDataDirectory
        ' The cache test is IsNullOrEmpty, so a source that returns Nothing or an empty string is
        ' not remembered and is queried again on every call.
        If String.IsNullOrEmpty(_vikingAppDataDirectory) Then
            _vikingAppDataDirectory = LocalStorageService.Instance.WhiteLabelPath
        End If

        Return _vikingAppDataDirectory
    End Function

    Public Function LegacyAppDataDirectory() As String _
        Implements IApplicationEnvironment.LegacyAppDataDirectory
        If String.IsNullOrEmpty(_legacyAppDataDirectory) Then
            _legacyAppDataDirectory = DirectoryUtils.BuildLegacyAppDataPath()
        End If

        Return _legacyAppDataDirectory
    End Function

    Public Function StartupDirectory() As String _
        Implements IApplicationEnvironment.StartupDirectory
        If String.IsNullOrEmpty(_startupDirectory) Then
            _startupDirectory = System.Windows.Forms.Application.StartupPath
        End If

        Return _startupDirectory
    End Function

    Public Function VirtualStoreDirectory() As String _
        Implements IApplicationEnvironment.VirtualStoreDirectory
        If String.IsNullOrEmpty(_virtualStoreDirectory) Then
            _virtualStoreDirectory = DirectoryUtils.BuildVirtualStorePath()
        End If

        Return _virtualStoreDirectory
    End Function
End Class
