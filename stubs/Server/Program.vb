' Stand-in for the meeting server, written for this project: the command line that runs
' MeetingServer until Enter is pressed or the process is killed.
'   mono Server.exe [--port 8080] [--data data] [--udp 29000] [--ssdp 1900]
' --data is the folder holding seed.txt (default: "data" in the current directory). One line is
' printed per request handled: METHOD path -> status.
Imports System.IO
Imports System.Threading

Module Program

    Sub Main(args As String())
        Dim port As Integer = 8080, udpPort As Integer = 29000, ssdpPort As Integer = 1900
        Dim data As String = "data"
        Dim i As Integer = 0
        While i < args.Length
            Dim value As String = If(i + 1 < args.Length, args(i + 1), "")
            Dim number As Integer
            Dim isNumber As Boolean = Integer.TryParse(value, number)
            Select Case args(i)
                Case "--port" : If isNumber Then port = number Else Usage() : Return
                Case "--udp" : If isNumber Then udpPort = number Else Usage() : Return
                Case "--ssdp" : If isNumber Then ssdpPort = number Else Usage() : Return
                Case "--data" : If value <> "" Then data = value Else Usage() : Return
                Case Else : Usage() : Return
            End Select
            i += 2
        End While

        Using server As New MeetingServer(data, port, udpPort, ssdpPort)
            AddHandler server.RequestHandled, Sub(method, path, status) Console.WriteLine(method & " " & path & " -> " & status)
            server.Start()
            Console.WriteLine("Meeting server stand-in on http://127.0.0.1:" & port & "/ (data " & Path.GetFullPath(data) & ")")
            ' With stdin closed or empty, run until the process is killed.
            If Console.ReadLine() Is Nothing Then Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub

    Private Sub Usage()
        Console.Error.WriteLine("usage: Server.exe [--port 8080] [--data folder] [--udp 29000] [--ssdp 1900]")
        Environment.ExitCode = 2
    End Sub

End Module
