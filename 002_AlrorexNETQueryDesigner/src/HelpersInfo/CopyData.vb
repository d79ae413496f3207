' Appends all rows of one table to another; a Nothing source adds nothing.
Namespace HelpersInfo
Public Class CopyData
    Public Shared Sub GetImportedData(parSource As DataTable, ByRef parTarget As DataTable)
        If Not parSource Is Nothing Then
            Dim i As Integer
            For i = 0 To parSource.Rows.Count - 1
                ' ImportRow keeps each row's values and state, and parTarget must not be Nothing.
                parTarget.ImportRow(parSource.Rows(i))
            Next i
        End If
    End Sub
End Class
End Namespace
