''' <summary>
''' Dữ liệu mẫu tin Zalo (ZNS) gửi kèm AD_cslVihatData, lấy từ báo cáo đang xem.
''' </summary>
Public Class AD_cslVihatTemp
    Public Property RptTitle As String = ""
    Public Property RptText As String = ""
    Public Property PrintDate As String = ""
End Class
