''' <summary>
''' Runs a period-closing workflow as a row of step buttons that share one set of parameters
''' (branch, period and a date range) held in the form's private properties. Loading locks every
''' step except btnFlow00, and confirming that parameter dialog unlocks the rest through StepLock.
''' Each run step takes a clone of MenuAllow and points it at a fixed menu code. It then checks the
''' run right, records a log entry through the shared Logs object, opens its run dialog with the
''' parameters, and calls StepLock again if the dialog reports a run. The closing step btnFlow11
''' sends the flow back to the locked start state.
''' </summary>
Public Class HM_frmEndingFlow
#Region "[ PROPERTIES ]"
    ''' <summary>
    ''' BranchID, PeriodID, Date1 and Date2 are seeded from Jx_Common in IniForm and replaced only
    ''' when the btnFlow00 dialog returns OK. Every later step reads them from here, so a step
    ''' always runs with the last confirmed values.
    ''' </summary>
    Private Property BranchID As String
    Private Property PeriodID As String
    Private Property Date1 As Date
    Private Property Date2 As Date
    ''' <summary>
    ''' One log object is created per form load and reused by every step. Each step only overwrites
    ''' MenuID before passing it to Jx_MenuMain.AD_Logs, so Notes stays "Run" for all entries.
    ''' </summary>
    Private Property Logs As Jx_Logs
#End Region
#Region "[ PROCEDURE, FUNCTION ]"
    ''' <summary>
    ''' Puts the form into its start state. The lock comes first so no step can be clicked with
    ''' unset parameters; then the defaults are loaded and the btnFlow01 dropdown is filled.
    ''' </summary>
    Private Sub IniForm()
        Logs = New Jx_Logs With {.Notes = "Run"}
        '-----------------------------------------------------------------------------------------------------
        StepLock(0)
        '-----------------------------------------------------------------------------------------------------
        BranchID = Jx_Common.Jx_BranchID
        PeriodID = Jx_Common.Jx_PeriodID
        ' Both bounds come from the same Jx_Common.Jx_CurrentDate, passed through SV.Libs.Jx_Date1
        ' and Jx_Date2 respectively. The user can change them in step 00.
        Date1 = SV.Libs.Jx_Date1(Jx_Common.Jx_CurrentDate)
        Date2 = SV.Libs.Jx_Date2(Jx_Common.Jx_CurrentDate)
        '-----------------------------------------------------------------------------------------------------
        btnFlow01.MenuItemAdd("HMCK", "Thông tin nhân sự", "HMCK", My.Resources.Apply_16x16, False)
        ' Both items are added with the same first argument "HMCK" and differ in the third
        ' argument and the icon. btnFlow01_MenuItemClick reads the clicked item's Tag and Text, so
        ' whatever this call stores there decides which menu is opened.
        btnFlow01.MenuItemAdd("HMCK", "Dữ liệu chấm công", "HTCK", My.Resources.Warni, False)
    End Sub
    ''' <summary>
    ''' Enables buttons by comparing iStep with fixed thresholds. btnFlow00 tests iStep &gt;= 0,
    ''' which holds for every Byte, so it is never disabled; all other buttons test iStep &gt;= 1.
    ''' There are therefore only two states: 0 locks everything but btnFlow00, and any value from 1
    ''' to 255 unlocks all steps. The values 2 to 5 passed by the run steps therefore act the same
    ''' as 1.
    ''' </summary>
    Private Sub StepLock(ByVal iStep As Byte)
        btnFlow00.Enabled = (iStep >= 0)
        btnFlow01.Enabled = (iStep >= 1)
        btnFlow02.Enabled = (iStep >= 1)
        btnFlow03.Enabled = (iStep >= 1)
        btnFlow04.Enabled = (iStep >= 1)
        btnFlow041.Enabled = (iStep >= 1)
        btnFlow05.Enabled = (iStep >= 1)
        btnFlow06.Enabled = (iStep >= 1)
        btnFlow071.Enabled = (iStep >= 1)
        btnFlow072.Enabled = (iStep >= 1)
        btnFlow08.Enabled = (iStep >= 1)
        btnFlow09.Enabled = (iStep >= 1)
        btnFlow10.Enabled = (iStep >= 1)
        btnFlow11.Enabled = (iStep >= 1)
    End Sub
#End Region
#Region "[ EVENTS ]"
    ''' <summary>
    ''' Setup runs on Load, so the properties and the button lock are in place before the form is
    ''' first shown.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call IniForm()
    End Sub
