<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Jx_ExcelImport
    Inherits Fennorex.Jx_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Jx_ExcelImport))
        Me.Jx_ActionBar1 = New Fennorex.Jx_ActionBar()
        Me.tabXtra = New DevExpress.XtraTab.XtraTabControl()
        Me.pageSource = New DevExpress.XtraTab.XtraTabPage()
        Me.chkExcelKill = New Fennorex.Jx_CheckBox()
        Me.btnExcel2 = New Fennorex.Jx_Button()
        Me.btnBrowse = New Fennorex.Jx_Button()
        Me.txtFile = New Fennorex.Jx_TextBox()
        Me.pageSheet = New DevExpress.XtraTab.XtraTabPage()
        Me.dgcExcel = New Fennorex.Jx_GridControl()
        Me.dgvExcel = New Fennorex.Jx_GridView()
        CType(Me.tabXtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabXtra.SuspendLayout()
        Me.pageSource.SuspendLayout()
        CType(Me.chkExcelKill.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageSheet.SuspendLayout()
        CType(Me.dgcExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Jx_ActionBar1
        '
        Me.Jx_ActionBar1.AddEnable = True
        Me.Jx_ActionBar1.AddImage = CType(resources.GetObject("Jx_ActionBar1.AddImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.AddText = "Thêm"
        Me.Jx_ActionBar1.AddToolTip = "Thêm mới (Ctrl+T)"
        Me.Jx_ActionBar1.AddVisible = False
        Me.Jx_ActionBar1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_ActionBar1.Appearance.Options.UseFont = True
        Me.Jx_ActionBar1.CloseEnable = True
        Me.Jx_ActionBar1.CloseImage = CType(resources.GetObject("Jx_ActionBar1.CloseImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.CloseText = "Đóng"
        Me.Jx_ActionBar1.CloseVisible = True
        Me.Jx_ActionBar1.DelEnable = True
        Me.Jx_ActionBar1.DelImage = CType(resources.GetObject("Jx_ActionBar1.DelImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.DelText = "Xóa"
        Me.Jx_ActionBar1.DelToolTip = "Xóa (Ctrl+B)"
        Me.Jx_ActionBar1.DelVisible = False
        Me.Jx_ActionBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Jx_ActionBar1.EditEnable = True
        Me.Jx_ActionBar1.EditImage = CType(resources.GetObject("Jx_ActionBar1.EditImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.EditText = "Lấy mẫu"
        Me.Jx_ActionBar1.EditToolTip = "Sửa (Ctrl+E)"
        Me.Jx_ActionBar1.EditVisible = False
        Me.Jx_ActionBar1.IsShowAlert = True
        Me.Jx_ActionBar1.Location = New System.Drawing.Point(3, 236)
        Me.Jx_ActionBar1.Msg = ""
        Me.Jx_ActionBar1.Name = "Jx_ActionBar1"
        Me.Jx_ActionBar1.NaviEnable = True
        Me.Jx_ActionBar1.NaviVisible = False
        Me.Jx_ActionBar1.Padding = New System.Windows.Forms.Padding(2)
        Me.Jx_ActionBar1.PrintEnable = True
        Me.Jx_ActionBar1.PrintImage = CType(resources.GetObject("Jx_ActionBar1.PrintImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.PrintText = "Xem/In"
        Me.Jx_ActionBar1.PrintToolTip = "Xem trước khi in (Ctrl+I)"
        Me.Jx_ActionBar1.PrintVisible = False
        Me.Jx_ActionBar1.SaveEnable = True
        Me.Jx_ActionBar1.SaveImage = My.Resources.Excel
        Me.Jx_ActionBar1.SaveText = "Đọc Excel"
        Me.Jx_ActionBar1.SaveToolTip = "Lưu (Ctrl+L)"
        Me.Jx_ActionBar1.SaveVisible = True
        Me.Jx_ActionBar1.Size = New System.Drawing.Size(488, 42)
        Me.Jx_ActionBar1.TabIndex = 1
        Me.Jx_ActionBar1.UndoEnable = True
        Me.Jx_ActionBar1.UndoImage = CType(resources.GetObject("Jx_ActionBar1.UndoImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.UndoText = "Khôi phục"
        Me.Jx_ActionBar1.UndoToolTip = "Hủy bỏ (Ctrl+K)"
        Me.Jx_ActionBar1.UndoVisible = False
        '
        'tabXtra
        '
        Me.tabXtra.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabXtra.Location = New System.Drawing.Point(3, 3)
        Me.tabXtra.Name = "tabXtra"
        Me.tabXtra.SelectedTabPage = Me.pageSource
        Me.tabXtra.Size = New System.Drawing.Size(488, 231)
        Me.tabXtra.TabIndex = 2
        Me.tabXtra.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.pageSource, Me.pageSheet})
        '
        'pageSource
        '
        Me.pageSource.Controls.Add(Me.chkExcelKill)
        Me.pageSource.Controls.Add(Me.btnExcel2)
        Me.pageSource.Controls.Add(Me.btnBrowse)
        Me.pageSource.Controls.Add(Me.txtFile)
        Me.pageSource.Name = "pageSource"
        Me.pageSource.Size = New System.Drawing.Size(482, 202)
        Me.pageSource.Text = "Nguồn dữ liệu"
        '
        'chkExcelKill
        '
        Me.chkExcelKill.EnterMoveNextControl = True
        Me.chkExcelKill.IsCanEdit = False
        Me.chkExcelKill.Location = New System.Drawing.Point(13, 105)
        Me.chkExcelKill.Name = "chkExcelKill"
        Me.chkExcelKill.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcelKill.Properties.Appearance.ForeColor = System.Drawing.Color.Red
        Me.chkExcelKill.Properties.Appearance.Options.UseFont = True
        Me.chkExcelKill.Properties.Appearance.Options.UseForeColor = True
        Me.chkExcelKill.Properties.AppearanceFocused.BackColor = System.Drawing.Color.YellowGreen
        Me.chkExcelKill.Properties.AppearanceFocused.Options.UseBackColor = True
        Me.chkExcelKill.Properties.AutoHeight = False
        Me.chkExcelKill.Properties.AutoWidth = True
        Me.chkExcelKill.Properties.Caption = "Phần mềm sẽ đóng tất cả file Excel đang mở, trước khi nhấn Đọc Excel"
        Me.chkExcelKill.Size = New System.Drawing.Size(416, 20)
        Me.chkExcelKill.TabIndex = 10
        Me.chkExcelKill.Value = 0
        '
        'btnExcel2
        '
        Me.btnExcel2.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnExcel2.ImageOptions.Image = CType(resources.GetObject("btnExcel2.ImageOptions.Image"), System.Drawing.Image)
        Me.btnExcel2.IsCanEdit = False
        Me.btnExcel2.Location = New System.Drawing.Point(13, 166)
        Me.btnExcel2.MenuStrip = Nothing
        Me.btnExcel2.Name = "btnExcel2"
        Me.btnExcel2.Size = New System.Drawing.Size(125, 23)
        Me.btnExcel2.TabIndex = 7
        Me.btnExcel2.Text = "Lấy file Excel mẫu"
        '
        'btnBrowse
        '
        Me.btnBrowse.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnBrowse.IsCanEdit = False
        Me.btnBrowse.Location = New System.Drawing.Point(448, 79)
        Me.btnBrowse.MenuStrip = Nothing
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(20, 20)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.ToolTip = "Nhấn để chọn File excel chứa dữ liệu cần lấy."
        '
        'txtFile
        '
        Me.txtFile.EditValue = ""
        Me.txtFile.EnterMoveNextControl = True
        Me.txtFile.IsASCII = False
        Me.txtFile.IsCanEdit = False
        Me.txtFile.Location = New System.Drawing.Point(13, 79)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(433, 20)
        Me.txtFile.TabIndex = 2
        '
        'pageSheet
        '
        Me.pageSheet.Controls.Add(Me.dgcExcel)
        Me.pageSheet.Name = "pageSheet"
        Me.pageSheet.Size = New System.Drawing.Size(482, 202)
        Me.pageSheet.Text = "Danh sách Sheet"
        '
        'dgcExcel
        '
        Me.dgcExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgcExcel.Location = New System.Drawing.Point(0, 0)
        Me.dgcExcel.MainView = Me.dgvExcel
        Me.dgcExcel.Name = "dgcExcel"
        Me.dgcExcel.Size = New System.Drawing.Size(482, 202)
        Me.dgcExcel.TabIndex = 0
        Me.dgcExcel.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.dgvExcel})
        '
        'dgvExcel
        '
        Me.dgvExcel.GridControl = Me.dgcExcel
        Me.dgvExcel.Name = "dgvExcel"
        '
        'Jx_ExcelImport
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 281)
        Me.Controls.Add(Me.tabXtra)
        Me.Controls.Add(Me.Jx_ActionBar1)
        Me.Name = "Jx_ExcelImport"
        Me.Text = "Nhận dữ liệu từ Excel"
        CType(Me.tabXtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabXtra.ResumeLayout(False)
        Me.pageSource.ResumeLayout(False)
        Me.pageSource.PerformLayout()
        CType(Me.chkExcelKill.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageSheet.ResumeLayout(False)
        CType(Me.dgcExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Jx_ActionBar1 As Fennorex.Jx_ActionBar
    Friend WithEvents tabXtra As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents pageSource As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btnBrowse As Fennorex.Jx_Button
    Friend WithEvents txtFile As Fennorex.Jx_TextBox
    Friend WithEvents pageSheet As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents dgcExcel As Fennorex.Jx_GridControl
    Friend WithEvents dgvExcel As Fennorex.Jx_GridView
    Friend WithEvents btnExcel2 As Fennorex.Jx_Button
    Friend WithEvents chkExcelKill As Fennorex.Jx_CheckBox

End Class
