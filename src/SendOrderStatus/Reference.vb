' Calls a SOAP order-status operation over HTTP and defines the XML-serializable classes for its
' request and reply. The proxy class takes its endpoint from application settings. It sends a
' DT_IE42_OrderStatusMessage either synchronously, returning a DT_IE42_StatusResponse, or
' asynchronously, raising a completion event whose args unwrap the same response. The request is a
' login, a header and an array of items, each with its own shipments. The reply is a status
' holding a return code and an array of messages. XmlSerializer maps each property to an
' unqualified child element, and every quantity travels as a string.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SendOrderStatus
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MI_IE42_OrderStatus_OUTBinding", [Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class MI_IE42_OrderStatus_OUTService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback handed to InvokeAsync; it is built on the first asynchronous call
        ''' and reused by later calls.
        ''' </summary>
        Private MI_IE42_OrderStatus_OUTOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True once the caller assigns UseDefaultCredentials, or when the endpoint was not
        ''' local at construction; while it is False, the Url setter may turn default credentials
        ''' back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter; MyBase.Url is still unset at this point, so
            ' the setter only stores the value.
            Me.Url = My.MySettings.Default.PartsAvailPricing_SubmitOrderStatus_MI_IE42_OrderStatus_OUTService
            ' A localhost endpoint on port 1024 or higher gets the current Windows credentials
            ' automatically.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The assignment above ran the shadowed setter, which marks the choice as
                ' explicit; clearing the flag records it as automatic, so a later switch to a
                ' remote Url can undo it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the credential setting counts as already decided, so the
                ' Url setter never changes it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Drops the automatically granted default credentials only when moving from a
                ' local endpoint to a non-local one and no caller set them explicitly. For
                ' example, going from localhost:8080 to a remote host turns them off, while a
                ' value of True set by the caller survives.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, pins the setting so that later Url
                ' changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event MI_IE42_OrderStatus_OUTCompleted As MI_IE42_OrderStatus_OUTCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sap.com/xi/WebService/soap1.1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function MI_IE42_OrderStatus_OUT(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")> ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage) As <System.Xml.Serialization.XmlElementAttribute("MT_IE42_OrderStatusRes", [Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")> DT_IE42_StatusResponse
            ' Invoke serializes the message as a bare, literal SOAP body according to this
            ' method's attributes, posts it synchronously and returns the deserialized reply
            ' elements; a SOAP fault surfaces as an exception from this call.
            Dim results() As Object = Me.Invoke("MI_IE42_OrderStatus_OUT", New Object() {MT_IE42_OrderStatus})
            ' The single reply element, MT_IE42_OrderStatusRes, comes back as the first entry.
            Return CType(results(0),DT_IE42_StatusResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MI_IE42_OrderStatus_OUTAsync(ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage)
            ' Passes Nothing as the user state, so handlers of the completed event see Nothing in
            ' UserState.
            Me.MI_IE42_OrderStatus_OUTAsync(MT_IE42_OrderStatus, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MI_IE42_OrderStatus_OUTAsync(ByVal MT_IE42_OrderStatus As DT_IE42_OrderStatusMessage, ByVal userState As Object)
            ' Creates the callback delegate lazily and keeps it in the field, so each call reuses
            ' the same one.
            If (Me.MI_IE42_OrderStatus_OUTOperationCompleted Is Nothing) Then
                Me.MI_IE42_OrderStatus_OUTOperationCompleted = AddressOf Me.OnMI_IE42_OrderStatus_OUTOperationCompleted
            End If
            ' Returns at once; the reply, error or cancellation arrives later through the
            ' callback, carrying userState back unchanged.
            Me.InvokeAsync("MI_IE42_OrderStatus_OUT", New Object() {MT_IE42_OrderStatus}, Me.MI_IE42_OrderStatus_OUTOperationCompleted, userState)
        End Sub
        
        Private Sub OnMI_IE42_OrderStatus_OUTOperationCompleted(ByVal arg As Object)
            ' Raises the event only when at least one handler is attached, so with no subscriber
            ' the result is dropped.
            If (Not (Me.MI_IE42_OrderStatus_OUTCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Repackages the base class's completion data into the typed args, whose Result
                ' property casts the first result to the response type.
                RaiseEvent MI_IE42_OrderStatus_OUTCompleted(Me, New MI_IE42_OrderStatus_OUTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class; userState must be the object that was passed to the
            ' asynchronous call being cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Nothing or an empty string means there is no endpoint yet, which counts as not
                ' local.
                Return false
            End If
            ' Constructing the Uri throws UriFormatException for a relative or malformed address,
            ' so such a setting fails here instead of returning False.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_OrderStatusMessage
        
        ''' <summary>
        ''' Login, header and items together make up the request body that the proxy's operation
        ''' sends.
        ''' </summary>
        Private loginField As DT_IE42_Login
        
        Private headerField As DT_IE42_Header
        
        ''' <summary>
        ''' Serialized as an Items wrapper holding one Item element per entry; a Nothing array
        ''' leaves the wrapper out, and Nothing entries are skipped because IsNullable is False.
        ''' </summary>
        Private itemsField() As DT_IE42_Item

        ''' <summary>
        ''' Serializes the message with the root element and namespace taken from the type's
        ''' attributes; because a StringWriter is UTF-16, the XML declaration names utf-16 as the
        ''' encoding.
        ''' </summary>
        Public Function ToXML() As String

            ' Uses the runtime type, so a subclass is serialized with its own members.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            Dim sww As New System.IO.StringWriter()
            serializer.Serialize(sww, Me)
            Return sww.ToString

        End Function

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Login As DT_IE42_Login
            Get
                Return Me.loginField
            End Get
            Set
                Me.loginField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Header As DT_IE42_Header
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property Items() As DT_IE42_Item()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_Login
        
        ''' <summary>
        ''' Sent inside the message body as ordinary elements, independent of any HTTP-level
        ''' credentials the proxy uses.
        ''' </summary>
        Private userIdField As String
        
        Private userPswdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property UserId() As String
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property UserPswd() As String
            Get
                Return Me.userPswdField
            End Get
            Set
                Me.userPswdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_ItemRetMsg
        
        ''' <summary>
        ''' Identifies the item a return message refers to; together with MsgTyp and Text it forms
        ''' one RetMsg element inside the reply's Messages list.
        ''' </summary>
        Private itemNumField As String
        
        Private msgTypField As String
        
        Private textField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ItemNum() As String
            Get
                Return Me.itemNumField
            End Get
            Set
                Me.itemNumField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property MsgTyp() As String
            Get
                Return Me.msgTypField
            End Get
            Set
                Me.msgTypField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_StatusResponse
        
        ''' <summary>
        ''' The reply wraps a single Status element holding the return code and the messages.
        ''' </summary>
        Private statusField As DT_IE42_StatusResponseStatus
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As DT_IE42_StatusResponseStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_StatusResponseStatus
        
        ''' <summary>
        ''' The return code is kept as a string, so callers compare text rather than numbers.
        ''' </summary>
        Private retCoField As String
        
        ''' <summary>
        ''' Read from a Messages element containing RetMsg entries; when the reply has no Messages
        ''' element, the array stays Nothing.
        ''' </summary>
        Private messagesField() As DT_IE42_ItemRetMsg
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property RetCo() As String
            Get
                Return Me.retCoField
            End Get
            Set
                Me.retCoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RetMsg", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property Messages() As DT_IE42_ItemRetMsg()
            Get
                Return Me.messagesField
            End Get
            Set
                Me.messagesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_Shipment
        
        ''' <summary>
        ''' Quantities here and in DT_IE42_Item are strings, so XmlSerializer writes whatever text
        ''' is assigned, without numeric checks.
        ''' </summary>
        Private onShipmentQtyField As String
        
        Private carrierField As String
        
        Private trackingNumberField As String
        
        Private shippingTextField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property OnShipmentQty() As String
            Get
                Return Me.onShipmentQtyField
            End Get
            Set
                Me.onShipmentQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Carrier() As String
            Get
                Return Me.carrierField
            End Get
            Set
                Me.carrierField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property TrackingNumber() As String
            Get
                Return Me.trackingNumberField
            End Get
            Set
                Me.trackingNumberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ShippingText() As String
            Get
                Return Me.shippingTextField
            End Get
            Set
                Me.shippingTextField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_Item
        
        ''' <summary>
        ''' An item carries its quantity breakdown (back-ordered, open, shipped, completed and
        ''' cancelled), its unit of measure and zero or more shipments.
        ''' </summary>
        Private itemNumField As String
        
        Private backOrderQtyField As String
        
        Private openQtyField As String
        
        Private shippedQtyField As String
        
        Private completedQtyField As String
        
        Private cancelledQtyField As String
        
        Private cancelStatusField As String
        
        Private qtyUoMField As String
        
        ''' <summary>
        ''' Written as a ShipmentInfo element holding Shipment elements; Nothing entries are left
        ''' out.
        ''' </summary>
        Private shipmentInfoField() As DT_IE42_Shipment
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ItemNum() As String
            Get
                Return Me.itemNumField
            End Get
            Set
                Me.itemNumField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property BackOrderQty() As String
            Get
                Return Me.backOrderQtyField
            End Get
            Set
                Me.backOrderQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property OpenQty() As String
            Get
                Return Me.openQtyField
            End Get
            Set
                Me.openQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ShippedQty() As String
            Get
                Return Me.shippedQtyField
            End Get
            Set
                Me.shippedQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property CompletedQty() As String
            Get
                Return Me.completedQtyField
            End Get
            Set
                Me.completedQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property CancelledQty() As String
            Get
                Return Me.cancelledQtyField
            End Get
            Set
                Me.cancelledQtyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property CancelStatus() As String
            Get
                Return Me.cancelStatusField
            End Get
            Set
                Me.cancelStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property QtyUoM() As String
            Get
                Return Me.qtyUoMField
            End Get
            Set
                Me.qtyUoMField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Shipment", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property ShipmentInfo() As DT_IE42_Shipment()
            Get
                Return Me.shipmentInfoField
            End Get
            Set
                Me.shipmentInfoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus")>  _
    Partial Public Class DT_IE42_Header
        
        ''' <summary>
        ''' The header identifies the dealer, the order number and the order's status code, all as
        ''' text.
        ''' </summary>
        Private dealerIDField As String
        
        Private ordNumField As String
        
        Private statusField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property DealerID() As String
            Get
                Return Me.dealerIDField
            End Get
            Set
                Me.dealerIDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property OrdNum() As String
            Get
                Return Me.ordNumField
            End Get
            Set
                Me.ordNumField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub MI_IE42_OrderStatus_OUTCompletedEventHandler(ByVal sender As Object, ByVal e As MI_IE42_OrderStatus_OUTCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class MI_IE42_OrderStatus_OUTCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from the base class's completion data; only the first entry is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only this assembly builds these args, from the proxy's completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DT_IE42_StatusResponse
            Get
                ' Throws if the call failed or was cancelled, so Result never returns a missing
                ' reply: an error is rethrown wrapped in a TargetInvocationException, and a
                ' cancellation raises InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DT_IE42_StatusResponse)
            End Get
        End Property
    End Class
    
End Namespace
