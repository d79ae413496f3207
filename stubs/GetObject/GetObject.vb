' Stand-in for Visual Basic's GetObject, for the call GetObject(, "Excel.application") in
' ReinventMenu. Mono's GetObject finds no running program, so this module is compiled into the
' add-in from source: the add-in's own modules bind before the imported Interaction module.
Module ExcelGetObject
    ''' <summary>The running Excel (the one that the host started) for GetObject(, "Excel.Application").</summary>
    Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName Is Nothing AndAlso String.Equals([Class], "Excel.Application", StringComparison.OrdinalIgnoreCase) _
           AndAlso Global.Microsoft.Office.Interop.Excel.Application.Running IsNot Nothing Then
            Return Global.Microsoft.Office.Interop.Excel.Application.Running
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module
