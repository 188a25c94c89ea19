' Lets the user delete selected PDF documents from the server for the current event, then rebuilds
' the document list from the server's reply. Each list item's Tag is an index into the parallel
' arrays tbl_doc_file, tbl_doc_flag and tbl_doc_name, which the reload fills and the delete reads
' back. Both server calls send the same login, password and event id fields. When the form is
' shown, course-name editing is locked for linked records and for providers not found in the
' provider table.
Imports System.Collections.Specialized
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFView4NET
Imports DevComponents.DotNetBar.Metro
Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Needs at least one selected item and a Yes confirmation before contacting the server.
    ''' </summary>
    Private Sub ButtonX5_Click(sender As Object, e As EventArgs) Handles ButtonX5.Click
        If ListBox_Doc.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG25)
            Exit Sub
        End If

        Dim res As MsgBoxResult = MsgBox(My.Resources.MSG_PDFDailog_MSG26, MsgBoxStyle.YesNo)
        If res = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Selected file ids are joined with commas, e.g. tags 0 and 2 holding files "a" and "c"
        ' give "a,c".
        Dim docids As String = ""
        For i As Integer = 0 To ListBox_Doc.SelectedItems.Count - 1
            Dim item As ListViewItem = ListBox_Doc.SelectedItems(i)
            Dim tag As Integer = CInt(item.Tag)
            If i > 0 Then
                docids &= ","
            End If
            docids &= tbl_doc_file(tag)
        Next

        Dim url As String = Me.server_Url & "/removeDoc.php"
        Dim collection As NameValueCollection = New NameValueCollection()
        Dim pincodeStr As String
        Try
            collection.Add("loginid", Me.server_user)
            collection.Add("password", Me.server_pass)
            collection.Add("eventid", Me.event_id)
            collection.Add("files", docids)
            pincodeStr = Common.HTTPSend_PostData(url, collection)

            ' A 403 only shows a message; the list reload below still runs.
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
        Catch ex As Net.WebException
        End Try

        ' The list and counter are reset whether or not the removal succeeded, since web errors
        ' are caught silently.
        ListBox_Doc.Items.Clear()
        tbl_doc_max = 0

        Dim url2 As String = Me.server_Url & "/restdoc.php"
        Dim collection2 As NameValueCollection = New NameValueCollection()
        Try
            collection2.Add("loginid", Me.server_user)
            collection2.Add("password", Me.server_pass)
            collection2.Add("eventid", Me.event_id)
            Dim htmlContent As String = Common.HTTPSend_PostData(url2, collection2)

            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

            Dim lines() As String

            If htmlContent IsNot Nothing Then
                ' Lines are split on LF and fields on commas; a line like "f1,Report,x,1" becomes
                ' item text "f1[Report] x", and lines with fewer than four fields, such as a
                ' trailing empty line, are skipped.
                lines = htmlContent.Split(CChar(vbLf))

                For i As Integer = 0 To lines.Count - 1
                    Dim parts() As String = lines(i).Split(CChar(","))
                    If parts.Count > 3 Then
                        Dim item As New ListViewItem
                        item.Text = parts(0) & "[" & parts(1) & "] " & parts(2)
                        ' Tag keeps the row index so a later selection maps back to its file id.
                        item.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(item)

                        tbl_doc_file(tbl_doc_max) = parts(0)
                        tbl_doc_flag(tbl_doc_max) = parts(3)
                        tbl_doc_name(tbl_doc_max) = parts(1)

                        tbl_doc_max += 1
                    End If
                Next
            End If
        Catch ex As Net.WebException
        End Try

    End Sub


    Private Sub Label_Help_Click(sender As Object, e As EventArgs) Handles Label_Help.Click
        ' Opens help topic "1012" from HelpProvider1's help file.
        Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1012")
    End Sub

    Private Sub FormPDFDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If link_id <> "" Then
            TextBoxX_CourseName.ReadOnly = True
            ButtonX3.Visible = False
        End If

        ' The provider loop checks indexes 1 through tbl_provider_max; with no match, editing is
        ' locked as for linked records.
        If frm.server_roles = "provider" Then
            Dim flag As Boolean = False
            For i As Integer = 1 To Me.tbl_provider_max
                If Me.tbl_providerid(i) = frm.server_userid Then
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
