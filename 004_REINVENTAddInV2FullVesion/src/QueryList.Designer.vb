<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryList
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryList))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.CmdClose = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.DsQuery = New REINVENT.AddIn.V2.FullVesion.dsQuery()
        Me.DtQueryBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DtQueryGridControl = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colQueryName = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.DsQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtQueryBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtQueryGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.CmdClose)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 438)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(641, 52)
        Me.PanelControl1.TabIndex = 0
        '
        'CmdClose
        '
        Me.CmdClose.Location = New System.Drawing.Point(554, 17)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(75, 23)
        Me.CmdClose.TabIndex = 0
        Me.CmdClose.Text = "&Close"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.DtQueryGridControl)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(641, 438)
        Me.PanelControl2.TabIndex = 1
        '
        'DsQuery
        '
        Me.DsQuery.DataSetName = "dsQuery"
        Me.DsQuery.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DtQueryBindingSource
        '
        Me.DtQueryBindingSource.DataMember = "dtQuery"
        Me.DtQueryBindingSource.DataSource = Me.DsQuery
        '
        'DtQueryGridControl
        '
        Me.DtQueryGridControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.DtQueryGridControl.DataSource = Me.DtQueryBindingSource
        Me.DtQueryGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DtQueryGridControl.Location = New System.Drawing.Point(2, 2)
        Me.DtQueryGridControl.MainView = Me.GridView1
        Me.DtQueryGridControl.Name = "DtQueryGridControl"
        Me.DtQueryGridControl.Size = New System.Drawing.Size(637, 434)
        Me.DtQueryGridControl.TabIndex = 0
        Me.DtQueryGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colId, Me.colQueryName})
        Me.GridView1.GridControl = Me.DtQueryGridControl
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'colId
        '
        Me.colId.FieldName = "Id"
        Me.colId.Name = "colId"
        Me.colId.Visible = True
        Me.colId.VisibleIndex = 0
        Me.colId.Width = 73
        '
        'colQueryName
        '
        Me.colQueryName.FieldName = "QueryName"
        Me.colQueryName.Name = "colQueryName"
        Me.colQueryName.Visible = True
        Me.colQueryName.VisibleIndex = 1
        Me.colQueryName.Width = 542
        '
        'QueryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(641, 490)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QueryList"
        Me.Text = "Your stored query''s"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.DsQuery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtQueryBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtQueryGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmdClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents DtQueryGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents DtQueryBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DsQuery As REINVENT.AddIn.V2.FullVesion.dsQuery
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colQueryName As DevExpress.XtraGrid.Columns.GridColumn
End Class
