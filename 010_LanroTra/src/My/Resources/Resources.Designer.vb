Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanroTra.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        Friend ReadOnly Property _14X14_charts() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_14X14_charts", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property _14X14_horizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_14X14_horizontal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property _14X14_tab_chart() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_14X14_tab_chart", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property _14X14_vertical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_14X14_vertical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property aboutitem() As String
            Get
                Return ResourceManager.GetString("aboutitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accepted() As String
            Get
                Return ResourceManager.GetString("accepted", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property account() As String
            Get
                Return ResourceManager.GetString("account", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountdisabled() As String
            Get
                Return ResourceManager.GetString("accountdisabled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountequityreport() As String
            Get
                Return ResourceManager.GetString("accountequityreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountinformation() As String
            Get
                Return ResourceManager.GetString("accountinformation", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountinformationreport() As String
            Get
                Return ResourceManager.GetString("accountinformationreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountjournals() As String
            Get
                Return ResourceManager.GetString("accountjournals", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountpositions() As String
            Get
                Return ResourceManager.GetString("accountpositions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property accountsummary() As String
            Get
                Return ResourceManager.GetString("accountsummary", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property action() As String
            Get
                Return ResourceManager.GetString("action", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property activitylog() As String
            Get
                Return ResourceManager.GetString("activitylog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property address() As String
            Get
                Return ResourceManager.GetString("address", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property adjustment() As String
            Get
                Return ResourceManager.GetString("adjustment", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property alertmanager() As String
            Get
                Return ResourceManager.GetString("alertmanager", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property alerts() As String
            Get
                Return ResourceManager.GetString("alerts", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AllocationDefaultGroup() As String
            Get
                Return ResourceManager.GetString("AllocationDefaultGroup", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AllocationGroup1() As String
            Get
                Return ResourceManager.GetString("AllocationGroup1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AllocationGroup2() As String
            Get
                Return ResourceManager.GetString("AllocationGroup2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AllocationGroup3() As String
            Get
                Return ResourceManager.GetString("AllocationGroup3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property americas() As String
            Get
                Return ResourceManager.GetString("americas", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property amount() As String
            Get
                Return ResourceManager.GetString("amount", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property appearance() As String
            Get
                Return ResourceManager.GetString("appearance", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property application() As String
            Get
                Return ResourceManager.GetString("application", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property applicationlog() As String
            Get
                Return ResourceManager.GetString("applicationlog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property apply() As String
            Get
                Return ResourceManager.GetString("apply", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property arrangehorizontaltext() As String
            Get
                Return ResourceManager.GetString("arrangehorizontaltext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property arrangeverticaltext() As String
            Get
                Return ResourceManager.GetString("arrangeverticaltext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property asia() As String
            Get
                Return ResourceManager.GetString("asia", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property auditlog() As String
            Get
                Return ResourceManager.GetString("auditlog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property automaticallyclosenotify() As String
            Get
                Return ResourceManager.GetString("automaticallyclosenotify", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property availablefortrading() As String
            Get
                Return ResourceManager.GetString("availablefortrading", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property averagerate() As String
            Get
                Return ResourceManager.GetString("averagerate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property backgroundcolor() As String
            Get
                Return ResourceManager.GetString("backgroundcolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property backgroundcolor2() As String
            Get
                Return ResourceManager.GetString("backgroundcolor2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property basecurrency() As String
            Get
                Return ResourceManager.GetString("basecurrency", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property beginningbalance() As String
            Get
                Return ResourceManager.GetString("beginningbalance", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property beginningequity() As String
            Get
                Return ResourceManager.GetString("beginningequity", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property beta() As String
            Get
                Return ResourceManager.GetString("beta", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property bid() As String
            Get
                Return ResourceManager.GetString("bid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property blotter() As String
            Get
                Return ResourceManager.GetString("blotter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property bordercolor() As String
            Get
                Return ResourceManager.GetString("bordercolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property btngetmoredata() As String
            Get
                Return ResourceManager.GetString("btngetmoredata", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buy() As String
            Get
                Return ResourceManager.GetString("buy", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buylimit() As String
            Get
                Return ResourceManager.GetString("buylimit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buymarket() As String
            Get
                Return ResourceManager.GetString("buymarket", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buyoco() As String
            Get
                Return ResourceManager.GetString("buyoco", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buysell() As String
            Get
                Return ResourceManager.GetString("buysell", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buystop() As String
            Get
                Return ResourceManager.GetString("buystop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property buytrailingstop() As String
            Get
                Return ResourceManager.GetString("buytrailingstop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cancel() As String
            Get
                Return ResourceManager.GetString("cancel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cancelled() As String
            Get
                Return ResourceManager.GetString("cancelled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cancelledorders() As String
            Get
                Return ResourceManager.GetString("cancelledorders", resourceCulture)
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
        Friend ReadOnly Property capslockon() As String
            Get
                Return ResourceManager.GetString("capslockon", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cashinterest() As String
            Get
                Return ResourceManager.GetString("cashinterest", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property change() As String
            Get
                Return ResourceManager.GetString("change", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property changepassword() As String
            Get
                Return ResourceManager.GetString("changepassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property chart() As String
            Get
                Return ResourceManager.GetString("chart", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property charting() As String
            Get
                Return ResourceManager.GetString("charting", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property chartstyle() As String
            Get
                Return ResourceManager.GetString("chartstyle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property clearactivitylog() As String
            Get
                Return ResourceManager.GetString("clearactivitylog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property clearapplicationlog() As String
            Get
                Return ResourceManager.GetString("clearapplicationlog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cleardisplayatrollover() As String
            Get
                Return ResourceManager.GetString("cleardisplayatrollover", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property clientpositionreport() As String
            Get
                Return ResourceManager.GetString("clientpositionreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property close() As String
            Get
                Return ResourceManager.GetString("close", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeafter() As String
            Get
                Return ResourceManager.GetString("closeafter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeallpositions() As String
            Get
                Return ResourceManager.GetString("closeallpositions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closealluserspositions() As String
            Get
                Return ResourceManager.GetString("closealluserspositions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closedpositions() As String
            Get
                Return ResourceManager.GetString("closedpositions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeForm() As String
            Get
                Return ResourceManager.GetString("closeForm", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeopen() As String
            Get
                Return ResourceManager.GetString("closeopen", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeposition() As String
            Get
                Return ResourceManager.GetString("closeposition", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closing() As String
            Get
                Return ResourceManager.GetString("closing", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property commission() As String
            Get
                Return ResourceManager.GetString("commission", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property commissionreport() As String
            Get
                Return ResourceManager.GetString("commissionreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property configureproxyserver() As String
            Get
                Return ResourceManager.GetString("configureproxyserver", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property confirmdeletemsg() As String
            Get
                Return ResourceManager.GetString("confirmdeletemsg", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property confirmdeletetitle() As String
            Get
                Return ResourceManager.GetString("confirmdeletetitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property confirmnewpassword() As String
            Get
                Return ResourceManager.GetString("confirmnewpassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property connect() As String
            Get
                Return ResourceManager.GetString("connect", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property connection() As String
            Get
                Return ResourceManager.GetString("connection", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property connectionlost() As String
            Get
                Return ResourceManager.GetString("connectionlost", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property connectivityerror() As String
            Get
                Return ResourceManager.GetString("connectivityerror", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property copy() As String
            Get
                Return ResourceManager.GetString("copy", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property credentials() As String
            Get
                Return ResourceManager.GetString("credentials", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property currencies() As String
            Get
                Return ResourceManager.GetString("currencies", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property currencypair() As String
            Get
                Return ResourceManager.GetString("currencypair", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property currentpage() As String
            Get
                Return ResourceManager.GetString("currentpage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property currenttheme() As String
            Get
                Return ResourceManager.GetString("currenttheme", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property cursortype() As String
            Get
                Return ResourceManager.GetString("cursortype", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property customeraccountid() As String
            Get
                Return ResourceManager.GetString("customeraccountid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property customername() As String
            Get
                Return ResourceManager.GetString("customername", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property customerstatement() As String
            Get
                Return ResourceManager.GetString("customerstatement", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property customerstatementheader() As String
            Get
                Return ResourceManager.GetString("customerstatementheader", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property datafrom() As String
            Get
                Return ResourceManager.GetString("datafrom", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property datetimecol() As String
            Get
                Return ResourceManager.GetString("datetimecol", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultcurrencyamountchanged() As String
            Get
                Return ResourceManager.GetString("defaultcurrencyamountchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultdiscretionarypips() As String
            Get
                Return ResourceManager.GetString("defaultdiscretionarypips", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaulterrortitle() As String
            Get
                Return ResourceManager.GetString("defaulterrortitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultgoldamountchanged() As String
            Get
                Return ResourceManager.GetString("defaultgoldamountchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultnumpips() As String
            Get
                Return ResourceManager.GetString("defaultnumpips", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultoneclickamt() As String
            Get
                Return ResourceManager.GetString("defaultoneclickamt", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultorderparameters() As String
            Get
                Return ResourceManager.GetString("defaultorderparameters", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaultsilveramountchanged() As String
            Get
                Return ResourceManager.GetString("defaultsilveramountchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property defaulttradeamountchanged() As String
            Get
                Return ResourceManager.GetString("defaulttradeamountchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property deleteitem() As String
            Get
                Return ResourceManager.GetString("deleteitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property deletetemplatetooltip() As String
            Get
                Return ResourceManager.GetString("deletetemplatetooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property demo() As String
            Get
                Return ResourceManager.GetString("demo", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property description() As String
            Get
                Return ResourceManager.GetString("description", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property disableoneclick() As String
            Get
                Return ResourceManager.GetString("disableoneclick", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property disclaimer() As String
            Get
                Return ResourceManager.GetString("disclaimer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property disclaimerBody() As String
            Get
                Return ResourceManager.GetString("disclaimerBody", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property displaytime() As String
            Get
                Return ResourceManager.GetString("displaytime", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property done() As String
            Get
                Return ResourceManager.GetString("done", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property donotautomaticallyclose() As String
            Get
                Return ResourceManager.GetString("donotautomaticallyclose", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property downloadhelpfile() As String
            Get
                Return ResourceManager.GetString("downloadhelpfile", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property downloadtrades() As String
            Get
                Return ResourceManager.GetString("downloadtrades", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property downloadtradesreport() As String
            Get
                Return ResourceManager.GetString("downloadtradesreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property downtickcolor() As String
            Get
                Return ResourceManager.GetString("downtickcolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property econnewsoption() As String
            Get
                Return ResourceManager.GetString("econnewsoption", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property economicevents() As String
            Get
                Return ResourceManager.GetString("economicevents", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property editmenu() As String
            Get
                Return ResourceManager.GetString("editmenu", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property emailnotification() As String
            Get
                Return ResourceManager.GetString("emailnotification", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property enableoneclick() As String
            Get
                Return ResourceManager.GetString("enableoneclick", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property enablesound() As String
            Get
                Return ResourceManager.GetString("enablesound", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property enddate() As String
            Get
                Return ResourceManager.GetString("enddate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property enddatetitle() As String
            Get
                Return ResourceManager.GetString("enddatetitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property endingbalance() As String
            Get
                Return ResourceManager.GetString("endingbalance", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property endingequity() As String
            Get
                Return ResourceManager.GetString("endingequity", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property endofdaymarker() As String
            Get
                Return ResourceManager.GetString("endofdaymarker", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property EnterLayoutName() As String
            Get
                Return ResourceManager.GetString("EnterLayoutName", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property entersearch() As String
            Get
                Return ResourceManager.GetString("entersearch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property environment_error() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("environment_error", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property environment_ok() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("environment_ok", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property environment_warning() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("environment_warning", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property errordetails() As String
            Get
                Return ResourceManager.GetString("errordetails", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property errorgenreport() As String
            Get
                Return ResourceManager.GetString("errorgenreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property errormsgpasswordmismatch() As String
            Get
                Return ResourceManager.GetString("errormsgpasswordmismatch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property europe() As String
            Get
                Return ResourceManager.GetString("europe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property executionid() As String
            Get
                Return ResourceManager.GetString("executionid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property exititem() As String
            Get
                Return ResourceManager.GetString("exititem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property expiration() As String
            Get
                Return ResourceManager.GetString("expiration", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property expired() As String
            Get
                Return ResourceManager.GetString("expired", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property expiredatestrgtd() As String
            Get
                Return ResourceManager.GetString("expiredatestrgtd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property export() As String
            Get
                Return ResourceManager.GetString("export", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property filealreadyopen() As String
            Get
                Return ResourceManager.GetString("filealreadyopen", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property filemenu() As String
            Get
                Return ResourceManager.GetString("filemenu", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property filled() As String
            Get
                Return ResourceManager.GetString("filled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property filledorders() As String
            Get
                Return ResourceManager.GetString("filledorders", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property find() As String
            Get
                Return ResourceManager.GetString("find", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property findnext() As String
            Get
                Return ResourceManager.GetString("findnext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property finished() As String
            Get
                Return ResourceManager.GetString("finished", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property firstpage() As String
            Get
                Return ResourceManager.GetString("firstpage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property fixloginerror() As String
            Get
                Return ResourceManager.GetString("fixloginerror", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property fixloginerrornonamerica() As String
            Get
                Return ResourceManager.GetString("fixloginerrornonamerica", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property fixreconnectlimitreached() As String
            Get
                Return ResourceManager.GetString("fixreconnectlimitreached", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property floppy_disk_delete16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("floppy_disk_delete16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property floppy_disk_edit16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("floppy_disk_edit16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property floppy_disk_into() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("floppy_disk_into", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property foregroundcolor() As String
            Get
                Return ResourceManager.GetString("foregroundcolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property foregroundselected() As String
            Get
                Return ResourceManager.GetString("foregroundselected", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property fortext() As String
            Get
                Return ResourceManager.GetString("fortext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmclientselector() As String
            Get
                Return ResourceManager.GetString("frmclientselector", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmconnectlabelfix() As String
            Get
                Return ResourceManager.GetString("frmconnectlabelfix", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmconnectlabelssl() As String
            Get
                Return ResourceManager.GetString("frmconnectlabelssl", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelaccountinformationgroupbox() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationgroupbox", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelaccountinformationlblaccountvalue() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblaccountvalue", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelaccountinformationlblcashbalance() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblcashbalance", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelaccountinformationlblunrealized() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblunrealized", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelaccountinformationlblusedformargin() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblusedformargin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelinstrumentdock() As String
            Get
                Return ResourceManager.GetString("frmmodelinstrumentdock", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelrssdatecol() As String
            Get
                Return ResourceManager.GetString("frmmodelrssdatecol", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelrsssubjectcol() As String
            Get
                Return ResourceManager.GetString("frmmodelrsssubjectcol", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelstatusbaraccount() As String
            Get
                Return ResourceManager.GetString("frmmodelstatusbaraccount", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmmodelstatusbarmargin() As String
            Get
                Return ResourceManager.GetString("frmmodelstatusbarmargin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmprotectpositiontext() As String
            Get
                Return ResourceManager.GetString("frmprotectpositiontext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property from() As String
            Get
                Return ResourceManager.GetString("from", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property gold() As String
            Get
                Return ResourceManager.GetString("gold", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property gridcolor() As String
            Get
                Return ResourceManager.GetString("gridcolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property helpmenu() As String
            Get
                Return ResourceManager.GetString("helpmenu", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property high() As String
            Get
                Return ResourceManager.GetString("high", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property increaseinstrumentpanelsize() As String
            Get
                Return ResourceManager.GetString("increaseinstrumentpanelsize", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property infoinusd() As String
            Get
                Return ResourceManager.GetString("infoinusd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property InitialRate() As String
            Get
                Return ResourceManager.GetString("InitialRate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property inprogresstxt() As String
            Get
                Return ResourceManager.GetString("inprogresstxt", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property instrument() As String
            Get
                Return ResourceManager.GetString("instrument", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property instrumentgrid() As String
            Get
                Return ResourceManager.GetString("instrumentgrid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property instrumentpaneltext() As String
            Get
                Return ResourceManager.GetString("instrumentpaneltext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property integration() As String
            Get
                Return ResourceManager.GetString("integration", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property integration2() As String
            Get
                Return ResourceManager.GetString("integration2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property interest() As String
            Get
                Return ResourceManager.GetString("interest", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property invaliddates() As String
            Get
                Return ResourceManager.GetString("invaliddates", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property invalidlayoutname() As String
            Get
                Return ResourceManager.GetString("invalidlayoutname", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property invalidlogfiletitle() As String
            Get
                Return ResourceManager.GetString("invalidlogfiletitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property invalidusernameorpassword() As String
            Get
                Return ResourceManager.GetString("invalidusernameorpassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keyboardoff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("keyboardoff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property keyboardon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("keyboardon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property keyboardtradeheader1() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keyboardtradeheader2() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keyboardtradeheader3() As String
            Get
                Return ResourceManager.GetString("keyboardtradeheader3", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keyboardtradeinstructions() As String
            Get
                Return ResourceManager.GetString("keyboardtradeinstructions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keyboardtradewarning() As String
            Get
                Return ResourceManager.GetString("keyboardtradewarning", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property keys() As String
            Get
                Return ResourceManager.GetString("keys", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lastlogon() As String
            Get
                Return ResourceManager.GetString("lastlogon", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lastpage() As String
            Get
                Return ResourceManager.GetString("lastpage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property layoutchanged() As String
            Get
                Return ResourceManager.GetString("layoutchanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property LayoutExists() As String
            Get
                Return ResourceManager.GetString("LayoutExists", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property LayoutLoadFailed() As String
            Get
                Return ResourceManager.GetString("LayoutLoadFailed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property layoutmenu() As String
            Get
                Return ResourceManager.GetString("layoutmenu", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblblotterbackgroundeven() As String
            Get
                Return ResourceManager.GetString("lblblotterbackgroundeven", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblblotterbackgroundodd() As String
            Get
                Return ResourceManager.GetString("lblblotterbackgroundodd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblblotterevenforeground() As String
            Get
                Return ResourceManager.GetString("lblblotterevenforeground", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblblotteroddforeground() As String
            Get
                Return ResourceManager.GetString("lblblotteroddforeground", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblblotterselectedbackground() As String
            Get
                Return ResourceManager.GetString("lblblotterselectedbackground", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblnotetext() As String
            Get
                Return ResourceManager.GetString("lblnotetext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblversion() As String
            Get
                Return ResourceManager.GetString("lblversion", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property leverage() As String
            Get
                Return ResourceManager.GetString("leverage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property limitwithdiscretion() As String
            Get
                Return ResourceManager.GetString("limitwithdiscretion", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property linestudiestooltip() As String
            Get
                Return ResourceManager.GetString("linestudiestooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property liquidateOnly() As String
            Get
                Return ResourceManager.GetString("liquidateOnly", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property loadtemplatetooltip() As String
            Get
                Return ResourceManager.GetString("loadtemplatetooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property localtime() As String
            Get
                Return ResourceManager.GetString("localtime", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property location() As String
            Get
                Return ResourceManager.GetString("location", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lockitem() As String
            Get
                Return ResourceManager.GetString("lockitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property loggedin() As String
            Get
                Return ResourceManager.GetString("loggedin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property loggedout() As String
            Get
                Return ResourceManager.GetString("loggedout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property loginerror() As String
            Get
                Return ResourceManager.GetString("loginerror", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property logosupperr() As String
            Get
                Return ResourceManager.GetString("logosupperr", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property logviewer() As String
            Get
                Return ResourceManager.GetString("logviewer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property longposition() As String
            Get
                Return ResourceManager.GetString("longposition", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property loss() As String
            Get
                Return ResourceManager.GetString("loss", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lostwebservice() As String
            Get
                Return ResourceManager.GetString("lostwebservice", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property low() As String
            Get
                Return ResourceManager.GetString("low", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property marginused() As String
            Get
                Return ResourceManager.GetString("marginused", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property marketRate() As String
            Get
                Return ResourceManager.GetString("marketRate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property marketslippagewarningoneclick() As String
            Get
                Return ResourceManager.GetString("marketslippagewarningoneclick", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property messagecol() As String
            Get
                Return ResourceManager.GetString("messagecol", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property minimumversionrequired() As String
            Get
                Return ResourceManager.GetString("minimumversionrequired", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mmclientpositionreport() As String
            Get
                Return ResourceManager.GetString("mmclientpositionreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mmcommission() As String
            Get
                Return ResourceManager.GetString("mmcommission", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mmcommissionreport() As String
            Get
                Return ResourceManager.GetString("mmcommissionreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mmtradesummaryreport() As String
            Get
                Return ResourceManager.GetString("mmtradesummaryreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property modify() As String
            Get
                Return ResourceManager.GetString("modify", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property modifyorder() As String
            Get
                Return ResourceManager.GetString("modifyorder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property moneymanager() As String
            Get
                Return ResourceManager.GetString("moneymanager", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mylayoutitem() As String
            Get
                Return ResourceManager.GetString("mylayoutitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property navigate_minus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_minus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property navigate_plus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_plus", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property newpassword() As String
            Get
                Return ResourceManager.GetString("newpassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property newsheadlines() As String
            Get
                Return ResourceManager.GetString("newsheadlines", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property newsstory() As String
            Get
                Return ResourceManager.GetString("newsstory", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property nextpage() As String
            Get
                Return ResourceManager.GetString("nextpage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property nexttxt() As String
            Get
                Return ResourceManager.GetString("nexttxt", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property noconfirmentered() As String
            Get
                Return ResourceManager.GetString("noconfirmentered", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property nopasswordentered() As String
            Get
                Return ResourceManager.GetString("nopasswordentered", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property notifications() As String
            Get
                Return ResourceManager.GetString("notifications", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property notifymefor() As String
            Get
                Return ResourceManager.GetString("notifymefor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property numerickeys() As String
            Get
                Return ResourceManager.GetString("numerickeys", resourceCulture)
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
        Friend ReadOnly Property ok() As String
            Get
                Return ResourceManager.GetString("ok", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property okfooter() As String
            Get
                Return ResourceManager.GetString("okfooter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oldnewpasswordsame() As String
            Get
                Return ResourceManager.GetString("oldnewpasswordsame", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oldpassword() As String
            Get
                Return ResourceManager.GetString("oldpassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property onbehalfof() As String
            Get
                Return ResourceManager.GetString("onbehalfof", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oneclickenabledclosedtext() As String
            Get
                Return ResourceManager.GetString("oneclickenabledclosedtext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oneclickenabledclosedtextSH() As String
            Get
                Return ResourceManager.GetString("oneclickenabledclosedtextSH", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oneclickenabledmessage() As String
            Get
                Return ResourceManager.GetString("oneclickenabledmessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oneclickenabledtitle() As String
            Get
                Return ResourceManager.GetString("oneclickenabledtitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property open() As String
            Get
                Return ResourceManager.GetString("open", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property opening() As String
            Get
                Return ResourceManager.GetString("opening", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property openorderstitle() As String
            Get
                Return ResourceManager.GetString("openorderstitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property openorderswarning() As String
            Get
                Return ResourceManager.GetString("openorderswarning", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orderhistoryreport() As String
            Get
                Return ResourceManager.GetString("orderhistoryreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orderid() As String
            Get
                Return ResourceManager.GetString("orderid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orders() As String
            Get
                Return ResourceManager.GetString("orders", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ordersize() As String
            Get
                Return ResourceManager.GetString("ordersize", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ounces() As String
            Get
                Return ResourceManager.GetString("ounces", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property pagesetup() As String
            Get
                Return ResourceManager.GetString("pagesetup", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property pagewidth() As String
            Get
                Return ResourceManager.GetString("pagewidth", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property panelcharts() As String
            Get
                Return ResourceManager.GetString("panelcharts", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property partialfill() As String
            Get
                Return ResourceManager.GetString("partialfill", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property partialfilledorders() As String
            Get
                Return ResourceManager.GetString("partialfilledorders", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property password() As String
            Get
                Return ResourceManager.GetString("password", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordchangesuccess() As String
            Get
                Return ResourceManager.GetString("passwordchangesuccess", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordexpired() As String
            Get
                Return ResourceManager.GetString("passwordexpired", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordmismatch() As String
            Get
                Return ResourceManager.GetString("passwordmismatch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordsameasuser() As String
            Get
                Return ResourceManager.GetString("passwordsameasuser", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordssensitive() As String
            Get
                Return ResourceManager.GetString("passwordssensitive", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property passwordwarning() As String
            Get
                Return ResourceManager.GetString("passwordwarning", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property period() As String
            Get
                Return ResourceManager.GetString("period", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property phone() As String
            Get
                Return ResourceManager.GetString("phone", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property pleaseretry() As String
            Get
                Return ResourceManager.GetString("pleaseretry", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property pleasewait() As String
            Get
                Return ResourceManager.GetString("pleasewait", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property port() As String
            Get
                Return ResourceManager.GetString("port", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property position() As String
            Get
                Return ResourceManager.GetString("position", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property positionVwap() As String
            Get
                Return ResourceManager.GetString("positionVwap", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property preferencesitem() As String
            Get
                Return ResourceManager.GetString("preferencesitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property preparingreport() As String
            Get
                Return ResourceManager.GetString("preparingreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property previouspage() As String
            Get
                Return ResourceManager.GetString("previouspage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property print() As String
            Get
                Return ResourceManager.GetString("print", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property printlayout() As String
            Get
                Return ResourceManager.GetString("printlayout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property production() As String
            Get
                Return ResourceManager.GetString("production", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property profit() As String
            Get
                Return ResourceManager.GetString("profit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property profit_and_loss() As String
            Get
                Return ResourceManager.GetString("profit_and_loss", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property profitlossbackground() As String
            Get
                Return ResourceManager.GetString("profitlossbackground", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectordercomparisonmetric() As String
            Get
                Return ResourceManager.GetString("protectordercomparisonmetric", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property proxyconfigerr() As String
            Get
                Return ResourceManager.GetString("proxyconfigerr", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property putfocusonaccountpanel() As String
            Get
                Return ResourceManager.GetString("putfocusonaccountpanel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property putfocusondonepanel() As String
            Get
                Return ResourceManager.GetString("putfocusondonepanel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property putfocusoninstrumentpanel() As String
            Get
                Return ResourceManager.GetString("putfocusoninstrumentpanel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property putfocusonorderspanel() As String
            Get
                Return ResourceManager.GetString("putfocusonorderspanel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property putfocusonpositionspanel() As String
            Get
                Return ResourceManager.GetString("putfocusonpositionspanel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property rate() As String
            Get
                Return ResourceManager.GetString("rate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property reconnecting() As String
            Get
                Return ResourceManager.GetString("reconnecting", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property reduceinstrumentpanelsize() As String
            Get
                Return ResourceManager.GetString("reduceinstrumentpanelsize", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property refresh() As String
            Get
                Return ResourceManager.GetString("refresh", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property rejected() As String
            Get
                Return ResourceManager.GetString("rejected", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property replaced() As String
            Get
                Return ResourceManager.GetString("replaced", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property replacedbynewsession() As String
            Get
                Return ResourceManager.GetString("replacedbynewsession", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property reportdata() As String
            Get
                Return ResourceManager.GetString("reportdata", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property reportfrom() As String
            Get
                Return ResourceManager.GetString("reportfrom", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property reports() As String
            Get
                Return ResourceManager.GetString("reports", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property requestidcol() As String
            Get
                Return ResourceManager.GetString("requestidcol", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property requestingdata() As String
            Get
                Return ResourceManager.GetString("requestingdata", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property requiredmargin() As String
            Get
                Return ResourceManager.GetString("requiredmargin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property restoredefaults() As String
            Get
                Return ResourceManager.GetString("restoredefaults", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property roll() As String
            Get
                Return ResourceManager.GetString("roll", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property runreport() As String
            Get
                Return ResourceManager.GetString("runreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveas() As String
            Get
                Return ResourceManager.GetString("saveas", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveasexcel() As String
            Get
                Return ResourceManager.GetString("saveasexcel", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveasitem() As String
            Get
                Return ResourceManager.GetString("saveasitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveaspdf() As String
            Get
                Return ResourceManager.GetString("saveaspdf", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveitem() As String
            Get
                Return ResourceManager.GetString("saveitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property savelayout() As String
            Get
                Return ResourceManager.GetString("savelayout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property savetemplatetooltip() As String
            Get
                Return ResourceManager.GetString("savetemplatetooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property searchtext() As String
            Get
                Return ResourceManager.GetString("searchtext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selectall() As String
            Get
                Return ResourceManager.GetString("selectall", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selected() As String
            Get
                Return ResourceManager.GetString("selected", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sell() As String
            Get
                Return ResourceManager.GetString("sell", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selllimit() As String
            Get
                Return ResourceManager.GetString("selllimit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sellmarket() As String
            Get
                Return ResourceManager.GetString("sellmarket", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selloco() As String
            Get
                Return ResourceManager.GetString("selloco", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sellout() As String
            Get
                Return ResourceManager.GetString("sellout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sellstop() As String
            Get
                Return ResourceManager.GetString("sellstop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selltrailingstop() As String
            Get
                Return ResourceManager.GetString("selltrailingstop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property server() As String
            Get
                Return ResourceManager.GetString("server", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property servers() As String
            Get
                Return ResourceManager.GetString("servers", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sessionclosing() As String
            Get
                Return ResourceManager.GetString("sessionclosing", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sessiontimedout() As String
            Get
                Return ResourceManager.GetString("sessiontimedout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property settimerange() As String
            Get
                Return ResourceManager.GetString("settimerange", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property shortlongbackground() As String
            Get
                Return ResourceManager.GetString("shortlongbackground", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property shortposition() As String
            Get
                Return ResourceManager.GetString("shortposition", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property show() As String
            Get
                Return ResourceManager.GetString("show", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property showbidoffer() As String
            Get
                Return ResourceManager.GetString("showbidoffer", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property showexecutions() As String
            Get
                Return ResourceManager.GetString("showexecutions", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property showopenorders() As String
            Get
                Return ResourceManager.GetString("showopenorders", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property silver() As String
            Get
                Return ResourceManager.GetString("silver", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sortby() As String
            Get
                Return ResourceManager.GetString("sortby", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property spread() As String
            Get
                Return ResourceManager.GetString("spread", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sptenor() As String
            Get
                Return ResourceManager.GetString("sptenor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property startdate() As String
            Get
                Return ResourceManager.GetString("startdate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property startdatetitle() As String
            Get
                Return ResourceManager.GetString("startdatetitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property status() As String
            Get
                Return ResourceManager.GetString("status", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property statusnew() As String
            Get
                Return ResourceManager.GetString("statusnew", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property stoprendering() As String
            Get
                Return ResourceManager.GetString("stoprendering", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property summary() As String
            Get
                Return ResourceManager.GetString("summary", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tabgeneral() As String
            Get
                Return ResourceManager.GetString("tabgeneral", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tablanguage() As String
            Get
                Return ResourceManager.GetString("tablanguage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property taborderforms() As String
            Get
                Return ResourceManager.GetString("taborderforms", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tabtext() As String
            Get
                Return ResourceManager.GetString("tabtext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property takelosspips() As String
            Get
                Return ResourceManager.GetString("takelosspips", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property takeprofitpips() As String
            Get
                Return ResourceManager.GetString("takeprofitpips", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tbpinstruments() As String
            Get
                Return ResourceManager.GetString("tbpinstruments", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property technicalanalysis() As String
            Get
                Return ResourceManager.GetString("technicalanalysis", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property textnotfound() As String
            Get
                Return ResourceManager.GetString("textnotfound", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property themes() As String
            Get
                Return ResourceManager.GetString("themes", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tiletext() As String
            Get
                Return ResourceManager.GetString("tiletext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property timeinterval() As String
            Get
                Return ResourceManager.GetString("timeinterval", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property token() As String
            Get
                Return ResourceManager.GetString("token", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property toolsmenu() As String
            Get
                Return ResourceManager.GetString("toolsmenu", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalcommission() As String
            Get
                Return ResourceManager.GetString("totalcommission", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totaldeposits() As String
            Get
                Return ResourceManager.GetString("totaldeposits", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalmarktomarketpl() As String
            Get
                Return ResourceManager.GetString("totalmarktomarketpl", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalpages() As String
            Get
                Return ResourceManager.GetString("totalpages", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalrealizedpl() As String
            Get
                Return ResourceManager.GetString("totalrealizedpl", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalrollinterest() As String
            Get
                Return ResourceManager.GetString("totalrollinterest", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalwithdrawals() As String
            Get
                Return ResourceManager.GetString("totalwithdrawals", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totext() As String
            Get
                Return ResourceManager.GetString("totext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradedetailreport() As String
            Get
                Return ResourceManager.GetString("tradedetailreport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradehistory() As String
            Get
                Return ResourceManager.GetString("tradehistory", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradetime() As String
            Get
                Return ResourceManager.GetString("tradetime", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradevolumeexceedederrormsg() As String
            Get
                Return ResourceManager.GetString("tradevolumeexceedederrormsg", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property trigger() As String
            Get
                Return ResourceManager.GetString("trigger", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property trimspaces() As String
            Get
                Return ResourceManager.GetString("trimspaces", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property type() As String
            Get
                Return ResourceManager.GetString("type", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property unabletochangepassword() As String
            Get
                Return ResourceManager.GetString("unabletochangepassword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property unabletoconnect() As String
            Get
                Return ResourceManager.GetString("unabletoconnect", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property unableToLoadStackConf() As String
            Get
                Return ResourceManager.GetString("unableToLoadStackConf", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property unrealizedprofitandloss() As String
            Get
                Return ResourceManager.GetString("unrealizedprofitandloss", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property uptickcolor() As String
            Get
                Return ResourceManager.GetString("uptickcolor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property url() As String
            Get
                Return ResourceManager.GetString("url", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property useproxyserver() As String
            Get
                Return ResourceManager.GetString("useproxyserver", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property user() As String
            Get
                Return ResourceManager.GetString("user", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property userid() As String
            Get
                Return ResourceManager.GetString("userid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property username() As String
            Get
                Return ResourceManager.GetString("username", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property usetheme() As String
            Get
                Return ResourceManager.GetString("usetheme", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property view() As String
            Get
                Return ResourceManager.GetString("view", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property vikinghelpmenuitem() As String
            Get
                Return ResourceManager.GetString("vikinghelpmenuitem", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property webservice() As String
            Get
                Return ResourceManager.GetString("webservice", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property webserviceerr() As String
            Get
                Return ResourceManager.GetString("webserviceerr", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property wholepage() As String
            Get
                Return ResourceManager.GetString("wholepage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property willoccur() As String
            Get
                Return ResourceManager.GetString("willoccur", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property windowframe() As String
            Get
                Return ResourceManager.GetString("windowframe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property xaxistimeinterval() As String
            Get
                Return ResourceManager.GetString("xaxistimeinterval", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property zoom() As String
            Get
                Return ResourceManager.GetString("zoom", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property zoomin() As String
            Get
                Return ResourceManager.GetString("zoomin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property zoomout() As String
            Get
                Return ResourceManager.GetString("zoomout", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
