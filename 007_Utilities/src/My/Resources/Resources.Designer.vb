Imports System.Globalization

Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Utilities.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Public ReadOnly Property _Error() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_Error", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property aboutitem() As String
            Get
                Return ResourceManager.GetString("aboutitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accepted() As String
            Get
                Return ResourceManager.GetString("accepted", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property account() As String
            Get
                Return ResourceManager.GetString("account", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountdetails() As String
            Get
                Return ResourceManager.GetString("accountdetails", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountdisabled() As String
            Get
                Return ResourceManager.GetString("accountdisabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountenabled() As String
            Get
                Return ResourceManager.GetString("accountenabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountequityreport() As String
            Get
                Return ResourceManager.GetString("accountequityreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountinformation() As String
            Get
                Return ResourceManager.GetString("accountinformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountinformationreport() As String
            Get
                Return ResourceManager.GetString("accountinformationreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountjournals() As String
            Get
                Return ResourceManager.GetString("accountjournals", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountpositions() As String
            Get
                Return ResourceManager.GetString("accountpositions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountsummary() As String
            Get
                Return ResourceManager.GetString("accountsummary", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accountupdated() As String
            Get
                Return ResourceManager.GetString("accountupdated", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property accumulativeswingindex() As String
            Get
                Return ResourceManager.GetString("accumulativeswingindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property action() As String
            Get
                Return ResourceManager.GetString("action", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property active() As String
            Get
                Return ResourceManager.GetString("active", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property activeorderwarning() As String
            Get
                Return ResourceManager.GetString("activeorderwarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property activeorderwarningsuperhedge() As String
            Get
                Return ResourceManager.GetString("activeorderwarningsuperhedge", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property activitylog() As String
            Get
                Return ResourceManager.GetString("activitylog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property addgroup() As String
            Get
                Return ResourceManager.GetString("addgroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property address() As String
            Get
                Return ResourceManager.GetString("address", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property addstocksymbolnote() As String
            Get
                Return ResourceManager.GetString("addstocksymbolnote", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property addsymbol() As String
            Get
                Return ResourceManager.GetString("addsymbol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property adduser() As String
            Get
                Return ResourceManager.GetString("adduser", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property adjustment() As String
            Get
                Return ResourceManager.GetString("adjustment", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property advanced() As String
            Get
                Return ResourceManager.GetString("advanced", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property adx() As String
            Get
                Return ResourceManager.GetString("adx", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property adxr() As String
            Get
                Return ResourceManager.GetString("adxr", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property agree() As String
            Get
                Return ResourceManager.GetString("agree", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property agreement() As String
            Get
                Return ResourceManager.GetString("agreement", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alert() As String
            Get
                Return ResourceManager.GetString("alert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertcriteria() As String
            Get
                Return ResourceManager.GetString("alertcriteria", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertEditor() As String
            Get
                Return ResourceManager.GetString("alertEditor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertEditorModify() As String
            Get
                Return ResourceManager.GetString("alertEditorModify", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertExistsAlready() As String
            Get
                Return ResourceManager.GetString("alertExistsAlready", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertfooter1() As String
            Get
                Return ResourceManager.GetString("alertfooter1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertfooter2() As String
            Get
                Return ResourceManager.GetString("alertfooter2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alertmanager() As String
            Get
                Return ResourceManager.GetString("alertmanager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alerts() As String
            Get
                Return ResourceManager.GetString("alerts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property all() As String
            Get
                Return ResourceManager.GetString("all", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allgroups() As String
            Get
                Return ResourceManager.GetString("allgroups", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocation() As String
            Get
                Return ResourceManager.GetString("allocation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllocationDefaultGroup() As String
            Get
                Return ResourceManager.GetString("AllocationDefaultGroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationgroup() As String
            Get
                Return ResourceManager.GetString("allocationgroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllocationGroup1() As String
            Get
                Return ResourceManager.GetString("AllocationGroup1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllocationGroup2() As String
            Get
                Return ResourceManager.GetString("AllocationGroup2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllocationGroup3() As String
            Get
                Return ResourceManager.GetString("AllocationGroup3", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationmanual() As String
            Get
                Return ResourceManager.GetString("allocationmanual", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationmanualselected() As String
            Get
                Return ResourceManager.GetString("allocationmanualselected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationproportionalbalance() As String
            Get
                Return ResourceManager.GetString("allocationproportionalbalance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationproportionalbalanceselected() As String
            Get
                Return ResourceManager.GetString("allocationproportionalbalanceselected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationproportionalequity() As String
            Get
                Return ResourceManager.GetString("allocationproportionalequity", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allocationvalue() As String
            Get
                Return ResourceManager.GetString("allocationvalue", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property allowpartialfills() As String
            Get
                Return ResourceManager.GetString("allowpartialfills", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alreadyfilled() As String
            Get
                Return ResourceManager.GetString("alreadyfilled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property alreadypending() As String
            Get
                Return ResourceManager.GetString("alreadypending", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property americas() As String
            Get
                Return ResourceManager.GetString("americas", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amount() As String
            Get
                Return ResourceManager.GetString("amount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amountchangedtohubmin() As String
            Get
                Return ResourceManager.GetString("amountchangedtohubmin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amountfilled() As String
            Get
                Return ResourceManager.GetString("amountfilled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amountforreport() As String
            Get
                Return ResourceManager.GetString("amountforreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amountto() As String
            Get
                Return ResourceManager.GetString("amountto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property amounttooltip() As String
            Get
                Return ResourceManager.GetString("amounttooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property andop() As String
            Get
                Return ResourceManager.GetString("andop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property appearance() As String
            Get
                Return ResourceManager.GetString("appearance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property application() As String
            Get
                Return ResourceManager.GetString("application", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property applicationlog() As String
            Get
                Return ResourceManager.GetString("applicationlog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property apply() As String
            Get
                Return ResourceManager.GetString("apply", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property aroon() As String
            Get
                Return ResourceManager.GetString("aroon", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property aroonoscillator() As String
            Get
                Return ResourceManager.GetString("aroonoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property arrangehorizontaltext() As String
            Get
                Return ResourceManager.GetString("arrangehorizontaltext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property arrangeverticaltext() As String
            Get
                Return ResourceManager.GetString("arrangeverticaltext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property arrow() As String
            Get
                Return ResourceManager.GetString("arrow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property asia() As String
            Get
                Return ResourceManager.GetString("asia", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property attachtopanel() As String
            Get
                Return ResourceManager.GetString("attachtopanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property audcad() As String
            Get
                Return ResourceManager.GetString("audcad", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property audchf() As String
            Get
                Return ResourceManager.GetString("audchf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property auditlog() As String
            Get
                Return ResourceManager.GetString("auditlog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property audjpy() As String
            Get
                Return ResourceManager.GetString("audjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property audnzd() As String
            Get
                Return ResourceManager.GetString("audnzd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property audusd() As String
            Get
                Return ResourceManager.GetString("audusd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autohide() As String
            Get
                Return ResourceManager.GetString("autohide", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property automaticallyclosenotify() As String
            Get
                Return ResourceManager.GetString("automaticallyclosenotify", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectionConfigureButton() As String
            Get
                Return ResourceManager.GetString("autoProtectionConfigureButton", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectionEnableCheckbox() As String
            Get
                Return ResourceManager.GetString("autoProtectionEnableCheckbox", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersConfigTriggerSideOpposite() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigTriggerSideOpposite", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersConfigTriggerSideSame() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigTriggerSideSame", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersConfigureFrmTitle() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigureFrmTitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersDefaultConfigName() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersDefaultConfigName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrderSelectInstruments() As String
            Get
                Return ResourceManager.GetString("autoProtectOrderSelectInstruments", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersInstIdCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersInstIdCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersMaxSlippageEnabledCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersMaxSlippageEnabledCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersMaxSlippagePipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersMaxSlippagePipsCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersStopLossPipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersStopLossPipsCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersTakeProfitPipsCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersTakeProfitPipsCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersTriggerSideCol() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersTriggerSideCol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property autoProtectOrdersWhenProtectingOrdersLabel() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersWhenProtectingOrdersLabel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AvailableAmount() As String
            Get
                Return ResourceManager.GetString("AvailableAmount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property availablefortrading() As String
            Get
                Return ResourceManager.GetString("availablefortrading", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property availableusers() As String
            Get
                Return ResourceManager.GetString("availableusers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property averagerate() As String
            Get
                Return ResourceManager.GetString("averagerate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property awesomeoscillator() As String
            Get
                Return ResourceManager.GetString("awesomeoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property backgroundcolor() As String
            Get
                Return ResourceManager.GetString("backgroundcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property backgroundcolor2() As String
            Get
                Return ResourceManager.GetString("backgroundcolor2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property backgroundeven() As String
            Get
                Return ResourceManager.GetString("backgroundeven", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property backgroundodd() As String
            Get
                Return ResourceManager.GetString("backgroundodd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property balance() As String
            Get
                Return ResourceManager.GetString("balance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property balanceinfo() As String
            Get
                Return ResourceManager.GetString("balanceinfo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bardatatoload() As String
            Get
                Return ResourceManager.GetString("bardatatoload", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property basecurrency() As String
            Get
                Return ResourceManager.GetString("basecurrency", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property basetohomerate() As String
            Get
                Return ResourceManager.GetString("basetohomerate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property basetotermrate() As String
            Get
                Return ResourceManager.GetString("basetotermrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property beginningbalance() As String
            Get
                Return ResourceManager.GetString("beginningbalance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property beginningequity() As String
            Get
                Return ResourceManager.GetString("beginningequity", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property beta() As String
            Get
                Return ResourceManager.GetString("beta", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bid() As String
            Get
                Return ResourceManager.GetString("bid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property blotter() As String
            Get
                Return ResourceManager.GetString("blotter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bollingerbands() As String
            Get
                Return ResourceManager.GetString("bollingerbands", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bollingerbandwidth() As String
            Get
                Return ResourceManager.GetString("bollingerbandwidth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bordercolor() As String
            Get
                Return ResourceManager.GetString("bordercolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bought() As String
            Get
                Return ResourceManager.GetString("bought", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property broker_option() As String
            Get
                Return ResourceManager.GetString("broker_option", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property btngetmoredata() As String
            Get
                Return ResourceManager.GetString("btngetmoredata", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bullet_triangle_glass_green() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_triangle_glass_green", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property bullet_triangle_glass_red() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_triangle_glass_red", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property busrejectappna() As String
            Get
                Return ResourceManager.GetString("busrejectappna", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectmissingfield() As String
            Get
                Return ResourceManager.GetString("busrejectmissingfield", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectnotauthorized() As String
            Get
                Return ResourceManager.GetString("busrejectnotauthorized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectother() As String
            Get
                Return ResourceManager.GetString("busrejectother", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectunknownid() As String
            Get
                Return ResourceManager.GetString("busrejectunknownid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectunknownsecurity() As String
            Get
                Return ResourceManager.GetString("busrejectunknownsecurity", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property busrejectunsupportedmsg() As String
            Get
                Return ResourceManager.GetString("busrejectunsupportedmsg", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buttons() As String
            Get
                Return ResourceManager.GetString("buttons", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buy() As String
            Get
                Return ResourceManager.GetString("buy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyamount() As String
            Get
                Return ResourceManager.GetString("buyamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyat() As String
            Get
                Return ResourceManager.GetString("buyat", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyingpower() As String
            Get
                Return ResourceManager.GetString("buyingpower", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buylimit() As String
            Get
                Return ResourceManager.GetString("buylimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buymarket() As String
            Get
                Return ResourceManager.GetString("buymarket", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyoco() As String
            Get
                Return ResourceManager.GetString("buyoco", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buysell() As String
            Get
                Return ResourceManager.GetString("buysell", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buystop() As String
            Get
                Return ResourceManager.GetString("buystop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buytrailingstop() As String
            Get
                Return ResourceManager.GetString("buytrailingstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyunrealized() As String
            Get
                Return ResourceManager.GetString("buyunrealized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyunrealizedhome() As String
            Get
                Return ResourceManager.GetString("buyunrealizedhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property buyvwap() As String
            Get
                Return ResourceManager.GetString("buyvwap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bygroup() As String
            Get
                Return ResourceManager.GetString("bygroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property bytes() As String
            Get
                Return ResourceManager.GetString("bytes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cadjpy() As String
            Get
                Return ResourceManager.GetString("cadjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property calculated() As String
            Get
                Return ResourceManager.GetString("calculated", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property calculating() As String
            Get
                Return ResourceManager.GetString("calculating", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancel() As String
            Get
                Return ResourceManager.GetString("cancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelallorders() As String
            Get
                Return ResourceManager.GetString("cancelallorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelallordersprompt() As String
            Get
                Return ResourceManager.GetString("cancelallordersprompt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelbutton() As String
            Get
                Return ResourceManager.GetString("cancelbutton", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelled() As String
            Get
                Return ResourceManager.GetString("cancelled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelledamount() As String
            Get
                Return ResourceManager.GetString("cancelledamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelledorder() As String
            Get
                Return ResourceManager.GetString("cancelledorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelledorders() As String
            Get
                Return ResourceManager.GetString("cancelledorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelorder() As String
            Get
                Return ResourceManager.GetString("cancelorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelorderprompt() As String
            Get
                Return ResourceManager.GetString("cancelorderprompt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cancelrejected() As String
            Get
                Return ResourceManager.GetString("cancelrejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property candle() As String
            Get
                Return ResourceManager.GetString("candle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cannotcloseposition() As String
            Get
                Return ResourceManager.GetString("cannotcloseposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cantchangepassword() As String
            Get
                Return ResourceManager.GetString("cantchangepassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cantchangepasswordrouteduserprompt() As String
            Get
                Return ResourceManager.GetString("cantchangepasswordrouteduserprompt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cantdownloadhelpfile() As String
            Get
                Return ResourceManager.GetString("cantdownloadhelpfile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property capslockon() As String
            Get
                Return ResourceManager.GetString("capslockon", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cashinterest() As String
            Get
                Return ResourceManager.GetString("cashinterest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chaikinmoneyflow() As String
            Get
                Return ResourceManager.GetString("chaikinmoneyflow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chaikinvolatility() As String
            Get
                Return ResourceManager.GetString("chaikinvolatility", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chandekrollstop() As String
            Get
                Return ResourceManager.GetString("chandekrollstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chandemomentumoscillator() As String
            Get
                Return ResourceManager.GetString("chandemomentumoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property change() As String
            Get
                Return ResourceManager.GetString("change", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property changepassword() As String
            Get
                Return ResourceManager.GetString("changepassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property changeto() As String
            Get
                Return ResourceManager.GetString("changeto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property changeview() As String
            Get
                Return ResourceManager.GetString("changeview", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property channel() As String
            Get
                Return ResourceManager.GetString("channel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chart() As String
            Get
                Return ResourceManager.GetString("chart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chart_area16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_area16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property chart_line16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_line16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property charting() As String
            Get
                Return ResourceManager.GetString("charting", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chartstyle() As String
            Get
                Return ResourceManager.GetString("chartstyle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chartto() As String
            Get
                Return ResourceManager.GetString("chartto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property checkexpiration() As String
            Get
                Return ResourceManager.GetString("checkexpiration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property chfjpy() As String
            Get
                Return ResourceManager.GetString("chfjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clearactivitylog() As String
            Get
                Return ResourceManager.GetString("clearactivitylog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clearapplicationlog() As String
            Get
                Return ResourceManager.GetString("clearapplicationlog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cleardisplayatrollover() As String
            Get
                Return ResourceManager.GetString("cleardisplayatrollover", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property client() As String
            Get
                Return ResourceManager.GetString("client", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clientnopermission() As String
            Get
                Return ResourceManager.GetString("clientnopermission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clientpositionreport() As String
            Get
                Return ResourceManager.GetString("clientpositionreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clientswitcherrortitle() As String
            Get
                Return ResourceManager.GetString("clientswitcherrortitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property clock216() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clock216", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property close() As String
            Get
                Return ResourceManager.GetString("close", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Close2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property closeafter() As String
            Get
                Return ResourceManager.GetString("closeafter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeallccyuserpositions() As String
            Get
                Return ResourceManager.GetString("closeallccyuserpositions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeallpositions() As String
            Get
                Return ResourceManager.GetString("closeallpositions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closealluserspositions() As String
            Get
                Return ResourceManager.GetString("closealluserspositions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closebuy() As String
            Get
                Return ResourceManager.GetString("closebuy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closedposition() As String
            Get
                Return ResourceManager.GetString("closedposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closedpositions() As String
            Get
                Return ResourceManager.GetString("closedpositions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeForm() As String
            Get
                Return ResourceManager.GetString("closeForm", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeopen() As String
            Get
                Return ResourceManager.GetString("closeopen", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeposition() As String
            Get
                Return ResourceManager.GetString("closeposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closeReport() As String
            Get
                Return ResourceManager.GetString("closeReport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closesell() As String
            Get
                Return ResourceManager.GetString("closesell", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property closing() As String
            Get
                Return ResourceManager.GetString("closing", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property coin_gold() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("coin_gold", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property coin_silver() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("coin_silver", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property color() As String
            Get
                Return ResourceManager.GetString("color", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property colors() As String
            Get
                Return ResourceManager.GetString("colors", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property comment() As String
            Get
                Return ResourceManager.GetString("comment", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property commission() As String
            Get
                Return ResourceManager.GetString("commission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property commissionreport() As String
            Get
                Return ResourceManager.GetString("commissionreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property commoditychannelindex() As String
            Get
                Return ResourceManager.GetString("commoditychannelindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property comparativersi() As String
            Get
                Return ResourceManager.GetString("comparativersi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property condition() As String
            Get
                Return ResourceManager.GetString("condition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property configureproxyserver() As String
            Get
                Return ResourceManager.GetString("configureproxyserver", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property configuretool() As String
            Get
                Return ResourceManager.GetString("configuretool", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property confirmdeletemsg() As String
            Get
                Return ResourceManager.GetString("confirmdeletemsg", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property confirmdeletetitle() As String
            Get
                Return ResourceManager.GetString("confirmdeletetitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property confirmnewpassword() As String
            Get
                Return ResourceManager.GetString("confirmnewpassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property confirmorder() As String
            Get
                Return ResourceManager.GetString("confirmorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connect() As String
            Get
                Return ResourceManager.GetString("connect", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connectingtofix() As String
            Get
                Return ResourceManager.GetString("connectingtofix", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connectingtomargin() As String
            Get
                Return ResourceManager.GetString("connectingtomargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connection() As String
            Get
                Return ResourceManager.GetString("connection", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connectionlost() As String
            Get
                Return ResourceManager.GetString("connectionlost", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property connectivityerror() As String
            Get
                Return ResourceManager.GetString("connectivityerror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property conversionrate() As String
            Get
                Return ResourceManager.GetString("conversionrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property copy() As String
            Get
                Return ResourceManager.GetString("copy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property createalert() As String
            Get
                Return ResourceManager.GetString("createalert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property credentials() As String
            Get
                Return ResourceManager.GetString("credentials", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property crosshair() As String
            Get
                Return ResourceManager.GetString("crosshair", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currencies() As String
            Get
                Return ResourceManager.GetString("currencies", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currencypair() As String
            Get
                Return ResourceManager.GetString("currencypair", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currenex() As String
            Get
                Return ResourceManager.GetString("currenex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currentpage() As String
            Get
                Return ResourceManager.GetString("currentpage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currentposition() As String
            Get
                Return ResourceManager.GetString("currentposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property currenttheme() As String
            Get
                Return ResourceManager.GetString("currenttheme", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cursortype() As String
            Get
                Return ResourceManager.GetString("cursortype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property custom() As String
            Get
                Return ResourceManager.GetString("custom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customeraccountid() As String
            Get
                Return ResourceManager.GetString("customeraccountid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customername() As String
            Get
                Return ResourceManager.GetString("customername", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customerstatement() As String
            Get
                Return ResourceManager.GetString("customerstatement", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customerstatementheader() As String
            Get
                Return ResourceManager.GetString("customerstatementheader", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customizedelivery() As String
            Get
                Return ResourceManager.GetString("customizedelivery", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property customizetimeintervals() As String
            Get
                Return ResourceManager.GetString("customizetimeintervals", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property cycle() As String
            Get
                Return ResourceManager.GetString("cycle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property datadownloadfrom() As String
            Get
                Return ResourceManager.GetString("datadownloadfrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property datafrom() As String
            Get
                Return ResourceManager.GetString("datafrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property dataunavailablemessage() As String
            Get
                Return ResourceManager.GetString("dataunavailablemessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property date_time16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("date_time16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property datetimecol() As String
            Get
                Return ResourceManager.GetString("datetimecol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property day() As String
            Get
                Return ResourceManager.GetString("day", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property days() As String
            Get
                Return ResourceManager.GetString("days", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property dcad() As String
            Get
                Return ResourceManager.GetString("dcad", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultcurrencyamountchanged() As String
            Get
                Return ResourceManager.GetString("defaultcurrencyamountchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultdiscretionarypips() As String
            Get
                Return ResourceManager.GetString("defaultdiscretionarypips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaulterrortitle() As String
            Get
                Return ResourceManager.GetString("defaulterrortitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultgoldamountchanged() As String
            Get
                Return ResourceManager.GetString("defaultgoldamountchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultnumpips() As String
            Get
                Return ResourceManager.GetString("defaultnumpips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultoneclickamt() As String
            Get
                Return ResourceManager.GetString("defaultoneclickamt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultoneclickamtlots() As String
            Get
                Return ResourceManager.GetString("defaultoneclickamtlots", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultorderparameters() As String
            Get
                Return ResourceManager.GetString("defaultorderparameters", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaultsilveramountchanged() As String
            Get
                Return ResourceManager.GetString("defaultsilveramountchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property defaulttradeamountchanged() As String
            Get
                Return ResourceManager.GetString("defaulttradeamountchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deletealert() As String
            Get
                Return ResourceManager.GetString("deletealert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deleteitem() As String
            Get
                Return ResourceManager.GetString("deleteitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deleteobject() As String
            Get
                Return ResourceManager.GetString("deleteobject", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deleteseries() As String
            Get
                Return ResourceManager.GetString("deleteseries", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deletesymbol() As String
            Get
                Return ResourceManager.GetString("deletesymbol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deletetemplatetooltip() As String
            Get
                Return ResourceManager.GetString("deletetemplatetooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deletetool() As String
            Get
                Return ResourceManager.GetString("deletetool", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deliveryvia() As String
            Get
                Return ResourceManager.GetString("deliveryvia", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property dema() As String
            Get
                Return ResourceManager.GetString("dema", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property demarker() As String
            Get
                Return ResourceManager.GetString("demarker", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property demo() As String
            Get
                Return ResourceManager.GetString("demo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property deposit() As String
            Get
                Return ResourceManager.GetString("deposit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property depositwithdrawal() As String
            Get
                Return ResourceManager.GetString("depositwithdrawal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property description() As String
            Get
                Return ResourceManager.GetString("description", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property desMigrationFailure() As String
            Get
                Return ResourceManager.GetString("desMigrationFailure", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property detachfrompanel() As String
            Get
                Return ResourceManager.GetString("detachfrompanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property detrendedpriceoscillator() As String
            Get
                Return ResourceManager.GetString("detrendedpriceoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property directionalmovementsystem() As String
            Get
                Return ResourceManager.GetString("directionalmovementsystem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property disablealert() As String
            Get
                Return ResourceManager.GetString("disablealert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property disableoneclick() As String
            Get
                Return ResourceManager.GetString("disableoneclick", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property disclaimer() As String
            Get
                Return ResourceManager.GetString("disclaimer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property disclaimerBody() As String
            Get
                Return ResourceManager.GetString("disclaimerBody", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property disconnected() As String
            Get
                Return ResourceManager.GetString("disconnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property discretionarypips() As String
            Get
                Return ResourceManager.GetString("discretionarypips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property discretionpips() As String
            Get
                Return ResourceManager.GetString("discretionpips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property displaytime() As String
            Get
                Return ResourceManager.GetString("displaytime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property done() As String
            Get
                Return ResourceManager.GetString("done", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property doneforday() As String
            Get
                Return ResourceManager.GetString("doneforday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property donotautomaticallyclose() As String
            Get
                Return ResourceManager.GetString("donotautomaticallyclose", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property donotclose() As String
            Get
                Return ResourceManager.GetString("donotclose", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property donotshowagain() As String
            Get
                Return ResourceManager.GetString("donotshowagain", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property dot() As String
            Get
                Return ResourceManager.GetString("dot", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downarrow() As String
            Get
                Return ResourceManager.GetString("downarrow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downloadhelpfile() As String
            Get
                Return ResourceManager.GetString("downloadhelpfile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downloadtrades() As String
            Get
                Return ResourceManager.GetString("downloadtrades", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downloadtradesreport() As String
            Get
                Return ResourceManager.GetString("downloadtradesreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downloadtradesrequest() As String
            Get
                Return ResourceManager.GetString("downloadtradesrequest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property downtickcolor() As String
            Get
                Return ResourceManager.GetString("downtickcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property drawing_utensils16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("drawing_utensils16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property duplicate() As String
            Get
                Return ResourceManager.GetString("duplicate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property easeofmovement() As String
            Get
                Return ResourceManager.GetString("easeofmovement", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property econnewsoption() As String
            Get
                Return ResourceManager.GetString("econnewsoption", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property economicevents() As String
            Get
                Return ResourceManager.GetString("economicevents", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property editmenu() As String
            Get
                Return ResourceManager.GetString("editmenu", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property editstocksymbols() As String
            Get
                Return ResourceManager.GetString("editstocksymbols", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property effectivestoprate() As String
            Get
                Return ResourceManager.GetString("effectivestoprate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property elderray() As String
            Get
                Return ResourceManager.GetString("elderray", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ellipse() As String
            Get
                Return ResourceManager.GetString("ellipse", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property emailnotification() As String
            Get
                Return ResourceManager.GetString("emailnotification", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property emptyvalue() As String
            Get
                Return ResourceManager.GetString("emptyvalue", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enable() As String
            Get
                Return ResourceManager.GetString("enable", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enablealert() As String
            Get
                Return ResourceManager.GetString("enablealert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enableAutoProtectOrders() As String
            Get
                Return ResourceManager.GetString("enableAutoProtectOrders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enabledelivery() As String
            Get
                Return ResourceManager.GetString("enabledelivery", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enabledisable() As String
            Get
                Return ResourceManager.GetString("enabledisable", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enableoneclick() As String
            Get
                Return ResourceManager.GetString("enableoneclick", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enablesound() As String
            Get
                Return ResourceManager.GetString("enablesound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enddate() As String
            Get
                Return ResourceManager.GetString("enddate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property enddatetitle() As String
            Get
                Return ResourceManager.GetString("enddatetitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property endingbalance() As String
            Get
                Return ResourceManager.GetString("endingbalance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property endingequity() As String
            Get
                Return ResourceManager.GetString("endingequity", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property endofdaymarker() As String
            Get
                Return ResourceManager.GetString("endofdaymarker", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EnterLayoutName() As String
            Get
                Return ResourceManager.GetString("EnterLayoutName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property entersearch() As String
            Get
                Return ResourceManager.GetString("entersearch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property erroracknowledgedisclaimer() As String
            Get
                Return ResourceManager.GetString("erroracknowledgedisclaimer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errorchannels() As String
            Get
                Return ResourceManager.GetString("errorchannels", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errordetails() As String
            Get
                Return ResourceManager.GetString("errordetails", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errorfromdate() As String
            Get
                Return ResourceManager.GetString("errorfromdate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errorfromdate2() As String
            Get
                Return ResourceManager.GetString("errorfromdate2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errorgenreport() As String
            Get
                Return ResourceManager.GetString("errorgenreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgamttobig() As String
            Get
                Return ResourceManager.GetString("errormsgamttobig", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgbadorder() As String
            Get
                Return ResourceManager.GetString("errormsgbadorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcancelordercanceled() As String
            Get
                Return ResourceManager.GetString("errormsgcancelordercanceled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcancelorderexired() As String
            Get
                Return ResourceManager.GetString("errormsgcancelorderexired", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcancelorderfilled() As String
            Get
                Return ResourceManager.GetString("errormsgcancelorderfilled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcancelorderrejected() As String
            Get
                Return ResourceManager.GetString("errormsgcancelorderrejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcanthaveprotectionanddiscretion() As String
            Get
                Return ResourceManager.GetString("errormsgcanthaveprotectionanddiscretion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgcantprotectslippage() As String
            Get
                Return ResourceManager.GetString("errormsgcantprotectslippage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgexecutesimmediately() As String
            Get
                Return ResourceManager.GetString("errormsgexecutesimmediately", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidamt() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidamtforclose() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamtforclose", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidamttoohigh() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamttoohigh", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidprice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidtakelossprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidtakelossprice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidtakelosspricetitle() As String
            Get
                Return ResourceManager.GetString("errormsginvalidtakelosspricetitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsginvalidtakeprofitprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidtakeprofitprice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgiocinvalid() As String
            Get
                Return ResourceManager.GetString("errormsgiocinvalid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgloggedoff() As String
            Get
                Return ResourceManager.GetString("errormsgloggedoff", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgnopricinginfo() As String
            Get
                Return ResourceManager.GetString("errormsgnopricinginfo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgnotconnected() As String
            Get
                Return ResourceManager.GetString("errormsgnotconnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgoldpasswordmismatch() As String
            Get
                Return ResourceManager.GetString("errormsgoldpasswordmismatch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgpasswordmismatch() As String
            Get
                Return ResourceManager.GetString("errormsgpasswordmismatch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgpricetoohigh() As String
            Get
                Return ResourceManager.GetString("errormsgpricetoohigh", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property errormsgtitle() As String
            Get
                Return ResourceManager.GetString("errormsgtitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property euraud() As String
            Get
                Return ResourceManager.GetString("euraud", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurcad() As String
            Get
                Return ResourceManager.GetString("eurcad", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurchf() As String
            Get
                Return ResourceManager.GetString("eurchf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurgbp() As String
            Get
                Return ResourceManager.GetString("eurgbp", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurjpy() As String
            Get
                Return ResourceManager.GetString("eurjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurnzd() As String
            Get
                Return ResourceManager.GetString("eurnzd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property europe() As String
            Get
                Return ResourceManager.GetString("europe", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eurusd() As String
            Get
                Return ResourceManager.GetString("eurusd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eventtime() As String
            Get
                Return ResourceManager.GetString("eventtime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property eventtype() As String
            Get
                Return ResourceManager.GetString("eventtype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property executionid() As String
            Get
                Return ResourceManager.GetString("executionid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property executionstatus() As String
            Get
                Return ResourceManager.GetString("executionstatus", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property executiontime() As String
            Get
                Return ResourceManager.GetString("executiontime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property exititem() As String
            Get
                Return ResourceManager.GetString("exititem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expiration() As String
            Get
                Return ResourceManager.GetString("expiration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expired() As String
            Get
                Return ResourceManager.GetString("expired", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expiredatestrgtd() As String
            Get
                Return ResourceManager.GetString("expiredatestrgtd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expires() As String
            Get
                Return ResourceManager.GetString("expires", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expiresGTC() As String
            Get
                Return ResourceManager.GetString("expiresGTC", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property expirytype() As String
            Get
                Return ResourceManager.GetString("expirytype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property exponentialmovingaverage() As String
            Get
                Return ResourceManager.GetString("exponentialmovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property export() As String
            Get
                Return ResourceManager.GetString("export", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property extralarge() As String
            Get
                Return ResourceManager.GetString("extralarge", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property failedtocreatesession() As String
            Get
                Return ResourceManager.GetString("failedtocreatesession", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property faststochastic() As String
            Get
                Return ResourceManager.GetString("faststochastic", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonacci() As String
            Get
                Return ResourceManager.GetString("fibonacci", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonacciarcs() As String
            Get
                Return ResourceManager.GetString("fibonacciarcs", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonacciexpansion() As String
            Get
                Return ResourceManager.GetString("fibonacciexpansion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonaccifan() As String
            Get
                Return ResourceManager.GetString("fibonaccifan", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonaccigannpercent() As String
            Get
                Return ResourceManager.GetString("fibonaccigannpercent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonaccigannretractment() As String
            Get
                Return ResourceManager.GetString("fibonaccigannretractment", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonacciretracements() As String
            Get
                Return ResourceManager.GetString("fibonacciretracements", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fibonaccitimezones() As String
            Get
                Return ResourceManager.GetString("fibonaccitimezones", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property filealreadyopen() As String
            Get
                Return ResourceManager.GetString("filealreadyopen", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property filemenu() As String
            Get
                Return ResourceManager.GetString("filemenu", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fillamount() As String
            Get
                Return ResourceManager.GetString("fillamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property filled() As String
            Get
                Return ResourceManager.GetString("filled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property filledorders() As String
            Get
                Return ResourceManager.GetString("filledorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property find() As String
            Get
                Return ResourceManager.GetString("find", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property findnext() As String
            Get
                Return ResourceManager.GetString("findnext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property finished() As String
            Get
                Return ResourceManager.GetString("finished", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property firstpage() As String
            Get
                Return ResourceManager.GetString("firstpage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fishertransform() As String
            Get
                Return ResourceManager.GetString("fishertransform", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fixedverticalline() As String
            Get
                Return ResourceManager.GetString("fixedverticalline", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fixloginerror() As String
            Get
                Return ResourceManager.GetString("fixloginerror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fixloginerrornonamerica() As String
            Get
                Return ResourceManager.GetString("fixloginerrornonamerica", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fixreconnectlimitreached() As String
            Get
                Return ResourceManager.GetString("fixreconnectlimitreached", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property flag_australia() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_australia", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_bahrain() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_bahrain", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_brazil() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_brazil", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_canada() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_canada", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_chile() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_chile", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_czech_republic() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_czech_republic", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_denmark() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_denmark", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_england() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_england", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_eu() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_eu", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_hong_kong() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_hong_kong", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_hungary() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_hungary", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_india() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_india", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_indonesia() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_indonesia", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_israel() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_israel", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_japan() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_japan", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_kuwait() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_kuwait", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_mexico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_mexico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_new_zealand() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_new_zealand", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_norway() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_norway", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_oman() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_oman", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_poland() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_poland", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_russia() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_russia", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_saudi_arabia() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_saudi_arabia", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_singapore() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_singapore", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_slovakia() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_slovakia", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_south_africa() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_south_africa", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_sweden() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_sweden", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_switzerland() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_switzerland", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_thailand() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_thailand", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_turkey() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_turkey", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_united_arab_emirates() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_united_arab_emirates", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_united_kingdom() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_united_kingdom", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property flag_usa() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("flag_usa", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property floppy_disk() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property floppy_disk_delete16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk_delete16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property floppy_disk_edit16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk_edit16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property floppy_disk_into() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floppy_disk_into", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property forbiddencharacters() As String
            Get
                Return ResourceManager.GetString("forbiddencharacters", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property foregroundcolor() As String
            Get
                Return ResourceManager.GetString("foregroundcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property foregroundselected() As String
            Get
                Return ResourceManager.GetString("foregroundselected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property forms() As String
            Get
                Return ResourceManager.GetString("forms", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fortext() As String
            Get
                Return ResourceManager.GetString("fortext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fractalchaosbands() As String
            Get
                Return ResourceManager.GetString("fractalchaosbands", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property fractalchaososcillator() As String
            Get
                Return ResourceManager.GetString("fractalchaososcillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property friday() As String
            Get
                Return ResourceManager.GetString("friday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmclientselector() As String
            Get
                Return ResourceManager.GetString("frmclientselector", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmconnectlabelfix() As String
            Get
                Return ResourceManager.GetString("frmconnectlabelfix", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmconnectlabelssl() As String
            Get
                Return ResourceManager.GetString("frmconnectlabelssl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmdefaultstext() As String
            Get
                Return ResourceManager.GetString("frmdefaultstext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelaccountinformationgroupbox() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationgroupbox", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelaccountinformationlblaccountvalue() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblaccountvalue", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelaccountinformationlblcashbalance() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblcashbalance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelaccountinformationlblunrealized() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblunrealized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelaccountinformationlblusedformargin() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblusedformargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelinstrumentdock() As String
            Get
                Return ResourceManager.GetString("frmmodelinstrumentdock", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelprogressbarmargintooltipheader() As String
            Get
                Return ResourceManager.GetString("frmmodelprogressbarmargintooltipheader", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelrssdatecol() As String
            Get
                Return ResourceManager.GetString("frmmodelrssdatecol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelrsssubjectcol() As String
            Get
                Return ResourceManager.GetString("frmmodelrsssubjectcol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelstatusbaraccount() As String
            Get
                Return ResourceManager.GetString("frmmodelstatusbaraccount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmmodelstatusbarmargin() As String
            Get
                Return ResourceManager.GetString("frmmodelstatusbarmargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property frmprotectpositiontext() As String
            Get
                Return ResourceManager.GetString("frmprotectpositiontext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property from() As String
            Get
                Return ResourceManager.GetString("from", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gann() As String
            Get
                Return ResourceManager.GetString("gann", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gannfan() As String
            Get
                Return ResourceManager.GetString("gannfan", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gannfandown() As String
            Get
                Return ResourceManager.GetString("gannfandown", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gannlinedown() As String
            Get
                Return ResourceManager.GetString("gannlinedown", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gannlineup() As String
            Get
                Return ResourceManager.GetString("gannlineup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpaud() As String
            Get
                Return ResourceManager.GetString("gbpaud", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpcad() As String
            Get
                Return ResourceManager.GetString("gbpcad", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpchf() As String
            Get
                Return ResourceManager.GetString("gbpchf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpjpy() As String
            Get
                Return ResourceManager.GetString("gbpjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpnzd() As String
            Get
                Return ResourceManager.GetString("gbpnzd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gbpusd() As String
            Get
                Return ResourceManager.GetString("gbpusd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gel() As String
            Get
                Return ResourceManager.GetString("gel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gfs() As String
            Get
                Return ResourceManager.GetString("gfs", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property glass() As String
            Get
                Return ResourceManager.GetString("glass", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gold() As String
            Get
                Return ResourceManager.GetString("gold", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gooduntilday() As String
            Get
                Return ResourceManager.GetString("gooduntilday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gradient() As String
            Get
                Return ResourceManager.GetString("gradient", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gridcolor() As String
            Get
                Return ResourceManager.GetString("gridcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gtc() As String
            Get
                Return ResourceManager.GetString("gtc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gtd() As String
            Get
                Return ResourceManager.GetString("gtd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property gts() As String
            Get
                Return ResourceManager.GetString("gts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property h() As String
            Get
                Return ResourceManager.GetString("h", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property halfhour() As String
            Get
                Return ResourceManager.GetString("halfhour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property heikenashi() As String
            Get
                Return ResourceManager.GetString("heikenashi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property heikinashidifference() As String
            Get
                Return ResourceManager.GetString("heikinashidifference", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property helpmenu() As String
            Get
                Return ResourceManager.GetString("helpmenu", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property hidemarketdepth() As String
            Get
                Return ResourceManager.GetString("hidemarketdepth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property high() As String
            Get
                Return ResourceManager.GetString("high", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property highlowbands() As String
            Get
                Return ResourceManager.GetString("highlowbands", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property highminuslow() As String
            Get
                Return ResourceManager.GetString("highminuslow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property hightooltip() As String
            Get
                Return ResourceManager.GetString("hightooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property histogram() As String
            Get
                Return ResourceManager.GetString("histogram", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property historicalvolatility() As String
            Get
                Return ResourceManager.GetString("historicalvolatility", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property horizontal() As String
            Get
                Return ResourceManager.GetString("horizontal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property hour() As String
            Get
                Return ResourceManager.GetString("hour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property hours() As String
            Get
                Return ResourceManager.GetString("hours", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property housecommission() As String
            Get
                Return ResourceManager.GetString("housecommission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property html() As String
            Get
                Return ResourceManager.GetString("html", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property hubrequest() As String
            Get
                Return ResourceManager.GetString("hubrequest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ichimoku() As String
            Get
                Return ResourceManager.GetString("ichimoku", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property id() As String
            Get
                Return ResourceManager.GetString("id", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ifd() As String
            Get
                Return ResourceManager.GetString("ifd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ifdlimit() As String
            Get
                Return ResourceManager.GetString("ifdlimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ifdplaceorder() As String
            Get
                Return ResourceManager.GetString("ifdplaceorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ifdstop() As String
            Get
                Return ResourceManager.GetString("ifdstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property increaseinstrumentpanelsize() As String
            Get
                Return ResourceManager.GetString("increaseinstrumentpanelsize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property indicativerates() As String
            Get
                Return ResourceManager.GetString("indicativerates", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property info() As String
            Get
                Return ResourceManager.GetString("info", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property infoinusd() As String
            Get
                Return ResourceManager.GetString("infoinusd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property InitialRate() As String
            Get
                Return ResourceManager.GetString("InitialRate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property inprogresstxt() As String
            Get
                Return ResourceManager.GetString("inprogresstxt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property instrument() As String
            Get
                Return ResourceManager.GetString("instrument", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property InstrumentBrowserCurrenciesNodeTitle() As String
            Get
                Return ResourceManager.GetString("InstrumentBrowserCurrenciesNodeTitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property InstrumentBrowserMetalsNodeTitle() As String
            Get
                Return ResourceManager.GetString("InstrumentBrowserMetalsNodeTitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property instrumentgrid() As String
            Get
                Return ResourceManager.GetString("instrumentgrid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property instrumentpaneltext() As String
            Get
                Return ResourceManager.GetString("instrumentpaneltext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property insufficientmargin() As String
            Get
                Return ResourceManager.GetString("insufficientmargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property integration() As String
            Get
                Return ResourceManager.GetString("integration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property integration2() As String
            Get
                Return ResourceManager.GetString("integration2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property interest() As String
            Get
                Return ResourceManager.GetString("interest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property intradaymomentumindex() As String
            Get
                Return ResourceManager.GetString("intradaymomentumindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidallocationgroup() As String
            Get
                Return ResourceManager.GetString("invalidallocationgroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidamount() As String
            Get
                Return ResourceManager.GetString("invalidamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invaliddates() As String
            Get
                Return ResourceManager.GetString("invaliddates", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidemailormobile() As String
            Get
                Return ResourceManager.GetString("invalidemailormobile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidemailormobiletitle() As String
            Get
                Return ResourceManager.GetString("invalidemailormobiletitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidlayoutdirectory() As String
            Get
                Return ResourceManager.GetString("invalidlayoutdirectory", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidlayoutdirectorytitle() As String
            Get
                Return ResourceManager.GetString("invalidlayoutdirectorytitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidlayoutname() As String
            Get
                Return ResourceManager.GetString("invalidlayoutname", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidlayoutnametitle() As String
            Get
                Return ResourceManager.GetString("invalidlayoutnametitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidlogfiletitle() As String
            Get
                Return ResourceManager.GetString("invalidlogfiletitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidorderamt() As String
            Get
                Return ResourceManager.GetString("invalidorderamt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidtemplatedirectory() As String
            Get
                Return ResourceManager.GetString("invalidtemplatedirectory", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidtemplatedirectorytitle() As String
            Get
                Return ResourceManager.GetString("invalidtemplatedirectorytitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invalidusernameorpassword() As String
            Get
                Return ResourceManager.GetString("invalidusernameorpassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property invisible() As String
            Get
                Return ResourceManager.GetString("invisible", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ioc() As String
            Get
                Return ResourceManager.GetString("ioc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property kagi() As String
            Get
                Return ResourceManager.GetString("kagi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keltnerchannels() As String
            Get
                Return ResourceManager.GetString("keltnerchannels", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keyboardtradeheader1() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keyboardtradeheader2() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keyboardtradeheader3() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader3", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keyboardtradeinstructions() As String
            Get
                Return ResourceManager.GetString("keyboardtradeinstructions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keyboardtradewarning() As String
            Get
                Return ResourceManager.GetString("keyboardtradewarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property keys() As String
            Get
                Return ResourceManager.GetString("keys", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property l() As String
            Get
                Return ResourceManager.GetString("l", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property languageselect() As String
            Get
                Return ResourceManager.GetString("languageselect", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property large() As String
            Get
                Return ResourceManager.GetString("large", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lastlogon() As String
            Get
                Return ResourceManager.GetString("lastlogon", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lastpage() As String
            Get
                Return ResourceManager.GetString("lastpage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property layoutchanged() As String
            Get
                Return ResourceManager.GetString("layoutchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutExists() As String
            Get
                Return ResourceManager.GetString("LayoutExists", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutLoadFailed() As String
            Get
                Return ResourceManager.GetString("LayoutLoadFailed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property layoutmenu() As String
            Get
                Return ResourceManager.GetString("layoutmenu", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblblotterbackgroundeven() As String
            Get
                Return ResourceManager.GetString("lblblotterbackgroundeven", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblblotterbackgroundodd() As String
            Get
                Return ResourceManager.GetString("lblblotterbackgroundodd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblblotterevenforeground() As String
            Get
                Return ResourceManager.GetString("lblblotterevenforeground", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblblotteroddforeground() As String
            Get
                Return ResourceManager.GetString("lblblotteroddforeground", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblblotterselectedbackground() As String
            Get
                Return ResourceManager.GetString("lblblotterselectedbackground", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblchangeto() As String
            Get
                Return ResourceManager.GetString("lblchangeto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblchartuptickcolor() As String
            Get
                Return ResourceManager.GetString("lblchartuptickcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lbldefaultamount() As String
            Get
                Return ResourceManager.GetString("lbldefaultamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblnote() As String
            Get
                Return ResourceManager.GetString("lblnote", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblnotetext() As String
            Get
                Return ResourceManager.GetString("lblnotetext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblpanelstyle() As String
            Get
                Return ResourceManager.GetString("lblpanelstyle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lblversion() As String
            Get
                Return ResourceManager.GetString("lblversion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property leverage() As String
            Get
                Return ResourceManager.GetString("leverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property limit() As String
            Get
                Return ResourceManager.GetString("limit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property limitrate() As String
            Get
                Return ResourceManager.GetString("limitrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property limitwithdiscretion() As String
            Get
                Return ResourceManager.GetString("limitwithdiscretion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property line() As String
            Get
                Return ResourceManager.GetString("line", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linear() As String
            Get
                Return ResourceManager.GetString("linear", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionchannel() As String
            Get
                Return ResourceManager.GetString("linearregressionchannel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionforecast() As String
            Get
                Return ResourceManager.GetString("linearregressionforecast", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionintercept() As String
            Get
                Return ResourceManager.GetString("linearregressionintercept", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionreversal() As String
            Get
                Return ResourceManager.GetString("linearregressionreversal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionrsquared() As String
            Get
                Return ResourceManager.GetString("linearregressionrsquared", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionslope() As String
            Get
                Return ResourceManager.GetString("linearregressionslope", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressiontrend() As String
            Get
                Return ResourceManager.GetString("linearregressiontrend", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linearregressionvar() As String
            Get
                Return ResourceManager.GetString("linearregressionvar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lineartrendchannel100() As String
            Get
                Return ResourceManager.GetString("lineartrendchannel100", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lineartrendchannel50() As String
            Get
                Return ResourceManager.GetString("lineartrendchannel50", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linebreak() As String
            Get
                Return ResourceManager.GetString("linebreak", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property linestudiestooltip() As String
            Get
                Return ResourceManager.GetString("linestudiestooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property liquidate() As String
            Get
                Return ResourceManager.GetString("liquidate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property liquidatefooter() As String
            Get
                Return ResourceManager.GetString("liquidatefooter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property liquidateOnly() As String
            Get
                Return ResourceManager.GetString("liquidateOnly", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loadingchart() As String
            Get
                Return ResourceManager.GetString("loadingchart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loadtemplatetooltip() As String
            Get
                Return ResourceManager.GetString("loadtemplatetooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property localtime() As String
            Get
                Return ResourceManager.GetString("localtime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property location() As String
            Get
                Return ResourceManager.GetString("location", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lockitem() As String
            Get
                Return ResourceManager.GetString("lockitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logfilehuge() As String
            Get
                Return ResourceManager.GetString("logfilehuge", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logfilehuge2() As String
            Get
                Return ResourceManager.GetString("logfilehuge2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loggedin() As String
            Get
                Return ResourceManager.GetString("loggedin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loggedout() As String
            Get
                Return ResourceManager.GetString("loggedout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loginerror() As String
            Get
                Return ResourceManager.GetString("loginerror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loginrequest() As String
            Get
                Return ResourceManager.GetString("loginrequest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logoff() As String
            Get
                Return ResourceManager.GetString("logoff", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logon() As String
            Get
                Return ResourceManager.GetString("logon", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logosupperr() As String
            Get
                Return ResourceManager.GetString("logosupperr", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logoutrequest() As String
            Get
                Return ResourceManager.GetString("logoutrequest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property logviewer() As String
            Get
                Return ResourceManager.GetString("logviewer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property longposition() As String
            Get
                Return ResourceManager.GetString("longposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property loss() As String
            Get
                Return ResourceManager.GetString("loss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lostwebservice() As String
            Get
                Return ResourceManager.GetString("lostwebservice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lots() As String
            Get
                Return ResourceManager.GetString("lots", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property low() As String
            Get
                Return ResourceManager.GetString("low", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property lowtooltip() As String
            Get
                Return ResourceManager.GetString("lowtooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property macd() As String
            Get
                Return ResourceManager.GetString("macd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property macdhistogram() As String
            Get
                Return ResourceManager.GetString("macdhistogram", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property macdsimple() As String
            Get
                Return ResourceManager.GetString("macdsimple", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property managestocksymbols() As String
            Get
                Return ResourceManager.GetString("managestocksymbols", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property manually() As String
            Get
                Return ResourceManager.GetString("manually", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginalert() As String
            Get
                Return ResourceManager.GetString("marginalert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginerrortitle() As String
            Get
                Return ResourceManager.GetString("marginerrortitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property margingroupupdated() As String
            Get
                Return ResourceManager.GetString("margingroupupdated", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginloginerror() As String
            Get
                Return ResourceManager.GetString("marginloginerror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginratio() As String
            Get
                Return ResourceManager.GetString("marginratio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginrequirement() As String
            Get
                Return ResourceManager.GetString("marginrequirement", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginstatusheader() As String
            Get
                Return ResourceManager.GetString("marginstatusheader", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marginused() As String
            Get
                Return ResourceManager.GetString("marginused", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property market() As String
            Get
                Return ResourceManager.GetString("market", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectduplicateid() As String
            Get
                Return ResourceManager.GetString("marketdatarejectduplicateid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectpermissions() As String
            Get
                Return ResourceManager.GetString("marketdatarejectpermissions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectsubscribe() As String
            Get
                Return ResourceManager.GetString("marketdatarejectsubscribe", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunknownsymbol() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunknownsymbol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedaggregatedbook() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedaggregatedbook", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedmarketdepth() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedmarketdepth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedmdentrytype() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedmdentrytype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedmdimplicitdelete() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedmdimplicitdelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedmdupdatetype() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedmdupdatetype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedscope() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedscope", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedsessionid() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedsessionid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedsettleflag() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedsettleflag", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketdatarejectunsupportedsubscriptiontype() As String
            Get
                Return ResourceManager.GetString("marketdatarejectunsupportedsubscriptiontype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketorderwarning() As String
            Get
                Return ResourceManager.GetString("marketorderwarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketRate() As String
            Get
                Return ResourceManager.GetString("marketRate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketslippage() As String
            Get
                Return ResourceManager.GetString("marketslippage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property marketslippagewarningoneclick() As String
            Get
                Return ResourceManager.GetString("marketslippagewarningoneclick", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property massindex() As String
            Get
                Return ResourceManager.GetString("massindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property massorder() As String
            Get
                Return ResourceManager.GetString("massorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property massorderaccepted() As String
            Get
                Return ResourceManager.GetString("massorderaccepted", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property massorderreject() As String
            Get
                Return ResourceManager.GetString("massorderreject", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property master() As String
            Get
                Return ResourceManager.GetString("master", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property medianprice() As String
            Get
                Return ResourceManager.GetString("medianprice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property medium() As String
            Get
                Return ResourceManager.GetString("medium", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mesa() As String
            Get
                Return ResourceManager.GetString("mesa", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property messagecol() As String
            Get
                Return ResourceManager.GetString("messagecol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property million() As String
            Get
                Return ResourceManager.GetString("million", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property milliseconds() As String
            Get
                Return ResourceManager.GetString("milliseconds", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property minimumversionrequired() As String
            Get
                Return ResourceManager.GetString("minimumversionrequired", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property minute() As String
            Get
                Return ResourceManager.GetString("minute", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property minutes() As String
            Get
                Return ResourceManager.GetString("minutes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mmclientpositionreport() As String
            Get
                Return ResourceManager.GetString("mmclientpositionreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mmcommission() As String
            Get
                Return ResourceManager.GetString("mmcommission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mmcommissionreport() As String
            Get
                Return ResourceManager.GetString("mmcommissionreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MMtemplate() As String
            Get
                Return ResourceManager.GetString("MMtemplate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mmtradesummaryreport() As String
            Get
                Return ResourceManager.GetString("mmtradesummaryreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property modify() As String
            Get
                Return ResourceManager.GetString("modify", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property modifyalert() As String
            Get
                Return ResourceManager.GetString("modifyalert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property modifyorder() As String
            Get
                Return ResourceManager.GetString("modifyorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property modifytrade() As String
            Get
                Return ResourceManager.GetString("modifytrade", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property momentum() As String
            Get
                Return ResourceManager.GetString("momentum", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property momentumoscillator() As String
            Get
                Return ResourceManager.GetString("momentumoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mondaythroughthursday() As String
            Get
                Return ResourceManager.GetString("mondaythroughthursday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property moneyflowindex() As String
            Get
                Return ResourceManager.GetString("moneyflowindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property moneymanager() As String
            Get
                Return ResourceManager.GetString("moneymanager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property more() As String
            Get
                Return ResourceManager.GetString("more", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property move() As String
            Get
                Return ResourceManager.GetString("move", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property moveinfotooltip() As String
            Get
                Return ResourceManager.GetString("moveinfotooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property movingaverageenvelope() As String
            Get
                Return ResourceManager.GetString("movingaverageenvelope", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property mylayoutitem() As String
            Get
                Return ResourceManager.GetString("mylayoutitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property na() As String
            Get
                Return ResourceManager.GetString("na", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property negativelimitrate() As String
            Get
                Return ResourceManager.GetString("negativelimitrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property negativevolumeindex() As String
            Get
                Return ResourceManager.GetString("negativevolumeindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newchart() As String
            Get
                Return ResourceManager.GetString("newchart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newerversion() As String
            Get
                Return ResourceManager.GetString("newerversion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newlammGroup() As String
            Get
                Return ResourceManager.GetString("newlammGroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newLimitRate() As String
            Get
                Return ResourceManager.GetString("newLimitRate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newpammgroup() As String
            Get
                Return ResourceManager.GetString("newpammgroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newpassword() As String
            Get
                Return ResourceManager.GetString("newpassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property news() As String
            Get
                Return ResourceManager.GetString("news", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newsheadlines() As String
            Get
                Return ResourceManager.GetString("newsheadlines", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newsstory() As String
            Get
                Return ResourceManager.GetString("newsstory", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property newstoprate() As String
            Get
                Return ResourceManager.GetString("newstoprate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nextpage() As String
            Get
                Return ResourceManager.GetString("nextpage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nexttxt() As String
            Get
                Return ResourceManager.GetString("nexttxt", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property no() As String
            Get
                Return ResourceManager.GetString("no", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property noaction() As String
            Get
                Return ResourceManager.GetString("noaction", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property noconfirmentered() As String
            Get
                Return ResourceManager.GetString("noconfirmentered", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nomargin() As String
            Get
                Return ResourceManager.GetString("nomargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nopasswordentered() As String
            Get
                Return ResourceManager.GetString("nopasswordentered", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nopricinginfo() As String
            Get
                Return ResourceManager.GetString("nopricinginfo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property norate() As String
            Get
                Return ResourceManager.GetString("norate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property norateoneclick() As String
            Get
                Return ResourceManager.GetString("norateoneclick", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property notconnected() As String
            Get
                Return ResourceManager.GetString("notconnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property notificationdisclaimer() As String
            Get
                Return ResourceManager.GetString("notificationdisclaimer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property notifications() As String
            Get
                Return ResourceManager.GetString("notifications", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property notify() As String
            Get
                Return ResourceManager.GetString("notify", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property notifymefor() As String
            Get
                Return ResourceManager.GetString("notifymefor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NoValue() As String
            Get
                Return ResourceManager.GetString("NoValue", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property numerickeys() As String
            Get
                Return ResourceManager.GetString("numerickeys", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nzdchf() As String
            Get
                Return ResourceManager.GetString("nzdchf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nzdjpy() As String
            Get
                Return ResourceManager.GetString("nzdjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property nzdusd() As String
            Get
                Return ResourceManager.GetString("nzdusd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oco() As String
            Get
                Return ResourceManager.GetString("oco", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ocoexplain() As String
            Get
                Return ResourceManager.GetString("ocoexplain", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ocolimit() As String
            Get
                Return ResourceManager.GetString("ocolimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ocostoplimit() As String
            Get
                Return ResourceManager.GetString("ocostoplimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ocostoploss() As String
            Get
                Return ResourceManager.GetString("ocostoploss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property offer() As String
            Get
                Return ResourceManager.GetString("offer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property office2003() As String
            Get
                Return ResourceManager.GetString("office2003", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property office2007() As String
            Get
                Return ResourceManager.GetString("office2007", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property officexp() As String
            Get
                Return ResourceManager.GetString("officexp", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ohlc() As String
            Get
                Return ResourceManager.GetString("ohlc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ok() As String
            Get
                Return ResourceManager.GetString("ok", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property okfooter() As String
            Get
                Return ResourceManager.GetString("okfooter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oldLimitRate() As String
            Get
                Return ResourceManager.GetString("oldLimitRate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oldnewpasswordsame() As String
            Get
                Return ResourceManager.GetString("oldnewpasswordsame", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oldpassword() As String
            Get
                Return ResourceManager.GetString("oldpassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oldstoprate() As String
            Get
                Return ResourceManager.GetString("oldstoprate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property onbalancevolume() As String
            Get
                Return ResourceManager.GetString("onbalancevolume", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property onbehalfof() As String
            Get
                Return ResourceManager.GetString("onbehalfof", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oneclickenabledclosedtext() As String
            Get
                Return ResourceManager.GetString("oneclickenabledclosedtext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oneclickenabledclosedtextSH() As String
            Get
                Return ResourceManager.GetString("oneclickenabledclosedtextSH", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oneclickenabledmessage() As String
            Get
                Return ResourceManager.GetString("oneclickenabledmessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oneclickenabledtitle() As String
            Get
                Return ResourceManager.GetString("oneclickenabledtitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oneclickexecution() As String
            Get
                Return ResourceManager.GetString("oneclickexecution", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property open() As String
            Get
                Return ResourceManager.GetString("open", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property openclose() As String
            Get
                Return ResourceManager.GetString("openclose", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property opening() As String
            Get
                Return ResourceManager.GetString("opening", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property openorderstatus() As String
            Get
                Return ResourceManager.GetString("openorderstatus", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property openorderstitle() As String
            Get
                Return ResourceManager.GetString("openorderstitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property openorderswarning() As String
            Get
                Return ResourceManager.GetString("openorderswarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property order_already_pending_cancel() As String
            Get
                Return ResourceManager.GetString("order_already_pending_cancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property order1() As String
            Get
                Return ResourceManager.GetString("order1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property order2() As String
            Get
                Return ResourceManager.GetString("order2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderalreadyexists2() As String
            Get
                Return ResourceManager.GetString("orderalreadyexists2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordercancelled() As String
            Get
                Return ResourceManager.GetString("ordercancelled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordercancelrejected() As String
            Get
                Return ResourceManager.GetString("ordercancelrejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordercancelreplacerejected() As String
            Get
                Return ResourceManager.GetString("ordercancelreplacerejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderexpired() As String
            Get
                Return ResourceManager.GetString("orderexpired", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderfilled() As String
            Get
                Return ResourceManager.GetString("orderfilled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderformdefault() As String
            Get
                Return ResourceManager.GetString("orderformdefault", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderhistoryreport() As String
            Get
                Return ResourceManager.GetString("orderhistoryreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orderid() As String
            Get
                Return ResourceManager.GetString("orderid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordernolongerexists() As String
            Get
                Return ResourceManager.GetString("ordernolongerexists", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordernotplaced() As String
            Get
                Return ResourceManager.GetString("ordernotplaced", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orders() As String
            Get
                Return ResourceManager.GetString("orders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordersize() As String
            Get
                Return ResourceManager.GetString("ordersize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ordertype() As String
            Get
                Return ResourceManager.GetString("ordertype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property orop() As String
            Get
                Return ResourceManager.GetString("orop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property oscillators() As String
            Get
                Return ResourceManager.GetString("oscillators", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ounces() As String
            Get
                Return ResourceManager.GetString("ounces", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pagesetup() As String
            Get
                Return ResourceManager.GetString("pagesetup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pagewidth() As String
            Get
                Return ResourceManager.GetString("pagewidth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property panelcharts() As String
            Get
                Return ResourceManager.GetString("panelcharts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property parabolicsar() As String
            Get
                Return ResourceManager.GetString("parabolicsar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property partialfill() As String
            Get
                Return ResourceManager.GetString("partialfill", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property partialfilledorders() As String
            Get
                Return ResourceManager.GetString("partialfilledorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property partialfillsdisabled() As String
            Get
                Return ResourceManager.GetString("partialfillsdisabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property partialfillsenabled() As String
            Get
                Return ResourceManager.GetString("partialfillsenabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property partiallyfilledcantreplace() As String
            Get
                Return ResourceManager.GetString("partiallyfilledcantreplace", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property password() As String
            Get
                Return ResourceManager.GetString("password", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordchangesuccess() As String
            Get
                Return ResourceManager.GetString("passwordchangesuccess", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordexpired() As String
            Get
                Return ResourceManager.GetString("passwordexpired", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordmismatch() As String
            Get
                Return ResourceManager.GetString("passwordmismatch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordsameasuser() As String
            Get
                Return ResourceManager.GetString("passwordsameasuser", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordssensitive() As String
            Get
                Return ResourceManager.GetString("passwordssensitive", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property passwordwarning() As String
            Get
                Return ResourceManager.GetString("passwordwarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pendingcancel() As String
            Get
                Return ResourceManager.GetString("pendingcancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pendingnew() As String
            Get
                Return ResourceManager.GetString("pendingnew", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property percent() As String
            Get
                Return ResourceManager.GetString("percent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property percentofbalance() As String
            Get
                Return ResourceManager.GetString("percentofbalance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property performanceindex() As String
            Get
                Return ResourceManager.GetString("performanceindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property period() As String
            Get
                Return ResourceManager.GetString("period", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property phone() As String
            Get
                Return ResourceManager.GetString("phone", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pitchfork() As String
            Get
                Return ResourceManager.GetString("pitchfork", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pivotpoints() As String
            Get
                Return ResourceManager.GetString("pivotpoints", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property placeorder() As String
            Get
                Return ResourceManager.GetString("placeorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property plaintext() As String
            Get
                Return ResourceManager.GetString("plaintext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pleaseretry() As String
            Get
                Return ResourceManager.GetString("pleaseretry", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pleasewait() As String
            Get
                Return ResourceManager.GetString("pleasewait", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pointer16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pointer16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property pointfigure() As String
            Get
                Return ResourceManager.GetString("pointfigure", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property popup() As String
            Get
                Return ResourceManager.GetString("popup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property port() As String
            Get
                Return ResourceManager.GetString("port", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property position() As String
            Get
                Return ResourceManager.GetString("position", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positionid() As String
            Get
                Return ResourceManager.GetString("positionid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positionIsAlreadyClosed() As String
            Get
                Return ResourceManager.GetString("positionIsAlreadyClosed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positiontype() As String
            Get
                Return ResourceManager.GetString("positiontype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positionVwap() As String
            Get
                Return ResourceManager.GetString("positionVwap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positionwarnings() As String
            Get
                Return ResourceManager.GetString("positionwarnings", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property positivevolumeindex() As String
            Get
                Return ResourceManager.GetString("positivevolumeindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property preferencesitem() As String
            Get
                Return ResourceManager.GetString("preferencesitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property preparingreport() As String
            Get
                Return ResourceManager.GetString("preparingreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property previouspage() As String
            Get
                Return ResourceManager.GetString("previouspage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property priceactionindicator() As String
            Get
                Return ResourceManager.GetString("priceactionindicator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pricealert() As String
            Get
                Return ResourceManager.GetString("pricealert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pricealertforthisccy() As String
            Get
                Return ResourceManager.GetString("pricealertforthisccy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property priceoscillator() As String
            Get
                Return ResourceManager.GetString("priceoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property priceroc() As String
            Get
                Return ResourceManager.GetString("priceroc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property pricevolumetrend() As String
            Get
                Return ResourceManager.GetString("pricevolumetrend", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property primenumberbands() As String
            Get
                Return ResourceManager.GetString("primenumberbands", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property primenumberoscillator() As String
            Get
                Return ResourceManager.GetString("primenumberoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property print() As String
            Get
                Return ResourceManager.GetString("print", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property printer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property printer16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property printer24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property printlayout() As String
            Get
                Return ResourceManager.GetString("printlayout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property printordertitle() As String
            Get
                Return ResourceManager.GetString("printordertitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property production() As String
            Get
                Return ResourceManager.GetString("production", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property profit() As String
            Get
                Return ResourceManager.GetString("profit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property profit_and_loss() As String
            Get
                Return ResourceManager.GetString("profit_and_loss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property profitlossbackground() As String
            Get
                Return ResourceManager.GetString("profitlossbackground", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorder() As String
            Get
                Return ResourceManager.GetString("protectorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectordercomparisonmetric() As String
            Get
                Return ResourceManager.GetString("protectordercomparisonmetric", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorderdesc() As String
            Get
                Return ResourceManager.GetString("protectorderdesc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorderdescinvalid() As String
            Get
                Return ResourceManager.GetString("protectorderdescinvalid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorderdescstoploss() As String
            Get
                Return ResourceManager.GetString("protectorderdescstoploss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorderdesctakeprofit() As String
            Get
                Return ResourceManager.GetString("protectorderdesctakeprofit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectorderdesctrailingstop() As String
            Get
                Return ResourceManager.GetString("protectorderdesctrailingstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property protectordertext() As String
            Get
                Return ResourceManager.GetString("protectordertext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property proxyconfigerr() As String
            Get
                Return ResourceManager.GetString("proxyconfigerr", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property putfocusonaccountpanel() As String
            Get
                Return ResourceManager.GetString("putfocusonaccountpanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property putfocusondonepanel() As String
            Get
                Return ResourceManager.GetString("putfocusondonepanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property putfocusoninstrumentpanel() As String
            Get
                Return ResourceManager.GetString("putfocusoninstrumentpanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property putfocusonorderspanel() As String
            Get
                Return ResourceManager.GetString("putfocusonorderspanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property putfocusonpositionspanel() As String
            Get
                Return ResourceManager.GetString("putfocusonpositionspanel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property quadrantlines() As String
            Get
                Return ResourceManager.GetString("quadrantlines", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property quicktrade() As String
            Get
                Return ResourceManager.GetString("quicktrade", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property raffregression() As String
            Get
                Return ResourceManager.GetString("raffregression", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rainbowoscillator() As String
            Get
                Return ResourceManager.GetString("rainbowoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rate() As String
            Get
                Return ResourceManager.GetString("rate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rateLimitTab() As String
            Get
                Return ResourceManager.GetString("rateLimitTab", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property realized() As String
            Get
                Return ResourceManager.GetString("realized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property realizedbuyhome() As String
            Get
                Return ResourceManager.GetString("realizedbuyhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property realizedhome() As String
            Get
                Return ResourceManager.GetString("realizedhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property realizedpl() As String
            Get
                Return ResourceManager.GetString("realizedpl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property realizedsellhome() As String
            Get
                Return ResourceManager.GetString("realizedsellhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reason() As String
            Get
                Return ResourceManager.GetString("reason", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property receivedbalanceinfo() As String
            Get
                Return ResourceManager.GetString("receivedbalanceinfo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property recentlyused() As String
            Get
                Return ResourceManager.GetString("recentlyused", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reconnecting() As String
            Get
                Return ResourceManager.GetString("reconnecting", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rectangle() As String
            Get
                Return ResourceManager.GetString("rectangle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reduceinstrumentpanelsize() As String
            Get
                Return ResourceManager.GetString("reduceinstrumentpanelsize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reenablealert() As String
            Get
                Return ResourceManager.GetString("reenablealert", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property referencerate() As String
            Get
                Return ResourceManager.GetString("referencerate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property refresh() As String
            Get
                Return ResourceManager.GetString("refresh", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reject() As String
            Get
                Return ResourceManager.GetString("reject", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rejected() As String
            Get
                Return ResourceManager.GetString("rejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rejectedorder() As String
            Get
                Return ResourceManager.GetString("rejectedorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rejectedorders() As String
            Get
                Return ResourceManager.GetString("rejectedorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rejectmessage() As String
            Get
                Return ResourceManager.GetString("rejectmessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property relativestrengthindex() As String
            Get
                Return ResourceManager.GetString("relativestrengthindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property relativevolatilityindex() As String
            Get
                Return ResourceManager.GetString("relativevolatilityindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property removegroup() As String
            Get
                Return ResourceManager.GetString("removegroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property removenotification() As String
            Get
                Return ResourceManager.GetString("removenotification", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property removeuser() As String
            Get
                Return ResourceManager.GetString("removeuser", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property renko() As String
            Get
                Return ResourceManager.GetString("renko", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property replaced() As String
            Get
                Return ResourceManager.GetString("replaced", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property replacedbynewsession() As String
            Get
                Return ResourceManager.GetString("replacedbynewsession", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property replacerejected() As String
            Get
                Return ResourceManager.GetString("replacerejected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reportdata() As String
            Get
                Return ResourceManager.GetString("reportdata", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reportfrom() As String
            Get
                Return ResourceManager.GetString("reportfrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reports() As String
            Get
                Return ResourceManager.GetString("reports", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property repulse() As String
            Get
                Return ResourceManager.GetString("repulse", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property requestidcol() As String
            Get
                Return ResourceManager.GetString("requestidcol", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property requestingdata() As String
            Get
                Return ResourceManager.GetString("requestingdata", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property requiredmargin() As String
            Get
                Return ResourceManager.GetString("requiredmargin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property resetchartbtopresent() As String
            Get
                Return ResourceManager.GetString("resetchartbtopresent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property resistance() As String
            Get
                Return ResourceManager.GetString("resistance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property restoredefaults() As String
            Get
                Return ResourceManager.GetString("restoredefaults", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property reusedpassword() As String
            Get
                Return ResourceManager.GetString("reusedpassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rmi() As String
            Get
                Return ResourceManager.GetString("rmi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property roll() As String
            Get
                Return ResourceManager.GetString("roll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rollovercomplete() As String
            Get
                Return ResourceManager.GetString("rollovercomplete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property routedsessionclosed() As String
            Get
                Return ResourceManager.GetString("routedsessionclosed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property routeduserserror() As String
            Get
                Return ResourceManager.GetString("routeduserserror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property rsiclassic() As String
            Get
                Return ResourceManager.GetString("rsiclassic", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property runreport() As String
            Get
                Return ResourceManager.GetString("runreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveas() As String
            Get
                Return ResourceManager.GetString("saveas", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveasexcel() As String
            Get
                Return ResourceManager.GetString("saveasexcel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveasitem() As String
            Get
                Return ResourceManager.GetString("saveasitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveaspdf() As String
            Get
                Return ResourceManager.GetString("saveaspdf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveastext() As String
            Get
                Return ResourceManager.GetString("saveastext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveitem() As String
            Get
                Return ResourceManager.GetString("saveitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property savelayout() As String
            Get
                Return ResourceManager.GetString("savelayout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property saveordertitle() As String
            Get
                Return ResourceManager.GetString("saveordertitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property savetemplatetooltip() As String
            Get
                Return ResourceManager.GetString("savetemplatetooltip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property scrollleft() As String
            Get
                Return ResourceManager.GetString("scrollleft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property scrollright() As String
            Get
                Return ResourceManager.GetString("scrollright", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property searchtext() As String
            Get
                Return ResourceManager.GetString("searchtext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property seconds() As String
            Get
                Return ResourceManager.GetString("seconds", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property secondstoexpire() As String
            Get
                Return ResourceManager.GetString("secondstoexpire", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property securityinfo() As String
            Get
                Return ResourceManager.GetString("securityinfo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selectall() As String
            Get
                Return ResourceManager.GetString("selectall", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selected() As String
            Get
                Return ResourceManager.GetString("selected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sell() As String
            Get
                Return ResourceManager.GetString("sell", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellamount() As String
            Get
                Return ResourceManager.GetString("sellamount", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellat() As String
            Get
                Return ResourceManager.GetString("sellat", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selllimit() As String
            Get
                Return ResourceManager.GetString("selllimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellmarket() As String
            Get
                Return ResourceManager.GetString("sellmarket", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selloco() As String
            Get
                Return ResourceManager.GetString("selloco", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellout() As String
            Get
                Return ResourceManager.GetString("sellout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selloutfooter() As String
            Get
                Return ResourceManager.GetString("selloutfooter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellstop() As String
            Get
                Return ResourceManager.GetString("sellstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property selltrailingstop() As String
            Get
                Return ResourceManager.GetString("selltrailingstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellunrealized() As String
            Get
                Return ResourceManager.GetString("sellunrealized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellunrealizedhome() As String
            Get
                Return ResourceManager.GetString("sellunrealizedhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sellvwap() As String
            Get
                Return ResourceManager.GetString("sellvwap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sendtoemail() As String
            Get
                Return ResourceManager.GetString("sendtoemail", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sentorder() As String
            Get
                Return ResourceManager.GetString("sentorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property server() As String
            Get
                Return ResourceManager.GetString("server", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property servers() As String
            Get
                Return ResourceManager.GetString("servers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sessionclosing() As String
            Get
                Return ResourceManager.GetString("sessionclosing", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sessiontimedout() As String
            Get
                Return ResourceManager.GetString("sessiontimedout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property settimerange() As String
            Get
                Return ResourceManager.GetString("settimerange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property shapes() As String
            Get
                Return ResourceManager.GetString("shapes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property shortlongbackground() As String
            Get
                Return ResourceManager.GetString("shortlongbackground", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property shortposition() As String
            Get
                Return ResourceManager.GetString("shortposition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property show() As String
            Get
                Return ResourceManager.GetString("show", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property showbidoffer() As String
            Get
                Return ResourceManager.GetString("showbidoffer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property showchartfrom() As String
            Get
                Return ResourceManager.GetString("showchartfrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property showexecutions() As String
            Get
                Return ResourceManager.GetString("showexecutions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property showmarketdepth() As String
            Get
                Return ResourceManager.GetString("showmarketdepth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property showopenorders() As String
            Get
                Return ResourceManager.GetString("showopenorders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property side() As String
            Get
                Return ResourceManager.GetString("side", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property silver() As String
            Get
                Return ResourceManager.GetString("silver", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property simple() As String
            Get
                Return ResourceManager.GetString("simple", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property simplemovingaverage() As String
            Get
                Return ResourceManager.GetString("simplemovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property size() As String
            Get
                Return ResourceManager.GetString("size", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sliderule() As String
            Get
                Return ResourceManager.GetString("sliderule", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property slippage() As String
            Get
                Return ResourceManager.GetString("slippage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property slowstochastic() As String
            Get
                Return ResourceManager.GetString("slowstochastic", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property small() As String
            Get
                Return ResourceManager.GetString("small", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sold() As String
            Get
                Return ResourceManager.GetString("sold", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property solid() As String
            Get
                Return ResourceManager.GetString("solid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sortby() As String
            Get
                Return ResourceManager.GetString("sortby", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sound() As String
            Get
                Return ResourceManager.GetString("sound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property speedlines() As String
            Get
                Return ResourceManager.GetString("speedlines", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property spread() As String
            Get
                Return ResourceManager.GetString("spread", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property sptenor() As String
            Get
                Return ResourceManager.GetString("sptenor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property standarddeviation() As String
            Get
                Return ResourceManager.GetString("standarddeviation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property standarderrorchannel() As String
            Get
                Return ResourceManager.GetString("standarderrorchannel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property startdate() As String
            Get
                Return ResourceManager.GetString("startdate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property startdatetitle() As String
            Get
                Return ResourceManager.GetString("startdatetitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property startingapplication() As String
            Get
                Return ResourceManager.GetString("startingapplication", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property status() As String
            Get
                Return ResourceManager.GetString("status", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property statusnew() As String
            Get
                Return ResourceManager.GetString("statusnew", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property statusprefix() As String
            Get
                Return ResourceManager.GetString("statusprefix", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property statusprefixiftraded() As String
            Get
                Return ResourceManager.GetString("statusprefixiftraded", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stepchart() As String
            Get
                Return ResourceManager.GetString("stepchart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stochasticmomentumindex() As String
            Get
                Return ResourceManager.GetString("stochasticmomentumindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stochasticoscillator() As String
            Get
                Return ResourceManager.GetString("stochasticoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stochasticrsi() As String
            Get
                Return ResourceManager.GetString("stochasticrsi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stockinidicies() As String
            Get
                Return ResourceManager.GetString("stockinidicies", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stopandprofitinverted() As String
            Get
                Return ResourceManager.GetString("stopandprofitinverted", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoplimit() As String
            Get
                Return ResourceManager.GetString("stoplimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoplimitorderwarning() As String
            Get
                Return ResourceManager.GetString("stoplimitorderwarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoploss() As String
            Get
                Return ResourceManager.GetString("stoploss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoplossorderwarning() As String
            Get
                Return ResourceManager.GetString("stoplossorderwarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoplossprotectionrate() As String
            Get
                Return ResourceManager.GetString("stoplossprotectionrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoporder() As String
            Get
                Return ResourceManager.GetString("stoporder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoporderbuydesc() As String
            Get
                Return ResourceManager.GetString("stoporderbuydesc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoporderselldesc() As String
            Get
                Return ResourceManager.GetString("stoporderselldesc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stopped() As String
            Get
                Return ResourceManager.GetString("stopped", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoprate() As String
            Get
                Return ResourceManager.GetString("stoprate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoprendering() As String
            Get
                Return ResourceManager.GetString("stoprendering", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoptab() As String
            Get
                Return ResourceManager.GetString("stoptab", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property stoptext() As String
            Get
                Return ResourceManager.GetString("stoptext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property submittedtime() As String
            Get
                Return ResourceManager.GetString("submittedtime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property subscribing() As String
            Get
                Return ResourceManager.GetString("subscribing", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property summary() As String
            Get
                Return ResourceManager.GetString("summary", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property supertrend() As String
            Get
                Return ResourceManager.GetString("supertrend", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property suspended() As String
            Get
                Return ResourceManager.GetString("suspended", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property swingindex() As String
            Get
                Return ResourceManager.GetString("swingindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tabgeneral() As String
            Get
                Return ResourceManager.GetString("tabgeneral", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tablanguage() As String
            Get
                Return ResourceManager.GetString("tablanguage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property taborderforms() As String
            Get
                Return ResourceManager.GetString("taborderforms", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tabs() As String
            Get
                Return ResourceManager.GetString("tabs", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tabtext() As String
            Get
                Return ResourceManager.GetString("tabtext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takelosspips() As String
            Get
                Return ResourceManager.GetString("takelosspips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takeprofit() As String
            Get
                Return ResourceManager.GetString("takeprofit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takeprofitbuydesc() As String
            Get
                Return ResourceManager.GetString("takeprofitbuydesc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TakeProfitEqualsStopLossPrice() As String
            Get
                Return ResourceManager.GetString("TakeProfitEqualsStopLossPrice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takeprofitpips() As String
            Get
                Return ResourceManager.GetString("takeprofitpips", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takeprofitprotectionrate() As String
            Get
                Return ResourceManager.GetString("takeprofitprotectionrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property takeprofitselldesc() As String
            Get
                Return ResourceManager.GetString("takeprofitselldesc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tbpinstruments() As String
            Get
                Return ResourceManager.GetString("tbpinstruments", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tdrei() As String
            Get
                Return ResourceManager.GetString("tdrei", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property technicalanalysis() As String
            Get
                Return ResourceManager.GetString("technicalanalysis", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tema() As String
            Get
                Return ResourceManager.GetString("tema", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property template() As String
            Get
                Return ResourceManager.GetString("template", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tenortext() As String
            Get
                Return ResourceManager.GetString("tenortext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property termtohomerate() As String
            Get
                Return ResourceManager.GetString("termtohomerate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property textmarker() As String
            Get
                Return ResourceManager.GetString("textmarker", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property textnotfound() As String
            Get
                Return ResourceManager.GetString("textnotfound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property themes() As String
            Get
                Return ResourceManager.GetString("themes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property thenlegisgtc() As String
            Get
                Return ResourceManager.GetString("thenlegisgtc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property thousand() As String
            Get
                Return ResourceManager.GetString("thousand", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property threelinebreak() As String
            Get
                Return ResourceManager.GetString("threelinebreak", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tiletext() As String
            Get
                Return ResourceManager.GetString("tiletext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property time() As String
            Get
                Return ResourceManager.GetString("time", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property timeinterval() As String
            Get
                Return ResourceManager.GetString("timeinterval", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property timeseriesmovingaverage() As String
            Get
                Return ResourceManager.GetString("timeseriesmovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tironelevels() As String
            Get
                Return ResourceManager.GetString("tironelevels", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property titlebar() As String
            Get
                Return ResourceManager.GetString("titlebar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property titlebarleft() As String
            Get
                Return ResourceManager.GetString("titlebarleft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property titlebarselected() As String
            Get
                Return ResourceManager.GetString("titlebarselected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property token() As String
            Get
                Return ResourceManager.GetString("token", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property toolatetocancelbuddy() As String
            Get
                Return ResourceManager.GetString("toolatetocancelbuddy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property toolbars() As String
            Get
                Return ResourceManager.GetString("toolbars", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property toolsmenu() As String
            Get
                Return ResourceManager.GetString("toolsmenu", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property top_description() As String
            Get
                Return ResourceManager.GetString("top_description", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalallocation() As String
            Get
                Return ResourceManager.GetString("totalallocation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalallocationlots() As String
            Get
                Return ResourceManager.GetString("totalallocationlots", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalcommission() As String
            Get
                Return ResourceManager.GetString("totalcommission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totaldeposits() As String
            Get
                Return ResourceManager.GetString("totaldeposits", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalmarktomarketpl() As String
            Get
                Return ResourceManager.GetString("totalmarktomarketpl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalpages() As String
            Get
                Return ResourceManager.GetString("totalpages", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalrealizedpl() As String
            Get
                Return ResourceManager.GetString("totalrealizedpl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalrollinterest() As String
            Get
                Return ResourceManager.GetString("totalrollinterest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totalwithdrawals() As String
            Get
                Return ResourceManager.GetString("totalwithdrawals", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property totext() As String
            Get
                Return ResourceManager.GetString("totext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradedetailreport() As String
            Get
                Return ResourceManager.GetString("tradedetailreport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradehistory() As String
            Get
                Return ResourceManager.GetString("tradehistory", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradenotifcations() As String
            Get
                Return ResourceManager.GetString("tradenotifcations", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradenotificationsemaildisabled() As String
            Get
                Return ResourceManager.GetString("tradenotificationsemaildisabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradenotificationsentto() As String
            Get
                Return ResourceManager.GetString("tradenotificationsentto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradenotificationupdated() As String
            Get
                Return ResourceManager.GetString("tradenotificationupdated", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradestatus() As String
            Get
                Return ResourceManager.GetString("tradestatus", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradestatusheader() As String
            Get
                Return ResourceManager.GetString("tradestatusheader", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradesummaryfrom() As String
            Get
                Return ResourceManager.GetString("tradesummaryfrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradetime() As String
            Get
                Return ResourceManager.GetString("tradetime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradevolumeexceedederrormsg() As String
            Get
                Return ResourceManager.GetString("tradevolumeexceedederrormsg", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradevolumeindex() As String
            Get
                Return ResourceManager.GetString("tradevolumeindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property tradinglimitexceeded() As String
            Get
                Return ResourceManager.GetString("tradinglimitexceeded", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trailby() As String
            Get
                Return ResourceManager.GetString("trailby", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trailingstop() As String
            Get
                Return ResourceManager.GetString("trailingstop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property transactiondate() As String
            Get
                Return ResourceManager.GetString("transactiondate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property transactiontype() As String
            Get
                Return ResourceManager.GetString("transactiontype", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trend() As String
            Get
                Return ResourceManager.GetString("trend", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trendline() As String
            Get
                Return ResourceManager.GetString("trendline", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trendtriggerfactor() As String
            Get
                Return ResourceManager.GetString("trendtriggerfactor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triangle() As String
            Get
                Return ResourceManager.GetString("triangle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triangularmovingaverage() As String
            Get
                Return ResourceManager.GetString("triangularmovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trigger() As String
            Get
                Return ResourceManager.GetString("trigger", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triggerdate() As String
            Get
                Return ResourceManager.GetString("triggerdate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triggeron() As String
            Get
                Return ResourceManager.GetString("triggeron", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triggerrate() As String
            Get
                Return ResourceManager.GetString("triggerrate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property triggerside() As String
            Get
                Return ResourceManager.GetString("triggerside", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trimspaces() As String
            Get
                Return ResourceManager.GetString("trimspaces", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trix() As String
            Get
                Return ResourceManager.GetString("trix", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property trixsignal() As String
            Get
                Return ResourceManager.GetString("trixsignal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property truerange() As String
            Get
                Return ResourceManager.GetString("truerange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property truestrengthindex() As String
            Get
                Return ResourceManager.GetString("truestrengthindex", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property type() As String
            Get
                Return ResourceManager.GetString("type", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property typicalprice() As String
            Get
                Return ResourceManager.GetString("typicalprice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ultimateoscillator() As String
            Get
                Return ResourceManager.GetString("ultimateoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unabletochangepassword() As String
            Get
                Return ResourceManager.GetString("unabletochangepassword", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unabletoconnect() As String
            Get
                Return ResourceManager.GetString("unabletoconnect", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unableToLoadStackConf() As String
            Get
                Return ResourceManager.GetString("unableToLoadStackConf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property undo() As String
            Get
                Return ResourceManager.GetString("undo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unknownorder() As String
            Get
                Return ResourceManager.GetString("unknownorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealized() As String
            Get
                Return ResourceManager.GetString("unrealized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealizedhome() As String
            Get
                Return ResourceManager.GetString("unrealizedhome", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealizedhomepip() As String
            Get
                Return ResourceManager.GetString("unrealizedhomepip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealizedpl() As String
            Get
                Return ResourceManager.GetString("unrealizedpl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealizedprofit() As String
            Get
                Return ResourceManager.GetString("unrealizedprofit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property unrealizedprofitandloss() As String
            Get
                Return ResourceManager.GetString("unrealizedprofitandloss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property uparrow() As String
            Get
                Return ResourceManager.GetString("uparrow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property updatedtime() As String
            Get
                Return ResourceManager.GetString("updatedtime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property updateemailaddress() As String
            Get
                Return ResourceManager.GetString("updateemailaddress", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property updatingorder() As String
            Get
                Return ResourceManager.GetString("updatingorder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property uptickcolor() As String
            Get
                Return ResourceManager.GetString("uptickcolor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property upto() As String
            Get
                Return ResourceManager.GetString("upto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property url() As String
            Get
                Return ResourceManager.GetString("url", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property usdchf() As String
            Get
                Return ResourceManager.GetString("usdchf", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property usdjpy() As String
            Get
                Return ResourceManager.GetString("usdjpy", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property useproxyserver() As String
            Get
                Return ResourceManager.GetString("useproxyserver", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property user() As String
            Get
                Return ResourceManager.GetString("user", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property usercancelled() As String
            Get
                Return ResourceManager.GetString("usercancelled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property userid() As String
            Get
                Return ResourceManager.GetString("userid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property useridcolumn() As String
            Get
                Return ResourceManager.GetString("useridcolumn", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property username() As String
            Get
                Return ResourceManager.GetString("username", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property userresponsepasswordchanged() As String
            Get
                Return ResourceManager.GetString("userresponsepasswordchanged", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property userresponseusernotrecognized() As String
            Get
                Return ResourceManager.GetString("userresponseusernotrecognized", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property usetheme() As String
            Get
                Return ResourceManager.GetString("usetheme", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property value() As String
            Get
                Return ResourceManager.GetString("value", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property variablemovingaverage() As String
            Get
                Return ResourceManager.GetString("variablemovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property versionstatusmessage() As String
            Get
                Return ResourceManager.GetString("versionstatusmessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vertical() As String
            Get
                Return ResourceManager.GetString("vertical", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property verticalhorizontalfilter() As String
            Get
                Return ResourceManager.GetString("verticalhorizontalfilter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property verticalline() As String
            Get
                Return ResourceManager.GetString("verticalline", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vidyamovingaverage() As String
            Get
                Return ResourceManager.GetString("vidyamovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property view() As String
            Get
                Return ResourceManager.GetString("view", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property viewfrom() As String
            Get
                Return ResourceManager.GetString("viewfrom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property viewto() As String
            Get
                Return ResourceManager.GetString("viewto", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vikinghelpmenuitem() As String
            Get
                Return ResourceManager.GetString("vikinghelpmenuitem", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vikingtrader() As String
            Get
                Return ResourceManager.GetString("vikingtrader", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property volatility() As String
            Get
                Return ResourceManager.GetString("volatility", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property volumeoscillator() As String
            Get
                Return ResourceManager.GetString("volumeoscillator", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property volumeroc() As String
            Get
                Return ResourceManager.GetString("volumeroc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vs() As String
            Get
                Return ResourceManager.GetString("vs", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property vs2005style() As String
            Get
                Return ResourceManager.GetString("vs2005style", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property warningprofitloss() As String
            Get
                Return ResourceManager.GetString("warningprofitloss", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property webservice() As String
            Get
                Return ResourceManager.GetString("webservice", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property webserviceerr() As String
            Get
                Return ResourceManager.GetString("webserviceerr", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property weekly() As String
            Get
                Return ResourceManager.GetString("weekly", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property weightedclose() As String
            Get
                Return ResourceManager.GetString("weightedclose", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property weightedmovingaverage() As String
            Get
                Return ResourceManager.GetString("weightedmovingaverage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property welleswildersmoothing() As String
            Get
                Return ResourceManager.GetString("welleswildersmoothing", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property wholepage() As String
            Get
                Return ResourceManager.GetString("wholepage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property wildersvolatility() As String
            Get
                Return ResourceManager.GetString("wildersvolatility", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property williams() As String
            Get
                Return ResourceManager.GetString("williams", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property williamsaccumulationdistribution() As String
            Get
                Return ResourceManager.GetString("williamsaccumulationdistribution", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property willoccur() As String
            Get
                Return ResourceManager.GetString("willoccur", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property windowframe() As String
            Get
                Return ResourceManager.GetString("windowframe", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property withdrawal() As String
            Get
                Return ResourceManager.GetString("withdrawal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property xaxistimeinterval() As String
            Get
                Return ResourceManager.GetString("xaxistimeinterval", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property yes() As String
            Get
                Return ResourceManager.GetString("yes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zigzagdollar() As String
            Get
                Return ResourceManager.GetString("zigzagdollar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zigzagpercent() As String
            Get
                Return ResourceManager.GetString("zigzagpercent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zoom() As String
            Get
                Return ResourceManager.GetString("zoom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zoom_in16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_in16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property zoom_out16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_out16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property zoomin() As String
            Get
                Return ResourceManager.GetString("zoomin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zoomout() As String
            Get
                Return ResourceManager.GetString("zoomout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property zoomtool() As String
            Get
                Return ResourceManager.GetString("zoomtool", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
