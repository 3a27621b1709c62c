Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Every member is a String, including quantities, prices and flags, so the serializer copies
''' element text unchanged and any parsing or range check falls to the caller.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_RES
    
    ''' <summary>
    ''' Backing field for PartNum. It stays Nothing when a reply has no PartNum element, and becomes
    ''' an empty string when the element is present but empty, so callers have two "no value" cases
    ''' to handle.
    ''' </summary>
    Private partNumField As String
    
    Private partTypeField As String
    
    Private partDescrField As String
    
    Private availQtyField As String
    
    Private unitField As String
    
    Private netPriceField As String
    
    Private coreChargeField As String
    
    Private currencyField As String
    
    Private mOQField As String
    
    Private stdPckField As String
    
    Private fulFillTyField As String
    
    Private isInvalidPartField As String
    
    ''' <summary>
    ''' Backing field for PartNum_Super, the thirteenth element written (Order 12). It follows
    ''' isInvalidPart and stays Nothing when the reply leaves it out.
    ''' </summary>
    Private partNum_SuperField As String
    
    Private partDescr_SuperField As String
    
    ''' <summary>
    ''' Order fixes each element's position in the sequence. Once one element member has Order,
    ''' XmlSerializer requires it on all of them, so a new property needs the next number.
    ''' Unqualified child elements carry no namespace, and the element name is the property
    ''' name, so renaming a property changes the wire name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property PartNum() As String
        Get
            Return Me.partNumField
        End Get
        Set
            Me.partNumField = value
        End Set
    End Property
    
    ''' <summary>
    ''' PartType comes right after PartNum on the wire. Setting only PartNum and PartType and
    ''' serializing gives just those two child elements, because unset String members are left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property PartType() As String
        Get
            Return Me.partTypeField
        End Get
        Set
            Me.partTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property PartDescr() As String
        Get
            Return Me.partDescrField
        End Get
        Set
            Me.partDescrField = value
        End Set
    End Property
    
    ''' <summary>
    ''' AvailQty holds the element text exactly as sent. Parsing must handle Nothing (element
    ''' missing) and an empty string (empty element) before any numeric conversion.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property AvailQty() As String
        Get
            Return Me.availQtyField
        End Get
        Set
            Me.availQtyField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property Unit() As String
        Get
            Return Me.unitField
        End Get
        Set
            Me.unitField = value
        End Set
    End Property
    
    ''' <summary>
    ''' NetPrice and CoreCharge are separate text values. No arithmetic joins them here, so any
    ''' total built from them, and its Currency, is the caller's work.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property NetPrice() As String
        Get
            Return Me.netPriceField
        End Get
        Set
            Me.netPriceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
    Public Property CoreCharge() As String
        Get
            Return Me.coreChargeField
        End Get
        Set
            Me.coreChargeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
    Public Property Currency() As String
        Get
            Return Me.currencyField
        End Get
        Set
            Me.currencyField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
    Public Property MOQ() As String
        Get
            Return Me.mOQField
        End Get
        Set
            Me.mOQField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
    Public Property StdPck() As String
        Get
            Return Me.stdPckField
        End Get
        Set
            Me.stdPckField = value
        End Set
    End Property
    
    ''' <summary>
    ''' FulFillTy is written eleventh (Order 10), between StdPck and isInvalidPart. A new member
    ''' inserted here would need every later Order number moved up.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
    Public Property FulFillTy() As String
        Get
            Return Me.fulFillTyField
        End Get
        Set
            Me.fulFillTyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The lower-case name is the element name on the wire; changing its case stops it matching
    ''' the service's XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)>  _
    Public Property isInvalidPart() As String
        Get
            Return Me.isInvalidPartField
        End Get
        Set
            Me.isInvalidPartField = value
        End Set
    End Property
    
    ''' <summary>
    ''' PartNum_Super and PartDescr_Super are the last two elements (Order 12 and 13), so a new
    ''' member appended to this class would take Order 14.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)>  _
    Public Property PartNum_Super() As String
        Get
            Return Me.partNum_SuperField
        End Get
        Set
            Me.partNum_SuperField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=13)>  _
    Public Property PartDescr_Super() As String
        Get
            Return Me.partDescr_SuperField
        End Get
        Set
            Me.partDescr_SuperField = value
        End Set
    End Property
End Class

''' <summary>
''' Response-side part list. A reply gives DealerID, CustomerID, then zero or more Part elements,
''' each read into one DT_IE40_PART_RES entry of the array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_LIST_RES
    
    Private dealerIDField As String
    
    Private customerIDField As String
    
    ''' <summary>
    ''' The deserializer builds this array from the Part elements it meets. A reply with three Part
    ''' elements yields an array of length 3 in document order.
    ''' </summary>
    Private partField() As DT_IE40_PART_RES
    
    ''' <summary>
    ''' DealerID and CustomerID, at Order 0 and 1, always come before the Part entries (Order 2)
    ''' when written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property DealerID() As String
        Get
            Return Me.dealerIDField
        End Get
        Set
            Me.dealerIDField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property CustomerID() As String
        Get
            Return Me.customerIDField
        End Get
        Set
            Me.customerIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement on an array writes one Part element per entry with no enclosing element. When
    ''' a reply has no Part elements the array stays Nothing rather than empty, so check it
    ''' before looping.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Part", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property Part() As DT_IE40_PART_RES()
        Get
            Return Me.partField
        End Get
        Set
            Me.partField = value
        End Set
    End Property
End Class

''' <summary>
''' Request-side part list with the same DealerID, CustomerID and Part layout as the response list.
''' Its entries are DT_IE40_PART_REQ, which carry only PartNum and PartType.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_LIST_REQ
    
    Private dealerIDField As String
    
    Private customerIDField As String
    
    ''' <summary>
    ''' Assigning an array of two DT_IE40_PART_REQ objects makes the request contain two Part
    ''' elements directly after CustomerID.
    ''' </summary>
    Private partField() As DT_IE40_PART_REQ
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property DealerID() As String
        Get
            Return Me.dealerIDField
        End Get
        Set
            Me.dealerIDField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property CustomerID() As String
        Get
            Return Me.customerIDField
        End Get
        Set
            Me.customerIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' As in the response, Part entries are written side by side without a wrapper, and a
    ''' Nothing array sends no Part element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Part", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property Part() As DT_IE40_PART_REQ()
        Get
            Return Me.partField
        End Get
        Set
            Me.partField = value
        End Set
    End Property
End Class

''' <summary>
''' IsWrapped False puts the body member directly under the SOAP Body with no operation wrapper
''' element; the Namespace on the member sets that element's namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class MI_IE40_PartPriceAvail_INRequest
    
    ''' <summary>
    ''' A public field rather than a property, serialized the same way. The XmlElement namespace
    ''' matters to XmlSerializer, which reads no message contract attributes, so ToXml and FromXml
    ''' place this element in the same namespace that the SOAP body uses.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail", Order:=0)>  _
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
    Public MT_IE40_PART_LIST_REQ As DT_IE40_PART_LIST_REQ_MSG
    
    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor to create instances when FromXml
    ''' deserializes, and the message contract machinery relies on it as well.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given reference as is, so changes made afterward to the passed message object
    ''' show up in this request.
    ''' </summary>
    Public Sub New(ByVal MT_IE40_PART_LIST_REQ As DT_IE40_PART_LIST_REQ_MSG)
        MyBase.New
        Me.MT_IE40_PART_LIST_REQ = MT_IE40_PART_LIST_REQ
    End Sub
    
    ''' <summary>
    ''' Loads the object from an XML string
    ''' </summary>
    Shared Function FromXml(ByVal str As String) As MI_IE40_PartPriceAvail_INRequest
        ' XmlSerializer ignores the message contract attributes. This reads XML whose root is
        ' named after this class, with the body member as a child element, not a SOAP body.
        ' Malformed input makes Deserialize throw InvalidOperationException, and a Nothing
        ' string makes the StringReader constructor throw.
        Dim reader As System.IO.StringReader = Nothing
        ' Declared Nothing and assigned below, a separate step from construction. Neither variable
        ' is shared between calls, so each call stands alone.
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        reader = New System.IO.StringReader(str)
        ' The Type-only constructor lets the framework reuse the generated serializer, so
        ' building one per call does not regenerate it each time.
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE40_PartPriceAvail_INRequest))
        ' Deserialize returns Object, so the result is cast back. Well-formed XML whose root
        ' element name or namespace does not match this class also makes Deserialize throw
        ' InvalidOperationException.
        Return CType(ser.Deserialize(reader), MI_IE40_PartPriceAvail_INRequest)
    End Function
    
    ''' <summary>
    ''' Serializes current MI_IE40_PartPriceAvail_INRequest object into an XML string
    ''' </summary>
    Function ToXml() As String
        ' Produces the same class-rooted layout that FromXml reads, not the SOAP message the
        ' client sends.
        Dim writer As System.IO.StringWriter = Nothing
        ' Each call builds its own writer, so repeated ToXml calls do not add to earlier output.
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        writer = New System.IO.StringWriter
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE40_PartPriceAvail_INRequest))
        ' Writing to a StringWriter makes the XML declaration state utf-16 encoding. Without a
        ' namespaces argument, Serialize also adds xsi and xsd namespace declarations on the root
        ' element.
        ser.Serialize(writer, Me)
        ' The result is Helper.CleanXml's output rather than the raw serializer text, and
        ' FromXml applies no matching step, so a round trip depends on what CleanXml keeps.
        Return Helper.CleanXml(writer.ToString)
    End Function
End Class

''' <summary>
''' Reply message for the availability operation. As with the request, IsWrapped False puts the body
''' member directly under the SOAP Body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class MI_IE40_PartPriceAvail_INResponse
    
    ''' <summary>
    ''' Carries the whole reply payload. When the reply body lacks this element the field stays
    ''' Nothing, so callers must check it before reading Status or PartList.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail", Order:=0)>  _
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
    Public MT_IE40_PART_LIST_RES As DT_IE40_PART_LIST_RES_MSG
    
    ''' <summary>
    ''' Parameterless constructor used when the reply is deserialized, whether by the client channel
    ''' or by FromXml.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the reference without copying it; later changes to the passed object show in this
    ''' response.
    ''' </summary>
    Public Sub New(ByVal MT_IE40_PART_LIST_RES As DT_IE40_PART_LIST_RES_MSG)
        MyBase.New
        Me.MT_IE40_PART_LIST_RES = MT_IE40_PART_LIST_RES
    End Sub
    
    ''' <summary>
    ''' Loads the object from an XML string
    ''' </summary>
    Shared Function FromXml(ByVal str As String) As MI_IE40_PartPriceAvail_INResponse
        ' Same layout and failure cases as the request's FromXml, with the root named after
        ' this response class.
        Dim reader As System.IO.StringReader = Nothing
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        reader = New System.IO.StringReader(str)
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE40_PartPriceAvail_INResponse))
        ' Throws InvalidOperationException when the root does not name this response class, for
        ' example when given ToXml output from the request class.
        Return CType(ser.Deserialize(reader), MI_IE40_PartPriceAvail_INResponse)
    End Function
    
    ''' <summary>
    ''' Serializes current MI_IE40_PartPriceAvail_INResponse object into an XML string
    ''' </summary>
    Function ToXml() As String
        Dim writer As System.IO.StringWriter = Nothing
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        writer = New System.IO.StringWriter
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE40_PartPriceAvail_INResponse))
        ' A Nothing MT_IE40_PART_LIST_RES is left out of the output, so the result is just the
        ' root element.
        ser.Serialize(writer, Me)
        ' Same final step as the request's ToXml: the returned text is what Helper.CleanXml gives
        ' back for the serializer output.
        Return Helper.CleanXml(writer.ToString)
    End Function
