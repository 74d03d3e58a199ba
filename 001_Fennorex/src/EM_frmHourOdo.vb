''' <summary>
''' Shows records for a chosen branch and date in a grid and lets the user edit them, import rows
''' from Excel and save. Load sets the date to today and prepares the branch combo and grid layout.
''' Shown, the data button, Edit and Undo reload the data through DataLoad, and all but Undo first
''' check the branch. DataLoad passes the branch, menu ID and date to the shared List object and
''' binds both the grid and the action bar to its ListBind. The iStatus value then controls which
''' inputs are enabled.
''' </summary>
Public Class EM_frmHourOdo
    Private List As New EM_clsHourOdo
    Private Sub IniCombo()
        Dim cls As New AD_cbBranch
        With cls
            .Combo = cmbBranchID
            .MenuID = MenuAllow.ParaFR.MenuID
            .Allow = 2
            .DataLoad()
        End With
        cmbBranchID.Text = Jx_Common.Jx_BranchID
    End Sub
    Private Sub IniGrid()
        dgcList.Dock = DockStyle.Fill
        With dgvList
            .GridID = MenuAllow.ParaFR.MenuID
            .ViewCaption = Me.Text
            .LayoutLoad()
        End With
    End Sub
    Private Function BefData() As Boolean
        Jx_Common.Jx_ErrorPro.Clear()
        Dim bRes = True
        ' A validation error on the branch combo makes this return False, so callers skip loading.
        If Jx_Funs.Jx_ErrorValidate(cmbBranchID, "") Then bRes = False

        Return bRes
    End Function
    Private Sub DataLoad()
        List.BranchID = cmbBranchID.Text
        List.MenuID = MenuAllow.ParaFR.MenuID
        List.DateOdo = cldDateOdo.DateTime
        List.ListLoad()
        dgcList.DataSource = List.ListBind
        Jx_ActionBar1.DataSource = List.ListBind
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cldDateOdo.DateTime = Today
        IniCombo()
        IniGrid()
    End Sub
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not BefData() Then Exit Sub
        DataLoad()
    End Sub

    Private Sub dgvList_DataSourceChanged(sender As Object, e As EventArgs) Handles dgvList.DataSourceChanged
        If IsLoading Then Exit Sub
        ' Sets 1 when rows exist and 0 when none do, and skips this while IsLoading is set.
        iStatus = IIf(List.ListCount > 0, 1, 0)
    End Sub
    Private Sub btnData_Click(sender As Object, e As EventArgs) Handles btnData.Click
        If Not BefData() Then Exit Sub
        DataLoad()
    End Sub
    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim oFrm As New Jx_ExcelImport
        With oFrm
            .ExcelHash = "EM007"
            .Sheets = New List(Of String) From {"EM_tmpHourOdo"}
            If .ShowDialog = DialogResult.OK Then
                ' IsLoading keeps any DataSourceChanged raised by the import from resetting
                ' iStatus away from edit mode.
                IsLoading = True
                List.ListExcel()
                IsLoading = False
            End If
        End With
    End Sub

    Private Sub Jx_ActionBar1_ClickEdit(Sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickEdit
        If Not BefData() Then Exit Sub
        DataLoad()
        ' Set after DataLoad so it overwrites the 0 or 1 the DataSourceChanged handler may assign
        ' during the reload.
        iStatus = 3
    End Sub
    Private Sub Jx_ActionBar1_StatusChanged(Sender As Object, e As EventArgs) Handles Jx_ActionBar1.StatusChanged
        ' At 0 or 1 the filter, date, branch and data button are usable. At 3 (edit) they are
        ' locked and import is enabled.
        dgvList.ActiveFilterEnabled = iStatus <= 1
        cldDateOdo.Enabled = iStatus <= 1
        cmbBranchID.Enabled = iStatus <= 1
        btnData.Enabled = iStatus <= 1
        btnImport.Enabled = iStatus >= 2
    End Sub
    Private Sub Jx_ActionBar1_ClickSave(Sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickSave
        With List
            ' Reloads only after a successful save, so a failed save keeps the user's edits on
            ' screen.
            If .ListSave = True Then DataLoad()
        End With
    End Sub
    Private Sub Jx_ActionBar1_ClickUndo(Sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickUndo
        ' Undo discards edits by reloading from List.
        DataLoad()
    End Sub

End Class
