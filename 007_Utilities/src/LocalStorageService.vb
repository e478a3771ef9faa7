Imports System.IO
Imports Foundation
Imports Utilities.Configuration

''' <summary>
''' Centralizes all accesses to local storage: filesystem, isolated storage, etc...
''' </summary>
''' <remarks>
''' The filesystem is organized in the following manner:
''' 
''' -- {ProductName}
'''     -- app.ico
'''     -- logo.png
'''     -- modelTraderPlugin.db3
'''     -- theme.xml
'''     -- My Layouts
'''         -- Layout1.chartdef
'''         -- Layout2.chartdef
'''     -- profiles
'''         -- default (if available, this is used as the template for new profiles)
'''             -- app.ico
'''             -- logo.png
'''             -- modelTraderPlugin.db3
'''             -- theme.xml
'''             -- My Layouts
'''                 -- Layout1.chartdef
'''                 -- Layout2.chartdef
'''         -- profile1
'''             -- app.ico
'''             -- logo.png
'''             -- modelTraderPlugin.db3
'''             -- theme.xml
'''             -- My Layouts
'''                 -- Layout1.chartdef
'''                 -- Layout2.chartdef
'''         -- profile2
'''             -- app.ico
'''             -- logo.png
'''             -- modelTraderPlugin.db3
'''             -- theme.xml
'''             -- My Layouts
'''                 -- Layout1.chartdef
'''                 -- Layout2.chartdef
''' </remarks>
Public NotInheritable Class LocalStorageService
    ''' <summary>
    ''' Both events are raised around every default-profile and current-profile initialization,
    ''' including the one that runs when ProfileDirectory changes. ProfileChanging handlers run
    ''' before any folder is created or copied.
    ''' </summary>
    Public Event ProfileChanging()
    Public Event ProfileChanged()

    Private ReadOnly _context As LocalStorageServiceContext
    ''' <summary>
    ''' Every existence check, copy, read and write goes through this manager, which comes from the
    ''' context, rather than through System.IO directly.
    ''' </summary>
    Private ReadOnly _fileManager As FileManager

    Public Const THEME_FILE As String = "theme.xml"
    Public Const DATABASE_FILE As String = "modelTraderPlugin.db3"
    Public Const ICON_FILE As String = "app.ico"
    Public Const LOGO_FILE As String = "logo.png"
    Public Const LAYOUT_DIRECTORY As String = "My Layouts"
    Public Const LOGS_DIRECTORY As String = "logs"
    Public Const PROFILES_DIRECTORY As String = "profiles"
    ''' <summary>
    ''' Name of the file in the profiles folder that records which profile was selected last.
    ''' </summary>
    Public Const LAST_PROFILE As String = "last_profile"

    Private Shared ReadOnly AESKey() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Private Shared ReadOnly AESVector() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    ''' <summary>
    ''' Built once from the fixed key and vector above and used only by SetProfilePathForUser, to
    ''' turn a user name into a profile folder name.
    ''' </summary>
    Private Shared ReadOnly UserNameEncrypter As New AESEncrypter(AESKey, AESVector)

    ''' <summary>
    ''' Created on first read of Instance with the default context. A service built with New is a
    ''' separate object with its own profile selection.
    ''' </summary>
    Private Shared _instance As LocalStorageService
    ''' <summary>
    ''' A folder name under profiles, not a full path; it stays Nothing until ProfileDirectory is
    ''' first read.
    ''' </summary>
    Private _profileDirectory As String

    Private Const DEFAULT_PROFILE_DIRECTORY As String = "default"
    ''' <summary>
    ''' Joined to DATABASE_FILE, this gives the same name that DesMigrationBackupDatabasePath spells
    ''' out literally, so changing one does not change the other.
    ''' </summary>
    Public Const DES_BACKUP_EXT As String = "_3.3.5.0.bk"

    Public Sub New()
        Me.New(LocalStorageServiceContext.Default)
    End Sub

    ''' <summary>
    ''' Takes the file manager and all directory roots from the context, so the service can run
    ''' against a different file manager or root.
    ''' </summary>
    Public Sub New(context As LocalStorageServiceContext)
        _fileManager = context.FileManager
        _context = context
    End Sub

    Public Shared ReadOnly Property Instance As LocalStorageService
        Get
            If _instance Is Nothing Then
                _instance = New LocalStorageService()
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Loaded lazily: the first read loads the last saved profile name, so paths built before any
    ''' user logs in point at that profile or at default.
    ''' </summary>
    Public Property ProfileDirectory As String
        Get
            If _profileDirectory Is Nothing Then
                _profileDirectory = GetLastProfile()
            End If
            Return _profileDirectory
        End Get
        Private Set(value As String)
            ' Reading ProfileDirectory here may first load the saved name. An unchanged value
            ' returns before anything is written or any event fires. Otherwise the new name is
            ' saved to last_profile first, and then the profile folder is created and filled from
            ' the default profile.
            If ProfileDirectory = value Then Return
            _profileDirectory = value
            UpdateLastProfile()
            InitializeProfile()
        End Set
    End Property

    Public ReadOnly Property LocalStorageDirectory As String
        Get
            ' For example, with root C:\Users\{username}\AppData\Local, product name P and profile
            ' default, this is C:\Users\{username}\AppData\Local\P\profiles\default, the same
            ' folder as DefaultProfileDirectory.
            Return Path.Combine(ProfilesDirectory(), ProfileDirectory)
        End Get
    End Property

    Public ReadOnly Property DefaultProfileDirectory As String
        Get
            Return Path.Combine(ProfilesDirectory(), DEFAULT_PROFILE_DIRECTORY)
        End Get
    End Property

    Public ReadOnly Property WhiteLabelPath As String
        Get
            Return Path.Combine(_context.AppDataRootDirectory, _context.ProductName)
        End Get
    End Property

    Public ReadOnly Property LegacyConfigFilePath As String
        Get
            ' Always under the default profile, whichever profile is selected; with an executable
            ' name of App.exe the file is App.exe.config.
            Return Path.Combine(DefaultProfileDirectory, LegacyConfigFile())
        End Get
    End Property

    Public ReadOnly Property BackupLegacyConfigFilePath As String
        Get
            Return Me.LegacyConfigFilePath & ".bk"
        End Get
    End Property

    Public ReadOnly Property ThemeFilePath As String
        Get
            ' This path and the other PathInAppData paths below follow the current profile, and
            ' they change as soon as ProfileDirectory changes.
            Return PathInAppData(THEME_FILE)
        End Get
    End Property

    Public ReadOnly Property BackupThemeFilePath As String
        Get
            ' Appends .bk to the current profile's theme path, so each profile has its own backup.
            Return Me.ThemeFilePath & ".bk"
        End Get
    End Property

    Public ReadOnly Property DatabasePath As String
        Get
            Return PathInAppData(DATABASE_FILE)
        End Get
    End Property

    ''' <summary>
    ''' This back file is created when performing the DES migration.
    ''' </summary>
    Public ReadOnly Property DesMigrationBackupDatabasePath As String
        Get
            ' Written literally as DATABASE_FILE followed by DES_BACKUP_EXT, inside the current
            ' profile.
            Return PathInAppData("modelTraderPlugin.db3_3.3.5.0.bk")
        End Get
    End Property

    Public ReadOnly Property IconPath As String
        Get
            Return PathInAppData(ICON_FILE)
        End Get
    End Property

    Public ReadOnly Property LogoPath As String
        Get
            Return PathInAppData(LOGO_FILE)
        End Get
    End Property

    Public ReadOnly Property LayoutDirectoryPath As String
        Get
            Return PathInAppData(LAYOUT_DIRECTORY)
        End Get
    End Property

    Public ReadOnly Property LogDirectoryPath As String
        Get
            ' Built from the product folder rather than LocalStorageDirectory, so every profile
            ' writes its logs to the same place.
            Return FileUtils.BuildPath({_context.AppDataRootDirectory, _context.ProductName, LOGS_DIRECTORY})
        End Get
    End Property

    ''' <summary>
    ''' The default profile must be filled first, because InitializeProfile copies only from the
    ''' default profile folder.
    ''' </summary>
    Public Sub Initialize()
        InitializeDefaultProfile()
        InitializeProfile()
    End Sub

    ''' <summary>
    ''' Fills the default profile once. The source is the legacy folder when it holds layouts,
    ''' database and theme, and the installation folder otherwise.
    ''' </summary>
    Private Sub InitializeDefaultProfile()
        RaiseEvent ProfileChanging()
        If Not _fileManager.Exists(Me.DefaultProfileDirectory) Then
            _fileManager.CreateDirectory(Me.DefaultProfileDirectory)
        End If

        ' Skipped when theme, database, icon and logo all exist; a missing layout folder or config
        ' file on its own does not cause a refill.
        If Not DefaultProfileAlreadyInitialized() Then
            If LegacyProfileIsPresent() Then
                CopyProfileFromLegacyLocation()
            Else
                CopyFileFromInstaller(DATABASE_FILE)
                CopyFileFromInstaller(THEME_FILE)
                CopyDirectoryFromInstaller(LAYOUT_DIRECTORY)
            End If

            ' some config files will contain URL settings
            CopyFileFromInstaller(LegacyConfigFile())

            ' The config file, icon and logo come from the installer on both paths, because the
            ' legacy copy brings only layouts, database and theme.
            CopyFileFromInstaller(ICON_FILE)
            CopyFileFromInstaller(LOGO_FILE)
        End If
        RaiseEvent ProfileChanged()
    End Sub

    Private Function DefaultProfileAlreadyInitialized() As Boolean
        ' All four files must exist; if any one is missing, the default profile counts as
        ' uninitialized.
        If Not (_fileManager.Exists(IO.Path.Combine(Me.DefaultProfileDirectory, THEME_FILE)) AndAlso
                _fileManager.Exists(IO.Path.Combine(Me.DefaultProfileDirectory, DATABASE_FILE)) AndAlso
                _fileManager.Exists(IO.Path.Combine(Me.DefaultProfileDirectory, ICON_FILE)) AndAlso
                _fileManager.Exists(IO.Path.Combine(Me.DefaultProfileDirectory, LOGO_FILE))) Then

            Return False
        End If
        Return True
    End Function

    Private Function LegacyProfileIsPresent() As Boolean
        Dim legacyLayoutDirectory As String = IO.Path.Combine(_context.LegacyAppDataDirectory, LAYOUT_DIRECTORY)
        Dim legacyDatabasePath As String = IO.Path.Combine(_context.LegacyAppDataDirectory, DATABASE_FILE)
        Dim legacyThemePath As String = IO.Path.Combine(_context.LegacyAppDataDirectory, THEME_FILE)

        ' If any of the three is missing, InitializeDefaultProfile uses the installer instead, so
        ' a partial legacy folder is never used.
        If Not _fileManager.Exists(legacyLayoutDirectory) Then Return False
        If Not _fileManager.Exists(legacyDatabasePath) Then Return False
        If Not _fileManager.Exists(legacyThemePath) Then Return False
        Return True
    End Function

    Private Sub CopyProfileFromLegacyLocation()
        CopyDirectoryFromLegacyProfileToCurrentProfile(LAYOUT_DIRECTORY)
        CopyFileFromLegacyProfileToCurrentProfile(DATABASE_FILE)
        CopyFileFromLegacyProfileToCurrentProfile(THEME_FILE)
    End Sub

    Private Function CurrentProfileAlreadyInitialized() As Boolean
        ' The same four-file test as for the default profile, applied to the current profile's
        ' paths.
        If Not (_fileManager.Exists(Me.ThemeFilePath) AndAlso
                _fileManager.Exists(Me.DatabasePath) AndAlso
                _fileManager.Exists(Me.LogoPath) AndAlso
                _fileManager.Exists(Me.IconPath)) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Creates the current profile folder if needed. When any of the four files is missing, it
    ''' copies each missing file and the layout folder from the default profile.
    ''' </summary>
    Private Sub InitializeProfile()
        RaiseEvent ProfileChanging()
        If Not _fileManager.Exists(Me.LocalStorageDirectory) Then
            _fileManager.CreateDirectory(Me.LocalStorageDirectory)
        End If

        If Not CurrentProfileAlreadyInitialized() Then
            ' Each copy skips items that are already present, so a profile missing only its logo
            ' keeps its own database, theme and layouts.
            CopyFileFromDefaultProfile(DATABASE_FILE)
            CopyFileFromDefaultProfile(THEME_FILE)
            CopyFileFromDefaultProfile(ICON_FILE)
            CopyFileFromDefaultProfile(LOGO_FILE)
            CopyDirectoryFromDefaultProfile(LAYOUT_DIRECTORY)
        End If
        RaiseEvent ProfileChanged()
    End Sub

    ''' <summary>
    ''' Copies into the default profile only when the target is absent and the installed file
    ''' exists. Existing files are never overwritten, and a missing source is skipped without error.
    ''' </summary>
    Private Sub CopyFileFromInstaller(fileName As String)
        Dim installedFilePath As String = IO.Path.Combine(_context.InstallationDirectory, fileName)
        Dim localDefaultFilePath As String = IO.Path.Combine(Me.DefaultProfileDirectory, fileName)

        If _fileManager.Exists(localDefaultFilePath) Then Return
        If Not _fileManager.Exists(installedFilePath) Then Return

        _fileManager.Copy(installedFilePath, localDefaultFilePath)
    End Sub

    Private Sub CopyFileFromDefaultProfile(fileName As String)
        Dim defaultFilePath = IO.Path.Combine(Me.DefaultProfileDirectory, fileName)
        Dim localProfileFilePath = IO.Path.Combine(Me.LocalStorageDirectory, fileName)
        If _fileManager.Exists(localProfileFilePath) Then Return
        If Not _fileManager.Exists(defaultFilePath) Then Return
        _fileManager.Copy(defaultFilePath, localProfileFilePath)
    End Sub

    ''' <summary>
    ''' The destination lies in the default profile folder, whichever profile is selected at the
    ''' time of the call.
    ''' </summary>
    Private Sub CopyFileFromLegacyProfileToCurrentProfile(fileName As String)
        Dim legacyFilePath As String = IO.Path.Combine(_context.LegacyAppDataDirectory, fileName)
        Dim currentProfileFilePath As String = IO.Path.Combine(Me.DefaultProfileDirectory, fileName)

        If _fileManager.Exists(currentProfileFilePath) Then Return
        If Not _fileManager.Exists(legacyFilePath) Then Return

        _fileManager.Copy(legacyFilePath, currentProfileFilePath)
    End Sub

    ''' <summary>
    ''' Follows the same rules as CopyFileFromInstaller: an existing layout folder is left as it is,
    ''' even if it lacks files the installer has.
    ''' </summary>
    Private Sub CopyDirectoryFromInstaller(directoryName As String)
        Dim installedDirectoryPath As String = IO.Path.Combine(_context.InstallationDirectory, directoryName)
        Dim localDefaultProfileDirectoryPath As String = IO.Path.Combine(Me.DefaultProfileDirectory, directoryName)

        If _fileManager.Exists(localDefaultProfileDirectoryPath) Then Return
        If Not _fileManager.Exists(installedDirectoryPath) Then Return

        _fileManager.Copy(installedDirectoryPath, localDefaultProfileDirectoryPath)
    End Sub

    Private Sub CopyDirectoryFromDefaultProfile(directoryName As String)
        Dim defaultProfileDirectoryPath As String = IO.Path.Combine(Me.DefaultProfileDirectory, directoryName)
        Dim localProfileDirectoryPath As String = IO.Path.Combine(Me.LocalStorageDirectory, directoryName)
        If _fileManager.Exists(localProfileDirectoryPath) Then Return
        If Not _fileManager.Exists(defaultProfileDirectoryPath) Then Return
        _fileManager.Copy(defaultProfileDirectoryPath, localProfileDirectoryPath)
    End Sub

    Private Sub CopyDirectoryFromLegacyProfileToCurrentProfile(directoryName As String)
        Dim legacyDirectoryPath = IO.Path.Combine(_context.LegacyAppDataDirectory, directoryName)
        Dim currentProfileDirectoryPath = IO.Path.Combine(Me.DefaultProfileDirectory, directoryName)
        If _fileManager.Exists(currentProfileDirectoryPath) Then Return
        If Not _fileManager.Exists(legacyDirectoryPath) Then Return
        _fileManager.Copy(legacyDirectoryPath, currentProfileDirectoryPath)
    End Sub
    ''' <summary>
    ''' In Encrypt's output, '/' is replaced by '-' so it cannot split the path, '+' is replaced by
    ''' '_', and '=' is removed; for example, a/b+c== becomes a-b_c. Setting ProfileDirectory then
    ''' saves and initializes that profile.
    ''' </summary>
    Public Sub SetProfilePathForUser(userName As String)
        Me.ProfileDirectory = UserNameEncrypter.Encrypt(userName).Replace("/"c, "-"c).Replace("+"c, "_"c).Replace("=", "")
    End Sub

    ''' <summary>
    ''' Falls back to default when last_profile is absent, cannot be read, or reads as Nothing.
    ''' </summary>
    Private Function GetLastProfile() As String
        If Not _fileManager.Exists(LastProfilePath()) Then Return DEFAULT_PROFILE_DIRECTORY
        Dim lastProfile As String = Nothing
        If _fileManager.ReadAllText(LastProfilePath(), lastProfile) = FileOperationResult.Success AndAlso lastProfile IsNot Nothing Then Return lastProfile
        Return DEFAULT_PROFILE_DIRECTORY
    End Function

    ''' <summary>
    ''' Stores only the folder name, which GetLastProfile returns unchanged on the next start.
    ''' </summary>
    Private Sub UpdateLastProfile()
        _fileManager.WriteAllText(LastProfilePath(), Me.ProfileDirectory)
    End Sub

    ''' <summary>
    ''' Reads ProfileDirectory, so the first call can trigger loading of the saved profile name.
    ''' </summary>
    Private Function PathInAppData(subPath As String) As String
        Return Path.Combine(Me.LocalStorageDirectory, subPath)
    End Function

    Private Function ProfilesDirectory() As String
        Return Path.Combine(Me.WhiteLabelPath, PROFILES_DIRECTORY)
    End Function

    Private Function LastProfilePath() As String
        Return Path.Combine(ProfilesDirectory(), LAST_PROFILE)
    End Function

    ''' <summary>
    ''' ExecutableName already ends in .exe, so this yields names such as App.exe.config.
    ''' </summary>
    Private Function LegacyConfigFile() As String
        Return _context.ExecutableName & ".config"
    End Function

End Class
