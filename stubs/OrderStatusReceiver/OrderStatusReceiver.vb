' Stand-in for the e-commerce platform's order-status receiver, written for this project. It takes the
' IE42 SOAP posts (SubmitOrderStatus, SendOrderStatus.MI_IE42_OrderStatus_OUTService) and the IE42A JSON
' posts (SubmitOrderStatusJSON, Basic credentials) on http://127.0.0.1:PORT/ and prints each one.
Public Class OrderStatusReceiver
    Private Const Ie42 As String = "http://dcx.com.xi/paragon/services/IE42/SubmitOrderStatus"
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly bodies As New List(Of String)
    Private ReadOnly userName As String, password As String
    Private worker As Thread

    Public Sub New(port As Integer, userName As String, password As String)
        Me.userName = userName
        Me.password = password
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    ''' <summary>The raw bodies of the accepted messages so far, oldest first (a copy).</summary>
    Public ReadOnly Property Received As List(Of String)
        Get
            SyncLock bodies
                Return New List(Of String)(bodies)
            End SyncLock
        End Get
    End Property

    Public Sub Start()
        listener.Start()
        worker = New Thread(AddressOf Listen) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        If listener.IsListening Then listener.Stop()
        listener.Close()
    End Sub

    Private Sub Listen()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch
                Exit While ' stopped
            End Try
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
                Reply(ctx, 500, "text/plain", ex.Message)
            End Try
        End While
    End Sub

    Private Sub Handle(ctx As HttpListenerContext)
        Dim body As String
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            body = r.ReadToEnd()
        End Using
        Dim type As String = If(ctx.Request.ContentType, "").ToLowerInvariant()
        If type.StartsWith("text/xml") OrElse body.TrimStart().StartsWith("<") Then
            Dim answer As String = SoapReply(body)
            Record("SOAP", body)
            Reply(ctx, 200, "text/xml; charset=utf-8", answer)
        ElseIf Not Authorized(ctx.Request.Headers("Authorization")) Then
            Console.WriteLine("JSON refused: " & If(ctx.Request.Headers("Authorization") Is Nothing, "no credentials", "wrong credentials"))
            ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""IE42A""")
            Reply(ctx, 401, "text/plain", "Unauthorized")
        Else
            Dim answer As String = JsonReply(body)
            Record("JSON", body)
            Reply(ctx, 200, "application/json; charset=utf-8", answer)
        End If
    End Sub

    Private Sub Record(kind As String, body As String)
        SyncLock bodies
            bodies.Add(body)
        End SyncLock
        Console.WriteLine(kind & " received: " & body)
    End Sub

    Private Function Authorized(header As String) As Boolean
        If header Is Nothing OrElse Not header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return False
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim())) = userName & ":" & password
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ' Status/RetCo 0 and one RetMsg per received Item, as DT_IE42_StatusResponse reads it (children unqualified).
    Private Shared Function SoapReply(body As String) As String
        Dim soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim ns As XNamespace = Ie42
        Dim items = XDocument.Parse(body).Descendants().Where(Function(e) e.Name.LocalName = "Item")
        Dim res As New XElement(ns + "MT_IE42_OrderStatusRes", New XAttribute(XNamespace.Xmlns + "ns", Ie42),
            New XElement("Status", New XElement("RetCo", "0"), New XElement("Messages",
                items.Select(Function(i) New XElement("RetMsg",
                    New XElement("ItemNum", ChildValue(i, "ItemNum")),
                    New XElement("MsgTyp", "S"), New XElement("Text", "Received"))))))
        Dim env As New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", soap.NamespaceName),
                                New XElement(soap + "Body", res))
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & env.ToString(SaveOptions.DisableFormatting)
    End Function

    ' {"status":"received","items":[ItemNum of each received item]}
    Private Shared Function JsonReply(body As String) As String
        Dim nums As New List(Of String)
        Using r = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(body), XmlDictionaryReaderQuotas.Max)
            nums.AddRange(XElement.Load(r).Descendants().Where(Function(e) e.Name.LocalName = "ItemNum").Select(Function(e) e.Value))
        End Using
        Dim x As New XElement("root", New XAttribute("type", "object"), New XElement("status", "received"),
            New XElement("items", New XAttribute("type", "array"), nums.Select(Function(n) New XElement("item", n))))
        Using ms As New MemoryStream()
            Using w = JsonReaderWriterFactory.CreateJsonWriter(ms, New UTF8Encoding(False), False)
                x.WriteTo(w)
            End Using
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    Private Shared Function ChildValue(e As XElement, name As String) As String
        Dim c = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
        Return If(c Is Nothing, "", c.Value)
    End Function

    Private Shared Sub Reply(ctx As HttpListenerContext, status As Integer, contentType As String, text As String)
        Try
            Dim bytes = Encoding.UTF8.GetBytes(text)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Catch ex As Exception
            Console.WriteLine("reply failed: " & ex.Message)
        End Try
    End Sub

    ' OrderStatusReceiver.exe [port] [user] [password]; defaults 8091 user pass.
    Public Shared Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 8091)
        Dim receiver As New OrderStatusReceiver(port, If(args.Length > 1, args(1), "user"), If(args.Length > 2, args(2), "pass"))
        receiver.Start()
        Console.WriteLine("listening on http://127.0.0.1:" & port & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Class
