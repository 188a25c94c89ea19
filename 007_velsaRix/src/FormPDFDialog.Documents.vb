' Handles the document list of the PDF dialog: choosing a local file, adding it to the list, and
' removing documents held on the server. The list rows and four parallel arrays (tbl_doc_file,
' tbl_doc_filename, tbl_doc_flag, tbl_doc_name) are kept in step. Each row's Tag holds its index
' into those arrays, and tbl_doc_max is the next free slot. Adding converts .xdw and .xbd input to
' PDF through the Xdwapi toolkit when docuWorks_install is set, then appends rows with an empty
' flag. Deleting posts the selected file names to removeDoc.php and reloads every row from
' restdoc.php, and selection enables the delete button only for rows whose flag is "1".
Imports System.IO
Imports System.Net
Imports O2S.Components.PDF4NET

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Deletes the selected documents on the server, then rebuilds the list and the arrays from the
    ''' server's current listing. The selected rows' file names are joined with commas, so rows
    ''' holding a.pdf and b.pdf send "a.pdf,b.pdf".
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Del.Click
        Dim returnValue As String = ""
        Dim returnValue2 As String = ""

        If ListBox_Doc.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG25)
            Exit Sub
        End If

        Dim rval As MsgBoxResult = MsgBox(My.Resources.MSG_PDFDailog_MSG26, MsgBoxStyle.YesNo)
        If MsgBoxResult.No = rval Then
            Exit Sub
        End If

        returnValue = ""
        For ix As Integer = 0 To ListBox_Doc.SelectedItems.Count - 1
            Dim lvi As ListViewItem = ListBox_Doc.SelectedItems.Item(ix)
            ' Tag is the row's index into the tbl_doc_* arrays, set when the row was added, so it
            ' stays valid even if rows are reordered in the view.
            Dim k As Integer = lvi.Tag
            If ix > 0 Then
                returnValue = returnValue & ","
            End If
            returnValue = returnValue & tbl_doc_file(k)
        Next

        '資料を削除
        Dim url_delt As String
        url_delt = server_Url + "/removeDoc.php"

        Dim data_delt As New System.Collections.Specialized.NameValueCollection()
        Try
            data_delt.Add("loginid", server_user)
            data_delt.Add("password", server_pass)
            data_delt.Add("eventid", TextBoxX_CourseId.Text)
            data_delt.Add("files", returnValue)

            ' Common.httpstatus is read after the call, and a 403 only shows a message. A
            ' WebException is caught with no action, so in both cases the reload below still runs.
            Dim webdata_delt As String = Common.HTTPSend_PostData(url_delt, data_delt)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

        Catch ex As System.Net.WebException
        End Try

        ' The list is rebuilt from the server, so rows not yet sent are dropped with it.
        ListBox_Doc.Items.Clear()
        ' Resetting the counter makes the reloaded rows take indexes from 0 again, overwriting the
        ' old array entries in place.
        tbl_doc_max = 0
        '資料追加
        Dim url_delt2 As String
        url_delt2 = server_Url + "/restdoc.php"

        Dim data_delt2 As New System.Collections.Specialized.NameValueCollection()
        Try
            data_delt2.Add("loginid", server_user)
            data_delt2.Add("password", server_pass)
            data_delt2.Add("eventid", TextBoxX_CourseId.Text)

            returnValue2 = Common.HTTPSend_PostData(url_delt2, data_delt2)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            If returnValue2 IsNot Nothing Then
                ' The response is split into lines on LF, and each line into comma fields: file,
                ' name, a third field shown in the row text, and the flag.
                Dim tbl_val_doc As String() = returnValue2.Split(vbLf)
                Dim tbl_val_doc_max As Integer = tbl_val_doc.Count - 1
                For ii As Integer = 0 To tbl_val_doc_max
                    Dim lvdata As String() = tbl_val_doc(ii).Split(",")
                    ' Lines with fewer than four fields, such as a trailing empty line, are
                    ' skipped. For example, "x.pdf,Intro,2,1" becomes the row text "x.pdf[Intro]
                    ' 2" with flag "1".
                    If lvdata.Count > 3 Then
                        Dim lvi As New ListViewItem

                        lvi.Text = lvdata(0) + "[" + lvdata(1) + "] " + lvdata(2)
                        lvi.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(lvi)
                        tbl_doc_file(tbl_doc_max) = lvdata(0)
                        ' Server rows get an empty local path, unlike rows added from disk, which
                        ' hold the full path.
                        tbl_doc_filename(tbl_doc_max) = ""
                        tbl_doc_flag(tbl_doc_max) = lvdata(3)
                        tbl_doc_name(tbl_doc_max) = lvdata(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If
                Next
            End If

        Catch ex As System.Net.WebException
        End Try

    End Sub

    ''' <summary>
    ''' The delete button follows only the first selected row's flag: "1" enables it and any other
    ''' value disables it. With nothing selected, the button keeps its last state.
    ''' </summary>
    Private Sub ListBox_Doc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox_Doc.SelectedIndexChanged
        If ListBox_Doc.SelectedItems Is Nothing Then
            Exit Sub
        End If

        If ListBox_Doc.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim lvi As ListViewItem = ListBox_Doc.SelectedItems.Item(0)
        Dim k As Integer = lvi.Tag
        If tbl_doc_flag(k) = "1" Then
            ButtonX_Del.Enabled = True
        Else
            ButtonX_Del.Enabled = False
        End If
    End Sub

    Private Sub Label_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_Help.Click
        System.Windows.Forms.Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1002")
    End Sub

    ''' <summary>
    ''' The filter resource depends on docuWorks_install. The current text seeds the dialog, and
    ''' cancelling leaves that text unchanged.
    ''' </summary>
    Private Sub TextBoxX_FileName_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX_FileName.ButtonCustomClick
        OpenFileDialog1.Title = My.Resources.MSG_PDFDailog_MSG201
        If docuWorks_install Then
            OpenFileDialog1.Filter = My.Resources.MSG_PDFDailog_MSG202
        Else
            OpenFileDialog1.Filter = My.Resources.MSG_PDFDailog_MSG203
        End If

        OpenFileDialog1.FileName = TextBoxX_FileName.Text
        Dim rval As DialogResult = OpenFileDialog1.ShowDialog(Me)
        If rval = Windows.Forms.DialogResult.OK Then
            TextBoxX_FileName.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Validates the chosen file, converts toolkit documents to PDF when possible, checks for a
    ''' duplicate file name among the listed rows, and appends a local row. A binder adds one row
    ''' per contained document and returns early. A single document adds one row under its .pdf
    ''' name.
    ''' </summary>
    Private Sub ButtonX_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Add.Click
        Dim docname As String
        Dim extension As String

        If TextBoxX_FileName.Text = "" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG204)
            TextBoxX_FileName.Focus()
            Exit Sub
        End If

        If System.IO.File.Exists(TextBoxX_FileName.Text) = False Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG205)
            TextBoxX_FileName.Focus()
            Exit Sub
        End If

        ' Only .pdf, .xdw and .xbd pass, and the comparison ignores case because of ToLower.
        If System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower <> ".pdf" And System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower <> ".xdw" And System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower <> ".xbd" Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG206)
            TextBoxX_FileName.Focus()
            Exit Sub
        End If

        ' Without the toolkit only PDF can be added, since nothing is available to convert the
        ' other two types.
        If docuWorks_install = False Then
            If System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower <> ".pdf" Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG207)
                TextBoxX_FileName.Focus()
                Exit Sub
            End If
        End If

        docname = TextBoxX_FileName.Text
        ''PDFファイル作成
        Dim returnValue As Integer
        returnValue = 0
        If docuWorks_install = True Then
            If System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower = ".xdw" Or System.IO.Path.GetExtension(TextBoxX_FileName.Text).ToLower = ".xbd" Then

                ' Output goes to the directory of target_path, using the source's base name. For
                ' example, C:\in\plan.xdw with target_path C:\out\x gives C:\out\plan.pdf.
                Dim target_file As String = System.IO.Path.GetDirectoryName(target_path) + "\" + System.IO.Path.GetFileNameWithoutExtension(TextBoxX_FileName.Text) + ".pdf"
                Dim handle As FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_HANDLE = New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_HANDLE()
                Dim openMode As FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_OPEN_MODE_EX = New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_OPEN_MODE_EX()
                openMode.Option = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_OPEN_OPTION.XDWOPT_None
                openMode.AuthMode = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_AUTH_MODE.XDW_AUTH_OPEN_READ

                returnValue = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_OpenDocumentHandle(TextBoxX_FileName.Text, handle, openMode)
                ' Negative results are toolkit errors, which getDocWorkError turns into message
                ' text.
                If returnValue < 0 Then
                    MsgBox(getDocWorkError(returnValue))
                    Exit Sub
                End If

                Dim docInfo As FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_INFO = New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_INFO()
                FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_GetDocumentInformation(handle, docInfo)

                If docInfo.DocType = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCTYPE.XDW_DOCTYPE_BINDER Then
                    ' GetTempFileName creates a file, and ".xdw" is appended to form the path each
                    ' binder member is extracted to. This path is reused for every member and
                    ' deleted after each conversion.
                    Dim tmpFile As String = System.IO.Path.GetTempFileName() + ".xdw"
                    ' Binder members are numbered from 1 up to the document count inclusive.
                    For Docix As Integer = 1 To docInfo.Documents
                        returnValue = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_GetDocumentFromBinder(handle, Docix, tmpFile)
                        If returnValue < 0 Then
                            MsgBox(getDocWorkError(returnValue))
                            FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_CloseDocumentHandle(handle)
                            Exit Sub
                        End If
                        ' Each member gets a numbered output name, such as plan-1.pdf and
                        ' plan-2.pdf, so members do not overwrite one another.
                        target_file = System.IO.Path.GetDirectoryName(target_path) + "\" + System.IO.Path.GetFileNameWithoutExtension(TextBoxX_FileName.Text) + "-" + CStr(Docix) + ".pdf"

                        Dim handle2 As FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_HANDLE = New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_HANDLE()
                        returnValue = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_OpenDocumentHandle(tmpFile, handle2, openMode)
                        Dim docInfo2 As FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_INFO = New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCUMENT_INFO()
                        FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_GetDocumentInformation(handle2, docInfo2)

                        Dim Option_Ex As New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGE_OPTION_EX
                        Option_Ex.Dpi = 300
                        Option_Ex.Color = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_COLOR.XDW_SAVE_TO_COLOR
                        Option_Ex.ImageType = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGETYPE.XDW_IMAGETYPE_PDF

                        Dim Option_PDF As New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGE_OPTION_PDF
                        Option_PDF.Compress = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_COMPRESS.XDW_SAVE_TO_ZIP
                        ' Conversion starts at page 1 in the call below, and setting the end page
                        ' to the page count covers every page in one PDF.
                        Option_PDF.EndOfMultiPages = docInfo2.Pages

                        Option_Ex.DetailOption = Option_PDF

                        returnValue = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_ConvertPageToImageFile(handle2, 1, target_file, Option_Ex)

                        FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_CloseDocumentHandle(handle2)
                        System.IO.File.Delete(tmpFile)
                        Dim docInfoName As String

                        docInfoName = System.IO.Path.GetFileName(target_file)
                        If TextBoxX_DocName.Text <> "" Then
                            docInfoName = TextBoxX_DocName.Text
                        End If
                        ' The display name gets the same member number, so a name box holding
                        ' "Minutes" gives "Minutes-2" for the second member.
                        docInfoName = docInfoName + "-" + CStr(Docix)
                        ' Binder rows skip the duplicate check below and are appended directly
                        ' with an empty flag and their full output path.
                        ListBox_Doc.Items.Add(System.IO.Path.GetFileName(target_file) + "[" + docInfoName + "]").Tag = tbl_doc_max
                        tbl_doc_file(tbl_doc_max) = System.IO.Path.GetFileName(target_file)
                        tbl_doc_filename(tbl_doc_max) = target_file
                        tbl_doc_flag(tbl_doc_max) = ""
                        tbl_doc_name(tbl_doc_max) = docInfoName
                        tbl_doc_max = tbl_doc_max + 1
                    Next

                    FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_CloseDocumentHandle(handle)
                    TextBoxX_DocName.Text = ""
                    TextBoxX_FileName.Text = ""
                    ' Returns before the generic append below, because each member already has its
                    ' own row.
                    Exit Sub
                ElseIf docInfo.DocType = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_DOCTYPE.XDW_DOCTYPE_SINGLE Then
                    Dim pdfDoc As PDFDocument = New PDFDocument()
                    pdfDoc.SerialNumber = "PDF4NET-SERIAL-NUMBER-PLACEHOLDER"

                    Dim Option_Ex As New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGE_OPTION_EX

                    Option_Ex.Dpi = 300
                    Option_Ex.Color = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_COLOR.XDW_SAVE_TO_COLOR
                    Option_Ex.ImageType = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGETYPE.XDW_IMAGETYPE_PDF
                    Dim Option_PDF As New FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_IMAGE_OPTION_PDF

                    Option_PDF.Compress = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_COMPRESS.XDW_SAVE_TO_ZIP
                    Option_PDF.EndOfMultiPages = docInfo.Pages

                    Option_Ex.DetailOption = Option_PDF

                    ' A single document is converted straight from the open handle with the same
                    ' 300 dpi, colour and ZIP options used for binder members.
                    returnValue = FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_ConvertPageToImageFile(handle, 1, target_file, Option_Ex)
                    If returnValue < 0 Then
                        MsgBox(getDocWorkError(returnValue))
                        FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_CloseDocumentHandle(handle)
                        Exit Sub
                    End If
                    pdf_name = System.IO.Path.GetFileName(target_file)
                    FujiXerox.DocuWorks.Toolkit.Xdwapi.XDW_CloseDocumentHandle(handle)
                    ' docname keeps the source folder and only swaps the extension, so its file
                    ' name matches the converted file's name for the check and row below.
                    docname = System.IO.Path.ChangeExtension(docname, ".pdf")
                End If
            End If
        End If

        Dim docInfoName2 As String

        ' The display name defaults to the file name unless the name box has text.
        docInfoName2 = System.IO.Path.GetFileName(docname)
        If TextBoxX_DocName.Text <> "" Then
            docInfoName2 = TextBoxX_DocName.Text
        End If

        ''既に追加したPDFファイルは？
        For ii As Integer = 0 To ListBox_Doc.Items.Count - 1
            Dim lvi As ListViewItem
            Dim k As Integer

            lvi = ListBox_Doc.Items(ii)
            k = lvi.Tag
            ' Duplicates are matched by file name only, ignoring the folder. The user may go on
            ' only if the existing row's name equals the name box text; otherwise a message is
            ' shown and nothing is added. Going on still appends a second row.
            If tbl_doc_file(k) = System.IO.Path.GetFileName(docname) Then
                Dim rval As MsgBoxResult = MsgBox(My.Resources.MSG_PDFDailog_MSG13, MsgBoxStyle.YesNo)
                If MsgBoxResult.No = rval Then
                    Exit Sub
                End If

                If tbl_doc_name(k) = TextBoxX_DocName.Text Then
                    Exit For
                Else
                    MsgBox(My.Resources.MSG_PDFDailog_MSG14)
                    Exit Sub
                End If
            End If
        Next

        'PDFファイル
        ListBox_Doc.Items.Add(System.IO.Path.GetFileName(docname) + "[" + docInfoName2 + "]").Tag = tbl_doc_max
        ' The row and the arrays are filled at index tbl_doc_max before it is incremented, which
        ' keeps Tag and the array index equal.
        tbl_doc_file(tbl_doc_max) = System.IO.Path.GetFileName(docname)
        tbl_doc_filename(tbl_doc_max) = docname
        tbl_doc_flag(tbl_doc_max) = ""
        tbl_doc_name(tbl_doc_max) = docInfoName2

        tbl_doc_max = tbl_doc_max + 1
        TextBoxX_DocName.Text = ""
        TextBoxX_FileName.Text = ""
    End Sub

    ''' <summary>
    ''' Locks the course name when link_id is set, or when the user's role is provider and their id
    ''' is not found in tbl_providerid.
    ''' </summary>
    Private Sub FormPDFDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If link_id <> "" Then
            TextBoxX_CourseName.ReadOnly = True
        End If

        If frm.server_roles = "provider" Then
            Dim match_flag As Boolean = False
            ' tbl_providerid is scanned from 1 up to tbl_provider_max inclusive, so index 0 is
            ' never checked.
            For ix As Integer = 1 To tbl_provider_max
                If tbl_providerid(ix) = frm.server_userid Then
                    match_flag = True
                    Exit For
                End If
            Next
            If match_flag = False Then
                TextBoxX_CourseName.ReadOnly = True
            End If
        End If
    End Sub
End Class
