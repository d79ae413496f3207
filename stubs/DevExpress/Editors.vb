' Stand-in for the DevExpress WinForms controls: form, panel, buttons and editors (DevExpress.XtraEditors).
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Enum ImageLocation
        [Default] = 0
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    ''' <summary>
    ''' This is a plain Form and applies no skin, unlike DevExpress's XtraForm, which paints its
    ''' frame and client area with the current skin.
    ''' </summary>
    Public Class XtraForm
        Inherits Form
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Public Sub New()
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A push button; its Image is drawn before the text.</summary>
    Public Class SimpleButton
        Inherits Button
        Public Sub New()
            TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        End Sub
    End Class

    Public Class SplitterControl
        Inherits Splitter
    End Class

    ''' <summary>
    ''' Base of the editors: a control around one inner Windows Forms control (a TextBox or a
    ''' ComboBox). EditValue is the value, Text what the inner control shows. It serves both as a
    ''' stand-alone control and as the in-place editor of a grid cell (IDataGridViewEditingControl)
    ''' or of a tree cell. Its Properties (a repository item) raise the editor's events with the
    ''' editor as sender.
    ''' </summary>
    Public MustInherit Class BaseEdit
        Inherits Control
        Implements IDataGridViewEditingControl

        Private ReadOnly m_Inner As Control
        Private m_Properties As RepositoryItem
        Private m_EditValue As Object
        Private m_Silent As Integer

        Protected Sub New()
            m_Inner = CreateInnerControl()
            m_Inner.Dock = DockStyle.Fill
            Controls.Add(m_Inner)
            AddHandler m_Inner.TextChanged, AddressOf Inner_TextChanged
            AddHandler m_Inner.Leave, AddressOf Inner_Leave
            AddHandler m_Inner.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler m_Inner.KeyUp, Sub(s, e) OnKeyUp(e)
            Size = New Size(100, 20)
            m_Properties = CreateDefaultProperties()
            OnPropertiesChanged()
        End Sub

        Protected MustOverride Function CreateInnerControl() As Control
        Protected MustOverride Function CreateDefaultProperties() As RepositoryItem

        ''' <summary>The TextBox or ComboBox the user types in.</summary>
        Public ReadOnly Property InnerControl As Control
            Get
                Return m_Inner
            End Get
        End Property

        Public Property Properties As RepositoryItem
            Get
                Return m_Properties
            End Get
            Set(ByVal value As RepositoryItem)
                m_Properties = value
                OnPropertiesChanged()
            End Set
        End Property

        ''' <summary>Applies the repository item's settings to the inner control.</summary>
        Protected Overridable Sub OnPropertiesChanged()
        End Sub

        ''' <summary>Raised when EditValue changes, by the user or by code.</summary>
        Public Event EditValueChanged As EventHandler

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(ByVal value As Object)
                ' Each assignment here raises EditValueChanged, even when the new value equals the
                ' old one. DevExpress raises EditValueChanged only when the value actually
                ' differs.
                m_EditValue = value
                m_Silent += 1
                Try
                    ' The text shown is just value.ToString(). Properties has no DisplayFormat
                    ' here, while DevExpress formats the display text through the repository
                    ' item's DisplayFormat.
                    m_Inner.Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
                Finally
                    m_Silent -= 1
                End Try
                ValueChangedNow()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return m_Inner.Text
            End Get
            Set(ByVal value As String)
                m_Inner.Text = value
            End Set
        End Property

        ''' <summary>True once the value was changed after the editor was opened.</summary>
        Public Property IsModified As Boolean

        ''' <summary>Sets the value without marking the editor modified (used when it opens on a cell).</summary>
        Friend Sub LoadValue(ByVal value As Object)
            m_Silent += 1
            Try
                EditValue = value
            Finally
                m_Silent -= 1
            End Try
            IsModified = False
            m_ValueChanged = False
        End Sub

        ''' <summary>Runs code that changes the inner control without counting as a change of value.</summary>
        Protected Sub Silently(ByVal action As Action)
            m_Silent += 1
            Try
                action()
            Finally
                m_Silent -= 1
            End Try
        End Sub

        Private Sub Inner_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_Silent > 0 Then Return
            m_EditValue = m_Inner.Text
            ValueChangedNow()
        End Sub

        Private Sub ValueChangedNow()
            If m_Silent > 0 Then Return
            IsModified = True
            m_ValueChanged = True
            If m_Grid IsNot Nothing AndAlso m_Grid.EditingControl Is Me Then
                Try
                    m_Grid.NotifyCurrentCellDirty(True)
                Catch ex As NotImplementedException
                End Try
            End If
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            OnTextChanged(EventArgs.Empty)
        End Sub

        Private Sub Inner_Leave(ByVal sender As Object, ByVal e As EventArgs)
            If m_Properties IsNot Nothing Then m_Properties.RaiseLeave(Me, e)
        End Sub

        ' ---- in-place editing in a DataGridView (GridControl) ----
        Private m_Grid As DataGridView
        Private m_RowIndex As Integer
        Private m_ValueChanged As Boolean

        ''' <summary>
        ''' DevExpress editors don't implement IDataGridViewEditingControl; they sit in a
        ''' GridControl through repository items. Here a plain DataGridView hosts the editor in a
        ''' cell through this interface.
        ''' </summary>
        Private Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return m_Grid
            End Get
            Set(ByVal value As DataGridView)
                m_Grid = value
            End Set
        End Property
        Private Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                LoadValue(value)
            End Set
        End Property
        Private Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return m_RowIndex
            End Get
            Set(ByVal value As Integer)
                m_RowIndex = value
            End Set
        End Property
        Private Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return m_ValueChanged
            End Get
            Set(ByVal value As Boolean)
                m_ValueChanged = value
            End Set
        End Property
        Private ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property
        Private ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property
        Private Sub ApplyCellStyleToEditingControl(ByVal style As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            If style.Font IsNot Nothing Then Font = style.Font
        End Sub
        Private Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete, Keys.Back
                    Return True
                Case Keys.Up, Keys.Down
                    Return TypeOf m_Inner Is ComboBox AndAlso DirectCast(m_Inner, ComboBox).DroppedDown
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function
        Private Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function
        Private Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            Dim tb = TryCast(m_Inner, TextBox)
            If tb IsNot Nothing AndAlso selectAll Then tb.SelectAll()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            m_Inner.Focus()
        End Sub
    End Class

    ''' <summary>A one-line text editor (a TextBox).</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Protected Overrides Function CreateInnerControl() As Control
            Return New TextBox() With {.BorderStyle = System.Windows.Forms.BorderStyle.None}
        End Function
        Protected Overrides Function CreateDefaultProperties() As RepositoryItem
            Return New RepositoryItemTextEdit()
        End Function

        Public Shadows Property Properties As RepositoryItemTextEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemTextEdit)
            End Get
            Set(ByVal value As RepositoryItemTextEdit)
                MyBase.Properties = value
            End Set
        End Property

        Protected Overrides Sub OnPropertiesChanged()
            Dim tb = TryCast(InnerControl, TextBox)
            If tb Is Nothing OrElse MyBase.Properties Is Nothing Then Return
            Dim bi = TryCast(MyBase.Properties, RepositoryItemButtonEdit)
            ' HideTextEditor only makes the text read-only here, and the text stays visible.
            ' DevExpress hides the text area, so only the buttons show.
            tb.ReadOnly = MyBase.Properties.ReadOnly OrElse (bi IsNot Nothing AndAlso bi.TextEditStyle <> TextEditStyles.Standard)
        End Sub
    End Class

    ''' <summary>A multi-line text editor.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Protected Overrides Function CreateInnerControl() As Control
            Return New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
        End Function
        Protected Overrides Function CreateDefaultProperties() As RepositoryItem
            Return New RepositoryItemMemoEdit()
        End Function

        Public Shadows Property Properties As RepositoryItemMemoEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
            Set(ByVal value As RepositoryItemMemoEdit)
                MyBase.Properties = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A text editor with the buttons of its RepositoryItemButtonEdit beside it. Pressing a button
    ''' raises the item's ButtonPressed, clicking it ButtonClick, both with this editor as sender.
    ''' </summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Private m_ButtonControls As List(Of Control) ' made on first use: the base constructor already applies the properties

        Protected Overrides Function CreateDefaultProperties() As RepositoryItem
            Return New RepositoryItemButtonEdit()
        End Function

        Public Shadows Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
            Set(ByVal value As RepositoryItemButtonEdit)
                MyBase.Properties = value
            End Set
        End Property

        ''' <summary>Whether a button of this kind gets its own button control (a combo box has its own arrow).</summary>
        Protected Overridable Function ShowsButton(ByVal button As EditorButton) As Boolean
            Return button.Visible
        End Function

        Protected Overrides Sub OnPropertiesChanged()
            MyBase.OnPropertiesChanged()
            If m_ButtonControls Is Nothing Then m_ButtonControls = New List(Of Control)
            For Each c In m_ButtonControls
                Controls.Remove(c)
                c.Dispose()
            Next
            m_ButtonControls.Clear()
            Dim item = TryCast(MyBase.Properties, RepositoryItemButtonEdit)
            If item Is Nothing Then Return
            For Each b In item.Buttons
                If Not ShowsButton(b) Then Continue For
                Dim btn As New EditorButtonControl(Me, b)
                m_ButtonControls.Add(btn)
                Controls.Add(btn)
            Next
            InnerControl.BringToFront()
        End Sub

        ''' <summary>Acts as a click on the given button (the first one when Nothing): raises ButtonClick.</summary>
        Public Sub PerformClick(ByVal button As EditorButton)
            Dim item = Properties
            If item Is Nothing Then Return
            If button Is Nothing AndAlso item.Buttons.Count > 0 Then button = item.Buttons(0)
            item.RaiseButtonClick(Me, button)
        End Sub

        Private Class EditorButtonControl
            Inherits Button
            Private ReadOnly m_Owner As ButtonEdit
            Private ReadOnly m_Button As EditorButton

            Public Sub New(ByVal owner As ButtonEdit, ByVal button As EditorButton)
                m_Owner = owner
                m_Button = button
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
                Dock = If(button.IsLeft, DockStyle.Left, DockStyle.Right)
                Width = If(button.Width > 0, button.Width, 18)
                Enabled = button.Enabled
                FlatStyle = System.Windows.Forms.FlatStyle.Flat
                FlatAppearance.BorderSize = 0
                Margin = Padding.Empty
                Padding = Padding.Empty
                If button.Image IsNot Nothing Then
                    Image = button.Image
                Else
                    Text = button.DisplayText()
                    Font = New Font(SystemFonts.DefaultFont.FontFamily, 6.5F)
                End If
            End Sub

            Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
                MyBase.OnMouseDown(e)
                If e.Button = MouseButtons.Left AndAlso m_Owner.Properties IsNot Nothing Then
                    m_Owner.Properties.RaiseButtonPressed(m_Owner, m_Button)
                End If
            End Sub

            Protected Overrides Sub OnClick(ByVal e As EventArgs)
                MyBase.OnClick(e)
                If m_Owner.Properties IsNot Nothing Then m_Owner.Properties.RaiseButtonClick(m_Owner, m_Button)
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' A combo box editor showing the Items of its RepositoryItemComboBox. With TextEditStyle
    ''' DisableTextEditor the user can only pick an item. SelectedItem is the chosen item.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits ButtonEdit

        Protected Overrides Function CreateInnerControl() As Control
            Dim cb As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDown, .FlatStyle = System.Windows.Forms.FlatStyle.Flat}
            AddHandler cb.DropDown, AddressOf Combo_DropDown
            AddHandler cb.KeyPress, AddressOf Combo_KeyPress
            AddHandler cb.KeyDown, AddressOf Combo_KeyDown
            Return cb
        End Function
        Protected Overrides Function CreateDefaultProperties() As RepositoryItem
            Return New RepositoryItemComboBox()
        End Function

        Public Shadows Property Properties As RepositoryItemComboBox
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemComboBox)
            End Get
            Set(ByVal value As RepositoryItemComboBox)
                MyBase.Properties = value
            End Set
        End Property

        Private ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(InnerControl, ComboBox)
            End Get
        End Property

        Protected Overrides Function ShowsButton(ByVal button As EditorButton) As Boolean
            Return MyBase.ShowsButton(button) AndAlso button.Kind <> ButtonPredefines.Combo AndAlso button.Kind <> ButtonPredefines.DropDown
        End Function

        Protected Overrides Sub OnPropertiesChanged()
            MyBase.OnPropertiesChanged()
            LoadItems()
        End Sub

        Private Sub LoadItems()
            Dim item = TryCast(MyBase.Properties, RepositoryItemComboBox)
            If item Is Nothing Then Return
            Silently(Sub()
                         Dim text = Combo.Text
                         Combo.Items.Clear()
                         For Each i In item.Items
                             Combo.Items.Add(i)
                         Next
                         If Combo.Text <> text Then Combo.Text = text
                     End Sub)
        End Sub

        ''' <summary>The item list is read again each time it drops down, so later changes to Items show.</summary>
        Private Sub Combo_DropDown(ByVal sender As Object, ByVal e As EventArgs)
            LoadItems()
        End Sub

        Private ReadOnly Property TextLocked As Boolean
            Get
                Dim item = TryCast(MyBase.Properties, RepositoryItemComboBox)
                Return item IsNot Nothing AndAlso (item.ReadOnly OrElse item.TextEditStyle <> TextEditStyles.Standard)
            End Get
        End Property

        Private Sub Combo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            ' TextLocked treats HideTextEditor the same as DisableTextEditor, so the user can only
            ' pick from the list. DevExpress would hide the text area instead.
            If TextLocked Then e.Handled = True
        End Sub

        Private Sub Combo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If TextLocked AndAlso (e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back) Then e.Handled = True : e.SuppressKeyPress = True
        End Sub

        ''' <summary>The item equal to the value, otherwise the value itself (its text when empty).</summary>
        Public Property SelectedItem As Object
            Get
                Dim v = EditValue
                Dim s = If(v Is Nothing OrElse TypeOf v Is DBNull, Text, v.ToString())
                Dim item = TryCast(MyBase.Properties, RepositoryItemComboBox)
                If item IsNot Nothing Then
                    For Each i In item.Items
                        If i IsNot Nothing AndAlso i.ToString() = s Then Return i
                    Next
                End If
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return s
                Return v
            End Get
            Set(ByVal value As Object)
                EditValue = value
            End Set
        End Property

    End Class

End Namespace
