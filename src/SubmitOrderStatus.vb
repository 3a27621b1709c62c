Imports System.Net
Imports System.IO
Imports System.Text
Imports VIBE.UI.Models.Accounting
Imports PartsAvailPricing.SendOrderStatus
Imports System.Reflection
Imports System.Web.Configuration

Public Class SubmitOrderStatus
    ''' <summary>
    ''' Builds the status message for a sales order. Each credential comes from app settings and
    ''' falls back to the branch's dealer value when empty. Every item's quantities are taken from
    ''' the order's filtered detail lines.
    ''' </summary>
    Public Shared Function CreateMessage(So As SalesOrderModel, branch As BranchModel) As DT_IE42_OrderStatusMessage

        ''' Getconfig parameters
        Dim username As String = WebConfigurationManager.AppSettings("eComSubmitOrderStatusUsername")
        Dim password As String = WebConfigurationManager.AppSettings("eComSubmitOrderStatusPassword")

        If (String.IsNullOrEmpty(username)) Then
            username = branch.DealerUsername
        End If

        If (String.IsNullOrEmpty(password)) Then
            password = branch.DealerPassword
        End If

        Dim oSOS_Message As New DT_IE42_OrderStatusMessage()

        With oSOS_Message
            .Login = New DT_IE42_Login() With { _
                                                  .UserId = username, _
                                                  .UserPswd = password
                                              }

            .Header = New DT_IE42_Header

            With .Header
                .DealerID = branch.DealerCode
                ' A positive origin transaction ID is padded to ten digits, so 4521 gives
                ' "0000004521". Otherwise the display ID is used, and the status is always "R".
                If So.OriginTransID > 0 Then
                    .OrdNum = So.OriginTransID.ToString().PadLeft(10, "0")
                Else
                    .OrdNum = So.SalesOrderIDDisplay
                End If

                .Status = "R"
            End With
            ' Only detail lines with no EnteredByUserName, or whose name contains "OPC" in any
            ' case, are reported.
            Dim Items = So.GridDetail.Where(Function(x) x.EnteredByUserName Is Nothing OrElse x.EnteredByUserName.ToUpper.Contains("OPC")).ToList

            ' Count - 1 sizes the array exactly, and zero lines give an empty array.
            ReDim .Items(Items.Count - 1)

            For i = 0 To Items.Count - 1
                Dim itm As SalesOrderDetailGridModelLight = Items.Item(i)
                Dim oItem As New DT_IE42_Item()

                With oItem
                    If itm.JobStatusSId.HasValue AndAlso itm.JobStatusSId > 0 Then
                        ' A positive JobStatusSId is padded to six digits, so 37 gives "000037".
                        ' Otherwise the product ID is the item number.
                        .ItemNum = itm.JobStatusSId.Value.ToString().PadLeft(6, "0")
                    Else
                        .ItemNum = itm.ProductID
                    End If

                    .BackOrderQty = itm.BackOrderQuantity.ToString()
                    .CancelledQty = itm.CancelledQuantity.ToString()
                    ' ShippedQty carries the allocated quantity, and CompletedQty carries the
                    ' shipped quantity.
                    .ShippedQty = itm.AllocatedQuantity.ToString()
                    .CompletedQty = itm.ShippedQuantity.ToString()
                    ' The open quantity is what remains after the allocated, shipped, back-ordered
                    ' and cancelled quantities. For example, 10 ordered with 3, 2, 1 and 0 gives
                    ' "4", and the result goes negative if those quantities exceed the order
                    ' quantity.
                    .OpenQty = (itm.Quantity - itm.AllocatedQuantity - itm.ShippedQuantity - itm.BackOrderQuantity - itm.CancelledQuantity).ToString()
                    .QtyUoM = itm.ProductUnitID

                    ' Each item gets a one-element ShipmentInfo array whose element is left
                    ' unassigned.
                    ReDim .ShipmentInfo(0)

                End With

                .Items(i) = oItem
            Next

        End With

        Return oSOS_Message

    End Function


    ''' <summary>
    ''' Sends an order status and returns either the reply body or, on failure, the exception text.
    ''' When the version setting is "IE42A", the work is handed to SubmitOrderStatusJSON. Otherwise
    ''' a SOAP envelope carrying a WS-Security username token is assembled as a string, logged,
    ''' posted over HTTPS, and the reply is logged against the same entry.
    ''' </summary>
    Public Shared Function SoapCall(So As SalesOrderModel) As String
        Dim result As String
        Dim iVersion As String
        iVersion = WebConfigurationManager.AppSettings("eComSubmitOrderStatusVersion")

        If (Not iVersion Is Nothing AndAlso iVersion = "IE42A") Then
            result = SubmitOrderStatusJSON.SoapCall(So, Nothing)
        Else

            Dim LogId As Integer = 0
            Try
                ' The branch is loaded from the order's warehouse ID and supplies the fallback
                ' credentials and the dealer code.
                Dim branch = New BranchModel(So.WarehouseID)
                Dim request As WebRequest
                Dim response As WebResponse
                Dim dataStream As Stream
                Dim reader As StreamReader
                Dim byteArray As Byte()
                Dim soapRequestString As String

                ''Getconfig parameters

                Dim username As String = WebConfigurationManager.AppSettings("eComSubmitOrderStatusUsername")
                Dim password As String = WebConfigurationManager.AppSettings("eComSubmitOrderStatusPassword")

                If (String.IsNullOrEmpty(username)) Then
                    username = branch.DealerUsername
                End If

                If (String.IsNullOrEmpty(password)) Then
                    password = branch.DealerPassword
                End If


                soapRequestString = "<?xml version=""1.0"" encoding=""utf-8""?>"
                soapRequestString += "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:sub=""http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus"">"
                soapRequestString += "<soapenv:Header>"
                soapRequestString += "<wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">"
                soapRequestString += "<wsse:UsernameToken wsu:Id=""UsernameToken-A16C5DCDEE64878C3015448028429232""><wsse:Username>" & username & "</wsse:Username>"
                soapRequestString += "<wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & password & "</wsse:Password>"
                soapRequestString += "<wsse:Nonce EncodingType=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-soap-message-security-1.0#Base64Binary"">7Pj/twOdAXJHFGwrmj5CWA==</wsse:Nonce>"
                ' The Created timestamp is written in UTC using the round-trip "o" format.
                soapRequestString += "<wsu:Created>" & Date.UtcNow.ToString("o") & "</wsu:Created></wsse:UsernameToken>"
                soapRequestString += "</wsse:Security>"
                soapRequestString += "</soapenv:Header>"
                soapRequestString += "<soapenv:Body>"

                Dim oOrderInfoRequest As DT_IE42_OrderStatusMessage = CreateMessage(So, branch)

                ' The serialised message is adapted to fit the envelope. Its root element is
                ' renamed to sub:MT_IE42_OrderStatus, using the prefix declared on the envelope,
                ' and the XML declaration and xsd/xsi namespace declarations are stripped, since a
                ' declaration may not appear inside the body.
                soapRequestString = soapRequestString & oOrderInfoRequest.ToXML().Replace("DT_IE42_OrderStatusMessage", "sub:MT_IE42_OrderStatus").Replace("<?xml version=""1.0"" encoding=""utf-8""?>", "").Replace("<?xml version=""1.0"" encoding=""utf-16""?>", "").Replace("xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")

                soapRequestString += "</soapenv:Body>"
                soapRequestString += "</soapenv:Envelope>"

                ' the password is not written to the request log
                Dim logRequestString As String = soapRequestString
                ' The guard is needed because String.Replace throws when the search string is
                ' empty.
                If Not String.IsNullOrEmpty(password) Then
                    logRequestString = logRequestString.Replace(password, "********")
                End If

                ' Logging happens before the HTTP call, so the handlers below have an entry to
                ' update. If anything fails before this line, LogId stays 0.
                LogId = WHIRequestsModel.CreateRequest(MethodBase.GetCurrentMethod().Name, So.SalesOrderIDDisplay, So.CustomerId, logRequestString, String.Empty)

                ' This setting is process-wide through ServicePointManager, so it also affects
                ' other outbound connections.
                ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                Dim url As String = WebConfigurationManager.AppSettings("eComSubmitOrderStatus")

                ' When no endpoint is configured, a fixed default endpoint is used.
                If String.IsNullOrEmpty(url) Then
                    url = "https://orderstatus-test.example/Paragon/SubmitOrderStatus"
                End If

                Dim serviceUri As New Uri(url)

                byteArray = Encoding.UTF8.GetBytes(soapRequestString)

                request = WebRequest.CreateDefault(serviceUri)
                request.ContentType = "text/xml; charset=utf-8"
                ' ContentLength must be the UTF-8 byte count, which differs from the character
                ' count whenever the message holds non-ASCII text.
                request.ContentLength = byteArray.Length
                request.Method = "POST"

                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)

                dataStream.Close()

                ' GetResponse throws a WebException for HTTP error statuses, and that exception is
                ' handled below.
                response = request.GetResponse()

                dataStream = response.GetResponseStream()
                reader = New StreamReader(dataStream)

                Dim respstr As String = reader.ReadToEnd()

                dataStream.Close()
                reader.Close()
                response.Close()


                LogId = WHIRequestsModel.UpdateResponse(LogId, respstr)

                result = respstr
            Catch ex As WebException
                ' Both handlers log the exception text and also return it as the result, so
                ' callers receive a string either way and must inspect its content to tell success
                ' from failure.
                LogId = WHIRequestsModel.UpdateResponse(LogId, MethodBase.GetCurrentMethod().Name & " : " & ex.ToString())
                result = ex.ToString()
            Catch ex As Exception
                LogId = WHIRequestsModel.UpdateResponse(LogId, MethodBase.GetCurrentMethod().Name & " : " & ex.ToString())
                result = ex.ToString()
            End Try
        End If
        Return result
    End Function
End Class
