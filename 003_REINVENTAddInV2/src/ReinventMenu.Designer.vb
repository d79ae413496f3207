Partial Class ReinventMenu
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Vereist voor ondersteuning van Windows Forms-ontwerper
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'Deze aanroep is vereist voor het ontwerpen van het onderdeel.
        InitializeComponent()

    End Sub

    'Onderdeel overschrijft de methode Dispose om de lijst met onderdelen op te ruimen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Vereist voor de ontwerper van Windows Forms
    Private components As System.ComponentModel.IContainer


    'LET OP: de volgende procedure is vereist voor de Onderdelenontwerper
    'Het kan worden gewijzigd met behulp van de Onderdelenontwerper.  
    'Gebruik niet de code-editor om dit te wijzigen.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDialogLauncherImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReinventMenu))
        Dim RibbonDialogLauncherImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher
        Dim RibbonDialogLauncherImpl3 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher
        Dim RibbonDialogLauncherImpl4 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher
        Me.tbReinvent = Me.Factory.CreateRibbonTab
        Me.grDatabase = Me.Factory.CreateRibbonGroup
        Me.rbiConnect = Me.Factory.CreateRibbonButton
        Me.gpQuery = Me.Factory.CreateRibbonGroup
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.Button3 = Me.Factory.CreateRibbonButton
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.tbReinvent.SuspendLayout()
        Me.grDatabase.SuspendLayout()
        Me.gpQuery.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group1.SuspendLayout()
        '
        'tbReinvent
        '
        Me.tbReinvent.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.tbReinvent.Groups.Add(Me.grDatabase)
        Me.tbReinvent.Groups.Add(Me.gpQuery)
        Me.tbReinvent.Groups.Add(Me.Group2)
        Me.tbReinvent.Groups.Add(Me.Group1)
        Me.tbReinvent.Label = "Reinvent Tools"
        Me.tbReinvent.Name = "tbReinvent"
        '
        'grDatabase
        '
        Me.grDatabase.DialogLauncher = RibbonDialogLauncherImpl1
        Me.grDatabase.Items.Add(Me.rbiConnect)
        Me.grDatabase.Label = "Database"
        Me.grDatabase.Name = "grDatabase"
        '
        'rbiConnect
        '
        Me.rbiConnect.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.rbiConnect.Image = CType(resources.GetObject("rbiConnect.Image"), System.Drawing.Image)
        Me.rbiConnect.Label = "Verbinding instellen"
        Me.rbiConnect.Name = "rbiConnect"
        Me.rbiConnect.ShowImage = True
        '
        'gpQuery
        '
        Me.gpQuery.DialogLauncher = RibbonDialogLauncherImpl2
        Me.gpQuery.Items.Add(Me.Button1)
        Me.gpQuery.Label = "Query designer"
        Me.gpQuery.Name = "gpQuery"
        '
        'Button1
        '
        Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Label = "Query designer"
        Me.Button1.Name = "Button1"
        Me.Button1.ShowImage = True
        '
        'Group2
        '
        Me.Group2.DialogLauncher = RibbonDialogLauncherImpl3
        Me.Group2.Items.Add(Me.Button3)
        Me.Group2.Label = "Stored query's"
        Me.Group2.Name = "Group2"
        '
        'Button3
        '
        Me.Button3.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Label = "Open  query"
        Me.Button3.Name = "Button3"
        Me.Button3.ShowImage = True
        '
        'Group1
        '
        Me.Group1.DialogLauncher = RibbonDialogLauncherImpl4
        Me.Group1.Items.Add(Me.Button2)
        Me.Group1.Label = "REINVENT"
        Me.Group1.Name = "Group1"
        '
        'Button2
        '
        Me.Button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Label = "About"
        Me.Button2.Name = "Button2"
        Me.Button2.ShowImage = True
        '
        'ReinventMenu
        '
        Me.Name = "ReinventMenu"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.tbReinvent)
        Me.tbReinvent.ResumeLayout(False)
        Me.tbReinvent.PerformLayout()
        Me.grDatabase.ResumeLayout(False)
        Me.grDatabase.PerformLayout()
        Me.gpQuery.ResumeLayout(False)
        Me.gpQuery.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()

    End Sub

    Friend WithEvents tbReinvent As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grDatabase As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents rbiConnect As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents gpQuery As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property ReinventMenu() As ReinventMenu
        Get
            Return Me.GetRibbon(Of ReinventMenu)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
