Option Strict On
Option Explicit On

''' <summary>
''' OrdersType is a container: a list of drafts followed by a mixed list of complex orders, in the
''' huborder namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/huborder")> _
Public Class OrdersType

    ''' <summary>
    ''' With XmlElement("draft"), each array entry becomes its own draft element directly inside
    ''' this one, with no wrapper element. A Nothing array writes no draft elements.
    ''' </summary>
    Private draftField() As Utilities.DraftType1

    Private itemsField() As Object

    <System.Xml.Serialization.XmlElementAttribute("draft")> _
    Public Property draft() As Utilities.DraftType1()
        Get
            Return Me.draftField
        End Get
        Set(ByVal value As Utilities.DraftType1())
            Me.draftField = value
        End Set
    End Property

    ''' <summary>
    ''' Each order kind is mapped twice, under the same element name in two namespaces, to a pair of
    ''' classes such as OcoOrderType and OcoOrderType1. On reading, the element's namespace decides
    ''' which class is created, and the array keeps document order with mixed types, so callers must
    ''' check each entry's type. On writing, an entry whose type is not one of these ten classes
    ''' throws InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PeggedOrder", GetType(Utilities.PeggedOrderType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("MultiMarketOrder", GetType(Utilities.MultiMarketOrderType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("MultiMarketOrder", GetType(Utilities.MultiMarketOrderType), [Namespace]:="hubshared"), _
     System.Xml.Serialization.XmlElementAttribute("StopOrder", GetType(Utilities.StopOrderType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("SlicedOrder", GetType(Utilities.SlicedOrderType), [Namespace]:="hubshared"), _
     System.Xml.Serialization.XmlElementAttribute("SlicedOrder", GetType(Utilities.SlicedOrderType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("OcoOrder", GetType(Utilities.OcoOrderType), [Namespace]:="hubshared"), _
     System.Xml.Serialization.XmlElementAttribute("StopOrder", GetType(Utilities.StopOrderType), [Namespace]:="hubshared"), _
     System.Xml.Serialization.XmlElementAttribute("OcoOrder", GetType(Utilities.OcoOrderType1), [Namespace]:="http://currenex.com/webservice/shared"), _
     System.Xml.Serialization.XmlElementAttribute("PeggedOrder", GetType(Utilities.PeggedOrderType), [Namespace]:="hubshared")> _
    Public Property Items() As Object()
        Get
            Return Me.itemsField
        End Get
        Set(ByVal value As Object())
            Me.itemsField = value
        End Set
    End Property
End Class