#Region "[ Btn00 - Params - Date1, Date2, PeriodID, BranchID ]"
    Private Sub btnFlow00_Click(sender As Object, e As EventArgs) Handles btnFlow00.Click
        ' The dialog receives the current parameters as its starting values and hands back the
        ' edited ones.
        With New HM_frmEndingFlow00
            .Date1 = Date1
            .Date2 = Date2
            .PeriodID = PeriodID
            .BranchID = BranchID
            ' MenuAllow here is the form's own permission object; the dialog gets the result of
            ' Clone rather than that object.
            .MenuAllow = MenuAllow.Clone
            ' Only an OK result copies the four values back and unlocks the steps. Any other
            ' result leaves both the parameters and the lock state as they were, so cancelling on
            ' first use keeps every step disabled.
            If .ShowDialog = DialogResult.OK Then
                Date1 = .Date1
                Date2 = .Date2
                PeriodID = .PeriodID
                BranchID = .BranchID
                StepLock(1)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn01 - Allow ]"
    ''' <summary>
    ''' Clicking only opens the dropdown built in IniForm; the work happens in
    ''' btnFlow01_MenuItemClick.
    ''' </summary>
    Private Sub btnFlow01_Click(sender As Object, e As EventArgs) Handles btnFlow01.Click
        btnFlow01.MenuItemShow()
    End Sub
    ''' <summary>
    ''' Unlike the run steps, this handler does no permission check, writes no log and never calls
    ''' StepLock, so opening these menus does not change the flow's lock state.
    ''' </summary>
    Private Sub btnFlow01_MenuItemClick(sender As Object, e As EventArgs) Handles btnFlow01.MenuItemClick
        Dim MenuAllowItem As New Jx_MenuAllow
        With MenuAllowItem
            ' sender is typed As Object, so Tag and Text are read late-bound from the clicked menu
            ' item at run time and copied into ParaFR as the menu ID and text passed to
            ' Jx_MenuMain.Jx_MenuMdi.
            .ParaFR.MenuID = sender.Tag
            .ParaFR.MenuText = sender.Text
        End With
        Call Jx_MenuMain.Jx_MenuMdi(MenuAllowItem)
    End Sub