End Class

''' <summary>
''' The constructor chosen decides where the endpoint comes from. The parameterless one needs
''' exactly one client endpoint for this contract in configuration, and the named ones need that
''' endpoint name to exist there.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class MI_IE40_PartPriceAvail_INClient
    Inherits System.ServiceModel.ClientBase(Of PartsAvailPricing.MI_IE40_PartPriceAvail_IN)
    Implements PartsAvailPricing.MI_IE40_PartPriceAvail_IN
    
    ''' <summary>
    ''' Reads binding and address from configuration for the MI_IE40_PartPriceAvail_IN contract,
    ''' using the endpoint rules described on the class.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' endpointConfigurationName must match the name of a client endpoint for this contract in
    ''' configuration.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' The configured binding and behaviors are kept while the given address string replaces the
    ''' configured address. The string is turned into an EndpointAddress, so it must be a valid
    ''' absolute URI.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Same as the string overload, but takes a ready EndpointAddress, which can also carry
    ''' identity and headers.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Builds the endpoint from code alone, with no configuration entry needed.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        ' Timeouts, security and message size limits here are whatever the supplied binding
        ' carries, since nothing is read from configuration.
        MyBase.New(binding, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Calls go through the shared channel. If a call throws a communication error, the channel
    ''' can end Faulted, and a faulted client must be aborted and replaced rather than reused.
    ''' </summary>
    Public Function MI_IE40_PartPriceAvail_IN(ByVal request As PartsAvailPricing.MI_IE40_PartPriceAvail_INRequest) As PartsAvailPricing.MI_IE40_PartPriceAvail_INResponse Implements PartsAvailPricing.MI_IE40_PartPriceAvail_IN.MI_IE40_PartPriceAvail_IN
        ' ClientBase creates the channel on first access of Channel and opens it implicitly on the
        ' first call. The call blocks until the reply arrives or the binding's send timeout
        ' passes.
        Return MyBase.Channel.MI_IE40_PartPriceAvail_IN(request)
    End Function
End Class

''' <summary>
''' Login block for the availability request. It holds only UserId; no other credential member is
''' declared.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_LOGIN
    
    Private userIdField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property UserId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

