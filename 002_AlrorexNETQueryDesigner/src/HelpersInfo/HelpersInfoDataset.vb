Namespace HelpersInfo
''' <summary>
''' The tables of Data.xml: TN (tables and joins), CN (columns), SQL1 and BFLT.
''' </summary>
Public Class HelpersInfoDataset
    Public ReadOnly Property GetDataset() As DataSet
        Get
            Dim ds As New DataSet
            ds.Tables.Add(New TableInfoTable().GetTable)
            ds.Tables.Add(New ColumnInfoTable().GetTable)
            ds.Tables.Add(New SqlStatementTable().GetTable)
            ds.Tables.Add(New FilterInfoTable().GetTable)
            Return ds
        End Get
    End Property
End Class
End Namespace
