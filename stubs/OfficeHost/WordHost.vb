' Host stand-in (the host's part, no more): starts a Word add-in as Word would. Makes Word's
' Application (the version from the WordVersion setting of OfficeHost.exe.config), the blank document
' Word starts with when no document is given, builds the add-in's ThisAddIn with the factory and a
' service provider, runs its initialization, builds its ribbons and raises their Load, then Startup;
' then opens the document given. New, open, save, close and window switching go through Word's object
' model, which raises the add-in's events; the add-in is shut down when the window closes.
Imports System.Configuration
Imports System.Reflection
Imports Word = Microsoft.Office.Interop.Word

Public Class WordHost
    Inherits AddInHost

    Public ReadOnly Property Application As Word.Application
    Public ReadOnly Property Factory As New Microsoft.Office.Tools.Word.ApplicationFactory
    Public ReadOnly Property Window As WordWindow
        Get
            Return CType(View, WordWindow)
        End Get
    End Property

    Private Sub New(version As String)
        Application = New Word.Application(version)
    End Sub

    ''' <summary>Whether the add-in's ThisAddIn (the class its host builds) is made with Word's factory.</summary>
    Public Shared Function AsksForWord(addInAssembly As Assembly) As Boolean
        Return AddInType(addInAssembly).GetConstructors().Any(Function(c) c.GetParameters().Any(Function(p) p.ParameterType Is GetType(Microsoft.Office.Tools.Word.ApplicationFactory)))
    End Function

    ''' <summary>OfficeHost.exe &lt;add-in.dll&gt; [document.docx] for a Word add-in.</summary>
    Public Shared Function Main(addInAssembly As Assembly, document As String) As Integer
        Dim host As WordHost = Start(addInAssembly, If(ConfigurationManager.AppSettings("WordVersion"), "14.0"), document Is Nothing)
        If document IsNot Nothing Then host.Open(document)
        Windows.Forms.Application.Run(host.Window)
        Return 0
    End Function

    ''' <summary>Builds the add-in of that assembly and starts it; with blank set, Word's first blank
    ''' document is made before the add-in loads, so no event tells it of that one.</summary>
    Public Shared Function Start(addInAssembly As Assembly, version As String, Optional blank As Boolean = False) As WordHost
        Dim host As New WordHost(version)
        If blank Then host.Application.Documents.Add()
        host.Begin(addInAssembly, host.Factory, host.Application, Function() New WordWindow(host))
        Return host
    End Function

    Public Sub Open(path As String)
        Run(Sub() Application.Documents.Open(IO.Path.GetFullPath(path)))
    End Sub

    Public Sub NewDocument()
        Run(Sub() Application.Documents.Add())
    End Sub

    ''' <summary>Saves the active document (raising DocumentBeforeSave).</summary>
    Public Sub Save()
        If Application.Documents.Count > 0 Then Run(Sub() Application.ActiveDocument.Save())
    End Sub

    ''' <summary>Closes the active document (the add-in may cancel it).</summary>
    Public Sub CloseDocument()
        If Application.Documents.Count > 0 Then Run(Sub() Application.ActiveDocument.Close())
    End Sub

    ''' <summary>Makes a document's window the active one (raising WindowActivate).</summary>
    Public Sub Activate(doc As Word.Document)
        Run(Sub() doc.Activate())
    End Sub

    Public Overrides Sub Shutdown()
        While Application.Documents.Count > 0
            Dim count As Integer = Application.Documents.Count
            Run(Sub() Application.ActiveDocument.Close())
            If Application.Documents.Count = count Then Exit While
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
