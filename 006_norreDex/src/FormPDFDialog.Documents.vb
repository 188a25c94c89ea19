' Lets the user delete documents attached to a course on the server, enables the delete button
' according to a per-document flag, opens help, and locks course fields when the dialog is shown.
' The delete handler posts the selected file names to removeDoc.php, then clears the list and
' reloads it from restdoc.php. While reloading, it rebuilds the parallel tables tbl_doc_file,
' tbl_doc_flag and tbl_doc_name. Each list item's Tag is its index into those tables, so the
' selection handler and the next delete depend on the list and the tables being rebuilt together.
Imports System.Xml.XPath
Imports System.Net
Imports System.Web
Imports Google.Apis.Calendar.v3.Data
Imports Google.Apis.Calendar.v3
Imports Google.Apis.Util
Imports System.ComponentModel

Partial Public Class FormPDFDialog
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Private Sub ButtonX5_Click(sender As Object, e As EventArgs) Handles ButtonX5.Click
        Dim data_file As String
        Dim data_file_index As Integer
        Dim item2 As ListViewItem
        Dim req_url2 As String
        Dim collection2 As System.Collections.Specialized.NameValueCollection
        Dim rest_result2 As String
        Dim ex2 As WebException
        Dim req_url4 As String
        Dim collection4 As System.Collections.Specialized.NameValueCollection
        Dim rest_result4 As String
        Dim ex4 As WebException

        If ListBox_Doc.SelectedItems.Count = 0 Then
            MsgBox(My.Resources.MSG_PDFDailog_MSG25)
            Exit Sub
        End If


        Dim statusx As MsgBoxResult

        statusx = MsgBox(My.Resources.MSG_PDFDailog_MSG26, MsgBoxStyle.YesNo)
        If statusx = MsgBoxResult.No Then
            Exit Sub
        End If

        data_file = ""
        ' Builds a comma-joined file list from the table entry each selected item's Tag points to.
        ' For example, selected Tags 0 and 2 holding "a.pdf" and "c.pdf" give "a.pdf,c.pdf".
        For data_file_index = 0 To ListBox_Doc.SelectedItems.Count - 1
            item2 = ListBox_Doc.SelectedItems(data_file_index)
            Dim itemid As Integer
            itemid = item2.Tag
            If data_file_index > 0 Then
                data_file = data_file & ","
            End If
            data_file = data_file & tbl_doc_file(itemid)
        Next data_file_index

        req_url2 = server_Url & "/removeDoc.php"
        collection2 = New System.Collections.Specialized.NameValueCollection
        ' Any exception from the removal request is caught and ignored, so the list below is
        ' reloaded even when the delete fails.
        Try
            collection2.Add("loginid", server_user)
            collection2.Add("password", server_pass)
            collection2.Add("eventid", TextBoxX_CourseId.Text)
            collection2.Add("files", data_file)

            rest_result2 = HTTPSend_PostData(req_url2, collection2)

            ' A 403 status only shows a message; the method goes on to refresh the list.
            If httpstatus = 403 Then

                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If

        Catch ex2
        End Try


        ' Resetting tbl_doc_max to 0 makes the reload overwrite the tables from index 0, so new
        ' Tags line up with the new rows.
        ListBox_Doc.Items.Clear()
        tbl_doc_max = 0

        req_url4 = server_Url & "/restdoc.php"
        collection4 = New System.Collections.Specialized.NameValueCollection
        Try
            collection4.Add("loginid", server_user)
            collection4.Add("password", server_pass)
            collection4.Add("eventid", TextBoxX_CourseId.Text)

            rest_result4 = HTTPSend_PostData(req_url4, collection4)

            If httpstatus = 403 Then

                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
            End If
            If rest_result4 Is Nothing = False Then
                Dim list_files() As String
                Dim list_row As String
                Dim list_rows() As String
                Dim list_row_index As Integer

                ' The response holds one document per line-feed-separated line, with
                ' comma-separated fields: file, name, a third display field, then the flag.
                list_files = rest_result4.Split(Chr(10))

                For list_row_index = 0 To list_files.Count - 1
                    list_row = list_files(list_row_index)

                    list_rows = list_row.Split(",")

                    ' Lines with fewer than four fields, such as a trailing empty line, are
                    ' skipped. For example, "x.pdf,Intro,abc,1" shows as "x.pdf[Intro] abc" and
                    ' stores flag "1".
                    If list_rows.Count > 3 Then
                        Dim lvi As New ListViewItem
                        lvi.Text = list_rows(0) & "[" & list_rows(1) & "] " & list_rows(2)
                        lvi.Tag = tbl_doc_max
                        ListBox_Doc.Items.Add(lvi)

                        tbl_doc_file(tbl_doc_max) = list_rows(0)
                        tbl_doc_flag(tbl_doc_max) = list_rows(3)
                        tbl_doc_name(tbl_doc_max) = list_rows(1)
                        tbl_doc_max = tbl_doc_max + 1
                    End If
                Next
            End If
        Catch ex4
        End Try
    End Sub


    ''' <summary>
    ''' Only the first selected item decides the button state. A flag of "1" enables deletion, even
    ''' if other selected items carry a different flag.
    ''' </summary>
    Private Sub ListBox_Doc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Doc.SelectedIndexChanged
        If ListBox_Doc.SelectedItems Is Nothing Then Exit Sub
        If ListBox_Doc.SelectedItems.Count = 0 Then Exit Sub

        Dim item As ListViewItem
        item = ListBox_Doc.SelectedItems(0)
        Dim itemid As Integer
        itemid = item.Tag
        If (tbl_doc_flag(itemid) = "1") Then
            ButtonX5.Enabled = True
        Else
            ButtonX5.Enabled = False
        End If
    End Sub

    Private Sub Label_Help_Click(sender As Object, e As EventArgs) Handles Label_Help.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TopicId, "1002")
    End Sub

    ''' <summary>
    ''' Makes the course name read-only and hides ButtonX3 when link_id is set, or when a provider's
    ''' user id is not in tbl_providerid.
    ''' </summary>
    Private Sub FormPDFDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If link_id <> "" Then
            TextBoxX_CourseName.ReadOnly = True
            ButtonX3.Visible = False
        End If
        If frm.server_roles = "provider" Then
            Dim b_find As Boolean
            Dim i As Integer

            b_find = False

            ' The search covers indices 1 through tbl_provider_max, so entry 0 is never compared.
            For i = 1 To tbl_provider_max
                If tbl_providerid(i) = frm.server_userid Then
                    b_find = True
                    Exit For
                End If
            Next
            If b_find = False Then
                TextBoxX_CourseName.ReadOnly = True
                ButtonX3.Visible = False
            End If
        End If

    End Sub
End Class
