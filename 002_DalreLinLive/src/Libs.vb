Imports System.IO

''' <summary>
''' Các hàm dùng chung của thư viện: kiểm tra giá trị, tập tin, ngày tháng, đọc số tiền bằng chữ.
''' </summary>
Public Module Libs
#Region " Giá trị "
    Public Function Jx_IsNull(value As Object, valueDefault As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return valueDefault
        Return value
    End Function
    Public Function Jx_NewID() As String
        Return Guid.NewGuid.ToString
    End Function
#End Region
#Region " Tập tin "
    Public Function Jx_ExistsFile(fileName As String) As Boolean
        If String.IsNullOrEmpty(fileName) Then Return False
        Return File.Exists(fileName)
    End Function
    Public Function Jx_ExistsFolder(folderName As String) As Boolean
        If String.IsNullOrEmpty(folderName) Then Return False
        Return Directory.Exists(folderName)
    End Function
    ''' <summary>
    ''' Mở tập tin bằng chương trình mặc định của máy; trả về False khi không mở được.
    ''' </summary>
    Public Function Jx_OpenFile(fileName As String) As Boolean
        If Not Jx_ExistsFile(fileName) Then Return False
        Try
            Process.Start(New ProcessStartInfo(fileName) With {.UseShellExecute = True})
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Function Jx_File2Byte(fileName As String) As Byte()
        If Not Jx_ExistsFile(fileName) Then Return Nothing
        Return File.ReadAllBytes(fileName)
    End Function
    Public Function Jx_FileName(fileName As String) As String
        Return Path.GetFileName(fileName.Replace("\", Path.DirectorySeparatorChar))
    End Function
#End Region
#Region " Ngày tháng "
    ''' <summary>Ngày đầu tháng của ngày đã cho.</summary>
    Public Function Jx_Date1(value As Date) As Date
        Return New Date(value.Year, value.Month, 1)
    End Function
    ''' <summary>Ngày cuối tháng của ngày đã cho.</summary>
    Public Function Jx_Date2(value As Date) As Date
        Return New Date(value.Year, value.Month, Date.DaysInMonth(value.Year, value.Month))
    End Function
#End Region
#Region " Đọc số tiền bằng chữ "
    Private ReadOnly Digits() As String = {"không", "một", "hai", "ba", "bốn", "năm", "sáu", "bảy", "tám", "chín"}
    Private ReadOnly Groups() As String = {"", " nghìn", " triệu"}

    ''' <summary>
    ''' Số tiền bằng chữ tiếng Việt, kèm tên của loại tiền baseID (VND: đồng), ví dụ
    ''' 1250000 → "Một triệu hai trăm năm mươi nghìn đồng".
    ''' </summary>
    Public Function Jx_MoneyByWord(amount As Decimal, baseID As String) As String
        Dim value As Decimal = Math.Round(Math.Abs(amount), 0, MidpointRounding.AwayFromZero)
        Dim words As String
        If value = 0 Then
            words = Digits(0)
        Else
            words = ReadNumber(value)
        End If
        If amount < 0 AndAlso value > 0 Then words = "âm " & words
        words = Char.ToUpper(words(0)) & words.Substring(1)
        Return $"{words} {CurrencyName(baseID)}"
    End Function
    Private Function CurrencyName(baseID As String) As String
        Select Case If(baseID, "").ToUpper
            Case "", "VND", "VNĐ" : Return "đồng"
            Case "USD" : Return "đô la Mỹ"
            Case "EUR" : Return "euro"
            Case "JPY" : Return "yên Nhật"
            Case "CNY" : Return "nhân dân tệ"
            Case Else : Return baseID
        End Select
    End Function
    ''' <summary>
    ''' Đọc số dương theo từng nhóm ba chữ số (nghìn, triệu); phần từ tỷ trở lên đọc lại như một số
    ''' rồi thêm "tỷ". full = có phần đứng trước nên nhóm đầu phải đọc đủ hàng trăm.
    ''' </summary>
    Private Function ReadNumber(value As Decimal, Optional full As Boolean = False) As String
        Dim parts As New List(Of String)
        Dim billion As Decimal = Decimal.Truncate(value / 1000000000D)
        If billion > 0 Then
            parts.Add(ReadNumber(billion) & " tỷ")
            value -= billion * 1000000000D
        End If
        For iGroup As Integer = 2 To 0 Step -1
            Dim group As Integer = CInt(Decimal.Truncate(value / CDec(1000 ^ iGroup)) Mod 1000)
            If group = 0 Then Continue For
            parts.Add(ReadGroup(group, parts.Count > 0) & Groups(iGroup))
        Next
        Return String.Join(" ", parts)
    End Function
    ''' <summary>Đọc một nhóm ba chữ số; full = có nhóm đứng trước nên phải đọc đủ hàng trăm.</summary>
    Private Function ReadGroup(group As Integer, full As Boolean) As String
        Dim h As Integer = group \ 100, t As Integer = (group \ 10) Mod 10, u As Integer = group Mod 10
        Dim s As New List(Of String)
        If h > 0 OrElse full Then s.Add(Digits(h) & " trăm")
        If t = 0 Then
            If u > 0 AndAlso s.Count > 0 Then s.Add("linh")
        ElseIf t = 1 Then
            s.Add("mười")
        Else
            s.Add(Digits(t) & " mươi")
        End If
        If u > 0 Then
            If u = 1 AndAlso t > 1 Then
                s.Add("mốt")
            ElseIf u = 5 AndAlso t > 0 Then
                s.Add("lăm")
            Else
                s.Add(Digits(u))
            End If
        End If
        Return String.Join(" ", s)
    End Function
#End Region
End Module
