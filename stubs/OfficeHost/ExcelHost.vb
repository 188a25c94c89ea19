' Host stand-in (the host's part, no more): makes Excel's Application, builds the add-in's ThisAddIn
' with the factory and a service provider as Excel does, runs its initialization, builds its ribbons
' and raises their Load, then Startup; opens workbooks and closes them; shuts the add-in down.
Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelHost
    Inherits AddInHost

    Public ReadOnly Property Application As Excel.Application
    Public ReadOnly Property Factory As New Microsoft.Office.Tools.Excel.ApplicationFactory
    Public ReadOnly Property Window As HostWindow
        Get
            Return CType(View, HostWindow)
        End Get
    End Property

    Private Sub New(version As String)
        Application = New Excel.Application(version)
    End Sub

    ''' <summary>Builds the add-in of that assembly (its class marked StartupObject) and starts it.</summary>
    Public Shared Function Start(addInAssembly As Assembly, version As String) As ExcelHost
        Dim host As New ExcelHost(version)
        host.Begin(addInAssembly, host.Factory, host.Application, Function() New HostWindow(host))
        Return host
    End Function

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

    Public Overrides Sub Shutdown()
        While Application.Workbooks.Count > 0
            Dim count As Integer = Application.Workbooks.Count
            Run(Sub() Application.ActiveWorkbook.Close())
            If Application.Workbooks.Count = count Then Exit While
        End While
        Run(AddressOf AddIn.HostShutdown)
    End Sub

End Class
