' Host stand-in (the host's part, no more): starts an Excel add-in as Excel would (a PowerPoint add-in
' as PowerPoint would, PowerPointHost.vb).
' OfficeHost.exe <add-in.dll> [workbook.xlsx]; the Excel version it reports is the ExcelVersion setting
' of OfficeHost.exe.config.
Imports System.Configuration
Imports System.IO
Imports System.Reflection

Module Program

    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: OfficeHost.exe <add-in.dll> [workbook.xlsx]")
            Return 1
        End If
        Dim addIn As Assembly = Assembly.LoadFrom(Path.GetFullPath(args(0)))
        If PowerPointHost.Wants(addIn) Then Return PowerPointHost.Main(addIn, args)
        Dim version As String = If(ConfigurationManager.AppSettings("ExcelVersion"), "15.0")
        Dim host As ExcelHost = ExcelHost.Start(addIn, version)
        If args.Length > 1 Then host.Open(Path.GetFullPath(args(1)))
        Application.Run(host.Window)
        Return 0
    End Function

End Module
