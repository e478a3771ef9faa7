Imports Microsoft.Win32
Imports Foundation

''' <summary>
''' Terms dialog. Agree starts disabled and is enabled only once the agreement page has loaded from
''' a non-blank URL. After that, every navigation inside the browser is cancelled, and http or https
''' targets open outside the form.
''' </summary>
Public Class frmAgreementScrn


    ''' <summary>
    ''' True while the initial page is loading. Navigating lets navigations through only during this
    ''' phase, so redirects before the first completed document still load.
    ''' </summary>
    Private _firstTime As Boolean = True
    Private _agreementUrl As String


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeStaticData()

    End Sub



    ''' <summary>
    ''' Must be set before the form loads, because the Load handler reads it to start navigation.
    ''' </summary>
    Public Property AgreementURL() As String
        Get
            Return _agreementUrl
        End Get
        Set(ByVal value As String)
            _agreementUrl = value
        End Set
    End Property


    Private Sub InitializeStaticData()
        ' Runs after InitializeComponent because the buttons exist only from then on. The resource
        ' texts replace the designer texts.
        btnOK.Text = My.Resources.agree

        btnCancel.Text = My.Resources.closeForm
        Me.Text = My.Resources.agreement

    End Sub

    Private Sub wbrCalendar_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbrAgreement.DocumentCompleted

        ' A completed about:blank means no real page loaded, so Agree stays disabled.
        If (wbrAgreement.Url.AbsoluteUri <> "about:blank") Then

            _firstTime = False
            btnOK.Enabled = True
        Else
            logger.AddLine(logger.MessageType.Exception, "HUB_AGREEMENT_URL is blank")
        End If

    End Sub

    Private Sub frmAgreementScrn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A null or relative URL throws here. The exception is logged, the browser stays
            ' blank, and Agree stays disabled.
            wbrAgreement.Url = New Uri(_agreementUrl, UriKind.Absolute)
            wbrAgreement.IsWebBrowserContextMenuEnabled = False

        Catch exc As Exception
            logger.AddLine(logger.MessageType.Exception, "Check HUB_AGREEMENT_URL Exception in frmAgreementScrn/frmAgreementScrn_Load: " & exc.Message & vbCrLf & exc.StackTrace)
        End Try
    End Sub

    Private Sub wbrAgreement_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbrAgreement.Navigating
        If Not _firstTime Then
            Dim regKey As RegistryKey
            regKey = Registry.ClassesRoot
            Dim browser As Process = New System.Diagnostics.Process()
            browser.EnableRaisingEvents = False
            ' A link is opened only when this registry key exists, which checks that an HTTP
            ' handler is registered.
            regKey = regKey.OpenSubKey("HTTP\shell\open\command")

            Try
                If (Not regKey Is Nothing) AndAlso (e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps) Then
                    ' With a URL as the file name, Process.Start hands it to the shell, which
                    ' opens it with the registered handler.
                    browser.StartInfo.FileName = e.Url.AbsoluteUri
                    browser.Start()
                End If

            Catch exc As Exception
                logger.AddLine(logger.MessageType.Exception, "Exception in when opening link in hub agreement: " & exc.Message & vbCrLf & exc.StackTrace)
            Finally
                If regKey IsNot Nothing Then regKey.Close()
                browser.Dispose()
            End Try
            ' Navigation is cancelled for every scheme, so links that are not http or https do
            ' nothing.
            e.Cancel = True
        End If
    End Sub

End Class
