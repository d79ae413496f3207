' Form that builds a SQL SELECT from an OLE DB schema. Tables and views load into TreeList1;
' dragging one into TreeList2 adds a table node with its column nodes and a join text in colFk.
' Checking column nodes rebuilds tbl, the grid's data source, through NodeRefact and Compare, and
' CreateSQL then writes SELECT, FROM, WHERE, GROUP BY and ORDER BY into MemoEdit1. The lists
' m_Tables, m_relations and m_DataRelations are shared by the drop, delete and restore paths.
' Settings are saved to XML as table rows (TBN, JN) and column rows (CNN, ALI, PRM, GRP, SRT), and
' ReadFromXml replays them from the parameterized constructor.
Imports System.Data.OleDb
Imports System.Text
Imports DevExpress.XtraEditors.Repository
Public Class QueryDesigner

#Region "Declaration"
    Private m_tblparamInfo As New HelpersInfo.dtConnectionInfo ' Connection information datatable
    Private m_tblTableInfo As New HelpersInfo.TableInfoTable ' Table information datatable
    Private m_tblColInfo As New HelpersInfo.ColumnInfoTable ' Columns information datatable
    Private m_tblSQL As New HelpersInfo.SqlStatementTable ' SQL information datatable
    Private m_dsInfo As New DataSet ' Temp dataset to write to the xml file
    ''' <summary>
    ''' Snapshot of tbl taken in TreeList2_AfterCheckNode before tbl is rebuilt; Compare reads it,
    ''' and the handler disposes it afterwards.
    ''' </summary>
    Private m_dtClone As DataTable ' To compare the 2 datatables
    ''' <summary>
    ''' Default target of Save As. CmdSaveAs_Click overwrites it with the chosen folder plus
    ''' \Data.xml, while the other save paths write to m_SettingsPath.
    ''' </summary>
    Private m_FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent\Data.xml" ' Get the path
    Private m_StoredId As Integer = 0  ' Store the ID of the save input
    Private m_FullVersion As Boolean = False
    Private m_QueryName As String = ""
    Private m_connectionstring As String = "" ' store the connection settings from the outside world
    ''' <summary>
    ''' Starts as the provider prefix. The constructor appends the caller's string, or replaces the
    ''' prefix entirely when the string is foreign. Schema loading and Get_ResultData use this
    ''' value, while ExecuteSql and the ini write get m_connectionstring.
    ''' </summary>
    Private m_OLEConn As String = "Provider=SQLOLEDB.1;" ' connection settings
    Private m_SettingsPath As String = "" ' store from outside appdata folder for sql files
    Private m_schema As New schemax.OleDbSchema ' SQL schema. Used for the table views and table tables
    Dim m_TableNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing ' Node to append the tables
    Dim m_ViewNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing ' Node to append the views
    ''' <summary>
    ''' Captured in treeList1_MouseDown and read by TreeList2_DragDrop, which ignores the dragged
    ''' data object and uses this node's DataTable Tag.
    ''' </summary>
    Dim m_DragNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing ' Node that is dragged to the query designer
    ''' <summary>
    ''' Tables placed in TreeList2. Every loop here indexes it from 1 to Items.Count, and Exists and
    ''' Remove take the DataTable object itself.
    ''' </summary>
    Private m_Tables As New query.Tables ' Tables in the query datatables
    Private itemIndex As Integer = 0 ' Temporary item index to loop through the items
#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Example: a non-foreign "Data Source=S;Initial Catalog=D" becomes "Provider=SQLOLEDB.1;Data
    ''' Source=S;Initial Catalog=D" in m_OLEConn, while m_connectionstring keeps the raw text.
    ''' parIsFullVersion is read again in QueryDesigner_Load to decide whether Save As is enabled.
    ''' </summary>
    Public Sub New(ByVal parConnectionstring As String, ByVal parSettingsPath As String, Optional ByVal parIsForeign As Boolean = False, Optional ByVal parIsFullVersion As Boolean = True, Optional ByVal parQueryName As String = "")
        InitializeComponent()
        m_FullVersion = parIsFullVersion
        m_QueryName = parQueryName
        m_connectionstring = parConnectionstring
        ' A foreign connection string is used as it is
        If Not parIsForeign Then
            m_OLEConn &= parConnectionstring
        Else
            m_OLEConn = parConnectionstring
        End If
        m_SettingsPath = parSettingsPath
        ' Button to open a related table
        repository = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        repository.Buttons.Clear()
        editorButton = New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)
        editorButton.Image = ImageList2.Images(0)
        repository.Buttons.Add(editorButton)
        repository.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        repository.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        AddHandler repository.ButtonClick, AddressOf Click_repo
        ' InitGrid must run before ReadFromXml, because restoring saved columns adds rows to tbl,
        ' and tbl needs its six columns defined and bound to GridControl1 first.
        InitGrid()
        ReadFromXml(parSettingsPath)
    End Sub
#End Region

#Region "Multilingual support"

#End Region

#Region "Used for the reading and displaying fields and tables in Query designer"
    ''' <summary>
    ''' Revision date: 14/12/2010
    ''' Purpose      : Get the different tables. This is an overload for the tree view. Should be calles outside the xml file getdatabasetables
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetDatabaseTables_SQL()
        m_schema = schemax.OleDbSchema.GetSchema(m_OLEConn)
        UpdateTableTree()
    End Sub
    ''' <summary>
    ''' Rebuilds TreeList1 from m_schema under two root nodes, Tables and Views. When m_schema is
    ''' Nothing, only the two empty roots remain. Each node's data array puts the name in the second
    ''' tree column.
    ''' </summary>
    Public Sub UpdateTableTree()
        TreeList1.Nodes.Clear()
        m_TableNode = TreeList1.AppendNode(New Object() {Nothing, "Tables"}, -1)
        m_ViewNode = TreeList1.AppendNode(New Object() {Nothing, "Views"}, -1)

        If Not m_schema Is Nothing Then
            TreeList1.BeginUpdate()

            ' Only schema tables classified as Table or View get a node; other types returned by
            ' GetTableType are left out. Each node's Tag holds the schema DataTable, which the
            ' drop and copy paths read back. Tables use image 0 and views use image 1.
            For Each Table As DataTable In m_schema.Tables
                Select Case schemax.OleDbSchema.GetTableType(Table)
                    Case schemax.TableType.Table
                        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode = TreeList1.AppendNode(New Object() {Nothing, Table.TableName}, m_TableNode)
                        Node.Tag = Table
                        Node.ImageIndex = 0
                        Node.SelectImageIndex = 0
                    Case schemax.TableType.View
                        Dim NodeView As DevExpress.XtraTreeList.Nodes.TreeListNode = TreeList1.AppendNode(New Object() {Nothing, Table.TableName}, m_ViewNode)
                        NodeView.Tag = Table
                        NodeView.ImageIndex = 1
                        NodeView.SelectImageIndex = 1
                End Select
            Next
            ' BeginUpdate and EndUpdate let the tree lay out once after all nodes are added, and
            ' ExpandAll shows every table and view without a click.
            TreeList1.ExpandAll()
            TreeList1.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' This function return the click status
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HasClickedOk As Boolean
        Get
            Return m_Clicked
        End Get
        Set(ByVal value As Boolean)
            m_Clicked = value
        End Set
    End Property
#End Region

