''' <summary>
''' Modal message dialog: callers set Msg, Button, ButtonStyle and ImageShow before showing it. Load
''' copies the text, fills the info label and logo by application code and hides an unused button.
''' The OK and Cancel handlers pick the returned DialogResult from ButtonStyle, and Enter and Escape
''' reuse them only while the matching button is visible.
''' </summary>
Public Class Jx_MsgShow

    Public Property Msg As String
    ''' <summary>
    ''' Yes, No or Retry make the buttons return Yes/No; any other value makes them return
    ''' OK/Cancel.
    ''' </summary>
    Public Property ButtonStyle As System.Windows.Forms.DialogResult

    Public WriteOnly Property ImageShow As Jx_MsgImage
        Set(value As Jx_MsgImage)
            ' The icon changes as soon as the property is assigned. Values other than the three
            ' named ones fall back to the warning image.
            Select Case value
                Case Jx_MsgImage.Warning
                    Me.picIcon.Image = My.Resources.warning
                Case Jx_MsgImage.Question
                    Me.picIcon.Image = My.Resources.about
                Case Jx_MsgImage.StopOrQuit
                    Me.picIcon.Image = My.Resources.forbidden
                Case Else
                    Me.picIcon.Image = My.Resources.warning
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Only read in Load, so changing it after the form has loaded has no effect.
    ''' </summary>
    Public Property Button As Jx_MsgButton

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Select Case ButtonStyle
            Case DialogResult.Yes, DialogResult.No, DialogResult.Retry
                ' Setting DialogResult closes a modal form. With Retry style this still returns
                ' Yes, never Retry.
                Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                Exit Sub
        End Select
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Select Case ButtonStyle
            Case DialogResult.Yes, DialogResult.No, DialogResult.Retry
                Me.DialogResult = System.Windows.Forms.DialogResult.No
                Exit Sub
        End Select
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifier keys, so Shift+Enter matches neither case.
        Select Case e.KeyData
            Case Keys.Enter
                ' With OKOnly, Escape does nothing because Cancel is hidden.
                If Not btnOK.Visible Then Exit Sub
                btnOK_Click(btnOK, e)
            Case Keys.Escape
                If Not btnCancel.Visible Then Exit Sub
                btnCancel_Click(btnCancel, e)
        End Select
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        picIcon.UseDirectXPaint = DevExpress.Utils.DefaultBoolean.Default
        picLogo.UseDirectXPaint = DevExpress.Utils.DefaultBoolean.Default
        ' Msg is copied only here, so it must be set before the form loads.
        Me.txtMsg.Text = Me.Msg
        ' An unmatched application code leaves the label and logo as designed.
        Select Case Jx_Common.Jx_Svr.Svr.AppCode
            Case "JSK", "Welvotro"
                Me.lblInfo.Text = "CÔNG TY TNHH PHẦN MỀM ALPHA"
                Me.lblInfo.Text &= vbCrLf & "Số 1 đường Mẫu, P.Mẫu, Tp.HCM"
                Me.lblInfo.Text &= vbCrLf & "Web: www.alphasoft.example - Email: info@alphasoft.example"
                ' Image.FromFile throws if the file is missing from the application directory.
                Me.picLogo.Image = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, "Dalrelin1.png"))
            Case "JSX", "Lanvabex"
                Me.lblInfo.Text = "CÔNG TY TNHH MTV CÔNG NGHỆ BETA"
                Me.lblInfo.Text &= vbCrLf & "Số 2 đường Mẫu, P.Mẫu, Tp.HCM"
                Me.lblInfo.Text &= vbCrLf & "Web: www.betatech.example - Email: info@betatech.example"
                Me.picLogo.Image = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, "Dalrelin2.png"))
            Case "DEV", "SymeRio"
                Me.lblInfo.Text = "CÔNG TY SẢN XUẤT PHẦN MỀM GAMMA"
                Me.lblInfo.Text &= vbCrLf & "Số 2 đường Mẫu, P.Mẫu, Tp.HCM"
                Me.lblInfo.Text &= vbCrLf & "Web: www.gammasoft.example - Email: info@gammasoft.example"
                Me.picLogo.Image = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, "Dalrelin3.png"))
        End Select

        Select Case Button
            Case Jx_MsgButton.OKOnly
                btnCancel.Visible = False
                btnOK.Location = btnCancel.Location
                btnOK.Focus()
            Case Jx_MsgButton.CancelOnly
                btnOK.Visible = False
                ' Any other Button value keeps both buttons visible.
                btnCancel.Focus()
        End Select
    End Sub

    Private Sub Me_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Clears the selection so the message is not shown highlighted. Shown repeats this after
        ' the first display.
        Me.txtMsg.Select(0, 0)
    End Sub

    Private Sub Jx_MsgShow_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.txtMsg.Select(0, 0)
    End Sub

End Class
