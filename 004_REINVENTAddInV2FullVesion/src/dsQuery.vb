''' <summary>
''' The stored queries of Data.xml: table dtQuery with Id, QueryName, and the query's
''' Connectionstring and Query (its SQL).
''' </summary>
Partial Public Class dsQuery
    Inherits DataSet

    Public ReadOnly dtQuery As New dtQueryDataTable

    Public Sub New()
        DataSetName = "dsQuery"
        Tables.Add(dtQuery)
    End Sub

    Public Class dtQueryDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("dtQuery")
            Columns.Add("Id", GetType(Integer))
            Columns.Add("QueryName", GetType(String))
            Columns.Add("Connectionstring", GetType(String))
            Columns.Add("Query", GetType(String))
        End Sub

        Public Sub RemovedtQueryRow(ByVal row As DataRow)
            Rows.Remove(row)
        End Sub
    End Class
End Class
