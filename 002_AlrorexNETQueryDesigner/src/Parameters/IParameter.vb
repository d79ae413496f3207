' Contract for a key and value pair, both held as strings.
Namespace Parameters
Public Interface IParameter
    Property Key() As String
    Property Value() As String
End Interface
End Namespace
