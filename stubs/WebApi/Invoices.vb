' Stand-in for the e-invoice provider's API that Hilo.vb calls: publish (api/hoadon/taohoadon)
' and invoice info (api/business/invoiceinfo, api/business/getInvInfo). Invoices are kept in
' memory and in data/invoices.json.
Imports System.IO
Imports System.Text
Imports System.Text.Json

Public Class InvRecord
    Public Property TaxCode As String
    Public Property Pattern As String
    Public Property Serial As String
    Public Property Fkey As String
    Public Property Key As String
    Public Property Searchkey As String
    Public Property No As String
    Public Property ArisingDate As String
    Public Property XmlData As String
End Class

Module Invoices
    Private ReadOnly FileName As String = Path.Combine(DataFolder, "invoices.json")
    Private List As New List(Of InvRecord)

    Public Sub Load()
        If File.Exists(FileName) Then List = JsonSerializer.Deserialize(Of List(Of InvRecord))(File.ReadAllText(FileName))
    End Sub

    ''' <summary>The tax code of the account the headers log in to, or Nothing.</summary>
    Private Function Login(H As Specialized.NameValueCollection) As String
        Dim Auth = H("Authentication"), Tax = H("TaxCode")
        If String.IsNullOrEmpty(Auth) OrElse String.IsNullOrEmpty(Tax) Then Return Nothing
        Dim Parts() As String
        Try
            Parts = Encoding.UTF8.GetString(Convert.FromBase64String(Auth)).Split(":"c)
        Catch ex As FormatException
            Return Nothing
        End Try
        ' user:pass:randomid, the password may hold colons.
        If Parts.Length < 3 OrElse Parts(Parts.Length - 1) = "" Then Return Nothing
        Dim User = Parts(0), Pass = String.Join(":", Parts.Skip(1).Take(Parts.Length - 2))
        For Each A In Accounts.GetProperty("Invoice").EnumerateArray
            If Str(A, "User") = User AndAlso Str(A, "Pass") = Pass AndAlso Str(A, "TaxCode") = Tax Then Return Tax
        Next
        Return Nothing
    End Function

    Private Function Fail(Msg As String) As Object
        Return New With {.Success = False, .Messages = Msg, .Data = CType(Nothing, Object)}
    End Function
    Private Function Found(R As InvRecord) As Object
        Return New With {.Success = True, .Messages = "",
            .Data = {New With {R.Pattern, R.Serial, R.Fkey, R.Key, R.Searchkey, R.No, R.ArisingDate}}}
    End Function

    Public Function Create(H As Specialized.NameValueCollection, Body As String) As (Integer, Object)
        Dim Tax = Login(H)
        If Tax Is Nothing Then Return (401, Fail("Xác thực không thành công: sai tài khoản, mật khẩu hoặc mã số thuế."))
        Dim D = ParseBody(Body)
        Dim Pattern = Str(D, "Pattern"), Serial = Str(D, "Serial"), Xml = Str(D, "XmlData"), Fkey = Str(D, "Fkey")
        If Pattern = "" OrElse Serial = "" OrElse Xml = "" Then Return (400, Fail("Thiếu Pattern, Serial hoặc XmlData."))
        Try
            System.Xml.Linq.XDocument.Parse(Xml)
        Catch ex As System.Xml.XmlException
            Return (400, Fail("XmlData không đúng định dạng XML: " & ex.Message))
        End Try
        If Fkey = "" Then Fkey = Guid.NewGuid.ToString("N")
        If List.Exists(Function(x) x.TaxCode = Tax AndAlso x.Fkey = Fkey) Then Return (400, Fail($"Fkey {Fkey} đã tồn tại."))
        Dim No = List.Where(Function(x) x.TaxCode = Tax AndAlso x.Pattern = Pattern AndAlso x.Serial = Serial).Count + 1
        Dim R As New InvRecord With {.TaxCode = Tax, .Pattern = Pattern, .Serial = Serial, .Fkey = Fkey, .XmlData = Xml,
            .Key = Guid.NewGuid.ToString("N"), .Searchkey = Guid.NewGuid.ToString("N").Substring(0, 10).ToUpper,
            .No = No.ToString("0000000"), .ArisingDate = Today.ToString("dd/MM/yyyy")}
        List.Add(R)
        File.WriteAllText(FileName, JsonSerializer.Serialize(List, JsonOpt))
        Return (200, Found(R))
    End Function

    ''' <summary>The invoice of fkey; Mst (getInvInfo) must be the caller's tax code.</summary>
    Public Function Info(H As Specialized.NameValueCollection, Fkey As String, Mst As String) As (Integer, Object)
        Dim Tax = Login(H)
        If Tax Is Nothing Then Return (401, Fail("Xác thực không thành công: sai tài khoản, mật khẩu hoặc mã số thuế."))
        If Mst IsNot Nothing AndAlso Mst <> Tax Then Return (400, Fail($"Mã số thuế {Mst} không đúng."))
        Dim R = List.Find(Function(x) x.TaxCode = Tax AndAlso x.Fkey = Fkey)
        If R Is Nothing Then Return (404, Fail($"Không tìm thấy hóa đơn có Fkey {Fkey}."))
        Return (200, Found(R))
    End Function
End Module
