<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AD_frmEmailSender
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
    Friend WithEvents Jx_PanelControl1 As Fennorex.Jx_PanelControl
    Friend WithEvents Jx_ActionBar1 As Fennorex.Jx_ActionBar
    Friend WithEvents txtEmailAddr As Jx_TextBox
    Friend WithEvents LabelControl2 As Fennorex.Jx_Label
    Friend WithEvents txtEmailSender As Jx_TextBox
    Friend WithEvents LabelControl1 As Fennorex.Jx_Label
    Friend WithEvents txtEmailText2 As Jx_TextBox
    Friend WithEvents LabelControl5 As Fennorex.Jx_Label
    Friend WithEvents txtEmailText1 As Jx_TextBox
    Friend WithEvents LabelControl4 As Fennorex.Jx_Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AD_frmEmailSender))
        Me.Jx_PanelControl1 = New Fennorex.Jx_PanelControl()
        Me.txtEmailText2 = New Fennorex.Jx_TextBox()
        Me.LabelControl5 = New Fennorex.Jx_Label()
        Me.txtEmailText1 = New Fennorex.Jx_TextBox()
        Me.LabelControl4 = New Fennorex.Jx_Label()
        Me.txtEmailAddr = New Fennorex.Jx_TextBox()
        Me.LabelControl2 = New Fennorex.Jx_Label()
        Me.txtEmailSender = New Fennorex.Jx_TextBox()
        Me.LabelControl1 = New Fennorex.Jx_Label()
        Me.Jx_ActionBar1 = New Fennorex.Jx_ActionBar()
        CType(Me.Jx_PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Jx_PanelControl1.SuspendLayout()
        CType(Me.txtEmailText2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailText1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailAddr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailSender.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Jx_PanelControl1
        '
        Me.Jx_PanelControl1.Controls.Add(Me.txtEmailText2)
        Me.Jx_PanelControl1.Controls.Add(Me.LabelControl5)
        Me.Jx_PanelControl1.Controls.Add(Me.txtEmailText1)
        Me.Jx_PanelControl1.Controls.Add(Me.LabelControl4)
        Me.Jx_PanelControl1.Controls.Add(Me.txtEmailAddr)
        Me.Jx_PanelControl1.Controls.Add(Me.LabelControl2)
        Me.Jx_PanelControl1.Controls.Add(Me.txtEmailSender)
        Me.Jx_PanelControl1.Controls.Add(Me.LabelControl1)
        Me.Jx_PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Jx_PanelControl1.IsCanEdit = False
        Me.Jx_PanelControl1.Location = New System.Drawing.Point(8, 8)
        Me.Jx_PanelControl1.Name = "Jx_PanelControl1"
        Me.Jx_PanelControl1.Size = New System.Drawing.Size(398, 125)
        Me.Jx_PanelControl1.TabIndex = 0
        Me.Jx_PanelControl1.Value = 0
        '
        'txtEmailText2
        '
        Me.txtEmailText2.EditValue = ""
        Me.txtEmailText2.EnterMoveNextControl = True
        Me.txtEmailText2.IsASCII = False
        Me.txtEmailText2.IsCanEdit = True
        Me.txtEmailText2.Location = New System.Drawing.Point(147, 93)
        Me.txtEmailText2.Name = "txtEmailText2"
        Me.txtEmailText2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailText2.Properties.Appearance.Options.UseFont = True
        Me.txtEmailText2.Properties.MaxLength = 16
        Me.txtEmailText2.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailText2.Properties.UseSystemPasswordChar = True
        Me.txtEmailText2.Size = New System.Drawing.Size(232, 20)
        Me.txtEmailText2.TabIndex = 7
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Location = New System.Drawing.Point(20, 96)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(123, 14)
        Me.LabelControl5.TabIndex = 6
        Me.LabelControl5.Text = "Xác nhận lại mật khẩu:"
        '
        'txtEmailText1
        '
        Me.txtEmailText1.EditValue = ""
        Me.txtEmailText1.EnterMoveNextControl = True
        Me.txtEmailText1.IsASCII = False
        Me.txtEmailText1.IsCanEdit = True
        Me.txtEmailText1.Location = New System.Drawing.Point(147, 70)
        Me.txtEmailText1.Name = "txtEmailText1"
        Me.txtEmailText1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailText1.Properties.Appearance.Options.UseFont = True
        Me.txtEmailText1.Properties.MaxLength = 16
        Me.txtEmailText1.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailText1.Properties.UseSystemPasswordChar = True
        Me.txtEmailText1.Size = New System.Drawing.Size(232, 20)
        Me.txtEmailText1.TabIndex = 5
        Me.txtEmailText1.ToolTip = resources.GetString("txtEmailText1.ToolTip")
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.Location = New System.Drawing.Point(20, 73)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(111, 14)
        Me.LabelControl4.TabIndex = 4
        Me.LabelControl4.Text = "Mật khẩu App gmail:"
        '
        'txtEmailAddr
        '
        Me.txtEmailAddr.EditValue = ""
        Me.txtEmailAddr.EnterMoveNextControl = True
        Me.txtEmailAddr.IsASCII = False
        Me.txtEmailAddr.IsCanEdit = True
        Me.txtEmailAddr.Location = New System.Drawing.Point(147, 35)
        Me.txtEmailAddr.Name = "txtEmailAddr"
        Me.txtEmailAddr.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailAddr.Properties.Appearance.Options.UseFont = True
        Me.txtEmailAddr.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtEmailAddr.Size = New System.Drawing.Size(232, 20)
        Me.txtEmailAddr.TabIndex = 3
        Me.txtEmailAddr.ToolTip = "Địa chỉ gmail của người gửi"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(20, 38)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(70, 14)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "Địa chỉ gmail:"
        '
        'txtEmailSender
        '
        Me.txtEmailSender.EditValue = ""
        Me.txtEmailSender.EnterMoveNextControl = True
        Me.txtEmailSender.IsASCII = False
        Me.txtEmailSender.IsCanEdit = True
        Me.txtEmailSender.Location = New System.Drawing.Point(147, 12)
        Me.txtEmailSender.Name = "txtEmailSender"
        Me.txtEmailSender.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailSender.Properties.Appearance.Options.UseFont = True
        Me.txtEmailSender.Size = New System.Drawing.Size(232, 20)
        Me.txtEmailSender.TabIndex = 1
        Me.txtEmailSender.ToolTip = "Tên ngưởi gửi hiển thị ở hộp mail người nhận"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(20, 15)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(82, 14)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Tên người gửi:"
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
        Me.Jx_ActionBar1.EditText = "Sửa"
        Me.Jx_ActionBar1.EditToolTip = "Sửa (Ctrl+E)"
        Me.Jx_ActionBar1.EditVisible = True
        Me.Jx_ActionBar1.IsShowAlert = True
        Me.Jx_ActionBar1.Location = New System.Drawing.Point(8, 139)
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
        Me.Jx_ActionBar1.SaveVisible = True
        Me.Jx_ActionBar1.Size = New System.Drawing.Size(398, 42)
        Me.Jx_ActionBar1.TabIndex = 1
        Me.Jx_ActionBar1.UndoEnable = True
        Me.Jx_ActionBar1.UndoImage = CType(resources.GetObject("Jx_ActionBar1.UndoImage"), System.Drawing.Image)
        Me.Jx_ActionBar1.UndoText = "Khôi phục"
        Me.Jx_ActionBar1.UndoToolTip = "Hủy bỏ (Ctrl+K)"
        Me.Jx_ActionBar1.UndoVisible = False
        '
        'AD_frmEmailSender
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 189)
        Me.Controls.Add(Me.Jx_ActionBar1)
        Me.Controls.Add(Me.Jx_PanelControl1)
        Me.Name = "AD_frmEmailSender"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Text = "Tài khoản Gmail gửi báo cáo"
        CType(Me.Jx_PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Jx_PanelControl1.ResumeLayout(False)
        Me.Jx_PanelControl1.PerformLayout()
        CType(Me.txtEmailText2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailText1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailAddr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailSender.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
