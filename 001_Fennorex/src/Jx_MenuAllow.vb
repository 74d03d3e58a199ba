''' <summary>
''' Quyền của người đăng nhập trên một menu (ParaFR.MenuID) cùng các tham số của menu đó.
''' </summary>
Public Class Jx_MenuAllow
    Public Property ParaFR As New Jx_ParaList
    Public Property IsRun As Boolean = False
    Public Property IsAdd As Boolean = False
    Public Property IsEdit As Boolean = False
    Public Property IsDel As Boolean = False

    ''' <summary>
    ''' Nạp quyền của người đăng nhập trên ParaFR.MenuID; không có dòng quyền thì không được gì.
    ''' </summary>
    Public Sub AllowLoad()
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spMenuAllow_Load"
            .SqlParaClear()
            .SqlParaAdd("@MenuID", ParaFR.MenuID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            dt = .ReturnDataTable()
        End With
        IsRun = False : IsAdd = False : IsEdit = False : IsDel = False
        ParaFR.CanPrt = False
        If dt.Rows.Count = 0 Then Return
        With dt.Rows(0)
            IsRun = CBool(.Item("IsRun"))
            IsAdd = CBool(.Item("IsAdd"))
            IsEdit = CBool(.Item("IsEdit"))
            IsDel = CBool(.Item("IsDel"))
            ParaFR.CanPrt = CBool(.Item("IsPrt"))
            If ParaFR.MenuText.Equals("") Then ParaFR.MenuText = .Item("MenuText")
            ParaFR.ModuleID = SV.Libs.Jx_IsNull(.Item("ModuleID"), "")
            If ParaFR.RptListID.Equals("") Then ParaFR.RptListID = SV.Libs.Jx_IsNull(.Item("RptListID"), "")
        End With
    End Sub

    Public Function Clone() As Jx_MenuAllow
        Dim x As Jx_MenuAllow = CType(MemberwiseClone(), Jx_MenuAllow)
        x.ParaFR = ParaFR.Clone
        Return x
    End Function
End Class
