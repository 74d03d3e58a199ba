''' <summary>
''' Danh sách báo cáo đã lưu trữ (List): Mở (khi List.Para.CanPrt) ghi file vào Temp rồi mở; Xóa khi MenuAllow.IsDel.
''' </summary>
Public Class AD_frmFiles
    Inherits Jx_Form
    ''' <summary>
    ''' Shows the saved reports held by List in a read-only grid and passes the Open and Delete
    ''' buttons to List.ListOpen and List.ListDel. List must be assigned before the form loads,
    ''' because Me_Load binds the grid to its ListBind and reads List.Para.CanPrt. The grid and the
    ''' class share that one BindingSource, so the row the user selects is the row that ListOpen and
    ''' ListDel act on.
    ''' </summary>
    Public Property List As AD_clsFiles
    Private WithEvents dgcList As New Jx_GridControl With {.Name = "dgcList", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private WithEvents btnOpen As New Jx_Button With {.Name = "btnOpen", .Text = "Mở"}
    Private WithEvents btnDel As New Jx_Button With {.Name = "btnDel", .Text = "Xóa"}

    Public Sub New()
        Text = "Danh sách báo cáo đã lưu trữ"
        Size = New Size(720, 400)
        StartPosition = FormStartPosition.CenterParent
        Dim P As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        P.Controls.AddRange({btnDel, btnOpen})
        Controls.AddRange({dgcList, P})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        dgcList.DataSource = List.ListBind
        btnOpen.Enabled = List.Para.CanPrt
        btnDel.Enabled = MenuAllow.IsDel
    End Sub
    Private Sub dgcList_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgcList.DataBindingComplete
        ' Nội dung file không hiện trên lưới.
        If dgcList.Columns.Contains("FileData") Then dgcList.Columns("FileData").Visible = False
    End Sub
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ' ListOpen returns False when no row is current and also when the row has no file content,
        ' so this one warning covers both cases.
        If Not List.ListOpen() Then Jx_MsgBox("Không mở được báo cáo này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
    End Sub
    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        If List.ListBind.Current Is Nothing Then Exit Sub
        If Jx_MsgBox("Xóa báo cáo đã lưu trữ này?", MsgBoxStyle.YesNo, Jx_MsgImage.Question) = DialogResult.Yes Then List.ListDel()
    End Sub
End Class