''' <summary>
''' One requested part, identified by PartNum and PartType, written in that order. This is the
''' request-side counterpart of DT_IE40_PART_RES, which adds the reply fields.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_REQ
    
    Private partNumField As String
    
    Private partTypeField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property PartNum() As String
        Get
            Return Me.partNumField
        End Get
        Set
            Me.partNumField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property PartType() As String
        Get
            Return Me.partTypeField
        End Get
        Set
            Me.partTypeField = value
        End Set
    End Property
End Class

''' <summary>
''' Reply status with RetCo then RetMsg as plain text. Nothing here interprets either value.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_STATUS_RES
    
    Private retCoField As String
    
    Private retMsgField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property RetCo() As String
        Get
            Return Me.retCoField
        End Get
        Set
            Me.retCoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property RetMsg() As String
        Get
            Return Me.retMsgField
        End Get
        Set
            Me.retMsgField = value
        End Set
    End Property
End Class

''' <summary>
''' Root of the availability request body. Its tree is Login then PartList; PartList in turn holds
''' DealerID, CustomerID and the Part entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_LIST_REQ_MSG
    
    Private loginField As DT_IE40_LOGIN
    
    Private partListField As DT_IE40_PART_LIST_REQ
    
    ''' <summary>
    ''' Login is written first (Order 0). If left Nothing, no Login element is sent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Login() As DT_IE40_LOGIN
        Get
            Return Me.loginField
        End Get
        Set
            Me.loginField = value
        End Set
    End Property
    
    ''' <summary>
    ''' PartList follows Login (Order 1). If left Nothing, no part list is sent at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property PartList() As DT_IE40_PART_LIST_REQ
        Get
            Return Me.partListField
        End Get
        Set
            Me.partListField = value
        End Set
    End Property
