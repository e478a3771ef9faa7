Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class createDraftsRequest
    
    ''' <summary>
    ''' Carries the requests and replies of a draft service: creating a batch of drafts for a
    ''' user, cancelling one draft by id, and listing a user's drafts. Each reply puts its
    ''' outcome in an Object-typed Item or Items property, and the XML element name sets the
    ''' runtime type, so callers must test with TypeOf before casting. DraftsDetails is used by
    ''' both createDraftsRequest and getDraftsResponseSuccess, so changing it alters both
    ''' messages. Each entry of this array is written as its own drafts element directly under
    ''' the request, with no wrapper; Nothing or an empty array writes none.
    ''' </summary>
    Private draftsField() As DraftsDetails
    
    ''' <summary>
    ''' A String left as Nothing is omitted from the XML rather than sent empty, and the same
    ''' holds for every String field in this file.
    ''' </summary>
    Private userIdField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("drafts")>  _
    Public Property drafts() As DraftsDetails()
        Get
            Return Me.draftsField
        End Get
        Set
            Me.draftsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property userId() As String
        Get
            ' Written after all the drafts elements, because XmlSerializer follows declaration
            ' order.
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class createDraftsResponse
    
    ''' <summary>
    ''' Serialized inside one success wrapper element, with a draftAndTakerTradeId child per
    ''' entry. An empty array writes an empty success element, while Nothing writes no success
    ''' element at all.
    ''' </summary>
    Private successField() As createDraftsResponseDraftAndTakerTradeId
    
    ''' <summary>
    ''' Stays Nothing unless the reply carries an error element. success and error are separate
    ''' properties rather than a choice, so the object can hold either, both or neither, and
    ''' each needs its own check.
    ''' </summary>
    Private errorField As createDraftsResponseError
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("draftAndTakerTradeId", IsNullable:=false)>  _
    Public Property success() As createDraftsResponseDraftAndTakerTradeId()
        Get
            Return Me.successField
        End Get
        Set
            Me.successField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property [error]() As createDraftsResponseError
        Get
            Return Me.errorField
        End Get
        Set
            Me.errorField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class createDraftsResponseDraftAndTakerTradeId
    
    Private takerTradeIdField As String
    
    ''' <summary>
    ''' Each entry pairs a takerTradeId with a draftId; either stays Nothing when its element is
    ''' missing from the entry.
    ''' </summary>
    Private draftIdField As String
    
    '''<remarks/>
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set
            Me.takerTradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property draftId() As String
        Get
            Return Me.draftIdField
        End Get
        Set
            Me.draftIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class createDraftsResponseError
    
    ''' <summary>
    ''' A mixed list: each reason element becomes a String and each takerTradeIdErrorReason
    ''' element becomes a createDraftsResponseErrorTakerTradeIdErrorReason, kept in document
    ''' order. For example, one reason followed by two per-trade reasons reads as a three-entry
    ''' array with the String first. Putting any other type into the array makes serialization
    ''' fail.
    ''' </summary>
    Private itemsField() As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("reason", GetType(String)),  _
     System.Xml.Serialization.XmlElementAttribute("takerTradeIdErrorReason", GetType(createDraftsResponseErrorTakerTradeIdErrorReason))>  _
    Public Property Items() As Object()
        Get
            ' Entries keep their document positions, so code that needs only the general
            ' reason must search the array for the String entry.
            Return Me.itemsField
        End Get
        Set
            Me.itemsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class createDraftsResponseErrorTakerTradeIdErrorReason
    
    ''' <summary>
    ''' Ties one failure reason to a takerTradeId, which lets a per-trade error be matched to
    ''' the draft it concerns.
    ''' </summary>
    Private takerTradeIdField As String
    
    Private reasonField As String
    
    '''<remarks/>
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set
            Me.takerTradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set
            Me.reasonField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class cancelDraftRequest
    
    ''' <summary>
    ''' Addresses a single draft; cancelling several drafts takes one request per draftId.
    ''' </summary>
    Private draftIdField As String
    
    Private userIdField As String
    
    '''<remarks/>
    Public Property draftId() As String
        Get
            Return Me.draftIdField
        End Get
        Set
            Me.draftIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class cancelDraftResponse
    
    ''' <summary>
    ''' Holds exactly one object: a success element is read as cancelDraftResponseSuccess and an
    ''' error element as cancelDraftResponseError. Test the result with TypeOf; Nothing means
    ''' the reply had neither element. Assigning any other type makes serialization throw.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("success", GetType(cancelDraftResponseSuccess)),  _
     System.Xml.Serialization.XmlElementAttribute("error", GetType(cancelDraftResponseError))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class cancelDraftResponseError
    
    ''' <summary>
    ''' The only detail a failed cancel carries; an error element with no reason child leaves it
    ''' Nothing.
    ''' </summary>
    Private reasonField As String
    
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set
            Me.reasonField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class cancelDraftResponseSuccess
    
    ''' <summary>
    ''' Stays Nothing if the success element has no draftId child.
    ''' </summary>
    Private draftIdField As String
    
    '''<remarks/>
    Public Property draftId() As String
        Get
            Return Me.draftIdField
        End Get
        Set
            Me.draftIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class getDraftsRequest
    
    Private userIdField As String
    
    '''<remarks/>
    Public Property userId() As String
        Get
            ' The request's only field; leaving it Nothing sends an empty getDraftsRequest
            ' element.
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class getDraftsResponse
    
    ''' <summary>
    ''' Uses the same choice pattern as cancelDraftResponse with error listed first. The order
    ''' of the attributes does not change which type a given element name maps to.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("error", GetType(getDraftsResponseError)),  _
     System.Xml.Serialization.XmlElementAttribute("success", GetType(getDraftsResponseSuccess))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class getDraftsResponseError
    
    ''' <summary>
    ''' The only detail a failed listing carries.
    ''' </summary>
    Private reasonField As String
    
    '''<remarks/>
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set
            Me.reasonField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Class getDraftsResponseSuccess
    
    ''' <summary>
    ''' Repeated drafts elements with no wrapper, the same shape as createDraftsRequest.drafts;
    ''' check for Nothing before iterating.
    ''' </summary>
    Private draftsField() As DraftsDetails
    
    ''' <summary>
    ''' A userId carried inside the success payload, apart from the one sent in
    ''' getDraftsRequest.
    ''' </summary>
    Private userIdField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("drafts")>  _
    Public Property drafts() As DraftsDetails()
        Get
            Return Me.draftsField
        End Get
        Set
            Me.draftsField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class
