' Host stand-in (the host's part, no more): starts a Word add-in as Word would. Makes Word's
' Application (the version from the WordVersion setting of OfficeHost.exe.config), the blank document
' Word starts with when no document is given, builds the add-in's ThisAddIn with the factory and a
' service provider, runs its initialization, builds its ribbons and raises their Load, then Startup;
' then opens the document given. New, open, save, close and window switching go through Word's object
' model, which raises the add-in's events; the add-in is shut down when the window closes.
Imports System.Configuration
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Word = Microsoft.Office.Interop.Word

Public Class WordHost
    Implements IServiceProvider

    Public ReadOnly Property Application As Word.Application
    Public ReadOnly Property Factory As New Microsoft.Office.Tools.Word.ApplicationFactory
    Public Property AddIn As AddInBase
    Public Property Ribbons As RibbonBase()
    Public Property Window As WordWindow
    ''' <summary>The last exception an add-in's event handler threw; Word swallows them.</summary>
    Public Property LastError As Exception

    Private Sub New(version As String)
        Application = New Word.Application(version)
    End Sub

    Private Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(Word.Application) Then Return Application
        Return Nothing
    End Function

    ''' <summary>Whether the add-in's ThisAddIn (the class its host builds) is made with Word's factory.
    ''' Its references resolve from its own folder, as Office loads an add-in from there.</summary>
    Public Shared Function AsksForWord(addInAssembly As Assembly) As Boolean
        Dim folder As String = IO.Path.GetDirectoryName(addInAssembly.Location)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        Dim addInType As Type = addInAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
        Return addInType.GetConstructors().Any(Function(c) c.GetParameters().Any(Function(p) p.ParameterType Is GetType(Microsoft.Office.Tools.Word.ApplicationFactory)))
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
        AsksForWord(addInAssembly)
        Dim addInType As Type = addInAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
        host.AddIn = CType(Activator.CreateInstance(addInType, host.Factory, CType(host, IServiceProvider)), AddInBase)
        host.AddIn.HostInitialize()
        host.Ribbons = host.AddIn.HostCreateRibbons()
        host.Window = New WordWindow(host)
        For Each addInRibbon In host.Ribbons
            host.Run(AddressOf addInRibbon.RaiseLoad)
        Next
        host.Run(AddressOf host.AddIn.HostStartup)
        host.Window.BuildRibbon()
        AddHandler host.Window.FormClosed, Sub() host.Shutdown()
        Return host
    End Function

    ''' <summary>Runs an add-in's handler; an exception is kept and written out, not thrown on.</summary>
    Public Sub Run(handler As Action)
        Try
            handler()
        Catch ex As Exception
            LastError = ex
            Console.Error.WriteLine("add-in: " & ex.ToString())
        End Try
        If Window IsNot Nothing AndAlso Not Window.IsDisposed Then Window.ShowState()
    End Sub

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

    Public Sub Shutdown()
        While Application.Documents.Count > 0
            Dim count As Integer = Application.Documents.Count
            Run(Sub() Application.ActiveDocument.Close())
            If Application.Documents.Count = count Then Exit While
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
