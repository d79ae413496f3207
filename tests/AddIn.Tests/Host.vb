Imports Mono.Data.Sqlite
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Does Excel's part once for the whole run (Globals takes one add-in per process): first
''' ApplicationData (XDG_CONFIG_HOME under Mono, and HOME) and OLEDB_DATA_DIR go to a new temp folder
''' holding SnelstartVoorbeeld.db, then Excel starts and loads the add-in as its runtime does.
''' </summary>
Public Class Host
    Public Const CONN As String = "Initial Catalog=SnelstartVoorbeeld;Data Source=localhost"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Excel As Excel.Application
    Public ReadOnly Ribbon As RibbonBase

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("HOME", Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, ".config"))
        Environment.SetEnvironmentVariable("OLEDB_DATA_DIR", Folder)
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(Folder, "SnelstartVoorbeeld.db"))
            conn.Open()
            Using command As New SqliteCommand(File.ReadAllText("SnelstartVoorbeeld.sql"), conn)
                command.ExecuteNonQuery()
            End Using
        End Using

        Excel = New Excel.Application
        Dim addIn As New REINVENT.AddIn.V2.ThisAddIn
        addIn.Start(New Microsoft.Office.Tools.Excel.ApplicationFactory, Excel)
        Ribbon = addIn.CreateRibbonObjects()(0)
        Ribbon.PerformLoad()
    End Sub

    ''' <summary>ApplicationData\Reinvent.</summary>
    Public ReadOnly Property Reinvent As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Reinvent")
        End Get
    End Property

    Public ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return CType(Excel.ActiveSheet, Excel.Worksheet)
        End Get
    End Property

    Public Function Group(ByVal label As String) As RibbonGroup
        Return Ribbon.Tabs.SelectMany(Function(t) t.Groups).Single(Function(g) g.Label = label)
    End Function

    Public Function Button(ByVal label As String) As RibbonButton
        Return Ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items).OfType(Of RibbonButton).Single(Function(b) b.Label = label)
    End Function
End Class

<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of Host)
End Class

''' <summary>One modal dialog to answer: the open form whose title or class name is Name.</summary>
Public Class Dialog
    Public ReadOnly Name As String
    Public ReadOnly Answer As Action(Of Form)

    Public Sub New(ByVal name As String, ByVal answer As Action(Of Form))
        Me.Name = name
        Me.Answer = answer
    End Sub

    ''' <summary>
    ''' Runs raise (a click) and answers the dialogs it opens, in order: a timer that runs in their
    ''' modal loops waits until the dialog is the last open form and posts the answer to it. A
    ''' failed answer, or 30 seconds without the next dialog, closes every open form, so that no
    ''' test hangs.
    ''' </summary>
    Public Shared Sub Answering(ByVal raise As Action, ParamArray ByVal dialogs() As Dialog)
        Dim pending As New Queue(Of Dialog)(dialogs)
        Dim failure As Exception = Nothing
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
                                       Dim last As Form = open.LastOrDefault
                                       If failure Is Nothing AndAlso pending.Count > 0 AndAlso last IsNot Nothing AndAlso
                                          (last.Text = pending.Peek.Name OrElse last.GetType.Name = pending.Peek.Name) Then
                                           Dim answer As Action(Of Form) = pending.Dequeue.Answer
                                           deadline = Date.Now.AddSeconds(30)
                                           last.BeginInvoke(New MethodInvoker(Sub()
                                                                                  Try
                                                                                      answer(last)
                                                                                  Catch ex As Exception
                                                                                      failure = ex
                                                                                  End Try
                                                                              End Sub))
                                       ElseIf failure IsNot Nothing OrElse Date.Now > deadline Then
                                           open.ForEach(Sub(f) f.Close())
                                       End If
                                   End Sub
            timer.Start()
            raise()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.Empty(pending.Select(Function(d) d.Name))
    End Sub

    ''' <summary>Clicks the form's control of that name, as the user does.</summary>
    Public Shared Sub Click(ByVal form As Form, ByVal controlName As String)
        CType(form.Controls.Find(controlName, True).Single, IButtonControl).PerformClick()
    End Sub
End Class
