Imports System.IO
Imports FastReport.Preview

''' <summary>The report preview opened by a screen's Xem/In, its toolbar and dialogs.</summary>
Public Class FRPreviewTests
    Implements IDisposable
    ''' <summary>
    ''' Closes every open form and then calls SettingsRestore. ToList copies the list first, because
    ''' closing a form removes it from Application.OpenForms while the loop is still walking it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F In Application.OpenForms.OfType(Of Form).ToList
            F.Close()
        Next
        SettingsRestore()
    End Sub

    ''' <summary>
    ''' A screen of menu EMHO presses Xem/In; its ClickPrint puts the day of the seeded reading in ParaFR, then
    ''' runs para. Returns the preview control of the preview opened.
    ''' </summary>
    Private Shared Function Open(Optional para As Action(Of Jx_ParaList) = Nothing) As PreviewControl
        ' The order is sign in, set MenuID on ParaFR, then AllowLoad, so the rights loaded belong
        ' to menu EMHO. ViewAvgShow follows the same sequence.
        SignIn()
        Dim A As New Jx_MenuAllow
        A.ParaFR.MenuID = "EMHO"
        A.AllowLoad()
        Dim S As New Jx_Form With {.MenuAllow = A}
        Dim Bar As New Jx_ActionBar With {.Dock = DockStyle.Bottom, .PrintText = "Xem/In"}
        ' The handler runs when the bar raises ClickPrint. It sets both dates first and calls para
        ' last, so a caller's change overrides anything set here. A Nothing para leaves the
        ' defaults.
        AddHandler Bar.ClickPrint, Sub()
                                       A.ParaFR.Date1 = #12/1/2026#
                                       A.ParaFR.Date2 = #12/1/2026#
                                       para?.Invoke(A.ParaFR)
                                   End Sub
        S.Controls.Add(Bar)
        S.Show()
        S.iStatus = 1
        ' Searches every FlowLayoutPanel on the bar for a button whose text is exactly Xem/In and
        ' clicks it. First throws if no such button exists.
        Bar.Controls.OfType(Of FlowLayoutPanel).SelectMany(Function(p) p.Controls.OfType(Of Button)).First(Function(b) b.Text = "Xem/In").PerformClick()
        ' A few message-loop turns let the preview form open before it is looked up.
        For i = 1 To 5
            Application.DoEvents()
        Next
        ' Last takes the newest preview, because a test can call Open twice. Find searches all
        ' child controls, and index 0 throws if the control is missing.
        Return CType(Application.OpenForms.OfType(Of FR_frmPreview).Last.Controls.Find("prcFastReport", True)(0), PreviewControl)
    End Function
    Private Shared Sub Click(P As PreviewControl, name As String, Optional subName As String = "")
        ' Looks up a toolbar item by name. When subName is given, it takes that sub-item instead.
        ' The empty default clicks the top item itself.
        Dim B = P.ToolBar.Items(name)
        If subName <> "" Then B = B.SubItems(subName)
        B.RaiseClick()
    End Sub
    Private Shared Function Printed(note As String) As Long
        ' Counts EMHO rows with action Printed whose notes match note with LIKE. Passing "%"
        ' counts every such row, while an exact note counts only that kind.
        Return CLng(Scalar("SELECT count(*) FROM AD_tblLogs WHERE MenuID = @p0 AND Action = @p1 AND Notes LIKE @p2", "EMHO", "Printed", note))
    End Function

    <Fact>
    Public Sub XemInPreviewsTheFirstTemplateWithItsRowsAndLogs()
        ' The count is taken before Open, so the one row logged by the preview shows as n + 1.
        Dim n = Printed("Preview: EMHO - EMHO01")
        Dim P = Open()
        Assert.Contains("Máy xúc Komatsu PC200", P.Report.PreparedText)
        Assert.Contains("01/12/2026", P.Report.PreparedText)
        Assert.Contains("CÔNG TY DEMO FENNOREX", P.Report.PreparedText)
        Assert.Equal("Chỉ số giờ máy - km theo ngày", P.FindForm.Text)
        Assert.Equal(n + 1, Printed("Preview: EMHO - EMHO01"))
    End Sub

    <Fact>
    Public Sub ItemClickLogsNamedItemsOnlyAndOnlyWithATemplate()
        Dim P = Open()
        ' Both counts are taken after Open, so the preview's own row is excluded and only the item
        ' clicks are measured.
        Dim n = Printed("%"), m = Printed("Gửi email: EMHO - EMHO01")
        Click(P, "mnuEmail")
        Assert.Equal({n + 1, m + 1}, {Printed("%"), Printed("Gửi email: EMHO - EMHO01")})
        ' An item without a note is not logged.
        Click(P, "btnFiles")
        Assert.Equal(n + 1, Printed("%"))
        ' A list without templates: nothing is shown or logged.
        P = Open(Sub(x) x.RptListID = "FRNONE")
        Assert.Null(P.Report)
        Click(P, "mnuEmail")
        Assert.Equal(n + 1, Printed("%"))
    End Sub

    <Fact>
    Public Sub PaginationToggles()
        Dim P = Open()
        Assert.Contains("--- Trang 1/1 ---", P.Report.PreparedText)
        ' The first click removes the page marker and changes the button's text. The second click
        ' restores the marker, so btnUnHeight toggles pagination.
        Click(P, "btnUnHeight")
        Assert.DoesNotContain("--- Trang", P.Report.PreparedText)
        Assert.Equal("In liên tục", P.ToolBar.Items("btnUnHeight").Text)
        Click(P, "btnUnHeight")
        Assert.Contains("--- Trang 1/1 ---", P.Report.PreparedText)
    End Sub

    <Fact>
    Public Sub ArchiveThenArchiveList()
        Dim P = Open()
        Dim Rows As New List(Of Integer)
        ' Each time the files dialog opens, this reads the grid's row count and closes the dialog
        ' so the test can go on.
        Dim Look = Sub(d As AD_frmFiles)
                       Rows.Add(CType(d.Controls.Find("dgcList", True)(0), DataGridView).Rows.Count)
                       d.Close()
                   End Sub
        ' The handler is registered before each click that opens the files dialog. btnFiles1
        ' archives and btnFiles2 lists, and both openings must show as many rows as the table
        ' holds for EMHO01.
        OnDialog(Of AD_frmFiles)(Look)
        Click(P, "btnFiles", "btnFiles1")
        Dim Stored = CLng(Scalar("SELECT count(*) FROM AD_tblFiles WHERE MenuID = @p0 AND MRowID = @p1", "EMHO", "EMHO01"))
        ' The newest stored file is read back as UTF-8 text and must hold the report's content.
        Assert.Contains("Máy xúc Komatsu PC200", CStr(Scalar("SELECT convert_from(FileData, 'UTF8') FROM AD_tblFiles ORDER BY FileID DESC LIMIT 1")))
        OnDialog(Of AD_frmFiles)(Look)
        Click(P, "btnFiles", "btnFiles2")
        ' Stored is read after the archive click, so both dialog openings must match that count.
        Assert.Equal({Stored, Stored}, Rows.Select(Function(r) CLng(r)))
    End Sub

    <Fact>
    Public Sub DeleteAfterTabbingThroughTheNewRowGoesOnAndTheSignerIsSaved()
        Dim P = Open()
        ' Drives the signer dialog: the current cell goes to the new row and three Tabs move off
        ' it. The first row is then deleted with the Delete key, a signer row is added to the
        ' bound table, and Save is clicked.
        OnDialog(Of FR_frmFastReportSign)(Sub(d)
                                                Dim G = CType(d.Controls.Find("dgcList", True)(0), DataGridView)
                                                ' Reflection is needed because ProcessDialogKey and
                                                ' ProcessDataGridViewKey are non-public instance
                                                ' members of DataGridView. Each is invoked with a
                                                ' single argument.
                                                Dim Key = Sub(name As String, arg As Object) GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G, {arg})
                                                G.CurrentCell = G(1, G.Rows.Count - 1)
                                                For i = 1 To 3
                                                    Key("ProcessDialogKey", Keys.Tab)
                                                Next
                                                G.Rows(0).Selected = True
                                                Key("ProcessDataGridViewKey", New KeyEventArgs(Keys.Delete))
                                                CType(G.DataSource, DataTable).Rows.Add(0, "Kế toán", "Lê FRTest")
                                                CType(d.Controls.Find("btnSave", True)(0), Button).PerformClick()
                                            End Sub)
        ' The Finally removes the signer rows of EMHO01 even when the assertion fails, so later
        ' previews print without the added signer.
        Try
            Click(P, "btnSign")
            Assert.Contains("Kế toán: Lê FRTest", P.Report.PreparedText)
        Finally
            Execute("DELETE FROM FR_tblReportSign WHERE RptRowID = @p0", "EMHO01")
        End Try
    End Sub

    <Fact>
    Public Sub SigningPrintsTheSignature()
        ' Template EMHO02 is previewed for document FRDOC1 with IsSignature set, so the signing
        ' toolbar item has a document to sign.
        Dim P = Open(Sub(x)
                         x.RptRowID = "EMHO02"
                         x.MRowID = "FRDOC1"
                         x.IsSignature = True
                     End Sub)
        ' The dialog's handler clicks its own sign button. The Finally deletes FRDOC1's signed
        ' rows so the document can be signed again.
        OnDialog(Of FR_frmFastReportSigned)(Sub(d) CType(d.Controls.Find("btnSign", True)(0), Button).PerformClick())
        Try
            Click(P, "btnSigned")
            Assert.Contains("Người lập: Nguyễn Văn A (Đã ký: admin", P.Report.PreparedText)
        Finally
            Execute("DELETE FROM FR_tblReportSigned WHERE MRowID = @p0", "FRDOC1")
        End Try
    End Sub

    <Fact>
    Public Sub PrintParametersAreSavedAndPrinted()
        Dim P = Open()
        ' Edits the CompanyName row in the grid's bound table and saves. The assertion then looks
        ' for the new value in the prepared text. The Finally writes the demo value back by
        ' ParaID.
        OnDialog(Of FR_frmFastReportUser)(Sub(d)
                                                CType(CType(d.Controls.Find("dgcList", True)(0), DataGridView).DataSource, DataTable).Select("ParaID = 'CompanyName'")(0)("ParaValue") = "CÔNG TY FRTEST"
                                                CType(d.Controls.Find("btnSave", True)(0), Button).PerformClick()
                                            End Sub)
        Try
            Click(P, "mnuSave")
            Assert.Contains("CÔNG TY FRTEST", P.Report.PreparedText)
        Finally
            Execute("UPDATE FR_tblReportUser SET ParaValue = @p0 WHERE ParaID = @p1", "CÔNG TY DEMO FENNOREX", "CompanyName")
        End Try
    End Sub

    <Fact>
    Public Sub ManagerAddsAndDeletesATemplate()
        Dim P = Open()
        ' This is a function, so each call queries the count at that moment.
        Dim Stored = Function() CLng(Scalar("SELECT count(*) FROM FR_tblReport WHERE RptRowID = @p0", "FRT1"))
        Dim Counts As New List(Of Long)
        ' Inside the manager, adding and saving must store one FRT1 row. Deleting and saving must
        ' then leave none, with the confirmation answered Yes by a nested handler registered
        ' before the delete click. The counts are collected here and asserted after the dialog
        ' closes.
        OnDialog(Of FR_frmManager)(Sub(d)
                                         Dim Btn = Function(n As String) CType(d.Controls.Find(n, True)(0), Button)
                                         Btn("btnAdd").PerformClick()
                                         Dim T = CType(CType(d.Controls.Find("dgcList", True)(0), DataGridView).DataSource, BindingSource)
                                         T.Current("RptRowID") = "FRT1"
                                         T.Current("RptTitle") = "FR test"
                                         Btn("btnSave").PerformClick()
                                         Counts.Add(Stored())
                                         ' Find returns the position of FRT1, which makes the new
                                         ' template the current row again before it is deleted.
                                         T.Position = T.Find("RptRowID", "FRT1")
                                         OnDialog(Of Jx_MsgShow)(Sub(m) m.DialogResult = DialogResult.Yes)
                                         Btn("btnDel").PerformClick()
                                         Btn("btnSave").PerformClick()
                                         Counts.Add(Stored())
                                         d.Close()
                                     End Sub)
        ' The manager is reached by clicking the first toolbar item and then btnDesign on the
        ' preview's form.
        P.ToolBar.Items(0).RaiseClick()
        CType(P.FindForm.Controls.Find("btnDesign", True)(0), Button).PerformClick()
        Assert.Equal({1L, 0L}, Counts)
    End Sub

    <Fact>
    Public Sub ReloadAfterTheViewedTemplateIsDeletedGoesOn()
        SignIn()
        ' Copies EMHO01 into a new template FRT2 in the same list with order 99. This lets the
        ' test view and then delete a template without touching the seeded ones.
        Execute("INSERT INTO FR_tblReport (RptListID, RptRowID, RptTitle, DataProc, RptFile, OrdNo) " &
                "SELECT RptListID, 'FRT2', 'FR test', DataProc, RptFile, 99 FROM FR_tblReport WHERE RptRowID = 'EMHO01'")
        Dim P = Open(Sub(para) para.RptRowID = "FRT2")
        Dim F = P.FindForm
        Dim Btn = Function(c As Control, n As String) CType(c.Controls.Find(n, True)(0), Button)
        ' The viewed FRT2 is deleted inside the manager. btnLoad must then go on, and the list
        ' must show exactly as many rows as the table holds for list EMHO.
        OnDialog(Of FR_frmManager)(Sub(d)
                                         OnDialog(Of Jx_MsgShow)(Sub(m) m.DialogResult = DialogResult.Yes)
                                         Btn(d, "btnDel").PerformClick()
                                         Btn(d, "btnSave").PerformClick()
                                         d.Close()
                                     End Sub)
        P.ToolBar.Items(0).RaiseClick()
        Btn(F, "btnDesign").PerformClick()
        Btn(F, "btnLoad").PerformClick()
        Assert.Equal(0L, CLng(Scalar("SELECT count(*) FROM FR_tblReport WHERE RptRowID = 'FRT2'")))
        Dim L = CType(CType(F.Controls.Find("dgcList", True)(0), DataGridView).DataSource, BindingSource)
        Assert.Equal(CLng(Scalar("SELECT count(*) FROM FR_tblReport WHERE RptListID = 'EMHO'")), CLng(L.Count))
    End Sub

    <Fact>
    Public Sub PivotWorkbookHoldsTheTemplatesData()
        Dim P = Open()
        ' The workbook is sought in the Temp folder beside the assembly that holds FR_frmPreview.
        ' Files present before the click are excluded, and Single requires exactly one new xlsx.
        Dim Temp = Path.Combine(Path.GetDirectoryName(GetType(FR_frmPreview).Assembly.Location), "Temp")
        Directory.CreateDirectory(Temp)
        Dim Before = Directory.GetFiles(Temp, "*.xlsx")
        Click(P, "btnSave", "btnPivot1")
        Using Wb As New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(Temp, "*.xlsx").Except(Before).Single)
            Assert.Equal(1, Wb.Worksheet(1).PivotTables.Count)
            Dim Ws = Wb.Worksheet("Data")
            ' On the Data sheet, column 1 has its header in row 3 and its first value in row 4.
            Assert.Equal("EquipmentID", Ws.Cell(3, 1).GetString)
            Assert.Equal("MX01", Ws.Cell(4, 1).GetString)
        End Using
    End Sub

    <Fact>
    Public Sub PivotIntoAFileThatIsNotAWorkbookIsRefused()
        Dim P = Open()
        Dim Bad = Path.Combine(Path.GetTempPath, "FR_not_a_workbook.xlsx")
        ' The file has an xlsx name but plain text inside. The dialog handler types its path into
        ' the editable combo box and clicks the button reading Open once the ampersand is removed.
        File.WriteAllText(Bad, "không phải sổ Excel")
        OnDialog(Of Form)(Sub(d)
                              d.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Bad
                              d.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                          End Sub, "DialogForm")
        Click(P, "btnSave", "btnPivot2")
        ' The text is unchanged, so the refused pivot wrote nothing over the file.
        Assert.Equal("không phải sổ Excel", File.ReadAllText(Bad))
    End Sub

    <Fact>
    Public Sub ZaloMessageIsRecordedOrRefused()
        Dim P = Open()
        ' The message-list address comes from the configured send URL with /send replaced and one
        ' phone number as a filter. Count downloads and parses the JSON array again on every call.
        Dim Url = CStr(Scalar("SELECT ApiUrl FROM AD_tblZalo")).Replace("/send", "/messages?phone=0912345678")
        Dim Count = Function() Newtonsoft.Json.Linq.JArray.Parse(New Net.WebClient().DownloadString(Url)).Count
        Dim n = Count()
        Click(P, "mnuZalo")
        Assert.Equal(n + 1, Count())
        ' With a wrong key, the second send must show a message containing 101 and leave the count
        ' at n + 1. MsgAnswer is taken before the click and read after it. The Finally restores
        ' the key.
        Execute("UPDATE AD_tblZalo SET ApiKey = @p0", "WRONG")
        Try
            Dim Msg = MsgAnswer()
            Click(P, "mnuZalo")
            Assert.Contains("101", Msg())
            Assert.Equal(n + 1, Count())
        Finally
            Execute("UPDATE AD_tblZalo SET ApiKey = @p0", "DEMOAPIKEY")
        End Try
    End Sub
End Class
