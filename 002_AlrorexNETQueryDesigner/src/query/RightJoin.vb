' Join kind whose keyword text is always RIGHT OUTER JOIN.
Namespace query
Public Class RightJoin
    Implements IJoin

    Public ReadOnly Property Join() As String Implements IJoin.Join
        Get
            Join = "RIGHT OUTER JOIN"
        End Get
    End Property
End Class
End Namespace
