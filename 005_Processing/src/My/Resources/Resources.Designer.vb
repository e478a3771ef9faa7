Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Processing.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bell16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bell16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bell3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bell3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property calendar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("calendar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mail2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mobilephone2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mobilephone2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property newspaper() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("newspaper", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property notify() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("notify", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property WhoopFlp() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("WhoopFlp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to WARNING: This configuration file will be overwritten the next time You launch the Application unless you disable saving of your layout in the the Client Settings dialogue.
        '''</summary>
        '''<remarks>
        '''  - &lt;MessageBox Layout=&quot;Buttons:OK:1&quot; Title=&quot;-- Warning --&quot;&gt;
        ''' </remarks>
        Friend ReadOnly Property xxx() As String
            Get
                Return ResourceManager.GetString("xxx", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property account() As String
            Get
                Return ResourceManager.GetString("account", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property accountdetails() As String
            Get
                Return ResourceManager.GetString("accountdetails", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property accountdisabled() As String
            Get
                Return ResourceManager.GetString("accountdisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property accountenabled() As String
            Get
                Return ResourceManager.GetString("accountenabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property active() As String
            Get
                Return ResourceManager.GetString("active", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property activeorderwarning() As String
            Get
                Return ResourceManager.GetString("activeorderwarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property activeorderwarningsuperhedge() As String
            Get
                Return ResourceManager.GetString("activeorderwarningsuperhedge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property addstocksymbolnote() As String
            Get
                Return ResourceManager.GetString("addstocksymbolnote", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property addsymbol() As String
            Get
                Return ResourceManager.GetString("addsymbol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alert() As String
            Get
                Return ResourceManager.GetString("alert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alertcriteria() As String
            Get
                Return ResourceManager.GetString("alertcriteria", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alertEditor() As String
            Get
                Return ResourceManager.GetString("alertEditor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alertEditorModify() As String
            Get
                Return ResourceManager.GetString("alertEditorModify", resourceCulture)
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

        Friend ReadOnly Property amount() As String
            Get
                Return ResourceManager.GetString("amount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property amountfilled() As String
            Get
                Return ResourceManager.GetString("amountfilled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property attachtopanel() As String
            Get
                Return ResourceManager.GetString("attachtopanel", resourceCulture)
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

        Friend ReadOnly Property balance() As String
            Get
                Return ResourceManager.GetString("balance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property basecurrency() As String
            Get
                Return ResourceManager.GetString("basecurrency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buy() As String
            Get
                Return ResourceManager.GetString("buy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buyamount() As String
            Get
                Return ResourceManager.GetString("buyamount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buysell() As String
            Get
                Return ResourceManager.GetString("buysell", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buyunrealized() As String
            Get
                Return ResourceManager.GetString("buyunrealized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buyunrealizedhome() As String
            Get
                Return ResourceManager.GetString("buyunrealizedhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property buyvwap() As String
            Get
                Return ResourceManager.GetString("buyvwap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancel() As String
            Get
                Return ResourceManager.GetString("cancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancelallorders() As String
            Get
                Return ResourceManager.GetString("cancelallorders", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cancelallordersprompt() As String
            Get
                Return ResourceManager.GetString("cancelallordersprompt", resourceCulture)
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

        Friend ReadOnly Property cannotcloseposition() As String
            Get
                Return ResourceManager.GetString("cannotcloseposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property changeview() As String
            Get
                Return ResourceManager.GetString("changeview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property chartto() As String
            Get
                Return ResourceManager.GetString("chartto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property client() As String
            Get
                Return ResourceManager.GetString("client", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clientnopermission() As String
            Get
                Return ResourceManager.GetString("clientnopermission", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clientswitcherrortitle() As String
            Get
                Return ResourceManager.GetString("clientswitcherrortitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property closeallccyuserpositions() As String
            Get
                Return ResourceManager.GetString("closeallccyuserpositions", resourceCulture)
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

        Friend ReadOnly Property closebuy() As String
            Get
                Return ResourceManager.GetString("closebuy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property closedpositions() As String
            Get
                Return ResourceManager.GetString("closedpositions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property closeposition() As String
            Get
                Return ResourceManager.GetString("closeposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property closesell() As String
            Get
                Return ResourceManager.GetString("closesell", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property commission() As String
            Get
                Return ResourceManager.GetString("commission", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property condition() As String
            Get
                Return ResourceManager.GetString("condition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property connectingtofix() As String
            Get
                Return ResourceManager.GetString("connectingtofix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property connectingtomargin() As String
            Get
                Return ResourceManager.GetString("connectingtomargin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property createalert() As String
            Get
                Return ResourceManager.GetString("createalert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property currencypair() As String
            Get
                Return ResourceManager.GetString("currencypair", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property customizedelivery() As String
            Get
                Return ResourceManager.GetString("customizedelivery", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property datadownloadfrom() As String
            Get
                Return ResourceManager.GetString("datadownloadfrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property day() As String
            Get
                Return ResourceManager.GetString("day", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property days() As String
            Get
                Return ResourceManager.GetString("days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property defaulterrortitle() As String
            Get
                Return ResourceManager.GetString("defaulterrortitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property deletealert() As String
            Get
                Return ResourceManager.GetString("deletealert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property deletesymbol() As String
            Get
                Return ResourceManager.GetString("deletesymbol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property deliveryvia() As String
            Get
                Return ResourceManager.GetString("deliveryvia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property detachfrompanel() As String
            Get
                Return ResourceManager.GetString("detachfrompanel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property disablealert() As String
            Get
                Return ResourceManager.GetString("disablealert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property disclaimer() As String
            Get
                Return ResourceManager.GetString("disclaimer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property disconnected() As String
            Get
                Return ResourceManager.GetString("disconnected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property discretionarypips() As String
            Get
                Return ResourceManager.GetString("discretionarypips", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property downloadtradesrequest() As String
            Get
                Return ResourceManager.GetString("downloadtradesrequest", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property duplicate() As String
            Get
                Return ResourceManager.GetString("duplicate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property editstocksymbols() As String
            Get
                Return ResourceManager.GetString("editstocksymbols", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property emptyvalue() As String
            Get
                Return ResourceManager.GetString("emptyvalue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property enable() As String
            Get
                Return ResourceManager.GetString("enable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property enablealert() As String
            Get
                Return ResourceManager.GetString("enablealert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property enabledelivery() As String
            Get
                Return ResourceManager.GetString("enabledelivery", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property enabledisable() As String
            Get
                Return ResourceManager.GetString("enabledisable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorfromdate() As String
            Get
                Return ResourceManager.GetString("errorfromdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errorfromdate2() As String
            Get
                Return ResourceManager.GetString("errorfromdate2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgcanthaveprotectionanddiscretion() As String
            Get
                Return ResourceManager.GetString("errormsgcanthaveprotectionanddiscretion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgcantprotectslippage() As String
            Get
                Return ResourceManager.GetString("errormsgcantprotectslippage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgexecutesimmediately() As String
            Get
                Return ResourceManager.GetString("errormsgexecutesimmediately", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsginvalidprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidprice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsginvalidtakelossprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidtakelossprice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsginvalidtakeprofitprice() As String
            Get
                Return ResourceManager.GetString("errormsginvalidtakeprofitprice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errormsgnopricinginfo() As String
            Get
                Return ResourceManager.GetString("errormsgnopricinginfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property executionid() As String
            Get
                Return ResourceManager.GetString("executionid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property executionstatus() As String
            Get
                Return ResourceManager.GetString("executionstatus", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property expiration() As String
            Get
                Return ResourceManager.GetString("expiration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property filled() As String
            Get
                Return ResourceManager.GetString("filled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmmodelaccountinformationlblaccountvalue() As String
            Get
                Return ResourceManager.GetString("frmmodelaccountinformationlblaccountvalue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmmodelstatusbarmargin() As String
            Get
                Return ResourceManager.GetString("frmmodelstatusbarmargin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hidemarketdepth() As String
            Get
                Return ResourceManager.GetString("hidemarketdepth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hour() As String
            Get
                Return ResourceManager.GetString("hour", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hours() As String
            Get
                Return ResourceManager.GetString("hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property housecommission() As String
            Get
                Return ResourceManager.GetString("housecommission", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property html() As String
            Get
                Return ResourceManager.GetString("html", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property invalidallocationgroup() As String
            Get
                Return ResourceManager.GetString("invalidallocationgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property invalidemailormobile() As String
            Get
                Return ResourceManager.GetString("invalidemailormobile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property invalidemailormobiletitle() As String
            Get
                Return ResourceManager.GetString("invalidemailormobiletitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property limitrate() As String
            Get
                Return ResourceManager.GetString("limitrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property loginrequest() As String
            Get
                Return ResourceManager.GetString("loginrequest", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logoff() As String
            Get
                Return ResourceManager.GetString("logoff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logon() As String
            Get
                Return ResourceManager.GetString("logon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property logoutrequest() As String
            Get
                Return ResourceManager.GetString("logoutrequest", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property managestocksymbols() As String
            Get
                Return ResourceManager.GetString("managestocksymbols", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marginalert() As String
            Get
                Return ResourceManager.GetString("marginalert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marginerrortitle() As String
            Get
                Return ResourceManager.GetString("marginerrortitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marginloginerror() As String
            Get
                Return ResourceManager.GetString("marginloginerror", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marginratio() As String
            Get
                Return ResourceManager.GetString("marginratio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property marginrequirement() As String
            Get
                Return ResourceManager.GetString("marginrequirement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minute() As String
            Get
                Return ResourceManager.GetString("minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property minutes() As String
            Get
                Return ResourceManager.GetString("minutes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modifyalert() As String
            Get
                Return ResourceManager.GetString("modifyalert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property na() As String
            Get
                Return ResourceManager.GetString("na", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property negativelimitrate() As String
            Get
                Return ResourceManager.GetString("negativelimitrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property newchart() As String
            Get
                Return ResourceManager.GetString("newchart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property newlammGroup() As String
            Get
                Return ResourceManager.GetString("newlammGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property newpammgroup() As String
            Get
                Return ResourceManager.GetString("newpammgroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property noaction() As String
            Get
                Return ResourceManager.GetString("noaction", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nomargin() As String
            Get
                Return ResourceManager.GetString("nomargin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nopricinginfo() As String
            Get
                Return ResourceManager.GetString("nopricinginfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property norate() As String
            Get
                Return ResourceManager.GetString("norate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property notconnected() As String
            Get
                Return ResourceManager.GetString("notconnected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property notificationdisclaimer() As String
            Get
                Return ResourceManager.GetString("notificationdisclaimer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ok() As String
            Get
                Return ResourceManager.GetString("ok", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property openorderstatus() As String
            Get
                Return ResourceManager.GetString("openorderstatus", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ordercancelreplacerejected() As String
            Get
                Return ResourceManager.GetString("ordercancelreplacerejected", resourceCulture)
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

        Friend ReadOnly Property ordertype() As String
            Get
                Return ResourceManager.GetString("ordertype", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property partiallyfilledcantreplace() As String
            Get
                Return ResourceManager.GetString("partiallyfilledcantreplace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property plaintext() As String
            Get
                Return ResourceManager.GetString("plaintext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property position() As String
            Get
                Return ResourceManager.GetString("position", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property positionid() As String
            Get
                Return ResourceManager.GetString("positionid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property positionwarnings() As String
            Get
                Return ResourceManager.GetString("positionwarnings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pricealert() As String
            Get
                Return ResourceManager.GetString("pricealert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pricealertforthisccy() As String
            Get
                Return ResourceManager.GetString("pricealertforthisccy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property protectorder() As String
            Get
                Return ResourceManager.GetString("protectorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property protectordertext() As String
            Get
                Return ResourceManager.GetString("protectordertext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rate() As String
            Get
                Return ResourceManager.GetString("rate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property realized() As String
            Get
                Return ResourceManager.GetString("realized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property realizedbuyhome() As String
            Get
                Return ResourceManager.GetString("realizedbuyhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property realizedhome() As String
            Get
                Return ResourceManager.GetString("realizedhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property realizedsellhome() As String
            Get
                Return ResourceManager.GetString("realizedsellhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property reenablealert() As String
            Get
                Return ResourceManager.GetString("reenablealert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property routeduserserror() As String
            Get
                Return ResourceManager.GetString("routeduserserror", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sell() As String
            Get
                Return ResourceManager.GetString("sell", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellamount() As String
            Get
                Return ResourceManager.GetString("sellamount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellout() As String
            Get
                Return ResourceManager.GetString("sellout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellunrealized() As String
            Get
                Return ResourceManager.GetString("sellunrealized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellunrealizedhome() As String
            Get
                Return ResourceManager.GetString("sellunrealizedhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sellvwap() As String
            Get
                Return ResourceManager.GetString("sellvwap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sendtoemail() As String
            Get
                Return ResourceManager.GetString("sendtoemail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sentorder() As String
            Get
                Return ResourceManager.GetString("sentorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property showchartfrom() As String
            Get
                Return ResourceManager.GetString("showchartfrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property showmarketdepth() As String
            Get
                Return ResourceManager.GetString("showmarketdepth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sound() As String
            Get
                Return ResourceManager.GetString("sound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property status() As String
            Get
                Return ResourceManager.GetString("status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stopandprofitinverted() As String
            Get
                Return ResourceManager.GetString("stopandprofitinverted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoplossprotectionrate() As String
            Get
                Return ResourceManager.GetString("stoplossprotectionrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoprate() As String
            Get
                Return ResourceManager.GetString("stoprate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property submittedtime() As String
            Get
                Return ResourceManager.GetString("submittedtime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property subscribing() As String
            Get
                Return ResourceManager.GetString("subscribing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TakeProfitEqualsStopLossPrice() As String
            Get
                Return ResourceManager.GetString("TakeProfitEqualsStopLossPrice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property takeprofitprotectionrate() As String
            Get
                Return ResourceManager.GetString("takeprofitprotectionrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property time() As String
            Get
                Return ResourceManager.GetString("time", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradenotifcations() As String
            Get
                Return ResourceManager.GetString("tradenotifcations", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradenotificationsemaildisabled() As String
            Get
                Return ResourceManager.GetString("tradenotificationsemaildisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradenotificationsentto() As String
            Get
                Return ResourceManager.GetString("tradenotificationsentto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradenotificationupdated() As String
            Get
                Return ResourceManager.GetString("tradenotificationupdated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tradetime() As String
            Get
                Return ResourceManager.GetString("tradetime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property unabletoconnect() As String
            Get
                Return ResourceManager.GetString("unabletoconnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property unrealized() As String
            Get
                Return ResourceManager.GetString("unrealized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property unrealizedhome() As String
            Get
                Return ResourceManager.GetString("unrealizedhome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property unrealizedhomepip() As String
            Get
                Return ResourceManager.GetString("unrealizedhomepip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property updatedtime() As String
            Get
                Return ResourceManager.GetString("updatedtime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property updateemailaddress() As String
            Get
                Return ResourceManager.GetString("updateemailaddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property updatingorder() As String
            Get
                Return ResourceManager.GetString("updatingorder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property user() As String
            Get
                Return ResourceManager.GetString("user", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property usercancelled() As String
            Get
                Return ResourceManager.GetString("usercancelled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property useridcolumn() As String
            Get
                Return ResourceManager.GetString("useridcolumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property value() As String
            Get
                Return ResourceManager.GetString("value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property viewfrom() As String
            Get
                Return ResourceManager.GetString("viewfrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property viewto() As String
            Get
                Return ResourceManager.GetString("viewto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property vs() As String
            Get
                Return ResourceManager.GetString("vs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property weekly() As String
            Get
                Return ResourceManager.GetString("weekly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property alertExistsAlready() As String
            Get
                Return ResourceManager.GetString("alertExistsAlready", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ifdlimit() As String
            Get
                Return ResourceManager.GetString("ifdlimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ifdstop() As String
            Get
                Return ResourceManager.GetString("ifdstop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property limit() As String
            Get
                Return ResourceManager.GetString("limit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property market() As String
            Get
                Return ResourceManager.GetString("market", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ocolimit() As String
            Get
                Return ResourceManager.GetString("ocolimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ocostoplimit() As String
            Get
                Return ResourceManager.GetString("ocostoplimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ocostoploss() As String
            Get
                Return ResourceManager.GetString("ocostoploss", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoplimit() As String
            Get
                Return ResourceManager.GetString("stoplimit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property stoploss() As String
            Get
                Return ResourceManager.GetString("stoploss", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
