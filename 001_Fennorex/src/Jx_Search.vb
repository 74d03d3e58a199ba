''' <summary>
''' Ô tìm chọn trên danh sách (DataSource): hiện cột DisplayMember, giá trị là cột ValueMember.
''' Người dùng xin nạp lại bằng F5 (báo DataRefresh) hoặc menu chuột phải "Nạp lại dữ liệu"
''' (mnuData, báo MenuItemClick với sender là dòng menu). IsRefresh do nơi dùng gán khi đã nạp lại.
''' </summary>
Public Class Jx_SearchBase
    Inherits ComboBox
    Public Property GridID As String = ""
    Public Property IsRefresh As Boolean = False
    Public Event DataRefresh(sender As Object, e As EventArgs)
    Public Event MenuItemClick(sender As Object, e As EventArgs)

    Public Sub New()
        AutoCompleteMode = AutoCompleteMode.SuggestAppend
        AutoCompleteSource = AutoCompleteSource.ListItems
        ContextMenuStrip = New ContextMenuStrip
        Dim item As New ToolStripMenuItem With {.Name = "mnuData", .Text = "Nạp lại dữ liệu"}
        AddHandler item.Click, Sub(sender As Object, e As EventArgs) RaiseEvent MenuItemClick(sender, e)
        ContextMenuStrip.Items.Add(item)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.F5 Then RaiseEvent DataRefresh(Me, EventArgs.Empty)
        MyBase.OnKeyDown(e)
    End Sub
End Class

''' <summary>Ô tìm chọn có DisplayMember/ValueMember trong Properties.</summary>
Public Class Jx_Search
    Inherits Jx_SearchBase
    Public ReadOnly Property Properties As SearchProperties

    Public Sub New()
        Properties = New SearchProperties(Me)
    End Sub

    Public Class SearchProperties
        Private ReadOnly Owner As ComboBox
        Friend Sub New(owner As ComboBox)
            Me.Owner = owner
        End Sub
        Public Property DisplayMember As String
            Get
                Return Owner.DisplayMember
            End Get
            Set(value As String)
                Owner.DisplayMember = value
            End Set
        End Property
        Public Property ValueMember As String
            Get
                Return Owner.ValueMember
            End Get
            Set(value As String)
                Owner.ValueMember = value
            End Set
        End Property
    End Class
End Class

''' <summary>Ô tìm chọn có DisplayMember/ValueMember ngay trên ô.</summary>
Public Class Jx_SearchX
    Inherits Jx_SearchBase
End Class
