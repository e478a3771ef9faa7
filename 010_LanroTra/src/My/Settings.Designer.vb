Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' The program's user settings. FrmMain and LayoutManager only save them; the program keeps its
    ''' own settings in the database, so no setting is declared here.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.LanroTra.My.MySettings
            Get
                Return Global.LanroTra.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
