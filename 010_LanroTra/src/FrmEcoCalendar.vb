Partial Public Class FrmEcoCalendar
    Inherits Utilities.BaseForm

    Public Sub New(ByVal wbrCal As WebBrowser)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeStaticData()
        Me.Controls.Add(Me._wbrCalendar)
        ' Only the page's HTML is copied, not its address or history, and the copy loads
        ' asynchronously after the constructor returns.
        Me._wbrCalendar.DocumentText = wbrCal.DocumentText
        Me._wbrCalendar.Dock = DockStyle.Fill
    End Sub

    Private Sub InitializeStaticData()
        Me.Text = My.Resources.Resources.economicevents
    End Sub

    ''' <summary>
    ''' Reloads the title from resources so the caption follows the current language.
    ''' </summary>
    Public Sub changeLanguage()
        InitializeStaticData()
    End Sub

End Class
