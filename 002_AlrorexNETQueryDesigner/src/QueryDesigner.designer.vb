<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryDesigner))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.TABLE_TYPE = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.CmdNew = New DevExpress.XtraEditors.SimpleButton()
        Me.CmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.CmdSaveAs = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.CmdExecute = New DevExpress.XtraEditors.SimpleButton()
        Me.CmdOk = New DevExpress.XtraEditors.SimpleButton()
        Me.CmdClose = New DevExpress.XtraEditors.SimpleButton()
        Me.tabDesigner = New DevExpress.XtraTab.XtraTabControl()
        Me.pageDesign = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.TreeList2 = New DevExpress.XtraTreeList.TreeList()
        Me.colObjectName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colFk = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.riJoin = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.riRelated = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.SplitterControl2 = New DevExpress.XtraEditors.SplitterControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.QueryDesignerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colColumnName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riFields = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colAlias = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riText = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.colTable = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riTables = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colParameter = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riParameters = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.colGroupBy = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riGroupBy = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.colSort = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riSort = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.TABLE_NAME = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.pageSQL = New DevExpress.XtraTab.XtraTabPage()
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.tabDesigner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDesigner.SuspendLayout()
        Me.pageDesign.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.TreeList2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riJoin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riRelated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QueryDesignerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTables, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riGroupBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riSort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageSQL.SuspendLayout()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TABLE_TYPE
        '
        Me.TABLE_TYPE.Caption = "Type"
        Me.TABLE_TYPE.FieldName = "TABLE_TYPE"
        Me.TABLE_TYPE.Name = "TABLE_TYPE"
        Me.TABLE_TYPE.SortOrder = System.Windows.Forms.SortOrder.Ascending
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.CmdNew)
        Me.PanelControl1.Controls.Add(Me.CmdSave)
        Me.PanelControl1.Controls.Add(Me.CmdSaveAs)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(607, 35)
        Me.PanelControl1.TabIndex = 0
        '
        'CmdNew
        '
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(237, 7)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(118, 23)
        Me.CmdNew.TabIndex = 4
        Me.CmdNew.Text = "&New"
        '
        'CmdSave
        '
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(119, 7)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(118, 23)
        Me.CmdSave.TabIndex = 3
        Me.CmdSave.Text = "S&ave"
        '
        'CmdSaveAs
        '
        Me.CmdSaveAs.Image = CType(resources.GetObject("CmdSaveAs.Image"), System.Drawing.Image)
        Me.CmdSaveAs.Location = New System.Drawing.Point(1, 7)
        Me.CmdSaveAs.Name = "CmdSaveAs"
        Me.CmdSaveAs.Size = New System.Drawing.Size(118, 23)
        Me.CmdSaveAs.TabIndex = 2
        Me.CmdSaveAs.Text = "&Save as "
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.CmdExecute)
        Me.PanelControl2.Controls.Add(Me.CmdOk)
        Me.PanelControl2.Controls.Add(Me.CmdClose)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl2.Location = New System.Drawing.Point(0, 297)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(607, 35)
        Me.PanelControl2.TabIndex = 1
        '
        'CmdExecute
        '
        Me.CmdExecute.Location = New System.Drawing.Point(12, 6)
        Me.CmdExecute.Name = "CmdExecute"
        Me.CmdExecute.Size = New System.Drawing.Size(107, 23)
        Me.CmdExecute.TabIndex = 2
        Me.CmdExecute.Text = "&Preview results"
        '
        'CmdOk
        '
        Me.CmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOk.Location = New System.Drawing.Point(446, 5)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(75, 23)
        Me.CmdOk.TabIndex = 1
        Me.CmdOk.Text = "&Ok"
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClose.Location = New System.Drawing.Point(527, 5)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(75, 23)
        Me.CmdClose.TabIndex = 0
        Me.CmdClose.Text = "&Close"
        '
        'tabDesigner
        '
        Me.tabDesigner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDesigner.Location = New System.Drawing.Point(0, 35)
        Me.tabDesigner.Name = "tabDesigner"
        Me.tabDesigner.SelectedTabPage = Me.pageDesign
        Me.tabDesigner.Size = New System.Drawing.Size(607, 262)
        Me.tabDesigner.TabIndex = 2
        Me.tabDesigner.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.pageDesign, Me.pageSQL})
        '
        'pageDesign
        '
        Me.pageDesign.Controls.Add(Me.PanelControl4)
        Me.pageDesign.Controls.Add(Me.SplitterControl2)
        Me.pageDesign.Controls.Add(Me.PanelControl3)
        Me.pageDesign.Controls.Add(Me.SplitterControl1)
        Me.pageDesign.Controls.Add(Me.TreeList1)
        Me.pageDesign.Name = "pageDesign"
        Me.pageDesign.Size = New System.Drawing.Size(601, 234)
        Me.pageDesign.Text = "Design "
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.TreeList2)
        Me.PanelControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl4.Location = New System.Drawing.Point(150, 0)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(451, 111)
        Me.PanelControl4.TabIndex = 4
        '
        'TreeList2
        '
        Me.TreeList2.AllowDrop = True
        Me.TreeList2.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colObjectName, Me.colFk})
        Me.TreeList2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeList2.Location = New System.Drawing.Point(2, 2)
        Me.TreeList2.Name = "TreeList2"
        Me.TreeList2.OptionsView.ShowCheckBoxes = True
        Me.TreeList2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riRelated, Me.riJoin})
        Me.TreeList2.Size = New System.Drawing.Size(447, 107)
        Me.TreeList2.TabIndex = 0
        '
        'colObjectName
        '
        Me.colObjectName.Caption = "Object"
        Me.colObjectName.FieldName = "colObjectName"
        Me.colObjectName.MinWidth = 32
        Me.colObjectName.Name = "colObjectName"
        Me.colObjectName.OptionsColumn.ReadOnly = True
        Me.colObjectName.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowAlways
        Me.colObjectName.Visible = True
        Me.colObjectName.VisibleIndex = 0
        Me.colObjectName.Width = 154
        '
        'colFk
        '
        Me.colFk.Caption = "Foreign key"
        Me.colFk.ColumnEdit = Me.riJoin
        Me.colFk.FieldName = "colFk"
        Me.colFk.Name = "colFk"
        Me.colFk.Visible = True
        Me.colFk.VisibleIndex = 1
        Me.colFk.Width = 244
        '
        'riJoin
        '
        Me.riJoin.AutoHeight = False
        Me.riJoin.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.riJoin.Name = "riJoin"
        '
        'riRelated
        '
        Me.riRelated.AutoHeight = False
        Me.riRelated.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("riRelated.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, False, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("riRelated.Buttons1"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.riRelated.Name = "riRelated"
        '
        'SplitterControl2
        '
        Me.SplitterControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterControl2.Location = New System.Drawing.Point(150, 111)
        Me.SplitterControl2.Name = "SplitterControl2"
        Me.SplitterControl2.Size = New System.Drawing.Size(451, 5)
        Me.SplitterControl2.TabIndex = 3
        Me.SplitterControl2.TabStop = False
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.GridControl1)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl3.Location = New System.Drawing.Point(150, 116)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(451, 118)
        Me.PanelControl3.TabIndex = 2
        '
        'GridControl1
        '
        Me.GridControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridControl1.DataSource = Me.QueryDesignerBindingSource
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(2, 2)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riFields, Me.riTables, Me.riText, Me.riParameters, Me.riGroupBy, Me.riSort})
        Me.GridControl1.Size = New System.Drawing.Size(447, 114)
        Me.GridControl1.TabIndex = 0
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'QueryDesignerBindingSource
        '
        Me.QueryDesignerBindingSource.DataSource = GetType(Alrorex.NET.Query.Designer.QueryDesigner)
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colColumnName, Me.colAlias, Me.colTable, Me.colParameter, Me.colGroupBy, Me.colSort})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'colColumnName
        '
        Me.colColumnName.Caption = "Column name"
        Me.colColumnName.ColumnEdit = Me.riFields
        Me.colColumnName.FieldName = "colColumnName"
        Me.colColumnName.Name = "colColumnName"
        Me.colColumnName.Visible = True
        Me.colColumnName.VisibleIndex = 0
        '
        'riFields
        '
        Me.riFields.AutoHeight = False
        Me.riFields.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riFields.Name = "riFields"
        '
        'colAlias
        '
        Me.colAlias.Caption = "Alias"
        Me.colAlias.ColumnEdit = Me.riText
        Me.colAlias.FieldName = "colAlias"
        Me.colAlias.Name = "colAlias"
        Me.colAlias.Visible = True
        Me.colAlias.VisibleIndex = 1
        '
        'riText
        '
        Me.riText.AutoHeight = False
        Me.riText.Name = "riText"
        '
        'colTable
        '
        Me.colTable.Caption = "Table"
        Me.colTable.ColumnEdit = Me.riTables
        Me.colTable.FieldName = "colTable"
        Me.colTable.Name = "colTable"
        Me.colTable.Visible = True
        Me.colTable.VisibleIndex = 2
        '
        'riTables
        '
        Me.riTables.AutoHeight = False
        Me.riTables.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riTables.Name = "riTables"
        Me.riTables.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'colParameter
        '
        Me.colParameter.Caption = "Parameter"
        Me.colParameter.ColumnEdit = Me.riParameters
        Me.colParameter.FieldName = "colParameter"
        Me.colParameter.Name = "colParameter"
        Me.colParameter.Visible = True
        Me.colParameter.VisibleIndex = 3
        '
        'riParameters
        '
        Me.riParameters.AutoHeight = False
        Me.riParameters.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("riParameters.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.riParameters.Name = "riParameters"
        '
        'colGroupBy
        '
        Me.colGroupBy.Caption = "Group"
        Me.colGroupBy.ColumnEdit = Me.riGroupBy
        Me.colGroupBy.FieldName = "colGroupBy"
        Me.colGroupBy.Name = "colGroupBy"
        Me.colGroupBy.Visible = True
        Me.colGroupBy.VisibleIndex = 4
        '
        'riGroupBy
        '
        Me.riGroupBy.AutoHeight = False
        Me.riGroupBy.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riGroupBy.Items.AddRange(New Object() {"GroupBy", "Sum", "Avg", "Min", "Max", "Count", "SumDistinct", "AvgDistinct", "MinDistinct", "MaxDistinct", "CountDistinct", "StDev", "StDevP", "Var", "VarP"})
        Me.riGroupBy.Name = "riGroupBy"
        '
        'colSort
        '
        Me.colSort.Caption = "Sort"
        Me.colSort.ColumnEdit = Me.riSort
        Me.colSort.FieldName = "colSort"
        Me.colSort.Name = "colSort"
        Me.colSort.Visible = True
        Me.colSort.VisibleIndex = 5
        '
        'riSort
        '
        Me.riSort.AutoHeight = False
        Me.riSort.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riSort.Items.AddRange(New Object() {"NoSort", "Ascending", "Descending"})
        Me.riSort.Name = "riSort"
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(145, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 234)
        Me.SplitterControl1.TabIndex = 1
        Me.SplitterControl1.TabStop = False
        '
        'TreeList1
        '
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TABLE_TYPE, Me.TABLE_NAME})
        Me.TreeList1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeList1.Location = New System.Drawing.Point(0, 0)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.OptionsBehavior.AllowCopyToClipboard = False
        Me.TreeList1.OptionsBehavior.AllowExpandOnDblClick = False
        Me.TreeList1.OptionsBehavior.DragNodes = True
        Me.TreeList1.OptionsBehavior.Editable = False
        Me.TreeList1.OptionsLayout.AddNewColumns = False
        Me.TreeList1.OptionsView.ShowHorzLines = False
        Me.TreeList1.OptionsView.ShowVertLines = False
        Me.TreeList1.ParentFieldName = "TABLE_TYPE"
        Me.TreeList1.SelectImageList = Me.ImageList1
        Me.TreeList1.Size = New System.Drawing.Size(145, 234)
        Me.TreeList1.StateImageList = Me.ImageList1
        Me.TreeList1.TabIndex = 0
        Me.TreeList1.ToolTipController = Me.ToolTipController1
        '
        'TABLE_NAME
        '
        Me.TABLE_NAME.Caption = "Object"
        Me.TABLE_NAME.FieldName = "TABLE_NAME"
        Me.TABLE_NAME.MinWidth = 49
        Me.TABLE_NAME.Name = "TABLE_NAME"
        Me.TABLE_NAME.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.TABLE_NAME.ToolTip = "Drag a table or view to the query designer"
        Me.TABLE_NAME.Visible = True
        Me.TABLE_NAME.VisibleIndex = 0
        Me.TABLE_NAME.Width = 108
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "table.png")
        Me.ImageList1.Images.SetKeyName(1, "table_tab_search.png")
        '
        'ToolTipController1
        '
        Me.ToolTipController1.ToolTipStyle = DevExpress.Utils.ToolTipStyle.Windows7
        '
        'pageSQL
        '
        Me.pageSQL.Controls.Add(Me.MemoEdit1)
        Me.pageSQL.Name = "pageSQL"
        Me.pageSQL.Size = New System.Drawing.Size(601, 234)
        Me.pageSQL.Text = "SQL"
        '
        'MemoEdit1
        '
        Me.MemoEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoEdit1.Location = New System.Drawing.Point(0, 0)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Size = New System.Drawing.Size(601, 234)
        Me.MemoEdit1.TabIndex = 0
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "add.png")
        '
        'QueryDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 332)
        Me.Controls.Add(Me.tabDesigner)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QueryDesigner"
        Me.Text = "Sample.example Query Designer {V2014.1} "
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.tabDesigner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDesigner.ResumeLayout(False)
        Me.pageDesign.ResumeLayout(False)
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        CType(Me.TreeList2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riJoin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riRelated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QueryDesignerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTables, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riParameters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riGroupBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageSQL.ResumeLayout(False)
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabDesigner As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents pageDesign As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pageSQL As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TABLE_TYPE As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TABLE_NAME As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TreeList2 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents SplitterControl2 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colObjectName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents riRelated As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents colFk As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents colColumnName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAlias As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTable As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riFields As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents riTables As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents QueryDesignerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents riText As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents CmdOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CmdClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents riJoin As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents CmdExecute As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents colParameter As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riParameters As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents colGroupBy As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riGroupBy As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents colSort As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riSort As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents CmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CmdSaveAs As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CmdNew As DevExpress.XtraEditors.SimpleButton

End Class
