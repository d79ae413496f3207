' Stand-in for the DevExpress WinForms controls: the tree list (DevExpress.XtraTreeList), a TreeView whose nodes hold one value per column.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    ''' <summary>
    ''' Only these five kinds of place are reported here. The HitInfoType of DevExpress has many
    ''' more, such as column headers, the row indicator and the expand button.
    ''' </summary>
    Public Enum HitInfoType
        None = 0
        Empty
        Cell
        Button
        Check
    End Enum

    Public Enum ShowButtonModeEnum
        [Default] = 0
        ShowAlways
        ShowForFocusedRow
        ShowForFocusedCell
        ShowOnlyInEditor
    End Enum

    ''' <summary>What lies at a point of a TreeList (see TreeList.CalcHitInfo).</summary>
    Public Class TreeListHitInfo
        Public Property Node As TreeListNode
        Public Property Column As TreeListColumn
        Public Property HitInfoType As HitInfoType = HitInfoType.None
        Public Property MousePoint As Point
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs
        Public Sub New(ByVal node As TreeListNode)
            Me.Node = node
        End Sub
        Public ReadOnly Property Node As TreeListNode
    End Class

    Public Delegate Sub NodeEventHandler(ByVal sender As Object, ByVal e As NodeEventArgs)

    Public Class GetCustomNodeCellEditEventArgs
        Inherits EventArgs
        Public Sub New(ByVal column As TreeListColumn, ByVal node As TreeListNode, ByVal repositoryItem As RepositoryItem)
            Me.Column = column
            Me.Node = node
            Me.RepositoryItem = repositoryItem
        End Sub
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Node As TreeListNode
        ''' <summary>The editor of the cell; starts as the column's ColumnEdit.</summary>
        Public Property RepositoryItem As RepositoryItem
    End Class

    Public Delegate Sub GetCustomNodeCellEditEventHandler(ByVal sender As Object, ByVal e As GetCustomNodeCellEditEventArgs)

    Public Class CustomDrawNodeCellEventArgs
        Inherits EventArgs
        Public Sub New(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal node As TreeListNode, ByVal column As TreeListColumn,
                       ByVal cellValue As Object, ByVal cellText As String, ByVal appearance As AppearanceObject)
            Me.Graphics = graphics
            Me.Bounds = bounds
            Me.Node = node
            Me.Column = column
            Me.CellValue = cellValue
            Me.CellText = cellText
            Me.Appearance = appearance
        End Sub
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property CellValue As Object
        Public Property CellText As String
        ''' <summary>The colours the cell is drawn with; the handler may change them.</summary>
        Public ReadOnly Property Appearance As AppearanceObject
        ''' <summary>True when the handler drew the cell itself.</summary>
        Public Property Handled As Boolean
    End Class

    Public Delegate Sub CustomDrawNodeCellEventHandler(ByVal sender As Object, ByVal e As CustomDrawNodeCellEventArgs)

    Public Class TreeListOptionsView
        Friend Owner As TreeList
        Private m_ShowCheckBoxes As Boolean
        ''' <summary>Shows a check box before each node.</summary>
        Public Property ShowCheckBoxes As Boolean
            Get
                Return m_ShowCheckBoxes
            End Get
            Set(ByVal value As Boolean)
                m_ShowCheckBoxes = value
                If Owner IsNot Nothing Then Owner.CheckBoxes = value
            End Set
        End Property
        ''' <summary>
        ''' ShowHorzLines and ShowVertLines are only stored, and this stub draws no grid lines
        ''' whatever they hold. The DevExpress tree list draws its cell lines while they are True.
        ''' </summary>
        Public Property ShowHorzLines As Boolean = True
        Public Property ShowVertLines As Boolean = True
    End Class

    Public Class TreeListOptionsBehavior
        Friend Owner As TreeList
        Private m_Editable As Boolean = True
        ''' <summary>False shows no in-place editors.</summary>
        Public Property Editable As Boolean
            Get
                Return m_Editable
            End Get
            Set(ByVal value As Boolean)
                m_Editable = value
                If Owner IsNot Nothing Then Owner.UpdateEditors(True)
            End Set
        End Property
        ''' <summary>
        ''' DragNodes, AllowCopyToClipboard and AllowExpandOnDblClick are only stored and change
        ''' nothing here, unlike the DevExpress options that turn node dragging, clipboard copying
        ''' and expansion on double click on or off. The TreeView's own double-click expansion
        ''' happens either way.
        ''' </summary>
        Public Property DragNodes As Boolean
        Public Property AllowCopyToClipboard As Boolean = True
        Public Property AllowExpandOnDblClick As Boolean = True
    End Class

    Public Class TreeListOptionsLayout
        Public Property AddNewColumns As Boolean = True
    End Class

    ''' <summary>The selected nodes (here the focused node).</summary>
    Public Class TreeListMultiSelection
        Implements IEnumerable(Of TreeListNode)
        Private ReadOnly m_Nodes As List(Of TreeListNode)
        Friend Sub New(ByVal nodes As IEnumerable(Of TreeListNode))
            m_Nodes = nodes.ToList()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_Nodes.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As TreeListNode
            Get
                Return m_Nodes(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of TreeListNode) Implements IEnumerable(Of TreeListNode).GetEnumerator
            Return m_Nodes.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A TreeView whose nodes hold one value per column. A node shows the values of the visible
    ''' columns side by side (the first one as the node's text); CustomDrawNodeCell is raised for
    ''' each cell drawn. The focused node shows the in-place editors of its cells that have one
    ''' (CustomNodeCellEdit, else the column's ColumnEdit) as child controls of the tree.
    ''' AfterCheckNode is raised only for a check made by the user (mouse, keyboard or
    ''' SetNodeCheckedByUser), not when code sets Checked. Mouse, key and drag events are the
    ''' TreeView's own.
    ''' </summary>
    Public Class TreeList
        Inherits TreeView
        Implements ISupportInitialize

        Private ReadOnly m_Columns As TreeListColumnCollection
        Private ReadOnly m_Nodes As TreeListNodes
        Private ReadOnly m_Items As New RepositoryItemCollection()
        Private ReadOnly m_OptionsView As New TreeListOptionsView()
        Private ReadOnly m_OptionsBehavior As New TreeListOptionsBehavior()
        Private ReadOnly m_OptionsLayout As New TreeListOptionsLayout()
        Private m_FocusedColumn As TreeListColumn
        Private m_StateImageList As ImageList
        Private m_ToolTipController As ToolTipController
        Private m_UserCheck As Boolean

        ' The open in-place editors: those of m_EditorNode's cells.
        Private m_EditorNode As TreeListNode
        Private ReadOnly m_Editors As New List(Of KeyValuePair(Of TreeListColumn, BaseEdit))

        Public Sub New()
            m_Columns = New TreeListColumnCollection(Me)
            m_Nodes = New TreeListNodes(Me, Nothing)
            m_OptionsView.Owner = Me
            m_OptionsBehavior.Owner = Me
            DrawMode = TreeViewDrawMode.OwnerDrawText
            HideSelection = False
            ShowLines = False
            FullRowSelect = True
            ItemHeight = 20
        End Sub

        Public ReadOnly Property Columns As TreeListColumnCollection
            Get
                Return m_Columns
            End Get
        End Property

        ''' <summary>The root nodes.</summary>
        Public Shadows ReadOnly Property Nodes As TreeListNodes
            Get
                Return m_Nodes
            End Get
        End Property

        Public ReadOnly Property RepositoryItems As RepositoryItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Public ReadOnly Property OptionsView As TreeListOptionsView
            Get
                Return m_OptionsView
            End Get
        End Property

        Public ReadOnly Property OptionsBehavior As TreeListOptionsBehavior
            Get
                Return m_OptionsBehavior
            End Get
        End Property

        Public ReadOnly Property OptionsLayout As TreeListOptionsLayout
            Get
                Return m_OptionsLayout
            End Get
        End Property

        ''' <summary>
        ''' Only stored, since this stub has no data binding, and its default is empty. The
        ''' DevExpress tree list defaults to "ParentID" and uses it to build the tree from a data
        ''' source.
        ''' </summary>
        Public Property ParentFieldName As String = ""

        ''' <summary>The images of the nodes (ImageIndex, SelectImageIndex).</summary>
        Public Property SelectImageList As ImageList
            Get
                Return ImageList
            End Get
            Set(ByVal value As ImageList)
                ImageList = value
            End Set
        End Property

        ''' <summary>Kept only; the check boxes stay the TreeView's own.</summary>
        Public Shadows Property StateImageList As ImageList
            Get
                Return m_StateImageList
            End Get
            Set(ByVal value As ImageList)
                m_StateImageList = value
            End Set
        End Property

        ''' <summary>With a controller, each node shows its first visible column's ToolTip.</summary>
        Public Property ToolTipController As ToolTipController
            Get
                Return m_ToolTipController
            End Get
            Set(ByVal value As ToolTipController)
                m_ToolTipController = value
                ShowNodeToolTips = value IsNot Nothing
                RefreshNodes()
            End Set
        End Property

        Public Event AfterCheckNode As NodeEventHandler
        Public Event CustomNodeCellEdit As GetCustomNodeCellEditEventHandler
        Public Event CustomDrawNodeCell As CustomDrawNodeCellEventHandler

        ''' <summary>
        ''' Adds a node under parentNode (a TreeListNode; -1 or Nothing for the root). nodeData is an
        ''' array with one value per column, in the order of Columns.
        ''' </summary>
        Public Function AppendNode(ByVal nodeData As Object, ByVal parentNode As Object) As TreeListNode
            ' Any parentNode that is not a TreeListNode adds a root node here, including an
            ' integer Id of a parent node. DevExpress also accepts the parent's Id as an integer
            ' and appends the node under that parent.
            Dim parent = TryCast(parentNode, TreeListNode)
            Dim node As New TreeListNode(Me)
            Dim values = TryCast(nodeData, Object())
            If values IsNot Nothing Then
                For i = 0 To Math.Min(values.Length, m_Columns.Count) - 1
                    node.SetValue(m_Columns(i).Key, values(i))
                Next
            End If
            If parent Is Nothing Then m_Nodes.AddNode(node) Else parent.Nodes.AddNode(node)
            node.RefreshText()
            Return node
        End Function

        Public Sub DeleteNode(ByVal node As TreeListNode)
            If node Is Nothing Then Return
            If node.ParentNode Is Nothing Then m_Nodes.RemoveNode(node) Else node.ParentNode.Nodes.RemoveNode(node)
        End Sub

        ''' <summary>The number of nodes at every level.</summary>
        Public ReadOnly Property AllNodesCount As Integer
            Get
                Return m_Nodes.CountAll()
            End Get
        End Property

        Public Property FocusedNode As TreeListNode
            Get
                Return OwnerOf(SelectedNode)
            End Get
            Set(ByVal value As TreeListNode)
                SelectedNode = If(value Is Nothing, Nothing, value.Inner)
                UpdateEditors(False)
            End Set
        End Property

        ''' <summary>The column of the focused cell (the first visible column until a cell is clicked or this is set).</summary>
        Public Property FocusedColumn As TreeListColumn
            Get
                If m_FocusedColumn IsNot Nothing AndAlso m_Columns.Contains(m_FocusedColumn) Then Return m_FocusedColumn
                Return VisibleColumns().FirstOrDefault()
            End Get
            Set(ByVal value As TreeListColumn)
                m_FocusedColumn = value
            End Set
        End Property

        Public ReadOnly Property Selection As TreeListMultiSelection
            Get
                Dim f = FocusedNode
                Return New TreeListMultiSelection(If(f Is Nothing, New TreeListNode() {}, New TreeListNode() {f}))
            End Get
        End Property

        ''' <summary>Acts as the user clicking the node's check box: sets Checked and raises AfterCheckNode.</summary>
        Public Sub SetNodeCheckedByUser(ByVal node As TreeListNode, ByVal value As Boolean)
            m_UserCheck = True
            Try
                node.Checked = value
            Finally
                m_UserCheck = False
            End Try
            RaiseEvent AfterCheckNode(Me, New NodeEventArgs(node))
        End Sub

        Protected Overrides Sub OnAfterCheck(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterCheck(e)
            If m_UserCheck OrElse e.Action = TreeViewAction.Unknown Then Return
            Dim n = OwnerOf(e.Node)
            If n IsNot Nothing Then RaiseEvent AfterCheckNode(Me, New NodeEventArgs(n))
        End Sub

        ''' <summary>The in-place editor of the focused cell (FocusedNode, FocusedColumn), or Nothing.</summary>
        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                ' Reading this opens the focused node's editors when they are not open. It
                ' therefore gives an editor whenever the focused cell has a repository item and
                ' Editable is True, while in DevExpress it stays Nothing until the cell's editor
                ' is shown.
                UpdateEditors(False)
                Dim col = FocusedColumn
                For Each kv In m_Editors
                    If kv.Key Is col Then Return kv.Value
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>Writes the editors' changed values to the focused node and closes them.</summary>
        Public Sub CloseEditor()
            CloseEditors()
        End Sub

        ''' <summary>The node, column and kind of place at a point in client coordinates.</summary>
        Public Function CalcHitInfo(ByVal pt As Point) As TreeListHitInfo
            Dim hi As New TreeListHitInfo() With {.MousePoint = pt}
            If Not ClientRectangle.Contains(pt) Then Return hi
            Dim tn = NodeAtY(pt.Y)
            If tn Is Nothing Then
                hi.HitInfoType = HitInfoType.Empty
                Return hi
            End If
            hi.Node = OwnerOf(tn)
            Dim imageWidth = If(ImageList Is Nothing, 0, ImageList.ImageSize.Width + 3)
            If pt.X >= tn.Bounds.X - imageWidth Then
                hi.HitInfoType = HitInfoType.Cell
                For Each cell In CellLayout(tn.Bounds)
                    If pt.X >= cell.Value.Left AndAlso pt.X < cell.Value.Right Then hi.Column = cell.Key
                Next
                If hi.Column Is Nothing Then hi.Column = VisibleColumns().LastOrDefault()
            ElseIf CheckBoxes AndAlso pt.X >= tn.Bounds.X - imageWidth - 18 Then
                hi.HitInfoType = HitInfoType.Check
            Else
                hi.HitInfoType = HitInfoType.Button
            End If
            Return hi
        End Function

        Private Function NodeAtY(ByVal y As Integer) As TreeNode
            Dim tn = TopNode
            While tn IsNot Nothing
                Dim b = tn.Bounds
                If y >= b.Top AndAlso y < b.Top + Math.Max(b.Height, ItemHeight) Then Return tn
                If b.Top > y Then Exit While
                tn = tn.NextVisibleNode
            End While
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hi = CalcHitInfo(e.Location)
            If hi.Column IsNot Nothing Then m_FocusedColumn = hi.Column
            If hi.Node IsNot Nothing AndAlso hi.HitInfoType = HitInfoType.Cell Then FocusedNode = hi.Node
            MyBase.OnMouseDown(e)
        End Sub

        ' ---- columns and drawing ----

        Friend Function VisibleColumns() As List(Of TreeListColumn)
            Return m_Columns.Where(Function(c) c.Visible).
                OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)).ToList()
        End Function

        ''' <summary>The cells of a node: the first starts at the node's label and ends at the column's width from the left edge.</summary>
        Private Function CellLayout(ByVal label As Rectangle) As List(Of KeyValuePair(Of TreeListColumn, Rectangle))
            Dim result As New List(Of KeyValuePair(Of TreeListColumn, Rectangle))
            Dim x = label.X
            Dim first = True
            For Each c In VisibleColumns()
                Dim right = If(first, Math.Max(c.Width, x + Math.Max(40, c.MinWidth)), x + Math.Max(c.Width, 20))
                result.Add(New KeyValuePair(Of TreeListColumn, Rectangle)(c, New Rectangle(x, label.Y, right - x, ItemHeight)))
                x = right
                first = False
            Next
            Return result
        End Function

        Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
            Dim node = OwnerOf(e.Node)
            If node Is Nothing OrElse e.Bounds.IsEmpty Then
                e.DrawDefault = True
                MyBase.OnDrawNode(e)
                Return
            End If
            Dim selected = e.Node Is SelectedNode
            Dim rowRect As New Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(ClientSize.Width - e.Bounds.X, e.Bounds.Width), ItemHeight)
            Using b As New SolidBrush(If(selected, SystemColors.Highlight, BackColor))
                e.Graphics.FillRectangle(b, rowRect)
            End Using
            For Each cell In CellLayout(e.Bounds)
                Dim value = node(cell.Key)
                Dim app As New AppearanceObject() With {
                    .ForeColor = If(selected, SystemColors.HighlightText, If(e.Node.ForeColor.IsEmpty, ForeColor, e.Node.ForeColor)),
                    .BackColor = If(selected, SystemColors.Highlight, BackColor),
                    .Font = Font}
                Dim args As New CustomDrawNodeCellEventArgs(e.Graphics, cell.Value, node, cell.Key, value, TreeListNode.TextOf(value), app)
                RaiseEvent CustomDrawNodeCell(Me, args)
                If Not args.Handled Then
                    TextRenderer.DrawText(e.Graphics, args.CellText, If(app.Font, Font), cell.Value, app.ForeColor,
                                          TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                End If
            Next
            If node Is m_EditorNode Then PositionEditors()
            MyBase.OnDrawNode(e)
        End Sub

        ' ---- in-place editors of the focused node ----

        ''' <summary>The repository item that edits a cell: CustomNodeCellEdit's answer, else the column's ColumnEdit.</summary>
        Private Function CellEditor(ByVal node As TreeListNode, ByVal column As TreeListColumn) As RepositoryItem
            Dim e As New GetCustomNodeCellEditEventArgs(column, node, column.ColumnEdit)
            RaiseEvent CustomNodeCellEdit(Me, e)
            Return e.RepositoryItem
        End Function

        ''' <summary>Opens the editors of the focused node when it changed (or when forced).</summary>
        Friend Sub UpdateEditors(ByVal force As Boolean)
            ' As soon as a node is focused, each of its visible cells that has a repository item
            ' gets an open editor of its own. DevExpress keeps at most one in-place editor open,
            ' for the focused cell, and only while that cell is being edited.
            Dim node = FocusedNode
            If Not force AndAlso node Is m_EditorNode Then Return
            CloseEditors()
            If node Is Nothing OrElse Not m_OptionsBehavior.Editable Then Return
            m_EditorNode = node
            For Each col In VisibleColumns()
                Dim ri = CellEditor(node, col)
                If ri Is Nothing Then Continue For
                Dim ed = ri.CreateEditor()
                ed.LoadValue(node(col))
                If col.OptionsColumn.ReadOnly OrElse Not col.OptionsColumn.AllowEdit Then
                    Dim tb = TryCast(ed.InnerControl, TextBox)
                    If tb IsNot Nothing Then tb.ReadOnly = True
                End If
                m_Editors.Add(New KeyValuePair(Of TreeListColumn, BaseEdit)(col, ed))
                Controls.Add(ed)
            Next
            PositionEditors()
        End Sub

        Private Sub PositionEditors()
            If m_EditorNode Is Nothing OrElse m_Editors.Count = 0 Then Return
            Dim tn = m_EditorNode.Inner
            Dim shown = tn.TreeView Is Me AndAlso tn.IsVisible
            Dim cells = CellLayout(tn.Bounds)
            For Each kv In m_Editors
                Dim r = cells.FirstOrDefault(Function(c) c.Key Is kv.Key).Value
                If r.IsEmpty OrElse Not shown Then
                    kv.Value.Visible = False
                Else
                    If kv.Value.Bounds <> r Then kv.Value.Bounds = r
                    kv.Value.Visible = True
                End If
            Next
        End Sub

        Private Sub CloseEditors()
            Dim node = m_EditorNode
            m_EditorNode = Nothing
            For Each kv In m_Editors
                Dim col = kv.Key
                Dim ed = kv.Value
                If node IsNot Nothing AndAlso ed.IsModified AndAlso Not col.OptionsColumn.ReadOnly AndAlso col.OptionsColumn.AllowEdit Then
                    node(col) = ed.EditValue
                End If
                Controls.Remove(ed)
                ed.Dispose()
            Next
            m_Editors.Clear()
        End Sub

        ''' <summary>Shows a value set by code in the open editor of that cell, unless the user changed it.</summary>
        Friend Sub NodeValueChanged(ByVal node As TreeListNode, ByVal key As String)
            If node Is m_EditorNode Then
                For Each kv In m_Editors
                    If String.Equals(kv.Key.Key, key, StringComparison.OrdinalIgnoreCase) AndAlso Not kv.Value.IsModified Then kv.Value.LoadValue(node(kv.Key))
                Next
            End If
        End Sub

        Friend Sub NodeRemoved(ByVal node As TreeListNode)
            Dim n = m_EditorNode
            While n IsNot Nothing
                If n Is node Then
                    m_EditorNode = Nothing
                    CloseEditors()
                    Exit While
                End If
                n = n.ParentNode
            End While
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            UpdateEditors(False)
        End Sub

        Protected Overrides Sub OnAfterExpand(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterExpand(e)
            PositionEditors()
        End Sub

        Protected Overrides Sub OnAfterCollapse(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterCollapse(e)
            PositionEditors()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            PositionEditors()
        End Sub

        ''' <summary>Shows the nodes' values again after a change of the columns.</summary>
        Friend Sub RefreshNodes()
            m_Nodes.RefreshAll()
            Invalidate()
        End Sub

        Friend Shared Function OwnerOf(ByVal tn As TreeNode) As TreeListNode
            Dim t = TryCast(tn, TreeListNode.NodeView)
            Return If(t Is Nothing, Nothing, t.Owner)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshNodes()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class TreeListOptionsColumn
        Public Property [ReadOnly] As Boolean
        Public Property AllowEdit As Boolean = True
    End Class

    ''' <summary>A column of a TreeList; node values are read and written by its FieldName.</summary>
    Public Class TreeListColumn
        Inherits DevExpress.Utils.ColumnBase

        Friend Owner As TreeList

        Protected Overrides Sub Changed()
            If Owner IsNot Nothing Then Owner.RefreshNodes()
        End Sub

        Public Property Caption As String = ""
        Public Property MinWidth As Integer = 20
        ''' <summary>
        ''' SortOrder is only stored and the stub never sorts nodes. The DevExpress tree list orders
        ''' the nodes by a column whose SortOrder is Ascending or Descending.
        ''' </summary>
        Public Property SortOrder As SortOrder = SortOrder.None
        Public Property ToolTip As String = ""
        ''' <summary>The in-place editor of the column's cells.</summary>
        Public Property ColumnEdit As RepositoryItem
        ''' <summary>
        ''' ShowButtonMode is only stored. The editors' buttons show whenever the focused node's
        ''' editors are open, whatever mode is set.
        ''' </summary>
        Public Property ShowButtonMode As ShowButtonModeEnum = ShowButtonModeEnum.Default
        Public ReadOnly Property OptionsColumn As New TreeListOptionsColumn()

        ''' <summary>The key of the column's values in the nodes.</summary>
        Friend ReadOnly Property Key As String
            Get
                Return If(String.IsNullOrEmpty(FieldName), Name, FieldName)
            End Get
        End Property
    End Class

    Public Class TreeListColumnCollection
        Inherits DevExpress.Utils.ColumnCollectionBase(Of TreeListColumn)

        Private ReadOnly m_Owner As TreeList

        Friend Sub New(ByVal owner As TreeList)
            m_Owner = owner
        End Sub

        Protected Overrides Sub SetOwner(ByVal item As TreeListColumn, ByVal attached As Boolean)
            item.Owner = If(attached, m_Owner, Nothing)
        End Sub

        Protected Overrides Sub Changed()
            m_Owner.RefreshNodes()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    ''' <summary>A node of a TreeList: one value per column (node("FieldName")), Tag, Checked and child Nodes.</summary>
    Public Class TreeListNode
        Private ReadOnly m_TreeList As TreeList
        Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_Nodes As TreeListNodes
        Friend ReadOnly Inner As NodeView
        Friend m_Parent As TreeListNode

        ''' <summary>The TreeView node that shows a TreeListNode.</summary>
        Friend Class NodeView
            Inherits TreeNode
            Public ReadOnly Owner As TreeListNode
            Public Sub New(ByVal owner As TreeListNode)
                Me.Owner = owner
            End Sub
        End Class

        Friend Sub New(ByVal treeList As TreeList)
            m_TreeList = treeList
            Inner = New NodeView(Me)
            m_Nodes = New TreeListNodes(treeList, Me)
        End Sub

        Public ReadOnly Property TreeList As TreeList
            Get
                Return m_TreeList
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return m_Parent
            End Get
        End Property

        Public ReadOnly Property Nodes As TreeListNodes
            Get
                Return m_Nodes
            End Get
        End Property

        Public Property Tag As Object

        Public ReadOnly Property Level As Integer
            Get
                Return If(m_Parent Is Nothing, 0, m_Parent.Level + 1)
            End Get
        End Property

        ''' <summary>The check box state; setting it from code raises no AfterCheckNode.</summary>
        Public Property Checked As Boolean
            Get
                Return Inner.Checked
            End Get
            Set(ByVal value As Boolean)
                If Inner.Checked <> value Then Inner.Checked = value
            End Set
        End Property

        ''' <summary>True for the focused node; setting it True focuses the node.</summary>
        Public Property Selected As Boolean
            Get
                Return m_TreeList.FocusedNode Is Me
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    m_TreeList.FocusedNode = Me
                ElseIf Selected Then
                    m_TreeList.FocusedNode = Nothing
                End If
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return Inner.IsExpanded
            End Get
            Set(ByVal value As Boolean)
                If value Then Inner.Expand() Else Inner.Collapse()
            End Set
        End Property

        Public Property ImageIndex As Integer
            Get
                Return Inner.ImageIndex
            End Get
            Set(ByVal value As Integer)
                Inner.ImageIndex = value
            End Set
        End Property

        Public Property SelectImageIndex As Integer
            Get
                Return Inner.SelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                Inner.SelectedImageIndex = value
            End Set
        End Property

        ''' <summary>Where the node's first cell is drawn, in the tree's client coordinates (empty while not shown).</summary>
        Public ReadOnly Property Bounds As Rectangle
            Get
                Return Inner.Bounds
            End Get
        End Property

        ''' <summary>The value of a column, given as a TreeListColumn, its FieldName or its index in Columns.</summary>
        Default Public Property Item(ByVal columnID As Object) As Object
            Get
                Dim v As Object = Nothing
                m_Values.TryGetValue(KeyOf(columnID), v)
                Return v
            End Get
            Set(ByVal value As Object)
                Dim key = KeyOf(columnID)
                SetValue(key, value)
                RefreshText()
                m_TreeList.NodeValueChanged(Me, key)
            End Set
        End Property

        Private Function KeyOf(ByVal columnID As Object) As String
            Dim col = TryCast(columnID, TreeListColumn)
            If col IsNot Nothing Then Return col.Key
            If TypeOf columnID Is Integer Then
                Dim i = CInt(columnID)
                If i >= 0 AndAlso i < m_TreeList.Columns.Count Then Return m_TreeList.Columns(i).Key
                Return ""
            End If
            Dim name = If(columnID Is Nothing, "", columnID.ToString())
            Dim byName = m_TreeList.Columns(name)
            Return If(byName Is Nothing, name, byName.Key)
        End Function

        Friend Sub SetValue(ByVal key As String, ByVal value As Object)
            m_Values(key) = value
        End Sub

        Friend Shared Function TextOf(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return value.ToString()
        End Function

        ''' <summary>The TreeView text: the visible columns' values, the first one first.</summary>
        Friend Sub RefreshText()
            Dim cols = m_TreeList.VisibleColumns()
            Dim text = String.Join("   ", cols.Select(Function(c) TextOf(Me(c))).Where(Function(s) s <> "").ToArray())
            If Inner.Text <> text Then Inner.Text = text
            Dim tip = If(m_TreeList.ToolTipController Is Nothing OrElse cols.Count = 0, "", cols(0).ToolTip)
            If Inner.ToolTipText <> tip Then Inner.ToolTipText = tip
        End Sub
    End Class

    ''' <summary>The child nodes of a node (or the root nodes of a TreeList). For Each walks a copy, so nodes may be deleted meanwhile.</summary>
    Public Class TreeListNodes
        Implements IEnumerable(Of TreeListNode)

        Private ReadOnly m_TreeList As TreeList
        Private ReadOnly m_Owner As TreeListNode
        Private ReadOnly m_List As New List(Of TreeListNode)

        Friend Sub New(ByVal treeList As TreeList, ByVal owner As TreeListNode)
            m_TreeList = treeList
            m_Owner = owner
        End Sub

        Private ReadOnly Property ViewNodes As TreeNodeCollection
            Get
                If m_Owner Is Nothing Then Return DirectCast(m_TreeList, TreeView).Nodes
                Return m_Owner.Inner.Nodes
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As TreeListNode
            Get
                Return m_List(index)
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return m_Owner
            End Get
        End Property

        Public ReadOnly Property TreeList As TreeList
            Get
                Return m_TreeList
            End Get
        End Property

        Public Function IndexOf(ByVal node As TreeListNode) As Integer
            Return m_List.IndexOf(node)
        End Function

        Public Sub Clear()
            For Each n In m_List.ToArray()
                RemoveNode(n)
            Next
        End Sub

        Friend Sub AddNode(ByVal node As TreeListNode)
            node.m_Parent = m_Owner
            m_List.Add(node)
            ViewNodes.Add(node.Inner)
        End Sub

        Friend Sub RemoveNode(ByVal node As TreeListNode)
            If Not m_List.Remove(node) Then Return
            m_TreeList.NodeRemoved(node)
            node.Inner.Remove()
            node.m_Parent = Nothing
        End Sub

        Friend Function CountAll() As Integer
            Dim n = m_List.Count
            For Each c In m_List
                n += c.Nodes.CountAll()
            Next
            Return n
        End Function

        Friend Sub RefreshAll()
            For Each c In m_List
                c.RefreshText()
                c.Nodes.RefreshAll()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of TreeListNode) Implements IEnumerable(Of TreeListNode).GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