End Class

''' <summary>
''' Root of the availability reply body, holding Status then PartList. Either one stays Nothing when
''' the reply omits it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Class DT_IE40_PART_LIST_RES_MSG
    
    Private statusField As DT_IE40_PART_STATUS_RES
    
    Private partListField As DT_IE40_PART_LIST_RES
    
    ''' <summary>
    ''' Status is read before PartList. Both are separate members, so a reply can carry a status
    ''' with no parts or parts with no status.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Status() As DT_IE40_PART_STATUS_RES
        Get
            Return Me.statusField
        End Get
        Set
            Me.statusField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property PartList() As DT_IE40_PART_LIST_RES
        Get
            Return Me.partListField
        End Get
        Set
            Me.partListField = value
        End Set
    End Property
End Class

''' <summary>
''' Service contract for the availability call: one operation that takes the request message and
''' returns the response message. ReplyAction "*" lets the client accept a reply whatever its action
''' header.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE40/GetEPartPriceAvail")>  _
Public Interface MI_IE40_PartPriceAvail_IN
    
    ''' <summary>
    ''' XmlSerializerFormat stands on the operation, where Mono's WCF looks for it.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://sap.com/xi/WebService/soap1.1", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function MI_IE40_PartPriceAvail_IN(ByVal request As MI_IE40_PartPriceAvail_INRequest) As MI_IE40_PartPriceAvail_INResponse
