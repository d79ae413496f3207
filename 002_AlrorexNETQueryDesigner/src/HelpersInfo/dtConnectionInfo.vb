Imports System.ComponentModel

Namespace HelpersInfo
Partial Public Class dtConnectionInfo

End Class
End Namespace
