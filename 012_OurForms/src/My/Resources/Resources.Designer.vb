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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OurForms.Resources", GetType(Resources).Assembly)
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
        Friend ReadOnly Property _Error() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Error", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property account() As String
            Get
                Return ResourceManager.GetString("account", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property alert() As String
            Get
                Return ResourceManager.GetString("alert", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property alertfooter1() As String
            Get
                Return ResourceManager.GetString("alertfooter1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property alertfooter2() As String
            Get
                Return ResourceManager.GetString("alertfooter2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property allocation() As String
            Get
                Return ResourceManager.GetString("allocation", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property AllocationDefaultGroup() As String
            Get
                Return ResourceManager.GetString("AllocationDefaultGroup", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property allocationproportionalequity() As String
            Get
                Return ResourceManager.GetString("allocationproportionalequity", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property amount() As String
            Get
                Return ResourceManager.GetString("amount", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property amountto() As String
            Get
                Return ResourceManager.GetString("amountto", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property amounttooltip() As String
            Get
                Return ResourceManager.GetString("amounttooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property apply() As String
            Get
                Return ResourceManager.GetString("apply", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property autoProtectOrdersConfigureFrmTitle() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersConfigureFrmTitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property autoProtectOrderSelectInstruments() As String
            Get
                Return ResourceManager.GetString("autoProtectOrderSelectInstruments", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property autoProtectOrdersWhenProtectingOrdersLabel() As String
            Get
                Return ResourceManager.GetString("autoProtectOrdersWhenProtectingOrdersLabel", resourceCulture)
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
        Friend ReadOnly Property bid() As String
            Get
                Return ResourceManager.GetString("bid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property bullet_triangle_glass_green() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("bullet_triangle_glass_green", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property bullet_triangle_glass_red() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("bullet_triangle_glass_red", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property buy() As String
            Get
                Return ResourceManager.GetString("buy", resourceCulture)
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
        Friend ReadOnly Property cancelledorder() As String
            Get
                Return ResourceManager.GetString("cancelledorder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property changeto() As String
            Get
                Return ResourceManager.GetString("changeto", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property checkexpiration() As String
            Get
                Return ResourceManager.GetString("checkexpiration", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property closeposition() As String
            Get
                Return ResourceManager.GetString("closeposition", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property coin_gold() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("coin_gold", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property coin_silver() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("coin_silver", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property commission() As String
            Get
                Return ResourceManager.GetString("commission", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property createalert() As String
            Get
                Return ResourceManager.GetString("createalert", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property entersearch() As String
            Get
                Return ResourceManager.GetString("entersearch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property errormsgamttobig() As String
            Get
                Return ResourceManager.GetString("errormsgamttobig", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property errormsginvalidamt() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamt", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property errormsginvalidamtforclose() As String
            Get
                Return ResourceManager.GetString("errormsginvalidamtforclose", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property expiresGTC() As String
            Get
                Return ResourceManager.GetString("expiresGTC", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property filledorders() As String
            Get
                Return ResourceManager.GetString("filledorders", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property flag_australia() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_australia", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_bahrain() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_bahrain", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_canada() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_canada", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_chile() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_chile", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_czech_republic() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_czech_republic", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_denmark() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_denmark", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_eu() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_eu", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_hong_kong() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_hong_kong", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_hungary() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_hungary", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_india() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_india", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_indonesia() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_indonesia", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_israel() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_israel", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_japan() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_japan", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_kuwait() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_kuwait", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_mexico() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_mexico", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_new_zealand() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_new_zealand", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_norway() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_norway", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_oman() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_oman", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_poland() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_poland", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_russia() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_russia", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_saudi_arabia() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_saudi_arabia", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_singapore() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_singapore", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_slovakia() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_slovakia", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_south_africa() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_south_africa", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_sweden() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_sweden", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_switzerland() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_switzerland", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_thailand() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_thailand", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_turkey() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_turkey", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_united_arab_emirates() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_united_arab_emirates", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_united_kingdom() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_united_kingdom", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property flag_usa() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("flag_usa", resourceCulture), System.Drawing.Icon)
            End Get
        End Property
        Friend ReadOnly Property floppy_disk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("floppy_disk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property frmdefaultstext() As String
            Get
                Return ResourceManager.GetString("frmdefaultstext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property frmprotectpositiontext() As String
            Get
                Return ResourceManager.GetString("frmprotectpositiontext", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property h() As String
            Get
                Return ResourceManager.GetString("h", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property help() As String
            Get
                Return ResourceManager.GetString("help", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property high() As String
            Get
                Return ResourceManager.GetString("high", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property hightooltip() As String
            Get
                Return ResourceManager.GetString("hightooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ifd() As String
            Get
                Return ResourceManager.GetString("ifd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property instrument() As String
            Get
                Return ResourceManager.GetString("instrument", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property instrumentbrowser() As String
            Get
                Return ResourceManager.GetString("instrumentbrowser", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property insufficientmargin() As String
            Get
                Return ResourceManager.GetString("insufficientmargin", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property l() As String
            Get
                Return ResourceManager.GetString("l", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lblchangeto() As String
            Get
                Return ResourceManager.GetString("lblchangeto", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lbldefaultamount() As String
            Get
                Return ResourceManager.GetString("lbldefaultamount", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property limit() As String
            Get
                Return ResourceManager.GetString("limit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property limitrate() As String
            Get
                Return ResourceManager.GetString("limitrate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property liquidate() As String
            Get
                Return ResourceManager.GetString("liquidate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property liquidatefooter() As String
            Get
                Return ResourceManager.GetString("liquidatefooter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lots() As String
            Get
                Return ResourceManager.GetString("lots", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property low() As String
            Get
                Return ResourceManager.GetString("low", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property lowtooltip() As String
            Get
                Return ResourceManager.GetString("lowtooltip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property manually() As String
            Get
                Return ResourceManager.GetString("manually", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property marginstatusheader() As String
            Get
                Return ResourceManager.GetString("marginstatusheader", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property market() As String
            Get
                Return ResourceManager.GetString("market", resourceCulture)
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
        Friend ReadOnly Property massorder() As String
            Get
                Return ResourceManager.GetString("massorder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property massorderaccepted() As String
            Get
                Return ResourceManager.GetString("massorderaccepted", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property massorderreject() As String
            Get
                Return ResourceManager.GetString("massorderreject", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property modifytrade() As String
            Get
                Return ResourceManager.GetString("modifytrade", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property na() As String
            Get
                Return ResourceManager.GetString("na", resourceCulture)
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
        Friend ReadOnly Property norate() As String
            Get
                Return ResourceManager.GetString("norate", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property NoValue() As String
            Get
                Return ResourceManager.GetString("NoValue", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property oco() As String
            Get
                Return ResourceManager.GetString("oco", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ocoexplain() As String
            Get
                Return ResourceManager.GetString("ocoexplain", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property offer() As String
            Get
                Return ResourceManager.GetString("offer", resourceCulture)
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
        Friend ReadOnly Property oneclickexecution() As String
            Get
                Return ResourceManager.GetString("oneclickexecution", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property order1() As String
            Get
                Return ResourceManager.GetString("order1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property order2() As String
            Get
                Return ResourceManager.GetString("order2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orderalreadyexists2() As String
            Get
                Return ResourceManager.GetString("orderalreadyexists2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property ordercancelled() As String
            Get
                Return ResourceManager.GetString("ordercancelled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orderexpired() As String
            Get
                Return ResourceManager.GetString("orderexpired", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property orderfilled() As String
            Get
                Return ResourceManager.GetString("orderfilled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property partialfill() As String
            Get
                Return ResourceManager.GetString("partialfill", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property partialfillsdisabled() As String
            Get
                Return ResourceManager.GetString("partialfillsdisabled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property partialfillsenabled() As String
            Get
                Return ResourceManager.GetString("partialfillsenabled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property placeorder() As String
            Get
                Return ResourceManager.GetString("placeorder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property positionid() As String
            Get
                Return ResourceManager.GetString("positionid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property positionIsAlreadyClosed() As String
            Get
                Return ResourceManager.GetString("positionIsAlreadyClosed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property printer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property printordertitle() As String
            Get
                Return ResourceManager.GetString("printordertitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectorderdesc() As String
            Get
                Return ResourceManager.GetString("protectorderdesc", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectorderdescinvalid() As String
            Get
                Return ResourceManager.GetString("protectorderdescinvalid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectorderdescstoploss() As String
            Get
                Return ResourceManager.GetString("protectorderdescstoploss", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectorderdesctakeprofit() As String
            Get
                Return ResourceManager.GetString("protectorderdesctakeprofit", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property protectorderdesctrailingstop() As String
            Get
                Return ResourceManager.GetString("protectorderdesctrailingstop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property rejectedorder() As String
            Get
                Return ResourceManager.GetString("rejectedorder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property rejectmessage() As String
            Get
                Return ResourceManager.GetString("rejectmessage", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property saveordertitle() As String
            Get
                Return ResourceManager.GetString("saveordertitle", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sell() As String
            Get
                Return ResourceManager.GetString("sell", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property sellout() As String
            Get
                Return ResourceManager.GetString("sellout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property selloutfooter() As String
            Get
                Return ResourceManager.GetString("selloutfooter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property spread() As String
            Get
                Return ResourceManager.GetString("spread", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property statusprefix() As String
            Get
                Return ResourceManager.GetString("statusprefix", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property statusprefixiftraded() As String
            Get
                Return ResourceManager.GetString("statusprefixiftraded", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property stoploss() As String
            Get
                Return ResourceManager.GetString("stoploss", resourceCulture)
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
        Friend ReadOnly Property stoptab() As String
            Get
                Return ResourceManager.GetString("stoptab", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property stoptext() As String
            Get
                Return ResourceManager.GetString("stoptext", resourceCulture)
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
        Friend ReadOnly Property time() As String
            Get
                Return ResourceManager.GetString("time", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalallocation() As String
            Get
                Return ResourceManager.GetString("totalallocation", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property totalallocationlots() As String
            Get
                Return ResourceManager.GetString("totalallocationlots", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradestatusheader() As String
            Get
                Return ResourceManager.GetString("tradestatusheader", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property tradinglimitexceeded() As String
            Get
                Return ResourceManager.GetString("tradinglimitexceeded", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property trailingstop() As String
            Get
                Return ResourceManager.GetString("trailingstop", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property undo() As String
            Get
                Return ResourceManager.GetString("undo", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property usercancelled() As String
            Get
                Return ResourceManager.GetString("usercancelled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property warningprofitloss() As String
            Get
                Return ResourceManager.GetString("warningprofitloss", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
