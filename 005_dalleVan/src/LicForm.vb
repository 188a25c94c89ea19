' Imports licence files through a dialog, either picked locally or downloaded from a licence
' server using a serial number, e-mail and MAC address, and releases them through the same server.
' Both picked and downloaded files go through Licence_FileProcess, which passes them to
' checkLicence, lists them in ListBox1, copies them into a shared application-data folder and
' refreshes the ribbon. Licence_index_file keeps a product sequence for each list row, and
' Button2_Click uses it to rebuild the stored file's path for the selected row. The server URL
' comes from LicenceURL.cfg under oiStudyPath, so that field must be set before either server
' button is used.
Imports System.Text
Imports System.Security.Cryptography

Imports System.IO
Imports System.Net

Public Class LicForm

    ''' <summary>
    ''' Parallel to ListBox1: element i holds the product sequence of row i, with indices 0 to 10
    ''' available.
    ''' </summary>
    Public Licence_index_file(10) As String
    ''' <summary>
    ''' Prefix that is joined directly to "LicenceURL.cfg", so it must end with a path separator.
    ''' </summary>
    Public oiStudyPath As String

    Public Sub New()
        ' setLocale runs before InitializeComponent, so whatever it sets is in place when the
        ' controls are created.
        setLocale()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ofile As New OpenFileDialog
        Dim cpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim ret As String

        ofile.Title = My.Resources.MSG_LICFORM_MSG1

        ofile.Filter = My.Resources.MSG_LICFORM_MSG1X

        If ofile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ofile.FileName <> "" Then
                ret = Licence_FileProcess(ofile.FileName)
            End If
        End If

        ofile.Dispose()
    End Sub

    ''' <summary>
    ''' Returns "VS" only when the licence is listed and copied. Every other path returns "". The
    ''' folder check and the ribbon refresh at the end run on every path, even when checkLicence
    ''' returns Nothing.
    ''' </summary>
    Private Function Licence_FileProcess(ByVal lic_filename As String) As String
        Licence_FileProcess = ""
        Dim bdir As String

        Dim oTITLE As String = "telnoNor Viewer Studio"
        oTITLE = ThisAddIn.oTitle

        Dim lic0 As String()
        lic0 = checkLicence(lic_filename)
        Dim pname As String

        If Not lic0 Is Nothing Then
            ' Element 3 of the checkLicence result identifies the product. An empty product name
            ' leads to the message in the Else branch, and nothing is listed or copied.
            pname = getProductName(lic0(3))
            If pname <> "" Then

                ListBox1.Items.Add(String.Format(My.Resources.MSG_LICFORM_TITLE, pname, lic0(1), lic0(2)))
                ' The new row is the last one, so its index is Count - 1. For example, a second
                ' import gets index 1 in Licence_index_file.
                Dim idx As Integer = ListBox1.Items.Count - 1

                Licence_index_file(idx) = getProductSequence(lic0(3))

                Try
                    Dim oifPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\telnoNor Viewer Studio"
                    If Not System.IO.Directory.Exists(oifPath) Then
                        System.IO.Directory.CreateDirectory(oifPath)
                    End If

                    ' The stored name is Licencekey plus the product sequence plus .lic, so
                    ' importing the same product again overwrites its earlier file.
                    System.IO.File.Copy(lic_filename, oifPath + "\Licencekey" + getProductSequence(lic0(3)) + ".lic", True)
                    Licence_FileProcess = "VS"

                Catch ex As Exception
                    MsgBox(My.Resources.MSG_LICFORM_MSG2, MsgBoxStyle.OkOnly, oTITLE)
                End Try
            Else
                MsgBox(String.Format(My.Resources.MSG_LICFORM_MSG3, lic0(3)), MsgBoxStyle.OkOnly, oTITLE)
            End If

        End If

        bdir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\telnoNor Viewer Studio"
        checkLic(bdir)

        Call Globals.ThisAddIn.Ribon_Licence()

    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fin As Boolean = False
        Dim oTITLE As String = "telnoNor Viewer Studio"
        oTITLE = ThisAddIn.oTitle

        If ListBox1.SelectedIndex = -1 Then
            Return
        End If

        Dim bdir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\telnoNor Viewer Studio"
        ' The selected row's sequence maps it back to the file that Licence_FileProcess stored.
        Dim lic_filename As String = bdir + "\Licencekey" + Licence_index_file(ListBox1.SelectedIndex) + ".lic"

        Dim lic0 As String()
        lic0 = checkLicence(lic_filename)

        Dim sr As StreamReader
        sr = New StreamReader(Me.oiStudyPath & "LicenceURL.cfg", System.Text.Encoding.GetEncoding(932))

        Dim urlstr As String = ""
        Dim str1 As String

        While sr.Peek() > -1
            str1 = sr.ReadLine()
            If Mid(str1, 1, 4) = "url=" Then
                ' Takes everything after "url=". For a line "url=abc", Mid from position 5 with
                ' length 7 - 4 = 3 gives "abc". If several lines match, the last one wins.
                urlstr = Mid(str1, 5, Len(str1) - 4)
            End If
        End While

        sr.Close()

        Dim skey As String = lic0(4)
        skey = skey.Replace(Chr(0), "")
        ' The release request sends element 0 of the licence data, the e-mail text and element 4
        ' with NUL characters stripped, so the key fits in a query string.
        urlstr = urlstr & "?f=remove&m=" & lic0(0) & "&e=" & TextBoxX_EMail.Text & "&s=" & skey

        Try
            'インターネットからダウンロード
            Dim req_m As HttpWebRequest = HttpWebRequest.Create(urlstr)
            Dim res_m As HttpWebResponse = req_m.GetResponse()
            Dim MyStream As Stream = res_m.GetResponseStream()

            Dim c As Integer
            Do
                ' The response body is read to the end and thrown away. Only whether the request
                ' throws matters here.
                c = MyStream.ReadByte()
                If c = -1 Then
                    Exit Do
                End If

            Loop

            ' ストリームと接続を閉じる 
            MyStream.Close()


        Catch wx As WebException
            ' 
            ' WebException の Status プロパティをチェックします 
            ' 
            If wx.Status = WebExceptionStatus.ProtocolError Then
                Dim hwr As HttpWebResponse = CType(wx.Response, HttpWebResponse)
                ' A 400 response carries the server's message in its body, and that text is shown
                ' on the form instead of a dialog.
                If hwr.StatusCode = HttpStatusCode.BadRequest Then
                    Dim ExpStream As Stream = hwr.GetResponseStream()
                    Dim ExpReader As StreamReader = New StreamReader(ExpStream)
                    Dim eresponse As String = ExpReader.ReadToEnd()
                    ExpReader.Close()
                    Label_Errmsg.Text = eresponse
                    fin = True
                Else
                    MsgBox(My.Resources.MSG_LICFORM_MSG4 + " httpstatus:" + CStr(hwr.StatusCode), MsgBoxStyle.OkOnly, oTITLE)
                End If
            Else
                MsgBox(My.Resources.MSG_LICFORM_MSG4 + wx.Message, MsgBoxStyle.OkOnly, oTITLE)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.MSG_LICFORM_MSG4 + ex.Message, MsgBoxStyle.OkOnly, oTITLE)
            ' Only a non-web exception stops the removal. After a WebException, the code still
            ' goes on to delete the file and the list row.
            Exit Sub
        End Try

        ' Only sequences "1", "2" and "7" have their stored file deleted. For other products, only
        ' the list row is removed.
        If Licence_index_file(ListBox1.SelectedIndex) = "1" Or Licence_index_file(ListBox1.SelectedIndex) = "2" Or Licence_index_file(ListBox1.SelectedIndex) = "7" Then
            lic_filename = bdir + "\Licencekey" + Licence_index_file(ListBox1.SelectedIndex) + ".lic"
            If System.IO.File.Exists(lic_filename) = True Then
                System.IO.File.Delete(lic_filename)
            End If
        End If

        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)

        Call Globals.ThisAddIn.Ribon_Licence()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim oTITLE As String = "telnoNor Viewer Studio"
        oTITLE = ThisAddIn.oTitle

        If TextBoxX_Serial.Text = "" Then
            MsgBox(My.Resources.MSG_LICFORM_MSG5, MsgBoxStyle.OkOnly, oTITLE)
            TextBoxX_Serial.Focus()
            Return
        End If

        ' E-mail is required only while its text box is visible.
        If Me.TextBoxX_EMail.Visible = True And TextBoxX_EMail.Text = "" Then
            MsgBox(My.Resources.MSG_LICFORM_MSG6, MsgBoxStyle.OkOnly, oTITLE)
            TextBoxX_EMail.Focus()
            Return
        End If

        Me.Label_Errmsg.Text = ""
        Dim sr As StreamReader
        sr = New StreamReader(Me.oiStudyPath & "LicenceURL.cfg", System.Text.Encoding.GetEncoding(932))

        Dim urlstr As String = ""
        Dim str1 As String

        While sr.Peek() > -1
            str1 = sr.ReadLine()
            If Mid(str1, 1, 4) = "url=" Then
                urlstr = Mid(str1, 5, Len(str1) - 4)
            End If
        End While

        sr.Close()

        ' An empty URL only shows a warning. The request below is still built and sent.
        If urlstr = "" Then
            MsgBox(My.Resources.MSG_LICFORM_MSG7, MsgBoxStyle.OkOnly, oTITLE)
        End If

        urlstr = urlstr + "?m=" + Common.getMacAddr() + "&e=" + TextBoxX_EMail.Text + "&s=" + TextBoxX_Serial.Text

        Dim fin As Boolean = False

        Dim strTempFile As String
        ' GetTempFileName creates the empty file, so it already exists before the download begins.
        strTempFile = Path.GetTempFileName
        Try
            'インターネットからダウンロード
            Dim req_m As HttpWebRequest = HttpWebRequest.Create(urlstr)
            Dim res_m As HttpWebResponse = req_m.GetResponse()
            Dim MyStream As Stream = res_m.GetResponseStream()


            ' ダウンロードしたデータを書き込むための FileStream を作成する 
            Dim fs As New System.IO.FileStream( _
                strTempFile, System.IO.FileMode.Create, System.IO.FileAccess.Write _
                )

            Dim c As Integer
            Do
                c = MyStream.ReadByte()
                If c = -1 Then
                    Exit Do
                End If

                ' Each byte from the response is copied into the temporary file until ReadByte
                ' returns -1 at end of stream.
                fs.WriteByte(Convert.ToByte(c))
            Loop

            ' ダウンロードしたデータを保存して、閉じる 
            fs.Close()

            ' ストリームと接続を閉じる 
            MyStream.Close()

        Catch wx As WebException
            ' 
            ' WebException の Status プロパティをチェックします 
            ' 
            If wx.Status = WebExceptionStatus.ProtocolError Then
                Dim hwr As HttpWebResponse = CType(wx.Response, HttpWebResponse)
                If hwr.StatusCode = HttpStatusCode.BadRequest Then
                    Dim ExpStream As Stream = hwr.GetResponseStream()
                    Dim ExpReader As StreamReader = New StreamReader(ExpStream)
                    Dim eresponse As String = ExpReader.ReadToEnd()
                    ExpReader.Close()
                    Label_Errmsg.Text = eresponse
                    ' Setting fin stops the temporary file from being processed as a licence when
                    ' the server rejected the request.
                    fin = True
                Else
                    MsgBox(My.Resources.MSG_LICFORM_MSG4 + " httpstatus:" + CStr(hwr.StatusCode), MsgBoxStyle.OkOnly, oTITLE)
                End If
            Else
                MsgBox(My.Resources.MSG_LICFORM_MSG4 + wx.Message, MsgBoxStyle.OkOnly, oTITLE)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.MSG_LICFORM_MSG4 + ex.Message, MsgBoxStyle.OkOnly, oTITLE)
            Exit Sub
        End Try

        ' The downloaded file goes through the same path as a locally picked one, so it is listed
        ' and copied under its product sequence.
        If fin = False And System.IO.File.Exists(strTempFile) Then
            'データを正常に取り込んでいたら
            Licence_FileProcess(strTempFile)
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        TextBoxX_MacAddr.Text = getMacAddr()
        Dim y As Integer = 0
        ' A non-empty locale adds 30 pixels to the form height.
        If ThisAddIn.oLocale <> "" Then
            y = 30
        End If

        If ThisAddIn.oDPIX = 150 Then
            ' The form is enlarged to show the MAC address field. For example, oDPIX 150 with a
            ' locale set gives 378 + 30 = 408.
            Me.Height = 378 + y
        Else
            Me.Height = 348 + y
        End If

    End Sub

    Private Sub LicForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Label_Errmsg.Text = ""
    End Sub

    Private Sub LicForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim y As Integer = 0
        If ThisAddIn.oLocale <> "" Then
            y = 30
        End If
        If ThisAddIn.oDPIX = 150 Then
            ' Sets the starting compact height. For example, a DPI other than 150 with no locale
            ' gives 240.
            Me.Height = 270 + y
        Else
            Me.Height = 240 + y
        End If
    End Sub
End Class
