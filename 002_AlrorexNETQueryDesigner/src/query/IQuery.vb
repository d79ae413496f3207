' Contract for field lists: table, field and alias names, plus lookups that render a field by
' index.
Namespace query
Public Interface IQuery
    Property Tablename() As String
    Property Fieldname() As String
    Property Aliasname() As String
    Function GetFieldCompleteByIndex(parIndex As Integer) As String

    Function GetFieldByIndex(parIndex As Integer) As Object
End Interface
End Namespace