#Region "(Un)Populate Data table"
    ''' <summary>
    ''' Only a plain left press with no modifier keys records a drag start. The hit node is kept in
    ''' m_DragNode for the drop, and dragStartHitInfo feeds the distance check in MouseMove. A press
    ''' off any node stores Nothing, and the drop handler then adds nothing.
    ''' </summary>
    Private Sub treeList1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeList1.MouseDown
        If (e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.None) Then
            dragStartHitInfo = TryCast(sender, DevExpress.XtraTreeList.TreeList).CalcHitInfo(New Point(e.X, e.Y))
            m_DragNode = dragStartHitInfo.Node
        End If
    End Sub
    Dim dragStartHitInfo As DevExpress.XtraTreeList.TreeListHitInfo
    ''' <summary>
    ''' A drag begins only when the left button is held, the press hit a cell, and the pointer has
    ''' left a box of SystemInformation.DragSize centred on the press point.
    ''' </summary>
    Private Sub treeList1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeList1.MouseMove
        If (e.Button = MouseButtons.Left AndAlso Not (dragStartHitInfo Is Nothing) AndAlso
            dragStartHitInfo.HitInfoType = DevExpress.XtraTreeList.HitInfoType.Cell) Then
            Dim dragSize As Size = SystemInformation.DragSize
            ' Example: a DragSize of 4 by 4 and a press at (100, 50) give a box at (98, 48) of
            ' size 4 by 4. Rectangle.Contains excludes the right and bottom edges, so moving to
            ' (102, 50) starts the drag and (101, 50) does not.
            Dim dragRect As Rectangle = New Rectangle(New Point(dragStartHitInfo.MousePoint.X - dragSize.Width \ 2, dragStartHitInfo.MousePoint.Y - dragSize.Height \ 2), dragSize)
            If Not dragRect.Contains(e.Location) Then
                Dim ctrl As DevExpress.XtraTreeList.TreeList = CType(sender, DevExpress.XtraTreeList.TreeList)
                ctrl.DoDragDrop(TreeList1.Selection, DragDropEffects.Copy)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any drag carrying data is accepted as a copy. The drop handler works from m_DragNode rather
    ''' than from the data object, so the payload is not inspected here.
    ''' </summary>
    Private Sub TreeList2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeList2.DragEnter
        If Not e.Data Is Nothing Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Adds the pressed TreeList1 table to the designer. It registers the table in m_Tables,
    ''' appends a table node whose second value is the join text, adds one child node per column,
    ''' and records the table's parent relations. A table already in m_Tables is not added again,
    ''' but the repaint and combo refresh at the end still run.
    ''' </summary>
    Private Sub TreeList2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeList2.DragDrop
        If (Not m_DragNode Is Nothing) Then
            Dim dragNodeDataTable As DataTable = CType(m_DragNode.Tag, DataTable)
            If Not m_Tables.Exists(dragNodeDataTable) Then ' Check if it it already exists
                m_Tables.Add(dragNodeDataTable) ' Add the dragged node to the field
                Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
                ' AllNodesCount counts column nodes too. The first table gets no join, and any
                ' later table needs a join text from known relations or from the UserJoin dialog.
                ' If the tree holds only one node (a table without columns), the next table is
                ' treated as first as well.
                If TreeList2.AllNodesCount > 1 Then
                    ' Get connected table
                    Dim sJoin As New System.Text.StringBuilder
                    ' Loop through all the relations
                    For v = 1 To m_DataRelations.AllRelations.Count
                        ' If a table exists with the droped table add it
                        If (m_DataRelations(v).ParentTable.TableName = dragNodeDataTable.TableName) Then
                            ' Each stored relation whose parent is the dropped table adds one
                            ' INNER JOIN clause, with one equality per column pair. Example:
                            ' relation Orders.CustomerId to Customers.Id, with Orders already
                            ' placed, gives "INNER JOIN Customers ON Orders.CustomerId =
                            ' Customers.Id". Two relations to the same parent give two clauses.
                            sJoin.Append("INNER JOIN " & m_DataRelations(v).ParentTable.TableName & " ON ")
                            For i = 0 To m_DataRelations(v).ParentColumns.Count - 1
                                If i > 0 Then sJoin.Append(" AND ")
                                sJoin.Append(m_DataRelations(v).ChildTable.TableName & "." & _
                                             m_DataRelations(v).ChildColumns(i).ColumnName & " = " & _
                                             m_DataRelations(v).ParentTable.TableName & "." & _
                                             m_DataRelations(v).ParentColumns(i).ColumnName)
                            Next
                        End If
                    Next
                    ' When no relation links the table to those already placed, the user writes
                    ' the join in UserJoin. An empty result cancels the drop: the table is taken
                    ' back out of m_Tables, and the handler exits before any node, relation or
                    ' refresh work.
                    If sJoin.ToString = "" Then
                        Dim frmJoin As New UserJoin(dragNodeDataTable, m_Tables, dragNodeDataTable.TableName, "")
                        frmJoin.ShowDialog()
                        If Not frmJoin.GetJoin = "" Then
                            sJoin.Append(frmJoin.GetJoin)
                        Else
                            m_Tables.Remove(dragNodeDataTable)
                            Exit Sub
                        End If
                    End If
                    ' The two values fill colObjectName and colFk. CreateSQL appends colFk after
                    ' the FROM table, and the save handlers store it as JN.
                    Node = TreeList2.AppendNode(New Object() {dragNodeDataTable.TableName, sJoin.ToString}, -1)
                Else
                    Node = TreeList2.AppendNode(New Object() {dragNodeDataTable.TableName, Nothing}, -1)
                End If
                Node.Tag = dragNodeDataTable
                ' Each column becomes a child node. A column that is a child column of one of the
                ' table's parent relations is tagged with that relation, which gives it the
                ' related-table button. Exit For leaves only the inner loop, so when two relations
                ' share a column, the later relation's tag stays.
                For i = 0 To dragNodeDataTable.Columns.Count - 1
                    Dim subNode As DevExpress.XtraTreeList.Nodes.TreeListNode = TreeList2.AppendNode(New Object() {dragNodeDataTable.Columns(i).ColumnName, Nothing}, Node)
                    For v = 0 To dragNodeDataTable.ParentRelations.Count - 1
                        For count = 0 To dragNodeDataTable.ParentRelations(v).ChildColumns.Count - 1
                            If dragNodeDataTable.ParentRelations(v).ChildColumns(count).ColumnName = subNode("colObjectName") Then
                                subNode.Tag = dragNodeDataTable.ParentRelations(v)
                                Exit For
                            End If
                        Next
                    Next
                Next
                ' Parent tables of the dropped table go into m_relations, which keeps them drawn
                ' active in TreeList1. Their DataRelations go into m_DataRelations, which later
                ' drops use to write joins. A table is therefore joined automatically only when it
                ' is dropped after a table that references it.
                For v = 0 To dragNodeDataTable.ParentRelations.Count - 1
                    If Not m_relations.Exists(dragNodeDataTable.ParentRelations(v).ParentTable.TableName) Then
                        m_relations.Add(dragNodeDataTable.ParentRelations(v).ParentTable.TableName)
                    End If
                    If Not m_DataRelations.Exists(dragNodeDataTable.ParentRelations(v)) Then
                        m_DataRelations.Add(dragNodeDataTable.ParentRelations(v))
                    End If
                Next
            End If
            ' Clearing m_OnStartUp turns on the grey drawing in TreeList1. Invalidate repaints it
            ' with the new relation list, and the table and field combos are refilled from
            ' m_Tables.
            m_OnStartUp = False
            TreeList1.Invalidate()
            AddTables()
            AddFields()
        End If
    End Sub


    ''' <summary>
    ''' Side length in pixels of the square that GetRectangle returns.
    ''' </summary>
    Private m_size As Integer = 18
    Private Sub AddTables()
        riTables.Items.Clear()
        For v = 1 To m_Tables.Items.Count
            riTables.Items.Add(m_Tables(v).TableName)
        Next
    End Sub
    ''' <summary>
    ''' Refills riFields with every column of every placed table, written as "[Table].[Column]".
    ''' This is the same shape as colColumnName, and riFields_Leave splits it back into its table
    ''' part.
    ''' </summary>
    Private Sub AddFields()
        riFields.Items.Clear()
        For v = 1 To m_Tables.Items.Count
            For i = 0 To m_Tables(v).Columns.Count - 1
                riFields.Items.Add("[" & m_Tables(v).TableName & "].[" & m_Tables(v).Columns(i).ColumnName & "]")
            Next
        Next
    End Sub

#End Region

#Region ""
    ''' <summary>
    ''' Grid source with one row per selected column. Each row holds the bracketed full name, alias,
    ''' owning table, parameter text, aggregate name and sort direction, and CreateSQL and the save
    ''' handlers read it row by row.
    ''' </summary>
    Dim tbl As New DataTable
    Private Sub InitGrid()
        tbl.Columns.Add("colColumnName", GetType(String))
        tbl.Columns.Add("colAlias", GetType(String))
        tbl.Columns.Add("colTable", GetType(String))
        tbl.Columns.Add("colParameter", GetType(String))
        tbl.Columns.Add("colGroupBy", GetType(String))
        tbl.Columns.Add("colSort", GetType(String))
        GridControl1.DataSource = tbl
    End Sub

    ''' <summary>
    ''' Only colObjectName cells on nodes tagged with a DataRelation get the button editor. Table
    ''' nodes, which are tagged with a DataTable, and untagged column nodes keep the default editor.
    ''' </summary>
    Private Sub TreeList2_CustomNodeCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellEditEventArgs) Handles TreeList2.CustomNodeCellEdit
        If Not e.Column.FieldName = "colObjectName" Then
            Exit Sub
        End If
        If Not e.Node.Tag Is Nothing Then
            If e.Node.Tag.GetType Is GetType(System.Data.DataRelation) Then
                e.RepositoryItem = repository
            End If
        End If
    End Sub
    Private Sub Click_repo(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        ' The sender is the in-place editor, and its Parent is reached late-bound to find
        ' TreeList2's focused node. The relation's parent table is then added through CopyFromTl1,
        ' which takes the same steps as a drop.
        Dim tln As DevExpress.XtraTreeList.Nodes.TreeListNode = CType(sender.parent.focusednode, DevExpress.XtraTreeList.Nodes.TreeListNode)
        If tln.Tag.GetType Is GetType(System.Data.DataRelation) Then
            Dim relation As System.Data.DataRelation = CType(tln.Tag, System.Data.DataRelation)
            CopyFromTl1(relation.ParentTable.TableName)
        Else
            Exit Sub
        End If
    End Sub

    Dim editorButton As DevExpress.XtraEditors.Controls.EditorButton
    Dim repository As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit

    ''' <summary>
    ''' Keeps the source's Y and places a square of m_size at the right edge. Example: X 10 and
    ''' Width 100 give Right 110, so the result is X 92, width 18, height 18.
    ''' </summary>
    Private Function GetRectangle(ByVal source As Rectangle) As Rectangle
        ' Purpose: calculates the location of the 'Edit button' within a cell
        Dim rect As Rectangle = source
        rect.X = source.Right - m_size
        rect.Width = m_size
        rect.Height = m_size
        Return rect
    End Function
    ''' <summary>
    ''' Names of parent tables referenced by placed tables. TreeList1_CustomDrawNodeCell compares
    ''' node names with them to decide which tables stay drawn active.
    ''' </summary>
    Dim m_relations As New RelatedTables
    ''' <summary>
    ''' DataRelation objects gathered from placed tables. A new table whose name matches a
    ''' relation's parent gets its join from that relation.
    ''' </summary>
    Dim m_DataRelations As New RelatedRelations
    ''' <summary>
    ''' True until the first table is placed; while it is set, TreeList1 draws every node normally.
    ''' </summary>
    Dim m_OnStartUp As Boolean = True
    ''' <summary>
    ''' Rebuilds the grid after a check change. tbl is copied into m_dtClone and cleared, NodeRefact
    ''' refills it from all checked column nodes, Compare brings back certain old rows, and
    ''' CreateSQL refreshes the preview. Checking or unchecking a table node first copies its state
    ''' to each of its column nodes.
    ''' </summary>
    Private Sub TreeList2_AfterCheckNode(ByVal sender As Object, _
            ByVal e As DevExpress.XtraTreeList.NodeEventArgs) Handles TreeList2.AfterCheckNode
        ' Clone copies only the schema, so rows are imported one by one to let the snapshot
        ' survive the Clear below.
        m_dtClone = tbl.Clone
        For i = 0 To tbl.Rows.Count - 1
            m_dtClone.ImportRow(tbl.Rows(i))
        Next
        tbl.Clear()

        If e.Node.Checked = True Then
            For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In e.Node.Nodes
                c.Checked = True
            Next
        ElseIf e.Node.Checked = False Then
            For Each g As DevExpress.XtraTreeList.Nodes.TreeListNode In e.Node.Nodes
                g.Checked = False
            Next
        End If

        ' A fresh Fieldfactory per rebuild records which saved aliases are taken during this
        ' rebuild.
        Dim myfields As New query.Fieldfactory
        For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
            NodeRefact(n, myfields)
        Next
        Compare()
        CreateSQL()
        m_dtClone.Dispose()
    End Sub
#End Region

#Region "Private function to compare datatables or delete data"
    ''' <summary>
    ''' Only add the records to the datasource that are NOT in the old datatable
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Compare()
        Dim IsAHit As Boolean = False
        Dim IsNewColumnName As Boolean = True
        ' Each old row is checked against the rebuilt rows. If a new row has the same column and
        ' alias, the old row is not brought back. If new rows have the same column but only other
        ' aliases, the old row is imported next to them. If no new row has the column, the old row
        ' is not brought back. Example: old "[Orders].[Qty]" aliased Total, rebuilt with alias
        ' "[Qty]", ends with both rows in tbl.
        For Each aRead As DataRow In m_dtClone.Rows
            IsAHit = False
            IsNewColumnName = True
            For Each aRead2 As DataRow In tbl.Rows
                If aRead2("colColumnName") = aRead("colColumnName") And aRead2("colAlias") = aRead("colAlias") Then
                    IsAHit = True
                ElseIf aRead2("colColumnName") = aRead("colColumnName") Then
                    IsNewColumnName = False
                End If
            Next
            ' If it is not a hit import the rows that are not there.
            If Not IsAHit And Not IsNewColumnName Then
                tbl.ImportRow(aRead)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a grid row for each checked column node under one table node. Table-tagged nodes are
    ''' skipped, while untagged and relation-tagged children count as columns. The owning DataTable
    ''' comes from the parent node's Tag, and saved settings override the defaults through
    ''' GetParameters.
    ''' </summary>
    Private Sub NodeRefact(ByVal parnode As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal parFactory As query.Fieldfactory)
        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In parnode.Nodes
            Dim isColumnNode As Boolean = True
            If Not treeListNode.Tag Is Nothing Then
                If treeListNode.Tag.GetType Is GetType(System.Data.DataTable) Then
                    isColumnNode = False
                End If
            End If
            If treeListNode.Checked And isColumnNode Then
                Dim dt As DataTable = CType(treeListNode.ParentNode.Tag, DataTable)
                For count = 0 To dt.Columns.Count - 1
                    If dt.Columns(count).ColumnName = treeListNode("colObjectName") Then
                        Dim row As DataRow
                        row = tbl.NewRow
                        ' Example: table Orders and column Qty give colColumnName
                        ' "[Orders].[Qty]", colAlias "[Qty]" and colTable "Orders". Parameter,
                        ' group and sort stay DBNull unless a saved row supplies them.
                        row("colColumnName") = "[" & dt.TableName & "].[" & dt.Columns(count).ColumnName & "]"
                        row("colAlias") = "[" & dt.Columns(count).ColumnName & "]"
                        row("colTable") = dt.TableName
                        Dim strAlias As String = ""
                        GetParameters(dt.Columns(count).ColumnName, dt.TableName, row, parFactory, strAlias)
                        tbl.Rows.Add(row)
                        ' The alias taken from the saved settings is recorded, so a later lookup
                        ' for the same column picks a different saved row. When nothing was found,
                        ' the empty alias is recorded.
                        If Not parFactory.Exists(strAlias) Then
                            parFactory.Add(dt.Columns(count).ColumnName, strAlias, dt.TableName)
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps only rows that belong to other tables by filtering, copying, clearing and merging
    ''' back. CopyToDataTable raises InvalidOperationException when the filter matches no row, so at
    ''' least one row from another table must exist.
    ''' </summary>
    Private Sub DeleteRow(ByVal dt As DataTable)
        Dim mycopy As DataTable = tbl.Select("colTable <>'" & dt.TableName & "'").CopyToDataTable
        tbl.Clear()
        tbl.Merge(mycopy)
        mycopy.Dispose()
    End Sub
    ''' <summary>
    ''' The two data-update calls bracket the deletions so the grid refreshes once at the end.
    ''' </summary>
    Public Sub DeleteRows(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView)
        view.BeginDataUpdate()
        ' SelectAll makes this delete every row, not only the user's selection. All handles are
        ' collected before any row is deleted, and the last row goes first so that no handle still
        ' to come shifts.
        view.SelectAll()
        Dim selectedRows() As Integer = view.GetSelectedRows()
        For i = selectedRows.Length - 1 To 0 Step -1
            view.DeleteRow(selectedRows(i))
        Next
        view.EndDataUpdate()
    End Sub
#End Region

    Private m_Clicked As Boolean = False
    ''' <summary>
    ''' Once the first table is placed, each drawn cell starts grey. It turns normal for the Tables
    ''' root, for tables named in m_relations, and for all nodes when m_Tables is empty again. The
    ''' focused node's other columns, and cells with no node or column, are left untouched.
    ''' </summary>
    Private Sub TreeList1_CustomDrawNodeCell(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs) Handles TreeList1.CustomDrawNodeCell
        Dim isFocusedCell As Boolean = (e.Column Is Me.TreeList1.FocusedColumn) AndAlso (e.Node Is Me.TreeList1.FocusedNode)

        If (e.Node Is Me.TreeList1.FocusedNode AndAlso Not e.Column Is Me.TreeList1.FocusedColumn) OrElse e.Node Is Nothing OrElse e.Column Is Nothing Then
            ' Leave these cells as they are
        Else
            If Not m_OnStartUp Then
                ' Disable the table/views nodes
                e.Appearance.ForeColor = SystemColors.GrayText
                If e.Node("TABLE_NAME") = "Tables" Then
                    e.Appearance.ForeColor = SystemColors.WindowText
                End If
                ' Show the table with a relation
                For i = 1 To m_relations.AllRelations.Count
                    If (m_relations.Item(i) = e.Node("TABLE_NAME")) Then
                        e.Appearance.ForeColor = SystemColors.WindowText
                    End If
                Next
                ' Show all
                If m_Tables.Items.Count = 0 Then
                    e.Appearance.ForeColor = SystemColors.WindowText
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the table part of the chosen field into the focused grid row. Example:
    ''' "[Orders].[Qty]" splits at the dot into "[Orders]" and "[Qty]", and stripping the brackets
    ''' leaves "Orders" for colTable.
    ''' </summary>
    Private Sub riFields_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles riFields.Leave
        Dim editor As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        Dim value As Object = editor.SelectedItem

        Dim valueParts = Split(value.ToString, ".")
        Dim sfind As String = Replace(valueParts(0), "[", "")
        sfind = Replace(sfind, "]", "")

        Dim myrow As DataRow = GetCurrentRow(GridView1)
        myrow("colTable") = sfind
    End Sub
    ''' <summary>
    ''' Returns the data row of the first selected grid row. With no selection the array gets upper
    ''' bound -1, so Row(0) throws and the Catch returns Nothing. With several selected rows, the
    ''' rest are read but not returned.
    ''' </summary>
    Public Function GetCurrentRow(ByVal ParView As DevExpress.XtraGrid.Views.Grid.GridView) As DataRow
        Try
            Dim Row(ParView.SelectedRowsCount - 1) As DataRow
            For i = 0 To ParView.SelectedRowsCount - 1
                Row(i) = ParView.GetDataRow(ParView.GetSelectedRows()(i))
            Next
            Return Row(0)
        Catch
            Return Nothing
        End Try
    End Function
#Region "ValidateRow"

#End Region

    ''' <summary>
    ''' Opens UserJoin for the table node, prefilled with the editor's current join text. A
    ''' non-empty result is written to the editor and to the node's colFk, and the preview is
    ''' rebuilt; an empty result leaves the join as it was. Any exception, such as a node whose Tag
    ''' is not a DataTable, is swallowed.
    ''' </summary>
    Private Sub riJoin_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles riJoin.ButtonClick, riJoin.ButtonPressed
        Try
            Dim tln As DevExpress.XtraTreeList.Nodes.TreeListNode = CType(sender.parent.focusednode, DevExpress.XtraTreeList.Nodes.TreeListNode)
            Dim frmJoin As New UserJoin(tln.Tag, m_Tables, tln.Tag.TableName, sender.text)
            frmJoin.ShowDialog()
            If Not frmJoin.GetJoin = "" Then
                TreeList2.BeginUpdate()
                Dim TextEdit As DevExpress.XtraEditors.ButtonEdit = TryCast(sender, DevExpress.XtraEditors.ButtonEdit)
                TextEdit.EditValue = frmJoin.GetJoin
                TextEdit.Text = frmJoin.GetJoin
                tln("colFk") = frmJoin.GetJoin
                tln.Selected = True
                TreeList2.EndUpdate()
                CreateSQL()
            End If
        Catch
        End Try

    End Sub

#Region "Create SQL"

    ''' <summary>
    ''' This function creates the sql belonging to this datatable
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateSQL()
        ' sql_A gathers the select list, sql_G the GROUP BY list, sql_O the ORDER BY list and
        ' sql_W the WHERE conditions. sql_J, built later, holds FROM and the joins.
        Dim sql_A, sql_O, sql_W As StringBuilder
        ' Define the different declarations
        sql_A = New StringBuilder
        Dim sql_G As StringBuilder = New StringBuilder
        sql_O = New StringBuilder
        sql_W = New StringBuilder
        ' See if a group by is used.
        ' If so the other fields must be wrapped in a count function
        Dim Group As Boolean = False
        ' One row with an aggregate name switches the whole query into grouping mode, and plain
        ' columns then go to GROUP BY.
        For i = 0 To tbl.Rows.Count - 1
            If Not tbl.Rows(i)("colGroupBy").ToString = "" Then
                Group = True
                Exit For
            End If
        Next
        ' Loop through all the fields
        For v = 0 To tbl.Rows.Count - 1
            ' Get the parameters out of the column
            If sql_A.Length > 4 Then
                ' Length > 4 serves as the not-empty test for every builder here, and separators
                ' are written in front of the next item.
                sql_A.Append(", ")
            End If

            If Not tbl.Rows(v)("colParameter").ToString = "" Then
                Dim _parameters() As String

                ' Parameter text holds entries separated by "#", each written as
                ' "value;kind;format". The value fills the format's {0}. An entry without a format
                ' is skipped.
                If tbl.Rows(v)("colParameter").ToString.Contains("#") Then
                    _parameters = Split(tbl.Rows(v)("colParameter").ToString, "#")
                Else
                    ' ReDim Preserve on the unassigned array creates a one-element array, so text
                    ' without "#" is treated as a single entry.
                    ReDim Preserve _parameters(0)
                    _parameters(0) = tbl.Rows(v)("colParameter").ToString
                End If

                ' The column goes into SELECT once: through its Replace entry, or else through its
                ' first Where entry.
                Dim _listed As Boolean = tbl.Rows(v)("colParameter").ToString.Contains("Replace")
                For i = 0 To _parameters.Length - 1
                    Dim _param As String() = Split(_parameters(i), ";")
                    ' Entries with fewer than three parts add nothing to any clause.
                    If _param.Length > 2 Then
                        If _param(1) = "Where" Then
                            If sql_W.Length > 4 Then
                                sql_W.Append(" AND ")
                            End If
                            ' Example: "5;Where;[Orders].[Qty] > {0}" adds the condition
                            ' "[Orders].[Qty] > 5". String.Format throws on braces in the third
                            ' part other than {0}.
                            Dim sWhere As String = String.Format(_param(2), _param(0))
                            sql_W.Append(sWhere)
                            If _listed Then
                                ' Already in SELECT
                            ElseIf Group Then
                                ' Only append when no group by for the column is selected
                                ' And it is no "replace"
                                If Not tbl.Rows(v)("colGroupBy").ToString = "" Then
                                    ' In grouping mode, a Where column with an aggregate name is
                                    ' wrapped by GetFullName. Without one, it is listed plain and
                                    ' later added to GROUP BY by the remainder loop, because its
                                    ' text has no Replace.
                                    sql_A.Append(GetFullName(CStr(tbl.Rows(v)("colColumnName")), True, tbl.Rows(v)("colGroupBy").ToString) & " AS " & tbl.Rows(v)("colAlias"))
                                Else
                                    sql_A.Append(tbl.Rows(v)("colColumnName") & " AS " & tbl.Rows(v)("colAlias"))
                                End If
                            Else
                                sql_A.Append(tbl.Rows(v)("colColumnName") & " AS " & tbl.Rows(v)("colAlias"))
                            End If
                            ' Set after the first Where entry, so further Where entries of the
                            ' same row add only conditions.
                            _listed = True

                        Else
                            If _param(1) = "Replace" Then ' Let others replace a field
                                ' Example: "[Orders].[Name];Replace;UPPER({0})" gives
                                ' "UPPER([Orders].[Name])". Each Replace entry writes its own
                                ' select item under the row's alias.
                                Dim sReplace As String = String.Format(_param(2), _param(0))
                                If Group Then
                                    If Not tbl.Rows(v)("colGroupBy").ToString = "" Then
                                        sql_A.Append(GetFullName(sReplace, True, tbl.Rows(v)("colGroupBy").ToString) & " AS " & tbl.Rows(v)("colAlias"))
                                    Else
                                        ' In grouping mode, an unaggregated Replace column goes to
                                        ' GROUP BY here as its raw colColumnName, not as the
                                        ' replaced expression. The remainder loop below skips rows
                                        ' with Replace, so the column is not added twice.
                                        If sql_G.Length > 4 Then
                                            sql_G.Append(", ")
                                        End If
                                        sql_A.Append(sReplace & " AS " & tbl.Rows(v)("colAlias"))
                                        sql_G.Append(tbl.Rows(v)("colColumnName"))
                                    End If
                                Else
                                    sql_A.Append(sReplace & " AS " & tbl.Rows(v)("colAlias"))
                                End If


                            End If
                        End If

                    End If
                Next

            Else
                If Group Then
                    If Not tbl.Rows(v)("colGroupBy").ToString = "" Then
                        sql_A.Append(GetFullName(CStr(tbl.Rows(v)("colColumnName")), True, tbl.Rows(v)("colGroupBy").ToString) & " AS " & tbl.Rows(v)("colAlias"))
                    Else
                        sql_A.Append(tbl.Rows(v)("colColumnName") & " AS " & tbl.Rows(v)("colAlias"))
                    End If
                Else
                    sql_A.Append(tbl.Rows(v)("colColumnName") & " AS " & tbl.Rows(v)("colAlias"))
                End If

            End If
            ' Sorting uses the full column name, not the alias. Any value other than Ascending or
            ' Descending leaves the column out of ORDER BY.
            If tbl.Rows(v)("colSort").ToString = "Ascending" Then
                If sql_O.Length > 4 Then
                    sql_O.Append(", ")
                End If
                sql_O.Append(tbl.Rows(v)("colColumnName"))
            ElseIf tbl.Rows(v)("colSort").ToString = "Descending" Then
                If sql_O.Length > 4 Then
                    sql_O.Append(", ")
                End If
                sql_O.Append(tbl.Rows(v)("colColumnName") & " DESC ")
            End If
        Next

        ' Add the remaining items to the group by
        If Group Then
            ' Adds each unaggregated row whose parameter text has no Replace to GROUP BY; Replace
            ' rows were handled above.
            For v = 0 To tbl.Rows.Count - 1
                If tbl.Rows(v)("colGroupBy").ToString = "" And Not tbl.Rows(v)("colParameter").ToString.Contains("Replace") Then
                    If sql_G.Length > 4 Then
                        sql_G.Append(", ")
                    End If
                    sql_G.Append(tbl.Rows(v)("colColumnName"))
                End If
            Next
        End If

        ' Create a relation ship
        Dim sql_J As New StringBuilder
        ' Walks the top-level table nodes in display order. The first node supplies " FROM name",
        ' because sql_J is longer than four characters after it, and each node's colFk join
        ' follows. The first table's colFk is Nothing and is skipped, and DBNull is skipped too.
        For Each t As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
            If sql_J.Length < 4 Then
                sql_J.Append(" FROM " & t("colObjectName"))
            End If
            If Not t("colFk") = Nothing Then
                If Not t("colFk").Equals(DBNull.Value) Then
                    sql_J.Append(" " & t("colFk"))
                End If
            End If
        Next
        ' Create the SQL for preview
        If Group And sql_G.Length > 4 Then
            ' Example: rows [Orders].[Id] with Count and [Orders].[Customer] with no aggregate, on
            ' table Orders alone, give " SELECT COUNT([Orders].[Id]) AS [Id], [Orders].[Customer]
            ' AS [Customer] FROM Orders GROUP BY [Orders].[Customer]". GROUP BY appears only when
            ' grouping is on and sql_G is not empty.
            MemoEdit1.Text = " SELECT " & sql_A.ToString & sql_J.ToString & IIf(sql_W.Length > 4, _
                             " WHERE " & sql_W.ToString, "") & " GROUP BY " & sql_G.ToString & IIf(sql_O.Length > 4, _
                             " ORDER BY " & sql_O.ToString, "")
        Else
            MemoEdit1.Text = " SELECT " & sql_A.ToString & sql_J.ToString & IIf(sql_W.Length > 4, _
                             " WHERE " & sql_W.ToString, "") & IIf(sql_O.Length > 4, _
                             " ORDER BY " & sql_O.ToString, "")
        End If

    End Sub
#End Region

#Region "Private function to split Parameter into readable string"

    ''' <summary>
    ''' Turns stored parameter text into a readable form and reports its kind through Type. It
    ''' splits like CreateSQL but expects a numeric kind: 0 gives Where as "value = format", 1 gives
    ''' Replace as "format(value)", and the first such entry decides. Example: "10;0;Qty" returns
    ''' "10 = Qty", and "[Name];1;UPPER" returns "UPPER([Name])". Text with neither kind comes back
    ''' unchanged with kind Nothing.
    ''' </summary>
    Private Function Parameters(ByVal ParOriginalRow As String, ByRef Type As Enums.ParameterType) As String
        Dim rowParts() As String
        If ParOriginalRow.Contains("#") Then
            rowParts = Split(ParOriginalRow, "#")
        Else
            ReDim Preserve rowParts(0)
            rowParts(0) = ParOriginalRow
        End If

        For i = 0 To rowParts.Length - 1
            Dim _param As String() = Split(rowParts(i), ";")
            If _param.Length > 1 Then
                ' The kind part must be numeric text here. It is compared with an integer, and VB
                ' raises InvalidCastException for text such as "Where".
                If _param(1) = 0 Then
                    Type = Enums.ParameterType.Where
                    Return _param(0) & " = " & _param(2)
                ElseIf _param(1) = 1 Then
                    Type = Enums.ParameterType.Replace
                    Return _param(2) & "(" & _param(0) & ")"
                End If
            End If
        Next

        Type = Enums.ParameterType.[Nothing]
        Return ParOriginalRow
    End Function

#End Region

#Region "Function to append field for groups"

    ''' <summary>
    ''' Wraps a field in the aggregate named by parGroupBy when parIsGroupBy is True; False returns
    ''' the field untouched. An empty or unrecognized name keeps the template "{0}", so the field
    ''' comes back as it is. Example: ("[T].[Qty]", True, "SumDistinct") returns "SUM(DISTINCT
    ''' [T].[Qty])".
    ''' </summary>
    Public Function GetFullName(ByVal parField As String, ByVal parIsGroupBy As Boolean, Optional ByVal parGroupBy As String = "") As String
        If parIsGroupBy = False Then
            Return parField
        End If
        Dim str As String = "{0}"
        If Not parGroupBy = "" Then
            Select Case parGroupBy

                Case "Sum"
                    str = "SUM({0})"
                Case "Avg"
                    str = "AVG({0})"
                Case "Min"
                    str = "MIN({0})"
                Case "Max"
                    str = "MAX({0})"
                Case "Count"
                    str = "COUNT({0})"
                Case "SumDistinct"
                    str = "SUM(DISTINCT {0})"
                Case "AvgDistinct"
                    str = "AVG(DISTINCT {0})"
                Case "MinDistinct"
                    str = "MIN(DISTINCT {0})"
                Case "MaxDistinct"
                    str = "MAX(DISTINCT {0})"
                Case "CountDistinct"
                    str = "COUNT(DISTINCT {0})"
                Case "StDev"
                    str = "STDEV({0})"
                Case "StDevP"
                    str = "STDEVP({0})"
                Case "Var"
                    str = "VAR({0})"
                Case "VarP"
                    str = "VARP({0})"
            End Select
        End If
        Return String.Format(str, parField)
    End Function
#End Region

#Region "Validate row for gridview"
    ''' <summary>
    ''' Rejects any alias containing a space, even a bracketed one such as "[Order Id]", and marks
    ''' the alias column with the error. A valid row rebuilds the preview, which is how grid edits
    ''' reach the SQL.
    ''' </summary>
    Private Sub GridView1_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles GridView1.ValidateRow
        Dim view As DevExpress.XtraGrid.Views.Base.ColumnView = sender
        Dim column As DevExpress.XtraGrid.Columns.GridColumn = view.Columns("colAlias")
        Dim value As String = CStr(view.GetRowCellValue(e.RowHandle, column))
        If (InStr(value, " ") > 0) Then
            e.Valid = False
            view.SetColumnError(column, "Column name alias with space is not allowed")
        Else
            CreateSQL()
        End If
    End Sub

    ''' <summary>
    ''' NoAction suppresses the grid's default error message, so the column error set in ValidateRow
    ''' is what the user sees.
    ''' </summary>
    Private Sub GridView1_InvalidRowException(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.InvalidRowExceptionEventArgs) Handles GridView1.InvalidRowException
        ' Do not allow invalid values to be entered into a row
        e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction
    End Sub
