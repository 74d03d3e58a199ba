''' <summary>
''' Previews a report in the preview control, lets the user pick a report template from a flyout
''' grid, and adds export, pivot, signing, archiving and pagination actions to the preview toolbar.
''' Me_Load takes ParaFR from MenuAllow, builds the toolbar and grid, loads the template list into
''' PrintFR.InfoFR.ListBind and binds lblRptRowID to that list's current RptRowID. On the first
''' Me_Shown only, the form moves the list to the requested row and renders it through Print, which
''' hands ParaFR and the preview control to PrintFR. The label's text is the test for whether a
''' template is selected. Most toolbar actions end by calling Print again so the preview reflects
''' the changed settings.
''' </summary>
Public Class FR_frmPreview : Inherits Jx_Form
    ''' <summary>
    ''' Does the rendering and exports, and owns InfoFR, whose ListBind holds the template list that
    ''' both the grid and lblRptRowID read.
    ''' </summary>
    Private Property PrintFR As New FR_clsFastPrint
    ''' <summary>
    ''' Re-entrancy flag for Print: it is set while a render runs, so a second call made meanwhile
    ''' returns at once instead of rendering twice.
    ''' </summary>
    Private Property IsPrinting As Boolean
    ''' <summary>
    ''' Becomes True at the end of the first Me_Shown. It keeps Me_Shown from repeating its setup
    ''' and keeps flpList_Shown from repositioning the list before the first render.
    ''' </summary>
    Private Property IsActivated As Boolean = False

#Region "Khai bao toolbar"

#Region "Cac menu khai bao"
    ''' <summary>
    ''' Items added to the preview's own toolbar in IniToolBar; their WithEvents handlers below do
    ''' each item's work, while ItemClick only logs it.
    ''' </summary>
    Private WithEvents mnuConfig As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnExpanded As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents mnuEmail As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents mnuZalo As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnPivot1 As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnPivot2 As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnClose As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnSign As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnSigned As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnFiles As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnFiles1 As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnFiles2 As New FastReport.DevComponents.DotNetBar.ButtonItem
    Private WithEvents btnUnHeight As New FastReport.DevComponents.DotNetBar.ButtonItem
