''' <summary>
''' Lists saved queries from an XML file in the user's application data folder and lets the user
''' pick or delete one. The dataset is bound to the grid at construction and filled on load.
''' Double-clicking a row stores its connection string and query, then closes the form with OK, and
''' the caller reads them through the two read-only properties. Pressing Delete removes the selected
''' row after confirmation and rewrites the file.
''' </summary>
Public Class QueryList
    Inherits DevExpress.XtraEditors.XtraForm

    Private m_FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent\Data.xml"
    Private m_Dataset As REINVENT.AddIn.V2.FullVesion.dsQuery
    Private m_Table As DataTable
    Private m_connstring As String = ""
    Private m_query As String = ""

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_Dataset = New REINVENT.AddIn.V2.FullVesion.dsQuery
        ' Binding before the load fills the dataset lets the grid show rows as soon as they are
        ' read.
        Me.DtQueryBindingSource.DataSource = m_Dataset

    End Sub

    Private Sub QueryList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        'the xml data is read from the file and in the dataset
        m_Dataset.ReadXml(m_FilePath)

    End Sub

    Private Sub CmdClose_Click(sender As System.Object, e As System.EventArgs) Handles CmdClose.Click
        ' Cancel leaves both properties at their initial values.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub GridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles GridView1.DoubleClick
        Dim _Row As DataRow = Helpers.CurrentRow.GetCurrentRow(Me.GridView1)
        ' Nothing means no row was selected, so the form stays open and the stored values are
        ' unchanged.
        If _Row Is Nothing Then Exit Sub
        m_connstring = _Row("Connectionstring").ToString
        m_query = _Row("Query").ToString
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub GridView1_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyUp
        If e.KeyCode = Keys.Delete Then
            Try
                If MsgBox("Weet u zeker dat u deze query wilt verwijderen?" & vbCrLf & _
                              "U kunt deze actie niet ongedaan maken.", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, _
                              "Verwijderen query") = MsgBoxResult.Ok Then
                    Dim Row As DataRow = Helpers.CurrentRow.GetCurrentRow(Me.GridView1)
                    m_Dataset.dtQuery.RemovedtQueryRow(Row)
                    ' Writing before reloading keeps the file and the grid in step with the
                    ' removal.
                    m_Dataset.WriteXml(m_FilePath)
                    ' ReadXml adds rows, so the dataset is emptied before it is read back.
                    m_Dataset.Clear()
                    m_Dataset.ReadXml(m_FilePath)
                End If
            Catch ex As Exception
                MsgBox("Het verwijderen van deze rij genereert de volgende fout:" & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Set only by a double-click on a row.
    ''' </summary>
    Public ReadOnly Property Get_Connstring() As String
        Get
            Return m_connstring
        End Get
    End Property

    Public ReadOnly Property Get_Query() As String
        Get
            Return m_query
        End Get
    End Property
End Class
