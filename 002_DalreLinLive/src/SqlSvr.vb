Imports System.Data.SqlClient

''' <summary>
''' Truy cập cơ sở dữ liệu của khách hàng (SQL Server) qua System.Data.SqlClient: kết nối lấy từ dòng CustomerID
''' trong DalreLin.Info.xml bên cạnh chương trình.
''' </summary>
Public Class SqlSvr
#Region " Declare "
    Public Property Svr As New SvrInfo
    Public Property SqlCmdType As CommandType = CommandType.StoredProcedure
    Public Property SqlText As String = ""
    Private Property CnStr As String = ""
    Private ReadOnly Paras As New List(Of KeyValuePair(Of String, Object))
    Private _CustomerID As String = ""
    ''' <summary>Đặt CustomerID thì lấy kết nối, AppCode, LivePath từ dòng của khách hàng đó.</summary>
    Public Property CustomerID As String
        Get
            Return _CustomerID
        End Get
        Set(value As String)
            _CustomerID = value
            Dim rd = InfoRow(value)
            CnStr = CnStrGet(rd, "", 15)
            If rd Is Nothing Then Return
            Svr.AppCode = Libs.Jx_IsNull(rd("AppCode"), "")
            Svr.LivePath = Libs.Jx_IsNull(rd("LivePath"), "")
        End Set
    End Property
#End Region
#Region " Tham số "
    Public Sub SqlParaClear()
        Paras.Clear()
    End Sub
    Public Sub SqlParaAdd(name As String, value As Object)
        Paras.Add(New KeyValuePair(Of String, Object)(name, If(value, DBNull.Value)))
    End Sub
#End Region
#Region " Thực thi "
    ''' <summary>Luôn trả về một bảng; bảng rỗng khi lệnh lỗi.</summary>
    Public Function ReturnDataTable() As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(CnStr), cmd = CmdNew(cn), da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            ExShow(ex)
            Return New DataTable
        End Try
        Return dt
    End Function
    ''' <summary>Chạy lệnh trong một giao dịch: lỗi thì rollback và trả về False.</summary>
    Public Function ExecNonTrans() As Boolean
        Try
            Using cn As New SqlConnection(CnStr)
                cn.Open()
                Using tr = cn.BeginTransaction(), cmd = CmdNew(cn)
                    cmd.Transaction = tr
                    Try
                        cmd.ExecuteNonQuery()
                        tr.Commit()
                    Catch
                        tr.Rollback()
                        Throw
                    End Try
                End Using
            End Using
        Catch ex As Exception
            ExShow(ex)
            Return False
        End Try
        Return True
    End Function
#End Region
#Region " Excel Pivot "
    ''' <summary>
    ''' Dữ liệu của fileXls ("Thủ tục;@Tên=Giá trị;...": thủ tục chạy với các tham số đó) vào sổ Excel mới fileOut:
    ''' trang "Data" có tiêu đề title và bảng dữ liệu, trang tab có bảng Pivot menuID (cột chữ đầu tiên làm hàng,
    ''' các cột số cộng tổng). isOpen: mở file sau khi lưu.
    ''' </summary>
    Public Function ExcelPivotAdd(fileXls As String, tab As String, title As String, fileOut As String, isOpen As Boolean, menuID As String) As Boolean
        Dim dt = PivotData(fileXls)
        If dt.Columns.Count = 0 Then Return False
        Using wb As New ClosedXML.Excel.XLWorkbook
            Dim ws = wb.Worksheets.Add("Data")
            Dim tb = PivotPut(ws, dt, title)
            Dim name = Text.RegularExpressions.Regex.Replace(tab, "[\\/\*\?:\[\]]", "_")
            Dim wp = wb.Worksheets.Add(If(name.Length > 31, name.Substring(0, 31), If(name = "", "Pivot", name)), 1)
            wp.Cell(1, 1).Value = title
            Dim pt = wp.PivotTables.Add(If(menuID = "", "Pivot", menuID), wp.Cell(3, 1), tb)
            Dim col = dt.Columns.Cast(Of DataColumn)
            Dim rowCol = col.FirstOrDefault(Function(c) c.DataType Is GetType(String))
            If rowCol IsNot Nothing Then pt.RowLabels.Add(rowCol.ColumnName)
            For Each c In col.Where(Function(x) {GetType(Decimal), GetType(Double), GetType(Integer), GetType(Long)}.Contains(x.DataType))
                pt.Values.Add(c.ColumnName).SetSummaryFormula(ClosedXML.Excel.XLPivotSummary.Sum)
            Next
            wb.SaveAs(fileOut)
        End Using
        If isOpen Then Libs.Jx_OpenFile(fileOut)
        Return True
    End Function
    ''' <summary>Dữ liệu của fileXls vào trang "Data" (thay nội dung cũ) của sổ Pivot mẫu fileOut, lưu rồi mở.</summary>
    Public Function ExcelPivotOpen(fileOut As String, fileXls As String, title As String) As Boolean
        Dim dt = PivotData(fileXls)
        If dt.Columns.Count = 0 Then Return False
        Try
            Using wb As New ClosedXML.Excel.XLWorkbook(fileOut)
                Dim ws As ClosedXML.Excel.IXLWorksheet = Nothing
                If wb.TryGetWorksheet("Data", ws) Then
                    For Each t In ws.Tables.ToList
                        ws.Tables.Remove(t.Name)
                    Next
                    ws.Clear()
                Else
                    ws = wb.Worksheets.Add("Data")
                End If
                PivotPut(ws, dt, title)
                wb.Save()
            End Using
        Catch ex As Exception
            ExShow(ex)
            Return False
        End Try
        Return Libs.Jx_OpenFile(fileOut)
    End Function
    Private Function PivotData(fileXls As String) As DataTable
        Dim a = fileXls.Split(";"c)
        SqlCmdType = CommandType.StoredProcedure
        SqlText = a(0)
        SqlParaClear()
        For Each p In a.Skip(1)
            Dim i = p.IndexOf("="c)
            SqlParaAdd(p.Substring(0, i), p.Substring(i + 1))
        Next
        Return ReturnDataTable()
    End Function
    Private Function PivotPut(ws As ClosedXML.Excel.IXLWorksheet, dt As DataTable, title As String) As ClosedXML.Excel.IXLTable
        ws.Cell(1, 1).Value = title
        Return ws.Cell(3, 1).InsertTable(dt, "Data", True)
    End Function
#End Region
#Region " Function support "
    Private Function CmdNew(cn As SqlConnection) As SqlCommand
        Dim cmd As New SqlCommand(SqlText, cn) With {.CommandType = SqlCmdType}
        For Each p In Paras
            cmd.Parameters.AddWithValue(p.Key, p.Value)
        Next
        Return cmd
    End Function
    Friend Sub ExShow(ex As Exception)
        If Svr.IsShowEx Then MsgBox(ExText(ex), MsgBoxStyle.Critical)
    End Sub
    ''' <summary>Lời báo của lỗi: với SqlException là lời các lỗi trong Errors (Message của Mono nhắc lại chúng).</summary>
    Friend Shared Function ExText(ex As Exception) As String
        Dim SqlEx = TryCast(ex, SqlException)
        Return If(SqlEx Is Nothing, ex.Message, String.Join(vbCrLf, SqlEx.Errors.Cast(Of SqlError).Select(Function(e) e.Message)))
    End Function
    ''' <summary>Dòng của khách hàng trong DalreLin.Info.xml, Nothing khi không có.</summary>
    Friend Shared Function InfoRow(customerID As String) As DataRow
        Dim dt = New XmlData().Table1XmlSchema($"{My.Application.Info.DirectoryPath}\DalreLin.Info.xml")
        If dt Is Nothing OrElse Not dt.Columns.Contains("CustomerID") Then Return Nothing
        Return dt.AsEnumerable.FirstOrDefault(Function(r) customerID.Equals(r("CustomerID")))
    End Function
    ''' <summary>Chuỗi kết nối từ dòng khách hàng; database rỗng thì lấy cột Database của dòng.</summary>
    Friend Shared Function CnStrGet(rd As DataRow, database As String, timeout As Integer) As String
        If rd Is Nothing Then Return ""
        Dim cs As New SqlConnectionStringBuilder With {
            .DataSource = Libs.Jx_IsNull(rd("Server"), ""),
            .InitialCatalog = If(database = "", Libs.Jx_IsNull(rd("Database"), ""), database),
            .UserID = Libs.Jx_IsNull(rd("UserID"), ""),
            .Password = Libs.Jx_IsNull(rd("Password"), ""),
            .ConnectTimeout = timeout}
        Return cs.ConnectionString
    End Function
#End Region
End Class

''' <summary>Thông tin máy chủ và phiên bản chương trình dùng chung.</summary>
Public Class SvrInfo
    Public Property LivePath As String = ""
    Public Property LiveDate As Date
    Public Property AppDate As Date
    Public Property AppCode As String = ""
    Public Property WebLink As String = ""
    Public Property IsShowEx As Boolean = True
    Public Property IsCfgSave As Boolean = True
End Class
