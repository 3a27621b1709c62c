' Stand-in for the dealer ERP's model layer (branches, suppliers, products), written for this project; not the real one.
Namespace vIBE.UI.Models.Accounting
  Public Class BranchModel
    Public Mnemonic As String = ""
    Public DealerCode As String = ""
    Public DealerUsername As String = ""
    Public DealerPassword As String = ""
    Friend Name As String = ""
    Friend DefaultSupplierId As Integer

    Public Sub New()
    End Sub

    Public Sub New(whse As String)
      DataStore.CopyFields(DataStore.Current.FindBranch(whse), Me)
    End Sub

    Public Shared Function GetMnemonicByDealerCode(code As String) As String
      Dim b = DataStore.Current.Branches.FirstOrDefault(Function(x) DataStore.Same(x.DealerCode, code))
      Return If(b Is Nothing, "", b.Mnemonic)
    End Function

    Public Shared Function GetDefaultSupplierByMnemonic(whse As String) As SupplierModel
      Dim s = DataStore.Current
      Dim b = s.FindBranch(whse)
      If b Is Nothing Then Return Nothing
      Return DataStore.Clone(s.Suppliers.FirstOrDefault(Function(x) x.Id > 0 AndAlso x.Id = b.DefaultSupplierId))
    End Function
  End Class

  Public Class SupplierModel
    Public Id As Integer
    Friend SupplierCode As String = ""
    Friend Name As String = ""
  End Class

  Public Class ProductModel
    Public Id As Integer
    Public ProductID As String = ""
    Public Description As String = ""
    Public Price As Double
    Public UnitOfSaleId As String = "EA"
    Public ProductCoreID As String = ""
    Public ProductReplacementId As String = ""
    Public CouponCode As String = ""
    Public ProductFeeID As String = ""
    Public Comments As String = ""
    Public Supplier As String = ""
    Public Branch As String = ""
    Public OnHandAvailableQuantity As Double
    Public ProductSubstitutes As New List(Of ProductModel)

    Public ReadOnly Property HasCore As Boolean
      Get
        Return Not String.IsNullOrEmpty(ProductCoreID)
      End Get
    End Property

    Public ReadOnly Property HasReplacement As Boolean
      Get
        Return Not String.IsNullOrEmpty(ProductReplacementId)
      End Get
    End Property

    Friend Sub New()
    End Sub

    ' The master record (ProductID without regard to case) with its stock at the branch; Id 0 when missing.
    Public Sub New(partId As String, a As Boolean, b As Boolean, c As Boolean, d As Boolean, e As Boolean, whse As String, customer As CustomerModel,
             Optional supplierId As String = Nothing, Optional f As Boolean = False, Optional g As Boolean = False, Optional h As Integer = 0)
      Load(DataStore.Current.FindProduct(partId), partId, whse)
    End Sub

    Public Sub New(sid As Integer, a As Boolean, b As Boolean, c As Boolean, d As Boolean, e As Boolean, whse As String, customer As CustomerModel,
             Optional supplierId As String = Nothing, Optional f As Boolean = False, Optional g As Boolean = False, Optional h As Integer = 0)
      Load(DataStore.Current.Products.FirstOrDefault(Function(p) p.Id = sid), "", whse)
    End Sub

    Private Sub Load(master As ProductModel, givenId As String, whse As String)
      If master Is Nothing Then
        ProductID = If(givenId, "")
      Else
        DataStore.CopyFields(master, Me)
        ProductSubstitutes = New List(Of ProductModel)
        OnHandAvailableQuantity = DataStore.Current.OnHand(whse, ProductID)
      End If
      Branch = If(whse, "")
    End Sub

    Public Shared Function Exists(partId As String) As Boolean
      Return DataStore.Current.FindProduct(partId) IsNot Nothing
    End Function

    ' Gives a master product a zero stock row at the branch when it has none there.
    Public Shared Function AddToWarehouse(whse As String, partId As String, supplierId As String, customer As CustomerModel, userId As Integer) As Boolean
      Dim s = DataStore.Current
      Dim p = s.FindProduct(partId)
      If p Is Nothing OrElse String.IsNullOrEmpty(whse) Then Return False
      SyncLock DataStore.Lock
        If s.StockRowOf(whse, p.ProductID) Is Nothing Then s.AddStock(whse, p.ProductID, 0)
      End SyncLock
      Return True
    End Function

    ' Follows ProductReplacementId to the last part of the chain.
    Public Shared Function GetFinalPart(partId As String, customer As CustomerModel, whse As String) As ProductModel
      Dim s = DataStore.Current
      Dim p = s.FindProduct(partId)
      Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
      Do While p IsNot Nothing AndAlso p.HasReplacement AndAlso seen.Add(p.ProductID)
        Dim nxt = s.FindProduct(p.ProductReplacementId)
        If nxt Is Nothing Then Exit Do
        p = nxt
      Loop
      Return New ProductModel(If(p Is Nothing, partId, p.ProductID), True, False, False, False, False, whse, customer)
    End Function
  End Class

  Public Class ProductSearchModel
    Public Description As String = ""
    Public BranchIdSearch As String = ""
    Public ProductCustomerIDSearch As String = ""

    ' For each comma-separated term of Description: the products whose ProductID or ProductReplacementId
    ' equals it (normalised) or whose description contains it; one row per branch that stocks the
    ' product, only BranchIdSearch's row when it is set and stocks it. total = rows returned.
    Public Shared Function GetProductQuickSearchDB(filter As ProductSearchModel, a As Integer, page As Integer, pageSize As Integer, ByRef total As Integer,
                             sortField As String, sortDir As String, returnSupplierData As Boolean, Optional b As Integer = 0) As List(Of ProductModel)
      Dim s = DataStore.Current
      Dim terms = If(filter.Description, "").Split(","c).Select(Function(t) t.Trim()).Where(Function(t) t <> "").ToList()
      Dim found = s.Products.Where(Function(p) terms.Any(Function(t) DataStore.Norm(p.ProductID) = DataStore.Norm(t) OrElse
                       (p.HasReplacement AndAlso DataStore.Norm(p.ProductReplacementId) = DataStore.Norm(t)) OrElse
                       p.Description.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0)).
                   OrderBy(Function(p) p.ProductID, StringComparer.OrdinalIgnoreCase).ToList()
      If String.Equals(sortDir, "DESC", StringComparison.OrdinalIgnoreCase) Then found.Reverse()
      Dim rows As New List(Of ProductModel)
      For Each p In found
        Dim whses = s.Stock.Where(Function(r) DataStore.Same(r.ProductID, p.ProductID)).Select(Function(r) r.Branch).ToList()
        Dim own = whses.Where(Function(w) Not String.IsNullOrEmpty(filter.BranchIdSearch) AndAlso DataStore.Same(w, filter.BranchIdSearch)).ToList()
        If own.Count > 0 Then whses = own
        For Each w In whses
          rows.Add(New ProductModel(p.ProductID, True, False, False, False, False, w, Nothing))
        Next
      Next
      total = rows.Count
      Return rows
    End Function
  End Class

  Public Class ProductSupplierModel
    Friend SupplierProductID As String = ""
    Friend ProductID As String = ""
    Friend SupplierId As Integer

    ' The product (at the branch) that a supplier part number names, or Nothing.
    Public Shared Function GetProductIDBySupplierProductID(supplierPart As String, whse As String, customer As CustomerModel) As ProductModel
      Dim m = DataStore.Current.SupplierParts.FirstOrDefault(Function(x) DataStore.Same(x.SupplierProductID, supplierPart))
      If m Is Nothing Then Return Nothing
      Dim p = New ProductModel(m.ProductID, True, False, False, False, False, whse, customer)
      Return If(p.Id > 0, p, Nothing)
    End Function
  End Class

  Public Class ProductUnitConversionModel
    Friend ProductUnitIDFrom As String = ""
    Public ProductUnitIDTo As String = ""
    Public Factor As Double

    Public Shared Function GetProductUnitConversionsByFrom(unit As String) As List(Of ProductUnitConversionModel)
      Return DataStore.Current.Conversions.Where(Function(c) DataStore.Same(c.ProductUnitIDFrom, unit)).Select(Function(c) DataStore.Clone(c)).ToList()
    End Function
  End Class

  ' Makes a product of a part that only the import catalogue holds, with a zero stock row at the branch.
  Public Class ProcessICProductImport
    Public ResultModel As New ResultModel
    Public ProductSID As Integer

    Public Sub ProcessTransactions(userId As Integer, partId As String, whse As String)
      Dim s = DataStore.Current
      ProductSID = 0
      Dim cat = s.Catalog.FirstOrDefault(Function(c) DataStore.Same(c.ProductID, partId))
      If cat Is Nothing OrElse String.IsNullOrEmpty(whse) Then
        ResultModel = vIBE.UI.Models.Shared.ResultModel.Failure("Part " & partId & " is not in the import catalogue.")
        Return
      End If
      SyncLock DataStore.Lock
        Dim p = s.FindProduct(cat.ProductID)
        If p Is Nothing Then
          p = DataStore.Clone(cat)
          p.Id = s.NextId("Product")
          s.Products.Add(p)
        End If
        ProductModel.AddToWarehouse(whse, p.ProductID, Nothing, Nothing, userId)
        ProductSID = p.Id
      End SyncLock
      ResultModel = vIBE.UI.Models.Shared.ResultModel.Success
    End Sub
  End Class
End Namespace
