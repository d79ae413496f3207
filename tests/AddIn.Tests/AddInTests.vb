Imports Alrorex.NET.Query.Designer
Imports REINVENT.AddIn.V2

''' <summary>
''' The jobs of the ribbon, each as a user does it in Excel: a click on the add-in's button, the
''' dialogs answered as they open.
''' </summary>
<Collection("Host")>
Public Class AddInTests
    ''' <summary>
    ''' All tests here get the one Host that the xUnit collection named Host shares, so they all use
    ''' the same ribbon, sheet and Reinvent folder; each test writes the settings, stored queries
    ''' and cells it checks instead of counting on what an earlier test left.
    ''' </summary>
    Private ReadOnly m_Host As Host

    Public Sub New(ByVal host As Host)
        m_Host = host
        ' Made up front so that tests which write Settings.ini or stored queries into the folder
        ' find it; CreateDirectory does nothing when the folder is already there.
        Directory.CreateDirectory(host.Reinvent)
    End Sub

    ''' <summary>
    ''' The add-in's stored connection lives here as a [Database] section with a Connectionstring
    ''' key, the two lines the assertions below read back.
    ''' </summary>
    Private ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(m_Host.Reinvent, "Settings.ini")
        End Get
    End Property

    ''' <summary>
    ''' Returns a dialog handler that fills the connection-string box and presses OK; Find searches
    ''' the whole control tree, and Single fails the test when the form has no such box or more than
    ''' one.
    ''' </summary>
    Private Shared Function TypeInto(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.Find("txtConnectionString", True).Single.Text = text
                   Dialog.Click(f, "cmdOk")
               End Sub
    End Function

    ''' <summary>
    ''' For message boxes: setting DialogResult on a modal form closes it with that result, as a
    ''' press on the matching button would.
    ''' </summary>
    Private Shared Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    <Fact>
    Public Sub The_add_in_shows_its_tab_without_stored_queries()
        ' The ribbon has exactly one tab, and of its groups only these three, in this order, are
        ' visible.
        Assert.Equal("Reinvent Tools", m_Host.Ribbon.Tabs.Single.Label)
        Assert.Equal({"Database", "Query designer", "REINVENT"}, m_Host.Ribbon.Tabs.Single.Groups.Where(Function(g) g.Visible).Select(Function(g) g.Label))
        Assert.False(m_Host.Group("Stored query's").Visible)
    End Sub

    <Fact>
    Public Sub Connecting_without_a_stored_connection_saves_the_new_one()
        ' Deleting the file first makes the dialog start with an empty box, which the second click
        ' checks.
        File.Delete(SettingsFile)
        Dialog.Answering(Sub() m_Host.Button("Verbinding instellen").PerformClick(),
                         New Dialog("Data Link Properties", Sub(f) Dialog.Click(f, "cmdCancel")))
        ' A cancelled dialog must not create the settings file at all.
        Assert.False(File.Exists(SettingsFile))
        Dialog.Answering(Sub() m_Host.Button("Verbinding instellen").PerformClick(),
                         New Dialog("Data Link Properties", Sub(f)
                                                                Assert.Equal("", f.Controls.Find("txtConnectionString", True).Single.Text)
                                                                TypeInto(Host.CONN)(f)
                                                            End Sub))
        ' The file holds exactly these two lines, so the typed string is saved as it was typed.
        Assert.Equal({"[Database]", "Connectionstring=" & Host.CONN}, File.ReadAllLines(SettingsFile))
    End Sub

    <Fact>
    Public Sub Connecting_edits_the_stored_connection()
        File.WriteAllLines(SettingsFile, {"[Database]", "Connectionstring=Initial Catalog=Old"})
        Dialog.Answering(Sub() m_Host.Button("Verbinding instellen").PerformClick(),
                         New Dialog("Data Link Properties", Sub(f)
                                                                ' The stored string is shown unchanged in the box
                                                                ' before the user edits it.
                                                                Assert.Equal("Initial Catalog=Old", f.Controls.Find("txtConnectionString", True).Single.Text)
                                                                TypeInto(Host.CONN)(f)
                                                            End Sub))
        Assert.Equal({"[Database]", "Connectionstring=" & Host.CONN}, File.ReadAllLines(SettingsFile))
    End Sub

    <Fact>
    Public Sub Cancelling_the_edit_keeps_the_stored_connection()
        File.WriteAllLines(SettingsFile, {"[Database]", "Connectionstring=Initial Catalog=Old"})
        Dialog.Answering(Sub() m_Host.Button("Verbinding instellen").PerformClick(),
                         New Dialog("Data Link Properties", Sub(f) Dialog.Click(f, "cmdCancel")))
        ' After a cancel, the file still holds its old two lines.
        Assert.Equal({"[Database]", "Connectionstring=Initial Catalog=Old"}, File.ReadAllLines(SettingsFile))
    End Sub

    ''' <summary>A stored query of the table's columns: Settings.ini with the connection, and data.xml, in folder.</summary>
    Private Shared Sub StoreQuery(ByVal folder As String, ByVal table As String, ParamArray ByVal columns() As String)
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "Settings.ini"), {"[Database]", "Connectionstring=" & Host.CONN})
        ' One TN element for the table and one CN per column, e.g. column Naam of Klanten gives
        ' CNN "[Klanten].[Naam]", ALI "[Naam]" and empty PRM, GRP and SRT.
        File.WriteAllText(Path.Combine(folder, "data.xml"), "<NewDataSet><TN TID=""1"" TBN=""" & table & """ JN="""" />" &
            String.Concat(columns.Select(Function(c) String.Format("<CN CNN=""[{0}].[{1}]"" ALI=""[{1}]"" TBN=""{0}"" PRM="""" GRP="""" SRT="""" />", table, c))) &
            "</NewDataSet>")
    End Sub

    <Fact>
    Public Sub The_designers_result_goes_to_the_active_sheet()
        ' Stored straight into the Reinvent folder, which is what the Query designer button opens.
        StoreQuery(m_Host.Reinvent, "Klanten", "Naam", "Plaats")
        ' A value far from the result, at E5; the Null check below shows that the export empties
        ' the sheet before writing.
        m_Host.Sheet.Cells(5, 5).Value = "old"
        Dialog.Answering(Sub() m_Host.Button("Query designer").PerformClick(),
                         New Dialog("QueryDesigner", Sub(f) Dialog.Click(f, "CmdOk")),
                         New Dialog("Exporteren resultaat", Answer(DialogResult.Yes)))

        ' cells(r, c) counts from A1 with 1 as the first row and column.
        Dim cells = m_Host.Sheet.Cells
        Assert.Equal({"Naam", "Plaats"}, {cells(1, 1).Value, cells(1, 2).Value})
        Assert.Equal({"Bakkerij Jansen", "Utrecht"}, {cells(2, 1).Value, cells(2, 2).Value})
        ' Row 4 holds the third data row, below the header in row 1.
        Assert.Equal({"Smit & Zn", "Utrecht"}, {cells(4, 1).Value, cells(4, 2).Value})
        Assert.Null(cells(5, 5).Value)
        For Each header In {cells(1, 1), cells(1, 2)}
            ' Excel's color number for red 55, green 96, blue 145: 55 + 24576 + 9502720 = 9527351.
            Assert.Equal(55 + 96 * 256 + 145 * 65536, header.Interior.Color)
            Assert.Equal(&HFFFFFF, header.Font.Color)
            Assert.Equal("Bold", header.Font.FontStyle)
            Assert.Equal(10.0, header.Font.Size)
        Next
        ' AutoFit gives the longest text plus one; "Bakkerij Jansen" has 15 characters, longer
        ' than the header "Naam", so the width is 16.
        Assert.Equal(Len("Bakkerij Jansen") + 1, cells(1, 1).ColumnWidth)
    End Sub

    <Theory>
    <InlineData("No")>
    <InlineData("Close")>
    Public Sub Declining_the_export_leaves_the_sheet_alone(ByVal how As String)
        StoreQuery(m_Host.Reinvent, "Klanten", "Naam", "Plaats")
        ' Delete on the whole sheet drops every kept cell and column width, so values left by
        ' other tests can't reach the checks.
        m_Host.Sheet.Cells.Delete()
        m_Host.Sheet.Cells(1, 1).Value = "kept"
        ' "No" declines at the export prompt; "Close" leaves the designer before any prompt opens.
        If how = "No" Then
            Dialog.Answering(Sub() m_Host.Button("Query designer").PerformClick(),
                             New Dialog("QueryDesigner", Sub(f) Dialog.Click(f, "CmdOk")),
                             New Dialog("Exporteren resultaat", Answer(DialogResult.No)))
        Else
            Dialog.Answering(Sub() m_Host.Button("Query designer").PerformClick(),
                             New Dialog("QueryDesigner", Sub(f) Dialog.Click(f, "CmdClose")))
        End If
        Assert.Equal("kept", m_Host.Sheet.Cells(1, 1).Value)
        ' Row 2 would hold the first data row had anything been exported.
        Assert.Null(m_Host.Sheet.Cells(2, 1).Value)
    End Sub

    ''' <summary>
    ''' A new data path ([Environment] Datapath) for OpenQuery to list; the user's own connection
    ''' names no database, so that only a stored query's own connection can answer.
    ''' </summary>
    Private Function NewDataPath() As String
        ' A random name under the host's folder gives each call a fresh, empty data path.
        Dim folder As String = Path.Combine(m_Host.Folder, Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' Overwrites the whole settings file, so any earlier Datapath is gone.
        File.WriteAllLines(SettingsFile, {"[Database]", "Connectionstring=Initial Catalog=Missing", "[Environment]", "Datapath=" & folder})
        Return folder
    End Function

    Private Shared Function Grid(ByVal frm As Form) As DataGridView
        ' Single fails the test when the form has no control of this name or more than one.
        Return CType(frm.Controls.Find("GridControl1", True).Single, DataGridView)
    End Function

    Private Shared Function Listed(ByVal frm As Form) As IEnumerable(Of String)
        ' Each listed query as "name path", sorted so that the assertions don't depend on the
        ' grid's row order.
        Return CType(Grid(frm).DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("colName") & " " & r("colPath"))).OrderBy(Function(s) s)
    End Function

    Private Shared Sub SelectRow(ByVal frm As Form, ByVal name As String)
        ' Making the row's first cell current selects that row, as a click on it does; Single
        ' fails if no row or several rows carry the name.
        Grid(frm).CurrentCell = Grid(frm).Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(0).Value = name).Cells(0)
    End Sub

    ''' <summary>Calls the control's protected On... method, as a mouse or key does.</summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' Finds the nonpublic instance method taking exactly one parameter of e's runtime type,
        ' e.g. KeyEventArgs finds OnKeyDown(KeyEventArgs); with no match GetMethod returns Nothing
        ' and Invoke throws.
        target.GetType.GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(target, {e})
    End Sub

    Private Shared Function Rows(ByVal table As DataTable) As IEnumerable(Of String)
        ' Each row's fields joined by spaces, e.g. "Anna Utrecht".
        Return table.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray))
    End Function

    ' OpenQuery is opened directly: the edition hides its ribbon button.
    <Fact>
    Public Sub Open_query_lists_the_stored_queries_and_opens_the_chosen_one()
        Dim folder As String = NewDataPath()
        StoreQuery(Path.Combine(folder, "Klanten"), "Klanten", "Naam")
        StoreQuery(Path.Combine(folder, "Medewerkers"), "Medewerkers", "Naam", "Plaats")
        Dim result As DataTable = Nothing
        ' The list is checked before ShowDialog, so OpenQuery fills its grid when it is
        ' constructed.
        Using frm As New OpenQuery
            Assert.Equal({"Klanten " & Path.Combine(folder, "Klanten"), "Medewerkers " & Path.Combine(folder, "Medewerkers")}, Listed(frm))
            Dialog.Answering(Sub() frm.ShowDialog(),
                             New Dialog("OpenQuery", Sub(f)
                                                         SelectRow(f, "Medewerkers")
                                                         Dialog.Click(f, "CmdOpen")
                                                     End Sub),
                             New Dialog("QueryDesigner", Sub(f)
                                                             result = CType(f, QueryDesigner).Get_ResultData
                                                             Dialog.Click(f, "CmdClose")
                                                         End Sub))
        End Using
        ' Rows of the Medewerkers query with its two columns; the user's connection names a
        ' missing catalog, so they come from the query's own connection.
        Assert.Equal({"Anna Utrecht", "Bram Amsterdam"}, Rows(result))
        ' A data folder that doesn't exist yet lists nothing.
        Directory.Delete(NewDataPath())
        ' A new OpenQuery reads the settings again and finds a Datapath whose folder is gone.
        Using frm As New OpenQuery
            Assert.Empty(Listed(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Double_clicking_a_stored_query_in_the_users_folder_opens_it()
        ' Without an [Environment] Datapath, OpenQuery lists the Reinvent folder itself, cleared
        ' first of queries that other tests stored there.
        File.WriteAllLines(SettingsFile, {"[Database]", "Connectionstring=Initial Catalog=Missing"})
        For Each old As String In Directory.GetDirectories(m_Host.Reinvent)
            Directory.Delete(old, True)
        Next
        StoreQuery(Path.Combine(m_Host.Reinvent, "Klanten"), "Klanten", "Naam")
        Dim result As DataTable = Nothing
        Using frm As New OpenQuery
            Dialog.Answering(Sub() frm.ShowDialog(),
                             New Dialog("OpenQuery", Sub(f)
                                                         SelectRow(f, "Klanten")
                                                         ' A double-click on the selected row opens its
                                                         ' query, as CmdOpen does.
                                                         Raise(Grid(f), "OnDoubleClick", EventArgs.Empty)
                                                     End Sub),
                             New Dialog("QueryDesigner", Sub(f)
                                                             result = CType(f, QueryDesigner).Get_ResultData
                                                             Dialog.Click(f, "CmdClose")
                                                         End Sub))
        End Using
        ' The single Naam column of Klanten, three rows.
        Assert.Equal({"Bakkerij Jansen", "De Vries BV", "Smit & Zn"}, Rows(result))
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes)>
    <InlineData(DialogResult.No)>
    Public Sub Deleting_a_stored_query_removes_it_when_confirmed(ByVal confirm As DialogResult)
        Dim folder As String = NewDataPath()
        StoreQuery(Path.Combine(folder, "Klanten"), "Klanten", "Naam")
        StoreQuery(Path.Combine(folder, "Medewerkers"), "Medewerkers", "Naam")
        Using frm As New OpenQuery
            Dialog.Answering(Sub() frm.ShowDialog(),
                             New Dialog("OpenQuery", Sub(f)
                                                         SelectRow(f, "Klanten")
                                                         Raise(Grid(f), "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                                     End Sub),
                             New Dialog("Delete", Answer(confirm)),
                             New Dialog("OpenQuery", Sub(f) Dialog.Click(f, "cmdClose")))
            ' The query folder and its row survive only when the user answers No.
            Dim kept As Boolean = confirm = DialogResult.No
            Assert.Equal(kept, Directory.Exists(Path.Combine(folder, "Klanten")))
            ' After the deletion the grid no longer shows the row, and the other query stays
            ' listed.
            Assert.Equal(kept, Listed(frm).Contains("Klanten " & Path.Combine(folder, "Klanten")))
            Assert.Contains("Medewerkers " & Path.Combine(folder, "Medewerkers"), Listed(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Open_querys_help_button_explains_open_and_delete()
        ' Called only for the settings it writes; the returned folder isn't needed.
        NewDataPath()
        Dim help As String = Nothing
        Using frm As New OpenQuery
            Dialog.Answering(Sub() frm.ShowDialog(),
                             New Dialog("OpenQuery", Sub(f) Raise(f, "OnHelpButtonClicked", New ComponentModel.CancelEventArgs)),
                             New Dialog("Help", Sub(f)
                                                    ' Mono's message box keeps its text in this field.
                                                    help = CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                                    ' Setting DialogResult closes the message box.
                                                    f.DialogResult = DialogResult.OK
                                                End Sub),
                             New Dialog("OpenQuery", Sub(f) Dialog.Click(f, "cmdClose")))
        End Using
        Assert.Contains("Open a query", help)
        Assert.Contains("Delete a query", help)
    End Sub

    <Fact>
    Public Sub About_shows_the_add_ins_name_and_version()
        Dim shown As String = Nothing
        Dialog.Answering(Sub() m_Host.Button("About").PerformClick(),
                         New Dialog("AboutBox1", Sub(f)
                                                     ' Joins the Text of the form's top-level controls
                                                     ' only.
                                                     shown = String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                     Dialog.Click(f, "OKButton")
                                                 End Sub))
        Assert.Contains("REINVENT.AddIn.V2", shown)
        ' The version shown must be the one of the assembly that holds ThisAddIn.
        Assert.Contains("Version " & GetType(ThisAddIn).Assembly.GetName.Version.ToString, shown)
    End Sub
End Class
