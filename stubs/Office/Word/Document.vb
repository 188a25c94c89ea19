' Plain stand-in of the Word object model (Microsoft.Office.Interop.Word): Document (read from its
' .docx when opened: its paragraphs, their styles, list numbers, tables and pictures, its custom
' document properties and its Title; Saved, Save, Close, ExportAsFixedFormat), Paragraphs, Paragraph,
' Style, Range, Tables, Table, ListFormat and InlineShapes. Reading and writing the file is in
' DocxFile.vb; the PDF, and the page each paragraph lands on, in DocumentPdf.vb.
Imports System.IO
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Word

    ''' <summary>An open document.</summary>
    Public Class Document
        Private ReadOnly _app As Application
        Private _name As String
        Private _pages As Integer()

        ''' <summary>A new empty document when file is Nothing, else the .docx file read.</summary>
        Friend Sub New(app As Application, name As String, file As String)
            _app = app
            _name = name
            FullName = If(file, name)
            CustomDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            BuiltInDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            ActiveWindow = New Window(Me)
            If file Is Nothing Then
                ParagraphList.Add(New Paragraph(Me, "", "Normal"))
                BuiltInDocumentProperties.Load("Title", MsoDocProperties.msoPropertyTypeString, "")
            Else
                DocxFile.Load(Me)
            End If
            Paragraphs = New Paragraphs(ParagraphList)
            Saved = True
        End Sub

        ''' <summary>The file's full path; a new document's name until it is saved.</summary>
        Public ReadOnly Property FullName As String

        ''' <summary>The file's name with its extension, or "Document1" for a new one.</summary>
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>False after a change through the object model, True after opening or saving.</summary>
        Public Property Saved As Boolean

        ''' <summary>The document's paragraphs, those in tables included.</summary>
        Public ReadOnly Property Paragraphs As Paragraphs

        ''' <summary>The custom document properties, read from the file and saved back by Save.</summary>
        Public ReadOnly Property CustomDocumentProperties As DocumentProperties

        ''' <summary>The built-in document properties held here: "Title", from the package's core properties.</summary>
        Public ReadOnly Property BuiltInDocumentProperties As DocumentProperties

        ''' <summary>The document's window.</summary>
        Public ReadOnly Property ActiveWindow As Window

        Friend ReadOnly Property ParagraphList As New List(Of Paragraph)
        ''' <summary>The numbering definitions of the file, for the list numbers.</summary>
        Friend Property Numbering As DocxFile.NumberingInfo

        Friend ReadOnly Property Application As Application
            Get
                Return _app
            End Get
        End Property

        ''' <summary>Raises DocumentBeforeSave; unless a handler cancels, writes the document
        ''' properties back to the file. A new document is written as Name.docx in the current folder.</summary>
        Public Sub Save()
            If _app.OnDocumentBeforeSave(Me) Then Return
            If Not File.Exists(FullName) Then
                _FullName = Path.GetFullPath(_name & ".docx")
                _name = Path.GetFileName(FullName)
                DocxFile.Create(Me)
            End If
            DocxFile.Save(Me)
            Saved = True
        End Sub

        ''' <summary>Raises DocumentBeforeClose; unless a handler cancels, saves when SaveChanges is
        ''' True, then closes the document and activates another.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If _app.OnDocumentBeforeClose(Me) Then Return
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            _app.Documents.Remove(Me)
        End Sub

        ''' <summary>Makes this document's window the active one.</summary>
        Public Sub Activate()
            _app.Activate(Me)
        End Sub

        ''' <summary>Writes the whole document as a PDF (the only format and range stood in); Word's
        ''' own bookmarks are not made.</summary>
        Public Sub ExportAsFixedFormat(OutputFileName As String, ExportFormat As WdExportFormat, Optional OpenAfterExport As Boolean = False,
                                       Optional OptimizeFor As WdExportOptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
                                       Optional Range As WdExportRange = WdExportRange.wdExportAllDocument, Optional From As Integer = 1,
                                       Optional [To] As Integer = 1, Optional Item As WdExportItem = WdExportItem.wdExportDocumentContent,
                                       Optional IncludeDocProps As Boolean = False, Optional KeepIRM As Boolean = True,
                                       Optional CreateBookmarks As WdExportCreateBookmarks = WdExportCreateBookmarks.wdExportCreateNoBookmarks,
                                       Optional DocStructureTags As Boolean = True, Optional BitmapMissingFonts As Boolean = True,
                                       Optional UseISO19005_1 As Boolean = False)
            If ExportFormat <> WdExportFormat.wdExportFormatPDF OrElse Range <> WdExportRange.wdExportAllDocument Then
                Throw New NotSupportedException("Only the whole document as PDF is stood in.")
            End If
            DocumentPdf.Write(Me, OutputFileName, If(IncludeDocProps, CStr(BuiltInDocumentProperties("Title").Value), Nothing))
        End Sub

        ''' <summary>The page each paragraph ends on when printed (1-based), laid out once.</summary>
        Friend Function PageOf(p As Paragraph) As Integer
            If _pages Is Nothing Then _pages = DocumentPdf.Layout(Me, Nothing)
            Return _pages(ParagraphList.IndexOf(p))
        End Function

        Friend Sub MarkChanged()
            Saved = False
        End Sub
    End Class

    ''' <summary>A document's paragraphs, 1-based.</summary>
    Public Class Paragraphs
        Inherits NamedItems(Of Paragraph)

        Friend Sub New(list As List(Of Paragraph))
            MyBase.New(items:=list)
        End Sub
    End Class

    ''' <summary>One paragraph: its text, style, list number and the tables it stands in.</summary>
    Public Class Paragraph
        Friend Sub New(doc As Document, text As String, styleName As String)
            Me.Document = doc
            Me.Text = text
            Style = New Style(styleName)
            Range = New Range(Me)
            ListFormat = New ListFormat()
        End Sub

        Friend ReadOnly Property Document As Document
        ''' <summary>The text without the paragraph mark; page breaks in it are form feeds (FF).</summary>
        Friend ReadOnly Property Text As String
        ''' <summary>The outermost table first, when the paragraph is in a table.</summary>
        Friend ReadOnly Property TableList As New List(Of Table)
        Friend Property ShapeCount As Integer
        ''' <summary>The paragraph starts a new page (its pageBreakBefore property).</summary>
        Friend Property PageBreakBefore As Boolean
        ''' <summary>The heading level (1-9) from the style's outline level, 0 for body text.</summary>
        Friend Property OutlineLevel As Integer

        Public ReadOnly Property Range As Range

        ''' <summary>The paragraph's style (Word gives it as Object).</summary>
        Public ReadOnly Property Style As Object

        Friend ReadOnly Property ListFormat As ListFormat
    End Class

    ''' <summary>A style; only its name is stood in.</summary>
    Public Class Style
        Friend Sub New(name As String)
            NameLocal = name
        End Sub

        ''' <summary>The name Word shows, e.g. "Heading 1".</summary>
        Public ReadOnly Property NameLocal As String
    End Class

    ''' <summary>The range of one paragraph.</summary>
    Public Class Range
        Private ReadOnly _para As Paragraph

        Friend Sub New(para As Paragraph)
            _para = para
        End Sub

        ''' <summary>The text with the paragraph mark (CR), or CR and the end-of-cell mark (BEL) for the
        ''' last paragraph of a table cell.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim t = _para.Text & vbCr
                If _para.TableList.Count > 0 AndAlso _para.TableList.Last().IsCellEnd(_para) Then t &= ChrW(7)
                Return t
            End Get
        End Property

        ''' <summary>The tables the range stands in, the outermost first.</summary>
        Public ReadOnly Property Tables As Tables
            Get
                Return New Tables(_para.TableList)
            End Get
        End Property

        Public ReadOnly Property ListFormat As ListFormat
            Get
                Return _para.ListFormat
            End Get
        End Property

        Public ReadOnly Property InlineShapes As InlineShapes
            Get
                Return New InlineShapes(_para.ShapeCount)
            End Get
        End Property

        ''' <summary>Only the page the range ends on is stood in: the page the PDF export puts it on.</summary>
        Public ReadOnly Property Information(Type As WdInformation) As Object
            Get
                If Type <> WdInformation.wdActiveEndPageNumber AndAlso Type <> WdInformation.wdActiveEndAdjustedPageNumber Then
                    Throw New NotSupportedException("Only the page number is stood in.")
                End If
                Return _para.Document.PageOf(_para)
            End Get
        End Property

        ''' <summary>Selects the range; the host shows it.</summary>
        Public Sub [Select]()
            _para.Document.Application.OnSelect(Me)
        End Sub

        ''' <summary>The paragraph, for the host to show the selection.</summary>
        Public ReadOnly Property Paragraph As Paragraph
            Get
                Return _para
            End Get
        End Property
    End Class

    ''' <summary>The tables a range stands in, 1-based, the outermost first.</summary>
    Public Class Tables
        Inherits NamedItems(Of Table)

        Friend Sub New(list As List(Of Table))
            MyBase.New(items:=list)
        End Sub
    End Class

    ''' <summary>A table: its rows of cells, each cell a list of paragraphs.</summary>
    Public Class Table
        Friend ReadOnly Property Rows As New List(Of List(Of List(Of Paragraph)))

        Friend Function IsCellEnd(p As Paragraph) As Boolean
            Return Rows.Any(Function(r) r.Any(Function(c) c.Count > 0 AndAlso c.Last() Is p))
        End Function

        ''' <summary>The table's text: each cell's paragraphs joined by CR and ended by CR BEL, each row
        ''' ended by CR BEL, as Word gives it.</summary>
        Public ReadOnly Property Range As TableRange
            Get
                Dim sb As New Text.StringBuilder
                For Each row In Rows
                    For Each cell In row
                        sb.Append(String.Join(vbCr, cell.Select(Function(p) p.Text))).Append(vbCr).Append(ChrW(7))
                    Next
                    sb.Append(vbCr).Append(ChrW(7))
                Next
                Return New TableRange(sb.ToString())
            End Get
        End Property
    End Class

    ''' <summary>A table's range; only its text is stood in.</summary>
    Public Class TableRange
        Friend Sub New(text As String)
            Me.Text = text
        End Sub

        Public ReadOnly Property Text As String
    End Class

    ''' <summary>A paragraph's list numbering: its kind and the number shown ("" when none).</summary>
    Public Class ListFormat
        Public Property ListType As WdListType = WdListType.wdListNoNumbering
        Public Property ListString As String = ""
    End Class

    ''' <summary>The pictures in line with a range's text; only their number is stood in.</summary>
    Public Class InlineShapes
        Friend Sub New(count As Integer)
            Me.Count = count
        End Sub

        Public ReadOnly Property Count As Integer
    End Class

End Namespace
