' Drives a dialog for choosing or creating a course event, its members, room and documents, with
' the workbook title as the document name. On load it reads the server login from the registry,
' then goes one of two ways. With an event_id it fetches that event's members, providers, users
' and documents. Without one it switches to new-course mode, asks the server for a new ID, loads
' rooms and preselects members and a room from event_users. Every server call posts loginid and
' password to an endpoint under server_Url and parses the reply as line-feed separated rows of
' comma separated fields into the shared tbl_* arrays and their *_max counters.
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports Microsoft.Win32
Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Cancel path: the caller sees DialogResult.No, as distinct from the None that Load sets.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens topic ID 1012 in the help file that HelpProvider1 points to, instead of the default
    ''' help behaviour.
    ''' </summary>
    Private Sub FormPDFDialog_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        System.Windows.Forms.Help.ShowHelp(Me,
            HelpProvider1.HelpNamespace,
            HelpNavigator.TopicId, "1012")
    End Sub
    ''' <summary>
    ''' The order matters: credentials and server_Url must be set before any fetch below, and the
    ''' panel layout is computed before the mode-specific loading.
    ''' </summary>
    Private Sub FormPDFDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Resets the result so that closing without a button does not keep an earlier value.
        Me.DialogResult = DialogResult.None
        ComboBoxEx_Mode.SelectedIndex = 0

        Call setHelpFile(HelpProvider1)

        server_Url = ThisAddIn.oServer

        ' Opens the key under HKEY_CURRENT_USER read-only; if it is missing, target_path,
        ' server_user and server_pass keep whatever values they already had.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If regkey IsNot Nothing Then
            target_path = regkey.GetValue("Target", "")
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            ' The stored password is encrypted, so it is decrypted only when present; an empty
            ' value stays empty.
            If server_pass <> "" Then
                server_pass = DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()

        End If


        ' The document name defaults to the Title built-in property of the active Excel workbook.
        TextBoxX_DocName.Text = Globals.ThisAddIn.Application.ActiveWorkbook.BuiltinDocumentProperties.Item("Title").Value
        Panel_newCourse.Visible = False
        Panel_Course.Visible = True
        Panel_Doc.Visible = True
        ' Panels are stacked top to bottom, each starting where the previous one ends; for
        ' example, with Panel_Course at 30 and 100 high, Panel_Member starts at 130.
        Panel_Course.Top = 30
        Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
        Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
        Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
        Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height

        Dim formSize As Size
        ' The client height ends 5 pixels below the footer, so the form shrinks or grows to fit
        ' the visible panels.
        formSize.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        formSize.Width = Me.ClientSize.Width
        Me.ClientSize = formSize

        ' A known event_id means an existing event is being edited; otherwise a new course is set
        ' up.
        If event_id <> "" Then
            Call getMemeber()
            Call getEventDocList()
        Else
            getEventID()
            ' Setting Checked raises CheckedChanged when the value changes, and that handler fills
            ' ComboBoxEx_Room and tbl_roomname; the room lookups below rely on that list.
            CheckBoxX_newCourse.Checked = True
            If event_roomid <> "" Then
                Dim items As Integer = ComboBoxEx_Room.Items.IndexOf(event_roomid)
                If items >= 0 Then
                    ComboBoxEx_Room.SelectedIndex = items
                End If
            End If


            ' event_users is a comma separated mix of user names and room names; for example, "A,
            ' Room 1" adds user A if known, and otherwise tries "Room1" as a room name.
            If event_users <> "" Then
                Dim room_index As Integer
                tbl_member_max = 0
                ' getUsers rebuilds users_hash (name to ID) and users_hashx (name to display
                ' name), keyed by names with half-width and full-width spaces removed, so each
                ' word is stripped the same way before lookup.
                getUsers()
                Dim words As String() = event_users.Split(New Char() {","c})
                Dim word As String
                For Each word In words
                    word = word.Replace(" ", "")
                    word = word.Replace("　", "")
                    If users_hash.ContainsKey(word) Then
                        ListBox_Member.Items.Add(users_hashx(word))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = users_hashx(word)
                        tbl_memberid(tbl_member_max) = users_hash(word)
                    Else
                        ' getRoomIndex returns a 1-based table index, or 0 when there is no match,
                        ' hence the subtraction to get the 0-based combo index.
                        room_index = getRoomIndex(word)
                        If room_index > 0 Then
                            ComboBoxEx_Room.SelectedIndex = room_index - 1
                        End If


                    End If
                Next
            End If


        End If


        ' Set only after all loading steps have run.
        init_sw = True

    End Sub

    ''' <summary>
    ''' Requests a new event ID and puts it in TextBoxX_CourseId2. It also clears the member list
    ''' and resets tbl_user_max to 0, so the later getUsers call in Load starts counting users from
    ''' 1.
    ''' </summary>
    Private Sub getEventID()
        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection
        Dim cour As String
        ListBox_Member.Items.Clear()

        tbl_user_max = 0
        Url = server_Url & "/resteventid.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)
            cour = HTTPSend_PostData(Url, data)
            ' httpstatus is read after each post, so these checks depend on it describing the
            ' request just made.
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            ' A 400 status unlocks the ID box so that an ID can be typed in by hand.
            If httpstatus = 400 Then
                TextBoxX_CourseId2.ReadOnly = False
            End If

            ' Any non-null reply is taken as the new ID and the box is locked; this runs after the
            ' status checks, so a reply still locks the box even after a 400.
            If cour IsNot Nothing Then
                TextBoxX_CourseId2.Text = cour
                TextBoxX_CourseId2.ReadOnly = True
            End If


        Catch ex As System.Net.WebException
            MsgBox(My.Resources.MSG_PDFDailog_MSG21)
        End Try

    End Sub
    ''' <summary>
    ''' Compares namex with each room name after removing half-width spaces only, and returns the
    ''' first match as a 1-based index, or 0 when no room matches.
    ''' </summary>
    Private Function getRoomIndex(namex As String)
        For i As Integer = 1 To tbl_room_max
            Dim shopname As String
            shopname = tbl_roomname(i).Replace(" ", "")
            If shopname = namex Then
                Return i
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Each reply row needs at least seven fields: field 0 is the display name and field 6 the user
    ''' ID. Rows are also appended to tbl_username and tbl_userid from index tbl_user_max + 1,
    ''' without resetting the counter here.
    ''' </summary>
    Private Sub getUsers()

        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection
        Dim user As String
        Dim lines() As String
        Dim userinfo() As String
        users_hash = New Hashtable
        users_hashx = New Hashtable

        Url = server_Url & "/restuser.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)

            user = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If user IsNot Nothing Then
                lines = user.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    userinfo = line.Split(New Char() {","c})
                    If userinfo.Count >= 7 Then
                        Dim shopname As String
                        shopname = userinfo(0).Replace(" ", "")
                        shopname = shopname.Replace("　", "")
                        ' Hashtable.Add throws ArgumentException for a name already present, for
                        ' example two rows whose names differ only in spaces; the Catch clause
                        ' only handles WebException, so that exception leaves the method.
                        users_hash.Add(shopname, userinfo(6))
                        users_hashx.Add(shopname, userinfo(0))
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = userinfo(0)
                        tbl_userid(tbl_user_max) = userinfo(6)
                    End If

                Next

            End If

        Catch ex As System.Net.WebException

        End Try
    End Sub

    ''' <summary>
    ''' Makes three posts in turn: the event's members, then its providers (the same endpoint with
    ''' provider=true), then the full user list. Each fills its own 1-based table, and each counter
    ''' is reset before the fetch.
    ''' </summary>
    Private Sub getMemeber()

        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection
        Dim cour As String
        Dim lines() As String
        Dim userinfo() As String

        ListBox_Member.Items.Clear()

        tbl_member_max = 0
        Url = server_Url & "/resteventmember.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)
            data.Add("eventid", event_id)
            cour = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If cour IsNot Nothing Then
                lines = cour.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    userinfo = line.Split(New Char() {","c})
                    ' Member and provider rows are "id,name"; rows with fewer than two fields,
                    ' such as the empty string after a trailing line feed, are skipped.
                    If userinfo.Count >= 2 Then

                        ListBox_Member.Items.Add(userinfo(1))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = userinfo(1)
                        tbl_memberid(tbl_member_max) = userinfo(0)
                    End If

                Next

            End If

        Catch ex As System.Net.WebException
        End Try


        ' The second request goes to the same endpoint with the same event, and the provider flag
        ' selects the other set of people.
        tbl_provider_max = 0
        Url = server_Url & "/resteventmember.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)
            data.Add("eventid", event_id)
            data.Add("provider", "true")
            cour = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If cour IsNot Nothing Then
                lines = cour.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    userinfo = line.Split(New Char() {","c})
                    If userinfo.Count >= 2 Then
                        tbl_provider_max = tbl_provider_max + 1
                        tbl_providername(tbl_provider_max) = userinfo(1)
                        tbl_providerid(tbl_provider_max) = userinfo(0)
                    End If

                Next

            End If

        Catch ex As System.Net.WebException

        End Try



        ' Unlike getUsers, this pass fills only the user tables and leaves users_hash and
        ' users_hashx untouched.
        tbl_user_max = 0
        Url = server_Url & "/restuser.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)

            cour = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If cour IsNot Nothing Then
                lines = cour.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    userinfo = line.Split(New Char() {","c})
                    If userinfo.Count >= 7 Then
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = userinfo(0)
                        tbl_userid(tbl_user_max) = userinfo(6)
                    End If

                Next

            End If

        Catch ex As System.Net.WebException

        End Try
    End Sub
    ''' <summary>
    ''' Fills ListBox_Doc with the event's documents. Unlike the other tables, the tbl_doc_* arrays
    ''' are 0-based, and each item's Tag holds its index there, so tbl_doc_max ends as the count of
    ''' documents.
    ''' </summary>
    Private Sub getEventDocList()
        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection
        Dim cour As String
        Dim lines() As String
        Dim userinfo() As String
        Dim item As System.Windows.Forms.ListViewItem

        ListBox_Doc.Items.Clear()

        tbl_doc_max = 0
        ' The query string carries the current time, so each request URL differs; "hh" is the
        ' 12-hour clock.
        Url = server_Url & "/restdoc.php?t=" & Now.ToString("yyyyMMddhhmmss")
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)
            data.Add("eventid", event_id)
            cour = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If cour IsNot Nothing Then
                lines = cour.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    userinfo = line.Split(New Char() {","c})
                    ' Rows need at least four fields: file, name, a third field shown after the
                    ' name, and the flag stored in tbl_doc_flag. For example, "a.pdf,Intro,x,1"
                    ' shows as "a.pdf[Intro] x".
                    If userinfo.Count > 3 Then
                        item = New System.Windows.Forms.ListViewItem
                        item.Text = userinfo(0) & "[" & userinfo(1) & "] " & userinfo(2)
                        item.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item)
                        tbl_doc_file(tbl_doc_max) = userinfo(0)
                        tbl_doc_flag(tbl_doc_max) = userinfo(3)
                        tbl_doc_name(tbl_doc_max) = userinfo(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If

                Next
            End If

        Catch ex As System.Net.WebException

        End Try


    End Sub

    ''' <summary>
    ''' Builds a bookmark with the given title, colour and style whose action jumps to
    ''' destinationPage; being Shared, it uses no form state.
    ''' </summary>
    Private Shared Function CreateBookmark(ByVal title As String, ByVal bookmarkColor As PDFRgbColor, ByVal displayStyle As PDFBookmarkDisplayStyle, ByVal destinationPage As PDFPage) As PDFBookmark
        Dim newBookmark As New PDFBookmark

        newBookmark.Title = title
        ' Set the bookmark color
        newBookmark.Color = bookmarkColor
        ' Set its display style
        newBookmark.DisplayStyle = displayStyle

        Dim goToAction As Actions.PDFGoToAction = New Actions.PDFGoToAction
        goToAction.Destination = New PDFPageDestination
        goToAction.Destination.Page = destinationPage

        newBookmark.Action = goToAction
        Return newBookmark
    End Function

    ''' <summary>
    ''' In new-course mode the course and document panels are hidden, the new-course panel takes the
    ''' top slot, and the room list is reloaded; otherwise the original stacking is restored. Either
    ''' way the form is resized to end 5 pixels below the footer.
    ''' </summary>
    Private Sub CheckBoxX_newCourse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_newCourse.CheckedChanged
        Dim formSize As Size
        Dim cour As String
        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection
        If CheckBoxX_newCourse.Checked = True Then
            Panel_newCourse.Visible = True
            Panel_Course.Visible = False
            Panel_Doc.Visible = False
            Panel_newCourse.Top = 30
            Panel_Member.Top = Panel_newCourse.Top + Panel_newCourse.Height
            Panel_Opion.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height


            ' The rooms are reloaded each time the box is checked, so the combo and tbl_room*
            ' arrays are cleared together to keep combo position i-1 matching table index i.
            ComboBoxEx_Room.Items.Clear()
            tbl_room_max = 0


            Dim lines() As String
            Dim userinfo() As String
            Dim item As DevComponents.DotNetBar.ComboBoxItem

            Url = server_Url & "/restroom.php"
            data = New System.Collections.Specialized.NameValueCollection
            Try
                data.Add("loginid", server_user)
                data.Add("password", server_pass)
                cour = HTTPSend_PostData(Url, data)
                If httpstatus = 403 Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                End If

                If cour IsNot Nothing Then

                    lines = cour.Split(New Char() {ControlChars.Lf})
                    For Each line As String In lines
                        userinfo = line.Split(New Char() {","c})
                        If userinfo.Count >= 2 Then
                            item = New DevComponents.DotNetBar.ComboBoxItem
                            item.Text = userinfo(1)
                            tbl_room_max = tbl_room_max + 1
                            ' The Tag stores the 1-based table index, which
                            ' TextBoxX_StartEnd_Leave uses to look up tbl_roomname.
                            item.Tag = tbl_room_max
                            tbl_roomname(tbl_room_max) = userinfo(1)
                            tbl_roomid(tbl_room_max) = userinfo(0)
                            ComboBoxEx_Room.Items.Add(item)
                        End If
                    Next
                End If

            Catch ex As System.Net.WebException
            End Try

            ' Members chosen for an existing event are dropped from the list when switching to a
            ' new course.
            ListBox_Member.Items.Clear()

        Else
            Panel_newCourse.Visible = False
            Panel_Course.Visible = True
            Panel_Doc.Visible = True

            Panel_Course.Top = 30
            Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
            Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
        End If
        formSize.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        formSize.Width = Me.ClientSize.Width
        Me.ClientSize = formSize

    End Sub

    ''' <summary>
    ''' Opens the user picker as a modal dialog 10 pixels to the right of this form, passing this
    ''' form as formPdf.
    ''' </summary>
    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim frmuser As New FormUsers
        frmuser.Left = Me.Left + Me.Width + 10
        frmuser.Top = Me.Top
        frmuser.formPdf = Me
        frmuser.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Only the list box entry is removed; the tbl_member arrays and tbl_member_max are left as
    ''' they are.
    ''' </summary>
    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        If ListBox_Member.SelectedIndex <> -1 Then
            ListBox_Member.Items.RemoveAt(ListBox_Member.SelectedIndex)
        End If
    End Sub


    ''' <summary>
    ''' Runs when focus leaves the ID box, not on every text change. The entered ID becomes event_id
    ''' unless an existing event already uses it.
    ''' </summary>
    Private Sub TextBoxX_CourseId2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX_CourseId2.Leave
        Dim cour As String
        Dim Url As String
        Dim data As System.Collections.Specialized.NameValueCollection


        ' A byte count that differs from the character count shows a warning, but the duplicate
        ' check below still runs.
        If TextBoxX_CourseId2.Text.Length <> GetByteCount(TextBoxX_CourseId2.Text) Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG22)


        End If

        Dim lines() As String
        Dim roominfo() As String

        Url = server_Url & "/restevent.php"
        data = New System.Collections.Specialized.NameValueCollection
        Try
            data.Add("loginid", server_user)
            data.Add("password", server_pass)
            cour = HTTPSend_PostData(Url, data)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If cour IsNot Nothing Then

                lines = cour.Split(New Char() {ControlChars.Lf})
                For Each line As String In lines
                    roominfo = line.Split(New Char() {","c})
                    ' Event rows need at least five fields, and only field 0, the event ID, is
                    ' compared with the entered text.
                    If roominfo.Count >= 5 Then
                        If TextBoxX_CourseId2.Text = roominfo(0) Then
                            MsgBox(My.Resources.MSG_PDFDailog_MSG23)
                            Return
                        End If

                    End If
                Next
            End If

        Catch ex As System.Net.WebException
        End Try
        ' Also reached when the event list could not be fetched, so the ID is then accepted
        ' without a duplicate check.
        event_id = TextBoxX_CourseId2.Text


    End Sub

    ''' <summary>
    ''' Warns about a booking clash once date, start, end and room are all filled in. Times are
    ''' compared as text, so a four-digit entry such as "0930" is first turned into "09:30" to match
    ''' the stored format.
    ''' </summary>
    Private Sub TextBoxX_StartEnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX_Start.Leave, TextBoxX_End.Leave
        If DateTimeInput1.Text <> "" And TextBoxX_Start.Text <> "" And TextBoxX_End.Text <> "" And ComboBoxEx_Room.SelectedIndex <> -1 Then
            Dim item As DevComponents.DotNetBar.ComboBoxItem
            item = ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex)
            Dim roombook As String
            roombook = tbl_roomname(item.Tag)
            Dim st1 As String
            st1 = TextBoxX_Start.Text
            If TextBoxX_Start.Text.Length = 4 Then
                st1 = TextBoxX_Start.Text.Substring(0, 2) & ":" & TextBoxX_Start.Text.Substring(2, 2)
            End If
            Dim st2 As String
            st2 = TextBoxX_End.Text
            If TextBoxX_End.Text.Length = 4 Then
                st2 = TextBoxX_End.Text.Substring(0, 2) & ":" & TextBoxX_End.Text.Substring(2, 2)
            End If
            Dim i As Integer
            For i = 1 To frm.tbl_max
                ' A clash needs the same room name (the meeting list holds names) and the same date text as an existing course.
                ' Indexes run from 1 to frm.tbl_max.
                If roombook = frm.tbl_courseroom(i) And DateTimeInput1.Text = frm.tbl_coursedate(i) Then
                    ' A clash is a shared start or end, or a new start or end strictly inside an
                    ' existing slot. For example, with 09:00–10:30 booked, a start of "10:00" lies
                    ' between them and gives the warning. One warning is shown at most, since each
                    ' match exits the loop.
                    If st1 = frm.tbl_coursestart(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If st2 = frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If st1 > frm.tbl_coursestart(i) And st1 < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If st2 > frm.tbl_coursestart(i) And st2 < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If

                End If


            Next
        End If
    End Sub
End Class
