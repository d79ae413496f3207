Option Strict Off
Option Explicit On
Imports System.ComponentModel
Namespace HelpersInfo
Public Class TableInfoTable
    Friend WithEvents dtTableInfo As System.Data.DataTable
    Friend WithEvents colTableName As System.Data.DataColumn
    Friend WithEvents colJoin As System.Data.DataColumn
    Friend WithEvents colId As System.Data.DataColumn
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dtTableInfo = New System.Data.DataTable()
        Me.colId = New System.Data.DataColumn()
        Me.colTableName = New System.Data.DataColumn()
        Me.colJoin = New System.Data.DataColumn()
        CType(Me.dtTableInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dtTableInfo
        '
        Me.dtTableInfo.Columns.AddRange(New System.Data.DataColumn() {Me.colId, Me.colTableName, Me.colJoin})
        Me.dtTableInfo.PrimaryKey = New System.Data.DataColumn() {Me.colId}
        Me.dtTableInfo.RemotingFormat = System.Data.SerializationFormat.Xml
        Me.dtTableInfo.TableName = "TN"
        '
        'colId
        '
        Me.colId.ColumnName = "TID"
        Me.colId.AllowDBNull = False
        Me.colId.AutoIncrement = True
        Me.colId.AutoIncrementSeed = 1
        Me.colId.AutoIncrementStep = 1
        Me.colId.Unique = True
        Me.colId.DataType = GetType(Integer)
        Me.colId.ColumnMapping = System.Data.MappingType.Attribute
        Me.colId.Caption = "Id"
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
        'colJoin
        '
        Me.colJoin.ColumnName = "JN"
        Me.colJoin.AllowDBNull = True
        Me.colJoin.MaxLength = 255
        Me.colJoin.DataType = GetType(String)
        Me.colJoin.ColumnMapping = System.Data.MappingType.Attribute
        Me.colJoin.Caption = "JoinInfo"
        CType(Me.dtTableInfo, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Public ReadOnly Property GetTable() As DataTable
        Get
            Return dtTableInfo
        End Get
    End Property
    Public Sub Dispose()
        If Not dtTableInfo Is Nothing Then
            dtTableInfo.Dispose()
        End If

    End Sub
End Class
End Namespace
