<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserJoin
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserJoin))
        Me.cboJoin = New System.Windows.Forms.ComboBox()
        Me.cboColumn = New System.Windows.Forms.ComboBox()
        Me.cboOther = New System.Windows.Forms.ComboBox()
        Me.CmdAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
        Me.CmdOk = New DevExpress.XtraEditors.SimpleButton()
        Me.CmdClose = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboJoin
        '
        Me.cboJoin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoin.Location = New System.Drawing.Point(12, 12)
        Me.cboJoin.Name = "cboJoin"
        Me.cboJoin.Size = New System.Drawing.Size(130, 21)
        Me.cboJoin.TabIndex = 0
        '
        'cboColumn
        '
        Me.cboColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColumn.Location = New System.Drawing.Point(148, 12)
        Me.cboColumn.Name = "cboColumn"
        Me.cboColumn.Size = New System.Drawing.Size(160, 21)
        Me.cboColumn.TabIndex = 1
        '
        'cboOther
        '
        Me.cboOther.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOther.Location = New System.Drawing.Point(314, 12)
        Me.cboOther.Name = "cboOther"
        Me.cboOther.Size = New System.Drawing.Size(160, 21)
        Me.cboOther.TabIndex = 2
        '
        'CmdAdd
        '
        Me.CmdAdd.Location = New System.Drawing.Point(480, 11)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(75, 23)
        Me.CmdAdd.TabIndex = 3
        Me.CmdAdd.Text = "&Add"
        '
        'MemoEdit1
        '
        Me.MemoEdit1.Location = New System.Drawing.Point(12, 40)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Size = New System.Drawing.Size(543, 80)
        Me.MemoEdit1.TabIndex = 4
        '
        'CmdOk
        '
        Me.CmdOk.Location = New System.Drawing.Point(399, 126)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(75, 23)
        Me.CmdOk.TabIndex = 5
        Me.CmdOk.Text = "&Ok"
        '
        'CmdClose
        '
        Me.CmdClose.Location = New System.Drawing.Point(480, 126)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(75, 23)
        Me.CmdClose.TabIndex = 6
        Me.CmdClose.Text = "&Close"
        '
        'UserJoin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 160)
        Me.Controls.Add(Me.cboJoin)
        Me.Controls.Add(Me.cboColumn)
        Me.Controls.Add(Me.cboOther)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.MemoEdit1)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.CmdClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UserJoin"
        Me.Text = "Join"
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboJoin As System.Windows.Forms.ComboBox
    Friend WithEvents cboColumn As System.Windows.Forms.ComboBox
    Friend WithEvents cboOther As System.Windows.Forms.ComboBox
    Friend WithEvents CmdAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents CmdOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CmdClose As DevExpress.XtraEditors.SimpleButton
End Class
