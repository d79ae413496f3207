' Stand-in for the DevExpress WinForms controls: shared helper types (DevExpress.Utils).
Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum ToolTipStyle
        [Default] = 0
        Windows7 = 1
        WindowsXP = 2
    End Enum

    ''' <summary>Colours and font used to draw one element (a tree cell, an editor button).</summary>
    Public Class AppearanceObject
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property Font As Font
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    Public Class KeyShortcut
        Public Sub New()
            Me.New(Keys.None)
        End Sub
        Public Sub New(ByVal key As Keys)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As Keys
    End Class

    ''' <summary>Tool-tip component; a TreeList that uses it shows its columns' ToolTip on the nodes.</summary>
    Public Class ToolTipController
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property ToolTipStyle As ToolTipStyle = ToolTipStyle.Default
    End Class

End Namespace
