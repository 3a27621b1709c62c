' Stand-in for the dealer ERP's model layer (sales orders, allocation, invoices, request log), written for this project; not the real one.
Namespace vIBE.UI.Models.Accounting
  Public Enum SalesOrderTypeEnum
    Order = 1
  End Enum

  Public Class SalesOrderTypeModel
    Friend Type As SalesOrderTypeEnum

    Public Sub New(orderType As SalesOrderTypeEnum)
      Type = orderType
    End Sub
  End Class

  Public Class SalesOrderModel
    Public Id As Integer
    Public SalesOrderIDDisplay As String = ""
    Public Reference As String = ""
    Public OriginTransID As Integer
    Public WarehouseID As String = ""
    Public Customer As CustomerModel
    Public CustomerId As String = ""
    Public CustomerPO As String = ""
    Public Notes As String = ""
    Public InternalNotes As String = ""
    Public User As UserModel
    Public OriginUserId, EnteredByUserId As Integer
    Public IsNew, IsAutoCreated, IsECom As Boolean
    Public TermsId As String = ""
    Public Terms As TermsModel
    Public ShipTo As ShipToModel
    Public ShipToID As String = ""
    Public ShipVia As String = ""
    Public SalesTaxCode As String = ""
    Public SalesTaxLicense As String = ""
    Public SalesTaxRate As Double
    Public SalesRepId As String = ""
    Friend OrderType As SalesOrderTypeModel
    Public GridDetail As New List(Of SalesOrderDetailGridModelLight)

    Friend Sub New()
    End Sub

    ' A new order of a branch.
    Public Sub New(kind As SalesOrderTypeModel, usr As UserModel, whse As String)
      OrderType = kind
      User = usr
      WarehouseID = If(whse, "")
      IsNew = True
    End Sub

    ' A copy of the stored order (lines copied too); Id 0 when there is none.
    Public Sub New(orderId As Integer, a As Boolean, b As Boolean, c As Boolean, d As String)
      Dim s = DataStore.Current
      Dim o = s.FindOrder(orderId)
      If o Is Nothing Then Return
      DataStore.CopyFields(o.Copy(), Me)
      Customer = New CustomerModel(CustomerId)
      ShipTo = New ShipToModel(ShipToID)
      If TermsId <> "" Then Terms = New TermsModel(TermsId)
      For Each l In GridDetail
        l.ParentId = Id
        l.OnHandAvailableQuantity = s.OnHand(WarehouseID, l.ProductID) + l.AllocatedQuantity
      Next
    End Sub

    Friend Function Copy() As SalesOrderModel
      Dim c = DirectCast(MemberwiseClone(), SalesOrderModel)
      c.GridDetail = GridDetail.Select(Function(l) l.Copy()).ToList()
      Return c
    End Function

    ' Stores a copy: a new order gets its Id and SalesOrderIDDisplay, new lines their Ids, lines marked
    ' IsDelete are dropped. Allocation stays as the store has it.
    Public Function SaveOrUpdateObject() As ResultModel
      If String.IsNullOrEmpty(CustomerId) Then Return ResultModel.Failure("The sales order has no customer.")
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        If Id <= 0 Then
          Id = s.NextId("SalesOrder")
          SalesOrderIDDisplay = "SO" & Id.ToString("000000")
        End If
        IsNew = False
        Dim old = s.FindOrder(Id)
        GridDetail.RemoveAll(Function(l) l.IsDelete)
        For Each l In GridDetail
          Dim was = If(old Is Nothing OrElse l.Id <= 0, Nothing, old.GridDetail.FirstOrDefault(Function(x) x.Id = l.Id))
          If l.Id <= 0 Then l.Id = s.NextId("SalesOrderLine")
          l.ParentId = Id
          l.IsNew = False
          l.AllocatedQuantity = If(was Is Nothing, 0, was.AllocatedQuantity)
        Next
        If old IsNot Nothing Then
          For Each gone In old.GridDetail.Where(Function(x) Not GridDetail.Any(Function(l) l.Id = x.Id)).ToList()
            s.Release(old.WarehouseID, gone)
          Next
          s.Orders.Remove(old)
        End If
        s.Orders.Add(Copy())
      End SyncLock
      Return ResultModel.Success
    End Function

    ' Removes the stored order, putting its allocated stock back.
    Public Function DeleteObject() As ResultModel
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        Dim o = s.FindOrder(Id)
        If o Is Nothing Then Return ResultModel.Failure("Sales order " & Id & " not found.")
        For Each l In o.GridDetail : s.Release(o.WarehouseID, l) : Next
        s.Orders.Remove(o)
      End SyncLock
      Return ResultModel.Success
    End Function

    Public Shared Function GetSalesOrdersByReference(ref As String, type As Integer, whse As String) As List(Of SalesOrderModel)
      Return DataStore.Current.Orders.Where(Function(o) DataStore.Same(o.Reference, ref) AndAlso DataStore.Same(o.WarehouseID, whse)).
        Select(Function(o) New SalesOrderModel(o.Id, False, True, True, "")).ToList()
    End Function

    ' The Id of the stored order with that OriginTransID at the branch, 0 if none.
    Public Shared Function GetEcomOrderOrdered(transId As Integer, whse As String) As Integer
      Dim o = DataStore.Current.Orders.FirstOrDefault(Function(x) transId > 0 AndAlso x.OriginTransID = transId AndAlso DataStore.Same(x.WarehouseID, whse))
      Return If(o Is Nothing, 0, o.Id)
    End Function

    Public Shared Function IsThisEcomOrderOrdered(transId As Integer, whse As String) As Boolean
      Return GetEcomOrderOrdered(transId, whse) > 0
    End Function

    ' Whether the stored order has a line with that JobStatusSId (e-commerce item number).
    Public Shared Function IsThisEcomOrderLineOrdered(orderId As Integer, itemNum As Integer) As Boolean
      Dim o = DataStore.Current.FindOrder(orderId)
      Return o IsNot Nothing AndAlso o.GridDetail.Any(Function(l) l.JobStatusSId.HasValue AndAlso l.JobStatusSId.Value = itemNum)
    End Function
  End Class

  Public Class SalesOrderDetailGridModelLight
    Public Id, ParentId As Integer
    Public ProductID As String = ""
    Public Description As String = ""
    Public ProductUnitID As String = "EA"
    Public Quantity, Price, Amount, OnHandAvailableQuantity, BackOrderQuantity, AllocatedQuantity, ShippedQuantity, CancelledQuantity As Double
    Public ProductCoreID As String = ""
    Public IsActive As Boolean = True
    Public Notes As String = ""
    Public DisplayNotes As String = ""
    Public JobStatusSId As Integer?
    Public DeliveryGroup, DefaultDeliveryGroup, ParentItemID As Integer
    Public OriginUserName, EnteredByUserName, OfferUniqueID As String
    Public IsCore, IsCoupon, IsFee, IsNew, IsDelete, IsUpdate, SaveLight As Boolean

    Public ReadOnly Property HasCore As Boolean
      Get
        Return Not String.IsNullOrEmpty(ProductCoreID)
      End Get
    End Property

    Friend Sub New()
    End Sub

    ' A new line of the product: what the product's stock can't cover is back-ordered.
    Public Sub New(order As SalesOrderModel, product As ProductModel, qty As Double)
      ParentId = order.Id
      ProductID = product.ProductID
      Description = product.Description
      ProductUnitID = product.UnitOfSaleId
      Price = product.Price
      Quantity = qty
      Amount = qty * Price
      OnHandAvailableQuantity = product.OnHandAvailableQuantity
      BackOrderQuantity = Math.Max(0, qty - Math.Max(0, OnHandAvailableQuantity))
      ProductCoreID = product.ProductCoreID
      IsNew = True
    End Sub

    Friend Function Copy() As SalesOrderDetailGridModelLight
      Return DirectCast(MemberwiseClone(), SalesOrderDetailGridModelLight)
    End Function

    ' Stores this line on its order (ParentId); its allocation stays as the store has it.
    Public Function SaveOrUpdateObject() As Boolean
      If IsDelete Then Return DeleteObject().BooleanResult
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        Dim o = s.FindOrder(ParentId)
        If o Is Nothing Then Return False
        Dim i = If(Id > 0, o.GridDetail.FindIndex(Function(x) x.Id = Id), -1)
        If Id <= 0 Then Id = s.NextId("SalesOrderLine")
        IsNew = False
        AllocatedQuantity = If(i < 0, 0, o.GridDetail(i).AllocatedQuantity)
        If i < 0 Then o.GridDetail.Add(Copy()) Else o.GridDetail(i) = Copy()
      End SyncLock
      Return True
    End Function

    ' Removes the stored line, putting its allocated stock back.
    Public Function DeleteObject() As ResultModel
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        Dim o = s.FindOrder(ParentId)
        Dim l = If(o Is Nothing, Nothing, o.GridDetail.FirstOrDefault(Function(x) x.Id = Id))
        If l Is Nothing Then Return ResultModel.Failure("Sales order line " & Id & " not found.")
        s.Release(o.WarehouseID, l)
        o.GridDetail.Remove(l)
      End SyncLock
      Return ResultModel.Success
    End Function

    Public Shared Function SetBackOrderQty(lineId As Integer, qty As Double, other As Double, flag As Boolean) As Boolean
      Dim l = DataStore.Current.FindLine(lineId)
      If l Is Nothing Then Return False
      l.BackOrderQuantity = qty
      Return True
    End Function

    ' Puts the stored line's allocation back and allocates it again from the branch's stock.
    Public Shared Function Reallocate(orderId As Integer, userId As Integer, lineId As Integer, partId As String, ByRef result As ResultModel) As Boolean
      Dim s = DataStore.Current
      Dim o = s.FindOrder(orderId)
      Dim l = If(o Is Nothing, Nothing, o.GridDetail.FirstOrDefault(Function(x) x.Id = lineId))
      If l Is Nothing Then
        result = ResultModel.Failure("Sales order line " & lineId & " not found.")
        Return False
      End If
      s.Release(o.WarehouseID, l)
      s.Allocate(o.WarehouseID, l)
      result = ResultModel.Success
      Return True
    End Function
  End Class

  ' Allocation of a whole order: True takes open quantity from stock, False puts it back.
  Public Class ProcessAllocateSalesOrderModel
    Public SalesOrderId As Integer

    Public Function ProcessTransactions(orderId As Integer, allocate As Boolean, userId As Integer) As ResultModel
      Dim s = DataStore.Current
      Dim o = s.FindOrder(orderId)
      If o Is Nothing Then Return ResultModel.Failure("Sales order " & orderId & " not found.")
      For Each l In o.GridDetail
        If allocate Then s.Allocate(o.WarehouseID, l) Else s.Release(o.WarehouseID, l)
      Next
      Return ResultModel.Success
    End Function
  End Class

  ' Allocation of one line of an order.
  Public Class ProcessAllocateSalesOrderDetailModel
    Public SalesOrderId As Integer

    Public Function ProcessTransactions(orderId As Integer, allocate As Boolean, userId As Integer, lineId As Integer) As ResultModel
      Dim s = DataStore.Current
      Dim o = s.FindOrder(orderId)
      Dim l = If(o Is Nothing, Nothing, o.GridDetail.FirstOrDefault(Function(x) x.Id = lineId))
      If l Is Nothing Then Return ResultModel.Failure("Sales order line " & lineId & " not found.")
      If allocate Then s.Allocate(o.WarehouseID, l) Else s.Release(o.WarehouseID, l)
      Return ResultModel.Success
    End Function
  End Class

  Public Class SalesInvoiceModel
    Friend Id As Integer
    Friend InvoiceIDDisplay As String = ""
    Friend SalesOrderId As Integer
    Friend Lines As New List(Of SalesInvoiceDetailGridModel)

    ' The invoices (AR transactions) of a sales order; empty when there are none.
    Public Shared Function GetARTransIDBySalesOrderID(orderId As Integer) As List(Of OrderLink_Id_ResultNewModel)
      Return DataStore.Current.Invoices.Where(Function(i) i.SalesOrderId = orderId).
        Select(Function(i) New OrderLink_Id_ResultNewModel With {.Id = i.Id, .SalesOrderId = orderId}).ToList()
    End Function
  End Class

  Public Class SalesInvoiceDetailGridModel
    Friend SalesOrderDetailId As Integer

    ' The display id of the invoice that holds a sales order line; "" when none does.
    Public Shared Function GetSalesOrderDisplayIDByLine(lineId As Integer) As String
      Dim i = DataStore.Current.Invoices.FirstOrDefault(Function(x) x.Lines.Any(Function(l) l.SalesOrderDetailId = lineId))
      Return If(i Is Nothing, "", i.InvoiceIDDisplay)
    End Function
  End Class

  Public Class OrderLink_Id_ResultNewModel
    Friend Id As Integer
    Friend SalesOrderId As Integer
  End Class

  ' The request log: one row for each request, with its response.
  Public Class WHIRequestsModel
    Friend Id As Integer
    Friend MethodName As String
    Friend Reference As String
    Friend CustomerId As String
    Friend Request As String
    Friend Response As String
    Friend Created As Date

    Public Shared Function CreateRequest(method As String, ref As String, custId As String, requestText As String, responseText As String) As Integer
      Dim s = DataStore.Current
      Dim r = New WHIRequestsModel With {.Id = s.NextId("WHIRequest"), .MethodName = method, .Reference = ref, .CustomerId = custId,
                         .Request = requestText, .Response = responseText, .Created = Date.Now}
      SyncLock DataStore.Lock
        s.Requests.Add(r)
      End SyncLock
      Return r.Id
    End Function

    Public Shared Function UpdateResponse(requestId As Integer, responseText As String) As Integer
      Dim r = DataStore.Current.Requests.FirstOrDefault(Function(x) x.Id = requestId)
      If r IsNot Nothing Then r.Response = responseText
      Return requestId
    End Function
  End Class
End Namespace
