''' <summary>
''' Nạp vào Combo các chi nhánh người đăng nhập được dùng trên MenuID ở mức Allow (1 xem, 2 nhập liệu).
''' </summary>
Public Class AD_cbBranch
    Public Property Combo As Jx_Combo
    Public Property MenuID As String = ""
    Public Property Allow As Byte = 1
    Public Property ListData As New DataTable

    Public Sub DataLoad()
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spBranchAllow_Load"
            .SqlParaClear()
            .SqlParaAdd("@Where", "(IsClosed = 0)")
            .SqlParaAdd("@MenuID", MenuID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            .SqlParaAdd("@UserRoles", Jx_LoginRoles)
            .SqlParaAdd("@Allow", Allow)
            ListData = .ReturnDataTable()
        End With
        Combo.Properties.Items.Clear()
        For Each R As DataRow In ListData.Rows
            Combo.Properties.Items.Add(R("BranchID"))
        Next
    End Sub
End Class
