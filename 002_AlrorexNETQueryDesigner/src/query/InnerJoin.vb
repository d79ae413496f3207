' Join kind whose keyword text is always INNER JOIN.
Namespace query
Public Class InnerJoin
    Implements IJoin

    Public ReadOnly Property Join() As String Implements IJoin.Join
        Get
            Join = "INNER JOIN"
        End Get
    End Property
End Class
End Namespace
