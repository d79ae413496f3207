Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' Excel's part: starts Excel with an empty active sheet, loads the add-in as the add-in runtime
''' does, and shows the ribbon's visible groups beside the active sheet's cells.
''' </summary>
Module Program

    ''' <summary>
    ''' The calls must come in this order. Start runs before CreateRibbonObjects, and each ribbon's
    ''' load runs before HostForm is built, because HostForm reads the groups' Visible, labels and
    ''' buttons only once, in its constructor.
    ''' </summary>
    Sub Main()
        Application.EnableVisualStyles()
        Dim oXL As New Excel.Application
        Dim addIn As New REINVENT.AddIn.V2.ThisAddIn
        addIn.Start(New Microsoft.Office.Tools.Excel.ApplicationFactory, oXL)
        Dim ribbons() As RibbonBase = addIn.CreateRibbonObjects()
        For Each ribbon As RibbonBase In ribbons
            ribbon.PerformLoad()
        Next
        Application.Run(New HostForm(oXL, ribbons))
    End Sub

End Module

Public Class HostForm
    Inherits Form

    Private ReadOnly m_Excel As Excel.Application
    Private ReadOnly m_Sheet As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 50}

    Public Sub New(ByVal oXL As Excel.Application, ByVal ribbons() As RibbonBase)
        m_Excel = oXL
        Text = "Excel (stand-in)"
        ClientSize = New Size(900, 500)
        Dim ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        For Each ribbon As RibbonBase In ribbons
            For Each tab As RibbonTab In ribbon.Tabs
                For Each group As RibbonGroup In tab.Groups
                    ' Hidden groups are skipped. The bar is built only once, so a group that a
                    ' click makes visible later never appears.
                    If Not group.Visible Then Continue For
                    Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                    Dim buttons As New FlowLayoutPanel With {.Location = New Point(6, 18), .AutoSize = True}
                    For Each button As RibbonButton In group.Items.OfType(Of RibbonButton)()
                        Dim shown As New Button With {.Text = button.Label, .Image = button.Image, .TextImageRelation = TextImageRelation.ImageAboveText, .AutoSize = True}
                        ' The handler below captures this local, so each shown button clicks its
                        ' own RibbonButton.
                        Dim clicked As RibbonButton = button
                        AddHandler shown.Click, Sub() ClickButton(clicked)
                        buttons.Controls.Add(shown)
                    Next
                    box.Controls.Add(buttons)
                    ribbonBar.Controls.Add(box)
                Next
            Next
        Next
        ' Docking goes from the last control added to the first. ribbonBar is added last, so it
        ' takes the top edge and the grid fills the rest.
        Controls.Add(m_Sheet)
        Controls.Add(ribbonBar)
        ShowSheet()
    End Sub

    Private Sub ClickButton(ByVal button As RibbonButton)
        ' As Office does with the add-in's errors, an exception from a click is only reported.
        Try
            button.PerformClick()
        Catch ex As Exception
            MessageBox.Show(ex.Message, button.Label)
        End Try
        ' The sheet is redrawn even when the click threw, so cells written before the exception
        ' still show.
        ShowSheet()
    End Sub

    ''' <summary>Shows the active sheet's cells, from A1 to the end of the used range, with their formats.</summary>
    Private Sub ShowSheet()
        Dim sheet As Excel.Worksheet = CType(m_Excel.ActiveSheet, Excel.Worksheet)
        Dim used As Excel.Range = sheet.UsedRange
        ' UsedRange B3:D10 gives Row 3 and Rows.Count 8, so lastRow is 10. Drawing still starts at
        ' row 1 and column 1, so empty leading rows and columns show too.
        Dim lastRow As Integer = used.Row + used.Rows.Count - 1
        Dim lastColumn As Integer = used.Column + used.Columns.Count - 1
        m_Sheet.Rows.Clear()
        m_Sheet.Columns.Clear()
        For c As Integer = 1 To lastColumn
            Dim column As Integer = m_Sheet.Columns.Add("c" & c, ColumnName(c))
            ' Excel's column width in characters becomes pixels. A width of 8.43 gives CInt(75.87)
            ' + 5 = 81.
            m_Sheet.Columns(column).Width = CInt(sheet.Cells(1, c).ColumnWidth * 9) + 5
        Next
        For r As Integer = 1 To lastRow
            Dim row As DataGridViewRow = m_Sheet.Rows(m_Sheet.Rows.Add())
            row.HeaderCell.Value = CStr(r)
            For c As Integer = 1 To lastColumn
                Dim cell As Excel.Range = sheet.Cells(r, c)
                Dim shown As DataGridViewCell = row.Cells(c - 1)
                shown.Value = cell.Value
                ' The Nothing check is needed because CInt(Nothing) would give 0, which would
                ' paint the cell black.
                If cell.Interior.Color IsNot Nothing Then shown.Style.BackColor = ColorTranslator.FromOle(CInt(cell.Interior.Color))
                If cell.Font.Color IsNot Nothing Then shown.Style.ForeColor = ColorTranslator.FromOle(CInt(cell.Font.Color))
                ' Only bold is carried over. "Bold Italic" shows as bold, and italic is dropped.
                shown.Style.Font = New Font(m_Sheet.Font.FontFamily, CSng(cell.Font.Size), If(cell.Font.FontStyle.Contains("Bold"), FontStyle.Bold, FontStyle.Regular))
            Next
        Next
        ' This clears the grid's selection so that no cell is highlighted.
        m_Sheet.CurrentCell = Nothing
    End Sub

    ''' <summary>A, B, ..., Z, AA, ...</summary>
    Private Shared Function ColumnName(ByVal column As Integer) As String
        Dim name As String = ""
        Do While column > 0
            ' Letters work in base 26 without a zero digit. For 28, (27 Mod 26) = 1 gives "B" and
            ' 27 \ 26 = 1 gives "A", so the result is "AB". For 26, the first step gives "Z" and
            ' the next value is 0, so the result is "Z".
            name = ChrW(AscW("A"c) + (column - 1) Mod 26) & name
            column = (column - 1) \ 26
        Loop
        Return name
    End Function

End Class