End Interface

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
    
    ''' <summary>
    ''' Backing fields for the four order sections. Each stays Nothing until set, and Nothing
    ''' sections are not written.
    ''' </summary>
    Private loginField As DT_IE41_LOGIN
    
    Private headerField As DT_IE41_HEADER
    
    Private itemsField() As DT_IE41_ITEM
    
    Private shipToAddressField As DT_IE41_SHIP_ADDRESS
    
    ''' <summary>
    ''' Login and Header lead the order in that sequence (Order 0 and 1), ahead of Items.
    ''' </summary>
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
    
    ''' <summary>
    ''' ShipToAddress is written last (Order 3), after the Items wrapper.
    ''' </summary>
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

''' <summary>
''' Login block for the order service. It has the same single UserId member as DT_IE40_LOGIN, but
''' its XML type namespace differs, so the two classes cannot stand in for each other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_LOGIN
    
    Private userIdField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property UserId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

''' <summary>
''' Order header of six text values written in the order DealerID, CustomerID, OrdNum, PoNum,
''' Action, ShipMethod.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_HEADER
    
    Private dealerIDField As String
    
    Private customerIDField As String
    
    Private ordNumField As String
    
    Private poNumField As String
    
    ''' <summary>
    ''' The header's Action is separate from each item's Action. Both are sent, and this code
    ''' relates neither to the other.
    ''' </summary>
    Private actionField As String
    
    Private shipMethodField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property DealerID() As String
        Get
            Return Me.dealerIDField
        End Get
        Set
            Me.dealerIDField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property CustomerID() As String
        Get
            Return Me.customerIDField
        End Get
        Set
            Me.customerIDField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property OrdNum() As String
        Get
            Return Me.ordNumField
        End Get
        Set
            Me.ordNumField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property PoNum() As String
        Get
            Return Me.poNumField
        End Get
        Set
            Me.poNumField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property Action() As String
        Get
            Return Me.actionField
        End Get
        Set
            Me.actionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property ShipMethod() As String
        Get
            Return Me.shipMethodField
        End Get
        Set
            Me.shipMethodField = value
        End Set
    End Property
End Class

''' <summary>
''' One order line. Its members run ItemNum, Action, PartNum, Qty, NetPrice, FilledBy, Text, then
''' any CustomData entries. Qty and NetPrice are text, so numeric checks fall to the caller.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_ITEM
    
    Private itemNumField As String
    
    Private actionField As String
    
    Private partNumField As String
    
    Private qtyField As String
    
    Private netPriceField As String
    
    Private filledByField As String
    
    Private textField As String
    
    ''' <summary>
    ''' Array of key and value pairs attached to this item. It stays Nothing when no CustomData
    ''' elements are present.
    ''' </summary>
    Private customDataField As DT_IE41_DATA()
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property ItemNum() As String
        Get
            Return Me.itemNumField
        End Get
        Set
            Me.itemNumField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Action() As String
        Get
            Return Me.actionField
        End Get
        Set
            Me.actionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property PartNum() As String
        Get
            Return Me.partNumField
        End Get
        Set
            Me.partNumField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property Qty() As String
        Get
            Return Me.qtyField
        End Get
        Set
            Me.qtyField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
    Public Property NetPrice() As String
        Get
            Return Me.netPriceField
        End Get
        Set
            Me.netPriceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
    Public Property FilledBy() As String
        Get
            Return Me.filledByField
        End Get
        Set
            Me.filledByField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
    Public Property Text() As String
        Get
            Return Me.textField
        End Get
        Set
            Me.textField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike Items, CustomData has no wrapper: an array of two entries writes two CustomData
    ''' elements in a row after Text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CustomData", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
    Public Property CustomData() As DT_IE41_DATA()
        Get
            Return Me.customDataField
        End Get
        Set
            Me.customDataField = value
        End Set
    End Property
End Class

