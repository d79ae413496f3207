Imports System.ComponentModel
Namespace HelpersInfo
Partial Class SqlStatementTable

End Class
End Namespace
