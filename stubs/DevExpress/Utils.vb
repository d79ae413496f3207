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

    ''' <summary>What a grid column and a tree-list column share: the field they show and where.</summary>
    Public MustInherit Class ColumnBase
        Private m_FieldName As String = ""
        Private m_Name As String = ""
        Private m_Visible As Boolean
        Private m_VisibleIndex As Integer = -1
        Private m_Width As Integer = 75

        ''' <summary>Shows a changed setting in the control that holds the column.</summary>
        Protected MustOverride Sub Changed()

        Public Property FieldName As String
            Get
                Return m_FieldName
            End Get
            Set(ByVal value As String)
                m_FieldName = value : Changed()
            End Set
        End Property

        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value : Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property

        ''' <summary>Position among the shown columns; setting it to 0 or more also makes the column visible.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return m_VisibleIndex
            End Get
            Set(ByVal value As Integer)
                m_VisibleIndex = value
                m_Visible = value >= 0
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = value : Changed()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The columns of a grid view or a tree list: each column added knows the control that holds it,
    ''' and every change is shown there.
    ''' </summary>
    Public MustInherit Class ColumnCollectionBase(Of T As ColumnBase)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Protected MustOverride Sub SetOwner(ByVal item As T, ByVal attached As Boolean)
        Protected MustOverride Sub Changed()

        Public Sub AddRange(ByVal columns As T())
            For Each c In columns
                Add(c)
            Next
        End Sub

        ''' <summary>The column with this FieldName (or else this Name); Nothing when there is none.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As T
            Get
                For Each c In Me
                    If String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                For Each c In Me
                    If String.Equals(c.Name, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            SetOwner(item, True)
            Changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            SetOwner(item, True)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            SetOwner(Items(index), False)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c In Items
                SetOwner(c, False)
            Next
            MyBase.ClearItems()
            Changed()
        End Sub
    End Class

End Namespace
