Imports Alrorex.NET.Query.Designer
Imports DevExpress.XtraTreeList.Nodes

Public Class QueryDesignerTests
    Inherits DesignerTest

    ''' <summary>
    ''' This is the SQL expected right after Joined(): Klanten's three columns, each aliased to its
    ''' own name, FROM the first dropped table joined by the foreign key. It begins with a space.
    ''' </summary>
    Private Const KLANTEN_SQL As String = " SELECT [Klanten].[KlantId] AS [KlantId], [Klanten].[Naam] AS [Naam], [Klanten].[Plaats] AS [Plaats] FROM Facturen INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId"

    Private Shared Function Names(ByVal nodes As IEnumerable, ByVal field As String) As String()
        ' The value of each node in the given tree column is read as a string, so a tree level can
        ' be compared as one array.
        Return nodes.Cast(Of TreeListNode).Select(Function(n) CStr(n(field))).ToArray
    End Function

    Private Shared Function Added(ByVal d As QueryDesigner, ByVal table As String) As TreeListNode
        ' The result is Nothing when the table was not added, which lets a test check that a drop
        ' was refused.
        Return d.TreeList2.Nodes.Cast(Of TreeListNode).FirstOrDefault(Function(n) CStr(n("colObjectName")) = table)
    End Function

    ''' <summary>
    ''' Drags a table of the left tree into the query: mouse-down on its node, then the drop.
    ''' </summary>
    Private Shared Sub Drop(ByVal d As QueryDesigner, ByVal table As String)
        ' Nodes(0) is the "Tables" root, so only tables can be dragged this way, not views.
        Dim node = d.TreeList1.Nodes(0).Nodes.Cast(Of TreeListNode).First(Function(n) CStr(n("TABLE_NAME")) = table)
        ' The drop handler takes its node from m_DragNode, which mouse-down normally sets, so the
        ' field is set here in place of the mouse.
        GetType(QueryDesigner).GetField("m_DragNode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(d, node)
        ' Nothing is passed as the drag event arguments, so this works only as long as the handler
        ' does not read them.
        CallPrivate(d, "TreeList2_DragDrop", d.TreeList2, Nothing)
    End Sub

    Private Function Joined() As QueryDesigner
        ' Facturen is dropped first, so Klanten is added with a join to it. Checking Klanten
        ' checks its columns, which gives the three grid rows. DoEvents lets queued UI work finish
        ' before the asserts.
        Dim d = Open()
        Drop(d, "Facturen")
        Drop(d, "Klanten")
        d.TreeList2.SetNodeCheckedByUser(Added(d, "Klanten"), True)
        Application.DoEvents()
        Return d
    End Function

    <Fact>
    Public Sub Form1OpensTheDesignerOnItsDatabase()
        Using start As New Form1
            start.Show()
            start.Button1.PerformClick()
            Dim d = Application.OpenForms.OfType(Of QueryDesigner).Single
            ' The sample database has five tables under the Tables root.
            Assert.Equal(5, d.TreeList1.Nodes(0).Nodes.Count)
            d.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub TheLeftTreeListsTablesAndViews()
        Dim d = Open()
        Assert.Equal({"Tables", "Views"}, Names(d.TreeList1.Nodes, "TABLE_NAME"))
        Assert.Equal({"Artikelen", "Facturen", "Factuurregels", "Klanten", "Medewerkers"}, Names(d.TreeList1.Nodes(0).Nodes, "TABLE_NAME"))
        Assert.Equal({"Omzet"}, Names(d.TreeList1.Nodes(1).Nodes, "TABLE_NAME"))
        ' A database that can't be read leaves the two roots alone.
        Dim missing As New QueryDesigner("Initial Catalog=Missing", DataFile)
        Assert.Equal(0, missing.TreeList1.Nodes(0).Nodes.Count + missing.TreeList1.Nodes(1).Nodes.Count)
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "Missing.db")))
    End Sub

    <Fact>
    Public Sub ADroppedTableIsJoinedByItsForeignKey()
        Dim d = Open()
        Drop(d, "Facturen")
        Drop(d, "Klanten")
        Assert.Equal({"Facturen", "Klanten"}, Names(d.TreeList2.Nodes, "colObjectName"))
        ' The first table added has no join. Klanten gets its join from Facturen.KlantId.
        Assert.Null(Added(d, "Facturen")("colFk"))
        Assert.Equal("INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", Added(d, "Klanten")("colFk"))
        ' The columns are expected in the table's own order: FactuurId, KlantId, Datum.
        Assert.Equal({"FactuurId", "KlantId", "Datum"}, Names(Added(d, "Facturen").Nodes, "colObjectName"))
        ' A key of two columns joins on both.
        Execute("CREATE TABLE Orders (Jaar INTEGER, Nr INTEGER, PRIMARY KEY (Jaar, Nr));" &
                "CREATE TABLE Orderregels (Jaar INTEGER, Nr INTEGER, FOREIGN KEY (Jaar, Nr) REFERENCES Orders (Jaar, Nr))")
        ' The designer is opened again after Execute so that it reads the two new tables.
        Dim composite = Open()
        Drop(composite, "Orderregels")
        Drop(composite, "Orders")
        Assert.Equal("INNER JOIN Orders ON Orderregels.Jaar = Orders.Jaar AND Orderregels.Nr = Orders.Nr", Added(composite, "Orders")("colFk"))
    End Sub

    <Fact>
    Public Sub ATableWithoutKeyTakesTheJoinTheUserWrites()
        Dim d = Open()
        Drop(d, "Klanten")
        ' Medewerkers has no key linking it to Klanten, so the drop opens UserJoin. Answer must be
        ' set before Drop, because the dialog's modal loop blocks Drop until it closes. Closing
        ' without a join leaves the table out.
        Answer("UserJoin", Sub(f) ClickButton(f, "Close"))
        Drop(d, "Medewerkers")
        Assert.Null(Added(d, "Medewerkers"))
        Answer("UserJoin", Sub(f)
                               Dim join = CType(f, UserJoin)
                               ' Index 1 of cboJoin gives LEFT OUTER JOIN, as the assertion after
                               ' the drop shows.
                               join.cboJoin.SelectedIndex = 1
                               join.cboColumn.SelectedItem = "[Medewerkers].[Plaats]"
                               join.cboOther.SelectedItem = "[Klanten].[Plaats]"
                               ClickButton(f, "Add")
                               ClickButton(f, "Ok")
                           End Sub)
        Drop(d, "Medewerkers")
        Assert.Equal("LEFT OUTER JOIN Medewerkers ON [Medewerkers].[Plaats] = [Klanten].[Plaats]", Added(d, "Medewerkers")("colFk"))
    End Sub

    <Fact>
    Public Sub TheForeignKeyButtonAddsTheParentTable()
        Dim d = Open()
        Drop(d, "Facturen")
        ' Nodes(1) is the KlantId column. Its button in colObjectName is expected to add the table
        ' that this key refers to, Klanten, with the join written in.
        d.TreeList2.FocusedNode = Added(d, "Facturen").Nodes(1)
        d.TreeList2.FocusedColumn = d.colObjectName
        CType(d.TreeList2.ActiveEditor, DevExpress.XtraEditors.ButtonEdit).PerformClick(Nothing)
        Assert.Equal("INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", Added(d, "Klanten")("colFk"))
    End Sub

    <Fact>
    Public Sub TheJoinButtonEditsATablesJoin()
        Dim d = Joined()
        d.TreeList2.FocusedNode = Added(d, "Klanten")
        d.TreeList2.FocusedColumn = d.colFk
        Answer("UserJoin", Sub(f)
                               ' The memo text replaces the table's whole join. GetSql then uses
                               ' it in the FROM clause.
                               CType(f, UserJoin).MemoEdit1.Text = "RIGHT OUTER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId"
                               ClickButton(f, "Ok")
                           End Sub)
        CType(d.TreeList2.ActiveEditor, DevExpress.XtraEditors.ButtonEdit).PerformClick(Nothing)
        Assert.Equal("RIGHT OUTER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", Added(d, "Klanten")("colFk"))
        Assert.EndsWith("FROM Facturen RIGHT OUTER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", d.GetSql)
    End Sub

    <Fact>
    Public Sub CheckingATableOrAColumnAddsRowsAndWritesTheSql()
        Dim d = Joined()
        Assert.Equal(KLANTEN_SQL, d.GetSql)
        ' tbl is the grid's table, with one row for each checked column. Here that is the three
        ' Klanten columns.
        Assert.Equal(3, CType(Field(d, "tbl"), DataTable).Rows.Count)
        d.TreeList2.SetNodeCheckedByUser(Added(d, "Klanten"), False)
        ' Nodes(2) is Datum. Unchecking Klanten removes its columns, yet its join stays in FROM.
        d.TreeList2.SetNodeCheckedByUser(Added(d, "Facturen").Nodes(2), True)
        Assert.Equal(" SELECT [Facturen].[Datum] AS [Datum] FROM Facturen INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", d.GetSql)
    End Sub

    <Fact>
    Public Sub TheGridShapesTheSql()
        Dim d = Joined()
        Dim rows = CType(Field(d, "tbl"), DataTable).Rows
        ' An alias with a space is refused and leaves the SQL as it was.
        rows(1)("colAlias") = "[Klant naam]"
        Dim e As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(1, rows(1))
        CallPrivate(d, "GridView1_ValidateRow", d.GridView1, e)
        Assert.False(e.Valid)
        Assert.Equal(KLANTEN_SQL, d.GetSql)
        rows(1)("colAlias") = "[KlantNaam]"
        ' Count wraps KlantId in COUNT(...), and the columns left without an aggregate are
        ' expected in GROUP BY. Replace puts the column into the format at {0}. Sorts are listed
        ' in row order, and Descending adds " DESC ".
        rows(0)("colGroupBy") = "Count"
        rows(1)("colParameter") = "[Klanten].[Naam];Replace;UPPER({0})"
        rows(1)("colSort") = "Descending"
        rows(2)("colSort") = "Ascending"
        ' Two Where parameters are ANDed.
        rows(2)("colParameter") = "[Klanten].[Plaats];Where;{0} <> 'Delft'"
        rows(0)("colParameter") = "[Klanten].[KlantId];Where;{0} > 0"
        ' Validating one row rebuilds the SQL from all rows of tbl, so the earlier edits to rows 1
        ' and 2 show up too.
        CallPrivate(d, "GridView1_ValidateRow", d.GridView1, New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, rows(0)))
        Assert.Equal(" SELECT COUNT([Klanten].[KlantId]) AS [KlantId], UPPER([Klanten].[Naam]) AS [KlantNaam], [Klanten].[Plaats] AS [Plaats]" &
                     " FROM Facturen INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId" &
                     " WHERE [Klanten].[KlantId] > 0 AND [Klanten].[Plaats] <> 'Delft'" &
                     " GROUP BY [Klanten].[Naam], [Klanten].[Plaats] ORDER BY [Klanten].[Naam] DESC , [Klanten].[Plaats]", d.GetSql)
        Dim result = d.Get_ResultData
        ' Sorting by name descending gives these two names. COUNT comes back from SQLite as Int64,
        ' hence 2L.
        Assert.Equal({"DE VRIES BV", "BAKKERIJ JANSEN"}, result.AsEnumerable.Select(Function(r) CStr(r("KlantNaam"))).ToArray)
        Assert.Equal(2L, result.Rows(1)("KlantId"))
        ' A column with a Replace and two Where entries is listed once, and its aggregate adds
        ' nothing to GROUP BY. An entry without a format adds nothing.
        rows(2)("colParameter") = "[Klanten].[Plaats];Replace;LOWER({0})#[Klanten].[Plaats];Where;{0} <> 'Delft'#[Klanten].[Plaats];Where;{0} <> 'Amsterdam'#[Klanten].[Plaats];Where"
        rows(2)("colGroupBy") = "Max"
        rows(2)("colSort") = ""
        CallPrivate(d, "GridView1_ValidateRow", d.GridView1, New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(2, rows(2)))
        Assert.Equal(" SELECT COUNT([Klanten].[KlantId]) AS [KlantId], UPPER([Klanten].[Naam]) AS [KlantNaam], MAX(LOWER([Klanten].[Plaats])) AS [Plaats]" &
                     " FROM Facturen INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId" &
                     " WHERE [Klanten].[KlantId] > 0 AND [Klanten].[Plaats] <> 'Delft' AND [Klanten].[Plaats] <> 'Amsterdam'" &
                     " GROUP BY [Klanten].[Naam] ORDER BY [Klanten].[Naam] DESC ", d.GetSql)
        ' LOWER is applied inside MAX, so the place reads "utrecht". With Delft and Amsterdam
        ' excluded, one row is expected.
        Assert.Equal({"BAKKERIJ JANSEN 2 utrecht"}, d.Get_ResultData.AsEnumerable.Select(Function(r) r("KlantNaam") & " " & r("KlantId") & " " & r("Plaats")).ToArray)
    End Sub

    <Fact>
    Public Sub ParameterEditWritesTheParameterOfTheFocusedRow()
        Dim d = Joined()
        ' Row handle 2 is Plaats, and the editor shown on colParameter is expected to be a
        ' ButtonEdit.
        d.GridView1.FocusedRowHandle = 2
        d.GridView1.FocusedColumn = d.colParameter
        d.GridView1.ShowEditor()
        Assert.IsType(Of DevExpress.XtraEditors.ButtonEdit)(d.GridView1.ActiveEditor)
        Answer("ParameterEdit", Sub(f)
                                    ' m_dt is ParameterEdit's table. Its columns are column, kind
                                    ' and value, matching one entry of colParameter.
                                    CType(Field(f, "m_dt"), DataTable).Rows.Add("[Klanten].[Plaats]", "Where", "{0} = 'Utrecht'")
                                    ClickButton(f, "Ok")
                                End Sub)
        ' The button handler opens ParameterEdit modally, and the Answer set above fills it and
        ' presses Ok.
        CallPrivate(d, "riParameters_ButtonClick", d.GridView1.ActiveEditor, Nothing)
        ' CloseEditor commits the editor's value to the row before validation rebuilds the SQL.
        d.GridView1.CloseEditor()
        CallPrivate(d, "GridView1_ValidateRow", d.GridView1, New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(2, Nothing))
        Assert.EndsWith(" WHERE [Klanten].[Plaats] = 'Utrecht'", d.GetSql)
        Assert.Equal(2, d.Get_ResultData.Rows.Count)
        ' An entry without a value loads with an empty one.
        Using edit As New ParameterEdit("[Klanten].[Plaats]", "[Klanten].[Plaats];Where")
            edit.Show()
            ' An entry with only column and kind loads with "" as its value, not with a missing
            ' field.
            Assert.Equal("", CType(Field(edit, "m_dt"), DataTable).Rows(0)("colValue"))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteKeyAndNewRemoveTables()
        Dim d = Joined()
        d.TreeList2.FocusedNode = Added(d, "Klanten")
        ' "No" keeps the table. The next Delete is answered "Yes" and removes Klanten.
        Answer("MessageBoxForm", Sub(f) ClickButton(f, "No"))
        CallPrivate(d, "TreeList2_KeyDown", d.TreeList2, New KeyEventArgs(Keys.Delete))
        Assert.Equal(2, d.TreeList2.Nodes.Count)
        Answer("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        CallPrivate(d, "TreeList2_KeyDown", d.TreeList2, New KeyEventArgs(Keys.Delete))
        Assert.Equal({"Facturen"}, Names(d.TreeList2.Nodes, "colObjectName"))
        ' Removing Klanten also removes its three grid rows. The SQL keeps FROM Facturen with an
        ' empty select list.
        Assert.Equal(0, CType(Field(d, "tbl"), DataTable).Rows.Count)
        Assert.Equal(" SELECT  FROM Facturen", d.GetSql)
        Drop(d, "Klanten")
        ' CmdNew is expected to clear every table, leaving only " SELECT ".
        d.CmdNew.PerformClick()
        Assert.Equal(0, d.TreeList2.Nodes.Count)
        Assert.Equal(" SELECT ", d.GetSql)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheRowsOrTheDesignersMessage()
        Dim d = Joined()
        ' The value -1 stays only if the preview window never opened.
        Dim shown As Integer = -1
        Answer("ExecuteSql", Sub(f)
                                 ' Three rows are expected, the same count that Get_ResultData
                                 ' gives for this query.
                                 shown = CType(f, ExecuteSql).GridControl1.Rows.Count
                                 f.Close()
                             End Sub)
        d.CmdExecute.PerformClick()
        Assert.Equal(3, shown)
        d.MemoEdit1.Text = "SELECT Nope FROM Klanten"
        Dim message As String = ""
        Answer("MessageBoxForm", Sub(f)
                                     ' Mono's message box keeps its text in msgbox_text.
                                     message = CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                     ClickButton(f, "OK")
                                     ' The preview window still opens after the message. Answer
                                     ' stops at its first match, so a second Answer is set here to
                                     ' close that window.
                                     Answer("ExecuteSql", Sub(g) g.Close())
                                 End Sub)
        d.CmdExecute.PerformClick()
        Assert.Equal("Cannot proceed the test. Please check your query and try again.", message)
    End Sub

    <Fact>
    Public Sub OkWritesDataXmlAndTheDesignerRestoresIt()
        ' Data.xml starts with a row in SQL1. The check at the end expects saving to keep this
        ' table.
        Dim kept = New HelpersInfo.HelpersInfoDataset().GetDataset
        kept.Tables("SQL1").Rows.Add("SELECT 1", 1, 2, 3)
        kept.WriteXml(DataFile)
        Dim d = Joined()
        CType(Field(d, "tbl"), DataTable).Rows(1)("colAlias") = "[KlantNaam]"
        CType(Field(d, "tbl"), DataTable).Rows(2)("colSort") = "Ascending"
        ' Row handle 2 with a Nothing row is enough, since the SQL is rebuilt from tbl.
        CallPrivate(d, "GridView1_ValidateRow", d.GridView1, New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(2, Nothing))
        d.CmdOk.PerformClick()
        Assert.True(d.HasClickedOk)
        ' A second designer on the same DataFile is expected to restore the SQL, joins, checks and
        ' results.
        Dim again = Open()
        Assert.Equal(d.GetSql, again.GetSql)
        Assert.Contains("[KlantNaam]", again.GetSql)
        Assert.Equal("INNER JOIN Klanten ON Facturen.KlantId = Klanten.KlantId", Added(again, "Klanten")("colFk"))
        Assert.True(Added(again, "Klanten").Nodes(0).Checked)
        Assert.Equal(3, again.Get_ResultData.Rows.Count)
        Dim saved As New DataSet
        saved.ReadXml(DataFile)
        Assert.Equal("SELECT 1", saved.Tables("SQL1").Rows(0)("SQLT"))
    End Sub

    <Fact>
    Public Sub SaveAsMakesANamedQueryFolder()
        Dim d = Joined()
        Answer("Nieuwe query", Sub(f)
                                   ' The "Nieuwe query" dialog is expected to hold exactly one
                                   ' TextBox, for the name.
                                   f.Controls.OfType(Of TextBox).Single.Text = "Klanten"
                                   ClickButton(f, "OK")
                               End Sub)
        d.CmdSaveAs.PerformClick()
        Assert.Equal("Klanten", d.Get_QueryName)
        Dim query As String = IO.Path.Combine(Folder, "Reinvent", "Klanten")
        ' The query is saved in Reinvent\<name>, with that folder's own Settings.ini holding the
        ' connection string.
        Assert.Equal(CONN, New REINVENT.Connect.V4.iniConnString().ReadValue(query))
        Assert.True(IO.File.Exists(IO.Path.Combine(query, "Data.xml")))
        ' A name in use and the default name are refused.
        Answer("Nieuwe query", Sub(f)
                                   f.Controls.OfType(Of TextBox).Single.Text = "Klanten"
                                   ClickButton(f, "OK")
                                   ' A name already in use gives the "Fout tijdens opslaan"
                                   ' dialog. It opens from the first dialog's OK, so its Answer is
                                   ' set inside.
                                   Answer("Fout tijdens opslaan", Sub(g) ClickButton(g, "OK"))
                               End Sub)
        d.CmdSaveAs.PerformClick()
        ' OK without typing keeps the default name, which is refused. Get_QueryName is expected to
        ' be empty afterwards.
        Answer("Nieuwe query", Sub(f) ClickButton(f, "OK"))
        d.CmdSaveAs.PerformClick()
        Assert.Equal("", d.Get_QueryName)
        ' A designer opened with full False must have Save As disabled.
        Assert.False(Open(full:=False).CmdSaveAs.Enabled)
    End Sub

    <Fact>
    Public Sub TheConnectionGivesItsKeyValuePairs()
        Dim conn As New connectionstring.IConnection
        conn.Add(New Parameters.ParameterFactory With {.Key = "Initial Catalog", .Value = "SnelstartVoorbeeld"})
        ' The key is added twice, but only the first value is expected in the string.
        conn.Add(New Parameters.ParameterFactory With {.Key = "Initial Catalog", .Value = "Other"})
        conn.Add(New Parameters.ParameterFactory With {.Key = "Data Source", .Value = "localhost"})
        Dim c As New connectionstring.Connection(conn)
        ' Each pair is expected to end with a semicolon, the last one included.
        Assert.Equal("Initial Catalog=SnelstartVoorbeeld;Data Source=localhost;", c.GetConnectionstring)
        Using db = c.connection
            ' Opening the connection must succeed with this test's OLEDB_DATA_DIR.
            db.Open()
        End Using
    End Sub

    <Fact>
    Public Sub TheFieldFactoryGivesAFieldAndItsAlias()
        Dim fields As New query.Fieldfactory
        fields.Add("KlantId", "[Id]", "Klanten")
        ' Index 1 gives the first field added. With an alias, the field is written as "field AS
        ' alias".
        Assert.Equal("KlantId", fields.GetFieldByIndex(1))
        Assert.Equal("KlantId AS [Id]", fields.GetFieldCompleteByIndex(1))
        ' A field named as another field's alias is still added.
        fields.Add("Naam", "Plaats", "Klanten")
        fields.Add("Plaats", "[Plaats]", "Klanten")
        Assert.True(fields.Exists("[Plaats]"))
    End Sub
End Class
