' Gets the first selected row of a DevExpress grid view as a DataRow.
Namespace Helpers
Public Class CurrentRow
    Public Shared Function GetCurrentRow(ByVal ParView As DevExpress.XtraGrid.Views.Grid.GridView) As DataRow
        Try
            Dim rows(ParView.SelectedRowsCount - 1) As DataRow
            For i As Integer = 0 To (ParView.SelectedRowsCount - 1)
                rows(i) = ParView.GetDataRow(ParView.GetSelectedRows(i))
            Next

            ' With no selection the array is empty, so this throws and Nothing is returned.
            Return rows(0)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
End Namespace
