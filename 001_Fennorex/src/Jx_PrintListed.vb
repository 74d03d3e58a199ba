Imports DevExpress.XtraEditors

''' <summary>
''' Chọn đơn vị: ô đánh dấu (IsCheck) bật ô nhập và nút "..."; nút mở danh sách đơn vị người đăng nhập
''' được dùng (AD_spBranchAllow_Load), chọn một dòng thì cột Listed.ColID của dòng đó thành Text.
''' </summary>
Public Class Jx_PrintListed
    Inherits XtraUserControl
    ''' <summary>
    ''' Backing field for AllowEdit; only the Standard style leaves the text box editable.
    ''' </summary>
    Private _allowEdit As DevExpress.XtraEditors.Controls.TextEditStyles
    ''' <summary>
    ''' WithEvents so that CheckedChanged can switch the text box and the button on and off
    ''' together.
    ''' </summary>
    Private WithEvents chkTitle As New Jx_CheckBox With {.Location = New Point(4, 8), .AutoSize = True}
    ''' <summary>
    ''' Starts disabled, like the button, until the check box is ticked.
    ''' </summary>
    Private ReadOnly txtValue As New Jx_TextBox With {.Width = 120, .Enabled = False}
    Private WithEvents btnList As New Jx_Button With {.Text = "...", .Width = 26, .Height = 22, .Enabled = False}

    ''' <summary>
    ''' Parameters sent to AD_spBranchAllow_Load, plus the column that is compared on validation and
    ''' copied when a row is chosen.
    ''' </summary>
    Public Property Listed As New ListedPara
    Public Property IsAllowListed As Boolean = True
    Public Property IsShowCheck As Boolean = True

    ''' <summary>Tham số của danh sách chọn.</summary>
    Public Class ListedPara
        Public Property SessionID As String = ""
        Public Property MenuID As String = ""
        Public Property IsFindWhenOpen As Boolean
        Public Property IsMultiSelect As Boolean
        Public Property ListID As String = ""
        Public Property FindID As String = ""
        ''' <summary>
        ''' Defaults to BranchID; both IsErrorValidate and btnList_Click read this column.
        ''' </summary>
        Public Property ColID As String = "BranchID"
        Public Property ColText As String = "BranchText"
        Public Property Except As String = ""
    End Class

    Public Sub New()
        Controls.AddRange({chkTitle, txtValue, btnList})
        ' Setting TextboxLeft places both the text box and the button, so the layout is fixed once
        ' here.
        TextboxLeft = 120
    End Sub

    ''' <summary>
    ''' Redirects the control's Text to the inner text box, so forms read and set the chosen value
    ''' directly.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return txtValue.Text
        End Get
        Set(value As String)
            txtValue.Text = value
        End Set
    End Property
    Public Property IsCheck As Boolean
        Get
            Return chkTitle.Checked
        End Get
        Set(value As Boolean)
            chkTitle.Checked = value
        End Set
    End Property
    Public Property CheckEnabled As Boolean
        Get
            Return chkTitle.Enabled
        End Get
        Set(value As Boolean)
            chkTitle.Enabled = value
        End Set
    End Property
    Public Property TextTitle As String
        Get
            Return chkTitle.Text
        End Get
        Set(value As String)
            chkTitle.Text = value
        End Set
    End Property
    Public Property TitleToolTip As String
        Get
            Return chkTitle.ToolTip
        End Get
        Set(value As String)
            chkTitle.ToolTip = value
        End Set
    End Property
    Public Property TextboxLeft As Integer
        Get
            Return txtValue.Left
        End Get
        Set(value As Integer)
            ' The button sits 2 pixels right of the box. With Left 120 and width 120, it lands at
            ' x = 242.
            txtValue.Location = New Point(value, 6)
            btnList.Location = New Point(value + txtValue.Width + 2, 5)
        End Set
    End Property
    ''' <summary>DisableTextEditor: chỉ chọn qua danh sách, không gõ.</summary>
    Public Property AllowEdit As DevExpress.XtraEditors.Controls.TextEditStyles
        Get
            Return _allowEdit
        End Get
        Set(value As DevExpress.XtraEditors.Controls.TextEditStyles)
            _allowEdit = value
            ' Any style other than Standard makes the box read-only, so the value can only come
            ' from the list.
            txtValue.Properties.ReadOnly = (value <> DevExpress.XtraEditors.Controls.TextEditStyles.Standard)
        End Set
    End Property

    ''' <summary>True (và đánh dấu lỗi) khi Text trống hoặc không có trong danh sách đơn vị được dùng.</summary>
    Public Function IsErrorValidate(msg As String) As Boolean
        ' Empty or blank Text skips the lookup and falls through to the error. Otherwise the match
        ' is an exact, case-sensitive comparison against the ColID column.
        If Not Text.Trim.Equals("") Then
            ' Each call queries the database again, so the check uses the current rights, not the
            ' list shown earlier.
            For Each R As DataRow In ListLoad().Rows
                If R(Listed.ColID).ToString.Equals(Text) Then Return False
            Next
        End If
        ' The error is marked on the inner text box, which Jx_ErrorMsgSet also focuses.
        Jx_ErrorMsgSet(txtValue, If(msg.Equals(""), "Đơn vị không có trong danh sách được dùng.", msg))
        Return True
    End Function

    Private Function ListLoad() As DataTable
        With Jx_Svr
            .SqlParaClear()
            .SqlCmdType = CommandType.StoredProcedure
            .SqlText = "AD_spBranchAllow_Load"
            .SqlParaAdd("@Where", Listed.Except)
            .SqlParaAdd("@MenuID", Listed.MenuID)
            .SqlParaAdd("@LoginID", Jx_LoginID)
            .SqlParaAdd("@UserRoles", Jx_LoginRoles)
            .SqlParaAdd("@Allow", 1)
            Return .ReturnDataTable()
        End With
    End Function

    Private Sub chkTitle_CheckedChanged(sender As Object, e As EventArgs) Handles chkTitle.CheckedChanged
        txtValue.Enabled = chkTitle.Checked
        btnList.Enabled = chkTitle.Checked
    End Sub

    Private Sub btnList_Click(sender As Object, e As EventArgs) Handles btnList.Click
        ' A fresh grid and dialog are built on each click and disposed with the Using block.
        Dim dgc As New Jx_GridControl With {.Dock = DockStyle.Fill, .ReadOnly = True}
        Dim dgv As New Jx_GridView
        dgc.MainView = dgv
        Using F As New DevExpress.XtraEditors.XtraForm With {.Text = TextTitle, .StartPosition = FormStartPosition.CenterParent, .Size = New Size(360, 320)}
            Dim btnOK As New Jx_Button With {.Text = "Chọn", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            F.Controls.Add(dgc)
            F.Controls.Add(btnOK)
            dgc.DataSource = ListLoad()
            ' A double-click closes with OK only on a data row; negative handles, such as the
            ' header, are ignored.
            AddHandler dgv.DoubleClick, Sub() If dgv.FocusedRowHandle >= 0 Then F.DialogResult = DialogResult.OK
            ' On Cancel, or when no row is focused, Text keeps its old value.
            If F.ShowDialog(Me) <> DialogResult.OK OrElse dgv.FocusedRowHandle < 0 Then Exit Sub
            ' Copies the ColID cell of the focused row; the grid is read-only, so the value comes
            ' straight from ListLoad.
            Text = dgv.GetRowCellValue(dgv.FocusedRowHandle, Listed.ColID).ToString
        End Using
    End Sub
End Class
