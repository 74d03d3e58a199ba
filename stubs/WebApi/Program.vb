' Stand-in for the web services Fennorex calls: the e-invoice API (Hilo.vb), the Zalo ZNS message
' API (report preview) and the Excel template files by hash (Jx_ExcelImport).
' Usage: WebApi [port]   (listens on http://127.0.0.1:port/, default 14380)
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.Json

Module Program
    Public ReadOnly Folder As String = AppContext.BaseDirectory
    Public ReadOnly DataFolder As String = Path.Combine(Folder, "data")
    Public Accounts As JsonElement
    Public ReadOnly JsonOpt As New JsonSerializerOptions With {.Encoder = Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping}

    Sub Main(args As String())
        Dim Port = If(args.Length > 0, args(0), "14380")
        Directory.CreateDirectory(DataFolder)
        Accounts = JsonDocument.Parse(File.ReadAllText(Path.Combine(Folder, "accounts.json"))).RootElement
        Invoices.Load()
        Dim L As New HttpListener
        L.Prefixes.Add($"http://127.0.0.1:{Port}/")
        L.Start()
        Console.WriteLine($"WebApi listening on http://127.0.0.1:{Port}/")
        While True
            Dim C = L.GetContext()
            Try
                Handle(C)
            Catch ex As Exception
                Reply(C, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
            End Try
        End While
    End Sub

    Private Sub Handle(C As HttpListenerContext)
        Dim Req = C.Request, Route = Req.Url.AbsolutePath.Trim("/"c).ToLower, Q = Req.QueryString
        Dim Body = New StreamReader(Req.InputStream, Encoding.UTF8).ReadToEnd()
        Dim Answer As (Status As Integer, Value As Object)
        Select Case Req.HttpMethod & " " & Route
            Case "POST api/hoadon/taohoadon" : Answer = Invoices.Create(Req.Headers, Body)
            Case "GET api/business/invoiceinfo" : Answer = Invoices.Info(Req.Headers, Q("fkey"), Nothing)
            Case "GET api/business/getinvinfo" : Answer = Invoices.Info(Req.Headers, Q("fkey"), If(Q("mst"), ""))
            Case "POST zalo/send" : Answer = (200, Zalo.Send(Body))
            Case "GET zalo/messages" : Answer = (200, Zalo.Messages(Q("phone")))
            Case Else
                Dim Xlsx = If(Req.HttpMethod = "GET", Templates.Find(Req.Url.AbsolutePath.Trim("/"c)), Nothing)
                If Xlsx Is Nothing Then
                    Reply(C, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"))
                Else
                    Reply(C, 200, "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", Xlsx)
                End If
                Exit Sub
        End Select
        Reply(C, Answer.Status, "application/json; charset=utf-8", JsonSerializer.SerializeToUtf8Bytes(Answer.Value, JsonOpt))
    End Sub

    Private Sub Reply(C As HttpListenerContext, Status As Integer, ContentType As String, Data As Byte())
        With C.Response
            .StatusCode = Status
            .ContentType = ContentType
            .ContentLength64 = Data.Length
            .OutputStream.Write(Data, 0, Data.Length)
            .Close()
        End With
    End Sub

    ''' <summary>A string member of a JSON object by name, any case; "" when missing or null.</summary>
    Public Function Str(E As JsonElement, Name As String) As String
        If E.ValueKind <> JsonValueKind.Object Then Return ""
        For Each P In E.EnumerateObject
            If P.Name.Equals(Name, StringComparison.OrdinalIgnoreCase) Then
                Return If(P.Value.ValueKind = JsonValueKind.String, P.Value.GetString, If(P.Value.ValueKind = JsonValueKind.Null, "", P.Value.GetRawText))
            End If
        Next
        Return ""
    End Function
    ''' <summary>The request body as a JSON object, or an empty element when it is not JSON.</summary>
    Public Function ParseBody(Body As String) As JsonElement
        Try
            Return JsonDocument.Parse(Body).RootElement
        Catch ex As JsonException
            Return Nothing
        End Try
    End Function
End Module
