Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class DraftAllocationType
    
    Private subFundIdField As String
    
    Private amountField As Decimal
    
    Private buySellField As BuySell
    
    Private takerCategoryField As String
    
    Private takerAllocationIdField As String
    
    Private allocationIdField As String
    
    '''<remarks/>
    Public Property subFundId() As String
        Get
            Return Me.subFundIdField
        End Get
        Set
            Me.subFundIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set
            Me.amountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set
            Me.buySellField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property takerCategory() As String
        Get
            Return Me.takerCategoryField
        End Get
        Set
            Me.takerCategoryField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property takerAllocationId() As String
        Get
            Return Me.takerAllocationIdField
        End Get
        Set
            Me.takerAllocationIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property allocationId() As String
        Get
            Return Me.allocationIdField
        End Get
        Set
            Me.allocationIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
Partial Public Class UserDefinedFieldType

    Private nameField As String

    Private valueField As String

    Private displayValueField As String

    '''<remarks/>
    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

    '''<remarks/>
    Public Property value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property

    '''<remarks/>
    Public Property displayValue() As String
        Get
            Return Me.displayValueField
        End Get
        Set(ByVal value As String)
            Me.displayValueField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DraftType", [Namespace]:="http://currenex.com/webservice/shared")> _
Partial Public Class DraftType2

    Private idField As String

    Private submittingUserIdField As String

    Private subFundIdField As String

    Private instrumentIdField As String

    Private isBaseSpecifiedCurrencyField As Boolean

    Private buySellField As BuySell

    Private buySellFieldSpecified As Boolean

    Private specifiedAmountField As Decimal

    Private specifiedAmountFieldSpecified As Boolean

    Private cdValueDateField As Date

    Private cdValueDateFieldSpecified As Boolean

    Private pendingActionField As PendingAction

    Private isDeliverableField As Boolean

    Private submittingPartyTradeIdField As String

    Private origTakerTagField As String

    Private additionalTermsField As String

    Private userDefinedFieldField() As UserDefinedFieldType

    Private areUDFsCompleteField As Boolean

    Private isTemplateField As Boolean

    Private templateNameField As String

    Private isAvailableField As Boolean

    Private draftAllocationsField() As DraftAllocationType

    Private bankListNamesField() As String

    Private itemField As Object

    Private stagedOrderKeyField As Long

    Private stagedOrderKeyFieldSpecified As Boolean

    Private cancelOnDisconnectField As Boolean

    Private isInternalField As Boolean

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
    Public Property submittingUserId() As String
        Get
            Return Me.submittingUserIdField
        End Get
        Set(ByVal value As String)
            Me.submittingUserIdField = value
        End Set
    End Property

    '''<remarks/>
    Public Property subFundId() As String
        Get
            Return Me.subFundIdField
        End Get
        Set(ByVal value As String)
            Me.subFundIdField = value
        End Set
    End Property

    '''<remarks/>
    Public Property instrumentId() As String
        Get
            Return Me.instrumentIdField
        End Get
        Set(ByVal value As String)
            Me.instrumentIdField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isBaseSpecifiedCurrency() As Boolean
        Get
            Return Me.isBaseSpecifiedCurrencyField
        End Get
        Set(ByVal value As Boolean)
            Me.isBaseSpecifiedCurrencyField = value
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
    <XmlIgnoreAttribute()> _
    Public Property buySellSpecified() As Boolean
        Get
            Return Me.buySellFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.buySellFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    Public Property specifiedAmount() As Decimal
        Get
            Return Me.specifiedAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.specifiedAmountField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnoreAttribute()> _
    Public Property specifiedAmountSpecified() As Boolean
        Get
            Return Me.specifiedAmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.specifiedAmountFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <XmlElementAttribute(DataType:="date")> _
    Public Property cdValueDate() As Date
        Get
            Return Me.cdValueDateField
        End Get
        Set(ByVal value As Date)
            Me.cdValueDateField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnoreAttribute()> _
    Public Property cdValueDateSpecified() As Boolean
        Get
            Return Me.cdValueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cdValueDateFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    Public Property pendingAction() As PendingAction
        Get
            Return Me.pendingActionField
        End Get
        Set(ByVal value As PendingAction)
            Me.pendingActionField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isDeliverable() As Boolean
        Get
            Return Me.isDeliverableField
        End Get
        Set(ByVal value As Boolean)
            Me.isDeliverableField = value
        End Set
    End Property

    '''<remarks/>
    Public Property submittingPartyTradeId() As String
        Get
            Return Me.submittingPartyTradeIdField
        End Get
        Set(ByVal value As String)
            Me.submittingPartyTradeIdField = value
        End Set
    End Property

    '''<remarks/>
    Public Property origTakerTag() As String
        Get
            Return Me.origTakerTagField
        End Get
        Set(ByVal value As String)
            Me.origTakerTagField = value
        End Set
    End Property

    '''<remarks/>
    Public Property additionalTerms() As String
        Get
            Return Me.additionalTermsField
        End Get
        Set(ByVal value As String)
            Me.additionalTermsField = value
        End Set
    End Property

    '''<remarks/>
    <XmlElementAttribute("userDefinedField")> _
    Public Property userDefinedField() As UserDefinedFieldType()
        Get
            Return Me.userDefinedFieldField
        End Get
        Set(ByVal value As UserDefinedFieldType())
            Me.userDefinedFieldField = value
        End Set
    End Property

    '''<remarks/>
    Public Property areUDFsComplete() As Boolean
        Get
            Return Me.areUDFsCompleteField
        End Get
        Set(ByVal value As Boolean)
            Me.areUDFsCompleteField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isTemplate() As Boolean
        Get
            Return Me.isTemplateField
        End Get
        Set(ByVal value As Boolean)
            Me.isTemplateField = value
        End Set
    End Property

    '''<remarks/>
    Public Property templateName() As String
        Get
            Return Me.templateNameField
        End Get
        Set(ByVal value As String)
            Me.templateNameField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isAvailable() As Boolean
        Get
            Return Me.isAvailableField
        End Get
        Set(ByVal value As Boolean)
            Me.isAvailableField = value
        End Set
    End Property

    '''<remarks/>
    <XmlElementAttribute("draftAllocations")> _
    Public Property draftAllocations() As DraftAllocationType()
        Get
            Return Me.draftAllocationsField
        End Get
        Set(ByVal value As DraftAllocationType())
            Me.draftAllocationsField = value
        End Set
    End Property

    '''<remarks/>
    <XmlElementAttribute("bankListNames")> _
    Public Property bankListNames() As String()
        Get
            Return Me.bankListNamesField
        End Get
        Set(ByVal value As String())
            Me.bankListNamesField = value
        End Set
    End Property

    '''<remarks/>
    <XmlElementAttribute("RFEAction", GetType(RFEActionType1)), _
     XmlElementAttribute("RFEAction", GetType(RFEActionType), [Namespace]:="hubshared"), _
     XmlElementAttribute("RFQAction", GetType(RFQActionType1)), _
     XmlElementAttribute("RFQAction", GetType(RFQActionType), [Namespace]:="hubshared")> _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As Object)
            Me.itemField = value
        End Set
    End Property

    '''<remarks/>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set(ByVal value As Long)
            Me.stagedOrderKeyField = value
        End Set
    End Property

    '''<remarks/>
    <XmlIgnoreAttribute()> _
    Public Property stagedOrderKeySpecified() As Boolean
        Get
            Return Me.stagedOrderKeyFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.stagedOrderKeyFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    Public Property cancelOnDisconnect() As Boolean
        Get
            Return Me.cancelOnDisconnectField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnDisconnectField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isInternal() As Boolean
        Get
            Return Me.isInternalField
        End Get
        Set(ByVal value As Boolean)
            Me.isInternalField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="RFEActionType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class RFEActionType1
    Inherits APricingActionType1
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="APricingActionType", [Namespace]:="http://currenex.com/webservice/shared")>  _
<System.Xml.Serialization.XmlInclude(GetType(RFQActionType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(RFEActionType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspMarketOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspStopOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspOrderType1))>  _
Partial Public Class APricingActionType1
    
    Private greenKeyField As Long
    
    Private greenKeyFieldSpecified As Boolean
    
    Private isActiveField As Boolean
    
    Private routingUserIdField As String
    
    '''<remarks/>
    Public Property greenKey() As Long
        Get
            Return Me.greenKeyField
        End Get
        Set
            Me.greenKeyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property greenKeySpecified() As Boolean
        Get
            Return Me.greenKeyFieldSpecified
        End Get
        Set
            Me.greenKeyFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property isActive() As Boolean
        Get
            Return Me.isActiveField
        End Get
        Set
            Me.isActiveField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property routingUserId() As String
        Get
            Return Me.routingUserIdField
        End Get
        Set
            Me.routingUserIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AEspOrderType", [Namespace]:="http://currenex.com/webservice/shared"),  _
 System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspMarketOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspStopOrderType1))>  _