#End Region

    ''' <summary>
    ''' Adapts the preview control's own toolbar: it relabels the save button as the export menu,
    ''' hides built-in items this form replaces, and inserts the custom items. ParaFR must already
    ''' be assigned, because IsSignature, CanPrt and IsPagination decide what is shown and enabled.
    ''' </summary>
    Private Sub IniToolBar()
        With prcFastReport
            .Dock = DockStyle.Fill
            .UIStyle = FastReport.Utils.UIStyle.VisualStudio2010

            If Not .ToolBar.Items("btnSave") Is Nothing Then
                .ToolBar.Items("btnSave").Text = "Xuất Files"
                .ToolBar.Items("btnSave").Tooltip = "Xuất báo cáo ra files"
            End If
            If Not .ToolBar.Items("btnOpen") Is Nothing Then .ToolBar.Items("btnOpen").Visible = False
            If Not .ToolBar.Items("btnEdit") Is Nothing Then .ToolBar.Items("btnEdit").Visible = False
            If Not .ToolBar.Items("btnWatermark") Is Nothing Then .ToolBar.Items("btnWatermark").Visible = False
            If Not .ToolBar.Items("btnClose") Is Nothing Then .ToolBar.Items("btnClose").Visible = False
            If Not .ToolBar.Items("btnEmail") Is Nothing Then .ToolBar.Items("btnEmail").Visible = False
            If Not .ToolBar.Items("btnEmailMapi") Is Nothing Then .ToolBar.Items("btnEmailMapi").Visible = False

            ' Each check guards the index it hides, so a save menu with fewer sub-items skips the
            ' missing ones instead of throwing; the indices follow the sub-item order the control
            ' provides.
            If .ToolBar.Items("btnSave").SubItems.Count > 0 Then .ToolBar.Items("btnSave").SubItems(0).Visible = False
            If .ToolBar.Items("btnSave").SubItems.Count > 6 Then .ToolBar.Items("btnSave").SubItems(6).Visible = False
            If .ToolBar.Items("btnSave").SubItems.Count > 8 Then .ToolBar.Items("btnSave").SubItems(8).Visible = False
            If .ToolBar.Items("btnSave").SubItems.Count > 9 Then .ToolBar.Items("btnSave").SubItems(9).Visible = False
            If .ToolBar.Items("btnSave").SubItems.Count > 10 Then .ToolBar.Items("btnSave").SubItems(10).Visible = False
        End With

        With btnExpanded
            .Image = My.Resources.right_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .Text = "Hiện danh sách mẫu báo cáo"
            .Tooltip = .Text
            .Enabled = True
        End With

        With mnuEmail
            .Name = "mnuEmail"
            .Image = My.Resources.Mail
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Text = "Gửi Email"
            .BeginGroup = False
        End With
        With mnuZalo
            .Name = "mnuZalo"
            .Image = My.Resources.Zalo.ToBitmap
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Text = "Gửi Zalo"
            .BeginGroup = False
        End With
        With btnPivot1
            .Name = "btnPivot1"
            .Image = My.Resources.BIS
            .ImageFixedSize = New Size(14, 14)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Text = "Xuất dữ liệu ra Pivot table mới (Excel)"
            .Tooltip = "Xuất dữ liệu ra Pivot table (Excel)"
            .BeginGroup = True
        End With
        With btnPivot2
            .Name = "btnPivot2"
            .Image = My.Resources.BIS
            .ImageFixedSize = New Size(14, 14)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Text = "Xuất dữ liệu ra Pivot table mẫu (Excel)"
            .Tooltip = "Xuất dữ liệu ra file Pivot table mẫu (Excel)"
        End With

        With mnuConfig
            .Name = "mnuSave"
            .Image = My.Resources.savetheme_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .Text = "Khai báo thống số mẫu in"
            .Tooltip = .Text
            .BeginGroup = True
            ' Only login roles of 7 and above may change print settings; btnSign uses the same
            ' threshold.
            .Enabled = Jx_LoginRoles >= 7
        End With
        With btnSign
            .Name = "btnSign"
            .Image = My.Resources.usergroup_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .Text = "Người ký chứng từ"
            .Tooltip = .Text
            .BeginGroup = False
            .Enabled = Jx_LoginRoles >= 7
        End With
        With btnSigned
            .Name = "btnSigned"
            .Image = My.Resources.editcontact_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .Text = "Ký chứng từ"
            .Tooltip = "In hình chữ ký vào mẫu in chứng từ"
            .BeginGroup = False
            ' The signing button is both hidden and disabled unless the report parameters allow a
            ' signature.
            .Enabled = ParaFR.IsSignature
            .Visible = ParaFR.IsSignature
        End With
        With btnFiles
            .Name = "btnFiles"
            .Image = My.Resources.Save
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Tooltip = "Lưu trữ báo cáo theo thời điểm in."
            .Text = "Lưu trữ"
            .BeginGroup = False
            .Enabled = True
            ' btnFiles only holds the drop-down; its two sub-items carry the archive and list
            ' actions.
            .SubItems.Add(btnFiles1)
            .SubItems.Add(btnFiles2)
            .AutoExpandOnClick = True
        End With
        With btnFiles1
            .Name = "btnFiles1"
            .Image = My.Resources.Save
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .Text = "Lưu trữ báo cáo đang xem."
            .Tooltip = .Text
            .BeginGroup = False
            .Enabled = True
        End With
        With btnFiles2
            .Name = "btnFiles2"
            .Image = My.Resources.Apply_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.Default
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
            .Text = "Danh sách báo cáo đã lưu trữ."
            .Tooltip = .Text
            .BeginGroup = False
            .Enabled = True
        End With
        With btnUnHeight
            .BeginGroup = False
            .Name = "btnUnHeight"
            .Image = My.Resources.Apply_16x16
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Near
        End With
        With btnClose
            .Image = My.Resources.Home
            .ImageFixedSize = New Size(16, 16)
            .ButtonStyle = FastReport.DevComponents.DotNetBar.eButtonStyle.ImageAndText
            .Text = "Đóng"
            .BeginGroup = True
            .ItemAlignment = FastReport.DevComponents.DotNetBar.eItemAlignment.Far
        End With

        With prcFastReport.ToolBar
            ' Each positional Add shifts the items after it, so indices 4 to 7 already count
            ' btnExpanded at 0, and changing the order moves where later items land. Items added
            ' without an index go to the end, with btnClose last.
            .Items.Add(btnExpanded, 0)
            .Items.Add(mnuEmail, 4)
            .Items.Add(mnuZalo, 5)
            .Items.Add(btnFiles, 6)
            .Items.Add(btnUnHeight, 7)
            .Items.Add(mnuConfig)
            .Items.Add(btnSign)
            .Items.Add(btnSigned)
            .Items.Add(btnClose)
            .Items("btnSave").SubItems.Add(btnPivot1)
            .Items("btnSave").SubItems.Add(btnPivot2)

            ' These lookups go by Name and rely on the Name values set above; printing, exporting,
            ' sending and archiving are all disabled when ParaFR.CanPrt is False.
            .Items("btnPrint").Enabled = ParaFR.CanPrt
            .Items("btnSave").Enabled = ParaFR.CanPrt
            .Items("mnuEmail").Enabled = ParaFR.CanPrt
            .Items("mnuZalo").Enabled = ParaFR.CanPrt
            .Items("btnFiles").Enabled = ParaFR.CanPrt

            ' Ctrl+P triggers the preview's own print button.
            .Items("btnPrint").Shortcuts.Add(FastReport.DevComponents.DotNetBar.eShortcut.CtrlP)

        End With

        UnHeightText()

        ' Every toolbar click, built-in or added, also reaches ItemClick, which only writes a log
        ' entry; the item's own handler still does the work.
        AddHandler Me.prcFastReport.ToolBar.ItemClick, AddressOf ItemClick
    End Sub
    ''' <summary>
    ''' Writes one log entry per toolbar action and chooses the note from the clicked item's Name.
    ''' Because sender is late-bound, it must have a Name member. Export names such as Pdf or Xlsx
    ''' match the save menu's sub-items. mnuConfig is named mnuSave, so the mnuSave case logs the
    ''' settings dialog.
    ''' </summary>
    Private Sub ItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' No log is written while no template row is selected.
        If lblRptRowID.Text.Equals("") Then Exit Sub
        Dim LO As New Jx_Logs
        Select Case sender.Name
            Case "mnuPivot" : LO.Notes = "Xuất ra Pivot Table"
            Case "mnuSave" : LO.Notes = "Khai báo thông số"
            Case "btnUnHeight" : LO.Notes = "In không phân trang"
            Case "btnSign" : LO.Notes = $"Khai báo người ký: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "btnSigned" : LO.Notes = $"Ký chứng từ: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "btnFiles1" : LO.Notes = $"Lưu trữ báo cáo: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "btnFiles2" : LO.Notes = $"Xem ds báo cáo đã lưu trữ: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "btnPrint" : LO.Notes = $"In ra máy in: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "mnuEmail" : LO.Notes = $"Gửi email: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "mnuZalo" : LO.Notes = $"Gửi Zalo: {ParaFR.RptListID} - {ParaFR.RptRowID}"

            Case "Pdf" : LO.Notes = $"Export to Pdf: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "RichText" : LO.Notes = $"Export to Word Rtf: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Xlsx" : LO.Notes = $"Export to Excel 2007: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Xls" : LO.Notes = $"Export to Excel 2003: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Docx" : LO.Notes = $"Export to Word 2007: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Pptx" : LO.Notes = $"Export to PowerPoint 2007: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Ods" : LO.Notes = $"Export to OpenOffice Calc: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Odt" : LO.Notes = $"Export to OpenOffice Writer: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Xml" : LO.Notes = $"Export to XML: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Xaml" : LO.Notes = $"Export to XAML: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Html" : LO.Notes = $"Export to Web Html: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Mht" : LO.Notes = $"Export to Web Mht: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Image" : LO.Notes = $"Export to Image: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Svg" : LO.Notes = $"Export to Svg (text): {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Text" : LO.Notes = $"Export to Dot Printer: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Zpl" : LO.Notes = $"Export to Zpl: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "Ppml" : LO.Notes = $"Export to PPML: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "PS" : LO.Notes = $"Export to PostScrips: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            Case "btnPivot1" : LO.Notes = "Export to ExcelPivot"
            Case "btnPivot2" : LO.Notes = "Export to Excel Data Sheet"
        End Select
        ' A Name with no case leaves Notes unassigned; when Notes is empty at this point, nothing
        ' is logged.
        If LO.Notes.Equals("") Then Exit Sub
        ' Falls back to RptListID as the menu key and stores the fallback in ParaFR, so later logs
        ' reuse it.
        If ParaFR.MenuID.Equals("") Then ParaFR.MenuID = ParaFR.RptListID
        With LO
            .MenuID = ParaFR.MenuID
            .Action = "Printed"
            .MRowID = ParaFR.MRowID
            .EntryID = ParaFR.EntryID
        End With

        Jx_MenuMain.AD_Logs(LO)
    End Sub


    ''' <summary>
    ''' Keeps btnUnHeight in step with ParaFR.IsPagination: checked means paged output, and the
    ''' caption names the current mode. It is called from IniToolBar and after every toggle.
    ''' </summary>
    Private Sub UnHeightText()
        With btnUnHeight
            .Checked = ParaFR.IsPagination
            If .Checked Then
                .Tooltip = "In phân trang (Pagination)."
                .Text = "In phân trang"
            Else
                .Tooltip = "In ra giấy liên tục (No pagination)."
                .Text = "In liên tục"
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the print settings dialog and re-renders afterwards whatever the dialog result, so
    ''' changed settings show at once.
    ''' </summary>
    Private Sub mnuConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConfig.Click
        Dim F As New FR_frmFastReportUser
        With F
            .MenuAllow = MenuAllow.Clone
            .RptListID = ParaFR.RptListID
            .ShowDialog()
        End With
        Print()
    End Sub
    Private Sub btnPivot1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPivot1.Click
        ' PivotStr is the pivot source held by PrintFR; without it there is nothing to export.
        If PrintFR.PivotStr.Equals("") Then Exit Sub
        ' The sheet tab takes the menu text, the output name comes from PrintFR with an xlsx
        ' extension, and the title joins both dates in the current culture's short date format.
        Dim FileXls As String = PrintFR.PivotStr,
            Tab As String = ParaFR.MenuText,
            FileOut As String = PrintFR.GetFileName("xlsx"),
            Title As String = "Từ ngày: " & ParaFR.Date1.ToShortDateString & " Đến ngày: " & ParaFR.Date2.ToShortDateString
        Jx_Svr.ExcelPivotAdd(FileXls, Tab, Title, FileOut, True, ParaFR.MenuID)
    End Sub
    Private Sub btnPivot2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPivot2.Click
        If PrintFR.PivotStr.Equals("") Then Exit Sub
        ' FileOut stays empty if the user cancels the dialog, which ends the handler at the check
        ' below.
        Dim FileOut As String = "",
            FileXls As String = PrintFR.PivotStr,
            Title As String = "Từ ngày: " & ParaFR.Date1.ToShortDateString & " Đến ngày: " & ParaFR.Date2.ToShortDateString
        With New OpenFileDialog
            .Title = "Chọn file Excel Pivot table mẫu"
            .Filter = "Excel File: *.xlsx|*.xlsx"
            .Multiselect = False
            If .ShowDialog = DialogResult.OK Then FileOut = .FileName
        End With
        If FileOut.Equals("") Then Exit Sub
        ' Unlike btnPivot1, the data goes into an existing workbook the user picked as the pivot
        ' template.
        Jx_Svr.ExcelPivotOpen(FileOut, FileXls, Title)
    End Sub
    Private Sub mnuEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEmail.Click
    End Sub
    Private Sub mnuZalo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZalo.Click
        PrintFR.ExpZalo()
    End Sub
    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoad.Click
        ReportList()
    End Sub
    ''' <summary>
    ''' Outer-click closing is switched off while the modal manager dialog is open, so moving focus
    ''' to the dialog does not close the flyout list; it is switched back on afterwards. The manager
    ''' opens at the list's current position.
    ''' </summary>
    Private Sub btnDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDesign.Click
        flpList.Options.CloseOnOuterClick = False
        Dim F As New FR_frmManager
        With F
            .iStatus = 2
            .RptListID = ParaFR.RptListID
            .Position = PrintFR.InfoFR.ListBind.Position
            .ShowDialog()
        End With
        flpList.Options.CloseOnOuterClick = True
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        ' Renders only when a template row is current.
        If lblRptRowID.Text.Equals("") Then Exit Sub
        Print()
    End Sub
    Private Sub btnExpanded_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExpanded.Click
        flpList.ShowPopup()
    End Sub
    Private Sub btnCollapsed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCollapsed.Click
        flpList.HidePopup()
    End Sub
    Private Sub btnSign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSign.Click
        ' The role check repeats the button's Enabled rule, so a click arriving for a lower role
        ' does nothing.
        If Jx_LoginRoles < 7 Then Exit Sub
        If lblRptRowID.Text.Equals("") Then Exit Sub
        Dim F As New FR_frmFastReportSign
        With F
            .MenuAllow = MenuAllow.Clone
            ' The dialog works on the report currently loaded in the preview; on OK the preview is
            ' rendered again to show the new signers.
            .ReportFR = prcFastReport.Report
            If .ShowDialog() = DialogResult.OK Then Print()
        End With

    End Sub
    Private Sub btnSigned_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSigned.Click
        ' Without an MRowID there is no document to sign, so nothing opens.
        If ParaFR.MRowID.Equals("") Then Exit Sub
        Dim F As New FR_frmFastReportSigned
        With F
            .ReportFR = prcFastReport.Report
            .MenuAllow = MenuAllow.Clone
            If .ShowDialog() = DialogResult.OK Then Print()
        End With
    End Sub
    ''' <summary>
    ''' Archives the preview as it looks now: it exports to a XAML file, reads its bytes, appends a
    ''' row to this report's file list and saves the row with those bytes. The list is keyed by
    ''' module, RptListID and RptRowID, the same keys btnFiles2 uses, so saved copies appear there.
    ''' </summary>
    Private Sub btnFiles1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFiles1.Click
        If lblRptRowID.Text.Equals("") Then Exit Sub
        Dim FileXaml = PrintFR.ExpXaml("")
        ' Stops if the export produced no file on disk.
        If Not SV.Libs.Jx_ExistsFile(FileXaml) Then Exit Sub
        Dim DataXaml = SV.Libs.Jx_File2Byte(FileXaml)
        Dim ListF As New AD_clsFiles
        With ListF
            .Para.ModuleID = ParaFR.ModuleID
            .Para.MenuID = ParaFR.RptListID
            .Para.MRowID = ParaFR.RptRowID
            .Para.CanPrt = ParaFR.CanPrt 'kiểm tra báo cáo này được phép in hay không
            .ListLoad()
        End With
        Dim R = ListF.ListAdd()
        ' The row's description is the form caption, which Print sets to the template title.
        R("FileText") = Text
        R("FileName") = SV.Libs.Jx_FileName(FileXaml)
        R("FileExt") = "xaml"
        ' After a successful save, the list opens with adding and editing off; deleting is allowed
        ' only when printing is allowed.
        If ListF.ListSave(DataXaml) Then
            Jx_ShowAlert(Me, "Đã lưu báo cáo hiện tại. Anh/Chị kiểm tra trong danh sách.", "Thông báo . . .")
            Dim F As New AD_frmFiles
            With F
                .MenuAllow = MenuAllow.Clone
                .MenuAllow.IsAdd = False
                .MenuAllow.IsEdit = False
                .MenuAllow.IsDel = ParaFR.CanPrt
                .List = ListF
                .ShowDialog()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shows the archived copies for the current template, with the same keys and permissions as
    ''' btnFiles1, without saving anything.
    ''' </summary>
    Private Sub btnFiles2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFiles2.Click
        If lblRptRowID.Text.Equals("") Then Exit Sub
        Dim ListF As New AD_clsFiles
        With ListF
            .Para.ModuleID = ParaFR.ModuleID
            .Para.MenuID = ParaFR.RptListID
            .Para.MRowID = ParaFR.RptRowID
            .Para.CanPrt = ParaFR.CanPrt 'kiểm tra báo cáo này được phép in hay không
            .ListLoad()
        End With
        Dim F As New AD_frmFiles
        With F
            .MenuAllow = MenuAllow.Clone
            .MenuAllow.IsAdd = False
            .MenuAllow.IsEdit = False
            .MenuAllow.IsDel = ParaFR.CanPrt
            .List = ListF
            .ShowDialog()
        End With
    End Sub
    Private Sub btnUnHeight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnHeight.Click
        ' Flips pagination, updates the button caption and re-renders, so the preview switches
        ' between paged and continuous output.
        If ParaFR.IsPagination Then ParaFR.IsPagination = False Else ParaFR.IsPagination = True
        UnHeightText()
        Print()
    End Sub
#End Region

    ''' <summary>
    ''' Parameters for the report being previewed. They are taken from MenuAllow in Me_Load and
    ''' handed to PrintFR on every Print; RptRowID follows the template the user picks.
    ''' </summary>
    Public Property ParaFR As Jx_ParaList

    ''' <summary>
    ''' First-show setup: selects the requested template, renders it and logs the preview.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If IsActivated = True Then
            Exit Sub
        End If
        flpList.ShowPopup()

        ' Moves the list to the template named in ParaFR.RptRowID; if that leaves no current row,
        ' the first template is taken instead.
        If Not ParaFR.RptRowID.Equals("") Then PrintFR.InfoFR.ListBind.Position = PrintFR.InfoFR.ListBind.Find("RptRowID", ParaFR.RptRowID)
        If lblRptRowID.Text.Equals("") Then
            If PrintFR.InfoFR.ListBind.Count > 0 Then PrintFR.InfoFR.ListBind.MoveFirst()
        End If
        ' The bound label now holds the current row's RptRowID. It is copied back to ParaFR before
        ' rendering, so PrintFR prints that template.
        If Not lblRptRowID.Text.Equals("") Then
            ParaFR.RptRowID = lblRptRowID.Text
            Print()


            Dim LO As New Jx_Logs
            With LO
                .MenuID = ParaFR.MenuID
                .Action = "Printed"
                .MRowID = ParaFR.MRowID
                .EntryID = ParaFR.EntryID
                .Notes = $"Preview: {ParaFR.RptListID} - {ParaFR.RptRowID}"
            End With

            Jx_MenuMain.AD_Logs(LO)
        End If

        ' Only role 9 may open the template manager.
        btnDesign.Enabled = Jx_LoginRoles = 9

        IsActivated = True
        Me.Focus()
        ' The flyout stays open during the first render and is closed here; from now on, clicking
        ' outside it closes it.
        flpList.HidePopup()
        flpList.Options.CloseOnOuterClick = True
    End Sub


#Region "Load Preview"

    ''' <summary>
    ''' Order matters: IniToolBar needs ParaFR, and ReportList fills ListBind before DataBind binds
    ''' the label to it. Outer-click closing is off during loading, so the flyout shown here stays
    ''' open until Me_Shown closes it.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        IsActivated = False
        flpList.Options.CloseOnOuterClick = False
        flpList.ShowPopup()
        ParaFR = MenuAllow.ParaFR
        IniToolBar()
        IniGrid()

        ReportList()
        DataBind()
    End Sub
    Private Sub IniGrid()
        dgcList.Dock = DockStyle.Fill
        With dgvList
            ' GridID is the key under which LayoutLoad finds this grid's saved layout.
            .GridID = "FRL"
            .ViewCaption = Me.Text
            .LayoutLoad()
        End With
        dgvList.OptionsCustomization.AllowSort = True
        dgvList.OptionsSelection.MultiSelect = False
    End Sub

    ''' <summary>
    ''' Reloads the templates for ParaFR.RptListID and shows them in the grid; btnLoad also calls it
    ''' to refresh the list.
    ''' </summary>
    Private Sub ReportList()
        PrintFR.InfoFR.RptListID = ParaFR.RptListID
        PrintFR.InfoFR.ListLoad()
        dgcList.DataSource = PrintFR.InfoFR.ListBind
    End Sub
    Private Sub DataBind()
        ' Binds only once, so a repeated call adds no second binding. The label then follows the
        ' list's current RptRowID and serves as the selected template's key.
        If lblRptRowID.DataBindings.Count > 0 Then Exit Sub
        lblRptRowID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PrintFR.InfoFR.ListBind, "RptRowID", True))
    End Sub
    ''' <summary>
    ''' Renders the selected template into the preview through PrintFR, then copies RptTitle into
    ''' the form caption and RptText into lblText. Errors are shown in a message box instead of
    ''' propagating. The flag is cleared in Finally, so a failed render does not block later ones.
    ''' </summary>
    Private Sub Print()
        If Me.IsPrinting Then
            Exit Sub
        End If
        Try
            Me.IsPrinting = True
            With PrintFR
                .Preview = prcFastReport
                .ParaFR = ParaFR
                .Print(True)
            End With

            Me.Text = PrintFR.InfoFR.RptSelected("RptTitle")
            lblText.Text = PrintFR.InfoFR.RptSelected("RptText")
        Catch ex As Exception

            Jx_MsgBox(ex.Message, MsgBoxStyle.OkOnly, Jx_MsgImage.Warning, Jx_MsgButton.OKOnly)
        Finally
            Me.IsPrinting = False
        End Try


        ' Re-enables outer-click closing of the flyout after every render attempt, including
        ' failed ones.
        flpList.Options.CloseOnOuterClick = True
    End Sub

    Private Sub dgvList_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles dgvList.RowCellClick
        ' A cell click changes the current row, so the label's new RptRowID becomes the template
        ' to print, without rendering it yet.
        ParaFR.RptRowID = lblRptRowID.Text
    End Sub
    Private Sub dgvList_DoubleClick(sender As Object, e As EventArgs) Handles dgvList.DoubleClick
        ' Negative handles are not data rows, so double-clicking them does nothing.
        If dgvList.FocusedRowHandle < 0 Then Exit Sub
        ' Role 9 users edit the template in the manager; other users render it.
        If Jx_LoginRoles = 9 Then
            flpList.Options.CloseOnOuterClick = False
            Dim F As New FR_frmManager
            With F
                .iStatus = 2
                .RptListID = ParaFR.RptListID
                .Position = PrintFR.InfoFR.ListBind.Position
                .ShowDialog()
            End With
            flpList.Options.CloseOnOuterClick = True
        Else
            Print()
        End If

    End Sub
    Private Sub flpList_Shown(ByVal sender As Object, ByVal e As DevExpress.Utils.FlyoutPanelEventArgs) Handles flpList.Shown
        ' Before the first render this does nothing. Afterwards, each opening of the flyout
        ' reselects the row of ParaFR.RptRowID, the last template chosen.
        If Not IsActivated Then Exit Sub
        PrintFR.InfoFR.ListBind.Position = PrintFR.InfoFR.ListBind.Find("RptRowID", ParaFR.RptRowID)
    End Sub

#End Region

End Class
