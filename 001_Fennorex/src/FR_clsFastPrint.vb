''' <summary>
''' In báo cáo cho FR_frmPreview: danh sách mẫu (InfoFR), dựng mẫu đang chọn với dữ liệu của thủ tục trong mẫu
''' và các giá trị của ParaFR, xuất file, gửi Zalo.
''' </summary>
Public Class FR_clsFastPrint
    Public Property InfoFR As New FR_clsInfo
    Public Property Preview As FastReport.Preview.PreviewControl
    Public Property ParaFR As New Jx_ParaList
    ''' <summary>
    ''' Nguồn dữ liệu Pivot của mẫu vừa in: "Thủ tục;@Tên=Giá trị;..." (SqlSvr.ExcelPivotAdd chạy thủ tục với các
    ''' tham số này); rỗng khi mẫu không có thủ tục dữ liệu.
    ''' </summary>
    Public Property PivotStr As String = ""
    Private Report As New FastReport.Report

#Region " In "
    ''' <summary>
    ''' Dựng mẫu đang chọn: bảng "Data" từ thủ tục DataProc (@BranchID, @Date1, @Date2, @MRowID, @LoginID), các
    ''' thông số in của danh sách, bảng "Sign" người ký in cuối báo cáo (kèm chữ ký khi mẫu IsSignature); chia
    ''' trang theo thông số PageLines khi ParaFR.IsPagination. isShow: hiện lên Preview.
    ''' </summary>
    Public Sub Print(isShow As Boolean)
        Dim R = InfoFR.RptSelected
        If R Is Nothing Then Throw New Exception("Chưa chọn mẫu báo cáo.")
        Dim Paras As New Dictionary(Of String, Object) From {
            {"BranchID", If(ParaFR.BranchID.Equals(""), Jx_BranchID, ParaFR.BranchID)},
            {"Date1", ParaFR.Date1.Date}, {"Date2", ParaFR.Date2.Date}, {"MRowID", ParaFR.MRowID}, {"LoginID", Jx_LoginID}}
        Report = New FastReport.Report
        Report.LoadFromString(R("RptFile") & vbCrLf & vbCrLf & "[Band:Sign]" & vbCrLf & "[Sign.SignTitle]: [Sign.SignName]" &
                              If(CBool(R("IsSignature")), " [Sign.Signed]", "") & vbCrLf & "[/Band]")
        Dim Proc As String = SV.Libs.Jx_IsNull(R("DataProc"), "")
        PivotStr = ""
        If Not Proc.Equals("") Then
            Report.RegisterData(SqlTable(Proc, Paras.SelectMany(Function(p) {"@" & p.Key, p.Value}).ToArray), "Data")
            PivotStr = Proc & String.Concat(Paras.Select(Function(p) $";@{p.Key}={If(TypeOf p.Value Is Date, CDate(p.Value).ToString("yyyy-MM-dd"), p.Value)}"))
        End If
        For Each P In Paras
            Report.SetParameterValue(P.Key, P.Value)
        Next
        Report.SetParameterValue("RptTitle", R("RptTitle"))
        Report.SetParameterValue("RptText", R("RptText"))
        Dim PageLines As Integer = 50
        For Each U As DataRow In SqlTable("FR_spReportUser_Load", "@RptListID", ParaFR.RptListID).Rows
            Report.SetParameterValue(U("ParaID"), U("ParaValue"))
            If U("ParaID").Equals("PageLines") AndAlso Val(U("ParaValue")) > 0 Then PageLines = Val(U("ParaValue"))
        Next
        Report.RegisterData(SqlTable("FR_spReportSign_Load", "@RptRowID", R("RptRowID"), "@MRowID", ParaFR.MRowID), "Sign")
        Report.Prepare()
        If ParaFR.IsPagination Then Paginate(PageLines)
        If isShow Then
            Report.Preview = Preview
            Report.ShowPrepared()
        End If
    End Sub
    ''' <summary>Sau mỗi pageLines dòng và cuối báo cáo một dòng ngắt trang "--- Trang i/n ---".</summary>
    Private Sub Paginate(pageLines As Integer)
        Dim L = Report.PreparedText.TrimEnd.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Dim n = CInt(Math.Ceiling(L.Length / pageLines))
        Dim sb As New Text.StringBuilder
        For i = 0 To n - 1
            For Each s In L.Skip(i * pageLines).Take(pageLines)
                sb.AppendLine(s)
            Next
            sb.AppendLine($"--- Trang {i + 1}/{n} ---")
        Next
        Report.LoadFromString(sb.ToString)
        Report.Prepare()
    End Sub
#End Region

#Region " Xuất "
    ''' <summary>Tên file mới trong thư mục Temp cạnh chương trình.</summary>
    Public Function GetFileName(ext As String) As String
        Dim Folder = IO.Path.Combine(My.Application.Info.DirectoryPath, "Temp")
        IO.Directory.CreateDirectory(Folder)
        Return IO.Path.Combine(Folder, $"{ParaFR.RptListID}_{ParaFR.RptRowID}_{Now:yyyyMMddHHmmssfff}.{ext}")
    End Function
    ''' <summary>Ghi báo cáo đã dựng ra file XAML (FlowDocument); name rỗng thì lấy GetFileName. Trả về tên file.</summary>
    Public Function ExpXaml(name As String) As String
        If name.Equals("") Then name = GetFileName("xaml")
        Dim X = <FlowDocument xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation" FontFamily="Courier New">
                    <Paragraph xml:space="preserve"><%= Report.PreparedText %></Paragraph>
                </FlowDocument>
        X.Save(name)
        Return name
    End Function
    ''' <summary>Gửi tin Zalo của báo cáo đang xem theo khai báo AD_spZalo_Load; báo kết quả.</summary>
    Public Sub ExpZalo()
        Dim dt = SqlTable("AD_spZalo_Load")
        If dt.Rows.Count = 0 OrElse InfoFR.RptSelected Is Nothing Then Exit Sub
        Dim S = dt.Rows(0)
        Dim D As New AD_cslVihatData With {.ApiKey = S("ApiKey"), .SecretKey = S("SecretKey"), .OAID = S("OAID"), .TempID = S("TempID"), .Phone = S("Phone")}
        With D.TempData
            .RptTitle = InfoFR.RptSelected("RptTitle")
            .RptText = SV.Libs.Jx_IsNull(InfoFR.RptSelected("RptText"), "")
            .PrintDate = Now.ToString("dd/MM/yyyy HH:mm")
        End With
        Try
            Using W As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                W.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                Dim A = Newtonsoft.Json.Linq.JObject.Parse(W.UploadString(CStr(S("ApiUrl")), Newtonsoft.Json.JsonConvert.SerializeObject(D)))
                If CStr(A("CodeResult")).Equals("100") Then
                    Jx_ShowAlert(Preview.FindForm, $"Đã gửi Zalo tới {D.Phone}.", "Thông báo . . .")
                Else
                    Jx_MsgBox($"Gửi Zalo không được ({A("CodeResult")}): {A("ErrorMessage")}", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                End If
            End Using
        Catch ex As Exception
            Jx_MsgBox(ex.Message, MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
        End Try
    End Sub
#End Region

#Region " Function support "
    ''' <summary>Chạy thủ tục proc với các cặp tên, giá trị tham số; trả về bảng kết quả.</summary>
    Friend Shared Function SqlTable(proc As String, ParamArray pars() As Object) As DataTable
        SqlSet(proc, pars)
        Return Jx_Svr.ReturnDataTable()
    End Function
    Friend Shared Function SqlRun(proc As String, ParamArray pars() As Object) As Boolean
        SqlSet(proc, pars)
        Return Jx_Svr.ExecNonTrans()
    End Function
    Private Shared Sub SqlSet(proc As String, pars() As Object)
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = proc
            .SqlParaClear()
            For i As Integer = 0 To pars.Length - 2 Step 2
                .SqlParaAdd(pars(i), pars(i + 1))
            Next
        End With
    End Sub
#End Region
End Class

''' <summary>
''' Các mẫu báo cáo của danh sách RptListID (FR_spReport_Load): ListBind trên các dòng, RptSelected là dòng đang
''' đứng; ListSave lưu các dòng đã thêm, sửa, xóa (FR_frmManager).
''' </summary>
Public Class FR_clsInfo
    Public Property RptListID As String = ""
    Public Property ListData As New DataTable
    Public Property ListBind As New BindingSource

    Public Sub ListLoad()
        ListData = FR_clsFastPrint.SqlTable("FR_spReport_Load", "@RptListID", RptListID)
        ' Lưới gắn vào ListBind giữ vị trí cũ khi đổi danh sách: về dòng đầu để danh sách ngắn hơn vẫn có dòng đó.
        ListBind.Position = 0
        ListBind.DataSource = ListData
    End Sub
    Public ReadOnly Property RptSelected As DataRowView
        Get
            Return TryCast(ListBind.Current, DataRowView)
        End Get
    End Property
    Public Function ListSave() As Boolean
        ListBind.EndEdit()
        For Each R As DataRow In ListData.Rows
            If R.RowState = DataRowState.Deleted Then
                If Not FR_clsFastPrint.SqlRun("FR_spReport_Del", "@RptRowID", R("RptRowID", DataRowVersion.Original)) Then Return False
            ElseIf R.RowState <> DataRowState.Unchanged Then
                If Not FR_clsFastPrint.SqlRun("FR_spReport_Save", "@RptListID", RptListID, "@RptRowID", R("RptRowID"), "@RptTitle", R("RptTitle"),
                    "@RptText", R("RptText"), "@DataProc", R("DataProc"), "@RptFile", R("RptFile"), "@IsSignature", R("IsSignature"), "@OrdNo", R("OrdNo")) Then Return False
            End If
        Next
        ListLoad()
        Return True
    End Function
End Class
