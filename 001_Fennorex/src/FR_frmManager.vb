''' <summary>
''' Mẫu báo cáo của danh sách RptListID, mở tại dòng Position: Thêm, Xóa dòng trên lưới, sửa trên lưới và ô nội dung
''' mẫu (RptFile), Lưu ghi các thay đổi.
''' </summary>
Public Class FR_frmManager
    Inherits Jx_Form
    ''' <summary>
    ''' Edits the report templates of list RptListID through an FR_clsInfo. The grid and the RptFile
    ''' memo box are both bound to its ListBind, so selecting a grid row shows that template's text
    ''' below, and edits made in either place go into the same DataTable row. Add and Delete change
    ''' only the table in memory. Nothing reaches the database until Save calls ListSave, which
    ''' writes the deleted, added and modified rows and then reloads the list.
    ''' </summary>
    Public Property RptListID As String = ""
    Public Property Position As Integer
    Private ReadOnly Info As New FR_clsInfo
    Private WithEvents dgcList As New Jx_GridControl With {.Name = "dgcList", .Dock = DockStyle.Fill}
    Private ReadOnly txtFile As New Jx_MemoText With {.Name = "txtFile", .Dock = DockStyle.Bottom, .Height = 220, .ScrollBars = ScrollBars.Both, .WordWrap = False}
    Private WithEvents btnAdd As New Jx_Button With {.Name = "btnAdd", .Text = "Thêm"}
    Private WithEvents btnDel As New Jx_Button With {.Name = "btnDel", .Text = "Xóa"}
    Private WithEvents btnSave As New Jx_Button With {.Name = "btnSave", .Text = "Lưu"}

    Public Sub New()
        Text = "Mẫu báo cáo"
        Size = New Size(900, 600)
        StartPosition = FormStartPosition.CenterParent
        Dim P As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        P.Controls.AddRange({btnSave, btnDel, btnAdd})
        Controls.AddRange({dgcList, txtFile, P})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text &= ": " & RptListID
        Info.RptListID = RptListID
        Info.ListLoad()
        dgcList.DataSource = Info.ListBind
        txtFile.DataBindings.Add("Text", Info.ListBind, "RptFile")
        ' An out-of-range Position, such as -1 or a value past the last row, leaves the binding on
        ' the first row that ListLoad set.
        If Position >= 0 AndAlso Position < Info.ListBind.Count Then Info.ListBind.Position = Position
    End Sub
    Private Sub dgcList_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgcList.DataBindingComplete
        ' Nội dung mẫu sửa ở ô bên dưới.
        If dgcList.Columns.Contains("RptFile") Then dgcList.Columns("RptFile").Visible = False
    End Sub
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim R As DataRowView = Info.ListBind.AddNew()
        R("IsSignature") = False
        ' The new row is already counted by the binding, so OrdNo becomes the row count including
        ' itself. For example, it is 5 when four templates existed.
        R("OrdNo") = Info.ListBind.Count
    End Sub
    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        If Info.ListBind.Current Is Nothing Then Exit Sub
        If Jx_MsgBox("Xóa mẫu báo cáo này?", MsgBoxStyle.YesNo, Jx_MsgImage.Question) = DialogResult.Yes Then Info.ListBind.RemoveCurrent()
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Commits the grid's pending cell edit before ListSave, which then ends the binding's
        ' edit.
        dgcList.EndEdit()
        If Info.ListSave() Then
            Jx_ShowAlert(Me, "Đã lưu mẫu báo cáo.", "Thông báo . . .")
        Else
            Jx_MsgBox("Không lưu được mẫu báo cáo: kiểm tra mã và tên mẫu.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
        End If
    End Sub
End Class
