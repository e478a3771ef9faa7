Imports System.IO
Imports Utilities
Imports Processing
Imports Foundation

Partial Public Class FrmConnect
    Inherits BaseForm
#Region "Constants"
    ''' <summary>
    ''' These three stack names are what GetFixStack returns in live mode and what
    ''' PersistConnectionProperties saves. SetStackChoices matches a saved value against them to
    ''' pick the server entry again, so renaming one stops older saved settings from being
    ''' recognised.
    ''' </summary>
    Public Const PRODSTACK As String = "Live"
    Public Const DEMOSTACK As String = "Demo"
    Public Const BETASTACK As String = "Beta"
    ''' <summary>
    ''' These are culture-neutral location keys. DelocalizeLocationName turns the translated
    ''' location text in the combo back into one of them, so the stack configuration lookup works in
    ''' any UI language.
    ''' </summary>
    Public Const AMERICAS_LOCATION_NAME As String = "Americas"
    Public Const ASIA_LOCATION_NAME As String = "Asia"
    Public Const EUROPE_LOCATION_NAME As String = "Europe"
    Public Const INTEGRATIONSTACK As String = "integration"
    Public Const INTEGRATION2STACK As String = "integration2"
    Public Const INST_PROD_SERVER As String = "fxtrades-fixssl.tradehost.example"

    ''' <summary>
    ''' In SetServers each QA FIX host is paired with the QA margin URL that has the same number and
    ''' with QA_PORT. Picking one of these hosts in debug mode then fills in the port and margin
    ''' fields.
    ''' </summary>
    Private Const QA1_FIX_URL As String = "fxi01.qa01.rc1.qahost.example"
    Private Const QA4_FIX_URL As String = "fxi01.qa04.rc1.qahost.example"
    Private Const QA5_FIX_URL As String = "fxi01.qa05.rc1.qahost.example"
    Private Const QA6_FIX_URL As String = "fxi01.qa06.rc1.qahost.example"
    Private Const QA10_FIX_URL As String = "fxi01.qa10.rc1.qahost.example"
    Private Const QA11_FIX_URL As String = "fxi01.qa11.rc1.qahost.example"
    Private Const INTEGRATION_FIX_URL As String = "integration-fix.tradehost.example"
    Private Const INTEGRATION2_FIX_URL As String = "integration2-fix.tradehost.example"
    Private Const INTEGRATION2_MARGIN_URL As String = "http://integration2.tradehost.example/trades/webservice/TradesReportingService"
    Private Const QA1_MARGIN_URL As String = "http://qa.qahost.example/webservice/request"
    Private Const QA4_MARGIN_URL As String = "http://qa4.qahost.example/webservice/request"
    Private Const QA5_MARGIN_URL As String = "http://qa5.qahost.example/webservice/request"
    Private Const QA6_MARGIN_URL As String = "http://qa6.qahost.example/webservice/request"
    Private Const QA10_MARGIN_URL As String = "http://qa10.qahost.example/webservice/request"
    Private Const QA11_MARGIN_URL As String = "http://qa11.qahost.example/webservice/request"
    ''' <summary>
    ''' Ports are kept as strings because they go straight into txtStreamPort and
    ''' connect.StreamPort. GetPort uses PRODUCTION_NO_MARGIN_PORT only when margin is off and the
    ''' production entry is selected.
    ''' </summary>
    Private Const PRODUCTION_PORT As String = "443"
    Private Const SSL_PORT As String = "443"
    Private Const QA_PORT As String = "34454"
    Private Const PRODUCTION_NO_MARGIN_PORT As String = "5000"

    ''' <summary>
    ''' The beta, production and demo FIX hosts each come as a default, a London and a Tokyo
    ''' variant. GetFixURL chooses by location, and for Europe and Asia a white-label Servers
    ''' setting takes precedence, with these constants as the fallback.
    ''' </summary>
    Public Const BETA_FIX_URL As String = "bret-fix-ssl.tradehost.example"
    Public Const BETA_FIX_URL_AUTO As String = "bret-fix-ssl.auto.tradehost.example"
    Public Const BETA_FIX_URL_LDN As String = "bret-fix-ssl.ld4.tradehost.example"
    Public Const BETA_FIX_URL_TOK As String = "bret-fix-ssl.tk1.tradehost.example"
    ''' <summary>
    ''' These margin web-service URLs follow the same default/London/Tokyo pattern as the FIX hosts
    ''' and are chosen by GetMarginURL. It uses the same server and location choice, so a FIX host
    ''' and its margin URL stay in the same region.
    ''' </summary>
    Private Const PRET_MARGIN_URL As String = "https://pret-dl.tradehost.example/webservice/request"
    Private Const PRET_MARGIN_LDN_URL As String = "https://pret-dl.ld4.tradehost.example/webservice/request"
    Private Const PRET_MARGIN_TOK_URL As String = "https://pret-dl.tk1.tradehost.example/webservice/request"

    Public Const PRET_FIX_URL As String = "pret-fix-ssl.tradehost.example"
    Public Const PRET_FIX_URL_LDN As String = "pret-fix-ssl.ld4.tradehost.example"
    Public Const PRET_FIX_URL_TOK As String = "pret-fix-ssl.tk1.tradehost.example"
    Public Const DEMO_FIX_URL As String = "dret-fix-ssl.tradehost.example"
    Public Const DEMO_FIX_URL_LDN As String = "dret-fix-ssl.ld4.tradehost.example"
    Public Const DEMO_FIX_URL_TOK As String = "dret-fix-ssl.tk1.tradehost.example"
    Private Const DEMO_MARGIN_URL As String = "https://dret-dl.tradehost.example/webservice/request"
    Private Const DEMO_MARGIN_LDN_URL As String = "https://dret-dl.ld4.tradehost.example/webservice/request"
    Private Const DEMO_MARGIN_TOK_URL As String = "https://dret-dl.tk1.tradehost.example/webservice/request"

    Private Const BETA_MARGIN_URL As String = "https://bret-dl.tradehost.example/webservice/request"
    Private Const BETA_MARGIN_AUTO_URL As String = "https://bret-dl.auto.tradehost.example/webservice/request"
    Private Const BETA_MARGIN_LDN_URL As String = "https://bret-dl.ld4.tradehost.example/webservice/request"
    Private Const BETA_MARGIN_TOK_URL As String = "https://bret-dl.tk1.tradehost.example/webservice/request"
#End Region
    ''' <summary>
    ''' Keeps a reference to the proxy dialog so that btnProxyServer_Click brings an open dialog to
    ''' the front instead of opening a second one, and so that HideMe can close it.
    ''' </summary>
    Private _frmConfigureProxyServer As frmConfigureProxyServer
    ''' <summary>
    ''' Set once in the constructor from IsDebugMode. DEBUG exposes editable hosts, ports and URLs.
    ''' LIVE hides them and derives everything from the server and location choices.
    ''' </summary>
    Private _runningMode As RunningModeType
    ''' <summary>
    ''' False while a logon is in progress. StatusChanged only writes incoming status text while
    ''' this is false, so late messages do not overwrite a validation message once the form is
    ''' enabled again.
    ''' </summary>
    Private _formEnabled As Boolean = True

    ''' <summary>
    ''' Maps a FIX host (or, in live non-beta mode, the localized demo text) to its port.
    ''' txtServer_SelectedIndexChanged looks the port up here, and Initialize falls back to the
    ''' first key and first value when nothing was saved.
    ''' </summary>
    Private _FixPortConnections As New Dictionary(Of String, String)
    ' fix port
    Private _WebConnections As New Dictionary(Of String, String)
    ' web services address
    Private _stackConfiguration As StackConfiguration

    ''' <summary>
    ''' Only two modes exist. Many methods check only for LIVE, so any behaviour they have outside
    ''' that check applies to DEBUG.
    ''' </summary>
    Private Enum RunningModeType
        LIVE
        DEBUG
    End Enum

    ''' <summary>
    ''' Used to re-invoke ReceivedSessionTicket on the UI thread when the engine raises its event
    ''' from another thread.
    ''' </summary>
    Private Delegate Sub ReceivedSessionTicketDelegate(ByVal sessionticket As String)

    ''' <summary>
    ''' The order of steps matters. The saved location must have a value before SetServers calls
    ''' AddLocations, and the engine events are subscribed before any logon can start, so replies
    ''' and failures always reach this form.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Call InitializeComponent() ' Add any initialization after the InitializeComponent() call.

        ' Paints everything in WM_PAINT into a double buffer, which cuts flicker when the layout
        ' rows collapse or the language changes.
        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)

        Me.SuspendLayout()

        ' If the engine reports an empty session ticket, the login is treated as failed and the
        ' form is re-enabled. See ReceivedSessionTicket.
        AddHandler Processing.ClsGlobalConfig.QuickFixEngine.ReceivedSessionTicketEvent, AddressOf ReceivedSessionTicket

        If Foundation.ConfigurationService.Instance.IsDebugMode Then
            _runningMode = RunningModeType.DEBUG
        Else
            _runningMode = RunningModeType.LIVE
        End If

        ' On first run no location is saved. Seeding it with the localized Americas text gives
        ' AddLocations a value that matches one of its items.
        If String.IsNullOrEmpty(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.Location)) Then
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.Location) = My.Resources.Resources.americas
        End If
        ' SetServers uses Dictionary.Add, which throws on a duplicate key. Calling it a second
        ' time on the same instance would therefore fail, so it runs only here.
        SetServers()

        _frmConfigureProxyServer = Nothing
        ' Replaces the designer's English captions with resource strings for the current UI
        ' culture.
        InitializeStaticData()

        WindowFrameStyle = WhiteLabelSupport.WindowFrame

        AddHandler ClsGlobalConfig.QuickFixEngine.FixFailedToConnectEvent, AddressOf FixFailedToConnect

        Me.FormPalette = WhiteLabelSupport.Palette
        ' A delay of 1 overrides the designer's 700 ms so the caps-lock warning appears as soon as
        ' TextBoxKeyEvent shows it.
        NTooltip1.ShowDelay = 1
        NTooltip1.Heading.Text = My.Resources.Resources.capslockon
        NTooltip1.Content.Text = My.Resources.Resources.passwordssensitive
        Me.ResumeLayout()
        ' Setting Checked raises NCheckBoxUseProxy_CheckedChanged. That handler enables or
        ' disables btnProxyServer to match the saved flag and writes the same value back.
        NCheckBoxUseProxy.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.USE_PROXY_SERVER)
        ' Besides applying right-to-left from the culture, this resets DialogResult to None, so a
        ' modal form is not closed by a leftover result.
        AdjustForRightToLeftLanguage()
    End Sub

    ''' <summary>
    ''' May be called from the engine's thread, so it re-invokes itself through
    ''' ClsGlobalConfig.DelegateForm. An empty ticket counts as a failed login: it shows the status
    ''' and a minimum-version message, then re-enables the inputs. A non-empty ticket causes no
    ''' action here.
    ''' </summary>
    Private Sub ReceivedSessionTicket(ByVal sessionticket As String)
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim dr As New ReceivedSessionTicketDelegate(AddressOf ReceivedSessionTicket)
            ClsGlobalConfig.DelegateForm.Invoke(dr, New Object() {sessionticket})
        Else
            If String.IsNullOrEmpty(sessionticket) Then
                StatusChanged(My.Resources.Resources.unabletoconnect)
                Utilities.Utils.Msgbox(My.Resources.Resources.minimumversionrequired, MsgBoxStyle.OkOnly)
                EnableLogin(True)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Reads the persisted flag, not the checkbox. The two agree because
    ''' NCheckBoxUseProxy_CheckedChanged writes the flag on every change.
    ''' </summary>
    Private Function UsingProxyServer() As Boolean
        Return WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.USE_PROXY_SERVER)
    End Function

    ''' <summary>
    ''' The getter reports whether the OTP row is currently in the table. The setter also sets the
    ''' shared Utils._2faEnabled, which ValidateForm and LogOn read, so the one-time code is only
    ''' required and sent while its row is shown.
    ''' </summary>
    Private Property Visible2FA() As Boolean
        Get
            Return tblConnectionInfo.Controls.Contains(lblPin)
        End Get
        Set(ByVal value As Boolean)
            Utilities.Utils._2faEnabled = value
            If value Then
                ' Re-adding puts the label and box back into cell row 2, the same place the
                ' designer gives them. Removing them lets the auto-sized table shrink.
                tblConnectionInfo.Controls.Add(lblPin, 0, 2)
                tblConnectionInfo.Controls.Add(txtBoxPin, 1, 2)
            Else
                tblConnectionInfo.Controls.Remove(lblPin)
                tblConnectionInfo.Controls.Remove(txtBoxPin)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checks caps lock on every key press in the password box. The tooltip is attached once while
    ''' caps lock is on and removed as soon as a key press happens with it off.
    ''' </summary>
    Private Sub TextBoxKeyEvent(ByVal s As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxPassword.KeyDown
        If Console.CapsLock Then
            If Not NTooltip1.Visible Then
                NTooltip1.SetTooltip(TextBoxPassword)
            End If
        Else
            NTooltip1.RemoveTooltip()
        End If
    End Sub

    ''' <summary>
    ''' Runs from the constructor and again from ChangeLanguage after the culture switch. Every
    ''' caption is reread from resources, so all labels follow the new language.
    ''' </summary>
    Private Sub InitializeStaticData()
        Me.Text = My.Resources.Resources.connect & "..."
        Me.btnCancel.Text = My.Resources.Resources.cancel
        Me.lblPassword.Text = My.Resources.Resources.password
        Me.lblUserID.Text = My.Resources.Resources.userid
        Me.lblPort.Text = My.Resources.Resources.port
        Me.lblFix.Text = My.Resources.Resources.frmconnectlabelfix
        Me.lblURL.Text = My.Resources.Resources.url
        Me.SSLCheckBox1.Text = My.Resources.Resources.frmconnectlabelssl
        Me.GroupBoxServer.Text = My.Resources.Resources.servers
        Me.GroupBoxLoginInfo.Text = My.Resources.Resources.connection
        Me.btnConnect.Text = My.Resources.Resources.connect
        Me.btnCancel.Text = My.Resources.Resources.cancel
        Me.NCheckBoxUseProxy.Text = My.Resources.Resources.useproxyserver
        Me.btnErrorDetails.Text = My.Resources.Resources.errordetails
        lblPin.Text = My.Resources.Resources.token
        btnProxyServer.Text = My.Resources.Resources.configureproxyserver
        lblLocation.Text = My.Resources.Resources.location
    End Sub


    ''' <summary>
    ''' The items are rebuilt in the current language, and the saved location is matched by its
    ''' text. A location saved under another language, or never saved, finds no match, and Americas
    ''' is selected instead.
    ''' </summary>
    Private Sub AddLocations()
        cmbLocation.Items.Clear()
        cmbLocation.Items.Add(My.Resources.Resources.americas)
        cmbLocation.Items.Add(My.Resources.Resources.europe)
        cmbLocation.Items.Add(My.Resources.Resources.asia)
        Dim locationName As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.Location)

        If (cmbLocation.FindString(locationName) < 0) Then
            locationName = My.Resources.Resources.americas
        End If

        cmbLocation.SelectedIndex = cmbLocation.FindString(locationName)
    End Sub

    ''' <summary>
    ''' Closes the proxy dialog if it was opened and has not been disposed. Otherwise it does
    ''' nothing.
    ''' </summary>
    Public Sub HideMe()
        If Not (_frmConfigureProxyServer Is Nothing) AndAlso Not _frmConfigureProxyServer.IsDisposed Then
            _frmConfigureProxyServer.Close()
        End If
    End Sub


    ''' <summary>
    ''' Builds the host-to-port and host-to-URL tables and fills the server and margin combos from
    ''' them. In live mode SetView later replaces the server items with localized stack names, so
    ''' these host entries mainly serve debug mode.
    ''' </summary>
    Private Sub SetServers()

        AddLocations()

        _FixPortConnections.Add(QA1_FIX_URL, QA_PORT)
        _FixPortConnections.Add(QA4_FIX_URL, QA_PORT)
        _FixPortConnections.Add(QA5_FIX_URL, QA_PORT)
        _FixPortConnections.Add(QA6_FIX_URL, QA_PORT)
        _FixPortConnections.Add(QA10_FIX_URL, QA_PORT)
        _FixPortConnections.Add(QA11_FIX_URL, QA_PORT)

        ' Integration2 uses the SSL port and, like the QA hosts, has a margin URL entry below. The
        ' first integration host has no table entry, so selecting it fills in neither field.
        _FixPortConnections.Add(INTEGRATION2_FIX_URL, SSL_PORT)

        _WebConnections.Add(QA1_FIX_URL, QA1_MARGIN_URL)
        _WebConnections.Add(QA4_FIX_URL, QA4_MARGIN_URL)
        _WebConnections.Add(QA5_FIX_URL, QA5_MARGIN_URL)
        _WebConnections.Add(QA6_FIX_URL, QA6_MARGIN_URL)
        _WebConnections.Add(QA10_FIX_URL, QA10_MARGIN_URL)
        _WebConnections.Add(QA11_FIX_URL, QA11_MARGIN_URL)

        _WebConnections.Add(INTEGRATION2_FIX_URL, INTEGRATION2_MARGIN_URL)

        _FixPortConnections.Add(BETA_FIX_URL, SSL_PORT)
        _FixPortConnections.Add(BETA_FIX_URL_AUTO, SSL_PORT)
        _FixPortConnections.Add(BETA_FIX_URL_LDN, SSL_PORT)
        _FixPortConnections.Add(BETA_FIX_URL_TOK, SSL_PORT)

        _WebConnections.Add(BETA_FIX_URL, BETA_MARGIN_URL)
        _WebConnections.Add(BETA_FIX_URL_AUTO, BETA_MARGIN_AUTO_URL)
        _WebConnections.Add(BETA_FIX_URL_LDN, BETA_MARGIN_LDN_URL)
        _WebConnections.Add(BETA_FIX_URL_TOK, BETA_MARGIN_TOK_URL)


        _FixPortConnections.Add(DEMO_FIX_URL, SSL_PORT)
        _FixPortConnections.Add(DEMO_FIX_URL_LDN, SSL_PORT)
        _FixPortConnections.Add(DEMO_FIX_URL_TOK, SSL_PORT)

        _WebConnections.Add(DEMO_FIX_URL, DEMO_MARGIN_URL)
        _WebConnections.Add(DEMO_FIX_URL_LDN, DEMO_MARGIN_LDN_URL)
        _WebConnections.Add(DEMO_FIX_URL_TOK, DEMO_MARGIN_TOK_URL)

        ' The localized demo text is added as a key with the SSL port but no margin URL. Selecting
        ' it therefore sets the port and leaves the margin selection as it was.
        If _runningMode = RunningModeType.LIVE AndAlso Not ClsGlobalConfig.IsBeta Then
            _FixPortConnections.Add(My.Resources.Resources.demo, SSL_PORT)
        End If

        cmbServer.Items.Clear()
        Dim lstConnection As String

        For Each lstConnection In _FixPortConnections.Keys

            cmbServer.Items.Add(lstConnection)

        Next

        cmbMargin.Items.Clear()
        ' The blank first entry allows an empty margin URL to be selected.
        cmbMargin.Items.Add(String.Empty)

        Dim lstWebConnection As String

        For Each lstWebConnection In _WebConnections.Values

            cmbMargin.Items.Add(lstWebConnection)

        Next
    End Sub

    ''' <summary>
    ''' Runs the same ValidateControl call that ValidateForm makes, here when focus enters the
    ''' password box.
    ''' </summary>
    Private Sub ValidateMe(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPassword.Enter
        Utilities.Utils.ValidateControl(TextBoxPassword)
    End Sub

    Private Sub ValidateMe2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserID.Enter
        Utilities.Utils.ValidateControl(txtUserID)
    End Sub


    ''' <summary>
    ''' Checks the fields in order and stops at the first failure. It highlights that control and
    ''' shows the same invalid-credentials message for the password, user ID and OTP. The caller
    ''' only proceeds to logon when this returns True.
    ''' </summary>
    Public Function ValidateForm() As Boolean

        Utilities.Utils.ValidateControl(TextBoxPassword)
        Utilities.Utils.ValidateControl(txtUserID)

        Dim tmpcontrol As Object

        ' An empty password only blocks logon when margin is in use.
        If (TextBoxPassword.Text.Equals(String.Empty)) AndAlso ClsGlobalConfig.UsingMargin Then
            tmpcontrol = TextBoxPassword
            Utilities.Utils.HighlightControl(tmpcontrol)
            lblConnectionStatus.Visible = True
            lblConnectionStatus.Text = My.Resources.Resources.invalidusernameorpassword
            Return False
        End If
        If (String.IsNullOrEmpty(txtUserID.Text)) Then
            tmpcontrol = txtUserID
            Utilities.Utils.HighlightControl(tmpcontrol)
            lblConnectionStatus.Visible = True
            lblConnectionStatus.Text = My.Resources.Resources.invalidusernameorpassword
            Return False
        End If
        ' _2faEnabled is set by Visible2FA, so the OTP is required only while its row is visible.
        If Utilities.Utils._2faEnabled Then
            If String.IsNullOrEmpty(txtBoxPin.Text) Then
                tmpcontrol = txtBoxPin
                Utilities.Utils.HighlightControl(tmpcontrol)
                lblConnectionStatus.Visible = True
                lblConnectionStatus.Text = My.Resources.Resources.invalidusernameorpassword
                Return False
            End If
        End If
        ' The QA resource check only applies in debug mode, where those controls are visible.
        If ConfigurationService.Instance.IsDebugMode Then
            If NCheckBoxUseQAResource.Checked AndAlso String.IsNullOrEmpty(NTextBoxResource.Text) Then
                tmpcontrol = NTextBoxResource
                Utilities.Utils.HighlightControl(tmpcontrol)
                lblConnectionStatus.Visible = True
                lblConnectionStatus.Text = "You didnt enter a resource"
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The steps run in this order: user profile path, culture for the connection threads, proxy
    ''' settings, session, server settings, then persistence. Only after that is connect.LogOn
    ''' called. In the shown code it returns True as soon as the logon request is sent. The outcome
    ''' arrives later through StatusChanged, ReceivedSessionTicket or FixFailedToConnect.
    ''' </summary>
    Public Function LogOn() As Boolean
        LocalStorageService.Instance.SetProfilePathForUser(txtUserID.Text.Trim())
        ClsGlobalConfig.Mode = UserModeType.INVESTOR
        ClsGlobalConfig.Connection.ConsumerProducerCulture = My.Application.UICulture
        ClsGlobalConfig.QuickFixEngine.QFThreadUICulture = My.Application.UICulture

        Dim lstringToLog As String
        Dim currentDirectory As String = System.IO.Directory.GetCurrentDirectory()
        ' Gives the FIX engine the process's current directory with a trailing separator.
        ClsGlobalConfig.QuickFixEngine.RunningDirectory = currentDirectory & "\"
        ' Must run before connect.LogOn, so that the proxy is set or removed for this attempt
        ' according to the saved flag.
        ConfigureProxy()
        Dim connect As Connection = ClsGlobalConfig.Connection
        Dim frmSession As New session()
        frmSession.userID = txtUserID.Text.Trim

        Connection.Session = frmSession
        ' This branch covers debug mode, where _stackConfiguration is never created. It takes the
        ' host, port, SSL flag and margin URL from the combos through GetFixStack, GetFixURL,
        ' GetPort and GetMarginURL.
        If (_stackConfiguration Is Nothing OrElse ConfigurationService.Instance.IsDebugMode) Then
            connect.Server = GetFixURL(GetFixStack)
            connect.StreamPort = GetPort()
            connect.UseSSL = SSLCheckBox1.Checked
            ClsGlobalConfig.MarginUrl = GetMarginURL()
        Else
            Dim stack As StackConfiguration.StackDefinition
            ' With a single configured stack, the location and server choices are ignored.
            ' Otherwise the stack is looked up by name and neutral location. For example, Beta
            ' selected with the localized Europe text gives GetFixStack = "Beta" and
            ' DelocalizeLocationName = "Europe".
            If IsSingleStackDefined() Then
                stack = _stackConfiguration.GetDefaultServer
            Else
                stack = _stackConfiguration.GetStackByNameAndLocation(GetFixStack, DelocalizeLocationName(cmbLocation.Text))
            End If
            connect.Server = stack.FixAddress
            connect.StreamPort = stack.FixPort.ToString
            connect.UseSSL = stack.FixSSL
            ClsGlobalConfig.MarginUrl = stack.MarginUrl
        End If
        connect.Password = TextBoxPassword.Text
        ' This saves settings before the connection is attempted, so they are kept even if the
        ' logon fails. The value stored as FIX_STACK is GetFixStack's result: a stack name in live
        ' mode and the host text in debug mode. SetView and Initialize read it back in that form.
        PersistConnectionProperties(ClsGlobalConfig.MarginUrl, GetFixStack, frmSession.userID, connect.StreamPort)
        ' The one-time code is set on the connection only when the OTP row is shown.
        If Utilities.Utils._2faEnabled Then connect.oneTimePassword = txtBoxPin.Text



        If (ConfigurationService.Instance.IsDebugMode) Then
            ' The QA override is saved in debug mode so that frmConnect_Load can restore it next
            ' time. The hub override is only applied when the box is checked.
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.useQAResource) = NCheckBoxUseQAResource.Checked
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.qaResource) = NTextBoxResource.Text
            If NCheckBoxUseQAResource.Checked Then
                WhiteLabelSupport.QAOverideHub = NTextBoxResource.Text.Trim
            End If

        End If
        ' Removing the handler before adding it keeps exactly one subscription. Without this, each
        ' retry after a failed logon would add another handler, and StatusChanged would run once
        ' per earlier click.
        RemoveHandler connect.StatusChanged, AddressOf StatusChanged
        AddHandler connect.StatusChanged, AddressOf StatusChanged
        ' The log line includes the user ID, hosts, port and location, but not the password or
        ' OTP. It is written encrypted once LogOn has been called.
        lstringToLog = "User """ & frmSession.userID & """ logging on. Fix URL = " & connect.Server _
            & ", WS URL = " & ClsGlobalConfig.MarginUrl _
            & ", Port = " & connect.StreamPort _
            & ", Location = " & cmbLocation.Text
        connect.LogOn()
        logger.AddEncryptedLine(logger.MessageType.NORMAL, lstringToLog)
        ' An empty string hides the error button and the error text from any earlier attempt.
        ErrorOccured(String.Empty)
        Return True
    End Function

    ''' <summary>
    ''' Returns False when no stack configuration exists, for example in debug mode. That sends
    ''' LogOn down the combo-box branch.
    ''' </summary>
    Private Function IsSingleStackDefined() As Boolean
        If _stackConfiguration Is Nothing OrElse Not _stackConfiguration.OnlySingleServerAvailable Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The user ID and margin URL go through the AES-encrypting accessor, while the stack and port
    ''' are stored as plain strings. The location is stored as the selected localized text, which
    ''' AddLocations later matches by text.
    ''' </summary>
    Private Sub PersistConnectionProperties(ByVal marginUrl As String, ByVal fixStack As String, ByVal user As String, ByVal port As String)
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.FIX_STACK) = fixStack
        WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.MARGIN_SERVER) = marginUrl
        WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.STREAM_ID) = user
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.STREAM_PORT) = port
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.Location) = CType(cmbLocation.SelectedItem(), String)
    End Sub

    ''' <summary>
    ''' A non-empty error only shows the details button. NTextBoxError stays hidden until
    ''' btnErrorDetails_Click reveals it, while an empty string hides both.
    ''' </summary>
    Public Sub ErrorOccured(ByVal errorString As String)
        If String.IsNullOrEmpty(errorString) Then
            btnErrorDetails.Visible = False
            NTextBoxError.Visible = False
        Else
            btnErrorDetails.Visible = True
            NTextBoxError.Text = errorString
        End If
    End Sub

    Private Delegate Sub StatusChangedDel(ByVal status As String)

    ''' <summary>
    ''' May be raised from a connection thread, so it re-invokes through
    ''' ClsGlobalConfig.DelegateForm. The status text is shown only while a logon is in progress. A
    ''' status equal to the localized unable-to-connect string re-enables the form so the user can
    ''' retry.
    ''' </summary>
    Public Sub StatusChanged(ByVal status As String)
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim invokedStatusChanged As New StatusChangedDel(AddressOf StatusChanged)
            ClsGlobalConfig.DelegateForm.Invoke(invokedStatusChanged, New Object() {status})
        Else
            If Not (lblConnectionStatus Is Nothing) Then
                lblConnectionStatus.Visible = True

                If Not _formEnabled Then
                    lblConnectionStatus.Text = status
                End If

                If status.Equals(My.Resources.Resources.unabletoconnect) Then
                    EnableLogin(True)
                End If
            End If
        End If
    End Sub

    Private Sub ValidateOTP(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxPin.Enter
        Utilities.Utils.ValidateControl(txtBoxPin)
    End Sub

    ''' <summary>
    ''' In live mode the port, SSL, margin and QA controls sit in collapsed or hidden rows. Taking
    ''' them out of the tab order keeps focus from landing on controls the user cannot see.
    ''' </summary>
    Private Sub SetTabIndices()
        If Not ConfigurationService.Instance.IsDebugMode Then
            Me.txtStreamPort.TabStop = False
            Me.SSLCheckBox1.TabStop = False
            Me.cmbMargin.TabStop = False

            Me.NCheckBoxUseQAResource.TabStop = False
            Me.NTextBoxResource.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' In debug mode the raw combo text is returned, which is a host name. In live mode the
    ''' localized server text is mapped to a stack name, and anything unmatched becomes DEMOSTACK.
    ''' For example, the localized beta text gives "Beta", and an empty text gives "Demo".
    ''' </summary>
    Private Function GetFixStack() As String
        Dim fixstack As String = cmbServer.Text.ToString()
        If _runningMode = RunningModeType.LIVE Then

            Select Case cmbServer.Text
                Case My.Resources.Resources.production
                    fixstack = PRODSTACK
                Case My.Resources.Resources.integration
                    fixstack = INTEGRATIONSTACK
                Case My.Resources.Resources.integration2
                    fixstack = INTEGRATION2STACK
                Case My.Resources.Resources.beta
                    fixstack = BETASTACK
                Case Else
                    fixstack = DEMOSTACK
            End Select

        End If
        Return fixstack


    End Function

    ''' <summary>
    ''' In debug mode the input is returned unchanged. In live mode a stack name plus the location
    ''' text selects the host, and unknown stack names fall into the demo branch. For Europe and
    ''' Asia a white-label Servers value wins over the constant, while any other location uses the
    ''' default constant. For example, PRODSTACK with the Asia text gives the RETAIL_PROD_FIX_URL_TOK setting,
    ''' or PRET_FIX_URL_TOK if that setting is absent.
    ''' </summary>
    Private Function GetFixURL(ByVal fixstack As String) As String
        Dim fixURL As String = fixstack
        If _runningMode = RunningModeType.LIVE Then
            Select Case fixstack
                Case PRODSTACK
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, PRET_FIX_URL_LDN)
                        Case My.Resources.Resources.asia
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, PRET_FIX_URL_TOK)
                        Case Else
                            fixURL = PRET_FIX_URL
                    End Select
                Case INTEGRATIONSTACK
                    fixURL = INTEGRATION_FIX_URL
                Case INTEGRATION2STACK
                    fixURL = INTEGRATION2_FIX_URL
                Case BETASTACK
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, BETA_FIX_URL_LDN)
                        Case My.Resources.Resources.asia
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, BETA_FIX_URL_TOK)
                        Case Else
                            fixURL = BETA_FIX_URL
                    End Select
                Case Else
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_FIX_URL_LDN)
                        Case My.Resources.Resources.asia
                            fixURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_FIX_URL_TOK)
                        Case Else
                            fixURL = DEMO_FIX_URL
                    End Select

            End Select
        End If
        Return fixURL
    End Function

    ''' <summary>
    ''' The no-margin production check comes first and applies in both modes. Otherwise live mode
    ''' yields SSL_PORT for every server choice, and debug mode keeps whatever is in txtStreamPort.
    ''' </summary>
    Private Function GetPort() As String
        Dim port As String = txtStreamPort.Text
        If Not ClsGlobalConfig.UsingMargin And cmbServer.Text.ToString() = My.Resources.Resources.production Then
            port = PRODUCTION_NO_MARGIN_PORT
        ElseIf _runningMode = RunningModeType.LIVE Then
            If cmbServer.Text.ToString() = My.Resources.Resources.production Then
                port = SSL_PORT
            ElseIf cmbServer.Text.ToString() = My.Resources.Resources.beta Then
                port = SSL_PORT
            Else
                port = SSL_PORT
            End If
        End If
        Return port
    End Function


    ''' <summary>
    ''' In debug mode this returns the margin combo text. In live mode it chooses by server and
    ''' location like GetFixURL, with every server other than production and beta using the demo
    ''' URLs. If an exception occurs, it is logged and the value assigned so far is returned, which
    ''' is the combo text or an empty string.
    ''' </summary>
    Private Function GetMarginURL() As String
        Dim marginURL As String = String.Empty
        Try
            marginURL = cmbMargin.Text.ToString()
            If _runningMode = RunningModeType.LIVE Then
                If cmbServer.Text.ToString() = My.Resources.Resources.production Then
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_MARGIN_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, PRET_MARGIN_LDN_URL)
                        Case My.Resources.Resources.asia
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_MARGIN_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, PRET_MARGIN_TOK_URL)
                        Case Else
                            marginURL = PRET_MARGIN_URL
                    End Select
                ElseIf cmbServer.Text.ToString() = My.Resources.Resources.beta Then
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_MARGIN_LDN_URL, WhiteLabelSupport.WhitelabelSection.Servers, BETA_MARGIN_LDN_URL)
                        Case My.Resources.Resources.asia
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_MARGIN_TOK_URL, WhiteLabelSupport.WhitelabelSection.Servers, BETA_MARGIN_TOK_URL)
                        Case Else
                            marginURL = BETA_MARGIN_URL
                    End Select
                Else
                    Select Case cmbLocation.Text
                        Case My.Resources.Resources.europe
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_MARGIN_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_MARGIN_LDN_URL)
                        Case My.Resources.Resources.asia
                            marginURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_MARGIN_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_MARGIN_TOK_URL)
                        Case Else
                            marginURL = DEMO_MARGIN_URL
                    End Select
                End If
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NORMAL, "Exception in frmConnect/GetMarginURL: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        Return marginURL
    End Function

    ''' <summary>
    ''' Replaces the server list with the three localized entries and selects the one whose stack
    ''' name equals fixstack. An unrecognised non-empty value is logged. Unknown or empty values
    ''' select beta in beta builds and demo otherwise.
    ''' </summary>
    Private Sub SetStackChoices(ByVal fixstack As String)
        'Set servers
        cmbServer.Items.Clear()
        cmbServer.Items.Add(My.Resources.Resources.production)
        cmbServer.Items.Add(My.Resources.Resources.demo)
        cmbServer.Items.Add(My.Resources.Resources.beta)

        If PRODSTACK.Equals(fixstack) Then
            cmbServer.SelectedIndex = cmbServer.FindString(My.Resources.Resources.production)
        ElseIf BETASTACK.Equals(fixstack) Then
            cmbServer.SelectedIndex = cmbServer.FindString(My.Resources.Resources.beta)
        ElseIf DEMOSTACK.Equals(fixstack) Then
            cmbServer.SelectedIndex = cmbServer.FindString(My.Resources.Resources.demo)
        Else
            If (Not String.IsNullOrEmpty(fixstack)) Then
                logger.AddEncryptedLine(logger.MessageType.NORMAL, "Can't interpret fixstack: [" + fixstack + "], using default.")
            End If
            If ClsGlobalConfig.IsBeta Then
                cmbServer.SelectedIndex = cmbServer.FindString(My.Resources.Resources.beta)
            Else
                cmbServer.SelectedIndex = cmbServer.FindString(My.Resources.Resources.demo)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Compares the text against the current culture's resource strings, so it must be called while
    ''' the same culture is active as when the combo was filled. Unmatched text returns an empty
    ''' string.
    ''' </summary>
    Private Shared Function DelocalizeLocationName(ByVal localizedName As String) As String
        Select Case localizedName
            Case My.Resources.Resources.americas
                Return AMERICAS_LOCATION_NAME
            Case My.Resources.Resources.asia
                Return ASIA_LOCATION_NAME
            Case My.Resources.Resources.europe
                Return EUROPE_LOCATION_NAME
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' In debug mode the server and margin combos become editable so any host or URL can be typed.
    ''' In live mode the port, SSL and URL rows are collapsed and the server list is rebuilt from
    ''' the saved stack name.
    ''' </summary>
    Private Sub SetView()

        If _runningMode = RunningModeType.DEBUG Then
            Me.GroupBoxServer.Text = My.Resources.Resources.servers
            cmbServer.Editable = True
            cmbMargin.Editable = True

        Else
            ' Rows 2, 3 and 4 of TableLayoutPanelServers hold the port box, the SSL check box and
            ' the URL combo, as placed by the designer. Setting an absolute height of 0 hides them
            ' while the controls stay in place.
            TableLayoutPanelServers.RowStyles(2).SizeType = SizeType.Absolute
            TableLayoutPanelServers.RowStyles(2).Height = 0
            TableLayoutPanelServers.RowStyles(3).SizeType = SizeType.Absolute
            TableLayoutPanelServers.RowStyles(3).Height = 0
            TableLayoutPanelServers.RowStyles(4).SizeType = SizeType.Absolute
            TableLayoutPanelServers.RowStyles(4).Height = 0


            Dim fixstack As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.FIX_STACK)
            SetStackChoices(fixstack)
            Me.GroupBoxServer.Text = My.Resources.Resources.server
        End If

    End Sub

    ''' <summary>
    ''' Closing the window by the user ends the whole process at once, with no further shutdown
    ''' code. Closes started from code pass through unchanged.
    ''' </summary>
    Private Sub frmConnect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (e.CloseReason = CloseReason.UserClosing) AndAlso Me.DialogResult <> DialogResult.OK Then
            System.Diagnostics.Process.GetCurrentProcess().Kill()
        End If

    End Sub

    Private Sub AdjustForRightToLeftLanguage()
        Me.RightToLeft = LocalizationUtils.CurrentCultureRightToLeft
        Me.DialogResult = System.Windows.Forms.DialogResult.None
    End Sub

    ''' <summary>
    ''' Returns straight away if the selected culture equals the current one. LanguageCtrl1.Apply
    ''' must run first, because every later call reads resources in the new culture. The form is
    ''' made visible at the end whether or not it was hidden.
    ''' </summary>
    Private Sub ChangeLanguage()
        Dim oldCultureName As String = My.Application.UICulture.Name
        Dim newCultureName As String = LanguageCtrl1.LanguageCode

        If oldCultureName.Equals(newCultureName) Then
            Return
        End If

        If LocalizationUtils.IsRightToLeft(oldCultureName) <> LocalizationUtils.IsRightToLeft(newCultureName) Then
            Visible = False
        End If
        ' We are changing between LTR and RTL, user does not have to see/expreinence these changes
        Me.SuspendLayout()
        Dim currentFixStack As String = GetFixStack()
        LanguageCtrl1.Apply()
        LanguageCtrl1.InitializeStaticData()
        InitializeStaticData()
        If Not ConfigurationService.Instance.IsDebugMode Then
            ' Passes the stack name read before the culture switch. A matching entry is selected
            ' only when it equals one of the stack names; otherwise SetStackChoices falls back to
            ' its default entry.
            SetStackChoices(currentFixStack)
        End If

        AdjustForRightToLeftLanguage()

        AddLocations()
        Me.ResumeLayout()
        Visible = True
    End Sub

    ''' <summary>
    ''' Stays False until frmConnect_Load finishes. Server selection changes made during loading,
    ''' such as SetView selecting a stack, therefore skip Show2FAPossibly, and Load calls it once
    ''' itself.
    ''' </summary>
    Private isloaded As Boolean = False


    ''' <summary>
    ''' Steps run in this order: Initialize fills the view, stack configuration and saved values,
    ''' then tab stops are set, then the 2FA row is decided from the now-selected server. The QA
    ''' controls are then hidden or restored depending on debug mode.
    ''' </summary>
    Private Sub frmConnect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AddHandler LanguageCtrl1.LanguageSelectionChanged, AddressOf ChangeLanguage

        Initialize()
        SetTabIndices()
        Show2FAPossibly()
        isloaded = True
        If Not ConfigurationService.Instance.IsDebugMode Then
            Me.NCheckBoxUseQAResource.Visible = False
            Me.NTextBoxResource.Visible = False
        Else
            Me.NCheckBoxUseQAResource.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.useQAResource)
            Me.NTextBoxResource.Text = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.qaResource)
        End If


    End Sub

    ''' <summary>
    ''' Everything runs inside one Try. An exception is logged and skips the remaining steps,
    ''' leaving the form partly filled rather than failing to open.
    ''' </summary>
    Private Sub Initialize()
        Try
            SetView()
            SetupStackConfiguration()
            txtUserID.Focus()

            If UsingProxyServer() Then
                btnProxyServer.BackColor = Color.SeaGreen
            End If

            Dim fixaddress As String
            ' Beta builds in live mode ignore the saved stack and start on the beta host and beta
            ' margin URL for the current location.
            If (ClsGlobalConfig.IsBeta AndAlso _runningMode <> RunningModeType.DEBUG) Then
                fixaddress = GetFixURL(BETASTACK)
            Else
                fixaddress = GetFixURL(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.FIX_STACK))
            End If

            Dim previousfixusername As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.STREAM_ID)
            Dim port As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.STREAM_PORT)
            Dim previousMarginurl As String
            If (ClsGlobalConfig.IsBeta AndAlso _runningMode <> RunningModeType.DEBUG) Then
                previousMarginurl = GetMarginURL()
            Else
                previousMarginurl = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.MARGIN_SERVER)
            End If

            ' Loads the saved target id into the shared configuration used by the connection.
            ClsGlobalConfig.TargetCompId = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.TARGET_COMP_ID)



            ' Sets _formEnabled to True and enables all inputs before any logon attempt.
            EnableLogin(True)

            ' When nothing was saved, the first entries of the port table are used as defaults.
            If fixaddress = String.Empty Then
                fixaddress = _FixPortConnections.Keys.First
            End If
            If port = String.Empty Then
                port = _FixPortConnections.Values.First
            End If
            ' In debug mode a saved host or URL that is not in the lists is appended, so that
            ' selecting it succeeds.
            If _runningMode = RunningModeType.DEBUG Then
                If cmbServer.FindString(fixaddress) = -1 Then
                    cmbServer.Items.Add(fixaddress)
                End If
                cmbServer.SelectedItem = fixaddress
                If cmbMargin.FindString(previousMarginurl) = -1 Then
                    cmbMargin.Items.Add(previousMarginurl)
                End If

            End If
            ' In live mode the port row is collapsed, but the value is still set here.
            txtStreamPort.Text = port
            cmbMargin.SelectedItem = previousMarginurl

            txtUserID.Text = previousfixusername
            ' When a user ID is remembered, focus starts on the password box instead.
            If previousfixusername.Length = 0 Then
                Me.ActiveControl = Me.txtUserID
            Else
                Me.ActiveControl = Me.TextBoxPassword
            End If

            lblVersion.Text = String.Format("v{0}", Foundation.Utils.GetApplicationInformationalVersion())
            lblVersion.Visible = True

            ' The language selector is hidden when there is nothing to switch between.
            If LanguageCtrl1.NumberOfSupportedLanguages <= 1 Then
                LanguageCtrl1.Visible = False
            End If

        Catch ex As Exception
            logger.AddLine(logger.MessageType.NORMAL, "Exception in frmConnect/Initialize: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is loaded in debug mode. A stack.conf file in the current directory takes precedence
    ''' over the built-in default loader. An invalid file shows an error and asks the application to
    ''' exit, and a file with a single server hides the server group box.
    ''' </summary>
    Private Sub SetupStackConfiguration()
        If ConfigurationService.Instance.IsDebugMode Then
            Return
        End If
        If File.Exists("stack.conf") Then
            _stackConfiguration = New StackConfiguration("stack.conf")
            If Not _stackConfiguration.IsConfigurationValid Then
                MessageBox.Show(My.Resources.Resources.unableToLoadStackConf, My.Resources.Resources.defaulterrortitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End If

            If _stackConfiguration.OnlySingleServerAvailable Then
                GroupBoxServer.Visible = False
            End If
        Else
            _stackConfiguration = New StackConfiguration(New DefaultStackDefinitionLoader)
        End If
    End Sub

    ''' <summary>
    ''' Raised by the proxy dialog. The button turns green while the proxy flag is on, and otherwise
    ''' takes the Connect button's colour.
    ''' </summary>
    Private Sub ProxyConfigChanged()
        If UsingProxyServer() Then
            btnProxyServer.BackColor = Color.SeaGreen
        Else
            btnProxyServer.BackColor = btnConnect.BackColor
        End If
    End Sub

    ''' <summary>
    ''' The proxy address, user and password that frmConfigureProxyServer stores are read through
    ''' the AES-decrypting accessor. With the flag off, any proxy left from an earlier attempt is
    ''' removed.
    ''' </summary>
    Private Sub ConfigureProxy()
        If UsingProxyServer() Then
            Dim proxyServer As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.MARGIN_SERVER_PROXY)
            Dim proxyUser As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.proxyuser)
            Dim proxyPassword As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.proxypassword)
            ClsGlobalConfig.Connection.SetProxy(proxyServer, proxyUser, proxyPassword)
        Else
            ClsGlobalConfig.Connection.RemoveProxy()
        End If
    End Sub

    Friend Sub EraseConnectionStatus()
        lblConnectionStatus.Text = String.Empty
    End Sub

    Private Delegate Sub EnableLoginDel(ByVal enabled As Boolean)

    ''' <summary>
    ''' Marshals through this form's own Invoke. Disabling also sets _formEnabled to False and shows
    ''' the wait cursor, which lets StatusChanged display progress until a failure handler
    ''' re-enables the form.
    ''' </summary>
    Friend Sub EnableLogin(ByVal enable As Boolean)
        If InvokeRequired Then
            Dim dr As New EnableLoginDel(AddressOf EnableLogin)
            Invoke(dr, New Object() {enable})
        Else

            _formEnabled = enable
            Cursor = IIf(enable, System.Windows.Forms.Cursors.Default, System.Windows.Forms.Cursors.WaitCursor)
            GroupBoxLoginInfo.Enabled = enable
            btnConnect.Enabled = enable
            btnCancel.Enabled = enable
            GroupBoxServer.Enabled = enable
            btnProxyServer.Enabled = enable
            LanguageCtrl1.Enabled = enable
        End If
    End Sub

    Private Delegate Sub FixFailedToConnectDel(ByVal reason As String)

    ''' <summary>
    ''' The IsDisposed check comes first, so no Invoke is attempted on a form that has been
    ''' disposed. On failure it disconnects the engine and re-enables the inputs. For any location
    ''' other than Americas it also shows a message that includes the location name.
    ''' </summary>
    Private Sub FixFailedToConnect(ByVal reason As String)
        If Not IsDisposed Then
            If InvokeRequired Then
                Dim dr As New FixFailedToConnectDel(AddressOf FixFailedToConnect)
                Invoke(dr, New Object() {reason})
            Else
                ClsGlobalConfig.QuickFixEngine.Disconnect("Received Event From Fix", True)
                EnableLogin(True)
                lblConnectionStatus.Text = My.Resources.Resources.unabletoconnect
                Dim location As String = cmbLocation.Text
                If Not location.Equals(My.Resources.Resources.americas) Then
                    Dim locationWithErrorMessage = String.Format(My.Resources.Resources.fixloginerrornonamerica, location)
                    MsgBox(locationWithErrorMessage, MsgBoxStyle.OkOnly, My.Resources.Resources.connectivityerror)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The environment is derived from the margin URL. In live mode that URL depends on the current
    ''' server and location choices, so this must run after they are set. The OTP row appears only
    ''' when 2FA is requested in configuration and that environment allows it.
    ''' </summary>
    Private Sub Show2FAPossibly()
        Dim marginUrlEnvironment As String = Utilities.Utils.GetUrlEnvironment(GetMarginURL(), True)
        Visible2FA = ConfigurationService.Instance.Is2faRequested AndAlso Connection.Are2FAAndE2EEAllowedOnStack(marginUrlEnvironment)
    End Sub


    Private Sub txtServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServer.SelectedIndexChanged

        ' The selected item is passed through GetFixURL as is. In debug mode that is the host
        ' itself, so the table lookups below can fill in the port and margin.
        Dim fixURL As String = GetFixURL(CType(cmbServer.SelectedItem, String))

        Try
            If _FixPortConnections.ContainsKey(fixURL) Then
                txtStreamPort.Text = _FixPortConnections(fixURL)
            End If

            If _WebConnections.ContainsKey(fixURL) Then
                cmbMargin.SelectedItem = _WebConnections(fixURL)
            End If

            ' UseFix44 is set to True on every server change.
            ClsGlobalConfig.QuickFixEngine.UseFix44 = True

            If isloaded Then
                Show2FAPossibly()
            End If

            If _runningMode = RunningModeType.DEBUG Then

                ' In debug mode the margin combo is editable, so its text is set directly as well
                ' as its selected item.
                If _WebConnections.ContainsKey(CType(cmbServer.SelectedItem, String)) Then
                    cmbMargin.Text = _WebConnections(CType(cmbServer.SelectedItem, String))
                End If

                cmbServer.Text = cmbServer.Items(cmbServer.SelectedIndex).ToString
            End If

            SSLCheckBox1.Checked = GetMarginURL().Contains("https")
            ' Without margin, any status text left from an earlier attempt is hidden.
            If Not ClsGlobalConfig.UsingMargin Then
                lblConnectionStatus.Visible = False

                lblConnectionStatus.Text = String.Empty
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NORMAL, "Exception in frmConnect/txtServer_SelectedIndexChanged: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Cancel ends the process immediately, just as closing the window does.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        System.Diagnostics.Process.GetCurrentProcess().Kill()
    End Sub

    ''' <summary>
    ''' The proxy dialog is opened modeless, as a single instance. Its change event recolours
    ''' btnProxyServer through ProxyConfigChanged.
    ''' </summary>
    Private Sub btnProxyServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxyServer.Click
        If (_frmConfigureProxyServer Is Nothing) OrElse _frmConfigureProxyServer.IsDisposed Then
            _frmConfigureProxyServer = New frmConfigureProxyServer()
            AddHandler _frmConfigureProxyServer.ConfigurationChangedEvent, AddressOf ProxyConfigChanged
            _frmConfigureProxyServer.Show()
        Else
            _frmConfigureProxyServer.BringToFront()
        End If
    End Sub

    Private Sub btnErrorDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorDetails.Click
        Me.NTextBoxError.Visible = True
    End Sub

    ''' <summary>
    ''' Keeps the language drop-down lined up with the server combo's left edge.
    ''' </summary>
    Private Sub FrmConnect_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        LanguageCtrl1.LanguageDropDownLeftOffset = cmbServer.Left + tblConnectionInfo.Left
    End Sub

    ''' <summary>
    ''' Centres both buttons with a 5-pixel gap. For example, with a width of 276 and two buttons of
    ''' 75 each: Connect.Left = 138 - 155\2 = 61 and Cancel.Left = 61 + 75 + 5 = 141.
    ''' </summary>
    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        btnConnect.Left = (Panel1.Width \ 2) - ((btnConnect.Width + btnCancel.Width + 5) \ 2)
        btnCancel.Left = btnConnect.Right + 5
    End Sub

    ''' <summary>
    ''' The flag is saved immediately, so UsingProxyServer and ConfigureProxy see the new value on
    ''' the next logon.
    ''' </summary>
    Private Sub NCheckBoxUseProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NCheckBoxUseProxy.CheckedChanged
        btnProxyServer.Enabled = NCheckBoxUseProxy.Checked
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.USE_PROXY_SERVER) = NCheckBoxUseProxy.Checked
    End Sub

    ''' <summary>
    ''' Nothing happens unless validation passes. The inputs are disabled before LogOn, and the main
    ''' form is created only if none exists yet.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        If ValidateForm() Then
            EnableLogin(False)
            If InitializeApp.o_frmModel Is Nothing Then
                InitializeApp.o_frmModel = New FrmMain
            End If
            LogOn()
        End If
    End Sub


    ''' <summary>
    ''' In debug mode only: if the server text is a beta, demo or production host for another
    ''' region, the host for the newly chosen region is selected. For example, choosing Europe while
    ''' the Tokyo beta host is selected switches to the London beta host. Any other server text is
    ''' left unchanged.
    ''' </summary>
    Private Sub location_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLocation.SelectedIndexChanged
        If _runningMode = RunningModeType.DEBUG Then
            Dim tempBeta As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_FIX_URL, WhiteLabelSupport.WhitelabelSection.Servers, BETA_FIX_URL)
            Dim tempBetaLD4 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, BETA_FIX_URL_LDN)
            Dim tempBetaTK1 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.BETA_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, BETA_FIX_URL_TOK)
            Dim tempDemo As String = DEMO_FIX_URL
            Dim tempDemoLD4 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_FIX_URL_LDN)
            Dim tempDemoTK1 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.DEMO_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, DEMO_FIX_URL_TOK)

            Dim tempProduction As String = PRET_FIX_URL
            Dim tempProductionLD4 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_FIX_URL_LDN, WhiteLabelSupport.WhitelabelSection.Servers, PRET_FIX_URL_LDN)
            Dim tempProductionTK1 As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RETAIL_PROD_FIX_URL_TOK, WhiteLabelSupport.WhitelabelSection.Servers, PRET_FIX_URL_TOK)

            Dim hostTargetServer As String = String.Empty
            Select Case cmbLocation.Text
                Case My.Resources.Resources.europe
                    Select Case cmbServer.Text
                        Case tempBeta, tempBetaTK1
                            hostTargetServer = tempBetaLD4
                        Case tempDemo, tempDemoTK1
                            hostTargetServer = tempDemoLD4
                        Case tempProduction, tempProductionTK1
                            hostTargetServer = tempProductionLD4
                    End Select
                Case My.Resources.Resources.asia
                    Select Case cmbServer.Text
                        Case tempBeta, tempBetaLD4
                            hostTargetServer = tempBetaTK1
                        Case tempDemo, tempDemoLD4
                            hostTargetServer = tempDemoTK1
                        Case tempProduction, tempProductionLD4
                            hostTargetServer = tempProductionTK1
                    End Select
                Case My.Resources.Resources.americas
                    Select Case cmbServer.Text
                        Case tempBetaTK1, tempBetaLD4
                            hostTargetServer = tempBeta
                        Case tempDemoTK1, tempDemoLD4
                            hostTargetServer = tempDemo
                        Case tempProductionTK1, tempProductionLD4
                            hostTargetServer = tempProduction
                    End Select
            End Select
            ' An empty result means the current host belongs to no known family, so the server
            ' selection is left alone.
            If Not String.IsNullOrEmpty(hostTargetServer) Then
                cmbServer.SelectedIndex = cmbServer.FindString(hostTargetServer)
            End If
        End If
    End Sub
End Class
