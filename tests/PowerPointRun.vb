Imports System.Reflection
Imports OfficeHost
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>
''' A PowerPoint add-in (006, or 003) started in the host stand-in as PowerPoint starts it, on a fresh
''' copy of tests/data/Deck1.pptx: the host's window is handed to the test on the UI thread, every
''' other form to <c>other</c>. Each start gets the add-in's shared state as a new PowerPoint has it.
''' </summary>
Public Class PowerPointRun
    Inherits AddInRun(Of PowerPointHost)
    Public Shared ReadOnly Deck As String = IO.Path.Combine(IO.Path.GetTempPath(), "Deck1.pptx")

    ''' <param name="prepare">changes the presentation (through PowerPoint's objects) before the start</param>
    ''' <param name="addIn">the add-in's assembly: 006's, or 003's (the PowerPoint 2013 twin)</param>
    Public Sub New(version As String, window As Action(Of PowerPointRun), Optional other As Func(Of Form, Boolean) = Nothing, Optional prepare As Action(Of PowerPoint.Presentation) = Nothing, Optional addIn As Assembly = Nothing)
        If addIn Is Nothing Then addIn = GetType(norreDex.ThisAddIn).Assembly
        IO.File.Copy(IO.Path.Combine(ServerRun.RepositoryRoot(), "tests", "data", "Deck1.pptx"), Deck, True)
        If prepare IsNot Nothing Then
            Dim pres As PowerPoint.Presentation = New PowerPoint.Application(version).Presentations.Open(Deck)
            prepare(pres)
            pres.Save()
        End If
        Run(addIn, Function()
                       Host = PowerPointHost.Start(addIn, version)
                       Host.Open(Deck)
                       Return Host.Window
                   End Function, Sub() window(Me), other)
    End Sub
End Class