Partial Public Class AEspOrderType1
    Inherits APricingActionType1
    
    Private statusField As EspOrderStatusType1
    
    Private availablAmountField As Decimal
    
    Private minAmountField As Decimal
    
    Private maxAmountField As Decimal
    
    Private expirationField As ExpirationType1
    
    Private cancelDateField As Date
    
    Private cancelDateFieldSpecified As Boolean
    
    Private cancelUserIdField As String
    
    Private submitDateField As Date
    
    Private submitDateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property status() As EspOrderStatusType1
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property availablAmount() As Decimal
        Get
            Return Me.availablAmountField
        End Get
        Set
            Me.availablAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property minAmount() As Decimal
        Get
            Return Me.minAmountField
        End Get
        Set
            Me.minAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property maxAmount() As Decimal
        Get
            Return Me.maxAmountField
        End Get
        Set
            Me.maxAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property expiration() As ExpirationType1
        Get
            Return Me.expirationField
        End Get
        Set
            Me.expirationField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property cancelDate() As Date
        Get
            Return Me.cancelDateField
        End Get
        Set
            Me.cancelDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cancelDateSpecified() As Boolean
        Get
            Return Me.cancelDateFieldSpecified
        End Get
        Set
            Me.cancelDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property cancelUserId() As String
        Get
            Return Me.cancelUserIdField
        End Get
        Set
            Me.cancelUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property submitDate() As Date
        Get
            Return Me.submitDateField
        End Get
        Set
            Me.submitDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property submitDateSpecified() As Boolean
        Get
            Return Me.submitDateFieldSpecified
        End Get
        Set
            Me.submitDateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AEspStopOrderType", [Namespace]:="http://currenex.com/webservice/shared"),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType1)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType1))>  _
