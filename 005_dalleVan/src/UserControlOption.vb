''' <summary>
''' Provides an options panel for server connection, login, target folder, automatic search and
''' Google account settings, which are stored under one current-user registry key. LoadItems stacks
''' the controls vertically and fills them from that key, decrypting the two stored passwords.
''' Button_Ok_Click validates the input, writes every value back to the same key and copies it into
''' shared ThisAddIn fields, then hides the task pane. Loading and saving use the same key path and
''' the same encryption key string, so changing either on one side breaks the other. The Resize
''' handler pins the lower controls to the panel's bottom edge.
''' </summary>
Public Class UserControlOption
    Private regkey As Microsoft.Win32.RegistryKey
    Private keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

    ''' <summary>
    ''' Each control's Top is set from the control above it plus a 5-pixel gap, so the layout is
    ''' built in order from top to bottom. Inserting a control means placing it in this chain.
    ''' </summary>
    Public Sub LoadItems()
        If ThisAddIn.oDPIX = 150 Then
            ComboBox_ServerType.ItemHeight = 22
        End If
        ComboBox_ServerType.Top = LabelX_ServerType.Top + LabelX_ServerType.Height + 5
        LabelX_UserID.Top = ComboBox_ServerType.Top + ComboBox_ServerType.Height + 5
        TextBox_UserID.Top = LabelX_UserID.Top + LabelX_UserID.Height + 5
        LabelX_Pass.Top = TextBox_UserID.Top + TextBox_UserID.Height + 5
        TextBox_Pass.Top = LabelX_Pass.Top + LabelX_Pass.Height + 5
        LabelX_URL.Top = TextBox_Pass.Top + TextBox_Pass.Height + 5
        TextBox_URL.Top = LabelX_URL.Top + LabelX_URL.Height + 5
        LabelX_Target.Top = TextBox_URL.Top + TextBox_URL.Height + 5
        TextBox_Target.Top = LabelX_Target.Top + LabelX_Target.Height + 5
        CheckBoxX_autosearch.Top = TextBox_Target.Top + TextBox_Target.Height + 5
        GroupBox_Google.Top = CheckBoxX_autosearch.Top + CheckBoxX_autosearch.Height + 5
        ' The Google fields are positioned within the group box, starting below its own label. The
        ' box height is then grown to fit the last field plus 5 pixels.
        TextBox_GoogleID.Top = LabelX_GoogleID.Top + LabelX_GoogleID.Height + 5
        LabelX_GooglePass.Top = TextBox_GoogleID.Top + TextBox_GoogleID.Height + 5
        TextBox_GooglePass.Top = LabelX_GooglePass.Top + LabelX_GooglePass.Height + 5
        GroupBox_Google.Height = TextBox_GooglePass.Top + TextBox_GooglePass.Height + 5
        If ThisAddIn.oOEM = "@meeting" Then
            ComboItem_Eserver.Text = "@meeting organizer"
            ComboItem_Cloud.Text = "@meeting cloud"
        End If
        ' OpenSubKey returns Nothing when settings have never been saved. In that case the fields
        ' keep their designer defaults and no registry value is read.
        regkey = My.Computer.Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            TextBox_Target.Text = CStr(regkey.GetValue("Target", ""))
            TextBox_URL.Text = CStr(regkey.GetValue("Server", ""))
            ' The user ID is the only field with a non-empty default, "ies", when the value is
            ' missing.
            TextBox_UserID.Text = CStr(regkey.GetValue("User", "ies"))
            ' A password is decrypted only when a non-empty value is stored. An empty value leaves
            ' the box blank, so DecryptString is never called on empty input.
            If Not CStr(regkey.GetValue("Pass", "")) = "" Then
                Dim dec As String
                dec = Common.DecryptString(CStr(regkey.GetValue("Pass", "")), "23iStudy45")
                TextBox_Pass.Text = dec
            Else
                TextBox_Pass.Text = ""
            End If
            If CStr(regkey.GetValue("AutoSearch", "1")) = "1" Then
                CheckBoxX_autosearch.Checked = True
            Else
                CheckBoxX_autosearch.Checked = False
            End If
            TextBox_GoogleID.Text = CStr(regkey.GetValue("GoogleID", ""))
            If Not CStr(regkey.GetValue("GooglePass", "")) = "" Then
                Dim dec As String
                dec = Common.DecryptString(CStr(regkey.GetValue("GooglePass", "")), "23iStudy45")
                TextBox_GooglePass.Text = dec
            Else
                TextBox_GooglePass.Text = ""
            End If
            ' ServerType is saved as a string and converted back here. The default of -1 leaves
            ' the combo box with no selection.
            ComboBox_ServerType.SelectedIndex = CInt(regkey.GetValue("ServerType", -1))
            regkey.Close()
        End If
        ' The MAC address shown comes from Common.getMacAddr and is not read from the registry.
        TextBoxX_MacID.Text = Common.getMacAddr
        Common.setHelpFile(HelpProvider1)
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        ' User ID and password are required only for the third server type, index 2. Each failed
        ' check shows a message, focuses the field and stops without saving.
        If ComboBox_ServerType.SelectedIndex = 2 Then
            If TextBox_UserID.Text = "" Then
                MsgBox(My.Resources.MSG_OPTION_ERROR1)
                TextBox_UserID.Focus()
                Exit Sub
            End If
            If TextBox_Pass.Text = "" Then
                MsgBox(My.Resources.MSG_OPTION_ERROR2)
                TextBox_Pass.Focus()
                Exit Sub
            End If
        End If
        ' An empty URL skips URL validation.
        If Not TextBox_URL.Text = "" Then
            Dim uri As System.Uri = Nothing
            If Not System.Uri.TryCreate(TextBox_URL.Text, System.UriKind.Absolute, uri) Then
                MsgBox(My.Resources.MSG_OPTION_ERROR4)
                TextBox_URL.Focus()
                Exit Sub
            End If
            If uri.PathAndQuery = "" Or uri.PathAndQuery = "/" Or Not uri.PathAndQuery.Length > 1 Or Not (uri.PathAndQuery.StartsWith("/")) Then
                MsgBox(My.Resources.MSG_OPTION_ERROR4)
                TextBox_URL.Focus()
                Exit Sub
            End If
            ' An explicit server address turns off automatic search. TextBox_URL_TextChanged
            ' applies the same rule while the user is typing.
            CheckBoxX_autosearch.Checked = False
        End If
        ' A trailing backslash is added before the existence check and before saving, so "C:\Data"
        ' is stored as "C:\Data\".
        If TextBox_Target.Text.Length > 0 Then
            If Not Mid(TextBox_Target.Text, TextBox_Target.Text.Length, 1) = "\" Then
                TextBox_Target.Text = TextBox_Target.Text & "\"
            End If
        End If
        If Not IO.Directory.Exists(TextBox_Target.Text) Then
            MsgBox(My.Resources.MSG_OPTION_ERROR5)
            TextBox_Target.Focus()
            Exit Sub
        End If
        ' The folder is rejected unless its character count equals the value that
        ' Common.getStringByte returns for it. The folder picker applies the same rule.
        If Not TextBox_Target.Text.Length = Common.getStringByte(TextBox_Target.Text) Then
            MsgBox(My.Resources.MSG_OPTION_ERROR6)
            TextBox_Target.Focus()
            Exit Sub
        End If
        ' CreateSubKey opens the key, or creates it on the first save. Every check above has
        ' already passed, so a partial save never happens because of invalid input.
        regkey = My.Computer.Registry.CurrentUser.CreateSubKey(keyname)
        regkey.SetValue("Target", TextBox_Target.Text)
        ThisAddIn.oTargetPath = TextBox_Target.Text
        If TextBox_URL.Text.EndsWith("/") Then
            TextBox_URL.Text = TextBox_URL.Text.Substring(0, TextBox_URL.Text.Length - 1)
        End If
        regkey.SetValue("Server", TextBox_URL.Text)
        ThisAddIn.oServer = TextBox_URL.Text
        ' The next use takes this address, or searches again when it is empty and automatic search is ticked.
        ThisAddIn.autoconfig = False
        ' Each value is written to the registry and also copied into the matching ThisAddIn field,
        ' so the running add-in sees it without reloading.
        regkey.SetValue("User", TextBox_UserID.Text)
        ThisAddIn.oUser = TextBox_UserID.Text
        regkey.SetValue("Pass", Common.EncryptString(TextBox_Pass.Text, "23iStudy45"))
        ThisAddIn.oPassword = TextBox_Pass.Text
        If CheckBoxX_autosearch.Checked = True Then
            regkey.SetValue("AutoSearch", "1")
            ThisAddIn.autoSearch = True
        Else
            regkey.SetValue("AutoSearch", "0")
            ThisAddIn.autoSearch = False
        End If
        regkey.SetValue("ServerType", CStr(ComboBox_ServerType.SelectedIndex))
        regkey.SetValue("GoogleID", TextBox_GoogleID.Text)
        regkey.SetValue("GooglePass", Common.EncryptString(TextBox_GooglePass.Text, "23iStudy45"))
        regkey.Close()
        ' The pane closes only after a successful save. Every validation failure exits earlier and
        ' leaves the pane open.
        ThisAddIn.myTaskPaneO.Visible = False
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ThisAddIn.myTaskPaneO.Visible = False
    End Sub

    ''' <summary>
    ''' The controls are placed from the bottom edge upward, each one 5 pixels above the control
    ''' below it.
    ''' </summary>
    Private Sub UserControlOption_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Label_Help.Top = Me.Height - Label_Help.Height
        Button_Ok.Top = Label_Help.Top - Button_Ok.Height - 5
        Button_Cancel.Top = Label_Help.Top - Button_Cancel.Height - 5
        TextBoxX_MacID.Top = Button_Ok.Top - TextBoxX_MacID.Height - 5
        LabelX_MacID.Top = TextBoxX_MacID.Top - LabelX_MacID.Height - 5
    End Sub

    Private Sub TextBox_Target_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Target.ButtonCustomClick
        With Globals.ThisAddIn.Application.FileDialog(Microsoft.Office.Core.MsoFileDialogType.msoFileDialogFolderPicker)
            .Title = My.Resources.TITLE_SELECT_FOLDER
            ' Show returns -1 when the user confirms the folder dialog. Cancelling leaves the text
            ' box unchanged.
            If .Show() = -1 Then
                If .SelectedItems.Count = 1 Then
                    If Not .SelectedItems.Item(1).Length = Common.getStringByte(.SelectedItems.Item(1)) Then
                        MsgBox(My.Resources.MSG_OPTION_ERROR6)
                        Exit Sub
                    End If
                    ' A backslash is added because SelectedItems gives the folder path without
                    ' one.
                    TextBox_Target.Text = .SelectedItems.Item(1) & "\"
                End If
            End If
        End With
    End Sub

    Private Sub UserControlOption_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1000")
    End Sub

    Private Sub Label_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Help.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1000")
    End Sub

    ''' <summary>
    ''' Any non-empty URL text clears the automatic-search box. Emptying the field does not tick it
    ''' again.
    ''' </summary>
    Private Sub TextBox_URL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_URL.TextChanged
        If Not TextBox_URL.Text = "" Then
            CheckBoxX_autosearch.Checked = False
        End If
    End Sub
End Class
