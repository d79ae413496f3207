' Holds an ordered list of key and value entries. Every add path checks Exists first, a linear
' scan comparing keys, so a second entry with a known key is dropped and the first value stays.
' Lookups scan the same way and fall back to an empty string.
Namespace Parameters
Public Class Parameter

    Private m_parameters As New List(Of ParameterFactory)

    Public Sub Add(k As String, v As String)
        Dim p As New ParameterFactory
        p.Key = k : p.Value = v
        If Not Exists(p) Then m_parameters.Add(p)
    End Sub

    Public Sub Add(p As ParameterFactory)
        If Not Exists(p) Then m_parameters.Add(p)
    End Sub

    Public Sub Remove(p As ParameterFactory)
        For i As Integer = m_parameters.Count - 1 To 0 Step -1

            If Me(i).Key = p.Key Then m_parameters.Remove(p)
        Next
    End Sub

    ''' <summary>
    ''' Returns the inner list itself, so items added through it skip the duplicate-key check.
    ''' </summary>
    Public ReadOnly Property GetList As List(Of ParameterFactory)
        Get
            Return m_parameters
        End Get

    End Property

    Default Public ReadOnly Property Item(index As Integer) As ParameterFactory
        Get
            Item = m_parameters.Item(index)
        End Get
    End Property

    Public Function Exists(p As ParameterFactory) As Boolean

        For i As Integer = 0 To m_parameters.Count - 1

            If Me(i).Key = p.Key Then Return True

        Next

        Return False


    End Function


    ''' <summary>
    ''' Returns the first match's value; an unknown key yields an empty string.
    ''' </summary>
    Public Function GetParameterValue(Optional parKey As String = "") As String

        For i As Integer = 0 To m_parameters.Count - 1

            If Me(i).Key = parKey Then
                GetParameterValue = Me(i).Value
                Exit Function

            End If


        Next

        GetParameterValue = ""

    End Function


    ''' <summary>
    ''' Adds and returns the new entry, but when the key already exists the returned object is not
    ''' the stored one, so editing it changes nothing in the list.
    ''' </summary>
    Public ReadOnly Property AddParameter(k As String, v As String) As ParameterFactory
        Get
            Dim p As New ParameterFactory
            p.Key = k : p.Value = v

            If Not Exists(p) Then m_parameters.Add(p)
            Return p
        End Get
    End Property

End Class
End Namespace
