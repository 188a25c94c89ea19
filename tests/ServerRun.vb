' Starts a MeetingServer for one test on a fresh copy of the repository's server data, optionally
' with its seed text rewritten, and writes the per-user registry settings the meeting program
' reads at start. The constructor clears both registry keys and ThisAddIn.oServer, so nothing from
' an earlier test carries over. Settings is called before the program starts, and Post reads the
' server's state back afterwards. Dispose stops the server and removes the machine-wide key; the
' tests call it through their Using blocks.
Imports System.Collections.Specialized
Imports System.Net
Imports Microsoft.Win32
Imports Server
Imports velsaRix

''' <summary>
''' The meeting server stand-in, started for one test on a copy of stubs/Server/data, and the
''' per-user settings that point the meeting program at it.
''' </summary>
Public Class ServerRun
    Implements IDisposable

    Public Const HttpPort As Integer = 18080
    Public Const SsdpPort As Integer = 19000
    ''' <summary>
    ''' The port in this address must match HttpPort.
    ''' </summary>
    Public Const Url As String = "http://127.0.0.1:18080/ivserver3"
    Public Const keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    Public Const machineKey As String = "SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio"

    Public ReadOnly Data As String = IO.Path.Combine(IO.Path.GetTempPath(), "meeting-data")
    Public ReadOnly Target As String = IO.Path.Combine(IO.Path.GetTempPath(), "meeting-target")
    Private ReadOnly server As MeetingServer

    ''' <param name="seed">changes the default seed text before the server reads it</param>
    Public Sub New(Optional seed As Func(Of String, String) = Nothing)
        If IO.Directory.Exists(Data) Then IO.Directory.Delete(Data, True)
        CopyFolder(IO.Path.Combine(RepositoryRoot(), "stubs", "Server", "data"), Data)
        If seed IsNot Nothing Then
            Dim seedFile As String = IO.Path.Combine(Data, "seed.txt")
            IO.File.WriteAllText(seedFile, seed(IO.File.ReadAllText(seedFile)))
        End If
        IO.Directory.CreateDirectory(Target)
        ' Clearing the settings keys and the shared server address means a test that skips
        ' Settings starts as a first run.
        Registry.CurrentUser.DeleteSubKeyTree(keyname, False)
        Registry.LocalMachine.DeleteSubKeyTree(machineKey, False)
        ThisAddIn.oServer = ""
        server = New MeetingServer(Data, HttpPort, 29100, SsdpPort)
        server.Start()
    End Sub

    ''' <summary>What the options form saves, with this server's address (or none: search).</summary>
    Public Sub Settings(user As String, pass As String, Optional serverUrl As String = Url)
        Using key = Registry.CurrentUser.CreateSubKey(keyname)
            key.SetValue("User", user)
            ' The password is stored encrypted with the same key that the program tests decrypt
            ' with.
            key.SetValue("Pass", Common.EncryptString(pass, "23iStudy45"))
            key.SetValue("Target", Target & "\")
            key.SetValue("Server", serverUrl)
            ' An empty address means search: AutoSearch 1 makes the program look for the server,
            ' and any other address saves 0.
            key.SetValue("AutoSearch", If(serverUrl = "", "1", "0"))
            ' Search and broadcast both go to the loopback address on SsdpPort, so only this test
            ' server answers.
            key.SetValue("SsdpAddress", "127.0.0.1:" & SsdpPort)
            key.SetValue("BroadcastAddress", "127.0.0.1")
            key.SetValue("GoogleID", "admin@example.com")
            key.SetValue("GooglePass", Common.EncryptString("admin123", "23iStudy45"))
        End Using
    End Sub

    ''' <summary>A POST to the server as the admin, to read what it holds.</summary>
    Public Function Post(page As String, ParamArray fields As String()) As String
        ' Every request logs in as the admin first, and the remaining fields are added as
        ' name-value pairs: Post(page, "eventid", "1") adds eventid = 1. An odd count makes
        ' fields(i + 1) run past the end.
        Dim values As New NameValueCollection From {{"loginid", "admin"}, {"password", "admin123"}}
        For i As Integer = 0 To fields.Length - 1 Step 2
            values.Add(fields(i), fields(i + 1))
        Next
        Using client As New WebClient()
            ' The reply bytes are read as UTF-8 text.
            Return Text.Encoding.UTF8.GetString(client.UploadValues(Url & "/" & page, values))
        End Using
    End Function

    ''' <summary>
    ''' Walks up from the test binaries' folder to the first folder that holds the solution file, so
    ''' the tests must run from inside the repository.
    ''' </summary>
    Public Shared Function RepositoryRoot() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(folder, "telnoNorViewerStudio.slnx"))
            folder = IO.Path.GetDirectoryName(folder.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ''' <summary>
    ''' Copies the files and then each subfolder recursively; the destination must not hold those
    ''' files yet, which the constructor ensures by deleting Data first.
    ''' </summary>
    Private Shared Sub CopyFolder(source As String, destination As String)
        IO.Directory.CreateDirectory(destination)
        For Each file As String In IO.Directory.GetFiles(source)
            IO.File.Copy(file, IO.Path.Combine(destination, IO.Path.GetFileName(file)))
        Next
        For Each folder As String In IO.Directory.GetDirectories(source)
            CopyFolder(folder, IO.Path.Combine(destination, IO.Path.GetFileName(folder)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        ' The per-user key is left in place, and the next constructor deletes it.
        Registry.LocalMachine.DeleteSubKeyTree(machineKey, False)
    End Sub
End Class
