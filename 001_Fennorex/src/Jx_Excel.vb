Imports System.IO
Imports ExcelDataReader

''' <summary>
''' Nhận dữ liệu từ file Excel: mẫu Excel theo mã, danh sách sheet của file, ghi các sheet đã chọn vào
''' bảng cùng tên trên máy chủ cho người đăng nhập.
''' </summary>
Public Class Jx_Excel
    Public Property ExcelFile As String = ""
    ''' <summary>Các sheet được nhận (tên bảng trên máy chủ); rỗng thì mọi sheet.</summary>
    Public Property Sheets As New List(Of String)
    ''' <summary>Các sheet người dùng đã chọn để nhận.</summary>
    Public Property Sheeted As New List(Of String)

    ''' <summary>Dòng mẫu Excel (HashCode, ExcelName) của mã mẫu.</summary>
    Public Function TemplateGet(excelHash As String) As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spExcel_Template"
            .SqlParaClear()
            .SqlParaAdd("@ExcelHash", excelHash)
            Return .ReturnDataTable()
        End With
    End Function
    ''' <summary>Các sheet của file (cột SheetName) thuộc Sheets; Nothing khi không đọc được file.</summary>
    Public Function ListSheetGet() As DataTable
        Dim dt = Jx_TableCreate({"SheetName", "RowCount"}, {4, 2})
        Try
            For Each sheet In ReadSheets()
                If Sheets.Count > 0 AndAlso Not Sheets.Contains(sheet.Key, StringComparer.OrdinalIgnoreCase) Then Continue For
                dt.Rows.Add(sheet.Key, sheet.Value.Count - 1)
            Next
        Catch ex As Exception
            Jx_MsgBox("Không đọc được file Excel: " & ex.Message)
            Return Nothing
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Ghi các dòng của mỗi sheet đã chọn (dòng đầu là tên cột) vào bảng cùng tên trên máy chủ, thay các
    ''' dòng cũ của người đăng nhập.
    ''' </summary>
    Public Function Import() As Boolean
        Dim data = ReadSheets()
        For Each name In Sheeted
            Dim rows = data.First(Function(x) x.Key.Equals(name, StringComparison.OrdinalIgnoreCase)).Value
            If Not Exec($"DELETE FROM [{name}] WHERE LoginID = @LoginID", New Object() {}) Then Return False
            Dim cols = rows(0).Select(Function(c) $"[{c}]").ToList
            Dim sql = $"INSERT INTO [{name}] (LoginID, {String.Join(", ", cols)}) VALUES (@LoginID, {String.Join(", ", cols.Select(Function(c, i) $"@p{i}"))})"
            For Each R In rows.Skip(1)
                If R.All(Function(v) v Is Nothing OrElse IsDBNull(v) OrElse v.ToString.Equals("")) Then Continue For
                If Not Exec(sql, R) Then Return False
            Next
        Next
        Return True
    End Function
    Private Function Exec(sql As String, values() As Object) As Boolean
        With Jx_Svr
            .SqlCmdType = CommandType.Text
            .SqlText = sql
            .SqlParaClear()
            .SqlParaAdd("@LoginID", Jx_LoginID)
            For i As Integer = 0 To values.Length - 1
                .SqlParaAdd($"@p{i}", If(values(i), DBNull.Value))
            Next
            Return .ExecNonTrans()
        End With
    End Function
    ''' <summary>Các sheet của ExcelFile: tên sheet và các dòng giá trị.</summary>
    Private Function ReadSheets() As List(Of KeyValuePair(Of String, List(Of Object())))
        Dim result As New List(Of KeyValuePair(Of String, List(Of Object())))
        Using stream = File.Open(ExcelFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader = ExcelReaderFactory.CreateReader(stream)
                Do
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object
                        For i As Integer = 0 To values.Length - 1
                            values(i) = reader.GetValue(i)
                        Next
                        rows.Add(values)
                    End While
                    result.Add(New KeyValuePair(Of String, List(Of Object()))(reader.Name, rows))
                Loop While reader.NextResult()
            End Using
        End Using
        Return result
    End Function
End Class
