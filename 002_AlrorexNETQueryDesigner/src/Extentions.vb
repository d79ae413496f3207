''' <summary>
''' Appends one item to an array, reallocating and copying it on each call.
''' </summary>
Module Extentions
    Public Sub Add(Of T)(ByRef arr() As T, item As T)
        Array.Resize(arr, arr.Length + 1)
        arr(arr.Length - 1) = item
    End Sub
End Module
