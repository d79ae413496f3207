''' <summary>
''' Keeps a 1-based VB Collection of DataRelation objects that can be walked with For Each. Two
''' relations count as equal when their parent tables have the same name and the same first column
''' name, while child tables and the relation's own columns are ignored. Add skips any relation that
''' matches one already stored, so only one entry per parent key is kept. Remove deletes every
''' match, walking from Count down to 1 so that a removal does not shift the indexes still to be
''' checked.
''' </summary>
Public Class RelatedRelations
    Implements System.Collections.IEnumerable

    Public AllRelations As New Collection

    Public Sub Add(ByVal t As System.Data.DataRelation)
        If Not Exists(t) Then
            AllRelations.Add(t)
        End If
    End Sub

    Public Sub Remove(ByVal t As System.Data.DataRelation)
        Dim i As Integer
        Dim C As Integer = AllRelations.Count
        For i = C To 1 Step -1
            If Me.Item(i).ParentTable.TableName = t.ParentTable.TableName And Me.Item(i).ParentTable.Columns(0).ColumnName = t.ParentTable.Columns(0).ColumnName Then
                AllRelations.Remove(i)
            End If
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As DataRelation
        Get
            Return DirectCast(AllRelations.Item(index), System.Data.DataRelation)
        End Get
    End Property

    Public Function Exists(ByVal t As System.Data.DataRelation) As Boolean
        Dim i As Integer
        Dim C As Integer = AllRelations.Count
        For i = 1 To C
            If Me.Item(i).ParentTable.TableName = t.ParentTable.TableName And Me.Item(i).ParentTable.Columns(0).ColumnName = t.ParentTable.Columns(0).ColumnName Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return AllRelations.GetEnumerator
    End Function
End Class
