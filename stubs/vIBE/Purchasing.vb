' Stand-in for the dealer ERP's model layer (purchase orders and receipts), written for this project; not the real one.
Namespace vIBE.UI.Models.Accounting
  Public Class PurchaseOrderModel
    Public Id As Integer
    Friend WarehouseID As String = ""
    Friend User As UserModel
    Public DeliveryGroup As Integer
    Public Reference As String = ""
    Public SalesOrderID As Integer
    Public SupplierSID As Integer
    Public Supplier As SupplierModel
    Public Notes As String = ""
    Public GridDetail As New List(Of PurchaseOrderDetailGridModel)

    Public Sub New(usr As UserModel, whse As String)
      User = usr
      WarehouseID = If(whse, "")
    End Sub

    ' Stores a copy; a new purchase order gets its Id.
    Public Function SaveOrUpdateObject() As ResultModel
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        If Id <= 0 Then Id = s.NextId("PurchaseOrder")
        Dim n = GridDetail.Select(Function(l) l.Id).DefaultIfEmpty(0).Max()
        For Each l In GridDetail
          If l.Id <= 0 Then n += 1 : l.Id = n
          l.ParentId = Id
        Next
        s.PurchaseOrders.RemoveAll(Function(p) p.Id = Id)
        Dim c = DirectCast(MemberwiseClone(), PurchaseOrderModel)
        c.GridDetail = GridDetail.Select(Function(l) DataStore.Clone(l)).ToList()
        s.PurchaseOrders.Add(c)
      End SyncLock
      Return ResultModel.Success
    End Function
  End Class

  Public Class PurchaseOrderDetailGridModel
    Public Id As Integer
    Friend ParentId As Integer
    Friend ProductID As String = ""
    Friend Quantity As Double
    Friend SalesOrderDetailId As Integer
    Friend CustomerId As String = ""
    Friend ReceivedQuantity As Double
    Public Receipt As Boolean
    Public ReceiptQuantity As Double
    Public ReceiptDate As Date

    Friend Sub New()
    End Sub

    ' A purchase order line for a sales order line.
    Public Sub New(po As PurchaseOrderModel, line As SalesOrderDetailGridModelLight, custId As String)
      ParentId = po.Id
      ProductID = line.ProductID
      Quantity = line.Quantity
      SalesOrderDetailId = line.Id
      CustomerId = custId
    End Sub
  End Class

  ' Receives a stored purchase order: the lines marked Receipt add their ReceiptQuantity to the branch's stock.
  Public Class ProcessPOReceipt
    Public Function ProcessTransactions(poId As Integer, userId As Integer, receiptId As Integer, apEntryId As Integer, glEntryId As Integer,
                      a As Boolean, salesOrderId As Integer, b As Boolean) As ResultModel
      Dim s = DataStore.Current
      SyncLock DataStore.Lock
        Dim po = s.PurchaseOrders.FirstOrDefault(Function(p) p.Id = poId)
        If po Is Nothing Then Return ResultModel.Failure("Purchase order " & poId & " not found.")
        For Each l In po.GridDetail.Where(Function(x) x.Receipt AndAlso x.ReceiptQuantity > 0)
          s.AddStock(po.WarehouseID, l.ProductID, l.ReceiptQuantity)
          l.ReceivedQuantity += l.ReceiptQuantity
          l.Receipt = False
        Next
      End SyncLock
      Return ResultModel.Success
    End Function
  End Class
End Namespace
