Option Strict Off
Option Explicit On

Namespace HelpersInfo
Public Class FilterInfoTable
    Friend WithEvents dtBaseFilters As System.Data.DataTable
    Friend WithEvents colFilterType As System.Data.DataColumn
    Friend WithEvents colFilter As System.Data.DataColumn
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dtBaseFilters = New System.Data.DataTable()
        Me.colFilterType = New System.Data.DataColumn()
        Me.colFilter = New System.Data.DataColumn()
        CType(Me.dtBaseFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dtBaseFilters
        '
        Me.dtBaseFilters.Columns.AddRange(New System.Data.DataColumn() {Me.colFilterType, Me.colFilter})
        Me.dtBaseFilters.PrimaryKey = New System.Data.DataColumn() {Me.colFilterType}
        Me.dtBaseFilters.RemotingFormat = System.Data.SerializationFormat.Xml
        Me.dtBaseFilters.TableName = "BFLT"
        '
        'colFilterType
        '
        Me.colFilterType.ColumnName = "BFT"
        Me.colFilterType.AllowDBNull = False
        Me.colFilterType.MaxLength = 80
        Me.colFilterType.DataType = GetType(String)
        Me.colFilterType.ColumnMapping = System.Data.MappingType.Attribute
        Me.colFilterType.Caption = "FilterType"
        '
        'colFilter
        '
        Me.colFilter.ColumnName = "BF"
        Me.colFilter.AllowDBNull = True
        Me.colFilterType.MaxLength = -1
        Me.colFilter.DefaultValue = ""
        Me.colFilter.DataType = GetType(String)
        Me.colFilter.ColumnMapping = System.Data.MappingType.Attribute
        Me.colFilter.Caption = "BaseFilter"
        CType(Me.dtBaseFilters, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Public ReadOnly Property GetTable() As DataTable
        Get
            Return dtBaseFilters
        End Get
    End Property
    Public Sub Dispose()
        If Not dtBaseFilters Is Nothing Then
            dtBaseFilters.Dispose()
        End If

    End Sub
End Class
End Namespace
