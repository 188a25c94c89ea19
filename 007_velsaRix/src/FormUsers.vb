' Fetches a user list from the configured server into a pick list and copies the chosen names into
' the list box of an owning FormPDFDialog. Load reads settings from the registry and posts the
' stored credentials to restuser.php. The search button posts the same credentials with a search
' term. Both parse the reply into the list box and into formPdf's tbl_username and tbl_userid
' tables. HTTPSend_PostData does the POST and leaves its outcome in httpstatus, which each caller
' checks right after the call. formPdf must be assigned before the form loads, since Load writes
' into it.
Imports Microsoft.Win32
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Public Class FormUsers
    Dim regkey As Microsoft.Win32.RegistryKey
    Dim keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    ''' <summary>
    ''' Outcome of the last HTTPSend_PostData call. It is 200 when a body was read, the HTTP status
    ''' code on a protocol error, and 0 for failures with no response.
    ''' </summary>
    Dim httpstatus As Integer
    Dim target_path As String
    Dim server_Url As String = ""
    Dim server_user As String = ""
    Dim server_pass As String = ""
    ''' <summary>
    ''' The owning dialog, set by its creator. Load and the search button fill its user tables, and
    ''' the OK button adds names to its list box.
    ''' </summary>
    Public formPdf As FormPDFDialog

    Public Sub New()

        Common.setLocale()

        InitializeComponent()

    End Sub
    Private Sub FormUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------
        Dim uri As String
        Dim wc As NameValueCollection
        Dim result As String
        Dim sequence() As String
        Dim user() As String
        '-------------------------------------------------

        regkey = Registry.CurrentUser.OpenSubKey(keyname)

        If Not regkey Is Nothing Then
            target_path = regkey.GetValue("Target", "")
            ' The server in use: the one found by search or autoconfig, as the meeting dialog reads it.
            server_Url = ThisAddIn.oServer
            ' With no User value the login defaults to "ies". An empty stored password stays empty
            ' and is not passed to DecryptString.
            server_user = regkey.GetValue("User", "ies")
            server_pass = regkey.GetValue("Pass", "")
            If server_pass <> "" Then
                server_pass = Common.DecryptString(server_pass, "23iStudy45")
            End If
            regkey.Close()
        End If

        ListBox_Member.Items.Clear()
        ' Resets the table count so entries are stored again from index 1. The count is raised
        ' before each store, so index 0 is never written.
        formPdf.tbl_user_max = 0

        uri = server_Url & "/restuser.php"

        wc = New NameValueCollection

        Try
            wc.Add("loginid", server_user)

            wc.Add("password", server_pass)

            result = HTTPSend_PostData(uri, wc)

            ' HTTPSend_PostData skips its generic error box for 403, so this shows the specific
            ' message instead. The result is Nothing then, so nothing is listed.
            If httpstatus = 403 Then

                MsgBox(My.Resources.MSG_PDFDailog_MSG20)

            End If

            If result Is Nothing Then

            Else

                ' Splits the reply into lines on LF. A line "a,b,c,d,e,f,g" lists "a" and stores
                ' "a" as the name and "g" as the id at the next table index.
                sequence = result.Split(Chr(10))

                For i As Integer = 0 To sequence.Count - 1

                    user = sequence(i).Split(",")

                    ' Only a line with all seven fields (its id is the seventh) is listed; the empty text after a final LF is skipped.
                    If user.Count >= 7 Then

                        ListBox_Member.Items.Add(user(0))
                        ' The listing and table entries rise together. The first user listed is
                        ' written to tbl_username(1) and tbl_userid(1).
                        formPdf.tbl_user_max = formPdf.tbl_user_max + 1
                        formPdf.tbl_username(formPdf.tbl_user_max) = user(0)
                        formPdf.tbl_userid(formPdf.tbl_user_max) = user(6)

                    End If

                Next

            End If

        Catch ex As WebException

        End Try

    End Sub

    ''' <summary>
    ''' Posts param as a UTF-8 form body and returns the response text. On any WebException it
    ''' returns Nothing and sets httpstatus. The body is each URL-encoded key=value followed by
    ''' "&amp;", so {loginid=u, password=p} becomes "loginid=u&amp;password=p&amp;".
    ''' </summary>
    Function HTTPSend_PostData(ByVal url As String, ByVal param As NameValueCollection) As String
        Dim utf8 As Encoding = Encoding.GetEncoding("utf-8")
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim result As String = Nothing

        Try
            'POST用のパラメータの取得(URIエスケープ)
            Dim postString As String = ""
            For Each key As String In param.Keys
                postString += String.Format("{0}={1}&", key, HttpUtility.UrlEncode(param(key), utf8))
            Next

            '送信データのバイト型配列を取得
            Dim postData As Byte() = utf8.GetBytes(postString)

            'HttpWebRequestの作成
            request = DirectCast(WebRequest.Create(url), HttpWebRequest)

            'メソッドにPOSTを指定
            request.Method = "POST"

            'ContentTypeを"application/x-www-form-urlencoded"にする
            request.ContentType = "application/x-www-form-urlencoded"
            'POST送信するデータの長さを指定
            request.ContentLength = postData.Length

            '送信データを書き込む時ストリームの取得
            Dim reqStream As IO.Stream = request.GetRequestStream()

            'ストリームに書き込む
            reqStream.Write(postData, 0, postData.Length)
            'ストリームを閉じる(必須)
            reqStream.Close()

            'サーバーからの応答を受信するためのHttpWebResponseを取得
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            'データストリームを取得
            Dim resStream As IO.Stream = response.GetResponseStream()

            'バイトデータをStringに変換
            Dim reader As New System.IO.StreamReader(resStream, utf8)

            ' Reads the whole reply as UTF-8 text.
            result = reader.ReadToEnd()

            'ストリームをすべて読み込んだら閉じる
            reader.Close()
            resStream.Close()
            httpstatus = 200
        Catch ex As WebException

            ' ProtocolError means the server answered with an error status, so ex.Response holds
            ' its code and description.
            If ex.Status = WebExceptionStatus.ProtocolError Then

                ' HTTP 応答がありHTTP 応答ステータス コードを評価できます。 
                Dim httpResponse As HttpWebResponse = CType(ex.Response, HttpWebResponse)
                If httpResponse.StatusCode <> HttpStatusCode.Forbidden Then
                    MsgBox(String.Format(My.Resources.MSG_SEND_ERROR1, httpResponse.StatusCode, httpResponse.StatusDescription))
                End If
                ' Stored even for 403, so callers can show their own message for that case.
                httpstatus = httpResponse.StatusCode
                httpResponse.Close()
            Else

                ' Failures with no HTTP response, such as name lookup or timeout, show only the
                ' status, and httpstatus becomes 0.
                httpstatus = 0
                MsgBox(String.Format(My.Resources.MSG_SEND_ERROR2, ex.Status, 0))

            End If

        End Try

        ' Stays Nothing when any WebException was caught.
        Return result

    End Function

    ''' <summary>
    ''' OK: copies each selected name into formPdf's list box unless that exact text is already
    ''' there, then closes.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Dim check_ModaliryCode As Boolean = False

        For i = 0 To ListBox_Member.SelectedItems.Count - 1
            Dim item As String = ListBox_Member.SelectedItems(i).ToString
            check_ModaliryCode = False

            ' Linear scan of the target list. The first match marks the name as present and stops
            ' the scan.
            For j = 0 To formPdf.ListBox_Member.Items.Count - 1
                If (formPdf.ListBox_Member.Items(j).ToString = item) Then
                    check_ModaliryCode = True
                    Exit For
                End If
            Next

            If check_ModaliryCode = False Then
                formPdf.ListBox_Member.Items.Add(item)
            End If
        Next

        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel closes without copying names. Table entries already stored by Load or a search
    ''' remain.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub

    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click

        '-------------------------------------------------
        Dim uri As String
        Dim wc As NameValueCollection
        Dim result As String
        Dim sequence() As String
        Dim user() As String
        '-------------------------------------------------
        If TextBoxX_Find.Text = "" Then
            MsgBox(My.Resources.MSG_Users_MSG1)
            TextBoxX_Find.Focus()
        End If

        ListBox_Member.Items.Clear()
        ' The hits are added to the user table, so members chosen before keep their ids.

        uri = server_Url & "/restuser.php?t=" & DateTime.Now.ToString("yyyyMMddhhmmss")

        wc = New NameValueCollection

        Try
            wc.Add("loginid", server_user)

            wc.Add("password", server_pass)

            ' The search term is sent as the find field, alongside the same credentials Load
            ' sends.
            wc.Add("find", TextBoxX_Find.Text)

            result = HTTPSend_PostData(uri, wc)

            If httpstatus = 403 Then

                MsgBox(My.Resources.MSG_PDFDailog_MSG20)

            End If

            If result Is Nothing Then

            Else

                sequence = result.Split(Chr(10))

                For i As Integer = 0 To sequence.Count - 1

                    user = sequence(i).Split(",")

                    ' The same seven-field rule as Load. Hits are appended after the current
                    ' tbl_user_max.
                    If user.Count >= 7 Then

                        ListBox_Member.Items.Add(user(0))
                        formPdf.tbl_user_max = formPdf.tbl_user_max + 1
                        formPdf.tbl_username(formPdf.tbl_user_max) = user(0)
                        formPdf.tbl_userid(formPdf.tbl_user_max) = user(6)

                    End If

                Next
            End If

        Catch ex As WebException

        End Try


    End Sub

End Class
