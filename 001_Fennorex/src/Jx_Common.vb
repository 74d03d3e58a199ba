''' <summary>
''' Trạng thái dùng chung của chương trình: kết nối, người đăng nhập, chi nhánh, kỳ, ngày làm việc.
''' </summary>
Public Module Jx_Common
    Public Property Jx_Svr As New SV.SqlSvr
    Public Property Jx_LoginID As String = ""
    Public Property Jx_LoginRoles As Integer = 0
    Public Property Jx_BranchID As String = ""
    Public Property Jx_PeriodID As String = ""
    Public Property Jx_CurrentDate As Date = Today
    ''' <summary>Tiền tố bảng tạm của người đăng nhập (z{Jx_OutputName}_...).</summary>
    Public Property Jx_OutputName As String = ""
    Public Property Jx_ErrorPro As New ErrorProvider
    Public Property Jx_SetupAD As New AD_clsSetup
    ''' <summary>Danh sách đối tượng dùng chung cho các ô tìm kiếm khi Jx_SetupAD.IsCached.</summary>
    Public Property Jx_dtObject As DataTable

    ''' <summary>
    ''' Khởi động: kết nối lần lưu sau cùng trong DalreLin.Info.xml, dòng của người đăng nhập, thiết lập
    ''' hệ thống. Trả về False (kèm thông báo) khi không có kết nối hoặc người đăng nhập.
    ''' </summary>
    Public Function Jx_Start() As Boolean
        Dim cfg As New AD_clsConfig
        cfg.LastGet()
        If cfg.CustomerID.Equals("") Then
            Jx_MsgBox("Chưa có kết nối dữ liệu trong DalreLin.Info.xml.")
            Return False
        End If
        Jx_Svr.CustomerID = cfg.CustomerID
        Jx_Svr.Svr.AppCode = cfg.AppCode
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spLogin_Load"
            .SqlParaClear()
            .SqlParaAdd("@LoginID", cfg.LoginID)
            dt = .ReturnDataTable()
        End With
        If dt.Rows.Count = 0 Then
            Jx_MsgBox($"Không tìm thấy người dùng: {cfg.LoginID}")
            Return False
        End If
        With dt.Rows(0)
            Jx_LoginID = .Item("UserID")
            Jx_LoginRoles = .Item("UserRoles")
            Jx_BranchID = If(cfg.BranchID.Equals(""), SV.Libs.Jx_IsNull(.Item("BranchID"), ""), cfg.BranchID)
            Jx_CurrentDate = .Item("CurrentDate")
            Jx_PeriodID = SV.Libs.Jx_IsNull(.Item("PeriodID"), "")
        End With
        Jx_OutputName = Jx_LoginID
        With Jx_Svr
            .SqlCmdType = CommandType.Text
            .SqlText = "SELECT WebLink FROM AD_tblVersion"
            .SqlParaClear()
            dt = .ReturnDataTable()
            If dt.Rows.Count > 0 Then .Svr.WebLink = SV.Libs.Jx_IsNull(dt.Rows(0)(0), "")
        End With
        Jx_SetupAD.Data_Get()
        Return True
    End Function
End Module
