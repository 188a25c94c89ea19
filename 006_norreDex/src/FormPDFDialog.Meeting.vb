' Collects the settings for sending the active presentation to a course on the server, and loads
' the server data the form needs. Load reads the server URL, and the user name and password from
' the registry. It then either loads an existing event's members, providers, users and documents
' (when event_id is set) or prepares a new course: a new ID, rooms, and members matched from
' event_users. Every server call POSTs loginid and password through Common.HTTPSend_PostData,
' checks Common.httpstatus afterwards, and splits the reply on LF and then on commas. Load must
' run first, because all later requests rely on the credentials and the tbl_* tables it fills.
Imports System
Imports System.Collections.Specialized
Imports System.Security.Permissions
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports O2S.Components.PDF4NET
Imports System.ComponentModel
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Graphics
Imports Microsoft.Win32

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Closes with DialogResult.No, so the caller can tell this cancel path apart from other
    ''' results.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub ComboBoxEx_Mode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEx_Mode.SelectedIndexChanged
        ' The page layout applies only to the Handout mode; other modes disable it.
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Handout) Then
            ComboBoxEx_Page.Enabled = True
        Else
            ComboBoxEx_Page.Enabled = False
        End If
    End Sub

    Private Sub FormPDFDialog_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' The help namespace comes from Common.setHelpFile, which Load calls, and topic "1002" is
        ' opened by its topic ID.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1002")
    End Sub

    Private Sub FormPDFDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim parentSize As System.Drawing.Size
        Dim index As Integer
        ' Setting DialogResult to anything but None would close a modal form, so it is reset here
        ' while the form starts up.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Common.setHelpFile(HelpProvider1)
        ' Note mode is selected first, which matches the handler that keeps the page combo enabled
        ' only for Handout. The page combo is preset to its fifth entry.
        ComboBoxEx_Mode.SelectedItem = ComboItem_Note
        ComboBoxEx_Page.SelectedIndex = 4
        ComboBoxEx_Page.Enabled = False
        ButtonX5.Enabled = False

        server_Url = ThisAddIn.oServer
        ' Missing values fall back to the defaults given to GetValue. The password is decrypted
        ' only when it is non-empty, so an empty value stays empty.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            target_path = regkey.GetValue("Target", "")
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            ' 復号化
            If server_pass <> "" Then
                server_pass = Common.DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If

        ' The document name defaults to the presentation's built-in Title property.
        TextBoxX_DocName.Text = Globals.ThisAddIn.Application.ActivePresentation.BuiltInDocumentProperties("Title").Value

        Dim p() As String
        Dim i As Integer
        Dim data As String
        Dim i1 As Integer

        ' The panels are stacked from y=30, and each Top is the previous panel's Top plus its
        ' Height. For example, with Panel_Course.Height = 100, Panel_Member.Top becomes 130. The
        ' client height then ends 5 px below the footer.
        Panel_newCourse.Visible = False
        Panel_Course.Visible = True
        Panel_Doc.Visible = True
        Panel_Course.Top = 30
        Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
        Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
        Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
        Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
        parentSize.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        parentSize.Width = Me.ClientSize.Width

        Me.ClientSize = parentSize
        ' A known event_id means an existing course, so its members and documents are loaded.
        ' Otherwise a new course is set up.
        If event_id <> "" Then
            getMemeber()
            getEventDocList()
        Else
            getEventID()
            ' If the box was unchecked, setting Checked raises CheckedChanged, which loads the
            ' rooms into ComboBoxEx_Room and tbl_roomname before the room lookups below.
            CheckBoxX_newCourse.Checked = True
            If event_roomid <> "" Then
                index = ComboBoxEx_Room.Items.IndexOf(event_roomid)
                If index >= 0 Then
                    ComboBoxEx_Room.SelectedIndex = index
                End If
            End If
            If event_users <> "" Then
                ' The member tables are 1-based: the count is raised before the store, so slot 0
                ' stays unused.
                tbl_member_max = 0
                getUsers()
                ' Each entry has ASCII and full-width spaces removed, which matches how getUsers
                ' builds its keys. Entries that are not users are tried as room names.
                p = event_users.Split(CType(",", Char()))
                For i = 0 To p.Length - 1
                    data = p(i).Replace(" ", "")
                    data = data.Replace("　", "")
                    If users_hash.ContainsKey(data) Then
                        ListBox_Member.Items.Add(users_hashx(data))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = users_hashx(data)
                        tbl_memberid(tbl_member_max) = users_hash(data)
                    Else
                        ' check room
                        i1 = getRoomIndex(data)
                        If i1 > 0 Then
                            ' getRoomIndex returns a 1-based table index, or 0 when there is no
                            ' match. Rooms were added to the combo in table order, so table index
                            ' 3 maps to SelectedIndex 2.
                            ComboBoxEx_Room.SelectedIndex = i1 - 1
                        End If
                    End If
                Next

            End If
        End If
        ' Set only after all the loading above has finished.
        init_sw = True
    End Sub
    ''' <summary>
    ''' Asks the server for a new event ID. A 403 shows the login message. A 400 leaves the ID box
    ''' editable. Any returned text fills the box and locks it. A WebException shows a separate
    ''' message.
    ''' </summary>
    Private Sub getEventID()
        Dim data As String
        Dim url As String
        Dim nvc As NameValueCollection


        ListBox_Member.Items.Clear()
        tbl_user_max = 0
        url = server_Url + "/resteventid.php"
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Common.httpstatus = 400 Then
                TextBoxX_CourseId2.ReadOnly = False
            End If
            If data IsNot Nothing Then
                TextBoxX_CourseId2.Text = data
                TextBoxX_CourseId2.ReadOnly = True
            Else
            End If

        Catch ex As System.Net.WebException
            MsgBox(My.Resources.MSG_PDFDailog_MSG21)
        End Try

    End Sub

    ''' <summary>
    ''' Compares namex with each room name from index 1 to tbl_room_max, after removing ASCII spaces
    ''' from the room name. It returns the first matching 1-based index, or 0. For example, namex
    ''' "RoomA" matches "Room A".
    ''' </summary>
    Private Function getRoomIndex(ByVal namex As String)
        Dim i As Integer
        Dim data As String
        For i = 1 To tbl_room_max
            data = tbl_roomname(i).Replace(" ", "")
            If data = namex Then
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Rebuilds both hashtables on every call. Each line's first field, with its spaces removed, is
    ''' the key. users_hash maps that key to field 7 (index 6), and users_hashx maps it to the
    ''' original first field. Lines with fewer than two fields, such as an empty last line, are
    ''' skipped. Hashtable.Add throws on a duplicate key, and only WebException is caught here.
    ''' </summary>
    Private Sub getUsers()
        Dim i As Integer
        Dim data As String
        Dim url As String
        Dim nvc As NameValueCollection
        Dim p(), p1() As String
        Dim data1 As String
        users_hash = New Hashtable
        users_hashx = New Hashtable
        url = server_Url + "/restuser.php"
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    If p1.Count >= 2 Then
                        data1 = p1(0).Replace(" ", "")
                        data1 = data1.Replace("　", "")
                        users_hash.Add(data1, p1(6))
                        users_hashx.Add(data1, p1(0))
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = p1(0)
                        tbl_userid(tbl_user_max) = p1(6)
                    End If
                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try

    End Sub
    ''' <summary>
    ''' Makes three separate requests, each in its own Try, so a failure in one does not stop the
    ''' others: event members (id,name), event providers (the same endpoint with provider=true) and
    ''' all users. Each table count is reset before its request. Only the members are shown in
    ''' ListBox_Member.
    ''' </summary>
    Private Sub getMemeber()
        Dim data As String
        Dim url As String
        Dim nvc As NameValueCollection
        Dim p, p1 As String()
        Dim i As Integer

        ListBox_Member.Items.Clear()
        tbl_member_max = 0
        url = server_Url + "/resteventmember.php"
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)
            nvc.Add("eventid", event_id)

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    If p1.Count >= 2 Then
                        ListBox_Member.Items.Add(p1(1))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = p1(1)
                        tbl_memberid(tbl_member_max) = p1(0)
                    End If
                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try

        ' The provider reply is parsed the same way as the member reply, with field 0 as the id
        ' and field 1 as the name, but it fills only the provider tables.
        tbl_provider_max = 0
        url = server_Url + "/resteventmember.php"
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)
            nvc.Add("eventid", event_id)
            nvc.Add("provider", "true")

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    If p1.Count >= 2 Then
                        tbl_provider_max = tbl_provider_max + 1
                        tbl_providername(tbl_provider_max) = p1(1)
                        tbl_providerid(tbl_provider_max) = p1(0)
                    End If
                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try
        ' The user list here fills only tbl_username and tbl_userid, with the user id read from
        ' field 7, and leaves the hashtables built by getUsers unchanged.
        tbl_user_max = 0
        url = server_Url + "/restuser.php"
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)
            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    If p1.Count >= 2 Then
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = p1(0)
                        tbl_userid(tbl_user_max) = p1(6)
                    End If
                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try
    End Sub

    ''' <summary>
    ''' Loads the event's documents. The current time is added to the URL, so the request URL
    ''' changes each second.
    ''' </summary>
    Private Sub getEventDocList()
        Dim data As String
        Dim url As String
        Dim nvc As NameValueCollection
        Dim p, p1 As String()
        Dim item As ListViewItem
        Dim i As Integer

        ListBox_Doc.Items.Clear()
        tbl_doc_max = 0
        url = server_Url + "/restdoc.php?t=" + Now.ToString("yyyyMMddhhmmss")
        nvc = New NameValueCollection
        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)
            nvc.Add("eventid", event_id)

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    ' Only lines with at least four fields are used.
                    If p1.Count > 3 Then
                        item = New ListViewItem
                        ' A line "a.pdf,Intro,x,1" is shown as "a.pdf[Intro] x", and its flag is
                        ' "1".
                        item.Text = p1(0) + "[" + p1(1) + "] " + p1(2)
                        ' Unlike the other tables, the document tables are 0-based: the count is
                        ' used as the index before it is raised, so Tag equals the array index.
                        item.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item)
                        tbl_doc_file(tbl_doc_max) = p1(0)
                        tbl_doc_flag(tbl_doc_max) = p1(3)
                        tbl_doc_name(tbl_doc_max) = p1(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If

                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try

    End Sub


    ''' <summary>
    ''' Builds a bookmark whose GoTo action jumps to destinationPage. It uses no form state.
    ''' </summary>
    Private Shared Function CreateBookmark(ByVal title As String, ByVal bookmarkColor As PDFRgbColor, ByVal displayStyle As PDFBookmarkDisplayStyle, ByVal destinationPage As PDFPage) As PDFBookmark
        Dim bookmark As PDFBookmark = New PDFBookmark()
        bookmark.Title = title
        bookmark.Color = bookmarkColor
        bookmark.DisplayStyle = displayStyle
        Dim action As PDFGoToAction = New PDFGoToAction()
        action.Destination = New PDFPageDestination()
        action.Destination.Page = destinationPage
        bookmark.Action = action
        Return bookmark
    End Function

    Private Sub CheckBoxX_newCourse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_newCourse.CheckedChanged
        Dim p() As String
        Dim i As Integer
        Dim data As String
        Dim item As ComboBoxItem
        Dim url As String

        Dim nvc As NameValueCollection
        Dim p1() As String
        Dim parentSize As System.Drawing.Size
        ' Checked means a new course: the course and document panels are hidden, and the
        ' new-course panel is stacked above the member, option and footer panels. The room list is
        ' then reloaded from the server.
        If CheckBoxX_newCourse.Checked = True Then
            Panel_newCourse.Visible = True
            Panel_Course.Visible = False
            Panel_Doc.Visible = False
            Panel_newCourse.Top = 30
            Panel_Member.Top = Panel_newCourse.Top + Panel_newCourse.Height
            Panel_Opion.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
            ComboBoxEx_Room.Items.Clear()
            tbl_room_max = 0

            url = server_Url + "/restroom.php"
            nvc = New NameValueCollection

            Try
                nvc.Add("loginid", server_user)
                nvc.Add("password", server_pass)

                data = Common.HTTPSend_PostData(url, nvc)
                If Common.httpstatus = 403 Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                End If
                If data IsNot Nothing Then
                    p = data.Split(CType(vbLf, Char))
                    For i = 0 To p.Count - 1
                        p1 = p(i).Split(CType(",", Char()))
                        If p1.Count >= 2 Then
                            item = New ComboBoxItem
                            item.Text = p1(1)
                            tbl_room_max = tbl_room_max + 1
                            ' Tag holds the 1-based tbl_roomname index, which
                            ' TextBoxX_StartEnd_Leave uses to look up the room.
                            item.Tag = tbl_room_max
                            tbl_roomname(tbl_room_max) = p1(1)
                            tbl_roomid(tbl_room_max) = p1(0)
                            ComboBoxEx_Room.Items.Add(item)
                        End If
                    Next
                Else
                End If

            Catch ex As System.Net.WebException
                ' If you reach this point, an exception has been caught.
            End Try
            ListBox_Member.Items.Clear()
            tbl_user_max = 0
        Else
            ' Unchecked restores the existing-course layout and clears the members, the room
            ' selection, the documents and the course name. The room tables keep their contents.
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
        ' Both branches fall through to this height recalculation, which follows the same stacking
        ' rule as in Load.
        parentSize.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        parentSize.Width = Me.ClientSize.Width

        Me.ClientSize = parentSize
    End Sub


    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim frm As FormUsers
        frm = New FormUsers
        ' The user picker opens 10 px to the right of this form. It receives this form through
        ' formPdf and runs modally.
        frm.Left = Me.Left + Me.Width + 10
        frm.Top = Me.Top
        frm.formPdf = Me
        frm.ShowDialog(Me)
    End Sub

    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        ' Removes only the list box entry. The tbl_member arrays are left as they are.
        If ListBox_Member.SelectedIndex <> -1 Then
            ListBox_Member.Items.RemoveAt(ListBox_Member.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on Leave. It warns when Common.GetByteCount differs from the
    ''' character count.
    ''' </summary>
    Private Sub TextBoxX_CourseId2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX_CourseId2.Leave
        Dim p() As String
        Dim i As Integer
        Dim data As String
        Dim url As String
        Dim nvc As NameValueCollection
        Dim p1() As String

        If TextBoxX_CourseId2.Text.Length <> Common.GetByteCount(TextBoxX_CourseId2.Text) Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG22)
        End If

        url = server_Url + "/restevent.php"
        nvc = New NameValueCollection

        Try
            nvc.Add("loginid", server_user)
            nvc.Add("password", server_pass)

            data = Common.HTTPSend_PostData(url, nvc)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If data IsNot Nothing Then
                p = data.Split(CType(vbLf, Char))
                For i = 0 To p.Count - 1
                    p1 = p(i).Split(CType(",", Char()))
                    ' Only lines with at least five fields are checked. If an existing event's
                    ' first field equals the typed ID, a message is shown and the method returns
                    ' without setting event_id.
                    If p1.Count >= 5 Then
                        If TextBoxX_CourseId2.Text = p1(0) Then
                            MsgBox(My.Resources.MSG_PDFDailog_MSG23)
                            Exit Sub
                        End If
                    End If
                Next
            Else
            End If

        Catch ex As System.Net.WebException
            ' If you reach this point, an exception has been caught.
        End Try
        ' This is reached after a WebException or a null reply too, so event_id takes the typed
        ' text in those cases as well.
        event_id = TextBoxX_CourseId2.Text

    End Sub

    Private Sub TextBoxX_StartEnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_Start.Leave, TextBoxX_End.Leave
        ' The check runs only when the date, start, end and room are all filled. room_id holds the
        ' room name taken from tbl_roomname through the item's Tag.
        If (DateTimeInput1.Text <> "") And (TextBoxX_Start.Text <> "") And (TextBoxX_End.Text <> "") And Not (ComboBoxEx_Room.SelectedIndex = -1) Then
            Dim item = CType(ComboBoxEx_Room.Items.Item(ComboBoxEx_Room.SelectedIndex), ComboBoxItem)
            Dim room_id = tbl_roomname(CType(item.Tag, Integer))
            Dim courseend As String
            Dim coursestart As String = TextBoxX_Start.Text
            ' A four-character time such as "0930" becomes "09:30", so that it compares with the
            ' stored HH:MM strings.
            If TextBoxX_Start.Text.Length = 4 Then
                coursestart = TextBoxX_Start.Text.Substring(0, 2) + ":" + TextBoxX_Start.Text.Substring(2, 2)
            End If
            courseend = TextBoxX_End.Text
            If TextBoxX_End.Text.Length = 4 Then
                courseend = TextBoxX_End.Text.Substring(0, 2) + ":" + TextBoxX_End.Text.Substring(2, 2)
            End If
            ' Times are compared as strings, which keeps time order for zero-padded HH:MM. For the
            ' same room and date, a clash is an equal start, an equal end, or a start or end
            ' strictly inside an existing course. For example, against 09:00–10:30, a new
            ' 10:00–11:00 clashes because "10:00" lies between the two. Only the first clash is
            ' reported.
            For i = 1 To frm.tbl_max
                If ((room_id = frm.tbl_courseroom(i)) And (DateTimeInput1.Text = frm.tbl_coursedate(i))) Then
                    If coursestart = frm.tbl_coursestart(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    ElseIf courseend = frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    ElseIf (coursestart > frm.tbl_coursestart(i)) And (coursestart < frm.tbl_courseend(i)) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    ElseIf (courseend > frm.tbl_coursestart(i)) And (courseend < frm.tbl_courseend(i)) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

End Class