#End Region
#Region "[ Btn02 - Running ]"
    ''' <summary>
    ''' Run step for menu code "HTM". It is the only run step that passes Date1 and Date2 to its
    ''' dialog, and it passes no PeriodID.
    ''' </summary>
    Private Sub btnFlow02_Click(sender As Object, e As EventArgs) Handles btnFlow02.Click
        ' The step's menu code and permission load are applied to this clone, not to MenuAllow,
        ' and the clone is what the run dialog receives as its MenuAllow.
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            ' The log's MenuID was taken from the clone before this assignment, so log entries
            ' carry the menu ID MenuAllow held on entry, not "HTM". Moving the log line below this
            ' assignment would change what is recorded.
            .ParaFR.MenuID = "HTM"
            .AllowLoad()
            ' AllowLoad is called after the menu code is set, so IsRun reflects the right for
            ' "HTM". When it is False, a no-permission message is shown and the handler exits
            ' before AD_Logs, so refused attempts are not logged and no dialog opens.
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HT_frmTimeMacRun()
            .IsFlow = True
            .Date1 = Date1
            .Date2 = Date2
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            ' AD_Logs has already run at this point, so an entry is written even if the user
            ' closes this dialog without running anything.
            .ShowDialog()
            ' IsRunned is read after ShowDialog returns, whatever the dialog result. Only a true
            ' value calls StepLock, and since all steps are already unlocked, this leaves the
            ' buttons as they are.
            If .IsRunned Then
                StepLock(2)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn03 - Running ]"
    ''' <summary>
    ''' Same permission, log and run sequence as btnFlow02_Click with menu code "HTT", but the
    ''' dialog gets PeriodID and BranchID instead of the date range.
    ''' </summary>
    Private Sub btnFlow03_Click(sender As Object, e As EventArgs) Handles btnFlow03.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HTT"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HT_frmTimeSheetRun
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(3)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn04 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HTP" and the period-based parameters.
    ''' </summary>
    Private Sub btnFlow04_Click(sender As Object, e As EventArgs) Handles btnFlow04.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HTP"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HT_frmProdSheetRun
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(4)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn041 - Running ]"
    ''' <summary>
    ''' Runs HS_frmPayment_Adv under menu code "HSP1". On a run it passes the same value 4 as
    ''' btnFlow04, which StepLock treats like any value of 1 or more.
    ''' </summary>
    Private Sub btnFlow041_Click(sender As Object, e As EventArgs) Handles btnFlow041.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HSP1"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HS_frmPayment_Adv()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(4)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn05 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HSEC". From here to btnFlow10, each step passes 5 to StepLock
    ''' on a run.
    ''' </summary>
    Private Sub btnFlow05_Click(sender As Object, e As EventArgs) Handles btnFlow05.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HSEC"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HS_frmExtraCalc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn06 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HSLC", running HS_frmLoanCalc.
    ''' </summary>
    Private Sub btnFlow06_Click(sender As Object, e As EventArgs) Handles btnFlow06.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HSLC"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HS_frmLoanCalc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn071 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HKSC", running HK_frmRatingCalc.
    ''' </summary>
    Private Sub btnFlow071_Click(sender As Object, e As EventArgs) Handles btnFlow071.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HKSC"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HK_frmRatingCalc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn072 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HKB2", running HK_frmBonusBsc.
    ''' </summary>
    Private Sub btnFlow072_Click(sender As Object, e As EventArgs) Handles btnFlow072.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HKB2"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HK_frmBonusBsc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn08 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HISC", running HI_frmInsurCalc.
    ''' </summary>
    Private Sub btnFlow08_Click(sender As Object, e As EventArgs) Handles btnFlow08.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HISC"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HI_frmInsurCalc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn09 - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HITC", running HI_frmPitaxCalc.
    ''' </summary>
    Private Sub btnFlow09_Click(sender As Object, e As EventArgs) Handles btnFlow09.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HITC"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HI_frmPitaxCalc()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn10s - Running ]"
    ''' <summary>
    ''' Same sequence with menu code "HSP2", running HS_frmPayment_Pay with PeriodID and BranchID.
    ''' </summary>
    Private Sub btnFlow10_Click(sender As Object, e As EventArgs) Handles btnFlow10.Click
        Dim MenuAllowRun As Jx_MenuAllow = MenuAllow.Clone
        '-----------------------------------------------------------------------------------------------------
        Logs.MenuID = MenuAllowRun.ParaFR.MenuID
        '-----------------------------------------------------------------------------------------------------
        With MenuAllowRun
            .ParaFR.MenuID = "HSP2"
            .AllowLoad()
            If .IsRun = False Then
                Jx_Funs.Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
                Exit Sub
            End If
        End With
        '-----------------------------------------------------------------------------------------------------
        Call Jx_MenuMain.AD_Logs(Logs)
        '-----------------------------------------------------------------------------------------------------
        With New HS_frmPayment_Pay()
            .IsFlow = True
            .PeriodID = PeriodID
            .BranchID = BranchID
            .MenuAllow = MenuAllowRun
            .ShowDialog()
            If .IsRunned Then
                StepLock(5)
            End If
        End With
    End Sub
#End Region
#Region "[ Btn11 - Run ]"
    ''' <summary>
    ''' Closing step. It performs no permission check and writes no log entry itself, and it passes
    ''' only Date2 and a clone of MenuAllow.
    ''' </summary>
    Private Sub btnFlow11_Click(sender As Object, e As EventArgs) Handles btnFlow11.Click
        With New HM_frmEndingFlow11
            .Date2 = Date2
            .MenuAllow = MenuAllow.Clone()
            ' An OK result calls StepLock(0), disabling every step except btnFlow00, so a new
            ' round must start by confirming parameters again. The stored parameters are kept and
            ' become the starting values of that dialog. Any other result leaves the steps
            ' unlocked.
            If .ShowDialog() = DialogResult.OK Then
                StepLock(0)
            End If
        End With
    End Sub
#End Region
#End Region
End Class