Partial Public Class AEspStopOrderType1
    Inherits AEspOrderType1
    
    Private triggeredRateField As Decimal
    
    Private triggeredRateFieldSpecified As Boolean
    
    Private triggeredDateField As Date
    
    Private triggeredDateFieldSpecified As Boolean
    
    Private stopRateField As Decimal
    
    Private stopSideField As PriceSideType1
    
    '''<remarks/>
    Public Property triggeredRate() As Decimal
        Get
            Return Me.triggeredRateField
        End Get
        Set
            Me.triggeredRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property triggeredRateSpecified() As Boolean
        Get
            Return Me.triggeredRateFieldSpecified
        End Get
        Set
            Me.triggeredRateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property triggeredDate() As Date
        Get
            Return Me.triggeredDateField
        End Get
        Set
            Me.triggeredDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property triggeredDateSpecified() As Boolean
        Get
            Return Me.triggeredDateFieldSpecified
        End Get
        Set
            Me.triggeredDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property stopRate() As Decimal
        Get
            Return Me.stopRateField
        End Get
        Set
            Me.stopRateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property stopSide() As PriceSideType1
        Get
            Return Me.stopSideField
        End Get
        Set
            Me.stopSideField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspStopLossOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Partial Public Class EspStopLossOrderType1
    Inherits AEspStopOrderType1

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspStopLimitOrderType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class EspStopLimitOrderType1
    Inherits AEspStopOrderType1
    
    Private limitRateField As Decimal
    
    Private limitRateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property limitRateSpecified() As Boolean
        Get
            Return Me.limitRateFieldSpecified
        End Get
        Set
            Me.limitRateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspMarketOrderType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class EspMarketOrderType1
    Inherits AEspOrderType1
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="AEspLimitOrderType", [Namespace]:="http://currenex.com/webservice/shared"),  _
    System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType1)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType1))>  _
Partial Public Class AEspLimitOrderType1
    Inherits AEspOrderType1
    
    Private limitRateField As Decimal
    
    '''<remarks/>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspIcebergOrderType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class EspIcebergOrderType1
    Inherits AEspLimitOrderType1
    
    Private showAmountField As Decimal
    
    '''<remarks/>
    Public Property showAmount() As Decimal
        Get
            Return Me.showAmountField
        End Get
        Set
            Me.showAmountField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspLimitOrderType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class EspLimitOrderType1
    Inherits AEspLimitOrderType1
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="RFQActionType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Partial Public Class RFQActionType1
    Inherits APricingActionType1
    
    Private referenceRateField As Double

    Private referenceRateFieldSpecified As Boolean

    Private commentField As String

    Private isFastQuoteField As Boolean

    Private isTwoWayQuoteField As Boolean

    '''<remarks/>
    Public Property referenceRate() As Double
        Get
            Return Me.referenceRateField
        End Get
        Set
            Me.referenceRateField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me.referenceRateFieldSpecified
        End Get
        Set
            Me.referenceRateFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set
            Me.commentField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isFastQuote() As Boolean
        Get
            Return Me.isFastQuoteField
        End Get
        Set
            Me.isFastQuoteField = value
        End Set
    End Property

    '''<remarks/>
    Public Property isTwoWayQuote() As Boolean
        Get
            Return Me.isTwoWayQuoteField
        End Get
        Set
            Me.isTwoWayQuoteField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class RFEActionType
    Inherits APricingActionType
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"),  _
 System.Xml.Serialization.XmlInclude(GetType(RFQActionType)),  _
 System.Xml.Serialization.XmlInclude(GetType(RFEActionType)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspLimitOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspMarketOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspStopOrderType)),  _
 System.Xml.Serialization.XmlInclude(GetType(AEspOrderType))>  _
Partial Public Class APricingActionType
    
    Private greenKeyField As Long
    
    Private greenKeyFieldSpecified As Boolean
    
    Private isActiveField As Boolean
    
    Private routingUserIdField As String
    
    '''<remarks/>
    Public Property greenKey() As Long
        Get
            Return Me.greenKeyField
        End Get
        Set
            Me.greenKeyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property greenKeySpecified() As Boolean
        Get
            Return Me.greenKeyFieldSpecified
        End Get
        Set
            Me.greenKeyFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property isActive() As Boolean
        Get
            Return Me.isActiveField
        End Get
        Set
            Me.isActiveField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property routingUserId() As String
        Get
            Return Me.routingUserIdField
        End Get
        Set
            Me.routingUserIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"),  _
    System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(AEspLimitOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspMarketOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(AEspStopOrderType))>  _
