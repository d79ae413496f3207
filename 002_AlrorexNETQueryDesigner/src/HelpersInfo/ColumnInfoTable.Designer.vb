Option Strict Off
Option Explicit On
Namespace HelpersInfo
Public Class ColumnInfoTable
    Friend WithEvents dtColumnInfo As System.Data.DataTable
    Friend WithEvents colColumn As System.Data.DataColumn
    Friend WithEvents colAlias As System.Data.DataColumn
    Friend WithEvents colTableName As System.Data.DataColumn
    Friend WithEvents colParameter As System.Data.DataColumn
    Friend WithEvents colGroup As System.Data.DataColumn
    Friend WithEvents colSort As System.Data.DataColumn
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dtColumnInfo = New System.Data.DataTable()
        Me.colColumn = New System.Data.DataColumn()
        Me.colAlias = New System.Data.DataColumn()
        Me.colTableName = New System.Data.DataColumn()
        Me.colParameter = New System.Data.DataColumn()
        Me.colGroup = New System.Data.DataColumn()
        Me.colSort = New System.Data.DataColumn()
        CType(Me.dtColumnInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dtColumnInfo
        '
        Me.dtColumnInfo.Columns.AddRange(New System.Data.DataColumn() {Me.colColumn, Me.colAlias, Me.colTableName, Me.colParameter, Me.colGroup, Me.colSort})
        Me.dtColumnInfo.PrimaryKey = New System.Data.DataColumn() {Me.colColumn, Me.colAlias}
        Me.dtColumnInfo.RemotingFormat = System.Data.SerializationFormat.Xml
        Me.dtColumnInfo.TableName = "CN"
        '
        'colColumn
        '
        Me.colColumn.ColumnName = "CNN"
        Me.colColumn.AllowDBNull = False
        Me.colColumn.MaxLength = 80
        Me.colColumn.DataType = GetType(String)
        Me.colColumn.ColumnMapping = System.Data.MappingType.Attribute
        Me.colColumn.Caption = "ColumnName"
        '
        'colAlias
        '
        Me.colAlias.ColumnName = "ALI"
        Me.colAlias.AllowDBNull = False
        Me.colAlias.MaxLength = 80
        Me.colAlias.DataType = GetType(String)
        Me.colAlias.ColumnMapping = System.Data.MappingType.Attribute
        Me.colAlias.Caption = "Alias"
        '
        'colTableName
        '
        Me.colTableName.ColumnName = "TBN"
        Me.colTableName.AllowDBNull = False
        Me.colTableName.MaxLength = 80
        Me.colTableName.DataType = GetType(String)
        Me.colTableName.ColumnMapping = System.Data.MappingType.Attribute
        Me.colTableName.Caption = "TableName"
        '
        'colParameter
        '
        Me.colParameter.ColumnName = "PRM"
        Me.colParameter.AllowDBNull = False
        Me.colParameter.MaxLength = 1000
        Me.colParameter.DataType = GetType(String)
        Me.colParameter.ColumnMapping = System.Data.MappingType.Attribute
        Me.colParameter.Caption = "Parameter"
        '
        'colGroup
        '
        Me.colGroup.ColumnName = "GRP"
        Me.colGroup.AllowDBNull = False
        Me.colGroup.MaxLength = 20
        Me.colGroup.DefaultValue = ""
        Me.colGroup.DataType = GetType(String)
        Me.colGroup.ColumnMapping = System.Data.MappingType.Attribute
        Me.colGroup.Caption = "GroupBy"
        '
        'colSort
        '
        Me.colSort.ColumnName = "SRT"
        Me.colSort.AllowDBNull = False
        Me.colSort.MaxLength = 20
        Me.colSort.DefaultValue = ""
        Me.colSort.DataType = GetType(String)
        Me.colSort.ColumnMapping = System.Data.MappingType.Attribute
        Me.colSort.Caption = "Sort"
        CType(Me.dtColumnInfo, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Public ReadOnly Property GetTable() As DataTable
        Get
            Return dtColumnInfo
        End Get
    End Property
    Public Sub Dispose()
        If Not dtColumnInfo Is Nothing Then
            dtColumnInfo.Dispose()
        End If

    End Sub
End Class
End Namespace
