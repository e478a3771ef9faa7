Imports Processing
Imports Utilities
Imports Views

''' <summary>
''' The help window: a browser on the white-label help site. HelpViewPresenter turns the
''' HelpIdDefines names it is given into the topic pointer added to DefaultUrl. ViewFactory makes
''' one, ClsGlobalConfig.HelpForm keeps it, and closing it clears that cache so the next request
''' makes a new one.
''' </summary>
Public Class frmHelp
    Inherits BaseForm
    Implements IHelpFormView

    Private ReadOnly _presenter As HelpViewPresenter
    Private ReadOnly _browser As New WebBrowser With {.Dock = DockStyle.Fill}

    ''' <summary>
    ''' An empty url leaves the browser blank until a topic is set.
    ''' </summary>
    Public Sub New(ByVal url As String)
        Controls.Add(_browser)
        Text = My.Resources.help
        Size = New Size(800, 600)
        _presenter = New HelpViewPresenter(Me)
        If Not String.IsNullOrEmpty(url) Then Me.Url = url
    End Sub

    Public Property Url As String Implements IHelpFormView.Url
        Get
            Return If(_browser.Url Is Nothing, String.Empty, _browser.Url.AbsoluteUri)
        End Get
        Set(ByVal value As String)
            _browser.Navigate(value)
        End Set
    End Property

    Public ReadOnly Property DefaultUrl As String Implements IHelpFormView.DefaultUrl
        Get
            Return WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.VIKING_HELP_URL)
        End Get
    End Property

    Public Sub SetCshUrl(ByVal cshPointerString As String) Implements IHelpFormView.SetCshUrl
        _presenter.SetCshUrl(cshPointerString)
    End Sub

    Public Sub SetCshUrl(ByVal cshPointerList As List(Of String)) Implements IHelpFormView.SetCshUrl
        _presenter.SetCshUrl(cshPointerList)
    End Sub

    Public Sub ShowForm() Implements IHelpFormView.ShowForm
        Show()
        BrintToFront()
    End Sub

    Public Sub BrintToFront() Implements IHelpFormView.BrintToFront
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        BringToFront()
    End Sub

    Private Property ViewEnabled As Boolean Implements IHelpFormView.Enabled
        Get
            Return Enabled
        End Get
        Set(ByVal value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ViewVisible As Boolean Implements IHelpFormView.Visible
        Get
            Return Visible
        End Get
        Set(ByVal value As Boolean)
            Visible = value
        End Set
    End Property

    Private Sub HelpClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ClsGlobalConfig.HelpForm = Nothing
    End Sub
End Class
