' Host stand-in (the host's part, no more): makes PowerPoint's Application, builds the add-in's ThisAddIn
' with the factory and a service provider as PowerPoint does, runs its initialization, builds its ribbons,
' runs Startup, then raises the ribbons' Load; opens, makes and closes presentations, runs slide shows and raises
' ColorSchemeChanged when the Office theme is changed; shuts the add-in down.
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Win32
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class PowerPointHost
    Inherits AddInHost

    ''' <summary>The factory PowerPoint hands an add-in: the common one.</summary>
    Private Class AddInFactory
        Inherits Factory
    End Class

    Public ReadOnly Property Application As PowerPoint.Application
    Public ReadOnly Property Factory As Factory = New AddInFactory
    Public ReadOnly Property Window As PowerPointWindow
        Get
            Return CType(View, PowerPointWindow)
        End Get
    End Property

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

    ''' <summary>Builds the add-in of that assembly (its class marked StartupObject) and starts it.
    ''' Office builds the ribbons before Startup and raises their Load once it shows them, after Startup.</summary>
    Public Shared Function Start(addInAssembly As Assembly, version As String) As PowerPointHost
        Dim host As New PowerPointHost(version)
        host.Begin(addInAssembly, host.Factory, host.Application, Function() New PowerPointWindow(host), loadLast:=True)
        Return host
    End Function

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

    Public Overrides Sub Shutdown()
        While Application.SlideShowWindows.Count > 0
            Run(AddressOf Application.SlideShowWindows(1).View.Exit)
        End While
        While Application.Presentations.Count > 0
            Run(Sub() Application.ActivePresentation.Close())
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
