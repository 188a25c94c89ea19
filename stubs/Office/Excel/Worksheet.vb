' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.Excel: Worksheet (its cells as read from the .xlsx, Activate,
' ExportAsFixedFormat writing a PDF of the cell texts; cells are read only) and Range (a cell or block of cells: Value, Text,
' Row, Column, Item, SpecialCells for the last cell).
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>A worksheet of a workbook.</summary>
    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384

        ''' <summary>The cells present in the sheet, keyed by Key(row, column); a value may be Nothing
        ''' for a cell that is only formatted.</summary>
        Private ReadOnly _cells As New Dictionary(Of Long, Object)
        ''' <summary>The last used row and column, worked out when first asked for (0 until then).</summary>
        Private _lastRow, _lastColumn As Integer

        Friend Sub New(book As Workbook, name As String, index As Integer)
            Me.Book = book
            Me.Name = name
            Me.Index = index
        End Sub

        Friend ReadOnly Property Book As Workbook

        ''' <summary>The sheet's name (its tab).</summary>
        Public ReadOnly Property Name As String

        ''' <summary>The sheet's 1-based position in the workbook.</summary>
        Public ReadOnly Property Index As Integer

        ''' <summary>All cells of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>Makes this the workbook's active sheet.</summary>
        Public Sub Activate()
            Book.SetActiveSheet(Me)
        End Sub

        ''' <summary>Writes the sheet as a PDF: a grid of the cell texts over the printed range, on A4
        ''' pages. Print areas and quality are not read; XPS is not stood in. Like Excel, a sheet
        ''' with nothing to print throws. A file name without an extension gets ".pdf".</summary>
        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Optional Filename As Object = Nothing,
                                       Optional Quality As Object = Nothing, Optional IncludeDocProperties As Object = Nothing,
                                       Optional IgnorePrintAreas As Object = Nothing)
            If Type <> XlFixedFormatType.xlTypePDF Then Throw New NotSupportedException("Only PDF export is stood in.")
            Dim file = If(Filename Is Nothing, Path.ChangeExtension(Book.FullName, ".pdf"), CStr(Filename))
            If Path.GetExtension(file) = "" Then file &= ".pdf"
            Dim title As String = Nothing
            If IncludeDocProperties IsNot Nothing AndAlso CBool(IncludeDocProperties) Then
                title = CStr(Book.BuiltinDocumentProperties("Title").Value)
            End If
            SheetPdf.Write(Me, file, title)
        End Sub

        Friend Shared Function Key(row As Integer, column As Integer) As Long
            Return CLng(row - 1) * MaxColumns + (column - 1)
        End Function

        Friend Shared Function RowOf(key As Long) As Integer
            Return CInt(key \ MaxColumns) + 1
        End Function

        Friend Shared Function ColumnOf(key As Long) As Integer
            Return CInt(key Mod MaxColumns) + 1
        End Function

        ''' <summary>The keys of the cells present in the sheet.</summary>
        Friend ReadOnly Property CellKeys As ICollection(Of Long)
            Get
                Return _cells.Keys
            End Get
        End Property

        Friend Function GetValue(row As Integer, column As Integer) As Object
            Dim v As Object = Nothing
            _cells.TryGetValue(Key(row, column), v)
            Return v
        End Function

        ''' <summary>Keeps a value read from the file.</summary>
        Friend Sub LoadValue(row As Integer, column As Integer, value As Object)
            _cells(Key(row, column)) = value
        End Sub

        ''' <summary>The last used row and column (1, 1 for an empty sheet).</summary>
        Friend Sub GetLastCell(ByRef row As Integer, ByRef column As Integer)
            If _lastRow = 0 Then
                _lastRow = 1
                _lastColumn = 1
                For Each k In _cells.Keys
                    _lastRow = Math.Max(_lastRow, RowOf(k))
                    _lastColumn = Math.Max(_lastColumn, ColumnOf(k))
                Next
            End If
            row = _lastRow
            column = _lastColumn
        End Sub

        ''' <summary>The text Excel shows for a value in the General format.</summary>
        Friend Shared Function DisplayText(value As Object) As String
            If value Is Nothing Then Return ""
            If TypeOf value Is Boolean Then Return If(CBool(value), "TRUE", "FALSE")
            If TypeOf value Is Double Then Return CDbl(value).ToString("G10", CultureInfo.CurrentCulture)
            Return CStr(value)
        End Function
    End Class

    ''' <summary>A cell or a block of cells of a worksheet.</summary>
    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Private ReadOnly _rowCount As Integer
        Private ReadOnly _columnCount As Integer

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            If row < 1 OrElse column < 1 OrElse row > Worksheet.MaxRows OrElse column > Worksheet.MaxColumns Then
                Throw New ArgumentOutOfRangeException(NameOf(row), "The cell is outside the sheet.")
            End If
            _sheet = sheet
            Me.Row = row
            Me.Column = column
            _rowCount = rowCount
            _columnCount = columnCount
        End Sub

        ''' <summary>The 1-based row of the first cell.</summary>
        Public ReadOnly Property Row As Integer

        ''' <summary>The 1-based column of the first cell.</summary>
        Public ReadOnly Property Column As Integer

        ''' <summary>The cell at this row and column counted from the first cell (1-based); with one
        ''' index, the cells are counted along the rows.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r, c As Integer
                If ColumnIndex Is Nothing Then
                    Dim i = CInt(RowIndex) - 1
                    r = i \ _columnCount + 1
                    c = i Mod _columnCount + 1
                Else
                    r = CInt(RowIndex)
                    c = CInt(ColumnIndex)
                End If
                Return New Range(_sheet, Row + r - 1, Column + c - 1, 1, 1)
            End Get
        End Property

        ''' <summary>The cell's value: Nothing when empty, Double for a number, String for text,
        ''' Boolean for TRUE/FALSE. Single cells only.</summary>
        Public ReadOnly Property Value As Object
            Get
                CheckSingle()
                Return _sheet.GetValue(Row, Column)
            End Get
        End Property

        ''' <summary>The text shown for the cell ("" when empty), in the General format.</summary>
        Public ReadOnly Property Text As String
            Get
                CheckSingle()
                Return Worksheet.DisplayText(_sheet.GetValue(Row, Column))
            End Get
        End Property

        ''' <summary>xlCellTypeLastCell: the cell at the sheet's last used row and last used column
        ''' (A1 for an empty sheet). Other types are not stood in.</summary>
        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            If Type <> XlCellType.xlCellTypeLastCell Then Throw New NotSupportedException("Only xlCellTypeLastCell is stood in.")
            Dim lastRow, lastColumn As Integer
            _sheet.GetLastCell(lastRow, lastColumn)
            Return New Range(_sheet, lastRow, lastColumn, 1, 1)
        End Function

        Private Sub CheckSingle()
            If _rowCount <> 1 OrElse _columnCount <> 1 Then Throw New NotSupportedException("Only single cells are read here.")
        End Sub
    End Class

End Namespace
