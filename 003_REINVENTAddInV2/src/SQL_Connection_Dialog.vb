Namespace Global.Alrorex.NET.Sql.Connection.Picker
    ''' <summary>
    ''' rbiConnect creates one and uses it no further: the data-link dialog asks for the
    ''' connection.
    ''' </summary>
    Public Class SQL_Connection_Dialog
    End Class
End Namespace
