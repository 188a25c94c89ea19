' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.Excel: Workbook (an .xlsx file read when opened: its sheets, its
' custom document properties and its Title; Saved, Save, Close), Sheets, the workbook's worksheets
' and chart sheets in order, and Chart, a chart sheet by its name and position. Reading and writing
' the file is in XlsxFile.vb.
Imports System.IO
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>An open workbook.</summary>
    Public Class Workbook
        Private ReadOnly _app As Application
        Private _activeSheet As Worksheet

        ''' <summary>Reads the .xlsx file at fullName.</summary>
        Friend Sub New(app As Application, fullName As String)
            _app = app
            Me.FullName = fullName
            CustomDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            BuiltinDocumentProperties = New DocumentProperties(AddressOf MarkChanged)
            Window = New Window(Name)
            Sheets = New Sheets()
            Worksheets = New Sheets()
            XlsxFile.Load(Me)
            Saved = True
        End Sub

        ''' <summary>The file's full path.</summary>
        Public ReadOnly Property FullName As String

        ''' <summary>The file's name with its extension.</summary>
        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        ''' <summary>False after a change through the object model, True after opening or saving.</summary>
        Public Property Saved As Boolean

        ''' <summary>The worksheets and chart sheets in their order in the file.</summary>
        Public ReadOnly Property Sheets As Sheets

        ''' <summary>The worksheets alone, in their order in the file.</summary>
        Public ReadOnly Property Worksheets As Sheets

        ''' <summary>The custom document properties, read from the file and saved back by Save.</summary>
        Public ReadOnly Property CustomDocumentProperties As DocumentProperties

        ''' <summary>The built-in document properties held here: "Title", from the package's core
        ''' properties ("" when it has none).</summary>
        Public ReadOnly Property BuiltinDocumentProperties As DocumentProperties

        ''' <summary>The active sheet: the file's active tab until a sheet is activated.</summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return _activeSheet
            End Get
        End Property

        Friend ReadOnly Property Window As Window

        ''' <summary>Writes the changed cells and the document properties back to the file.</summary>
        Public Sub Save()
            XlsxFile.Save(Me)
            Saved = True
        End Sub

        ''' <summary>Raises Application.WorkbookBeforeClose; unless a handler cancels, saves when
        ''' SaveChanges is True, then closes the workbook and activates another.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If _app.OnWorkbookBeforeClose(Me) Then Return
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            _app.Workbooks.Remove(Me)
        End Sub

        Friend Sub AddSheet(sheet As Object)
            Sheets.Items.Add(sheet)
            If TypeOf sheet Is Worksheet Then Worksheets.Items.Add(sheet)
        End Sub

        Friend Sub SetActiveSheet(sheet As Worksheet)
            _activeSheet = sheet
        End Sub

        Friend Sub MarkChanged()
            Saved = False
        End Sub
    End Class

    ''' <summary>A workbook's sheets in order, by 1-based position or by name.</summary>
    Public Class Sheets
        Inherits NamedItems(Of Object)

        Friend Sub New()
            MyBase.New(Function(s) s.Name, "sheet")
        End Sub
    End Class

    ''' <summary>A chart sheet: its name and position only; its chart is not drawn.</summary>
    Public Class Chart
        Friend Sub New(name As String, index As Integer)
            Me.Name = name
            Me.Index = index
        End Sub

        Public ReadOnly Property Name As String

        ''' <summary>The sheet's 1-based position in the workbook.</summary>
        Public ReadOnly Property Index As Integer
    End Class

End Namespace
