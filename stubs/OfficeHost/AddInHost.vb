' Host stand-in (the host's part, no more): what Excel, Word and PowerPoint do alike to start an
' add-in: its references resolve from its own folder, its ThisAddIn is built with the factory and a
' service provider, initialized, its ribbons built and loaded, Startup run; an add-in's handler is run
' with its exception kept, as the hosts swallow them.
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon

Public MustInherit Class AddInHost
    Implements IServiceProvider

    Public Property AddIn As AddInBase
    Public Property Ribbons As RibbonBase()
    ''' <summary>The last exception an add-in's event handler threw; Office swallows them.</summary>
    Public Property LastError As Exception
    Protected View As RibbonWindow
    Private service As Object

    Private Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        Return If(serviceType Is service.GetType(), service, Nothing)
    End Function

    Private Shared ReadOnly resolvedFolders As New HashSet(Of String)

    ''' <summary>The add-in's class marked StartupObject: its ThisAddIn.</summary>
    Protected Shared Function AddInType(addInAssembly As Assembly) As Type
        ResolveFrom(addInAssembly)
        Return addInAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
    End Function

    ''' <summary>As Office gives an add-in its own folder to load from, the add-in's references resolve
    ''' there (one handler a folder, however often add-ins start from it).</summary>
    Private Shared Sub ResolveFrom(addInAssembly As Assembly)
        Dim folder As String = IO.Path.GetDirectoryName(addInAssembly.Location)
        If Not resolvedFolders.Add(folder) Then Return
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
    End Sub

    ''' <summary>Builds the add-in of that assembly with the host's factory and Application and starts
    ''' it in the window made; the ribbons' Load is raised before Startup, or after it with loadLast.</summary>
    Protected Sub Begin(addInAssembly As Assembly, factory As Object, application As Object, window As Func(Of RibbonWindow), Optional loadLast As Boolean = False)
        service = application
        AddIn = CType(Activator.CreateInstance(AddInType(addInAssembly), factory, CType(Me, IServiceProvider)), AddInBase)
        AddIn.HostInitialize()
        Ribbons = AddIn.HostCreateRibbons()
        View = window()
        If Not loadLast Then LoadRibbons()
        Run(AddressOf AddIn.HostStartup)
        If loadLast Then LoadRibbons()
        View.BuildRibbon()
        AddHandler View.FormClosed, Sub() Shutdown()
    End Sub

    Private Sub LoadRibbons()
        For Each addInRibbon In Ribbons
            Run(AddressOf addInRibbon.RaiseLoad)
        Next
    End Sub

    ''' <summary>Runs an add-in's handler; an exception is kept and written out, not thrown on.</summary>
    Public Sub Run(handler As Action)
        Try
            handler()
        Catch ex As Exception
            LastError = ex
            Console.Error.WriteLine("add-in: " & ex.ToString())
        End Try
        If View IsNot Nothing AndAlso Not View.IsDisposed Then View.ShowState()
    End Sub

    Public MustOverride Sub Shutdown()

End Class
