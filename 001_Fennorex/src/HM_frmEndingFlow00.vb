''' <summary>
''' Chọn kỳ tính lương (ngày đầu, cuối theo kỳ) và chi nhánh cho quy trình tính lương.
''' </summary>
Public Class HM_frmEndingFlow00
    Inherits Jx_Form
    ''' <summary>
    ''' Lets the user choose a payroll period and a branch, and returns them in PeriodID, BranchID,
    ''' Date1 and Date2 when the dialog closes with OK. Load fills the period combo from
    ''' AD_spPeriod_Load and the branch combo through AD_cbBranch with view rights on
    ''' MenuAllow.ParaFR.MenuID. It then preselects the caller's PeriodID, or the period of Date2
    ''' when PeriodID is empty. The periods table is kept for the life of the form, so the date
    ''' label and OK can look up Date1 and Date2 without another query.
    ''' </summary>
    Public Property Date1 As Date
    Public Property Date2 As Date
    Public Property PeriodID As String = ""
    Public Property BranchID As String = ""
    Private Property Periods As DataTable
    Friend WithEvents cmbPeriodID As New Jx_Combo With {.Location = New Point(110, 12), .Width = 150}
    Friend WithEvents cmbBranchID As New Jx_Combo With {.Location = New Point(110, 70), .Width = 150}
    Friend WithEvents lblDates As New Jx_Label With {.Location = New Point(110, 44), .AutoSize = True}
    Friend WithEvents btnOK As New Jx_Button With {.Text = "Đồng ý", .Location = New Point(110, 110)}
    Friend WithEvents btnCancel As New Jx_Button With {.Text = "Bỏ qua", .Location = New Point(195, 110)}

    Public Sub New()
        Text = "Kỳ tính lương"
        ClientSize = New Size(290, 150)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({New Jx_Label With {.Text = "Kỳ lương", .Location = New Point(12, 15)},
                           New Jx_Label With {.Text = "Từ ngày - đến ngày", .Location = New Point(12, 44)},
                           New Jx_Label With {.Text = "Chi nhánh", .Location = New Point(12, 73)},
                           cmbPeriodID, lblDates, cmbBranchID, btnOK, btnCancel})
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spPeriod_Load"
            .SqlParaClear()
            Periods = .ReturnDataTable()
        End With
        For Each R As DataRow In Periods.Rows
            cmbPeriodID.Properties.Items.Add(R("PeriodID"))
        Next
        Dim cls As New AD_cbBranch With {.Combo = cmbBranchID, .MenuID = MenuAllow.ParaFR.MenuID, .Allow = 1}
        cls.DataLoad()
        ' Setting Text raises TextChanged, which fills the date label, so Periods must already be
        ' loaded before this line runs.
        cmbPeriodID.Text = If(PeriodID.Equals(""), Jx_GetPeriodID(Date2), PeriodID)
        cmbBranchID.Text = BranchID
    End Sub
    Private Sub cmbPeriodID_TextChanged(sender As Object, e As EventArgs) Handles cmbPeriodID.TextChanged
        lblDates.Text = ""
        For Each R As DataRow In Periods.Rows
            If Not R("PeriodID").Equals(cmbPeriodID.Text) Then Continue For
            ' Only the matching period writes the label. A typed code that is not in the list
            ' leaves the label empty.
            lblDates.Text = $"{CDate(R("Date1")).ToShortDateString} - {CDate(R("Date2")).ToShortDateString}"
        Next
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Jx_ErrorPro.Clear()
        If Jx_ErrorValidate(cmbPeriodID, "") OrElse Jx_ErrorValidate(cmbBranchID, "") Then Exit Sub
        ' Single quotes are doubled so a typed value cannot break the Select filter. For example,
        ' O'1 becomes PeriodID = 'O''1'.
        Dim rows = Periods.Select($"PeriodID = '{cmbPeriodID.Text.Replace("'", "''")}'")
        If rows.Length = 0 Then
            Jx_ErrorMsgSet(cmbPeriodID, "Không có kỳ này.")
            Exit Sub
        End If
        ' Branch text typed by hand must be one of the branches loaded for this login.
        If Not cmbBranchID.Properties.Items.Contains(cmbBranchID.Text) Then
            Jx_ErrorMsgSet(cmbBranchID, "Anh/Chị không được dùng chi nhánh này.")
            Exit Sub
        End If
        PeriodID = cmbPeriodID.Text
        Date1 = rows(0)("Date1")
        Date2 = rows(0)("Date2")
        BranchID = cmbBranchID.Text
        DialogResult = DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
