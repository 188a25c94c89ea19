' Edits the per-user settings, moving them between the registry key and the dialog. Load copies
' each stored value into its control and decrypts the two passwords. OK checks the entries in
' order and stops at the first bad one, which gets focus. It then writes every value back and
' mirrors all but the Google pair into ThisAddIn's shared fields. Cancel closes without writing
' anything.
Imports Microsoft.Win32

''' <summary>
''' The options form of the meeting program: the user, password, server, target folder,
''' automatic search and the Google account of the calendar import, saved under the per-user
''' key that Main and FormMeeting read.
''' </summary>
Public Class FormOption
    ''' <summary>
    ''' Load and OK each open this key themselves and close it again.
    ''' </summary>
    Private regkey As RegistryKey
    ''' <summary>
    ''' FormGoogleCalender reads GoogleID and GooglePass under this same path.
    ''' </summary>
    Private keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

    Public Sub New()
        Common.setLocale()
        InitializeComponent()
    End Sub

    Private Sub FormOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This opens the key read-only. On a first run the key is missing, so the result is
        ' Nothing and the else branch turns automatic search on.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            TextBox_Target.Text = CStr(regkey.GetValue("Target", ""))
            TextBox_URL.Text = CStr(regkey.GetValue("Server", ""))
            TextBox_UserID.Text = CStr(regkey.GetValue("User", ""))
            ' Only a non-empty stored value is decrypted. With no stored value the box stays
            ' empty.
            If Not CStr(regkey.GetValue("Pass", "")) = "" Then
                TextBox_Pass.Text = Common.DecryptString(CStr(regkey.GetValue("Pass", "")), "23iStudy45")
            End If
            ' A missing value defaults to "1", so automatic search stays on unless "0" was saved.
            CheckBoxX_autosearch.Checked = (CStr(regkey.GetValue("AutoSearch", "1")) = "1")
            TextBox_GoogleID.Text = CStr(regkey.GetValue("GoogleID", ""))
            If Not CStr(regkey.GetValue("GooglePass", "")) = "" Then
                TextBox_GooglePass.Text = Common.DecryptString(CStr(regkey.GetValue("GooglePass", "")), "23iStudy45")
            End If
            regkey.Close()
        Else
            CheckBoxX_autosearch.Checked = True
        End If
        Common.setHelpFile(HelpProvider1)
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' Main opens the meeting form only when both the user and the password are stored.
        If TextBox_UserID.Text = "" Then
            MsgBox(My.Resources.MSG_FormOption_MSG1)
            TextBox_UserID.Focus()
            Exit Sub
        End If
        If TextBox_Pass.Text = "" Then
            MsgBox(My.Resources.MSG_FormOption_MSG2)
            TextBox_Pass.Focus()
            Exit Sub
        End If
        If Not TextBox_URL.Text = "" Then
            Dim uri As System.Uri = Nothing
            If Not System.Uri.TryCreate(TextBox_URL.Text, System.UriKind.Absolute, uri) OrElse Not uri.PathAndQuery.Length > 1 Then
                MsgBox(My.Resources.MSG_FormOption_MSG3)
                TextBox_URL.Focus()
                Exit Sub
            End If
            ' A valid server address turns automatic search off, as TextBox_URL_TextChanged also
            ' does.
            CheckBoxX_autosearch.Checked = False
        End If
        ' An empty target stays "". Directory.Exists("") is False, so an empty folder is rejected
        ' at the next check.
        If TextBox_Target.Text.Length > 0 AndAlso Not TextBox_Target.Text.EndsWith("\") Then
            TextBox_Target.Text = TextBox_Target.Text & "\"
        End If
        If Not IO.Directory.Exists(TextBox_Target.Text) Then
            MsgBox(My.Resources.MSG_FormOption_MSG4)
            TextBox_Target.Focus()
            Exit Sub
        End If
        ' The path is rejected when its character count differs from the count that getStringByte
        ' returns.
        If Not TextBox_Target.Text.Length = Common.getStringByte(TextBox_Target.Text) Then
            MsgBox(My.Resources.MSG_FormOption_MSG5)
            TextBox_Target.Focus()
            Exit Sub
        End If
        If TextBox_URL.Text.EndsWith("/") Then
            TextBox_URL.Text = TextBox_URL.Text.Substring(0, TextBox_URL.Text.Length - 1)
        End If
        ' CreateSubKey opens the key for writing and creates it when it is absent.
        regkey = Registry.CurrentUser.CreateSubKey(keyname)
        regkey.SetValue("Target", TextBox_Target.Text)
        ' Each setting is written to the registry and also copied into ThisAddIn, so the running
        ' add-in uses it without reading the registry again.
        ThisAddIn.oTargetPath = TextBox_Target.Text
        regkey.SetValue("Server", TextBox_URL.Text)
        ThisAddIn.oServer = TextBox_URL.Text
        regkey.SetValue("User", TextBox_UserID.Text)
        ThisAddIn.oUser = TextBox_UserID.Text
        regkey.SetValue("Pass", Common.EncryptString(TextBox_Pass.Text, "23iStudy45"))
        ThisAddIn.oPassword = TextBox_Pass.Text
        regkey.SetValue("AutoSearch", If(CheckBoxX_autosearch.Checked, "1", "0"))
        ThisAddIn.autoSearch = CheckBoxX_autosearch.Checked
        regkey.SetValue("GoogleID", TextBox_GoogleID.Text)
        regkey.SetValue("GooglePass", Common.EncryptString(TextBox_GooglePass.Text, "23iStudy45"))
        regkey.Close()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' DialogResult is not set here. Closing a modal form this way makes ShowDialog return Cancel.
    ''' </summary>
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub

    Private Sub TextBox_Target_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Target.ButtonCustomClick
        Using dlg As New FolderBrowserDialog
            dlg.Description = My.Resources.MSG_FormOption_MSG6
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The chosen folder gets the same check as the typed target in OK.
                If Not dlg.SelectedPath.Length = Common.getStringByte(dlg.SelectedPath) Then
                    MsgBox(My.Resources.MSG_FormOption_MSG5)
                    Exit Sub
                End If
                TextBox_Target.Text = dlg.SelectedPath & "\"
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Clearing the box later does not tick automatic search again.
    ''' </summary>
    Private Sub TextBox_URL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_URL.TextChanged
        If Not TextBox_URL.Text = "" Then
            CheckBoxX_autosearch.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' F1 opens topic "1000" of the help file that setHelpFile assigned to HelpProvider1 in Load.
    ''' </summary>
    Private Sub FormOption_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1000")
    End Sub

    Private Sub Label_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Help.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1000")
    End Sub
End Class
