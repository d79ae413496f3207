' Shows the rows of an SQL query in a read-only grid on a form. The constructor stores the
' connection string and query. The Load event then calls FillGridByDataset, which fills a
' DataTable through an OLE DB adapter with at most MAX_PREVIEW_RECORDS rows and binds that table
' to GridControl1. Any exception is caught and answered only with a fixed message box.
Imports System.Data.OleDb

Public Class ExecuteSql
    Private m_Sql As String = ""
    Private m_Conn As String = ""

    ''' <summary>
    ''' Caps the rows read per run: Fill(0, 5000, table) starts at row 0 and stops after 5000 rows,
    ''' even if the query returns more.
    ''' </summary>
    Const MAX_PREVIEW_RECORDS As Integer = 5000

    ''' <summary>
    ''' Run the sql query to see the dataset
    ''' </summary>
    Public Sub New(ByVal parConn As String, ByVal parSql As String)
        m_Sql = parSql
        m_Conn = parConn
        InitializeComponent()
    End Sub

    Protected Sub FillGridByDataset()
        ' With an empty query nothing is loaded or bound.
        If Not String.IsNullOrEmpty(m_Sql) Then
            Dim mDataTable As New DataTable("Query")
            Try
                ' OleDbDataAdapter is het meest flexibel (JET/SNAP)
                Using mDataAdapter As New OleDbDataAdapter(m_Sql, m_Conn)
                    GridControl1.DataSource = Nothing
                    GridView1.OptionsBehavior.Editable = False
                    ' Clearing the columns before rebinding means no columns from an earlier
                    ' binding remain, so the grid builds its columns from the new table.
                    GridView1.Columns.Clear()
                    mDataAdapter.Fill(0, MAX_PREVIEW_RECORDS, mDataTable)
                    GridControl1.DataSource = mDataTable
                    GridControl1.ForceInitialize()
                End Using
            Catch Ex As Exception
                MsgBox("Cannot proceed the test. Please check your query and try again.")
            End Try
        End If
    End Sub

    Private Sub PreviewData()
        If Not String.IsNullOrEmpty(m_Sql) Then

            Dim mDataTable As New DataTable("Query")
            Try
                ' OleDbDataAdapter is het meest flexibel (JET/SNAP)
                Using mDataAdapter As New OleDbDataAdapter(m_Sql, m_Conn)
                    mDataAdapter.Fill(0, MAX_PREVIEW_RECORDS, mDataTable)
                    GridControl1.DataSource = mDataTable
                    GridControl1.ForceInitialize()
                End Using
            Catch Ex As Exception
                MsgBox("Cannot proceed the test. Please check your query and try again.")
            End Try


        End If

    End Sub

    Private Sub CmsClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsClose.Click
        Close()
    End Sub

    Private Sub ExecuteSql_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FillGridByDataset()
    End Sub
End Class
