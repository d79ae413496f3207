''' <summary>
''' Lets the user write the join of a table that no known foreign key joins, or edit a table's
''' join: a join kind, a column of this table and a column of a table already in the query build
''' "kind table ON a = b" in the text, which Ok hands to GetJoin.
''' </summary>
Public Class UserJoin
    Private m_TableName As String = ""
    Private m_Join As String = ""

    Public Sub New(ByVal parTable As DataTable, ByVal parTables As query.Tables, ByVal parTableName As String, ByVal parJoin As String)
        InitializeComponent()
        m_TableName = parTableName
        MemoEdit1.Text = parJoin
        For Each j As query.IJoin In New query.JoinRepository().Joins
            cboJoin.Items.Add(j.Join)
        Next
        cboJoin.SelectedIndex = 0
        For Each c As DataColumn In parTable.Columns
            cboColumn.Items.Add("[" & parTableName & "].[" & c.ColumnName & "]")
        Next
        For v = 1 To parTables.Items.Count
            If parTables(v).TableName <> parTableName Then
                For Each c As DataColumn In parTables(v).Columns
                    cboOther.Items.Add("[" & parTables(v).TableName & "].[" & c.ColumnName & "]")
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' The join text after Ok; "" when the dialog was cancelled.
    ''' </summary>
    Public ReadOnly Property GetJoin As String
        Get
            Return m_Join
        End Get
    End Property

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdAdd.Click
        MemoEdit1.Text = cboJoin.Text & " " & m_TableName & " ON " & cboColumn.Text & " = " & cboOther.Text
    End Sub

    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        m_Join = MemoEdit1.Text.Trim
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdClose.Click
        m_Join = ""
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