#End Region

#Region "Delete a row"
    ''' <summary>
    ''' Delete a row from the table
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeList2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeList2.KeyDown
        Try
            ' The sender is late-bound to reach the focused node. With no focused node, the Tag
            ' access throws inside the inner Try, IsColumnNode stays True, and nothing is deleted.
            Dim tln As DevExpress.XtraTreeList.Nodes.TreeListNode = sender.focusednode
            ' If data table error
            Dim IsColumnNode As Boolean = True
            ' IsColumnNode ends up False when the Tag is a DataTable, so the delete branch runs
            ' only for such nodes. A column node, untagged or relation-tagged, leaves it True.
            Dim dt As DataTable
            Try
                dt = CType(tln.Tag, System.Data.DataTable)
                IsColumnNode = dt Is Nothing
            Catch
            End Try
            If e.KeyCode = Keys.Delete And Not IsColumnNode Then
                If MsgBox("Are you sure you want to delete this record?", vbYesNo, "Delete") = vbYes Then
                    ' The table node is unchecked, and in the branch below each of its column
                    ' nodes too. The NodeRefact rebuild therefore adds no rows for this table
                    ' while its node is still in the tree.
                    tln.Checked = False
                    Dim treeDt As DataTable = CType(tln.Tag, DataTable)
                    m_Tables.Remove(treeDt)

                    For v = 0 To treeDt.ParentRelations.Count - 1
                        Try
                            ' Each parent table name and relation this table brought in is removed
                            ' from the shared lists; failures are ignored.
                            If m_relations.Exists(treeDt.ParentRelations(v).ParentTable.TableName) Then
                                m_relations.Remove(treeDt.ParentRelations(v).ParentTable.TableName)
                            End If
                            If m_DataRelations.Exists(treeDt.ParentRelations(v)) Then
                                m_DataRelations.Remove(treeDt.ParentRelations(v))
                            End If
                        Catch
                            ' Relation is already deleted do nothing
                        End Try
                    Next
                    ' tbl is emptied and refilled only from the remaining checked column nodes and
                    ' saved settings. Unlike the check handler, no old rows are merged back.
                    tbl.Clear()
                    If tln.Checked = True Then
                        For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In tln.Nodes
                            c.Checked = True
                        Next
                    ElseIf tln.Checked = False Then
                        For Each g As DevExpress.XtraTreeList.Nodes.TreeListNode In tln.Nodes
                            g.Checked = False
                        Next
                    End If
                    Dim myfields As New query.Fieldfactory
                    For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
                        NodeRefact(n, myfields)
                    Next
                    ' The node is deleted after the rebuild, and then the SQL and TreeList1's
                    ' colours are refreshed from the reduced lists.
                    TreeList2.DeleteNode(tln)
                    CreateSQL()
                    TreeList1.Invalidate()
                End If
            End If
        Catch
            MsgBox("Cannot delete this node. Please try again or contact your system administrator")
        End Try
    End Sub
