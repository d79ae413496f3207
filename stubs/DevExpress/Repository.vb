' Stand-in for the DevExpress WinForms controls: repository items, the settings of in-place editors (DevExpress.XtraEditors.Repository).
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>
    ''' The settings of an in-place editor, shared by every cell that uses it. CreateEditor makes the
    ''' editor control; the events of the editors it made are raised here with the editor as sender.
    ''' </summary>
    Public MustInherit Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property BorderStyle As BorderStyles = BorderStyles.Default

        ''' <summary>Raised when an editor of this item loses the focus; sender is the editor.</summary>
        Public Event Leave As EventHandler

        Friend Sub RaiseLeave(ByVal editor As BaseEdit, ByVal e As EventArgs)
            RaiseEvent Leave(editor, e)
        End Sub

        ''' <summary>A new editor control that uses this item.</summary>
        Public MustOverride Function CreateEditor() As BaseEdit

        Private m_EditorType As Type
        ''' <summary>The class of the editors CreateEditor makes (the grid creates them itself).</summary>
        Friend ReadOnly Property EditorType As Type
            Get
                If m_EditorType Is Nothing Then
                    Using ed = CreateEditor()
                        m_EditorType = ed.GetType()
                    End Using
                End If
                Return m_EditorType
            End Get
        End Property

        Protected Friend Initializing As Boolean
        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub
        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public Overrides Function CreateEditor() As BaseEdit
            Return New TextEdit() With {.Properties = Me}
        End Function
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
        Public Overrides Function CreateEditor() As BaseEdit
            Return New MemoEdit() With {.Properties = Me}
        End Function
    End Class

    ''' <summary>A text editor with buttons. A new item has one default button until the designer or code sets the buttons.</summary>
    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private ReadOnly m_Buttons As New EditorButtonCollection()
        Private m_DefaultButton As EditorButton

        Public Sub New()
            m_DefaultButton = New EditorButton(DefaultButtonKind)
            m_Buttons.Add(m_DefaultButton)
        End Sub

        Protected Overridable ReadOnly Property DefaultButtonKind As ButtonPredefines
            Get
                Return ButtonPredefines.Ellipsis
            End Get
        End Property

        Public ReadOnly Property Buttons As EditorButtonCollection
            Get
                Return m_Buttons
            End Get
        End Property

        ''' <summary>DisableTextEditor lets the user change the value only through the buttons or the item list.</summary>
        Public Property TextEditStyle As TextEditStyles = TextEditStyles.Standard

        ''' <summary>Raised on a click of a button; sender is the ButtonEdit editor.</summary>
        Public Event ButtonClick As ButtonPressedEventHandler
        ''' <summary>Raised when a button is pressed down; sender is the ButtonEdit editor.</summary>
        Public Event ButtonPressed As ButtonPressedEventHandler

        Friend Sub RaiseButtonClick(ByVal editor As BaseEdit, ByVal button As EditorButton)
            RaiseEvent ButtonClick(editor, New ButtonPressedEventArgs(button))
        End Sub
        Friend Sub RaiseButtonPressed(ByVal editor As BaseEdit, ByVal button As EditorButton)
            RaiseEvent ButtonPressed(editor, New ButtonPressedEventArgs(button))
        End Sub

        ''' <summary>The designer's button list replaces the default button.</summary>
        Public Overrides Sub BeginInit()
            MyBase.BeginInit()
            If m_Buttons.Count = 1 AndAlso m_Buttons(0) Is m_DefaultButton Then m_Buttons.Clear()
            m_DefaultButton = Nothing
        End Sub

        Public Overrides Function CreateEditor() As BaseEdit
            Return New ButtonEdit() With {.Properties = Me}
        End Function
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit

        Private ReadOnly m_Items As New ComboBoxItemCollection()

        Protected Overrides ReadOnly Property DefaultButtonKind As ButtonPredefines
            Get
                Return ButtonPredefines.Combo
            End Get
        End Property

        Public ReadOnly Property Items As ComboBoxItemCollection
            Get
                Return m_Items
            End Get
        End Property

        Public Overrides Function CreateEditor() As BaseEdit
            Return New ComboBoxEdit() With {.Properties = Me}
        End Function
    End Class

    Public Class RepositoryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RepositoryItem)
        Public Sub AddRange(ByVal items As RepositoryItem())
            For Each i In items
                Add(i)
            Next
        End Sub
    End Class

End Namespace
