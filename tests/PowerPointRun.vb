Imports System.Reflection
Imports OfficeHost
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>
''' A PowerPoint add-in (006, or 003) started in the host stand-in as PowerPoint starts it, on a fresh
''' copy of tests/data/Deck1.pptx: the host's window is handed to the test on the UI thread, every
''' other form to <c>other</c>. Each start gets the add-in's shared state as a new PowerPoint has it.
''' </summary>
Public Class PowerPointRun
    Public Shared ReadOnly Deck As String = IO.Path.Combine(IO.Path.GetTempPath(), "Deck1.pptx")
    Public Host As PowerPointHost
    Public ReadOnly Ui As New UiRunner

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
        For Each t As Type In addIn.GetTypes()
            If t.Namespace = addIn.GetName().Name & ".My" OrElse t.ContainsGenericParameters Then Continue For
            For Each f As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not f.IsLiteral AndAlso Not f.IsInitOnly Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
            Next
            If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
        Next
        Ui.Run(Sub()
                   Host = PowerPointHost.Start(addIn, version)
                   Host.Open(Deck)
                   Application.Run(Host.Window)
               End Sub,
               Function(f)
                   If TypeOf f Is PowerPointWindow Then
                       window(Me)
                       Return False
                   End If
                   Return other IsNot Nothing AndAlso other(f)
               End Function)
    End Sub

    ''' <summary>A click on the ribbon control of that name, as the host raises it.</summary>
    Public Sub Click(name As String)
        UiRunner.Raise(UiRunner.Find(Of Control)(Host.Window, name), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A gated job's click, raised behind the licence check that keeps its button disabled.</summary>
    Public Sub ClickBehindLicence(button As Microsoft.Office.Tools.Ribbon.RibbonButton)
        Host.Run(AddressOf button.RaiseClick)
    End Sub
End Class
