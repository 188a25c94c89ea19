' Uploads a course's documents to a server from a dialog, and handles the dialog's cancel and help
' actions. The upload handler reads connection settings from the current user's registry key and
' validates either the new-course fields or the existing-course fields. It then posts one
' multipart/form-data request to restupload.php under server_Url: login and course fields first,
' then member IDs and document names, then the raw bytes of each document file, streamed in
' chunks. The handler only reads the form-level tables (tbl_user*, tbl_doc_*, tbl_roomid) and the
' pdf_name and update_date values; it never fills them.
Imports System.IO
Imports System.Text
Imports System.Net
Imports Microsoft.Win32

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Runs in a fixed order: load settings, validate input, map members, show progress, build and
    ''' send the request, read the reply, then tidy up and close with DialogResult.Yes. Each
    ''' validation failure shows a message, focuses the offending control where there is one, and
    ''' returns before any network work starts.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        ' If the key is missing, target_path, server_user and server_pass keep whatever values
        ' they already had, so the empty-target check below still decides whether to go on.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If regkey IsNot Nothing Then
            target_path = CStr(regkey.GetValue("Target", ""))
            oTargetPath = target_path
            ' When no User value is stored, the login name defaults to "ies".
            server_user = CStr(regkey.GetValue("User", "ies"))
            server_pass = CStr(regkey.GetValue("Pass", ""))
            ' The stored password is decrypted only when it is non-empty, so an empty value is
            ' sent as an empty password field.
            If server_pass <> "" Then
                server_pass = Common.DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If
        If target_path = "" Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG1)
            Exit Sub
        End If
        ' The handler stops here whenever the file name box holds any text.
        If TextBoxX_FileName.Text <> "" Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG26)
            Exit Sub
        End If

        Dim i As Integer
        Dim d, f As String
        Dim j As Integer
        Dim tbl_member() As String = Nothing
        Dim roomid As String = ""

        d = ""

        '追加した場合
        If CheckBoxX_newCourse.Checked = True Then
            If TextBoxX_CourseId2.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDialog_MSG2)
                TextBoxX_CourseId2.Focus()
                Exit Sub
            End If
            ' Every character must be a letter or a digit.
            If Array.TrueForAll(TextBoxX_CourseId2.Text.ToCharArray(), Function(c As Char) Char.IsLetterOrDigit(c)) = False Then
                MsgBox(My.Resources.MSG_PDFDialog_MSG3)
                TextBoxX_CourseId2.Focus()
                Exit Sub
            End If
            If TextBoxX_CourseName2.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG4)
                TextBoxX_CourseName2.Focus()
                Exit Sub
            End If
            If DateTimeInput1.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG5)
                DateTimeInput1.Focus()
                Exit Sub
            End If
            If TextBoxX_Start.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG6)
                TextBoxX_Start.Focus()
                Exit Sub
            End If
            ' Accepts either four digits or a five-character time. Four digits are rewritten in
            ' place, so "0930" becomes "09:30" and that is the text sent as eventstart. For five
            ' characters only positions 0-1 and 3-4 are checked as numbers; the middle character
            ' is not inspected.
            If TextBoxX_Start.Text.Length = 4 Then
                If IsNumeric(TextBoxX_Start.Text.Substring(0, 2)) And IsNumeric(TextBoxX_Start.Text.Substring(2, 2)) Then
                    TextBoxX_Start.Text = TextBoxX_Start.Text.Substring(0, 2) & ":" & TextBoxX_Start.Text.Substring(2, 2)
                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG7)
                    TextBoxX_Start.Focus()
                    Exit Sub
                End If
            ElseIf TextBoxX_Start.Text.Length = 5 Then
                If IsNumeric(TextBoxX_Start.Text.Substring(0, 2)) And IsNumeric(TextBoxX_Start.Text.Substring(3, 2)) Then

                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG7)
                    TextBoxX_Start.Focus()
                    Exit Sub
                End If
            Else
                MsgBox(My.Resources.MSG_PDFDailog_MSG7)
                TextBoxX_Start.Focus()
                Exit Sub
            End If
            If TextBoxX_End.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG8)
                TextBoxX_End.Focus()
                Exit Sub
            End If
            ' Same rule as the start time: "1730" becomes "17:30", while a five-character value is
            ' checked only at positions 0-1 and 3-4.
            If TextBoxX_End.Text.Length = 4 Then
                If IsNumeric(TextBoxX_End.Text.Substring(0, 2)) And IsNumeric(TextBoxX_End.Text.Substring(2, 2)) Then
                    TextBoxX_End.Text = TextBoxX_End.Text.Substring(0, 2) & ":" & TextBoxX_End.Text.Substring(2, 2)
                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG9)
                    TextBoxX_End.Focus()
                    Exit Sub
                End If
            ElseIf TextBoxX_End.Text.Length = 5 Then
                If IsNumeric(TextBoxX_End.Text.Substring(0, 2)) And IsNumeric(TextBoxX_End.Text.Substring(3, 2)) Then

                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG9)
                    TextBoxX_End.Focus()
                    Exit Sub
                End If
            Else
                MsgBox(My.Resources.MSG_PDFDailog_MSG9)
                TextBoxX_End.Focus()
                Exit Sub
            End If
            If ComboBoxEx_Room.SelectedIndex = -1 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG10)
                ComboBoxEx_Room.Focus()
                Exit Sub
            End If
            If ListBox_Member.Items.Count = 0 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG11)
                Exit Sub
            End If

            Dim cbi As DevComponents.DotNetBar.ComboBoxItem
            ' Each room item's Tag holds an index into tbl_roomid, so the room ID sent comes from
            ' that table and not from the item's display text.
            cbi = ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex)
            roomid = tbl_roomid(CInt(cbi.Tag))
            ' ReDim with an upper bound of Count gives Count+1 slots, and the last slot stays
            ' Nothing. Display names are matched to user IDs by a linear search over indices 1 to
            ' tbl_user_max. A name with no match also leaves its slot Nothing, and the body
            ' builder skips such slots.
            ReDim tbl_member(ListBox_Member.Items.Count)
            For j = 0 To ListBox_Member.Items.Count - 1
                For i = 1 To tbl_user_max
                    If tbl_username(i) = ListBox_Member.Items(j).ToString Then
                        tbl_member(j) = tbl_userid(i)
                        Exit For
                    End If
                Next
            Next
            d = TextBoxX_CourseId2.Text

        Else
            '追加しない場合
            If TextBoxX_CourseId.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG12)
                TextBoxX_CourseId.Focus()
                Exit Sub
            End If
            Dim lvitem As ListViewItem
            ' Looks for a listed document whose stored file equals pdf_name and stops at the first
            ' match. Answering No cancels the whole upload. Answering Yes continues, but a
            ' differing document name only triggers an informational message and does not stop the
            ' upload.
            For j = 0 To ListBox_Doc.Items.Count - 1
                lvitem = ListBox_Doc.Items(j)
                Dim n As Integer
                n = CInt(lvitem.Tag)
                If tbl_doc_file(n) = pdf_name Then
                    Dim ans As MsgBoxResult
                    ans = MsgBox(My.Resources.MSG_PDFDailog_MSG13, MsgBoxStyle.YesNo)
                    If ans = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        If tbl_doc_name(n) = TextBoxX_DocName.Text Then

                        Else
                            MsgBox(My.Resources.MSG_PDFDailog_MSG14)
                        End If
                    End If
                    Exit For
                End If
            Next j
            ReDim tbl_member(ListBox_Member.Items.Count)
            For j = 0 To ListBox_Member.Items.Count - 1
                For i = 1 To tbl_user_max
                    If tbl_username(i) = ListBox_Member.Items(j).ToString Then
                        tbl_member(j) = tbl_userid(i)
                        Exit For
                    End If
                Next
            Next
            d = TextBoxX_CourseId.Text
        End If

        ' DoEvents lets the progress indicator and the disabled button repaint before the request
        ' blocks the UI thread.
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True
        ButtonX1.Enabled = False
        Application.DoEvents()

        f = ""
        ' With the "en" locale the date is sent month/day/year; any other locale sends
        ' year/month/day. In .NET format strings "/" is the culture's date separator, so the
        ' character actually sent follows the current culture.
        If ThisAddIn.oLocale = "en" Then
            f = DateTimeInput1.Value.ToString("MM/dd/yyyy")
        Else
            f = DateTimeInput1.Value.ToString("yyyy/MM/dd")
        End If

        Dim url As String = server_Url & "/restupload.php"

        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        ' The boundary is the tick count as decimal text. It must not appear inside any field
        ' value or file content, or the server would split the body in the wrong place.
        Dim boundary As String = System.Environment.TickCount.ToString()

        Dim fs As FileStream = Nothing
        Try
            Dim oWebReq As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            ' An empty locale falls back to "ja" for the Accept-Language header.
            If ThisAddIn.oLocale <> "" Then
                oWebReq.Headers.Add("Accept-Language", ThisAddIn.oLocale)
            Else
                oWebReq.Headers.Add("Accept-Language", "ja")
            End If
            oWebReq.Method = "POST"

            'Content-Typeにboundaryを指定する
            oWebReq.ContentType = "multipart/form-data; boundary=" + boundary

            'ボディーの部分の文字列を用意する
            Dim bodyStr As String = ""
            i = 0
            j = 0
            If CheckBoxX_newCourse.Checked = True Then
                ' Every part ends with a "--boundary" delimiter line. That is why each later part
                ' appended below starts directly with its Content-Disposition header, with no
                ' delimiter of its own.
                bodyStr = "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""loginid""" + vbCrLf + vbCrLf + _
                    server_user + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""password""" + vbCrLf + vbCrLf + _
                    server_pass + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""func""" + vbCrLf + vbCrLf + _
                    "2" + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventid""" + vbCrLf + vbCrLf + _
                    d + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventname""" + vbCrLf + vbCrLf + _
                    TextBoxX_CourseName2.Text + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventdesc""" + vbCrLf + vbCrLf + _
                    TextBoxX_Description.Text + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventdate""" + vbCrLf + vbCrLf + _
                    f + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventstart""" + vbCrLf + vbCrLf + _
                    TextBoxX_Start.Text + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventend""" + vbCrLf + vbCrLf + _
                    TextBoxX_End.Text + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""roomid""" + vbCrLf + vbCrLf + _
                    roomid + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    ""

                ' Members and documents go out as repeated fields (members[], docname[],
                ' docfilename[]). Only the file name without its directory is sent, and only
                ' documents with a non-empty tbl_doc_filename are included, which matches the file
                ' parts sent later.
                For i = 0 To tbl_member.Length - 1
                    If Not tbl_member(i) Is Nothing AndAlso tbl_member(i) <> "" Then
                        bodyStr += "Content-Disposition: form-data; name=""members[]""" + vbCrLf + vbCrLf + _
                            tbl_member(i) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                    End If
                Next
                For i = 0 To tbl_doc_max - 1
                    If tbl_doc_filename(i) <> "" Then
                        bodyStr += "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf + _
                            tbl_doc_name(i) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                        bodyStr += "Content-Disposition: form-data; name=""docfilename[]""" + vbCrLf + vbCrLf + _
                            Path.GetFileName(tbl_doc_filename(i)) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                    End If
                Next
            Else
                ' The existing-course request sends only the course ID, the course name and
                ' update_date in place of the date, time and room fields, and the same member and
                ' document arrays follow.
                bodyStr = "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""loginid""" + vbCrLf + vbCrLf + _
                    server_user + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""password""" + vbCrLf + vbCrLf + _
                    server_pass + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""func""" + vbCrLf + vbCrLf + _
                    "1" + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventid""" + vbCrLf + vbCrLf + _
                    d + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""eventname""" + vbCrLf + vbCrLf + _
                    TextBoxX_CourseName.Text + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    "Content-Disposition: form-data; name=""updatedate""" + vbCrLf + vbCrLf + _
                    update_date + vbCrLf + _
                    "--" + boundary + vbCrLf + _
                    ""

                For i = 0 To tbl_member.Length - 1
                    If Not tbl_member(i) Is Nothing AndAlso tbl_member(i) <> "" Then
                        bodyStr += "Content-Disposition: form-data; name=""members[]""" + vbCrLf + vbCrLf + _
                            tbl_member(i) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                    End If
                Next
                For i = 0 To tbl_doc_max - 1
                    If tbl_doc_filename(i) <> "" Then
                        bodyStr += "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf + _
                            tbl_doc_name(i) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                        bodyStr += "Content-Disposition: form-data; name=""docfilename[]""" + vbCrLf + vbCrLf + _
                            Path.GetFileName(tbl_doc_filename(i)) + vbCrLf + _
                            "--" + boundary + vbCrLf + _
                            ""
                    End If
                Next
            End If

            ' The whole text section is encoded as UTF-8 and written before any file bytes, so
            ' every text field reaches the server ahead of the upfile[] parts.
            Dim bodyBytes As Byte() = encoding.GetBytes(bodyStr)

            'リクエストストリームを取得
            Dim reqStream As System.IO.Stream = oWebReq.GetRequestStream()

            'まずヘッダ部分(テキスト)を送信する
            reqStream.Write(bodyBytes, 0, bodyBytes.Length)


            Dim filesize As Int64 = 0
            'DOCファイル
            Dim buf() As Byte
            Dim bodyBytesLast1 As Byte()
            Dim bodyBytesLast0 As Byte()
            For i = 0 To tbl_doc_max - 1
                If tbl_doc_filename(i) <> "" Then
                    ' Each file part names the server-side file tbl_doc_file(i) but reads its
                    ' bytes from the local path tbl_doc_filename(i); both tables must share the
                    ' same index for each document.
                    bodyStr = _
                       "Content-Disposition: form-data; name=""upfile[]""; filename=""" + tbl_doc_file(i) + """" + vbCrLf + _
                        "Content-Type: application/octet-stream" + vbCrLf + _
                        "Content-Transfer-Encoding: binary" + vbCrLf + vbCrLf

                    bodyBytesLast1 = encoding.GetBytes(bodyStr)

                    'ファイルヘッダーを送信する
                    reqStream.Write(bodyBytesLast1, 0, bodyBytesLast1.Length)

                    'PDFファイルの内容を送信する
                    fs = New FileStream(tbl_doc_filename(i), FileMode.Open, FileAccess.Read)
                    filesize = filesize + fs.Length

                    ' In Visual Basic the array bound is the upper index, so this buffer holds
                    ' 4097 bytes. The loop writes exactly readbytes each time and ends when Read
                    ' returns 0, and DoEvents keeps the window responsive during large files.
                    buf = New Byte(4096) {}
                    Dim readbytes As Int32 = 0
                    Dim cnt As Int32 = 0
                    Do
                        readbytes = fs.Read(buf, 0, buf.Length)

                        If readbytes = 0 Then Exit Do
                        reqStream.Write(buf, 0, readbytes)
                        cnt += readbytes
                        Application.DoEvents()
                    Loop
                    fs.Close()

                    ' The CRLF before the delimiter ends the binary content, so the server does
                    ' not count those two bytes as part of the file.
                    bodyStr = _
                        vbCrLf + _
                        "--" + boundary + vbCrLf

                    bodyBytesLast0 = encoding.GetBytes(bodyStr)
                    reqStream.Write(bodyBytesLast0, 0, bodyBytesLast0.Length)

                End If

            Next

            'フッタを作成する
            ' The last part already ended with a delimiter: an empty part follows, closed by the
            ' close delimiter "--" + boundary + "--".
            bodyStr = _
                vbCrLf + vbCrLf + "--" + boundary + "--" + vbCrLf

            'フッタをバイト配列に変換する
            Dim bodyBytesLast As Byte() = encoding.GetBytes(bodyStr)

            'フッタを送信する
            reqStream.Write(bodyBytesLast, 0, bodyBytesLast.Length)

            ' The request is actually sent when the stream closes and GetResponse is called, so
            ' network and server errors may surface at this point and are caught below.
            reqStream.Close()

            Dim oWebRes As System.Net.HttpWebResponse = DirectCast(oWebReq.GetResponse(), System.Net.HttpWebResponse)
            Dim responceStream As System.IO.Stream = oWebRes.GetResponseStream()
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(responceStream, encoding)
            Dim webstring As String
            webstring = sr.ReadToEnd

            ' Only the exact replies "E003" and "E004" are treated as errors. They restore the
            ' cursor, progress indicator and button, and leave the dialog open so the user can
            ' retry; any other reply text counts as success.
            If webstring IsNot Nothing AndAlso webstring = "E003" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG17)
                sr.Close()
                Me.Cursor = Cursors.Default
                CircularProgress1.Visible = False
                CircularProgress1.IsRunning = False
                ButtonX1.Enabled = True
                Exit Sub
            ElseIf webstring IsNot Nothing AndAlso webstring = "E004" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG18)
                sr.Close()
                Me.Cursor = Cursors.Default
                CircularProgress1.Visible = False
                CircularProgress1.IsRunning = False
                ButtonX1.Enabled = True
                Exit Sub
            End If
            sr.Close()

        Catch ex As Exception
            ' After the error message, control still reaches the .xdw cleanup and the closing
            ' steps below, so the dialog also closes with DialogResult.Yes in this case.
            If fs IsNot Nothing Then fs.Close()
            MsgBox(My.Resources.MSG_PDFDailog_MSG19 & ex.Message)
        End Try

        ' When the chosen file is an .xdw, removes a .pdf in the same folder whose base name comes
        ' from pdf_name, once the request has finished.
        If Path.GetExtension(TextBoxX_FileName.Text).ToLower = ".xdw" Then
            Dim pdffile As String = Path.GetDirectoryName(TextBoxX_FileName.Text) & "\" & Path.GetFileNameWithoutExtension(pdf_name) & ".pdf"
            If File.Exists(pdffile) Then
                File.Delete(pdffile)
            End If
        End If

        Me.Cursor = Cursors.Default
        CircularProgress1.Visible = False
        CircularProgress1.IsRunning = False
        ButtonX1.Enabled = True
        ' Setting Yes before Close tells the caller that the upload path ran to its end.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()

    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        ' Closes without setting DialogResult to Yes, which lets the caller tell a cancel apart
        ' from a finished upload.
        Me.Close()
    End Sub

    Private Sub FormPDFDialog_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Opens topic ID "1002" in the help file named by HelpProvider1 whenever help is requested
        ' on this form.
        System.Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1002")
    End Sub
End Class
