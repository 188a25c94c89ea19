' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core):
' reading a workbook from its .xlsx file and saving it back, through DocumentFormat.OpenXml. Read: the
' sheets in workbook.xml order with their cells (shared and inline strings, numbers, booleans, cached
' formula results), the active tab, the custom file properties (docProps/custom.xml) and the core Title.
' Saved: the custom properties and the Title.
Imports System.Globalization
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.CustomProperties
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.VariantTypes
Imports Microsoft.Office.Core
Imports S = DocumentFormat.OpenXml.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxFile
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Const CustomFormatId As String = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"

        ''' <summary>Fills a new workbook from its file.</summary>
        Friend Sub Load(book As Workbook)
            Using doc = SpreadsheetDocument.Open(book.FullName, False)
                Dim wbPart = doc.WorkbookPart
                Dim sst As String() = {}
                If wbPart.SharedStringTablePart IsNot Nothing Then
                    sst = wbPart.SharedStringTablePart.SharedStringTable.Elements(Of S.SharedStringItem)().Select(AddressOf ItemText).ToArray()
                End If
                For Each entry In wbPart.Workbook.Sheets.Elements(Of S.Sheet)()
                    Dim part = TryCast(wbPart.GetPartById(entry.Id.Value), WorksheetPart)
                    ' Chart sheets are skipped, so Sheets holds worksheets only and their
                    ' positions can differ from Excel's, whose Sheets collection also counts chart
                    ' sheets.
                    If part Is Nothing Then Continue For ' a chart sheet
                    Dim sheet As New Worksheet(book, entry.Name.Value, book.Sheets.Count + 1)
                    ReadCells(part, sst, sheet)
                    book.AddSheet(sheet)
                Next
                If book.Sheets.Count = 0 Then Throw New InvalidDataException("The workbook has no worksheet.")
                Dim view = wbPart.Workbook.BookViews?.GetFirstChild(Of S.WorkbookView)()
                Dim tab = If(view?.ActiveTab Is Nothing, 0, CInt(view.ActiveTab.Value))
                book.SetActiveSheet(book.Sheets(System.Math.Min(tab, book.Sheets.Count - 1) + 1))

                If doc.CustomFilePropertiesPart IsNot Nothing Then
                    For Each p In doc.CustomFilePropertiesPart.Properties.Elements(Of CustomDocumentProperty)()
                        Dim v = p.FirstChild
                        If p.Name Is Nothing OrElse v Is Nothing Then Continue For
                        Dim type As MsoDocProperties, value As Object = v.InnerText
                        Select Case v.LocalName
                            Case "i1", "i2", "i4", "i8", "int", "ui1", "ui2", "ui4", "ui8", "uint"
                                type = MsoDocProperties.msoPropertyTypeNumber
                            Case "r4", "r8", "decimal"
                                type = MsoDocProperties.msoPropertyTypeFloat
                                value = Double.Parse(v.InnerText, Inv)
                            Case "bool"
                                type = MsoDocProperties.msoPropertyTypeBoolean
                                value = v.InnerText = "true" OrElse v.InnerText = "1"
                            Case "filetime", "date"
                                type = MsoDocProperties.msoPropertyTypeDate
                                value = Date.Parse(v.InnerText, Inv)
                            Case Else
                                type = MsoDocProperties.msoPropertyTypeString
                        End Select
                        book.CustomDocumentProperties.Load(p.Name.Value, type, value)
                    Next
                End If
                book.BuiltinDocumentProperties.Load("Title", MsoDocProperties.msoPropertyTypeString, doc.PackageProperties.Title)
            End Using
        End Sub

        Private Sub ReadCells(part As WorksheetPart, sst As String(), sheet As Worksheet)
            Dim r = 0
            For Each row In part.Worksheet.Descendants(Of S.Row)()
                r = If(row.RowIndex Is Nothing, r + 1, CInt(row.RowIndex.Value))
                Dim c = 0
                For Each cell In row.Elements(Of S.Cell)()
                    c = If(cell.CellReference Is Nothing, c + 1, ColumnNumber(cell.CellReference.Value))
                    sheet.LoadValue(r, c, CellValue(cell, sst))
                Next
            Next
        End Sub

        ''' <summary>A cell's value as Excel gives it: String, Double, Boolean or Nothing.</summary>
        Private Function CellValue(cell As S.Cell, sst As String()) As Object
            Dim type = If(cell.DataType Is Nothing, S.CellValues.Number, cell.DataType.Value)
            If type = S.CellValues.InlineString Then Return If(cell.InlineString Is Nothing, Nothing, ItemText(cell.InlineString))
            Dim raw = cell.CellValue?.Text
            If raw Is Nothing Then Return Nothing
            If type = S.CellValues.SharedString Then Return sst(Integer.Parse(raw, Inv))
            If type = S.CellValues.Boolean Then Return raw = "1" OrElse raw = "true"
            ' Cell styles are not read, so a date-formatted number stays a Double here, whereas
            ' Excel's Range.Value gives a Date for such a cell.
            If type = S.CellValues.Number Then Return Double.Parse(raw, NumberStyles.Float, Inv)
            If type = S.CellValues.Date Then Return Date.Parse(raw, Inv)
            ' An error cell comes back as its text, such as "#N/A", whereas Excel's Range.Value
            ' gives an Integer error code for it.
            Return raw ' a formula's string result, or an error such as #N/A
        End Function

        ''' <summary>The text of a shared or inline string: its plain text or its runs, without the
        ''' phonetic (furigana) runs.</summary>
        Private Function ItemText(item As OpenXmlElement) As String
            Return String.Concat(item.ChildElements.Where(Function(e) TypeOf e Is S.Text OrElse TypeOf e Is S.Run).Select(Function(e) e.InnerText))
        End Function

        ''' <summary>The 1-based column of a reference such as "AB12".</summary>
        Private Function ColumnNumber(reference As String) As Integer
            Dim n = 0
            For Each ch In reference.ToUpperInvariant()
                If ch < "A"c OrElse ch > "Z"c Then Exit For
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        ''' <summary>Writes the custom properties and the Title to the file.</summary>
        Friend Sub Save(book As Workbook)
            ' Only the custom properties and the Title are written back; cells and everything else
            ' in the package stay as they were in the file, unlike Excel's Workbook.Save, which
            ' writes the whole workbook.
            Using doc = SpreadsheetDocument.Open(book.FullName, True)
                If book.CustomDocumentProperties.Count > 0 OrElse doc.CustomFilePropertiesPart IsNot Nothing Then
                    Dim part = If(doc.CustomFilePropertiesPart, doc.AddCustomFilePropertiesPart())
                    Dim props As New Properties()
                    props.AddNamespaceDeclaration("vt", "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes")
                    Dim id = 2
                    For Each p As DocumentProperty In book.CustomDocumentProperties
                        Dim entry As New CustomDocumentProperty() With {.FormatId = CustomFormatId, .PropertyId = id, .Name = p.Name}
                        entry.AppendChild(VariantOf(p))
                        props.AppendChild(entry)
                        id += 1
                    Next
                    part.Properties = props
                End If

                Dim title = CStr(book.BuiltinDocumentProperties("Title").Value)
                If title <> If(doc.PackageProperties.Title, "") Then doc.PackageProperties.Title = title
            End Using
        End Sub

        Private Function VariantOf(p As DocumentProperty) As OpenXmlElement
            Select Case p.Type
                Case MsoDocProperties.msoPropertyTypeNumber : Return New VTInt32(CInt(p.Value).ToString(Inv))
                Case MsoDocProperties.msoPropertyTypeFloat : Return New VTDouble(CDbl(p.Value).ToString("R", Inv))
                Case MsoDocProperties.msoPropertyTypeBoolean : Return New VTBool(If(CBool(p.Value), "true", "false"))
                Case MsoDocProperties.msoPropertyTypeDate : Return New VTFileTime(CDate(p.Value).ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ", Inv))
                Case Else : Return New VTLPWSTR(CStr(p.Value))
            End Select
        End Function
    End Module

End Namespace
