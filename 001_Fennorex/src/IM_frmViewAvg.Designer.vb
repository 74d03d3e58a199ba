<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IM_frmViewAvg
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IM_frmViewAvg))
        Me.Jx_ActionBar1 = New Fennorex.Jx_ActionBar()
        Me.tabOption = New DevExpress.XtraTab.XtraTabControl()
        Me.page1 = New DevExpress.XtraTab.XtraTabPage()
        Me.nudTimes = New Fennorex.Jx_CalcEdit()
        Me.Jx_Label1 = New Fennorex.Jx_Label()
        Me.chkIsSetII = New Fennorex.Jx_CheckBox()
        Me.chkIsLotAvg = New Fennorex.Jx_CheckBox()
        Me.Jx_Branch1 = New Fennorex.Jx_PrintListed()
        Me.Jx_PeriodDate1 = New Fennorex.Jx_PeriodDate()
        CType(Me.tabOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOption.SuspendLayout()
        Me.page1.SuspendLayout()
        CType(Me.nudTimes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIsSetII.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIsLotAvg.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Jx_ActionBar1
        '
        Me.Jx_ActionBar1.AddEnable = True
        Me.Jx_ActionBar1.AddImage = CType(resources.GetObject("Jx_ActionBar1.AddImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.AddText = "Thực hiện"
        Me.Jx_ActionBar1.AddToolTip = "Thực hiện"
        Me.Jx_ActionBar1.AddVisible = True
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
        Me.Jx_ActionBar1.EditText = "Sửa"
        Me.Jx_ActionBar1.EditToolTip = "Sửa (Ctrl+E)"
        Me.Jx_ActionBar1.EditVisible = False
        Me.Jx_ActionBar1.IsShowAlert = True
        Me.Jx_ActionBar1.Location = New System.Drawing.Point(3, 214)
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
        Me.Jx_ActionBar1.SaveImage = CType(resources.GetObject("Jx_ActionBar1.SaveImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.SaveText = "Lưu"
        Me.Jx_ActionBar1.SaveToolTip = "Lưu (Ctrl+L)"
        Me.Jx_ActionBar1.SaveVisible = False
        Me.Jx_ActionBar1.Size = New System.Drawing.Size(362, 42)
        Me.Jx_ActionBar1.TabIndex = 1
        Me.Jx_ActionBar1.UndoEnable = True
        Me.Jx_ActionBar1.UndoImage = CType(resources.GetObject("Jx_ActionBar1.UndoImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.UndoText = "Khôi phục"
        Me.Jx_ActionBar1.UndoToolTip = "Hủy bỏ (Ctrl+K)"
        Me.Jx_ActionBar1.UndoVisible = False
        '
        'tabOption
        '
        Me.tabOption.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabOption.Location = New System.Drawing.Point(3, 3)
        Me.tabOption.Name = "tabOption"
        Me.tabOption.SelectedTabPage = Me.page1
        Me.tabOption.Size = New System.Drawing.Size(362, 210)
        Me.tabOption.TabIndex = 0
        Me.tabOption.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.page1})
        '
        'page1
        '
        Me.page1.Controls.Add(Me.nudTimes)
        Me.page1.Controls.Add(Me.Jx_Label1)
        Me.page1.Controls.Add(Me.chkIsSetII)
        Me.page1.Controls.Add(Me.chkIsLotAvg)
        Me.page1.Controls.Add(Me.Jx_Branch1)
        Me.page1.Controls.Add(Me.Jx_PeriodDate1)
        Me.page1.Name = "page1"
        Me.page1.Size = New System.Drawing.Size(356, 181)
        Me.page1.Text = "Tùy chọn"
        '
        'nudTimes
        '
        Me.nudTimes.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudTimes.EnterMoveNextControl = True
        Me.nudTimes.FormatString = "N0"
        Me.nudTimes.IsCanEdit = False
        Me.nudTimes.Location = New System.Drawing.Point(120, 143)
        Me.nudTimes.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudTimes.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudTimes.Name = "nudTimes"
        Me.nudTimes.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.nudTimes.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudTimes.Properties.Appearance.Options.UseFont = True
        Me.nudTimes.Properties.AppearanceFocused.BackColor = System.Drawing.Color.YellowGreen
        Me.nudTimes.Properties.AppearanceFocused.Options.UseBackColor = True
        Me.nudTimes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.nudTimes.Properties.DisplayFormat.FormatString = "N0"
        Me.nudTimes.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.nudTimes.Properties.EditFormat.FormatString = "N0"
        Me.nudTimes.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.nudTimes.Properties.ShowCloseButton = True
        Me.nudTimes.Size = New System.Drawing.Size(51, 20)
        Me.nudTimes.TabIndex = 5
        Me.nudTimes.ToolTip = "= 0 : Không tính lại giá, chỉ áp giá (nếu có tính trước đó)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "> 0 : Tính và áp lại giá"
        '
        'Jx_Label1
        '
        Me.Jx_Label1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label1.Appearance.Options.UseFont = True
        Me.Jx_Label1.Location = New System.Drawing.Point(32, 146)
        Me.Jx_Label1.Name = "Jx_Label1"
        Me.Jx_Label1.Size = New System.Drawing.Size(81, 14)
        Me.Jx_Label1.TabIndex = 4
        Me.Jx_Label1.Text = "Số lần tính giá:"
        '
        'chkIsSetII
        '
        Me.chkIsSetII.EnterMoveNextControl = True
        Me.chkIsSetII.IsCanEdit = False
        Me.chkIsSetII.Location = New System.Drawing.Point(14, 117)
        Me.chkIsSetII.Name = "chkIsSetII"
        Me.chkIsSetII.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsSetII.Properties.Appearance.Options.UseFont = True
        Me.chkIsSetII.Properties.AppearanceFocused.BackColor = System.Drawing.Color.YellowGreen
        Me.chkIsSetII.Properties.AppearanceFocused.Options.UseBackColor = True
        Me.chkIsSetII.Properties.AutoHeight = False
        Me.chkIsSetII.Properties.AutoWidth = True
        Me.chkIsSetII.Properties.Caption = "Áp giá bình quân cho phiếu nhập kho nội bộ (II)"
        Me.chkIsSetII.Size = New System.Drawing.Size(287, 20)
        Me.chkIsSetII.TabIndex = 3
        Me.chkIsSetII.ToolTip = "Áp giá bq cho phiếu nhập kho (II)"
        Me.chkIsSetII.Value = 0
        '
        'chkIsLotAvg
        '
        Me.chkIsLotAvg.Enabled = False
        Me.chkIsLotAvg.EnterMoveNextControl = True
        Me.chkIsLotAvg.IsCanEdit = False
        Me.chkIsLotAvg.Location = New System.Drawing.Point(14, 91)
        Me.chkIsLotAvg.Name = "chkIsLotAvg"
        Me.chkIsLotAvg.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsLotAvg.Properties.Appearance.Options.UseFont = True
        Me.chkIsLotAvg.Properties.AppearanceFocused.BackColor = System.Drawing.Color.YellowGreen
        Me.chkIsLotAvg.Properties.AppearanceFocused.Options.UseBackColor = True
        Me.chkIsLotAvg.Properties.AutoHeight = False
        Me.chkIsLotAvg.Properties.AutoWidth = True
        Me.chkIsLotAvg.Properties.Caption = "Tính giá xuất kho đích danh theo Lô (Lot)/Mã định danh"
        Me.chkIsLotAvg.Size = New System.Drawing.Size(331, 20)
        Me.chkIsLotAvg.TabIndex = 2
        Me.chkIsLotAvg.ToolTip = "Tính giá bq theo Mã định danh"
        Me.chkIsLotAvg.Value = 0
        '
        'Jx_Branch1
        '
        Me.Jx_Branch1.AllowEdit = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.Jx_Branch1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Branch1.Appearance.Options.UseFont = True
        Me.Jx_Branch1.CheckEnabled = True
        Me.Jx_Branch1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Jx_Branch1.Enabled = False
        Me.Jx_Branch1.IsAllowListed = True
        Me.Jx_Branch1.IsCheck = False
        Me.Jx_Branch1.IsShowCheck = True
        Me.Jx_Branch1.Location = New System.Drawing.Point(0, 40)
        Me.Jx_Branch1.Name = "Jx_Branch1"
        Me.Jx_Branch1.Padding = New System.Windows.Forms.Padding(2)
        Me.Jx_Branch1.Size = New System.Drawing.Size(356, 40)
        Me.Jx_Branch1.TabIndex = 1
        Me.Jx_Branch1.TextboxLeft = 120
        Me.Jx_Branch1.TextTitle = "Đơn vị:"
        Me.Jx_Branch1.TitleToolTip = "Chạy giá riêng cho từng đơn vị"
        '
        'Jx_PeriodDate1
        '
        Me.Jx_PeriodDate1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_PeriodDate1.Appearance.Options.UseFont = True
        Me.Jx_PeriodDate1.Date1Enable = False
        Me.Jx_PeriodDate1.Date2Enable = False
        Me.Jx_PeriodDate1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Jx_PeriodDate1.Enabled = False
        Me.Jx_PeriodDate1.IsFullDate = True
        Me.Jx_PeriodDate1.Location = New System.Drawing.Point(0, 0)
        Me.Jx_PeriodDate1.Name = "Jx_PeriodDate1"
        Me.Jx_PeriodDate1.Padding = New System.Windows.Forms.Padding(2)
        Me.Jx_PeriodDate1.PeriodEnable = True
        Me.Jx_PeriodDate1.Size = New System.Drawing.Size(356, 40)
        Me.Jx_PeriodDate1.TabIndex = 0
        Me.Jx_PeriodDate1.ToolTips = ""
        '
        'IM_frmViewAvg
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 259)
        Me.Controls.Add(Me.tabOption)
        Me.Controls.Add(Me.Jx_ActionBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "IM_frmViewAvg"
        Me.Text = "Tính áp giá xuất kho"
        CType(Me.tabOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOption.ResumeLayout(False)
        Me.page1.ResumeLayout(False)
        Me.page1.PerformLayout()
        CType(Me.nudTimes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIsSetII.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIsLotAvg.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Jx_ActionBar1 As Jx_ActionBar
    Friend WithEvents tabOption As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents page1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Jx_PeriodDate1 As Jx_PeriodDate
    Friend WithEvents Jx_Branch1 As Jx_PrintListed
    Friend WithEvents nudTimes As Jx_CalcEdit
    Friend WithEvents Jx_Label1 As Jx_Label
    Friend WithEvents chkIsSetII As Jx_CheckBox
    Friend WithEvents chkIsLotAvg As Jx_CheckBox
End Class