#End Region

#Region "Double click"


#End Region

#Region "Submit to database"


#End Region

#Region "Event handlers"
    ''' <summary>
    ''' Revision date: 10/04/2010
    ''' Purpose      : Return the sql created by the querydesigner
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property GetSql As String
        Get
            Try
                Return MemoEdit1.Text
            Catch
                Return ""
            End Try
        End Get
    End Property
#End Region

#Region "Read from xml"

    ''' <summary>
    ''' Reloads saved settings. Fresh table-info and column-info tables go into a new dataset, the
    ''' schema is read into TreeList1, and when parPath exists the XML fills both tables. Saved
    ''' tables are then placed in file order with their stored joins, and each saved column is
    ''' checked and added to the grid.
    ''' </summary>
    Public Sub ReadFromXml(ByVal parPath As String)
        m_dsInfo = New DataSet

        ' New table with information from the xml table
        m_tblparamInfo = New HelpersInfo.dtConnectionInfo
        m_tblTableInfo = New HelpersInfo.TableInfoTable
        m_tblColInfo = New HelpersInfo.ColumnInfoTable

        ' Add both tables to the dataset that reads the xml file.
        m_dsInfo.Tables.Add(m_tblTableInfo.GetTable)
        m_dsInfo.Tables.Add(m_tblColInfo.GetTable)
        ' The schema must be loaded before the file is replayed, because CopyFromTl2 looks tables
        ' up by name among TreeList1's nodes.
        GetDatabaseTables_SQL()

        ' When there is no xml file it will be created when ClickOK is pressed.
        If IO.File.Exists(parPath) Then
            m_dsInfo.ReadXml(parPath)

            ' Rows are replayed in file order, and CopyFromTl2 gives the first placed table no
            ' join. The base table therefore has to come first, which is the order the save
            ' handlers write.
            For v = 0 To m_tblTableInfo.GetTable.Rows.Count - 1
                CopyFromTl2(CStr(m_tblTableInfo.GetTable.Rows(v)("TBN")), _
                             CStr(m_tblTableInfo.GetTable.Rows(v)("JN")))
            Next
            ' Get the column info from dataset
            Dim myfields As New query.Fieldfactory
            For i = 0 To m_tblColInfo.GetTable.Rows.Count - 1
                ' Example: "[Orders].[Qty]" loses its brackets to become "Orders.Qty" and splits
                ' into Fld(0) "Orders" and Fld(1) "Qty".
                Dim strColumn As String = Replace(CStr(m_tblColInfo.GetTable.Rows(i)("CNN")), "[", "")
                strColumn = Replace(strColumn, "]", "")
                Dim Fld() As String = Split(strColumn, ".")
                SelectFields(Fld(1), Fld(0), myfields)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Places a table by name, taking the same steps as a drop. It searches the children of both
    ''' TreeList1 roots, adds the table with a relation-based or user-supplied join, builds its
    ''' column nodes and records its relations. Exceptions inside a match are swallowed, and
    ''' cancelling UserJoin ends the whole search.
    ''' </summary>
    Private Sub CopyFromTl1(ByVal parTableName As String)
        For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList1.Nodes
            For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In c.Nodes
                ' Only second-level nodes are searched; their Tag is the schema DataTable set by
                ' UpdateTableTree, and TableName is read late-bound.
                If n.Tag.tablename = parTableName Then
                    Try
                        Dim nodeTable As DataTable
                        nodeTable = CType(n.Tag, DataTable)
                        If Not m_Tables.Exists(nodeTable) Then
                            m_Tables.Add(nodeTable)
                            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
                            If TreeList2.AllNodesCount > 1 Then
                                ' Get connected table
                                Dim sJoin As New System.Text.StringBuilder
                                ' Loop through all the relations
                                For v = 1 To m_DataRelations.AllRelations.Count
                                    ' If a table exists with the droped table add it
                                    If (m_DataRelations(v).ParentTable.TableName = nodeTable.TableName) Then
                                        sJoin.Append("INNER JOIN " & m_DataRelations(v).ParentTable.TableName & " ON ")
                                        For i = 0 To m_DataRelations(v).ParentColumns.Count - 1
                                            If i > 0 Then sJoin.Append(" AND ")
                                            sJoin.Append(m_DataRelations(v).ChildTable.TableName & "." & _
                                                         m_DataRelations(v).ChildColumns(i).ColumnName & " = " & _
                                                         m_DataRelations(v).ParentTable.TableName & "." & _
                                                         m_DataRelations(v).ParentColumns(i).ColumnName)
                                        Next
                                    End If
                                Next
                                If sJoin.ToString = "" Then
                                    Dim frmJoin As New UserJoin(nodeTable, m_Tables, nodeTable.TableName, "")
                                    frmJoin.ShowDialog()
                                    If Not frmJoin.GetJoin = "" Then
                                        sJoin.Append(frmJoin.GetJoin)
                                    Else
                                        m_Tables.Remove(nodeTable)
                                        Exit Sub
                                    End If
                                End If
                                node = TreeList2.AppendNode(New Object() {nodeTable.TableName, sJoin.ToString}, -1)
                            Else
                                node = TreeList2.AppendNode(New Object() {nodeTable.TableName, Nothing}, -1)
                            End If
                            node.Tag = nodeTable
                            For i = 0 To nodeTable.Columns.Count - 1
                                Dim subNode As DevExpress.XtraTreeList.Nodes.TreeListNode = TreeList2.AppendNode(New Object() {nodeTable.Columns(i).ColumnName, Nothing}, node)
                                For v = 0 To nodeTable.ParentRelations.Count - 1
                                    For count = 0 To nodeTable.ParentRelations(v).ChildColumns.Count - 1
                                        If nodeTable.ParentRelations(v).ChildColumns(count).ColumnName = subNode("colObjectName") Then
                                            subNode.Tag = nodeTable.ParentRelations(v)
                                            Exit For
                                        End If
                                    Next
                                Next
                            Next
                            For v = 0 To nodeTable.ParentRelations.Count - 1
                                If Not m_relations.Exists(nodeTable.ParentRelations(v).ParentTable.TableName) Then
                                    m_relations.Add(nodeTable.ParentRelations(v).ParentTable.TableName)
                                End If
                                If Not m_DataRelations.Exists(nodeTable.ParentRelations(v)) Then
                                    m_DataRelations.Add(nodeTable.ParentRelations(v))
                                End If
                            Next
                        End If
                        m_OnStartUp = False
                        TreeList1.Invalidate()
                        AddTables()
                        AddFields()
                    Catch
                    End Try
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Places a saved table using the join text from the file, so neither the relation lists nor
    ''' UserJoin decide the join here. Relations are still recorded for later drops and for
    ''' TreeList1's colouring.
    ''' </summary>
    Private Sub CopyFromTl2(ByVal parTableName As String, Optional ByVal srel As String = "")
        ' Copy values from treelist1 to treelist2
        ' This function is used when reading from the xml file
        For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList1.Nodes
            For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In c.Nodes
                If n.Tag.tablename = parTableName Then
                    Try
                        Dim nodeTable As DataTable
                        nodeTable = CType(n.Tag, DataTable)
                        If Not m_Tables.Exists(nodeTable) Then
                            m_Tables.Add(nodeTable)
                            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode
                            If TreeList2.AllNodesCount > 1 Then
                                node = TreeList2.AppendNode(New Object() {nodeTable.TableName, srel}, -1)
                            Else
                                node = TreeList2.AppendNode(New Object() {nodeTable.TableName, Nothing}, -1)
                            End If
                            node.Tag = nodeTable
                            For i = 0 To nodeTable.Columns.Count - 1
                                Dim subNode As DevExpress.XtraTreeList.Nodes.TreeListNode = TreeList2.AppendNode(New Object() {nodeTable.Columns(i).ColumnName, Nothing}, node)
                                For v = 0 To nodeTable.ParentRelations.Count - 1
                                    For count = 0 To nodeTable.ParentRelations(v).ChildColumns.Count - 1
                                        If nodeTable.ParentRelations(v).ChildColumns(count).ColumnName = subNode("colObjectName") Then
                                            subNode.Tag = nodeTable.ParentRelations(v)
                                            Exit For
                                        End If
                                    Next
                                Next
                            Next
                            For v = 0 To nodeTable.ParentRelations.Count - 1
                                If Not m_relations.Exists(nodeTable.ParentRelations(v).ParentTable.TableName) Then
                                    m_relations.Add(nodeTable.ParentRelations(v).ParentTable.TableName)
                                End If
                                If Not m_DataRelations.Exists(nodeTable.ParentRelations(v)) Then
                                    m_DataRelations.Add(nodeTable.ParentRelations(v))
                                End If
                            Next
                        End If
                        m_OnStartUp = False
                        TreeList1.Invalidate()
                        AddTables()
                        AddFields()
                    Catch
                    End Try
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks the column node that matches the saved table and column, adds its grid row with saved
    ''' settings through GetParameters, and rebuilds the preview. ReadFromXml passes the same
    ''' Fieldfactory for every saved column, so a column saved twice under different aliases gets
    ''' two rows. A name with no matching node adds nothing.
    ''' </summary>
    Private Sub SelectFields(ByVal parField As String, ByVal parTable As String, ByVal parFields As query.Fieldfactory)
        For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
            For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In c.Nodes
                If n("colObjectName") = parField And n.ParentNode("colObjectName") = parTable Then
                    n.Checked = True
                    If n.Checked Then
                        Dim dt As DataTable
                        dt = CType(n.ParentNode.Tag, DataTable)
                        For count = 0 To dt.Columns.Count - 1
                            If dt.Columns(count).ColumnName = n("colObjectName") And dt.TableName = parTable Then
                                Dim row As DataRow = tbl.NewRow()
                                row("colColumnName") = "[" & dt.TableName & "].[" & dt.Columns(count).ColumnName & "]"
                                row("colAlias") = "[" & dt.Columns(count).ColumnName & "]"
                                row("colTable") = dt.TableName
                                Dim strAlias As String = ""
                                GetParameters(parField, parTable, row, parFields, strAlias)
                                tbl.Rows.Add(row)
                                If Not parFields.Exists(strAlias) Then
                                    parFields.Add(parField, strAlias, parTable)
                                End If
                            End If
                        Next
                    End If

                End If
            Next
        Next
        ' CreateSQL runs once per call, so restoring N saved columns rebuilds the preview N times.
        CreateSQL()
    End Sub
    ''' <summary>
    ''' Looks up the saved settings for "[table].[field]" and copies alias, parameter, group and
    ''' sort into parRow. The first saved row whose alias the factory has not yet seen wins, so a
    ''' column saved twice under different aliases restores as two rows. Without a match, parRow and
    ''' parAlias keep their values.
    ''' </summary>
    Private Sub GetParameters(ByVal parField As String, ByVal parTable As String, ByRef parRow As DataRow, ByVal parFields As query.Fieldfactory, ByRef parAlias As String)
        For count = 0 To m_tblColInfo.dtColumnInfo.Rows.Count - 1
            If (m_tblColInfo.dtColumnInfo.Rows(count)("CNN") = "[" & parTable & "].[" & parField & "]") Then
                If Not parFields.Exists(m_tblColInfo.dtColumnInfo.Rows(count)("ALI").ToString) Then
                    parAlias = m_tblColInfo.dtColumnInfo.Rows(count)("ALI").ToString
                    parRow("colAlias") = m_tblColInfo.dtColumnInfo.Rows(count)("ALI").ToString

                    parRow("colParameter") = m_tblColInfo.dtColumnInfo.Rows(count)("PRM").ToString

                    parRow("colGroupBy") = m_tblColInfo.dtColumnInfo.Rows(count)("GRP").ToString
                    parRow("colSort") = m_tblColInfo.dtColumnInfo.Rows(count)("SRT").ToString
                    Exit For
                End If
            End If
        Next
    End Sub

