' Dialog that lists stored queries and lets the user open or delete one. Each query is a subfolder
' of a data folder, and FillGrid loads one row per subfolder into m_table, which is the grid's
' data source. Opening uses the first selected row in two ways: its path gives the connection
' string and the data.xml file, and its name is passed to the query designer. The form closes
' before the designer is shown. Deleting removes that folder's files and the folder itself, then
' calls FillGrid again so the grid matches the disk.
Imports DevExpress
Imports System.IO
Imports REINVENT.Connect.V4
Public Class OpenQuery
    ''' <summary>
    ''' Holds the query name (folder name) and the full folder path; a new table replaces it on
    ''' every refill.
    ''' </summary>
    Private m_table As DataTable
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FillGrid()
    End Sub

    Private Sub FillGrid()
        ' On the first call m_table is Nothing, so Dispose throws and the empty Catch absorbs it;
        ' on later calls this disposes the previous table.
        Try
            m_table.Dispose()
        Catch
        End Try
        m_table = New DataTable
        m_table.Columns.Add("colName", GetType(String))
        m_table.Columns.Add("colPath", GetType(String))

        ' The table is bound before rows are added, so the rows added below show up in the grid.
        GridControl1.DataSource = m_table

        Dim folder As String = (New iniDataPath).ReadValue()
        ' An empty stored setting falls back to a Reinvent folder under the user's roaming
        ' application data.
        If folder = "" Then _
            folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent"

        ' Each immediate subfolder is one stored query. Files directly in the data folder are not
        ' listed, and a data folder that doesn't exist yet lists nothing.
        If Not Directory.Exists(folder) Then Exit Sub
        For Each ddir As String In Directory.GetDirectories(folder)
            Dim ddir_info As New DirectoryInfo(ddir)
            Dim Dr As DataRow = m_table.NewRow

            Dr("colName") = ddir_info.Name
            Dr("colPath") = ddir_info.FullName
            m_table.Rows.Add(Dr)
        Next

    End Sub

    Private Sub GridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.DoubleClick
        Try
            Dim dr As DataRow = GetCurrentRow()
            ' The folder path is both the key for the stored connection string and the place of
            ' data.xml.
            Dim ODesigner As New Alrorex.NET.Query.Designer.QueryDesigner(New iniConnString().ReadValue(dr("colPath")), dr("colPath") & "\data.xml", True, Version.IsFullVersion, dr("colName"))
            Me.Close()
            ODesigner.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Function GetCurrentRow() As DataRow
        ' With nothing selected, this is a zero-length array and the read of element 0 below
        ' throws IndexOutOfRangeException. Callers catch that and show it in a message box.
        Dim drwCurrent(GridView1.SelectedRowsCount - 1) As DataRow
        For Index As Integer = 0 To GridView1.SelectedRowsCount - 1
            drwCurrent(Index) = GridView1.GetDataRow(GridView1.GetSelectedRows(Index))

        Next
        ' Only the first entry of the selection is returned, even when several rows are selected.
        Return drwCurrent(0)

    End Function
    Private Sub CmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOpen.Click
        Try
            Dim dr As DataRow = GetCurrentRow()
            Dim ODesigner As New Alrorex.NET.Query.Designer.QueryDesigner(New iniConnString().ReadValue(dr("colPath")), dr("colPath") & "\data.xml", True, Version.IsFullVersion, dr("colName"))
            Me.Close()
            ODesigner.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    Private Sub help(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyClass.HelpButtonClicked
        MsgBox("Open a query :" & vbCrLf & _
               vbTab & "Double click on the row navigator -OR" & vbCrLf & _
               vbTab & "Single click on the row navigator and press the OK button" & vbCrLf & _
               "Delete a query :" & vbCrLf & _
               vbTab & "Single click on the row navigator and press the Delete key on your keyboard.", vbInformation, "Help")
    End Sub

    Private Sub GridControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridControl1.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                If MsgBox("Are you sure you want to delete this record?", MsgBoxStyle.YesNo, "Delete") = MsgBoxResult.Yes Then
                    Dim dr As DataRow = GetCurrentRow()
                    ' Only files directly inside the query folder are removed. If subfolders
                    ' remain, Directory.Delete without the recursive flag throws IOException, and
                    ' the Catch reports it.
                    For Each filePath As String In Directory.GetFiles(dr("colPath"))
                        File.Delete(filePath)
                    Next
                    Directory.Delete(dr("colPath"))
                    ' Rebuilds the list so the deleted query's row disappears.
                    FillGrid()
                End If
            End If
        Catch ex As Exception
            MsgBox("Delete the currunt record encountered the next error :" & vbCrLf & ex.Message)
        End Try
    End Sub
End Class
