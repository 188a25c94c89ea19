' Host stand-in (the host's part, no more): makes Excel's Application, builds the add-in's ThisAddIn
' with the factory and a service provider as Excel does, runs its initialization, builds its ribbons
' and raises their Load, then Startup; opens workbooks and closes them; shuts the add-in down.
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelHost
    Implements IServiceProvider

    Public ReadOnly Property Application As Excel.Application
    Public ReadOnly Property Factory As New Microsoft.Office.Tools.Excel.ApplicationFactory
    Public Property AddIn As AddInBase
    Public Property Ribbons As RibbonBase()
    Public Property Window As HostWindow
    ''' <summary>The last exception an add-in's event handler threw; Excel swallows them.</summary>
    Public Property LastError As Exception

    Private Sub New(version As String)
        Application = New Excel.Application(version)
    End Sub

    Private Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(Excel.Application) Then Return Application
        Return Nothing
    End Function

    ''' <summary>Builds the add-in of that assembly (its class marked StartupObject) and starts it.</summary>
    Public Shared Function Start(addInAssembly As Assembly, version As String) As ExcelHost
        Dim host As New ExcelHost(version)
        ' As Office gives an add-in its own folder to load from, the add-in's references resolve there.
        Dim folder As String = IO.Path.GetDirectoryName(addInAssembly.Location)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file As String = IO.Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
            End Function
        Dim addInType As Type = addInAssembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
        host.AddIn = CType(Activator.CreateInstance(addInType, host.Factory, CType(host, IServiceProvider)), AddInBase)
        host.AddIn.HostInitialize()
        host.Ribbons = host.AddIn.HostCreateRibbons()
        host.Window = New HostWindow(host)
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
        Run(Sub() Application.Workbooks.Open(path))
        Window.ShowWorkbook()
    End Sub

    ''' <summary>Closes the active workbook (the add-in may cancel it).</summary>
    Public Sub CloseWorkbook()
        If Application.ActiveWorkbook Is Nothing Then Return
        Run(Sub() Application.ActiveWorkbook.Close())
        Window.ShowWorkbook()
    End Sub

    Public Sub Shutdown()
        While Application.Workbooks.Count > 0
            Dim count As Integer = Application.Workbooks.Count
            Run(Sub() Application.ActiveWorkbook.Close())
            If Application.Workbooks.Count = count Then Exit While
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
