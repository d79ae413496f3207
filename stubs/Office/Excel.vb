' Stand-in for Excel (Microsoft.Office.Interop.Excel): a plain in-process Application with one
' worksheet that keeps its cells' values and formats, so that the host's view and the tests can
' read them back. Only the members that the REINVENT add-in, its host and its tests use.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Interface _Application
        ReadOnly Property ActiveSheet As Object
    End Interface

    <ProgId("Excel.Application")>
    Public Class Application
        Implements _Application

        Private Shared s_Running As Application
        Private ReadOnly m_ActiveSheet As New Worksheet

        ''' <summary>
        ''' A new Excel starts with one empty active worksheet. The first one started in this
        ''' process is the running Excel that GetObject(, "Excel.Application") finds.
        ''' </summary>
        Public Sub New()
            If s_Running Is Nothing Then s_Running = Me
        End Sub

        Public Shared ReadOnly Property Running As Application
            Get
                Return s_Running
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object Implements _Application.ActiveSheet
            Get
                Return m_ActiveSheet
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Friend Const StandardWidth As Double = 8.43

        ''' <summary>Only the cells that hold a value or a format are kept.</summary>
        Friend ReadOnly CellData As New Dictionary(Of (Row As Integer, Column As Integer), Cell)
        Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>Whole rows, given as "first:last", e.g. "1:1".</summary>
        Public ReadOnly Property Rows(ByVal index As String) As Range
            Get
                Dim parts() As String = index.Split(":"c)
                Return New Range(Me, CInt(parts(0)), 1, CInt(parts(parts.Length - 1)), MaxColumns)
            End Get
        End Property

        ''' <summary>The smallest block that holds every kept cell; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If CellData.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, CellData.Keys.Min(Function(k) k.Row), CellData.Keys.Min(Function(k) k.Column),
                                 CellData.Keys.Max(Function(k) k.Row), CellData.Keys.Max(Function(k) k.Column))
            End Get
        End Property
    End Class

    Friend Class Cell
        Public Value As Object
        Public InteriorColor As Object
        Public FontColor As Object
        Public FontStyle As String = "Regular"
        Public FontSize As Double = 11
    End Class

    ''' <summary>
    ''' A block of cells. Value reads and writes the block's first cell; a format written to a
    ''' block of more than one cell goes to those of its cells that are kept.
    ''' </summary>
    Public Class Range
        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_Row1, m_Column1, m_Row2, m_Column2 As Integer
        ' As in Excel, Count counts rows after Rows, columns after Columns, otherwise cells.
        Private ReadOnly m_Counts As String

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer, Optional ByVal counts As String = "Cells")
            m_Sheet = sheet
            m_Row1 = row1
            m_Column1 = column1
            m_Row2 = row2
            m_Column2 = column2
            m_Counts = counts
        End Sub

        ''' <summary>The cell at row and column, counted from the block's first cell.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Dim r As Integer = m_Row1 + row - 1
                Dim c As Integer = m_Column1 + column - 1
                Return New Range(m_Sheet, r, c, r, c)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return m_Row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return m_Column1
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(m_Sheet, m_Row1, m_Column1, m_Row2, m_Column2, "Rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(m_Sheet, m_Row1, m_Column1, m_Row2, m_Column2, "Columns")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case m_Counts
                    Case "Rows" : Return m_Row2 - m_Row1 + 1
                    Case "Columns" : Return m_Column2 - m_Column1 + 1
                    Case Else : Return CInt(CLng(m_Row2 - m_Row1 + 1) * (m_Column2 - m_Column1 + 1))
                End Select
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(m_Sheet, 1, m_Column1, Worksheet.MaxRows, m_Column2)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return FirstCell.Value
            End Get
            Set(ByVal value As Object)
                Dim key = (m_Row1, m_Column1)
                If Not m_Sheet.CellData.ContainsKey(key) Then m_Sheet.CellData(key) = New Cell
                m_Sheet.CellData(key).Value = value
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property ColumnWidth As Double
            Get
                If m_Sheet.ColumnWidths.ContainsKey(m_Column1) Then Return m_Sheet.ColumnWidths(m_Column1)
                Return Worksheet.StandardWidth
            End Get
        End Property

        ''' <summary>The stand-in shows no selection.</summary>
        Public Sub [Select]()
        End Sub

        ''' <summary>Removes the block's cells, and the widths of whole columns. Nothing moves up or left.</summary>
        Public Sub Delete()
            For Each key In KeptKeys()
                m_Sheet.CellData.Remove(key)
            Next
            If m_Row1 = 1 AndAlso m_Row2 = Worksheet.MaxRows Then
                For c As Integer = m_Column1 To m_Column2
                    m_Sheet.ColumnWidths.Remove(c)
                Next
            End If
        End Sub

        ''' <summary>Each column of the block that holds cells gets the width of its longest text, in characters.</summary>
        Public Sub AutoFit()
            For Each columnCells In KeptKeys().GroupBy(Function(k) k.Column)
                m_Sheet.ColumnWidths(columnCells.Key) = columnCells.Max(Function(k) CStr(m_Sheet.CellData(k).Value & "").Length) + 1
            Next
        End Sub

        Friend ReadOnly Property FirstCell As Cell
            Get
                Dim found As Cell = Nothing
                If m_Sheet.CellData.TryGetValue((m_Row1, m_Column1), found) Then Return found
                Return New Cell
            End Get
        End Property

        ''' <summary>Gives each kept cell of the block to change; a single cell is kept from now on.</summary>
        Friend Sub Format(ByVal change As Action(Of Cell))
            Dim key = (m_Row1, m_Column1)
            If m_Row1 = m_Row2 AndAlso m_Column1 = m_Column2 AndAlso Not m_Sheet.CellData.ContainsKey(key) Then m_Sheet.CellData(key) = New Cell
            For Each k In KeptKeys()
                change(m_Sheet.CellData(k))
            Next
        End Sub

        Private Function KeptKeys() As List(Of (Row As Integer, Column As Integer))
            Return m_Sheet.CellData.Keys.Where(Function(k) k.Row >= m_Row1 AndAlso k.Row <= m_Row2 AndAlso k.Column >= m_Column1 AndAlso k.Column <= m_Column2).ToList
        End Function
    End Class

    Public Class Interior
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        ''' <summary>Red + green * 256 + blue * 65536; Nothing for no fill.</summary>
        Public Property Color As Object
            Get
                Return m_Range.FirstCell.InteriorColor
            End Get
            Set(ByVal value As Object)
                m_Range.Format(Sub(cell) cell.InteriorColor = value)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        ''' <summary>Red + green * 256 + blue * 65536; Nothing for automatic (black).</summary>
        Public Property Color As Object
            Get
                Return m_Range.FirstCell.FontColor
            End Get
            Set(ByVal value As Object)
                m_Range.Format(Sub(cell) cell.FontColor = value)
            End Set
        End Property

        ''' <summary>"Regular", "Bold", "Italic" or "Bold Italic".</summary>
        Public Property FontStyle As String
            Get
                Return m_Range.FirstCell.FontStyle
            End Get
            Set(ByVal value As String)
                m_Range.Format(Sub(cell) cell.FontStyle = value)
            End Set
        End Property

        Public Property Size As Double
            Get
                Return m_Range.FirstCell.FontSize
            End Get
            Set(ByVal value As Double)
                m_Range.Format(Sub(cell) cell.FontSize = value)
            End Set
        End Property
    End Class

End Namespace
