' Builds an order-status message from a sales order and posts it as JSON over HTTPS, using Basic
' authentication and a client certificate. SoapCall drives the exchange: it reads the endpoint,
' credential and certificate settings and calls CreateMessage unless a message is supplied. It
' then logs the request with the password masked, sends it, and logs the reply or the web error.
' CreateMessage maps each qualifying order line to an item with zero-padded numbers and a quantity
' breakdown, and reports through its ByRef flag when no line qualifies. SerializeJsonIntoStream
' and CreateHttpContent wrap any object as HttpContent carrying its JSON.
Imports System.Net
Imports System.Net.Http
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports System.Security.Cryptography.X509Certificates
Imports PartsAvailPricing.OrderStatus
Imports vIBE.UI.Models.Accounting

Public Class SubmitOrderStatusJSON

    ''' <summary>
    ''' Values from configuration take priority over the branch's stored dealer credentials. Send is
    ''' only ever set to False here, so the caller must start it as True.
    ''' </summary>
    Shared Function CreateMessage(So As SalesOrderModel, branch As BranchModel, ByRef Send As Boolean) As DT_IE42_OrderStatusMessage
        Dim username As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusUsernameJSON")
        Dim password As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusPasswordJSON")

        'If the webconfig is empty then use what is in the database
        If String.IsNullOrEmpty(username) Then username = branch.DealerUsername
        If String.IsNullOrEmpty(password) Then password = branch.DealerPassword

        'You can Change the 'Message' and 'Item' objects to any appropriate object and create them seperately.
        'Create the message.
        Dim Message As New DT_IE42_OrderStatusMessage()
        With Message
            'Add the login info.
            .Login = New DT_IE42_Login() With
                {
                    .UserId = username,
                    .UserPswd = password
                }

            'Add the header info
            .Header = New DT_IE42_Header()

            With .Header
                .DealerID = branch.DealerCode
                ' A positive origin transaction ID is sent zero-padded to ten digits, so 4521
                ' becomes 0000004521; otherwise the displayed sales order ID is sent as it is.
                If So.OriginTransID > 0 Then  ' DP-51 transID coming to eCom should be at QuoteDMS not at Paragon
                    .OrdNum = So.OriginTransID.ToString.PadLeft(10, "0")
                Else
                    .OrdNum = So.SalesOrderIDDisplay
                End If
                .Status = "R" 'WillCall Might hard coded for enhancement sake
                .Target = "" 'Brand Case might need it
            End With

            'add the Items
            .Items = New Item() 'Create an instance of the array so that the 'Items' element is serialized even if there are no items in the Message.
            'Add the items

            'DP-779 now filter out zero qty lines
            Dim grid = So.GridDetail.Where(Function(x) Not (x.DisplayNotes IsNot Nothing AndAlso x.DisplayNotes.Contains("FillBy: P:")) OrElse x.ShippedQuantity > 0).ToList
            ' Together with the filter above, a line survives only if its notes lack "FillBy: P:"
            ' or it has a shipped quantity, and also it has no recorded user or a user name
            ' containing OPC in any letter case. For example, a line noted FillBy: P: with nothing
            ' shipped is dropped.
            grid = grid.Where(Function(x) x.EnteredByUserName Is Nothing OrElse x.EnteredByUserName.ToUpper.Contains("OPC")).ToList
            ' An empty result still produces a message, but SoapCall then returns without sending
            ' or logging it.
            If grid.Count = 0 Then
                Send = False
            End If

            ' Sizes the array to the filtered count; for zero lines, ReDim to -1 leaves an empty
            ' array.
            ReDim .Items.DT_IE42_Item(grid.Count - 1)

            For i As Integer = 0 To grid.Count - 1
                Dim gd = grid.Item(i)
                Dim dtItem = New DT_IE42_Item

                With dtItem
                    .DmsInvoiceNumber = SalesInvoiceDetailGridModel.GetSalesOrderDisplayIDByLine(gd.Id)
                    .DmsOrderNum = So.SalesOrderIDDisplay
                    .ParagonOrderNum = ""
                    ' A positive job status ID becomes the six-digit item number, so 37 becomes
                    ' 000037; otherwise the line's position in the filtered list is used, so the
                    ' first line is 000001.
                    If gd.JobStatusSId.HasValue AndAlso gd.JobStatusSId > 0 Then
                        .ItemNum = gd.JobStatusSId.ToString.PadLeft(6, "0")
                        .ParagonOrderLineNum = ""
                    Else
                        .ItemNum = (i + 1).ToString.PadLeft(6, "0")
                        .ParagonOrderLineNum = ""
                    End If
                    .BackOrderQty = gd.BackOrderQuantity.ToString
                    .CancelledQty = gd.CancelledQuantity.ToString
                    .CancelStatus = ""
                    ' Allocated quantity is reported as shipped, and shipped quantity as
                    ' completed.
                    .ShippedQty = gd.AllocatedQuantity.ToString
                    .CompletedQty = gd.ShippedQuantity.ToString
                    ' The open quantity is what remains after all other states: 10 ordered, 3
                    ' allocated, 2 shipped, 1 back-ordered and 0 cancelled gives 4.
                    .OpenQty = (gd.Quantity - gd.AllocatedQuantity - gd.ShippedQuantity - gd.BackOrderQuantity - gd.CancelledQuantity).ToString

                    .QtyUoM = gd.ProductUnitID
                    ' Each item gets exactly one shipment, carrying the order's ship-via carrier
                    ' and the line's shipped quantity.
                    Dim shipment As New OrderStatus.Shipment
                    With shipment
                        .DT_IE42_Shipment = New DT_IE42_Shipment With
                        {
                            .Carrier = So.ShipVia,
                            .ShippingText = "",
                            .TrackingNumber = "",
                            .OnShipmentQty = gd.ShippedQuantity.ToString
                        }
                    End With
                    .ShipmentInfo = shipment

                End With
                Message.Items.DT_IE42_Item(i) = dtItem
            Next
        End With

        Return Message
    End Function

    ''' <summary>
    ''' Returns the text Success when the post completes or when there is nothing to send, and the
    ''' exception text on a web error; exceptions of other types, such as a failed certificate load,
    ''' are not caught.
    ''' </summary>
    Shared Function SoapCall(ByVal So As SalesOrderModel, Optional msg As DT_IE42_OrderStatusMessage = Nothing) As String
        ' Stays 0 until the request is logged, then holds the log entry's ID so the response or
        ' error can be attached to that entry.
        Dim intWHIRequestID As Integer = 0
        Try
            Dim br As New BranchModel(So.WarehouseID)

            Dim ServiceURL As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusJSON")
            Dim ServiceAction As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusJSONOrderStatus")
            Dim username As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusUserId")

            'This needs to grab the details for each warehouse.
            Dim specificUsername As String = System.Web.Configuration.WebConfigurationManager.AppSettings(So.WarehouseID & "eComSubmitOrderStatusUserId")
            ' A warehouse-specific setting, keyed by the warehouse ID followed by the setting
            ' name, overrides the shared user ID only when it is present and non-empty.
            If System.Web.Configuration.WebConfigurationManager.AppSettings(So.WarehouseID & "eComSubmitOrderStatusUserId") IsNot Nothing AndAlso String.IsNullOrEmpty(specificUsername) = False Then
                username = specificUsername
            End If

            Dim password As String = System.Web.Configuration.WebConfigurationManager.AppSettings("eComSubmitOrderStatusUserPswd")

            'This needs to grab the details for each warehouse.
            Dim specificPassword As String = System.Web.Configuration.WebConfigurationManager.AppSettings(So.WarehouseID & "eComSubmitOrderStatusUserPswd")
            If System.Web.Configuration.WebConfigurationManager.AppSettings(So.WarehouseID & "eComSubmitOrderStatusUserPswd") IsNot Nothing AndAlso String.IsNullOrEmpty(specificPassword) = False Then
                password = specificPassword
            End If
            Dim CertName As String = System.Web.Configuration.WebConfigurationManager.AppSettings("CertificateFilename")
            ' The certificate file name is appended directly to the application's base directory.
            Dim CertFullName As String = AppDomain.CurrentDomain.BaseDirectory & CertName
            Dim Certpassword As String = System.Web.Configuration.WebConfigurationManager.AppSettings("CertificatePassword")

            Dim Send As Boolean = True 'It will evaluate this value in createmessage
            ' A supplied message is sent as it is and Send stays True, so the empty-lines check
            ' applies only to messages built here.
            If msg Is Nothing Then msg = CreateMessage(So, br, Send)

            If Not Send Then Return "Success" 'Lines with 0 shipping quantity should not be sent

            Dim JSONMessage As String = JsonConvert.SerializeObject(msg)
            Dim encoding As New System.Text.UTF8Encoding()
            Dim postData As Byte() = encoding.GetBytes(JSONMessage)

            'log that the message was generated
            Dim loggedMessage As String = JSONMessage
            If msg.Login IsNot Nothing AndAlso Not String.IsNullOrEmpty(msg.Login.UserPswd) Then
                ' JsonConvert.ToString yields the password as a quoted, escaped JSON string,
                ' exactly as it appears in the serialized text. Every occurrence is masked, but
                ' only in the logged copy; postData still carries the real value.
                loggedMessage = JSONMessage.Replace(JsonConvert.ToString(msg.Login.UserPswd), """********""")
            End If
            intWHIRequestID = WHIRequestsModel.CreateRequest(System.Reflection.MethodBase.GetCurrentMethod.Name, So.SalesOrderIDDisplay, So.CustomerId, loggedMessage, String.Empty)

            ' Makes TLS 1.2 the only protocol for the whole application domain, affecting every
            ' later request made through ServicePointManager, not just this one.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            If String.IsNullOrEmpty(ServiceURL) Then ServiceURL = "https://orders-test.example:443" 'test
            If String.IsNullOrEmpty(ServiceAction) Then ServiceAction = "/paragonapi/CLSA/ie42a/OrderStatus"
            ' The action path is concatenated directly onto the base URL, so any separating slash
            ' must come from one of the two settings.
            Dim aUri As New System.Uri(ServiceURL & ServiceAction)
            Dim req As HttpWebRequest = WebRequest.Create(aUri)

            req.AllowAutoRedirect = True


            'NetworkCredentials
            Dim CredCache As CredentialCache = New CredentialCache()
            ' Registered for this exact URI and the Basic scheme; because PreAuthenticate is not
            ' set, the credentials are sent only after the server answers with a Basic challenge.
            CredCache.Add(New System.Uri(ServiceURL & ServiceAction), "Basic", New NetworkCredential(username, password))
            req.Credentials = CredCache

            'Client Certificate
            Dim cert As New X509Certificate2(CertFullName, Certpassword)
            req.ClientCertificates.Add(cert)

            req.ContentType = "application/json; charset=UTF-8"
            ' The content length is the UTF-8 byte count, not the string length, and it must be
            ' set before the request stream is opened.
            req.ContentLength = postData.Length
            req.Method = "POST"

            'Streams
            Dim responseStream As System.IO.Stream = req.GetRequestStream()
            responseStream.Write(postData, 0, postData.Length)
            responseStream.Close()
            ' GetResponse throws a WebException for an error status, which the catch below logs;
            ' the body of an error response is not read here.
            Dim resp As HttpWebResponse = req.GetResponse()
            responseStream = resp.GetResponseStream()
            Dim responseReader As New System.IO.StreamReader(responseStream)
            Dim responseData As String = responseReader.ReadToEnd()
            responseStream.Close()
            responseReader.Close()
            resp.Close()

            intWHIRequestID = WHIRequestsModel.UpdateResponse(intWHIRequestID, responseData)

            ' Callers recognise a completed send by this exact text.
            SoapCall = "Success"

        Catch ex As System.Net.WebException
            ' Logs the full exception text against the same request entry and returns that text to
            ' the caller.
            intWHIRequestID = WHIRequestsModel.UpdateResponse(intWHIRequestID, ex.ToString) 'log the error that occured
            SoapCall = ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Writes compact JSON as UTF-8 without a byte-order mark; the final True leaves the stream
    ''' open after the writers are disposed, so the caller can rewind it and read it.
    ''' </summary>
    Shared Sub SerializeJsonIntoStream(value As Object, stream As Stream)
        Using sw = New StreamWriter(stream, New UTF8Encoding(False), 1024, True)
            Using jtw = New JsonTextWriter(sw)
                jtw.Formatting = Formatting.None
                Dim js As New JsonSerializer
                js.Serialize(jtw, value)
                jtw.Flush()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing for Nothing content; otherwise the JSON is buffered in memory, rewound to
    ''' the start and wrapped as application/json content that takes over the stream.
    ''' </summary>
    Shared Function CreateHttpContent(content As Object) As HttpContent
        Dim httpContent As HttpContent = Nothing

        If content IsNot Nothing Then
            Dim ms = New MemoryStream()
            SerializeJsonIntoStream(content, ms)
            ms.Seek(0, SeekOrigin.Begin)

            httpContent = New StreamContent(ms)
            httpContent.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/json")
        End If

        Return httpContent
    End Function
End Class
