''' <summary>
''' Property initializers run once per new instance, so each object calls SV.Libs.Jx_NewID() again
''' and gets its own RequestId.
''' </summary>
Public Class AD_cslVihatData

    Public Property ApiKey As String = "YOUR_API_KEY"
    Public Property SecretKey As String = "YOUR_SECRET_KEY"

    Public Property OAID As String = "YOUR_OA_ID"
    ''' <summary>
    ''' Kept as a String so the leading zero is not lost.
    ''' </summary>
    Public Property Phone As String = "0900000000"

    'Template ID là ID của template đã được tạo và phê duyệt trên https://Zalo.vn/. 
    ' Template ID là ID của template ZNS đã tạo trên Zalo và được phê duyệt.
    Public Property TempID As String = "200607"

    'campaignid là chuỗi ký tự (không dấu tiếng việt, k chứa ký tự đặc biệt) do khách hàng tự đặt để bạn  để dễ dàng theo dõi và gắn kết với thông tin của từng chiến dịch cụ thể, do bạn tự đặt tên. Có thể quản lí be báo cáo với hệ thống eSMS.vn 
    Public Property campaignid As String = "Test Zalo"

    'requestId : Với  request gửi từ API, Customer tự tạo requestId, eSMS dùng requestId để đối soát khi nhận tín hiệu callback. Bạn nên sử dụng UUID.randomUUID().toString() và đảm bảo ký tự.
    Public Property RequestId As String = SV.Libs.Jx_NewID()

    'Callback Url là địa chỉ tiếp nhận dữ liệu callback bạn cấu hình để nhận phản hồi tình trạng gửi tin. Có thể cấu hình có thể để trống để sử dụng  implement từ webhook Callback của eSMS.vn.
    Public Property CallbackUrl As String = "https://developers.esms.vn/"
    ''' <summary>
    ''' A new object per instance, so two notifications never share template data.
    ''' </summary>
    Public Property TempData As AD_cslVihatTemp = New AD_cslVihatTemp()

End Class
