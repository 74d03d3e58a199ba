' Stand-in for DevExpress (DevExpress.XtraEditors) on plain WinForms: forms, labels, buttons, panels and
' editors, each working through the nearest WinForms control.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors
    Public Enum DropDownArrowStyle
        Show
        Hide
    End Enum

    Public Enum LabelAutoSizeMode
        None
    End Enum

    Public Enum LineLocation
        [Default]
        Left
        Center
    End Enum

    Public Enum LabelLineOrientation
        Horizontal
        Vertical
    End Enum

    Public Enum ImageLocation
        MiddleCenter
        MiddleLeft
    End Enum

    Public Enum ImageAlignToText
        LeftCenter
        LeftTop
    End Enum

    ''' <summary>Tooltips and Enter-to-next-control shared by the editors.</summary>
    Friend Module EditHelper
        Private ReadOnly Tips As New ToolTip

        Friend Sub TipSet(c As Control, text As String)
            Tips.SetToolTip(c, text)
        End Sub
        Friend Function TipGet(c As Control) As String
            Return Tips.GetToolTip(c)
        End Function
        Friend Sub EnterMove(c As Control, e As KeyEventArgs, isOn As Boolean)
            If Not isOn OrElse e.KeyCode <> Keys.Enter OrElse e.Modifiers <> Keys.None Then Return
            Dim form As Form = c.FindForm()
            If form IsNot Nothing Then form.SelectNextControl(c, True, True, True, True)
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub
    End Module

    Public Class XtraForm
        Inherits Form
        Public ReadOnly Property Appearance As New AppearanceObject
        Protected Overrides Sub OnLoad(e As EventArgs)
            Appearance.ApplyTo(Me)
            MyBase.OnLoad(e)
        End Sub
    End Class

    Public Class XtraUserControl
        Inherits UserControl
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New LookAndFeel.UserLookAndFeel
        Protected Overrides Sub OnCreateControl()
            Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class

    ''' <summary>A label; LineVisible draws a line (horizontal through the middle, or vertical) in LineColor.</summary>
    Public Class LabelControl
        Inherits Label
        Private _autoSizeMode As LabelAutoSizeMode
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New LookAndFeel.UserLookAndFeel
        ''' <summary>
        ''' AllowHtmlString is only stored: the label shows any tags as plain text, whereas
        ''' DevExpress renders them.
        ''' </summary>
        Public Property AllowHtmlString As Boolean
        Public Property ImageAlignToText As ImageAlignToText
        Public Property LineColor As Color = Color.Empty
        Public Property LineVisible As Boolean
        Public Property LineLocation As LineLocation
        Public Property LineOrientation As LabelLineOrientation

        Public Sub New()
            AutoSize = True
        End Sub
        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                AutoSize = (value <> LabelAutoSizeMode.None)
            End Set
        End Property
        Protected Overrides Sub OnCreateControl()
            Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not LineVisible Then Return
            Using pen As New Pen(If(LineColor.IsEmpty, ForeColor, LineColor))
                If LineOrientation = LabelLineOrientation.Vertical Then
                    Dim x As Integer = If(LineLocation = LineLocation.Left, 0, Width \ 2)
                    e.Graphics.DrawLine(pen, x, 0, x, Height)
                Else
                    e.Graphics.DrawLine(pen, 0, Height \ 2, Width, Height \ 2)
                End If
            End Using
        End Sub
    End Class

    Public Class SimpleButtonImageOptions
        Private ReadOnly Owner As Button
        ''' <summary>
        ''' ImageToTextAlignment and Location are only stored; the button always puts the image
        ''' before the text, as set in SimpleButton's constructor.
        ''' </summary>
        Public Property ImageToTextAlignment As ImageAlignToText
        Public Property Location As ImageLocation
        Friend Sub New(owner As Button)
            Me.Owner = owner
        End Sub
        Public Property Image As Image
            Get
                Return Owner.Image
            End Get
            Set(value As Image)
                Owner.Image = value
            End Set
        End Property
    End Class

    Public Class SimpleButton
        Inherits Button
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property ImageOptions As SimpleButtonImageOptions

        Public Sub New()
            ImageOptions = New SimpleButtonImageOptions(Me)
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub
        Public Property ToolTip As String
            Get
                Return TipGet(Me)
            End Get
            Set(value As String)
                TipSet(Me, value)
            End Set
        End Property
        Protected Overrides Sub OnCreateControl()
            Appearance.ApplyTo(Me)
            ' Only Near is mapped; other HAlignment values keep the WinForms centred layout.
            If Appearance.TextOptions.HAlignment = HorzAlignment.Near Then
                TextAlign = ContentAlignment.MiddleLeft
                ImageAlign = ContentAlignment.MiddleLeft
            End If
            MyBase.OnCreateControl()
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Private _borderStyle As BorderStyles

        Public Sub New()
            MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub
        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A text box; EditValue is its text.</summary>
    Public Class TextEdit
        Inherits TextBox
        Private ReadOnly _properties As RepositoryItemTextEdit
        Public Property EnterMoveNextControl As Boolean

        Public Sub New()
            _properties = CreateProperties()
            _properties.Changed = AddressOf PropertiesApply
        End Sub
        Protected Overridable Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemTextEdit
        End Function
        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return _properties
            End Get
        End Property
        ''' <summary>
        ''' Unlike DevExpress, which keeps the object assigned, EditValue always reads back as the
        ''' text string, so a number set here returns as text.
        ''' </summary>
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property
        Public Property ToolTip As String
            Get
                Return TipGet(Me)
            End Get
            Set(value As String)
                TipSet(Me, value)
            End Set
        End Property
        ''' <summary>
        ''' Masks, DisplayFormat and EditFormat are not applied here; a MaxLength of 0 or less,
        ''' which DevExpress takes as no limit, becomes the TextBox default of 32767.
        ''' </summary>
        Protected Overridable Sub PropertiesApply()
            With _properties
                [ReadOnly] = .ReadOnly
                MaxLength = If(.MaxLength > 0, .MaxLength, 32767)
                PasswordChar = .PasswordChar
                UseSystemPasswordChar = .UseSystemPasswordChar
                CharacterCasing = .CharacterCasing
            End With
        End Sub
        Protected Overrides Sub OnCreateControl()
            _properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If Not Multiline Then EnterMove(Me, e, EnterMoveNextControl)
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Multiline = True
        End Sub
        Protected Overrides Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemMemoEdit
        End Function
        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property
        Protected Overrides Sub PropertiesApply()
            MyBase.PropertiesApply()
            ScrollBars = Properties.ScrollBars
        End Sub
    End Class

    ''' <summary>A combo box with editable text; Properties.Items are its items, EditValue its text.</summary>
    Public Class ComboBoxEdit
        Inherits ComboBox
        Public ReadOnly Property Properties As RepositoryItemComboBox
        Public Property EnterMoveNextControl As Boolean

        Public Sub New()
            Properties = New RepositoryItemComboBox(Me)
            Properties.Changed = AddressOf PropertiesApply
        End Sub
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property
        ''' <summary>
        ''' Only MaxLength is copied; ReadOnly and CharacterCasing act through OnKeyPress, so
        ''' picking an item from the list still changes a read-only combo, unlike DevExpress.
        ''' </summary>
        Private Sub PropertiesApply()
            MaxLength = Properties.MaxLength
        End Sub
        Protected Overrides Sub OnCreateControl()
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Properties.ReadOnly Then e.Handled = True
            Select Case Properties.CharacterCasing
                Case CharacterCasing.Upper : e.KeyChar = Char.ToUpper(e.KeyChar)
                Case CharacterCasing.Lower : e.KeyChar = Char.ToLower(e.KeyChar)
            End Select
            MyBase.OnKeyPress(e)
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If Not DroppedDown Then EnterMove(Me, e, EnterMoveNextControl)
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>
    ''' A date picker shown as dd/MM/yyyy. EditValue Nothing leaves it empty, and DateTime then reads
    ''' Date.MinValue, as an empty date editor does.
    ''' </summary>
    Public Class DateEdit
        Inherits DateTimePicker
        Private IsEmpty As Boolean
        Public ReadOnly Property Properties As New RepositoryItemDateEdit
        Public Property EnterMoveNextControl As Boolean

        Public Sub New()
            ' The format is fixed at dd/MM/yyyy and Properties.Changed is never hooked, so its
            ' ReadOnly and mask settings have no effect here, unlike DevExpress.
            Format = DateTimePickerFormat.Custom
            CustomFormat = "dd/MM/yyyy"
        End Sub
        Public Property DateTime As Date
            Get
                Return If(IsEmpty, Date.MinValue, Value)
            End Get
            Set(value As Date)
                If value = Date.MinValue Then
                    EditValue = Nothing
                    Return
                End If
                Me.Value = value
                IsEmpty = False
                CustomFormat = "dd/MM/yyyy"
            End Set
        End Property
        Public Property EditValue As Object
            Get
                Return If(IsEmpty, Nothing, CObj(Value))
            End Get
            Set(value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    IsEmpty = True
                    CustomFormat = " "
                Else
                    DateTime = CDate(value)
                End If
            End Set
        End Property
        Protected Overrides Sub OnValueChanged(e As EventArgs)
            IsEmpty = False
            CustomFormat = "dd/MM/yyyy"
            MyBase.OnValueChanged(e)
        End Sub
        Protected Overrides Sub OnCreateControl()
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            EnterMove(Me, e, EnterMoveNextControl)
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>A number box; Value and EditValue are its decimal value.</summary>
    Public Class CalcEdit
        Inherits NumericUpDown
        Public ReadOnly Property Properties As New RepositoryItemCalcEdit
        Public Property EnterMoveNextControl As Boolean

        Public Sub New()
            ' EditValue reads back as a Decimal and Nothing becomes 0, whereas DevExpress CalcEdit
            ' can hold a null value; with no DecimalPlaces set, fractions also display rounded.
            Minimum = Decimal.MinValue
            Maximum = Decimal.MaxValue
            Properties.Changed = Sub() [ReadOnly] = Properties.ReadOnly
        End Sub
        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = If(value Is Nothing OrElse IsDBNull(value), 0D, CDec(value))
            End Set
        End Property
        Public Property ToolTip As String
            Get
                Return TipGet(Me)
            End Get
            Set(value As String)
                TipSet(Me, value)
            End Set
        End Property
        Protected Overrides Sub OnCreateControl()
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            EnterMove(Me, e, EnterMoveNextControl)
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>A check box; Properties.Caption is its text.</summary>
    Public Class CheckEdit
        Inherits CheckBox
        Public ReadOnly Property Properties As New RepositoryItemCheckEdit
        Public Property EnterMoveNextControl As Boolean

        Public Sub New()
            Properties.Changed = AddressOf PropertiesApply
        End Sub
        Public Property ToolTip As String
            Get
                Return TipGet(Me)
            End Get
            Set(value As String)
                TipSet(Me, value)
            End Set
        End Property
        Private Sub PropertiesApply()
            Text = Properties.Caption
            AutoSize = Properties.AutoWidth
            AutoCheck = Not Properties.ReadOnly
        End Sub
        Protected Overrides Sub OnCreateControl()
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            EnterMove(Me, e, EnterMoveNextControl)
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>A picture box; EditValue is its image.</summary>
    Public Class PictureEdit
        Inherits PictureBox
        Public ReadOnly Property Properties As New RepositoryItemPictureEdit
        Public Property UseDirectXPaint As DefaultBoolean = DefaultBoolean.Default

        Public Sub New()
            Properties.Changed = AddressOf PropertiesApply
        End Sub
        Public Property EditValue As Object
            Get
                Return Image
            End Get
            Set(value As Object)
                ' Only an Image is accepted; a byte array, which DevExpress PictureEdit turns into
                ' a picture, gives no image here.
                Image = TryCast(value, Image)
            End Set
        End Property
        Private Sub PropertiesApply()
            ' Any size mode but Zoom shows as Normal, and ReadOnly and ShowCameraMenuItem are
            ' ignored, unlike DevExpress.
            SizeMode = If(Properties.SizeMode = PictureSizeMode.Zoom, PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
            BorderStyle = If(Properties.BorderStyle = BorderStyles.NoBorder, BorderStyle.None, BorderStyle.FixedSingle)
        End Sub
        Protected Overrides Sub OnCreateControl()
            Properties.Appearance.ApplyTo(Me)
            MyBase.OnCreateControl()
        End Sub
    End Class
End Namespace