Partial Public Class AEspOrderType
    Inherits APricingActionType
    
    Private statusField As EspOrderStatusType
    
    Private openAmountField As Decimal
    
    Private minAmountField As Decimal
    
    Private maxAmountField As Decimal
    
    Private expirationField As ExpirationType
    
    Private cancelDateField As Date
    
    Private cancelDateFieldSpecified As Boolean
    
    Private cancelUserIdField As String
    
    Private submitDateField As Date
    
    Private submitDateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property status() As EspOrderStatusType
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property openAmount() As Decimal
        Get
            Return Me.openAmountField
        End Get
        Set
            Me.openAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property minAmount() As Decimal
        Get
            Return Me.minAmountField
        End Get
        Set
            Me.minAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property maxAmount() As Decimal
        Get
            Return Me.maxAmountField
        End Get
        Set
            Me.maxAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property expiration() As ExpirationType
        Get
            Return Me.expirationField
        End Get
        Set
            Me.expirationField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property cancelDate() As Date
        Get
            Return Me.cancelDateField
        End Get
        Set
            Me.cancelDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cancelDateSpecified() As Boolean
        Get
            Return Me.cancelDateFieldSpecified
        End Get
        Set
            Me.cancelDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property cancelUserId() As String
        Get
            Return Me.cancelUserIdField
        End Get
        Set
            Me.cancelUserIdField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property submitDate() As Date
        Get
            Return Me.submitDateField
        End Get
        Set
            Me.submitDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property submitDateSpecified() As Boolean
        Get
            Return Me.submitDateFieldSpecified
        End Get
        Set
            Me.submitDateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class ExpirationType
    
    Private typeField As ExpirationEnum
    
    Private ttlSecsField As String
    
    Private dateField As Date
    
    Private dateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property type() As ExpirationEnum
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property ttlSecs() As String
        Get
            Return Me.ttlSecsField
        End Get
        Set
            Me.ttlSecsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property [date]() As Date
        Get
            Return Me.dateField
        End Get
        Set
            Me.dateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property dateSpecified() As Boolean
        Get
            Return Me.dateFieldSpecified
        End Get
        Set
            Me.dateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"),  _
    System.Xml.Serialization.XmlInclude(GetType(EspStopLossOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspStopLimitOrderType))>  _