#End Region

#Region "Ok button"
    ''' <summary>
    ''' Closes without saving, and HasClickedOk False tells the caller nothing was accepted.
    ''' </summary>
    Private Sub CmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        HasClickedOk = False
        Me.Close()
    End Sub
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Get the dataset and write the results
        m_dsInfo = New HelpersInfo.HelpersInfoDataset().GetDataset
        If IO.File.Exists(m_SettingsPath) Then ' Get values already stored in xml
            Dim dsTemp As New DataSet
            dsTemp.ReadXml(m_SettingsPath)
            HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("SQL1"), m_dsInfo.Tables("SQL1"))
            HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("BFLT"), m_dsInfo.Tables("BFLT"))
        End If
        ' Writes one TN row per top-level table node in display order, and ReadFromXml replays
        ' them in that same order.
        For Each myt As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
            Dim drCol As DataRow = m_dsInfo.Tables("TN").NewRow
            drCol("TBN") = myt("colObjectName").ToString
            ' If first object the join must be null so it will be the highest
            If myt("colFk") Is Nothing Then
                drCol("JN") = ""
            Else
                drCol("JN") = myt("colFk").ToString
            End If
            m_dsInfo.Tables("TN").Rows.Add(drCol)
        Next
        For myI = 0 To tbl.Rows.Count - 1
            Dim drCol As DataRow = m_dsInfo.Tables("CN").NewRow
            drCol("CNN") = tbl.Rows(myI)("colColumnName")
            drCol("ALI") = tbl.Rows(myI)("colAlias")
            drCol("TBN") = tbl.Rows(myI)("colTable")
            ' DBNull parameter, group and sort values are stored as empty strings. IIf evaluates
            ' both arguments, which is harmless here because neither has side effects.
            drCol("PRM") = IIf(tbl.Rows(myI)("colParameter").Equals(DBNull.Value), "", tbl.Rows(myI)("colParameter"))
            drCol("GRP") = IIf(tbl.Rows(myI)("colGroupBy").Equals(DBNull.Value), "", tbl.Rows(myI)("colGroupBy"))
            drCol("SRT") = IIf(tbl.Rows(myI)("colSort").Equals(DBNull.Value), "", tbl.Rows(myI)("colSort"))
            m_dsInfo.Tables("CN").Rows.Add(drCol)
        Next
        ' The whole file at m_SettingsPath is overwritten. HasClickedOk and DialogResult then tell
        ' the caller the query was accepted.
        m_dsInfo.WriteXml(m_SettingsPath)
        HasClickedOk = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#End Region

#Region "Preview results"
    ''' <summary>
    ''' Runs the preview SQL in the ExecuteSql dialog with the raw connection string, not the
    ''' provider-prefixed one. An empty preview does nothing.
    ''' </summary>
    Private Sub CmdExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExecute.Click
        If Not MemoEdit1.Text = "" Then
            Dim report As ExecuteSql = New ExecuteSql(m_connectionstring, MemoEdit1.Text)
            report.ShowDialog()
        End If
    End Sub
#End Region

#Region "Edit the parameters"
    Private Sub riParameters_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles riParameters.ButtonClick
        Dim edit As DevExpress.XtraEditors.ButtonEdit = CType(sender, DevExpress.XtraEditors.ButtonEdit)

        Dim MyView = GridView1

        If MyView Is Nothing Then
            Exit Sub
        End If

        ' The row comes from the grid's focused row, not from the editor. Its column name is
        ' passed to ParameterEdit along with the current parameter text.
        Dim Row As DataRow = MyView.GetDataRow(MyView.FocusedRowHandle)

        If Row Is Nothing Then
            Exit Sub
        End If

        Dim Parameters As String = ""
        Try
            Parameters = edit.Text
            Dim frmParameters = New ParameterEdit(CType(Row("colColumnName"), String), Parameters)
            frmParameters.ShowDialog()
            ' The edited text goes back into the in-place editor, and the preview is rebuilt when
            ' GridView1_ValidateRow accepts the row. Errors from the dialog are shown in a message
            ' box.
            edit.Text = frmParameters.Get_Parameterstring
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region

#Region "Get the result data"
    Public ReadOnly Property Get_ResultData As DataTable
        Get
            Dim datatable As New DataTable("Query")
            Try
                Using adaptor As New OleDbDataAdapter(MemoEdit1.Text, m_OLEConn)
                    ' Fill with start record 0 and a maximum of 5000 returns at most the first
                    ' 5000 rows. Each Get runs the query again into a new table named Query. On
                    ' failure a message is shown and the empty table is returned.
                    adaptor.Fill(0, 5000, datatable)
                End Using
            Catch ex As Exception

                MsgBox("Cannot proceed the test. Please check your query and try again." & vbNewLine & ex.Message)
            End Try
            Return datatable
        End Get

    End Property

#End Region

#Region "Load and generate a unique name for new queries"
    ''' <summary>
    ''' Check if the form is disabled. If so disable the savie as function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub QueryDesigner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Save As is disabled unless the constructor received parIsFullVersion True; the
        ' parameterless constructor leaves m_FullVersion False.
        If Not m_FullVersion Then
            CmdSaveAs.Enabled = False
        End If
    End Sub
    Public ReadOnly Property Get_QueryName As String
        Get
            ' Holds the name given at construction or by a successful Save As. A rejected Save As
            ' name resets it to an empty string.
            Return m_QueryName
        End Get
    End Property
    ''' <summary>
    ''' Save as function used to re-use the query
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSaveAs.Click
        ' Ask for a name
        m_QueryName = InputBox("Geef een duidelijke unieke naam voor de query (zonder SPATIES) ", "Nieuwe query", "Default")

        ' validate
        If Not m_QueryName = Nothing Then
            ' InputBox returns an empty string on cancel, and VB compares a string with Nothing as
            ' it would with an empty string, so both checks reject a cancel. The prompt's default
            ' text "Default" is also rejected, and each rejection leaves m_QueryName empty.
            If Not m_QueryName = "" And Not m_QueryName = "Default" Then
                ' Get the location from v2.1 if exists.
                Dim iniloc As New REINVENT.Connect.V4.iniDataPath
                ' The base folder comes from iniDataPath, and the AppData folder is used when that
                ' returns an empty string. The name is appended directly, so a base folder read
                ' from the ini must end with a path separator.
                m_FilePath = iniloc.ReadValue
                If m_FilePath = "" Then
                    m_FilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent\"
                End If
                ' An existing folder with that name counts as taken, so the name is cleared and an
                ' error message is shown.
                If Not IO.Directory.Exists(m_FilePath & m_QueryName) Then
                    'Create the input subfolder
                    IO.Directory.CreateDirectory(m_FilePath & m_QueryName)

                    'Update the connection settings
                    Dim writeIni As New REINVENT.Connect.V4.iniConnString
                    writeIni.WriteValue(m_connectionstring, m_FilePath & m_QueryName)

                    'Update the file path.
                    m_FilePath = m_FilePath & m_QueryName & "\Data.xml"

                    ' Builds the dataset as CmdOk_Click does, still seeding SQL1 and BFLT from
                    ' m_SettingsPath, but writes the result to the new folder's Data.xml.
                    ' m_SettingsPath is left unchanged, so later Save and OK clicks still write
                    ' the original file.
                    m_dsInfo = New HelpersInfo.HelpersInfoDataset().GetDataset

                    If IO.File.Exists(m_SettingsPath) Then ' Get values already stored in xml
                        Dim dsTemp As New DataSet
                        dsTemp.ReadXml(m_SettingsPath)
                        HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("SQL1"), m_dsInfo.Tables("SQL1"))
                        HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("BFLT"), m_dsInfo.Tables("BFLT"))
                    End If
                    ' Save it to the xml file
                    For Each myt As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
                        Dim drCol As DataRow = m_dsInfo.Tables("TN").NewRow
                        drCol("TBN") = myt("colObjectName").ToString
                        ' If first object the join must be null so it will be the highest
                        If myt("colFk") Is Nothing Then
                            drCol("JN") = ""
                        Else
                            drCol("JN") = myt("colFk").ToString
                        End If
                        m_dsInfo.Tables("TN").Rows.Add(drCol)
                    Next
                    For myI = 0 To tbl.Rows.Count - 1
                        Dim drCol As DataRow = m_dsInfo.Tables("CN").NewRow
                        drCol("CNN") = tbl.Rows(myI)("colColumnName")
                        drCol("ALI") = tbl.Rows(myI)("colAlias")
                        drCol("TBN") = tbl.Rows(myI)("colTable")
                        drCol("PRM") = IIf(tbl.Rows(myI)("colParameter").Equals(DBNull.Value), "", tbl.Rows(myI)("colParameter"))
                        drCol("GRP") = IIf(tbl.Rows(myI)("colGroupBy").Equals(DBNull.Value), "", tbl.Rows(myI)("colGroupBy"))
                        drCol("SRT") = IIf(tbl.Rows(myI)("colSort").Equals(DBNull.Value), "", tbl.Rows(myI)("colSort"))
                        m_dsInfo.Tables("CN").Rows.Add(drCol)
                    Next
                    m_dsInfo.WriteXml(m_FilePath)

                Else
                    m_QueryName = ""
                    ' Deze naam is al in gebruik maak een nieuwe naam
                    MsgBox("Deze naam is al in gebruik. Sla de query op onder een andere naam.", MsgBoxStyle.Critical, "Fout tijdens opslaan")
                End If
            Else
                m_QueryName = ""
            End If
        Else
            m_QueryName = ""
        End If
    End Sub
#End Region

#Region "Normal save"
    ''' <summary>
    ''' Writes the same file as CmdOk_Click, built the same way, but leaves the form open and
    ''' HasClickedOk unchanged.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Get the dataset and write the results
        m_dsInfo = New HelpersInfo.HelpersInfoDataset().GetDataset
        If IO.File.Exists(m_SettingsPath) Then ' Get values already stored in xml
            Dim dsTemp As New DataSet
            dsTemp.ReadXml(m_SettingsPath)
            HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("SQL1"), m_dsInfo.Tables("SQL1"))
            HelpersInfo.CopyData.GetImportedData(dsTemp.Tables("BFLT"), m_dsInfo.Tables("BFLT"))
        End If
        For Each myt As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
            Dim drCol As DataRow = m_dsInfo.Tables("TN").NewRow
            drCol("TBN") = myt("colObjectName").ToString
            ' If first object the join must be null so it will be the highest
            If myt("colFk") Is Nothing Then
                drCol("JN") = ""
            Else
                drCol("JN") = myt("colFk").ToString
            End If
            m_dsInfo.Tables("TN").Rows.Add(drCol)
        Next
        For myI = 0 To tbl.Rows.Count - 1
            Dim drCol As DataRow = m_dsInfo.Tables("CN").NewRow
            drCol("CNN") = tbl.Rows(myI)("colColumnName")
            drCol("ALI") = tbl.Rows(myI)("colAlias")
            drCol("TBN") = tbl.Rows(myI)("colTable")
            drCol("PRM") = IIf(tbl.Rows(myI)("colParameter").Equals(DBNull.Value), "", tbl.Rows(myI)("colParameter"))
            drCol("GRP") = IIf(tbl.Rows(myI)("colGroupBy").Equals(DBNull.Value), "", tbl.Rows(myI)("colGroupBy"))
            drCol("SRT") = IIf(tbl.Rows(myI)("colSort").Equals(DBNull.Value), "", tbl.Rows(myI)("colSort"))
            m_dsInfo.Tables("CN").Rows.Add(drCol)
        Next
        m_dsInfo.WriteXml(m_SettingsPath)
    End Sub
