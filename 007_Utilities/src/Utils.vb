' Shared helper state and routines for a trading desktop client. It covers order error codes and
' the dialogs that report them, and trade-day end times in New York and New Zealand converted to
' UTC. It keeps per-instrument trade sizes in shared dictionaries, formats and parses amounts and
' prices, copies theme fills onto UI controls, and estimates how many days of chart history to
' download. Every member is Shared, so the dictionaries, the order counter, the currency-symbol
' cache and the set of unlocked panels are process-wide. Callers must fill the size dictionaries
' and set GMTEndOfDayNY and GMTEndOfDayNZD before the getters that read them give configured
' answers.
Imports System.Windows.Forms
Imports Nevron.UI.WinForm.Controls
Imports System.Security.Cryptography
Imports System.IO
Imports System.net
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Collections.Generic
Imports DbData
Imports Nevron.UI.WinForm.Docking
Imports System.Resources
Imports System.Reflection
Imports Foundation

''' <summary>
''' The class holds no instance state and acts as a module, so a value set by one form, such as a
''' trade size or an end-of-day time, is seen by every other form.
''' </summary>
Public Class Utils
    ''' <summary>
    ''' Failures are negative values and success is zero. Each alias below shares its value with a
    ''' primary name, so a Select Case on the primary name also catches the alias: ErrorMsg's Case
    ''' INVALID_AMOUNT handles ERR_MINIMUMTRADESIZE because both are -1. ToString on an aliased
    ''' value may return any of the names that share it.
    ''' </summary>
    Public Enum ErrorCode
        NOTHING_WRONG = 0
        INVALID_AMOUNT = -1
        INVALID_PRICE = -2
        INVALID_PRICE_TAKE_LOSS = -3
        INVALID_TAKE_PROFIT_PRICE = -4
        LOGGED_OFF = -5
        INVALID_PRICE_HIGH = -6
        INVALID_AMOUNT_TOO_HIGH = -7
        INVALID_EXPIRATION = -8
        INVALID_AMOUNT_FRACTIONAL = -9
        EXECUTES_IMMEDIATELY = -10
        NEGATIVE_POSSIBLE = -11
        EMPTY_VALUE = -12
        NO_RATE = -13
        STOP_AND_PROFIT_INVERTED = -14
        AMOUNT_TOO_LOW = -15
        TAKE_PROFIT_EQUALS_TAKE_LOSS = -16
        INVALID_ALLOCATION_GROUP = -17
        CANT_PROTECT_DISCRETION = -18
        CANT_PROTECT_SLIPPAGE = -19
        MoneyManagerOrderSizeError = -20
        OrderAlreadyExecuted = -21
        UnknownError = -22
        slippagemoreTHANtrigerrate = -23
        InvalidIncrement = -24
        InvalidReferenceRate = -25
        TriggerRateOutOfRange = -26
        ' Other names of the members above (same value)
        NoError = NOTHING_WRONG
        SUCCESS = NOTHING_WRONG
        InvalidAmount = INVALID_AMOUNT
        ERR_MINIMUM_AMOUNT = INVALID_AMOUNT
        ERR_MINIMUMTRADESIZE = INVALID_AMOUNT
        InvalidPrice = INVALID_PRICE
        InvalidRate = INVALID_PRICE
        InvalidTriggerTakeLoss = INVALID_PRICE_TAKE_LOSS
        CanTrade = INVALID_TAKE_PROFIT_PRICE
        triggerpricehighsell = INVALID_PRICE_HIGH
        PASTEXPIRETIME = INVALID_EXPIRATION
        WillExecuteImmediately = EXECUTES_IMMEDIATELY
        WarnExecuteImmediately = EXECUTES_IMMEDIATELY
        NegativeRate = NEGATIVE_POSSIBLE
        NegativeRefRate = NEGATIVE_POSSIBLE
        NegativeTriggerRate = NEGATIVE_POSSIBLE
        EmptyValue = EMPTY_VALUE
        EmptyStopRate = EMPTY_VALUE
        emptysellamount = EMPTY_VALUE
        emptydatetime = EMPTY_VALUE
        ERR_NOPRICE = NO_RATE
        InvertedTriggerTakeProfit = STOP_AND_PROFIT_INVERTED
        ERR_DEALABLEAMOUNT = AMOUNT_TOO_LOW
        TriggerTakeProfitEqualLossPrices = TAKE_PROFIT_EQUALS_TAKE_LOSS
        ERR_MMINVAL = INVALID_ALLOCATION_GROUP
        DiscretionNotAllowed = CANT_PROTECT_DISCRETION
        SlippageNotAllowed = CANT_PROTECT_SLIPPAGE
    End Enum

    ''' <summary>
    ''' The values are pointer sizes in bytes, so they can be compared directly with IntPtr.Size.
    ''' </summary>
    Public Enum OSBitType
        os32Bit = 4
        os64Bit = 8
    End Enum

    ''' <summary>
    ''' These exact, case-sensitive strings are the keys that GetIntervalType recognises.
    ''' </summary>
    Public Const Hours As String = "Hours"
    Public Const Minutes As String = "Minutes"
    Public Const Days As String = "Days"
    Public Const _AMOUNT = "amount"
    Public Const _COMMISSION = "commission"
    Public Const _COMMISSIONMM = "commissionMM"
    Public Const _ENABLED = "enabled"
    Public Const _SELECTALL = "selectall"
    Public Const _ACCOUNTBALANCE = "accountbalance"
    Public Const _EQUITY = "equity"
    Public Shared _ACCOUNT As String = "account"
    Public Const USERID = "userId"
    Public Const _LOGON = "logon"
    Public Const BUY = "BUY"
    Public Const SELL = "SELL"
    Public Const ANDOP = "AND"
    Public Const OROP = "OR"
    ''' <summary>
    ''' These use the same three-letter/slash/three-letter form that IsValidInstrument accepts.
    ''' </summary>
    Public Const GOLD As String = "XAU/USD"
    Public Const SILVER As String = "XAG/USD"
    ''' <summary>
    ''' These stay at DateTime's default until a caller assigns the public properties.
    ''' </summary>
    Dim Shared _gmtEndOfDayNY As DateTime
    Dim Shared _gmtEndOfDayNZD As DateTime

    Public Const OneMillion As ULong = 1000000UL
    Public Const OneThousand As ULong = 1000UL
    ''' <summary>
    ''' This is not initialised here, so it reads 0 until a caller assigns it.
    ''' </summary>
    Public Shared MaximumDepthShown As Integer
    Public Shared _2faEnabled As Boolean = False
    Public Shared DELIMITTER As String = ","

    Public Shared MarginLiquidateColorBG As Color
    Public Shared MarginAlertColorBG As Color
    Public Shared MarginSelloutColorBG As Color
    Public Shared MarginOKColorBG As Color
    Public Shared MarginLiquidateColorFG As Color
    Public Shared MarginAlertColorFG As Color
    Public Shared MarginSelloutColorFG As Color
    Public Shared MarginOKColorFG As Color

    Public Const USERCONFIG As String = "USERCONFIG"
    ''' <summary>
    ''' This shared map is filled by callers; nothing in this class reads or writes it.
    ''' </summary>
    Public Shared ActionFromKeyboard As New Dictionary(Of String, String)

    Public Shared CLOSEFORM As String = "closeform"
    Public Shared PROTECTFORM As String = "protectform"
    Public Shared MAINORDERFORM As String = "mainform"
    Public Shared NOTIFYFORM As String = "notifyform"
    Public Shared CURRENCYCTRL As String = "currencyctrl"
    Public Shared INSTRUMENTGRID As String = "instrumentgrid"
    Public Shared HELPFORM As String = "helpform"

    ''' <summary>
    ''' An unset backing field still equals Nothing (DateTime.MinValue), so the getter returns the
    ''' current time. FivePMInGMT then reports the current hour instead of midnight.
    ''' </summary>
    Public Shared Property GMTEndOfDayNY() As DateTime
        Get
            If _gmtEndOfDayNY = Nothing Then
                Return Now
            End If
            Return _gmtEndOfDayNY
        End Get
        Set(ByVal value As DateTime)
            _gmtEndOfDayNY = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the New York property, this getter has no fallback: if it was never set it returns
    ''' DateTime.MinValue, whose Hour is 0.
    ''' </summary>
    Public Shared Property GMTEndOfDayNZD() As DateTime
        Get
            Return _gmtEndOfDayNZD
        End Get
        Set(ByVal value As DateTime)
            _gmtEndOfDayNZD = value
        End Set
    End Property

    ''' <summary>
    ''' The time zone of a Windows id; where the system knows only IANA ids (Mono on Linux), the
    ''' IANA id of the two zones the trade dates use.
    ''' </summary>
    Public Shared Function FindTimeZone(ByVal windowsId As String) As TimeZoneInfo
        ' The Windows id is tried first. If the system does not know it, "New Zealand Standard
        ' Time" maps to the IANA Auckland zone and every other id maps to New York. Exceptions
        ' other than TimeZoneNotFoundException propagate to the caller.
        Try
            Return TimeZoneInfo.FindSystemTimeZoneById(windowsId)
        Catch ex As TimeZoneNotFoundException
            Return TimeZoneInfo.FindSystemTimeZoneById(If(windowsId = "New Zealand Standard Time", "Pacific/Auckland", "America/New_York"))
        End Try
    End Function

    ''' <summary>
    ''' Builds 17:00 on the machine's local calendar date with Kind Unspecified, treats it as
    ''' Eastern time and converts it to UTC. The Unspecified kind matters because ConvertTimeToUtc
    ''' rejects a Local-kind value paired with a non-local zone. Under standard time (UTC-5) the
    ''' result is 22:00 UTC; under daylight time (UTC-4) it is 21:00 UTC.
    ''' </summary>
    Public Shared Function GetGMTEndOfDayNY() As DateTime
        Dim datetodowload1, versiontoconvert As DateTime
        Dim newyork As TimeZoneInfo
        datetodowload1 = DateTime.Now
        versiontoconvert = New DateTime(datetodowload1.Year, datetodowload1.Month, datetodowload1.Day, 17, 0, 0)
        newyork = FindTimeZone("Eastern Standard Time")
        Return TimeZoneInfo.ConvertTimeToUtc(versiontoconvert, newyork)
    End Function

    ''' <summary>
    ''' Same method as the New York version, but at 07:00 in New Zealand time. Under standard time
    ''' (UTC+12) this gives 19:00 UTC on the previous calendar day; under daylight time (UTC+13) it
    ''' gives 18:00 UTC on the previous day.
    ''' </summary>
    Public Shared Function GetGMTEndOfDayNZD() As DateTime
        Dim datetodowload1, versiontoconvert As DateTime
        Dim newyork As TimeZoneInfo
        datetodowload1 = DateTime.Now
        versiontoconvert = New DateTime(datetodowload1.Year, datetodowload1.Month, datetodowload1.Day, 7, 0, 0)
        newyork = FindTimeZone("New Zealand Standard Time")
        Return TimeZoneInfo.ConvertTimeToUtc(versiontoconvert, newyork)
    End Function

    ''' <summary>
    ''' Returns true when either leg is NZD. AndAlso stops after the base check, so "NZD" alone
    ''' returns true without reading a term currency. A non-empty string shorter than seven
    ''' characters whose base is not NZD makes TermCurrency throw ArgumentOutOfRangeException. Null
    ''' or empty input returns False.
    ''' </summary>
    Public Shared Function IsAKiwiCurrency(ByVal curr As String) As Boolean
        If Not String.IsNullOrEmpty(curr) Then
            If (Not (BaseCurrency(curr) = "NZD")) AndAlso Not (TermCurrency(curr) = "NZD") Then
                Return False
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' NZD pairs use the New Zealand end-of-day hour on every day except Friday; everything else,
    ''' including the default empty currency, uses the New York hour. Only the hour is returned and
    ''' minutes are dropped. For example, NZD/USD on a Monday under New Zealand daylight time gives
    ''' 18.
    ''' </summary>
    Public Shared Function FivePMInGMT(Optional ByVal curr As String = "", Optional ByVal dayofweek As DayOfWeek = DayOfWeek.Monday) As Integer
        If IsAKiwiCurrency(curr) AndAlso (Not (dayofweek = DayOfWeek.Friday)) Then
            Return GMTEndOfDayNZD.Hour
        End If
        Return GMTEndOfDayNY.Hour
    End Function

    ''' <summary>
    ''' Same 17:00 Eastern moment as GetGMTEndOfDayNY, but converted into the machine's local zone
    ''' rather than UTC, for display.
    ''' </summary>
    Public Shared Function GetLocalTimeEndOfDayNY() As DateTime
        Dim datetodowload1, versiontoconvert As DateTime
        Dim newyork, TimeZone As TimeZoneInfo
        datetodowload1 = DateTime.Now
        versiontoconvert = New DateTime(datetodowload1.Year, datetodowload1.Month, datetodowload1.Day, 17, 0, 0)
        newyork = FindTimeZone("Eastern Standard Time")
        TimeZone = TimeZoneInfo.Local
        Return TimeZoneInfo.ConvertTime(versiontoconvert, newyork, TimeZone)
    End Function

    Public Shared Function GetRightToLeft(ByVal isRightToLeft As Boolean) As RightToLeft
        Dim dir As RightToLeft = RightToLeft.No
        If isRightToLeft Then dir = RightToLeft.Yes

        Return dir
    End Function

    ''' <summary>
    ''' Increments are keyed by whatever string the caller sets, usually an instrument or currency;
    ''' the "" key acts as the default for unknown keys.
    ''' </summary>
    Private Shared _tradeAmountIncrements As New Dictionary(Of String, ULong)

    Public Shared Sub ClearTradeAmountIncrement()
        _tradeAmountIncrements.Clear()
    End Sub

    ''' <summary>
    ''' A null or empty key is read as "". The lookup tries the exact key, then the "" default, then
    ''' returns 0. For example, with ""=1000 and "EUR/USD"=10000, "GBP/USD" gives 1000. The setter
    ''' stores the key as given, so a Nothing key there throws from the dictionary.
    ''' </summary>
    Public Shared Property TradeAmountIncrement(ByVal curr As String) As ULong
        Get
            If String.IsNullOrEmpty(curr) Then curr = ""
            Dim toReturn As ULong = 0
            If _tradeAmountIncrements.ContainsKey(curr) Then
                toReturn = _tradeAmountIncrements(curr)
            ElseIf _tradeAmountIncrements.ContainsKey("") Then
                toReturn = _tradeAmountIncrements("")
            End If
            Return toReturn
        End Get

        Set(ByVal Value As ULong)
            _tradeAmountIncrements(curr) = Value
        End Set
    End Property

    ''' <summary>
    ''' Minimum sizes are keyed by instrument, by base currency (used only for metals), or by "" as
    ''' the default.
    ''' </summary>
    Private Shared _minimumTradeSize As New Dictionary(Of String, ULong)

    Public Shared Sub ClearMinimumTradeSize()
        _minimumTradeSize.Clear()
    End Sub

    ''' <summary>
    ''' The lookup order is the exact key, then the base-currency entry (only when the key is a
    ''' valid instrument and its base appears in Metals), then the "" default, then 0. With Metals
    ''' "XAU,XAG" and entries XAU=1 and ""=1000: "XAU/USD" gives 1, and "EUR/USD" gives 1000 even if
    ''' an "EUR" entry exists.
    ''' </summary>
    Public Shared Property MinimumTradeSize(ByVal key As String) As ULong
        Get
            key = If(String.IsNullOrEmpty(key), "", key)
            Dim ccy As String = If(IsValidInstrument(key), BaseCurrency(key), "")
            Dim hasInstrument As Boolean = _minimumTradeSize.ContainsKey(key)
            Dim hasCurrency As Boolean = IsValidInstrument(key) AndAlso _minimumTradeSize.ContainsKey(ccy)
            ' Metals is re-read from the white-label settings on every call, even when an
            ' exact-key hit makes it unnecessary.
            Dim isMetal = Metals.Contains(ccy)
            If hasInstrument Then
                Return _minimumTradeSize(key)
            ElseIf hasCurrency AndAlso isMetal Then
                Return _minimumTradeSize(ccy)
            ElseIf _minimumTradeSize.ContainsKey("") Then
                Return _minimumTradeSize("")
            End If
            Return 0
        End Get

        Set(ByVal Value As ULong)
            _minimumTradeSize(key) = Value
        End Set
    End Property

    ''' <summary>
    ''' Splits the configured metals string on commas without trimming, so " XAG" with a leading
    ''' space would not match the base currency "XAG".
    ''' </summary>
    Private Shared ReadOnly Property Metals() As List(Of String)
        Get
            Dim toReturn = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.METALS, "")
            Return toReturn.Split(New Char() {","c}).ToList()
        End Get
    End Property

    Private Shared _newlayoutdirectory As String

    ''' <summary>
    ''' OldLayoutDirectory appends this folder name to DataDirectory.
    ''' </summary>
    Public Const MyLayoutDirectory As String = "My Layouts"

    Public Shared Property NewLayoutDirectory() As String
        Get
            Return _newlayoutdirectory
        End Get
        Set(ByVal value As String)
            _newlayoutdirectory = value
        End Set
    End Property

    ''' <summary>
    ''' This has no default and stays Nothing until assigned; OldLayoutDirectory concatenates it as
    ''' is.
    ''' </summary>
    Private Shared _dataDir As String
    Public Shared Property DataDirectory() As String
        Get
            Return _dataDir
        End Get

        Set(ByVal Value As String)
            _dataDir = Value
        End Set
    End Property

    ''' <summary>
    ''' Meant to be attached to a control's KeyPress event. It swallows only a typed minus sign, so
    ''' negative values cannot be keyed in; text pasted into the control does not raise KeyPress and
    ''' is not filtered.
    ''' </summary>
    Public Shared Sub KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If CStr(e.KeyChar) = "-" Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Buttons take their fill through palette light and dark colours. A solid fill sets both to
    ''' the same colour so the blend looks flat; any other style uses the two gradient colours as
    ''' the blend ends. A Nothing fill leaves the button unchanged.
    ''' </summary>
    Public Shared Sub SetNevronFillInfo(ByRef ctrl As NButton, ByVal fillinfo As NFillInfo)
        If fillinfo IsNot Nothing Then
            ctrl.Palette.BlendStyle = fillinfo.FillStyle

            If ctrl.Palette.BlendStyle = FillStyle.Solid Then
                ctrl.Palette.ControlLight = fillinfo.Color
                ctrl.Palette.ControlDark = fillinfo.Color
            Else
                ctrl.Palette.ControlLight = fillinfo.Gradient1
                ctrl.Palette.ControlDark = fillinfo.Gradient2
            End If

        End If

    End Sub

    ''' <summary>
    ''' This overload has no Nothing check, so a missing fill raises NullReferenceException.
    ''' Gradient fills also copy the gradient colours and angle, hatch fills copy the hatch style,
    ''' and any other style gets only the colour and style.
    ''' </summary>
    Public Shared Sub SetNevronFillInfo(ByRef ctrl As NUIPanel, ByVal fillinfo As NFillInfo)
        ctrl.FillInfo.Color = fillinfo.Color
        ctrl.FillInfo.FillStyle = fillinfo.FillStyle
        If ctrl.FillInfo.FillStyle = FillStyle.Gradient Then
            ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
            ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
            ctrl.FillInfo.GradientAngle = fillinfo.GradientAngle
        ElseIf ctrl.FillInfo.FillStyle = FillStyle.Hatch Then
            ctrl.FillInfo.HatchStyle = fillinfo.HatchStyle
        End If
    End Sub

    ''' <summary>
    ''' A BrushString fill is turned into a top-left linear gradient of the two gradient colours.
    ''' Hatch fills copy the hatch style, and other non-solid fills copy the gradient colours and
    ''' angle. A Nothing fill leaves the decorator unchanged.
    ''' </summary>
    Public Shared Sub SetNevronFillInfo(ByRef ctrl As NShadowDecorator, ByVal fillinfo As NFillInfo)
        If fillinfo IsNot Nothing Then
            ctrl.FillInfo.Color = fillinfo.Color
            ctrl.FillInfo.FillStyle = fillinfo.FillStyle
            If ctrl.FillInfo.FillStyle <> FillStyle.Solid Then
                If ctrl.FillInfo.FillStyle = FillStyle.Hatch Then
                    ctrl.FillInfo.HatchStyle = fillinfo.HatchStyle
                ElseIf ctrl.FillInfo.FillStyle = FillStyle.BrushString Then
                    ctrl.FillInfo.FillStyle = FillStyle.Gradient
                    ctrl.FillInfo.GradientStyle = gradientstyle.LinearToTopLeft
                    ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
                    ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
                Else
                    ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
                    ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
                    ctrl.FillInfo.GradientAngle = fillinfo.GradientAngle
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' The rate tile's labels take their theme fill the same way as the panels.
    ''' </summary>
    Public Shared Sub SetNevronFillInfo(ByRef ctrl As NRichTextLabel, ByVal fillinfo As NFillInfo)
        ' Unlike the other overloads, this copies every fill field whatever the style, so unused
        ' gradient and hatch values travel along too.
        If fillinfo IsNot Nothing Then
            ctrl.FillInfo.Color = fillinfo.Color
            ctrl.FillInfo.FillStyle = fillinfo.FillStyle
            ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
            ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
            ctrl.FillInfo.GradientStyle = fillinfo.GradientStyle
            ctrl.FillInfo.HatchStyle = fillinfo.HatchStyle
        End If
    End Sub
    ''' <summary>
    ''' Follows the shadow-decorator overload, except that an ordinary gradient is also forced to
    ''' top-to-bottom linear before its angle is applied.
    ''' </summary>
    Public Shared Sub SetNevronFillInfo(ByRef ctrl As NDecorator, ByVal fillinfo As NFillInfo)
        If fillinfo IsNot Nothing Then
            ctrl.FillInfo.Color = fillinfo.Color
            ctrl.FillInfo.FillStyle = fillinfo.FillStyle
            If ctrl.FillInfo.FillStyle <> FillStyle.Solid Then
                If ctrl.FillInfo.FillStyle = FillStyle.Hatch Then
                    ctrl.FillInfo.HatchStyle = fillinfo.HatchStyle
                ElseIf ctrl.FillInfo.FillStyle = FillStyle.BrushString Then
                    ctrl.FillInfo.FillStyle = FillStyle.Gradient
                    ctrl.FillInfo.GradientStyle = GradientStyle.LinearToTopLeft
                    ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
                    ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
                Else
                    ctrl.FillInfo.Gradient1 = fillinfo.Gradient1
                    ctrl.FillInfo.Gradient2 = fillinfo.Gradient2
                    ctrl.FillInfo.GradientStyle = GradientStyle.LinearToBottom
                    ctrl.FillInfo.GradientAngle = fillinfo.GradientAngle
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' This is a writable copy of the current culture's number format, taken once when the class
    ''' initialises; culture changes made later on the thread are not reflected. ControlValue
    ''' compares typed text with its decimal separator.
    ''' </summary>
    Private Shared ReadOnly _homeFormat As NumberFormatInfo = CType(NumberFormatInfo.CurrentInfo.Clone, NumberFormatInfo)

    Public Shared ReadOnly Property Numberformat() As NumberFormatInfo
        Get
            Return _homeFormat
        End Get
    End Property

    ''' <summary>
    ''' This counter is appended to order ids by NewOrderID; it starts at 1 and never resets during
    ''' the process.
    ''' </summary>
    Private Shared _autoNumber As Long = 1
    Public Shared UNSET_VALUE As Long = -999999
    Public Const MinimumTradeAmountConst As Long = 1
    ''' <summary>
    ''' The value is ten billion.
    ''' </summary>
    Public Const MaximumTradeAmount As Long = 10000000000
    Public Const NOT_AVAILABLE As String = "N/A"
    Public Shared DefaultBlockSize As ULong = 5000

    ''' <summary>
    ''' Adds the TimeSpan's minute, hour and day components, which equals TotalMinutes truncated: 1
    ''' day, 2 h, 5 min, 30 s gives 1440 + 120 + 5 = 1565. A date in the future gives a negative
    ''' count.
    ''' </summary>
    Public Shared Function MinutesFromDate(ByVal fromdate As DateTime) As Integer
        Dim d As TimeSpan = DateTime.Now - fromdate
        Dim totaltime As Integer = 0
        totaltime = d.Minutes + d.Hours * 60 + d.Days * 24 * 60
        Return totaltime
    End Function

    ''' <summary>
    ''' Only the exact strings "Hours" and "Days" change the result; "Minutes", any other text and
    ''' Nothing all give the minute increment.
    ''' </summary>
    Public Shared Function GetIntervalType(ByVal type As String) As TimeIncrement
        Dim toReturn As TimeIncrement = TimeIncrement.MinuteIncrement
        Select Case type
            Case Hours
                toReturn = TimeIncrement.HourIncrement
            Case Days
                toReturn = TimeIncrement.DayIncrement
        End Select
        Return toReturn
    End Function

    ''' <summary>
    ''' The number is followed by the singular resource when the interval is 1 and the plural
    ''' otherwise: (5, HourIncrement) gives "5 " plus the hours text. Weekly replaces the whole text
    ''' and ignores the interval. Any other increment returns only the number and a trailing space.
    ''' </summary>
    Public Shared Function GetIncrementAsText(ByVal interval As Integer, ByVal incr As TimeIncrement) As String

        Dim text As String = interval & " "
        Select Case incr
            Case TimeIncrement.HourIncrement
                If interval = 1 Then
                    text += My.Resources.hour
                Else
                    text += My.Resources.hours
                End If
            Case TimeIncrement.DayIncrement
                If interval = 1 Then
                    text += My.Resources.day
                Else
                    text += My.Resources.days
                End If

            Case TimeIncrement.MinuteIncrement
                If interval = 1 Then
                    text += My.Resources.minute
                Else
                    text += My.Resources.minutes
                End If


            Case TimeIncrement.Weekly
                text = My.Resources.weekly
        End Select
        Return text
    End Function

    ''' <summary>
    ''' The thresholds test the absolute value, so negative amounts are scaled too. With numDecimals
    ''' above zero the value is rounded and formatted: 2,500,000 with 2 decimals gives "2.50" plus
    ''' the million text, or "2.50M" with oneLetterOnly. Without decimals, Double's default text is
    ''' used, so 1,250,000 gives "1.25" plus the suffix. Amounts below 1000 are returned as plain
    ''' integers.
    ''' </summary>
    Public Shared Function AmountAsString(ByVal amount As Long, Optional ByVal oneLetterOnly As Boolean = False, Optional ByVal numDecimals As Integer = -1) As String
        Dim formatString As String
        formatString = "###."
        If numDecimals > 0 Then
            For i As Integer = 0 To numDecimals - 1
                formatString += "0"
            Next
        End If
        If (Math.Abs(amount) >= 1000000) Then

            Dim result As Double = amount / 1000000
            Dim toReturn As String = " " + My.Resources.million
            If oneLetterOnly Then
                toReturn = "M"
            End If
            If numDecimals > 0 Then
                Return Format(Math.Round(result, numDecimals), formatString) & toReturn
            Else
                Return result & toReturn
            End If

        Else
            If Math.Abs(amount) >= 1000 Then

                Dim toReturn As String = " " + My.Resources.thousand
                If oneLetterOnly Then
                    toReturn = "K"
                End If
                Dim result As Double = amount / 1000
                If numDecimals > 0 Then
                    Return Format(Math.Round(result, numDecimals), formatString) & toReturn
                Else
                    Return result & toReturn
                End If

            Else
                Return amount.ToString
            End If

        End If
    End Function

    ''' <summary>
    ''' Any side other than Buy, not only Sell, is reported as "Sell".
    ''' </summary>
    Public Shared Function SideAsString(ByVal sd As QuickFixEngineConstants.SideType) As String
        If sd = QuickFixEngineConstants.SideType.Buy Then Return "Buy"
        Return "Sell"
    End Function

    ''' <summary>
    ''' Recognises only the literal English words " Million" and " Thousand" at the end of the text,
    ''' not the localised resource words. "2.5 Million" gives 2,500,000. An empty string gives 0.
    ''' Plain numbers go through CULng, which parses with the current culture and rounds fractions
    ''' to the nearest even integer.
    ''' </summary>
    Public Shared Function AmountAsLong(ByVal amount As String) As ULong
        If amount.Contains("Million") Then
            Dim result As Double = CDbl(amount.Substring(0, amount.Length - " Million".Length))
            Return CULng(result * 1000000)

        ElseIf amount.Contains("Thousand") Then
            Dim result As Double = CDbl(amount.Substring(0, amount.Length - " Thousand".Length))
            Return CULng(result * 1000)

        Else
            If String.IsNullOrEmpty(amount) Then
                Return 0
            Else
                Return CULng(amount)
            End If
        End If

    End Function

    ''' <summary>
    ''' The name of the program that runs, as the updater looks it up in the update specification.
    ''' </summary>
    Public Shared Function GetApplicationName() As String
        Return Reflection.Assembly.GetEntryAssembly().GetName().Name
    End Function

    ''' <summary>
    ''' Prefixes the running counter with the current timestamp. Two calls in the same second still
    ''' differ because the counter grows on every call, and the id gets longer once the counter
    ''' gains digits.
    ''' </summary>
    Public Shared Function NewOrderID() As String
        Dim result As String = Date.Now.ToString("yyyyMMddHHmmsss") + _autoNumber.ToString
        _autoNumber += 1
        Return result
    End Function

    ''' <summary>
    ''' A buy fills against the offer and a sell against the bid; any non-Buy side maps to Bid.
    ''' </summary>
    Public Shared Function GetExecutionSide(ByVal sd As QuickFixEngineConstants.SideType) As QuickFixEngineConstants.ExecutionSide
        If sd = QuickFixEngineConstants.SideType.Buy Then Return QuickFixEngineConstants.ExecutionSide.Offer
        Return QuickFixEngineConstants.ExecutionSide.Bid
    End Function

    ''' <summary>
    ''' A 1x1 bitmap supplies a Graphics context, so text can be measured without a visible control.
    ''' With restrictWidth above zero the text wraps at that width and the height grows with the
    ''' extra lines. The Single sizes are converted to Integer by VB rounding, not truncation.
    ''' </summary>
    Public Shared Sub MeasureText(ByVal text As String,
                                  ByVal f As Font, ByRef width As Integer, ByRef height As Integer, Optional ByVal restrictWidth As Integer = 0)
        Dim bmp As New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
        Dim maxs As New Drawing.SizeF()
        Dim g1 As Graphics = Graphics.FromImage(bmp)


        With g1
            If restrictWidth > 0 Then
                maxs = g1.MeasureString(text, f, restrictWidth)
            Else
                maxs = g1.MeasureString(text, f)
            End If
        End With

        width = maxs.Width
        height = maxs.Height
        g1.Dispose()
        bmp.Dispose()
    End Sub

    ''' <summary>
    ''' Swaps Buy and Sell.
    ''' </summary>
    Public Shared Function OppositeSide(ByVal sd As QuickFixEngineConstants.SideType) As QuickFixEngineConstants.SideType
        If sd = QuickFixEngineConstants.SideType.Buy Then
            Return QuickFixEngineConstants.SideType.Sell
        End If
        If sd = QuickFixEngineConstants.SideType.Sell Then
            Return QuickFixEngineConstants.SideType.Buy
        End If
    End Function

    ''' <summary>
    ''' An empty string returns Nothing, which is Color.Empty. The first three parts from
    ''' Foundation.Utils.Split are read as red, green and blue. The triple -1,-1,-1 stands for the
    ''' system Control colour. Parts outside 0–255 make FromArgb throw, and fewer than three parts
    ''' raise IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function StringToColor(ByVal rgb As String) As System.Drawing.Color
        If rgb = String.Empty Then Return Nothing
        Dim numbers() As String = Foundation.Utils.Split(rgb)
        Dim r, g, b As Integer
        r = CInt(numbers(0))
        g = CInt(numbers(1))
        b = CInt(numbers(2))
        If r = -1 AndAlso g = -1 AndAlso b = -1 Then Return Color.FromKnownColor(KnownColor.Control)
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' At least one integer digit is always shown; FormatPrice appends one "0" per decimal place
    ''' after the point.
    ''' </summary>
    Private Shared _genericFormatString As String = "#####0."
    Public Shared Function FormatPrice(ByVal price As Double, ByVal numDecimalPlaces As Integer) As String
        ' For 3 places the pattern becomes "#####0.000", so 1.23456 is rounded to "1.235".
        Dim formatString As String = _genericFormatString.PadRight(_genericFormatString.Length + numDecimalPlaces, "0"c)
        Dim newString As String = Format(price, formatString)
        Return newString
    End Function

    ''' <summary>
    ''' Pads with zeros only when the default text has fewer decimals than requested, and never
    ''' trims. 1.2 with 4 places gives "1.2000", while 1.23456 with 2 places stays "1.23456". Zero,
    ''' and whole numbers whose text has no separator, are returned unchanged, as in "5".
    ''' </summary>
    Public Shared Function FormatPriceNoRounding(ByVal price As Double, ByVal numDecimalPlaces As Integer) As String
        Dim text As String = price.ToString
        If price <> 0 Then
            Dim nfi As NumberFormatInfo = CType(NumberFormatInfo.CurrentInfo.Clone(), NumberFormatInfo)
            ' Splits on the current culture's decimal separator, the same one price.ToString used,
            ' so parts(1) holds the existing decimal digits.
            Dim parts() As String = text.Split(nfi.NumberDecimalSeparator.ToCharArray())
            If parts.Length > 1 AndAlso numDecimalPlaces > parts(1).Length Then
                Dim format as String = "{0:0."
                For i As Integer = 0 To numDecimalPlaces - 1
                    format &= 0
                Next
                format += "}"
                text = String.Format(format, price)
            End If
        End If
        Return text
    End Function

    ''' <summary>
    ''' The availability flags are bits: 1 for minute data, 2 for hourly and 8 for daily. A value of
    ''' 9 therefore reports minute and daily data but not hourly.
    ''' </summary>
    Public Shared Function HasMinuteData(ByVal data As UInteger) As Boolean
        Return (data And 1UI) = 1UI
    End Function

    Public Shared Function HasHourlyData(ByVal data As UInteger) As Boolean
        Return (data And 2UI) = 2UI
    End Function

    Public Shared Function HasDayData(ByVal data As UInteger) As Boolean
        Return (data And 8UI) = 8UI
    End Function

    ''' <summary>
    ''' Returns a negative day count to add to lastdate to reach the start of the needed history.
    ''' Weekly needs no calendar walk and returns -7 days per point. Other types walk back a day at
    ''' a time, adding tradable minutes from GetMinutesInDay until enough whole periods fit;
    ''' GetLastDate then steps back the remaining minutes. Unlisted types use one-minute periods.
    ''' </summary>
    Public Shared Function GetDaysToDownload(ByVal lastdate As DateTime, ByVal type As GraphTime, ByVal numDataPoints As Integer) As Double
        Dim totaldays As Double = 0.0
        Dim numMinutesInPeriod As Integer = 1
        Select Case type
            Case GraphTime.FiveMin
                numMinutesInPeriod = 5
            Case GraphTime.ThirtyMin
                numMinutesInPeriod = 30
            Case GraphTime.OneHour
                numMinutesInPeriod = 60
            Case GraphTime.OneDay
                numMinutesInPeriod = 1440
            Case GraphTime.Weekly
                Return -1 * numDataPoints * 7
            Case Else

        End Select


        Dim numPeriods As Integer = 0
        Dim startDate As DateTime = lastdate
        Dim numMinutesWeNeed As Integer = numDataPoints * numMinutesInPeriod

        Dim needMinutes As Integer = numMinutesWeNeed
        Dim tot As Integer = 0
        ' For OneHour and 3 points from a Wednesday at 10:30, the first day yields 630 minutes and
        ' 10 periods, so the loop ends at once. needMinutes stays 180, GetLastDate gives 07:30,
        ' and the result is -0.125 days.
        While (numPeriods < numDataPoints)

            Dim totalmins As Integer = GetMinutesInDay(startDate)
            tot += totalmins
            numPeriods = tot \ numMinutesInPeriod
            ' needMinutes is reduced only when another day is required, so after the loop it holds
            ' just the minutes still needed on the final day. startDate moves to 23:59 of the
            ' previous day.
            If (numPeriods < numDataPoints) Then
                needMinutes -= totalmins
                Dim reduceminutes As Integer = startDate.Hour * 60 + startDate.Minute
                startDate = startDate.AddMinutes(-(reduceminutes + 1))
            End If
        End While

        Dim lastDate2 As DateTime = GetLastDate(startDate, needMinutes)

        Dim totaldatatodownload As TimeSpan = lastdate - (lastDate2)
        totaldays = -totaldatatodownload.TotalDays
        Return totaldays

    End Function

    ''' <summary>
    ''' The '#' pattern formats zero as an empty string, so the fallback returns "0".
    ''' </summary>
    Public Shared Function FormatValueAsString(ByVal value As ULong) As String
        Dim result As String = Format(value, "#,###,###,###")
        If result = "" Then
            result = value.ToString
        End If
        Return result
    End Function

    ''' <summary>
    ''' After trimming spaces and removing the lots word, text containing m or M is multiplied by
    ''' one million using the text before the first m, and k or K by one thousand. Anything else
    ''' must parse or defaultAmount is returned. "1.5m" gives 1,500,000 and "250k" gives 250,000.
    ''' Empty text gives 0, while "m" alone keeps defaultAmount.
    ''' </summary>
    Public Shared Function GetAmountFromTextBoxValue(ByVal tb As String, ByVal defaultAmount As ULong) As ULong
        Dim amount As Double = defaultAmount

        Dim chars As String = " "
        tb = tb.Trim(chars.ToCharArray)
        Dim result As Double = 0
        tb = tb.Replace(My.Resources.lots, "")
        Try
            If (tb.Length > 0) Then

                If tb.Contains("m") Or tb.Contains("M") Then
                    Dim number As String = tb.Substring(0, tb.ToLower.IndexOf("m"))
                    If (number.Length > 0) Then
                        amount = CDbl(number) * 1000000
                    End If
                ElseIf (tb.Contains("k") Or tb.Contains("K")) Then
                    Dim number As String = tb.Substring(0, tb.ToLower.IndexOf("k"))
                    If (number.Length > 0) Then
                        amount = CDbl(number) * 1000
                    End If
                Else
                    If Not Double.TryParse(tb, Globalization.NumberStyles.AllowLeadingWhite Or
                    Globalization.NumberStyles.AllowTrailingWhite Or
                    Globalization.NumberStyles.AllowLeadingSign Or
                    Globalization.NumberStyles.AllowDecimalPoint Or
                    Globalization.NumberStyles.AllowThousands Or
                    Globalization.NumberStyles.AllowExponent,
                    CultureInfo.CurrentCulture, result) Then
                        Return defaultAmount
                    End If
                    amount = CDbl(tb)
                End If
            Else
                amount = 0
            End If
            Return CULng(amount)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Message_Error, "Exception in currencyItemCtrl/AmountLostFocus: " & ex.Message & vbCrLf & ex.StackTrace)
            tb = CStr(0)
        End Try
        Return CULng(tb)
    End Function

    ''' <summary>
    ''' Steps back neededMinutes from startday while skipping the weekend, treating 22:00 as the
    ''' week's close. A fixed boundary is used here rather than GMTEndOfDayNY. On Friday the time is
    ''' first clamped to 22:00. On Sunday the method steps minute by minute and jumps back two days
    ''' whenever it falls before 22:00 Sunday. From Sunday 22:30 with 60 minutes, it reaches Friday
    ''' 21:30.
    ''' </summary>
    Private Shared Function GetLastDate(ByVal startday As DateTime, ByVal neededMinutes As Integer) As DateTime
        Dim endTime As New TimeSpan(22, 0, 0)
        Dim time As TimeSpan = startday.TimeOfDay
        Dim count As Integer = 0
        Select Case startday.DayOfWeek
            Case DayOfWeek.Friday
                If time > endTime Then
                    'ending time past 10pm
                    startday = startday.AddMinutes(-(time - endTime).TotalMinutes)
                End If
                startday = startday.AddMinutes(-neededMinutes)
            Case DayOfWeek.Sunday
                While (count < neededMinutes)
                    startday = startday.AddMinutes(-1)
                    If startday.TimeOfDay < endTime And startday.DayOfWeek = DayOfWeek.Sunday Then
                        startday = startday.AddDays(-2)
                    End If
                    count += 1
                End While
            Case Else
                startday = startday.AddMinutes(-neededMinutes)
        End Select
        Return startday
    End Function

    ''' <summary>
    ''' Counts the tradable minutes on d's calendar day up to d's time, ignoring seconds; days after
    ''' the server's date count as zero. With a 22:00 end hour, Friday 23:30 gives 1410 - 90 = 1320,
    ''' Saturday gives 0 and Sunday 23:30 gives 90. Monday to Thursday count every elapsed minute.
    ''' </summary>
    Private Shared Function GetMinutesInDay(ByVal d As DateTime) As Integer
        Dim currentTime As TimeSpan = d.TimeOfDay
        Dim dayMinutes As Integer = currentTime.Hours * 60 + currentTime.Minutes
        Dim minutesPast As Integer = 0
        If d.Date > QuickFixEngine.ServerTime.Date Then
            dayMinutes = 0
            Return dayMinutes
        End If
        Dim endTime As TimeSpan = New TimeSpan(GMTEndOfDayNY.Hour, 0, 0)
        Dim timePast As TimeSpan
        Select Case d.DayOfWeek
            Case DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday

            Case DayOfWeek.Friday
                If currentTime > endTime Then
                    timePast = currentTime - endTime
                    minutesPast = timePast.Hours * 60 + timePast.Minutes
                End If
                dayMinutes = dayMinutes - minutesPast
            Case DayOfWeek.Saturday
                dayMinutes = 0
            Case DayOfWeek.Sunday
                If currentTime > endTime Then
                    timePast = currentTime - endTime
                    dayMinutes = timePast.Hours * 60 + timePast.Minutes
                Else
                    dayMinutes = 0
                End If
            Case Else

        End Select
        Return dayMinutes
    End Function

    ''' <summary>
    ''' Requires exactly three letters, a slash and three letters, in any case. The \A and \z
    ''' anchors also reject a trailing newline. "eur/usd" passes and "EURUSD" fails; Nothing makes
    ''' Regex throw ArgumentNullException.
    ''' </summary>
    Public Shared Function IsValidInstrument(ByVal instrument As String) As Boolean
        Return Regex.IsMatch(instrument, "\A[a-zA-Z]{3}\/[a-zA-Z]{3}\z")
    End Function

    ''' <summary>return the first element of the string, assume to be base currency</summary>
    Public Shared Function BaseCurrency(ByVal ccy As String) As String
        ' The text is not validated: any string of three or more characters gives its first three,
        ' and a shorter one throws ArgumentOutOfRangeException.
        Return ccy.Substring(0, 3)
    End Function

    ''' <summary>
    ''' A case-sensitive substring test for two session-error markers in the server's error text.
    ''' </summary>
    Public Shared Function BadSession(ByVal errorDetail As String) As Boolean
        If errorDetail.Contains("sessionInvalidSessioncurrenex") OrElse errorDetail.Contains("BadSessionHeadercurrenex") Then Return True
        Return False
    End Function

    ''' <summary>return the last element of the string, assume to be term currency</summary>
    Public Shared Function TermCurrency(ByVal ccy As String) As String
        ' Assumes the separator sits at index 3: "EUR/USD" gives "USD". Text shorter than seven
        ' characters throws ArgumentOutOfRangeException.
        Return ccy.Substring(4, 3)
    End Function

    Public Shared Function MsgboxWait(ByVal body As String, ByVal type As MsgBoxStyle, ByVal title As String,
                                Optional ByVal txt As String = "",
                                Optional ByVal item As WhiteLabelSupport.DataBaseItem = WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT,
                                Optional ByVal isMoneyManager As Boolean = False) As Windows.Forms.DialogResult

        ' Shows the dialog modally, and Using disposes it once ShowDialog returns, so the result
        ' is the user's button choice.
        Using dialog As New frmMessage(title, body, type, txt, item, isMoneyManager)
            Return dialog.ShowDialog
        End Using
    End Function

    Public Shared Sub Msgbox(ByVal body As String, ByVal type As MsgBoxStyle)

        ' The title comes from the white-label application name, which defaults to empty.
        Dim appName As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.APPLICATION_NAME, WhiteLabelSupport.WhitelabelSection.applicationWL, "")
        Msgbox(body, type, appName)
    End Sub

    ''' <summary>
    ''' The dialog is shown modelessly, so this returns before the user responds. Callers that need
    ''' the answer must use MsgboxWait.
    ''' </summary>
    Public Shared Sub Msgbox(ByVal body As String, ByVal type As MsgBoxStyle, ByVal title As String,
                                        Optional ByVal txt As String = "",
                                        Optional ByVal item As WhiteLabelSupport.DataBaseItem = WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT)

        Dim dialog As New frmMessage(title, body, type, txt, item, False)
        dialog.Show()
        dialog.BringToFront()

    End Sub

    ''' <summary>
    ''' Maps a language name to another; it is filled by callers and read only by GetMappedLanguage.
    ''' </summary>
    Public Shared o_languageMapping As New Hashtable
    ''' <summary>
    ''' Swaps in the mapped name when one exists, but keeps the original language if
    ''' CultureClass.ToShortName gives nothing for the mapped result. An unrecognised mapping
    ''' therefore never replaces the input.
    ''' </summary>
    Public Shared Function GetMappedLanguage(ByVal lang As String) As String
        Dim outcome As String = lang
        If o_languageMapping.ContainsKey(outcome) Then
            outcome = CStr(o_languageMapping(outcome))
        End If
        If String.IsNullOrEmpty(CultureClass.ToShortName(outcome)) Then
            outcome = lang
        End If
        Return outcome
    End Function

    ''' <summary>
    ''' Yen amounts are shown without decimals; every other code gets two.
    ''' </summary>
    Public Shared Function GetFormatterForCurrency(ByVal ccy As String) As String
        Dim toReturn As String
        If ccy = "JPY" Then
            toReturn = "#,##0"
        Else
            toReturn = "#,##0.00"
        End If
        Return toReturn
    End Function

    ''' <summary>
    ''' The listed codes, and any alias sharing their values, are blocking errors. All other codes,
    ''' including NOTHING_WRONG and EXECUTES_IMMEDIATELY, are treated as warnings.
    ''' </summary>
    Public Shared Function GetErrorType(ByVal err As ErrorCode) As WarningType
        Select Case err
            Case ErrorCode.CANT_PROTECT_DISCRETION,
                ErrorCode.CANT_PROTECT_SLIPPAGE,
                ErrorCode.EMPTY_VALUE,
                ErrorCode.INVALID_AMOUNT,
                ErrorCode.INVALID_PRICE,
                ErrorCode.INVALID_PRICE_TAKE_LOSS,
                ErrorCode.INVALID_TAKE_PROFIT_PRICE,
                ErrorCode.NEGATIVE_POSSIBLE,
                ErrorCode.STOP_AND_PROFIT_INVERTED
                Return WarningType.Error
            Case Else
                Return WarningType.Warning
        End Select
    End Function

    ''' <summary>
    ''' Most codes highlight obj, show a modeless box and return OK. EXECUTES_IMMEDIATELY instead
    ''' waits for OK or Cancel and returns the choice. Take-loss and take-profit errors return
    ''' Cancel. Codes not listed show nothing and return OK.
    ''' </summary>
    Public Shared Function ErrorMsg(ByVal errorNumber As ErrorCode, ByRef obj As Object, Optional ByVal args As Object = Nothing) As Windows.Forms.DialogResult
        Select Case errorNumber
            Case ErrorCode.AMOUNT_TOO_LOW
                Msgbox(My.Resources.amountchangedtohubmin, MsgBoxStyle.OkOnly, My.Resources.ordernotplaced)
            Case ErrorCode.INVALID_PRICE_HIGH
                HighlightControl(obj)
                Msgbox(My.Resources.errormsgpricetoohigh, MsgBoxStyle.OkOnly)
            Case ErrorCode.INVALID_AMOUNT
                HighlightControl(obj)
                ' For INVALID_AMOUNT, args carries the size the message quotes, formatted with
                ' thousands separators.
                Dim size As String = Format(args, "#,###,###,##0")
                Msgbox(My.Resources.errormsginvalidamt & " " & size, MsgBoxStyle.Exclamation, My.Resources.invalidorderamt)
            Case ErrorCode.INVALID_AMOUNT_TOO_HIGH
                HighlightControl(obj)
                Msgbox(My.Resources.errormsginvalidamttoohigh, MsgBoxStyle.Exclamation, My.Resources.invalidorderamt)
            Case ErrorCode.EXECUTES_IMMEDIATELY
                HighlightControl(obj)
                Return MsgboxWait(My.Resources.errormsgexecutesimmediately, MsgBoxStyle.OkCancel, My.Resources.errormsgtitle)
            Case ErrorCode.INVALID_PRICE
                ' args = 1 marks a rejected order rather than a bad entry, so no control is
                ' highlighted; CInt(Nothing) is 0, so omitting args takes the highlight path.
                If CInt(args) = 1 Then
                    Msgbox(My.Resources.errormsgbadorder, MsgBoxStyle.OkOnly, My.Resources.tradestatusheader)
                Else
                    HighlightControl(obj)
                    Msgbox(My.Resources.errormsginvalidprice, MsgBoxStyle.OkOnly, My.Resources.errormsgtitle)
                End If
            Case ErrorCode.LOGGED_OFF
                Msgbox(My.Resources.errormsgloggedoff, MsgBoxStyle.OkOnly)
            Case ErrorCode.INVALID_PRICE_TAKE_LOSS
                HighlightControl(obj)
                Msgbox(My.Resources.errormsginvalidtakelossprice, MsgBoxStyle.OkOnly, My.Resources.errormsginvalidtakelosspricetitle)
                Return DialogResult.Cancel
            Case ErrorCode.INVALID_TAKE_PROFIT_PRICE
                HighlightControl(obj)
                Msgbox(My.Resources.errormsginvalidtakeprofitprice, MsgBoxStyle.OkOnly, My.Resources.errormsgtitle)
                Return DialogResult.Cancel
            Case ErrorCode.INVALID_EXPIRATION
                HighlightControl(obj)
                Msgbox(My.Resources.errormsgiocinvalid, MsgBoxStyle.OkOnly)
            Case ErrorCode.EMPTY_VALUE
                HighlightControl(obj)
                Msgbox(My.Resources.emptyvalue, MsgBoxStyle.OkOnly, My.Resources.errormsgtitle)
            Case ErrorCode.STOP_AND_PROFIT_INVERTED
                HighlightControl(obj)
                Msgbox(My.Resources.stopandprofitinverted, MsgBoxStyle.OkOnly, My.Resources.errormsgtitle)
            Case ErrorCode.NO_RATE
                Msgbox(My.Resources.norateoneclick, MsgBoxStyle.OkOnly, My.Resources.norate)
            Case ErrorCode.INVALID_ALLOCATION_GROUP
                Msgbox(My.Resources.invalidallocationgroup, MsgBoxStyle.OkOnly)
        End Select

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Matches the exact runtime type, so subclasses of these controls are left unhighlighted. The
    ''' colour is the white-label invalid-entry theme colour, yellow by default. A disabled numeric
    ''' up-down is skipped. ValidateControl restores a palette-driven control afterwards.
    ''' </summary>
    Public Shared Sub HighlightControl(ByRef obj As Object)
        Dim numUpDown As NNumericUpDown = Nothing
        Dim comboBox As NComboBox = Nothing
        Dim textBoxRegular As TextBox = Nothing
        Dim textBoxNevron As NTextBox = Nothing
        If obj IsNot Nothing Then
            If obj.GetType Is GetType(NNumericUpDown) Then
                numUpDown = CType(obj, NNumericUpDown)
            Else
                If obj.GetType Is GetType(NComboBox) Then
                    comboBox = CType(obj, NComboBox)
                Else
                    If obj.GetType Is GetType(TextBox) Then
                        textBoxRegular = CType(obj, TextBox)
                    Else
                        If obj.GetType Is GetType(NTextBox) Then
                            textBoxNevron = CType(obj, NTextBox)
                        End If
                    End If
                End If
            End If
        End If
        Dim backcolor As Integer = Drawing.Color.Yellow.ToArgb
        If numUpDown IsNot Nothing AndAlso (numUpDown.Enabled) Then
            ' Palette inheritance is turned off first; otherwise the inherited palette would
            ' replace the highlight colour.
            numUpDown.PaletteInheritance = PaletteInheritance.Disabled
            numUpDown.Palette.Window = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_INVALID_ENTRY, WhiteLabelSupport.WhitelabelSection.themeWL, backcolor)
            numUpDown.Refresh()
        End If
        If comboBox IsNot Nothing Then
            comboBox.BackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_INVALID_ENTRY, WhiteLabelSupport.WhitelabelSection.themeWL, backcolor)
        End If
        If textBoxRegular IsNot Nothing Then
            textBoxRegular.BackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_INVALID_ENTRY, WhiteLabelSupport.WhitelabelSection.themeWL, backcolor)
        End If
        If textBoxNevron IsNot Nothing Then
            textBoxNevron.BackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_INVALID_ENTRY, WhiteLabelSupport.WhitelabelSection.themeWL, backcolor)
        End If
    End Sub

    ''' <summary>
    ''' Controls(0) is taken to be the up-down buttons. Removing them also makes the text read-only,
    ''' so the value cannot be changed by any means.
    ''' </summary>
    Public Shared Sub AddRemoveSpinner(ByRef ctrl As NNumericUpDown, ByVal remove As Boolean)
        ctrl.ReadOnly = remove
        ctrl.Controls(0).Visible = Not remove
    End Sub

    ''' <summary>
    ''' Re-enables palette inheritance and reapplies the white-label palette, which reverses the
    ''' custom Window colour set by HighlightControl.
    ''' </summary>
    Public Shared Sub ValidateControl(ByVal ctrl As INPaletteProvider)
        ctrl.PaletteInheritance = PaletteInheritance.DisabledAndSystemColors
        ctrl.ApplyPalette(WhiteLabelSupport.Palette)
    End Sub

    ''' <summary>
    ''' Reads the row's "Time" column; the "N/A" marker gives an empty string. Any value that is not
    ''' a date is logged and also gives an empty string. The time uses the current culture's short
    ''' format.
    ''' </summary>
    Public Shared Function DateTimeAsString(ByVal row As Data.DataRowView) As String
        Dim timeText As String = String.Empty
        Try
            If Not (row("Time").Equals(NOT_AVAILABLE)) Then timeText = CDate(row("Time")).ToShortTimeString()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Message_Error, "Exception in frmMain/DateTimeAsString: " & ex.Message & Environment.NewLine & ex.StackTrace)
        End Try
        Return timeText
    End Function

    ''' <summary>
    ''' Caches symbol code points by currency code; 0 doubles as "not cached".
    ''' </summary>
    Public Shared _currencySymbol As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Because 0 means "not cached", a code whose symbol is 0, such as RON, is recomputed on every
    ''' call. Other codes are computed once and then served from the cache. For example, "GBP" gives
    ''' the code point of "£".
    ''' </summary>
    Public Shared Function CurrencySymbol(ByVal ccy As String) As Integer
        Dim symbol As Integer
        _currencySymbol.TryGetValue(ccy, symbol)
        If symbol = 0 Then
            symbol = Utils.GetUnicodeSymbol(ccy)
            _currencySymbol(ccy) = symbol
        End If
        Return symbol
    End Function

    ''' <summary>
    ''' Returns the UTF-16 code of a single character, so a symbol longer than one character is
    ''' represented by just one. Unknown codes fall back to "$" and RON gives 0.
    ''' </summary>
    Private Shared Function GetUnicodeSymbol(ByVal ccy As String) As Integer
        Select Case ccy
            Case "ALL"
                Return AscW("L"c)
            Case "AFN"
                Return AscW("؋"c)
            Case "AWG"
                Return AscW("ƒ"c)
            Case "AZN"
                Return AscW("м"c)
            Case "BYR"
                Return AscW("p"c)
            Case "BZD"
                Return AscW("B"c)
            Case "BOB"
                Return AscW("$"c)
            Case "BAM"
                Return AscW("K"c)
            Case "BWP"
                Return AscW("P"c)
            Case "BGN"
                Return AscW("л"c)
            Case "BRL"
                Return AscW("R"c)
            Case "GBP"
                Return AscW("£"c)
            Case "KHR"
                Return AscW("៛"c)
            Case "CNY"
                Return AscW("元"c)
            Case "CRC"
                Return AscW("₡"c)
            Case "HRK"
                Return AscW("k"c)
            Case "CUP"
                Return AscW("₱"c)
            Case "CYP"
                Return AscW("£"c)
            Case "CZK"
                Return AscW("K"c)
            Case "DKK"
                Return AscW("k"c)
            Case "DOP"
                Return AscW("R"c)
            Case "EGP"
                Return AscW("£"c)
            Case "EEK"
                Return AscW("k"c)
            Case "EUR"
                Return AscW("€"c)
            Case "FKP"
                Return AscW("£"c)
            Case "GHC"
                Return AscW("¢"c)
            Case "GIP"
                Return AscW("£"c)
            Case "GTQ"
                Return AscW("Q"c)
            Case "GGP"
                Return AscW("£"c)
            Case "HNL"
                Return AscW("L"c)
            Case "HKD"
                Return AscW("H"c)
            Case "HUF"
                Return AscW("F"c)
            Case "ISK"
                Return AscW("k"c)
            Case "INR"
                Return AscW("₨"c)
            Case "IDR"
                Return AscW("p"c)
            Case "IRR"
                Return AscW("﷼"c)
            Case "IMP"
                Return AscW("£"c)
            Case "ILS"
                Return AscW("₪"c)
            Case "JMD"
                Return AscW("J"c)
            Case "JPY"
                Return AscW("¥"c)
            Case "JEP"
                Return AscW("£"c)
            Case "KZT"
                Return AscW("л"c)
            Case "KPW"
                Return AscW("₩"c)
            Case "KRW"
                Return AscW("₩"c)
            Case "KGS"
                Return AscW("л"c)
            Case "LAK"
                Return AscW("₭"c)
            Case "LVL"
                Return AscW("L"c)
            Case "LBP"
                Return AscW("£"c)
            Case "CHF"
                Return AscW("C"c)
            Case "LTL"
                Return AscW("L"c)
            Case "MKD"
                Return AscW("д"c)
            Case "MYR"
                Return AscW("R"c)
            Case "MTL"
                Return AscW("L"c)
            Case "MUR"
                Return AscW("₨"c)
            Case "MNT"
                Return AscW("₮"c)
            Case "MZN"
                Return AscW("M"c)
            Case "NPR"
                Return AscW("₨"c)
            Case "ANG"
                Return AscW("ƒ"c)
            Case "NIO"
                Return AscW("C"c)
            Case "NGN"
                Return AscW("₦"c)
            Case "NOK"
                Return AscW("k"c)
            Case "OMR"
                Return AscW("﷼"c)
            Case "PKR"
                Return AscW("₨"c)
            Case "PAB"
                Return AscW("B"c)
            Case "PYG"
                Return AscW("G"c)
            Case "PEN"
                Return AscW("S"c)
            Case "PHP"
                Return AscW("P"c)
            Case "PLN"
                Return AscW("z"c)
            Case "QAR"
                Return AscW("﷼"c)
            Case "RON"
                Return 0
            Case "RUB"
                Return AscW("р"c)
            Case "SHP"
                Return AscW("£"c)
            Case "SAR"
                Return AscW("ر"c)
            Case "RSD"
                Return AscW("Д"c)
            Case "SCR"
                Return AscW("₨"c)
            Case "SKK"
                Return AscW("S"c)
            Case "SOS"
                Return AscW("S"c)
            Case "ZAR"
                Return AscW("R"c)
            Case "LKR"
                Return AscW("₨"c)
            Case "SEK"
                Return AscW("k"c)
            Case "SYP"
                Return AscW("£"c)
            Case "TWD"
                Return AscW("N"c)
            Case "THB"
                Return AscW("N"c)
            Case "TTD"
                Return AscW("T"c)
            Case "TRY"
                Return AscW("Y"c)
            Case "TRL"
                Return AscW("₤"c)
            Case "UAH"
                Return AscW("₴"c)
            Case "UYU"
                Return AscW("U"c)
            Case "UZS"
                Return AscW("л"c)
            Case "VEB"
                Return AscW("B"c)
            Case "VND"
                Return AscW("₫"c)
            Case "YER"
                Return AscW("﷼"c)
            Case "ZWD"
                Return AscW("Z"c)
            Case Else
                Return AscW("$"c)
        End Select
    End Function

    ''' <summary>
    ''' Holds the search value that Exists hands to EnumExists, because an Array.Exists predicate
    ''' receives only the element.
    ''' </summary>
    Private Shared _enumString As String

    ''' <summary>
    ''' Uses VB string equality, under which Nothing and "" compare equal.
    ''' </summary>
    Private Shared Function EnumExists(ByVal s As String) As Boolean
        If s = _enumString Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The search order is dir, if given and the file exists, then app.ico next to the running
    ''' executable, then app.ico in the working directory. When none exists the miss is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Shared Function RetreiveWLIcon(Optional ByVal dir As String = "") As Icon
        Dim toreturn As Icon = Nothing
        Dim rootdir As String = Path.GetDirectoryName(Process.GetCurrentProcess.MainModule.FileName)
        Dim fulldir As String = Path.Combine(rootdir, "app.ico")
        If (Not String.IsNullOrEmpty(dir)) AndAlso IO.File.Exists(dir) Then
            toreturn = New System.Drawing.Icon(dir)
        ElseIf File.Exists(fulldir) Then
            toreturn = New System.Drawing.Icon(fulldir)
        ElseIf File.Exists("app.ico") Then
            toreturn = New System.Drawing.Icon("app.ico")
        Else
            logger.AddLine(logger.MessageType.Message_Error, String.Format("Icon File:{0} not found in the directory: {1}", "app.ico", rootdir))
        End If
        Return toreturn
    End Function

    ''' <summary>
    ''' Stores s in the shared field before Array.Exists runs EnumExists on each element in turn.
    ''' </summary>
    Public Shared Function Exists(ByVal sa() As String, ByVal s As String) As Boolean
        _enumString = s
        Return Array.Exists(sa, AddressOf EnumExists)
    End Function

    ''' <summary>
    ''' DES requires exactly eight bytes for both the key and the IV; Decryption reads both of these
    ''' fixed arrays.
    ''' </summary>
    Private Shared Key_64() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Private Shared Iv_64() As Byte = {8, 7, 6, 5, 4, 3, 2, 1}

    ''' <summary>
    ''' Empty input returns empty. Otherwise the text is Base64-decoded, decrypted with DES using
    ''' the class key and IV in the provider's default CBC mode with PKCS7 padding, and read as
    ''' text. Invalid Base64 throws FormatException, and a wrong key or corrupt data throws
    ''' CryptographicException.
    ''' </summary>
    Public Shared Function Decryption(ByVal valueToDecrypt As String) As String

        If valueToDecrypt = String.Empty Then Return String.Empty
        Dim sse2 As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim inputByteArray() As Byte
        inputByteArray = Convert.FromBase64String(valueToDecrypt)

        Dim memorystream As MemoryStream = New MemoryStream(inputByteArray)
        Dim cStream As CryptoStream = New CryptoStream(memorystream, sse2.CreateDecryptor(Key_64, Iv_64), _
            CryptoStreamMode.Read)
        Dim sr As StreamReader = New StreamReader(cStream)
        Return sr.ReadToEnd
    End Function

    Private Shared _e2EEEnabled As Boolean
    Public Shared Property E2EEEnabled As Boolean
        Get
            Return _e2EEEnabled
        End Get
        Set(ByVal value As Boolean)
            _e2EEEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned by callers, typically with the result of BuildE2EEServletUri.
    ''' </summary>
    Private Shared _e2EEServletUri As Uri
    Public Shared Property E2EEServletUri As Uri
        Get
            Return _e2EEServletUri
        End Get
        Set(ByVal value As Uri)
            _e2EEServletUri = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts IPv4 and IPv6 text, including shorthand IPv4 forms that IPAddress.TryParse also
    ''' accepts.
    ''' </summary>
    Public Shared Function IsValidIPAddress(ByVal strIPAddress As String) As Boolean
        Dim strIPString As String = strIPAddress
        Dim ipAddress As IPAddress = Nothing
        Return IPAddress.TryParse(strIPString, ipAddress)
    End Function

    ''' <summary>
    ''' Opens a TCP connection to a fixed host and port, writes the request, reads a single line as
    ''' the reply and then closes everything. WriteLine adds its own line end after the appended
    ''' NewLine, so the request is followed by an empty line. ReadLine blocks until a full line
    ''' arrives or the server closes.
    ''' </summary>
    Private Shared Function SendRequestToAppServer(ByVal request As String) As String

        Dim client As New System.Net.Sockets.TcpClient()
        client.Connect("192.168.169.44", 19999)
        Dim writer As New StreamWriter(client.GetStream())
        writer.WriteLine(request & Environment.NewLine)
        writer.Flush()
        Dim reader As New StreamReader(client.GetStream())
        Dim response As String = reader.ReadLine()
        writer.Close()
        reader.Close()
        client.Close()
        Return response
    End Function

    Public Shared Function GetExpirationString(ByVal ccy As String, ByVal datetoexpire As Date) As String
        ' Passing Monday ensures an NZD pair always takes the New Zealand end hour here. The
        ' result is a date at that hour with zero minutes and seconds.
        Dim today As New DateTime(datetoexpire.Year, datetoexpire.Month, datetoexpire.Day, FivePMInGMT(ccy, DayOfWeek.Monday), 0, 0)
        ' The text takes the form yyyyMMdd-HH:mm:ss, and its minutes and seconds are always 00.
        Dim exp As String = Format(today, "yyyyMMdd-HH") & ":"
        exp += Format(today, "mm") & ":"
        exp += Format(today, "ss")
        Return exp
    End Function

    ''' <summary>
    ''' Tries the lower-case key first, then the key as given, and returns Nothing if neither
    ''' exists. A new ResourceManager is built on every call.
    ''' </summary>
    Public Shared Function GetResourceString(ByVal resourceKey As String) As String
        Dim rManager As New ResourceManager("Utilities.resources", Reflection.Assembly.GetAssembly(GetType(Utils)))
        Dim lowerKey As String = rManager.GetString(resourceKey.ToLower)
        Dim standardKey As String = rManager.GetString(resourceKey)
        If lowerKey IsNot Nothing Then
            Return lowerKey
        End If
        Return standardKey
    End Function

    Public Shared Sub SetGridColors(ByVal grid As NDataGridView)
        If grid IsNot Nothing Then
            ' With the blotter theme switch on, rows take the general theme highlight and text
            ' colours and the grid's own window colour. Otherwise the blotter's own odd, even and
            ' selection colours are used and custom cell drawing is turned off.
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.BLOTTER_USE_THEME, WhiteLabelSupport.WhitelabelSection.blotterWL, False) Then
                grid.RowsDefaultCellStyle.SelectionBackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                grid.RowsDefaultCellStyle.SelectionForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                grid.RowsDefaultCellStyle.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                grid.RowsDefaultCellStyle.BackColor = grid.Palette.Window
                grid.AlternatingRowsDefaultCellStyle.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                grid.AlternatingRowsDefaultCellStyle.BackColor = grid.Palette.Window
            Else
                grid.EnableCellCustomDraw = False
                grid.AlternatingRowsDefaultCellStyle.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_EVENFOREGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
                grid.AlternatingRowsDefaultCellStyle.BackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_EVENBACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
                grid.RowsDefaultCellStyle.BackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_ODDBACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
                grid.RowsDefaultCellStyle.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_ODDFOREGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
                grid.RowsDefaultCellStyle.SelectionForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_SELECTED_FOREGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
                grid.RowsDefaultCellStyle.SelectionBackColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_SELECTED_BACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
            End If
        End If
    End Sub

    Public Shared Function GetBidOfferSize(ByVal value As Double, ByVal multiplier As ULong) As String
        ' since value is just a fractional value (usually 1 or 2 decimal places)
        Dim formatString As String = "#0.0#"
        ' For example, 2,500,000 divided by 1,000,000 gives "2.5"; the pattern always shows one
        ' decimal and at most two.
        Dim Result As String = Format(value / multiplier, formatString)
        Return Result
    End Function

    ''' <summary>
    ''' Maps raw server error text to a localised message by substring. The checks run in order and
    ''' the first match wins; only the password-reuse check ignores case. Unrecognised text gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetErrorResource(ByVal errorDetail As String) As String
        If errorDetail.Contains("passwordPasswordExpiredcurrenex") Then Return My.Resources.passwordexpired
        If errorDetail.Contains("at least 1 upper") Then Return My.Resources.passwordwarning
        If errorDetail.Contains("Margin system does not have any accounts found") Then Return My.Resources.accountdisabled
        If errorDetail.Contains("Bad user") Or errorDetail.Contains("Authorization failed") Then Return My.Resources.invalidusernameorpassword
        If errorDetail.Contains("is locked out") Then Return My.Resources.accountdisabled
        If errorDetail.ToLower.Contains("reuse previously") OrElse errorDetail.ToLower.Contains("error validating password history") Then Return My.Resources.reusedpassword
        If errorDetail.Contains("The proxy name could not be resolved") Then Return My.Resources.proxyconfigerr
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads the typed text rather than Value, so digits still being edited are included. A lone
    ''' decimal separator gives 0, and text that does not parse also gives 0 because TryParse leaves
    ''' zero. Value is used only if reading the text throws.
    ''' </summary>
    Public Shared Function ControlValue(ByVal nud As NNumericUpDown) As Decimal
        Try
            If nud.Text = _homeFormat.NumberDecimalSeparator Then
                Return 0
            Else
                Dim decValue As Decimal
                Decimal.TryParse(nud.Text, decValue)
                Return decValue
            End If
        Catch ex As Exception
            Return nud.Value
        End Try
    End Function

    Public Shared Function StripHTML(ByVal htmlStr As String) As String
        htmlStr = htmlStr.Replace("&amp;", "&")
        htmlStr = htmlStr.Replace("&nbsp;", " ")
        ' Only &amp; and &nbsp; are decoded, before the lazy pattern removes each tag, including
        ' tags that span lines. "<b>A&amp;B</b>" gives "A&B".
        Return Regex.Replace(htmlStr, "<(.|\n)+?>", "")
    End Function

    ''' <summary>
    ''' True while at least one panel unlocked through UnlockPanel has not yet been locked again.
    ''' </summary>
    Public Shared _unlocked As Boolean
    Private Shared _unlockedPanels As New HashSet(Of NDockingPanel)

    ''' <summary>
    ''' Makes the panel editable and dockable and records it; the HashSet ignores a panel that is
    ''' already unlocked.
    ''' </summary>
    Public Shared Sub UnlockPanel(ByRef p As NDockingPanel)
        p.Permissions.Editable = True
        p.Permissions.AllowDock = True
        _unlockedPanels.Add(p)
        _unlocked = True
    End Sub

    ''' <summary>
    ''' Only panels recorded by UnlockPanel are re-locked; any other panel is left as it is. The
    ''' shared flag clears when the last panel is locked.
    ''' </summary>
    Public Shared Sub LockPanel(ByRef p As NDockingPanel)
        If _unlockedPanels.Remove(p) Then
            p.Permissions.AllowDock = False
            p.Permissions.Editable = False
            _unlocked = _unlockedPanels.Count > 0
        End If
    End Sub

    ''' <summary>
    ''' Gives a form and its docking manager the white-label palette.
    ''' </summary>
    Public Shared Sub ApplyPalette(ByVal form As BaseForm, ByVal dockManager As NDockManager)
        form.FormPalette = WhiteLabelSupport.Palette
        dockManager.ApplyPalette(WhiteLabelSupport.Palette)
    End Sub

    ''' <summary>
    ''' A missing value counts as absent rather than zero: 2 and Nothing give 2, and two missing
    ''' values give Nothing.
    ''' </summary>
    Public Shared Function AddNullables(ByVal n1 As Double?, ByVal n2 As Double?) As Double?
        If n1.HasValue AndAlso n2.HasValue Then
            Dim sum As Double?
            sum = n1 + n2
            Return sum
        ElseIf n1.HasValue Then
            Return n1
        ElseIf n2.HasValue Then
            Return n2
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function OldLayoutDirectory() As String
        ' DataDirectory is used as is, so if it is unset the result starts with the separator.
        Return DataDirectory & Path.DirectorySeparatorChar & MyLayoutDirectory
    End Function

    Public Shared Function GetUrlEnvironment(ByVal marginUrl As String) As String
        Return GetUrlEnvironment(marginUrl, False)
    End Function

    Public Shared Function GetUrlEnvironment(ByVal marginUrl As String, ByVal trimDlSuffix As Boolean) As String
        If marginUrl Is Nothing Then Return ""

        ' Captures the first two dot-separated host labels after the scheme. The first is returned
        ' unless it is "dl", in which case the second is used: a host starting "dl.uat." gives
        ' "uat". With trimDlSuffix, "uat-dl" becomes "uat".
        Dim matches As GroupCollection = New Regex("https?:\/\/([^.]*)\.([^.]*)\.").Match(marginUrl).Groups
        ' Groups always includes all three pattern groups, even when nothing matches; on a miss
        ' their values are empty, so the result is still "".
        If matches.Count > 1 Then
            Dim env As String = matches(1).Value
            If env.Equals("dl") Then env = matches(2).Value
            If trimDlSuffix AndAlso env.ToLower.EndsWith("-dl") Then
                Return env.Substring(0, env.Length - "-dl".Length).ToLower
            End If
            Return env.ToLower
        End If

        Return ""
    End Function

    Public Shared Function BuildE2EEServletUri(ByVal marginUrl As String) As Uri
        Dim marginUri As Uri = New Uri(marginUrl)
        ' Only the authority, host and any port, is kept. The scheme is forced to https and the
        ' fixed servlet path is appended, whatever the input's own scheme or path. A malformed URL
        ' throws UriFormatException.
        Return New Uri(New System.Uri("https://" & marginUri.Authority), "fxtrades/E2EEServlet")
    End Function

    ''' <summary>
    ''' The configured list is positional: entries 0–10 are currency-panel actions, 11–12 position
    ''' actions and 13–14 order actions, keyed by their localised names. An empty panel returns
    ''' every section, an unrecognised panel returns none, and a list too short for a requested
    ''' section throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function KeyboardMappings(Optional ByVal panel as String="") As Dictionary(Of String, String)
        Dim toReturn As New Dictionary(Of String, String)
        Dim mappings = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_MAPPING, Nothing)
        If Not String.IsNullOrEmpty(mappings) Then
            Dim mappingsArray As String() =  Foundation.Utils.Split(mappings)
            If String.IsNullOrEmpty(panel) OrElse panel.Equals("Currency") Then
                toReturn(My.Resources.Resources.ordersize) = mappingsArray(0)
                toReturn(My.Resources.Resources.buymarket) = mappingsArray(1)
                toReturn(My.Resources.Resources.sellmarket) = mappingsArray(2)
                toReturn(My.Resources.Resources.buylimit) = mappingsArray(3)
                toReturn(My.Resources.Resources.selllimit) = mappingsArray(4)
                toReturn(My.Resources.Resources.buystop) = mappingsArray(5)
                toReturn(My.Resources.Resources.sellstop) = mappingsArray(6)
                toReturn(My.Resources.Resources.buytrailingstop) = mappingsArray(7)
                toReturn(My.Resources.Resources.selltrailingstop) = mappingsArray(8)
                toReturn(My.Resources.Resources.buyoco) = mappingsArray(9)
                toReturn(My.Resources.Resources.selloco) = mappingsArray(10)
            End If
            If String.IsNullOrEmpty(panel) OrElse panel.Equals("Position") Then
                toReturn(My.Resources.Resources.closeposition) = mappingsArray(11)
                toReturn(My.Resources.Resources.frmprotectpositiontext) = mappingsArray(12)
            End If
            If String.IsNullOrEmpty(panel) OrElse panel.Equals("Orders") Then
                toReturn(My.Resources.Resources.cancelorder) = mappingsArray(13)
                toReturn(My.Resources.Resources.modifyorder) = mappingsArray(14)
            End If

        End If
        Return toReturn
    End Function

    ''' <summary>
    ''' Zero requests every section; otherwise each bit selects one. For example, 5 (1 + 4) sets
    ''' balance and security information.
    ''' </summary>
    Public Shared Function GetRetailAccountsRequestDataType(Optional ByVal inforequested As Short = 0) As retailAccountsRequestDataType
        Dim infostruct As New retailAccountsRequestDataType
        If (inforequested = 0) OrElse ((inforequested And BALANCEINFO_DATA) = BALANCEINFO_DATA) Then
            infostruct.balanceInformation = True
        End If

        If (inforequested = 0) OrElse ((inforequested And SECURITY_DATA) = SECURITY_DATA) Then
            infostruct.securityInformation = True
        End If

        If (inforequested = 0) OrElse ((inforequested And ACCOUNTDETAILS_DATA) = ACCOUNTDETAILS_DATA) Then
            infostruct.accountDetails = True
        End If

        If (inforequested = 0) OrElse ((inforequested And USERDETAILS_DATA) = USERDETAILS_DATA) Then
            infostruct.userDetails = True
        End If

        If (inforequested = 0) OrElse ((inforequested And RESOURCE_DATA) = RESOURCE_DATA) Then
            infostruct.resourceName = True
        End If

        Return infostruct
    End Function

    Public Shared GAP_REQUEST As Boolean = True
    ''' <summary>
    ''' These bit values are Shared fields rather than constants, so any code can change them.
    ''' </summary>
    Public Shared BALANCEINFO_DATA As Short = 1
    Public Shared ACCOUNTDETAILS_DATA As Short = 2
    Public Shared SECURITY_DATA As Short = 4
    Public Shared USERDETAILS_DATA As Short = 8
    Public Shared RESOURCE_DATA As Short = 16

    ''' <summary>
    ''' appdirectory is concatenated directly with the file name, so it must already end with a path
    ''' separator. The resulting database access is stored on WhiteLabelSupport for later lookups.
    ''' </summary>
    Public Shared Sub InitializeDataBase(ByVal appdirectory As String)
        Dim info As dbInfo = New dbSqliteInfo
        info.DatabaseName = "modelTraderPlugin.db3"
        info.DataSource = appdirectory & "modelTraderPlugin.db3"
        WhiteLabelSupport.o_dbaccess = DbData.dbAccess.GetInstance(info)
    End Sub
    ''' <summary>
    ''' These are the size multipliers for small, medium, large and extra-large settings.
    ''' </summary>
    Public Shared SMALL_FACTOR As Double = 0.8
    Public Shared MEDIUM_FACTOR As Double = 1
    Public Shared LARGE_FACTOR As Double = 1.3
    Public Shared XLARGE_FACTOR As Double = 1.6

    Public Shared Function GetApplicationDataDirectory() As String
        ' The per-user application data path ends in company, product and version folders.
        ' Removing the version and then the product, and adding "My", gives a folder two levels
        ' up: Roaming\Co\Prod\1.0 becomes Roaming\Co\My\. The folder is created if it is missing.
        Dim outcome As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData.Substring(0, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData.LastIndexOf(Path.DirectorySeparatorChar))
        outcome = outcome.Substring(0, outcome.LastIndexOf(Path.DirectorySeparatorChar) + 1) + "My" + Path.DirectorySeparatorChar
        If Not Directory.Exists(outcome) Then
            Directory.CreateDirectory(outcome)
        End If
        Return outcome
    End Function

    Public Shared Function GetCurrentUsersApplicationDataDirectory() As String
        Return My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
    End Function

    Public Shared Function GetAllocationGroup(ByVal group As String) As AllocationGroupPropertySpecification
        ' Matches the localised display names added by AddAllocationGroups and
        ' AddComboBoxOptionsForOrderForm; any other text, including the default group's name, gets
        ' the base settings. The PAMM entry reuses COMMISSIONS for all three lot-size slots.
        Select Case group
            Case My.Resources.AllocationGroup1
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_1, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_1, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE1, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU1, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG1)
            Case My.Resources.AllocationGroup2
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_2, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_2, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE2, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU2, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG2)
            Case My.Resources.AllocationGroup3
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_3, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_3, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE3, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU3, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG3)
            Case My.Resources.newpammgroup
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_PAMM_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_PAMM_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.COMMISSIONS, WhiteLabelSupport.WhiteLabelItem.COMMISSIONS, WhiteLabelSupport.WhiteLabelItem.COMMISSIONS)
            Case My.Resources.newlammGroup
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_LAMM_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_LAMM_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU_MANUAL_ENTER, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG_MANUAL_ENTER)
            Case ELse
                Return New AllocationGroupPropertySpecification(WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET, WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU, WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG)
            End Select
    End Function

    ''' <summary>
    ''' For each row with errors, the error text of every column is logged, including empty text for
    ''' columns without an error. The row's errors are then cleared, so a second call logs nothing
    ''' for those rows.
    ''' </summary>
    Public Shared Sub LogTableErrors(ByRef table As DataTable)
        Dim col As DataColumn
        Dim i As Integer
        Dim errors() As DataRow
        If table.HasErrors Then
            errors = table.GetErrors()
            logger.AddLine(logger.MessageType.Message_Error, "Found error in " & table.TableName)
            For i = 0 To errors.GetUpperBound(0)
                For Each col In table.Columns
                    logger.AddLine(logger.MessageType.Message_Error, col.ColumnName & ": " & errors(i).GetColumnError(col))

                Next
                errors(i).ClearErrors()
            Next
        End If


    End Sub

    ''' <summary>
    ''' Parses text like "a=0.5;b=1.25;" into name and value pairs after the trailing semicolons are
    ''' trimmed. Values use the current culture's decimal point only, so a sign or thousands
    ''' separator makes the value 0. A later duplicate name overwrites an earlier one, and an item
    ''' without "=" throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function SplitAllocations(ByVal allocations As String) As Dictionary(Of String, Double)
        Dim toReturn As New Dictionary(Of String, Double)

        allocations = allocations.TrimEnd(";".ToCharArray)
        If allocations <> String.Empty Then
            'split apart the different accounts to allocation groups accounts
            For Each item As String In allocations.Split(CChar(";"))
                Dim group() As String = item.Split(CChar("="))
                Dim nfi = CType(NumberFormatInfo.CurrentInfo.Clone, NumberFormatInfo)
                Dim value As Double = 0
                Double.TryParse(group(1), NumberStyles.AllowDecimalPoint, nfi, value)
                toReturn(group(0)) = value
            Next
        End If
        Return toReturn
    End Function

    Public Shared Sub AddAllocationGroups(ByVal cbx As NComboBox)
        ' These names are the same strings that GetAllocationGroup matches to choose settings.
        cbx.Items.Add(My.Resources.AllocationDefaultGroup)
        cbx.Items.Add(My.Resources.AllocationGroup1)
        cbx.Items.Add(My.Resources.AllocationGroup2)
        cbx.Items.Add(My.Resources.AllocationGroup3)
    End Sub

    Public Shared Sub AddComboBoxOptionsForOrderForm(ByVal cbx As NComboBox)
        ' The PAMM option is added only when enabled; the LAMM option is always added.
        If IsPAMMEnabled() Then
            cbx.Items.Add(My.Resources.newpammgroup)
        End If
        cbx.Items.Add(My.Resources.newlammGroup)
    End Sub

    Public Shared Function IsPAMMEnabled() As Boolean
        ' Returns True when the setting is not configured.
        Return WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.IS_PAMM_ENABLED, WhiteLabelSupport.WhitelabelSection.applicationWL, True)
    End Function

    ''' <summary>
    ''' Clamps the value to the range: (5, 1, 3) gives 3. If min exceeds max, the min check runs
    ''' first, so values below min still return min.
    ''' </summary>
    Public Shared Function SetInRange(ByVal originalValue As Decimal, ByVal min As Decimal, ByVal max As Decimal) As Decimal
        If originalValue < min Then Return min
        If originalValue > max Then Return max
        Return originalValue
    End Function
End Class
