' Host stand-in (the host's part, no more): makes PowerPoint's Application, builds the add-in's ThisAddIn
' with the factory and a service provider as PowerPoint does, runs its initialization, builds its ribbons,
' runs Startup, then raises the ribbons' Load; opens, makes and closes presentations, runs slide shows and raises
' ColorSchemeChanged when the Office theme is changed; shuts the add-in down.
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class PowerPointHost
    Implements IServiceProvider

    ''' <summary>The factory PowerPoint hands an add-in: the common one.</summary>
    Private Class AddInFactory
        Inherits Factory
    End Class

    Public ReadOnly Property Application As PowerPoint.Application
    Public ReadOnly Property Factory As Factory = New AddInFactory
    Public Property AddIn As AddInBase
    Public Property Ribbons As RibbonBase()
    Public Property Window As PowerPointWindow
    ''' <summary>The last exception an add-in's event handler threw; PowerPoint swallows them.</summary>
    Public Property LastError As Exception

    Private Sub New(version As String)
        Application = New PowerPoint.Application(version)
    End Sub

    ''' <summary>OfficeHost.exe's start for a PowerPoint add-in: the version is the PowerPointVersion
    ''' setting of OfficeHost.exe.config ("14.0" when it has none); args(1) a presentation to open.</summary>
    Public Shared Function Main(addInAssembly As Assembly, args As String()) As Integer
        Dim host = Start(addInAssembly, If(System.Configuration.ConfigurationManager.AppSettings("PowerPointVersion"), "14.0"))
        If args.Length > 1 Then host.Open(IO.Path.GetFullPath(args(1)))
        System.Windows.Forms.Application.Run(host.Window)
        Return 0
    End Function

    ''' <summary>True when the add-in's ThisAddIn asks for PowerPoint's Application.</summary>
    Public Shared Function Wants(addInAssembly As Assembly) As Boolean
        Return AddInType(addInAssembly).GetField("_Application", BindingFlags.Instance Or BindingFlags.NonPublic)?.FieldType Is GetType(PowerPoint.Application)
    End Function

    Private Shared Function AddInType(addInAssembly As Assembly) As Type
        Return addInAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
    End Function

    Private Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(PowerPoint.Application) Then Return Application
        Return Nothing
    End Function

    ''' <summary>Builds the add-in of that assembly (its class marked StartupObject) and starts it.</summary>
    Public Shared Function Start(addInAssembly As Assembly, version As String) As PowerPointHost
        Dim host As New PowerPointHost(version)
        Dim folder As String = IO.Path.GetDirectoryName(addInAssembly.Location)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        host.AddIn = CType(Activator.CreateInstance(AddInType(addInAssembly), host.Factory, CType(host, IServiceProvider)), AddInBase)
        host.AddIn.HostInitialize()
        host.Ribbons = host.AddIn.HostCreateRibbons()
        host.Window = New PowerPointWindow(host)
        ' Office builds the ribbons before Startup and raises their Load once it shows them, after Startup.
        host.Run(AddressOf host.AddIn.HostStartup)
        For Each addInRibbon In host.Ribbons
            host.Run(AddressOf addInRibbon.RaiseLoad)
        Next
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
        Run(Sub() Application.Presentations.Open(path))
        Window.ShowPresentation()
    End Sub

    Public Sub NewPresentation()
        Run(Sub() Application.Presentations.Add())
        Window.ShowPresentation()
    End Sub

    Public Sub ClosePresentation()
        If Application.Presentations.Count = 0 Then Return
        Run(Sub() Application.ActivePresentation.Close())
        Window.ShowPresentation()
    End Sub

    ''' <summary>Sets the Office theme (1 blue, 2 silver, 3 black) as PowerPoint's options write it, and
    ''' raises ColorSchemeChanged for the slide shown.</summary>
    Public Sub ChangeTheme(theme As Integer)
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Office\" & Application.Version & "\Common", "Theme", theme)
        If Application.Presentations.Count = 0 Then Return
        Dim shown = Application.ActiveWindow.Selection.SlideRange
        Run(Sub() Application.OnColorSchemeChanged(shown))
    End Sub

    Public Sub Shutdown()
        While Application.SlideShowWindows.Count > 0
            Run(AddressOf Application.SlideShowWindows(1).View.Exit)
        End While
        While Application.Presentations.Count > 0
            Run(Sub() Application.ActivePresentation.Close())
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
