Public Enum Jx_MsgImage
    Warning
    Question
    StopOrQuit
End Enum
Public Enum Jx_MsgButton
    OKCancel
    OKOnly
    CancelOnly
End Enum

''' <summary>
''' Các hàm dùng chung của giao diện: thông báo, kiểm tra nhập liệu, bảng tạm, kỳ, chờ xử lý.
''' </summary>
Public Module Jx_Funs
    Private WaitForm As Form

#Region " Thông báo "
    ''' <summary>
    ''' Hộp thông báo của chương trình (Jx_MsgShow). Kiểu Yes/No hoặc Retry trả về Yes/No; nút mặc
    ''' định theo kiểu: OkOnly chỉ có OK.
    ''' </summary>
    Public Function Jx_MsgBox(msg As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional image As Jx_MsgImage = Jx_MsgImage.Warning, Optional button As Jx_MsgButton = Jx_MsgButton.OKCancel) As DialogResult
        Dim buttons As MsgBoxStyle = style And 7
        If button = Jx_MsgButton.OKCancel AndAlso buttons = MsgBoxStyle.OkOnly Then button = Jx_MsgButton.OKOnly
        Using F As New Jx_MsgShow
            With F
                .Text = "Thông báo"
                .Msg = msg
                .ImageShow = image
                .Button = button
                .ButtonStyle = If({MsgBoxStyle.YesNo, MsgBoxStyle.YesNoCancel, MsgBoxStyle.RetryCancel}.Contains(buttons), DialogResult.Retry, DialogResult.OK)
                Return .ShowDialog()
            End With
        End Using
    End Function
    ''' <summary>
    ''' Thông báo nhỏ ở góc màn hình, tự đóng sau vài giây; ghi vào bảng thông báo của cửa sổ chính.
    ''' </summary>
    Public Sub Jx_ShowAlert(owner As Form, msg As String, caption As String)
        Dim F As New Form With {.Text = caption, .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ShowInTaskbar = False,
            .TopMost = True, .StartPosition = FormStartPosition.Manual, .Size = New Size(320, 110)}
        F.Controls.Add(New Label With {.Text = msg, .Dock = DockStyle.Fill, .Padding = New Padding(8)})
        Dim area = Screen.PrimaryScreen.WorkingArea
        F.Location = New Point(area.Right - F.Width - 8, area.Bottom - F.Height - 8)
        Dim T As New Timer With {.Interval = 4000}
        AddHandler T.Tick, Sub()
                               T.Dispose()
                               F.Close()
                           End Sub
        F.Show(owner)
        T.Start()
        Application.OpenForms.OfType(Of Jx_MenuMain).FirstOrDefault?.ucNotifications.MsgAdd(msg, owner.Text, Jx_LoginID)
    End Sub
#End Region
#Region " Kiểm tra nhập liệu "
    ''' <summary>
    ''' True khi ô nhập để trống: đánh dấu lỗi trên ô qua Jx_ErrorPro (msg rỗng thì dùng câu mặc định).
    ''' </summary>
    Public Function Jx_ErrorValidate(ctrl As Control, msg As String) As Boolean
        If Not ctrl.Text.Trim.Equals("") Then Return False
        Jx_ErrorMsgSet(ctrl, If(msg.Equals(""), "Không được để trống.", msg))
        Return True
    End Function
    Public Sub Jx_ErrorMsgSet(ctrl As Control, msg As String)
        Jx_ErrorPro.SetError(ctrl, msg)
        ctrl.Focus()
    End Sub
    ''' <summary>
    ''' True khi ô ngày không hợp lệ: chưa có ngày, hoặc (iLevel >= 1) ngày không thuộc kỳ nào.
    ''' </summary>
    Public Function Jx_DateValidate(ctrl As Object, iLevel As Byte) As Boolean
        Dim d As Date = ctrl.DateTime
        If d = Date.MinValue Then
            Jx_ErrorMsgSet(ctrl, "Chưa nhập ngày.")
            Return True
        End If
        If iLevel >= 1 AndAlso Jx_GetPeriodID(d).Equals("") Then
            Jx_ErrorMsgSet(ctrl, "Ngày không thuộc kỳ nào.")
            Return True
        End If
        Return False
    End Function
#End Region
#Region " Dữ liệu "
    ''' <summary>
    ''' Bảng rỗng với các cột cho trước; kiểu cột: 1 Boolean, 2 Decimal, 3 Date, còn lại String.
    ''' </summary>
    Public Function Jx_TableCreate(aColumn() As String, aStyle() As Byte) As DataTable
        Dim dt As New DataTable
        For i As Integer = 0 To aColumn.Length - 1
            Select Case aStyle(i)
                Case 1 : dt.Columns.Add(aColumn(i), GetType(Boolean))
                Case 2 : dt.Columns.Add(aColumn(i), GetType(Decimal))
                Case 3 : dt.Columns.Add(aColumn(i), GetType(Date))
                Case Else : dt.Columns.Add(aColumn(i), GetType(String))
            End Select
        Next
        Return dt
    End Function
    ''' <summary>Mã kỳ chứa ngày đã cho; rỗng khi không có.</summary>
    Public Function Jx_GetPeriodID(value As Date) As String
        Dim dt As DataTable
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spPeriod_Load"
            .SqlParaClear()
            dt = .ReturnDataTable()
        End With
        For Each R As DataRow In dt.Rows
            If R("Date1") <= value.Date AndAlso value.Date <= R("Date2") Then Return R("PeriodID")
        Next
        Return ""
    End Function
#End Region
#Region " Chờ xử lý "
    Public Sub Jx_WaitFormShow()
        If WaitForm IsNot Nothing Then Exit Sub
        WaitForm = New Form With {.Text = "", .ControlBox = False, .FormBorderStyle = FormBorderStyle.FixedDialog, .ShowInTaskbar = False,
            .TopMost = True, .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(260, 80)}
        WaitForm.Controls.Add(New Label With {.Text = "Đang xử lý, xin chờ . . .", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        WaitForm.Show()
        Application.DoEvents()
    End Sub
    Public Sub Jx_WaitFormClose()
        If WaitForm Is Nothing Then Exit Sub
        WaitForm.Close()
        WaitForm = Nothing
    End Sub
#End Region
End Module
