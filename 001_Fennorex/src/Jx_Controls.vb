Imports DevExpress.XtraEditors

#Region " Nút, nhãn, khung "
''' <summary>
''' Nút bấm có menu riêng: MenuItemAdd thêm dòng, MenuItemShow mở menu dưới nút, chọn một dòng thì
''' báo MenuItemClick với sender là dòng đó (Name, Text, Tag).
''' </summary>
Public Class Jx_Button
    Inherits SimpleButton
    Public Property MenuStrip As ContextMenuStrip
    Public Property DropDownArrowStyle As DropDownArrowStyle
    Public Property IsCanEdit As Boolean
    Public Event MenuItemClick(sender As Object, e As EventArgs)

    Public Sub MenuItemAdd(name As String, text As String, tag As String, image As Image, beginGroup As Boolean)
        If MenuStrip Is Nothing Then MenuStrip = New ContextMenuStrip
        If beginGroup AndAlso MenuStrip.Items.Count > 0 Then MenuStrip.Items.Add(New ToolStripSeparator)
        Dim item As New ToolStripMenuItem With {.Name = name, .Text = text, .Tag = tag, .Image = image}
        AddHandler item.Click, Sub(sender As Object, e As EventArgs) RaiseEvent MenuItemClick(sender, e)
        MenuStrip.Items.Add(item)
    End Sub

    Public Sub MenuItemShow()
        If MenuStrip Is Nothing Then Exit Sub
        MenuStrip.Show(Me, New Point(0, Height))
    End Sub
End Class

Public Class Jx_Label
    Inherits LabelControl
End Class

Public Class Jx_PanelControl
    Inherits PanelControl
    Public Property IsCanEdit As Boolean
    Public Property Value As Integer
End Class
#End Region

#Region " Ô nhập "
Public Class Jx_TextBox
    Inherits TextEdit
    Public Property IsCanEdit As Boolean
    Public Property IsASCII As Boolean
End Class

Public Class Jx_MemoText
    Inherits MemoEdit
    Public Property IsCanEdit As Boolean
End Class

Public Class Jx_Combo
    Inherits ComboBoxEdit
    Public Property IsCanEdit As Boolean
    Public Property IsMenuHide As Boolean
End Class

Public Class Jx_DateEdit
    Inherits DateEdit
    Public Property IsCanEdit As Boolean
End Class

''' <summary>Ô số: FormatString "N0", "N2"... quy định số chữ số lẻ; MinValue/MaxValue giới hạn giá trị.</summary>
Public Class Jx_CalcEdit
    Inherits CalcEdit
    Private _formatString As String = ""
    Public Property IsCanEdit As Boolean

    Public Property FormatString As String
        Get
            Return _formatString
        End Get
        Set(value As String)
            _formatString = value
            Dim places As Integer
            If value.Length > 1 AndAlso Integer.TryParse(value.Substring(1), places) Then DecimalPlaces = places
            ThousandsSeparator = value.StartsWith("N")
        End Set
    End Property
    Public Property MaxValue As Decimal
        Get
            Return Maximum
        End Get
        Set(value As Decimal)
            Maximum = value
        End Set
    End Property
    Public Property MinValue As Decimal
        Get
            Return Minimum
        End Get
        Set(value As Decimal)
            Minimum = value
        End Set
    End Property
End Class

''' <summary>Ô chọn; Value là 1 khi được chọn, 0 khi không.</summary>
Public Class Jx_CheckBox
    Inherits CheckEdit
    Public Property IsCanEdit As Boolean

    Public Property Value As Integer
        Get
            Return If(Checked, 1, 0)
        End Get
        Set(value As Integer)
            Checked = (value <> 0)
        End Set
    End Property
End Class
#End Region

#Region " Lưới "
Public Class Jx_GridControl
    Inherits DevExpress.XtraGrid.GridControl
End Class

''' <summary>
''' Lưới có mã (GridID) để nạp bố cục cột đã lưu: Layout\{GridID}.xml cạnh chương trình, mỗi dòng
''' Column có FieldName, Width, Visible, VisibleIndex. Không có file thì giữ bố cục mặc định.
''' </summary>
Public Class Jx_GridView
    Inherits DevExpress.XtraGrid.Views.Grid.GridView
    Private Layout As DataTable
    Public Property GridID As String = ""
    Public Property ViewCaption As String = ""

    Public Sub LayoutLoad()
        Layout = Nothing
        Dim file As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "Layout", GridID & ".xml")
        If Not IO.File.Exists(file) Then Exit Sub
        Dim ds As New DataSet
        ds.ReadXml(file)
        If ds.Tables.Contains("Column") Then Layout = ds.Tables("Column")
    End Sub

    Protected Overrides Sub OnDataBound()
        If Layout Is Nothing Then Exit Sub
        For Each R As DataRow In Layout.Rows
            For Each col As DataGridViewColumn In GridControl.Columns
                If Not col.DataPropertyName.Equals(R("FieldName")) Then Continue For
                If Layout.Columns.Contains("Width") Then col.Width = CInt(R("Width"))
                If Layout.Columns.Contains("Visible") Then col.Visible = CBool(R("Visible"))
                If Layout.Columns.Contains("VisibleIndex") Then col.DisplayIndex = Math.Min(CInt(R("VisibleIndex")), GridControl.Columns.Count - 1)
            Next
        Next
    End Sub
End Class
#End Region
