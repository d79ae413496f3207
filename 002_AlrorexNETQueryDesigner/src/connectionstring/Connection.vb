' Turns a keyed list of settings into an OLE DB connection string and a connection object.
' Connection wraps an IConnection whose ParameterFactory entries are read in insertion order by
' GetConnectionstring, and the connection property hands that string to a new OleDbConnection.
' IConnection keeps keys unique on Add and looks up values by key.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Namespace connectionstring
''' <summary>
''' Connection object
''' </summary>
Public Class Connection
    Public Sub New(ByVal parIconn As IConnection)
        m_iConn = parIconn
    End Sub
    Private m_datasource As String
    Private m_instance As String
    Private m_username As String
    Private m_password As String
    Private m_secu As Enums.TrueFalse
    Private m_iConn As IConnection
    Private m_params As List(Of Parameters.Parameter)
    Private m_connection As New OleDbConnection
    Private m_connectionProvider As SqlConnectionStringBuilder
    Public ReadOnly Property GetConnectionstring() As String
        Get
            Try
                Dim _con As New System.Text.StringBuilder
                For index = 0 To m_iConn.parameters.Count - 1
                    ' Each setting becomes "Key=Value;" in the order it was added, so keys "A" and
                    ' "B" with values "1" and "2" give "A=1;B=2;". A value holding ";", "=" or a
                    ' quote is quoted.
                    System.Data.Common.DbConnectionStringBuilder.AppendKeyValuePair(_con, m_iConn.Item(index).Key, m_iConn.Item(index).Value)
                    _con.Append(";")
                Next
                Return _con.ToString
            Catch
                ' Any exception while building the string, such as m_iConn being Nothing, yields
                ' an empty string instead of propagating.
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property connection As OleDbConnection
        Get
            Try
                ' Each read creates a new OleDbConnection from the current settings, so entries
                ' added later appear on the next read and the caller gets a separate object each
                ' time.
                Return New OleDbConnection(GetConnectionstring)
            Catch
                Return Nothing
            End Try
        End Get
    End Property
End Class
''' <summary>
''' Connection interface
''' </summary>
Public Class IConnection
    Public parameters As New List(Of Parameters.ParameterFactory)
    Private m_key As String
    Private m_value As String
    Public Sub Add(ByVal parameter As Parameters.ParameterFactory)
        ' A repeated key is dropped silently, so adding A with 1 and then A with 2 keeps A=1.
        If Not Exists(parameter) Then
            parameters.Add(parameter)
        End If
    End Sub
    Default ReadOnly Property Item(ByVal index As Integer) As Parameters.ParameterFactory
        Get
            Return parameters.Item(index)
        End Get
    End Property
    Public Function Exists(ByVal p As Parameters.ParameterFactory) As Boolean
        Dim _cnt As Integer = parameters.Count
        For index As Integer = 0 To _cnt - 1
            If Item(index).Key = p.Key Then
                Return True
            Else
                Continue For
            End If
        Next
        Return False
    End Function
    Public Function GetParameterValue(Optional ByVal parKey As String = "") As String
        For index As Integer = 0 To parameters.Count - 1
            If parameters(index).Key = parKey Then
                Return parameters(index).Value
            End If
        Next
        ' A missing key returns the same empty string as a key whose value is empty, so callers
        ' cannot tell the two apart.
        Return ""
    End Function
End Class
End Namespace
