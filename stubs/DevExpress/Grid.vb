' Stand-in for the DevExpress WinForms controls: the grid (DevExpress.XtraGrid), a DataGridView that shows its MainView's columns.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    ''' <summary>
    ''' A DataGridView bound to DataSource (a DataTable, a DataView or a BindingSource) that shows
    ''' the visible columns of its MainView by FieldName, Caption, VisibleIndex and Width. A row
    ''' handle is the index of the row in the shown rows. A column with a ColumnEdit is edited with
    ''' that repository item's editor. KeyDown is the DataGridView's own; DoubleClick and KeyUp are
    ''' passed on to the view, which also raises ValidateRow when a changed row is left.
    ''' </summary>
    Public Class GridControl
        Inherits DataGridView

        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Public Const NewItemRowHandle As Integer = Integer.MinValue + 1

        Private m_MainView As BaseView
        Private ReadOnly m_Views As New BaseViewCollection()
        Private ReadOnly m_Items As New RepositoryItemCollection()

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToDeleteRows = False
            AllowUserToAddRows = False
            AllowUserToResizeRows = False
            SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            BackgroundColor = SystemColors.Window
            RowHeadersWidth = 24
        End Sub

        Public Property MainView As BaseView
            Get
                Return m_MainView
            End Get
            Set(ByVal value As BaseView)
                If value Is m_MainView Then Return
                m_MainView = value
                If value IsNot Nothing Then
                    If Not m_Views.Contains(value) Then m_Views.Add(value)
                    If value.GridControl IsNot Me Then value.GridControl = Me
                End If
                SyncColumns()
            End Set
        End Property

        Public ReadOnly Property ViewCollection As BaseViewCollection
            Get
                Return m_Views
            End Get
        End Property

        Public ReadOnly Property RepositoryItems As RepositoryItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Private ReadOnly Property View As ColumnView
            Get
                Return TryCast(m_MainView, ColumnView)
            End Get
        End Property

        ''' <summary>Builds the view's columns from the data when it has none, and shows them.</summary>
        Public Sub ForceInitialize()
            Dim v = View
            If v IsNot Nothing AndAlso v.Columns.Count = 0 AndAlso DataSource IsNot Nothing Then v.PopulateColumns()
            SyncColumns()
        End Sub

        Private m_BoundList As IBindingList

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            If m_BoundList IsNot Nothing Then RemoveHandler m_BoundList.ListChanged, AddressOf BoundList_ListChanged
            m_BoundList = If(DataSource Is Nothing, Nothing, TryCast(ListBindingHelper.GetList(DataSource, DataMember), IBindingList))
            If m_BoundList IsNot Nothing Then AddHandler m_BoundList.ListChanged, AddressOf BoundList_ListChanged
            Dim v = View
            If v IsNot Nothing AndAlso v.Columns.Count = 0 AndAlso DataSource IsNot Nothing Then v.PopulateColumns()
            SyncColumns()
        End Sub

        ''' <summary>Rows added to the data by code keep the new-item row last (Mono's grid loses it); fixed once the change is done.</summary>
        Private Sub BoundList_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemAdded AndAlso e.ListChangedType <> ListChangedType.Reset Then Return
            If AllowUserToAddRows AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf FixNewItemRow))
        End Sub

        Private Sub FixNewItemRow()
            If Not AllowUserToAddRows OrElse IsCurrentCellInEditMode OrElse m_BoundList Is Nothing OrElse Columns.Count = 0 Then Return
            ' Mono's grid leaves a blank pending record behind, which the next move of the focus
            ' would add to the data: one that nobody typed in is cancelled.
            For Each item As DataRowView In m_BoundList.OfType(Of DataRowView).ToList
                If item.IsNew AndAlso item.Row.Table.Columns.Cast(Of DataColumn).All(Function(c) Equals(item.Row(c), c.DefaultValue)) Then item.CancelEdit()
            Next
            If Rows.Count = m_BoundList.Count + 1 AndAlso Rows(Rows.Count - 1).IsNewRow Then Return
            AllowUserToAddRows = False
            AllowUserToAddRows = True
        End Sub

        ''' <summary>Makes the DataGridView's columns and settings follow the view.</summary>
        Friend Sub SyncColumns()
            Dim v = View
            If v Is Nothing Then Return
            If IsCurrentCellInEditMode Then EndEdit()
            Columns.Clear()
            Dim shown = v.Columns.Where(Function(c) c.Visible).
                OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)).ToList()
            Dim autoWidth = v.ColumnAutoWidth
            For Each c In shown
                Dim dc As New GridDataColumn(c)
                dc.Name = If(String.IsNullOrEmpty(c.Name), c.FieldName, c.Name)
                dc.DataPropertyName = c.FieldName
                dc.HeaderText = c.GetCaption()
                dc.SortMode = DataGridViewColumnSortMode.Automatic
                If autoWidth Then
                    dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    dc.FillWeight = Math.Max(1, c.Width)
                Else
                    dc.Width = Math.Max(5, c.Width)
                End If
                Columns.Add(dc)
            Next
            ApplyOptions()
        End Sub

        ''' <summary>Applies the view's options: editable, new-item row, multi-select.</summary>
        Friend Sub ApplyOptions()
            Dim v = View
            If v Is Nothing Then Return
            [ReadOnly] = Not v.OptionsBehavior.Editable OrElse v.OptionsBehavior.ReadOnly
            AllowUserToAddRows = Not [ReadOnly] AndAlso v.ShowsNewItemRow
            MultiSelect = v.OptionsSelection.MultiSelect
        End Sub

        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            ' A cell with its own editor opens it on the click, as the buttons must be usable with the mouse.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse [ReadOnly] Then Return
            Dim dc = TryCast(Columns(e.ColumnIndex), GridDataColumn)
            If dc IsNot Nothing AndAlso dc.GridColumn.ColumnEdit IsNot Nothing AndAlso Not IsCurrentCellInEditMode Then BeginEdit(True)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If m_MainView IsNot Nothing Then m_MainView.RaiseDoubleClick(e)
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            If m_MainView IsNot Nothing Then m_MainView.RaiseKeyUp(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Ctrl+Delete deletes the selected rows when the view allows it.
            Dim v = View
            If Not e.Handled AndAlso v IsNot Nothing AndAlso e.KeyCode = Keys.Delete AndAlso e.Control AndAlso
               v.OptionsBehavior.AllowDeleteRows = DefaultBoolean.True AndAlso Not [ReadOnly] Then
                v.BeginDataUpdate()
                For Each h In v.GetSelectedRows()
                    v.DeleteRow(h)
                Next
                v.EndDataUpdate()
                e.Handled = True
            End If
        End Sub

        ' A row the user changed is validated when the focus leaves it (DataGridView's own row
        ' validation does not run on every platform, so the grid tracks the changed row itself).
        Private m_DirtyRow As Integer = -1
        Private m_DirtyOriginal As Object()
        Private m_PendingOriginal As Object()
        Private m_EditStartValue As Object
        Private m_Reverting As Boolean

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            m_EditStartValue = Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If m_DirtyRow <> e.RowIndex AndAlso View IsNot Nothing Then
                Dim r = View.GetDataRow(e.RowIndex)
                m_PendingOriginal = If(r Is Nothing, Nothing, r.ItemArray)
            End If
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= Rows.Count Then Return
            Dim now = Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If Not Object.Equals(now, m_EditStartValue) AndAlso m_DirtyRow <> e.RowIndex Then
                m_DirtyRow = e.RowIndex
                m_DirtyOriginal = m_PendingOriginal
            End If
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If m_Reverting OrElse m_DirtyRow < 0 Then Return
            Dim current = If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex)
            If current = m_DirtyRow Then Return
            Dim row = m_DirtyRow
            Dim v = View
            If v Is Nothing OrElse row >= Rows.Count OrElse v.ValidateRowOnLeave(row, m_DirtyOriginal) Then
                m_DirtyRow = -1
                m_DirtyOriginal = Nothing
                Return
            End If
            ' Invalid: the changed row stays focused.
            m_Reverting = True
            Try
                Dim col = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
                CurrentCell = Rows(row).Cells(Math.Max(0, col))
            Finally
                m_Reverting = False
            End Try
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            MyBase.OnDataError(False, e)
        End Sub
    End Class

    ''' <summary>The DataGridView column that shows one GridColumn.</summary>
    Friend Class GridDataColumn
        Inherits DataGridViewColumn

        Public Sub New(ByVal column As GridColumn)
            MyBase.New(New GridDataCell())
            Me.GridColumn = column
        End Sub

        Public Sub New()
            MyBase.New(New GridDataCell())
        End Sub

        Public Property GridColumn As GridColumn

        Public Overrides Function Clone() As Object
            Dim c = DirectCast(MyBase.Clone(), GridDataColumn)
            c.GridColumn = GridColumn
            Return c
        End Function
    End Class

    ''' <summary>A text cell whose editor is its column's ColumnEdit (the DataGridView's text box when it has none).</summary>
    Friend Class GridDataCell
        Inherits DataGridViewTextBoxCell

        Private ReadOnly Property Item As RepositoryItem
            Get
                Dim dc = TryCast(OwningColumn, GridDataColumn)
                If dc Is Nothing OrElse dc.GridColumn Is Nothing Then Return Nothing
                Return dc.GridColumn.ColumnEdit
            End Get
        End Property

        Public Overrides ReadOnly Property EditType As Type
            Get
                Dim ri = Item
                If ri Is Nothing Then Return MyBase.EditType
                Return ri.EditorType
            End Get
        End Property

        Public Overrides Function Clone() As Object
            ' Each row's cells are clones of the template; they must stay of this class.
            Dim c As New GridDataCell()
            c.ValueType = ValueType
            Return c
        End Function

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            Dim ri = Item
            Dim ed = TryCast(DataGridView.EditingControl, BaseEdit)
            If ri Is Nothing OrElse ed Is Nothing Then
                MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
                Return
            End If
            ' The text cell's own initialisation would put its text box in place of this editor.
            If ed.Parent Is Nothing Then DataGridView.Controls.Add(ed)
            DirectCast(ed, IDataGridViewEditingControl).EditingControlDataGridView = DataGridView
            DirectCast(ed, IDataGridViewEditingControl).EditingControlRowIndex = rowIndex
            ed.Properties = ri
            ed.LoadValue(GetValue(rowIndex))
            ed.BringToFront()
        End Sub

        Public Overrides Sub PositionEditingControl(ByVal setLocation As Boolean, ByVal setSize As Boolean, ByVal cellBounds As Rectangle, ByVal cellClip As Rectangle,
                                                    ByVal cellStyle As DataGridViewCellStyle, ByVal singleVerticalBorderAdded As Boolean, ByVal singleHorizontalBorderAdded As Boolean,
                                                    ByVal isFirstDisplayedColumn As Boolean, ByVal isFirstDisplayedRow As Boolean)
            Dim ed = TryCast(If(DataGridView Is Nothing, Nothing, DataGridView.EditingControl), BaseEdit)
            If Item Is Nothing OrElse ed Is Nothing Then
                MyBase.PositionEditingControl(setLocation, setSize, cellBounds, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow)
                Return
            End If
            If setLocation Then ed.Location = cellBounds.Location
            If setSize Then ed.Size = New Size(Math.Max(cellBounds.Width - 1, 10), Math.Max(cellBounds.Height - 1, 10))
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    ''' <summary>A column of a grid view: the data field it shows and how.</summary>
    Public Class GridColumn
        Inherits DevExpress.Utils.ColumnBase
        Private m_Caption As String = ""
        Private m_ColumnEdit As RepositoryItem

        Friend View As ColumnView

        Protected Overrides Sub Changed()
            If View IsNot Nothing Then View.ColumnsChanged()
        End Sub

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value : Changed()
            End Set
        End Property

        ''' <summary>The in-place editor of the column's cells.</summary>
        Public Property ColumnEdit As RepositoryItem
            Get
                Return m_ColumnEdit
            End Get
            Set(ByVal value As RepositoryItem)
                m_ColumnEdit = value : Changed()
            End Set
        End Property

        Friend Function GetCaption() As String
            Return If(String.IsNullOrEmpty(m_Caption), FieldName, m_Caption)
        End Function
    End Class

    Public Class GridColumnCollection
        Inherits DevExpress.Utils.ColumnCollectionBase(Of GridColumn)

        Private ReadOnly m_View As ColumnView

        Friend Sub New(ByVal view As ColumnView)
            m_View = view
        End Sub

        Protected Overrides Sub SetOwner(ByVal item As GridColumn, ByVal attached As Boolean)
            item.View = If(attached, m_View, Nothing)
        End Sub

        Protected Overrides Sub Changed()
            m_View.ColumnsChanged()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    Public Class BaseViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseView)
        Public Sub AddRange(ByVal views As BaseView())
            For Each v In views
                If Not Contains(v) Then Add(v)
            Next
        End Sub
    End Class

    ''' <summary>A view of a GridControl's data.</summary>
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private m_Grid As GridControl

        Public Property Name As String = ""

        Public Property GridControl As GridControl
            Get
                Return m_Grid
            End Get
            Set(ByVal value As GridControl)
                m_Grid = value
                If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me
                If value IsNot Nothing AndAlso value.MainView Is Me Then value.SyncColumns()
            End Set
        End Property

        Public Event DoubleClick As EventHandler
        Public Event KeyUp As KeyEventHandler

        Friend Sub RaiseDoubleClick(ByVal e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub
        Friend Sub RaiseKeyUp(ByVal e As KeyEventArgs)
            RaiseEvent KeyUp(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If m_Grid IsNot Nothing AndAlso m_Grid.MainView Is Me Then m_Grid.SyncColumns()
        End Sub
    End Class

    ''' <summary>A view with columns; rows are addressed by row handle (the index among the shown rows).</summary>
    Public MustInherit Class ColumnView
        Inherits BaseView

        Private ReadOnly m_Columns As GridColumnCollection
        Private ReadOnly m_Behavior As New ColumnViewOptionsBehavior()
        Private ReadOnly m_Selection As New ColumnViewOptionsSelection()
        Private m_FocusedFallback As Integer
        Private m_Snapshot As Object()
        Private m_UpdateDepth As Integer
        Private m_ValidatingRow As Integer = -1

        Protected Sub New()
            m_Columns = New GridColumnCollection(Me)
            m_Behavior.Changed = AddressOf OptionsChanged
            m_Selection.Changed = AddressOf OptionsChanged
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return m_Columns
            End Get
        End Property

        Public ReadOnly Property OptionsBehavior As ColumnViewOptionsBehavior
            Get
                Return m_Behavior
            End Get
        End Property

        Public ReadOnly Property OptionsSelection As ColumnViewOptionsSelection
            Get
                Return m_Selection
            End Get
        End Property

        Friend Overridable ReadOnly Property ShowsNewItemRow As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Overridable ReadOnly Property ColumnAutoWidth As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Sub OptionsChanged()
            If GridControl IsNot Nothing AndAlso GridControl.MainView Is Me Then GridControl.SyncColumns()
        End Sub

        Friend Sub ColumnsChanged()
            OptionsChanged()
        End Sub

        ''' <summary>Adds a visible column for each field of the data source.</summary>
        Public Sub PopulateColumns()
            Dim g = GridControl
            If g Is Nothing OrElse g.DataSource Is Nothing Then Return
            Dim list = DataList()
            Dim props As PropertyDescriptorCollection
            If TypeOf list Is ITypedList Then
                props = DirectCast(list, ITypedList).GetItemProperties(Nothing)
            ElseIf list IsNot Nothing AndAlso list.Count > 0 Then
                props = TypeDescriptor.GetProperties(list(0))
            Else
                Return
            End If
            Dim cols As New List(Of GridColumn)
            For i = 0 To props.Count - 1
                cols.Add(New GridColumn() With {.FieldName = props(i).Name, .Caption = props(i).Name, .Name = "col" & props(i).Name, .VisibleIndex = i})
            Next
            ' Columns already in the view are kept and the new ones are added after them, and
            ' VisibleIndex restarts at 0, so a second call gives duplicate fields with clashing
            ' positions; DevExpress's PopulateColumns clears the collection before building the
            ' columns.
            Columns.AddRange(cols.ToArray())
        End Sub

        ''' <summary>The shown rows: the list the grid is bound to.</summary>
        Private Function DataList() As IList
            Dim g = GridControl
            If g Is Nothing OrElse g.DataSource Is Nothing Then Return Nothing
            Return TryCast(ListBindingHelper.GetList(g.DataSource, g.DataMember), IList)
        End Function

        Private Function GetRowObject(ByVal rowHandle As Integer) As Object
            If m_Snapshot IsNot Nothing Then
                If rowHandle >= 0 AndAlso rowHandle < m_Snapshot.Length Then Return m_Snapshot(rowHandle)
                Return Nothing
            End If
            Dim list = DataList()
            If list Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= list.Count Then Return Nothing
            Return list(rowHandle)
        End Function

        ''' <summary>The DataRow shown at the row handle, or Nothing.</summary>
        Public Function GetDataRow(ByVal rowHandle As Integer) As DataRow
            Dim o = GetRowObject(rowHandle)
            Dim drv = TryCast(o, DataRowView)
            If drv IsNot Nothing Then Return drv.Row
            Return TryCast(o, DataRow)
        End Function

        Public Function GetRowCellValue(ByVal rowHandle As Integer, ByVal column As GridColumn) As Object
            If column Is Nothing Then Return Nothing
            Dim o = GetRowObject(rowHandle)
            If o Is Nothing Then Return Nothing
            Dim drv = TryCast(o, DataRowView)
            If drv IsNot Nothing AndAlso drv.Row.Table.Columns.Contains(column.FieldName) Then Return drv(column.FieldName)
            Dim p = TypeDescriptor.GetProperties(o)(column.FieldName)
            Return If(p Is Nothing, Nothing, p.GetValue(o))
        End Function

        ''' <summary>Puts an error text on a column of the focused row (on the whole row when column is Nothing).</summary>
        Public Sub SetColumnError(ByVal column As GridColumn, ByVal errorText As String)
            Dim h = FocusedRowHandle
            Dim row = GetDataRow(h)
            If row IsNot Nothing Then
                If column Is Nothing Then row.RowError = errorText Else row.SetColumnError(column.FieldName, errorText)
            ElseIf GridControl IsNot Nothing AndAlso h >= 0 AndAlso h < GridControl.Rows.Count Then
                Dim gr = GridControl.Rows(h)
                Dim dc = GridControl.Columns.OfType(Of GridDataColumn)().FirstOrDefault(Function(c) c.GridColumn Is column)
                If dc Is Nothing Then gr.ErrorText = errorText Else gr.Cells(dc.Index).ErrorText = errorText
            End If
            If GridControl IsNot Nothing Then GridControl.Invalidate()
        End Sub

        ''' <summary>The focused row; GridControl.NewItemRowHandle on the new-item row, InvalidRowHandle when there is none.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                ' While a row being left is validated, it is still the focused row.
                If m_ValidatingRow >= 0 Then Return m_ValidatingRow
                Dim g = GridControl
                If g IsNot Nothing AndAlso g.CurrentCell IsNot Nothing Then
                    Dim i = g.CurrentCell.RowIndex
                    If g.Rows(i).IsNewRow Then Return GridControl.NewItemRowHandle
                    Return i
                End If
                Dim list = DataList()
                If list Is Nothing OrElse list.Count = 0 Then Return GridControl.InvalidRowHandle
                Return Math.Max(0, Math.Min(m_FocusedFallback, list.Count - 1))
            End Get
            Set(ByVal value As Integer)
                m_FocusedFallback = value
                Dim g = GridControl
                If g Is Nothing OrElse value < 0 OrElse value >= g.Rows.Count Then Return
                Dim cellIndex = If(g.CurrentCell IsNot Nothing, g.CurrentCell.ColumnIndex, 0)
                If g.Columns.Count = 0 Then Return
                g.CurrentCell = g.Rows(value).Cells(Math.Min(cellIndex, g.Columns.Count - 1))
            End Set
        End Property

        ''' <summary>The column of the focused cell.</summary>
        Public Property FocusedColumn As GridColumn
            Get
                Dim g = GridControl
                If g Is Nothing OrElse g.CurrentCell Is Nothing Then Return Nothing
                Dim dc = TryCast(g.Columns(g.CurrentCell.ColumnIndex), GridDataColumn)
                Return If(dc Is Nothing, Nothing, dc.GridColumn)
            End Get
            Set(ByVal value As GridColumn)
                Dim g = GridControl
                If g Is Nothing Then Return
                Dim dc = g.Columns.OfType(Of GridDataColumn)().FirstOrDefault(Function(c) c.GridColumn Is value)
                Dim h = FocusedRowHandle
                If dc Is Nothing OrElse h < 0 OrElse h >= g.Rows.Count Then Return
                g.CurrentCell = g.Rows(h).Cells(dc.Index)
            End Set
        End Property

        ''' <summary>Handles of the selected rows in ascending order; the focused row when no row is selected.</summary>
        Public Function GetSelectedRows() As Integer()
            Dim result As New SortedSet(Of Integer)
            Dim g = GridControl
            If g IsNot Nothing Then
                For Each r As DataGridViewRow In g.SelectedRows
                    If Not r.IsNewRow Then result.Add(r.Index)
                Next
                For Each c As DataGridViewCell In g.SelectedCells
                    If c.RowIndex >= 0 AndAlso Not g.Rows(c.RowIndex).IsNewRow Then result.Add(c.RowIndex)
                Next
            End If
            If result.Count = 0 Then
                Dim h = FocusedRowHandle
                If GetRowObject(h) IsNot Nothing Then result.Add(h)
            End If
            Return result.ToArray()
        End Function

        Public ReadOnly Property SelectedRowsCount As Integer
            Get
                Return GetSelectedRows().Length
            End Get
        End Property

        Public Sub SelectAll()
            Dim g = GridControl
            If g Is Nothing Then Return
            For Each r As DataGridViewRow In g.Rows
                If Not r.IsNewRow Then r.Selected = True
            Next
        End Sub

        ''' <summary>Deletes the row at the handle from the data. Between BeginDataUpdate and EndDataUpdate the handles stay those of the start.</summary>
        Public Sub DeleteRow(ByVal rowHandle As Integer)
            Dim o = GetRowObject(rowHandle)
            Dim drv = TryCast(o, DataRowView)
            If drv IsNot Nothing Then
                If drv.IsNew Then
                    drv.CancelEdit()
                ElseIf drv.Row.RowState <> DataRowState.Deleted AndAlso drv.Row.RowState <> DataRowState.Detached Then
                    drv.Row.Delete()
                End If
            ElseIf TypeOf o Is DataRow Then
                DirectCast(o, DataRow).Delete()
            ElseIf o IsNot Nothing Then
                Dim list = DataList()
                If list IsNot Nothing AndAlso Not list.IsFixedSize Then list.Remove(o)
            End If
        End Sub

        Public Sub BeginDataUpdate()
            m_UpdateDepth += 1
            If m_UpdateDepth = 1 Then
                Dim list = DataList()
                If list IsNot Nothing Then
                    Dim items(list.Count - 1) As Object
                    list.CopyTo(items, 0)
                    m_Snapshot = items
                End If
                If GridControl IsNot Nothing Then GridControl.SuspendLayout()
            End If
        End Sub

        Public Sub EndDataUpdate()
            If m_UpdateDepth = 0 Then Return
            m_UpdateDepth -= 1
            If m_UpdateDepth = 0 Then
                m_Snapshot = Nothing
                If GridControl IsNot Nothing Then
                    GridControl.ResumeLayout()
                    GridControl.Invalidate()
                End If
            End If
        End Sub

        ''' <summary>The editor open in the focused cell (Nothing when none, or when it is the grid's plain text box).</summary>
        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                If GridControl Is Nothing Then Return Nothing
                ' A cell without a ColumnEdit is edited in the DataGridView's text box, so this
                ' gives Nothing for it even while the cell is open; in DevExpress every in-place
                ' editor derives from BaseEdit, so ActiveEditor is set whenever a cell is being
                ' edited.
                Return TryCast(GridControl.EditingControl, BaseEdit)
            End Get
        End Property

        ''' <summary>Opens the editor of the focused cell.</summary>
        Public Sub ShowEditor()
            If GridControl IsNot Nothing AndAlso GridControl.CurrentCell IsNot Nothing Then GridControl.BeginEdit(True)
        End Sub

        ''' <summary>Writes the open editor's value to the cell and closes it.</summary>
        Public Sub CloseEditor()
            If GridControl IsNot Nothing AndAlso GridControl.IsCurrentCellInEditMode Then GridControl.EndEdit()
        End Sub

        Public Event ValidateRow As ValidateRowEventHandler
        Public Event InvalidRowException As InvalidRowExceptionEventHandler

        ''' <summary>Raises ValidateRow for a changed row the user leaves; False keeps the row focused.</summary>
        Friend Function ValidateRowOnLeave(ByVal rowHandle As Integer, ByVal originalValues As Object()) As Boolean
            Dim o = GetRowObject(rowHandle)
            If o Is Nothing Then Return True
            Dim row = GetDataRow(rowHandle)
            Dim rowObject As Object = If(row, o)
            Dim e As New ValidateRowEventArgs(rowHandle, rowObject)
            m_ValidatingRow = rowHandle
            Try
                RaiseEvent ValidateRow(Me, e)
            Finally
                m_ValidatingRow = -1
            End Try
            If e.Valid Then
                If row IsNot Nothing Then row.ClearErrors()
                Return True
            End If
            Dim ie As New InvalidRowExceptionEventArgs(e.ErrorText, rowHandle, rowObject)
            RaiseEvent InvalidRowException(Me, ie)
            Select Case ie.ExceptionMode
                Case ExceptionMode.Ignore
                    Return True
                Case ExceptionMode.NoAction
                    Return False
                Case ExceptionMode.ThrowException
                    Throw New InvalidOperationException(ie.ErrorText)
                Case Else
                    If MessageBox.Show(ie.ErrorText & Environment.NewLine & "Do you want to correct the value?", ie.WindowCaption,
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then Return False
                    ' No: the row gets back the values it had before the user changed it.
                    If row IsNot Nothing AndAlso originalValues IsNot Nothing AndAlso row.RowState <> DataRowState.Deleted Then
                        row.ItemArray = originalValues
                        row.ClearErrors()
                    End If
                    Return True
            End Select
        End Function
    End Class

    Public MustInherit Class ViewOptionsBase
        Friend Changed As Action
        Protected Sub OnChanged()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class ColumnViewOptionsBehavior
        Inherits ViewOptionsBase
        Private m_Editable As Boolean = True
        Private m_ReadOnly As Boolean
        Private m_AllowDeleteRows As DefaultBoolean = DefaultBoolean.Default

        Public Property Editable As Boolean
            Get
                Return m_Editable
            End Get
            Set(ByVal value As Boolean)
                m_Editable = value : OnChanged()
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return m_ReadOnly
            End Get
            Set(ByVal value As Boolean)
                m_ReadOnly = value : OnChanged()
            End Set
        End Property
        ''' <summary>True lets Ctrl+Delete delete the selected rows.</summary>
        Public Property AllowDeleteRows As DefaultBoolean
            Get
                Return m_AllowDeleteRows
            End Get
            Set(ByVal value As DefaultBoolean)
                m_AllowDeleteRows = value : OnChanged()
            End Set
        End Property
    End Class

    Public Class ColumnViewOptionsSelection
        Inherits ViewOptionsBase
        Private m_MultiSelect As Boolean
        Public Property MultiSelect As Boolean
            Get
                Return m_MultiSelect
            End Get
            Set(ByVal value As Boolean)
                m_MultiSelect = value : OnChanged()
            End Set
        End Property
    End Class

    Public Class ValidateRowEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Row As Object
        Public Property Valid As Boolean = True
        Public Property ErrorText As String = "The row is not valid."
    End Class

    Public Delegate Sub ValidateRowEventHandler(ByVal sender As Object, ByVal e As ValidateRowEventArgs)

    Public Class InvalidRowExceptionEventArgs
        Inherits EventArgs
        Public Sub New(ByVal errorText As String, ByVal rowHandle As Integer, ByVal row As Object)
            Me.ErrorText = errorText
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Row As Object
        Public Property ErrorText As String
        Public Property WindowCaption As String = "Error"
        ''' <summary>What happens after the event: DisplayError asks the user, NoAction keeps the row in edit, Ignore accepts it.</summary>
        Public Property ExceptionMode As ExceptionMode = ExceptionMode.DisplayError
    End Class

    Public Delegate Sub InvalidRowExceptionEventHandler(ByVal sender As Object, ByVal e As InvalidRowExceptionEventArgs)

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum NewItemRowPosition
        None = 0
        Top
        Bottom
    End Enum

    ''' <summary>The table view of a GridControl.</summary>
    Public Class GridView
        Inherits ColumnView

        Private ReadOnly m_OptionsView As New GridOptionsView()

        Public Sub New()
            m_OptionsView.Changed = AddressOf OptionsChanged
        End Sub

        Public ReadOnly Property OptionsView As GridOptionsView
            Get
                Return m_OptionsView
            End Get
        End Property

        Friend Overrides ReadOnly Property ShowsNewItemRow As Boolean
            Get
                Return m_OptionsView.NewItemRowPosition <> NewItemRowPosition.None
            End Get
        End Property

        Friend Overrides ReadOnly Property ColumnAutoWidth As Boolean
            Get
                Return m_OptionsView.ColumnAutoWidth
            End Get
        End Property
    End Class

    Public Class GridOptionsView
        Inherits ViewOptionsBase
        Private m_NewItemRowPosition As NewItemRowPosition = NewItemRowPosition.None
        Private m_ColumnAutoWidth As Boolean = True

        ''' <summary>Any position but None shows a row for new records (always at the bottom here).</summary>
        Public Property NewItemRowPosition As NewItemRowPosition
            Get
                Return m_NewItemRowPosition
            End Get
            Set(ByVal value As NewItemRowPosition)
                m_NewItemRowPosition = value : OnChanged()
            End Set
        End Property
        ''' <summary>True stretches the columns over the grid's width, in proportion to their Width.</summary>
        Public Property ColumnAutoWidth As Boolean
            Get
                Return m_ColumnAutoWidth
            End Get
            Set(ByVal value As Boolean)
                m_ColumnAutoWidth = value : OnChanged()
            End Set
        End Property
        ''' <summary>
        ''' Both values are only stored: they raise no OnChanged and nothing reads them, so the grid
        ''' never shows a group panel or an auto-filter row, unlike DevExpress, where these options
        ''' show the panel above the column headers and a filter row below them.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
    End Class

End Namespace
