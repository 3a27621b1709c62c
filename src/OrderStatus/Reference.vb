Namespace OrderStatus

    ''' <summary>
    ''' This type has no schema name of its own (AnonymousType), so it only serializes as the
    ''' content of the element that declares it. The namespace string must match the service's
    ''' schema character for character. Otherwise the serializer skips the elements and every
    ''' property stays Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_StatusResponseStatus
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds the RetCo text exactly as received. Nothing here interprets it, so any comparison
        ''' against expected codes belongs to the caller, and that comparison must allow for Nothing
        ''' when the element is absent.
        ''' </summary>
        Private retCoField As String

        ''' <summary>
        ''' This is the backing array for Messages. It is stored by reference, so a caller that
        ''' keeps the array it assigned can change entries later without any notification.
        ''' </summary>
        Private messagesField() As DT_IE42_ItemRetMsg

        ''' <summary>
        ''' Order values fix the element sequence on the wire. Once one member of a class carries
        ''' Order, every serialized member of that class must carry one, and renumbering changes the
        ''' XML exchanged with the service. Unqualified means child elements are written without a
        ''' namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property RetCo() As String
            Get
                ' Returns the stored reference without copying or defaulting. Nothing comes back
                ' whenever no RetCo element was read or assigned.
                Return Me.retCoField
            End Get
            Set
                ' The field is assigned before the event is raised, so a handler that reads RetCo
                ' inside the event already sees the new value.
                Me.retCoField = value
                ' The event fires on every set, even when the value is unchanged, and on each
                ' assignment during deserialization. With no subscriber, RaiseEvent does nothing.
                Me.RaisePropertyChanged("RetCo")
            End Set
        End Property

        ''' <summary>
        ''' This reads a Messages wrapper holding zero or more RetMsg children. An empty wrapper
        ''' yields an empty array and an absent wrapper leaves Nothing, so check both before
        ''' indexing. With IsNullable false, a Nothing entry is skipped rather than written as
        ''' xsi:nil.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RetMsg", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property Messages() As DT_IE42_ItemRetMsg()
            Get
                ' The same array instance is returned each time. Callers that modify its entries
                ' change the state held by this object.
                Return Me.messagesField
            End Get
            Set
                ' Nothing and an empty array are both accepted and kept as given. On writing,
                ' Nothing leaves out the Messages element, while an empty array writes an empty
                ' one.
                Me.messagesField = value
                ' Only replacing the whole array raises this event. Setting an element inside the
                ' array, or a property of one DT_IE42_ItemRetMsg, does not notify through this
                ' object.
                Me.RaisePropertyChanged("Messages")
            End Set
        End Property

        ''' <summary>
        ''' Listeners get this instance as sender and the exact string passed to
        ''' RaisePropertyChanged as PropertyName. A listener that matches on names must therefore
        ''' use the same spelling as the setters.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' It is Protected so that subclasses can raise the event for properties of their own.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Handlers run synchronously on the thread doing the assignment. If one throws, the
            ' exception leaves the setter after the field has already changed, and during
            ' deserialization it ends the reading of the message.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Wraps one DT_IE42_Shipment and serves as the type of DT_IE42_Item.ShipmentInfo, so shipment
    ''' details sit one element below ShipmentInfo. No member here carries Order, so none is
    ''' required to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class Shipment
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Stays Nothing when the nested element is absent. Callers reach the shipment details only
        ''' through this reference.
        ''' </summary>
        Private dt_IE42_ShipmentField As DT_IE42_Shipment

        ''' <summary>
        ''' With no XmlElement attribute, the element name is the property name exactly as written.
        ''' </summary>
        Public Property DT_IE42_Shipment() As DT_IE42_Shipment
            Get
                ' Returns the shared reference, so edits made to the returned object change what
                ' this wrapper serializes.
                Return Me.dt_IE42_ShipmentField
            End Get
            Set
                ' Only the reference is stored, so whoever assigned the object still shares it
                ' with this wrapper.
                Me.dt_IE42_ShipmentField = value
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class

    ''' <summary>
    ''' Holds the shipment details for one order line. They are read and written in the sequence
    ''' OnShipmentQty, Carrier, TrackingNumber, ShippingText, fixed by Order 0 to 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_Shipment
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Quantities arrive as text, exactly as sent. Parse them before doing arithmetic. Expect
        ''' Nothing when the element is missing and an empty string when the element is present but
        ''' empty.
        ''' </summary>
        Private onShipmentQtyField As String

        ''' <summary>
        ''' Carrier, TrackingNumber and ShippingText are free text. No length or format rule is
        ''' applied here, and empty strings and Nothing reach the caller unchanged.
        ''' </summary>
        Private carrierField As String

        Private trackingNumberField As String

        Private shippingTextField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property OnShipmentQty() As String
            Get
                Return Me.onShipmentQtyField
            End Get
            Set
                Me.onShipmentQtyField = value
                ' Each setter passes its own property name as a literal. A misspelled literal
                ' still compiles but tells listeners the wrong property changed, so keep the
                ' literal in step when renaming.
                Me.RaisePropertyChanged("OnShipmentQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Carrier() As String
            Get
                Return Me.carrierField
            End Get
            Set
                Me.carrierField = value
                Me.RaisePropertyChanged("Carrier")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property TrackingNumber() As String
            Get
                Return Me.trackingNumberField
            End Get
            Set
                Me.trackingNumberField = value
                Me.RaisePropertyChanged("TrackingNumber")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property ShippingText() As String
            Get
                Return Me.shippingTextField
            End Get
            Set
                Me.shippingTextField = value
                Me.RaisePropertyChanged("ShippingText")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Holds the order lines of a request. The array property carries no Xml attributes, so it is
    ''' written as a wrapper element named DT_IE42_Item with one child element per entry, each also
    ''' named DT_IE42_Item after its type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class Item
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Nothing writes no wrapper element at all, while an empty array writes an empty wrapper.
        ''' </summary>
        Private dt_IE42_ItemField() As DT_IE42_Item

        Public Property DT_IE42_Item() As DT_IE42_Item()
            Get
                ' The array itself is returned. .NET arrays cannot grow in place, so adding lines
                ' means assigning a new, larger array.
                Return Me.dt_IE42_ItemField
            End Get
            Set
                Me.dt_IE42_ItemField = value
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class

    ''' <summary>
    ''' This holds one order line of the status response. Its elements are read in the sequence set
    ''' by Order 0 to 12 below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_Item
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Every field is a string, including the quantities and order numbers. No value is checked
        ''' or converted here.
        ''' </summary>
        Private itemNumField As String

        ''' <summary>
        ''' Because these are strings, "5" and "05" compare unequal as text even though both parse
        ''' to the integer 5. Parse the quantities before comparing them.
        ''' </summary>
        Private backOrderQtyField As String

        Private openQtyField As String

        Private shippedQtyField As String

        Private completedQtyField As String

        Private cancelledQtyField As String

        ''' <summary>
        ''' CancelStatus is text like the rest. Nothing here relates it to CancelledQty, so any rule
        ''' that links the two is left to callers.
        ''' </summary>
        Private cancelStatusField As String

        ''' <summary>
        ''' The unit text is stored as received. The quantity strings of the line are never
        ''' converted or checked against it here.
        ''' </summary>
        Private qtyUoMField As String

        Private dmsInvoiceNumberField As String

        Private dmsOrderNumField As String

        Private paragonOrderNumField As String

        Private paragonOrderLineNumField As String

        ''' <summary>
        ''' This is the only member that is an object. It is Nothing when the line has no
        ''' ShipmentInfo element, and its inner DT_IE42_Shipment can also be Nothing, so check both
        ''' levels before reading tracking data.
        ''' </summary>
        Private shipmentInfoField As Shipment

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property ItemNum() As String
            Get
                Return Me.itemNumField
            End Get
            Set
                Me.itemNumField = value
                Me.RaisePropertyChanged("ItemNum")
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places BackOrderQty right after ItemNum. Inserting a new member means
        ''' renumbering every member after it, and that changes the element sequence the service
        ''' receives.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property BackOrderQty() As String
            Get
                Return Me.backOrderQtyField
            End Get
            Set
                Me.backOrderQtyField = value
                Me.RaisePropertyChanged("BackOrderQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property OpenQty() As String
            Get
                Return Me.openQtyField
            End Get
            Set
                Me.openQtyField = value
                Me.RaisePropertyChanged("OpenQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property ShippedQty() As String
            Get
                Return Me.shippedQtyField
            End Get
            Set
                Me.shippedQtyField = value
                Me.RaisePropertyChanged("ShippedQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property CompletedQty() As String
            Get
                Return Me.completedQtyField
            End Get
            Set
                Me.completedQtyField = value
                Me.RaisePropertyChanged("CompletedQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property CancelledQty() As String
            Get
                Return Me.cancelledQtyField
            End Get
            Set
                Me.cancelledQtyField = value
                Me.RaisePropertyChanged("CancelledQty")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property CancelStatus() As String
            Get
                Return Me.cancelStatusField
            End Get
            Set
                Me.cancelStatusField = value
                Me.RaisePropertyChanged("CancelStatus")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property QtyUoM() As String
            Get
                Return Me.qtyUoMField
            End Get
            Set
                Me.qtyUoMField = value
                Me.RaisePropertyChanged("QtyUoM")
            End Set
        End Property

        ''' <summary>
        ''' DmsInvoiceNumber, DmsOrderNum, ParagonOrderNum and ParagonOrderLineNum, at Order 8 to
        ''' 11, are kept as strings, so leading zeros survive. Converting them to numbers would drop
        ''' those zeros, for example turning "00123" into 123.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property DmsInvoiceNumber() As String
            Get
                Return Me.dmsInvoiceNumberField
            End Get
            Set
                Me.dmsInvoiceNumberField = value
                Me.RaisePropertyChanged("DmsInvoiceNumber")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property DmsOrderNum() As String
            Get
                Return Me.dmsOrderNumField
            End Get
            Set
                Me.dmsOrderNumField = value
                Me.RaisePropertyChanged("DmsOrderNum")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=10)>  _
        Public Property ParagonOrderNum() As String
            Get
                Return Me.paragonOrderNumField
            End Get
            Set
                Me.paragonOrderNumField = value
                Me.RaisePropertyChanged("ParagonOrderNum")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=11)>  _
        Public Property ParagonOrderLineNum() As String
            Get
                Return Me.paragonOrderLineNumField
            End Get
            Set
                Me.paragonOrderLineNumField = value
                Me.RaisePropertyChanged("ParagonOrderLineNum")
            End Set
        End Property

        ''' <summary>
        ''' Order 12 makes ShipmentInfo the last child of the line element. When the line carries no
        ''' shipment, the element is left out and this property stays Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=12)>  _
        Public Property ShipmentInfo() As Shipment
            Get
                Return Me.shipmentInfoField
            End Get
            Set
                Me.shipmentInfoField = value
                Me.RaisePropertyChanged("ShipmentInfo")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' The header elements travel as DealerID, OrdNum, Status, then Target, following Order 0 to 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_Header
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' All four header values are plain strings and none is required here. A header value left
        ''' as Nothing is omitted from the request.
        ''' </summary>
        Private dealerIDField As String

        Private ordNumField As String

        Private statusField As String

        ''' <summary>
        ''' Target is stored and sent like the other header strings. Nothing in this code chooses an
        ''' endpoint from its value.
        ''' </summary>
        Private targetField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property DealerID() As String
            Get
                Return Me.dealerIDField
            End Get
            Set
                Me.dealerIDField = value
                Me.RaisePropertyChanged("DealerID")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property OrdNum() As String
            Get
                Return Me.ordNumField
            End Get
            Set
                Me.ordNumField = value
                Me.RaisePropertyChanged("OrdNum")
            End Set
        End Property

        ''' <summary>
        ''' This request-side Status is a plain string. It is unrelated in type to
        ''' DT_IE42_StatusResponse.Status on the reply side, which is an object.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("Status")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property Target() As String
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
                Me.RaisePropertyChanged("Target")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' IsWrapped false puts the single body member straight into the SOAP body with no extra
    ''' wrapper element. The service therefore matches on that member's element name and namespace
    ''' alone.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class MI_IE42_OrderStatus_OUTRequest

        ''' <summary>
        ''' The field name becomes the body element name, so renaming it changes the request the
        ''' service sees.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus", Order:=0)>  _
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
        Public MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage

        ''' <summary>
        ''' The parameterless form leaves MT_IE42_OrderStatus as Nothing, so set it before sending.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the given message as is, without copying it. Changes made to that message before
        ''' the call is sent still go out with it.
        ''' </summary>
        Public Sub New(ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage)
            MyBase.New
            Me.MT_IE42_OrderStatus = MT_IE42_OrderStatus
        End Sub
    End Class

    ''' <summary>
    ''' The reply uses the same unwrapped layout. The body element is read straight into
    ''' MT_IE42_OrderStatusRes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class MI_IE42_OrderStatus_OUTResponse

        ''' <summary>
        ''' If the reply's body element has a different name or namespace than this field, it is not
        ''' matched.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus", Order:=0)>  _
        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
        Public MT_IE42_OrderStatusRes As DT_IE42_StatusResponse

        ''' <summary>
        ''' The parameterless form leaves MT_IE42_OrderStatusRes as Nothing until the reply body is
        ''' read into it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the given body reference as is. This form lets a response be built directly, for
        ''' example in a test, without a service call.
        ''' </summary>
        Public Sub New(ByVal MT_IE42_OrderStatusRes As DT_IE42_StatusResponse)
            MyBase.New
            Me.MT_IE42_OrderStatusRes = MT_IE42_OrderStatusRes
        End Sub
    End Class

    ''' <summary>
    ''' Each instance holds one channel, which is opened implicitly on the first call if not opened
    ''' before. Close the instance when done, or Abort it after a communication failure.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class MI_IE42_OrderStatus_OUTClient
        Inherits System.ServiceModel.ClientBase(Of PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT)
        Implements PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT

        ''' <summary>
        ''' This form takes the endpoint for this contract from configuration.
        ''' </summary>
        Public Sub New()
            ' ClientBase looks for the single endpoint configured for this contract. Construction
            ' fails if no endpoint matches or if more than one does.
            MyBase.New
        End Sub

        ''' <summary>
        ''' This selects a named endpoint from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' The name must match an endpoint name in configuration, otherwise construction fails.
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' This keeps the configured binding and behaviors but sends to remoteAddress instead of
        ''' the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Works like the string form but takes an EndpointAddress, which can also carry identity
        ''' and address headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' This form bypasses configuration entirely, so both binding and address must be supplied.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Neither the binding nor the address is read from configuration, so settings such as
            ' timeouts and security come only from the binding object passed in.
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' This explicit interface member sends the full message contract through the channel. It
        ''' is hidden from the editor in favour of the simpler overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function OrderStatus_MI_IE42_OrderStatus_OUT_MI_IE42_OrderStatus_OUT(ByVal request As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest) As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse Implements PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT.MI_IE42_OrderStatus_OUT
            ' Uses this instance's single channel. Nothing here catches anything, so a SOAP fault
            ' or a transport error propagates from this call unchanged.
            Return MyBase.Channel.MI_IE42_OrderStatus_OUT(request)
        End Function

        ''' <summary>
        ''' This convenience form wraps the body in a request contract, sends it, and unwraps the
        ''' body of the reply.
        ''' </summary>
        Public Function MI_IE42_OrderStatus_OUT(ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage) As DT_IE42_StatusResponse
            ' A new request contract is built for each call, so separate calls never share the
            ' body wrapper.
            Dim inValue As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest = New PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest()
            ' The caller's message object is referenced here, not copied.
            inValue.MT_IE42_OrderStatus = MT_IE42_OrderStatus
            ' The cast is needed because the interface member is implemented under a different
            ' public name. Calling through the interface reaches the explicit implementation
            ' above.
            Dim retVal As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse = CType(Me,PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT).MI_IE42_OrderStatus_OUT(inValue)
            ' If the reply had no matching body element, retVal still exists but this field is
            ' Nothing. In that case the caller receives Nothing rather than an exception.
            Return retVal.MT_IE42_OrderStatusRes
        End Function

        ''' <summary>
        ''' This is the task-based counterpart of the explicit member above, also hidden from the
        ''' editor.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function OrderStatus_MI_IE42_OrderStatus_OUT_MI_IE42_OrderStatus_OUTAsync(ByVal request As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest) As System.Threading.Tasks.Task(Of PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse) Implements PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT.MI_IE42_OrderStatus_OUTAsync
            ' Nothing is awaited here. The task comes straight from the channel and completes when
            ' the reply arrives or the call fails.
            Return MyBase.Channel.MI_IE42_OrderStatus_OUTAsync(request)
        End Function

        ''' <summary>
        ''' Unlike the synchronous form, the task result is the full response contract. Read
        ''' MT_IE42_OrderStatusRes from it to get the body.
        ''' </summary>
        Public Function MI_IE42_OrderStatus_OUTAsync(ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage) As System.Threading.Tasks.Task(Of PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse)
            ' As in the synchronous form, a new request contract is built for each call.
            Dim inValue As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest = New PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest()
            inValue.MT_IE42_OrderStatus = MT_IE42_OrderStatus
            ' The call routes through the interface for the same reason as the synchronous form.
            Return CType(Me,PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUT).MI_IE42_OrderStatus_OUTAsync(inValue)
        End Function
    End Class

    ''' <summary>
    ''' This is the request body, with Login, Header and Items in Order 0 to 2. One order line sits
    ''' at Items, then inside the DT_IE42_Item wrapper from the Item class, then in its own
    ''' DT_IE42_Item element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_OrderStatusMessage
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The credentials travel inside the message body as its first child, not in SOAP or
        ''' transport headers.
        ''' </summary>
        Private loginField As DT_IE42_Login

        Private headerField As DT_IE42_Header

        ''' <summary>
        ''' This is typed as the Item wrapper class rather than as an array, which adds the extra
        ''' nesting level between Items and each line.
        ''' </summary>
        Private itemsField As Item

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Login() As DT_IE42_Login
            Get
                Return Me.loginField
            End Get
            Set
                Me.loginField = value
                Me.RaisePropertyChanged("Login")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property Header() As DT_IE42_Header
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
                Me.RaisePropertyChanged("Header")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Items() As Item
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Sends UserId then UserPswd, at Order 0 and 1, as the two child elements of Login.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_Login
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private userIdField As String

        Private userPswdField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property UserId() As String
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
                Me.RaisePropertyChanged("UserId")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property UserPswd() As String
            Get
                Return Me.userPswdField
            End Get
            Set
                Me.userPswdField = value
                Me.RaisePropertyChanged("UserPswd")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Each RetMsg child of a reply's Messages element becomes one instance. ItemNum, MsgTyp and
    ''' Text are read in that order as strings, with no checking.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_ItemRetMsg
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private itemNumField As String

        ''' <summary>
        ''' MsgTyp is returned exactly as received. Any meaning given to its values is decided by
        ''' the caller.
        ''' </summary>
        Private msgTypField As String

        Private textField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property ItemNum() As String
            Get
                Return Me.itemNumField
            End Get
            Set
                Me.itemNumField = value
                Me.RaisePropertyChanged("ItemNum")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property MsgTyp() As String
            Get
                Return Me.msgTypField
            End Get
            Set
                Me.msgTypField = value
                Me.RaisePropertyChanged("MsgTyp")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
                Me.RaisePropertyChanged("Text")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' This is the root of the reply body. A caller reaches the code through
    ''' MT_IE42_OrderStatusRes.Status.RetCo and the message list through Status.Messages. Any step
    ''' on those paths can be Nothing, so test each one in turn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Class DT_IE42_StatusResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' This is typed as the anonymous DT_IE42_StatusResponseStatus, so the content of the
        ''' Status element is read into it directly.
        ''' </summary>
        Private statusField As DT_IE42_StatusResponseStatus

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property Status() As DT_IE42_StatusResponseStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("Status")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Both methods describe one operation. XmlSerializerFormat means the XmlSerializer attributes
    ''' on the data classes, not data contracts, decide the body XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Public Interface MI_IE42_OrderStatus_OUT

        ''' <summary>
        ''' ReplyAction "*" accepts a reply whatever its action header says. The fixed Action value
        ''' is sent with every request made through either method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sap.com/xi/WebService/soap1.1", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MI_IE42_OrderStatus_OUT(ByVal request As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest) As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse

        ''' <summary>
        ''' The Async suffix lets WCF treat this Task-returning form as the same operation as the
        ''' synchronous one. Both forms send identical messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sap.com/xi/WebService/soap1.1", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function MI_IE42_OrderStatus_OUTAsync(ByVal request As PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTRequest) As System.Threading.Tasks.Task(Of PartsAvailPricing.OrderStatus.MI_IE42_OrderStatus_OUTResponse)
    End Interface
End Namespace
