''' <summary>
''' Thông số in của danh sách RptListID (ParaID, ParaText, ParaValue: tham số cùng tên trong mẫu; PageLines là số
''' dòng mỗi trang); Lưu khi MenuAllow.IsEdit.
''' </summary>
Public Class FR_frmFastReportUser
    Inherits Jx_Form
    ''' <summary>
    ''' Lists the print parameters of list RptListID in an editable grid that accepts new rows, and
    ''' saves each changed row through FR_spReportUser_Save. RptListID must be set before the form
    ''' loads. Save is enabled only when the menu grants edit rights.
    ''' </summary>
    Public Property RptListID As String = ""
    Private ListData As DataTable
    Private ReadOnly dgcList As New Jx_GridControl With {.Name = "dgcList", .Dock = DockStyle.Fill, .AllowUserToAddRows = True}
    Private WithEvents btnSave As New Jx_Button With {.Name = "btnSave", .Text = "Lưu", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Khai báo thông số mẫu in"
        Size = New Size(600, 350)
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({dgcList, btnSave})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ListData = FR_clsFastPrint.SqlTable("FR_spReportUser_Load", "@RptListID", RptListID)
        dgcList.DataSource = ListData
        btnSave.Enabled = MenuAllow.IsEdit
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        dgcList.EndEdit()
        For Each R As DataRow In ListData.Rows
            ' Unchanged rows and rows without a ParaID are skipped. A failed save stops the loop
            ' and keeps the dialog open.
            If R.RowState = DataRowState.Unchanged OrElse IsDBNull(R("ParaID")) Then Continue For
            If Not FR_clsFastPrint.SqlRun("FR_spReportUser_Save", "@RptListID", RptListID, "@ParaID", R("ParaID"), "@ParaText", R("ParaText"), "@ParaValue", R("ParaValue")) Then Exit Sub
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
