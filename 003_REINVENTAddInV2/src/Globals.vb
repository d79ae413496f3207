' Holds shared references for the add-in: its instance, the Excel application factory, and the
' ribbon collection. The instance and factory are each set once; assigning either again throws
' NotSupportedException. The ribbon collection is built from the factory's ribbon factory on first
' read and reused after that. This means Factory must be assigned before Ribbons is first read.
Option Strict On
Option Explicit On

Imports Microsoft.Office.Tools.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Partial Friend NotInheritable Class Globals

    Private Shared _factory As Microsoft.Office.Tools.Excel.ApplicationFactory

    ''' <summary>
    ''' Private so no instance can be created; every member is shared.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            ' Assignment only takes effect while the field is still Nothing, which keeps the first
            ' reference for the add-in's lifetime.
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    ''' <summary> Gets the factory associated with this AddIn project.</summary>
    Friend Shared Property Factory() As Microsoft.Office.Tools.Excel.ApplicationFactory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Excel.ApplicationFactory)
            If _factory Is Nothing Then
                _factory = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If Globals._ThisRibbonCollection Is Nothing Then
                Globals._ThisRibbonCollection = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
            End If
            Return Globals._ThisRibbonCollection
        End Get
    End Property

End Class
