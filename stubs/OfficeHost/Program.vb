' Host stand-in (the host's part, no more): starts an Excel add-in as Excel would, a Word add-in as
' Word would (WordHost.vb), a PowerPoint add-in as PowerPoint would (PowerPointHost.vb).
' OfficeHost.exe <add-in.dll> [workbook.xlsx | document.docx | presentation.pptx]; the version it
' reports is the ExcelVersion / WordVersion / PowerPointVersion setting of OfficeHost.exe.config.
Imports System.Configuration
Imports System.IO
Imports System.Reflection

Module Program

    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: OfficeHost.exe <add-in.dll> [document]")
            Return 1
        End If
        ' The add-in's ThisAddIn asks for its host's factory or Application: Word's or PowerPoint's gets that host.
        Dim addIn As Assembly = Assembly.LoadFrom(Path.GetFullPath(args(0)))
        If WordHost.AsksForWord(addIn) Then Return WordHost.Main(addIn, If(args.Length > 1, Path.GetFullPath(args(1)), Nothing))
        If PowerPointHost.Wants(addIn) Then Return PowerPointHost.Main(addIn, args)
        Dim version As String = If(ConfigurationManager.AppSettings("ExcelVersion"), "15.0")
        Dim host As ExcelHost = ExcelHost.Start(addIn, version)
        If args.Length > 1 Then host.Open(Path.GetFullPath(args(1)))
        Application.Run(host.Window)
        Return 0
    End Function

End Module