''' <summary>
''' A key and value pair inside an item. Nothing checks keys for uniqueness, so duplicate keys are
''' each written as their own CustomData element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_DATA
    
    Private keyField As String
    
    Private valueField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Key() As String
        Get
            Return Me.keyField
        End Get
        Set
            Me.keyField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
        End Set
    End Property
End Class

''' <summary>
''' Shipping address carried as one Text element, with no separate address fields.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_SHIP_ADDRESS
    
    Private textField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property Text() As String
        Get
            Return Me.textField
        End Get
        Set
            Me.textField = value
        End Set
    End Property
End Class

''' <summary>
''' Order status with RetCo then RetMsg. The members match DT_IE40_PART_STATUS_RES, but the XML type
''' namespace differs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Class DT_IE41_STATUS
    
    Private retCoField As String
    
    Private retMsgField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property RetCo() As String
        Get
            Return Me.retCoField
        End Get
        Set
            Me.retCoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property RetMsg() As String
        Get
            Return Me.retMsgField
        End Get
        Set
            Me.retMsgField = value
        End Set
    End Property
End Class

''' <summary>
''' Request message for the order operation, with its order body placed directly under the SOAP
''' Body. This class has ToXml but no FromXml, so reading its XML back needs an XmlSerializer built
''' for this type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class MI_IE41_EPartCustOrder_INRequest
    
    ''' <summary>
    ''' Public field carrying the whole order. The XmlElement namespace keeps ToXml output in the
    ''' same namespace the SOAP body uses.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder", Order:=0)>  _
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
    Public MT_IE41_ORDER_REQ As DT_IE41_ORDER_REQ
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given order reference without copying it.
    ''' </summary>
    Public Sub New(ByVal MT_IE41_ORDER_REQ As DT_IE41_ORDER_REQ)
        MyBase.New
        Me.MT_IE41_ORDER_REQ = MT_IE41_ORDER_REQ
    End Sub
    
    ''' <summary>
    ''' Serializes current MI_IE41_EPartCustOrder_INRequest object into an XML string
    ''' </summary>
    Function ToXml() As String
        Dim writer As System.IO.StringWriter = Nothing
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        writer = New System.IO.StringWriter
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE41_EPartCustOrder_INRequest))
        ' A Nothing MT_IE41_ORDER_REQ is left out of the output. Nothing items inside Items are
        ' skipped, following the IsNullable setting on Items.
        ser.Serialize(writer, Me)
        ' Returns Helper.CleanXml's result on the serializer text, as the availability messages
        ' do.
        Return Helper.CleanXml(writer.ToString)
    End Function
End Class

''' <summary>
''' Reply message for the order operation. Its body element holds a DT_IE41_STATUS_RES, whose single
''' Status gives RetCo and RetMsg.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Public Class MI_IE41_EPartCustOrder_INResponse
    
    ''' <summary>
    ''' Stays Nothing if the reply body lacks this element, so check it before reaching Status.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder", Order:=0)>  _
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
    Public MT_IE41_ORDER_RES As DT_IE41_STATUS_RES
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Stores the given status reference as is.
    ''' </summary>
    Public Sub New(ByVal MT_IE41_ORDER_RES As DT_IE41_STATUS_RES)
        MyBase.New
        Me.MT_IE41_ORDER_RES = MT_IE41_ORDER_RES
    End Sub
    
    ''' <summary>
    ''' Serializes current MI_IE41_EPartCustOrder_INResponse object into an XML string
    ''' </summary>
    Function ToXml() As String
        Dim writer As System.IO.StringWriter = Nothing
        Dim ser As System.Xml.Serialization.XmlSerializer = Nothing
        writer = New System.IO.StringWriter
        ser = New System.Xml.Serialization.XmlSerializer(GetType(MI_IE41_EPartCustOrder_INResponse))
        ' The output layout is a root named after this class with the status beneath it, not the
        ' SOAP envelope the service returns.
        ser.Serialize(writer, Me)
        Return Helper.CleanXml(writer.ToString)
    End Function
End Class

''' <summary>
''' Service contract for sending an order: one operation that takes the order request and returns
''' the status response. As in the availability contract, ReplyAction "*" accepts any reply action.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute([Namespace]:="http://ixmefen.com.xi/paragon/services/IE41/SendCustomerOrder")>  _
Public Interface MI_IE41_EPartCustOrder_IN
    
    ''' <summary>
    ''' XmlSerializerFormat stands on the operation, where Mono's WCF looks for it.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://sap.com/xi/WebService/soap1.1", ReplyAction:="*"),  _
     System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
    Function MI_IE41_EPartCustOrder_IN(ByVal request As MI_IE41_EPartCustOrder_INRequest) As MI_IE41_EPartCustOrder_INResponse
End Interface
