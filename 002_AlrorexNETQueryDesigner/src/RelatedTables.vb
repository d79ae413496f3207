''' <summary>
''' Holds a 1-based VB Collection of table names without duplicates, which can be walked with For
''' Each. Add appends a name only when Exists finds no equal string. The comparison uses VB's =
''' operator, so it follows the Option Compare setting. Remove deletes every match, looping from
''' Count down to 1 so that removals do not shift unchecked indexes.
''' </summary>
Public Class RelatedTables
    Implements System.Collections.IEnumerable

    Public AllRelations As New Collection

    Public Sub Add(ByVal t As String)
        If Not Exists(t) Then
            AllRelations.Add(t)
        End If
    End Sub

    Public Sub Remove(ByVal t As String)
        Dim i As Integer
        Dim C As Integer = AllRelations.Count
        For i = C To 1 Step -1
            If Me.Item(i) = t Then
                AllRelations.Remove(i)
            End If
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As String
        Get
            Return DirectCast(AllRelations.Item(index), String)
        End Get
    End Property

    Public Function Exists(ByVal t As String) As Boolean
        Dim i As Integer
        Dim C As Integer = AllRelations.Count
        For i = 1 To C
            If Me.Item(i) = t Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return AllRelations.GetEnumerator
    End Function
End Class
