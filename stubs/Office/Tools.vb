' Stand-in for the Office add-in runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Excel,
' Microsoft.Office.Tools.Ribbon): what the REINVENT add-in uses, plus the few members by which a
' host loads the add-in and raises its ribbon's events (Start, CreateRibbonObjects, PerformLoad,
' PerformClick).
Imports System.ComponentModel

Namespace Microsoft.Office.Tools

    ''' <summary>The class of an add-in that the host creates and starts.</summary>
    Public MustInherit Class AddInBase
        ''' <summary>The host calls Start once, with the Excel it runs.</summary>
        Public MustOverride Sub Start(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal application As Object)

        ''' <summary>After Start the host asks for the ribbons to show.</summary>
        Public MustOverride Function CreateRibbonObjects() As Global.Microsoft.Office.Tools.Ribbon.RibbonBase()
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly m_RibbonFactory As New Global.Microsoft.Office.Tools.Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return m_RibbonFactory
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonDialogLauncher() As RibbonDialogLauncher
            Return New RibbonDialogLauncher
        End Function
    End Class

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonControl
        Public Property Name As String
        Public Property Label As String
        Public Property Visible As Boolean = True

        ''' <summary>The stand-in lays nothing out.</summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public Property DialogLauncher As RibbonDialogLauncher
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Property ControlSize As Global.Microsoft.Office.Core.RibbonControlSize
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean

        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>The host calls this when the user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonDialogLauncher
        Inherits RibbonControl
    End Class

    Public Class RibbonBase
        Inherits Component

        Protected Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        ''' <summary>The host calls this once, when it shows the ribbon.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    ''' <summary>Holds one ribbon of each type, made on first request.</summary>
    Public Class RibbonCollectionBase
        Private ReadOnly m_Ribbons As New List(Of RibbonBase)

        ''' <summary>The ribbons take the factory from the add-in's Globals themselves.</summary>
        Protected Sub New(ByVal factory As RibbonFactory)
        End Sub

        Protected Function GetRibbon(Of T As {RibbonBase, New})() As T
            Dim ribbon As T = m_Ribbons.OfType(Of T).FirstOrDefault
            If ribbon Is Nothing Then
                ribbon = New T
                m_Ribbons.Add(ribbon)
            End If
            Return ribbon
        End Function
    End Class

End Namespace
