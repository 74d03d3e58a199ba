''' <summary>The HR month-end flow, its period and lock dialogs and its steps.</summary>
Public Class HMTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes every lock, so a period locked in one test cannot leave the next test's steps
        ' disabled.
        Execute("DELETE FROM HM_tblLock")
    End Sub

    Private Shared Function Steps(F As HM_frmEndingFlow) As Boolean()
        ' Enabled states of six step buttons in a fixed order. The tests use this to check that
        ' all are off or all are on.
        Return {F.btnFlow01, F.btnFlow02, F.btnFlow05, F.btnFlow072, F.btnFlow10, F.btnFlow11}.Select(Function(b) b.Enabled).ToArray
    End Function
    Private Shared Sub PeriodPick(F As HM_frmEndingFlow, ok As Boolean)
        ' Fills period 202611 and branch CN01, then confirms or cancels. The handler is set before
        ' btnFlow00 opens the dialog.
        OnDialog(Of HM_frmEndingFlow00)(Sub(D)
                                            D.cmbPeriodID.Text = "202611"
                                            D.cmbBranchID.Text = "CN01"
                                            If ok Then D.btnOK.PerformClick() Else D.btnCancel.PerformClick()
                                        End Sub)
        F.btnFlow00.PerformClick()
    End Sub
    ''' <summary>Runs a step's form: Thực hiện, then Đóng; returns its message.</summary>
    Private Shared Function StepRun(button As Jx_Button) As String
        ' msg is set inside the handler, which runs during the button click, so it holds the label
        ' text by the time it is returned.
        Dim msg As String = ""
        OnDialog(Of HM_frmStepRun)(Sub(S)
                                       S.btnRun.PerformClick()
                                       msg = S.lblMsg.Text
                                       S.btnClose.PerformClick()
                                   End Sub)
        button.PerformClick()
        Return msg
    End Function
    Private Shared Function Logs() As Long
        Return CLng(Scalar("SELECT count(*) FROM AD_tblLogs WHERE MenuID = 'HMEF' AND Notes = 'Run'"))
    End Function

    <Fact>
    Public Sub PeriodDialogRefusesAnUnknownPeriodAndABranchNotAllowed()
        SignIn()
        Dim F = CType(MenuOpen(MainShow(), "HMEF"), HM_frmEndingFlow)
        Dim Refused As New List(Of String)
        ' One dialog tests two refusals. An unknown period puts an error on the period box, and a
        ' disallowed branch puts one on the branch box. Each error is read right after OK, and
        ' Cancel then leaves every step disabled.
        OnDialog(Of HM_frmEndingFlow00)(Sub(D)
                                            D.cmbPeriodID.Text = "209912"
                                            D.cmbBranchID.Text = "CN01"
                                            D.btnOK.PerformClick()
                                            Refused.Add(Jx_ErrorPro.GetError(D.cmbPeriodID))
                                            D.cmbPeriodID.Text = "202611"
                                            D.cmbBranchID.Text = "CN03"
                                            D.btnOK.PerformClick()
                                            Refused.Add(Jx_ErrorPro.GetError(D.cmbBranchID))
                                            D.btnCancel.PerformClick()
                                        End Sub)
        F.btnFlow00.PerformClick()
        Assert.Equal({"Không có kỳ này.", "Anh/Chị không được dùng chi nhánh này."}, Refused)
        Assert.All(Steps(F), Sub(x) Assert.False(x))
    End Sub

    <Fact>
    Public Sub PeriodThenStepsWithRightsLogsAndLock()
        SignIn()
        Jx_Svr.Svr.IsShowEx = False
        Dim F = CType(MenuOpen(MainShow(), "HMEF"), HM_frmEndingFlow)
        Assert.True(F.btnFlow00.Enabled)
        Assert.All(Steps(F), Sub(x) Assert.False(x))
        ' Cancel keeps every step disabled. Only a confirmed period enables all six.
        PeriodPick(F, False)
        Assert.All(Steps(F), Sub(x) Assert.False(x))
        PeriodPick(F, True)
        Assert.All(Steps(F), Sub(x) Assert.True(x))

        ' Step 1's items: the menu maps them to screens this program does not hold.
        Dim msg = MsgAnswer()
        ' The message is captured with MsgAnswer before the click and must name HTCK.
        CType(F.btnFlow01.MenuStrip.Items(1), ToolStripMenuItem).PerformClick()
        Assert.Contains("HTCK", msg())

        ' A refused step writes no log.
        Dim before = Logs()
        msg = MsgAnswer()
        ' btnFlow072 is refused for this login, and the refusal must leave the log count
        ' unchanged.
        F.btnFlow072.PerformClick()
        Assert.Contains("không có quyền", msg())
        Assert.Equal(before, Logs())

        ' A step that runs logs and records its run.
        Dim runs = CLng(Scalar("SELECT count(*) FROM HM_tblFlowRun WHERE StepID = 'HTM' AND PeriodID = '202611' AND BranchID = 'CN01'"))
        Assert.Equal("Đã thực hiện xong.", StepRun(F.btnFlow02))
        Assert.Equal(before + 1, Logs())
        Assert.Equal(runs + 1, CLng(Scalar("SELECT count(*) FROM HM_tblFlowRun WHERE StepID = 'HTM' AND PeriodID = '202611' AND BranchID = 'CN01'")))

        ' The lock takes the flow back to level 0; a step on the locked period does not run.
        OnDialog(Of HM_frmEndingFlow11)(Sub(L) L.btnOK.PerformClick())
        F.btnFlow11.PerformClick()
        Assert.All(Steps(F), Sub(x) Assert.False(x))
        PeriodPick(F, True)
        Assert.Equal("Thực hiện không thành công.", StepRun(F.btnFlow03))
    End Sub
End Class
