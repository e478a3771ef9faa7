Imports System.IO
Imports System.Reflection
Imports Utilities

Namespace Global.OurControls.Tests
    ''' <summary>
    ''' The program's local storage and settings database in a temporary folder, which the controls
    ''' read their defaults from.
    ''' </summary>
    <SetUpFixture>
    Public Class TestEnvironment
        <OneTimeSetUp>
        Public Sub StartUp()
            Dim folder As String = Path.Combine(Path.GetTempPath(), "ourcontrols" & Guid.NewGuid().ToString("N"))
            Dim storage As New LocalStorageService(New LocalStorageServiceContext With {.FileManager = New Foundation.WindowsFileManager(),
                .ProductName = "LanroTra", .ExecutableName = "LanroTra.exe", .AppDataRootDirectory = Path.Combine(folder, "appdata"),
                .InstallationDirectory = Path.Combine(folder, "installer"), .LegacyAppDataDirectory = Path.Combine(folder, "legacy")})
            GetType(LocalStorageService).GetField("_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, storage)
            storage.Initialize()
            Utils.InitializeDataBase(storage.LocalStorageDirectory & Path.DirectorySeparatorChar)
            Dim info As New DbData.dbSqliteInfo With {.DatabaseName = "modelTraderPlugin.db3", .DataSource = storage.DatabasePath}
            info.AlterTables(GetType(Program).Assembly, WhiteLabelSupport.o_dbaccess.ProviderConnection)
            WhiteLabelSupport.InitializeProperties()
            ' Instruments price through data sources, whose shared requester the program creates first.
            TradeBaseClasses.DataSource.Initialize()
        End Sub
    End Class

    ''' <summary>
    ''' The entry point whose namespace dbSqliteInfo.AlterTables uses to find AlterDatabase.xml.
    ''' </summary>
    Public Class Program
        Public Shared Sub Main()
        End Sub
    End Class
End Namespace
