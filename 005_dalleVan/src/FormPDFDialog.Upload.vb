' Exports the active workbook to PDF, attaches sheet-name bookmarks with PDF4NET, and uploads the
' file with the dialog's course data to the server as one multipart/form-data POST. ButtonX1_Click
' reads the login settings from the registry and validates the form, either for a new course or
' for an existing one. It then maps the listed member names to user ids, exports the sheets under
' ThisAddIn.oTargetPath plus the course id, merges them, adds the bookmarks and streams the result
' to restupload.php. It relies on class fields filled elsewhere (tbl_user*, tbl_roomid, tbl_doc*,
' update_date). The order matters: d2.pdf must be fully written before the request stream is
' opened, and the per-sheet files are deleted only after the merge.
Imports System.IO
Imports DevComponents.DotNetBar.Rendering
Imports DevComponents.DotNetBar
Imports System.Drawing
Imports System.Text
Imports System.Net
Imports Microsoft.Win32
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

#Region "フォーム・オブジェクトのイベント処理" 

    ''' <summary>
    ''' The whole sequence runs on the UI thread. Every Exit Sub taken after the spinner is shown
    ''' first restores the cursor, the spinner and ButtonX1, and any new early exit must do the
    ''' same.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonX1.Click

        'telnoNor Directory ExcelサーバーのURL等を取得

        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If IsNothing(regkey) = False Then
            ' Only the presence of a target path is checked; the PDF files themselves are written
            ' under ThisAddIn.oTargetPath.
            target_path = regkey.GetValue("Target", "")
            ' The upload goes to the server the dialog loaded from (found by UPnP or set in the options).
            server_Url = ThisAddIn.oServer
            ' The login name falls back to "ies" when the value is missing. The stored password is
            ' decrypted only when non-empty, so a missing value is sent as an empty password
            ' field.
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            If server_pass <> "" Then
                server_pass = DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If
        If target_path = "" Then
            MsgBox(My.Resources.MSG_PDFDialog_MSG1)
            Exit Sub
        End If

        Dim room_id As String = ""
        Dim member_id() As String

        Dim course_id As String
        course_id = ""

        ' Checked means a new course (func=2 in the request), which needs an id, name, date, start
        ' and end times, a room and members. Unchecked means an existing course (func=1), which
        ' needs only TextBoxX_CourseId.
        If CheckBoxX_newCourse.Checked = True Then
            If TextBoxX_CourseId2.Text = "" Then                      'コースIDが未入力の場合
                MsgBox(My.Resources.MSG_PDFDialog_MSG2)
                TextBoxX_CourseId2.Focus()
                Exit Sub
            Else
                ' Char.IsLetterOrDigit accepts any Unicode letter or digit, so full-width
                ' characters pass this test as well as ASCII ones.
                If Array.TrueForAll(TextBoxX_CourseId2.Text.ToCharArray(), Function(c As Char) Char.IsLetterOrDigit(c)) = False Then  '英数字ではない場合
                    MsgBox(My.Resources.MSG_PDFDialog_MSG3)
                    TextBoxX_CourseId2.Focus()
                    Exit Sub
                End If
            End If
            If TextBoxX_CourseName2.Text = "" Then   '講義名／会議名が未入力の場合エラー
                MsgBox(My.Resources.MSG_PDFDailog_MSG4)
                TextBoxX_CourseName2.Focus()
                Exit Sub
            End If
            If DateTimeInput1.Text = "" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG5)
                DateTimeInput1.Focus()
                Exit Sub
            End If
            If TextBoxX_Start.Text = "" Then     '開始時刻が未入力の場合エラー
                MsgBox(My.Resources.MSG_PDFDailog_MSG6)
                TextBoxX_Start.Focus()
                Exit Sub
            ElseIf TextBoxX_Start.Text.Length = 4 Then    '開始時刻の文字数が4文字の場合
                If IsNumeric(TextBoxX_Start.Text.Substring(0, 2)) And IsNumeric(TextBoxX_Start.Text.Substring(2, 2)) Then
                    TextBoxX_Start.Text = TextBoxX_Start.Text.Substring(0, 2) + ":" + TextBoxX_Start.Text.Substring(2, 2)  'サービス側ではhh:mi で送る
                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG7)
                    TextBoxX_Start.Focus()
                    Exit Sub
                End If
            ElseIf TextBoxX_Start.Text.Length = 5 Then     '開始時刻の文字数が5文字の場合
                If IsNumeric(TextBoxX_Start.Text.Substring(0, 2)) And IsNumeric(TextBoxX_Start.Text.Substring(3, 2)) Then
                    '正常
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
            ' The end time follows the same 4/5-character rules as the start time, and it is not
            ' compared with the start time.
            If TextBoxX_End.Text = "" Then      '終了時刻が未入力の場合エラー
                MsgBox(My.Resources.MSG_PDFDailog_MSG8)
                TextBoxX_End.Focus()
                Exit Sub
            ElseIf TextBoxX_End.Text.Length = 4 Then
                If IsNumeric(TextBoxX_End.Text.Substring(0, 2)) And IsNumeric(TextBoxX_End.Text.Substring(2, 2)) Then
                    TextBoxX_End.Text = TextBoxX_End.Text.Substring(0, 2) + ":" + TextBoxX_End.Text.Substring(2, 2)  'サービス側ではhh:mi で送る
                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG9)
                    TextBoxX_End.Focus()
                    Exit Sub
                End If
            ElseIf TextBoxX_End.Text.Length = 5 Then
                If IsNumeric(TextBoxX_End.Text.Substring(0, 2)) And IsNumeric(TextBoxX_End.Text.Substring(3, 2)) Then
                    'OK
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

            If ListBox_Member.Items.Count = 0 Then    'メンバーリストに登録者がいない場合エラー
                MsgBox(My.Resources.MSG_PDFDailog_MSG11)
                Exit Sub
            End If

            Dim ci As DevComponents.DotNetBar.ComboBoxItem

            ' The Tag of the selected combo item is an index into tbl_roomid, so the combo must be
            ' filled with Tags that match that table.
            ci = ComboBoxEx_Room.Items(ComboBoxEx_Room.SelectedIndex)
            room_id = tbl_roomid(ci.Tag)

            Dim i, j As Integer

            ' ReDim with n gives indices 0..n, one slot more than the member count. For example, 3
            ' members give 4 slots with index 3 left Nothing. That slot, and any slot whose name
            ' is not found, is skipped when the members[] fields are built.
            ReDim member_id(ListBox_Member.Items.Count)     'サービスに渡す配列の再定式化

            For i = 0 To ListBox_Member.Items.Count - 1
                ' tbl_username and tbl_userid are read 1-based up to tbl_user_max. The first
                ' matching display name wins, so duplicate names map to the first id.
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        member_id(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next

            course_id = TextBoxX_CourseId2.Text
        Else
            If TextBoxX_CourseId.Text = "" Then                      'コースIDが未入力の場合
                MsgBox(My.Resources.MSG_PDFDailog_MSG12)
                TextBoxX_CourseId.Focus()
                Exit Sub
            End If
            Dim file2 As String
            ' The upload name is built from the workbook name before the multi-byte substitution
            ' done further down. For example, "Sales.xlsx" is compared as "Sales.pdf" against the
            ' documents already listed for the course.
            file2 = Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActiveWorkbook.FullName) + ".pdf"
            Dim i As Integer
            For i = 0 To ListBox_Doc.Items.Count - 1
                Dim objX As System.Windows.Forms.ListViewItem
                Dim li As Integer
                objX = ListBox_Doc.Items(i)
                ' Each ListView item's Tag holds its index into tbl_doc_file and tbl_doc_name.
                li = objX.Tag
                If tbl_doc_file(li) = file2 Then
                    Dim ret As MsgBoxResult
                    ' No abandons the upload. With Yes, a differing document name only triggers a
                    ' notice, and the upload continues.
                    ret = MsgBox(My.Resources.MSG_PDFDailog_MSG13, MsgBoxStyle.YesNo)
                    If ret = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        If tbl_doc_name(li) = TextBoxX_DocName.Text Then
                        Else
                            MsgBox(My.Resources.MSG_PDFDailog_MSG14)
                        End If
                    End If
                    ' Only the first document with the same file name is checked.
                    Exit For
                End If
            Next

            Dim j As Integer
            ' This branch validates neither the room nor the member count. An empty member list
            ' gives a one-slot array holding Nothing, so no members[] field is sent.
            ReDim member_id(ListBox_Member.Items.Count)    '無条件にメンバーリストからメンバーは複数送る

            For i = 0 To ListBox_Member.Items.Count - 1
                For j = 1 To tbl_user_max
                    If tbl_username(j) = ListBox_Member.Items(i) Then
                        member_id(i) = tbl_userid(j)
                        Exit For
                    End If
                Next
            Next

            course_id = TextBoxX_CourseId.Text
        End If

        ' The document name is checked for both branches before any slow work starts.
        If TextBoxX_DocName.Text = "" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG15)
            TextBoxX_DocName.Focus()
            Exit Sub
        End If

        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True
        ButtonX1.Enabled = False
        ' DoEvents lets the spinner and the disabled button paint before the long export blocks
        ' the UI thread.
        Application.DoEvents()

        'ブックのカスタムプロパティにコースIDを書き込む

        Try
            ' Item throws when the property does not exist yet. The Catch then adds it as a string
            ' property, so after this step the workbook always carries the course id.
            If CStr(CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_PDFDailog_DocID).Value) = course_id Then

            Else
                CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_PDFDailog_DocID).Value = course_id
            End If
        Catch ex As Exception
            CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add(My.Resources.MSG_PDFDailog_DocID, False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, course_id)
        End Try
        ' The folder path is oTargetPath and course_id joined with no separator, so oTargetPath
        ' must end with one. Every PDF path below is this folder + "\" + d2.
        If File.Exists(ThisAddIn.oTargetPath + course_id) = False Then
            Directory.CreateDirectory(ThisAddIn.oTargetPath + course_id)
        End If
        'アクティブブックファイルのファイル名
        Dim d2 As String
        Dim nowDate As Date
        d2 = Path.GetFileNameWithoutExtension(Globals.ThisAddIn.Application.ActiveWorkbook.FullName)
        ' When GetByteCount differs from the character count, the name is replaced by a 16-digit
        ' timestamp (year through hundredths of a second) so the file name has no multi-byte
        ' characters.
        If d2.Length <> GetByteCount(d2) Then    'コピー先フォルダのファイル名用に全角を含むアクティブWookbookファイル名がある場合に対応する
            nowDate = Now
            d2 = nowDate.ToString("yyyyMMddHHmmssff")
        End If

        ' The final file name is stored on ThisAddIn as shared state.
        ThisAddIn.saveFilename = d2 + ".pdf"

        'PDFファイルを作成する。

        Me.Cursor = Cursors.WaitCursor
        Dim pdflist As ArrayList
        pdflist = New ArrayList

        ' Mode 0 exports each sheet with content to its own file, d2_<sheet index>.pdf, and merges
        ' them later. Mode 1 exports only the active sheet, straight to d2.pdf.
        If ComboBoxEx_Mode.SelectedIndex = 0 Then                                 'すべてのシートを保存するを選択した場合

            ' Screen updating stays off for the loop. Both the failure exit inside it and the
            ' normal end turn it back on.
            Globals.ThisAddIn.Application.ScreenUpdating = False

            Dim ws As Excel.Worksheet
            For Each ws In Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets
                Dim row_have_value As Boolean
                row_have_value = False
                Dim i As Integer
                ' A sheet counts as having content when any of its first 100 rows shows text in
                ' columns 1 through the column of the sheet's last used cell. For example, with
                ' the last cell at E20, columns 1 to 5 are scanned; a sheet whose only text starts
                ' in row 101 is skipped.
                For i = 1 To 100
                    Dim firstCell As Excel.Range
                    Dim j As Integer
                    Try
                        firstCell = ws.Cells(i, 1)
                        ' An error while probing a row is swallowed, and that row counts as empty.
                        j = firstCell.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Column
                        If j > 0 Then
                            Dim k As Integer
                            For k = 1 To j
                                Dim t As Excel.Range
                                t = ws.Cells(i, k)
                                If t IsNot Nothing Then
                                    ' Text is the displayed text, so a formula result counts and a
                                    ' cell that displays nothing does not.
                                    If t.Text <> "" Then
                                        row_have_value = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                    If row_have_value = True Then
                        Exit For
                    End If
                Next
                ' A sheet without content produces no file; the merge loop later skips it through
                ' its File.Exists test.
                If row_have_value Then
                    Try
                        ' Each sheet gets its own temporary file named d2_index.pdf. Export errors
                        ' are reported, and the File.Exists check below decides whether to go on.
                        ws.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, ThisAddIn.oTargetPath + course_id + "\" + d2 + "_" + CStr(ws.Index) + ".pdf", Excel.XlFixedFormatQuality.xlQualityStandard, False, False)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    ' When the export left no file, the files already exported are deleted and the
                    ' upload is abandoned. The message from the Catch above is the only notice.
                    If File.Exists(ThisAddIn.oTargetPath + course_id + "\" + d2 + "_" + CStr(ws.Index) + ".pdf") = False Then
                        Globals.ThisAddIn.Application.ScreenUpdating = True
                        For Each tmpPdf As String In pdflist   'Tempファイルを削除する
                            If IO.File.Exists(tmpPdf) = True Then
                                IO.File.Delete(tmpPdf)
                            End If
                        Next
                        Me.Cursor = Cursors.Default
                        CircularProgress1.Visible = False
                        CircularProgress1.IsRunning = False
                        ButtonX1.Enabled = True
                        Exit Sub
                    Else
                        ' pdflist gathers the per-sheet files so they can be deleted after the
                        ' merge.
                        pdflist.Add(ThisAddIn.oTargetPath + course_id + "\" + d2 + "_" + CStr(ws.Index) + ".pdf")
                    End If
                End If
            Next
            Globals.ThisAddIn.Application.ScreenUpdating = True

        End If
        If ComboBoxEx_Mode.SelectedIndex = 1 Then
            ' Here IgnorePrintAreas is True and OpenAfterPublish is True, whereas mode 0 keeps
            ' print areas and does not open the files.
            Globals.ThisAddIn.Application.ActiveSheet.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, ThisAddIn.oTargetPath + course_id + "\" + d2 + ".pdf", Excel.XlFixedFormatQuality.xlQualityStandard, False, True)
            If File.Exists(ThisAddIn.oTargetPath + course_id + "\" + d2 + ".pdf") = False Then
                ButtonX1.Enabled = True
                Me.Cursor = Cursors.Default
                CircularProgress1.Visible = False
                CircularProgress1.IsRunning = False
                Exit Sub
            End If
        End If

        'アクティブブックの元のシート名が記録されているカスタムプロパティから名前を取ってくる

        Dim m1 As String
        m1 = ""
        Try
            ' The property holds comma-separated sheet names that must get no bookmark. When it is
            ' missing, m1 stays "" and Split yields a single empty element, which matches no sheet
            ' name.
            m1 = CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_USERLIST_MSG2).Value
        Catch ex As Exception

        End Try
        Dim ma() As String
        ma = m1.Split(",")

        'ブックマーク取得のためのシート名取得終了

        Dim book2 As O2S.Components.PDF4NET.PDFDocument
        book2 = Nothing

        ' Mode 0 starts an empty document and appends pages. The other mode opens d2.pdf itself
        ' and later saves over the same path.
        If ComboBoxEx_Mode.SelectedIndex = 0 Then
            book2 = New O2S.Components.PDF4NET.PDFDocument
        Else
            book2 = New O2S.Components.PDF4NET.PDFDocument(ThisAddIn.oTargetPath + course_id + "\" + d2 + ".pdf")
        End If
        book2.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"

        ' These are parallel arrays indexed from 1 to objcount. arg3 is the sheet's first page
        ' (1-based) in the output, arg5 the bookmark title, arg6 the outline level, and arg7 marks
        ' excluded sheets. Index 1000 is the highest slot.
        Dim arg3(1000), arg5(1000), arg6(1000) As String
        Dim arg7(1000) As Boolean

        Dim objplus As Integer
        Dim objcount As Integer

        Dim ximestart As Integer

        Dim sheetcount As Integer
        sheetcount = 0

        objcount = 0
        ximestart = 1
        objplus = 0

        ' Sheets are walked in workbook order, the same order in which their pages are appended,
        ' so the page numbers line up.
        For Each obj1 As Excel.Worksheet In Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets         'オリジナルのWorkbookのシートに対して

            If ComboBoxEx_Mode.SelectedIndex = 0 Then
                If File.Exists(ThisAddIn.oTargetPath + course_id + "\" + d2 + "_" + CStr(obj1.Index) + ".pdf") = True Then
                    Dim pdf3 As O2S.Components.PDF4NET.PDFFile.PDFFile
                    pdf3 = O2S.Components.PDF4NET.PDFFile.PDFFile.FromFile(ThisAddIn.oTargetPath + course_id + "\" + d2 + "_" + CStr(obj1.Index) + ".pdf")
                    For lp2 = 0 To pdf3.PagesCount - 1
                        Dim page2 As O2S.Components.PDF4NET.PDFFile.PDFImportedPage
                        page2 = pdf3.ExtractPage(lp2)
                        book2.Pages.Add(page2)
                    Next
                    ' The page count minus one, added after the +1 below, moves objplus to the
                    ' last page of this sheet. For example, sheet A with 3 pages gets arg3=1 and
                    ' leaves objplus at 3; sheet B then gets arg3=4.
                    sheetcount = pdf3.PagesCount - 1
                    pdf3.Close()
                Else
                    sheetcount = 0
                    ' A sheet without an exported file neither advances the page counter nor gets
                    ' a bookmark.
                    Continue For
                End If
            Else
                sheetcount = 0
            End If

            ' In mode 1 only the active sheet is recorded, and its bookmark points at page 1
            ' because sheetcount stays 0.
            If ComboBoxEx_Mode.SelectedIndex = 1 Then
                If obj1.Name <> Globals.ThisAddIn.Application.ActiveSheet.Name Then   '各シートに対してループを行う
                    Continue For
                End If
            End If

            objplus = objplus + 1
            objcount = objcount + 1

            ' m5 stays 0, so arg6 remains 1. After the clamp, every entry is level 1 and all
            ' bookmarks become top-level.
            Dim m5 As Integer
            m5 = 0
            arg6(objcount) = 1
            Dim titleName As String

            titleName = obj1.Name
            arg3(objcount) = objplus

            Dim k As Integer
            For k = 0 To ma.Length - 1
                If titleName = ma(k) Then
                    arg7(objcount) = True
                    Exit For
                End If
            Next

            arg5(objcount) = obj1.Name

            If m5 <> 0 Then
                arg6(objcount) = m5
            End If
            If arg6(objcount) = 0 Then
                arg6(objcount) = 1
            End If
            ' The clamp keeps a level within one of the previous level. For example, a previous
            ' level of 1 with a requested 3 gives 2, and a previous 4 with a requested 1 gives 3.
            If arg6(objcount) < ximestart - 1 Then
                arg6(objcount) = ximestart - 1
            ElseIf arg6(objcount) > ximestart + 1 Then
                arg6(objcount) = ximestart + 1
            End If
            ximestart = arg6(objcount)
            objplus = objplus + sheetcount

        Next

        Dim ibook1 As O2S.Components.PDF4NET.PDFBookmark
        Dim ibook2 As O2S.Components.PDF4NET.PDFBookmark
        Dim ibook3 As O2S.Components.PDF4NET.PDFBookmark
        Dim ibook4 As O2S.Components.PDF4NET.PDFBookmark
        Dim ibook5 As O2S.Components.PDF4NET.PDFBookmark
        ibook1 = Nothing
        ibook2 = Nothing
        ibook3 = Nothing
        ibook4 = Nothing
        ibook5 = Nothing

        ' A level-1 bookmark goes to the document root, and a level-n bookmark becomes a child of
        ' the latest level n-1 bookmark. Level 2 falls back to the root when no level-1 bookmark
        ' exists. The clamp starting from 1 ensures a parent exists for levels 3 to 5.
        For lp = 1 To objcount

            ximestart = CInt(arg6(lp))
            Dim pageno As Integer
            pageno = CInt(arg3(lp))

            ' Excluded sheets get no bookmark, but their pages are still counted in the page
            ' numbers of later sheets.
            If arg7(lp) = True Then
                Continue For
            End If

            If ximestart = 1 Then

                ' pageno is 1-based and Pages is indexed from 0, hence the -1.
                ibook1 = CreateBookmark(arg5(lp), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Normal, book2.Pages(pageno - 1))
                book2.Bookmarks.Add(ibook1)
                ibook1.Expanded = True

            End If
            If ximestart = 2 Then
                ibook2 = CreateBookmark(arg5(lp), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Normal, book2.Pages(pageno - 1))
                If IsNothing(ibook1) = True Then
                    book2.Bookmarks.Add(ibook2)
                Else
                    ibook1.Bookmarks.Add(ibook2)
                End If
                ibook2.Expanded = True
            End If

            If ximestart = 3 Then
                ibook3 = CreateBookmark(arg5(lp), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Normal, book2.Pages(pageno - 1))
                ibook2.Bookmarks.Add(ibook3)
                ibook3.Expanded = True
            End If

            If ximestart = 4 Then
                ibook4 = CreateBookmark(arg5(lp), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Normal, book2.Pages(pageno - 1))
                ibook3.Bookmarks.Add(ibook4)
                ibook4.Expanded = True
            End If

            If ximestart = 5 Then
                ibook5 = CreateBookmark(arg5(lp), New PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Normal, book2.Pages(pageno - 1))
                ibook4.Bookmarks.Add(ibook5)
                ibook5.Expanded = True
            End If

        Next
        ' d2.pdf now holds the merged or bookmarked document, and it is the file streamed to the
        ' server below.
        book2.Save(ThisAddIn.oTargetPath + course_id + "\" + d2 + ".pdf", CheckBoxX_WebOptimize.Checked)
        book2 = Nothing

        Dim lp3 As Integer
        ' Only the per-sheet files are removed; d2.pdf stays in the course folder.
        For lp3 = 0 To pdflist.Count - 1   'Tempファイルを削除する
            If IO.File.Exists(pdflist(lp3)) = True Then
                IO.File.Delete(pdflist(lp3))
            End If
        Next

        ' objplus stays 0 when no sheet reached the bookmark step, meaning no sheet produced
        ' content.
        If objplus = 0 Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG101)
            ButtonX1.Enabled = True
            Me.Cursor = Cursors.Default
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
            Exit Sub
        End If

        ' Once a PDF exists, the ribbon's preview button is enabled.
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True

        Dim str_date As String
        str_date = ""
        ' The "en" locale sends month/day/year and any other locale sends year/month/day. In a
        ' .NET custom format, "/" becomes the current culture's date separator.
        If ThisAddIn.oLocale = "en" Then
            nowDate = DateTimeInput1.Value
            str_date = nowDate.ToString("MM/dd/yyyy")
        Else
            nowDate = DateTimeInput1.Value
            str_date = nowDate.ToString("yyyy/MM/dd")
        End If

        Dim target_url As String
        target_url = server_Url + "/restupload.php"

        Dim enc As Encoding
        enc = System.Text.Encoding.GetEncoding("UTF-8")

        Dim boundary As String
        ' The boundary is the millisecond tick count as text. The same string separates every part
        ' and closes the body.
        boundary = System.Environment.TickCount.ToString()

        Dim fs As FileStream = Nothing
        Try

            Dim req As System.Net.HttpWebRequest
            req = CType(System.Net.WebRequest.Create(target_url), System.Net.HttpWebRequest)

            ' Accept-Language sends the configured locale, or "ja" when it is empty.
            If ThisAddIn.oLocale <> "" Then
                req.Headers.Add("Accept-Language", ThisAddIn.oLocale)
            Else
                req.Headers.Add("Accept-Language", "ja")
            End If
            req.Method = "POST"
            req.ContentType = "multipart/form-data; boundary=" + boundary

            Dim postData As String
            postData = ""
            ' Every part is written as its header lines, a blank line and its value, followed by a
            ' "--boundary" line, which is why each loop below appends a delimiter after each
            ' field.
            If CheckBoxX_newCourse.Checked = True Then
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""loginid""" + vbCrLf + vbCrLf + server_user + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""password""" + vbCrLf + vbCrLf + server_pass + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""func""" + vbCrLf + vbCrLf + "2" + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventid""" + vbCrLf + vbCrLf + course_id + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventname""" + vbCrLf + vbCrLf + TextBoxX_CourseName2.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventdesc""" + vbCrLf + vbCrLf + TextBoxX_Description.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventdate""" + vbCrLf + vbCrLf + str_date + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventstart""" + vbCrLf + vbCrLf + TextBoxX_Start.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventend""" + vbCrLf + vbCrLf + TextBoxX_End.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""roomid""" + vbCrLf + vbCrLf + room_id + vbCrLf
                postData += "--" + boundary + vbCrLf
                Dim p As Integer
                ' Nothing and empty ids are skipped. These are the spare last slot and names not
                ' found in tbl_username.
                For p = 0 To member_id.Length - 1
                    If member_id(p) Is Nothing Then
                    ElseIf member_id(p) = "" Then
                    Else
                        postData += "Content-Disposition: form-data; name=""members[]""" + vbCrLf + vbCrLf + member_id(p) + vbCrLf
                        postData += "--" + boundary + vbCrLf
                    End If
                Next
                postData += "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf + TextBoxX_DocName.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""docfilename[]""" + vbCrLf + vbCrLf + d2 + ".pdf" + vbCrLf
                postData += "--" + boundary + vbCrLf
                ' The file part's headers come last in the text. The raw file bytes follow them,
                ' and then the closing delimiter.
                postData += "Content-Disposition: form-data; name=""upfile""; filename=""" + d2 + ".pdf""" + vbCrLf
                postData += "Content-Type: application/octet-stream" + vbCrLf
                postData += "Content-Transfer-Encoding: binary" + vbCrLf + vbCrLf
            Else
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""loginid""" + vbCrLf + vbCrLf + server_user + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""password""" + vbCrLf + vbCrLf + server_pass + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""func""" + vbCrLf + vbCrLf + "1" + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventid""" + vbCrLf + vbCrLf + course_id + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""eventname""" + vbCrLf + vbCrLf + TextBoxX_CourseName.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                ' update_date is a class field set outside this method.
                postData += "Content-Disposition: form-data; name=""updatedate""" + vbCrLf + vbCrLf + update_date + vbCrLf
                postData += "--" + boundary + vbCrLf

                Dim p5 As Integer
                For p5 = 0 To member_id.Length - 1
                    If member_id(p5) Is Nothing Then
                    ElseIf member_id(p5) = "" Then
                    Else
                        postData += "Content-Disposition: form-data; name=""members[]""" + vbCrLf + vbCrLf + member_id(p5) + vbCrLf
                        postData += "--" + boundary + vbCrLf
                    End If
                Next

                Dim q As Integer
                ' Every stored document from index 0 through tbl_doc_max - 1 is sent again as
                ' docname[]/docfilename[] pairs, ahead of the new document.
                For q = 0 To tbl_doc_max - 1
                    postData += "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf + tbl_doc_name(q) + vbCrLf
                    postData += "--" + boundary + vbCrLf
                    postData += "Content-Disposition: form-data; name=""docfilename[]""" + vbCrLf + vbCrLf + tbl_doc_file(q) + vbCrLf
                    postData += "--" + boundary + vbCrLf
                Next
                postData += "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf + TextBoxX_DocName.Text + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""docfilename[]""" + vbCrLf + vbCrLf + d2 + ".pdf" + vbCrLf
                postData += "--" + boundary + vbCrLf
                postData += "Content-Disposition: form-data; name=""upfile""; filename=""" + d2 + ".pdf""" + vbCrLf
                postData += "Content-Type: application/octet-stream" + vbCrLf
                postData += "Content-Transfer-Encoding: binary" + vbCrLf + vbCrLf
            End If

            Dim postDataBytes As Byte()
            postDataBytes = enc.GetBytes(postData)  ' 送信するデータを作成

            ' The closing delimiter starts with CRLF, which ends the file bytes before
            ' "--boundary--".
            postData = vbCrLf + "--" + boundary + "--" + vbCrLf
            Dim postData2() As Byte
            postData2 = enc.GetBytes(postData)

            fs = New FileStream(ThisAddIn.oTargetPath + course_id + "\" + d2 + ".pdf", FileMode.Open, FileAccess.Read)

            ' ContentLength must equal the exact byte total and is set before GetRequestStream.
            ' Byte counts come from the UTF-8 encoding, so non-ASCII names or members are counted
            ' correctly.
            req.ContentLength = postDataBytes.Length + postData2.Length + fs.Length

            Dim reqStream As Stream
            reqStream = req.GetRequestStream()

            reqStream.Write(postDataBytes, 0, postDataBytes.Length)  'パラメータを送信

            Dim buffer(4096) As Byte
            Dim b As Integer

            Dim total As Integer
            total = 0

            While True
                ' The file is copied in 4097-byte chunks until Read returns 0.
                b = fs.Read(buffer, 0, buffer.Length)
                If b = 0 Then
                    Exit While
                End If
                reqStream.Write(buffer, 0, b)
                total = total + b
                ' DoEvents keeps the window painting during the copy; ButtonX1 stays disabled, so
                ' the handler cannot be re-entered.
                Application.DoEvents()
            End While

            fs.Close()

            reqStream.Write(postData2, 0, postData2.Length)    'パラメータを送信


            reqStream.Close()

            '結果を受信
            Dim res As HttpWebResponse
            ' The whole response is read as UTF-8. Only an exact "E003" or "E004" is treated as a
            ' server error; any other body counts as success.
            res = CType(req.GetResponse(), HttpWebResponse)
            Dim resStream As Stream
            resStream = res.GetResponseStream()
            Dim sr As StreamReader
            sr = New StreamReader(resStream, enc)

            Dim result As String
            result = sr.ReadToEnd()

            If result IsNot Nothing Then
                If result = "E003" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG17)
                    sr.Close()
                    ButtonX1.Enabled = True

                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    Exit Sub
                End If
                If result = "E004" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG18)
                    sr.Close()
                    ButtonX1.Enabled = True
                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    Exit Sub
                End If
            End If

            sr.Close()
        Catch ex As Exception
            ' After the error message, execution continues below, so the dialog still resets its
            ' controls and closes with DialogResult.Yes.
            If fs IsNot Nothing Then fs.Close()
            MsgBox(My.Resources.MSG_PDFDailog_MSG19 + ex.Message)
        End Try

        Me.Cursor = Cursors.Default
        ButtonX1.Enabled = True
        CircularProgress1.Visible = False
        CircularProgress1.IsRunning = False

        If CheckBoxX_Preview.Checked = True Then
            ' The preview is started by calling the ribbon's click handler directly, with Nothing
            ' as the event arguments.
            Globals.Ribbons.Ribbon1.Button_Preview_Click(Globals.Ribbons.Ribbon1.Button_Preview, Nothing)
        End If
        ' Setting DialogResult before Close tells the caller which way the dialog ended.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

#End Region

End Class
