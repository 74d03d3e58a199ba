' Stand-in for DevExpress (DevExpress.XtraEditors.Controls, DevExpress.XtraEditors.Repository) on plain WinForms:
' the editor buttons, the enums and the Properties objects that hold what the designers set.
Namespace DevExpress.XtraEditors.Controls
    ''' <summary>
    ''' Only Combo exists here; DevExpress defines many more kinds, such as Ellipsis.
    ''' </summary>
    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
    End Enum

    Public Enum PictureSizeMode
        Clip
        Zoom
    End Enum

    Public Enum CameraMenuItemVisibility
        Auto
    End Enum

    Public Class EditorButton
        Public Property Kind As ButtonPredefines
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    ''' <summary>Named values a designer sets on an editor's mask (MaskSettings.Set).</summary>
    Public Class MaskSettings
        ''' <summary>
        ''' Values are only stored; the editors in this stub never read them, so no mask is enforced
        ''' as it is in DevExpress.
        ''' </summary>
        Public ReadOnly Property Values As New Dictionary(Of String, Object)
        Public Sub [Set](name As String, value As Object)
            Values(name) = value
        End Sub
    End Class

    ''' <summary>
    ''' The settings of an editor. Settings that change how the editor works call Changed, which the
    ''' owning editor hooks to hand them to its WinForms control.
    ''' </summary>
    Public Class RepositoryItem
        Implements ISupportInitialize

        Friend Changed As Action
        Private _readOnly As Boolean
        ''' <summary>
        ''' Appearance changes do not call Changed; the editors apply Appearance only when their
        ''' control is created, and never apply AppearanceFocused.
        ''' </summary>
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public ReadOnly Property AppearanceFocused As New Utils.AppearanceObject
        Public Property AllowNullInput As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value
                OnChanged()
            End Set
        End Property

        Protected Sub OnChanged()
            If Changed IsNot Nothing Then Changed()
        End Sub

        ''' <summary>
        ''' BeginInit does nothing, so setters call Changed during initialisation too, whereas
        ''' DevExpress holds updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnChanged()
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private _maxLength As Integer
        Private _passwordChar As Char
        Private _useSystemPasswordChar As Boolean
        Private _characterCasing As CharacterCasing
        Public ReadOnly Property MaskSettings As New MaskSettings
        Public ReadOnly Property DisplayFormat As New Utils.FormatInfo
        Public ReadOnly Property EditFormat As New Utils.FormatInfo

        Public Property MaxLength As Integer
            Get
                Return _maxLength
            End Get
            Set(value As Integer)
                _maxLength = value
                OnChanged()
            End Set
        End Property
        Public Property PasswordChar As Char
            Get
                Return _passwordChar
            End Get
            Set(value As Char)
                _passwordChar = value
                OnChanged()
            End Set
        End Property
        Public Property UseSystemPasswordChar As Boolean
            Get
                Return _useSystemPasswordChar
            End Get
            Set(value As Boolean)
                _useSystemPasswordChar = value
                OnChanged()
            End Set
        End Property
        Public Property CharacterCasing As CharacterCasing
            Get
                Return _characterCasing
            End Get
            Set(value As CharacterCasing)
                _characterCasing = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
        Private _scrollBars As ScrollBars
        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Buttons As New List(Of Controls.EditorButton)
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Private ReadOnly Owner As ComboBox
        Public Property AcceptEditorTextAsNewValue As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Property AllowDropDownWhenReadOnly As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Property UseDropDownRowsAsMaxCount As Boolean

        ''' <summary>
        ''' Unlike DevExpress, this needs its owning combo box, and Items and DropDownRows are that
        ''' WinForms ComboBox's own.
        ''' </summary>
        Friend Sub New(owner As ComboBox)
            Me.Owner = owner
        End Sub
        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return Owner.Items
            End Get
        End Property
        Public Property DropDownRows As Integer
            Get
                Return Owner.MaxDropDownItems
            End Get
            Set(value As Integer)
                Owner.MaxDropDownItems = value
            End Set
        End Property
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemButtonEdit
        Public Property ShowOk As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    Public Class RepositoryItemCalcEdit
        Inherits RepositoryItemButtonEdit
        Public Property ShowCloseButton As Boolean
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _caption As String = ""
        Private _autoWidth As Boolean
        Public Property AutoHeight As Boolean = True
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                OnChanged()
            End Set
        End Property
        Public Property AutoWidth As Boolean
            Get
                Return _autoWidth
            End Get
            Set(value As Boolean)
                _autoWidth = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Private _sizeMode As Controls.PictureSizeMode
        Private _borderStyle As Controls.BorderStyles
        Public Property ShowCameraMenuItem As Controls.CameraMenuItemVisibility
        Public Property SizeMode As Controls.PictureSizeMode
            Get
                Return _sizeMode
            End Get
            Set(value As Controls.PictureSizeMode)
                _sizeMode = value
                OnChanged()
            End Set
        End Property
        Public Property BorderStyle As Controls.BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As Controls.BorderStyles)
                _borderStyle = value
                OnChanged()
            End Set
        End Property
    End Class
End Namespace
