''' <summary>
''' Form gốc của các màn hình: quyền của menu (MenuAllow), trạng thái (iStatus) điều khiển các thanh
''' Jx_ActionBar trên form, cờ đang nạp (IsLoading) và cờ cho phép đóng (CanClose).
''' </summary>
Public Class Jx_Form
    Inherits DevExpress.XtraEditors.XtraForm
    Private _iStatus As Byte

    Public Property MenuAllow As New Jx_MenuAllow
    Public Property IsLoading As Boolean
    ''' <summary>False: form không đóng được (đang chạy xử lý).</summary>
    Public Property CanClose As Boolean = True

    Public Sub New()
        ' Phím Enter/Escape tới được KeyDown của form (Jx_MsgShow).
        KeyPreview = True
    End Sub

    ''' <summary>
    ''' 0 chưa có dữ liệu, 1 đang xem, 2 đang thêm, 3 đang sửa. Gán giá trị thì mọi Jx_ActionBar
    ''' trên form nhận trạng thái này (bật/tắt nút, báo StatusChanged).
    ''' </summary>
    Public Property iStatus As Byte
        Get
            Return _iStatus
        End Get
        Set(value As Byte)
            _iStatus = value
            StatusSet(Me, value)
        End Set
    End Property

    Private Sub StatusSet(parent As Control, value As Byte)
        For Each c As Control In parent.Controls
            If TypeOf c Is Jx_ActionBar Then DirectCast(c, Jx_ActionBar).Status = value
            StatusSet(c, value)
        Next
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If Not CanClose Then e.Cancel = True
        MyBase.OnFormClosing(e)
    End Sub
End Class
