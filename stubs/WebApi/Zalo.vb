' Stand-in for the Zalo ZNS message API (eSMS) that the report preview's Zalo send posts to:
' POST /zalo/send checks the keys and the phone and records the message in data/zalo.jsonl;
' GET /zalo/messages?phone= lists the recorded messages.
Imports System.IO
Imports System.Text.Json

Module Zalo
    Private ReadOnly FileName As String = Path.Combine(DataFolder, "zalo.jsonl")

    Private Function Result(Code As String, Id As String, Msg As String) As Object
        Return New With {.CodeResult = Code, .SMSID = Id, .ErrorMessage = Msg}
    End Function

    Public Function Send(Body As String) As Object
        Dim D = ParseBody(Body)
        If D.ValueKind <> JsonValueKind.Object Then Return Result("99", "", "Dữ liệu không phải JSON.")
        If Not Accounts.GetProperty("Zalo").EnumerateArray.Any(Function(A) Str(A, "ApiKey") = Str(D, "ApiKey") AndAlso
                Str(A, "SecretKey") = Str(D, "SecretKey") AndAlso Str(A, "OAID") = Str(D, "OAID")) Then
            Return Result("101", "", "Sai ApiKey, SecretKey hoặc OAID.")
        End If
        Dim Phone = Str(D, "Phone")
        If Not Text.RegularExpressions.Regex.IsMatch(Phone, "^0\d{9}$") Then Return Result("99", "", $"Số điện thoại {Phone} không hợp lệ.")
        If Str(D, "TempID") = "" Then Return Result("99", "", "Thiếu TempID.")
        Dim Id = Guid.NewGuid.ToString("N")
        File.AppendAllText(FileName, JsonSerializer.Serialize(New With {.SMSID = Id, .Received = Now.ToString("s"), .Phone = Phone, .Message = D}, JsonOpt) & vbLf)
        Return Result("100", Id, "")
    End Function

    Public Function Messages(Phone As String) As Object
        If Not File.Exists(FileName) Then Return New List(Of JsonElement)
        Return File.ReadAllLines(FileName).Where(Function(l) l <> "").Select(Function(l) JsonDocument.Parse(l).RootElement).
            Where(Function(E) String.IsNullOrEmpty(Phone) OrElse Str(E, "Phone") = Phone).ToList
    End Function
End Module
