''' <summary>
''' Tài khoản Email gửi thư của công ty, lưu trong dữ liệu khách hàng.
''' </summary>
Public Class AD_clsSender
    Public Property Name As String = ""
    Public Property Address As String = ""
    Public Property PassText As String = ""
    Public Property Host As String = ""
    Public Property Port As Integer = 587
    Public Property IsSSL As Boolean = True

    ''' <summary>Nạp tài khoản đã lưu; chưa có thì giữ nguyên các giá trị.</summary>
    Public Sub Sender_Get()
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spEmailSender_Load"
            .SqlParaClear()
            dt = .ReturnDataTable()
        End With
        If dt.Rows.Count = 0 Then Return
        With dt.Rows(0)
            Name = .Item("Name")
            Address = .Item("Address")
            PassText = .Item("PassText")
            Host = .Item("Host")
            Port = .Item("Port")
            IsSSL = .Item("IsSSL")
        End With
    End Sub
    Public Function Sender_Save() As Boolean
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spEmailSender_Save"
            .SqlParaClear()
            .SqlParaAdd("@Name", Name)
            .SqlParaAdd("@Address", Address)
            .SqlParaAdd("@PassText", PassText)
            .SqlParaAdd("@Host", Host)
            .SqlParaAdd("@Port", Port)
            .SqlParaAdd("@IsSSL", IsSSL)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            Return .ExecNonTrans()
        End With
    End Function
End Class
