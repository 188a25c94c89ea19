' Prepares a meeting dialog by fetching rooms, users, members, providers and documents from a
' server and filling list boxes and parallel tables. The room, member, provider and user tables
' are 1-based; the document tables are 0-based. Every request goes through HTTPSend_PostData with
' loginid and password, then reads the shared httpstatus field. Replies are lines split on line
' feed with comma-separated fields, and lines with too few fields are skipped. Load chooses
' between loading an existing meeting (non-empty event_id) and starting a new one; Leave handlers
' check the entered id and time slot against existing events and frm's meeting tables.
Option Explicit On
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.IO


Imports Google.Apis.Calendar.v3
Imports Google.Apis.Calendar.v3.Data
Imports System.Collections.Specialized

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Fonts
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.PDFNavigation
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Forms


Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    '会議室
    '会議参加者
    '提出書類

    'ユーザー
    '会議資料

    Private Sub FormPDFDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The path is cleared and the title set on every load, before any server work, so they
        ' hold even when the server check below exits early.
        ThisAddIn.oiStudyPath = ""
        ThisAddIn.oTitle = "telnoNor Viewer Studio Explorer"

        'ヘルプの設定
        setHelpFile(HelpProvider1)

        'DocuWorksの設定
        Dim oKey As Microsoft.Win32.RegistryKey
        ' The flag is set only when the machine-wide key exists and its PATH value is non-empty; a
        ' missing key leaves docuWorks_install unchanged.
        oKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\FujiXerox\MPM3\MPM3")
        If Not (oKey Is Nothing) Then
            If CStr(oKey.GetValue("PATH", "")) <> "" Then
                docuWorks_install = True
            End If
            oKey.Close()
        End If

        ButtonX_Del.Enabled = False

        'サーバーパスを取得
        server_Url = ThisAddIn.oServer

        'ユーザー、パスワードの読込み

        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        ' When the per-user key is missing, target_path, server_user and server_pass keep whatever
        ' values they already had. When the key exists but lacks a value, the defaults passed to
        ' GetValue apply, so the user falls back to "ies".
        If Not (regkey Is Nothing) Then
            target_path = regkey.GetValue("Target", "")
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            ' The stored password is only decrypted when non-empty, so an empty Pass value is sent
            ' as an empty password.
            If server_pass <> "" Then
                server_pass = DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If

        ' Without a server URL the dialog stops here: no layout, no data load, and init_sw is
        ' never set to True.
        If server_Url = "" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG200)
            Exit Sub
        End If

        Panel_newCourse.Visible = False
        Panel_Course.Visible = True
        Panel_Doc.Visible = True

        ' Panels are stacked from y = 30, each placed at the bottom of the one above. The client
        ' height is then the footer's bottom plus 5, for example Top 400 and Height 40 give 445.
        Panel_Course.Top = 30
        Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
        Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
        Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
        Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height

        Dim sz1 As New System.Drawing.Size()
        sz1.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        sz1.Width = Me.ClientSize.Width
        Me.ClientSize = sz1

        ' A known event id means an existing meeting, so only its members and documents are
        ' fetched. Otherwise a new id is requested and the new-meeting panel is shown.
        If event_id <> "" Then

            getMemeber()

            getEventDocList()

        Else

            ' getEventID runs before the checkbox is set, and setting Checked to True fires
            ' CheckBoxX_newCourse_CheckedChanged, which loads the room list. That room list must
            ' exist before getRoomIndex is used below.
            getEventID()
            CheckBoxX_newCourse.Checked = True

            ' IndexOf looks the stored room value up among the combo box items; a result of -1
            ' leaves the selection unchanged.
            If event_roomid <> "" Then
                Dim index As Integer
                index = ComboBoxEx_Room.Items.IndexOf(event_roomid)
                If index >= 0 Then
                    ComboBoxEx_Room.SelectedIndex = index
                End If
            End If

            ' Each comma-separated entry in event_users is treated as a user name if getUsers
            ' knows it, otherwise as a room name. For example "userA, Room 2" adds userA as a
            ' member and selects the room whose name without spaces is "Room2".
            If event_users <> "" Then
                tbl_member_max = 0
                getUsers()
                Dim users() As String = event_users.Split(",")
                For i As Integer = 0 To users.Length - 1
                    ' Both half-width and full-width spaces are removed so the token matches the
                    ' keys built in getUsers, which are normalized the same way.
                    Dim user As String = users(i).Replace(" ", "")
                    user = user.Replace("　", "")
                    If users_hash.ContainsKey(user) Then
                        ListBox_Member.Items.Add(users_hashx(user))
                        tbl_member_max += 1
                        tbl_membername(tbl_member_max) = users_hashx(user).ToString
                        tbl_memberid(tbl_member_max) = users_hash(user).ToString
                    Else
                        ' getRoomIndex returns the 1-based table index, or 0 when nothing matches.
                        ' The combo box is 0-based, so index 3 selects item 2.
                        Dim room_index As Integer = getRoomIndex(user)
                        If room_index > 0 Then
                            ComboBoxEx_Room.SelectedIndex = room_index - 1
                        End If
                    End If
                Next
            End If

        End If

        ' init_sw is set only after all loading, so handlers that check it can tell start-up
        ' changes from user changes.
        init_sw = True

    End Sub

    ''' <summary>
    ''' Asks the server for a new event id and shows it in TextBoxX_CourseId2. It also resets
    ''' tbl_user_max so a later getUsers fills the user tables from index 1.
    ''' </summary>
    Private Sub getEventID()

        ListBox_Member.Items.Clear()

        tbl_user_max = 0


        Dim str_url As String
        str_url = server_Url & "/resteventid.php"
        Dim postData As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData.Add("loginid", server_user)
            postData.Add("password", server_pass)
            Dim resStr As String = HTTPSend_PostData(str_url, postData)
            ' A 403 only shows a message; processing continues with whatever text came back.
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            ' After a 400 the id box stays editable only when no response text arrived, because
            ' the next check sets it read-only again whenever resStr is not Nothing.
            If httpstatus = 400 Then
                TextBoxX_CourseId2.ReadOnly = False
            End If

            ' Any non-Nothing reply, even an empty string, becomes the event id and locks the box
            ' against editing.
            If Not resStr Is Nothing Then
                TextBoxX_CourseId2.Text = resStr
                TextBoxX_CourseId2.ReadOnly = True
            End If
        Catch ex As System.Net.WebException
            MsgBox(My.Resources.MSG_PDFDailog_MSG21)
        End Try

    End Sub

    ''' <summary>
    ''' Finds a room by name in tbl_roomname, searching indexes 1 to tbl_room_max. Half-width spaces
    ''' are removed from each stored name before the exact comparison, and 0 means no match.
    ''' </summary>
    Private Function getRoomIndex(namex As String) As Integer

        For i As Integer = 1 To tbl_room_max
            ' Full-width spaces are not removed here, so a room name containing them cannot match
            ' a token from event_users, which has had them stripped.
            Dim name As String = tbl_roomname(i).Replace(" ", "")
            If name = namex Then
                Return i
            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Builds two lookups keyed by the user name with both kinds of space removed. users_hash gives
    ''' field 6 and users_hashx gives field 0 as sent. The same rows are also appended to
    ''' tbl_username and tbl_userid.
    ''' </summary>
    Private Sub getUsers()

        ' Both tables are recreated on each call, so users from a previous call are not kept.
        ' tbl_user_max is not reset here and depends on the caller having set it to 0.
        users_hash = New Hashtable
        users_hashx = New Hashtable

        Dim str_url As String
        str_url = server_Url & "/restuser.php"
        Dim postData As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData.Add("loginid", server_user)
            postData.Add("password", server_pass)
            Dim resStr As String = HTTPSend_PostData(str_url, postData)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr Is Nothing Then

                ' The reply is one user per line-feed-separated line; a trailing empty line splits
                ' to one field and is skipped by the field count check.
                Dim result() As String = resStr.Split(Chr(10))
                For i As Integer = 0 To result.Count - 1 Step 1
                    Dim result0 As String = result(i)
                    Dim rec() As String = result0.Split(Chr(44))
                    ' Rows need at least 7 comma-separated fields because the id is read from
                    ' field 6.
                    If rec.Count >= 7 Then

                        Dim user As String = rec(0).Replace(" ", "")
                        user = user.Replace("　", "")

                        ' Hashtable.Add throws ArgumentException for a key already present, so two
                        ' rows whose names match after removing spaces end the loop. Only
                        ' WebException is caught here.
                        users_hash.Add(user, rec(6))
                        users_hashx.Add(user, rec(0))
                        ' The send maps member names to ids through tbl_username and tbl_userid.
                        tbl_user_max += 1
                        tbl_username(tbl_user_max) = rec(0)
                        tbl_userid(tbl_user_max) = rec(6)
                    End If
                Next

            End If
        Catch ex As System.Net.WebException

        End Try


    End Sub


    ''' <summary>
    ''' Loads the existing meeting's data in three independent requests: the members into
    ''' ListBox_Member and the tbl_member tables, the providers, and all users. Each request has its
    ''' own Try block, so a network failure in one does not stop the others.
    ''' </summary>
    Private Sub getMemeber()

        ListBox_Member.Items.Clear()

        'メンバー
        tbl_member_max = 0
        Dim str_url As String
        str_url = server_Url & "/resteventmember.php"
        Dim postData As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData.Add("loginid", server_user)
            postData.Add("password", server_pass)
            postData.Add("eventid", event_id)
            Dim resStr As String = HTTPSend_PostData(str_url, postData)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr Is Nothing Then
                Dim member() As String = resStr.Split(Chr(10))
                For i As Integer = 0 To member.Count - 1 Step 1
                    Dim member0 As String = member(i)
                    Dim memberx() As String = member0.Split(Chr(44))
                    ' Member rows are id in field 0 and display name in field 1; rows with fewer
                    ' than two fields are skipped.
                    If memberx.Count >= 2 Then
                        ListBox_Member.Items.Add(memberx(1))
                        tbl_member_max += 1
                        tbl_membername(tbl_member_max) = memberx(1)
                        tbl_memberid(tbl_member_max) = memberx(0)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException

        End Try

        '提出書類
        tbl_provider_max = 0
        Dim str_url11 As String
        str_url11 = server_Url & "/resteventmember.php"
        Dim postData11 As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData11.Add("loginid", server_user)
            postData11.Add("password", server_pass)
            postData11.Add("eventid", event_id)
            ' The same endpoint is called again with provider set to "true", and its rows fill the
            ' tbl_provider tables instead of the member list.
            postData11.Add("provider", "true")
            Dim resStr11 As String = HTTPSend_PostData(str_url11, postData11)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr11 Is Nothing Then
                Dim member() As String = resStr11.Split(Chr(10))
                For i As Integer = 0 To member.Count - 1 Step 1
                    Dim member0 As String = member(i)
                    Dim memberx() As String = member0.Split(Chr(44))
                    If memberx.Count >= 2 Then
                        tbl_provider_max += 1
                        tbl_providername(tbl_provider_max) = memberx(1)
                        tbl_providerid(tbl_provider_max) = memberx(0)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException

        End Try

        '全ユーザー
        tbl_user_max = 0
        ' The user tables are refilled from scratch using fields 0 and 6, the same layout getUsers
        ' reads, but without building the hashtables.
        Dim str_url12 As String
        str_url12 = server_Url & "/restuser.php"
        Dim postData12 As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData12.Add("loginid", server_user)
            postData12.Add("password", server_pass)
            Dim resStr12 As String = HTTPSend_PostData(str_url12, postData12)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr12 Is Nothing Then
                Dim member() As String = resStr12.Split(Chr(10))
                For i As Integer = 0 To member.Count - 1 Step 1
                    Dim member0 As String = member(i)
                    Dim memberx() As String = member0.Split(Chr(44))
                    If memberx.Count >= 7 Then
                        tbl_user_max += 1
                        tbl_username(tbl_user_max) = memberx(0)
                        tbl_userid(tbl_user_max) = memberx(6)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException

        End Try

    End Sub


    ''' <summary>
    ''' Fetches the meeting's documents into ListBox_Doc and the tbl_doc tables. Unlike the other
    ''' tables these start at index 0, and tbl_doc_max ends as the count of documents loaded.
    ''' </summary>
    Private Sub getEventDocList()

        ListBox_Doc.Items.Clear()

        '会議資料一覧
        tbl_doc_max = 0
        Dim str_url_g As String
        ' The timestamp query value changes with the clock, so successive requests use different
        ' URLs.
        str_url_g = server_Url & "/restdoc.php" & "?t=" & Now.ToString("yyyyMMddhhmmss")
        Dim postData_g As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData_g.Add("loginid", server_user)
            postData_g.Add("password", server_pass)
            postData_g.Add("eventid", event_id)
            Dim resStr_g As String = HTTPSend_PostData(str_url_g, postData_g)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr_g Is Nothing Then
                Dim member() As String = resStr_g.Split(Chr(10))
                For i As Integer = 0 To member.Count - 1 Step 1
                    Dim member0 As String = member(i)
                    Dim memberx() As String = member0.Split(Chr(44))
                    ' Rows need at least four fields: file in field 0, name in field 1, a display
                    ' field in field 2 and a flag in field 3. For example "f1,Agenda,x,1" shows as
                    ' "f1[Agenda] x".
                    If memberx.Count > 3 Then
                        Dim item_x As New ListViewItem

                        item_x.Text = memberx(0) & "[" & memberx(1) & "] " & memberx(2)
                        ' The Tag is taken before tbl_doc_max is incremented, so the first
                        ' document has Tag 0 and sits at table index 0.
                        item_x.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item_x)

                        tbl_doc_file(tbl_doc_max) = memberx(0)
                        tbl_doc_filename(tbl_doc_max) = ""
                        tbl_doc_flag(tbl_doc_max) = memberx(3)
                        tbl_doc_name(tbl_doc_max) = memberx(1)
                        tbl_doc_max += 1

                    End If
                Next
            End If
        Catch ex As System.Net.WebException

        End Try

    End Sub

    Private Shared Function CreateBookmark(title As String, bookmarkColor As PDFRgbColor, displayStyle As PDFBookmarkDisplayStyle, destinationPage As PDFPage) As PDFBookmark
        ' This method returns a PDFBookmark object, which has the properties
        ' specified in the arguments.
        ' The bookmark will point to the specified destination page
        ' Create the bookmark and set the title, color and display style for it.
        Dim bookmark As New PDFBookmark()

        bookmark.Title = title
        bookmark.Color = bookmarkColor
        bookmark.DisplayStyle = displayStyle

        ' Set the bookmark's action and destination
        Dim action As New PDFGoToAction()
        ' The destination object must be created before its Page is assigned, since the next line
        ' sets Page through action.Destination.
        action.Destination = New PDFPageDestination()
        action.Destination.Page = destinationPage
        bookmark.Action = action

        Return bookmark
    End Function


    ''' <summary>
    ''' Switches between the new-meeting panel and the existing-meeting panel, re-stacks the panels
    ''' and resizes the form to fit. Checking the box reloads the room list and clears the member
    ''' list. Unchecking it clears the member list, documents, room selection and meeting name.
    ''' </summary>
    Private Sub CheckBoxX_newCourse_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxX_newCourse.CheckedChanged

        If CheckBoxX_newCourse.Checked Then
            Panel_newCourse.Visible = True
            Panel_Course.Visible = False

            Panel_newCourse.Top = 30
            Panel_Member.Top = Panel_newCourse.Top + Panel_newCourse.Height
            Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height

            '会議室一覧の取得
            ComboBoxEx_Room.Items.Clear()
            ' The room list is rebuilt from scratch each time the box is checked, so tbl_room_max
            ' counts only rooms from this reply.
            tbl_room_max = 0

            Dim str_url1 As String
            str_url1 = server_Url & "/restroom.php"
            Dim postData1 As New Specialized.NameValueCollection()
            Try

                '値の追加
                postData1.Add("loginid", server_user)
                postData1.Add("password", server_pass)
                Dim resStr1 As String = HTTPSend_PostData(str_url1, postData1)
                If httpstatus = 403 Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                End If

                If Not resStr1 Is Nothing Then
                    Dim member() As String = resStr1.Split(Chr(10))
                    For i As Integer = 0 To member.Count - 1 Step 1
                        Dim member0 As String = member(i)
                        Dim memberx() As String = member0.Split(Chr(44))
                        ' Room rows are id in field 0 and name in field 1.
                        If memberx.Count >= 2 Then
                            Dim item_r As New DevComponents.DotNetBar.ComboBoxItem
                            item_r.Text = memberx(1)
                            tbl_room_max += 1
                            ' The Tag is the 1-based table index, which TextBoxX_StartEnd_Leave
                            ' uses to read tbl_roomname for the selected item.
                            item_r.Tag = tbl_room_max
                            tbl_roomname(tbl_room_max) = memberx(1)
                            tbl_roomid(tbl_room_max) = memberx(0)
                            ComboBoxEx_Room.Items.Add(item_r)
                        End If
                    Next
                End If
            Catch ex As System.Net.WebException

            End Try

            '参加者一覧の取得
            ListBox_Member.Items.Clear()
            ' tbl_user_max is zeroed while tbl_member_max is left as it was; Load then calls
            ' getUsers, which counts users up from here.
            tbl_user_max = 0

        Else

            ' Panel_newCourse is hidden and Panel_Course shown, mirroring Load's layout for an
            ' existing meeting.
            Panel_newCourse.Visible = False
            Panel_Course.Visible = True
            Panel_Doc.Visible = True

            Panel_Course.Top = 30
            Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
            Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height

            ListBox_Member.Items.Clear()
            ComboBoxEx_Room.SelectedIndex = -1
            ListBox_Doc.Items.Clear()

            TextBoxX_CourseName.Text = ""

        End If

        ' The resize runs on both branches, so the form always ends 5 pixels below Panel_Footer.
        Dim sz As New System.Drawing.Size()
        sz.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        sz.Width = Me.ClientSize.Width
        Me.ClientSize = sz
    End Sub

    ''' <summary>
    ''' Opens FormUsers modally just to the right of this form, aligned with its top. It passes this
    ''' form as formPdf.
    ''' </summary>
    Private Sub ButtonX3_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_M_Add.Click
        Dim f2 As New FormUsers
        f2.Left = Me.Left + Me.Width + 10
        f2.Top = Me.Top
        f2.formPdf = Me
        f2.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Only the list box item is removed; tbl_membername, tbl_memberid and tbl_member_max keep
    ''' their entries.
    ''' </summary>
    Private Sub ButtonX4_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_M_Del.Click
        If ListBox_Member.SelectedIndex <> -1 Then
            ListBox_Member.Items.RemoveAt(ListBox_Member.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Runs when the id box loses focus. It warns about characters that count as more than one
    ''' byte, then rejects ids already used by an existing event. event_id is assigned only when no
    ''' match is found.
    ''' </summary>
    Private Sub TextBoxX_CourseId2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxX_CourseId2.Leave

        ' The byte-count warning does not stop the handler; the duplicate check and the assignment
        ' still run.
        If TextBoxX_CourseId2.Text.Length <> GetByteCount(TextBoxX_CourseId2.Text) Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG22)
        End If

        Dim str_url1 As String
        str_url1 = server_Url & "/restevent.php"
        Dim postData1 As New Specialized.NameValueCollection()
        Try

            '値の追加
            postData1.Add("loginid", server_user)
            postData1.Add("password", server_pass)
            Dim resStr1 As String = HTTPSend_PostData(str_url1, postData1)
            If httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If Not resStr1 Is Nothing Then
                Dim member() As String = resStr1.Split(Chr(10))
                For i As Integer = 0 To member.Count - 1 Step 1
                    Dim member0 As String = member(i)
                    Dim memberx() As String = member0.Split(Chr(44))
                    ' Event rows need at least five fields, and the id in field 0 is compared
                    ' exactly. A match shows a message and exits, leaving event_id unchanged.
                    If memberx.Count >= 5 Then
                        If TextBoxX_CourseId2.Text = memberx(0) Then
                            MsgBox(My.Resources.MSG_PDFDailog_MSG23)
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch ex As System.Net.WebException

        End Try

        ' A network failure is swallowed above, so the id is still accepted when the event list
        ' could not be fetched.
        event_id = TextBoxX_CourseId2.Text
    End Sub

    ''' <summary>
    ''' Runs when either time box loses focus, and only once the date, both times and a room are
    ''' filled in. It warns about the first meeting in frm's tables that is in the same room on the
    ''' same date and clashes in time.
    ''' </summary>
    Private Sub TextBoxX_StartEnd_Leave(sender As System.Object, e As System.EventArgs) Handles TextBoxX_Start.Leave, TextBoxX_End.Leave
        '会議日付
        '会議室名
        '開始時間
        '終了時間
        If DateTimeInput1.Text <> "" _
           And TextBoxX_Start.Text <> "" _
           And TextBoxX_End.Text <> "" _
           And ComboBoxEx_Room.SelectedIndex <> -1 Then

            Dim item_r As DevComponents.DotNetBar.ComboBoxItem
            item_r = ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex)

            Dim tx_courseroomid As String
            ' Tag holds the 1-based index given when the room list was loaded. The meeting list
            ' holds room names, so the name is compared.
            tx_courseroomid = tbl_roomname(CInt(item_r.Tag))
            Dim tx_coursestart As String = TextBoxX_Start.Text
            ' A four-character time such as "0930" becomes "09:30" to match the stored format; any
            ' other length is compared as typed.
            If TextBoxX_Start.Text.Length = 4 Then
                tx_coursestart = TextBoxX_Start.Text.Substring(0, 2) & ":" & TextBoxX_Start.Text.Substring(2, 2)
            End If

            Dim tx_courseend As String = TextBoxX_End.Text
            If TextBoxX_End.Text.Length = 4 Then
                tx_courseend = TextBoxX_End.Text.Substring(0, 2) & ":" & TextBoxX_End.Text.Substring(2, 2)
            End If

            ' frm's tables are read from index 1 to tbl_max. Exit For after each message means at
            ' most one warning is shown per check.
            For i As Integer = 1 To frm.tbl_max
                If tx_courseroomid = frm.tbl_courseroom(i) And DateTimeInput1.Text = frm.tbl_coursedate(i) Then
                    If tx_coursestart = frm.tbl_coursestart(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If tx_courseend = frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    ' Times are compared as strings, which orders correctly for zero-padded
                    ' "HH:MM" values. For example, an existing meeting from 10:00 to 11:00 and a
                    ' new start of 10:30 gives "10:30" > "10:00" and "10:30" < "11:00", so the
                    ' warning shows.
                    If tx_coursestart > frm.tbl_coursestart(i) And tx_coursestart < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If

                    If tx_courseend > frm.tbl_coursestart(i) And tx_courseend < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

End Class
