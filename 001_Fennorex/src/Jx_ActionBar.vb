Imports DevExpress.XtraEditors

''' <summary>
''' Thanh lệnh cuối form: Thêm, Sửa, Xóa, Lưu, Khôi phục, Xem/In, Đóng, dòng thông báo (Msg) và bộ
''' duyệt dòng trên DataSource. Status (do Jx_Form.iStatus gán) bật/tắt các nút:
''' 0 chưa có dữ liệu: chỉ Thêm; 1 đang xem: Thêm, Sửa, Xóa, Xem/In; 2 thêm / 3 sửa: chỉ Lưu, Khôi phục.
''' Thanh có nút Lưu hiện: Thêm đưa form về 2, Sửa về 3; Lưu (khi ClickBef không từ chối) và Khôi
''' phục đưa form đang 2/3 về 1. Thanh không có nút Lưu chỉ báo sự kiện (nút Thêm là nút chạy).
''' </summary>
Public Class Jx_ActionBar
    Inherits XtraUserControl
    ''' <summary>
    ''' Backing value for Status: 0 no data, 1 viewing, 2 adding, 3 editing.
    ''' </summary>
    Private _status As Byte
    ''' <summary>
    ''' WithEvents makes assigning a new source through DataSource move the
    ''' PositionChanged/ListChanged handlers to it automatically.
    ''' </summary>
    Private WithEvents _dataSource As BindingSource
    Private ReadOnly pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False}
    Private ReadOnly pnlNavi As New FlowLayoutPanel With {.Dock = DockStyle.Left, .AutoSize = True, .WrapContents = False}
    Private ReadOnly lblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.Blue}
    Private ReadOnly lblPosition As New Label With {.AutoSize = False, .Size = New Size(70, 30), .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents btnFirst As New SimpleButton With {.Text = "|<", .Size = New Size(30, 30)}
    Private WithEvents btnPrev As New SimpleButton With {.Text = "<", .Size = New Size(30, 30)}
    Private WithEvents btnNext As New SimpleButton With {.Text = ">", .Size = New Size(30, 30)}
    Private WithEvents btnLast As New SimpleButton With {.Text = ">|", .Size = New Size(30, 30)}
    Private WithEvents btnAdd As New SimpleButton
    Private WithEvents btnEdit As New SimpleButton
    Private WithEvents btnDel As New SimpleButton
    Private WithEvents btnSave As New SimpleButton
    Private WithEvents btnUndo As New SimpleButton
    Private WithEvents btnPrint As New SimpleButton
    Private WithEvents btnClose As New SimpleButton
    ''' <summary>
    ''' These flags keep the configured visibility apart from Button.Visible, which reads False
    ''' while the bar or form is hidden. isSaveVisible also decides whether Add and Edit change the
    ''' form's status.
    ''' </summary>
    Private isAddVisible, isEditVisible, isDelVisible, isSaveVisible, isUndoVisible, isPrintVisible, isCloseVisible As Boolean

    Public Property IsShowAlert As Boolean
    Public Event ClickAdd(sender As Object, e As EventArgs)
    Public Event ClickEdit(sender As Object, e As EventArgs)
    Public Event ClickDel(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised before ClickSave; a handler vetoes the save by setting the bar's Tag to "Deny".
    ''' </summary>
    Public Event ClickBef(sender As Object, e As EventArgs)
    Public Event ClickSave(sender As Object, e As EventArgs)
    Public Event ClickUndo(sender As Object, e As EventArgs)
    Public Event ClickPrint(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised on every Status assignment, even when the value does not change.
    ''' </summary>
    Public Event StatusChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' All seven flags start True, so a bar left at its defaults behaves as an edit bar with a
    ''' visible Save button.
    ''' </summary>
    Public Sub New()
        isAddVisible = True : isEditVisible = True : isDelVisible = True : isSaveVisible = True
        isUndoVisible = True : isPrintVisible = True : isCloseVisible = True
        For Each b As SimpleButton In {btnAdd, btnEdit, btnDel, btnSave, btnUndo, btnPrint, btnClose}
            b.Size = New Size(88, 30)
            pnlButtons.Controls.Add(b)
        Next
        pnlNavi.Controls.AddRange({btnFirst, btnPrev, lblPosition, btnNext, btnLast})
        ' Docking lays out controls in reverse order of addition, so pnlButtons takes the right
        ' edge first, pnlNavi the left, and the Fill label gets the space left over.
        Controls.Add(lblMsg)
        Controls.Add(pnlNavi)
        Controls.Add(pnlButtons)
    End Sub

#Region " Trạng thái "
    Public Property Status As Byte
        Get
            Return _status
        End Get
        Set(value As Byte)
            _status = value
            ' For example, Status 1 enables Add, Edit, Del and Print and disables Save and Undo;
            ' Status 2 or 3 enables only Save and Undo; 0 enables only Add. Values above 3 act
            ' like 2 and 3. This overwrites anything set earlier through the *Enable properties,
            ' while Close and the navigator are left untouched.
            btnAdd.Enabled = (value <= 1)
            btnEdit.Enabled = (value = 1)
            btnDel.Enabled = (value = 1)
            btnPrint.Enabled = (value = 1)
            btnSave.Enabled = (value >= 2)
            btnUndo.Enabled = (value >= 2)
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>Gán trạng thái qua form (mọi thanh trên form cùng nhận); không có form thì cho riêng thanh này.</summary>
    Private Sub StatusPut(value As Byte)
        ' Going through Jx_Form.iStatus lets the form update every bar it holds; a bar that is not
        ' on a Jx_Form, or not yet parented, only updates itself.
        Dim F As Jx_Form = TryCast(FindForm(), Jx_Form)
        If F Is Nothing Then
            Status = value
        Else
            F.iStatus = value
        End If
    End Sub

    Public Property Msg As String
        Get
            Return lblMsg.Text
        End Get
        Set(value As String)
            lblMsg.Text = value
        End Set
    End Property
#End Region

#Region " Nút lệnh "
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' With Save hidden, the status does not change, so Add stays enabled and can be pressed
        ' again as a run button.
        If isSaveVisible Then StatusPut(2)
        RaiseEvent ClickAdd(Me, e)
    End Sub
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If isSaveVisible Then StatusPut(3)
        RaiseEvent ClickEdit(Me, e)
    End Sub
    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        RaiseEvent ClickDel(Me, e)
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' ClickBef kiểm tra dữ liệu; handler gán sender.Tag = "Deny" thì không lưu.
        Tag = Nothing
        RaiseEvent ClickBef(Me, e)
        ' Calling Equals on the literal lets a Nothing Tag compare as False.
        If "Deny".Equals(Tag) Then
            Tag = Nothing
            Exit Sub
        End If
        RaiseEvent ClickSave(Me, e)
        ' Lưu xong mà form đã có kết quả (DialogResult) thì form đóng lại, kể cả khi mở không modal (MDI).
        Dim F As Form = FindForm()
        ' A handler that sets DialogResult on a non-modal (for example MDI) form gets the form
        ' closed here and skips the status reset. A modal form already closes when DialogResult is
        ' set.
        If F IsNot Nothing AndAlso F.DialogResult <> DialogResult.None AndAlso Not F.Modal Then
            F.Close()
            Exit Sub
        End If
        ' The form goes back to viewing only if it was adding or editing; a save pressed on a bar
        ' at status 0 or 1 leaves the status alone.
        If _status >= 2 Then StatusPut(1)
    End Sub
    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles btnUndo.Click
        ' Undo cannot be vetoed; ClickUndo handlers run while the form is still in state 2 or 3.
        RaiseEvent ClickUndo(Me, e)
        If _status >= 2 Then StatusPut(1)
    End Sub
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' ClickPrint handlers run first, but they cannot stop the preview from opening.
        RaiseEvent ClickPrint(Me, e)
        ' Xem/In: báo cáo của màn hình (ParaFR.RptListID, chưa có thì MenuID) với bản sao quyền của form.
        Dim F As Jx_Form = TryCast(FindForm(), Jx_Form)
        If F Is Nothing Then Exit Sub
        ' Cloning MenuAllow keeps the RptListID default below from changing the form's own
        ' settings. The preview opens under the same MDI parent, or as a separate window when the
        ' form has none.
        Dim P As New FR_frmPreview With {.MenuAllow = F.MenuAllow.Clone, .MdiParent = F.MdiParent}
        ' For example, an empty RptListID with MenuID "X" makes the preview use report "X".
        If P.MenuAllow.ParaFR.RptListID.Equals("") Then P.MenuAllow.ParaFR.RptListID = P.MenuAllow.ParaFR.MenuID
        P.Show()
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Form quyết định có đóng hay không (Jx_Form.CanClose).
        Dim F As Form = FindForm()
        ' Close raises FormClosing, so the form can still refuse to close.
        If F IsNot Nothing Then F.Close()
    End Sub
#End Region

#Region " Duyệt dòng "
    Public Property DataSource As BindingSource
        Get
            Return _dataSource
        End Get
        Set(value As BindingSource)
            _dataSource = value
            ' Refreshing right away makes the label match the new source without waiting for an
            ' event; assigning Nothing clears the label.
            PositionShow()
        End Set
    End Property
    Public Property NaviVisible As Boolean
        Get
            Return pnlNavi.Visible
        End Get
        Set(value As Boolean)
            pnlNavi.Visible = value
        End Set
    End Property
    Public Property NaviEnable As Boolean
        Get
            Return pnlNavi.Enabled
        End Get
        Set(value As Boolean)
            ' Disabling the panel disables all four move buttons together, but the position label
            ' keeps updating.
            pnlNavi.Enabled = value
        End Set
    End Property

    Private Sub PositionShow() Handles _dataSource.PositionChanged, _dataSource.ListChanged
        ' Position is zero-based, so position 0 of 5 rows shows "1/5"; an empty list has Position
        ' -1 and shows "0/0".
        lblPosition.Text = If(_dataSource Is Nothing, "", $"{_dataSource.Position + 1}/{_dataSource.Count}")
    End Sub
    Private Sub btnFirst_Click(sender As Object, e As EventArgs) Handles btnFirst.Click
        ' With no source, every navigator button does nothing.
        If _dataSource IsNot Nothing Then _dataSource.MoveFirst()
    End Sub
    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        If _dataSource IsNot Nothing Then _dataSource.MovePrevious()
    End Sub
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If _dataSource IsNot Nothing Then _dataSource.MoveNext()
    End Sub
    Private Sub btnLast_Click(sender As Object, e As EventArgs) Handles btnLast.Click
        If _dataSource IsNot Nothing Then _dataSource.MoveLast()
    End Sub
#End Region

#Region " Thuộc tính các nút "
    ' Add
    Public Property AddImage As Image
        Get
            Return btnAdd.ImageOptions.Image
        End Get
        Set(value As Image)
            btnAdd.ImageOptions.Image = value
        End Set
    End Property
    Public Property AddText As String
        Get
            Return btnAdd.Text
        End Get
        Set(value As String)
            btnAdd.Text = value
        End Set
    End Property
    Public Property AddToolTip As String
        Get
            Return btnAdd.ToolTip
        End Get
        Set(value As String)
            btnAdd.ToolTip = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the stored flag rather than btnAdd.Visible, so it reports the configured
    ''' value even while the bar is hidden; the other *Visible properties follow the same pattern.
    ''' </summary>
    Public Property AddVisible As Boolean
        Get
            Return isAddVisible
        End Get
        Set(value As Boolean)
            isAddVisible = value
            btnAdd.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' The next Status assignment overwrites this value, so set it after the status changes if it
    ''' has to last; the same applies to EditEnable, DelEnable, SaveEnable, UndoEnable and
    ''' PrintEnable.
    ''' </summary>
    Public Property AddEnable As Boolean
        Get
            Return btnAdd.Enabled
        End Get
        Set(value As Boolean)
            btnAdd.Enabled = value
        End Set
    End Property
    ' Edit
    Public Property EditImage As Image
        Get
            Return btnEdit.ImageOptions.Image
        End Get
        Set(value As Image)
            btnEdit.ImageOptions.Image = value
        End Set
    End Property
    Public Property EditText As String
        Get
            Return btnEdit.Text
        End Get
        Set(value As String)
            btnEdit.Text = value
        End Set
    End Property
    Public Property EditToolTip As String
        Get
            Return btnEdit.ToolTip
        End Get
        Set(value As String)
            btnEdit.ToolTip = value
        End Set
    End Property
    Public Property EditVisible As Boolean
        Get
            Return isEditVisible
        End Get
        Set(value As Boolean)
            isEditVisible = value
            btnEdit.Visible = value
        End Set
    End Property
    Public Property EditEnable As Boolean
        Get
            Return btnEdit.Enabled
        End Get
        Set(value As Boolean)
            btnEdit.Enabled = value
        End Set
    End Property
    ' Del
    Public Property DelImage As Image
        Get
            Return btnDel.ImageOptions.Image
        End Get
        Set(value As Image)
            btnDel.ImageOptions.Image = value
        End Set
    End Property
    Public Property DelText As String
        Get
            Return btnDel.Text
        End Get
        Set(value As String)
            btnDel.Text = value
        End Set
    End Property
    Public Property DelToolTip As String
        Get
            Return btnDel.ToolTip
        End Get
        Set(value As String)
            btnDel.ToolTip = value
        End Set
    End Property
    Public Property DelVisible As Boolean
        Get
            Return isDelVisible
        End Get
        Set(value As Boolean)
            isDelVisible = value
            btnDel.Visible = value
        End Set
    End Property
    Public Property DelEnable As Boolean
        Get
            Return btnDel.Enabled
        End Get
        Set(value As Boolean)
            btnDel.Enabled = value
        End Set
    End Property
    ' Save
    Public Property SaveImage As Image
        Get
            Return btnSave.ImageOptions.Image
        End Get
        Set(value As Image)
            btnSave.ImageOptions.Image = value
        End Set
    End Property
    Public Property SaveText As String
        Get
            Return btnSave.Text
        End Get
        Set(value As String)
            btnSave.Text = value
        End Set
    End Property
    Public Property SaveToolTip As String
        Get
            Return btnSave.ToolTip
        End Get
        Set(value As String)
            btnSave.ToolTip = value
        End Set
    End Property
    Public Property SaveVisible As Boolean
        Get
            Return isSaveVisible
        End Get
        Set(value As Boolean)
            ' Besides hiding the button, False switches the bar to event-only mode, in which Add
            ' and Edit no longer move the form to state 2 or 3.
            isSaveVisible = value
            btnSave.Visible = value
        End Set
    End Property
    Public Property SaveEnable As Boolean
        Get
            Return btnSave.Enabled
        End Get
        Set(value As Boolean)
            btnSave.Enabled = value
        End Set
    End Property
    ' Undo
    Public Property UndoImage As Image
        Get
            Return btnUndo.ImageOptions.Image
        End Get
        Set(value As Image)
            btnUndo.ImageOptions.Image = value
        End Set
    End Property
    Public Property UndoText As String
        Get
            Return btnUndo.Text
        End Get
        Set(value As String)
            btnUndo.Text = value
        End Set
    End Property
    Public Property UndoToolTip As String
        Get
            Return btnUndo.ToolTip
        End Get
        Set(value As String)
            btnUndo.ToolTip = value
        End Set
    End Property
    Public Property UndoVisible As Boolean
        Get
            Return isUndoVisible
        End Get
        Set(value As Boolean)
            isUndoVisible = value
            btnUndo.Visible = value
        End Set
    End Property
    Public Property UndoEnable As Boolean
        Get
            Return btnUndo.Enabled
        End Get
        Set(value As Boolean)
            btnUndo.Enabled = value
        End Set
    End Property
    ' Print
    Public Property PrintImage As Image
        Get
            Return btnPrint.ImageOptions.Image
        End Get
        Set(value As Image)
            btnPrint.ImageOptions.Image = value
        End Set
    End Property
    Public Property PrintText As String
        Get
            Return btnPrint.Text
        End Get
        Set(value As String)
            btnPrint.Text = value
        End Set
    End Property
    Public Property PrintToolTip As String
        Get
            Return btnPrint.ToolTip
        End Get
        Set(value As String)
            btnPrint.ToolTip = value
        End Set
    End Property
    Public Property PrintVisible As Boolean
        Get
            Return isPrintVisible
        End Get
        Set(value As Boolean)
            isPrintVisible = value
            btnPrint.Visible = value
        End Set
    End Property
    Public Property PrintEnable As Boolean
        Get
            Return btnPrint.Enabled
        End Get
        Set(value As Boolean)
            btnPrint.Enabled = value
        End Set
    End Property
    ' Close
    Public Property CloseImage As Image
        Get
            Return btnClose.ImageOptions.Image
        End Get
        Set(value As Image)
            btnClose.ImageOptions.Image = value
        End Set
    End Property
    Public Property CloseText As String
        Get
            Return btnClose.Text
        End Get
        Set(value As String)
            btnClose.Text = value
        End Set
    End Property
    Public Property CloseVisible As Boolean
        Get
            Return isCloseVisible
        End Get
        Set(value As Boolean)
            isCloseVisible = value
            btnClose.Visible = value
        End Set
    End Property
    Public Property CloseEnable As Boolean
        Get
            Return btnClose.Enabled
        End Get
        Set(value As Boolean)
            ' Unlike the other buttons, this setting survives status changes, because the Status
            ' setter never touches btnClose.
            btnClose.Enabled = value
        End Set
    End Property
#End Region
End Class
