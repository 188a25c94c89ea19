' Plain stand-in of the Word object model (Microsoft.Office.Interop.Word): Application (the version it
' reports, its documents, the active document and window, FileDialog, and the events NewDocument,
' DocumentOpen, DocumentBeforeClose, DocumentBeforeSave, WindowActivate and WindowSelectionChange),
' Documents and Window, and the enums the add-ins name, with Word's values. The host program makes
' the Application. A document is read from its .docx in DocxFile.vb; its PDF is drawn in DocumentPdf.vb.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Word

    Public Enum WdExportFormat
        wdExportFormatPDF = 17
        wdExportFormatXPS = 18
    End Enum

    Public Enum WdExportOptimizeFor
        wdExportOptimizeForPrint = 0
        wdExportOptimizeForOnScreen = 1
    End Enum

    Public Enum WdExportRange
        wdExportAllDocument = 0
        wdExportSelection = 1
        wdExportCurrentPage = 2
        wdExportFromTo = 3
    End Enum

    Public Enum WdExportItem
        wdExportDocumentContent = 0
        wdExportDocumentWithMarkup = 7
    End Enum

    Public Enum WdExportCreateBookmarks
        wdExportCreateNoBookmarks = 0
        wdExportCreateHeadingBookmarks = 1
        wdExportCreateWordBookmarks = 2
    End Enum

    Public Enum WdInformation
        wdActiveEndAdjustedPageNumber = 1
        wdActiveEndPageNumber = 3
    End Enum

    Public Enum WdListType
        wdListNoNumbering = 0
        wdListListNumOnly = 1
        wdListBullet = 2
        wdListSimpleNumbering = 3
        wdListOutlineNumbering = 4
        wdListMixedNumbering = 5
        wdListPictureBullet = 6
    End Enum

    ''' <summary>The Word application an add-in is given.</summary>
    Public Class Application
        Private _activeDocument As Document

        ''' <summary>Raised after a new document has been made and made active.</summary>
        Public Event NewDocument(Doc As Document)
        ''' <summary>Raised after a document has been opened and made active.</summary>
        Public Event DocumentOpen(Doc As Document)
        ''' <summary>Raised before a document closes; setting Cancel keeps it open.</summary>
        Public Event DocumentBeforeClose(Doc As Document, ByRef Cancel As Boolean)
        ''' <summary>Raised before a document is saved; setting Cancel stops the save.</summary>
        Public Event DocumentBeforeSave(Doc As Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean)
        ''' <summary>Raised when a document window becomes the active one.</summary>
        Public Event WindowActivate(Doc As Document, Wn As Window)
        ''' <summary>Raised when a range is selected; Word passes its Selection, here the range.</summary>
        Public Event WindowSelectionChange(Sel As Range)

        ''' <param name="version">The version this Word reports, e.g. "14.0" for Word 2010.</param>
        Public Sub New(version As String)
            Me.Version = version
            Documents = New Documents(Me)
        End Sub

        ''' <summary>The version number, e.g. "14.0".</summary>
        Public ReadOnly Property Version As String

        ''' <summary>The open documents.</summary>
        Public ReadOnly Property Documents As Documents

        ''' <summary>The active document; throws when none is open, as Word.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If _activeDocument Is Nothing Then Throw New COMException("This command is not available because no document is open.")
                Return _activeDocument
            End Get
        End Property

        ''' <summary>The active document's window; throws when none is open, as Word.</summary>
        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveDocument.ActiveWindow
            End Get
        End Property

        ''' <summary>The range last selected, Nothing before any.</summary>
        Public ReadOnly Property Selection As Range

        ''' <summary>A file dialog of the given type.</summary>
        Public ReadOnly Property FileDialog(fileDialogType As MsoFileDialogType) As FileDialog
            Get
                Return New FileDialog(fileDialogType)
            End Get
        End Property

        ''' <summary>Makes a document the active one and raises WindowActivate.</summary>
        Friend Sub Activate(doc As Document)
            _activeDocument = doc
            If doc IsNot Nothing Then RaiseEvent WindowActivate(doc, doc.ActiveWindow)
        End Sub

        Friend Sub OnNewDocument(doc As Document)
            _activeDocument = doc
            RaiseEvent NewDocument(doc)
            Activate(doc)
        End Sub

        Friend Sub OnDocumentOpen(doc As Document)
            _activeDocument = doc
            RaiseEvent DocumentOpen(doc)
            Activate(doc)
        End Sub

        ''' <returns>True when a handler cancelled the close.</returns>
        Friend Function OnDocumentBeforeClose(doc As Document) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent DocumentBeforeClose(doc, cancel)
            Return cancel
        End Function

        ''' <returns>True when a handler cancelled the save.</returns>
        Friend Function OnDocumentBeforeSave(doc As Document) As Boolean
            Dim saveAsUI As Boolean = False, cancel As Boolean = False
            RaiseEvent DocumentBeforeSave(doc, saveAsUI, cancel)
            Return cancel
        End Function

        Friend Sub OnSelect(sel As Range)
            _Selection = sel
            RaiseEvent WindowSelectionChange(sel)
        End Sub
    End Class

    ''' <summary>The open documents, in the order they were opened.</summary>
    Public Class Documents
        Inherits NamedItems(Of Document)

        Private ReadOnly _app As Application
        Private _made As Integer

        Friend Sub New(app As Application)
            MyBase.New(Function(d) d.Name, "open document")
            _app = app
        End Sub

        ''' <summary>Makes a new empty document ("Document1", ...), makes it active and raises NewDocument.</summary>
        Public Function Add() As Document
            _made += 1
            Dim doc As New Document(_app, "Document" & _made, Nothing)
            Items.Add(doc)
            _app.OnNewDocument(doc)
            Return doc
        End Function

        ''' <summary>Opens a .docx file, makes it active and raises DocumentOpen. A file that is
        ''' already open is only activated.</summary>
        Public Function Open(FileName As String) As Document
            Dim full = Path.GetFullPath(FileName)
            Dim doc = Items.Find(Function(d) String.Equals(d.FullName, full, StringComparison.OrdinalIgnoreCase))
            If doc IsNot Nothing Then
                _app.Activate(doc)
                Return doc
            End If
            doc = New Document(_app, Path.GetFileName(full), full)
            Items.Add(doc)
            _app.OnDocumentOpen(doc)
            Return doc
        End Function

        ''' <summary>Takes a closed document out and activates the last one left.</summary>
        Friend Sub Remove(doc As Document)
            Items.Remove(doc)
            _app.Activate(Items.LastOrDefault())
        End Sub
    End Class

    ''' <summary>A document's window.</summary>
    Public Class Window
        Friend Sub New(doc As Document)
            Document = doc
        End Sub

        ''' <summary>The document shown.</summary>
        Public ReadOnly Property Document As Document

        ''' <summary>The title of the window: the document's name.</summary>
        Public ReadOnly Property Caption As String
            Get
                Return Document.Name
            End Get
        End Property
    End Class

End Namespace
