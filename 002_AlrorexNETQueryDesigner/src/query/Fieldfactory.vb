' Keeps the selected columns as string arrays of field, alias and table in a VB Collection, whose
' indexes start at 1. Add skips any entry whose alias is already taken, while Remove matches on
' field name. The index getters copy the entry into the Fieldname and Aliasname properties before
' building their text, so those properties reflect the last lookup.
Namespace query
Public Class Fieldfactory
    Implements IQuery

    Public fields As New Collection

    Public Sub Add(parField As String, parAlias As String, parTable As String)
        If Not Exists(parAlias) Then
            fields.Add(New String() {parField, parAlias, parTable})
        End If
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As String()
        Get
            Return CType(fields.Item(index), String())
        End Get
    End Property

    Public Function Exists(p As String) As Boolean


        For i As Integer = 1 To fields.Count
            If Me(i)(1) = p Then Return True
        Next


        Return False
    End Function

    Public Sub Remove(t As String)
        ' Walks backwards so a removal doesn't shift indexes still to be checked; every entry with
        ' that field name is removed.
        For i As Integer = fields.Count To 1 Step -1
            If Me(i)(0) = t Then fields.Remove(i)
        Next
    End Sub


    Public Function GetFieldByIndex(parIndex As Integer) As Object Implements IQuery.GetFieldByIndex

        Fieldname = Me(parIndex)(0)

        Return String.Format("{0}", Fieldname)

    End Function

    Public Function GetFieldCompleteByIndex(parIndex As Integer) As String Implements IQuery.GetFieldCompleteByIndex

        Fieldname = Me(parIndex)(0)
        Aliasname = Me(parIndex)(1)

        ' Tablename fills placeholder 0 but is never printed: field "Name" with alias "N" gives
        ' "Name AS N".
        Return String.Format("{1} AS {2}", Tablename, Fieldname, Aliasname)

    End Function

    Public Property Aliasname() As String Implements IQuery.Aliasname

    Public Property Fieldname() As String Implements IQuery.Fieldname

    Public Property Tablename() As String Implements IQuery.Tablename


End Class

End Namespace
