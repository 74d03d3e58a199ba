''' <summary>
''' Danh sách người dùng của khách hàng cho bảng "đang trực tuyến"; các cột Connect_time, AppDate,
''' LineID được AD_ucOnline điền từ máy chủ DalreLin.
''' </summary>
Public Class AD_clsUserOnline
    Public Property ListData As New DataTable

    Public Sub ListLoad()
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spUserOnline_Load"
            .SqlParaClear()
            ListData = .ReturnDataTable()
        End With
    End Sub
End Class
