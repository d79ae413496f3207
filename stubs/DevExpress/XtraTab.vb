' Stand-in for the DevExpress WinForms controls: tab control and pages (DevExpress.XtraTab).
Namespace DevExpress.XtraTab

    Public Class XtraTabPage
        Inherits TabPage
    End Class

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private m_PendingPage As XtraTabPage

        ''' <summary>The shown page; a page set before it was added is selected once it is there.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                Dim p = TryCast(SelectedTab, XtraTabPage)
                Return If(p, m_PendingPage)
            End Get
            Set(ByVal value As XtraTabPage)
                If value IsNot Nothing AndAlso TabPages.Contains(value) Then
                    SelectedTab = value
                    m_PendingPage = Nothing
                Else
                    m_PendingPage = value
                End If
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If m_PendingPage IsNot Nothing AndAlso e.Control Is m_PendingPage Then SelectedTabPage = m_PendingPage
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If m_PendingPage IsNot Nothing Then SelectedTabPage = m_PendingPage
        End Sub
    End Class

End Namespace
