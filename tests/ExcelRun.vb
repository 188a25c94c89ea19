Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel
Imports OfficeHost

''' <summary>
''' An Excel add-in (005 unless another is given) started in the host stand-in as Excel starts it,
''' on a fresh copy of tests/data/Book1.xlsx: the host's window is handed to the test on the UI
''' thread, every other form to <c>other</c>. Each start gets the add-in's shared state as a new Excel process has it.
''' </summary>
Public Class ExcelRun
    Inherits AddInRun(Of ExcelHost)
    Public Shared ReadOnly Book As String = IO.Path.Combine(IO.Path.GetTempPath(), "Book1.xlsx")

    ''' <param name="prepare">changes the workbook (through Excel's objects) before the start</param>
    Public Sub New(version As String, window As Action(Of ExcelRun), Optional other As Func(Of Form, Boolean) = Nothing, Optional prepare As Action(Of Excel.Workbook) = Nothing, Optional addIn As Assembly = Nothing)
        addIn = If(addIn, GetType(dalleVan.ThisAddIn).Assembly)
        IO.File.Copy(IO.Path.Combine(ServerRun.RepositoryRoot(), "tests", "data", "Book1.xlsx"), Book, True)
        If prepare IsNot Nothing Then
            Dim workbook As Excel.Workbook = New Excel.Application(version).Workbooks.Open(Book)
            prepare(workbook)
            workbook.Save()
            workbook.Close()
        End If
        Run(addIn, Function()
                       Host = ExcelHost.Start(addIn, version)
                       Host.Open(Book)
                       Return Host.Window
                   End Function, Sub() window(Me), other)
    End Sub
End Class
