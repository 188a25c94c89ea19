Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  リソースの検索などに使用する、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dalleVan.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_license() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_license", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_list() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_list", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_preview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_send() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_send", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_setting() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_setting", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ico_syncslide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_syncslide", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_AUTOCONFIG_1() As String
            Get
                Return ResourceManager.GetString("MSG_AUTOCONFIG_1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_ESERVRER_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_ESERVRER_REQ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG10() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FormOption_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_FormOption_MSG6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Google permission is required to add the event into your Google calendar. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_GoogleCal_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_GoogleCal_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  The error was returned when telnoNor tried to export this event into your Google calendar: {0} のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_GoogleCal_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_GoogleCal_MSG2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Incorrect license code. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LIC_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Error encountered. Your license could not be activated properly. Please click activate once again. If you still have a problem in activating your license, please click the Chat button below to live chat with our Support team. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LIC_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Incorrect license code. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LIC_ERROR3() As String
            Get
                Return ResourceManager.GetString("MSG_LIC_ERROR3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  To use the other features, you need to duplex with another laptop. Follow the steps below:{0}
        '''1. Copy my person info and paste to other computer.  Click OK.
        '''Person info: {1}
        '''2. Duplex server url in other computer: {2}
        '''3. Paste your personal info at the other computer. Click Edit
        '''4. Click Duplex to complete steps. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  To use the other features, you need to duplex with another laptop. Follow the steps below:
        '''1. Copy my person info and paste to other computer.  Click OK.
        '''Person info: {0}
        '''2. Duplex server url in other computer: {1}
        '''3. Paste your personal info at the other computer. Click Edit
        '''4. Click Duplex to complete steps. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG1X() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG1X", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Activate failed.  Please check you are not online now ! のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Activate success.  Please re-open MS Excel again. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Please select personal info and open again. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Your key is expired. Do you want to update it ? のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Please input valid license code. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  You have been logged in with another machine. Please re-login to access. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_MSG7() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_MSG7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  No valid license code. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_LICFORM_TITLE() As String
            Get
                Return ResourceManager.GetString("MSG_LICFORM_TITLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Please select a meeting to join. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Meeting_Place() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_Place", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This is a private meeting. Please re-enter session key and join the meeting. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Meeting_Priv() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_Priv", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  To invite students into this session, share this link :
        '''{0}
        '''
        '''To close this session, click:
        '''{1}
        '''Click OK to copy URL into your clipboard. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Meeting_URL() As String
            Get
                Return ResourceManager.GetString("MSG_Meeting_URL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Incorrect password.  The file is encrypted. The password must be between 1 and 32 characters. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Set your password. Click the box below, type a password (up to 32 characters) and click OK. Your password must be between 1 and 32 characters. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  The file is encrypted. Please enter a password. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR3() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Password on telnoNor Viewer and your file don&apos;t match.  Please enter the password into the box below and click OK. If you can&apos;t remember what it is, click I forgot my password button to remove it and create a new one. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR4() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This file is encrypted and the password set in Adobe Acroba&amp; のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR5() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Please enter both Old Password and New Password for update. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_OPTION_ERROR6() As String
            Get
                Return ResourceManager.GetString("MSG_OPTION_ERROR6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PDF ID: のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_DocID() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_DocID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot retrieve PDF file ID. Please close and re-open this form. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG10() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG10", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  You must select a file in the list. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG101() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG101", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG11() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG11", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Upload failed.  Please try again. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG12() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This PDF file is too large. For telnoNor to function properly tutorial files need to be less than 25MB. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG13() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG13", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Start to upload. Please wait.
        '''After completion, MS Excel will be closed to save your changes. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG14() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG14", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  The file has been successfully uploaded. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG15() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG15", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Processing file. Please wait a moment. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG17() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG17", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This name is already in use. Please use a different name. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG18() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG18", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Incorrect session. Please re-open this form. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG19() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG19", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  You don&apos;t have the permission.  Your access level is a student. Only the content provider can use this command. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG20() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG20", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  The confirmation photo cannot be deleted. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG201() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG201", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Delete failed. Please try again. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG21() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG21", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PDFs have been deleted successfully. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG22() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG22", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PDF file is not uploaded. Bookmark settings cannot be applied. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG23() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG23", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cannot connect to the server. Your Internet connection or the server of telnoNor may be busy. Please re-open this form and try how again later. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG24() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG24", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  You must select a PDF file. Choose one in the list above of the under manage files. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG25() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG25", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This PDF file will be deleted.  Are you sure you want to continue ? のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG26() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG26", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This name is already in use. Please use a different name. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG27() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG27", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Name is too long.  Please reduce size of the name. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Time is too short. Please increase the time. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG5() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  You must first select an index before you can modify its color. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG6() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG6", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Entry cannot be empty. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG7() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Provide an address for the files you&apos;re going to upload. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG8() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG8", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Course name cannot be empty. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDailog_MSG9() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG9", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Create folder の ResourceString を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDialog_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Folder path must be specified の ResourceString を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDialog_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Folder is created の ResourceString を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_PDFDialog_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDialog_MSG3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Select account type に類似した文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Ribon1_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This is the cheapest and the minimun feature setting account. You can't change any option in general setting form except Google credential using browser. Click OK to continue. に類似した文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Ribon1_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This is the premium account and the file will be uploaded into the cloud server running by telnoNor Inc. You can&apos;t set any personal password so that student can be logged in their own server. Click OK to contiune. に類似した文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Ribon1_MSG3() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This is private server account.  You need provide your own server and setting in general setting. Click OK to continue. に類似した文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Ribon1_MSG4() As String
            Get
                Return ResourceManager.GetString("MSG_Ribon1_MSG4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  There is a problem connecting to the server. Your Internet connection may be off or the server may be busy. Try again, or restore your previous version of the file using MS File &amp;gt; Manage Versions. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_SEND_ERROR1() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_ERROR1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  There is a problem connecting to the server. Your Internet connection may be off or the server may be busy. Try again, or restore your previous version of the file using MS File &amp;gt; Manage Versions. {0} のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_SEND_ERROR2() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_ERROR2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  This course has been decided not to publish on help side.  Please use other course name and try again. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_USERLIST_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  (Unkown) のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_USERLIST_MSG2() As String
            Get
                Return ResourceManager.GetString("MSG_USERLIST_MSG2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Individual students will be grouped using above icon and name of group to easy to admin for activity control. のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MSG_Users_MSG1() As String
            Get
                Return ResourceManager.GetString("MSG_Users_MSG1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  telnoNor Viewer Studio for Excel 2013 に類似した文字列を検索します。
        '''</summary>
        Friend ReadOnly Property TITLE() As String
            Get
                Return ResourceManager.GetString("TITLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  telnoNor Viewer のようなローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property TITLE_BOOKMARK() As String
            Get
                Return ResourceManager.GetString("TITLE_BOOKMARK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Select folder の ResourceString を検索します。
        '''</summary>
        Friend ReadOnly Property TITLE_SELECT_FOLDER() As String
            Get
                Return ResourceManager.GetString("TITLE_SELECT_FOLDER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Setting Options の ResourceString を検索します。
        '''</summary>
        Friend ReadOnly Property TITLE_SETTING_OPTION() As String
            Get
                Return ResourceManager.GetString("TITLE_SETTING_OPTION", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
