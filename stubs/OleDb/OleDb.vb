' Stand-in for System.Data.OleDb, which Mono runs through libgda (not on this machine). It is
' compiled into the query designer from source, so the designer's own OleDb names bind to it, and
' it hands every query on to SQLite through Mono.Data.Sqlite: the connection string's Initial
' Catalog names the file <catalog>.db in the folder that OLEDB_DATA_DIR names, and whatever server
' Data Source names is this machine.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

Public NotInheritable Class OleDbConnection
    Implements IDisposable

    Friend Sqlite As SqliteConnection

    Public Sub New()
    End Sub

    Public Sub New(ByVal connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    Public Property ConnectionString As String = ""

    ''' <summary>
    ''' A catalog with no database file fails as a server would, and creates nothing.
    ''' </summary>
    Public Sub Open()
        Dim builder As New Common.DbConnectionStringBuilder
        builder.ConnectionString = ConnectionString
        Dim catalog As String = If(builder.ContainsKey("Initial Catalog"), CStr(builder("Initial Catalog")), "")
        Dim file As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("OLEDB_DATA_DIR"), ""), catalog & ".db")
        If catalog = "" OrElse Not IO.File.Exists(file) Then
            Throw New InvalidOperationException("Cannot open database """ & catalog & """ requested by the login. The login failed.")
        End If
        Sqlite = New SqliteConnection("Data Source=" & file)
        Sqlite.Open()
    End Sub

    Public Sub Close()
        If Sqlite IsNot Nothing Then Sqlite.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Sqlite IsNot Nothing Then Sqlite.Dispose()
    End Sub

    ''' <summary>
    ''' Tables: TABLE_NAME and TABLE_TYPE (TABLE or VIEW). Foreign_Keys: FK_NAME, PK_TABLE_NAME,
    ''' PK_COLUMN_NAME, FK_TABLE_NAME, FK_COLUMN_NAME and ORDINAL, one row per column pair.
    ''' </summary>
    Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
        Dim result As New DataTable
        Using adapter As New SqliteDataAdapter("SELECT name AS TABLE_NAME, upper(type) AS TABLE_TYPE FROM sqlite_master " &
                                               "WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name", Sqlite)
            adapter.Fill(result)
        End Using
        If schema = OleDbSchemaGuid.Tables Then Return result
        Dim keys As New DataTable
        For Each column As String In {"FK_NAME", "PK_TABLE_NAME", "PK_COLUMN_NAME", "FK_TABLE_NAME", "FK_COLUMN_NAME"}
            keys.Columns.Add(column)
        Next
        keys.Columns.Add("ORDINAL", GetType(Long))
        For Each table As DataRow In result.Select("TABLE_TYPE = 'TABLE'")
            Dim name As String = table("TABLE_NAME").ToString
            Using command As New SqliteCommand("SELECT id, seq, ""table"", ""from"", ""to"" FROM pragma_foreign_key_list(@table)", Sqlite)
                command.Parameters.AddWithValue("@table", name)
                Using reader = command.ExecuteReader
                    While reader.Read
                        keys.Rows.Add("FK_" & name & "_" & reader.GetInt64(0), reader.GetString(2), reader.GetString(4), name, reader.GetString(3), reader.GetInt64(1) + 1)
                    End While
                End Using
            End Using
        Next
        Return keys
    End Function
End Class

Public NotInheritable Class OleDbSchemaGuid
    Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    Public Shared ReadOnly Foreign_Keys As New Guid("c8b522c4-5cf3-11ce-ade5-00aa0044773d")
End Class

Public NotInheritable Class OleDbDataAdapter
    Implements IDisposable

    Private m_Sql As String
    Private m_Connection As OleDbConnection
    Private m_Owned As Boolean

    Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
        m_Sql = selectCommandText
        m_Connection = selectConnection
    End Sub

    ''' <summary>
    ''' Opens its own connection on the string when it fills.
    ''' </summary>
    Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
        Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        m_Owned = True
    End Sub

    Public Function Fill(ByVal dataTable As DataTable) As Integer
        Return Fill(0, 0, dataTable)
    End Function

    ''' <summary>
    ''' Skips startRecord rows and adds at most maxRecords (0: all).
    ''' </summary>
    Public Function Fill(ByVal startRecord As Integer, ByVal maxRecords As Integer, ByVal dataTable As DataTable) As Integer
        If m_Owned Then m_Connection.Open()
        Try
            Using adapter As New SqliteDataAdapter(m_Sql, m_Connection.Sqlite)
                Return adapter.Fill(startRecord, maxRecords, dataTable)
            End Using
        Finally
            If m_Owned Then m_Connection.Close()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Owned Then m_Connection.Dispose()
    End Sub
End Class

End Namespace
