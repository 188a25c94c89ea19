' Handles the upload button of the PDF dialog. It checks the course fields, exports the active
' presentation to a PDF in a per-course folder, can add a bookmark outline, and posts the file
' with course data to the server as multipart form data. Server user, password and target path
' come from the current user's registry key. The tbl_* tables held by the class supply room ids,
' user ids and the existing document list. Export, bookmarking and upload all use the same file
' path, and each step reads what the one before it wrote, so they must run in that order.
Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics

Partial Public Class FormPDFDialog
    Inherits MetroForm

    ''' <summary>
    ''' Runs the whole export-and-upload sequence on one click. Each validation failure exits before
    ''' any UI state changes. Once the progress ring is shown, every Exit Sub first restores the
    ''' cursor, the ring and the button.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click

        ' Settings live under keyname in HKEY_CURRENT_USER. When the key is absent, the fields
        ' keep whatever values they already hold, so target_path may still be set from an earlier
        ' run.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If Not regkey Is Nothing Then
            target_path = regkey.GetValue("Target", "")
            ' The upload goes to the server the dialog loaded from (found by UPnP or set in the options).
            server_Url = ThisAddIn.oServer
            ' User falls back to a fixed login name when no value is stored. The stored password
            ' is decrypted with DecryptString only when it is non-empty, so an empty stored value
            ' is sent as an empty password.
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            If server_pass <> "" Then
                server_pass = DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If

        ' target_path only gates the upload here; the files themselves are written under
        ' ThisAddIn.oTargetPath.
        If target_path = "" Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG1)
            Exit Sub
        End If

        ' Locals for export, bookmarks and the HTTP request. hidden and frame hold the Office
        ' tri-state values that are passed to the export calls.
        Dim hidden As MsoTriState
        Dim frame As MsoTriState
        Dim req_roomid As String = ""
        Dim req_course As String = ""
        Dim req_coursedate As String
        Dim req_filename As String
        Dim boundary As String
        Dim output_enc As System.Text.Encoding
        Dim req_url As String
        Dim userids() As String = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim back_color As Boolean
        Dim pagelevel As Integer
        Dim req_header As String
        Dim request As HttpWebRequest
        Dim outstream As Stream
        Dim response As HttpWebResponse
        Dim instream As Stream
        Dim sr As StreamReader
        Dim req_data As Byte()
        Dim req_header_data As Byte()
        Dim req_tail_data As Byte()
        Dim fstr As FileStream
        Dim red_size As Integer
        Dim total_size As Integer
        Dim resp_str As String
        Dim pdfDoc As PDFDocument
        Dim aWidth As Integer
        Dim aHeight As Integer
        Dim bmpWidth As Integer
        Dim bmpHeight As Integer
        Dim bmpX As Integer
        Dim bmpY As Integer
        Dim aBrush As PDFBrush
        Dim aPen As PDFPen
        Dim Ratio As Double
        Dim islide As PowerPoint.Slide
        Dim aPage As PDFPage
        Dim level1 As Integer
        Dim level2 As Integer
        Dim bookmark1 As PDFBookmark
        Dim bookmark2 As PDFBookmark
        Dim bookmark3 As PDFBookmark
        Dim bookmark4 As PDFBookmark
        Dim bookmark5 As PDFBookmark
        Dim pageNumber As Integer
        Dim pdf_tar As PDFDocument
        Dim page_cnt As Integer
        Dim hide_flag() As Boolean
        Dim level_bk As String()
        Dim subject_bk As String()
        Dim number_bk As String()
        Dim userid As String
        Dim temp_name As String
        Dim temp_subject As String
        Dim plevel As Integer
        Dim q_check As Boolean
        Dim oShape As PowerPoint.Shape
        Dim osName As String
        Dim oPresentation As Microsoft.Office.Interop.PowerPoint.Presentation
        Dim startpage As Integer


        ' A new course needs an id, name, date, start and end times, a room and at least one
        ' member. Each failed check focuses the offending control and stops.
        If CheckBoxX_newCourse.Checked = True Then
            If TextBoxX_CourseId2.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDialog_MSG2)
                TextBoxX_CourseId2.Focus()
                Exit Sub
            End If
            ' Every character must be a letter or a digit.
            If Not Array.TrueForAll(TextBoxX_CourseId2.Text.ToCharArray(), Function(c As Char) Char.IsLetterOrDigit(c)) Then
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
                ' Times are accepted as HHmm or HH:mm. A four-character entry such as 0930 is
                ' rewritten in the box to 09:30, so the value sent later is always five characters
                ' long.
                If TextBoxX_Start.Text.Length = 4 Then
                    If IsNumeric(TextBoxX_Start.Text.Substring(0, 2)) And IsNumeric(TextBoxX_Start.Text.Substring(2, 2)) Then
                        TextBoxX_Start.Text = TextBoxX_Start.Text.Substring(0, 2) & ":" & TextBoxX_Start.Text.Substring(2, 2)
                    Else
                        MsgBox(My.Resources.MSG_PDFDailog_MSG7)
                        TextBoxX_Start.Focus()
                        Exit Sub
                    End If
                ElseIf TextBoxX_Start.Text.Length = 5 Then
                    ' For a five-character entry only the two digit pairs are tested with
                    ' IsNumeric; the middle character is kept as typed.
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
                ' The end time follows the same HHmm or HH:mm rules as the start time, using its
                ' own message.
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

            If ComboBoxEx_Room.SelectedIndex = -1 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG10)
                ComboBoxEx_Room.Focus()
                Exit Sub
            End If
            If ListBox_Member.Items.Count = 0 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG11)
                Exit Sub
            End If
            ' The selected room item's Tag is an index into tbl_roomid, which gives the id sent as
            ' roomid.
            Dim cmbRoom As ComboBoxItem
            cmbRoom = CType(ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex), ComboBoxItem)
            req_roomid = tbl_roomid(CType(cmbRoom.Tag, Integer))
            ' ReDim takes an upper bound, so the array holds Count + 1 slots. The extra slot, and
            ' any member whose name has no match in tbl_username, stays Nothing and is skipped
            ' when the form fields are built.
            ReDim userids(ListBox_Member.Items.Count)

            ' Member names are matched against tbl_username from index 1 through tbl_user_max, and
            ' the first equal name supplies the id.
            For i = 0 To ListBox_Member.Items.Count - 1
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        userids(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next
            req_course = TextBoxX_CourseId2.Text

        Else
            ' For an existing course only the id is required here, and the member list may be
            ' empty.
            If TextBoxX_CourseId.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG12)
                TextBoxX_CourseId.Focus()
                Exit Sub
            End If
            ' myPPT is the PDF name this presentation would produce, for example Lesson.pptx gives
            ' Lesson.pdf. It is used to spot an upload that replaces a document already in the
            ' course.
            Dim myPPT As String
            myPPT = System.IO.Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActivePresentation.FullName) & ".pdf"

            For i = 0 To ListBox_Doc.Items.Count - 1
                Dim lvItem As ListViewItem
                Dim index As Integer

                ' Each document row's Tag is the index into tbl_doc_file and tbl_doc_name.
                lvItem = ListBox_Doc.Items(i)
                index = CInt(lvItem.Tag)

                ' Only the first matching row is considered. Answering No aborts; a differing
                ' display name shows a notice, but the upload still continues.
                If tbl_doc_file(index) = myPPT Then
                    Dim ret2 As MsgBoxResult
                    ret2 = MsgBox(My.Resources.MSG_PDFDailog_MSG13, MsgBoxStyle.YesNo)
                    If ret2 = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    If tbl_doc_name(index) = TextBoxX_DocName.Text Then
                        Exit For
                    Else
                        MsgBox(My.Resources.MSG_PDFDailog_MSG14)
                        Exit For
                    End If
                End If
            Next
            ' Same name-to-id mapping as for a new course, with the same Count + 1 sizing.
            ReDim userids(ListBox_Member.Items.Count)

            For i = 0 To ListBox_Member.Items.Count - 1
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        userids(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next

            req_course = TextBoxX_CourseId.Text
        End If

        If TextBoxX_DocName.Text = "" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG15)
            TextBoxX_DocName.Focus()
            Exit Sub
        End If

        ' From here on the button is disabled and the progress ring spins. DoEvents lets the form
        ' repaint before the long export blocks the UI thread.
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True
        ButtonX1.Enabled = False
        Application.DoEvents()

        Try
            ' The course id is stored as a custom property of the presentation, named by the
            ' MSG_PDFDailog_DocID resource. Reading a property that does not exist throws, so the
            ' Catch adds it as a string property. An existing property is written only when its
            ' value differs.
            If CStr(CType(Globals.ThisAddIn.Application.ActivePresentation.CustomDocumentProperties, DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value) <> req_course Then
                CType(Globals.ThisAddIn.Application.ActivePresentation.CustomDocumentProperties, DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value = req_course
            End If
        Catch ex As Exception
            CType(Globals.ThisAddIn.Application.ActivePresentation.CustomDocumentProperties, DocumentProperties).Add(My.Resources.MSG_PDFDailog_DocID, False, MsoDocProperties.msoPropertyTypeString, req_course)
        End Try


        ' oTargetPath is joined to the course id with no separator, so it must already end with
        ' one. Every output path below is built the same way.
        If Not System.IO.File.Exists(ThisAddIn.oTargetPath & req_course) Then
            Directory.CreateDirectory(ThisAddIn.oTargetPath & req_course)
        End If

        ' The PDF takes the presentation's base name. When the name's character count differs from
        ' what GetByteCount returns for it, the name is replaced by a 16-digit timestamp running
        ' from year to hundredths of a second. This keeps the file name's character and byte
        ' counts equal.
        req_filename = System.IO.Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActivePresentation.FullName)
        If req_filename.Length <> GetByteCount(req_filename) Then
            req_filename = Now.ToString("yyyyMMddHHmmssff")
        End If
        ' The chosen name is published on ThisAddIn as saveFilename before the export starts.
        ThisAddIn.saveFilename = req_filename & ".pdf"
        ' pagelevel becomes the output-type argument of ExportAsFixedFormat. back_color only picks
        ' the page orientation in Slide mode.
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Slide) = True Then
            pagelevel = 1
            back_color = False
        End If
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_SlideHyper) = True Then
            pagelevel = 1
            back_color = False
        End If

        ' Handout indexes 0 to 5 map to output types 10, 2, 3, 8, 4 and 9. The bookmark pass later
        ' divides slide positions by 1, 2, 3, 4, 6 and 9 for the same indexes, so the two tables
        ' must stay in step.
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Handout) = True Then
            If ComboBoxEx_Page.SelectedIndex = 0 Then
                pagelevel = 10
                back_color = True
            End If
            If ComboBoxEx_Page.SelectedIndex = 1 Then
                pagelevel = 2
                back_color = True
            End If
            If ComboBoxEx_Page.SelectedIndex = 2 Then
                pagelevel = 3
                back_color = True
            End If
            If ComboBoxEx_Page.SelectedIndex = 3 Then
                pagelevel = 8
                back_color = True
            End If
            If ComboBoxEx_Page.SelectedIndex = 4 Then
                pagelevel = 4
                back_color = True
            End If
            If ComboBoxEx_Page.SelectedIndex = 5 Then
                pagelevel = 9
                back_color = True
            End If
        End If
        ' Notes pages use output type 5 and the outline uses 6. Neither reaches the Slide-mode
        ' drawing path.
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Note) = True Then
            pagelevel = 5
            back_color = True
        End If
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Outline) = True Then
            pagelevel = 6
            back_color = True
        End If
        ' hidden decides whether hidden slides are exported. frame requests a border around each
        ' slide in both export paths.
        hidden = MsoTriState.msoFalse
        If CheckBoxX_Hidden.Checked = True Then
            hidden = MsoTriState.msoTrue
        End If
        frame = MsoTriState.msoFalse
        If CheckBoxX_frame.Checked = True Then
            frame = MsoTriState.msoTrue
        End If

        ' optimize is passed as the intent argument of ExportAsFixedFormat. It is 2 by default and
        ' 1 when CheckBoxX_Print is checked, and it has no effect in Slide mode.
        Dim optimize As Integer = 2
        If (CheckBoxX_Print.Checked = True) Then
            optimize = 1
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Slide mode builds the PDF itself, drawing each slide as a WMF image on its own page.
        ' SlideHyper and every other mode use ExportAsFixedFormat instead.
        If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Slide) Then
            pdfDoc = New PDFDocument()
            pdfDoc.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"

            ' back_color is always False in Slide mode, so the Else branch runs and swaps the A4
            ' width and height to give a landscape page. Ratio is only a temporary for the swap
            ' here.
            If back_color = True Then
                pdfDoc.PageSize = PDFPageSize.A4
            Else
                pdfDoc.PageSize = PDFPageSize.A4
                Ratio = pdfDoc.PageWidth
                pdfDoc.PageWidth = pdfDoc.PageHeight
                pdfDoc.PageHeight = Ratio
            End If

            aWidth = CInt(pdfDoc.PageWidth)
            aHeight = CInt(pdfDoc.PageHeight)

            ' bmpWidth equals the page width, and bmpWidth * aHeight / aWidth reduces to the page
            ' height. Both offsets therefore compute to zero, and the image fills the page
            ' exactly. Each slide is exported at that same size.
            bmpWidth = CInt(pdfDoc.PageWidth)
            bmpHeight = CInt((bmpWidth * aHeight) / aWidth)
            bmpX = CInt((pdfDoc.PageWidth / 2) - (bmpWidth / 2))
            bmpY = CInt((pdfDoc.PageHeight / 2) - (bmpHeight / 2))

            ' The frame pen is 1 unit wide and uses a default PDFRgbColor.
            aBrush = New PDFBrush(New PDFRgbColor())
            aPen = New PDFPen(New PDFRgbColor(), 1)
            For Each islide In Globals.ThisAddIn.Application.ActivePresentation.Slides
                ' A slide is included unless it is hidden and hidden slides were not requested.
                If hidden = MsoTriState.msoTrue OrElse islide.SlideShowTransition.Hidden <> MsoTriState.msoTrue Then

                    ' All slides share one temporary slide.wmf in the course folder. It is
                    ' overwritten for each slide and drawn straight away, so the export and
                    ' DrawImage calls must stay paired in this order.
                    islide.Export(ThisAddIn.oTargetPath & req_course & "\slide.wmf", "wmf", aWidth, aHeight)

                    pdfDoc.AddPage()

                    ' The page just added is the last one in Pages, at index Count - 1.
                    aPage = pdfDoc.Pages.Item(pdfDoc.Pages.Count - 1)
                    If frame = MsoTriState.msoTrue Then
                        aPage.Canvas.DrawRectangle(aPen, bmpX, bmpY, bmpWidth, bmpHeight)
                    End If
                    aPage.Canvas.DrawImage(ThisAddIn.oTargetPath & req_course & "\slide.wmf", bmpX, bmpY, bmpWidth, bmpHeight)
                End If
            Next
            ' The temporary image is removed once all slides are drawn. File.Delete does nothing
            ' when no slide was exported and the file is absent.
            File.Delete(ThisAddIn.oTargetPath & req_course & "\slide.wmf")

            ' The second argument is the web-optimize flag from CheckBoxX_WebOptimize, the same
            ' flag used when the bookmarked copy is saved.
            pdfDoc.Save(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf", CheckBoxX_WebOptimize.Checked)
            pdfDoc = Nothing


        Else
            Try
                oPresentation = Globals.ThisAddIn.Application.ActivePresentation
                ' Arguments in order: target path, PDF format, intent, frame flag, vertical-first
                ' handout order, output type from pagelevel, hidden-slide flag, no print range,
                ' range type 1 and an empty slide-show name.
                oPresentation.ExportAsFixedFormat(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf", Microsoft.Office.Interop.PowerPoint.PpFixedFormatType.ppFixedFormatTypePDF, optimize, frame, Microsoft.Office.Interop.PowerPoint.PpPrintHandoutOrder.ppPrintHandoutVerticalFirst, pagelevel, hidden, Nothing, 1, "")
            Catch ex As Exception
                ' Any export failure shows a message, restores the cursor, progress ring and
                ' button, and leaves the dialog open.
                MsgBox(My.Resources.MSG_PDFDailog_MSG16)
                Me.Cursor = Cursors.Default
                CircularProgress1.Visible = False
                CircularProgress1.IsRunning = False
                ButtonX1.Enabled = True
                Exit Sub
            End Try
        End If
        ' If the PDF is missing after export, the handler restores the UI and returns without a
        ' message, and nothing is uploaded.
        If Not System.IO.File.Exists(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf") Then
            Me.Cursor = Cursors.Default
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
            ButtonX1.Enabled = True
            Exit Sub
        End If

        ' The bookmark pass reopens the exported PDF and collects a title and an outline level for
        ' every included slide. It then builds a nested outline and saves over the same file.
        If CheckBoxX_Bookmark.Checked = True Then
            pdf_tar = New PDFDocument(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf")

            pdf_tar.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"
            ' level1 counts included slides and indexes the 1-based arrays below. level2 holds the
            ' previous slide's final level and starts at 1. pageNumber is the slide's position
            ' among included slides, which equals its page in one-slide-per-page output.
            level1 = 0
            level2 = 1
            pageNumber = 0
            page_cnt = Globals.ThisAddIn.Application.ActivePresentation.Slides.Count
            ' The arrays hold Slides.Count + 1 entries, so indexes 1 through the included-slide
            ' count fit; index 0 stays empty.
            ReDim level_bk(page_cnt)
            ReDim subject_bk(page_cnt)
            ReDim number_bk(page_cnt)
            ReDim hide_flag(page_cnt)

            For Each islide In Globals.ThisAddIn.Application.ActivePresentation.Slides
                ' This uses the same inclusion rule as the export, so the positions counted here
                ' line up with the exported pages.
                If CheckBoxX_Hidden.Checked = True OrElse islide.SlideShowTransition.Hidden <> MsoTriState.msoTrue Then
                    pageNumber = pageNumber + 1
                    level1 = level1 + 1
                    temp_name = ""
                    temp_subject = ""
                    plevel = 0
                    ' The default level is 1 for the first included slide and 2 for the rest,
                    ' until a shape on the slide overrides it.
                    If level1 = 1 Then
                        level_bk(level1) = "1"
                    Else
                        level_bk(level1) = "2"
                    End If
                    userid = islide.Name
                    number_bk(level1) = pageNumber
                    q_check = False
                    If userid.IndexOf("telnoNor-Q-") >= 0 Then
                        q_check = True
                    End If

                    ' The fallback title is the TEXT_SLIDE resource formatted with the slide's own
                    ' number, which still counts hidden slides.
                    subject_bk(level1) = String.Format(My.Resources.TEXT_SLIDE, CStr(islide.SlideNumber))

                    ' Shapes supply the overrides: the title or centre-title placeholder text,
                    ' plus the shapes named telnoNor-Desc, telnoNor-Level and telnoNor-Hidden.
                    ' When several titles exist, the last one scanned wins.
                    For Each oShape In islide.Shapes
                        osName = oShape.Name
                        If ((oShape.Type = MsoShapeType.msoPlaceholder) AndAlso ((oShape.PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderTitle) Or (oShape.PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderCenterTitle))) Then
                            temp_subject = (oShape.TextFrame.TextRange.Text)
                        End If
                        If osName = "telnoNor-Desc" Then
                            temp_name = (oShape.TextFrame.TextRange.Text)
                        End If
                        If osName = "telnoNor-Level" Then
                            ' The level shape's text must parse as a whole number through CLng. A
                            ' value of 0 leaves the default level in place.
                            plevel = CInt(CLng(oShape.TextFrame.TextRange.Text))
                        End If
                        If osName = "telnoNor-Q-Name" Then
                            If Mid(oShape.TextFrame.TextRange.Text, 1, 11) = "telnoNor-Q-" Then
                                q_check = True
                            End If
                        End If
                        ' A telnoNor-Hidden shape whose text is exactly off suppresses this
                        ' slide's bookmark; the page itself stays in the PDF.
                        If osName = "telnoNor-Hidden" Then
                            If oShape.TextFrame.TextRange.Text = "off" Then
                                hide_flag(level1) = True
                            End If
                        End If
                    Next
                    ' Title precedence: telnoNor-Desc text first, then the title placeholder, then
                    ' the numbered fallback.
                    If temp_subject <> "" Then
                        subject_bk(level1) = temp_subject
                    End If
                    If temp_name <> "" Then
                        subject_bk(level1) = temp_name
                    End If
                    If plevel <> 0 Then
                        level_bk(level1) = plevel
                    End If
                    ' A stored level of 0 is treated as 1.
                    If CDbl(level_bk(level1)) = 0 Then
                        level_bk(level1) = "1"
                    End If
                    ' Each level is clamped to within one step of the previous slide's level.
                    ' Example: after a level 2 slide, a requested 5 becomes 3, and a requested 0
                    ' becomes 1 above and then stays 1.
                    If CDbl(level_bk(level1)) < level2 - 1 Then
                        level_bk(level1) = level2 - 1
                    ElseIf CDbl(level_bk(level1)) > level2 + 1 Then
                        level_bk(level1) = level2 + 1
                    End If
                    ' The clamped value becomes the reference for the next included slide.
                    level2 = CInt(level_bk(level1))
                End If

            Next

            ' bookmark1 to bookmark5 hold the latest bookmark created at each depth. A new entry
            ' attaches under the deepest shallower level that already exists, or at the top when
            ' none does.
            bookmark1 = Nothing
            bookmark2 = Nothing
            bookmark3 = Nothing
            bookmark4 = Nothing
            bookmark5 = Nothing

            ' In Outline mode a single bookmark is made, pointing at the first page and titled
            ' from the first included slide.
            If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Outline) = True Then
                bookmark1 = CreateBookmark(subject_bk(1), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(0))
                pdf_tar.Bookmarks.Add(bookmark1)
                bookmark1.Expanded = True

            Else
                For i = 1 To level1
                    level2 = CInt(level_bk(i))
                    startpage = CInt(number_bk(i))
                    ' Handouts put several slides on a page, so the page is the ceiling of the
                    ' slide position divided by slides per page. Ratio is 10 to the power 0, that
                    ' is 1, so it leaves the result unchanged. Example: index 2 puts three slides
                    ' on a page, so slide 7 gives Ceiling(7 / 3) = 3.
                    If ComboBoxEx_Mode.SelectedItem.Equals(ComboItem_Handout) = True Then
                        If ComboBoxEx_Page.SelectedIndex = 1 Then
                            Ratio = Math.Pow(10, 0.0#)
                            startpage = Math.Ceiling(startpage / 2 * Ratio) / Ratio
                        End If
                        If ComboBoxEx_Page.SelectedIndex = 2 Then
                            Ratio = Math.Pow(10, 0.0#)
                            startpage = Math.Ceiling(startpage / 3 * Ratio) / Ratio
                        End If
                        If ComboBoxEx_Page.SelectedIndex = 3 Then
                            Ratio = Math.Pow(10, 0.0#)
                            startpage = Math.Ceiling(startpage / 4 * Ratio) / Ratio
                        End If
                        If ComboBoxEx_Page.SelectedIndex = 4 Then
                            Ratio = Math.Pow(10, 0.0#)
                            startpage = Math.Ceiling(startpage / 6 * Ratio) / Ratio
                        End If
                        If ComboBoxEx_Page.SelectedIndex = 5 Then
                            Ratio = Math.Pow(10, 0.0#)
                            startpage = Math.Ceiling(startpage / 9 * Ratio) / Ratio
                        End If
                    End If
                    ' Suppressed slides are skipped only here, after their page is worked out;
                    ' their level still took part in the clamping above.
                    If hide_flag(i) = True Then
                        Continue For
                    End If
                    ' startpage is 1-based, hence the - 1 when indexing Pages. A level 1 bookmark
                    ' always goes at the top of the outline.
                    If level2 = 1 Then
                        bookmark1 = CreateBookmark(subject_bk(i), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(CInt(startpage) - 1))
                        pdf_tar.Bookmarks.Add(bookmark1)
                        bookmark1.Expanded = True
                    End If
                    ' A level 2 bookmark nests under the latest level 1, or goes at the top when
                    ' no level 1 exists yet.
                    If level2 = 2 Then
                        bookmark2 = CreateBookmark(subject_bk(i), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(CInt(startpage) - 1))
                        If bookmark1 Is Nothing Then
                            pdf_tar.Bookmarks.Add(bookmark2)
                        Else
                            bookmark1.Bookmarks.Add(bookmark2)
                        End If
                        bookmark2.Expanded = True
                    End If
                    ' A level 3 bookmark prefers the latest level 2, then the latest level 1, then
                    ' the top.
                    If level2 = 3 Then
                        bookmark3 = CreateBookmark(subject_bk(i), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(CInt(startpage) - 1))
                        If bookmark2 Is Nothing Then
                            If bookmark1 Is Nothing Then
                                pdf_tar.Bookmarks.Add(bookmark3)
                            Else
                                bookmark1.Bookmarks.Add(bookmark3)
                            End If
                        Else
                            bookmark2.Bookmarks.Add(bookmark3)
                        End If
                        bookmark3.Expanded = True
                    End If
                    ' A level 4 bookmark falls back through levels 3, 2 and 1 to the top in the
                    ' same way.
                    If level2 = 4 Then
                        bookmark4 = CreateBookmark(subject_bk(i), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(CInt(startpage) - 1))
                        If bookmark3 Is Nothing Then
                            If bookmark2 Is Nothing Then
                                If bookmark1 Is Nothing Then
                                    pdf_tar.Bookmarks.Add(bookmark4)
                                Else
                                    bookmark1.Bookmarks.Add(bookmark4)
                                End If
                            Else
                                bookmark2.Bookmarks.Add(bookmark4)
                            End If
                        Else
                            bookmark3.Bookmarks.Add(bookmark4)
                        End If
                        bookmark4.Expanded = True
                    End If

                    ' Level 5 is the deepest level handled; a level outside 1 to 5 creates no
                    ' bookmark.
                    If level2 = 5 Then
                        bookmark5 = CreateBookmark(subject_bk(i), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Regular, pdf_tar.Pages(CInt(startpage) - 1))
                        If bookmark4 Is Nothing Then
                            If bookmark3 Is Nothing Then
                                If bookmark2 Is Nothing Then
                                    If bookmark1 Is Nothing Then
                                        pdf_tar.Bookmarks.Add(bookmark5)
                                    Else
                                        bookmark1.Bookmarks.Add(bookmark5)
                                    End If
                                Else
                                    bookmark2.Bookmarks.Add(bookmark5)
                                End If
                            Else
                                bookmark3.Bookmarks.Add(bookmark5)
                            End If
                        Else
                            bookmark4.Bookmarks.Add(bookmark5)
                        End If
                        bookmark5.Expanded = True
                    End If
                Next
            End If

            ' Saves the bookmarked document over the exported file with the same web-optimize
            ' flag. The upload below reads this saved file.
            pdf_tar.Save(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf", CheckBoxX_WebOptimize.Checked)
            pdf_tar = Nothing

        End If
        ' Preview on the ribbon becomes available once a PDF exists.
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True
        req_coursedate = ""

        ' The course date is formatted as MM/dd/yyyy for the en locale and as yyyy/MM/dd
        ' otherwise. It is only sent for a new course.
        If (ThisAddIn.oLocale = "en") Then
            req_coursedate = DateTimeInput1.Value.ToString("MM/dd/yyyy")
        Else
            req_coursedate = DateTimeInput1.Value.ToString("yyyy/MM/dd")
        End If
        ' The endpoint is restupload.php under the server URL read earlier.
        req_url = server_Url & "/restupload.php"

        output_enc = System.Text.Encoding.GetEncoding("UTF-8")
        ' TickCount as a decimal string serves as the multipart boundary.
        boundary = System.Environment.TickCount.ToString()

        Try

            request = DirectCast(WebRequest.Create(req_url), HttpWebRequest)
            ' Accept-Language carries the add-in locale, or ja when none is set.
            If (ThisAddIn.oLocale <> "") Then
                request.Headers.Add("Accept-Language", ThisAddIn.oLocale)
            Else
                request.Headers.Add("Accept-Language", "ja")
            End If
            request.Method = "POST"
            request.ContentType = "multipart/form-data; boundary=" & boundary
            req_header = ""

            ' Every part ends with the next boundary line, so the following part starts directly
            ' with its Content-Disposition header. The last part written is the file header; a
            ' blank line follows it, then the raw PDF bytes. This branch sends func 2 with the
            ' new-course name, description, date, times and room.
            If CheckBoxX_newCourse.Checked = True Then
                req_header = "--" & boundary & "" & vbCrLf & _
                                                                                   "Content-Disposition: form-data; name=""loginid""" & vbCrLf & vbCrLf & _
                                                                                    server_user & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""password""" & vbCrLf & vbCrLf & _
                                                                                    server_pass & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""func""" & vbCrLf & vbCrLf & _
                                                                                    "2" & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventid""" & vbCrLf & vbCrLf & _
                                                                                    req_course & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventname""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_CourseName2.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventdesc""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_Description.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventdate""" & vbCrLf & vbCrLf & _
                                                                                    req_coursedate & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventstart""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_Start.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventend""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_End.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""roomid""" & vbCrLf & vbCrLf & _
                                                                                    req_roomid & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                ' Each non-empty member id becomes its own members[] part. Slots left as Nothing,
                ' from unmatched names or the extra array slot, are skipped.
                For j = 0 To userids.Length - 1
                    If userids(j) IsNot Nothing Then
                        If userids(j) <> "" Then
                            req_header = req_header & "Content-Disposition: form-data; name=""members[]""" & vbCrLf & vbCrLf & _
                                userids(j) & vbCrLf & _
                                "--" & boundary & vbCrLf
                        End If
                    End If
                Next
                ' For a new course, the docname[] and docfilename[] lists hold only this upload.
                req_header = req_header & "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_DocName.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                req_header = req_header & "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & _
                                                                                    req_filename & ".pdf" & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                ' The file part header ends with an empty line, and the PDF bytes follow it
                ' directly when the body is streamed.
                req_header = req_header & "Content-Disposition: form-data; name=""upfile""; filename=""" & req_filename & ".pdf""" & vbCrLf & _
                                                                                    "Content-Type: application/octet-stream" & vbCrLf & _
                                                                                    "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf

            Else

                ' This branch sends func 1, identifying the existing course by eventid, the
                ' TextBoxX_CourseName text and update_date.
                req_header = "--" & boundary & "" & vbCrLf & _
                                                                                   "Content-Disposition: form-data; name=""loginid""" & vbCrLf & vbCrLf & _
                                                                                    server_user & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""password""" & vbCrLf & vbCrLf & _
                                                                                    server_pass & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""func""" & vbCrLf & vbCrLf & _
                                                                                    "1" & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventid""" & vbCrLf & vbCrLf & _
                                                                                    req_course & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""eventname""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_CourseName.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf & _
                                                                                    "Content-Disposition: form-data; name=""updatedate""" & vbCrLf & vbCrLf & _
                                                                                    update_date & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                For j = 0 To userids.Length - 1
                    If userids(j) IsNot Nothing Then
                        If userids(j) <> "" Then
                            req_header = req_header & "Content-Disposition: form-data; name=""members[]""" & vbCrLf & vbCrLf & _
                                userids(j) & vbCrLf & _
                                "--" & boundary & vbCrLf
                        End If
                    End If
                Next
                ' Every existing document from tbl_doc_name and tbl_doc_file, indexes 0 to
                ' tbl_doc_max - 1, is resent as a paired docname[] and docfilename[] entry. The
                ' new document is appended last, so the server receives the full list with names
                ' and files in matching order.
                For j = 0 To tbl_doc_max - 1
                    req_header = req_header & "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & _
                                                                                    tbl_doc_name(j) & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                    req_header = req_header & "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & _
                                                                                        tbl_doc_file(j) & vbCrLf & _
                                                                                        "--" & boundary & vbCrLf
                Next
                req_header = req_header & "Content-Disposition: form-data; name=""docname[]""" & vbCrLf & vbCrLf & _
                                                                                    TextBoxX_DocName.Text & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                req_header = req_header & "Content-Disposition: form-data; name=""docfilename[]""" & vbCrLf & vbCrLf & _
                                                                                    req_filename & ".pdf" & vbCrLf & _
                                                                                    "--" & boundary & vbCrLf

                req_header = req_header & "Content-Disposition: form-data; name=""upfile""; filename=""" & req_filename & ".pdf""" & vbCrLf & _
                                                                                    "Content-Type: application/octet-stream" & vbCrLf & _
                                                                                    "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf


            End If

            ' Header and tail are encoded as UTF-8, so non-ASCII course names and descriptions go
            ' out as multibyte sequences.
            req_header_data = output_enc.GetBytes(req_header)

            ' The tail ends the file part with CRLF, then writes the closing boundary with its
            ' trailing dashes.
            req_header = vbCrLf & "--" & boundary & "--" & vbCrLf
            req_tail_data = output_enc.GetBytes(req_header)
            fstr = New FileStream(ThisAddIn.oTargetPath & req_course & "\" & req_filename & ".pdf", FileMode.Open, FileAccess.Read)
            ' ContentLength must equal the bytes actually written: header bytes, plus the PDF
            ' length, plus the tail. Example: a 1,000-byte header, a 50,000-byte file and a
            ' 20-byte tail give 51,020.
            request.ContentLength = req_header_data.Length + req_tail_data.Length + fstr.Length
            outstream = request.GetRequestStream()
            outstream.Write(req_header_data, 0, req_header_data.Length)
            ' New [Byte](4096) declares an upper bound, giving a 4097-byte buffer. A 10,000-byte
            ' file is read as 4097, 4097 and 1806 bytes, and the fourth Read returns 0 to end the
            ' loop.
            req_data = New [Byte](4096) {}
            red_size = 0
            total_size = 0
            While True
                red_size = fstr.Read(req_data, 0, req_data.Length)
                If red_size = 0 Then
                    Exit While
                End If
                outstream.Write(req_data, 0, red_size)
                total_size = total_size + red_size
                ' DoEvents keeps the dialog responsive between chunks.
                Application.DoEvents()
            End While
            fstr.Close()
            outstream.Write(req_tail_data, 0, req_tail_data.Length)
            outstream.Close()
            ' GetResponse completes the request, and the reply body is read as UTF-8 text.
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            instream = response.GetResponseStream()
            sr = New StreamReader(instream, output_enc)

            resp_str = sr.ReadToEnd()
            If resp_str IsNot Nothing Then
                ' E003 and E004 each show their own message and leave the dialog open with the UI
                ' restored. Any other reply is treated as success.
                If resp_str = "E003" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG17)
                    sr.Close()
                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    ButtonX1.Enabled = True

                    Exit Sub
                Else
                    If resp_str = "E004" Then
                        MsgBox(My.Resources.MSG_PDFDailog_MSG18)
                        sr.Close()
                        Me.Cursor = Cursors.Default
                        CircularProgress1.Visible = False
                        CircularProgress1.IsRunning = False
                        ButtonX1.Enabled = True
                        Exit Sub
                    End If
                End If
            End If
            sr.Close()
        Catch ex As Exception
            ' A network or file error shows the message with the exception text. The code after
            ' the Try still runs, so the dialog then closes with DialogResult.Yes.
            If fstr IsNot Nothing Then fstr.Close()
            MsgBox(My.Resources.MSG_PDFDailog_MSG19 & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
        CircularProgress1.Visible = False
        CircularProgress1.IsRunning = False
        ButtonX1.Enabled = True

        ' Closing with Yes signals completion to the caller.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
        ' When CheckBoxX_Preview is checked, the ribbon's preview click handler is called directly
        ' after the dialog closes.
        If CheckBoxX_Preview.Checked = True Then
            Globals.Ribbons.Ribbon1.Button_Preview_Click(Globals.Ribbons.Ribbon1.Button_Preview, Nothing)
        End If

    End Sub


End Class
