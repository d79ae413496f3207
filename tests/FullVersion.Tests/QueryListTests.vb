Imports DevExpress.XtraGrid
Imports REINVENT.AddIn.V2.FullVesion

''' <summary>
''' Each test stores two queries in Data.xml under a new XDG_CONFIG_HOME (ApplicationData under
''' Mono), opens QueryList as its caller does and raises the grid's events as the user's actions do.
''' </summary>
Public Class QueryListTests
    ''' <summary>
    ''' Reflection needs these flags to reach the grid's protected On... methods and the private
    ''' msgbox_text field of Mono's message box.
    ''' </summary>
    Private Const HIDDEN As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Private ReadOnly m_Data As String

    Public Sub New()
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        IO.Directory.CreateDirectory(IO.Path.Combine(home, "Reinvent"))
        ' QueryList reads this per-user Data.xml. The delete tests compare its text before and
        ' after each answer.
        m_Data = IO.Path.Combine(home, "Reinvent", "Data.xml")
        Dim data As New dsQuery
        ' Values go in by position: id, name, connection string and SQL. Only the first two
        ' columns are expected in the grid.
        data.dtQuery.Rows.Add(1, "Klanten", "Data Source=1", "SELECT 1")
        data.dtQuery.Rows.Add(2, "Facturen", "Data Source=2", "SELECT 2")
        data.WriteXml(m_Data)
    End Sub

    Private Shared Function Grid(ByVal frm As Form) As GridControl
        Return CType(frm.Controls.Find("DtQueryGridControl", True).Single, GridControl)
    End Function

    Private Shared Function Shown(ByVal frm As Form) As String()
        ' Each row becomes "id name", for example "1 Klanten", so a whole grid can be compared as
        ' one array.
        Return Grid(frm).Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Format("{0} {1}", r.Cells(0).Value, r.Cells(1).Value)).ToArray
    End Function

    ''' <summary>Calls the grid's protected On... method, as the user's mouse or key does.</summary>
    Private Shared Sub Raise(ByVal frm As Form, ByVal name As String, ByVal e As EventArgs)
        Grid(frm).GetType.GetMethod(name, HIDDEN).Invoke(Grid(frm), {e})
    End Sub

    ''' <summary>Runs action; a timer in the modal loops it opens hands each new form of that type to the next answer (20 s at most).</summary>
    Private Shared Sub Answering(ByVal action As Action, ByVal typeName As String, ParamArray ByVal answers() As Action(Of Form))
        ' n counts the answers given so far. last holds the form just answered, so the same form,
        ' still open on the next tick, is not answered twice.
        Dim n As Integer = 0, last As Form = Nothing
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                ' The last visible open form is taken to be the one whose modal loop is running
                ' now.
                Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible)
                If n < answers.Length AndAlso f IsNot Nothing AndAlso f IsNot last AndAlso f.GetType.Name = typeName Then
                    last = f
                    n += 1
                    answers(n - 1)(f)
                ElseIf Date.Now > deadline Then
                    Application.OpenForms.Cast(Of Form).ToList.ForEach(Sub(x) x.Close())
                End If
            End Sub
            t.Start()
            action()
        End Using
        ' The check fails when fewer forms of the given type appeared than there were answers.
        Assert.Equal(answers.Length, n)
    End Sub

    ''' <summary>Presses Delete in the grid, answers the message boxes that open in turn and gives their texts.</summary>
    Private Shared Function Delete(ByVal frm As Form, ParamArray ByVal answers() As DialogResult) As String()
        Dim texts As New List(Of String)
        ' Mono's message box keeps its text in the field msgbox_text.
        Answering(Sub() Raise(frm, "OnKeyUp", New KeyEventArgs(Keys.Delete)), "MessageBoxForm", answers.Select(Function(a) New Action(Of Form)(Sub(f)
            ' Setting DialogResult on a form shown modally closes it, and that value becomes what
            ' the message box returns to the grid's handler.
            texts.Add(CStr(f.GetType.GetField("msgbox_text", HIDDEN).GetValue(f)))
            f.DialogResult = a
        End Sub)).ToArray)
        Return texts.ToArray
    End Function

    <Fact>
    Public Sub The_list_shows_each_stored_query_by_id_and_name()
        Using frm As New QueryList
            frm.Show()
            Assert.Equal({"Id", "QueryName"}, Grid(frm).Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal({"1 Klanten", "2 Facturen"}, Shown(frm))
        End Using
    End Sub

    <Fact>
    Public Sub A_double_click_hands_the_query_to_the_caller()
        Using frm As New QueryList
            Dim result As DialogResult
            Answering(Sub() result = frm.ShowDialog(), "QueryList", Sub(f)
                ' Row handle 1 is the second stored query, Facturen. That is why the caller is
                ' expected to get "Data Source=2" and "SELECT 2".
                CType(Grid(f).MainView, Views.Grid.GridView).FocusedRowHandle = 1
                Raise(f, "OnDoubleClick", EventArgs.Empty)
            End Sub)
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal("Data Source=2", frm.Get_Connstring)
            Assert.Equal("SELECT 2", frm.Get_Query)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_asks_first_and_removes_the_query_from_the_file_at_once()
        Using frm As New QueryList
            frm.Show()
            Dim before As String = IO.File.ReadAllText(m_Data)
            ' After Cancel, both the file text and the shown rows must be unchanged.
            Assert.Contains("wilt verwijderen", Delete(frm, DialogResult.Cancel).Single)
            Assert.Equal(before, IO.File.ReadAllText(m_Data))
            Assert.Equal({"1 Klanten", "2 Facturen"}, Shown(frm))
            ' OK deletes the focused row, which is the first one, Klanten. The file is expected to
            ' be rewritten at once, with no separate save step.
            Delete(frm, DialogResult.OK)
            Assert.Equal({"2 Facturen"}, Shown(frm))
            Assert.DoesNotContain("Klanten", IO.File.ReadAllText(m_Data))
            Assert.Contains("Facturen", IO.File.ReadAllText(m_Data))
        End Using
    End Sub

    <Fact>
    Public Sub Delete_in_an_empty_list_shows_the_error()
        ' An empty dsQuery leaves the grid without rows. Delete then expects two message boxes,
        ' the question and then the error, and the error text is the last one read.
        IO.File.WriteAllText(m_Data, "<dsQuery />")
        Using frm As New QueryList
            frm.Show()
            Assert.StartsWith("Het verwijderen van deze rij genereert de volgende fout:", Delete(frm, DialogResult.OK, DialogResult.OK).Last)
        End Using
    End Sub

    <Fact>
    Public Sub Close_closes_with_cancel()
        Using frm As New QueryList
            Dim result As DialogResult
            ' The Close button is found by name anywhere on the form. Pressing it is expected to
            ' end ShowDialog with Cancel.
            Answering(Sub() result = frm.ShowDialog(), "QueryList", Sub(f) CType(f.Controls.Find("CmdClose", True)(0), IButtonControl).PerformClick())
            Assert.Equal(DialogResult.Cancel, result)
        End Using
    End Sub
End Class
