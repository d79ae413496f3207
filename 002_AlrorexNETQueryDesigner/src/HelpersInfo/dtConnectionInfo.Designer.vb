Option Strict Off
Option Explicit On
Imports System.ComponentModel
Namespace HelpersInfo
Public Class dtConnectionInfo
    Friend WithEvents dtConnInfo As System.Data.DataTable
    Friend WithEvents colParameter As System.Data.DataColumn
    Friend WithEvents colValue As System.Data.DataColumn
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dtConnInfo = New System.Data.DataTable()
        Me.colParameter = New System.Data.DataColumn()
        Me.colValue = New System.Data.DataColumn()
        CType(Me.dtConnInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'dtConnInfo
        '
        Me.dtConnInfo.Columns.AddRange(New System.Data.DataColumn() {Me.colParameter, Me.colValue})
        Me.dtConnInfo.PrimaryKey = New System.Data.DataColumn() {Me.colParameter}
        Me.dtConnInfo.RemotingFormat = System.Data.SerializationFormat.Xml
        Me.dtConnInfo.TableName = "CI"
        '
        'colParameter
        '
        Me.colParameter.ColumnName = "PM"
        Me.colParameter.AllowDBNull = False
        Me.colParameter.MaxLength = 80
        Me.colParameter.DataType = GetType(String)
        Me.colParameter.ColumnMapping = System.Data.MappingType.Attribute
        Me.colParameter.Caption = "Parameter"
        '
        'colValue
        '
        Me.colValue.ColumnName = "PV"
        Me.colValue.AllowDBNull = False
        Me.colValue.MaxLength = 80
        Me.colValue.DataType = GetType(String)
        Me.colValue.ColumnMapping = System.Data.MappingType.Attribute
        Me.colValue.Caption = "Value"
        CType(Me.dtConnInfo, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Public ReadOnly Property GetTable() As DataTable
        Get
            Return dtConnInfo
        End Get
    End Property
    Public Sub Dispose()

        If Not dtConnInfo Is Nothing Then
            dtConnInfo.Dispose()
        End If

    End Sub
End Class
End Namespace
