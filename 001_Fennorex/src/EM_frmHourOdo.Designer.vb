<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EM_frmHourOdo
    Inherits Jx_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EM_frmHourOdo))
        Jx_PanelControl1 = New Jx_PanelControl()
        Jx_Label2 = New Jx_Label()
        cmbBranchID = New Jx_Combo()
        btnImport = New Jx_Button()
        btnData = New Jx_Button()
        cldDateOdo = New Jx_DateEdit()
        Jx_Label1 = New Jx_Label()
        Jx_ActionBar1 = New Jx_ActionBar()
        dgcList = New Jx_GridControl()
        dgvList = New Jx_GridView()
        CType(Jx_PanelControl1, ComponentModel.ISupportInitialize).BeginInit()
        Jx_PanelControl1.SuspendLayout()
        CType(cmbBranchID.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(cldDateOdo.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(cldDateOdo.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgcList, ComponentModel.ISupportInitialize).BeginInit()
        CType(dgvList, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Jx_PanelControl1
        ' 
        Jx_PanelControl1.Controls.Add(Jx_Label2)
        Jx_PanelControl1.Controls.Add(cmbBranchID)
        Jx_PanelControl1.Controls.Add(btnImport)
        Jx_PanelControl1.Controls.Add(btnData)
        Jx_PanelControl1.Controls.Add(cldDateOdo)
        Jx_PanelControl1.Controls.Add(Jx_Label1)
        Jx_PanelControl1.Dock = DockStyle.Top
        Jx_PanelControl1.IsCanEdit = False
        Jx_PanelControl1.Location = New Point(3, 3)
        Jx_PanelControl1.Name = "Jx_PanelControl1"
        Jx_PanelControl1.Size = New Size(794, 44)
        Jx_PanelControl1.TabIndex = 0
        Jx_PanelControl1.Value = 0
        ' 
        ' Jx_Label2
        ' 
        Jx_Label2.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Jx_Label2.Appearance.Options.UseFont = True
        Jx_Label2.Location = New Point(224, 15)
        Jx_Label2.Name = "Jx_Label2"
        Jx_Label2.Size = New Size(38, 14)
        Jx_Label2.TabIndex = 2
        Jx_Label2.Text = "Đơn vị:"
        ' 
        ' cmbBranchID
        ' 
        cmbBranchID.EditValue = ""
        cmbBranchID.EnterMoveNextControl = True
        cmbBranchID.IsCanEdit = False
        cmbBranchID.IsMenuHide = True
        cmbBranchID.Location = New Point(268, 12)
        cmbBranchID.Name = "cmbBranchID"
        cmbBranchID.Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.False
        cmbBranchID.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.True
        cmbBranchID.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
        cmbBranchID.Properties.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmbBranchID.Properties.Appearance.Options.UseFont = True
        cmbBranchID.Properties.AppearanceFocused.BackColor = Color.YellowGreen
        cmbBranchID.Properties.AppearanceFocused.Options.UseBackColor = True
        cmbBranchID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cmbBranchID.Properties.CharacterCasing = CharacterCasing.Upper
        cmbBranchID.Properties.DropDownRows = 10
        cmbBranchID.Properties.UseDropDownRowsAsMaxCount = True
        cmbBranchID.Size = New Size(60, 20)
        cmbBranchID.TabIndex = 3
        ' 
        ' btnImport
        ' 
        btnImport.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnImport.Appearance.Options.UseFont = True
        btnImport.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        btnImport.ImageOptions.Image = My.Resources.Resources.Excel
        btnImport.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        btnImport.IsCanEdit = False
        btnImport.Location = New Point(432, 10)
        btnImport.MenuStrip = Nothing
        btnImport.Name = "btnImport"
        btnImport.Size = New Size(66, 24)
        btnImport.TabIndex = 5
        btnImport.Text = "Excel"
        btnImport.ToolTip = "Nhận dữ liệu từ Excel"
        ' 
        ' btnData
        ' 
        btnData.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnData.Appearance.Options.UseFont = True
        btnData.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        btnData.ImageOptions.Image = My.Resources.Resources.Apply_16x16
        btnData.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        btnData.IsCanEdit = False
        btnData.Location = New Point(334, 10)
        btnData.MenuStrip = Nothing
        btnData.Name = "btnData"
        btnData.Size = New Size(92, 24)
        btnData.TabIndex = 4
        btnData.Text = "Đọc dữ liệu"
        ' 
        ' cldDateOdo
        ' 
        cldDateOdo.EditValue = Nothing
        cldDateOdo.EnterMoveNextControl = True
        cldDateOdo.IsCanEdit = False
        cldDateOdo.Location = New Point(108, 12)
        cldDateOdo.Name = "cldDateOdo"
        cldDateOdo.Properties.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cldDateOdo.Properties.Appearance.Options.UseFont = True
        cldDateOdo.Properties.AppearanceFocused.BackColor = Color.YellowGreen
        cldDateOdo.Properties.AppearanceFocused.Options.UseBackColor = True
        cldDateOdo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cldDateOdo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cldDateOdo.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.DateTimeMaskManager))
        cldDateOdo.Properties.MaskSettings.Set("useAdvancingCaret", True)
        cldDateOdo.Properties.ShowOk = DevExpress.Utils.DefaultBoolean.True
        cldDateOdo.Size = New Size(110, 20)
        cldDateOdo.TabIndex = 1
        ' 
        ' Jx_Label1
        ' 
        Jx_Label1.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Jx_Label1.Appearance.Options.UseFont = True
        Jx_Label1.Location = New Point(15, 15)
        Jx_Label1.Name = "Jx_Label1"
        Jx_Label1.Size = New Size(86, 14)
        Jx_Label1.TabIndex = 0
        Jx_Label1.Text = "Ngày ghi chỉ số:"
        ' 
        ' Jx_ActionBar1
        ' 
        Jx_ActionBar1.AddEnable = True
        Jx_ActionBar1.AddImage = CType(resources.GetObject("Jx_ActionBar1.AddImage"), Image)
        Jx_ActionBar1.AddText = "Thêm"
        Jx_ActionBar1.AddToolTip = "Thêm mới (Ctrl+T)"
        Jx_ActionBar1.AddVisible = False
        Jx_ActionBar1.Appearance.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Jx_ActionBar1.Appearance.Options.UseFont = True
        Jx_ActionBar1.CloseEnable = True
        Jx_ActionBar1.CloseImage = CType(resources.GetObject("Jx_ActionBar1.CloseImage"), Image)
        Jx_ActionBar1.CloseText = "Đóng"
        Jx_ActionBar1.CloseVisible = True
        Jx_ActionBar1.DelEnable = True
        Jx_ActionBar1.DelImage = CType(resources.GetObject("Jx_ActionBar1.DelImage"), Image)
        Jx_ActionBar1.DelText = "Xóa"
        Jx_ActionBar1.DelToolTip = "Xóa (Ctrl+B)"
        Jx_ActionBar1.DelVisible = False
        Jx_ActionBar1.Dock = DockStyle.Bottom
        Jx_ActionBar1.EditEnable = True
        Jx_ActionBar1.EditImage = CType(resources.GetObject("Jx_ActionBar1.EditImage"), Image)
        Jx_ActionBar1.EditText = "Sửa"
        Jx_ActionBar1.EditToolTip = "Sửa (Ctrl+E)"
        Jx_ActionBar1.EditVisible = True
        Jx_ActionBar1.IsShowAlert = True
        Jx_ActionBar1.Location = New Point(3, 405)
        Jx_ActionBar1.Msg = ""
        Jx_ActionBar1.Name = "Jx_ActionBar1"
        Jx_ActionBar1.NaviEnable = True
        Jx_ActionBar1.NaviVisible = True
        Jx_ActionBar1.Padding = New Padding(2)
        Jx_ActionBar1.PrintEnable = True
        Jx_ActionBar1.PrintImage = CType(resources.GetObject("Jx_ActionBar1.PrintImage"), Image)
        Jx_ActionBar1.PrintText = "Xem/In"
        Jx_ActionBar1.PrintToolTip = "Xem trước khi in (Ctrl+I)"
        Jx_ActionBar1.PrintVisible = True
        Jx_ActionBar1.SaveEnable = True
        Jx_ActionBar1.SaveImage = CType(resources.GetObject("Jx_ActionBar1.SaveImage"), Image)
        Jx_ActionBar1.SaveText = "Lưu"
        Jx_ActionBar1.SaveToolTip = "Lưu (Ctrl+L)"
        Jx_ActionBar1.SaveVisible = True
        Jx_ActionBar1.Size = New Size(794, 42)
        Jx_ActionBar1.TabIndex = 2
        Jx_ActionBar1.UndoEnable = True
        Jx_ActionBar1.UndoImage = CType(resources.GetObject("Jx_ActionBar1.UndoImage"), Image)
        Jx_ActionBar1.UndoText = "Khôi phục"
        Jx_ActionBar1.UndoToolTip = "Hủy bỏ (Ctrl+K)"
        Jx_ActionBar1.UndoVisible = True
        ' 
        ' dgcList
        ' 
        dgcList.Location = New Point(249, 133)
        dgcList.MainView = dgvList
        dgcList.Name = "dgcList"
        dgcList.Size = New Size(400, 200)
        dgcList.TabIndex = 1
        dgcList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {dgvList})
        ' 
        ' dgvList
        ' 
        dgvList.GridControl = dgcList
        dgvList.Name = "dgvList"
        ' 
        ' EM_frmHourOdo
        ' 
        Appearance.Options.UseFont = True
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(dgcList)
        Controls.Add(Jx_ActionBar1)
        Controls.Add(Jx_PanelControl1)
        Name = "EM_frmHourOdo"
        Text = "Chỉ số giờ chạy máy"
        CType(Jx_PanelControl1, ComponentModel.ISupportInitialize).EndInit()
        Jx_PanelControl1.ResumeLayout(False)
        Jx_PanelControl1.PerformLayout()
        CType(cmbBranchID.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(cldDateOdo.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).EndInit()
        CType(cldDateOdo.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(dgcList, ComponentModel.ISupportInitialize).EndInit()
        CType(dgvList, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Jx_PanelControl1 As Jx_PanelControl
    Friend WithEvents Jx_ActionBar1 As Jx_ActionBar
    Friend WithEvents dgcList As Jx_GridControl
    Friend WithEvents dgvList As Jx_GridView
    Friend WithEvents cldDateOdo As Jx_DateEdit
    Friend WithEvents Jx_Label1 As Jx_Label
    Friend WithEvents btnData As Jx_Button
    Friend WithEvents btnImport As Jx_Button
    Friend WithEvents Jx_Label2 As Jx_Label
    Friend WithEvents cmbBranchID As Jx_Combo
End Class
