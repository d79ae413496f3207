' Builds the list of join kinds: inner, left outer and right outer, in that order.
Namespace query
Public NotInheritable Class JoinRepository
    ''' <summary>
    ''' Shared, so each new instance or setter call replaces the list that all instances see.
    ''' </summary>
    Private Shared m_Joins As List(Of IJoin)

    Public Property Joins() As List(Of IJoin)
        Get
            Return m_Joins
        End Get
        Set(ByVal value As List(Of IJoin))
            m_Joins = value
        End Set
    End Property

    Public Sub New()
        Dim l As New List(Of IJoin)

        l.Add(New InnerJoin())
        l.Add(New LeftJoin())
        l.Add(New RightJoin())

        Me.Joins = l
    End Sub

End Class

End Namespace
