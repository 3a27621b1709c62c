Imports System.Net.Http
Imports Newtonsoft.Json
Imports vIBE.UI.Models.Accounting

''' <summary>
''' Shares the Store collection so that the receiver opened by Hosts is listening when the status
''' calls post to it.
''' </summary>
<Collection("Store")>
Public Class OrderStatusTests
    Private ReadOnly hosts As Hosts

    Public Sub New(hosts As Hosts)
        Me.hosts = hosts
    End Sub

    ' An order of three lines: 10 ordered with 2 allocated, 3 shipped and 1 back-ordered as item 42;
    ' one with no item number and no user; one entered at the counter.
    Private Shared Function Order(whse As String, originTransID As Integer) As SalesOrderModel
        ' Built in memory only and never sent through the order service. OriginTransID becomes the
        ' status's order number, and when it is 0 the display id SO009999 is used instead.
        Dim so As New SalesOrderModel(New SalesOrderTypeModel(SalesOrderTypeEnum.Order), Nothing, whse) With {
            .OriginTransID = originTransID, .SalesOrderIDDisplay = "SO009999", .CustomerId = "C1001", .ShipVia = "DEL"}
        so.GridDetail.Add(New SalesOrderDetailGridModelLight(so, New ProductModel("BRK-100", True, False, False, False, False, whse, Nothing), 10) With {
            .JobStatusSId = 42, .AllocatedQuantity = 2, .ShippedQuantity = 3, .BackOrderQuantity = 1, .EnteredByUserName = "OPCOrder"})
        ' The SOAP message uses this line's product id as its ItemNum, while the JSON message
        ' numbers it 000002.
        so.GridDetail.Add(New SalesOrderDetailGridModelLight(so, New ProductModel("FLT-200", True, False, False, False, False, whse, Nothing), 1))
        ' Neither message includes this third line.
        so.GridDetail.Add(New SalesOrderDetailGridModelLight(so, New ProductModel("WPR-500", True, False, False, False, False, whse, Nothing), 1) With {.EnteredByUserName = "jsmith"})
        Return so
    End Function

    <Fact>
    Public Sub SoapStatusIsPostedWithThePasswordMaskedInTheLog()
        Dim reply = SubmitOrderStatus.SoapCall(Order("MAIN", 4521))
        Assert.Contains("MT_IE42_OrderStatusRes", reply)
        ' The receiver keeps messages in arrival order, so Last is the one just posted.
        Dim sent = hosts.Receiver.Received.Last()
        Assert.Contains("<sub:MT_IE42_OrderStatus", sent)
        Assert.Contains("<OrdNum>0000004521</OrdNum>", sent)
        Dim row = vIBE.DataStore.Current.Requests.Last(Function(r) r.MethodName = "SoapCall")
        ' The logged request shows the password as asterisks inside the WS-Security element.
        Assert.Contains("<wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">********</wsse:Password>", row.Request)
        Assert.DoesNotContain("ecompass", row.Request)
        ' The response is logged exactly as SoapCall returned it.
        Assert.Equal(reply, row.Response)
    End Sub

    <Fact>
    Public Sub SoapMessageItemsAndQuantities()
        Dim msg = SubmitOrderStatus.CreateMessage(Order("MAIN", 4521), New BranchModel("MAIN"))
        Assert.Equal("ecomuser", msg.Login.UserId)
        Assert.Equal("10001", msg.Header.DealerID)
        Assert.Equal("0000004521", msg.Header.OrdNum)
        Assert.Equal({"000042", "FLT-200"}, msg.Items.Select(Function(i) i.ItemNum))
        Dim first = msg.Items(0)
        ' ShippedQty is the allocated 2 and CompletedQty is the shipped 3. Open is 10 − 2 − 3 − 1
        ' = 4.
        Assert.Equal({"4", "2", "3", "1", "0"}, {first.OpenQty, first.ShippedQty, first.CompletedQty, first.BackOrderQty, first.CancelledQty})
        ' OriginTransID 0 makes the header fall back to SalesOrderIDDisplay.
        Assert.Equal("SO009999", SubmitOrderStatus.CreateMessage(Order("MAIN", 0), New BranchModel("MAIN")).Header.OrdNum)
    End Sub

    ' Under Mono, building a SOAP client leaves the configuration of its application domain unread
    ' from then on, so the generated client runs in a domain of its own.
    Public Class SoapClientCall
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Runs inside the new domain, whose static state starts empty, so the service has to be
        ''' initialised again there before the message is built.
        ''' </summary>
        Public Function Send(url As String) As String()
            InitialiseService.AppInitialize()
            Dim msg = SubmitOrderStatus.CreateMessage(Order("MAIN", 4522), New BranchModel("MAIN"))
            Dim res = New SendOrderStatus.MI_IE42_OrderStatus_OUTService() With {.Url = url}.MI_IE42_OrderStatus_OUT(msg)
            ' Gives back RetCo followed by each returned message's ItemNum, as a string array that
            ' can cross back to the calling domain.
            Return {res.Status.RetCo}.Concat(res.Status.Messages.Select(Function(m) m.ItemNum)).ToArray()
        End Function
    End Class

    <Fact>
    Public Sub GeneratedSoapClientReadsTheReply()
        ' Reuses the current domain's setup so that the new domain reads the same configuration
        ' file.
        Dim domain = AppDomain.CreateDomain("SoapClient", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            ' Because SoapClientCall inherits MarshalByRefObject, this yields a proxy whose Send
            ' runs inside the other domain.
            Dim caller = CType(domain.CreateInstanceAndUnwrap(GetType(SoapClientCall).Assembly.FullName, GetType(SoapClientCall).FullName), SoapClientCall)
            Assert.Equal({"0", "000042", "FLT-200"}, caller.Send(System.Configuration.ConfigurationManager.AppSettings("eComSubmitOrderStatus")))
        Finally
            ' Unloaded in Finally so that the domain is removed even when the assert fails.
            AppDomain.Unload(domain)
        End Try
    End Sub

    <Fact>
    Public Sub OrderStatusServiceClientPostsTheJsonMessageAsSoap()
        Dim msg = SubmitOrderStatusJSON.CreateMessage(Order("MAIN", 4526), New BranchModel("MAIN"), True)
        ' A WCF client built in code with no configuration, aimed at the same receiver that the
        ' SOAP path posts to.
        Dim client As New OrderStatus.MI_IE42_OrderStatus_OUTClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress(System.Configuration.ConfigurationManager.AppSettings("eComSubmitOrderStatus")))
        Dim res = client.MI_IE42_OrderStatus_OUT(msg)
        client.Close()
        Assert.Equal("0", res.Status.RetCo)
        ' The first line's shipped 3 reaches the receiver as OnShipmentQty.
        Assert.Contains(">3</OnShipmentQty>", hosts.Receiver.Received.Last())
    End Sub

    <Fact>
    Public Sub JsonStatusIsPostedAfterTheBasicExchange()
        Assert.Equal("Success", SubmitOrderStatusJSON.SoapCall(Order("MAIN", 4523)))
        ' The receiver's last message is plain JSON of the status message, so it parses straight
        ' into that type.
        Dim sent = JsonConvert.DeserializeObject(Of OrderStatus.DT_IE42_OrderStatusMessage)(hosts.Receiver.Received.Last())
        Assert.Equal("0000004523", sent.Header.OrdNum)
        Assert.Equal({"000042", "000002"}, sent.Items.DT_IE42_Item.Select(Function(i) i.ItemNum))
        ' OnShipmentQty carries the first line's ShippedQuantity.
        Assert.Equal("3", sent.Items.DT_IE42_Item(0).ShipmentInfo.DT_IE42_Shipment.OnShipmentQty)
        Dim row = vIBE.DataStore.Current.Requests.Last(Function(r) r.MethodName = "SoapCall")
        ' Masked in the logged JSON, as it is in the SOAP log.
        Assert.Contains("""UserPswd"":""********""", row.Request)
        Assert.DoesNotContain("main-secret", row.Request)
    End Sub

    ''' <summary>
    ''' For EAST the shared credentials are used. SoapCall then returns text holding the receiver's
    ''' 401 instead of "Success".
    ''' </summary>
    <Fact>
    Public Sub JsonCredentialsOfTheWarehouseComeFirst()
        ' The shared credentials are not the receiver's; only MAIN has its own.
        Assert.Contains("401", SubmitOrderStatusJSON.SoapCall(Order("EAST", 4524)))
    End Sub

    <Fact>
    Public Sub JsonSendsNothingWhenNoLineIsLeft()
        Dim so = Order("MAIN", 4525)
        ' Drops the third line, leaving the two lines that the message would otherwise carry.
        so.GridDetail.RemoveAt(2)
        For Each l In so.GridDetail
            l.DisplayNotes = "FillBy: P: "
            l.ShippedQuantity = 0
        Next
        ' CreateMessage sets this passed variable to False when no line qualifies.
        Dim send = True
        Assert.Empty(SubmitOrderStatusJSON.CreateMessage(so, New BranchModel("MAIN"), send).Items.DT_IE42_Item)
        Assert.False(send)
        Dim received = hosts.Receiver.Received.Count
        Dim logged = vIBE.DataStore.Current.Requests.Count
        ' Still reports "Success" although nothing is posted, and the unchanged counts show that
        ' nothing was logged either.
        Assert.Equal("Success", SubmitOrderStatusJSON.SoapCall(so))
        Assert.Equal(received, hosts.Receiver.Received.Count)
        Assert.Equal(logged, vIBE.DataStore.Current.Requests.Count)
    End Sub

    <Fact>
    Public Sub JsonHttpContentOfAnObject()
        ' Serialises the object to JSON with the application/json media type; Nothing gives
        ' Nothing.
        Dim content = SubmitOrderStatusJSON.CreateHttpContent(New OrderStatus.DT_IE42_Login With {.UserId = "u", .UserPswd = "p"})
        Assert.Equal("application/json", content.Headers.ContentType.MediaType)
        Assert.Equal("{""UserId"":""u"",""UserPswd"":""p""}", content.ReadAsStringAsync().Result)
        Assert.Null(SubmitOrderStatusJSON.CreateHttpContent(Nothing))
    End Sub
End Class
