' Shared helpers for XML text and for turning a part number into a product. DoSearch runs a
' product search and looks for an exact match, then for a match that ignores spaces and hyphens.
' If neither is found, it searches again by description without a branch filter. A found product
' is added to the branch's warehouse. Otherwise a known part is added by its number, and an
' unknown part goes through the product import, whose product ID builds the result. The filter,
' total, user and product are passed by reference and changed for the caller.
Imports vIBE.UI.Models.Accounting
Imports vIBE.UI.Models.Shared

Module Helper
    Public Function CleanXml(str As String) As String
        ' Removes only the exact xsi-then-xsd namespace pair as spelled here, and turns every
        ' "utf-16" anywhere in the text into "utf-8".
        CleanXml = Replace(Replace(str, "xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xmlns:xsd=" & Chr(34) & "http://www.w3.org/2001/XMLSchema" & Chr(34), ""), "utf-16", "utf-8")
    End Function
    Public Function GetStringID(id As Object) As String
        ' An id as text, trimmed, for comparing with the ids a request carries.
        Return Trim(Convert.ToString(id))
    End Function
    Public Sub DoSearch(customer As CustomerModel, branch As BranchModel, ByRef usr As UserModel, PartNum As String, ByRef prodModel As ProductModel, ByRef srchFltr As ProductSearchModel, ByRef total As Integer)
        Dim list As New List(Of ProductModel)
        list = ProductSearchModel.GetProductQuickSearchDB(srchFltr,
                                                                       0, 1, 499,
                                                                       total, "ProductID", "ASC", True
                                                                       )
        ' Case-insensitive match on the product ID or, when it is present, the replacement ID.
        prodModel = list.Where(Function(x) (x.ProductID.ToLower() = PartNum.ToLower()) OrElse (Not String.IsNullOrEmpty(x.ProductReplacementId) AndAlso x.ProductReplacementId.ToLower() = PartNum.ToLower())).FirstOrDefault()

        If prodModel Is Nothing Then
            ' This second pass ignores spaces and hyphens, so "ab-12 3" matches "AB123".
            prodModel = list.Where(Function(x) x.ProductID.ToLower().Replace(" ", "").Replace("-", "") = PartNum.ToLower().Replace(" ", "").Replace("-", "")).FirstOrDefault()
        End If

        If prodModel Is Nothing Then
            ' These changes stay on the caller's filter object after the call.
            srchFltr.Description = PartNum
            srchFltr.BranchIdSearch = ""
            Dim list2 As New List(Of ProductModel)
            list2 = ProductSearchModel.GetProductQuickSearchDB(srchFltr,
                                                                       0, 1, 499,
                                                                       total, "ProductID", "ASC", True
                                                                       )
            prodModel = list2.Where(Function(x) x.ProductID.ToLower() = PartNum.ToLower()).FirstOrDefault()
            If prodModel Is Nothing Then
                prodModel = list2.Where(Function(x) x.ProductID.ToLower().Replace(" ", "").Replace("-", "") = PartNum.ToLower().Replace(" ", "").Replace("-", "")).FirstOrDefault()
            End If

        End If
        If (usr Is Nothing) Then
            usr = New UserModel("OPCOrder")
        End If
        If (usr Is Nothing) Then
            usr = New UserModel(1, False, True)
        End If

        If (prodModel IsNot Nothing) Then
            prodModel.OnHandAvailableQuantity = 0
            prodModel.Branch = branch.Mnemonic

            ProductModel.AddToWarehouse(branch.Mnemonic, prodModel.ProductID, Nothing, customer, usr.UserId)
        Else
            If (ProductModel.Exists(PartNum)) Then
                ProductModel.AddToWarehouse(branch.Mnemonic, PartNum, Nothing, customer, usr.UserId)

                prodModel = New ProductModel(PartNum, True, True, True, True, False, branch.Mnemonic, customer)
            Else
                ' For an unknown part, import it; if the import fails or gives no ID above zero,
                ' prodModel stays Nothing.
                Dim objPartImport As New ProcessICProductImport
                objPartImport.ProcessTransactions(usr.UserId, PartNum, branch.Mnemonic)

                If (objPartImport.ResultModel.BooleanResult AndAlso objPartImport.ProductSID > 0) Then
                    prodModel = New ProductModel(objPartImport.ProductSID, True, True, True, True, False, branch.Mnemonic, customer)
                End If
            End If

        End If

    End Sub


End Module
