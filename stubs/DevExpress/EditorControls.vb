' Stand-in for the DevExpress WinForms controls: editor buttons, item lists and enums (DevExpress.XtraEditors.Controls).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Ellipsis = 0
        Glyph
        Combo
        DropDown
        Delete
        Plus
        Minus
        OK
        Close
        Search
        Clear
    End Enum

    Public Enum TextEditStyles
        Standard = 0
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum BorderStyles
        [Default] = 0
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
        Office2003
    End Enum

    Public Enum ExceptionMode
        DisplayError = 0
        ThrowException
        NoAction
        Ignore
    End Enum

    ''' <summary>One button of a ButtonEdit.</summary>
    Public Class EditorButton
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub
        Public Sub New(ByVal kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public Sub New(ByVal kind As ButtonPredefines, ByVal caption As String, ByVal width As Integer,
                       ByVal enabled As Boolean, ByVal visible As Boolean, ByVal isLeft As Boolean,
                       ByVal imageLocation As ImageLocation, ByVal image As Image, ByVal shortcut As KeyShortcut,
                       ByVal appearance As AppearanceObject, ByVal toolTip As String, ByVal tag As Object,
                       ByVal superTip As Object, ByVal enableImageTransparency As Boolean)
            Me.Kind = kind
            Me.Caption = caption
            Me.Width = width
            Me.Enabled = enabled
            Me.Visible = visible
            Me.IsLeft = isLeft
            Me.ImageLocation = imageLocation
            Me.Image = image
            Me.Shortcut = shortcut
            Me.Appearance = appearance
            Me.ToolTip = toolTip
            Me.Tag = tag
            Me.SuperTip = superTip
            Me.EnableImageTransparency = enableImageTransparency
        End Sub

        Public Property Kind As ButtonPredefines
        Public Property Caption As String = ""
        ''' <summary>Width in pixels; -1 means a default width.</summary>
        Public Property Width As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property IsLeft As Boolean
        Public Property ImageLocation As ImageLocation = ImageLocation.MiddleCenter
        Public Property Image As Image
        ''' <summary>
        ''' The button control made in ButtonEdit reads none of Shortcut, ToolTip, Appearance,
        ''' ImageLocation, SuperTip or EnableImageTransparency; DevExpress fires the button on its
        ''' shortcut and shows its tooltip.
        ''' </summary>
        Public Property Shortcut As KeyShortcut
        Public Property Appearance As AppearanceObject
        Public Property ToolTip As String = ""
        Public Property Tag As Object
        Public Property SuperTip As Object
        Public Property EnableImageTransparency As Boolean

        ''' <summary>Text drawn on the button when it has no image.</summary>
        Friend Function DisplayText() As String
            ' Predefined kinds show as plain characters here, while DevExpress draws them as skin
            ' glyphs.
            If Not String.IsNullOrEmpty(Caption) Then Return Caption
            Select Case Kind
                Case ButtonPredefines.Combo, ButtonPredefines.DropDown : Return "▼"
                Case ButtonPredefines.Delete, ButtonPredefines.Close, ButtonPredefines.Clear : Return "x"
                Case ButtonPredefines.Plus : Return "+"
                Case ButtonPredefines.Minus : Return "-"
                Case ButtonPredefines.OK : Return "OK"
                Case ButtonPredefines.Glyph : Return ""
                Case Else : Return "..."
            End Select
        End Function
    End Class

    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)
        Public Sub AddRange(ByVal buttons As EditorButton())
            For Each b In buttons
                Add(b)
            Next
        End Sub
    End Class

    ''' <summary>The items of a RepositoryItemComboBox.</summary>
    Public Class ComboBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)
        Public Sub AddRange(ByVal items As Object())
            For Each i In items
                Add(i)
            Next
        End Sub
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal button As EditorButton)
            Me.Button = button
        End Sub
        Public ReadOnly Property Button As EditorButton
    End Class

    Public Delegate Sub ButtonPressedEventHandler(ByVal sender As Object, ByVal e As ButtonPressedEventArgs)

End Namespace