Partial Public Class AEspStopOrderType
    Inherits AEspOrderType
    
    Private triggeredRateField As Decimal
    
    Private triggeredRateFieldSpecified As Boolean
    
    Private triggeredDateField As Date
    
    Private triggeredDateFieldSpecified As Boolean
    
    Private stopRateField As Decimal
    
    Private stopSideField As PriceSideType
    
    '''<remarks/>
    Public Property triggeredRate() As Decimal
        Get
            Return Me.triggeredRateField
        End Get
        Set
            Me.triggeredRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property triggeredRateSpecified() As Boolean
        Get
            Return Me.triggeredRateFieldSpecified
        End Get
        Set
            Me.triggeredRateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property triggeredDate() As Date
        Get
            Return Me.triggeredDateField
        End Get
        Set
            Me.triggeredDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property triggeredDateSpecified() As Boolean
        Get
            Return Me.triggeredDateFieldSpecified
        End Get
        Set
            Me.triggeredDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property stopRate() As Decimal
        Get
            Return Me.stopRateField
        End Get
        Set
            Me.stopRateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property stopSide() As PriceSideType
        Get
            Return Me.stopSideField
        End Get
        Set
            Me.stopSideField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class EspStopLossOrderType
    Inherits AEspStopOrderType
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class EspStopLimitOrderType
    Inherits AEspStopOrderType
    
    Private limitRateField As Decimal
    
    Private limitRateFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property limitRateSpecified() As Boolean
        Get
            Return Me.limitRateFieldSpecified
        End Get
        Set
            Me.limitRateFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class EspMarketOrderType
    Inherits AEspOrderType
    
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"),  _
    System.Xml.Serialization.XmlInclude(GetType(EspIcebergOrderType)),  _
    System.Xml.Serialization.XmlInclude(GetType(EspLimitOrderType))>  _
Partial Public Class AEspLimitOrderType
    Inherits AEspOrderType
    
    Private limitRateField As Decimal
    
    '''<remarks/>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
    System.SerializableAttribute(),  _
    System.Diagnostics.DebuggerStepThroughAttribute(),  _
    System.ComponentModel.DesignerCategoryAttribute("code"),  _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Partial Public Class EspIcebergOrderType
    Inherits AEspLimitOrderType
    
    Private showAmountField As Decimal
    
    '''<remarks/>
    Public Property showAmount() As Decimal
        Get
            Return Me.showAmountField
        End Get
        Set
            Me.showAmountField = value
        End Set
    End Property
End Class