#End Region

#Region "Clear all the data"
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Repeats until TreeList2 is empty. As in the Delete key handler, each table node is
        ' unchecked, its relations are dropped, tbl is rebuilt, the node is deleted and the SQL
        ' is rebuilt.
        While TreeList2.Nodes.Count <> 0

            ' Each pass runs the Delete-key steps on the top-level nodes without asking for
            ' confirmation, and the outer While repeats the pass until the tree is empty.
            For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
                n.Checked = False

                ' Top-level nodes carry their DataTable in Tag, set when the table was placed.
                Dim treeDt As DataTable = CType(n.Tag, DataTable)
                m_Tables.Remove(treeDt)

                For v = 0 To treeDt.ParentRelations.Count - 1
                    Try
                        If m_relations.Exists(treeDt.ParentRelations(v).ParentTable.TableName) Then
                            m_relations.Remove(treeDt.ParentRelations(v).ParentTable.TableName)
                        End If
                        If m_DataRelations.Exists(treeDt.ParentRelations(v)) Then
                            m_DataRelations.Remove(treeDt.ParentRelations(v))
                        End If
                    Catch
                        ' Relation is already deleted do nothing
                    End Try
                Next
                tbl.Clear()
                If n.Checked = True Then
                    For Each c As DevExpress.XtraTreeList.Nodes.TreeListNode In n.Nodes
                        c.Checked = True
                    Next
                ElseIf n.Checked = False Then
                    For Each g As DevExpress.XtraTreeList.Nodes.TreeListNode In n.Nodes
                        g.Checked = False
                    Next
                End If
                ' The rebuild still sees the node being removed, but its column nodes were just
                ' unchecked, so it adds no rows for them.
                Dim myfields As New query.Fieldfactory
                For Each n2 As DevExpress.XtraTreeList.Nodes.TreeListNode In TreeList2.Nodes
                    NodeRefact(n2, myfields)
                Next
                TreeList2.DeleteNode(n)
                CreateSQL()
                TreeList1.Invalidate()

            Next
        End While
    End Sub
#End Region
End Class
