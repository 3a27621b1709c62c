Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports VIBE.UI.Models.Accounting
Imports VIBE.UI.Models.Shared
''' <summary>
''' The ASP.NET compatibility requirement runs the service inside the ASP.NET pipeline.
''' InstanceContextMode.Single makes one instance serve every call, so the constructor runs once for
''' the service's lifetime rather than per request.
''' </summary>
<AspNetCompatibilityRequirements(RequirementsMode:=AspNetCompatibilityRequirementsMode.Required)>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.[Single])>
Public Class GetEPartPriceAvail
    Implements MI_IE40_PartPriceAvail_IN

    Public Sub New()
        ' Application initialisation runs before any request is handled, and because the service
        ' is single-instance it happens only once.
        InitialiseService.AppInitialize()
    End Sub

    ''' <summary>
    ''' Builds a price-and-availability answer for a list of parts. A null request or a missing
    ''' part-list message returns an empty response with no status and no log entry. Otherwise the
    ''' request is logged and each part is resolved at the dealer's branch. Each part is then turned
    ''' into a response line by GetPResp, and the final status and lines are copied into the
    ''' response before the log entry gets the response XML.
    ''' </summary>
    Public Function MI_IE40_PartPriceAvail_IN(request As MI_IE40_PartPriceAvail_INRequest) As MI_IE40_PartPriceAvail_INResponse Implements MI_IE40_PartPriceAvail_IN.MI_IE40_PartPriceAvail_IN
        Dim response As New MI_IE40_PartPriceAvail_INResponse
        If request Is Nothing Then
        Else
            If request.MT_IE40_PART_LIST_REQ IsNot Nothing AndAlso request.MT_IE40_PART_LIST_REQ.PartList.Part.ToList.Count > 0 Then
                Dim PartList = request.MT_IE40_PART_LIST_REQ.PartList
                Dim Parts As List(Of DT_IE40_PART_REQ) = request.MT_IE40_PART_LIST_REQ.PartList.Part.ToList

                ' The customer's internal Id is resolved from the request's CustomerID by
                ' GetCustomerSIDByCustID, while CustomerId keeps the request value.
                Dim customer As New CustomerModel(False, Nothing, "") With {.CustomerId = PartList.CustomerID, .Id = CustomerModel.GetCustomerSIDByCustID(PartList.CustomerID)}
                ' The currency is read once and copied onto every part line below, whatever the
                ' branch or part.
                Dim cur = CompanyModel.GetCurrencyId(1)
                ' The request is logged under this method's name before any lookup, and the
                ' returned logId is used at the end to attach the response XML to the same entry.
                Dim logId = WHIRequestsModel.CreateRequest(System.Reflection.MethodBase.GetCurrentMethod().Name, request.MT_IE40_PART_LIST_REQ.Login.UserId, customer.CustomerId, request.ToXml(), String.Empty)
                response.MT_IE40_PART_LIST_RES = New DT_IE40_PART_LIST_RES_MSG
                With response.MT_IE40_PART_LIST_RES
                    ' The response status starts as RetCo 1 "Unknown" and is later overwritten by
                    ' PLStatus.
                    .Status = New DT_IE40_PART_STATUS_RES With {.RetCo = 1, .RetMsg = "Unknown"}
                    .PartList = New DT_IE40_PART_LIST_RES With {.CustomerID = customer.CustomerId, .DealerID = PartList.DealerID}
                End With

                Dim PartListResp As New List(Of DT_IE40_PART_RES)
                ' PLStatus becomes RetCo 0 "Success" only when every part has been processed. An
                ' unknown branch or any exception leaves RetCo 1 with a message.
                Dim PLStatus As New DT_IE40_PART_STATUS_RES With {.RetCo = 1, .RetMsg = "Unknown"}

                Try
                    ' Branch is never Nothing after New, so the check below turns on an empty
                    ' mnemonic. An unknown dealer code yields an empty part list with RetCo 1.
                    Dim Branch = New BranchModel() With {.DealerCode = PartList.DealerID, .Mnemonic = BranchModel.GetMnemonicByDealerCode(PartList.DealerID)}
                    If Branch Is Nothing OrElse String.IsNullOrEmpty(Branch.Mnemonic) Then
                        PLStatus.RetCo = 1
                        PLStatus.RetMsg = "Branch " & PartList.DealerID & " invalid."
                    Else
                        ' A single part is resolved by a full ProductModel load with a search
                        ' fallback. Several parts are resolved from one batched quick search
                        ' instead of one load per part.
                        If Parts.Count = 1 Then

                            For Each pt In Parts

                                Dim AlternetParts As New List(Of ProductModel)
                                Dim Comments As String = ""

                                ' An Id of 0 or less after this load is treated as not found.
                                Dim currentprod = New ProductModel(pt.PartNum, True, True, True, False, False, Branch.Mnemonic, customer, Nothing, False, False, 0)

                                If currentprod Is Nothing OrElse currentprod.Id <= 0 Then
                                    Dim prodSearchModel = New ProductSearchModel
                                    Dim totalRecords As Integer = 0
                                    prodSearchModel.ProductCustomerIDSearch = customer.CustomerId
                                    prodSearchModel.BranchIdSearch = Branch.Mnemonic
                                    prodSearchModel.Description = pt.PartNum

                                    ' The fallback search uses the part number as its description
                                    ' term, restricted to this customer and branch.
                                    Helper.DoSearch(customer, Branch, Nothing, pt.PartNum, currentprod, prodSearchModel, totalRecords)
                                End If


                                ''case of different number if ID the same. Not a case
                                If currentprod IsNot Nothing AndAlso currentprod.ProductID.ToLower <> pt.PartNum.ToLower AndAlso Not String.IsNullOrEmpty(currentprod.ProductReplacementId) Then
                                    ' When the found product's ID differs from the requested
                                    ' number (case ignored) and it has a replacement ID, the model
                                    ' is rebuilt for the requested number and records the found ID
                                    ' as its replacement. For example, "abc-1" resolving to
                                    ' "ABC-2" gives a model for "abc-1" with ProductReplacementId
                                    ' "ABC-2".
                                    Dim partID = currentprod.ProductID
                                    currentprod = New ProductModel(pt.PartNum, True, False, False, False, False, currentprod.Branch, customer, currentprod.Supplier, False, False, 0)
                                    currentprod.ProductReplacementId = partID
                                    'Case of same part ID but different number
                                ElseIf currentprod IsNot Nothing AndAlso currentprod.ProductID.ToLower.Replace(" ", "").Replace("-", "") <> pt.PartNum.ToLower.Replace(" ", "").Replace("-", "") AndAlso Not String.IsNullOrEmpty(currentprod.ProductReplacementId) Then
                                    Dim partID = currentprod.ProductID
                                    currentprod = New ProductModel(pt.PartNum, True, False, False, False, False, currentprod.Branch, customer, currentprod.Supplier, False, False, 0)
                                    currentprod.ProductReplacementId = partID
                                End If

                                ' corepart stays Nothing when the product has no core ID. GetPResp
                                ' then builds the core itself if the product reports HasCore.
                                Dim corepart As ProductModel
                                If currentprod IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentprod.ProductCoreID) Then
                                    corepart = New ProductModel(currentprod.ProductCoreID, True, False, False, False, False, currentprod.Branch, customer, currentprod.Supplier, False, False, 0)
                                End If

                                ' A line is produced even when currentprod is Nothing; GetPResp
                                ' then marks it as an invalid part.
                                Dim PartResp = GetPResp(customer, Branch.Mnemonic, pt, AlternetParts, Comments, currentprod, "no", corepart)
                                PartResp.Currency = cur
                                PartListResp.Add(PartResp)

                            Next


                        Else

                            ''Optimise the process of more than one item is selected
                            ''Top item will be resulted and done based on the availibity of stock

                            ' getting data for eCom lits 
                            Dim prodSearchModel = New ProductSearchModel
                            Dim totalRecords As Integer = 0
                            prodSearchModel.ProductCustomerIDSearch = customer.CustomerId
                            prodSearchModel.BranchIdSearch = Branch.Mnemonic
                            ' The search term is built by appending each part number followed by a
                            ' comma.
                            prodSearchModel.Description = ""

                            For Each itm In Parts
                                prodSearchModel.Description = prodSearchModel.Description & itm.PartNum & ","
                            Next

                            ' Dropping the last character removes the trailing comma, so parts A1
                            ' and B2 give "A1,B2". There are at least two parts here, so the
                            ' string is never empty.
                            prodSearchModel.Description = Left(prodSearchModel.Description, Len(prodSearchModel.Description) - 1)

                            Dim allproducts As New List(Of ProductModel)
                            ' One quick search, sorted by ProductID ascending, fetches candidates
                            ' for all parts at once, and each part is matched against this list
                            ' below.
                            allproducts = ProductSearchModel.GetProductQuickSearchDB(prodSearchModel, 0, 1, 499, totalRecords, "ProductID", "ASC", True, 0)

                            For Each pt In Parts
                                Dim partNum As String = pt.PartNum
                                Dim AlternetParts As New List(Of ProductModel)
                                Dim Comments As String = ""

                                ' Matching ignores case and the characters '-', '.', ' ', '/' and
                                ' '*', so "AB-12.3" and "ab 12/3" both reduce to "ab123". A
                                ' product whose replacement ID equals the part number (case
                                ' ignored) also matches, and the first match at the request's
                                ' branch wins.
                                Dim currentprod = (From pm In allproducts
                                                  Where (pm.ProductID.ToLower().Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") = partNum.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") OrElse
                                                  (Not String.IsNullOrEmpty(pm.ProductReplacementId) AndAlso pm.ProductReplacementId.ToLower = partNum.ToLower)) AndAlso
                                                  pm.Branch.ToLower = prodSearchModel.BranchIdSearch.ToLower
                                                  ).FirstOrDefault

                                ''In case of if both exist in the list with diff [possibility]
                                If currentprod Is Nothing Then
                                    ' Without a match at the branch, the same test is retried
                                    ' across all branches. A hit elsewhere is reported with zero
                                    ' available quantity and relabelled with the request's branch,
                                    ' so stock held at another branch is not shown as available
                                    ' here.
                                    currentprod = (From pm In allproducts
                                                  Where pm.ProductID.ToLower().Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") = partNum.ToLower.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("/", "").Replace("*", "") OrElse
                                                  (Not String.IsNullOrEmpty(pm.ProductReplacementId) AndAlso pm.ProductReplacementId.ToLower = partNum.ToLower)
                                                  ).FirstOrDefault


                                    If currentprod IsNot Nothing Then
                                        currentprod.OnHandAvailableQuantity = 0
                                        currentprod.Branch = prodSearchModel.BranchIdSearch
                                    End If
                                End If


                                Dim corepart As ProductModel
                                If currentprod IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentprod.ProductCoreID) Then
                                    corepart = New ProductModel(currentprod.ProductCoreID, True, False, False, False, False, currentprod.Branch, customer, currentprod.Supplier, False, False, 0)
                                End If

                                Dim PartResp = GetPResp(customer, Branch.Mnemonic, pt, AlternetParts, Comments, currentprod, "no", corepart)
                                PartResp.Currency = cur
                                PartListResp.Add(PartResp)

                            Next


                        End If

                        ' A part that was not found still counts toward success; it is only
                        ' flagged on its own line.
                        PLStatus.RetCo = 0
                        PLStatus.RetMsg = "Success"

                    End If

                Catch ex As Exception
                    ' An exception stops processing, but the lines already built are still
                    ' returned, with the exception message as the status.
                    PLStatus.RetCo = 1
                    PLStatus.RetMsg = ex.Message
                End Try

                response.MT_IE40_PART_LIST_RES.Status = PLStatus
                ' The array is sized to the collected lines. With no lines, ReDim to -1 gives an
                ' empty array.
                ReDim response.MT_IE40_PART_LIST_RES.PartList.Part(PartListResp.Count - 1)

                For i = 0 To PartListResp.Count - 1
                    response.MT_IE40_PART_LIST_RES.PartList.Part(i) = PartListResp(i)
                Next
                ' The log entry created for this request is completed with the response XML. This
                ' step does not run when the part-list message is missing.
                logId = WHIRequestsModel.UpdateResponse(logId, response.ToXml)

            End If
        End If

        Return response
    End Function

    ''' <summary>
    ''' Maps one requested part and its resolved product onto a response line. Type and number are
    ''' always echoed. Without a product whose Id is positive, the description stays "Part not
    ''' found" and isInvalidPart is "X". Otherwise price, core charge, quantity, unit and pack size
    ''' are filled, and substitutes and comments are passed back through the ByRef arguments.
    ''' </summary>
    Private Shared Function GetPResp(customer As CustomerModel, branch As String, p As DT_IE40_PART_REQ, ByRef alternetParts As List(Of ProductModel), ByRef Comments As String, Optional pModel As ProductModel = Nothing, Optional alternateflag As String = "no", Optional core As ProductModel = Nothing) As DT_IE40_PART_RES
        Dim PartResp = New DT_IE40_PART_RES
        With PartResp
            .PartType = p.PartType
            .PartNum = p.PartNum
            .PartDescr = "Part not found"

            If pModel IsNot Nothing AndAlso pModel.Id > 0 Then
                .PartDescr = pModel.Description
                alternetParts = pModel.ProductSubstitutes
                ' Prices are formatted with two decimals, so 12.5 becomes "12.50".
                .NetPrice = String.Format("{0:0.00}", pModel.Price)
                If pModel.HasCore Then

                    ' A missing core model is built from the product's core ID at the given branch
                    ' so that the core charge can be priced.
                    If core Is Nothing Then core = New ProductModel(pModel.ProductCoreID, True, False, False, False, False, branch, customer, pModel.Supplier, False, False, 0)
                    If core IsNot Nothing Then .CoreCharge = String.Format("{0:0.00}", core.Price)
                Else
                    .CoreCharge = "0"
                End If

                .AvailQty = pModel.OnHandAvailableQuantity
                .Unit = pModel.UnitOfSaleId
                ' For units other than EA or EACH, the factor of a conversion to EA becomes the
                ' standard pack. A BX unit with a BX-to-EA factor of 10 gives StdPck "10". If no
                ' conversion to EA exists, StdPck is left unset.
                If .Unit <> "EA" And .Unit <> "EACH" Then
                    Dim pucc = ProductUnitConversionModel.GetProductUnitConversionsByFrom(.Unit)
                    If pucc IsNot Nothing AndAlso .Unit.Count > 0 Then
                        Dim puc = pucc.Where(Function(x) x.ProductUnitIDTo = "EA").FirstOrDefault
                        If puc IsNot Nothing Then
                            .StdPck = puc.Factor.ToString()
                        End If
                    End If
                Else
                    .StdPck = "1"
                End If

                Comments = pModel.Comments

                ' For a superseded part, the ID and description returned by GetFinalPart are
                ' reported as the super part. pModel is reassigned here, so code after this point
                ' sees the final part, not the original.
                If pModel IsNot Nothing AndAlso Not String.IsNullOrEmpty(pModel.ProductReplacementId) Then
                    'Not taking core part number
                    pModel = ProductModel.GetFinalPart(pModel.ProductID, customer, branch)

                    PartResp.PartNum_Super = pModel.ProductID
                    PartResp.PartDescr_Super = pModel.Description
                Else

                End If


            Else
                .isInvalidPart = "X"
            End If


        End With
        Return PartResp

    End Function

End Class
