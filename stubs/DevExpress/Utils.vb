' Stand-in for DevExpress (DevExpress.Utils, DevExpress.LookAndFeel, DevExpress.Data.Mask) on plain WinForms:
' the enums, appearance objects and the FlyoutPanel that Fennorex uses.
Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    ''' <summary>
    ''' Only Default and Near exist here; DevExpress also has Center and Far.
    ''' </summary>
    Public Enum HorzAlignment
        [Default]
        Near
    End Enum

    Public Enum FormatType
        Numeric
    End Enum

    Public Class FormatInfo
        Public Property FormatString As String = ""
        Public Property FormatType As FormatType
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    ''' <summary>
    ''' Font and colours a designer sets; ApplyTo hands them to the WinForms control that shows them.
    ''' </summary>
    Public Class AppearanceObject
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        ''' <summary>
        ''' ApplyTo ignores Options.UseFont, the other Use flags and TextOptions: any set font or
        ''' non-empty colour is applied, whereas DevExpress honours those flags.
        ''' </summary>
        Friend Sub ApplyTo(c As Control)
            If Font IsNot Nothing Then c.Font = Font
            If Not ForeColor.IsEmpty Then c.ForeColor = ForeColor
            If Not BackColor.IsEmpty Then c.BackColor = BackColor
        End Sub
    End Class

    Public Class FlyoutPanelEventArgs
        Inherits EventArgs
    End Class

    Public Class FlyoutPanelOptions
        Public Property AnchorType As Win.PopupToolWindowAnchor
        Public Property CloseOnHidingOwner As Boolean = True
        Public Property CloseOnOuterClick As Boolean
    End Class

    Public Class FlyoutPanelBeakPanelOptions
        Public Property CloseOnOuterClick As Boolean = True
    End Class

    ''' <summary>
    ''' A panel shown over its owner control by ShowPopup and hidden by HidePopup; with
    ''' Options.CloseOnOuterClick a mouse click outside the panel hides it.
    ''' </summary>
    Public Class FlyoutPanel
        Inherits Panel
        Implements ISupportInitialize, IMessageFilter

        Private IsFiltering As Boolean
        Public ReadOnly Property Options As New FlyoutPanelOptions
        Public ReadOnly Property OptionsBeakPanel As New FlyoutPanelBeakPanelOptions
        Public Property OwnerControl As Control
        Public Shadows Property ParentForm As Form
        Public Event Shown(sender As Object, e As FlyoutPanelEventArgs)

        Public Sub New()
            Visible = False
            BorderStyle = BorderStyle.FixedSingle
        End Sub

        ''' <summary>
        ''' Unlike DevExpress, no beak is drawn and OptionsBeakPanel and CloseOnHidingOwner are
        ''' never read; the panel only moves within its parent.
        ''' </summary>
        Public Sub ShowPopup()
            If OwnerControl IsNot Nothing AndAlso Parent IsNot Nothing Then
                Dim r As Rectangle = Parent.RectangleToClient(OwnerControl.RectangleToScreen(OwnerControl.ClientRectangle))
                Location = If(Options.AnchorType = Win.PopupToolWindowAnchor.TopRight, New Point(r.Right - Width, r.Top), r.Location)
            End If
            Visible = True
            BringToFront()
            If Not IsFiltering Then
                IsFiltering = True
                Application.AddMessageFilter(Me)
            End If
            RaiseEvent Shown(Me, New FlyoutPanelEventArgs)
        End Sub

        Public Sub HidePopup()
            Visible = False
            If IsFiltering Then
                IsFiltering = False
                Application.RemoveMessageFilter(Me)
            End If
        End Sub

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Const WM_LBUTTONDOWN As Integer = &H201
            If m.Msg = WM_LBUTTONDOWN AndAlso Visible AndAlso Options.CloseOnOuterClick AndAlso
                    Not RectangleToScreen(ClientRectangle).Contains(Cursor.Position) Then
                ' The filter list is being walked now: hide after this message.
                BeginInvoke(New MethodInvoker(AddressOf HidePopup))
            End If
            Return False
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils.Win
    Public Enum PopupToolWindowAnchor
        TopLeft
        TopRight
    End Enum
End Namespace

Namespace DevExpress.LookAndFeel
    Public Class UserLookAndFeel
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property TouchScaleFactor As Single = 1.0!
    End Class
End Namespace

Namespace DevExpress.Data.Mask
    ''' <summary>Named by the date editors' mask settings; the stand-in edits dates through a DateTimePicker.</summary>
    Public Class DateTimeMaskManager
    End Class
End Namespace
