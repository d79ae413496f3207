''' <summary>
''' Edits a parameter list held as one string of entries separated by "#", each entry written as
''' field;type;value. The constructor only stores the field name and the incoming string. On load, a
''' three-column table is bound to the grid, new rows get that field name by default, and the string
''' is parsed into rows. OK rebuilds the string from the rows, while Close hands back the original
''' unchanged. The caller reads the result from Get_Parameterstring once the form has closed.
''' </summary>
Public Class ParameterEdit

    Private m_OriginalParameterString As String = ""
    Private m_ReturnParameterString As String = ""
    Private m_dt As DataTable
    Private m_fieldName As String = ""

    Public Sub New(ByVal parFieldName As String, Optional ByVal parParameterString As String = "")

        ' This call is required by the designer.
        InitializeComponent()

        m_fieldName = parFieldName
        m_OriginalParameterString = parParameterString
    End Sub


    ''' <summary>
    ''' Needs m_dt to exist, so it runs from the Load handler. Entries with fewer than two parts are
    ''' skipped, so "A;int;5#B;str#C" gives the rows (A,int,5) and (B,str,"").
    ''' </summary>
    Private Sub InitData()
        If m_OriginalParameterString <> "" Then
            Dim arParms() As String
            If m_OriginalParameterString.Contains("#") Then
                arParms = Split(m_OriginalParameterString, "#", -1, CompareMethod.Text)
            Else
                ' A string without "#" is treated as a single entry.
                ReDim Preserve arParms(0)
                arParms(0) = m_OriginalParameterString
            End If

            For lrowcount As Integer = 0 To arParms.Length - 1
                Dim larPar() As String = Split(arParms(lrowcount), ";", -1, CompareMethod.Text)
                If larPar.Length > 1 Then
                    Dim drNewRow As DataRow
                    drNewRow = m_dt.NewRow()
                    drNewRow.Item("colFieldname") = larPar(0)
                    drNewRow.Item("colType") = larPar(1)
                    ' An entry without a value part gets an empty value.
                    drNewRow.Item("colValue") = If(larPar.Length > 2, larPar(2), "")
                    m_dt.Rows.Add(drNewRow)
                End If
            Next

        End If
    End Sub

    Private Sub ParameterEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_dt = New DataTable("Params")
        m_dt.Columns.Add("colFieldname", GetType(String))
        m_dt.Columns.Add("colType", GetType(String))
        m_dt.Columns.Add("colValue", GetType(String))
        GridControl1.DataSource = m_dt
        ' Set after binding, so rows the user adds in the grid start with the constructor's field
        ' name.
        m_dt.Columns("colFieldname").DefaultValue = m_fieldName
        InitData()
    End Sub

    Public ReadOnly Property Get_Parameterstring() As String
        Get
            ' Stays empty until OK or Close has been clicked.
            Return m_ReturnParameterString
        End Get
    End Property

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        m_ReturnParameterString = ""
        For Each lrow As DataRow In m_dt.Rows
            If m_ReturnParameterString <> "" Then
                m_ReturnParameterString &= "#"
            End If
            ' The value part is always written, even when empty, so the row (B,str,"") becomes
            ' "B;str;".
            m_ReturnParameterString = m_ReturnParameterString & lrow.Item("colFieldname") & ";" & lrow.Item("colType") & ";" & lrow.Item("colValue")
        Next

        Me.Close()
    End Sub

    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        m_ReturnParameterString = m_OriginalParameterString
        Me.Close()
    End Sub

    Private Sub GridView1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyUp

        If e.KeyCode = Keys.Delete Then
            Try
                Dim moView As DevExpress.XtraGrid.Views.Grid.GridView = Me.GridView1
                If moView Is Nothing Then Return
                Dim moRow As DataRow = moView.GetDataRow(GridView1.FocusedRowHandle)
                If moRow Is Nothing Then Return

                ' Every row here was added and never accepted, so Delete removes it from the table
                ' outright.
                moRow.Delete()

            Catch ex As Exception

            End Try
        End If
    End Sub

End Class
