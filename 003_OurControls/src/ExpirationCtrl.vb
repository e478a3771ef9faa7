Imports Views
Imports Utilities
Imports Foundation
''' <summary>
''' Holds an order's expiry type and mirrors it in a combo box; picking an item runs the selection
''' handler, which turns the item's text back into the type, sets the tooltip, applies Update-mode
''' locking and, for GTD, bounds the date picker between the earliest allowed GTD date and a
''' configured number of days later. A change to the picker's value refreshes the cut-off time
''' labels, which are worked out from the currency pair and the picked weekday. The constructor
''' fills captions and the item list except when running inside the designer process.
''' ChangeExpiryType narrows the list to GTS alone and later restores the earlier choice.
''' </summary>
Public Class ExpirationCtrl
    Inherits System.Windows.Forms.UserControl
    Implements IExpirationView

    ''' <summary>
    ''' Created in the constructor after InitializeComponent; SetToolTipText uses it on every
    ''' selection, so no item may be selected before it exists.
    ''' </summary>
    Public _expirationTip As System.Windows.Forms.ToolTip

#Region "Private Members"

    ''' <summary>
    ''' Kept in step with the combo by the selection handler and the Type setter; starts as GTC.
    ''' </summary>
    Private _expiration As ExpiryType = ExpiryType.GTC
    ''' <summary>
    ''' Only setting this to False has an effect, pinning the picker's MinDate to the moment of the
    ''' call.
    ''' </summary>
    Private _userValidatedExpDate As Boolean = True
    ''' <summary>
    ''' Only stored and returned; nothing else in this control reads it.
    ''' </summary>
    Private _seconds As UInt32
    ''' <summary>
    ''' Lets the cut-off label shift happen once, because each shift is relative to the label's
    ''' current position and repeating it would keep pushing the label left.
    ''' </summary>
    Private _first As Boolean = True
    ''' <summary>
    ''' Read when GTD is chosen, to decide whether the picker is enabled and whether the date row
    ''' and cut-off label are shown.
    ''' </summary>
    Private _dateModifyable As Boolean = True
    ''' <summary>
    ''' Setting this does not refresh the labels; they pick up the new pair on the next date change
    ''' or Day selection.
    ''' </summary>
    Private _currency As String
    Private _mode As ModeType
    Private _initialized As Boolean

    ''' <summary>
    ''' Text of the selection made before the list was narrowed to GTS; an empty value means there
    ''' is nothing to restore.
    ''' </summary>
    Private _previousExpiration As String
    Private _extendedTypes As Boolean

#End Region

#Region "Properties"
    Public Property Mode() As ModeType
        Get
            Return _mode
        End Get
        Set(ByVal value As ModeType)
            _mode = value
            ' Locking depends on the current Type, so setting Update while Type is not GTD
            ' disables the whole control at once.
            SetEnabledItems()
        End Set
    End Property

    Public Property UserValidatedExpDate() As Boolean
        Get
            Return _userValidatedExpDate
        End Get
        Set(ByVal value As Boolean)
            _userValidatedExpDate = value
            If _userValidatedExpDate = False Then
                ' Setting True later does not loosen this bound again.
                DateTimePicker.MinDate = Now
            End If
        End Set
    End Property

    Public Property AllowPartialFills() As Boolean Implements IExpirationView.AllowPartialFills
        Get
            Return rdbYes.Checked
        End Get
        Set(ByVal value As Boolean)
            rdbYes.Checked = value
            ' Both buttons are set so that False checks No instead of leaving neither checked.
            rdbNo.Checked = Not value
        End Set
    End Property

    Public Property DateModifyable() As Boolean
        Get
            Return _dateModifyable
        End Get
        Set(ByVal value As Boolean)
            _dateModifyable = value
        End Set
    End Property

    Public Property ExpirationDate() As System.DateTime Implements IExpirationView.DateExpires
        Get
            Return DateTimePicker.Value
        End Get
        Set(ByVal value As Date)
            Try
                ' Date.MinValue and dates before MinDate are ignored and the old value stays; a
                ' date past MaxDate still reaches the picker, and the exception it raises is
                ' logged and swallowed.
                If value <> Date.MinValue AndAlso value >= DateTimePicker.MinDate Then
                    DateTimePicker.Value = value
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Exception, _
                "Exception in expirationControl/expirationDate: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End Set
    End Property

    Public Property ExpirationSeconds() As System.UInt32 Implements IExpirationView.SecondsExpires
        Get
            Return _seconds
        End Get
        Set(ByVal value As System.UInt32)
            _seconds = value
        End Set
    End Property

    Public Property ExpirationType() As ExpiryType Implements IExpirationView.Type
        Get
            Return _expiration
        End Get
        Set(ByVal value As ExpiryType)
            Dim text As String
            text = GetExpiryText(value)
            ' FindString matches by prefix; if the text is not in the current list the index
            ' becomes -1. A new index fires SelectedIndexChanged, which updates _expiration and
            ' the visible rows.
            cmbExipration.SelectedIndex = cmbExipration.FindString(text)            
            SetToolTipText()
            ' Assigned last, so the stored type is the requested one even when the combo could not
            ' select it.
            _expiration = value
        End Set
    End Property

    Public ReadOnly Property TypeControl() As Nevron.UI.WinForm.Controls.NComboBox
        Get
            Return cmbExipration
        End Get
    End Property

    Public Property Currency() As String
        Get
            Return _currency
        End Get
        Set(ByVal value As String)
            _currency = value
        End Set
    End Property
#End Region
    'When date time control value changes
    Private Sub GTDTimeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker.ValueChanged        
        lblGTDExpireTime.Text = GetExpirationTime()        
        ' Both labels get the same text; the selection handler decides which one is visible (the
        ' upper one for Day, the lower one for GTD).
        lblGTDExpireTime2.Text = GetExpirationTime()
    End Sub

    Private Sub SetEnabledItems()
        ' Outside Update mode this method changes nothing, so it never re-enables a control that
        ' was disabled earlier.
        If _mode = ModeType.Update Then
            ' In Update mode only a GTD date stays editable; the type and partial-fill rows are
            ' locked, and any other type locks the whole control.
            If ExpirationType = ExpiryType.GTD Then
                Me.Enabled = True
                tableExpirationDateTime.Enabled = True
                tabelDuration.Enabled = False
                TableAllowPartialFills.Enabled = False
                TableLayoutPanel3.Enabled = False
            Else
                Me.Enabled = False
            End If
        End If
    End Sub

#Region "IExpirationView"

    Public Property GTDViewVisible() As Boolean Implements Views.IExpirationView.GTDViewVisible
        Get
            Return tableExpirationDateTime.Visible
        End Get
        Set(ByVal value As Boolean)
            tableExpirationDateTime.Visible = value
        End Set
    End Property
#End Region

#Region "Expiration Helper"

    Private Function GetExpirationTime() As String
        ' Cut-off hour for this pair on the picked weekday, e.g. a return of 22 gives "22:00 "
        ' followed by the expiredatestrgtd resource.
        Dim hour As Integer = Utilities.Utils.FivePMInGMT(_currency, DateTimePicker.Value.DayOfWeek)
        Dim hourUSDJPY As Integer

        ' Monday stands in for the whole Monday-to-Thursday span.
        Dim gmtSunToThursday As String = Utilities.Utils.FivePMInGMT(_currency, DayOfWeek.Monday) & ":00 " & My.Resources.expiredatestrgtd
        ' The Friday part is always worked out with EUR/USD for the picked weekday, whatever pair
        ' is set.
        hourUSDJPY = Utilities.Utils.FivePMInGMT("EUR/USD", DateTimePicker.Value.DayOfWeek)
        Dim text As String = hour & ":00 " & My.Resources.expiredatestrgtd '" 17:00 ET"
        Dim usPartial As String = hourUSDJPY & ":00 " & My.Resources.expiredatestrgtd
        ' For such currencies the single-hour text is replaced by a two-part Monday-to-Thursday
        ' and Friday text.
        If Utilities.Utils.IsAKiwiCurrency(_currency) Then            
            text = " " & My.Resources.mondaythroughthursday & ": " & gmtSunToThursday & ", " & My.Resources.friday & ": " & usPartial
        End If
        Return text
    End Function

    Private Sub cmbExipration_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExipration.SelectedIndexChanged

        'This line below is necessary because there migth be a chance when user clicks on a char
        ' and it doesn't match anything in then dropdown list so selected index = -1. This 
        'migth happen on programatically.
        Dim type As String
        If cmbExipration.SelectedItem Is Nothing Then
            Return
        End If
        ' Items added in the designer are NListBoxItem objects while AddExpirationTypes adds plain
        ' strings, so the text is read in either form.
        If cmbExipration.SelectedItem.GetType() Is GetType(Nevron.UI.WinForm.Controls.NListBoxItem) Then
            type = CType(cmbExipration.SelectedItem, Nevron.UI.WinForm.Controls.NListBoxItem).Text
        Else
            type = CStr(cmbExipration.SelectedItem)
        End If
        ' Text that matches no type falls back to GTC.
        _expiration = GetExpiryType(type)
        cmbExipration.BackColor = Color.White
        If Not cmbExipration.Text = BaseOrderType.GTD Then
            ' Every non-GTD type leaves the picker disabled; GTD re-enables it below according to
            ' DateModifyable.
            DateTimePicker.Enabled = False
        End If
        SetToolTipText()
        ' Runs after _expiration is updated, so Update-mode locking sees the new type.
        SetEnabledItems()
        If cmbExipration.Text = BaseOrderType.GTD Then            
            DateTimePicker.Enabled = _dateModifyable
            DateTimePicker.Width = 100
            ' A new order resets the picker to the earliest allowed GTD date, while an update
            ' keeps its existing date as long as it is still in the future.
            If _mode <> ModeType.Update Then
                DateTimePicker.MinDate = MinimumGTD()
                DateTimePicker.Value = DateTimePicker.MinDate
            Else
                DateTimePicker.MinDate = Date.Now
            End If
            Dim maxDays As Integer = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.WhiteLabelItem.MaximumGTD, "")
            ' For example, a minimum of Wednesday 00:00 and a MaximumGTD of 30 allows dates up to
            ' 30 days after that Wednesday.
            DateTimePicker.MaxDate = DateTimePicker.MinDate.AddDays(maxDays)
            ' With DateModifyable False a GTD order shows neither the date row nor its cut-off
            ' label.
            tableExpirationDateTime.Visible = DateModifyable
            lblGTDExpireTime2.Visible = False
            lblGTDExpireTime.Visible = DateModifyable

            'We need to move the label 50 pixels more to the left.
            Dim buffer As Integer = 0
            Dim height As Integer = 0
            Dim width As Integer = 0
            Dim length As Integer = 0 
            Utilities.Utils.MeasureText(lblGTDExpireTime.Text, lblGTDExpireTime.Font, width, height, buffer)
            Dim moveLblExp As Integer = width - 50
            ' The label moves left by its measured width minus 50, only when that is positive and
            ' only once; a width of 80 moves it 30 pixels.
            If moveLblExp > 0 And _first Then
                Dim p As New Drawing.Point
                p.X = lblGTDExpireTime.Location.X - moveLblExp
                p.Y = lblGTDExpireTime.Location.Y
                lblGTDExpireTime.Location = p
                _first = False
            End If

        ElseIf cmbExipration.Text = BaseOrderType.GTS Then
            ' GTS has no date or cut-off, so all three are hidden.
            tableExpirationDateTime.Visible = False
            lblGTDExpireTime.Visible = False            
            lblGTDExpireTime2.Visible = False
        ElseIf cmbExipration.Text = BaseOrderType.DAY Then
            tableExpirationDateTime.Visible = False
            lblGTDExpireTime.Visible = False
            DateTimePicker.MinDate = Date.Now
            ' The value is reset to now so GetExpirationTime uses today's weekday; the cut-off
            ' then appears beside the combo.
            DateTimePicker.Value = Date.Now            
            lblGTDExpireTime2.Text = GetExpirationTime()
            lblGTDExpireTime2.Visible = True
        Else
            ' GTC, IOC and any unmatched text hide the date row and both cut-off labels.
            tableExpirationDateTime.Visible = False
            lblGTDExpireTime.Visible = False
            lblGTDExpireTime2.Visible = False
        End If
    End Sub

    Public Sub ChangeExpiryType(ByVal orderType As Char)
        ' "T" locks the combo to a single GTS item; any other character restores the full list.
        If CStr(orderType) = "T" Then
            ' A repeated "T" call must not overwrite the saved choice with GTS itself.
            If CStr(cmbExipration.SelectedItem) <> BaseOrderType.GTS OrElse String.IsNullOrEmpty(_previousExpiration) Then
                _previousExpiration = CStr(cmbExipration.SelectedItem)
            End If
            cmbExipration.Items.Clear()
            cmbExipration.Items.Add(BaseOrderType.GTS)
            cmbExipration.SelectedItem = BaseOrderType.GTS
            cmbExipration.Enabled = False
        Else
            ' With nothing saved, the list is left as it is and only the combo is re-enabled.
            If Not String.IsNullOrEmpty(_previousExpiration) Then
                cmbExipration.Items.Clear()
                AddExpirationTypes()                

                ' The rebuilt list depends on PERMISSIONED_FOR_EXTENDED_EXPIRETYPES, so the saved text may be missing;
                ' setting it fires the selection handler.
                cmbExipration.SelectedItem = _previousExpiration
                _previousExpiration = String.Empty
            End If            
            cmbExipration.Enabled = True
        End If
    End Sub

    Private Sub SetToolTipText()
        ' Compares the displayed text, so unmatched text keeps whatever tooltip was set before.
        Select Case cmbExipration.Text
            Case BaseOrderType.GTC
                _expirationTip.SetToolTip(Me.cmbExipration, My.Resources.gtc)
            Case BaseOrderType.IOC
                _expirationTip.SetToolTip(Me.cmbExipration, My.Resources.ioc)
            Case BaseOrderType.GTS
                _expirationTip.SetToolTip(Me.cmbExipration, My.Resources.gfs)
            Case BaseOrderType.GTD
                _expirationTip.SetToolTip(Me.cmbExipration, My.Resources.gtd)
            Case BaseOrderType.DAY
                _expirationTip.SetToolTip(Me.cmbExipration, My.Resources.gooduntilday)
        End Select
    End Sub

    Public Overloads Shared Function GetExpiryText(ByVal type As ExpiryType) As String
        ' Any enum value not listed below yields the GTC text.
        Dim value As String = BaseOrderType.GTC
        Select Case type
            Case ExpiryType.GTC
                value = BaseOrderType.GTC
            Case ExpiryType.IOC
                value = BaseOrderType.IOC
            Case ExpiryType.GTS
                value = BaseOrderType.GTS
            Case ExpiryType.GTD
                value = BaseOrderType.GTD
            Case ExpiryType.DAY
                value = BaseOrderType.DAY
        End Select
        Return value
    End Function

    Public Overloads Shared Function GetExpiryType(ByVal type As String) As ExpiryType
        ' Text that matches no case yields GTC.
        Dim value As ExpiryType = ExpiryType.GTC
        Select Case type
            Case BaseOrderType.GTC
                value = ExpiryType.GTC

            Case BaseOrderType.IOC
                value = ExpiryType.IOC
            Case BaseOrderType.GTS
                value = ExpiryType.GTS
            Case BaseOrderType.GTD
                value = ExpiryType.GTD
            Case BaseOrderType.DAY
                value = ExpiryType.DAY
        End Select
        Return value
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _expirationTip = New System.Windows.Forms.ToolTip
        ' When running inside devenv.exe, resource captions, white-label lookups and the item list
        ' rebuild are skipped, so the designer's five items remain.
        Dim mainAppName As String
        Using currentProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
            mainAppName = System.IO.Path.GetFileName(currentProcess.MainModule.FileName).ToLower()
        End Using
        If mainAppName <> "devenv.exe" Then 'Boolean check for designer mode
            InitializeStaticData()
            ' The partial-fill row is hidden only when ShowAllPartialFillOptions and
            ' ShowYesPartialFillOptionOnly are both True and ShowNoPartialFillOptionOnly is False;
            ' any other combination shows it.
            TableAllowPartialFills.Visible = Not (WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ShowAllPartialFillOptions, "") AndAlso WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ShowYesPartialFillOptionOnly, "") AndAlso Not WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ShowNoPartialFillOptionOnly, ""))
        End If
        _initialized = True
    End Sub

    Public Function MinimumGTD() As Date
        ' All day arithmetic here is done in UTC.
        Dim gmt As DateTime = Now.ToUniversalTime()
        Dim value As DateTime = gmt.AddDays(1)
        Dim testValue As DateTime

        'We need to add two days if current day is Friday GTC - Titan 684
        If gmt.DayOfWeek = DayOfWeek.Friday Then
            ' One day plus two lands on Monday, e.g. Friday 10:00 GMT gives Monday.
            value = value.AddDays(2)
        Else
            testValue = value.Date.AddHours(22)
            ' Tomorrow at 22:00 is compared with tomorrow at the current time of day, so a call
            ' after 22:00 GMT skips one more day: Tuesday 23:00 gives Thursday, Tuesday 10:00
            ' gives Wednesday.
            If value.CompareTo(testValue) > 0 Then
                value = value.AddDays(1)
            End If
        End If

        ' The time of day is dropped, so the minimum is midnight of that date.
        Return value.Date
    End Function

    Private Sub AddExpirationTypes()
        cmbExipration.Items.Clear()
        ' GTC, GTD and Day are always offered; GTS and IOC are appended only with
        ' PERMISSIONED_FOR_EXTENDED_EXPIRETYPES, and
        ' all of them are plain strings.
        cmbExipration.Items.Add(BaseOrderType.GTC)
        cmbExipration.Items.Add(BaseOrderType.GTD)
        cmbExipration.Items.Add(BaseOrderType.DAY)
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_FOR_EXTENDED_EXPIRETYPES, "") Then
            _extendedTypes = True
            cmbExipration.Items.Add(BaseOrderType.GTS)
            cmbExipration.Items.Add(BaseOrderType.IOC)
        End If
    End Sub
    Public Sub InitializeStaticData()
        ' Resource captions replace the designer's English text.
        Me.lblExpiryType.Text = My.Resources.expirytype & ":"
        Me.lblExpires.Text = My.Resources.expires & ":"
        Me.lblPartialFills.Text = My.Resources.allowpartialfills
        Me.rdbNo.Text = My.Resources.no
        Me.rdbYes.Text = My.Resources.yes

        AddExpirationTypes()
    End Sub

#End Region

End Class
