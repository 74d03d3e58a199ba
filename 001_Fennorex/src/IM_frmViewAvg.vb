' This dialog recalculates inventory average cost over a chosen date range for one branch, for
' every allowed branch, or with no branch filter. ClickRun validates the input, copies the options
' and period into the shared MenuAllow.ParaFR, locks the form and starts a BackgroundWorker.
' DoWork marshals through CallRun back to the UI thread, which shows a wait form and calls
' RunWorker. For each branch, Run calls three stored procedures in order (delete, average repeated
' nudTimes times, post), and all three read their arguments from MenuAllow.ParaFR. IsRunned is
' left holding the result of the last branch run.
Imports DevExpress.XtraEditors.Controls

Public Class IM_frmViewAvg
    Inherits Jx_Form
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Property BranchID As String
    Public Property Date1 As Date
    Public Property Date2 As Date
    Public Property IsBranch As Boolean
    Public Property IsLotAvg As Boolean
    Public Property IsSetII As Boolean = True ' True: áp giá cho PN (II)
    ''' <summary>
    ''' Zero only empties the averaging loop in Run; RunDel and RunPost still run.
    ''' </summary>
    Public Property AvgCount As Byte = 3 ' nếu = 0; không tính lại giá
    Public Property IsFlow As Boolean
    Public Property IsRunned As Boolean
    Private Property TimeStart As Date
    ''' <summary>
    ''' Created once per form; its handlers are attached in Me_Load.
    ''' </summary>
    Private Property bgrWorker As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Blocks closing and further clicks while a run is active; RunWorkerEnd unlocks the form
    ''' again.
    ''' </summary>
    Private Sub Locked(ByVal IsLocked As Boolean)
        CanClose = Not IsLocked
        tabOption.Enabled = Not IsLocked
        Jx_ActionBar1.Enabled = Not IsLocked
    End Sub
    ''' <summary>
    ''' Switches to page1 so error marks are visible, then stops at the first failing check. The
    ''' branch is checked only when its box is ticked and the role is below 7. Jx_DateValidate
    ''' returns True when the date is invalid.
    ''' </summary>
    Private Function BefRun() As Boolean
        Jx_ErrorPro.Clear()
        BefRun = True
        tabOption.SelectedTabPage = page1
        If Jx_Branch1.IsCheck AndAlso Jx_LoginRoles < 7 Then
            If Jx_Branch1.IsErrorValidate("") Then
                BefRun = False
                Exit Function
            End If
        End If
        If Jx_DateValidate(Jx_PeriodDate1.cldDate1, 1) Then
            BefRun = False
            Exit Function
        End If
        If Jx_DateValidate(Jx_PeriodDate1.cldDate2, 1) Then
            BefRun = False
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Branches the login may use for this menu; RunWorker reads each row's BranchID column.
    ''' </summary>
    Private Function BList() As DataTable
        With Jx_Svr
            .SqlParaClear()
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spBranchAllow_Load"
            .SqlParaAdd("@Where", "")
            .SqlParaAdd("@MenuID", MenuAllow.ParaFR.MenuID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            .SqlParaAdd("@UserRoles", Jx_LoginRoles)
            .SqlParaAdd("@Allow", 1)
            BList = .ReturnDataTable()
        End With
    End Function
#Region "Run cho các Mã định danh"
    ''' <summary>
    ''' An unticked branch box gives one run with an empty id, and a blank or "%" branch gives one
    ''' run per allowed branch. Run's result is ignored, so a failure on one branch does not stop
    ''' the later ones.
    ''' </summary>
    Private Sub RunWorker()
        Dim dt As DataTable, R As DataRow
        If Jx_Branch1.IsCheck = False Then
            Run("")
        ElseIf {"", "%"}.Contains(Jx_Branch1.Text) Then
            dt = BList()
            For Each R In dt.Rows
                Run(R("BranchID"))
            Next
        Else
            Run(Jx_Branch1.Text)
        End If
    End Sub
    Private Function Run(ByVal id As String) As Boolean
        Dim i As Integer, times As Integer
        Run = True
        ' This overwrites the value ClickRun stored, so after an all-branch loop it holds the last
        ' branch processed.
        MenuAllow.ParaFR.BranchID = id
        If RunDel() = False Then
            Jx_ActionBar1.Msg = "Xóa phiếu cân/vét kho gặp lỗi."
            Run = False
            GoTo CheckOut
        End If
        ' With a value of 3, RunAvg runs three times, and the first pass that fails ends this
        ' branch.
        times = nudTimes.Value
        For i = 1 To times
            ' The whole run executes on the UI thread via CallRun, so pending messages are pumped
            ' between passes.
            Application.DoEvents()
            If RunAvg() = False Then
                Jx_ActionBar1.Msg = "Tính giá gặp lỗi"
                Run = False
                GoTo CheckOut
            End If
        Next
        If RunPost() = False Then
            Jx_ActionBar1.Msg = "Post sổ gặp lỗi."
            Run = False
            GoTo CheckOut
        End If
        ' TimeStart is set once per worker start, so with several branches this is cumulative; 150
        ' seconds shows as "150s ( 2.50m)".
        Dim TimeSR As Integer = DateDiff(DateInterval.Second, TimeStart, Now)
        Jx_ActionBar1.Msg = String.Format("Tính giá thành công:  {0}s ( {1}m)", TimeSR, (TimeSR / 60).ToString("N2"))
' Both success and every failure path arrive here.
CheckOut:
        Application.DoEvents()
        IsRunned = Run
    End Function
    ''' <summary>
    ''' Any exception is swallowed and leaves ok False, which Run reports as a failed delete step.
    ''' </summary>
    Private Function RunDel() As Boolean
        Dim ok As Boolean
        Try
            With Jx_Svr
                .Svr.IsShowEx = False
                .SqlCmdType = CommandType.StoredProcedure
                .SqlText = "IM_spViewAvg_Del"
                .SqlParaClear()
                .SqlParaAdd("@BranchID", MenuAllow.ParaFR.BranchID)
                .SqlParaAdd("@Period1ID", MenuAllow.ParaFR.Period1ID)
                .SqlParaAdd("@Period2ID", MenuAllow.ParaFR.Period2ID)
                .SqlParaAdd("@Date1", MenuAllow.ParaFR.Date1)
                .SqlParaAdd("@Date2", MenuAllow.ParaFR.Date2)
                .SqlParaAdd("@IsCalcAvg", 1)
                .SqlParaAdd("@MenuID", MenuAllow.ParaFR.MenuID)
                .SqlParaAdd("@LoginID", Jx_LoginID)
                ok = .ExecNonTrans()
            End With
        Catch ex As Exception
        End Try
        Return ok
    End Function
    ''' <summary>
    ''' Passes the lot-average and set-II flags that ClickRun copied from the checkboxes; exceptions
    ''' become a False result.
    ''' </summary>
    Private Function RunAvg() As Boolean
        Dim ok As Boolean
        Try
            With Jx_Svr
                .Svr.IsShowEx = False
                .SqlCmdType = CommandType.StoredProcedure
                .SqlText = "IM_spViewAvg_Run"
                .SqlParaClear()
                .SqlParaAdd("@BranchID", MenuAllow.ParaFR.BranchID)
                .SqlParaAdd("@Period1ID", MenuAllow.ParaFR.Period1ID)
                .SqlParaAdd("@Period2ID", MenuAllow.ParaFR.Period2ID)
                .SqlParaAdd("@Date1", MenuAllow.ParaFR.Date1)
                .SqlParaAdd("@Date2", MenuAllow.ParaFR.Date2)
                .SqlParaAdd("@IsLotAvg", IsLotAvg)
                .SqlParaAdd("@IsSetII", IsSetII)
                .SqlParaAdd("@MenuID", MenuAllow.ParaFR.MenuID)
                .SqlParaAdd("@UserRoles", Jx_LoginRoles)
                .SqlParaAdd("@LoginID", Jx_LoginID)
                ok = .ExecNonTrans()
            End With
        Catch ex As Exception
        End Try
        Return ok
    End Function
    ''' <summary>
    ''' Posts using only the branch and dates, not the period ids.
    ''' </summary>
    Private Function RunPost() As Boolean
        Dim ok As Boolean
        Try
            With Jx_Svr
                .Svr.IsShowEx = False
                .SqlCmdType = CommandType.StoredProcedure
                .SqlText = "IM_spViewAvg_Post"
                .SqlParaClear()
                .SqlParaAdd("@BranchID", MenuAllow.ParaFR.BranchID)
                .SqlParaAdd("@Date1", MenuAllow.ParaFR.Date1)
                .SqlParaAdd("@Date2", MenuAllow.ParaFR.Date2)
                .SqlParaAdd("@LoginID", Jx_LoginID)
                ok = .ExecNonTrans()
            End With
        Catch ex As Exception
        End Try
        Return ok
    End Function
#End Region
#Region "Me Events"
    ''' <summary>
    ''' Properties set by the caller before the form is shown seed the controls here.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        nudTimes.Value = AvgCount
        chkIsLotAvg.Checked = IsLotAvg
        chkIsSetII.Checked = IsSetII
        IsRunned = False
        AddHandler bgrWorker.DoWork, AddressOf RunWorkerStart
        AddHandler bgrWorker.RunWorkerCompleted, AddressOf RunWorkerEnd
    End Sub
    ''' <summary>
    ''' In flow mode the caller's dates and branch are used and the period id is derived from Date2.
    ''' Otherwise the dates come from the current date and the branch picker is configured and
    ''' enabled only when branch setup is on.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If IsFlow Then
            With Jx_PeriodDate1
                .Range = 1
                .DataLoad()
                .Date1 = Date1
                .Date2 = Date2
                .PeriodID = Jx_GetPeriodID(.Date2)
            End With
            With Jx_Branch1
                .Text = BranchID
                .IsCheck = IsBranch
            End With
        Else
            With Jx_PeriodDate1
                .Range = 1
                .DataLoad()
                .Date1 = SV.Libs.Jx_Date1(Jx_CurrentDate)
                .Date2 = SV.Libs.Jx_Date2(Jx_CurrentDate)
                .Enabled = True
            End With
            With Jx_Branch1
                .Listed.SessionID = MenuAllow.ParaFR.SessionID
                .Listed.MenuID = MenuAllow.ParaFR.MenuID
                .Listed.IsFindWhenOpen = True
                .Listed.IsMultiSelect = False
                .Listed.ListID = "ADB"
                .Listed.FindID = "ADB"
                .Listed.ColID = "BranchID"
                .Listed.ColText = "BranchText"
                .Listed.Except = "(IsClosed = 0)"
                .AllowEdit = TextEditStyles.DisableTextEditor
                If Jx_SetupAD.IsBranch Then
                    .Text = Jx_BranchID
                    .IsCheck = True
                    .Enabled = True
                Else
                    .Text = Jx_BranchID
                    .IsCheck = False
                    .Enabled = False
                End If
            End With

            chkIsLotAvg.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Writes the options back so the caller can read them after the dialog closes.
    ''' </summary>
    Private Sub Me_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        IsLotAvg = chkIsLotAvg.Checked
        IsSetII = chkIsSetII.Checked
        AvgCount = nudTimes.Value
    End Sub
#End Region
    ''' <summary>
    ''' Parameters go into MenuAllow.ParaFR before the worker starts because every stored procedure
    ''' call reads them from there.
    ''' </summary>
    Private Sub ClickRun(sender As Object, e As EventArgs) Handles Jx_ActionBar1.ClickAdd
        If BefRun() = False Then Exit Sub
        IsLotAvg = chkIsLotAvg.Checked
        IsSetII = chkIsSetII.Checked
        AvgCount = nudTimes.Value
        With MenuAllow.ParaFR
            .BranchID = Jx_Branch1.Text
            .IsBranch = Jx_Branch1.IsCheck
            .Period1ID = Jx_PeriodDate1.Period1ID
            .Period2ID = Jx_PeriodDate1.Period2ID
            .Date1 = Jx_PeriodDate1.Date1
            .Date2 = Jx_PeriodDate1.Date2
        End With
        Locked(True)
        ' RunWorkerAsync throws if the worker is still busy; Locked(True) disables the action bar,
        ' which keeps a second click from reaching this.
        bgrWorker.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread; CallRun hands the work to the UI thread.
    ''' </summary>
    Private Sub RunWorkerStart(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        TimeStart = Now
        CallRun()
    End Sub
    ''' <summary>
    ''' Raised once DoWork returns, which happens after the invoked run has finished.
    ''' </summary>
    Private Sub RunWorkerEnd(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Locked(False)
    End Sub
    Delegate Sub CallBack()
    Private Sub CallRun()
        ' On the worker thread, Invoke calls CallRun again on the UI thread and waits until
        ' RunWorker has completed.
        If Me.InvokeRequired Then
            Dim CB As New CallBack(AddressOf CallRun)
            If CB Is Nothing Then Exit Sub
            Me.Invoke(CB)
        Else
            Jx_WaitFormShow()
            RunWorker()
            Jx_WaitFormClose()
        End If
    End Sub

End Class
