' Join kind whose keyword text is always LEFT OUTER JOIN.
Namespace query
Public Class LeftJoin
    Implements IJoin

    Public ReadOnly Property Join() As String Implements IJoin.Join
        Get
            Return "LEFT OUTER JOIN"
        End Get
    End Property
End Class
End Namespace
