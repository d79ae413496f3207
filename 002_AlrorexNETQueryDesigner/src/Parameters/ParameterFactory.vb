Namespace Parameters
''' <summary>
''' One key/value pair of a connection string or a parameter list.
''' </summary>
Public Class ParameterFactory
    Implements IParameter

    Public Property Key() As String Implements IParameter.Key
    Public Property Value() As String Implements IParameter.Value
End Class
End Namespace
