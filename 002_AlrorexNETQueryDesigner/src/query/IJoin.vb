' Contract for a join kind that supplies its SQL join keyword.
Namespace query
Public Interface IJoin
    ReadOnly Property Join() As String
End Interface
End Namespace
