Imports System.ComponentModel
Namespace HelpersInfo
Partial Public Class TableInfoTable

End Class
End Namespace
