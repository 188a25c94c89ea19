Imports System.Reflection
Imports Word = Microsoft.Office.Interop.Word
Imports OfficeHost

''' <summary>
''' A Word add-in started in the host stand-in as Word starts it, on a fresh copy of a document of
''' tests/data: the host's window is handed to the test on the UI thread, every other form to
''' <c>other</c>. Each start gets the add-in's shared state as a new Word process has it.
''' </summary>
Public Class WordRun
    Public Host As WordHost
    Public ReadOnly Ui As New UiRunner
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
        FreshAddIn(addIn)
        Ui.Run(Sub()
                   Host = WordHost.Start(addIn, version, file Is Nothing)
                   If file IsNot Nothing Then Host.Open(Document)
                   Application.Run(Host.Window)
               End Sub,
               Function(f)
                   If TypeOf f Is WordWindow Then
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

    ''' <summary>A custom document property added to the document, as the add-in adds them.</summary>
    Public Shared Sub AddProperty(doc As Word.Document, name As String, value As String)
        doc.CustomDocumentProperties.Add(Name:=name, LinkToContent:=False, Type:=Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Value:=value)
    End Sub

    ''' <summary>The shared fields of the add-in's classes, as a new process has them.</summary>
    Private Shared Sub FreshAddIn(addIn As Assembly)
        For Each t As Type In addIn.GetTypes()
            If (t.Namespace & "").EndsWith(".My") OrElse t.ContainsGenericParameters Then Continue For
            For Each f As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not f.IsLiteral AndAlso Not f.IsInitOnly Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
            Next
            If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
        Next
    End Sub
End Class
