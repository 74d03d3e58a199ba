''' <summary>Average-cost run (IM_frmViewAvg), inventory setup (IM_clsSetup), object lookup (slkTemp).</summary>
Public Class IMViewAvgTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the PXTEST voucher header added by IssueBeyondStockStopsTheRun, then restores
        ' settings.
        Execute("DELETE FROM IM_tblVoucher WHERE VoucherID = 'PXTEST'")
        SettingsRestore()
    End Sub

    Private Shared Function Cost(voucherID As String, itemID As String) As Decimal
        Return CDec(Scalar("SELECT UnitCost FROM IM_tblVoucherLine WHERE VoucherID = @p0 AND ItemID = @p1", voucherID, itemID))
    End Function

    ''' <summary>The screen of menu IMVA with the login's rights, shown.</summary>
    Private Shared Function ViewAvgShow() As IM_frmViewAvg
        ' Uses the same order as the preview helper: set the menu on ParaFR, call AllowLoad, give
        ' the allowances to the screen, show it, then run one DoEvents pass.
        Dim MA As New Jx_MenuAllow
        MA.ParaFR.MenuID = "IMVA"
        MA.AllowLoad()
        ViewAvgShow = New IM_frmViewAvg With {.MenuAllow = MA}
        ViewAvgShow.Show()
        Application.DoEvents()
    End Function
    ''' <summary>Runs the screen for branch as a user does; returns its message.</summary>
    Private Shared Function RunAs(branch As String) As String
        SignIn()
        ' Zeroes costs on the three vouchers and unposts November. Every run then starts alike,
        ' and the II voucher's cost starts at 0 for the passes to refine.
        Execute("UPDATE IM_tblVoucherLine SET UnitCost = 0, Amount = 0 WHERE VoucherID IN ('II0001', 'PX0001', 'PX0002')")
        Execute("UPDATE IM_tblVoucher SET IsPosted = false WHERE VoucherDate >= '2026-11-01'")
        Using F = ViewAvgShow()
            F.Jx_PeriodDate1.Date1 = New Date(2026, 11, 1)
            F.Jx_PeriodDate1.Date2 = New Date(2026, 11, 30)
            F.Jx_Branch1.IsCheck = True
            ' With IsCheck on, the branch text selects the branch. RunAllBranches passes an empty
            ' text.
            F.Jx_Branch1.Text = branch
            Dim btn = F.Jx_ActionBar1.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control)).OfType(Of Button).First(Function(b) b.Text = "Thực hiện")
            btn.PerformClick()
            ' CanClose is false right after the click. The loop pumps messages every 10 ms for up
            ' to 60 seconds until it turns true, and only then is the message read.
            Assert.False(F.CanClose)
            Dim until = Now.AddSeconds(60)
            Do While Not F.CanClose AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Assert.True(F.CanClose)
            Return F.Jx_ActionBar1.Msg
        End Using
    End Function

    <Fact>
    Public Sub RunOneBranchSetsItsCosts()
        Assert.StartsWith("Tính giá thành công", RunAs("CN01"))
        ' VT01: 100 x 10000 opening, 100 x 12000 and 50 II in Nov; three passes bring II in.
        Assert.Equal(10912D, Cost("PX0001", "VT01"))
        Assert.Equal(10912D, Cost("II0001", "VT01"))
        Assert.Equal(50000D, Cost("PX0001", "VT02"))
        ' The CN01 run leaves PX0002 uncosted and unposted, while the all-branch run gives it
        ' 12500.
        Assert.Equal(0D, Cost("PX0002", "VT01"))
        Assert.True(CBool(Scalar("SELECT IsPosted FROM IM_tblVoucher WHERE VoucherID = 'PX0001'")))
        Assert.False(CBool(Scalar("SELECT IsPosted FROM IM_tblVoucher WHERE VoucherID = 'PX0002'")))
    End Sub

    <Fact>
    Public Sub RunAllBranches()
        Assert.StartsWith("Tính giá thành công", RunAs(""))
        Assert.Equal(10912D, Cost("PX0001", "VT01"))
        Assert.Equal(12500D, Cost("PX0002", "VT01"))
    End Sub

    <Fact>
    Public Sub PeriodBoxFollowsTheDatesAndAnyChoiceSetsThem()
        SignIn()
        Using F = ViewAvgShow()
            Dim P = F.Jx_PeriodDate1
            Assert.Equal(Jx_CurrentDate.ToString("yyyyMM"), P.PeriodID)
            ' A choice made with the keyboard moves the selected index only.
            P.Controls(0).Controls.OfType(Of Jx_Combo).Single.SelectedIndex -= 1
            Dim Month = New Date(Jx_CurrentDate.Year, Jx_CurrentDate.Month, 1).AddMonths(-1)
            Assert.Equal(Month, P.Date1)
            Assert.Equal(Month.AddMonths(1).AddDays(-1), P.Date2)
        End Using
    End Sub

    <Fact>
    Public Sub IssueBeyondStockStopsTheRun()
        SignIn()
        ' An issue of 500 units of VT01 in CN02 on 28 November must make the run report an error.
        ' PX0002 stays unposted.
        Execute("INSERT INTO IM_tblVoucher VALUES ('PXTEST', 'CN02', '2026-11-28', 'PX', false)")
        Execute("INSERT INTO IM_tblVoucherLine VALUES ('PXTEST', 'VT01', 500, 0, 0)")
        Assert.Equal("Tính giá gặp lỗi", RunAs("CN02"))
        Assert.False(CBool(Scalar("SELECT IsPosted FROM IM_tblVoucher WHERE VoucherID = 'PX0002'")))
    End Sub
End Class

Public Class IMSetupTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        SettingsRestore()
    End Sub

    <Fact>
    Public Sub SetupLoadAndSave()
        ' The test expects IsHideCost for user1. old is read before any change, and the Finally
        ' signs in again before saving it back. LoginID must record the saving user.
        SignIn("user1")
        Dim S As New IM_clsSetup
        S.Data_Get()
        Assert.True(S.IsHideCost)
        Dim old As New IM_clsSetup
        old.Data_Get()
        Try
            S.IsTime = True : S.IsUsedScale = True : S.InvQtyMngBy = 2
            Assert.True(S.Data_Save())
            Dim X As New IM_clsSetup
            X.Data_Get()
            Assert.True(X.IsTime)
            Assert.True(X.IsUsedScale)
            Assert.Equal(CByte(2), X.InvQtyMngBy)
            Assert.Equal("user1", Scalar("SELECT LoginID FROM IM_tblSetup"))
        Finally
            SignIn()
            old.Data_Save()
        End Try
    End Sub
End Class

Public Class IMLookupTests
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Jx_SetupAD.IsCached = True
        SettingsRestore()
    End Sub

    <Fact>
    Public Sub LoadsOnceWhenCached()
        SignIn()
        ' Clearing the shared table makes the first slkTemp load it. With caching on, the next
        ' instance must keep the same table; with IsCached off, a new one must replace it. Dispose
        ' turns caching back on.
        Jx_dtObject = Nothing
        Dim A As New slkTemp, dt = Jx_dtObject
        Assert.Equal({"KH01", "KH02"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ObjectID"))))
        A = New slkTemp
        Assert.Same(dt, Jx_dtObject)
        Jx_SetupAD.IsCached = False
        A = New slkTemp
        Assert.NotSame(dt, Jx_dtObject)
    End Sub

    <Fact>
    Public Sub BindsAndRefreshesOnce()
        SignIn()
        Dim X As New Jx_SearchX With {.BindingContext = New BindingContext}
        ' Binding a SearchX to the table must list both objects. Selecting index 1 must give KH02
        ' as the value.
        Dim L1 As New slkTemp With {.SearchX = X}
        L1.DataSet(Jx_dtObject)
        Assert.Equal(2, X.Items.Count)
        X.SelectedIndex = 1
        Assert.Equal("KH02", X.SelectedValue)

        Dim S As New Jx_Search With {.BindingContext = New BindingContext}
        Dim L2 As New slkTemp With {.Search = S}
        L2.DataSet(Jx_dtObject)
        Dim before = Jx_dtObject
        ' F5 asks for a reload; the menu item asks again: only the first reloads.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(S, {New KeyEventArgs(Keys.F5)})
        Dim after = Jx_dtObject
        Assert.NotSame(before, after)
        Assert.Same(after, S.DataSource)
        Assert.True(S.IsRefresh)
        S.ContextMenuStrip.Items("mnuData").PerformClick()
        Assert.Same(after, Jx_dtObject)
    End Sub
End Class
