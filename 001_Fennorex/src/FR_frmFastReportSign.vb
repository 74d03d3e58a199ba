''' <summary>
''' Người ký in cuối mẫu MenuAllow.ParaFR.RptRowID (chức danh, họ tên, theo thứ tự dòng); Lưu trả về OK.
''' </summary>
Public Class FR_frmFastReportSign
    Inherits Jx_Form
    Public Property ReportFR As FastReport.Report
    Private ListData As DataTable
    Private ReadOnly dgcList As New Jx_GridControl With {.Name = "dgcList", .Dock = DockStyle.Fill, .AllowUserToAddRows = True, .AllowUserToDeleteRows = True}
    Private WithEvents btnSave As New Jx_Button With {.Name = "btnSave", .Text = "Lưu", .Dock = DockStyle.Bottom}

    Public Sub New()
        Size = New Size(600, 300)
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({dgcList, btnSave})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = $"Người ký chứng từ: {ReportFR?.GetParameterValue("RptTitle")}"
        ListData = FR_clsFastPrint.SqlTable("FR_spReportSign_Load", "@RptRowID", MenuAllow.ParaFR.RptRowID, "@MRowID", "")
        ListData.Columns.Remove("Signed")
        dgcList.DataSource = ListData
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        dgcList.EndEdit()
        Dim RptRowID = MenuAllow.ParaFR.RptRowID
        If Not FR_clsFastPrint.SqlRun("FR_spReportSign_Clear", "@RptRowID", RptRowID) Then Exit Sub
        Dim i As Integer = 0
        For Each R As DataRow In ListData.Select("", "", DataViewRowState.CurrentRows)
            ' Dòng trống lưới thêm vào không phải người ký.
            If $"{R("SignTitle")}{R("SignName")}".Trim = "" Then Continue For
            ' Order numbers are recounted over the kept rows only. For example, rows A, blank, B
            ' are saved as 1 and 2.
            i += 1
            If Not FR_clsFastPrint.SqlRun("FR_spReportSign_Save", "@RptRowID", RptRowID, "@OrdNo", i, "@SignTitle", R("SignTitle"), "@SignName", R("SignName")) Then Exit Sub
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
