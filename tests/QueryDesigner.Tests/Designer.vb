Imports Mono.Data.Sqlite

''' <summary>
''' Every test gets its own folder holding SnelstartVoorbeeld.db (from the shipped script), with
''' OLEDB_DATA_DIR and XDG_CONFIG_HOME (ApplicationData under Mono) pointed at it. Helpers call
''' the designer's private handlers as its controls do, and answer its modal dialogs.
''' </summary>
Public MustInherit Class DesignerTest
    Implements IDisposable

    Protected Const CONN As String = "Initial Catalog=SnelstartVoorbeeld;Data Source=localhost"
    Protected ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Protected ReadOnly DataFile As String = IO.Path.Combine(Folder, "Data.xml")
    Private ReadOnly m_Forms As New List(Of Form)

    Protected Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Reinvent"))
        Environment.SetEnvironmentVariable("OLEDB_DATA_DIR", Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        Execute(IO.File.ReadAllText("SnelstartVoorbeeld.sql"))
    End Sub

    ''' <summary>
    ''' Runs SQL on the test's database.
    ''' </summary>
    Protected Sub Execute(ByVal sql As String)
        Using conn As New SqliteConnection("Data Source=" & IO.Path.Combine(Folder, "SnelstartVoorbeeld.db"))
            conn.Open()
            Using command As New SqliteCommand(sql, conn)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Protected Function Open(Optional ByVal path As String = Nothing, Optional ByVal full As Boolean = True) As Alrorex.NET.Query.Designer.QueryDesigner
        Dim designer As New Alrorex.NET.Query.Designer.QueryDesigner(CONN, If(path, DataFile), False, full, "")
        m_Forms.Add(designer)
        designer.Show()
        Return designer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In m_Forms
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Calls a private member of the form, as its control would.
    ''' </summary>
    Protected Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function

    Protected Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Runs the action on the first open form whose type name or title is given, once it shows,
    ''' from a timer that runs inside its modal loop.
    ''' </summary>
    Protected Shared Sub Answer(ByVal name As String, ByVal action As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If (f.GetType.Name = name OrElse f.Text = name) AndAlso f.Visible Then
                                       t.Stop()
                                       t.Dispose()
                                       action(f)
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Protected Shared Sub ClickButton(ByVal f As Control, ByVal text As String)
        For Each c As Control In f.Controls
            If c.Text.Replace("&", "") = text AndAlso TypeOf c Is IButtonControl Then
                CType(c, IButtonControl).PerformClick()
                Return
            End If
            If c.HasChildren Then ClickButton(c, text)
        Next
    End Sub
End Class
