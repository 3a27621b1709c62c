Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Members are written as Login, Header, Items, then ShipToAddress, fixed by their Order
''' values, and any member left Nothing is left out of the XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_ORDER_REQ
    
    Private loginField As DT_IE41_LOGIN
    
    Private headerField As DT_IE41_HEADER
    
    Private itemsField() As DT_IE41_ITEM
    
    Private shipToAddressField As DT_IE41_SHIP_ADDRESS
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Login() As DT_IE41_LOGIN
        Get
            Return Me.loginField
        End Get
        Set
            Me.loginField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Header() As DT_IE41_HEADER
        Get
            Return Me.headerField
        End Get
        Set
            Me.headerField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the part lists, items sit inside an Items wrapper as Item children. IsNullable
    ''' False means a Nothing entry is skipped instead of being written as a nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2),  _
     System.Xml.Serialization.XmlArrayItemAttribute("Item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property Items() As DT_IE41_ITEM()
        Get
            Return Me.itemsField
        End Get
        Set
            Me.itemsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property ShipToAddress() As DT_IE41_SHIP_ADDRESS
        Get
            Return Me.shipToAddressField
        End Get
        Set
            Me.shipToAddressField = value
        End Set
    End Property
End Class

''' <summary>
''' Status is a single element; when a reply lacks it, Status stays Nothing and must be checked
''' before use.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_STATUS_RES
    
    Private statusField As DT_IE41_STATUS
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Status() As DT_IE41_STATUS
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
End Class
