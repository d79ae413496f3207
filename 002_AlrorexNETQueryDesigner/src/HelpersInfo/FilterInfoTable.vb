Imports System.ComponentModel
Namespace HelpersInfo
Partial Class FilterInfoTable

End Class
End Namespace
