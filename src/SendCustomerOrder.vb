Imports Newtonsoft.Json
Imports System.Web.Http
Imports System.Net.Http.Formatting
Imports System.Net.Http
Imports System.Xml.Serialization

Imports DPSolutions.Framework

Imports vIBE.UI.Models.Shared
Imports vIBE.Accounting.ObjectModel
Imports vIBE.UI.Models.Accounting
Imports VIBE.Shared.ObjectModel
Imports System.ServiceModel.Activation
Imports System.Web
Imports System.ServiceModel

''' <summary>
''' Handles an inbound customer order message by resolving the customer, branch and user from its
''' header and login, then either deleting a sales order (header Action "3") or creating (Action
''' "1") or loading (Action "2") one and applying each item as a line add, delete or update. New
''' lines are collected in memory and saved together, followed by order allocation, a status call
''' through SubmitOrderStatus.SoapCall and, for lines filled by "P", a purchase order with an
''' automatic receipt. Each call is logged through WHIRequestsModel: CreateRequest stores the
''' request XML, and UpdateResponse records the response or the exception text. Outcomes are
''' reported in Status.RetCo (0, 1, 2 or 99) with RetMsg. The service runs as a single instance
''' under ASP.NET compatibility, and its constructor runs InitialiseService.AppInitialize.
''' </summary>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Required)>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class SendCustomerOrder
  Implements MI_IE41_EPartCustOrder_IN

  ''' <summary>
  ''' With InstanceContextMode.Single, WCF builds one instance per service host, so application
  ''' initialisation runs when that instance is created, not once per request.
  ''' </summary>
  Public Sub New()
    InitialiseService.AppInitialize()
  End Sub

  ''' <summary>
  ''' Resolves context first, then branches on the header Action. Item deletes and updates are
  ''' written immediately through DeleteObject and SaveOrUpdateObject, while added lines are saved
  ''' only at the final SaveOrUpdateObject. An exception in the item loop therefore skips that save,
  ''' but any item deletes or updates already written remain in place.
  ''' </summary>
  Public Function MI_IE41_EPartCustOrder_IN(request As MI_IE41_EPartCustOrder_INRequest) As MI_IE41_EPartCustOrder_INResponse Implements MI_IE41_EPartCustOrder_IN.MI_IE41_EPartCustOrder_IN
    ' Compared with FilledBy after trimming and upper-casing. Such lines get their full quantity
    ' back-ordered, and after the save, lines whose DisplayNotes contain "FillBy: P:" go through
    ' the purchase order and receipt path.
    Const FILLBY_PDC As String = "P"
    Dim ThisSalesOrder As SalesOrderModel = Nothing
    ' When the message has no order body, nothing is processed, nothing is logged, and the
    ' response is returned with MT_IE41_ORDER_RES left unset.
    Dim req As DT_IE41_ORDER_REQ = request.MT_IE41_ORDER_REQ
    Dim response As New MI_IE41_EPartCustOrder_INResponse

    If req IsNot Nothing Then
      Dim ordReq As DT_IE41_HEADER = req.Header

      ' The returned id ties the later UpdateResponse calls to this logged request.
      Dim WHIID As Integer = WHIRequestsModel.CreateRequest(Reflection.MethodBase.GetCurrentMethod().Name, ordReq.OrdNum, ordReq.CustomerID, request.ToXml(), String.Empty)
      Dim ordStatus As DT_IE41_STATUS
      response.MT_IE41_ORDER_RES = New DT_IE41_STATUS_RES()
      response.MT_IE41_ORDER_RES.Status = New DT_IE41_STATUS() With {.RetCo = 0, .RetMsg = "Success"}

      ' Placeholder customer, used when neither the customer lookup nor the ship-to lookup below
      ' finds a match. Orders are accepted only when their customer id matches the header, so this
      ' object matters mainly for new orders.
      Dim customer = New CustomerModel(False, Nothing, "")
      ' A positive SID means the header CustomerID is a known customer. Otherwise the value is
      ' tried as a ship-to key, and the ship-to's owning customer is used instead.
      Dim CustomerSID = CustomerModel.GetCustomerSIDByCustID(ordReq.CustomerID)
      If CustomerSID > 0 Then
        customer = New CustomerModel(CustomerSID)
      Else
        Dim shipto = New ShipToModel(ordReq.CustomerID)
        If shipto.Id > 0 Then
          customer = New CustomerModel(shipto.CustomerId)
          ' Overwrites the header CustomerID with the owning customer's id, so the later
          ' Helper.GetStringID(...) = ordReq.CustomerID checks compare against the real customer
          ' rather than the ship-to key.
          ordReq.CustomerID = shipto.CustomerId
          CustomerSID = customer.Id
        End If
      End If

      ' From here on, ordStatus is the same object as response.MT_IE41_ORDER_RES.Status. Every
      ' later change to RetCo or RetMsg is therefore already in the response that gets serialized
      ' for logging.
      ordStatus = New DT_IE41_STATUS() With {.RetCo = 0, .RetMsg = "Success"}
      response.MT_IE41_ORDER_RES.Status = ordStatus

      ' Resolves the branch mnemonic from the dealer code, and that mnemonic scopes every later
      ' order and product lookup.
      Dim branch = New BranchModel() With {.DealerCode = ordReq.DealerID}
      branch.Mnemonic = BranchModel.GetMnemonicByDealerCode(ordReq.DealerID)
      ' An unknown dealer sets RetCo 1, but processing continues. The delete path and the line
      ' path both run only while RetCo is 0, so no order is deleted or changed when the branch is
      ' invalid.
      If branch Is Nothing OrElse String.IsNullOrEmpty(branch.Mnemonic) Then

        ordStatus.RetCo = 1
        ordStatus.RetMsg = String.Format("Branch {0} invalid.", ordReq.DealerID)
      End If
      ' Falls back through three users: the login user id, then the user named "OPCOrder", then
      ' user 1. The first one with a positive UserId is used for audit fields and allocation
      ' calls.
      Dim usr = New UserModel(req.Login.UserId)
      If (usr Is Nothing OrElse usr.UserId <= 0) Then
        usr = New UserModel("OPCOrder")
      End If
      If (usr Is Nothing OrElse usr.UserId <= 0) Then
        usr = New UserModel(1)
      End If

      ' Any exception in lookup, parsing or line handling lands in the outer Catch, which sets
      ' RetCo 99 with the message and logs the full exception text.
      Try
        'Proces delete Sales Order
        '--------------------------
        If ordReq.Action = "3" Then
          'Search SO by reference
          Dim currentSalesOrder = SalesOrderModel.GetSalesOrdersByReference(ordReq.OrdNum, 1, branch.Mnemonic).FirstOrDefault
          ' A delete happens only when an order with this reference exists in the branch and
          ' belongs to the header customer. Otherwise the result is RetCo 99 with "Not found or
          ' wrong customer!".
          If currentSalesOrder IsNot Nothing AndAlso Helper.GetStringID(currentSalesOrder.Customer.CustomerId) = ordReq.CustomerID Then
            'SO found and Customer matches with Header data
            Dim currentSalesOrderId As Integer = currentSalesOrder.Id
            Dim rModel As ResultModel = ResultModel.Success
            ' Any AR transaction linked to the order counts as invoiced, and the delete is refused
            ' with RetCo 99.
            Dim validateDeleteSO As List(Of OrderLink_Id_ResultNewModel) = SalesInvoiceModel.GetARTransIDBySalesOrderID(currentSalesOrderId)

            'Can invoiced SO be deleted?
            If validateDeleteSO IsNot Nothing AndAlso validateDeleteSO.Count > 0 Then
              ordStatus.RetCo = 99 'Error
              ordStatus.RetMsg = "Unable to Delete, SalesOrder is invoiced partially or completely."
            End If
            ' This check also stops the delete when an earlier step set RetCo to 1 because the
            ' branch was invalid.
            If ordStatus.RetCo = 0 Then
              'Delete SO selected. Value "99" returned in RetCo if SO was invoiced
              With currentSalesOrder
                ' Prepends a bracketed stamp to the existing notes, made of the current date in
                ' MM/dd/yyyy form and the user's Name, followed by a newline.
                .Notes = String.Format("[Deleted {0:MM/dd/yyyy} by {1}.]{2}{3}", Now.Date, usr.Name, vbNewLine, .Notes)
                .InternalNotes = String.Format("[Deleted {0:MM/dd/yyyy} by {1}.]{2}{3}", Now.Date, usr.Name, vbNewLine, .InternalNotes)
              End With

              'Set User
              If usr IsNot Nothing Then
                currentSalesOrder.User = usr
                currentSalesOrder.OriginUserId = usr.UserId
              End If

              ' A Nothing result is treated as success; only an explicit False is reported, using
              ' the model's StringResult.
              rModel = currentSalesOrder.DeleteObject
              If rModel IsNot Nothing AndAlso Not rModel.BooleanResult Then
                ordStatus.RetCo = 99 'Error
                ordStatus.RetMsg = rModel.StringResult
              End If
            End If
          Else
            ordStatus.RetCo = 99 'warning
            ordStatus.RetMsg = "Not found or wrong customer!"
          End If
        Else
          ' Create and update messages without items do nothing beyond logging, and the status
          ' stays as it was.
          If req.Items IsNot Nothing AndAlso req.Items.Count > 0 Then

            ' If this e-commerce order number has already been ordered in the branch, the existing
            ' order is loaded whatever the header Action is, so a repeated Action "1" message
            ' updates that order instead of creating a second one. Int32.Parse throws on a
            ' non-numeric OrdNum, which the outer Catch reports as RetCo 99.
            If SalesOrderModel.IsThisEcomOrderOrdered(Int32.Parse(ordReq.OrdNum), branch.Mnemonic) Then
              ThisSalesOrder = New SalesOrderModel(SalesOrderModel.GetEcomOrderOrdered(Int32.Parse(ordReq.OrdNum), branch.Mnemonic), False, True, True, "LE")
            Else

              ' Action "1" builds the order only in memory; it is first persisted by the save
              ' inside the "Save On Hold SO" region. Any Action other than "1" or "2" leaves
              ' ThisSalesOrder as Nothing, which gives the "Not found" warning below.
              If ordReq.Action = "1" Then

                'Try to create new Sales Order
                Dim newOrder = New SalesOrderModel(New SalesOrderTypeModel(SalesOrderTypeEnum.Order), usr, branch.Mnemonic)
                newOrder.IsNew = True
                newOrder.IsAutoCreated = True
                newOrder.Customer = customer
                newOrder.CustomerId = customer.CustomerId
                newOrder.OriginUserId = usr.UserId
                newOrder.EnteredByUserId = usr.UserId
                newOrder.Reference = ordReq.OrdNum
                newOrder.Notes = ""

                ThisSalesOrder = newOrder
              ElseIf ordReq.Action = "2" Then

                'Search SO by reference
                ThisSalesOrder = SalesOrderModel.GetSalesOrdersByReference(ordReq.OrdNum, 1, branch.Mnemonic).FirstOrDefault

              End If

              ' The empty Then branch is the accepted case. Only a missing order or a customer
              ' mismatch changes the status.
              If ThisSalesOrder IsNot Nothing AndAlso Helper.GetStringID(ThisSalesOrder.Customer.CustomerId) = ordReq.CustomerID Then

              Else
                ordStatus.RetCo = 99 'warning
                ordStatus.RetMsg = "Not found or wrong customer!"

              End If
            End If

            ' Line processing runs only while RetCo is still 0, so an invalid branch (1) or a
            ' lookup failure (99) stops it here.
            If ordStatus.RetCo = 0 Then
              With ThisSalesOrder
                .CustomerPO = ordReq.PoNum
                ' Terms are copied only onto new orders. The customer's TermsId is preferred, and
                ' the customer's Terms object is used when there is no TermsId.
                If ordReq.Action = "1" Then
                  If ThisSalesOrder.Customer IsNot Nothing AndAlso Not String.IsNullOrEmpty(ThisSalesOrder.Customer.TermsId) Then
                    ThisSalesOrder.TermsId = ThisSalesOrder.Customer.TermsId
                    ThisSalesOrder.Terms = New TermsModel(ThisSalesOrder.Customer.TermsId)
                  ElseIf ThisSalesOrder.Customer IsNot Nothing AndAlso ThisSalesOrder.Customer.Terms IsNot Nothing Then
                    ThisSalesOrder.TermsId = ThisSalesOrder.Customer.Terms.Id
                    ThisSalesOrder.Terms = ThisSalesOrder.Customer.Terms
                  End If
                End If
                ' The ship-to is reset to the customer's preferred ship-to on every message,
                ' including updates, and ship via, tax fields and sales rep are then copied from
                ' it.
                .ShipTo = New ShipToModel(ThisSalesOrder.Customer.PreferredShipTo)
                .ShipToID = ThisSalesOrder.ShipTo.ShipToId
                .ShipVia = ThisSalesOrder.ShipTo.ShipVia

                'Parse Shipping Method
                Dim orderShipVia = New ShipViaModel(ThisSalesOrder.ShipTo.ShipVia)

                ' Maps one-letter codes to ship via names: D is Deliver, W is Will Call, E is
                ' Express and S is Standard. Any other value is used as a ship via key as it
                ' stands. For example, "W" loads "Will Call", and if no such ship via exists its
                ' Id is empty and the ship-to's ship via is used instead.
                If Not String.IsNullOrWhiteSpace(ordReq.ShipMethod) Then
                  Select Case ordReq.ShipMethod
                    Case "D"
                      orderShipVia = New ShipViaModel("Deliver")

                    Case "W"
                      orderShipVia = New ShipViaModel("Will Call")

                    Case "E"
                      orderShipVia = New ShipViaModel("Express")

                    Case "S"
                      orderShipVia = New ShipViaModel("Standard")

                    Case Else
                      orderShipVia = New ShipViaModel(ordReq.ShipMethod)
                  End Select
                End If
                If String.IsNullOrEmpty(orderShipVia.Id) Then orderShipVia = New ShipViaModel(ThisSalesOrder.ShipTo.ShipVia)
                .ShipVia = orderShipVia.Id

                'Sync tax from Customer Shipto
                .SalesTaxCode = ThisSalesOrder.ShipTo.SalesTaxCode
                .SalesTaxLicense = ThisSalesOrder.ShipTo.SalesTaxLicense
                .SalesTaxRate = ThisSalesOrder.ShipTo.SalesTaxRate

                'Sync sales rep
                .SalesRepId = ThisSalesOrder.ShipTo.SalesRepId

                ' Int32.Parse can throw here for a reloaded order whose number was not numeric;
                ' that exception is caught by the outer handler.
                .OriginTransID = Int32.Parse(ordReq.OrdNum)

                .Reference = ordReq.OrdNum

                ' The ship-to address text is appended to Notes on every message, so repeated
                ' updates add the text again.
                If req.ShipToAddress IsNot Nothing AndAlso Not String.IsNullOrEmpty(req.ShipToAddress.Text) Then
                  .Notes &= req.ShipToAddress.Text & vbNewLine
                End If

                ' The parts are gathered into a single comma-separated search string, so products
                ' are fetched in one query. For example, items "AB-1" and "CD.2" give "AB-1,CD.2"
                ' once the trailing comma is trimmed.
                Dim items As List(Of DT_IE41_ITEM) = req.Items.ToList

                Const isReturnSupplierData As Boolean = True
                'Get All products in one roundtrip
                Dim psm = New ProductSearchModel()
                Dim totalRecords As Integer = 0
                psm.ProductCustomerIDSearch = customer.CustomerId
                psm.BranchIdSearch = branch.Mnemonic
                psm.Description = ""
                For Each i In items
                  psm.Description &= i.PartNum & ","
                Next
                ' Items are known to be non-empty at this point, so the string always ends with a
                ' comma that can be removed.
                psm.Description = Left(psm.Description, Len(psm.Description) - 1)
                Dim liteProducts As New List(Of ProductModel)
                liteProducts = ProductSearchModel.GetProductQuickSearchDB(psm, 0, 1, 499, totalRecords, "ProductID", "ASC", isReturnSupplierData)

#Region "Insert Sales Order Detail"
                For Each item As DT_IE41_ITEM In items

                  Dim p As ProductModel = Nothing

                  ' Matches part numbers after lower-casing and removing "-", ".", " ", "/" and
                  ' "*". For example, "AB-12.3" and "ab 123" both become "ab123". A product also
                  ' matches when its replacement id equals the part number ignoring case. This
                  ' first pass accepts only products in the order's branch.
                  p = liteProducts.Where(Function(x) (x.ProductID.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") = item.PartNum.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") OrElse (Not String.IsNullOrEmpty(x.ProductReplacementId) AndAlso x.ProductReplacementId.ToLower = item.PartNum.ToLower)) AndAlso x.Branch.ToLower = psm.BranchIdSearch.ToLower).FirstOrDefault()

                  If p Is Nothing Then
                    ' The second pass accepts a match from any branch. The product is then
                    ' rebadged to the order's branch with zero on-hand, so no stock is assumed to
                    ' be available there.
                    p = liteProducts.Where(Function(x) x.ProductID.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") = item.PartNum.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") OrElse (Not String.IsNullOrEmpty(x.ProductReplacementId) AndAlso x.ProductReplacementId.ToLower = item.PartNum.ToLower)).FirstOrDefault()
                    If p IsNot Nothing Then
                      p.OnHandAvailableQuantity = 0
                      p.Branch = psm.BranchIdSearch
                    End If
                  End If

#Region "Accounting.IsValidSearch"
                  ' When the search finds nothing, the part number is tried as a supplier's part
                  ' number for this branch and customer.
                  If p Is Nothing OrElse p.Id <= 0 Then
                    p = ProductSupplierModel.GetProductIDBySupplierProductID(item.PartNum, branch.Mnemonic, customer)
                  End If

                  If p IsNot Nothing AndAlso Not String.IsNullOrEmpty(p.ProductCoreID) Then
                    Dim extract_coreless As New ProductModel(p.ProductCoreID, True, False, False, False, False, p.Branch, customer, p.Supplier, False, True)
                  End If

                  ' When the matched product's id differs from the requested part number and the
                  ' product has a replacement id, the product is reloaded by the requested part
                  ' number. The matched product's id is then kept as its ProductReplacementId.
                  If p IsNot Nothing AndAlso p.ProductID.ToLower <> item.PartNum.ToLower AndAlso Not String.IsNullOrEmpty(p.ProductReplacementId) Then
                    Dim tmpPartNumRef As String
                    tmpPartNumRef = p.ProductID

                    p = New ProductModel(item.PartNum, True, False, True, False, False, p.Branch, customer, p.Supplier, False, True)
                    p.ProductReplacementId = tmpPartNumRef

                  ElseIf p IsNot Nothing AndAlso p.ProductID.ToLower.Replace(" ", "").Replace("-", "") <> item.PartNum.ToLower.Replace(" ", "").Replace("-", "") AndAlso Not String.IsNullOrEmpty(p.ProductReplacementId) Then
                    Dim tmpPartNumRef As String
                    tmpPartNumRef = p.ProductID

                    p = New ProductModel(item.PartNum, True, False, True, False, False, p.Branch, customer, p.Supplier, False, True)
                    p.ProductReplacementId = tmpPartNumRef
                  End If
#End Region

#Region "Insert Detail Line"
                  ' Unknown parts do not fail the message. They only append ". Unknown Part" to
                  ' RetMsg, and RetCo stays as it was.
                  If p IsNot Nothing AndAlso p.Id > 0 Then

                    ' Item Action "1" adds a line, "3" deletes one and "2" updates one. Any other
                    ' value is ignored.
                    If item.Action = "1" Then

                      ' A positive item number that is already recorded as ordered on this order
                      ' is skipped, so a resent line is not added twice.
                      If Integer.Parse(item.ItemNum) > 0 AndAlso SalesOrderModel.IsThisEcomOrderLineOrdered(ThisSalesOrder.Id, Integer.Parse(item.ItemNum)) Then

                      Else
                        ' A superseded part is replaced by its replacement product. The note "
                        ' This part superseeded by ..." is appended to RetMsg while RetCo stays 0.
                        If p.HasReplacement Then

                          p = New ProductModel(p.ProductReplacementId, True, False, True, False, False, branch.Mnemonic, customer)
                          Dim swap As New SalesOrderDetailGridModelLight(ThisSalesOrder, p, Double.Parse(item.Qty))
                          ordStatus.RetCo = 0
                          ordStatus.RetMsg = String.Format("{0}. This part superseeded by {1}", ordStatus.RetMsg, p.ProductID)
                          ' For lines filled by "P", the replacement line goes into delivery group
                          ' 99 with its whole quantity back-ordered. Group 99 is also the group
                          ' used for the purchase order header created later.
                          If (item.FilledBy IsNot Nothing AndAlso item.FilledBy.ToUpper.Trim.Equals(FILLBY_PDC)) Then
                            swap.DeliveryGroup = 99
                            swap.BackOrderQuantity = swap.Quantity
                          Else
                            If swap.BackOrderQuantity > 0 Then
                              ordStatus.RetMsg = String.Format("{0}. This part short by {1} and backordered call to cancel", ordStatus.RetMsg, swap.BackOrderQuantity)
                            End If
                          End If
                          ' The net price overrides the line price only when it is numeric, not
                          ' "0.00" and greater than zero. For example, NetPrice "12.50" with a
                          ' quantity of 2 gives Price 12.5 and Amount 25.
                          If Not String.IsNullOrEmpty(item.NetPrice) AndAlso item.NetPrice <> "0.00" AndAlso IsNumeric(item.NetPrice) Then
                            Dim iNetPrice As Double
                            If (Double.TryParse(item.NetPrice, iNetPrice)) Then
                              If (iNetPrice > 0) Then
                                swap.Price = iNetPrice
                                swap.Amount = swap.Quantity * swap.Price
                              End If
                            End If

                          End If
                          swap.OriginUserName = usr.Username
                          swap.EnteredByUserName = usr.Username
                          ' The incoming item number is stored in JobStatusSId. Later delete and
                          ' update items use it, together with the product id, to find this line.
                          swap.JobStatusSId = Int32.Parse(item.ItemNum)
                          ' This "FillBy: <code>: <text>" form is what the "FillBy: P:" filters
                          ' after the save look for in DisplayNotes.
                          swap.Notes = "FillBy: " & item.FilledBy & ": " & item.Text
                          swap.DisplayNotes = "FillBy: " & item.FilledBy & ": " & item.Text
                          ThisSalesOrder.GridDetail.Add(swap)
                        Else
                          Dim detail As New SalesOrderDetailGridModelLight(ThisSalesOrder, p, Double.Parse(item.Qty))
                          ' A line filled by "P" is fully back-ordered. Any other line that comes
                          ' back with a shortage only adds a "short by" warning to RetMsg.
                          If (item.FilledBy IsNot Nothing AndAlso item.FilledBy.ToUpper.Trim.Equals(FILLBY_PDC)) Then
                            detail.BackOrderQuantity = detail.Quantity
                          Else
                            If detail.BackOrderQuantity > 0 Then
                              ordStatus.RetMsg = String.Format("{0}. This part short by {1} and backordered call to cancel", ordStatus.RetMsg, detail.BackOrderQuantity)
                            End If
                          End If
                          If Not String.IsNullOrEmpty(item.NetPrice) AndAlso item.NetPrice <> "0.00" AndAlso IsNumeric(item.NetPrice) Then
                            Dim iNetPrice As Double
                            If (Double.TryParse(item.NetPrice, iNetPrice)) Then
                              If (iNetPrice > 0) Then
                                detail.Price = iNetPrice
                                detail.Amount = detail.Quantity * detail.Price
                              End If
                            End If

                          End If
                          detail.OriginUserName = usr.Username
                          detail.EnteredByUserName = usr.Username
                          detail.JobStatusSId = Int32.Parse(item.ItemNum)
                          detail.Notes = "FillBy: " & item.FilledBy & ": " & item.Text
                          detail.DisplayNotes = "FillBy: " & item.FilledBy & ": " & item.Text
                          detail.SaveLight = True
                          ThisSalesOrder.GridDetail.Add(detail)
                        End If

                        ' Takes the newest line for this product, which is the one just added. Its
                        ' back-order quantity, delivery groups and Id are copied onto the core,
                        ' coupon, offer and fee child lines below.
                        Dim gridPart As SalesOrderDetailGridModelLight = ThisSalesOrder.GridDetail.Where(Function(x) x.ProductID = p.ProductID).LastOrDefault

                        ' A product with a core gets a separate core line for the same quantity,
                        ' tied to the part line through ParentItemID.
                        If p.HasCore Then

                          Dim LC As ProductModel = New ProductModel(p.ProductCoreID, True, False, True, False, False, branch.Mnemonic, customer)
                          Dim model = New SalesOrderDetailGridModelLight(ThisSalesOrder, LC, Double.Parse(item.Qty))
                          model.IsCore = True
                          model.IsNew = True
                          model.BackOrderQuantity = gridPart.BackOrderQuantity
                          model.DeliveryGroup = gridPart.DeliveryGroup
                          model.DefaultDeliveryGroup = gridPart.DefaultDeliveryGroup
                          model.OriginUserName = usr.Username
                          model.EnteredByUserName = usr.Username
                          model.JobStatusSId = Int32.Parse(item.ItemNum)
                          model.ParentItemID = gridPart.Id
                          model.SaveLight = True
                          ThisSalesOrder.GridDetail.Add(model)

                        End If

                        ' A product with a coupon code gets a coupon line built on product "LC$"
                        ' for the same quantity.
                        If Not String.IsNullOrEmpty(p.CouponCode) Then

                          Dim LC As ProductModel = New ProductModel("LC$", True, False, False, False, False, branch.Mnemonic, ThisSalesOrder.Customer)
                          Dim model = New SalesOrderDetailGridModelLight(ThisSalesOrder, LC, Double.Parse(item.Qty))
                          model.IsCoupon = True
                          model.IsNew = True
                          model.BackOrderQuantity = gridPart.BackOrderQuantity
                          model.DeliveryGroup = gridPart.DeliveryGroup
                          model.DefaultDeliveryGroup = gridPart.DefaultDeliveryGroup
                          model.OriginUserName = usr.Username
                          model.EnteredByUserName = usr.Username
                          model.JobStatusSId = Int32.Parse(item.ItemNum)
                          model.ParentItemID = gridPart.Id
                          model.SaveLight = True
                          ThisSalesOrder.GridDetail.Add(model)

                        End If

                        ' An item carrying an OFRR_ID key gets an offer line, also built on "LC$".
                        ' DIS_AMOUNT sets the price and DIS_QTY the quantity, and Amount is
                        ' recomputed after each, so the key order does not matter. For example,
                        ' DIS_QTY 2 and DIS_AMOUNT 5 give Amount 10 either way. A value that fails
                        ' to parse throws before the save, so no added lines are kept.
                        If item.CustomData IsNot Nothing AndAlso item.CustomData.Where(Function(x) x.Key = "OFRR_ID").Count > 0 Then

                          Dim LC As ProductModel = New ProductModel("LC$", True, False, False, False, False, branch.Mnemonic, ThisSalesOrder.Customer)
                          Dim model = New SalesOrderDetailGridModelLight(ThisSalesOrder, LC, Double.Parse(item.Qty))

                          For Each field As DT_IE41_DATA In item.CustomData
                            If field.Key = "OFRR_ID" Then
                              model.OfferUniqueID = field.Value
                            End If
                            If field.Key = "DIS_AMOUNT" Then
                              model.Price = Decimal.Parse(field.Value)
                              model.Amount = model.Quantity * model.Price
                            End If
                            If field.Key = "DIS_QTY" Then
                              model.Quantity = Double.Parse(field.Value)
                              model.Amount = model.Quantity * model.Price
                            End If
                            If field.Key = "PROM_CODE" Then 'Promotional Ioc
                              model.Description = field.Value
                            End If
                            If field.Key = "PROM_DES" Then 'Promotional Ioc
                              model.DisplayNotes = field.Value
                            End If
                          Next
                          model.IsCoupon = True
                          model.IsNew = True
                          model.BackOrderQuantity = gridPart.BackOrderQuantity
                          model.DeliveryGroup = gridPart.DeliveryGroup
                          model.DefaultDeliveryGroup = gridPart.DefaultDeliveryGroup
                          model.OriginUserName = usr.Username
                          model.EnteredByUserName = usr.Username
                          model.JobStatusSId = Int32.Parse(item.ItemNum)
                          model.ParentItemID = gridPart.Id
                          model.SaveLight = True
                          ThisSalesOrder.GridDetail.Add(model)

                        End If

                        ' A product with a fee id gets a fee line for the same quantity, tied to
                        ' the part line like the core and coupon lines.
                        If Not String.IsNullOrEmpty(p.ProductFeeID) Then

                          Dim LF As ProductModel = New ProductModel(p.ProductFeeID, True, False, False, False, False, branch.Mnemonic, ThisSalesOrder.Customer)
                          Dim model = New SalesOrderDetailGridModelLight(ThisSalesOrder, LF, Double.Parse(item.Qty))
                          model.IsFee = True
                          model.IsNew = True
                          model.BackOrderQuantity = gridPart.BackOrderQuantity
                          model.DeliveryGroup = gridPart.DeliveryGroup
                          model.DefaultDeliveryGroup = gridPart.DefaultDeliveryGroup
                          model.OriginUserName = usr.Username
                          model.EnteredByUserName = usr.Username
                          model.JobStatusSId = Int32.Parse(item.ItemNum)
                          model.ParentItemID = gridPart.Id
                          model.SaveLight = True
                          ThisSalesOrder.GridDetail.Add(model)

                        End If

                      End If

                    ElseIf item.Action = "3" Then

                      Dim ref_part As String = item.PartNum
                      Dim ref_jobstatus As Integer = Int32.Parse(item.ItemNum)
                      Dim gridDetail As SalesOrderDetailGridModelLight
                      ' The line to delete is found by exact product id plus item number. If that
                      ' finds nothing, the first line with this product id is used. When no line
                      ' matches, the item is ignored.
                      gridDetail = ThisSalesOrder.GridDetail.Where(Function(x) x.ProductID = ref_part AndAlso If(x.JobStatusSId.HasValue, x.JobStatusSId.Value = ref_jobstatus, False)).FirstOrDefault
                      If gridDetail Is Nothing Then
                        gridDetail = ThisSalesOrder.GridDetail.Where(Function(x) x.ProductID = ref_part).FirstOrDefault
                      End If

                      If gridDetail IsNot Nothing Then
                        gridDetail.IsDelete = True

                        Dim allocateDetail As New ProcessAllocateSalesOrderDetailModel
                        ' ProcessTransactions is called with the flag False for this line before
                        ' the line is removed through DeleteObject.
                        allocateDetail.ProcessTransactions(gridDetail.ParentId, False, usr.UserId, gridDetail.Id)

                        gridDetail.DeleteObject()

                        If gridDetail.HasCore Then

                          ' The core line is looked up by position: the detail Id one greater than
                          ' the part line's Id.
                          Dim core_gridId As Integer = gridDetail.Id + 1
                          Dim ref_core As String = gridDetail.ProductCoreID

                          If ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId AndAlso x.ProductID = ref_core).Count = 0 Then
                            If ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId AndAlso x.IsCore).Count > 0 Then
                              Dim corePrt = ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId AndAlso x.IsCore).FirstOrDefault

                              allocateDetail.ProcessTransactions(ThisSalesOrder.Id, False, usr.UserId, corePrt.Id)

                              corePrt.IsDelete = True
                              corePrt.DeleteObject()

                            End If

                          End If
                        End If

                      End If
                    ElseIf item.Action = "2" Then
                      Dim ref_part As String = item.PartNum
                      Dim ref_jobstatus As Integer = Int32.Parse(item.ItemNum)
                      Dim gridDetail As SalesOrderDetailGridModelLight
                      gridDetail = ThisSalesOrder.GridDetail.Where(Function(x) x.ProductID = ref_part AndAlso If(x.JobStatusSId.HasValue, x.JobStatusSId.Value = ref_jobstatus, False)).FirstOrDefault
                      If gridDetail Is Nothing Then
                        gridDetail = ThisSalesOrder.GridDetail.Where(Function(x) x.ProductID = ref_part).FirstOrDefault
                      End If
                      ' An update item whose line cannot be found is skipped without changing
                      ' RetMsg.
                      If gridDetail Is Nothing Then Continue For

                      Dim reprocess As Boolean = False
                      Dim updatePartCore As Boolean = False
                      ' A valid positive net price reprices the line. The line is then saved, but
                      ' allocation runs only when the quantity also changes.
                      If Not String.IsNullOrEmpty(item.NetPrice) AndAlso item.NetPrice <> "0.00" AndAlso IsNumeric(item.NetPrice) Then
                        reprocess = True
                        Dim iNetPrice As Double
                        If (Double.TryParse(item.NetPrice, iNetPrice)) Then
                          If (iNetPrice > 0) Then
                            gridDetail.Price = iNetPrice
                            gridDetail.Amount = gridDetail.Quantity * gridDetail.Price
                          End If
                        End If
                      End If

                      ' When the quantity changes, back-order is recomputed only if on-hand is
                      ' below the new quantity, with a negative on-hand counted as 0. For example,
                      ' a quantity of 10 with 6 on hand gives back-order 4, and with -2 on hand
                      ' gives back-order 10. If stock covers the new quantity, the previous
                      ' back-order value is kept.
                      If (gridDetail.Quantity <> Double.Parse(item.Qty)) Then
                        Dim core_gridId_update As Integer
                        reprocess = True
                        updatePartCore = True
                        ' item.Qty is a string here and is converted implicitly when assigned to
                        ' Quantity.
                        gridDetail.Quantity = item.Qty
                        gridDetail.Amount = gridDetail.Quantity * gridDetail.Price
                        If gridDetail.OnHandAvailableQuantity < gridDetail.Quantity Then
                          Dim oha As Double = If(gridDetail.OnHandAvailableQuantity >= 0, gridDetail.OnHandAvailableQuantity, 0)
                          gridDetail.BackOrderQuantity = (gridDetail.Quantity) - oha
                          If gridDetail.BackOrderQuantity < 0 Then
                            gridDetail.BackOrderQuantity = 0
                          End If
                        End If
                        gridDetail.OriginUserName = usr.Username
                        core_gridId_update = gridDetail.Id
                        If gridDetail.HasCore Then
                          Dim ref_core As String = gridDetail.ProductCoreID

                          ' The matching core line, again found at Id + 1, takes the same quantity
                          ' and back-order. It is saved, then ProcessTransactions is run for it
                          ' with False and then with True.
                          If ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId_update + 1 AndAlso x.ProductID = ref_core).Count = 0 Then
                            If ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId_update + 1 AndAlso x.IsCore).Count > 0 Then
                              Dim core As SalesOrderDetailGridModelLight = ThisSalesOrder.GridDetail.Where(Function(x) x.Id = core_gridId_update + 1 AndAlso x.IsCore).FirstOrDefault
                              core.Quantity = gridDetail.Quantity
                              core.BackOrderQuantity = gridDetail.BackOrderQuantity
                              core.OriginUserName = usr.Username
                              core.IsUpdate = True
                              core.SaveOrUpdateObject()
                              Dim allocateCore As New ProcessAllocateSalesOrderDetailModel
                              allocateCore.SalesOrderId = ThisSalesOrder.Id
                              allocateCore.ProcessTransactions(ThisSalesOrder.Id, False, usr.UserId, core.Id)
                              allocateCore.ProcessTransactions(ThisSalesOrder.Id, True, usr.UserId, core.Id)

                            End If
                          End If
                        End If
                      End If
                      ' The part line is saved whenever the price or quantity changed. Allocation
                      ' is run again, with False and then True, only for a quantity change.
                      If reprocess Then
                        gridDetail.IsUpdate = True
                        gridDetail.SaveOrUpdateObject()
                        If updatePartCore Then
                          Dim allocateDetail As New ProcessAllocateSalesOrderDetailModel
                          allocateDetail.SalesOrderId = ThisSalesOrder.Id
                          allocateDetail.ProcessTransactions(ThisSalesOrder.Id, False, usr.UserId, gridDetail.Id)
                          allocateDetail.ProcessTransactions(ThisSalesOrder.Id, True, usr.UserId, gridDetail.Id)
                        End If
                      End If
                    End If
                  Else
                    ordStatus.RetCo = 0
                    ordStatus.RetMsg = String.Format("{0}. Unknown Part", ordStatus.RetMsg)
                  End If
#End Region
                Next
#End Region

#Region "Save On Hold SO"
                ' This handler catches save and purchase order errors. It sets RetCo 99 and logs
                ' the exception; the outer code then also logs the response XML.
                Try
                  ThisSalesOrder.IsECom = True
                  Dim rModel As ResultModel = ThisSalesOrder.SaveOrUpdateObject
                  ' A Nothing result counts as a successful save. A False result gives RetCo 2
                  ' with the model's message, or "Unknown".
                  If rModel Is Nothing OrElse rModel.BooleanResult Then

                    ' The PDC check is taken from the in-memory lines before the order is
                    ' reloaded. The reload gives saved line ids, which the allocation and the
                    ' status call then use.
                    Dim hasPdc = ThisSalesOrder.GridDetail.Where(Function(x) x.DisplayNotes.Contains("FillBy: P:") AndAlso x.IsActive AndAlso x.BackOrderQuantity > 0).Count > 0
                    ThisSalesOrder = New SalesOrderModel(ThisSalesOrder.Id, False, False, True, "LE")
                    Dim allocateModel = New ProcessAllocateSalesOrderModel
                    allocateModel.SalesOrderId = ThisSalesOrder.Id
                    ' Allocates the whole saved order with user id 1, then reloads the order again
                    ' so the status call sends the allocated state.
                    allocateModel.ProcessTransactions(ThisSalesOrder.Id, True, 1)

                    ThisSalesOrder = New SalesOrderModel(ThisSalesOrder.Id, False, False, True, "LE")
                    SubmitOrderStatus.SoapCall(ThisSalesOrder)

                    ' PDC lines need a default supplier for the branch. Without one, an exception
                    ' is thrown into the inner Catch, which sets RetCo 99, even though the order
                    ' has already been saved and its status sent.
                    If hasPdc Then
                      Dim defaultSupplier As SupplierModel = BranchModel.GetDefaultSupplierByMnemonic(branch.Mnemonic)
                      If defaultSupplier IsNot Nothing AndAlso defaultSupplier.Id > 0 Then
                        ThisSalesOrder = New SalesOrderModel(ThisSalesOrder.Id, False, True, True, "LE")

                        If String.IsNullOrEmpty(ThisSalesOrder.Notes) Then
                          ThisSalesOrder.Notes = ""
                        Else
                          ThisSalesOrder.Notes &= vbNewLine
                        End If
                        ' Builds a note listing each PDC part. For example, parts A1 and B2 give
                        ' "... Do not ship part(s) (A1, B2, ". The Left call then trims the final
                        ' ", " before ")." is appended.
                        ThisSalesOrder.Notes &= "PDC Parts on this Order.  Do not ship part(s) ("

                        ' The purchase order uses delivery group 99, the same group the PDC
                        ' replacement lines were placed in, and it is linked to the sales order by
                        ' id and by origin transaction.
                        Dim poHeader = New PurchaseOrderModel(usr, branch.Mnemonic) With {.DeliveryGroup = 99}
                        poHeader.Reference = ThisSalesOrder.OriginTransID
                        poHeader.SalesOrderID = ThisSalesOrder.Id

                        poHeader.SupplierSID = defaultSupplier.Id
                        poHeader.Supplier = defaultSupplier

                        With poHeader
                          For Each model As SalesOrderDetailGridModelLight In ThisSalesOrder.GridDetail.Where(Function(x) x.DisplayNotes.Contains("FillBy: P:") AndAlso x.IsActive AndAlso x.BackOrderQuantity > 0).ToList
                            ThisSalesOrder.Notes &= model.ProductID & ", "
                            ' Each PDC line becomes a purchase order line already marked as
                            ' received for its full quantity with the current time.
                            Dim pom As New PurchaseOrderDetailGridModel(poHeader, model, ThisSalesOrder.CustomerId) With {.Receipt = True, .ReceiptQuantity = model.Quantity, .ReceiptDate = Date.Now}
                            ' Purchase order line ids are numbered in sequence from the highest
                            ' existing id, so the first line gets 1 and the next gets 2.
                            pom.Id = If(.GridDetail Is Nothing OrElse .GridDetail.Count <= 0, 0, .GridDetail.Select(Function(x) x.Id).Max()) + 1
                            .GridDetail.Add(pom)
                          Next
                        End With

                        ThisSalesOrder.Notes = Left(ThisSalesOrder.Notes, Len(ThisSalesOrder.Notes) - 2) & ")."
                        ThisSalesOrder.SaveOrUpdateObject()
                        poHeader.Notes = ThisSalesOrder.Notes
                        poHeader.SaveOrUpdateObject()

                        ' New receipt, AP entry and GL entry serial ids are taken first and then
                        ' passed into the receipt processing for the purchase order.
                        Dim ProcessReceiptModel = New ProcessPOReceipt
                        Dim nextReceiptId = SerialModel.GetNextPurchaseOrderReceiptId()
                        Dim nextAPEntryId = SerialModel.GetNextAPEntryId()
                        Dim nextGLEntryId = SerialModel.GetNextGLEntryId()
                        ProcessReceiptModel.ProcessTransactions(poHeader.Id, usr.UserId, nextReceiptId, nextAPEntryId, nextGLEntryId, True, ThisSalesOrder.Id, True)

                        ' After the receipt, each PDC line's back-order is cleared both in memory
                        ' and through SetBackOrderQty, and the line is reallocated. A failed
                        ' reallocation sets RetCo 2 and appends its message, and the remaining
                        ' lines are still processed.
                        For Each detail In ThisSalesOrder.GridDetail.Where(Function(x) x.DisplayNotes.Contains("FillBy: P:") AndAlso x.IsActive AndAlso x.BackOrderQuantity > 0).ToList
                          detail.BackOrderQuantity = 0
                          SalesOrderDetailGridModelLight.SetBackOrderQty(detail.Id, detail.BackOrderQuantity, 0, False)

                          Dim result As New ResultModel
                          SalesOrderDetailGridModelLight.Reallocate(detail.ParentId, usr.UserId, detail.Id, detail.ProductID, result)
                          If Not result.BooleanResult Then
                            ordStatus.RetCo = 2
                            ordStatus.RetMsg &= ". " & result.StringResult
                          End If

                        Next
                      Else
                        Throw New Exception("No default supplier set for " & branch.Mnemonic)
                      End If
                    End If
                  Else
                    ordStatus.RetCo = 2
                    ordStatus.RetMsg &= ". " & If(rModel IsNot Nothing, rModel.StringResult, "Unknown")
                  End If
                Catch ex As Exception
                  ordStatus.RetCo = 99 'Error
                  ordStatus.RetMsg = ex.Message
                  WHIID = WHIRequestsModel.UpdateResponse(WHIID, Reflection.MethodBase.GetCurrentMethod().Name + " : " + ex.ToString())
                End Try
#End Region

              End With
            End If
          End If
        End If
        ' Logs the serialized response, which includes the current status because Status is the
        ' ordStatus object itself.
        WHIID = WHIRequestsModel.UpdateResponse(WHIID, response.ToXml())
      Catch ex As Exception
        ordStatus.RetCo = 99
        ordStatus.RetMsg = ex.Message
        WHIID = WHIRequestsModel.UpdateResponse(WHIID, Reflection.MethodBase.GetCurrentMethod().Name + " : " + ex.ToString())
      End Try

      ' Assigns ordStatus back to the response, so the status is set even after the outer Catch
      ' has changed it.
      response.MT_IE41_ORDER_RES.Status = ordStatus
    End If

    Return response

  End Function

End Class
