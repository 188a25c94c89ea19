' Gathers shared helpers for the add-in: licence-file checking, screen capture, HTTP form posting,
' DES string encryption, Shift_JIS byte counting, locale and DPI lookup, plus native window-API
' declarations. Licence checking runs checkLic, then checkLicence, then DesCryptyVB and
' checkMacAddr, and stores the outcome in the module-wide Licence_1 and Licence_2 flags.
' EncryptString, DecryptString and DesCryptyVB all derive the DES key and IV from the same bytes
' through ResizeBytesArray. HTTPSend_PostData returns the response body and leaves the status in
' the shared httpstatus field, which callers read after the call.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Collections.Specialized
Imports System.Net
Imports System.Web
Module Common
    ''' <summary>
    ''' The fields keep the order left, top, right, bottom, since GetWindowRect fills this structure
    ''' by position through its ByRef argument.
    ''' </summary>
    Public Structure RECT
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure
    ''' <summary>
    ''' Registry path under HKEY_LOCAL_MACHINE, opened read-only; checkMacAddr reads a "MacAddr"
    ''' override from it and setLocale reads "Locale".
    ''' </summary>
    Public Const keyname2 As String = "SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio"
    ''' <summary>
    ''' Both flags are reset and then set only by checkLic; a second-file licence of the "PE"
    ''' edition turns both on.
    ''' </summary>
    Public Licence_1 As Boolean
    Public Licence_2 As Boolean
    Public istudypath As String
    ' Mono has no user32 SetFocus: the control of that window takes the focus.
    Public Function SetFocus(ByVal hwnd As IntPtr) As Boolean
        ' The handle must belong to a control of this process; Control.FromHandle returns Nothing
        ' for any other window, and the call then throws.
        Return Control.FromHandle(hwnd).Focus()
    End Function
    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto)>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function
    Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Long, ByVal hWnd2 As Long, ByVal lpsz1 As String, ByVal lpsz2 As String) As Long
    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Public Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll", EntryPoint:="GetForegroundWindow")>
    Public Function GetForegroundWindow() As IntPtr
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowRect")>
    Public Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer
    End Function
    <DllImport("gdi32.dll", EntryPoint:="BitBlt")>
    Public Function BitBlt(ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Public Function ReleaseDC(ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As IntPtr
    End Function
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
    Public Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="GetDC")>
    Public Function GetDC(ByVal hwnd As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll", EntryPoint:="GetDeviceCaps")>
    Public Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal index As Integer) As Integer
    End Function
    ''' <summary>
    ''' Raster operation for BitBlt that copies source pixels unchanged; the two constants below let
    ''' SendMessage ask a window to close.
    ''' </summary>
    Public Const SRCCOPY As Integer = &HCC0020
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_CLOSE As Integer = &HF060
    ''' <summary>
    ''' Set by HTTPSend_PostData: 200 after any successful response, the HTTP code on a protocol
    ''' error, and 0 on any other WebException.
    ''' </summary>
    Public httpstatus As Integer
    ''' <summary>
    ''' Counts bytes as Shift_JIS encodes them, so an ASCII character counts 1 and a full-width
    ''' Japanese character counts 2; for example "あい" gives 4.
    ''' </summary>
    Public Function getStringByte(ByVal s As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(s)
    End Function
    Public Function CaptureActiveWindow(ByVal x As Integer, ByVal y As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal img_width As Integer, ByVal img_height As Integer) As Bitmap
        ' Mono has no user32 window DC: the foreground window's area (the screen when no form of
        ' this program is active) is copied from the screen.
        Dim rect As Rectangle = If(Form.ActiveForm Is Nothing, Screen.PrimaryScreen.Bounds, Form.ActiveForm.Bounds)

        Dim bmp As New Bitmap(img_width, img_height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        'ウィンドウをコピーする
        ' As BitBlt, a part off the screen stays blank (X11 refuses to copy it).
        Dim area As Rectangle = Rectangle.Intersect(New Rectangle(rect.X + xSrc, rect.Y + ySrc, img_width, img_height), Screen.PrimaryScreen.Bounds)
        ' The destination point shifts by as much as the screen clipping moved the source. For
        ' example, with rect.X = -50, xSrc = 0 and x = 0, area.X becomes 0, so drawing starts at
        ' 50 and a 50-pixel band on the left stays blank.
        If Not area.IsEmpty Then g.CopyFromScreen(area.Location, New Point(x + area.X - rect.X - xSrc, y + area.Y - rect.Y - ySrc), area.Size)
        g.Dispose()
        Return bmp
    End Function
    ''' <summary>
    ''' Unlike CaptureActiveWindow, the bitmap is sized to the visible part only. A window lying
    ''' wholly off its screen gives a 0×0 size, which Bitmap rejects with an exception.
    ''' </summary>
    Public Function CaptureWindow(ByVal hWnd As IntPtr) As Bitmap
        ' Mono has no user32 window DC: the window's area is copied from the screen, as far as it lies on it.
        Dim rect As Rectangle = Rectangle.Intersect(Control.FromHandle(hWnd).Bounds, Screen.FromHandle(hWnd).Bounds)
        Dim cgx As Integer = rect.Width
        Dim cgy As Integer = rect.Height
        'Bitmapの作成
        Dim bmp As New Bitmap(cgx, cgy)
        Dim g As Graphics = Graphics.FromImage(bmp)
        'ウィンドウをコピーする
        g.CopyFromScreen(rect.Location, Point.Empty, rect.Size)
        g.Dispose()
        Return bmp
    End Function
    Public Sub setHelpFile(ByRef HelpProvider1 As HelpProvider)
        Dim helpfile As String = "telnoNorViewerStudioSE_Meeting.chm"
        ' The file name is appended by plain concatenation, so oiStudyPath must already end with a
        ' path separator.
        HelpProvider1.HelpNamespace = ThisAddIn.oiStudyPath & helpfile
    End Sub
    ''' <summary>
    ''' Returns the five decrypted licence fields (the MAC address, the start date, the end date and
    ''' the product id are read here) or Nothing after showing a message. The file must exist, since
    ''' opening it is not guarded.
    ''' </summary>
    Public Function checkLicence(ByVal filename As String) As String()
        Dim iDec_Key() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

        Dim fi As System.IO.FileStream
        fi = New FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        Dim licbyte(fi.Length - 1) As Byte
        fi.Read(licbyte, 0, fi.Length)
        fi.Close()
        Dim resource_Title As String = "telnoNor Viewer Studio"
        resource_Title = ThisAddIn.oTitle
        ' DesCryptyVB has already shown its own message on failure, so Nothing is passed on
        ' without a second box.
        Dim ss() As String = DesCryptyVB(licbyte, iDec_Key)
        If ss Is Nothing Then
            Return Nothing
        End If
        ' The licence text must split into exactly five comma-separated fields; any other count is
        ' treated as a corrupt licence.
        If ss.Length <> 5 Then
            MsgBox(My.Resources.Resources.MSG_LIC_ERROR1, MsgBoxStyle.OkOnly, resource_Title)
            Return Nothing
        End If
        ' An unknown product id gives an empty name, which is still formatted into the messages
        ' below.
        Dim ProductName As String = Common.getProductName(ss(3))
        If Not checkMacAddr(ss(0)) Then
            MsgBox(String.Format(My.Resources.Resources.MSG_LIC_ERROR2, ProductName), MsgBoxStyle.OkOnly, resource_Title)
            Return Nothing
        End If
        ' Date.Parse throws on a field that is not a date, and that exception leaves this function
        ' uncaught. The valid range is inclusive at both ends: a licence whose end day is today
        ' still passes.
        Dim today As Date = Date.Today
        Dim lic_from As Date = Date.Parse(ss(1))
        Dim lic_to As Date = Date.Parse(ss(2))
        If Date.Compare(today, lic_from) < 0 Then
            MsgBox(String.Format(My.Resources.Resources.MSG_LIC_ERROR3, ss(1), ss(2), ProductName), MsgBoxStyle.OkOnly, resource_Title)
            Return Nothing
        End If
        If Date.Compare(today, lic_to) > 0 Then
            MsgBox(String.Format(My.Resources.Resources.MSG_LIC_ERROR3, ss(1), ss(2), ProductName), MsgBoxStyle.OkOnly, resource_Title)
            Return Nothing
        End If
        Return ss
    End Function
    ''' <summary>
    ''' A "MacAddr" value in the registry decides the result alone when present. Without it, active
    ''' interfaces are tried first and then every interface, so a licence bound to an adapter that
    ''' is currently down still matches.
    ''' </summary>
    Private Function checkMacAddr(ByVal lic_MacAddr As String) As Boolean
        Dim ret As Boolean = False
        Dim MacAddr As String
        Dim ni As System.Net.NetworkInformation.NetworkInterface
        Dim nics As System.Net.NetworkInformation.NetworkInterface()
        Dim regkey As Microsoft.Win32.RegistryKey =
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyname2, False)
        ' GetValue returns "#" when the value is missing, which makes the code fall through to the
        ' interface scan.
        If Not regkey Is Nothing Then
            MacAddr = regkey.GetValue("MacAddr", "#")
            regkey.Close()
            If MacAddr <> "#" Then
                If MacAddr = lic_MacAddr Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
        nics = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each ni In nics
            If ni.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up Then
                MacAddr = ni.GetPhysicalAddress().ToString()
                ' Colons are removed so that the comparison is against the address as digits only,
                ' the same form getMacAddr returns.
                MacAddr = MacAddr.Replace(":", "")
                If MacAddr = lic_MacAddr Then
                    ret = True
                    Exit For
                End If
            End If
        Next
        If ret = False Then
            For Each ni In nics
                MacAddr = ni.GetPhysicalAddress().ToString()
                MacAddr = MacAddr.Replace(":", "")
                If MacAddr = lic_MacAddr Then
                    ret = True
                    Exit For
                End If
            Next
        End If
        Return ret
    End Function
    ''' <summary>
    ''' The licence file holds Base64 text, one byte per character. It is decoded, DES-decrypted
    ''' with key and IV both built from the key bytes, the first 8 plaintext bytes are dropped, and
    ''' the rest is read as code page 932 and split on commas.
    ''' </summary>
    Private Function DesCryptyVB(ByVal source() As Byte, ByVal key() As Byte) As String()
        Dim ss_tmp() As Byte
        Dim ss_tmp2() As Byte
        Dim ss() As String
        Dim resource_Title As String = "telnoNor Viewer Studio"
        Try
            ' Each file byte becomes the character with the same code, so Base64 decoding sees the
            ' file's text exactly.
            Dim temp_arry(source.Length - 1) As Char
            For i As Integer = 0 To source.Length - 1
                temp_arry(i) = Convert.ToChar(source(i))
            Next

            Dim SourceBytes() As Byte = Convert.FromBase64CharArray(temp_arry, 0, temp_arry.Length)

            Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider

            'Resize the BytesKey and IV to match the requirements
            DES.Key = ResizeBytesArray(key, DES.Key.Length)
            ' Key and IV come from the same resized bytes, as in EncryptString and DecryptString.
            DES.IV = ResizeBytesArray(key, DES.IV.Length)

            'Create a DES decryptor from the DES instance
            Dim DecryptorTest As ICryptoTransform = DES.CreateDecryptor()

            ss_tmp = DecryptorTest.TransformFinalBlock(SourceBytes, 0, SourceBytes.Length)
            ' ReDim gives ss_tmp.Length + 1 elements, and only ss_tmp.Length - 8 of them are
            ' filled. The decoded string therefore ends in zero characters, which fall into the
            ' last field; checkLicence and checkLic read only fields 0 to 3.
            ReDim ss_tmp2(ss_tmp.Length)
            For i As Integer = 8 To ss_tmp.Length - 1
                ss_tmp2(i - 8) = ss_tmp(i)
            Next
            DecryptorTest.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.OkOnly, resource_Title)
            Return Nothing
        End Try
        ' Code page 932 is Shift_JIS, the same encoding GetByteCount and getStringByte measure
        ' with.
        ss = System.Text.Encoding.GetEncoding(932).GetString(ss_tmp2).Split(","c)
        Return ss
    End Function
    ''' <summary>
    ''' telnoNorPath must not end in a backslash, since one is added here. A missing file leaves its
    ''' flag False without any message.
    ''' </summary>
    Public Sub checkLic(ByVal telnoNorPath As String)
        Dim filename1 As String = telnoNorPath & "\Licencekey1.lic"
        Licence_1 = False
        If filename1 <> "" And File.Exists(filename1) Then
            Dim retlic As String() = Common.checkLicence(filename1)
            If retlic IsNot Nothing Then
                If Common.getProductEdition(retlic(3)) = "" Then
                    Licence_1 = True
                End If
            End If
        End If
        ' Checked after the first file, so a valid "PE" licence here can only raise Licence_1; it
        ' never clears it.
        Dim filename2 As String = telnoNorPath & "\Licencekey2.lic"
        Licence_2 = False
        If filename2 <> "" And File.Exists(filename2) Then
            Dim retlic As String() = Common.checkLicence(filename2)
            If retlic IsNot Nothing Then
                If Common.getProductEdition(retlic(3)) = "PE" Then
                    Licence_2 = True
                    Licence_1 = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only two product ids map to "PE"; every other id, including an empty one, returns "" and
    ''' counts as the edition checked for the first licence file.
    ''' </summary>
    Public Function getProductEdition(ByVal product_id As String) As String
        Dim ret As String = ""
        If product_id = "IV10PA01" Then
            ret = "PE"
        End If
        If product_id = "AMSSP009" Then
            ret = "PE"
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Maps each of the four known ids to "1" or "2" and any other id to "". The ids are compared
    ''' exactly, case included.
    ''' </summary>
    Public Function getProductSequence(ByVal product_id As String) As String
        Dim ret As String = ""
        If product_id = "IV10SA01" Then
            ret = "1"
        End If
        If product_id = "IV10PA01" Then
            ret = "2"
        End If

        If product_id = "AMSS008" Then
            ret = "1"
        End If
        If product_id = "AMSSP009" Then
            ret = "2"
        End If
        Return ret
    End Function
    Public Function getProductName(ByVal product_id As String) As String
        Dim ret As String = ""
        If product_id = "IV10SA01" Then
            ret = "telnoNor Viewer Studio Standard Edition"
        End If
        If product_id = "IV10PA01" Then
            ret = "telnoNor Viewer Studio Professional Edition"
        End If

        If product_id = "AMSS008" Then
            ret = "@meeting studion"
        End If
        If product_id = "AMSSP009" Then
            ret = "@meeting studio professional"
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns the first active interface's address with colons removed, or "" when no interface is
    ''' up. Interface order comes from GetAllNetworkInterfaces.
    ''' </summary>
    Public Function getMacAddr() As String
        Dim macaddr As String = ""
        Dim ni As System.Net.NetworkInformation.NetworkInterface
        Dim nics As System.Net.NetworkInformation.NetworkInterface()
        nics = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each ni In nics
            If ni.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up Then
                macaddr = ni.GetPhysicalAddress().ToString()
                macaddr = macaddr.Replace(":", "")
                Exit For
            End If
        Next
        Return macaddr
    End Function
    ''' <summary>
    ''' Returns the response body, or Nothing on a WebException. Exceptions of any other kind are
    ''' not caught here and reach the caller.
    ''' </summary>
    Public Function HTTPSend_PostData(ByVal url As String, ByVal param As NameValueCollection) As String
        Dim HttpWebReq As HttpWebRequest
        Dim HttpWebRes As HttpWebResponse
        Dim enc As Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim ret As String = Nothing

        Try
            Dim sParam As String = ""
            Dim key As String
            ' Values are URL-encoded as UTF-8 but keys are used as given. For example {a: "x y"}
            ' becomes "a=x+y&", with the trailing ampersand left in place.
            For Each key In param.Keys
                sParam += String.Format("{0}={1}&", key, HttpUtility.UrlEncode(param(key), enc))
            Next

            Dim bPost As Byte() = enc.GetBytes(sParam)

            'HTTP POST用パラメータ設定 
            HttpWebReq = DirectCast(WebRequest.Create(url), HttpWebRequest)
            'タイムアウト秒数：3秒 
            HttpWebReq.Timeout = 3000
            'POSTメソッド 
            HttpWebReq.Method = "POST"
            '文字コードタイプ 
            HttpWebReq.ContentType = "application/x-www-form-urlencoded"
            'コンテンツの長さ 
            HttpWebReq.ContentLength = bPost.Length

            'リクエストストリームへの書き込み 
            Dim req As Stream = HttpWebReq.GetRequestStream()
            req.Write(bPost, 0, bPost.Length)
            req.Close()

            'レスポンスを取得 
            HttpWebRes = DirectCast(HttpWebReq.GetResponse(), HttpWebResponse)
            Dim res As Stream = HttpWebRes.GetResponseStream()
            Dim sr As New StreamReader(res, enc)
            ret = sr.ReadToEnd()

            sr.Close()
            res.Close()
            ' Any response that does not throw is recorded as 200, whatever its actual success
            ' code.
            httpstatus = 200
        Catch ex As WebException
            ' ProtocolError means the server answered with an error status, so ex.Response carries
            ' the code; other statuses, such as a timeout after 3 seconds, have no usable
            ' response.
            If ex.Status = WebExceptionStatus.ProtocolError Then
                Dim errorRes As HttpWebResponse = DirectCast(ex.Response, HttpWebResponse)
                httpstatus = errorRes.StatusCode
                ' 403, 400 and 404 are recorded in httpstatus silently, so the caller must handle
                ' them; other codes also show a message box.
                If errorRes.StatusCode = HttpStatusCode.Forbidden Or
                        errorRes.StatusCode = HttpStatusCode.BadRequest Or
                        errorRes.StatusCode = HttpStatusCode.NotFound Then
                Else
                    MsgBox(String.Format(My.Resources.Resources.MSG_SEND_ERROR1, errorRes.StatusCode, errorRes.StatusDescription))
                End If
                httpstatus = errorRes.StatusCode
                errorRes.Close()
            Else
                httpstatus = 0
                MsgBox(String.Format(My.Resources.Resources.MSG_SEND_ERROR2, ex.Message, ex.Status))
            End If
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' Same Shift_JIS byte count as getStringByte, looked up under the other registered name of the
    ''' encoding.
    ''' </summary>
    Public Function GetByteCount(ByVal target As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(target)
    End Function
    ''' <summary>
    ''' UTF-8 text is DES-encrypted with key and IV both built from the key string by
    ''' ResizeBytesArray, and the result is returned as Base64. DecryptString with the same key
    ''' reverses it.
    ''' </summary>
    Public Function EncryptString(ByVal str As String, ByVal key As String) As String
        Dim plainBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)
        Dim keyBytes As Byte()
        Dim destBytes As Byte()

        '暗号化プロバイダ
        Dim cryptProvider As DESCryptoServiceProvider = New DESCryptoServiceProvider()

        '暗号化キーを生成する 
        keyBytes = System.Text.Encoding.UTF8.GetBytes(key)
        'カプセル化されたキーのサイズに、キーの長さをそろえる 
        cryptProvider.Key = ResizeBytesArray(keyBytes, cryptProvider.Key.Length)
        '初期化ベクタ(IV)を生成する 
        cryptProvider.IV = ResizeBytesArray(keyBytes, cryptProvider.IV.Length)

        '暗号化された文字列を生成する(VBバージョン) 
        'MemoryStreamオブジェクトの作成 
        Dim srcStream As MemoryStream = New MemoryStream()
        '暗号化オブジェクトの作成 
        Dim encryptor As ICryptoTransform = cryptProvider.CreateEncryptor()
        '暗号化ストリームの作成 
        Dim destStream As CryptoStream = New CryptoStream(srcStream, encryptor, _
            CryptoStreamMode.Write)

        '暗号化ストリームへの書き込み 
        destStream.Write(plainBytes, 0, plainBytes.Length)
        ' FlushFinalBlock writes the padded last block; without it, ToArray would miss the final
        ' bytes.
        destStream.FlushFinalBlock()

        '()書き込まれた配列を取得 
        destBytes = srcStream.ToArray()

        'リソースを解放する 
        destStream.Close()
        srcStream.Close()

        Return Convert.ToBase64String(destBytes)
    End Function
    ''' <summary>
    ''' Expects Base64 from EncryptString made with the same key string. FromBase64String throws on
    ''' text that is not Base64.
    ''' </summary>
    Public Function DecryptString(ByVal str As String, ByVal key As String) As String

        '暗号化プロバイダ
        Dim cryptProvider As DESCryptoServiceProvider = New DESCryptoServiceProvider()

        '暗号化キーを生成する 
        Dim keyBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        'カプセル化されたキーのサイズに、キーの長さをそろえる 
        cryptProvider.Key = ResizeBytesArray(keyBytes, cryptProvider.Key.Length)
        '初期化ベクタ(IV)を生成する 
        cryptProvider.IV = ResizeBytesArray(keyBytes, cryptProvider.IV.Length)

        'Base64 の制限に従って、暗号化文字列をバイト数の配列にカプセル化する 
        Dim srcBytes As Byte() = Convert.FromBase64String(str)

        'MemoryStreamオブジェクトの作成 
        Dim srcStream As MemoryStream = New MemoryStream(srcBytes)
        '暗号化を解除するためのICryptoTransformの作成 
        Dim decryptor As ICryptoTransform = cryptProvider.CreateDecryptor()

        '暗号化解除ストリームの作成 
        Dim destStream As CryptoStream = New CryptoStream(srcStream, decryptor, _
                CryptoStreamMode.Read)

        '文字配列を取得 
        Dim reader As StreamReader = New StreamReader(destStream, _
            System.Text.Encoding.UTF8)
        ' ReadToEnd pulls the decryption through the CryptoStream, which also removes the padding,
        ' and decodes the result as UTF-8 to match EncryptString.
        Dim value As String = reader.ReadToEnd()

        'リソースを解放する 
        reader.Close()
        destStream.Close()
        srcStream.Close()

        Return value
    End Function

    '共有鍵暗号化アルゴリズムで使用するインスタンスが要求する
    'サイズに合わせて、バイト数の配列をリサイズする
    Private Function ResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        ' Shorter input is copied and zero-filled: a 3-byte key fills positions 0 to 2, and 3 to 7
        ' stay 0. Longer input wraps around with XOR: a 10-byte key into 8 puts bytes 8 and 9 into
        ' positions 0 and 1 combined with bytes 0 and 1.
        Dim newBytes(newSize - 1) As Byte
        Dim i As Integer
        If bytes.Length <= newSize Then
            '要求されるサイズのほうが大きい時は、
            'バイト数の配列に連続して格納し、
            '残った部分は0扱いにする
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next i
        Else
            '要求されるサイズのほうが小さい時は、
            'バイト数の配列をXORでまとめ込む
            Dim j As Integer = 0
            ' newBytes starts as zeros, so the first pass of the wrap just copies; only the bytes
            ' past newSize change earlier positions.
            For i = 0 To bytes.Length - 1
                newBytes(j) = CByte(newBytes(j) Xor bytes(i))
                j += 1
                If j >= newBytes.Length Then
                    j = 0
                End If
            Next i
        End If
        Return newBytes
    End Function
    ''' <summary>
    ''' Writes &lt;name&gt;val&lt;/name&gt;; the writer escapes special characters in val.
    ''' </summary>
    Public Sub writeElement(ByVal xmlWriter As System.Xml.XmlTextWriter, ByVal name As String, ByVal val As String)
        xmlWriter.WriteStartElement(name)
        xmlWriter.WriteString(val)
        xmlWriter.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Only the UI culture changes, so resource lookups such as the My.Resources messages follow it
    ''' from then on, while number and date formatting keep the current culture.
    ''' </summary>
    Public Sub setLocale()
        Dim locale As String = ""
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyname2, False)
        If Not regkey Is Nothing Then
            locale = regkey.GetValue("Locale", "")
            regkey.Close()
        End If
        If locale <> "" Then
            Dim allci() As System.Globalization.CultureInfo =
            System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
            For Each ci As System.Globalization.CultureInfo In allci
                ' The tag must match the registry value exactly; with no match the UI culture is
                ' left unchanged.
                If ci.IetfLanguageTag = locale Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = ci
                    Exit For
                End If
            Next ci
        End If
    End Sub
    ''' <summary>
    ''' Returns the screen's horizontal DPI as a percentage of 96: 96 gives 100, 120 gives 125 and
    ''' 144 gives 150. DpiX is a Single and is rounded when stored in the Integer.
    ''' </summary>
    Public Function GetDPIX() As Integer
        Dim cst As Graphics = Graphics.FromHwnd(IntPtr.Zero)
        Dim dpi As Integer = cst.DpiX
        cst.Dispose()
        Return CInt(dpi / 96 * 100)
    End Function
    Public Function GetDPIY() As Integer
        Dim cst As IntPtr = Common.GetDC(IntPtr.Zero)
        ' The GetDeviceCaps result for index 90 on the screen DC is treated as dots per inch and
        ' scaled like GetDPIX. The DC is released right after the read.
        Dim dpi As Integer = GetDeviceCaps(cst, 90)
        Common.ReleaseDC(IntPtr.Zero, cst)
        Return CInt(dpi / 96 * 100)
    End Function
End Module
