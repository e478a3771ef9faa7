Imports System.IO
Imports Foundation
Imports Utilities.Configuration
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Provides all the parameters used by the LocalStorageService.
''' </summary>
Public Class LocalStorageServiceContext
    ''' <summary>
    ''' Builds a new context on every read, so each default LocalStorageService gets its own context
    ''' object.
    ''' </summary>
    Public Shared ReadOnly Property [Default] As LocalStorageServiceContext
        Get
            Dim context As New LocalStorageServiceContext
            ' Gives real filesystem access; a caller that needs another file manager must build
            ' its own context instead of using Default.
            context.FileManager = New WindowsFileManager
            context.ProductName = ReadProductNameFromInstaller()
            context.ExecutableName = Assembly.GetEntryAssembly.GetName().Name & ".exe"
            ' LocalApplicationData is the per-user, non-roaming AppData folder, for example
            ' C:\Users\{username}\AppData\Local.
            context.AppDataRootDirectory = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            ' Application.StartupPath is the folder of the running executable, and the installer
            ' copies are taken from there.
            context.InstallationDirectory = Application.StartupPath

            context.LegacyAppDataDirectory = Foundation.DirectoryUtils.BuildLegacyAppDataPath()

            Return context
        End Get
    End Property

    ''' <summary>
    ''' FileManager used when accessing the filesystem.
    ''' </summary>
    Public Property FileManager As FileManager

    Public Property ProductName As String
    ''' <summary>
    ''' Includes the .exe extension; LocalStorageService appends .config to build the config file
    ''' name.
    ''' </summary>
    Public Property ExecutableName As String

    ''' <summary>
    ''' Path to the root of the LocalApplicationData or the Application Data directory.
    ''' </summary>
    ''' <example>C:\Users\{username}\AppData</example>
    Public Property AppDataRootDirectory As String

    ''' <summary>
    ''' Path to the installation directory.
    ''' </summary>
    ''' <remarks>Similar to Path.StartupPath</remarks>
    Public Property InstallationDirectory As String

    ''' <summary>
    ''' The AppDataDirectory is used to read profiles older than Trader version 3.0.4.x
    ''' </summary>
    Public Property LegacyAppDataDirectory As String

End Class
