Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OurControls.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chart_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_line", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Close2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property date_time1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("date_time1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property down_dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down_dark", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property drawing_utensils() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("drawing_utensils", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property floppy_disk_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk_edit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property floppy_disk_into() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk_into", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property information1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("information1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property nav_left_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nav_left_blue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property nav_redo_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nav_redo_blue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property nav_right_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nav_right_blue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pointer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pointer", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property sort_up_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sort_up_down", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property up_dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up_dark", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pointer other (actually sort the table).
        '''</summary>
        Friend ReadOnly Property xxx() As String
            Get
                Return ResourceManager.GetString("xxx", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom_in() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_in", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_out", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Error() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_Error", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accumulativeswingindex() As String
            Get
                Return ResourceManager.GetString("accumulativeswingindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property adx() As String
            Get
                Return ResourceManager.GetString("adx", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property adxr() As String
            Get
                Return ResourceManager.GetString("adxr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property allowpartialfills() As String
            Get
                Return ResourceManager.GetString("allowpartialfills", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property amount() As String
            Get
                Return ResourceManager.GetString("amount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property aroon() As String
            Get
                Return ResourceManager.GetString("aroon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property aroonoscillator() As String
            Get
                Return ResourceManager.GetString("aroonoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property arrow() As String
            Get
                Return ResourceManager.GetString("arrow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectionConfigureButton() As String
            Get
                Return ResourceManager.GetString("autoProtectionConfigureButton", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectionEnableCheckbox() As String
            Get
                Return ResourceManager.GetString("autoProtectionEnableCheckbox", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersConfigTriggerSideOpposite() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigTriggerSideOpposite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersConfigTriggerSideSame() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigTriggerSideSame", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersInstIdCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersInstIdCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersMaxSlippageEnabledCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersMaxSlippageEnabledCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersMaxSlippagePipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersMaxSlippagePipsCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersStopLossPipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersStopLossPipsCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersTakeProfitPipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersTakeProfitPipsCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property autoProtectOrdersTriggerSideCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersTriggerSideCol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property awesomeoscillator() As String
            Get
                Return ResourceManager.GetString("awesomeoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property bid() As String
            Get
                Return ResourceManager.GetString("bid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property bollingerbands() As String
            Get
                Return ResourceManager.GetString("bollingerbands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property bollingerbandwidth() As String
            Get
                Return ResourceManager.GetString("bollingerbandwidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property bought() As String
            Get
                Return ResourceManager.GetString("bought", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buy() As String
            Get
                Return ResourceManager.GetString("buy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buyat() As String
            Get
                Return ResourceManager.GetString("buyat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancel() As String
            Get
                Return ResourceManager.GetString("cancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancelorder() As String
            Get
                Return ResourceManager.GetString("cancelorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancelorderprompt() As String
            Get
                Return ResourceManager.GetString("cancelorderprompt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property candle() As String
            Get
                Return ResourceManager.GetString("candle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chaikinvolatility() As String
            Get
                Return ResourceManager.GetString("chaikinvolatility", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chandekrollstop() As String
            Get
                Return ResourceManager.GetString("chandekrollstop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chandemomentumoscillator() As String
            Get
                Return ResourceManager.GetString("chandemomentumoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property change() As String
            Get
                Return ResourceManager.GetString("change", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property channel() As String
            Get
                Return ResourceManager.GetString("channel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chart_area16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_area16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chart_line16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_line16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clock216() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clock216", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property closeposition() As String
            Get
                Return ResourceManager.GetString("closeposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property color() As String
            Get
                Return ResourceManager.GetString("color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commoditychannelindex() As String
            Get
                Return ResourceManager.GetString("commoditychannelindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property comparativersi() As String
            Get
                Return ResourceManager.GetString("comparativersi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property crosshair() As String
            Get
                Return ResourceManager.GetString("crosshair", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property currencypair() As String
            Get
                Return ResourceManager.GetString("currencypair", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property custom() As String
            Get
                Return ResourceManager.GetString("custom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property customizetimeintervals() As String
            Get
                Return ResourceManager.GetString("customizetimeintervals", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cycle() As String
            Get
                Return ResourceManager.GetString("cycle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dataunavailablemessage() As String
            Get
                Return ResourceManager.GetString("dataunavailablemessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property date_time16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("date_time16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property days() As String
            Get
                Return ResourceManager.GetString("days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property deleteitem() As String
            Get
                Return ResourceManager.GetString("deleteitem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dema() As String
            Get
                Return ResourceManager.GetString("dema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property demarker() As String
            Get
                Return ResourceManager.GetString("demarker", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property detrendedpriceoscillator() As String
            Get
                Return ResourceManager.GetString("detrendedpriceoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property directionalmovementsystem() As String
            Get
                Return ResourceManager.GetString("directionalmovementsystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property discretionpips() As String
            Get
                Return ResourceManager.GetString("discretionpips", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dot() As String
            Get
                Return ResourceManager.GetString("dot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property downarrow() As String
            Get
                Return ResourceManager.GetString("downarrow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property drawing_utensils16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("drawing_utensils16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property effectivestoprate() As String
            Get
                Return ResourceManager.GetString("effectivestoprate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elderray() As String
            Get
                Return ResourceManager.GetString("elderray", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ellipse() As String
            Get
                Return ResourceManager.GetString("ellipse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property enableAutoProtectOrders() As String
            Get
                Return ResourceManager.GetString("enableAutoProtectOrders", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgamttobig() As String
            Get
                Return ResourceManager.GetString("errormsgamttobig", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgexecutesimmediately() As String
            Get
                Return ResourceManager.GetString("errormsgexecutesimmediately", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsginvalidamt() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property expiredatestrgtd() As String
            Get
                Return ResourceManager.GetString("expiredatestrgtd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property expires() As String
            Get
                Return ResourceManager.GetString("expires", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property expirytype() As String
            Get
                Return ResourceManager.GetString("expirytype", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property exponentialmovingaverage() As String
            Get
                Return ResourceManager.GetString("exponentialmovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property faststochastic() As String
            Get
                Return ResourceManager.GetString("faststochastic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonacci() As String
            Get
                Return ResourceManager.GetString("fibonacci", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonacciarcs() As String
            Get
                Return ResourceManager.GetString("fibonacciarcs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonacciexpansion() As String
            Get
                Return ResourceManager.GetString("fibonacciexpansion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonaccifan() As String
            Get
                Return ResourceManager.GetString("fibonaccifan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonaccigannpercent() As String
            Get
                Return ResourceManager.GetString("fibonaccigannpercent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonaccigannretractment() As String
            Get
                Return ResourceManager.GetString("fibonaccigannretractment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonacciretracements() As String
            Get
                Return ResourceManager.GetString("fibonacciretracements", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fibonaccitimezones() As String
            Get
                Return ResourceManager.GetString("fibonaccitimezones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fishertransform() As String
            Get
                Return ResourceManager.GetString("fishertransform", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fixedverticalline() As String
            Get
                Return ResourceManager.GetString("fixedverticalline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fractalchaosbands() As String
            Get
                Return ResourceManager.GetString("fractalchaosbands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fractalchaososcillator() As String
            Get
                Return ResourceManager.GetString("fractalchaososcillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property friday() As String
            Get
                Return ResourceManager.GetString("friday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmdefaultstext() As String
            Get
                Return ResourceManager.GetString("frmdefaultstext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gann() As String
            Get
                Return ResourceManager.GetString("gann", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gannfan() As String
            Get
                Return ResourceManager.GetString("gannfan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gannfandown() As String
            Get
                Return ResourceManager.GetString("gannfandown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gannlinedown() As String
            Get
                Return ResourceManager.GetString("gannlinedown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gannlineup() As String
            Get
                Return ResourceManager.GetString("gannlineup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gel() As String
            Get
                Return ResourceManager.GetString("gel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gfs() As String
            Get
                Return ResourceManager.GetString("gfs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property glass() As String
            Get
                Return ResourceManager.GetString("glass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gooduntilday() As String
            Get
                Return ResourceManager.GetString("gooduntilday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gradient() As String
            Get
                Return ResourceManager.GetString("gradient", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gtc() As String
            Get
                Return ResourceManager.GetString("gtc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gtd() As String
            Get
                Return ResourceManager.GetString("gtd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gts() As String
            Get
                Return ResourceManager.GetString("gts", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property heikenashi() As String
            Get
                Return ResourceManager.GetString("heikenashi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property heikinashidifference() As String
            Get
                Return ResourceManager.GetString("heikinashidifference", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property highlowbands() As String
            Get
                Return ResourceManager.GetString("highlowbands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property highminuslow() As String
            Get
                Return ResourceManager.GetString("highminuslow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property histogram() As String
            Get
                Return ResourceManager.GetString("histogram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property historicalvolatility() As String
            Get
                Return ResourceManager.GetString("historicalvolatility", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property horizontal() As String
            Get
                Return ResourceManager.GetString("horizontal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hours() As String
            Get
                Return ResourceManager.GetString("hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ichimoku() As String
            Get
                Return ResourceManager.GetString("ichimoku", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ifdplaceorder() As String
            Get
                Return ResourceManager.GetString("ifdplaceorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property indicativerates() As String
            Get
                Return ResourceManager.GetString("indicativerates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property intradaymomentumindex() As String
            Get
                Return ResourceManager.GetString("intradaymomentumindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property invisible() As String
            Get
                Return ResourceManager.GetString("invisible", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ioc() As String
            Get
                Return ResourceManager.GetString("ioc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property kagi() As String
            Get
                Return ResourceManager.GetString("kagi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property keltnerchannels() As String
            Get
                Return ResourceManager.GetString("keltnerchannels", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property limit() As String
            Get
                Return ResourceManager.GetString("limit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property line() As String
            Get
                Return ResourceManager.GetString("line", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linear() As String
            Get
                Return ResourceManager.GetString("linear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionchannel() As String
            Get
                Return ResourceManager.GetString("linearregressionchannel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionforecast() As String
            Get
                Return ResourceManager.GetString("linearregressionforecast", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionintercept() As String
            Get
                Return ResourceManager.GetString("linearregressionintercept", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionreversal() As String
            Get
                Return ResourceManager.GetString("linearregressionreversal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionrsquared() As String
            Get
                Return ResourceManager.GetString("linearregressionrsquared", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionslope() As String
            Get
                Return ResourceManager.GetString("linearregressionslope", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressiontrend() As String
            Get
                Return ResourceManager.GetString("linearregressiontrend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linearregressionvar() As String
            Get
                Return ResourceManager.GetString("linearregressionvar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lineartrendchannel100() As String
            Get
                Return ResourceManager.GetString("lineartrendchannel100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lineartrendchannel50() As String
            Get
                Return ResourceManager.GetString("lineartrendchannel50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property linebreak() As String
            Get
                Return ResourceManager.GetString("linebreak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property longposition() As String
            Get
                Return ResourceManager.GetString("longposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lots() As String
            Get
                Return ResourceManager.GetString("lots", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property macd() As String
            Get
                Return ResourceManager.GetString("macd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property macdhistogram() As String
            Get
                Return ResourceManager.GetString("macdhistogram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property macdsimple() As String
            Get
                Return ResourceManager.GetString("macdsimple", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marketorderwarning() As String
            Get
                Return ResourceManager.GetString("marketorderwarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marketslippage() As String
            Get
                Return ResourceManager.GetString("marketslippage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property massindex() As String
            Get
                Return ResourceManager.GetString("massindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property medianprice() As String
            Get
                Return ResourceManager.GetString("medianprice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mesa() As String
            Get
                Return ResourceManager.GetString("mesa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minutes() As String
            Get
                Return ResourceManager.GetString("minutes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modifyorder() As String
            Get
                Return ResourceManager.GetString("modifyorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property momentum() As String
            Get
                Return ResourceManager.GetString("momentum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property momentumoscillator() As String
            Get
                Return ResourceManager.GetString("momentumoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mondaythroughthursday() As String
            Get
                Return ResourceManager.GetString("mondaythroughthursday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property moneyflowindex() As String
            Get
                Return ResourceManager.GetString("moneyflowindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property movingaverageenvelope() As String
            Get
                Return ResourceManager.GetString("movingaverageenvelope", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property negativevolumeindex() As String
            Get
                Return ResourceManager.GetString("negativevolumeindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property newLimitRate() As String
            Get
                Return ResourceManager.GetString("newLimitRate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property newstoprate() As String
            Get
                Return ResourceManager.GetString("newstoprate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property no() As String
            Get
                Return ResourceManager.GetString("no", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property offer() As String
            Get
                Return ResourceManager.GetString("offer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ohlc() As String
            Get
                Return ResourceManager.GetString("ohlc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oldLimitRate() As String
            Get
                Return ResourceManager.GetString("oldLimitRate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oldstoprate() As String
            Get
                Return ResourceManager.GetString("oldstoprate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property onbalancevolume() As String
            Get
                Return ResourceManager.GetString("onbalancevolume", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ordertype() As String
            Get
                Return ResourceManager.GetString("ordertype", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property oscillators() As String
            Get
                Return ResourceManager.GetString("oscillators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property parabolicsar() As String
            Get
                Return ResourceManager.GetString("parabolicsar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property performanceindex() As String
            Get
                Return ResourceManager.GetString("performanceindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pitchfork() As String
            Get
                Return ResourceManager.GetString("pitchfork", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pivotpoints() As String
            Get
                Return ResourceManager.GetString("pivotpoints", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property placeorder() As String
            Get
                Return ResourceManager.GetString("placeorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pointer16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pointer16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pointfigure() As String
            Get
                Return ResourceManager.GetString("pointfigure", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property positivevolumeindex() As String
            Get
                Return ResourceManager.GetString("positivevolumeindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property priceactionindicator() As String
            Get
                Return ResourceManager.GetString("priceactionindicator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property priceoscillator() As String
            Get
                Return ResourceManager.GetString("priceoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property priceroc() As String
            Get
                Return ResourceManager.GetString("priceroc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pricevolumetrend() As String
            Get
                Return ResourceManager.GetString("pricevolumetrend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property primenumberbands() As String
            Get
                Return ResourceManager.GetString("primenumberbands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property primenumberoscillator() As String
            Get
                Return ResourceManager.GetString("primenumberoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printer16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property protectordertext() As String
            Get
                Return ResourceManager.GetString("protectordertext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property raffregression() As String
            Get
                Return ResourceManager.GetString("raffregression", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rainbowoscillator() As String
            Get
                Return ResourceManager.GetString("rainbowoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rateLimitTab() As String
            Get
                Return ResourceManager.GetString("rateLimitTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property recentlyused() As String
            Get
                Return ResourceManager.GetString("recentlyused", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rectangle() As String
            Get
                Return ResourceManager.GetString("rectangle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property relativestrengthindex() As String
            Get
                Return ResourceManager.GetString("relativestrengthindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property relativevolatilityindex() As String
            Get
                Return ResourceManager.GetString("relativevolatilityindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property renko() As String
            Get
                Return ResourceManager.GetString("renko", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property repulse() As String
            Get
                Return ResourceManager.GetString("repulse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resistance() As String
            Get
                Return ResourceManager.GetString("resistance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rmi() As String
            Get
                Return ResourceManager.GetString("rmi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsiclassic() As String
            Get
                Return ResourceManager.GetString("rsiclassic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property saveitem() As String
            Get
                Return ResourceManager.GetString("saveitem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sell() As String
            Get
                Return ResourceManager.GetString("sell", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellat() As String
            Get
                Return ResourceManager.GetString("sellat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property shapes() As String
            Get
                Return ResourceManager.GetString("shapes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property shortposition() As String
            Get
                Return ResourceManager.GetString("shortposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property simplemovingaverage() As String
            Get
                Return ResourceManager.GetString("simplemovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sliderule() As String
            Get
                Return ResourceManager.GetString("sliderule", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property slippage() As String
            Get
                Return ResourceManager.GetString("slippage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property slowstochastic() As String
            Get
                Return ResourceManager.GetString("slowstochastic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sold() As String
            Get
                Return ResourceManager.GetString("sold", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property solid() As String
            Get
                Return ResourceManager.GetString("solid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property speedlines() As String
            Get
                Return ResourceManager.GetString("speedlines", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property standarddeviation() As String
            Get
                Return ResourceManager.GetString("standarddeviation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property standarderrorchannel() As String
            Get
                Return ResourceManager.GetString("standarderrorchannel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stepchart() As String
            Get
                Return ResourceManager.GetString("stepchart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stochasticmomentumindex() As String
            Get
                Return ResourceManager.GetString("stochasticmomentumindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stochasticoscillator() As String
            Get
                Return ResourceManager.GetString("stochasticoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stochasticrsi() As String
            Get
                Return ResourceManager.GetString("stochasticrsi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoplimit() As String
            Get
                Return ResourceManager.GetString("stoplimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoplimitorderwarning() As String
            Get
                Return ResourceManager.GetString("stoplimitorderwarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoploss() As String
            Get
                Return ResourceManager.GetString("stoploss", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoplossorderwarning() As String
            Get
                Return ResourceManager.GetString("stoplossorderwarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoporderbuydesc() As String
            Get
                Return ResourceManager.GetString("stoporderbuydesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoporderselldesc() As String
            Get
                Return ResourceManager.GetString("stoporderselldesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoptext() As String
            Get
                Return ResourceManager.GetString("stoptext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property supertrend() As String
            Get
                Return ResourceManager.GetString("supertrend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property swingindex() As String
            Get
                Return ResourceManager.GetString("swingindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property takeprofit() As String
            Get
                Return ResourceManager.GetString("takeprofit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property takeprofitbuydesc() As String
            Get
                Return ResourceManager.GetString("takeprofitbuydesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property takeprofitselldesc() As String
            Get
                Return ResourceManager.GetString("takeprofitselldesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tdrei() As String
            Get
                Return ResourceManager.GetString("tdrei", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tema() As String
            Get
                Return ResourceManager.GetString("tema", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property template() As String
            Get
                Return ResourceManager.GetString("template", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property textmarker() As String
            Get
                Return ResourceManager.GetString("textmarker", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property threelinebreak() As String
            Get
                Return ResourceManager.GetString("threelinebreak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property timeseriesmovingaverage() As String
            Get
                Return ResourceManager.GetString("timeseriesmovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradevolumeindex() As String
            Get
                Return ResourceManager.GetString("tradevolumeindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trailby() As String
            Get
                Return ResourceManager.GetString("trailby", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trend() As String
            Get
                Return ResourceManager.GetString("trend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trendline() As String
            Get
                Return ResourceManager.GetString("trendline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trendtriggerfactor() As String
            Get
                Return ResourceManager.GetString("trendtriggerfactor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property triangle() As String
            Get
                Return ResourceManager.GetString("triangle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property triangularmovingaverage() As String
            Get
                Return ResourceManager.GetString("triangularmovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trigger() As String
            Get
                Return ResourceManager.GetString("trigger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property triggeron() As String
            Get
                Return ResourceManager.GetString("triggeron", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trix() As String
            Get
                Return ResourceManager.GetString("trix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trixsignal() As String
            Get
                Return ResourceManager.GetString("trixsignal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property truerange() As String
            Get
                Return ResourceManager.GetString("truerange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property truestrengthindex() As String
            Get
                Return ResourceManager.GetString("truestrengthindex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property typicalprice() As String
            Get
                Return ResourceManager.GetString("typicalprice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ultimateoscillator() As String
            Get
                Return ResourceManager.GetString("ultimateoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property uparrow() As String
            Get
                Return ResourceManager.GetString("uparrow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property variablemovingaverage() As String
            Get
                Return ResourceManager.GetString("variablemovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property vertical() As String
            Get
                Return ResourceManager.GetString("vertical", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property verticalhorizontalfilter() As String
            Get
                Return ResourceManager.GetString("verticalhorizontalfilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property verticalline() As String
            Get
                Return ResourceManager.GetString("verticalline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property vidyamovingaverage() As String
            Get
                Return ResourceManager.GetString("vidyamovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property volatility() As String
            Get
                Return ResourceManager.GetString("volatility", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property volumeoscillator() As String
            Get
                Return ResourceManager.GetString("volumeoscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property volumeroc() As String
            Get
                Return ResourceManager.GetString("volumeroc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weightedclose() As String
            Get
                Return ResourceManager.GetString("weightedclose", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property weightedmovingaverage() As String
            Get
                Return ResourceManager.GetString("weightedmovingaverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property welleswildersmoothing() As String
            Get
                Return ResourceManager.GetString("welleswildersmoothing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property wildersvolatility() As String
            Get
                Return ResourceManager.GetString("wildersvolatility", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property williams() As String
            Get
                Return ResourceManager.GetString("williams", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property williamsaccumulationdistribution() As String
            Get
                Return ResourceManager.GetString("williamsaccumulationdistribution", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property yes() As String
            Get
                Return ResourceManager.GetString("yes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zigzagdollar() As String
            Get
                Return ResourceManager.GetString("zigzagdollar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zigzagpercent() As String
            Get
                Return ResourceManager.GetString("zigzagpercent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zoom_in16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_in16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_out16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_out16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property executionid() As String
            Get
                Return ResourceManager.GetString("executionid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property executiontime() As String
            Get
                Return ResourceManager.GetString("executiontime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fillamount() As String
            Get
                Return ResourceManager.GetString("fillamount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property language() As String
            Get
                Return ResourceManager.GetString("language", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property orderid() As String
            Get
                Return ResourceManager.GetString("orderid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rate() As String
            Get
                Return ResourceManager.GetString("rate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property reason() As String
            Get
                Return ResourceManager.GetString("reason", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property side() As String
            Get
                Return ResourceManager.GetString("side", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
