Option Strict Off
Option Explicit On

Namespace HelpersInfo
Public Class SqlStatementTable
    Friend WithEvents dtSql As System.Data.DataTable
    Friend WithEvents colQuery As System.Data.DataColumn
    Friend WithEvents colIdxEditValue As System.Data.DataColumn
    Friend WithEvents colIdxTextValue As System.Data.DataColumn
    Friend WithEvents colIdxLabelValue As System.Data.DataColumn
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dtSql = New System.Data.DataTable()
        Me.colQuery = New System.Data.DataColumn()
        Me.colIdxEditValue = New System.Data.DataColumn()
        Me.colIdxTextValue = New System.Data.DataColumn()
        Me.colIdxLabelValue = New System.Data.DataColumn()
        CType(Me.dtSql, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dtSql
        '
        Me.dtSql.Columns.AddRange(New System.Data.DataColumn() {Me.colQuery, Me.colIdxEditValue, Me.colIdxTextValue, Me.colIdxLabelValue})
        Me.dtSql.PrimaryKey = New System.Data.DataColumn() {Me.colQuery}
        Me.dtSql.RemotingFormat = System.Data.SerializationFormat.Xml
        Me.dtSql.TableName = "SQL1"
        '
        'colQuery
        '
        Me.colQuery.ColumnName = "SQLT"
        Me.colQuery.AllowDBNull = False
        Me.colQuery.MaxLength = -1
        Me.colQuery.DataType = GetType(String)
        Me.colQuery.ColumnMapping = System.Data.MappingType.Attribute
        Me.colQuery.Caption = "SQLText"
        '
        'colIdxEditValue
        '
        Me.colIdxEditValue.ColumnName = "IdxE"
        Me.colIdxEditValue.AllowDBNull = False
        Me.colIdxEditValue.DefaultValue = 0
        Me.colIdxEditValue.DataType = GetType(Integer)
        Me.colIdxEditValue.ColumnMapping = System.Data.MappingType.Attribute
        Me.colIdxEditValue.Caption = "IndexEditvalue"
        '
        'colIdxTextValue
        '
        Me.colIdxTextValue.ColumnName = "IdxT"
        Me.colIdxTextValue.AllowDBNull = False
        Me.colIdxTextValue.DefaultValue = 0
        Me.colIdxTextValue.DataType = GetType(Integer)
        Me.colIdxTextValue.ColumnMapping = System.Data.MappingType.Attribute
        Me.colIdxTextValue.Caption = "IndexTextvalue"
        '
        'colIdxLabelValue
        '
        Me.colIdxLabelValue.ColumnName = "IdxL"
        Me.colIdxLabelValue.AllowDBNull = False
        Me.colIdxLabelValue.DefaultValue = 0
        Me.colIdxLabelValue.DataType = GetType(Integer)
        Me.colIdxLabelValue.ColumnMapping = System.Data.MappingType.Attribute
        Me.colIdxLabelValue.Caption = "IndexLabelvalue"
        CType(Me.dtSql, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
    Public ReadOnly Property GetTable() As DataTable
        Get
            Return dtSql
        End Get
    End Property
    Public Sub Dispose()
        If Not dtSql Is Nothing Then
            dtSql.Dispose()
        End If
    End Sub
End Class
End Namespace
