Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports AltoHttp

Public Class Jx_ExcelImport
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' ExcelHash picks the template row that TemplateGet asks for. Sheets is given to ExcelImp
    ''' before ListSheetGet reads the chosen workbook.
    ''' </summary>
    Public Property ExcelHash() As String
    Public Property Sheets As New List(Of String)

    Private Property ExcelImp As New Jx_Excel
    Private Property ExcelLink As String = ""
    Private Property ExcelPath As String = ""

    ''' <summary>
    ''' Checkbox row selection lets the user tick several sheets. The ticked rows are what the
    ''' second pass of ClickSave reads as the sheets to import.
    ''' </summary>
    Private Sub IniGrid()
        dgcExcel.Dock = DockStyle.Fill
        With dgvExcel
            .GridID = "Excel"
            .ViewCaption = Me.Text
            .LayoutLoad()
        End With
        dgvExcel.OptionsSelection.MultiSelect = True
        dgvExcel.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
    End Sub

    ''' <summary>
    ''' Kills every process whose name, ignoring case, is excel. The first exception stops the loop,
    ''' shows the message and makes the result False.
    ''' </summary>
    Private Function ExcelKill() As Boolean
        Dim xRet As Boolean = True
        Try
            Dim procs() As Process = System.Diagnostics.Process.GetProcesses
            For i As Integer = 0 To procs.Length - 1
                If procs(i).ProcessName.ToLower.Equals("excel") Then procs(i).Kill()
            Next
        Catch ex As Exception
            xRet = False
            Jx_MsgBox("Gặp lỗi với Excel (tắt Excel, trước khi nhận file): " & ex.Message, MsgBoxStyle.Critical, Jx_MsgImage.Warning, Jx_MsgButton.CancelOnly)
        End Try
        Return xRet
    End Function

    ''' <summary>
    ''' Fills ExcelLink and ExcelPath from the first template row only. With no row or a Nothing
    ''' table they are left unchanged, so on a first call they stay empty and AltoDownloadRun stops.
    ''' </summary>
    Private Sub TemplateGet()
        Dim dt As DataTable = ExcelImp.TemplateGet(ExcelHash)
        If dt Is Nothing Then Exit Sub
        If dt.Rows.Count <= 0 Then Exit Sub
        'Build Excel Link
        ExcelLink = Jx_Common.Jx_Svr.Svr.WebLink & dt.Rows(0).Item("HashCode")
        ' The parent of ExcelPath is the Temp folder under the application directory. It is
        ' created here so the downloader has a folder to write the file into.
        ExcelPath = IO.Path.Combine(My.Application.Info.DirectoryPath, "Temp", dt.Rows(0).Item("ExcelName"))
        If Not SV.Libs.Jx_ExistsFolder(ExcelPath) Then
            Dim fil As New IO.DirectoryInfo(ExcelPath)
            My.Computer.FileSystem.CreateDirectory(fil.Parent.FullName)
        End If
    End Sub

    ''' <summary>
    ''' The template lookup runs on the calling UI thread. Only the download goes to a new thread,
    ''' so the form stays responsive while the file transfers.
    ''' </summary>
    Private Sub AltoDownloadRun()
        TemplateGet()
        If ExcelLink.Equals("") Then Exit Sub
        Application.DoEvents()

        Dim thr As New System.Threading.Thread(Sub()
                                                   AltoDownload()
                                               End Sub)
        thr.Start()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The error message therefore goes through Me.Invoke so the message
    ''' box is shown on the form's UI thread.
    ''' </summary>
    Private Sub AltoDownload()
        Try
            Dim Alto As New AltoHttp.HttpDownloader(ExcelLink, ExcelPath)
            AddHandler Alto.ProgressChanged, AddressOf AltoProgress
            AddHandler Alto.DownloadCompleted, AddressOf AltoComplete

            ' These ServicePointManager settings apply process-wide and are set before Start so
            ' the download request uses them.
            Net.ServicePointManager.Expect100Continue = True
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12 Or Net.SecurityProtocolType.Tls13

            Alto.Start()
        Catch ex As Exception
            Me.Invoke(Sub() Jx_MsgBox("Không tải được file mẫu: " & ex.Message))
        End Try
    End Sub

    Private Sub AltoProgress(ByVal sender As Object, ByVal e As AltoHttp.ProgressChangedEventArgs)
    End Sub

    ''' <summary>
    ''' Raised by the downloader when the transfer finishes, and opens the saved file from
    ''' ExcelPath.
    ''' </summary>
    Private Sub AltoComplete(ByVal sender As Object, ByVal e As EventArgs)
        SV.Libs.Jx_OpenFile(ExcelPath)
    End Sub

    ''' <summary>
    ''' Starts on the source page with Save disabled. Save becomes available only after btnBrowse
    ''' picks a file.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call IniGrid()
        txtFile.Properties.ReadOnly = True
        pageSource.PageVisible = True
        pageSheet.PageVisible = False
        tabXtra.SelectedTabPage = pageSource
        With Jx_ActionBar1
            .SaveText = "Đọc Excel"
            .SaveImage = My.Resources.Excel
            .SaveVisible = True
            .SaveEnable = False
        End With
    End Sub

    Private Sub btnExcel2_Click(sender As Object, e As EventArgs) Handles btnExcel2.Click
        AltoDownloadRun()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Dim file As New OpenFileDialog
        With file
            .Title = "Chọn 1 file Excel 2000-2013 cần Import"
            .Filter = "Excel File: *.xls, *.xlsx, *.xlsm, *.xltx|*.xls; *.xlsx; *.xlsm; *.xltx"
        End With
        With file
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtFile.Text = .FileName
                Jx_ActionBar1.EditEnable = False
                Jx_ActionBar1.SaveEnable = True
            End If
        End With
        file.Dispose()
        file = Nothing
    End Sub

    ''' <summary>
    ''' The same Save button serves both steps. While the source page is visible it lists the
    ''' workbook's sheets into the grid and switches to the sheet page. Otherwise it imports the
    ''' ticked sheets.
    ''' </summary>
    Private Sub Jx_ActionBar1_ClickSave(ByVal Sender As Object, ByVal e As EventArgs) Handles Jx_ActionBar1.ClickSave
        Jx_ErrorPro.Clear()
        Jx_ActionBar1.SaveEnable = True
        If Jx_ErrorValidate(txtFile, "") Then Exit Sub
        If Not SV.Libs.Jx_ExistsFile(txtFile.Text) Then Exit Sub
        If pageSource.PageVisible Then
            'Đóng tất cả file Excel trước khi nhận dữ liệu
            If chkExcelKill.Checked Then ExcelKill()
            'Đọc và ghi nhận danh sách ExcelSheet
            ExcelImp.ExcelFile = txtFile.Text
            ExcelImp.Sheets = Sheets
            Dim dt As DataTable = ExcelImp.ListSheetGet
            ' When no sheet list comes back, the form stays on the source page so the user can
            ' pick another file and retry.
            If dt Is Nothing Then Exit Sub
            dgcExcel.DataSource = dt
            pageSource.PageVisible = False
            pageSheet.PageVisible = True
            tabXtra.SelectedTabPage = pageSheet
            With Jx_ActionBar1
                .SaveText = "Lưu"
                .SaveImage = My.Resources.Save
                .SaveEnable = True
            End With
        Else
            ' Nothing happens until at least one row is ticked.
            If dgvExcel.SelectedRowsCount <= 0 Then Exit Sub
            'Gửi lên Svr để thực hiện việc ghi nhận Sheet vào
            ExcelImp.Sheeted = New List(Of String)
            Dim SheetName As String
            For i As Integer = 0 To dgvExcel.GetSelectedRows.Count - 1
                SheetName = dgvExcel.GetRowCellValue(dgvExcel.GetSelectedRows(i), "SheetName")
                ' Every quote and dollar sign is stripped from the sheet name, so a listed name
                ' such as 'Sales$' is passed on as Sales.
                SheetName = Replace(SheetName, "'", "")
                SheetName = Replace(SheetName, "$", "")
                ExcelImp.Sheeted.Add(SheetName)
            Next
            ' The dialog closes with OK only when Import returns True. Otherwise it stays on the
            ' sheet page.
            If ExcelImp.Import Then DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

End Class
