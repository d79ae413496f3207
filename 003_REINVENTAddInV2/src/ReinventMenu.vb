' Excel ribbon for the add-in. Connect edits or builds an OLE DB connection string with the Data
' Link dialog and stores it through iniConnString. The query button opens a query designer that
' uses a data.xml file in the user's application-data Reinvent folder, which Connect creates, and
' can then overwrite the active sheet with the result. The other buttons open the about box and
' the OpenQuery form. Group2 is hidden outside the full version.
Imports System.Linq
Imports System.Xml.Linq
Imports System.ComponentModel
Imports Office = Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports MSDASC
Imports ADODB
Imports Alrorex.NET.Sql.Connection.Picker
Imports REINVENT.Connect.V4


Public Class ReinventMenu

    Private Sub ReinventMenu_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.[Load]
        If Not IsFullVersion Then
            Group2.Visible = False
        End If
    End Sub

    Private Sub rbiConnect_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles rbiConnect.Click
        ' Makes sure the Reinvent folder exists, because Button1_Click passes a path inside it to
        ' the query designer.
        If Not (IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent")) Then
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent")
        End If

        'Toon Verkenner
        ' http:'www.dbforums.com/showthread.php?t=672389
        Dim DataLink As New DataLinks()
        Dim cn As New Connection

        Dim strConn As String = (New iniConnString).ReadValue("")
        Dim oConnDia As New SQL_Connection_Dialog

        If strConn <> "" Then
            cn.ConnectionString = strConn
            ' PromptEdit takes an Object, so cn is handed over through oCn, and both name the same
            ' Connection instance. That is why cn.ConnectionString shows the edits afterwards.
            Dim oCn As Object = cn

            Try
                ' When the dialog is cancelled, strConn keeps the old string and it is written
                ' back unchanged.
                If DataLink.PromptEdit(oCn) = True Then
                    strConn = cn.ConnectionString
                End If
            Catch ex As System.Exception
                ' If the dialog throws, an empty string is written back and replaces the stored
                ' connection string.
                strConn = ""
            End Try

            Dim ini As New iniConnString
            ini.WriteValue(strConn, "")
        Else
            cn = DataLink.PromptNew
            ' A cancelled dialog gives no connection, and nothing is saved.
            If cn Is Nothing Then Exit Sub

            strConn = cn.ConnectionString

            Dim ini As New iniConnString
            ini.WriteValue(strConn, "")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button1.Click
        ' Passes the connection string from Helpers, the data.xml path, the full-version flag and
        ' an empty string to the designer.
        Dim frmQuery As New Alrorex.NET.Query.Designer.QueryDesigner((New Helpers).Get_Connectiostring, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Reinvent\data.xml", True, Version.IsFullVersion, "")
        frmQuery.ShowDialog()

        If frmQuery.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Asks, in Dutch, whether to export the result to the current sheet. Nothing is
            ' written unless the dialog returned OK and the answer is Yes.
            If MsgBox("Wilt u het resultaat op het huidige werkblad exporteren?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Exporteren resultaat") = MsgBoxResult.Yes Then
                Dim result As DataTable = frmQuery.Get_ResultData

                ' Get the running Excel's Application object.
                Dim oXL As Excel.Application
                Dim oSheet As Excel.Worksheet

                oXL = CType(GetObject(, "Excel.application"), Excel.Application)

                ' Writes to the add-in host's active sheet through GetActiveSheet, not through
                ' oXL.
                oSheet = GetActiveSheet()

                ' Add table headers going cell by cell.
                Dim rowCount As Integer = result.Rows.Count
                Dim columnCount As Short = result.Columns.Count
                'Result klaarzetten
                With oSheet
                    .Cells.Select()
                    ' Clears every cell first, so old data cannot remain beyond the new result.
                    .Cells.Delete()

                    ' Headers go in row 1, and table column i goes to sheet column i + 1 because
                    ' Excel cells start at 1.
                    For i As Short = 0 To columnCount - 1
                        .Cells(1, i + 1).Value = result.Columns(i).ColumnName
                        .Cells(1, i + 1).Interior.Color = RGB(55, 96, 145)
                        .Cells(1, i + 1).Font.Color = RGB(255, 255, 255)
                    Next

                    Dim row As Integer = 0

                    ' Data starts at row 2. For example, the third table row has row = 2 and lands
                    ' on sheet row 4.
                    For Each dr As DataRow In result.Rows
                        For j As Short = 0 To columnCount - 1
                            .Cells(row + 2, j + 1).value = dr.Item(j)
                        Next
                        row += 1
                    Next

                    .Rows("1:1").Font.FontStyle = "Bold"
                    .Rows("1:1").Font.Size = 10
                    .Cells.Columns.AutoFit()
                    .Cells.Select()
                    .Cells.EntireColumn.AutoFit()
                    ' Selecting A1 leaves the sheet scrolled to the top-left after the whole-sheet
                    ' selections.
                    .Cells(1, 1).Select()
                End With

            End If
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click
        Dim frmAbout As New AboutBox1
        frmAbout.ShowDialog()
    End Sub

    Public ReadOnly Property ExcelApp() As Excel._Application
        Get
            Return Globals.ThisAddIn.Application
        End Get
    End Property

    ''' <summary>
    ''' If the active sheet is not a worksheet, such as a chart sheet, this cast throws.
    ''' </summary>
    Private Function GetActiveSheet() As Excel.Worksheet
        Return CType(ExcelApp.ActiveSheet, Excel.Worksheet)
    End Function

    Private Sub Button3_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button3.Click
        Dim frm As New OpenQuery
        frm.ShowDialog()
    End Sub
End Class
