<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FR_frmPreview
    Inherits Jx_Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FR_frmPreview))
        Me.prcFastReport = New FastReport.Preview.PreviewControl()
        Me.flpList = New DevExpress.Utils.FlyoutPanel()
        Me.dgcList = New Fennorex.Jx_GridControl()
        Me.dgvList = New Fennorex.Jx_GridView()
        Me.Jx_PanelControl1 = New Fennorex.Jx_PanelControl()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDesign = New Fennorex.Jx_Button()
        Me.btnLoad = New Fennorex.Jx_Button()
        Me.btnPrint = New Fennorex.Jx_Button()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCollapsed = New Fennorex.Jx_Button()
        Me.lblRptRowID = New Fennorex.Jx_Label()
        Me.Jx_PanelControl2 = New Fennorex.Jx_PanelControl()
        Me.lblText = New Fennorex.Jx_Label()
        CType(Me.flpList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpList.SuspendLayout()
        CType(Me.dgcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Jx_PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Jx_PanelControl1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.Jx_PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Jx_PanelControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'prcFastReport
        '
        Me.prcFastReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.prcFastReport.Buttons = CType(3765, FastReport.PreviewButtons)
        Me.prcFastReport.FastScrolling = True
        Me.prcFastReport.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.prcFastReport.Location = New System.Drawing.Point(519, 56)
        Me.prcFastReport.Name = "prcFastReport"
        Me.prcFastReport.PageOffset = New System.Drawing.Point(10, 10)
        Me.prcFastReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.prcFastReport.SaveInitialDirectory = Nothing
        Me.prcFastReport.Size = New System.Drawing.Size(429, 239)
        Me.prcFastReport.TabIndex = 3
        '
        'flpList
        '
        Me.flpList.Controls.Add(Me.dgcList)
        Me.flpList.Controls.Add(Me.Jx_PanelControl1)
        Me.flpList.Location = New System.Drawing.Point(144, 85)
        Me.flpList.Name = "flpList"
        Me.flpList.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.TopRight
        Me.flpList.Options.CloseOnHidingOwner = False
        Me.flpList.OptionsBeakPanel.CloseOnOuterClick = False
        Me.flpList.OwnerControl = Me.prcFastReport
        Me.flpList.ParentForm = Me
        Me.flpList.Size = New System.Drawing.Size(300, 338)
        Me.flpList.TabIndex = 4
        '
        'dgcList
        '
        Me.dgcList.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgcList.Location = New System.Drawing.Point(0, 90)
        Me.dgcList.MainView = Me.dgvList
        Me.dgcList.Name = "dgcList"
        Me.dgcList.Size = New System.Drawing.Size(300, 248)
        Me.dgcList.TabIndex = 1
        Me.dgcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.dgvList})
        '
        'dgvList
        '
        Me.dgvList.GridControl = Me.dgcList
        Me.dgvList.Name = "dgvList"
        '
        'Jx_PanelControl1
        '
        Me.Jx_PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Jx_PanelControl1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Jx_PanelControl1.Controls.Add(Me.FlowLayoutPanel2)
        Me.Jx_PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Jx_PanelControl1.IsCanEdit = False
        Me.Jx_PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.Jx_PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.Jx_PanelControl1.Name = "Jx_PanelControl1"
        Me.Jx_PanelControl1.Size = New System.Drawing.Size(300, 25)
        Me.Jx_PanelControl1.TabIndex = 0
        Me.Jx_PanelControl1.Value = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnDesign)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnLoad)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnPrint)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(267, 25)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'btnDesign
        '
        Me.btnDesign.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.btnDesign.ImageOptions.Image = CType(resources.GetObject("btnDesign.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDesign.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDesign.IsCanEdit = False
        Me.btnDesign.Location = New System.Drawing.Point(2, 2)
        Me.btnDesign.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDesign.MenuStrip = Nothing
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.Size = New System.Drawing.Size(22, 20)
        Me.btnDesign.TabIndex = 0
        Me.btnDesign.ToolTip = "Thêm/Sửa/Xóa mẫu báo cáo"
        '
        'btnLoad
        '
        Me.btnLoad.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.btnLoad.ImageOptions.Image = CType(resources.GetObject("btnLoad.ImageOptions.Image"), System.Drawing.Image)
        Me.btnLoad.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnLoad.IsCanEdit = False
        Me.btnLoad.Location = New System.Drawing.Point(28, 2)
        Me.btnLoad.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLoad.MenuStrip = Nothing
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(22, 20)
        Me.btnLoad.TabIndex = 3
        Me.btnLoad.ToolTip = "Tải lại danh sách mẫu báo cáo"
        '
        'btnPrint
        '
        Me.btnPrint.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnPrint.IsCanEdit = False
        Me.btnPrint.Location = New System.Drawing.Point(54, 2)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPrint.MenuStrip = Nothing
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(22, 20)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.ToolTip = "Xem in mẫu đang đứng"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.btnCollapsed)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(267, 0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(33, 25)
        Me.FlowLayoutPanel2.TabIndex = 1
        '
        'btnCollapsed
        '
        Me.btnCollapsed.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.btnCollapsed.ImageOptions.Image = CType(resources.GetObject("btnCollapsed.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCollapsed.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnCollapsed.IsCanEdit = False
        Me.btnCollapsed.Location = New System.Drawing.Point(9, 2)
        Me.btnCollapsed.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCollapsed.MenuStrip = Nothing
        Me.btnCollapsed.Name = "btnCollapsed"
        Me.btnCollapsed.Size = New System.Drawing.Size(22, 20)
        Me.btnCollapsed.TabIndex = 5
        Me.btnCollapsed.ToolTip = "Print selected FastReport"
        '
        'lblRptRowID
        '
        Me.lblRptRowID.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblRptRowID.Appearance.ForeColor = System.Drawing.Color.Transparent
        Me.lblRptRowID.Appearance.Options.UseBackColor = True
        Me.lblRptRowID.Appearance.Options.UseForeColor = True
        Me.lblRptRowID.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRptRowID.Location = New System.Drawing.Point(1276, 2)
        Me.lblRptRowID.LookAndFeel.UseDefaultLookAndFeel = False
        Me.lblRptRowID.Margin = New System.Windows.Forms.Padding(2)
        Me.lblRptRowID.Name = "lblRptRowID"
        Me.lblRptRowID.Size = New System.Drawing.Size(0, 14)
        Me.lblRptRowID.TabIndex = 5
        '
        'Jx_PanelControl2
        '
        Me.Jx_PanelControl2.Controls.Add(Me.lblText)
        Me.Jx_PanelControl2.Controls.Add(Me.lblRptRowID)
        Me.Jx_PanelControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Jx_PanelControl2.IsCanEdit = False
        Me.Jx_PanelControl2.Location = New System.Drawing.Point(3, 3)
        Me.Jx_PanelControl2.Name = "Jx_PanelControl2"
        Me.Jx_PanelControl2.Size = New System.Drawing.Size(1278, 20)
        Me.Jx_PanelControl2.TabIndex = 6
        Me.Jx_PanelControl2.Value = 0
        '
        'lblText
        '
        Me.lblText.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.Appearance.Options.UseFont = True
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblText.Location = New System.Drawing.Point(2, 2)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(0, 14)
        Me.lblText.TabIndex = 6
        '
        'FR_frmPreview
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 711)
        Me.Controls.Add(Me.prcFastReport)
        Me.Controls.Add(Me.flpList)
        Me.Controls.Add(Me.Jx_PanelControl2)
        Me.Name = "FR_frmPreview"
        Me.Text = "Báo cáo"
        CType(Me.flpList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpList.ResumeLayout(False)
        CType(Me.dgcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Jx_PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Jx_PanelControl1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        CType(Me.Jx_PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Jx_PanelControl2.ResumeLayout(False)
        Me.Jx_PanelControl2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents prcFastReport As FastReport.Preview.PreviewControl
    Friend WithEvents flpList As DevExpress.Utils.FlyoutPanel
    Friend WithEvents dgcList As Jx_GridControl
    Friend WithEvents dgvList As Jx_GridView
    Friend WithEvents Jx_PanelControl1 As Jx_PanelControl
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnDesign As Jx_Button
    Friend WithEvents btnLoad As Jx_Button
    Friend WithEvents btnPrint As Jx_Button
    Friend WithEvents lblRptRowID As Jx_Label
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents btnCollapsed As Jx_Button
    Friend WithEvents Jx_PanelControl2 As Jx_PanelControl
    Friend WithEvents lblText As Jx_Label
End Class
