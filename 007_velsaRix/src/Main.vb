' Starts the application and chooses the first form from credentials saved under a current-user
' registry key.
Imports Microsoft.Win32
Imports System.Windows.Forms

Module Main
    Private regkey As RegistryKey
    Private keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            ' Both User and Pass must be non-empty to open FormMeeting. Missing values default to
            ' empty, so a missing key or either missing value opens FormOption instead.
            If CStr(regkey.GetValue("User", "")) = "" Or CStr(regkey.GetValue("Pass", "")) = "" Then
                regkey.Close()
                Application.Run(New FormOption)
            Else
                regkey.Close()
                Application.Run(New FormMeeting)
            End If
        Else
            Application.Run(New FormOption)
        End If

    End Sub

End Module
