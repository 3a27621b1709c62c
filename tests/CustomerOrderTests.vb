Imports vIBE.UI.Models.Accounting

''' <summary>
''' Joining the Store collection makes xUnit pass in the one Hosts instance that the other test
''' classes also get, so every order created here lands in the same store as theirs. Each test
''' therefore uses its own order numbers so that Find never meets another test's order.
''' </summary>
<Collection("Store")>
Public Class CustomerOrderTests
    ''' <summary>
    ''' Kept only to read Receiver.Received, the messages that the order-status receiver has taken
    ''' in so far.
    ''' </summary>
    Private ReadOnly hosts As Hosts

    Public Sub New(hosts As Hosts)
        Me.hosts = hosts
    End Sub

    ''' <summary>
    ''' Builds one request line. Numbers become strings as the request carries them, and filledBy
    ''' and netPrice stay Nothing unless a test names them.
    ''' </summary>
    Private Shared Function Item(num As Integer, action As String, part As String, qty As Integer, Optional filledBy As String = Nothing, Optional netPrice As String = Nothing) As DT_IE41_ITEM
        Return New DT_IE41_ITEM With {.ItemNum = num.ToString(), .Action = action, .PartNum = part, .Qty = qty.ToString(), .FilledBy = filledBy, .NetPrice = netPrice}
    End Function

    ''' <summary>
    ''' Sends a whole order for dealer 10001 with the PO number "PO-" plus the order number and a
    ''' fixed ship-to text. As the tests use them, header action "1" creates, "2" updates and "3"
    ''' deletes, and line actions follow the same codes.
    ''' </summary>
    Private Shared Function Send(action As String, ordNum As String, customer As String, items() As DT_IE41_ITEM, Optional shipMethod As String = Nothing) As DT_IE41_STATUS
        Dim req As New DT_IE41_ORDER_REQ With {
            .Login = New DT_IE41_LOGIN With {.UserId = "OPCOrder"},
            .Header = New DT_IE41_HEADER With {.DealerID = "10001", .CustomerID = customer, .OrdNum = ordNum, .PoNum = "PO-" & ordNum, .Action = action, .ShipMethod = shipMethod},
            .Items = items,
            .ShipToAddress = New DT_IE41_SHIP_ADDRESS With {.Text = "12 Dock Road"}}
        ' Goes through the generated request and response wrapper types but calls the service
        ' object in process, with no HTTP. Only the status is handed back.
        Return New SendCustomerOrder().MI_IE41_EPartCustOrder_IN(New MI_IE41_EPartCustOrder_INRequest(req)).MT_IE41_ORDER_RES.Status
    End Function

    ''' <summary>
    ''' SingleOrDefault gives Nothing when no order has this reference, which the delete tests rely
    ''' on. It throws if two orders share the reference.
    ''' </summary>
    Private Shared Function Find(ordNum As String) As SalesOrderModel
        Return SalesOrderModel.GetSalesOrdersByReference(ordNum, 1, "MAIN").SingleOrDefault()
    End Function

    ''' <summary>
    ''' Single makes a test fail if the part is on no line or on two lines. That is why the repeated
    ''' LC$ lines are read by index instead.
    ''' </summary>
    Private Shared Function Line(order As SalesOrderModel, part As String) As SalesOrderDetailGridModelLight
        Return order.GridDetail.Single(Function(l) l.ProductID = part)
    End Function

    <Fact>
    Public Sub CreateOrderAllocatesItAndSendsItsStatus()
        Dim status = Send("1", "7101", "C1001", {Item(1, "1", "BRK-100", 2)})
        Assert.Equal("0", status.RetCo)
        Assert.Equal("Success", status.RetMsg)
        Dim order = Find("7101")
        Assert.Equal("C1001", order.CustomerId)
        Assert.Equal("PO-7101", order.CustomerPO)
        Assert.Equal(2, Line(order, "BRK-100").AllocatedQuantity)
        ' The receiver's copy pads the order number to ten digits and the item number to six, so
        ' 7101 becomes 0000007101 and item 1 becomes 000001.
        Assert.Contains(hosts.Receiver.Received, Function(m) m.Contains("<OrdNum>0000007101</OrdNum>") AndAlso m.Contains("<ItemNum>000001</ItemNum>"))
    End Sub

    <Theory>
    <InlineData("W", "WC")>
    <InlineData("EXP", "EXP")>
    <InlineData("ZZ", "DEL")>
    Public Sub OrderHeaderFromTheShipTosCustomer(shipMethod As String, shipVia As String)
        ' Gives each case row its own order: W/WC makes 7221, EXP/EXP makes 7233, and ZZ/DEL makes
        ' 7232.
        Dim ordNum = "72" & shipVia.Length & shipMethod.Length
        ' S2001 is sent as the customer, yet the asserts expect customer C1001 with its terms, tax
        ' code and rep. The case rows expect W to become WC, EXP to stay EXP and an unrecognised
        ' ZZ to give DEL.
        Send("1", ordNum, "S2001", {Item(1, "1", "BRK-100", 1)}, shipMethod)
        Dim order = Find(ordNum)
        Assert.Equal("C1001", order.CustomerId)
        Assert.Equal("NET30", order.TermsId)
        Assert.Equal(shipVia, order.ShipVia)
        Assert.Equal("CITY", order.SalesTaxCode)
        Assert.Equal("REP01", order.SalesRepId)
        Assert.Contains("12 Dock Road", order.Notes)
    End Sub

    <Fact>
    Public Sub SupersededAndUnknownParts()
        Dim status = Send("1", "7301", "C1001", {Item(1, "1", "FLT-300", 2), Item(2, "1", "NO-SUCH-PART", 1), Item(3, "1", "ACME-4471", 1)})
        Assert.Equal("0", status.RetCo)
        ' The message is "Success" followed by one sentence for each problem line, and it is
        ' compared exactly as the service spells it.
        Assert.Equal("Success. This part superseeded by FLT-200. Unknown Part", status.RetMsg)
        Dim order = Find("7301")
        ' FLT-300 is replaced by FLT-200, the unknown part adds no line and does not make RetCo
        ' fail, and ACME-4471 is ordered as BRK-100.
        Assert.Equal({"FLT-200", "BRK-100"}, order.GridDetail.Select(Function(l) l.ProductID))
    End Sub

    <Fact>
    Public Sub CoreCouponOfferAndFeeLines()
        Dim offer = Item(4, "1", "BRK-100", 2)
        offer.CustomData = {New DT_IE41_DATA With {.Key = "OFRR_ID", .Value = "OF-9"}, New DT_IE41_DATA With {.Key = "DIS_AMOUNT", .Value = "-3.50"}, New DT_IE41_DATA With {.Key = "PROM_DES", .Value = "Spring offer"}}
        Send("1", "7401", "C1001", {Item(1, "1", "ALT-200", 1), Item(2, "1", "WPR-500", 2), Item(3, "1", "BAT-600", 1), offer})
        Dim order = Find("7401")
        ' Each product is followed by its extra line: the alternator by its core, the wiper by an
        ' LC$ coupon, the battery by its fee, and the offer item by another LC$ line. That places
        ' the offer's line at index 7.
        Assert.Equal({"ALT-200", "ALT-200C", "WPR-500", "LC$", "BAT-600", "FEE-BAT", "BRK-100", "LC$"}, order.GridDetail.Select(Function(l) l.ProductID))
        Assert.True(Line(order, "ALT-200C").IsCore)
        ' This is the same 35.00 that the price service reports as ALT-200's core charge.
        Assert.Equal(35.0, Line(order, "ALT-200C").Price)
        Assert.True(order.GridDetail(3).IsCoupon)
        Assert.True(Line(order, "FEE-BAT").IsFee)
        Dim offerLine = order.GridDetail(7)
        Assert.Equal("OF-9", offerLine.OfferUniqueID)
        ' DIS_AMOUNT is multiplied by the offer item's quantity: -3.50 × 2 = -7.00.
        Assert.Equal(-7.0, offerLine.Amount)
        Assert.Equal("Spring offer", offerLine.DisplayNotes)
        ' The offer line keeps the request's item number 4, which is the field that the
        ' order-status message later turns into ItemNum.
        Assert.Equal(4, offerLine.JobStatusSId)
    End Sub

    <Fact>
    Public Sub PdcFillIsBackOrderedThenReceivedAndReallocated()
        Dim status = Send("1", "7501", "C1001", {Item(1, "1", "TRB-800", 3, "P")})
        Assert.Equal("0", status.RetCo)
        Dim order = Find("7501")
        Dim turbo = Line(order, "TRB-800")
        ' Nothing is back-ordered because the purchase order raised for the PDC fill is received
        ' straight away, and all 3 are then allocated.
        Assert.Equal(0, turbo.BackOrderQuantity)
        Assert.Equal(3, turbo.AllocatedQuantity)
        Assert.Equal("FillBy: P: ", turbo.DisplayNotes)
        Assert.EndsWith("PDC Parts on this Order.  Do not ship part(s) (TRB-800).", order.Notes)
        ' Exactly one purchase order must point at this order, and its receipt covers the full 3
        ' ordered.
        Dim po = vIBE.DataStore.Current.PurchaseOrders.Single(Function(p) p.SalesOrderID = order.Id)
        Assert.Equal(3, po.GridDetail.Single().ReceiptQuantity)
    End Sub

    <Fact>
    Public Sub UpdateAddsChangesAndDeletesLines()
        ' The alternator's core is named in another case than the core's own id.
        Dim alternator = vIBE.DataStore.Current.Products.Single(Function(p) p.ProductID = "ALT-200")
        ' Finally puts the id back even when Send throws, because later tests in the shared store
        ' expect the upper-case core.
        alternator.ProductCoreID = "alt-200c"
        Try
            Send("1", "7601", "C1001", {Item(1, "1", "BRK-100", 2), Item(2, "1", "SPK-400", 1), Item(4, "1", "ALT-200", 1)})
        Finally
            alternator.ProductCoreID = "ALT-200C"
        End Try
        ' Deleting the alternator deletes its core line; WPR-500 is on no line of the order.
        Dim status = Send("2", "7601", "C1001", {Item(3, "1", "FLT-200", 4), Item(1, "2", "BRK-100", 5, netPrice:="40.00"), Item(2, "3", "SPK-400", 1), Item(4, "3", "ALT-200", 1), Item(5, "2", "WPR-500", 1)})
        Assert.Equal("0", status.RetCo)
        Dim order = Find("7601")
        ' The two deleted lines and the alternator's core line are gone. FLT-200 is added at the
        ' end, and changing WPR-500 adds no line.
        Assert.Equal({"BRK-100", "FLT-200"}, order.GridDetail.Select(Function(l) l.ProductID))
        Dim brake = Line(order, "BRK-100")
        Assert.Equal(5, brake.Quantity)
        ' Amount is the new quantity times the sent net price: 5 × 40.00 = 200.00.
        Assert.Equal(200.0, brake.Amount)
        Assert.Equal(5, brake.AllocatedQuantity)
        Assert.Equal(4, Line(order, "FLT-200").Quantity)
    End Sub

    <Fact>
    Public Sub UpdateOfAMissingOrAnotherCustomersOrderIsRefused()
        Assert.Equal("Not found or wrong customer!", Send("2", "7699", "C1001", {Item(1, "2", "BRK-100", 1)}).RetMsg)
        ' Order 5001 exists but belongs to C1001, as the delete test shows, so C1002 is refused
        ' with RetCo 99.
        Dim status = Send("2", "5001", "C1002", {Item(1, "2", "BRK-100", 1)})
        Assert.Equal("99", status.RetCo)
        Assert.Equal("Not found or wrong customer!", status.RetMsg)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheOrder()
        Send("1", "7701", "C1001", {Item(1, "1", "BAT-600", 2)})
        ' Read after the create has allocated 2 batteries and before the delete.
        Dim stock = New ProductModel("BAT-600", True, False, False, False, False, "MAIN", Nothing).OnHandAvailableQuantity
        Dim status = Send("3", "7701", "C1001", Nothing)
        Assert.Equal("0", status.RetCo)
        Assert.Null(Find("7701"))
        ' Deleting the order returns its 2 allocated batteries to the available quantity.
        Assert.Equal(stock + 2, New ProductModel("BAT-600", True, False, False, False, False, "MAIN", Nothing).OnHandAvailableQuantity)
    End Sub

    <Fact>
    Public Sub DeleteOfAnInvoicedOrAnotherCustomersOrderIsRefused()
        ' C1001 owns 5001, so the refusal here comes from the invoicing check, not from the
        ' customer check.
        Dim status = Send("3", "5001", "C1001", Nothing)
        Assert.Equal("99", status.RetCo)
        Assert.Equal("Unable to Delete, SalesOrder is invoiced partially or completely.", status.RetMsg)
        Assert.Equal("Not found or wrong customer!", Send("3", "5001", "C1002", Nothing).RetMsg)
        ' The order must survive both refused deletes.
        Assert.NotNull(Find("5001"))
    End Sub
End Class
