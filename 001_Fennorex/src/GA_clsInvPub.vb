''' <summary>
''' Phát hành một hóa đơn điện tử (InvoiceID do nơi gọi gán): thông tin nhà cung cấp, bảng tạm đầu và
''' dòng hóa đơn của người đăng nhập, lưu khóa (VanGuiID), số và ngày hóa đơn đã phát hành.
''' </summary>
Public Class GA_clsInvPub
    Public Property InvoiceID As String = ""
    Public Property VanGuiID As String = ""
    Public Property InvNo As String = ""
    Public Property InvDate As String = ""

    ''' <summary>
    ''' Dòng nhà cung cấp (Userid, Userpass, UrlWS, Taxcode, InvForm, InvSeri) của hóa đơn; đưa đầu và dòng
    ''' hóa đơn vào z{Jx_OutputName}_GA_tmpInvPub1/2. Nothing khi không có hóa đơn.
    ''' </summary>
    Public Function InvApiGet() As DataRow
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "GA_spInvPub_Load"
            .SqlParaClear()
            .SqlParaAdd("@InvoiceID", InvoiceID)
            .SqlParaAdd("@OutputName", Jx_OutputName)
            dt = .ReturnDataTable()
        End With
        If dt.Rows.Count = 0 Then Return Nothing
        VanGuiID = SV.Libs.Jx_IsNull(dt.Rows(0)("VanGuiID"), "")
        InvNo = SV.Libs.Jx_IsNull(dt.Rows(0)("InvNo"), "")
        Return dt.Rows(0)
    End Function
    Public Function InvSave() As Boolean
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "GA_spInvPub_Save"
            .SqlParaClear()
            .SqlParaAdd("@InvoiceID", InvoiceID)
            .SqlParaAdd("@VanGuiID", VanGuiID)
            .SqlParaAdd("@InvNo", InvNo)
            .SqlParaAdd("@InvDate", InvDate)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            Return .ExecNonTrans()
        End With
    End Function
End Class
