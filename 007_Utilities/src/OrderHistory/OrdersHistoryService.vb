Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace OrderHistory

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="OrdersHistoryBinding", [Namespace]:="http://currenex.com/webservice/definitions"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AComplexOrderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(APricingActionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EmptyElement)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Ratio)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftType2)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UserDefinedFieldType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DraftAllocationType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MmRequest))>  _
    Public Class OrdersHistoryBinding
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Holds the header object for the service. The SOAP stack does not read this field
        ''' directly; it reads it through the sessionValue property, which the SoapHeader attribute
        ''' on OrdersHistory names by its string. Whatever it holds at the moment a call starts is
        ''' what goes into that call's header.
        ''' </summary>
        Private sessionValueField As session

        ''' <summary>
        ''' Completion delegate for the event-based calls. OrdersHistoryAsync creates it on first
        ''' use and then reuses it, so every asynchronous call on this instance funnels into
        ''' OnOrdersHistoryOperationCompleted.
        ''' </summary>
        Private OrdersHistoryOperationCompleted As System.Threading.SendOrPostCallback

        '''<remarks/>
        Public Sub New()
            ' The base constructor must run first so the protocol's defaults (timeout,
            ' credentials, cookie handling) exist before Url is assigned.
            MyBase.New()
            ' Sets only the default endpoint. Callers can assign Url again after construction and
            ' before any call to aim the same binding at another host; each call uses the value
            ' Url holds at that time.
            Me.Url = "https://integration2-dl.currenex.com/webservice/request/OrdersHistoryService"
        End Sub

        ''' <summary>
        ''' The attribute on OrdersHistory finds this property by the literal string "sessionValue".
        ''' Renaming it without changing that string breaks the header binding. Set it before each
        ''' call that needs a session, because both the blocking and the asynchronous paths read it
        ''' when the request is built.
        ''' </summary>
        Public Property sessionValue() As session
            Get
                Return Me.sessionValueField
            End Get
            Set(ByVal value As session)
                Me.sessionValueField = value
            End Set
        End Property

        '''<remarks/>
        Public Event OrdersHistoryCompleted As OrdersHistoryCompletedEventHandler

        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("sessionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function OrdersHistory(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")> ByVal ordersHistoryRequest As ordersHistoryRequest) As <System.Xml.Serialization.XmlElementAttribute("ordersHistoryResponse", [Namespace]:="http://currenex.com/webservice/orderhistory")> ordersHistoryResponse
            ' Invoke finds the SOAP metadata of the method named "OrdersHistory" on this class, so
            ' the string must match the function name exactly. It serializes the request as the
            ' whole body element, because the parameter style is Bare and Use is Literal. It then
            ' blocks until the reply arrives, and a SOAP fault surfaces here as a SoapException
            ' rather than as a return value.
            Dim results() As Object = Me.Invoke("OrdersHistory", New Object() {ordersHistoryRequest})
            ' With a Bare, single-return method the result array holds exactly one element, the
            ' deserialized response, so index 0 is the whole answer. A response of another type
            ' would fail this cast with InvalidCastException.
            Return CType(results(0), ordersHistoryResponse)
        End Function

        '''<remarks/>
        Public Function BeginOrdersHistory(ByVal ordersHistoryRequest As ordersHistoryRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The caller must later pass the returned
            ' IAsyncResult to EndOrdersHistory on this same instance. The callback runs on a
            ' worker thread, not on the thread that made the call.
            Return Me.BeginInvoke("OrdersHistory", New Object() {ordersHistoryRequest}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndOrdersHistory(ByVal asyncResult As System.IAsyncResult) As ordersHistoryResponse
            ' Waits if the call has not finished yet. Any transport error or SOAP fault raised
            ' during the call is rethrown here, not at Begin, so error handling for the
            ' asynchronous path belongs around this call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacks the result in the same way as the blocking path: element 0 of the result
            ' array is the response.
            Return CType(results(0), ordersHistoryResponse)
        End Function

        '''<remarks/>
        Public Overloads Sub OrdersHistoryAsync(ByVal ordersHistoryRequest As ordersHistoryRequest)
            ' Passes Nothing as the userState, so the completion event for a call made this way
            ' carries no caller state to tell it apart from other calls.
            Me.OrdersHistoryAsync(ordersHistoryRequest, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub OrdersHistoryAsync(ByVal ordersHistoryRequest As ordersHistoryRequest, ByVal userState As Object)
            ' The check makes the delegate allocation happen once per instance. Later calls reuse
            ' the cached delegate instead of building a new one each time.
            If (Me.OrdersHistoryOperationCompleted Is Nothing) Then
                Me.OrdersHistoryOperationCompleted = AddressOf Me.OnOrdersHistoryOperationCompleted
            End If
            ' InvokeAsync captures the current synchronization context when it is called. When
            ' this is called from a Windows Forms UI thread, the completion callback, and so the
            ' event handlers, run back on that UI thread, where they can touch controls directly.
            ' The userState travels with the call and comes back in the event arguments.
            Me.InvokeAsync("OrdersHistory", New Object() {ordersHistoryRequest}, Me.OrdersHistoryOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs once per asynchronous call, on the context that InvokeAsync captured. It converts
        ''' the protocol's generic completion data into the typed event this class publishes.
        ''' </summary>
        Private Sub OnOrdersHistoryOperationCompleted(ByVal arg As Object)
            ' OrdersHistoryCompletedEvent is the hidden backing delegate that Visual Basic creates
            ' for the OrdersHistoryCompleted event. Testing it skips building the event arguments
            ' when no handler is attached, in which case the result of the call is dropped.
            If (Not (Me.OrdersHistoryCompletedEvent) Is Nothing) Then
                ' The argument is typed Object only because SendOrPostCallback is typed that way.
                ' InvokeAsync passes InvokeCompletedEventArgs, so the cast matches what this class
                ' itself scheduled.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four completion values are forwarded unchanged: the raw result array, any
                ' exception, the cancelled flag and the caller's userState. Handlers should check
                ' Error and Cancelled before they use the results.
                RaiseEvent OrdersHistoryCompleted(Me, New OrdersHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the protocol's cancellation, which matches the pending call by the
            ' userState passed to OrdersHistoryAsync. A call started with Nothing as its state
            ' gives no distinct key to cancel by.
            MyBase.CancelAsync(userState)
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Trade", [Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class Trade2

        ''' <summary>
        ''' Has no IsNullable setting, so a Nothing value leaves the element out of the XML entirely
        ''' instead of writing a nil element. A missing element reads back as Nothing.
        ''' </summary>
        Private idField As String

        ''' <summary>
        ''' Because IsNullable is True, Nothing is written as an element marked xsi:nil, and a nil
        ''' element reads back as Nothing. This differs from id, where Nothing omits the element.
        ''' </summary>
        Private p1IdField As String

        Private p2IdField As String

        ''' <summary>
        ''' The "date" data type writes only the calendar day, for example 2020-03-15. Any time of
        ''' day held in the Date is dropped on output and reads back as midnight, which is why the
        ''' time is carried separately in tradeTime.
        ''' </summary>
        Private tradeDateField As System.Nullable(Of Date)

        ''' <summary>
        ''' Has no DataType setting, so it is written as a full date-and-time value. The time
        ''' component survives the round trip, unlike in tradeDate.
        ''' </summary>
        Private tradeTimeField As System.Nullable(Of Date)

        ''' <summary>
        ''' This is a plain Date, not a Nullable, so it is always written. If the XML lacks it, it
        ''' reads back as Date.MinValue (0001-01-01), and a zero value written out would look like a
        ''' real date to the service.
        ''' </summary>
        Private valDateField As Date

        ''' <summary>
        ''' A Nullable Date with IsNullable set, so Nothing is sent as nil rather than as a default
        ''' date. Like valDate it keeps only the day.
        ''' </summary>
        Private farValDateField As System.Nullable(Of Date)

        ''' <summary>
        ''' Decimal keeps the exact digits from the XML. A value such as 1.23456 round-trips without
        ''' the binary rounding a Double would add. Because it is not Nullable, an absent element
        ''' reads as 0, which cannot be told apart from an explicit 0.
        ''' </summary>
        Private amtField As Decimal

        ''' <summary>
        ''' Has the same rules as amt: it is an exact decimal, and a missing element reads as 0.
        ''' </summary>
        Private rateField As Decimal

        ''' <summary>
        ''' Nullable, so unlike amt and rate an absent or nil value stays Nothing instead of
        ''' collapsing to 0.
        ''' </summary>
        Private ptsField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A Nullable enumeration. Nothing is sent as nil, and a text value that does not match a
        ''' member of PositionType makes deserialization fail.
        ''' </summary>
        Private posTypeField As System.Nullable(Of PositionType)

        ''' <summary>
        ''' A required Boolean, written as true or false. A missing element reads back as False.
        ''' </summary>
        Private agField As Boolean

        '''<remarks/>
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(ByVal value As String)
                Me.idField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property p1Id() As String
            Get
                Return Me.p1IdField
            End Get
            Set(ByVal value As String)
                Me.p1IdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property p2Id() As String
            Get
                Return Me.p2IdField
            End Get
            Set(ByVal value As String)
                Me.p2IdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property tradeDate() As System.Nullable(Of Date)
            Get
                Return Me.tradeDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.tradeDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property tradeTime() As System.Nullable(Of Date)
            Get
                Return Me.tradeTimeField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.tradeTimeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property valDate() As Date
            Get
                Return Me.valDateField
            End Get
            Set(ByVal value As Date)
                Me.valDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property farValDate() As System.Nullable(Of Date)
            Get
                Return Me.farValDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.farValDateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property amt() As Decimal
            Get
                Return Me.amtField
            End Get
            Set(ByVal value As Decimal)
                Me.amtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property rate() As Decimal
            Get
                Return Me.rateField
            End Get
            Set(ByVal value As Decimal)
                Me.rateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property pts() As System.Nullable(Of Decimal)
            Get
                Return Me.ptsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ptsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property posType() As System.Nullable(Of PositionType)
            Get
                Return Me.posTypeField
            End Get
            Set(ByVal value As System.Nullable(Of PositionType))
                Me.posTypeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ag() As Boolean
            Get
                Return Me.agField
            End Get
            Set(ByVal value As Boolean)
                Me.agField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class TreasInstrDef

        ''' <summary>
        ''' A non-Nullable enumeration, so some member value is always written, even when the
        ''' property was never set.
        ''' </summary>
        Private tenorField As TreasuryTenorCode

        ''' <summary>
        ''' A plain string without IsNullable: Nothing omits the element, and the value's content is
        ''' not checked anywhere in this class.
        ''' </summary>
        Private cusipField As String

        ''' <summary>
        ''' This date and the next three are Nullable and date-only. Each may be Nothing on its own,
        ''' and no order between them (for example, maturity after dated date) is enforced here.
        ''' </summary>
        Private datedDateField As System.Nullable(Of Date)

        Private maturityDateField As System.Nullable(Of Date)

        Private intrstPayDate1Field As System.Nullable(Of Date)

        Private intrstPayDate2Field As System.Nullable(Of Date)

        ''' <summary>
        ''' Decimal and required, so a missing coupon reads as 0 and cannot be told apart from a
        ''' genuine zero coupon.
        ''' </summary>
        Private cuponField As Decimal

        '''<remarks/>
        Public Property tenor() As TreasuryTenorCode
            Get
                Return Me.tenorField
            End Get
            Set(ByVal value As TreasuryTenorCode)
                Me.tenorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property cusip() As String
            Get
                Return Me.cusipField
            End Get
            Set(ByVal value As String)
                Me.cusipField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property datedDate() As System.Nullable(Of Date)
            Get
                Return Me.datedDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.datedDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property maturityDate() As System.Nullable(Of Date)
            Get
                Return Me.maturityDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.maturityDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property intrstPayDate1() As System.Nullable(Of Date)
            Get
                Return Me.intrstPayDate1Field
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.intrstPayDate1Field = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property intrstPayDate2() As System.Nullable(Of Date)
            Get
                Return Me.intrstPayDate2Field
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.intrstPayDate2Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property cupon() As Decimal
            Get
                Return Me.cuponField
            End Get
            Set(ByVal value As Decimal)
                Me.cuponField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class TreasAnnounc

        ''' <summary>
        ''' A nested definition object. It has no IsNullable setting, so Nothing omits the whole
        ''' element, and consumers must check it for Nothing before reading its fields.
        ''' </summary>
        Private definitionField As TreasInstrDef

        ''' <summary>
        ''' Nullable, separate from definition.tenor and from TreasInstrument.tenor. Nothing here
        ''' ties the three together, so code that wants the effective tenor must decide the
        ''' precedence itself.
        ''' </summary>
        Private overrideTenorField As System.Nullable(Of TreasuryTenorCode)

        ''' <summary>
        ''' Because IsNullable is set, Nothing is sent as a nil element rather than left out.
        ''' </summary>
        Private nonStdTenorDescField As String

        ''' <summary>
        ''' This date and the next two are plain date-only Dates, so each is always written. Any
        ''' time of day is lost, and an unset value goes out as 0001-01-01.
        ''' </summary>
        Private announcDateField As Date

        Private auctDateField As Date

        Private issueDateField As Date

        ''' <summary>
        ''' A required Boolean. A missing element reads as False.
        ''' </summary>
        Private reopenField As Boolean

        '''<remarks/>
        Public Property definition() As TreasInstrDef
            Get
                Return Me.definitionField
            End Get
            Set(ByVal value As TreasInstrDef)
                Me.definitionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property overrideTenor() As System.Nullable(Of TreasuryTenorCode)
            Get
                Return Me.overrideTenorField
            End Get
            Set(ByVal value As System.Nullable(Of TreasuryTenorCode))
                Me.overrideTenorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property nonStdTenorDesc() As String
            Get
                Return Me.nonStdTenorDescField
            End Get
            Set(ByVal value As String)
                Me.nonStdTenorDescField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property announcDate() As Date
            Get
                Return Me.announcDateField
            End Get
            Set(ByVal value As Date)
                Me.announcDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property auctDate() As Date
            Get
                Return Me.auctDateField
            End Get
            Set(ByVal value As Date)
                Me.auctDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property issueDate() As Date
            Get
                Return Me.issueDateField
            End Get
            Set(ByVal value As Date)
                Me.issueDateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property reopen() As Boolean
            Get
                Return Me.reopenField
            End Get
            Set(ByVal value As Boolean)
                Me.reopenField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TreasInstrument)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FxInstrument))>  _
    Public MustInherit Class Instrument
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class TreasInstrument
        Inherits Instrument

        ''' <summary>
        ''' A non-Nullable enumeration, always written. This class has no members of its own for the
        ''' dates or CUSIP; those sit in treasAnounc.
        ''' </summary>
        Private treasStateField As TreasuryState

        ''' <summary>
        ''' Independent of the tenor inside treasAnounc.definition. The two can differ, because
        ''' neither setter checks the other.
        ''' </summary>
        Private tenorField As TreasuryTenorCode

        ''' <summary>
        ''' The element name follows the property name as spelled, treasAnounc, while the type is
        ''' TreasAnnounc. Renaming either the property or the XmlType changes what the serializer
        ''' expects on the wire.
        ''' </summary>
        Private treasAnouncField As TreasAnnounc

        '''<remarks/>
        Public Property treasState() As TreasuryState
            Get
                Return Me.treasStateField
            End Get
            Set(ByVal value As TreasuryState)
                Me.treasStateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property tenor() As TreasuryTenorCode
            Get
                Return Me.tenorField
            End Get
            Set(ByVal value As TreasuryTenorCode)
                Me.tenorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property treasAnounc() As TreasAnnounc
            Get
                Return Me.treasAnouncField
            End Get
            Set(ByVal value As TreasAnnounc)
                Me.treasAnouncField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class FxInstrument
        Inherits Instrument

        ''' <summary>
        ''' A plain string with no format check. Together with term it gives the currency pair, but
        ''' nothing here checks length or case.
        ''' </summary>
        Private baseField As String

        ''' <summary>
        ''' Like base, a plain string. Nothing omits the element, because IsNullable is not set.
        ''' </summary>
        Private termField As String

        ''' <summary>
        ''' A required enumeration, always written.
        ''' </summary>
        Private tenorField As Tenor

        ''' <summary>
        ''' Nullable with IsNullable set, so a single-date instrument can send it as nil. No rule
        ''' against tenor is checked.
        ''' </summary>
        Private farTenorField As System.Nullable(Of Tenor)

        '''<remarks/>
        Public Property base() As String
            Get
                Return Me.baseField
            End Get
            Set(ByVal value As String)
                Me.baseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property term() As String
            Get
                Return Me.termField
            End Get
            Set(ByVal value As String)
                Me.termField = value
            End Set
        End Property

        '''<remarks/>
        Public Property tenor() As Tenor
            Get
                Return Me.tenorField
            End Get
            Set(ByVal value As Tenor)
                Me.tenorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property farTenor() As System.Nullable(Of Tenor)
            Get
                Return Me.farTenorField
            End Get
            Set(ByVal value As System.Nullable(Of Tenor))
                Me.farTenorField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SlicedOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DiscretionaryOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarketOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LimitOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IcebergOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StopLimitOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TrailingStopOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StopOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OcoOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IfDoneOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IfDoneOcoOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AIfDoneOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PeggedOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StagedOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiMarketOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarketSlippageOE))>  _
    Public MustInherit Class AOrderEvent

        ''' <summary>
        ''' Written as a full date-and-time. Because AOrderEvent is the base type, its members are
        ''' written before the members of any subclass, in the order declared here, so reordering
        ''' them changes the element sequence sent and expected.
        ''' </summary>
        Private transTimeField As Date

        ''' <summary>
        ''' The XML element name comes from the property name ET, not from this field name, so the
        ''' case of ET (and of OS) must match the schema.
        ''' </summary>
        Private etField As EventType

        ''' <summary>
        ''' Nullable with IsNullable set. An event without a reason carries a nil element and reads
        ''' back as Nothing.
        ''' </summary>
        Private reasonField As System.Nullable(Of EventReason)

        ''' <summary>
        ''' Has no IsNullable setting, so Nothing omits the element.
        ''' </summary>
        Private partyIDField As String

        ''' <summary>
        ''' Long, so order identifiers up to 2^63 - 1 fit. Because it is required, an absent element
        ''' reads as 0.
        ''' </summary>
        Private ordIDField As Long

        ''' <summary>
        ''' A string, separate from ordID, with IsNullable set, so Nothing is sent as nil.
        ''' </summary>
        Private clOrdIDField As String

        ''' <summary>
        ''' Exposed as OS, so the element name is the upper-case OS.
        ''' </summary>
        Private osField As OrderStatus

        ''' <summary>
        ''' Typed as the abstract Instrument. The XmlInclude list on Instrument lets the serializer
        ''' pick TreasInstrument or FxInstrument from the xsi:type on the element, and an element
        ''' without a type it can create fails to deserialize.
        ''' </summary>
        Private instrField As Instrument

        Private buySellField As BuySell

        ''' <summary>
        ''' A required Boolean. A missing element reads as False.
        ''' </summary>
        Private baseSpecField As Boolean

        ''' <summary>
        ''' amt and availAmt are both required Decimals with no check between them, so nothing here
        ''' stops availAmt from exceeding amt.
        ''' </summary>
        Private amtField As Decimal

        Private availAmtField As Decimal

        ''' <summary>
        ''' Has no DataType setting, so unlike cnclDate it keeps the time of day.
        ''' </summary>
        Private submitDateField As Date

        Private cnclUserIdField As String

        ''' <summary>
        ''' Date-only and Nullable: only the day of cancellation survives serialization, and an
        ''' uncancelled order carries nil.
        ''' </summary>
        Private cnclDateField As System.Nullable(Of Date)

        Private posIdField As String

        Private subFundField As String

        Private addTermsField As String

        ''' <summary>
        ''' Marked IsNullable, so Nothing is sent as a nil element rather than left out.
        ''' </summary>
        Private expField As ExpirationType1

        ''' <summary>
        ''' minAmt and maxAmt are separately Nullable, and no rule here requires minAmt to be less
        ''' than or equal to maxAmt or either to be within amt.
        ''' </summary>
        Private minAmtField As System.Nullable(Of Decimal)

        Private maxAmtField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' The fill attached to this event, if any. IsNullable makes an event without a trade carry
        ''' a nil trd element, and readers must check it for Nothing.
        ''' </summary>
        Private trdField As Trade2

        '''<remarks/>
        Public Property transTime() As Date
            Get
                Return Me.transTimeField
            End Get
            Set(ByVal value As Date)
                Me.transTimeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ET() As EventType
            Get
                Return Me.etField
            End Get
            Set(ByVal value As EventType)
                Me.etField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property reason() As System.Nullable(Of EventReason)
            Get
                Return Me.reasonField
            End Get
            Set(ByVal value As System.Nullable(Of EventReason))
                Me.reasonField = value
            End Set
        End Property

        '''<remarks/>
        Public Property partyID() As String
            Get
                Return Me.partyIDField
            End Get
            Set(ByVal value As String)
                Me.partyIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ordID() As Long
            Get
                Return Me.ordIDField
            End Get
            Set(ByVal value As Long)
                Me.ordIDField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property clOrdID() As String
            Get
                Return Me.clOrdIDField
            End Get
            Set(ByVal value As String)
                Me.clOrdIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property OS() As OrderStatus
            Get
                Return Me.osField
            End Get
            Set(ByVal value As OrderStatus)
                Me.osField = value
            End Set
        End Property

        '''<remarks/>
        Public Property instr() As Instrument
            Get
                Return Me.instrField
            End Get
            Set(ByVal value As Instrument)
                Me.instrField = value
            End Set
        End Property

        '''<remarks/>
        Public Property buySell() As BuySell
            Get
                Return Me.buySellField
            End Get
            Set(ByVal value As BuySell)
                Me.buySellField = value
            End Set
        End Property

        '''<remarks/>
        Public Property baseSpec() As Boolean
            Get
                Return Me.baseSpecField
            End Get
            Set(ByVal value As Boolean)
                Me.baseSpecField = value
            End Set
        End Property

        '''<remarks/>
        Public Property amt() As Decimal
            Get
                Return Me.amtField
            End Get
            Set(ByVal value As Decimal)
                Me.amtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property availAmt() As Decimal
            Get
                Return Me.availAmtField
            End Get
            Set(ByVal value As Decimal)
                Me.availAmtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property submitDate() As Date
            Get
                Return Me.submitDateField
            End Get
            Set(ByVal value As Date)
                Me.submitDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property cnclUserId() As String
            Get
                Return Me.cnclUserIdField
            End Get
            Set(ByVal value As String)
                Me.cnclUserIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property cnclDate() As System.Nullable(Of Date)
            Get
                Return Me.cnclDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.cnclDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property posId() As String
            Get
                Return Me.posIdField
            End Get
            Set(ByVal value As String)
                Me.posIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property subFund() As String
            Get
                Return Me.subFundField
            End Get
            Set(ByVal value As String)
                Me.subFundField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property addTerms() As String
            Get
                Return Me.addTermsField
            End Get
            Set(ByVal value As String)
                Me.addTermsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property exp() As ExpirationType1
            Get
                Return Me.expField
            End Get
            Set(ByVal value As ExpirationType1)
                Me.expField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property minAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.minAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.minAmtField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property maxAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.maxAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.maxAmtField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property trd() As Trade2
            Get
                Return Me.trdField
            End Get
            Set(ByVal value As Trade2)
                Me.trdField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class MarketSlippageOE
        Inherits AOrderEvent

        ''' <summary>
        ''' A required Decimal, written after all inherited AOrderEvent members. When absent it
        ''' reads as 0.
        ''' </summary>
        Private refRateField As Decimal

        ''' <summary>
        ''' Has the same rules as refRate. No relation between slippage, refRate and any trade rate
        ''' is computed or checked here.
        ''' </summary>
        Private slippageField As Decimal

        '''<remarks/>
        Public Property refRate() As Decimal
            Get
                Return Me.refRateField
            End Get
            Set(ByVal value As Decimal)
                Me.refRateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property slippage() As Decimal
            Get
                Return Me.slippageField
            End Get
            Set(ByVal value As Decimal)
                Me.slippageField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class SlicedOE
        Inherits AOrderEvent

        ''' <summary>
        ''' A required Integer. A missing element reads as 0, and a non-integer value in the XML
        ''' makes deserialization fail.
        ''' </summary>
        Private slicesField As Integer

        ''' <summary>
        ''' A Nullable Long, so an event that gives no interval length sends nil rather than 0.
        ''' </summary>
        Private avgIntvlLenField As System.Nullable(Of Long)

        ''' <summary>
        ''' Nullable. intvlOffset and sliceAmt are each optional on their own.
        ''' </summary>
        Private intvlOffsetField As System.Nullable(Of Decimal)

        Private sliceAmtField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A plain required Decimal, unlike the Nullable limitPts below, so it is written even when
        ''' unset, as 0.
        ''' </summary>
        Private limitRateField As Decimal

        ''' <summary>
        ''' A Nullable Decimal. No range, such as 0 to 100, is enforced here.
        ''' </summary>
        Private maxTobPctField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A Nullable Decimal, independent of limitRate. Both can be present at once, since neither
        ''' setter clears the other.
        ''' </summary>
        Private limitPtsField As System.Nullable(Of Decimal)

        '''<remarks/>
        Public Property slices() As Integer
            Get
                Return Me.slicesField
            End Get
            Set(ByVal value As Integer)
                Me.slicesField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property avgIntvlLen() As System.Nullable(Of Long)
            Get
                Return Me.avgIntvlLenField
            End Get
            Set(ByVal value As System.Nullable(Of Long))
                Me.avgIntvlLenField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property intvlOffset() As System.Nullable(Of Decimal)
            Get
                Return Me.intvlOffsetField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.intvlOffsetField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property sliceAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.sliceAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.sliceAmtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property limitRate() As Decimal
            Get
                Return Me.limitRateField
            End Get
            Set(ByVal value As Decimal)
                Me.limitRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property maxTobPct() As System.Nullable(Of Decimal)
            Get
                Return Me.maxTobPctField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.maxTobPctField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property limitPts() As System.Nullable(Of Decimal)
            Get
                Return Me.limitPtsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.limitPtsField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class MultiMarketOE
        Inherits AOrderEvent

        ''' <summary>
        ''' Nullable here, unlike the required rate on Trade2, so a market event without a price
        ''' sends nil.
        ''' </summary>
        Private rateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A Nullable Decimal, independent of rate.
        ''' </summary>
        Private ptsField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A required Boolean. A missing element reads as False.
        ''' </summary>
        Private sendToCxField As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property rate() As System.Nullable(Of Decimal)
            Get
                Return Me.rateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.rateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property pts() As System.Nullable(Of Decimal)
            Get
                Return Me.ptsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ptsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property sendToCx() As Boolean
            Get
                Return Me.sendToCxField
            End Get
            Set(ByVal value As Boolean)
                Me.sendToCxField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class StagedOE
        Inherits AOrderEvent

        ''' <summary>
        ''' worstRate and vwapRate are both Nullable. PeggedOE declares its own separate worstRate,
        ''' so code handling both types must read each one from its own class.
        ''' </summary>
        Private worstRateField As System.Nullable(Of Decimal)

        Private vwapRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Has IsNullable set, so Nothing is sent as nil.
        ''' </summary>
        Private traderIdField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property worstRate() As System.Nullable(Of Decimal)
            Get
                Return Me.worstRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.worstRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property vwapRate() As System.Nullable(Of Decimal)
            Get
                Return Me.vwapRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.vwapRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property traderId() As String
            Get
                Return Me.traderIdField
            End Get
            Set(ByVal value As String)
                Me.traderIdField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class PeggedOE
        Inherits AOrderEvent

        ''' <summary>
        ''' Nullable, so an event without a show amount sends nil rather than 0.
        ''' </summary>
        Private showAmtField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Typed PegType2, a non-Nullable value, so a peg value is always written.
        ''' </summary>
        Private pegField As PegType2

        ''' <summary>
        ''' Decimal, so a fractional offset such as 0.5 is kept exactly. Compare discretPips, which
        ''' is an Integer.
        ''' </summary>
        Private offsetPipsField As Decimal

        ''' <summary>
        ''' Integer, so it holds whole numbers only. A fractional value such as 1.5 in the XML fails
        ''' to parse rather than being rounded.
        ''' </summary>
        Private discretPipsField As Integer

        ''' <summary>
        ''' A required Decimal. No range check is applied.
        ''' </summary>
        Private protecPctField As Decimal

        ''' <summary>
        ''' A Nullable Decimal, separate from StagedOE.worstRate.
        ''' </summary>
        Private worstRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A required Boolean. A missing element reads as False.
        ''' </summary>
        Private fallbackField As Boolean

        ''' <summary>
        ''' trigRate and trigDate are Nullable and independent, so either, both or neither may be
        ''' present.
        ''' </summary>
        Private trigRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Date-only, so any trigger time of day is lost on the way out.
        ''' </summary>
        Private trigDateField As System.Nullable(Of Date)

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property showAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.showAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.showAmtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property peg() As PegType2
            Get
                Return Me.pegField
            End Get
            Set(ByVal value As PegType2)
                Me.pegField = value
            End Set
        End Property

        '''<remarks/>
        Public Property offsetPips() As Decimal
            Get
                Return Me.offsetPipsField
            End Get
            Set(ByVal value As Decimal)
                Me.offsetPipsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property discretPips() As Integer
            Get
                Return Me.discretPipsField
            End Get
            Set(ByVal value As Integer)
                Me.discretPipsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property protecPct() As Decimal
            Get
                Return Me.protecPctField
            End Get
            Set(ByVal value As Decimal)
                Me.protecPctField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property worstRate() As System.Nullable(Of Decimal)
            Get
                Return Me.worstRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.worstRateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property fallback() As Boolean
            Get
                Return Me.fallbackField
            End Get
            Set(ByVal value As Boolean)
                Me.fallbackField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property trigRate() As System.Nullable(Of Decimal)
            Get
                Return Me.trigRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.trigRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property trigDate() As System.Nullable(Of Date)
            Get
                Return Me.trigDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.trigDateField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IfDoneOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IfDoneOcoOE))>  _
    Public Class AIfDoneOE
        Inherits AOrderEvent

        ''' <summary>
        ''' A required enumeration, always written. The three l1 fields that follow are Nullable,
        ''' and nothing here checks that they match the order type chosen.
        ''' </summary>
        Private l1OTField As OrderType

        ''' <summary>
        ''' A Nullable Decimal. It may be Nothing while l1StopRate is set, or the other way round.
        ''' </summary>
        Private l1LimitRateField As System.Nullable(Of Decimal)

        Private l1StopRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A Nullable enumeration. A value not defined in PriceSideType1 makes deserialization
        ''' fail.
        ''' </summary>
        Private l1StopSideField As System.Nullable(Of PriceSideType1)

        ''' <summary>
        ''' These trigger fields share their names with those on PeggedOE but are distinct members;
        ''' an event exposes only the set belonging to its own class.
        ''' </summary>
        Private trigRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Date-only, like PeggedOE.trigDate, so only the day is kept.
        ''' </summary>
        Private trigDateField As System.Nullable(Of Date)

        Private limitPtsField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' A Nullable enumeration with IsNullable set, so an event without a leg sends nil.
        ''' </summary>
        Private legField As System.Nullable(Of LegType)

        '''<remarks/>
        Public Property l1OT() As OrderType
            Get
                Return Me.l1OTField
            End Get
            Set(ByVal value As OrderType)
                Me.l1OTField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property l1LimitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.l1LimitRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.l1LimitRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property l1StopRate() As System.Nullable(Of Decimal)
            Get
                Return Me.l1StopRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.l1StopRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property l1StopSide() As System.Nullable(Of PriceSideType1)
            Get
                Return Me.l1StopSideField
            End Get
            Set(ByVal value As System.Nullable(Of PriceSideType1))
                Me.l1StopSideField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property trigRate() As System.Nullable(Of Decimal)
            Get
                Return Me.trigRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.trigRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=True)> _
        Public Property trigDate() As System.Nullable(Of Date)
            Get
                Return Me.trigDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.trigDateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property limitPts() As System.Nullable(Of Decimal)
            Get
                Return Me.limitPtsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.limitPtsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property leg() As System.Nullable(Of LegType)
            Get
                Return Me.legField
            End Get
            Set(ByVal value As System.Nullable(Of LegType))
                Me.legField = value
            End Set
        End Property
    End Class

End Namespace
