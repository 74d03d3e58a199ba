''' <summary>
''' Khóa dữ liệu lương đến ngày Date2: các bước của quy trình không chạy lại được cho kỳ đã khóa.
''' </summary>
Public Class HM_frmEndingFlow11
    Inherits Jx_Form
    ''' <summary>
    ''' Callers must set Date2 before showing the dialog, because Load builds the prompt from it and
    ''' OK sends it to HM_spEndingLock; an unset value is Date's default, 1 January of year 1.
    ''' </summary>
    Public Property Date2 As Date
    Friend WithEvents lblInfo As New Jx_Label With {.Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents btnOK As New Jx_Button With {.Text = "Khóa", .Location = New Point(110, 50)}
    Friend WithEvents btnCancel As New Jx_Button With {.Text = "Bỏ qua", .Location = New Point(195, 50)}

    Public Sub New()
        Text = "Khóa dữ liệu lương"
        ClientSize = New Size(290, 90)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({lblInfo, btnOK, btnCancel})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblInfo.Text = $"Khóa dữ liệu lương đến ngày {Date2.ToShortDateString}?"
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "HM_spEndingLock"
            .SqlParaClear()
            .SqlParaAdd("@Date2", Date2)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            ' When the procedure reports failure, the dialog stays open with DialogResult
            ' unchanged and no log entry is written, so the user can retry or cancel.
            If Not .ExecNonTrans() Then Exit Sub
        End With
        ' The log entry and DialogResult.OK come only after a successful lock, and the lock date
        ' goes into the log notes as a short date string.
        Jx_MenuMain.AD_Logs(New Jx_Logs With {.MenuID = MenuAllow.ParaFR.MenuID, .Action = "Lock", .EntryID = Jx_LoginID, .Notes = Date2.ToShortDateString})
        DialogResult = DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
