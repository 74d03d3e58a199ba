''' <summary>
''' Ký chứng từ MenuAllow.ParaFR.MRowID: chọn người ký của mẫu, Ký ghi chữ ký của người đăng nhập (in cạnh người
''' ký khi mẫu IsSignature) và trả về OK.
''' </summary>
Public Class FR_frmFastReportSigned
    Inherits Jx_Form
    Public Property ReportFR As FastReport.Report
    Private ReadOnly dgcList As New Jx_GridControl With {.Name = "dgcList", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private WithEvents btnSign As New Jx_Button With {.Name = "btnSign", .Text = "Ký", .Dock = DockStyle.Bottom}

    Public Sub New()
        Size = New Size(600, 300)
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({dgcList, btnSign})
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = $"Ký chứng từ {MenuAllow.ParaFR.MRowID}: {ReportFR?.GetParameterValue("RptTitle")}"
        dgcList.DataSource = FR_clsFastPrint.SqlTable("FR_spReportSign_Load", "@RptRowID", MenuAllow.ParaFR.RptRowID, "@MRowID", MenuAllow.ParaFR.MRowID)
    End Sub
    Private Sub btnSign_Click(sender As Object, e As EventArgs) Handles btnSign.Click
        If dgcList.CurrentRow Is Nothing Then Exit Sub
        Dim R As DataRowView = dgcList.CurrentRow.DataBoundItem
        With MenuAllow.ParaFR
            If FR_clsFastPrint.SqlRun("FR_spReportSigned_Save", "@RptRowID", .RptRowID, "@MRowID", .MRowID, "@OrdNo", R("OrdNo"), "@LoginID", Jx_LoginID) Then DialogResult = DialogResult.OK
        End With
    End Sub
End Class
