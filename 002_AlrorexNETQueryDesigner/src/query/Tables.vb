' Holds the DataTables picked for a query in a VB Collection, whose indexes start at 1, treating
' tables as equal when their TableName matches. Add ignores a table whose name is already present;
' Remove walks backwards and drops every table with that name.
Namespace query
Public Class Tables
    Public Items As New Collection

    Public Sub Add(t As DataTable)
        If Not Exists(t) Then Items.Add(t)
    End Sub

    Public Sub Remove(t As DataTable)

        For i As Integer = Items.Count To 1 Step -1
            If Me(i).TableName = t.TableName Then Items.Remove(i)
        Next



    End Sub

    Default Public ReadOnly Property Item(index As Integer) As DataTable
        Get
            Return CType(Items.Item(index), DataTable)
        End Get
    End Property

    Public Function Exists(t As DataTable) As Boolean
        For i As Integer = 1 To Items.Count

            If Me(i).TableName = t.TableName Then Return True

        Next

        Return False
    End Function
End Class
End Namespace
