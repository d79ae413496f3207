Imports System.Data.OleDb

Namespace schemax

''' <summary>
''' The database's schema: one empty DataTable per table and view, with its columns, and each
''' foreign key as a DataRelation from the parent table to the child table.
''' </summary>
Class OleDbSchema
    Inherits DataSet

    ''' <summary>
    ''' Reads the schema through OleDb. Nothing when the database can't be read.
    ''' </summary>
    Public Shared Function GetSchema(ByVal parConnectionstring As String) As OleDbSchema
        Try
            Using conn As New OleDbConnection(parConnectionstring)
                conn.Open()
                Dim schema As New OleDbSchema
                For Each row As DataRow In conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing).Rows
                    Dim type As TableType
                    Select Case row("TABLE_TYPE").ToString
                        Case "TABLE" : type = TableType.Table
                        Case "VIEW" : type = TableType.View
                        Case Else : Continue For
                    End Select
                    Dim table As New DataTable(row("TABLE_NAME").ToString)
                    Using adapter As New OleDbDataAdapter("SELECT * FROM [" & table.TableName & "] WHERE 1 = 0", conn)
                        adapter.Fill(table)
                    End Using
                    table.ExtendedProperties("TABLE_TYPE") = type
                    schema.Tables.Add(table)
                Next
                ' One relation per foreign key; its columns come in ORDINAL order.
                Dim keys As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, Nothing)
                For Each name As String In keys.AsEnumerable.Select(Function(r) r("FK_NAME").ToString).Distinct.ToList
                    Dim parts = keys.Select("FK_NAME = '" & name.Replace("'", "''") & "'", "ORDINAL")
                    Dim parent As DataTable = schema.Tables(parts(0)("PK_TABLE_NAME").ToString)
                    Dim child As DataTable = schema.Tables(parts(0)("FK_TABLE_NAME").ToString)
                    schema.Relations.Add(name, parts.Select(Function(r) parent.Columns(r("PK_COLUMN_NAME").ToString)).ToArray, _
                                         parts.Select(Function(r) child.Columns(r("FK_COLUMN_NAME").ToString)).ToArray, False)
                Next
                Return schema
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function GetTableType(ByVal parTable As DataTable) As TableType
        Return CType(parTable.ExtendedProperties("TABLE_TYPE"), TableType)
    End Function
End Class

End Namespace
