' Stand-in for ComponentOne's C1TrueDBGrid, which no registry serves: a plain DataGridView with only
' the members that the suite's forms call. AfterInsert is raised when a row added through the grid
' reaches its table, AfterUpdate when an edit that changes a row's values is committed; during both,
' Columns(name).Value is that row's value.
Namespace C1.Win.C1TrueDBGrid
    Public Enum TabActionEnum
        ColumnNavigation
    End Enum

    Public Class C1TrueDBGrid
        Inherits DataGridView

        Public Event AfterInsert As EventHandler
        Public Event AfterUpdate As EventHandler

        Private _dataMember As String = ""
        Private _table As DataTable
        Private _newRow As DataRow
        Private _eventRow As DataRow
        Private _unchanged As DataRow ' the row whose edit, being committed, changes none of its values

        Public Property AllowSort As Boolean = True
        Public Property AlternatingRows As Boolean
        Public Property FetchRowStyles As Boolean
        Public Property FilterBar As Boolean
        Public Property GroupByCaption As String
        Public Property ScrollTips As Boolean
        Public Property PropBag As String
        Public Property TabAction As TabActionEnum
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
        Public ReadOnly Property Splits As New List(Of Split)

        Public Sub New()
            AllowUserToAddRows = False
            Splits.Add(New Split(Me))
        End Sub

        Public Property AllowUpdate As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return AllowUserToAddRows
            End Get
            Set(value As Boolean)
                AllowUserToAddRows = value
            End Set
        End Property

        Public Property RecordSelectorWidth As Integer
            Get
                Return RowHeadersWidth
            End Get
            Set(value As Integer)
                RowHeadersWidth = value
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(value As Object)
                MyBase.DataSource = value
                Bind()
            End Set
        End Property

        ' A table bound directly is its own member: only a DataSet passes the name on.
        Public Shadows Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(value As String)
                _dataMember = value
                If TypeOf MyBase.DataSource Is DataSet Then MyBase.DataMember = value
                Bind()
            End Set
        End Property

        Public Shadows ReadOnly Property Columns(name As String) As C1DataColumn
            Get
                Return New C1DataColumn(Me, name)
            End Get
        End Property

        Public Property Bookmark As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Rows.Count AndAlso ColumnCount > 0 Then
                    CurrentCell = Rows(value).Cells(FirstDisplayedColumn())
                End If
            End Set
        End Property

        Public Function RowContaining(y As Integer) As Integer
            Return HitTest(1, y).RowIndex
        End Function

        Public Function RowBookmark(row As Integer) As Integer
            Return row
        End Function

        Private Function FirstDisplayedColumn() As Integer
            Dim c = MyBase.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
            Return If(c Is Nothing, 0, c.Index)
        End Function

        ' A cell edit of a stored row is committed at once, so that Speichern finds it.
        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            _jumping = Manager IsNot Nothing AndAlso e.RowIndex = NewRowIndex
            MyBase.OnCellEndEdit(e)
            If Not Rows(e.RowIndex).IsNewRow AndAlso Rows(e.RowIndex).DataBoundItem IsNot _pending Then Manager?.EndCurrentEdit()
        End Sub

        ' Mono 6.8's DataGridView turns the new row ("*") of a bound grid into an item of its list badly:
        ' removing the placeholder row while the current cell sits on it cancels the new item again, so it
        ' calls AddNew twice; EndEdit of the first cell then moves the current cell on to a fresh new row (a
        ' second AddNew, or a crash when that one is cancelled); and committing an added DataRowView raises
        ' ItemAdded a second time, which Mono answers with a surplus grid row. Here the item is added at the
        ' first edit, the current cell stays in its row, and the item is committed (or, left unchanged,
        ' cancelled) when the current cell leaves the row, the grid's rows then being rebuilt.
        Private _addingColumn As Integer = -1 ' the column edited while the item is being added
        Private _jumping As Boolean           ' EndEdit of the new row is about to move on to the next new row
        Private _level As Integer             ' nesting of SetCurrentCellAddressCore
        Private _pending As Object            ' the item added through the new row, not yet committed
        Private _initial As Object()          ' its values when it was added

        Private ReadOnly Property Manager As CurrencyManager
            Get
                If MyBase.DataSource Is Nothing OrElse BindingContext Is Nothing Then Return Nothing
                Return TryCast(BindingContext(MyBase.DataSource, MyBase.DataMember), CurrencyManager)
            End Get
        End Property

        Private ReadOnly Property OnPending As Boolean
            Get
                Return _pending IsNot Nothing AndAlso CurrentRow IsNot Nothing AndAlso CurrentRow.DataBoundItem Is _pending
            End Get
        End Property

        ' Entering the new row adds nothing yet. Mono may have moved the current cell off it meanwhile (the
        ' list position cannot follow it there); it is put back.
        Protected Overrides Sub OnUserAddedRow(e As DataGridViewRowEventArgs)
            If Manager Is Nothing Then
                MyBase.OnUserAddedRow(e)
            ElseIf CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex <> NewRowIndex Then
                CurrentCell = Rows(NewRowIndex).Cells(CurrentCell.ColumnIndex)
            End If
        End Sub

        ' The first edit in the new row adds the item, the current cell parked meanwhile so that removing
        ' the placeholder row does not cancel it.
        Public Overrides Function BeginEdit(selectAll As Boolean) As Boolean
            If Manager IsNot Nothing AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = NewRowIndex AndAlso
                    Not CurrentCell.IsInEditMode AndAlso Not CurrentCell.ReadOnly Then
                _addingColumn = CurrentCell.ColumnIndex
                CurrentCell = Nothing
                Try
                    MyBase.OnUserAddedRow(New DataGridViewRowEventArgs(Rows(NewRowIndex)))
                Finally
                    _addingColumn = -1
                End Try
                _pending = Manager.Current
                _initial = PendingValues()
                ClearSelection()
                CurrentCell.Selected = True
            End If
            Return MyBase.BeginEdit(selectAll)
        End Function

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean,
                                                              validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            If _addingColumn >= 0 AndAlso rowIndex >= 0 Then columnIndex = _addingColumn
            If _jumping Then
                _jumping = False
                If rowIndex = NewRowIndex Then Return False
            End If
            _level += 1
            Try
                If _level = 1 AndAlso rowIndex >= 0 AndAlso OnPending AndAlso rowIndex <> CurrentCell.RowIndex Then
                    If IsCurrentCellInEditMode AndAlso Not EndEdit() Then Return False
                    ClosePending(PendingChanged())
                End If
                Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Finally
                _level -= 1
            End Try
        End Function

        ' Enter in the first cell of the new row ends the edit first, so that it moves on as in other rows;
        ' Escape there, or on the row out of edit mode, drops the item.
        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            If e.KeyCode = Keys.Enter AndAlso IsCurrentCellInEditMode AndAlso CurrentCellAddress.Y = NewRowIndex Then EndEdit()
            If e.KeyCode = Keys.Escape AndAlso OnPending AndAlso (Not IsCurrentCellInEditMode OrElse CurrentCellAddress.Y = NewRowIndex) Then
                Dim column = CurrentCell.ColumnIndex
                If IsCurrentCellInEditMode Then EndEdit()
                _level += 1
                Try
                    ClosePending(False)
                Finally
                    _level -= 1
                End Try
                CurrentCell = Rows(NewRowIndex).Cells(column)
                Return True
            End If
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        Private Sub ClosePending(keep As Boolean)
            _pending = Nothing
            If keep Then
                Manager.EndCurrentEdit()
            Else
                CurrentCell = Nothing
                Manager.CancelCurrentEdit()
            End If
            Manager.Refresh()
        End Sub

        ' The pending item's values, an empty text counting as none (Mono stores "" for a cell left empty).
        Private Function PendingValues() As Object()
            Dim properties = Manager.GetItemProperties()
            Dim result(properties.Count - 1) As Object
            For i = 0 To result.Length - 1
                Dim value = properties(i).GetValue(_pending)
                result(i) = If(TypeOf value Is DBNull OrElse "".Equals(value), Nothing, value)
            Next
            Return result
        End Function

        Private Function PendingChanged() As Boolean
            Dim current = PendingValues()
            For i = 0 To current.Length - 1
                If Not Object.Equals(current(i), _initial(i)) Then Return True
            Next
            Return False
        End Function

        Private Sub Bind()
            Dim table As DataTable = TryCast(MyBase.DataSource, DataTable)
            Dim ds As DataSet = TryCast(MyBase.DataSource, DataSet)
            If ds IsNot Nothing AndAlso ds.Tables.Contains(_dataMember) Then table = ds.Tables(_dataMember)
            If table Is _table Then Return
            If _table IsNot Nothing Then
                RemoveHandler _table.TableNewRow, AddressOf Table_NewRow
                RemoveHandler _table.RowChanged, AddressOf Table_RowChanged
                RemoveHandler _table.RowChanging, AddressOf Table_RowChanging
                RemoveHandler _table.ColumnChanging, AddressOf Table_ColumnChanging
            End If
            _table = table
            If _table IsNot Nothing Then
                AddHandler _table.TableNewRow, AddressOf Table_NewRow
                AddHandler _table.RowChanged, AddressOf Table_RowChanged
                AddHandler _table.RowChanging, AddressOf Table_RowChanging
                AddHandler _table.ColumnChanging, AddressOf Table_ColumnChanging
            End If
        End Sub

        Private Sub Table_NewRow(sender As Object, e As DataTableNewRowEventArgs)
            _newRow = e.Row
        End Sub

        ' Mono's grid writes an empty cell that was entered and left as "": it stays empty (DBNull).
        Private Sub Table_ColumnChanging(sender As Object, e As DataColumnChangeEventArgs)
            If IsCurrentCellInEditMode AndAlso "".Equals(e.ProposedValue) AndAlso IsDBNull(e.Row(e.Column)) Then e.ProposedValue = DBNull.Value
        End Sub

        Private Sub Table_RowChanging(sender As Object, e As DataRowChangeEventArgs)
            _unchanged = Nothing
            If e.Action = DataRowAction.Change AndAlso e.Row.HasVersion(DataRowVersion.Current) AndAlso e.Row.HasVersion(DataRowVersion.Proposed) AndAlso
                    e.Row.Table.Columns.Cast(Of DataColumn).All(Function(c) Object.Equals(e.Row(c, DataRowVersion.Current), e.Row(c, DataRowVersion.Proposed))) Then
                _unchanged = e.Row
            End If
        End Sub

        Private Sub Table_RowChanged(sender As Object, e As DataRowChangeEventArgs)
            If _eventRow IsNot Nothing Then Return
            _eventRow = e.Row
            Try
                If e.Action = DataRowAction.Add AndAlso e.Row Is _newRow Then
                    _newRow = Nothing
                    RaiseEvent AfterInsert(Me, EventArgs.Empty)
                ElseIf e.Action = DataRowAction.Change AndAlso e.Row IsNot _unchanged Then
                    RaiseEvent AfterUpdate(Me, EventArgs.Empty)
                End If
            Finally
                _eventRow = Nothing
            End Try
        End Sub

        Friend Property Value(name As String) As Object
            Get
                If _eventRow IsNot Nothing Then Return _eventRow(name)
                Dim row = TryCast(CurrentRow?.DataBoundItem, DataRowView)
                Return If(row Is Nothing, CurrentRow?.Cells(name).Value, row(name))
            End Get
            Set(value As Object)
                If _eventRow IsNot Nothing Then
                    _eventRow(name) = value
                Else
                    CurrentRow.Cells(name).Value = value
                End If
            End Set
        End Property
    End Class

    Public Class C1DataColumn
        Private ReadOnly _grid As C1TrueDBGrid
        Private ReadOnly _name As String

        Friend Sub New(grid As C1TrueDBGrid, name As String)
            _grid = grid
            _name = name
        End Sub

        ' The column's value in the current row.
        Public Property Value As Object
            Get
                Return _grid.Value(_name)
            End Get
            Set(value As Object)
                _grid.Value(_name) = value
            End Set
        End Property
    End Class

    Public Class Split
        Public ReadOnly Property DisplayColumns As DisplayColumnList

        Friend Sub New(grid As C1TrueDBGrid)
            DisplayColumns = New DisplayColumnList(grid)
        End Sub
    End Class

    ' The grid's columns as they stand now.
    Public Class DisplayColumnList
        Private ReadOnly _grid As C1TrueDBGrid

        Friend Sub New(grid As C1TrueDBGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.ColumnCount
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1DisplayColumn
            Get
                Return New C1DisplayColumn(_grid, index)
            End Get
        End Property
    End Class

    Public Class C1DisplayColumn
        Private ReadOnly _grid As C1TrueDBGrid
        Private ReadOnly _index As Integer

        Friend Sub New(grid As C1TrueDBGrid, index As Integer)
            _grid = grid
            _index = index
        End Sub

        Public Sub AutoSize()
            _grid.AutoResizeColumn(_index)
        End Sub
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class
End Namespace
