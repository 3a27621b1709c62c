' Stand-in for the dealer ERP's data-access layer, written for this project; not the real one.
' One in-memory store, loaded from an XML data file (<Data> with one element per record); never written back.
Namespace vIBE
  Friend Class StockRow
    Public Branch As String = ""
    Public ProductID As String = ""
    Public Quantity As Double
  End Class

  Friend Class DataStore
    Friend Shared ReadOnly Lock As New Object()
    Friend Shared Current As New DataStore()
    Private Shared loadedFrom As String

    Friend Companies As New List(Of CompanyModel)
    Friend Branches As New List(Of BranchModel)
    Friend Suppliers As New List(Of SupplierModel)
    Friend Terms As New List(Of TermsModel)
    Friend ShipVias As New List(Of ShipViaModel)
    Friend Customers As New List(Of CustomerModel)
    Friend ShipTos As New List(Of ShipToModel)
    Friend Users As New List(Of UserModel)
    Friend Products As New List(Of ProductModel)
    Friend Catalog As New List(Of ProductModel)
    Friend Stock As New List(Of StockRow)
    Friend Conversions As New List(Of ProductUnitConversionModel)
    Friend SupplierParts As New List(Of ProductSupplierModel)
    Friend Orders As New List(Of SalesOrderModel)
    Friend Invoices As New List(Of SalesInvoiceModel)
    Friend PurchaseOrders As New List(Of PurchaseOrderModel)
    Friend Requests As New List(Of WHIRequestsModel)
    Private ReadOnly Counters As New Dictionary(Of String, Integer)

    ' Loads the file named by "Data Source=...;" (relative to the base directory, or absolute).
    ' The same connection string again keeps the store already loaded.
    Friend Shared Sub Configure(connectionString As String)
      SyncLock Lock
        If connectionString = loadedFrom Then Return
        Dim file = ""
        For Each part In If(connectionString, "").Split(";"c)
          Dim kv = part.Split(New Char() {"="c}, 2)
          If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then file = kv(1).Trim()
        Next
        If file = "" Then Throw New ArgumentException("The connection string names no Data Source file.")
        file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file.Replace("\"c, Path.DirectorySeparatorChar))
        Current = Load(XDocument.Load(file).Root)
        loadedFrom = connectionString
      End SyncLock
    End Sub

    Private Shared Function Load(root As XElement) As DataStore
      Dim s As New DataStore()
      For Each e In root.Elements()
        Select Case e.Name.LocalName
          Case "Company" : s.Companies.Add(Make(Of CompanyModel)(e))
          Case "Branch" : s.Branches.Add(Make(Of BranchModel)(e))
          Case "Supplier" : s.Suppliers.Add(Make(Of SupplierModel)(e))
          Case "Terms" : s.Terms.Add(Make(Of TermsModel)(e))
          Case "ShipVia" : s.ShipVias.Add(Make(Of ShipViaModel)(e))
          Case "Customer" : s.Customers.Add(Make(Of CustomerModel)(e))
          Case "ShipTo" : s.ShipTos.Add(Make(Of ShipToModel)(e))
          Case "User" : s.Users.Add(Make(Of UserModel)(e))
          Case "Product" : s.Products.Add(Make(Of ProductModel)(e))
          Case "CatalogPart" : s.Catalog.Add(Make(Of ProductModel)(e))
          Case "Stock" : s.Stock.Add(Make(Of StockRow)(e))
          Case "UnitConversion" : s.Conversions.Add(Make(Of ProductUnitConversionModel)(e))
          Case "SupplierPart" : s.SupplierParts.Add(Make(Of ProductSupplierModel)(e))
          Case "SalesOrder"
            Dim o = Make(Of SalesOrderModel)(e)
            For Each l In e.Elements("Line")
              Dim d = Make(Of SalesOrderDetailGridModelLight)(l)
              d.ParentId = o.Id
              o.GridDetail.Add(d)
            Next
            s.Orders.Add(o)
          Case "Invoice"
            Dim inv = Make(Of SalesInvoiceModel)(e)
            For Each l In e.Elements("Line") : inv.Lines.Add(Make(Of SalesInvoiceDetailGridModel)(l)) : Next
            s.Invoices.Add(inv)
          Case Else
            Throw New InvalidDataException("Unknown data element <" & e.Name.LocalName & ">.")
        End Select
      Next
      s.Counters("Product") = s.Products.Select(Function(p) p.Id).DefaultIfEmpty(0).Max()
      s.Counters("SalesOrder") = s.Orders.Select(Function(o) o.Id).DefaultIfEmpty(0).Max()
      s.Counters("SalesOrderLine") = s.Orders.SelectMany(Function(o) o.GridDetail).Select(Function(l) l.Id).DefaultIfEmpty(0).Max()
      Return s
    End Function

    ' A record from an element: each attribute sets the field of the same name.
    Private Shared Function Make(Of T)(e As XElement) As T
      Dim o = Activator.CreateInstance(GetType(T), True)
      For Each a In e.Attributes()
        Dim f = GetType(T).GetField(a.Name.LocalName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If f Is Nothing Then Throw New InvalidDataException("<" & e.Name.LocalName & "> has no field " & a.Name.LocalName & ".")
        f.SetValue(o, Convert.ChangeType(a.Value, If(Nullable.GetUnderlyingType(f.FieldType), f.FieldType), CultureInfo.InvariantCulture))
      Next
      Return DirectCast(o, T)
    End Function

    ' Copies every field of src onto dst (same type); nothing when src is Nothing.
    Friend Shared Sub CopyFields(src As Object, dst As Object)
      If src Is Nothing Then Return
      For Each f In src.GetType().GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        f.SetValue(dst, f.GetValue(src))
      Next
    End Sub

    Friend Shared Function Clone(Of T)(x As T) As T
      If x Is Nothing Then Return Nothing
      Dim c = Activator.CreateInstance(GetType(T), True)
      CopyFields(x, c)
      Return DirectCast(c, T)
    End Function

    Friend Shared Function Same(a As String, b As String) As Boolean
      Return String.Equals(If(a, "").Trim(), If(b, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ' Part number without case, spaces, '-', '.', '/' and '*'.
    Friend Shared Function Norm(s As String) As String
      Dim r = If(s, "").ToLowerInvariant()
      For Each c In " -./*" : r = r.Replace(c, "") : Next
      Return r
    End Function

    Friend Function NextId(kind As String) As Integer
      SyncLock Lock
        Dim n As Integer
        Counters.TryGetValue(kind, n)
        Counters(kind) = n + 1
        Return n + 1
      End SyncLock
    End Function

    Friend Function FindProduct(partId As String) As ProductModel
      Return Products.FirstOrDefault(Function(p) Same(p.ProductID, partId))
    End Function

    Friend Function FindBranch(mnemonic As String) As BranchModel
      Return Branches.FirstOrDefault(Function(b) Same(b.Mnemonic, mnemonic))
    End Function

    Friend Function FindOrder(orderId As Integer) As SalesOrderModel
      Return Orders.FirstOrDefault(Function(o) o.Id = orderId)
    End Function

    Friend Function FindLine(lineId As Integer) As SalesOrderDetailGridModelLight
      Return Orders.SelectMany(Function(o) o.GridDetail).FirstOrDefault(Function(l) l.Id = lineId)
    End Function

    Friend Function StockRowOf(whse As String, partId As String) As StockRow
      Return Stock.FirstOrDefault(Function(r) Same(r.Branch, whse) AndAlso Same(r.ProductID, partId))
    End Function

    Friend Function OnHand(whse As String, partId As String) As Double
      Dim r = StockRowOf(whse, partId)
      Return If(r Is Nothing, 0, r.Quantity)
    End Function

    ' Adds stock (takes it when qty is negative), making the row when there is none.
    Friend Sub AddStock(whse As String, partId As String, qty As Double)
      SyncLock Lock
        Dim r = StockRowOf(whse, partId)
        If r Is Nothing Then
          r = New StockRow With {.Branch = whse, .ProductID = partId}
          Stock.Add(r)
        End If
        r.Quantity += qty
      End SyncLock
    End Sub

    ' Takes a stored line's open, non-back-ordered quantity from the branch's stock, as far as it goes.
    Friend Sub Allocate(whse As String, line As SalesOrderDetailGridModelLight)
      SyncLock Lock
        If line Is Nothing OrElse Not line.IsActive Then Return
        Dim open = line.Quantity - line.AllocatedQuantity - line.ShippedQuantity - line.BackOrderQuantity - line.CancelledQuantity
        Dim take = Math.Min(open, OnHand(whse, line.ProductID))
        If take <= 0 Then Return
        AddStock(whse, line.ProductID, -take)
        line.AllocatedQuantity += take
      End SyncLock
    End Sub

    ' Puts a stored line's allocated quantity back into the branch's stock.
    Friend Sub Release(whse As String, line As SalesOrderDetailGridModelLight)
      SyncLock Lock
        If line Is Nothing OrElse line.AllocatedQuantity = 0 Then Return
        AddStock(whse, line.ProductID, line.AllocatedQuantity)
        line.AllocatedQuantity = 0
      End SyncLock
    End Sub
  End Class
End Namespace
