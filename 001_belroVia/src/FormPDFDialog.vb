' Runs a Word add-in dialog that turns the active document into a PDF with an outline built from
' its headings, then uploads it to a server as a document of a new or existing meeting. Load fills
' the form from the stored settings key and from the server: the member, provider, user and
' document tables for an existing meeting, or a fresh meeting id, rooms and preset members for a
' new one. ButtonX1_Click checks the inputs, writes the meeting id into the document, saves and
' exports it, adds bookmarks from styled paragraphs, and posts everything as one multipart
' request. The field tables filled by the loaders are shared by the click handlers, so the loaders
' must run first.
Imports System.Net
Imports System.Xml
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Graphics

Public Class FormPDFDialog
    ''' <summary>
    ''' Opened and closed again in both Load and ButtonX1_Click, each time to read the target
    ''' folder, login name and stored password under keyname.
    ''' </summary>
    Dim regkey As Microsoft.Win32.RegistryKey
    Dim keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

    ''' <summary>
    ''' Caller's meeting form; Shown reads its role and user id and the Start/End Leave handler
    ''' reads its schedule tables, so it must be set before the dialog is shown.
    ''' </summary>
    Public frm As FormMeeting
    ''' <summary>
    ''' A non-empty value makes Load treat this as an existing meeting; empty means a new one. The
    ''' course-id Leave handler overwrites it with the typed id.
    ''' </summary>
    Public event_id As String
    Public event_roomid As String
    Public event_users As String

    ''' <summary>
    ''' Rooms are kept in slots 1 to tbl_room_max; a combo item's Tag holds its slot, so room id and
    ''' name are read by tag rather than by combo position.
    ''' </summary>
    Dim tbl_room_max As Integer
    Dim tbl_roomname(100) As String
    Dim tbl_roomid(100) As String
    ''' <summary>
    ''' Member, provider and user tables below are all 1-based, filled from slot 1 up to their max
    ''' counter.
    ''' </summary>
    Dim tbl_member_max As Integer
    Dim tbl_memberid(2000) As String
    Dim tbl_membername(2000) As String
    ''' <summary>
    ''' Provider ids from getMemeber are what Shown compares against the current user to decide
    ''' whether the meeting may be edited.
    ''' </summary>
    Dim tbl_provider_max As Integer
    Dim tbl_providerid(2000) As String
    Dim tbl_providername(2000) As String
    ''' <summary>
    ''' User names and ids are matched by name when the member list is turned into ids for the
    ''' upload; tbl_user_max must be reset before each reload, because getUsers only appends.
    ''' </summary>
    Public tbl_user_max As Integer
    Public tbl_userid(2000) As String
    Public tbl_username(2000) As String
    ''' <summary>
    ''' Unlike the other tables the document table is 0-based: slots 0 to tbl_doc_max - 1, with each
    ''' list item's Tag holding its slot.
    ''' </summary>
    Dim tbl_doc_max As Integer
    Dim tbl_doc_file(100) As String
    Dim tbl_doc_flag(100) As String
    Dim tbl_doc_name(100) As String
    Dim target_path As String
    Dim server_Url As String = ""
    Dim server_user As String = ""
    Dim server_pass As String = ""
    Dim init_sw As Boolean = False
    ''' <summary>
    ''' Sent unchanged as the updatedate field when uploading to an existing meeting.
    ''' </summary>
    Public update_date As String = ""
    ''' <summary>
    ''' Any non-empty value makes Shown lock the meeting name and hide the add-member button.
    ''' </summary>
    Public link_id As String = ""

    ''' <summary>
    ''' Keyed by a user name with ASCII and full-width spaces removed; this one gives the user id
    ''' (field 6) and users_hashx gives the name as the server wrote it.
    ''' </summary>
    Private users_hash As Collections.Hashtable
    Private users_hashx As Collections.Hashtable

    Public Sub New()
        Common.setLocale()
        InitializeComponent()
        ' Shown is wired here instead of with Handles; it fires after Load, so the provider table
        ' that Load fills is ready when it is checked.
        AddHandler Me.Shown, AddressOf FormPDFDialog_Shown
    End Sub
    ''' <summary>
    ''' Cancel: closes with DialogResult.No and uploads nothing.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the form, then runs export, bookmarking and upload in order; each stage depends on
    ''' the file path built from oTargetPath, courseid and txt in the stages before it.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        ' Settings are read again here, not taken from Load, and the target folder must be set or
        ' the method stops before touching the document.
        regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            target_path = regkey.GetValue("Target", "")
            server_Url = ThisAddIn.oServer
            server_user = regkey.GetValue("User", "sampleuser")
            server_pass = regkey.GetValue("Pass", "")
            If server_pass <> "" Then
                server_pass = Common.DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If
        If target_path = "" Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG1)
            Exit Sub
        End If
        Dim strBoundary As String
        Dim errorstatus As String
        Dim encoding As System.Text.Encoding
        Dim courseid As String
        Dim pdfname As String
        Dim oFile As Microsoft.Office.Interop.Word.Document
        Dim coursedate As String
        Dim stylename As String = ""
        Dim skipsw(1000) As Boolean
        Dim loop1 As Integer
        Dim paragraphCount As Integer
        Dim j As Integer
        Dim level As Integer
        Dim n As Integer
        Dim i As Integer
        Dim t1 As String
        Dim t2 As String
        Dim t3 As String
        Dim txt As String
        Dim tbl_max As Integer
        Dim page(1000) As Integer
        Dim DisArray(1000) As String
        Dim tbl_type(1000) As Integer
        Dim pagestring(1000) As String
        Dim start As Integer
        Dim profs() As String = Nothing

        ' In new-meeting mode every field is checked in turn, and the first failure shows its
        ' message, focuses the field and exits.
        courseid = ""
        Dim topic As String
        If CheckBoxX_newCourse.Checked Then
            If TextBoxX_CourseId2.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDialog_MSG2)
                TextBoxX_CourseId2.Focus()
                Exit Sub
            End If
            ' The new meeting id may hold only letters and digits, e.g. "C2024a" passes and "C-1"
            ' fails; Char.IsLetterOrDigit also accepts non-ASCII letters.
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
            Else
                ' A four-character time "HHmm" is rewritten in the box as "HH:mm" (e.g. "0930"
                ' becomes "09:30"), so the server and the overlap check see one form; a
                ' five-character entry is accepted when its first two and last two characters are
                ' numeric, and the middle one is not checked.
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
            End If
            If TextBoxX_End.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG8)
                TextBoxX_End.Focus()
                Exit Sub
            Else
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
            End If
            ' A room must be chosen, and at least one member listed, before a new meeting can be
            ' created.
            If ComboBoxEx_Room.SelectedIndex = -1 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG10)
                ComboBoxEx_Room.Focus()
                Exit Sub
            End If
            If ListBox_Member.Items.Count = 0 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG11)
                Exit Sub
            End If
            Dim item As DevComponents.DotNetBar.ComboBoxItem
            item = CType(ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex), DevComponents.DotNetBar.ComboBoxItem)
            ' The selected item's Tag is its room slot, so t1 gets that room's server id, which
            ' later goes out as roomid.
            t1 = tbl_roomid(CInt(item.Tag))
            ' ReDim gives Count + 1 slots; each listed name is matched to the first user with
            ' exactly that name, and slots left Nothing (an unmatched name or the extra last slot)
            ' are skipped when the members are posted.
            ReDim profs(ListBox_Member.Items.Count)
            For i = 0 To ListBox_Member.Items.Count - 1
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        profs(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next
            courseid = TextBoxX_CourseId2.Text
        Else
            ' Existing-meeting mode: the meeting id must be present, and the PDF name is compared
            ' with the documents already on the server.
            If TextBoxX_CourseId.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG12)
                TextBoxX_CourseId.Focus()
                Exit Sub
            End If
            ' The name the export would get without renaming: the Word file's base name plus
            ' ".pdf", e.g. "Lesson1.docx" gives "Lesson1.pdf".
            pdfname = System.IO.Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActiveDocument.FullName) & ".pdf"
            For i = 0 To ListBox_Doc.Items.Count - 1
                Dim item As ListViewItem
                Dim cnt As Integer
                item = ListBox_Doc.Items(i)
                cnt = CInt(item.Tag)
                ' On a name clash the user may cancel; on Yes the scan stops at that entry, and if
                ' the stored title differs from the typed one a further message is shown before
                ' continuing.
                If tbl_doc_file(cnt) = pdfname Then
                    Dim retstr As MsgBoxResult
                    retstr = MsgBox(My.Resources.MSG_PDFDailog_MSG13, MsgBoxStyle.YesNo)
                    If retstr = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        If tbl_doc_name(cnt) = TextBoxX_DocName.Text Then
                            Exit For
                        Else
                            MsgBox(My.Resources.MSG_PDFDailog_MSG14)
                            Exit For
                        End If
                    End If
                End If
            Next
            ReDim profs(ListBox_Member.Items.Count)
            For i = 0 To ListBox_Member.Items.Count - 1
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        profs(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next
            courseid = TextBoxX_CourseId.Text
        End If
        ' Checked for both modes, because the title is posted as docname[].
        If TextBoxX_DocName.Text = "" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG15)
            TextBoxX_DocName.Focus()
            Exit Sub
        End If
        ' Guards the id before it becomes a folder name under oTargetPath; this also covers
        ' existing-mode ids, which skip the letters-and-digits test.
        If IsFolderName(courseid) = False Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG3)
            Exit Sub
        End If
        '開始
        ThisAddIn.exeute_run = True
        ' From here on every early exit and the normal end must clear exeute_run, re-enable
        ' ButtonX1 and stop the spinner; DoEvents lets the disabled button and spinner paint
        ' before the long work.
        ButtonX1.Enabled = False
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True
        Application.DoEvents()
        ' Setting the custom property throws when it does not exist yet, so the handler adds it
        ' and then sets it, leaving the meeting id stored in the document either way.
        Try
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value = courseid
        Catch ex As Exception
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add(My.Resources.MSG_PDFDailog_DocID, False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, courseid)
            CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value = courseid
        End Try
        ' Marking the document unsaved makes Save actually write, so the new property is persisted
        ' even when nothing else changed.
        Globals.ThisAddIn.Application.ActiveDocument.Saved = False
        Globals.ThisAddIn.Application.ActiveDocument.Save()
        ' CreateDirectory makes the meeting folder, including any missing parents, and does
        ' nothing when it already exists.
        If System.IO.File.Exists(ThisAddIn.oTargetPath & courseid) = False Then
            System.IO.Directory.CreateDirectory(ThisAddIn.oTargetPath & courseid)
        End If
        txt = System.IO.Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActiveDocument.FullName)
        ' When Common.GetByteCount gives a different count from the character count, the base name
        ' is replaced by a 16-digit timestamp (year down to hundredths of a second), and that name
        ' is used for the local file, the upload and saveFilename.
        If txt.Length <> Common.GetByteCount(txt) Then
            txt = Now.ToString("yyyyMMddHHmmssff")
        End If
        ThisAddIn.saveFilename = txt & ".pdf"
        oFile = Globals.ThisAddIn.Application.ActiveDocument
        ' Exports the whole document as a print-optimised PDF into the meeting folder; this file
        ' is then reopened for bookmarks, saved over itself and uploaded.
        oFile.ExportAsFixedFormat(ThisAddIn.oTargetPath & courseid & "\" & txt & ".pdf", Microsoft.Office.Interop.Word.WdExportFormat.wdExportFormatPDF, False, Microsoft.Office.Interop.Word.WdExportOptimizeFor.wdExportOptimizeForPrint, Microsoft.Office.Interop.Word.WdExportRange.wdExportAllDocument, 1, 1, Microsoft.Office.Interop.Word.WdExportItem.wdExportDocumentContent, False, True, Microsoft.Office.Interop.Word.WdExportCreateBookmarks.wdExportCreateNoBookmarks, True, True, False)
        ' If the export left no file, the UI is reset and the method ends without a message.
        If System.IO.File.Exists(ThisAddIn.oTargetPath & courseid & "\" & txt & ".pdf") = False Then
            Me.Cursor = Cursors.Default
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
            ThisAddIn.exeute_run = False
            ButtonX1.Enabled = True
            Exit Sub
        End If
        'ブックマーク抽出
        ReDim DisArray(1000)
        ' The extraction tables are 1-based and sized for 1000 entries; n counts entries and
        ' tbl_max takes its final value.
        ReDim pagestring(1000)
        ReDim tbl_type(1000)
        ReDim page(1000)
        ReDim skipsw(1000)
        tbl_max = 0
        level = 1
        loop1 = 0
        ' Paragraphs are visited in document order, so the entries, and the bookmarks built from
        ' them, come out in reading order.
        paragraphCount = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs.Count
        Dim tmpdis As String
        tmpdis = ""
        ' The optional custom property holds headings to leave out of the outline, one per line;
        ' when it is absent the empty string gives a single empty line, which matches no heading
        ' text that ConvertTopic returns.
        Try
            tmpdis = CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)("しおり非表示").Value
        Catch ex As Exception
        End Try
        Dim disline() As String
        disline = tmpdis.Split(vbLf)
        ' Each paragraph is read again through the Word object model on every access; DoEvents
        ' keeps the dialog responsive during long documents.
        For loop1 = 1 To paragraphCount
            Application.DoEvents()
            topic = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Text
            If Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.InlineShapes IsNot Nothing Then
                For i = 1 To Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.InlineShapes.Count
                Next
            End If
            ' Paragraphs inside a table get an empty style name, so they never match a selected
            ' style by name.
            If Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Tables.Count > 0 Then
                i = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Tables.Count
                t3 = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Tables(i).Range.Text
                stylename = ""
            Else
                ' NameLocal is the style name in Word's UI language, so it is compared with the
                ' localised style names in ComboBoxEx1.
                stylename = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Style.NameLocal
            End If
            ' When any style other than the tree entry is selected, only paragraphs of exactly
            ' that style are taken, all as level-2 entries.
            If ComboBoxEx1.Text <> My.Resources.MSG_USERLIST_STYLE9 Then
                If ComboBoxEx1.Text = stylename Then
                    level = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListType)
                    t2 = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListString
                    If t2 <> "" Then
                        t2 = t2 & " "
                    End If
                    ' The entry text is the list numbering plus a space, then the paragraph text,
                    ' e.g. "1.2" and "Setup" give "1.2 Setup" after ConvertTopic strips the
                    ' paragraph mark.
                    Dim t11 As String = t2 & Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Text
                    t11 = ConvertTopic(t11)
                    Dim sw As Boolean = True
                    Dim i2 As Integer
                    ' An entry is dropped when its cleaned text equals a line of the
                    ' hidden-headings property exactly, including case and spacing.
                    For i2 = 0 To disline.Length - 1
                        If disline(i2) = t11 Then
                            sw = False
                        End If
                    Next
                    If sw = True Then
                        n = n + 1
                        DisArray(n) = t11
                        page(n) = loop1
                        tbl_type(n) = 2
                        ' Records the page on which the paragraph ends, as a string; it becomes
                        ' the bookmark's target page below.
                        pagestring(n) = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Information(Microsoft.Office.Interop.Word.WdInformation.wdActiveEndPageNumber))
                    End If
                End If
            Else
                ' With the tree entry selected, the three tree styles map to levels 1, 2 and 3 in
                ' that order, and other paragraphs are ignored.
                If ComboBoxEx1.Text = My.Resources.MSG_USERLIST_STYLE9 Then
                    If stylename = My.Resources.MSG_USERLIST_STYLE9 Then
                        level = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListType)
                        t2 = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListString
                        If t2 <> "" Then
                            t2 = t2 & " "
                        End If
                        Dim t11 As String = t2 & Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Text
                        t11 = ConvertTopic(t11)
                        Dim sw As Boolean = True
                        Dim i2 As Integer
                        For i2 = 0 To disline.Length - 1
                            If disline(i2) = t11 Then
                                sw = False
                            End If
                        Next
                        If sw = True Then
                            n = n + 1
                            DisArray(n) = t11
                            page(n) = loop1
                            tbl_type(n) = 1
                            pagestring(n) = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Information(Microsoft.Office.Interop.Word.WdInformation.wdActiveEndPageNumber))
                        End If
                    End If
                    ' Second tree style: recorded as level 2, to be nested under the most recent
                    ' level-1 bookmark.
                    If stylename = My.Resources.MSG_USERLIST_STYLE10 Then
                        level = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListType)
                        t2 = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListString
                        If t2 <> "" Then
                            t2 = t2 & " "
                        End If
                        Dim t11 As String = t2 & Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Text
                        t11 = ConvertTopic(t11)
                        Dim sw As Boolean = True
                        Dim i2 As Integer
                        For i2 = 0 To disline.Length - 1
                            If disline(i2) = t11 Then
                                sw = False
                            End If
                        Next
                        If sw = True Then
                            n = n + 1
                            DisArray(n) = t11
                            page(n) = loop1
                            tbl_type(n) = 2
                            pagestring(n) = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Information(Microsoft.Office.Interop.Word.WdInformation.wdActiveEndPageNumber))
                        End If
                    End If
                    ' Third tree style: recorded as level 3, to be nested under the most recent
                    ' level-2 bookmark.
                    If stylename = My.Resources.MSG_USERLIST_STYLE11 Then
                        level = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListType)
                        t2 = Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.ListFormat.ListString
                        If t2 <> "" Then
                            t2 = t2 & " "
                        End If
                        Dim t11 As String = t2 & Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Text
                        t11 = ConvertTopic(t11)
                        Dim sw As Boolean = True
                        Dim i2 As Integer
                        For i2 = 0 To disline.Length - 1
                            If disline(i2) = t11 Then
                                sw = False
                            End If
                        Next
                        If sw = True Then
                            n = n + 1
                            DisArray(n) = t11
                            page(n) = loop1
                            tbl_type(n) = 3
                            pagestring(n) = CStr(Globals.ThisAddIn.Application.ActiveDocument.Paragraphs(loop1).Range.Information(Microsoft.Office.Interop.Word.WdInformation.wdActiveEndPageNumber))
                        End If
                    End If
                End If
            End If
        Next loop1

        tbl_max = n
        ''文書から
        Dim pdfDocument As PDFDocument
        ' Reopens the exported file with PDF4NET; the serial number is set on the document before
        ' it is edited.
        pdfDocument = New PDFDocument(ThisAddIn.oTargetPath & courseid & "\" & txt & ".pdf")
        pdfDocument.SerialNumber = "<PDF4NET_SERIAL_NUMBER>"
        ' Create the PDF document outline to be added to the existing PDF document.
        ' Create the levels of PDF bookmarks in the PDF document outline.
        Dim bookmark11 As PDFBookmark = Nothing
        Dim bookmark12 As PDFBookmark = Nothing
        Dim bookmark13 As PDFBookmark = Nothing
        Dim bookmark14 As PDFBookmark = Nothing
        Dim bookmark15 As PDFBookmark = Nothing
        ' Builds the outline in entry order, keeping the latest bookmark of each level as the
        ' parent for the next deeper entry.
        For loop1 = 1 To tbl_max
            level = tbl_type(loop1)
            ' Word page numbers start at 1 and the PDF page collection here is indexed from 0, so
            ' an entry on Word page 3 points at Pages(2).
            start = pagestring(loop1)
            If skipsw(loop1) = True Then
                Continue For
            End If
            ' Level 1 is always a top-level bookmark and becomes the parent for the level-2
            ' entries that follow it.
            If level = 1 Then
                bookmark11 = CreateBookmark(DisArray(loop1), New PDFRgbColor(Drawing.Color.Black), PDFBookmarkDisplayStyle.Normal, pdfDocument.Pages(start - 1))
                pdfDocument.Bookmarks.Add(bookmark11)
                bookmark11.Expanded = True
            End If
            ' A level-2 entry with no level-1 bookmark before it is added at the top level
            ' instead.
            If level = 2 Then
                bookmark12 = CreateBookmark(DisArray(loop1), New PDFRgbColor(Drawing.Color.Black), PDFBookmarkDisplayStyle.Normal, pdfDocument.Pages(start - 1))
                If bookmark11 Is Nothing Then
                    pdfDocument.Bookmarks.Add(bookmark12)
                Else
                    bookmark11.Bookmarks.Add(bookmark12)
                End If
                bookmark12.Expanded = True
            End If
            ' Level 3 nests under the latest level-2 bookmark, or goes to the top level when none
            ' exists yet.
            If level = 3 Then
                bookmark13 = CreateBookmark(DisArray(loop1), New PDFRgbColor(Drawing.Color.Black), PDFBookmarkDisplayStyle.Normal, pdfDocument.Pages(start - 1))
                If bookmark12 Is Nothing Then pdfDocument.Bookmarks.Add(bookmark13) Else bookmark12.Bookmarks.Add(bookmark13)
                bookmark13.Expanded = True
            End If
            ' Levels 4 and 5 are added under the latest level-3 and level-4 bookmarks.
            If level = 4 Then
                bookmark14 = CreateBookmark(DisArray(loop1), New PDFRgbColor(Drawing.Color.Black), PDFBookmarkDisplayStyle.Normal, pdfDocument.Pages(start - 1))
                bookmark13.Bookmarks.Add(bookmark14)
                bookmark14.Expanded = True
            End If
            If level = 5 Then
                bookmark15 = CreateBookmark(DisArray(loop1), New PDFRgbColor(Drawing.Color.Black), PDFBookmarkDisplayStyle.Normal, pdfDocument.Pages(start - 1))
                bookmark14.Bookmarks.Add(bookmark15)
                bookmark15.Expanded = True
            End If
        Next

        If bookmark11 IsNot Nothing Then
            bookmark11.Expanded = True
        End If
        ' Save the document
        pdfDocument.Save(ThisAddIn.oTargetPath & courseid & "\" & txt & ".pdf", True)
        ' The meeting date is sent as MM/dd/yyyy for the English locale and yyyy/MM/dd otherwise,
        ' e.g. 5 March gives 03/05/yyyy or yyyy/03/05.
        coursedate = ""
        If ThisAddIn.oLocale = "en" Then
            coursedate = DateTimeInput1.Value.ToString("MM/dd/yyyy")
        Else
            coursedate = DateTimeInput1.Value.ToString("yyyy/MM/dd")
        End If
        'ファイルアップロード
        Dim oUrl As String = server_Url & "/restupload.php"
        ' The multipart body is assembled by hand: the text fields and the file-part headers go in
        ' one UTF-8 header buffer, then the raw PDF bytes, then a closing footer.
        encoding = System.Text.Encoding.GetEncoding("UTF-8")
        ' The boundary is just the current tick count as digits; it only has to differ from the
        ' content it separates.
        strBoundary = System.Environment.TickCount.ToString()
        Dim xdoc As New XmlDocument
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create(oUrl), HttpWebRequest)
            ' The server gets the add-in locale as Accept-Language, falling back to "ja".
            If ThisAddIn.oLocale <> "" Then
                request.Headers.Add("Accept-Language", ThisAddIn.oLocale)
            Else
                request.Headers.Add("Accept-Language", "ja")
            End If
            request.Method = "POST"
            request.ContentType = "multipart/form-data; boundary=" & strBoundary

            Dim header As String = ""
            ' Each field is written as its Content-Disposition line, a blank line, the value and
            ' the next boundary line, so the header ends ready for the file part.
            If CheckBoxX_newCourse.Checked Then
                header = "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""loginid""" & vbCrLf & vbCrLf & server_user & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""password""" & vbCrLf & vbCrLf & server_pass & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""func""" & vbCrLf & vbCrLf & "2" & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventid""" & vbCrLf & vbCrLf & courseid & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventname""" & vbCrLf & vbCrLf & TextBoxX_CourseName2.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventdesc""" & vbCrLf & vbCrLf & TextBoxX_Description.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventdate""" & vbCrLf & vbCrLf & coursedate & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventstart""" & vbCrLf & vbCrLf & TextBoxX_Start.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventend""" & vbCrLf & vbCrLf & TextBoxX_End.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""roomid""" & vbCrLf & vbCrLf & t1 & vbCrLf & "--" & strBoundary & vbCrLf
                ' Only matched, non-empty member ids are sent, each as its own members[] field.
                For n = 0 To profs.Length - 1
                    If Not profs(n) Is Nothing Then
                        If profs(n) <> "" Then
                            header &= "Content-Disposition: form-data; name=""members[]""" & vbCrLf & vbCrLf & profs(n) & vbCrLf & "--" & strBoundary & vbCrLf
                        End If
                    End If
                Next
                ' A new meeting's document list is just this one document: its title and the
                ' exported file name.
                header &= "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & TextBoxX_DocName.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & txt & ".pdf" & vbCrLf & "--" & strBoundary & vbCrLf
                ' The file part's headers end with a blank line, so the PDF bytes written next
                ' start its body directly.
                header &= "Content-Disposition: form-data; name=""upfile""; filename=""" & txt & ".pdf" & """" & vbCrLf
                header &= "Content-Type: application/octet-stream" & vbCrLf
                header &= "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf
            Else
                ' func "1" updates an existing meeting; the request carries the meeting name,
                ' update date, members and the full document list.
                header = "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""loginid""" & vbCrLf & vbCrLf & server_user & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""password""" & vbCrLf & vbCrLf & server_pass & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""func""" & vbCrLf & vbCrLf & "1" & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventid""" & vbCrLf & vbCrLf & courseid & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""eventname""" & vbCrLf & vbCrLf & TextBoxX_CourseName.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""updatedate""" & vbCrLf & vbCrLf & update_date & vbCrLf & "--" & strBoundary & vbCrLf
                For n = 0 To profs.Length - 1
                    If Not profs(n) Is Nothing Then
                        If profs(n) <> "" Then
                            header &= "Content-Disposition: form-data; name=""members[]""" & vbCrLf & vbCrLf & profs(n) & vbCrLf & "--" & strBoundary & vbCrLf
                        End If
                    End If
                Next
                ' Every document already listed is sent back first, in table order, and the new
                ' one is appended last, so the server receives the whole list rather than a single
                ' addition.
                For n = 0 To tbl_doc_max - 1
                    header &= "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & tbl_doc_name(n) & vbCrLf & "--" & strBoundary & vbCrLf
                    header &= "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & tbl_doc_file(n) & vbCrLf & "--" & strBoundary & vbCrLf
                Next
                header &= "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & TextBoxX_DocName.Text & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & txt & ".pdf" & vbCrLf & "--" & strBoundary & vbCrLf
                header &= "Content-Disposition: form-data; name=""upfile""; filename=""" & txt & ".pdf" & """" & vbCrLf
                header &= "Content-Type: application/octet-stream" & vbCrLf
                header &= "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf
            End If
            Dim hbuf As Byte() = encoding.GetBytes(header)
            ' The footer ends the file part and then closes the body with the final "--boundary--"
            ' marker.
            Dim footer As String = vbCrLf & "--" & strBoundary & "--" & vbCrLf
            Dim fbuf As Byte() = encoding.GetBytes(footer)
            ' The exported PDF is opened read-only; its length is needed for ContentLength before
            ' any byte is sent.
            fs = New System.IO.FileStream(ThisAddIn.oTargetPath & courseid & "\" & txt & ".pdf", IO.FileMode.Open, IO.FileAccess.Read)
            ' ContentLength must equal the exact sum of header, file and footer bytes and must be
            ' set before GetRequestStream, so any change to the header text is picked up only
            ' because the sum uses the encoded buffers.
            request.ContentLength = hbuf.Length + fbuf.Length + fs.Length

            Dim req As IO.Stream = request.GetRequestStream()
            req.Write(hbuf, 0, hbuf.Length)
            ' Copies the file in chunks of up to 4097 bytes (the array's upper bound is 4096)
            ' until Read returns 0; DoEvents keeps the form painting during large uploads.
            Dim buf(4096) As Byte
            Dim size As Integer = 0
            Dim total As Integer = 0
            While (True)
                size = fs.Read(buf, 0, buf.Length)
                If (size = 0) Then Exit While
                req.Write(buf, 0, size)
                total += size
                Application.DoEvents()
            End While
            fs.Close()
            req.Write(fbuf, 0, fbuf.Length)
            req.Close()
            ' The server's reply is read as UTF-8 text; "E003" and "E004" each show their own
            ' message, reset the UI and leave the dialog open, and any other reply counts as
            ' success.
            Dim res As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            Dim sr As New System.IO.StreamReader(resStream, encoding)
            errorstatus = sr.ReadToEnd()
            If Not errorstatus Is Nothing Then
                If errorstatus = "E003" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG17)
                    sr.Close()
                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    ThisAddIn.exeute_run = False
                    ButtonX1.Enabled = True
                    Exit Sub
                ElseIf errorstatus = "E004" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG18)
                    sr.Close()
                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    ThisAddIn.exeute_run = False
                    ButtonX1.Enabled = True
                    Exit Sub
                End If
            End If
            sr.Close()
        Catch ex As Exception
            ' On an exception the file is closed and the error text shown; control then continues
            ' to the closing steps below.
            If fs IsNot Nothing Then fs.Close()
            MsgBox(My.Resources.MSG_PDFDailog_MSG19 & ex.Message)
        End Try
        ' Preview is enabled according to Common.Licence_1, and if the preview box is checked the
        ' ribbon's preview handler is called directly.
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Common.Licence_1
        If CheckBoxX_Preview.Checked = True Then
            Globals.Ribbons.Ribbon1.Button_Preview_Click(Globals.Ribbons.Ribbon1.Button_Preview, Nothing)
        End If
        Me.Cursor = Cursors.Default
        CircularProgress1.Visible = False
        CircularProgress1.IsRunning = False
        ThisAddIn.exeute_run = False
        ButtonX1.Enabled = True
        ' Yes tells the caller an upload attempt finished; the dialog then closes.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
    ''' <summary>
    ''' Accepts a name usable as one folder name: not null or empty, not made only of dots (e.g. "."
    ''' or ".."), and free of any character Path.GetInvalidFileNameChars lists, e.g. "A12" passes
    ''' and "a/b" fails.
    ''' </summary>
    Private Shared Function IsFolderName(ByVal name As String) As Boolean
        If String.IsNullOrEmpty(name) OrElse name.Trim("."c) = "" Then
            Return False
        End If
        Return name.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
    End Function
    ''' <summary>
    ''' Cleans paragraph text for a bookmark title. Characters 19 and 21 are Word's field begin and
    ''' end marks, so every character from a begin mark up to the next end mark is dropped, field
    ''' result included; line feeds, form feeds, carriage returns and character 14 are then removed.
    ''' </summary>
    Private Function ConvertTopic(ByVal topic As String) As String
        Dim t11 As String
        Dim flg As Boolean
        Dim i As Integer
        t11 = ""
        flg = True
        ' Mid is 1-based, so i runs from 1 to Length; a begin mark without an end mark drops the
        ' rest of the text.
        For i = 1 To topic.Length
            If Mid(topic, i, 1) = Microsoft.VisualBasic.ChrW(19) Then
                flg = False
            ElseIf Mid(topic, i, 1) = Microsoft.VisualBasic.ChrW(21) Then
                flg = True
            Else
                If flg = True Then
                    t11 = t11 & Mid(topic, i, 1)
                End If
            End If
        Next
        t11 = t11.Replace(vbLf, "")
        t11 = t11.Replace(vbFormFeed, "")
        t11 = t11.Replace(vbCr, "")
        t11 = t11.Replace(ChrW(14), "")
        Return t11
    End Function

    ''' <summary>
    ''' F1 and the help label both open the same help topic.
    ''' </summary>
    Private Sub FormPDFDialog_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        System.Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1022")
    End Sub

    ''' <summary>
    ''' Prepares the form before it appears: fills the style list, reads settings, lays out the
    ''' panels, and then loads either the existing meeting's data or a new meeting's setup.
    ''' </summary>
    Private Sub FormPDFDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Common.setHelpFile(HelpProvider1)
        ' The bookmarks follow the style the heading list shows (its first entry: the three-level tree).
        ComboBoxEx1.Items.AddRange({My.Resources.MSG_USERLIST_STYLE9, My.Resources.MSG_USERLIST_STYLE10, My.Resources.MSG_USERLIST_STYLE11})
        ' Mirrors the style selected in the add-in's other control, falling back to the first
        ' entry when that control is absent or has no selection (Math.Max turns -1 into 0).
        ComboBoxEx1.SelectedIndex = If(ThisAddIn.myControlL Is Nothing, 0, Math.Max(0, ThisAddIn.myControlL.ComboBoxEx1.SelectedIndex))
        server_Url = ThisAddIn.oServer
        Dim n As Integer
        regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            target_path = regkey.GetValue("Target", "")
            server_user = regkey.GetValue("User", "sampleuser")
            server_pass = regkey.GetValue("Pass", "")
            If server_pass <> "" Then
                server_pass = Common.DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If
        ' The document title defaults from Word's built-in Title property.
        TextBoxX_DocName.Text = Globals.ThisAddIn.Application.ActiveDocument.BuiltInDocumentProperties("Title").Value
        Panel_newCourse.Visible = False
        Panel_Course.Visible = True
        Panel_Doc.Visible = True
        ' Panels are stacked top to bottom from y = 30, each starting at the previous one's
        ' bottom; e.g. with heights 100, 80, 120 and 40, Member is at 130, Doc at 210, Options at
        ' 330 and Footer at 370.
        Panel_Course.Top = 30
        Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
        Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
        Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
        Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
        Dim size As Size
        ' The client area ends 5 pixels below the footer, so hidden panels take no space.
        size.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        size.Width = Me.ClientSize.Width
        Me.ClientSize = size
        ' An existing meeting loads its members, providers, users and documents; otherwise a new
        ' meeting is prepared.
        If event_id <> "" Then
            '参加者
            getMemeber()
            getEventDocList()
        Else
            '新規
            getEventID()
            ' Checking the box runs CheckedChanged when the value changes, which swaps the panels
            ' and loads the room tables the next steps search.
            CheckBoxX_newCourse.Checked = True
            If event_roomid <> "" Then
                Dim n2 As Integer
                ' IndexOf searches slots 1 to tbl_room_max and returns the slot, and subtracting 1
                ' gives the combo position, e.g. slot 3 gives index 2; a missing id gives -2,
                ' which is ignored.
                n2 = Array.IndexOf(tbl_roomid, event_roomid, 1, tbl_room_max) - 1
                If n2 >= 0 Then
                    ComboBoxEx_Room.SelectedIndex = n2
                End If
            End If
            ' Preset participants are a comma-separated list; each entry is a user name or a room
            ' name.
            If event_users <> "" Then
                tbl_member_max = 0
                getUsers()
                Dim member() As String
                member = event_users.Split(",")
                For n = 0 To member.Length - 1
                    Dim s1 As String
                    ' Both ASCII and full-width spaces are removed, matching how getUsers built
                    ' the hash keys, e.g. " Room A" becomes "RoomA".
                    s1 = member(n).Replace(" ", "")
                    s1 = s1.Replace("　", "")
                    ' A known user is added to the list and the member tables; an unknown entry is
                    ' tried as a room name instead.
                    If users_hash.ContainsKey(s1) Then
                        ListBox_Member.Items.Add(users_hashx(s1))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = users_hashx(s1)
                        tbl_memberid(tbl_member_max) = users_hash(s1)
                    Else
                        ' getRoomIndex returns a 1-based slot or 0, so only a match selects a
                        ' room, at position slot - 1.
                        Dim strIndex As Integer
                        strIndex = getRoomIndex(s1)
                        If strIndex > 0 Then
                            ComboBoxEx_Room.SelectedIndex = strIndex - 1
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Asks the server for a meeting id for a new meeting and puts it in the id box, which then
    ''' becomes read-only; it also empties the member list and resets the user count that getUsers
    ''' appends to.
    ''' </summary>
    Private Sub getEventID()
        ListBox_Member.Items.Clear()
        tbl_user_max = 0
        Dim loginurl As String = server_Url & "/resteventid.php"
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            ' Common.httpstatus holds the status of the last request; 403 shows a message, while
            ' 400 lets the user type the id.
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Common.httpstatus = 400 Then
                TextBoxX_CourseId2.ReadOnly = False
            End If
            ' Any non-null reply is taken as the id, even after an error status.
            If Not loginResponse Is Nothing Then
                TextBoxX_CourseId2.Text = loginResponse
                TextBoxX_CourseId2.ReadOnly = True
            End If
        Catch ex As System.Net.WebException
            MsgBox(My.Resources.MSG_PDFDailog_MSG21)
        End Try

    End Sub
    ''' <summary>
    ''' Finds a room by name with ASCII spaces removed from the stored name; returns its 1-based
    ''' slot, or 0 when no room matches.
    ''' </summary>
    Private Function getRoomIndex(ByVal namex As String)
        Dim i As Integer
        Dim name As String
        For i = 1 To tbl_room_max
            name = tbl_roomname(i).Replace(" ", "")
            If name = namex Then
                Return i
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Loads all users into the two hashes and appends them to the user tables; callers reset
    ''' tbl_user_max first.
    ''' </summary>
    Private Sub getUsers()
        users_hash = New Hashtable
        users_hashx = New Hashtable
        Dim loginurl As String = server_Url & "/restuser.php"
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                ' The reply is one user per line and comma-separated; lines with fewer than seven
                ' fields, such as a trailing empty line, are skipped.
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    If tab.Count >= 7 Then
                        Dim s1 As String
                        s1 = tab(0).Replace(" ", "")
                        s1 = s1.Replace("　", "")
                        ' Hashtable.Add throws ArgumentException when two names strip to the same
                        ' key, and only WebException is caught here.
                        users_hash.Add(s1, tab(6))
                        users_hashx.Add(s1, tab(0))
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = tab(0)
                        tbl_userid(tbl_user_max) = tab(6)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
    End Sub
    ''' <summary>
    ''' Loads, in three separate requests, the meeting's members, its providers and all users; each
    ''' request's failure is ignored and the next still runs.
    ''' </summary>
    Private Sub getMemeber()
        ListBox_Member.Items.Clear()
        tbl_member_max = 0
        Dim loginurl As String = server_Url & "/resteventmember.php"
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            loginParams.Add("eventid", event_id)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    ' Member lines are "id,name": the name goes to the list and both go to the
                    ' member tables.
                    If tab.Count >= 2 Then
                        ListBox_Member.Items.Add(tab(1))
                        tbl_member_max = tbl_member_max + 1
                        tbl_membername(tbl_member_max) = tab(1)
                        tbl_memberid(tbl_member_max) = tab(0)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
        tbl_provider_max = 0
        loginurl = server_Url & "/resteventmember.php"
        loginParams = New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            loginParams.Add("eventid", event_id)
            ' The same endpoint with provider=true returns the meeting's providers in the same
            ' "id,name" form.
            loginParams.Add("provider", "true")
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    If tab.Count >= 2 Then
                        tbl_provider_max = tbl_provider_max + 1
                        tbl_providername(tbl_provider_max) = tab(1)
                        tbl_providerid(tbl_provider_max) = tab(0)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
        ' The user list is reloaded into the tables only, without the hashes, with the same
        ' seven-field rule as getUsers.
        tbl_user_max = 0
        loginurl = server_Url & "/restuser.php"
        loginParams = New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    If tab.Count >= 7 Then
                        tbl_user_max = tbl_user_max + 1
                        tbl_username(tbl_user_max) = tab(0)
                        tbl_userid(tbl_user_max) = tab(6)
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
    End Sub
    ''' <summary>
    ''' Loads the existing meeting's documents into ListBox_Doc and the 0-based document tables.
    ''' </summary>
    Private Sub getEventDocList()
        ListBox_Doc.Items.Clear()
        tbl_doc_max = 0
        ' The time-based query value makes each request URL different from the last.
        Dim loginurl As String = server_Url & "/restdoc.php?t=" & Now.ToString("yyyyMMddhhmmss")
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            loginParams.Add("eventid", TextBoxX_CourseId.Text)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                Dim item As ListViewItem
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    ' Needs at least four fields: file name, title, a third field shown in the
                    ' list, and a flag.
                    If tab.Count > 3 Then
                        item = New ListViewItem
                        ' Shown as "file[title] third", e.g. "a.pdf[Intro] x".
                        item.Text = tab(0) & "[" & tab(1) & "] " & tab(2)
                        ' The Tag is the slot index, read back by ButtonX1_Click and
                        ' ButtonX5_Click to find the file and title.
                        item.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item)
                        tbl_doc_file(tbl_doc_max) = tab(0)
                        tbl_doc_flag(tbl_doc_max) = tab(3)
                        tbl_doc_name(tbl_doc_max) = tab(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
    End Sub
    ''' <summary>
    ''' Builds a bookmark with the given title, color and style whose action jumps to the given
    ''' page.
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

    ''' <summary>
    ''' Switches between new-meeting and existing-meeting layouts and resizes the form to fit.
    ''' </summary>
    Private Sub CheckBoxX_newCourse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX_newCourse.CheckedChanged
        Dim size As Size
        If CheckBoxX_newCourse.Checked Then
            Panel_newCourse.Visible = True
            Panel_Course.Visible = False
            Panel_Doc.Visible = False
            ' The new-meeting layout stacks the new-meeting, member, option and footer panels; the
            ' course and document panels are hidden.
            Panel_newCourse.Top = 30
            Panel_Member.Top = Panel_newCourse.Top + Panel_newCourse.Height
            Panel_Opion.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
            'Room作成
            ComboBoxEx_Room.Items.Clear()
            ' Fetches the room list; each "id,name" line becomes a combo item whose Tag is its
            ' slot in the room tables.
            Dim loginurl As String = server_Url & "/restroom.php"
            Dim loginParams As New Specialized.NameValueCollection()
            Try
                loginParams.Add("loginid", server_user)
                loginParams.Add("password", server_pass)
                Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
                If Common.httpstatus = 403 Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                End If
                If Not loginResponse Is Nothing Then
                    Dim line() As String
                    Dim tab() As String
                    line = loginResponse.Split(vbLf)
                    Dim loop1 As Integer
                    Dim item As DevComponents.DotNetBar.ComboBoxItem
                    For loop1 = 0 To line.Count - 1
                        tab = line(loop1).Split(",")
                        If tab.Count >= 2 Then
                            item = New DevComponents.DotNetBar.ComboBoxItem()
                            item.Text = tab(1)
                            tbl_room_max = tbl_room_max + 1
                            item.Tag = tbl_room_max
                            tbl_roomname(tbl_room_max) = tab(1)
                            tbl_roomid(tbl_room_max) = tab(0)

                            ComboBoxEx_Room.Items.Add(item)
                        End If
                    Next
                End If
            Catch ex As System.Net.WebException
            End Try
            ''Member削除
            ListBox_Member.Items.Clear()
        Else
            ' The existing-meeting layout restores the same stacking as Load.
            Panel_newCourse.Visible = False
            Panel_Course.Visible = True
            Panel_Doc.Visible = True
            Panel_Course.Top = 30
            Panel_Member.Top = Panel_Course.Top + Panel_Course.Height
            Panel_Doc.Top = Panel_Member.Top + Panel_Member.Height
            Panel_Opion.Top = Panel_Doc.Top + Panel_Doc.Height
            Panel_Footer.Top = Panel_Opion.Top + Panel_Opion.Height
        End If
        size.Height = Panel_Footer.Top + Panel_Footer.Height + 5
        size.Width = Me.ClientSize.Width
        Me.ClientSize = size
    End Sub

    ''' <summary>
    ''' Runs when the new meeting id box loses focus: warns on a byte/character count mismatch,
    ''' warns if the id already exists on the server, and then makes it the current event_id anyway.
    ''' </summary>
    Private Sub TextBoxX_CourseId2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_CourseId2.Leave
        If TextBoxX_CourseId2.Text.Length <> Common.GetByteCount(TextBoxX_CourseId2.Text) Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG22)
        End If
        Dim loginurl As String = server_Url & "/restevent.php"
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    ' Event lines need at least five fields, and field 0 is compared with the
                    ' typed id exactly; the first match shows the warning and ends the scan.
                    If tab.Count >= 5 Then
                        If TextBoxX_CourseId2.Text = tab(0) Then
                            MsgBox(My.Resources.MSG_PDFDailog_MSG23)
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
        event_id = TextBoxX_CourseId2.Text
    End Sub

    ''' <summary>
    ''' Warns when the typed times clash with a meeting already scheduled in the same room on the
    ''' same date, using the caller form's 1-based schedule tables.
    ''' </summary>
    Private Sub TextBoxX_StartEnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX_Start.Leave, TextBoxX_End.Leave
        Dim s1 As String
        Dim s2 As String
        ' The check runs only when date, both times and a room are set; the boxes themselves are
        ' not rewritten.
        If DateTimeInput1.Text <> "" And TextBoxX_Start.Text <> "" And TextBoxX_End.Text <> "" And ComboBoxEx_Room.SelectedIndex <> -1 Then
            Dim item As DevComponents.DotNetBar.ComboBoxItem
            item = CType(ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex), DevComponents.DotNetBar.ComboBoxItem)
            Dim room As String
            room = tbl_roomname(CInt(item.Tag))
            ' "HHmm" is turned into "HH:mm" in local copies so it compares with the stored times.
            s1 = TextBoxX_Start.Text
            If TextBoxX_Start.Text.Length = 4 Then
                s1 = TextBoxX_Start.Text.Substring(0, 2) & ":" & TextBoxX_Start.Text.Substring(2, 2)
            End If
            s2 = TextBoxX_End.Text
            If TextBoxX_End.Text.Length = 4 Then
                s2 = TextBoxX_End.Text.Substring(0, 2) & ":" & TextBoxX_End.Text.Substring(2, 2)
            End If
            Dim i As Integer
            ' The times are compared as strings, which orders correctly for zero-padded "HH:mm".
            For i = 1 To frm.tbl_max
                If room = frm.tbl_courseroom(i) And DateTimeInput1.Text = frm.tbl_coursedate(i) Then
                    ' A clash is an equal start, an equal end, or a new start or end strictly
                    ' inside an existing slot, e.g. against 10:00-11:00 a start of 10:30 warns;
                    ' only one warning is shown.
                    If s1 = frm.tbl_coursestart(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If s2 = frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If s1 > frm.tbl_coursestart(i) And s1 < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                    If s2 > frm.tbl_coursestart(i) And s2 < frm.tbl_courseend(i) Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG24)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected documents from the server after confirmation, then reloads the document
    ''' list.
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        If ListBox_Doc.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG25)
            Exit Sub
        End If
        Dim retstr As MsgBoxResult
        retstr = MsgBox(My.Resources.MSG_PDFDailog_MSG26, MsgBoxStyle.YesNo)
        If retstr = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim docfile As String = ""
        Dim num As Integer
        ' The selected file names are joined with commas, e.g. "a.pdf,b.pdf", and sent as one
        ' files value.
        For num = 0 To ListBox_Doc.SelectedItems.Count - 1
            Dim tmpitem As ListViewItem
            Dim cnt As Integer
            tmpitem = ListBox_Doc.SelectedItems(num)
            cnt = CInt(tmpitem.Tag)
            If num > 0 Then
                docfile = docfile & ","
            End If
            docfile = docfile & tbl_doc_file(cnt)
        Next
        Dim removeurl As String
        ' The delete result is not checked beyond a 403 message; the list is rebuilt from the
        ' server either way.
        removeurl = server_Url & "/removeDoc.php"
        Dim removeParams As New Specialized.NameValueCollection()
        Try
            removeParams.Add("loginid", server_user)
            removeParams.Add("password", server_pass)
            removeParams.Add("eventid", event_id)
            removeParams.Add("files", docfile)
            Dim removeResponse As String = Common.HTTPSend_PostData(removeurl, removeParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
        Catch ex As System.Net.WebException
        End Try
        '再表示
        ListBox_Doc.Items.Clear()
        ' Same parsing as getEventDocList, but the request carries event_id and no time query.
        tbl_doc_max = 0
        Dim loginurl As String = server_Url & "/restdoc.php"
        Dim loginParams As New Specialized.NameValueCollection()
        Try
            loginParams.Add("loginid", server_user)
            loginParams.Add("password", server_pass)
            loginParams.Add("eventid", event_id)
            Dim loginResponse As String = Common.HTTPSend_PostData(loginurl, loginParams)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If Not loginResponse Is Nothing Then
                Dim line() As String
                Dim tab() As String
                line = loginResponse.Split(vbLf)
                Dim loop1 As Integer
                Dim item As ListViewItem
                For loop1 = 0 To line.Count - 1
                    tab = line(loop1).Split(",")
                    If tab.Count > 3 Then
                        item = New ListViewItem
                        item.Text = tab(0) & "[" & tab(1) & "] " & tab(2)
                        item.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item)
                        tbl_doc_file(tbl_doc_max) = tab(0)
                        tbl_doc_flag(tbl_doc_max) = tab(3)
                        tbl_doc_name(tbl_doc_max) = tab(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If
                Next
            End If
        Catch ex As System.Net.WebException
        End Try
    End Sub

    ''' <summary>
    ''' Opens the user picker to the right of this dialog, passing this form so the picker can reach
    ''' it.
    ''' </summary>
    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        'ListBox_Member
        Dim frmx As New FormUsers
        frmx.Left = Me.Left + Me.Width + 10
        frmx.Top = Me.Top
        frmx.formPdf = Me
        frmx.ShowDialog(CType(Me, IWin32Window))
    End Sub

    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        ' Only the visible list changes; the upload builds member ids from this list, so a removed
        ' name is not sent.
        If ListBox_Member.SelectedIndex <> -1 Then
            ListBox_Member.Items.RemoveAt(ListBox_Member.SelectedIndex)
        End If
    End Sub

    Private Sub Label_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_Help.Click
        System.Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1022")
    End Sub

    ''' <summary>
    ''' A linked meeting, or a provider who is not one of the meeting's providers, may not rename
    ''' the meeting nor add members.
    ''' </summary>
    Private Sub FormPDFDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        If link_id <> "" Then
            TextBoxX_CourseName.ReadOnly = True
            ButtonX3.Visible = False
        End If
        ' A provider may edit only when their user id is among the meeting's providers.
        If frm.server_roles = "provider" Then
            Dim flag As Boolean = False
            ' Provider ids come only from getMemeber, so for a new meeting the table is empty and
            ' a provider gets the locked view.
            For i As Integer = 1 To tbl_provider_max
                If tbl_providerid(i) = frm.server_userid Then
                    flag = True
                    Exit For
                End If
            Next i
            If flag = False Then
                TextBoxX_CourseName.ReadOnly = True
                ButtonX3.Visible = False
            End If
        End If
    End Sub
End Class
