<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HM_frmEndingFlow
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
        Me.btnFlow00 = New Fennorex.Jx_Button()
        Me.btnFlow01 = New Fennorex.Jx_Button()
        Me.btnFlow02 = New Fennorex.Jx_Button()
        Me.btnFlow03 = New Fennorex.Jx_Button()
        Me.btnFlow04 = New Fennorex.Jx_Button()
        Me.btnFlow05 = New Fennorex.Jx_Button()
        Me.btnFlow06 = New Fennorex.Jx_Button()
        Me.btnFlow072 = New Fennorex.Jx_Button()
        Me.btnFlow08 = New Fennorex.Jx_Button()
        Me.btnFlow09 = New Fennorex.Jx_Button()
        Me.btnFlow10 = New Fennorex.Jx_Button()
        Me.btnFlow11 = New Fennorex.Jx_Button()
        Me.Jx_Label1 = New Fennorex.Jx_Label()
        Me.Jx_Label2 = New Fennorex.Jx_Label()
        Me.Jx_Label3 = New Fennorex.Jx_Label()
        Me.Jx_Label4 = New Fennorex.Jx_Label()
        Me.Jx_Label5 = New Fennorex.Jx_Label()
        Me.Jx_Label6 = New Fennorex.Jx_Label()
        Me.Jx_Label7 = New Fennorex.Jx_Label()
        Me.Jx_Label8 = New Fennorex.Jx_Label()
        Me.Jx_Label9 = New Fennorex.Jx_Label()
        Me.Jx_Label10 = New Fennorex.Jx_Label()
        Me.Jx_Label11 = New Fennorex.Jx_Label()
        Me.btnFlow041 = New Fennorex.Jx_Button()
        Me.Jx_Label13 = New Fennorex.Jx_Label()
        Me.btnFlow071 = New Fennorex.Jx_Button()
        Me.Jx_Label12 = New Fennorex.Jx_Label()
        Me.SuspendLayout()
        '
        'btnFlow00
        '
        Me.btnFlow00.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow00.Appearance.Options.UseFont = True
        Me.btnFlow00.Appearance.Options.UseTextOptions = True
        Me.btnFlow00.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow00.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow00.ImageOptions.Image = My.Resources.Resources.monthview_16x16
        Me.btnFlow00.IsCanEdit = False
        Me.btnFlow00.Location = New System.Drawing.Point(34, 564)
        Me.btnFlow00.MenuStrip = Nothing
        Me.btnFlow00.Name = "btnFlow00"
        Me.btnFlow00.Size = New System.Drawing.Size(120, 23)
        Me.btnFlow00.TabIndex = 0
        Me.btnFlow00.Text = "- Kỳ tính lương"
        Me.btnFlow00.ToolTip = "Chọn thông số chạy tổng hợp"
        '
        'btnFlow01
        '
        Me.btnFlow01.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow01.Appearance.Options.UseFont = True
        Me.btnFlow01.Appearance.Options.UseTextOptions = True
        Me.btnFlow01.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow01.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.btnFlow01.ImageOptions.Image = My.Resources.Resources.Apply_16x16
        Me.btnFlow01.IsCanEdit = False
        Me.btnFlow01.Location = New System.Drawing.Point(214, 564)
        Me.btnFlow01.MenuStrip = Nothing
        Me.btnFlow01.Name = "btnFlow01"
        Me.btnFlow01.Size = New System.Drawing.Size(145, 23)
        Me.btnFlow01.TabIndex = 2
        Me.btnFlow01.Text = "1. Kiểm tra dữ liệu"
        '
        'btnFlow02
        '
        Me.btnFlow02.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow02.Appearance.Options.UseFont = True
        Me.btnFlow02.Appearance.Options.UseTextOptions = True
        Me.btnFlow02.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow02.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow02.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow02.IsCanEdit = False
        Me.btnFlow02.Location = New System.Drawing.Point(274, 504)
        Me.btnFlow02.MenuStrip = Nothing
        Me.btnFlow02.Name = "btnFlow02"
        Me.btnFlow02.Size = New System.Drawing.Size(140, 23)
        Me.btnFlow02.TabIndex = 4
        Me.btnFlow02.Text = "2. Xử lý công máy"
        Me.btnFlow02.ToolTip = "HTM"
        '
        'btnFlow03
        '
        Me.btnFlow03.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow03.Appearance.Options.UseFont = True
        Me.btnFlow03.Appearance.Options.UseTextOptions = True
        Me.btnFlow03.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow03.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow03.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow03.IsCanEdit = False
        Me.btnFlow03.Location = New System.Drawing.Point(334, 444)
        Me.btnFlow03.MenuStrip = Nothing
        Me.btnFlow03.Name = "btnFlow03"
        Me.btnFlow03.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow03.TabIndex = 6
        Me.btnFlow03.Text = "3. Cập nhật công TG"
        Me.btnFlow03.ToolTip = "HTT"
        '
        'btnFlow04
        '
        Me.btnFlow04.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow04.Appearance.Options.UseFont = True
        Me.btnFlow04.Appearance.Options.UseTextOptions = True
        Me.btnFlow04.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow04.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow04.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow04.IsCanEdit = False
        Me.btnFlow04.Location = New System.Drawing.Point(394, 384)
        Me.btnFlow04.MenuStrip = Nothing
        Me.btnFlow04.Name = "btnFlow04"
        Me.btnFlow04.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow04.TabIndex = 8
        Me.btnFlow04.Text = "4. Cập nhật công SP"
        Me.btnFlow04.ToolTip = "HTP - Cập nhập công sản phẩm"
        '
        'btnFlow05
        '
        Me.btnFlow05.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow05.Appearance.Options.UseFont = True
        Me.btnFlow05.Appearance.Options.UseTextOptions = True
        Me.btnFlow05.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow05.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow05.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow05.IsCanEdit = False
        Me.btnFlow05.Location = New System.Drawing.Point(454, 324)
        Me.btnFlow05.MenuStrip = Nothing
        Me.btnFlow05.Name = "btnFlow05"
        Me.btnFlow05.Size = New System.Drawing.Size(180, 23)
        Me.btnFlow05.TabIndex = 12
        Me.btnFlow05.Text = "5. Tính phụ cấp - biệt lệ"
        Me.btnFlow05.ToolTip = "HSEC"
        '
        'btnFlow06
        '
        Me.btnFlow06.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow06.Appearance.Options.UseFont = True
        Me.btnFlow06.Appearance.Options.UseTextOptions = True
        Me.btnFlow06.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow06.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow06.ImageOptions.Image = My.Resources.Resources.calculationoptions_16x16
        Me.btnFlow06.IsCanEdit = False
        Me.btnFlow06.Location = New System.Drawing.Point(514, 264)
        Me.btnFlow06.MenuStrip = Nothing
        Me.btnFlow06.Name = "btnFlow06"
        Me.btnFlow06.Size = New System.Drawing.Size(180, 23)
        Me.btnFlow06.TabIndex = 14
        Me.btnFlow06.Text = "6. Tính trừ lương nợ vay"
        Me.btnFlow06.ToolTip = "HSLC"
        '
        'btnFlow072
        '
        Me.btnFlow072.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow072.Appearance.Options.UseFont = True
        Me.btnFlow072.Appearance.Options.UseTextOptions = True
        Me.btnFlow072.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow072.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow072.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow072.IsCanEdit = False
        Me.btnFlow072.Location = New System.Drawing.Point(781, 204)
        Me.btnFlow072.MenuStrip = Nothing
        Me.btnFlow072.Name = "btnFlow072"
        Me.btnFlow072.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow072.TabIndex = 18
        Me.btnFlow072.Text = "7.1 Tính lương KPI"
        Me.btnFlow072.ToolTip = "HKB2"
        '
        'btnFlow08
        '
        Me.btnFlow08.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow08.Appearance.Options.UseFont = True
        Me.btnFlow08.Appearance.Options.UseTextOptions = True
        Me.btnFlow08.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow08.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow08.ImageOptions.Image = My.Resources.Resources.calculationoptions_16x16
        Me.btnFlow08.IsCanEdit = False
        Me.btnFlow08.Location = New System.Drawing.Point(634, 144)
        Me.btnFlow08.MenuStrip = Nothing
        Me.btnFlow08.Name = "btnFlow08"
        Me.btnFlow08.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow08.TabIndex = 20
        Me.btnFlow08.Text = "8. Tính trích bảo hiểm"
        Me.btnFlow08.ToolTip = "HISC"
        '
        'btnFlow09
        '
        Me.btnFlow09.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow09.Appearance.Options.UseFont = True
        Me.btnFlow09.Appearance.Options.UseTextOptions = True
        Me.btnFlow09.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow09.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow09.ImageOptions.Image = My.Resources.Resources.definednameuseinformula_16x16
        Me.btnFlow09.IsCanEdit = False
        Me.btnFlow09.Location = New System.Drawing.Point(694, 84)
        Me.btnFlow09.MenuStrip = Nothing
        Me.btnFlow09.Name = "btnFlow09"
        Me.btnFlow09.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow09.TabIndex = 22
        Me.btnFlow09.Text = "9. Tính thuế TNCN"
        Me.btnFlow09.ToolTip = "HITC"
        '
        'btnFlow10
        '
        Me.btnFlow10.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow10.Appearance.Options.UseFont = True
        Me.btnFlow10.Appearance.Options.UseTextOptions = True
        Me.btnFlow10.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow10.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow10.ImageOptions.Image = My.Resources.Resources.definednameuseinformula_16x16
        Me.btnFlow10.IsCanEdit = False
        Me.btnFlow10.Location = New System.Drawing.Point(754, 24)
        Me.btnFlow10.MenuStrip = Nothing
        Me.btnFlow10.Name = "btnFlow10"
        Me.btnFlow10.Size = New System.Drawing.Size(193, 23)
        Me.btnFlow10.TabIndex = 24
        Me.btnFlow10.Text = "10. Thanh toán lương cuối kỳ"
        Me.btnFlow10.ToolTip = "HSP2"
        '
        'btnFlow11
        '
        Me.btnFlow11.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow11.Appearance.Options.UseFont = True
        Me.btnFlow11.Appearance.Options.UseTextOptions = True
        Me.btnFlow11.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow11.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow11.ImageOptions.Image = My.Resources.Resources.locknavigation_16x16
        Me.btnFlow11.IsCanEdit = False
        Me.btnFlow11.Location = New System.Drawing.Point(1000, 24)
        Me.btnFlow11.MenuStrip = Nothing
        Me.btnFlow11.Name = "btnFlow11"
        Me.btnFlow11.Size = New System.Drawing.Size(120, 23)
        Me.btnFlow11.TabIndex = 26
        Me.btnFlow11.Text = "- Khóa dữ liệu"
        Me.btnFlow11.ToolTip = "Hoàn thành dữ liệu lương, khóa cấm sửa/xóa"
        '
        'Jx_Label1
        '
        Me.Jx_Label1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label1.Appearance.Options.UseFont = True
        Me.Jx_Label1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label1.LineColor = System.Drawing.Color.Red
        Me.Jx_Label1.LineVisible = True
        Me.Jx_Label1.Location = New System.Drawing.Point(146, 564)
        Me.Jx_Label1.Name = "Jx_Label1"
        Me.Jx_Label1.Size = New System.Drawing.Size(79, 23)
        Me.Jx_Label1.TabIndex = 1
        '
        'Jx_Label2
        '
        Me.Jx_Label2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label2.Appearance.Options.UseFont = True
        Me.Jx_Label2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label2.LineColor = System.Drawing.Color.Red
        Me.Jx_Label2.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label2.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label2.LineVisible = True
        Me.Jx_Label2.Location = New System.Drawing.Point(694, 97)
        Me.Jx_Label2.Name = "Jx_Label2"
        Me.Jx_Label2.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label2.TabIndex = 21
        '
        'Jx_Label3
        '
        Me.Jx_Label3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label3.Appearance.Options.UseFont = True
        Me.Jx_Label3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label3.LineColor = System.Drawing.Color.Red
        Me.Jx_Label3.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label3.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label3.LineVisible = True
        Me.Jx_Label3.Location = New System.Drawing.Point(781, 158)
        Me.Jx_Label3.Name = "Jx_Label3"
        Me.Jx_Label3.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label3.TabIndex = 19
        '
        'Jx_Label4
        '
        Me.Jx_Label4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label4.Appearance.Options.UseFont = True
        Me.Jx_Label4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label4.LineColor = System.Drawing.Color.Red
        Me.Jx_Label4.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label4.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label4.LineVisible = True
        Me.Jx_Label4.Location = New System.Drawing.Point(574, 218)
        Me.Jx_Label4.Name = "Jx_Label4"
        Me.Jx_Label4.Size = New System.Drawing.Size(10, 60)
        Me.Jx_Label4.TabIndex = 15
        '
        'Jx_Label5
        '
        Me.Jx_Label5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label5.Appearance.Options.UseFont = True
        Me.Jx_Label5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label5.LineColor = System.Drawing.Color.Red
        Me.Jx_Label5.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label5.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label5.LineVisible = True
        Me.Jx_Label5.Location = New System.Drawing.Point(514, 277)
        Me.Jx_Label5.Name = "Jx_Label5"
        Me.Jx_Label5.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label5.TabIndex = 13
        '
        'Jx_Label6
        '
        Me.Jx_Label6.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label6.Appearance.Options.UseFont = True
        Me.Jx_Label6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label6.LineColor = System.Drawing.Color.Red
        Me.Jx_Label6.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label6.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label6.LineVisible = True
        Me.Jx_Label6.Location = New System.Drawing.Point(454, 337)
        Me.Jx_Label6.Name = "Jx_Label6"
        Me.Jx_Label6.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label6.TabIndex = 11
        '
        'Jx_Label7
        '
        Me.Jx_Label7.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label7.Appearance.Options.UseFont = True
        Me.Jx_Label7.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label7.LineColor = System.Drawing.Color.Red
        Me.Jx_Label7.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label7.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label7.LineVisible = True
        Me.Jx_Label7.Location = New System.Drawing.Point(394, 397)
        Me.Jx_Label7.Name = "Jx_Label7"
        Me.Jx_Label7.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label7.TabIndex = 7
        '
        'Jx_Label8
        '
        Me.Jx_Label8.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label8.Appearance.Options.UseFont = True
        Me.Jx_Label8.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label8.LineColor = System.Drawing.Color.Red
        Me.Jx_Label8.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label8.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label8.LineVisible = True
        Me.Jx_Label8.Location = New System.Drawing.Point(334, 456)
        Me.Jx_Label8.Name = "Jx_Label8"
        Me.Jx_Label8.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label8.TabIndex = 5
        '
        'Jx_Label9
        '
        Me.Jx_Label9.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label9.Appearance.Options.UseFont = True
        Me.Jx_Label9.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label9.LineColor = System.Drawing.Color.Red
        Me.Jx_Label9.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label9.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label9.LineVisible = True
        Me.Jx_Label9.Location = New System.Drawing.Point(274, 513)
        Me.Jx_Label9.Name = "Jx_Label9"
        Me.Jx_Label9.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label9.TabIndex = 3
        '
        'Jx_Label10
        '
        Me.Jx_Label10.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label10.Appearance.Options.UseFont = True
        Me.Jx_Label10.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label10.LineColor = System.Drawing.Color.Red
        Me.Jx_Label10.LineLocation = DevExpress.XtraEditors.LineLocation.Center
        Me.Jx_Label10.LineVisible = True
        Me.Jx_Label10.Location = New System.Drawing.Point(943, 24)
        Me.Jx_Label10.Name = "Jx_Label10"
        Me.Jx_Label10.Size = New System.Drawing.Size(73, 23)
        Me.Jx_Label10.TabIndex = 25
        '
        'Jx_Label11
        '
        Me.Jx_Label11.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label11.Appearance.Options.UseFont = True
        Me.Jx_Label11.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label11.LineColor = System.Drawing.Color.Red
        Me.Jx_Label11.LineLocation = DevExpress.XtraEditors.LineLocation.Left
        Me.Jx_Label11.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Vertical
        Me.Jx_Label11.LineVisible = True
        Me.Jx_Label11.Location = New System.Drawing.Point(754, 38)
        Me.Jx_Label11.Name = "Jx_Label11"
        Me.Jx_Label11.Size = New System.Drawing.Size(20, 60)
        Me.Jx_Label11.TabIndex = 23
        '
        'btnFlow041
        '
        Me.btnFlow041.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow041.Appearance.Options.UseFont = True
        Me.btnFlow041.Appearance.Options.UseTextOptions = True
        Me.btnFlow041.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow041.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow041.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow041.IsCanEdit = False
        Me.btnFlow041.Location = New System.Drawing.Point(754, 384)
        Me.btnFlow041.MenuStrip = Nothing
        Me.btnFlow041.Name = "btnFlow041"
        Me.btnFlow041.Size = New System.Drawing.Size(193, 23)
        Me.btnFlow041.TabIndex = 10
        Me.btnFlow041.Text = "10. Thanh toán lương giữa kỳ"
        Me.btnFlow041.ToolTip = "HSP1 - Thanh toán lương giữa kỳ "
        '
        'Jx_Label13
        '
        Me.Jx_Label13.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label13.Appearance.Options.UseFont = True
        Me.Jx_Label13.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label13.LineColor = System.Drawing.Color.Red
        Me.Jx_Label13.LineLocation = DevExpress.XtraEditors.LineLocation.Center
        Me.Jx_Label13.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Horizontal
        Me.Jx_Label13.LineVisible = True
        Me.Jx_Label13.Location = New System.Drawing.Point(539, 384)
        Me.Jx_Label13.Name = "Jx_Label13"
        Me.Jx_Label13.Size = New System.Drawing.Size(237, 23)
        Me.Jx_Label13.TabIndex = 9
        '
        'btnFlow071
        '
        Me.btnFlow071.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlow071.Appearance.Options.UseFont = True
        Me.btnFlow071.Appearance.Options.UseTextOptions = True
        Me.btnFlow071.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnFlow071.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.btnFlow071.ImageOptions.Image = My.Resources.Resources.addcalculatedfield_16x16
        Me.btnFlow071.IsCanEdit = False
        Me.btnFlow071.Location = New System.Drawing.Point(574, 204)
        Me.btnFlow071.MenuStrip = Nothing
        Me.btnFlow071.Name = "btnFlow071"
        Me.btnFlow071.Size = New System.Drawing.Size(150, 23)
        Me.btnFlow071.TabIndex = 16
        Me.btnFlow071.Text = "7. Tính hệ số đánh giá"
        Me.btnFlow071.ToolTip = "HKB2"
        '
        'Jx_Label12
        '
        Me.Jx_Label12.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Jx_Label12.Appearance.Options.UseFont = True
        Me.Jx_Label12.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Jx_Label12.LineColor = System.Drawing.Color.Red
        Me.Jx_Label12.LineLocation = DevExpress.XtraEditors.LineLocation.Center
        Me.Jx_Label12.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Horizontal
        Me.Jx_Label12.LineVisible = True
        Me.Jx_Label12.Location = New System.Drawing.Point(710, 204)
        Me.Jx_Label12.Name = "Jx_Label12"
        Me.Jx_Label12.Size = New System.Drawing.Size(145, 23)
        Me.Jx_Label12.TabIndex = 17
        '
        'HM_frmEndingFlow
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1140, 756)
        Me.Controls.Add(Me.btnFlow071)
        Me.Controls.Add(Me.btnFlow041)
        Me.Controls.Add(Me.btnFlow11)
        Me.Controls.Add(Me.btnFlow10)
        Me.Controls.Add(Me.btnFlow09)
        Me.Controls.Add(Me.btnFlow08)
        Me.Controls.Add(Me.btnFlow072)
        Me.Controls.Add(Me.btnFlow06)
        Me.Controls.Add(Me.btnFlow05)
        Me.Controls.Add(Me.btnFlow04)
        Me.Controls.Add(Me.btnFlow03)
        Me.Controls.Add(Me.btnFlow02)
        Me.Controls.Add(Me.btnFlow01)
        Me.Controls.Add(Me.btnFlow00)
        Me.Controls.Add(Me.Jx_Label1)
        Me.Controls.Add(Me.Jx_Label2)
        Me.Controls.Add(Me.Jx_Label3)
        Me.Controls.Add(Me.Jx_Label4)
        Me.Controls.Add(Me.Jx_Label5)
        Me.Controls.Add(Me.Jx_Label6)
        Me.Controls.Add(Me.Jx_Label7)
        Me.Controls.Add(Me.Jx_Label9)
        Me.Controls.Add(Me.Jx_Label8)
        Me.Controls.Add(Me.Jx_Label11)
        Me.Controls.Add(Me.Jx_Label10)
        Me.Controls.Add(Me.Jx_Label13)
        Me.Controls.Add(Me.Jx_Label12)
        Me.Name = "HM_frmEndingFlow"
        Me.Text = "Quy trình tính lương"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFlow00 As Jx_Button
    Friend WithEvents btnFlow01 As Jx_Button
    Friend WithEvents btnFlow02 As Jx_Button
    Friend WithEvents btnFlow03 As Jx_Button
    Friend WithEvents btnFlow04 As Jx_Button
    Friend WithEvents btnFlow05 As Jx_Button
    Friend WithEvents btnFlow06 As Jx_Button
    Friend WithEvents btnFlow072 As Jx_Button
    Friend WithEvents btnFlow08 As Jx_Button
    Friend WithEvents btnFlow09 As Jx_Button
    Friend WithEvents btnFlow10 As Jx_Button
    Friend WithEvents btnFlow11 As Jx_Button
    Friend WithEvents Jx_Label1 As Jx_Label
    Friend WithEvents Jx_Label2 As Jx_Label
    Friend WithEvents Jx_Label3 As Jx_Label
    Friend WithEvents Jx_Label4 As Jx_Label
    Friend WithEvents Jx_Label5 As Jx_Label
    Friend WithEvents Jx_Label6 As Jx_Label
    Friend WithEvents Jx_Label7 As Jx_Label
    Friend WithEvents Jx_Label8 As Jx_Label
    Friend WithEvents Jx_Label9 As Jx_Label
    Friend WithEvents Jx_Label10 As Jx_Label
    Friend WithEvents Jx_Label11 As Jx_Label
    Friend WithEvents btnFlow041 As Jx_Button
    Friend WithEvents Jx_Label13 As Jx_Label
    Friend WithEvents btnFlow071 As Jx_Button
    Friend WithEvents Jx_Label12 As Jx_Label
End Class
