Imports System.IO
Imports System.IO.Compression

''' <summary>Hour/odometer readings and the Excel import.</summary>
Public Class EMTests
    ''' <summary>
    ''' The single reading day is used both on the screen and in the database checks.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2026, 12, 1)

    Private Shared Function Open() As EM_frmHourOdo
        SignIn()
        Dim F = CType(MenuOpen(MainShow(), "EMHO"), EM_frmHourOdo)
        ' Lets the screen finish loading before the date is set and the data button is pressed.
        Application.DoEvents()
        F.cldDateOdo.DateTime = Day
        F.btnData.PerformClick()
        Return F
    End Function
    Private Shared Function Rows(F As EM_frmHourOdo) As DataTable
        ' The grid is bound through a BindingSource, so the DataTable is unwrapped from it.
        Return CType(CType(F.dgcList.DataSource, BindingSource).DataSource, DataTable)
    End Function
    Private Shared Function Reading(id As String) As Object
        ' Scalar binds its extra arguments in order as @p0, @p1.
        Return Scalar("SELECT HourOdo FROM EM_tblHourOdo WHERE EquipmentID = @p0 AND DateOdo = @p1", id, Day)
    End Function

    <Fact>
    Public Sub LoadsTheBranchAndRefusesNoBranch()
        Dim F = Open()
        ' The branch loads two machines, in this order.
        Assert.Equal({"MX01", "XT01"}, Rows(F).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("EquipmentID"))).ToArray)
        Assert.Equal(1520D, CDec(Rows(F).Rows(0)("HourOdo")))
        ' After a load the screen is in status 1 (viewing).
        Assert.Equal(1, F.iStatus)
        ' Loading with an empty branch must be refused with an error on the branch box, and the
        ' unsaved note on the grid must survive, showing the reload never ran.
        F.cmbBranchID.Text = ""
        Rows(F).Rows(0)("Notes") = "giữ"
        F.btnData.PerformClick()
        Assert.NotEqual("", Jx_ErrorPro.GetError(F.cmbBranchID))
        Assert.Equal("giữ", Rows(F).Rows(0)("Notes"))
    End Sub

    <Fact>
    Public Sub EditSaveReloadAndUndo()
        Dim F = Open()
        Press(F.Jx_ActionBar1, "btnEdit")
        ' Edit switches to status 3 and enables Import.
        Assert.Equal(3, F.iStatus)
        Assert.True(F.btnImport.Enabled)
        Rows(F).Rows(1)("HourOdo") = 88
        Press(F.Jx_ActionBar1, "btnSave")
        ' The save reaches the database, and the grid keeps the saved value.
        Assert.Equal(88D, CDec(Reading("XT01")))
        Assert.Equal(88D, CDec(Rows(F).Rows(1)("HourOdo")))
        Press(F.Jx_ActionBar1, "btnEdit")
        Rows(F).Rows(1)("HourOdo") = 99
        ' Undo goes back to the last saved 88, not the typed 99, and returns to status 1.
        Press(F.Jx_ActionBar1, "btnUndo")
        Assert.Equal(88D, CDec(Rows(F).Rows(1)("HourOdo")))
        Assert.Equal(1, F.iStatus)
    End Sub

    <Fact>
    Public Sub LettersInAReadingAreRefusedAndTheSaveGoesOn()
        Dim F = Open()
        Press(F.Jx_ActionBar1, "btnEdit")
        F.dgcList.CurrentCell = F.dgcList.Rows(0).Cells("HourOdo")
        F.dgcList.BeginEdit(True)
        F.dgcList.EditingControl.Text = "abc"
        F.dgcList.NotifyCurrentCellDirty(True)
        ' Letters in the numeric column fail EndEdit and leave an error text on the cell.
        Assert.False(F.dgcList.EndEdit())
        Assert.NotEqual("", F.dgcList.CurrentCell.ErrorText)
        ' The other row is still saved after the refused cell. MX01 keeps its old reading, and the
        ' screen returns to status 1.
        Rows(F).Rows(1)("HourOdo") = 77
        Press(F.Jx_ActionBar1, "btnSave")
        Assert.Equal(77D, CDec(Reading("XT01")))
        Assert.Equal(1520D, CDec(Reading("MX01")))
        Assert.Equal(1, F.iStatus)
    End Sub

    <Fact>
    Public Sub TemplateDownloadThenImportIntoTheList()
        Dim F = Open()
        Press(F.Jx_ActionBar1, "btnEdit")
        Dim template = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Temp", "EM_HourOdo.xlsx")
        ' Deleted first so that the wait loop below can only see a freshly downloaded template.
        File.Delete(template)
        Dim book = Path.Combine(Path.GetTempPath, "EM_HourOdo_test.xlsx")
        ' The code here runs against the Jx_ExcelImport dialog that btnImport opens further down.
        OnDialog(Of Jx_ExcelImport)(Sub(X)
                                        X.btnExcel2.PerformClick()
                                        Dim t = Now
                                        ' Polls for up to 10 seconds. File.Exists can turn true
                                        ' before the file is fully written, so the extra pause
                                        ' comes before the copy.
                                        While Not File.Exists(template) AndAlso (Now - t).TotalSeconds < 10
                                            Threading.Thread.Sleep(100)
                                        End While
                                        Threading.Thread.Sleep(300)
                                        ' Inline-string cells hold the equipment code and the day
                                        ' in yyyy-MM-dd form; the last two cells are plain
                                        ' numbers.
                                        SheetRowAdd(template, book, $"<c t=""inlineStr""><is><t>XT01</t></is></c><c t=""inlineStr""><is><t>{Day:yyyy-MM-dd}</t></is></c><c><v>777</v></c><c><v>12</v></c>")
                                        ' What the browse dialog does with the chosen file.
                                        X.txtFile.Text = book
                                        X.Jx_ActionBar1.SaveEnable = True
                                        ' The first Save reads the book into dgcExcel. Ticking the
                                        ' first cell of its first row marks that row, and the
                                        ' second Save sends it back to the screen.
                                        Press(X.Jx_ActionBar1, "btnSave")
                                        X.dgcExcel.Rows(0).Cells(0).Value = True
                                        Press(X.Jx_ActionBar1, "btnSave")
                                    End Sub)
        F.btnImport.PerformClick()
        ' The imported reading lands on XT01, the second row, but only in the grid.
        Assert.Equal(777D, CDec(Rows(F).Rows(1)("HourOdo")))
        ' The database changes only after the screen's own Save.
        Press(F.Jx_ActionBar1, "btnSave")
        Assert.Equal(777D, CDec(Reading("XT01")))
    End Sub
    <Fact>
    Public Sub FailedDownloadAndUnreadableExcelFileAreReported()
        SignIn()
        Dim Bad = Path.Combine(Path.GetTempPath, "EM_not_excel.xlsx")
        File.WriteAllText(Bad, "không phải Excel")
        ' Opened on its own, without the main screen, to test only the dialog's error messages.
        Using X As New Jx_ExcelImport With {.ExcelHash = "EM007", .Sheets = New List(Of String) From {"EM_tmpHourOdo"}}
            X.Show()
            Dim Link = Jx_Svr.Svr.WebLink
            ' Appending a path that does not exist on the server makes the template download fail.
            Jx_Svr.Svr.WebLink = Link & "khong-co/"
            ' MsgAnswer gives a function that returns the captured message text, or Nothing until
            ' a message has been shown.
            Dim failed = MsgAnswer()
            X.btnExcel2.PerformClick()
            Dim t = Now
            ' Pumps messages for up to 10 seconds while waiting for the failure message to arrive.
            While failed() Is Nothing AndAlso (Now - t).TotalSeconds < 10
                Application.DoEvents()
            End While
            ' The link is restored before the assertion, so a failure cannot leave it pointing at
            ' the bad path.
            Jx_Svr.Svr.WebLink = Link
            Assert.StartsWith("Không tải được file mẫu: ", failed())
            X.txtFile.Text = Bad
            X.Jx_ActionBar1.SaveEnable = True
            Dim msg = MsgAnswer()
            Press(X.Jx_ActionBar1, "btnSave")
            Assert.StartsWith("Không đọc được file Excel: ", msg())
            ' After an unreadable file the source page stays visible, so the user can pick another
            ' file.
            Assert.True(X.pageSource.PageVisible)
        End Using
    End Sub
    ''' <summary>A copy of the downloaded template with one more row on its sheet.</summary>
    Private Shared Sub SheetRowAdd(template As String, book As String, cells As String)
        ' Overwrites any copy left over from an earlier run.
        File.Copy(template, book, True)
        Using zip = ZipFile.Open(book, ZipArchiveMode.Update)
            ' A zip entry cannot be edited in place, so its text is read, the entry is deleted,
            ' and a new one is created under the same name.
            Dim entry = zip.GetEntry("xl/worksheets/sheet1.xml")
            Dim xml As String
            Using r As New StreamReader(entry.Open())
                xml = r.ReadToEnd
            End Using
            entry.Delete()
            Using w As New StreamWriter(zip.CreateEntry("xl/worksheets/sheet1.xml").Open())
                ' The new row is numbered 2 and placed just before the end of sheetData.
                w.Write(xml.Replace("</sheetData>", $"<row r=""2"">{cells}</row></sheetData>"))
            End Using
        End Using
    End Sub
End Class
