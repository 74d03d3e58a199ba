' Form for setting the Gmail account used to send email. On load it reads the stored sender
' through objSender and shows only the name and address. The action bar's before-save event runs
' BefSave, and a failed check marks the event sender with the tag "Deny". The save event copies
' the fields and fixed Gmail SMTP settings into objSender, then logs the change and returns OK
' only if saving succeeds.
Imports DevExpress.XtraEditors
Public Class AD_frmEmailSender
    Inherits Fennorex.Jx_Form
    Private Property objSender As New AD_clsSender

#Region "Fun"
    ''' <summary>
    ''' Kiểm tra dữ liệu trước khi lưu
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BefSave() As Boolean
        'Reset thông báo lỗi nếu có
        Jx_ErrorPro.Clear()

        'Kiểm tra nhập liệu
        If Jx_ErrorValidate(txtEmailSender, "") OrElse Jx_ErrorValidate(txtEmailAddr, "") OrElse Jx_ErrorValidate(txtEmailText1, "") OrElse Jx_ErrorValidate(txtEmailText2, "") Then
            ' Exit Function without a value returns False, so any empty required field fails the
            ' check.
            Exit Function
        End If

        ' This is only a substring test, so any text containing "@gmail.com" anywhere passes.
        If txtEmailAddr.Text.Contains("@gmail.com") = False Then
            Jx_ErrorMsgSet(txtEmailAddr, "Phần mềm chỉ hỗ trợ gửi Email qua tài khoản Gmail")
            Exit Function
        End If
        ' The length must be exactly 16, so a 15- or 17-character password fails here.
        If txtEmailText1.Text.Length <> 16 Then
            Jx_ErrorMsgSet(txtEmailText1, "Mật khẩu ứng dụng của Gmail phải đúng 16 ký tự.")
            Exit Function
        End If
        ' The comparison is case-sensitive.
        If txtEmailText1.Text.Equals(txtEmailText2.Text) = False Then
            Jx_ErrorMsgSet(txtEmailText2, "Mật khẩu xác nhận không khớp.")
            Exit Function
        End If
        Return True
    End Function
#End Region

#Region " Form "
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Jx_ActionBar1.SaveEnable = True
        Jx_ActionBar1.CloseEnable = True
        txtEmailSender.Focus()
        objSender.Sender_Get()
        txtEmailSender.Text = objSender.Name
        txtEmailAddr.Text = objSender.Address
    End Sub
#End Region
#Region " ActionBar "
    Private Sub Jx_ActionBar1_ClickSave(sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickSave
        With objSender
            .Name = txtEmailSender.Text
            .Address = txtEmailAddr.Text
            .PassText = txtEmailText1.Text
            ' Host, port and SSL come from fixed values, not from the form.
            .Host = "smtp.gmail.com"
            .Port = 587
            .IsSSL = True
            ' The log entry and the OK result happen only when Sender_Save returns True.
            If .Sender_Save Then
                Dim alogs As New Jx_Logs
                With alogs
                    .MenuID = MenuAllow.ParaFR.MenuID
                    ' The form's caption is logged as the action.
                    .Action = Text
                    .EntryID = Jx_LoginID
                    .MRowID = Jx_LoginID
                End With
                Jx_MenuMain.AD_Logs(alogs)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End With
    End Sub

    Private Sub Jx_ActionBar1_ClickSaveBef(sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickBef
        If BefSave() = False Then
            'Cho phép sửa lại dữ liệu
            Jx_ActionBar1.SaveEnable = True
            Jx_ActionBar1.CloseEnable = True

            ' The sender is late-bound as Object.
            sender.Tag = "Deny"
        End If
    End Sub
#End Region

End Class
