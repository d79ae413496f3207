Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The class that the host creates and starts. It gives the ribbons the Excel that loaded the
''' add-in.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Application As Excel.Application

    Public Overrides Sub Start(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal application As Object)
        Me.Application = CType(application, Excel.Application)
        ' Factory comes first: the ribbons are made from it.
        Globals.Factory = factory
        Globals.ThisAddIn = Me
    End Sub

    Public Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {Globals.Ribbons.ReinventMenu}
    End Function
End Class

Partial Friend NotInheritable Class Globals
    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
End Class
