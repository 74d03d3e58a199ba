''' <summary>
''' Cửa sổ chính: menu các màn hình người đăng nhập được chạy, mở màn hình dạng MDI, ghi nhật ký.
''' </summary>
Public Class Jx_MenuMain
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Rebuilt from scratch on every MenuLoad call; the constructor also sets it as the form's
    ''' MainMenuStrip.
    ''' </summary>
    Private WithEvents mnuMain As New MenuStrip
    ''' <summary>
    ''' Friend so that Jx_ShowAlert, which finds this form through Application.OpenForms, can add
    ''' its messages here; it is docked at the top of the right panel, 250 pixels high.
    ''' </summary>
    Friend WithEvents ucNotifications As New AD_ucNotifications With {.Dock = DockStyle.Top, .Height = 250}
    Friend WithEvents ucOnline As New AD_ucOnline With {.Dock = DockStyle.Fill}
    ''' <summary>Các dòng menu của người đăng nhập (MenuID, MenuText, ParentID, FormName).</summary>
    Public Property MenuData As New DataTable

    Public Sub New()
        ' Needed so that Jx_MenuMdi can set MdiParent = Me on each screen it opens.
        IsMdiContainer = True
        WindowState = FormWindowState.Maximized
        Bounds = Screen.PrimaryScreen.WorkingArea
        MainMenuStrip = mnuMain
        ' Thông báo và người dùng trực tuyến nằm bên phải vùng màn hình.
        Dim pnlRight As New Panel With {.Dock = DockStyle.Right, .Width = 420}
        ' The Fill control is added before the Top one because docking is laid out from the last
        ' control back, so ucNotifications takes its 250 pixels first and ucOnline fills the rest.
        pnlRight.Controls.AddRange({ucOnline, ucNotifications})
        ' By the same rule, the menu strip takes the full width at the top, and the right panel
        ' sits below it.
        Controls.AddRange({pnlRight, mnuMain})
    End Sub

#Region " Menu "
    ''' <summary>
    ''' Tree building needs each parent row to come before its children: a row whose ParentID has
    ''' not been seen yet goes on the top bar.
    ''' </summary>
    Public Sub MenuLoad()
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spMenu_Load"
            .SqlParaClear()
            .SqlParaAdd("@LoginID", Jx_LoginID)
            MenuData = .ReturnDataTable()
        End With
        mnuMain.Items.Clear()
        Dim items As New Dictionary(Of String, ToolStripMenuItem)
        For Each R As DataRow In MenuData.Rows
            Dim mnu As New ToolStripMenuItem(CStr(R("MenuText"))) With {.Name = R("MenuID"), .Tag = R("MenuID")}
            ' For example, rows A (no parent) then A1 (ParentID A) put A1 under A; if A1 came
            ' first it would land on the top bar. An empty or null ParentID matches no key, so
            ' that row is top-level.
            items(R("MenuID")) = mnu
            Dim parentID As String = SV.Libs.Jx_IsNull(R("ParentID"), "")
            If items.ContainsKey(parentID) Then
                items(parentID).DropDownItems.Add(mnu)
            Else
                mnuMain.Items.Add(mnu)
            End If
            ' Rows without a FormName only group their children and get no click handler.
            If Not IsDBNull(R("FormName")) Then AddHandler mnu.Click, AddressOf MenuItem_Click
        Next
    End Sub
    Private Sub MenuItem_Click(sender As Object, e As EventArgs)
        Dim MenuAllowItem As New Jx_MenuAllow
        ' Tag holds the MenuID set in MenuLoad; it is read late-bound from the clicked item.
        MenuAllowItem.ParaFR.MenuID = sender.Tag
        Jx_MenuMdi(MenuAllowItem)
    End Sub
    ''' <summary>
    ''' Mở màn hình của MenuAllow.ParaFR.MenuID trong cửa sổ chính khi người đăng nhập được chạy nó;
    ''' trả về form đã mở, hoặc Nothing kèm thông báo.
    ''' </summary>
    Public Function Jx_MenuMdi(MenuAllow As Jx_MenuAllow) As Form
        ' AllowLoad clears every right before reading, so a menu with no rights row is refused
        ' here.
        MenuAllow.AllowLoad()
        If Not MenuAllow.IsRun Then
            Jx_MsgBox("Anh/Chị không có quyền sử dụng chức năng này.", MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
            Return Nothing
        End If
        ' Doubling single quotes keeps an apostrophe in MenuID from breaking the Select filter.
        Dim rows = MenuData.Select($"MenuID = '{MenuAllow.ParaFR.MenuID.Replace("'", "''")}'")
        Dim formType As Type = Nothing
        ' The form class is looked up by name, as "Fennorex." plus FormName, in this assembly; a
        ' missing row, a null FormName or an unknown name all leave formType as Nothing.
        If rows.Length > 0 AndAlso Not IsDBNull(rows(0)("FormName")) Then formType = GetType(Jx_MenuMain).Assembly.GetType($"Fennorex.{rows(0)("FormName")}")
        If formType Is Nothing Then
            Jx_MsgBox($"Chương trình này không có màn hình của chức năng {MenuAllow.ParaFR.MenuID} - {MenuAllow.ParaFR.MenuText}.", MsgBoxStyle.OkOnly, Jx_MsgImage.StopOrQuit, Jx_MsgButton.OKOnly)
            Return Nothing
        End If
        Dim F As Form = Activator.CreateInstance(formType)
        ' Only Jx_Form screens receive the rights and ParaFR; other form types open without them.
        If TypeOf F Is Jx_Form Then CType(F, Jx_Form).MenuAllow = MenuAllow
        F.Text = MenuAllow.ParaFR.MenuText
        F.MdiParent = Me
        F.Show()
        ' The open is logged only after Show succeeds.
        AD_Logs(New Jx_Logs With {.MenuID = MenuAllow.ParaFR.MenuID, .Action = "Open", .EntryID = Jx_LoginID})
        Return F
    End Function
#End Region
#Region " Nhật ký "
    ''' <summary>
    ''' Shared, so it can be called without the main window; LoginID comes from the global login,
    ''' not from LO.
    ''' </summary>
    Public Shared Sub AD_Logs(LO As Jx_Logs)
        With Jx_Svr
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spLogs_Save"
            .SqlParaClear()
            .SqlParaAdd("@MenuID", LO.MenuID)
            .SqlParaAdd("@Action", LO.Action)
            .SqlParaAdd("@EntryID", LO.EntryID)
            .SqlParaAdd("@MRowID", LO.MRowID)
            .SqlParaAdd("@Notes", LO.Notes)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            .ExecNonTrans()
        End With
    End Sub
#End Region

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = $"{Jx_Svr.CustomerID} - {Jx_LoginID} - {Jx_BranchID} - {Jx_CurrentDate.ToShortDateString}"
        ' The menu is built before the notifications panel loads. The login message uses an empty
        ' id, which starts a new notification session.
        MenuLoad()
        ucNotifications.LoadUC()
        ucNotifications.MsgAdd($"Đăng nhập: {Jx_LoginID}", Text, "")
        AD_Logs(New Jx_Logs With {.MenuID = "Login", .Action = "Login", .EntryID = Jx_LoginID})
    End Sub
End Class
