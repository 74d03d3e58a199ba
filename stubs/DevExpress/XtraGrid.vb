' Stand-in for DevExpress (DevExpress.XtraGrid and its Views) on plain WinForms: GridControl is a
' DataGridView showing its DataSource; GridView reads and styles its rows. Row handles are the indexes
' of the DataGridView rows in their current (sorted) order.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid
    Public Class GridControl
        Inherits DataGridView
        Private _mainView As BaseView
        Public ReadOnly Property ViewCollection As New List(Of BaseView)

        Public Sub New()
            MyBase.AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            BackgroundColor = SystemColors.Window
        End Sub

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing AndAlso value.GridControl IsNot Me Then value.GridControl = Me
            End Set
        End Property

        ''' <summary>Delete leaves the blank row for adding in place.</summary>
        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            ProcessDataGridViewKey = MyBase.ProcessDataGridViewKey(e)
            If e.KeyCode = Keys.Delete Then BlankRowAdd()
        End Function
        ''' <summary>
        ''' A grid bound to a DataTable that lets users add rows keeps one blank row of the table at its end, and a
        ''' value typed into it adds the next one. The base grid shows no new row of its own: Mono's (a pending add
        ''' of the list) ends the program when it is left or when another row is deleted while it is current.
        ''' </summary>
        Public Shadows Property AllowUserToAddRows As Boolean
            Get
                Return _allowAdd
            End Get
            Set(value As Boolean)
                _allowAdd = value
                BlankRowAdd()
            End Set
        End Property
        Private _allowAdd As Boolean
        Private Sub BlankRowAdd()
            Dim V = TryCast(DataSource, DataTable)?.DefaultView
            If _allowAdd AndAlso V IsNot Nothing AndAlso (V.Count = 0 OrElse V(V.Count - 1).Row.ItemArray.Any(Function(x) Not IsDBNull(x))) Then V.Table.Rows.Add()
        End Sub
        Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            BlankRowAdd()
        End Sub
        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            BlankRowAdd()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize
        Public Property Name As String = ""
        Public Overridable Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Enum GridMultiSelectMode
        RowSelect
        CheckBoxRowSelect
    End Enum

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
        Public Property MultiSelectMode As GridMultiSelectMode
    End Class

    Public Class GridOptionsCustomization
        Public Property AllowSort As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property ViewCaption As New AppearanceObject
    End Class

    Public Class RowCellStyleEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Sub New(rowHandle As Integer)
            Me.RowHandle = rowHandle
        End Sub
    End Class

    Public Class RowCellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowHandle As Integer
        Public Sub New(rowHandle As Integer)
            Me.RowHandle = rowHandle
        End Sub
    End Class

    ''' <summary>
    ''' The view of a GridControl. Its options take effect each time the grid binds its data; with
    ''' MultiSelectMode CheckBoxRowSelect a check box column leads the rows and the checked rows are
    ''' the selected ones.
    ''' </summary>
    Public Class GridView
        Inherits BaseView
        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Private Const CheckName As String = "DX_RowSelect"
        Private WithEvents Grid As GridControl

        Public ReadOnly Property Appearance As New GridViewAppearances
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        ''' <summary>
        ''' Only stored in this stub, which applies no filter; in DevExpress, turning it off
        ''' suspends the view's active filter.
        ''' </summary>
        Public Property ActiveFilterEnabled As Boolean = True

        Public Event RowCellStyle(sender As Object, e As RowCellStyleEventArgs)
        Public Event RowCellClick(sender As Object, e As RowCellClickEventArgs)
        Public Event DoubleClick(sender As Object, e As EventArgs)
        Public Event DataSourceChanged(sender As Object, e As EventArgs)

        Public Overrides Property GridControl As GridControl
            Get
                Return Grid
            End Get
            Set(value As GridControl)
                Grid = value
                If value IsNot Nothing AndAlso value.MainView IsNot Me Then value.MainView = Me
            End Set
        End Property

        Public Property FocusedRowHandle As Integer
            Get
                If Grid Is Nothing OrElse Grid.CurrentCell Is Nothing Then Return InvalidRowHandle
                Return Grid.CurrentCell.RowIndex
            End Get
            Set(value As Integer)
                If Grid Is Nothing OrElse value < 0 OrElse value >= Grid.Rows.Count Then Return
                PositionSet(value)
                Dim col As DataGridViewColumn = Grid.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                If col IsNot Nothing AndAlso FocusedRowHandle <> value Then Grid.CurrentCell = Grid.Rows(value).Cells(col.Index)
            End Set
        End Property

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            If Grid Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= Grid.Rows.Count Then Return Nothing
            Dim drv As DataRowView = TryCast(Grid.Rows(rowHandle).DataBoundItem, DataRowView)
            Return If(drv Is Nothing, Nothing, drv.Row)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Dim dr As DataRow = GetDataRow(rowHandle)
            If dr IsNot Nothing Then Return dr(fieldName)
            If Grid Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= Grid.Rows.Count Then Return Nothing
            For Each col As DataGridViewColumn In Grid.Columns
                If col.DataPropertyName = fieldName Then Return Grid.Rows(rowHandle).Cells(col.Index).Value
            Next
            Return Nothing
        End Function

        Public Function GetSelectedRows() As Integer()
            Dim rows As New List(Of Integer)
            If Grid Is Nothing Then Return rows.ToArray
            If Grid.Columns.Contains(CheckName) Then
                For Each r As DataGridViewRow In Grid.Rows
                    If True.Equals(r.Cells(CheckName).Value) Then rows.Add(r.Index)
                Next
                Return rows.ToArray
            End If
            For Each r As DataGridViewRow In Grid.SelectedRows
                rows.Add(r.Index)
            Next
            If rows.Count = 0 AndAlso Grid.CurrentRow IsNot Nothing Then rows.Add(Grid.CurrentRow.Index)
            rows.Sort()
            Return rows.ToArray
        End Function

        Public ReadOnly Property SelectedRowsCount As Integer
            Get
                Return GetSelectedRows().Length
            End Get
        End Property

        ''' <summary>Runs after the grid has bound its data and the options are applied.</summary>
        Protected Overridable Sub OnDataBound()
        End Sub

        Private Sub Grid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles Grid.DataBindingComplete
            Grid.MultiSelect = OptionsSelection.MultiSelect
            If OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect AndAlso Not Grid.Columns.Contains(CheckName) Then
                ' In this stub the check box is a real column at index 0, so it counts in
                ' Grid.Columns and shifts every column index by one; in DevExpress the check box
                ' selector is drawn by the view and is not one of its columns.
                Grid.Columns.Insert(0, New DataGridViewCheckBoxColumn With {.Name = CheckName, .HeaderText = "", .Width = 30})
            End If
            For Each col As DataGridViewColumn In Grid.Columns
                If col.Name <> CheckName Then col.SortMode = If(OptionsCustomization.AllowSort, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            Next
            OnDataBound()
        End Sub

        Private Sub Grid_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles Grid.CurrentCellDirtyStateChanged
            ' A ticked row counts as selected at once, not when the cell is left.
            If Grid.IsCurrentCellDirty AndAlso Grid.CurrentCell.OwningColumn.Name = CheckName Then Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        ''' <summary>The bound list's position follows the focused row, and so do other bindings to that list.</summary>
        Private Sub PositionSet(rowHandle As Integer)
            If Grid.DataSource Is Nothing OrElse Grid.BindingContext Is Nothing Then Return
            Dim cm As BindingManagerBase = Grid.BindingContext(Grid.DataSource, Grid.DataMember)
            If cm.Position <> rowHandle Then cm.Position = rowHandle
        End Sub

        Private Sub Grid_CurrentCellChanged(sender As Object, e As EventArgs) Handles Grid.CurrentCellChanged
            If Grid.CurrentCell IsNot Nothing Then PositionSet(Grid.CurrentCell.RowIndex)
        End Sub

        Private Sub Grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles Grid.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            ' One event is raised per cell, but the args carry only the row handle, not the column
            ' or the cell value that DevExpress supplies.
            Dim args As New RowCellStyleEventArgs(e.RowIndex)
            RaiseEvent RowCellStyle(Me, args)
            ' Only the fore and back colours set by a handler reach the cell in this stub; in
            ' DevExpress the handler's whole appearance, font included, is applied.
            If Not args.Appearance.ForeColor.IsEmpty Then e.CellStyle.ForeColor = args.Appearance.ForeColor
            If Not args.Appearance.BackColor.IsEmpty Then e.CellStyle.BackColor = args.Appearance.BackColor
        End Sub

        Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellClick
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            PositionSet(e.RowIndex)
            ' The args carry only the row handle; in DevExpress they also give the clicked column,
            ' the cell value and the mouse button and click count.
            RaiseEvent RowCellClick(Me, New RowCellClickEventArgs(e.RowIndex))
        End Sub

        ''' <summary>A value the column can't take is refused: the cell keeps its value and shows why.</summary>
        Private Sub Grid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles Grid.DataError
            e.ThrowException = False
            Grid.CancelEdit()
            Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = e.Exception.Message
            Grid.Focus()
        End Sub

        Private Sub Grid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Grid.CellBeginEdit
            Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        End Sub

        Private Sub Grid_DoubleClick(sender As Object, e As EventArgs) Handles Grid.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Private Sub Grid_DataSourceChanged(sender As Object, e As EventArgs) Handles Grid.DataSourceChanged
            RaiseEvent DataSourceChanged(Me, e)
        End Sub
    End Class
End Namespace
