Imports System.ComponentModel
Namespace HelpersInfo
Partial Public Class ColumnInfoTable

End Class
End Namespace
