Imports System.Reflection
Imports Word = Microsoft.Office.Interop.Word
Imports OfficeHost

''' <summary>
''' A Word add-in started in the host stand-in as Word starts it, on a fresh copy of a document of
''' tests/data: the host's window is handed to the test on the UI thread, every other form to
''' <c>other</c>. Each start gets the add-in's shared state as a new Word process has it.
''' </summary>
Public Class WordRun
    Inherits AddInRun(Of WordHost)
    Public ReadOnly Document As String

    ''' <param name="prepare">changes the document (through Word's objects) before the start</param>
    ''' <param name="file">the document opened, or Nothing: Word starts with its blank document</param>
    Public Sub New(addIn As Assembly, version As String, window As Action(Of WordRun), Optional other As Func(Of Form, Boolean) = Nothing,
                   Optional prepare As Action(Of Word.Document) = Nothing, Optional file As String = "Report.docx")
        Document = IO.Path.Combine(IO.Path.GetTempPath(), If(file, "Report.docx"))
        IO.File.Copy(IO.Path.Combine(ServerRun.RepositoryRoot(), "tests", "data", If(file, "Report.docx")), Document, True)
        If prepare IsNot Nothing Then
            Dim doc As Word.Document = New Word.Application(version).Documents.Open(Document)
            prepare(doc)
            doc.Save()
            doc.Close()
        End If
        Run(addIn, Function()
                       Host = WordHost.Start(addIn, version, file Is Nothing)
                       If file IsNot Nothing Then Host.Open(Document)
                       Return Host.Window
                   End Function, Sub() window(Me), other)
    End Sub
End Class
