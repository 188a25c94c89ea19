' An Excel add-in class that connects Excel, its task panes and its ribbon, and keeps the settings
' the rest of the program shares in Shared fields. The generated part builds the host objects in a
' fixed order. Startup then loads registry settings, the UI culture, titles, the back color and
' the license state, and enables ribbon buttons to match. Workbook open and close events show or
' hide ribbon groups and enable Preview when a PDF for the workbook exists. Panes are made on
' request and disposed at shutdown. The outbound methods read fields that Startup fills: one sends
' comma-joined messages over UDP and/or HTTP, and one uploads a file as a multipart POST and
' returns a download URL.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32
Imports System.Text
Imports System.Collections.Specialized
Imports System.Net


<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection
    Friend WithEvents Application As Global.Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Startup fills this from the machine-wide "Key" registry value, or leaves it empty when that
    ''' key is missing. Startup compares it to decide whether to set Licence_1 directly or to call
    ''' checkLic.
    ''' </summary>
    Public Shared internal_key As String = ""  ' ライセンスキーの格納に使う
    Public Shared autoconfig As Boolean = False

    ''' <summary>
    ''' sendBroadcastMessage sends through this client when localmsg is True. Nothing in this class
    ''' assigns it, so it must be set before a local send.
    ''' </summary>
    Public broadcast As System.Net.Sockets.UdpClient = Nothing

    Public Shared vnc_port_admin As Integer = 29001
    ''' <summary>
    ''' Destination UDP port for local broadcasts in sendBroadcastMessage.
    ''' </summary>
    Public Shared vnc_port As Integer = 29000

    ''' <summary>
    ''' The room tag is added to every message payload and query string, and it is posted as the
    ''' "room" form field on upload.
    ''' </summary>
    Public Shared my_room As String = "#room1"
    ''' <summary>
    ''' The group is the last comma-separated field of each message payload.
    ''' </summary>
    Public Shared g_group As String = ""

    ' The settings and state that Ribbon1, the panes and the forms read and write.
    Public Shared oiStudyPath As String
    ''' <summary>
    ''' GetBackColor sets this, and Initialize_Panel applies it to each pane control. It stays at
    ''' its default when the theme can't be read.
    ''' </summary>
    Public Shared oBackColor As Color
    Public Shared oLocale As String
    Public Shared oVersion As String
    Public Shared oTargetPath As String
    Public Shared oTitle As String
    Public Shared oTabTitle As String
    Public Shared oServer As String
    Public Shared oUser As String
    Public Shared oPassword As String
    Public Shared g_iesUserID As String
    ''' <summary>
    ''' Set to True only once Startup passes its Excel version check.
    ''' </summary>
    Public Shared oOfficeInvoke As Boolean
    Public Shared oOEM As String
    Public Shared oDPIX As Integer
    ''' <summary>
    ''' Only ever set to True, when the user's AutoSearch value is "1" or missing. Otherwise it
    ''' keeps its default of False.
    ''' </summary>
    Public Shared autoSearch As Boolean
    Public Shared saveFilename As String
    Public Shared myControlL As UserControlList
    Public Shared myControlO As UserControlOption
    ''' <summary>
    ''' The current pane handles. Each new Initialize_Panel call replaces them.
    ''' </summary>
    Public Shared myTaskPaneL As CustomTaskPane
    Public Shared myTaskPaneO As CustomTaskPane
    Public Shared server_URL As String
    Public Shared serverRelayURL As String
    Public Shared localmsg As Boolean
    Public Shared msgserver As Boolean
    Public Shared serverMessage_URL As String
    Public Shared serverMessgae_Interval As Integer

    'タスク ペインを保持
    Friend WithEvents myTaskPaneL_event As CustomTaskPane
    ''' <summary>
    ''' These hold the same panes as myTaskPaneL and myTaskPaneO. The Handles clauses below are
    ''' bound to these WithEvents fields, so Initialize_Panel assigns both.
    ''' </summary>
    Friend WithEvents myTaskPaneO_event As CustomTaskPane

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As Global.System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        ' Stored so that InitializeControls can build the task pane and smart tag collections
        ' through the factory.
        Globals.Factory = factory
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' The Application must be fetched first, because the Handles clauses for workbook events
        ' are bound to this field.
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        ' This step creates CustomTaskPanes and VstoSmartTags. BeginInitialization,
        ' EndInitialization and OnShutdown use both collections without a null check.
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCachedData()
        ' With no data host there is no cached data to fill, so the step is skipped.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub BindToData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        ' Begins initialization on the add-in and then on both collections. EndInitialization ends
        ' it in reverse order.
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub EndInitialization()
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeComponents()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub OnShutdown()
        ' The collections are disposed before the base shutdown runs.
        Me.VstoSmartTags.Dispose()
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    Private Sub Application_WorkbookOpen(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookOpen
        Dim v_docid As String = ""
        Dim v_filename As String

        Try
            ' A missing or unreadable document ID is swallowed here, which leaves v_docid empty so
            ' Preview is not enabled.
            If isDocumentProperty(Wb.CustomDocumentProperties, My.Resources.MSG_PDFDailog_DocID) Then
                v_docid = Wb.CustomDocumentProperties(My.Resources.MSG_PDFDailog_DocID).Value
            End If
        Catch ex As Exception
            ' do nothing
        End Try

        ' Example: for a Wb.FullName of "C:\w\Report.xlsx" and a doc ID of "A1", the check looks
        ' for oTargetPath & "A1\Report.pdf". No separator is inserted before the doc ID, so
        ' oTargetPath is expected to end with one.
        v_filename = System.IO.Path.GetFileNameWithoutExtension(Wb.FullName) & ".pdf"
        If v_docid <> "" Then
            If System.IO.File.Exists(oTargetPath & v_docid & "\" & v_filename) Then
                ' This only enables Preview; nothing here disables it again.
                ' Preview opens saveFilename, so it names the PDF found here.
                saveFilename = v_filename
                Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True
            End If
        End If

        ' Both groups are shown for every opened workbook, whether or not a doc ID was found.
        Globals.Ribbons.Ribbon1.Group_Action.Visible = True
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = True

    End Sub

    Private Sub Application_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef cancel As Boolean) Handles Application.WorkbookBeforeClose

        If myTaskPaneL IsNot Nothing Then
            myTaskPaneL.Visible = False
        End If

        ' Excel raises this event while the closing workbook is still in the collection, so a
        ' count of 1 means the last workbook is closing.
        If Application.Workbooks.Count = 1 Then
            Globals.Ribbons.Ribbon1.Group_Action.Visible = False
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = False
        End If

    End Sub

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        Dim oRegKey As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        Dim sInitialDirectory As String

        ' On any Excel version other than "14.0", the tab is hidden and setup stops here. Every
        ' Shared setting then keeps its declared default.
        If Application.Version <> "14.0" Then
            Globals.Ribbons.Ribbon1.Tabs(0).Visible = False
            Return
        End If

        sInitialDirectory = System.IO.Directory.GetCurrentDirectory()
        oOfficeInvoke = True                        ' ここを通ったらオフィスから起動された

        Trace.WriteLine(Now.ToString("HH:mm:ss.fff") & ": start")

        internal_key = ""
        oOEM = ""
        ' The machine-wide settings are opened read-only. If the key is missing, oiStudyPath stays
        ' Nothing and internal_key and oOEM stay empty.
        Dim regkey As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If regkey IsNot Nothing Then
            oiStudyPath = regkey.GetValue("Path", "")
            internal_key = regkey.GetValue("Key", "")
            oLocale = regkey.GetValue("Locale", "")
            oOEM = regkey.GetValue("OEM", "")
            regkey.Close()
        Else
            oLocale = ""
        End If
        ' The per-user settings sit under a different subkey path than the machine-wide ones. A
        ' missing User value defaults to "ies".
        Dim userkey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(oRegKey, False)
        If userkey IsNot Nothing Then
            oTargetPath = userkey.GetValue("Target", "")
            oServer = userkey.GetValue("Server", "")
            oUser = userkey.GetValue("User", "ies")
            ' The stored password is passed through DecryptString before use. An empty or absent
            ' value gives an empty password.
            If CStr(userkey.GetValue("Pass", "")) <> "" Then
                Dim v_pass As String
                v_pass = userkey.GetValue("Pass", "")
                v_pass = DecryptString(v_pass, "23iStudy45")
                oPassword = v_pass
            Else
                oPassword = ""
            End If
            If CStr(userkey.GetValue("AutoSearch", "1")) = "1" Then
                autoSearch = True
            End If
            userkey.Close()
        Else
            oTargetPath = ""
        End If

        oDPIX = GetDPIX()

        ' 起動時の言語設定
        If oLocale <> "" Then
            ' The tag must match a culture's IETF tag exactly. With no match, the UI culture stays
            ' unchanged. This is set before oTitle is read, so later My.Resources lookups use the
            ' chosen language.
            Dim all_cultures As System.Globalization.CultureInfo() = _
                System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
            Dim culture As System.Globalization.CultureInfo
            For Each culture In all_cultures
                If culture.IetfLanguageTag = oLocale Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = culture
                    Exit For
                End If
            Next culture
        End If

        oVersion = Application.Version

        oTitle = My.Resources.TITLE
        oTabTitle = "telnoNor Viewer"

        ' For this OEM value, the title and tab label come from getText in a resource assembly
        ' loaded by reflection from oiStudyPath. On failure a message is shown, and any value
        ' already assigned before the error stays.
        If oOEM = "@meeting" Then
            Try
                Dim telnoNorViewerStudioResourceCustom As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(oiStudyPath & "\telnoNorViewerStudioResource.dll")
                Dim telnoNorViewerResourceCustom As Object = telnoNorViewerStudioResourceCustom.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim method_msg As System.Reflection.MethodInfo = telnoNorViewerResourceCustom.GetType().GetMethod("getText")
                Dim args_msg As Object() = New Object() {"TITLE"}
                oTitle = method_msg.Invoke(telnoNorViewerResourceCustom, args_msg)
                args_msg = New Object() {"TAB_TITLE"}
                oTabTitle = method_msg.Invoke(telnoNorViewerResourceCustom, args_msg)
                Globals.Ribbons.Ribbon1.telnoNorViewerTab1.Label = oTabTitle
            Catch ex As Exception
                MsgBox("Err:" & ex.Message)
            End Try
        End If

        ' GetBackColor builds its registry path from oVersion, so oVersion must be assigned first.
        GetBackColor()

        ' Both branches leave Licence_1 set for Ribon_Licence, which applies it to the ribbon
        ' right after.
        If internal_key = "<MASTER_LICENSE_KEY>" Then
            Licence_1 = True
        Else
            Dim folder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) _
                & "\telnoNor Viewer Studio"
            checkLic(folder)
        End If
        Ribon_Licence()

        Trace.WriteLine(Now.ToString("HH:mm:ss.fff") & ": fin")

    End Sub

    ''' <summary>
    ''' Enables the three licensed buttons to match Licence_1. Send is always disabled here,
    ''' whatever the license says.
    ''' </summary>
    Public Sub Ribon_Licence()
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.Button_SlideList.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_Send.Enabled = False
    End Sub

    ''' <summary>
    ''' "L" adds the bookmark list pane and "O" adds the options pane, whose dock position the user
    ''' cannot change. Any other value adds nothing. Each call adds a new pane, and a repeated
    ''' letter leaves the Shared field pointing at the newest one.
    ''' </summary>
    Public Sub Initialize_Panel(ByVal no As String)

        If no = "L" Then
            myControlL = New UserControlList()
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK)
            myTaskPaneL_event = myTaskPaneL
            myControlL.BackColor = oBackColor
        End If

        If no = "O" Then
            myControlO = New UserControlOption()
            myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION)
            myTaskPaneO.DockPositionRestrict = MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
            myTaskPaneO_event = myTaskPaneO
            myControlO.BackColor = oBackColor
        End If

        ' Preview is disabled after every call, whichever pane was requested.
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False

    End Sub
 
    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        'タスクペインの解放
        If myControlL IsNot Nothing Then
            myControlL.Dispose()
            myTaskPaneL.Dispose()
        End If
        If myControlO IsNot Nothing Then
            myControlO.Dispose()
            myTaskPaneO.Dispose()
        End If

    End Sub

    Private Sub myTaskPaneL_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTaskPaneL_event.VisibleChanged
        ' Keeps the ribbon toggle in step with the pane, including when the user closes the pane
        ' from its own close button.
        Globals.Ribbons.Ribbon1.Button_SlideList.Checked = myTaskPaneL.Visible()
    End Sub

    Private Sub myTaskPaneO_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTaskPaneO_event.VisibleChanged
        ' Does the same for the options pane and the Setting toggle.
        Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible()
        If myTaskPaneO.Visible() = True Then
        End If
    End Sub

    Public Shared Function GetAppPath() As String
        ' Returns the folder of the running add-in assembly, taken from its file location.
        Dim fi As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Return fi.DirectoryName
    End Function
    Public Shared Sub GetBackColor()
        Dim oRegKey As String = "SOFTWARE\Microsoft\Office\"
        ' Reads the Office theme for this Excel version from HKCU. If the key is missing, iColor
        ' stays 0 and oBackColor is left unchanged.
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(oRegKey & oVersion & "\Common")
        Dim iColor As Integer
        If regkey IsNot Nothing Then
            If oVersion = "12.0" Then
                ' Example: under "14.0" with no Theme value, the default 2 applies, which picks
                ' (238, 238, 244). A theme value other than 1, 2 or 3 leaves oBackColor unchanged.
                iColor = regkey.GetValue("Theme", 1)
            Else
                iColor = regkey.GetValue("Theme", 2)
            End If
            regkey.Close()
        End If
        If iColor = 1 Then
            oBackColor = Color.FromArgb(213, 228, 242)
        End If
        If iColor = 2 Then
            oBackColor = Color.FromArgb(238, 238, 244)
        End If
        If iColor = 3 Then
            oBackColor = Color.FromArgb(235, 235, 235)
        End If
    End Sub

    'メッセージ
    Public Shared Sub Setting_Show()

    End Sub

    Public Sub sendBroadcastMessage(ByVal message_type As String, ByVal annotation_str As String)
        ' Broadcast target: the user's BroadcastAddress value when it is set, otherwise the
        ' limited broadcast address.
        Dim host As String = If(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\PririLix\telnoNor Viewer Studio", "BroadcastAddress", Nothing), "255.255.255.255")
        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
        ' Example: for type "PAGE", annotation "3", room "#room1" and an empty group, the payload
        ' is "PAGE,3,#room1,". Encoding.ASCII turns characters outside ASCII into "?".
        Dim sendBytes As Byte() = enc.GetBytes(message_type & "," & annotation_str & "," & my_room & "," & g_group)

        ' The local UDP send and the server send are checked separately, so one call can do both,
        ' either, or neither.
        If localmsg = True Then
            broadcast.Send(sendBytes, sendBytes.Length, host, vnc_port)
        End If
        If msgserver = True Then
            ' The sender and the room are percent-encoded for the query string, so the room's "#"
            ' becomes "%23" as in the upload URL.
            Dim url As String = serverMessage_URL & "?mode=send&from=" & Uri.EscapeDataString(g_iesUserID) & "&to=" & Uri.EscapeDataString(my_room)
            Dim post_data As New NameValueCollection

            Try
                ' メッセージデータSET
                post_data.Add("xml", message_type & "," & annotation_str & "," & my_room & "," & g_group)
                ' HTTP POST送信後、レスポンス取得
                Dim rs As String = HTTPSend_PostData(url, post_data)
                ' Any non-empty server reply is shown to the user. Exceptions from the POST are
                ' reported and not rethrown.
                If rs IsNot Nothing AndAlso rs <> "" Then
                    MsgBox("msg:" & rs)
                End If
            Catch ex As Exception
                MsgBox(My.Resources.MSG_ERROR1 & ex.Message)
            End Try
        End If

    End Sub

    Public Function uploadFileToServer(ByVal p_filename As String) As String
        ' The boundary is the current tick count, so it changes from call to call.
        Dim boundary As String = System.Environment.TickCount.ToString()
        Dim enc As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        Dim postData As String
        Dim boundaryBytes As Byte()
        Dim trailerBytes As Byte()
        Dim headerBytes As Byte()
        Dim req As HttpWebRequest
        Dim reqStream As System.IO.Stream
        Dim f As System.IO.FileStream
        Dim buffer() As Byte
        Dim readSize As Integer
        Dim writeSize As Integer
        Dim resp As HttpWebResponse
        Dim respStream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim respText As String
        Dim targetURL As String
        Dim resultURL As String

        targetURL = serverRelayURL & "/upload.php"

        Try
            req = CType(WebRequest.Create(targetURL), HttpWebRequest)
            ' Sends the configured locale as Accept-Language, and "ja" when none is set.
            If oLocale <> "" Then
                req.Headers.Add("Accept-Language", oLocale)
            Else
                req.Headers.Add("Accept-Language", "ja")
            End If
            req.Method = "POST"
            req.ContentType = "multipart/form-data; boundary=" + boundary

            postData = ""
            postData += "--" + boundary + vbCrLf + _
                            "Content-Disposition: form-data; name=""room""" + vbCrLf + vbCrLf + _
                            my_room + vbCrLf
            postData += "--" + boundary + vbCrLf + _
                            "Content-Disposition: form-data; name=""upfile""; filename=""" + System.IO.Path.GetFileName(p_filename) + """" + vbCrLf + _
                            "Content-Type: application/octet-stream" + vbCrLf + _
                            "Content-Transfer-Encoding: binary" + vbCrLf + vbCrLf

            headerBytes = enc.GetBytes(postData)

            ' The trailer starts with CRLF to end the file part, then closes the multipart body
            ' with "--boundary--".
            postData = vbCrLf + "--" + boundary + "--" + vbCrLf
            trailerBytes = enc.GetBytes(postData)

            f = New System.IO.FileStream(p_filename, _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read)

            ' ContentLength is fixed in advance as the header, trailer and file sizes added
            ' together, so the body written below must match it byte for byte.
            req.ContentLength = headerBytes.Length + trailerBytes.Length + (f.Length)
            reqStream = req.GetRequestStream()

            reqStream.Write(headerBytes, 0, headerBytes.Length)

            ' A bound of 4096 gives 4097 elements, and each Read asks for up to buffer.Length
            ' bytes.
            buffer = New Byte(4096) {}
            readSize = 0
            writeSize = 0

            Do
                readSize = f.Read(buffer, 0, buffer.Length)
                If readSize = 0 Then
                    Exit Do
                End If
                reqStream.Write(buffer, 0, readSize)
                writeSize = writeSize + readSize
                ' Lets Excel process window messages between chunks while a large file uploads.
                System.Windows.Forms.Application.DoEvents()
            Loop

            f.Close()
            reqStream.Write(trailerBytes, 0, trailerBytes.Length)
            reqStream.Close()

            ' The response text is read, but only a Nothing result changes the outcome. Otherwise
            ' the download URL below is returned.
            resp = CType(req.GetResponse(), HttpWebResponse)
            respStream = resp.GetResponseStream()
            reader = New System.IO.StreamReader(respStream, enc)
            respText = reader.ReadToEnd()
            reader.Close()
            If respText Is Nothing Then
                Return ""
            End If
        Catch ex As Exception
            ' Releases the file and aborts the request before showing the error. The empty string
            ' tells the caller the upload failed.
            If f IsNot Nothing Then
                f.Close()
            End If
            If req IsNot Nothing Then
                req.Abort()
            End If
            MsgBox(My.Resources.MSG_ERROR2 & ex.Message)
            Return ""
        End Try

        ' The "#" in the room is written as "%23" so the room is not read as a URL fragment.
        ' Example: for a serverRelayURL of "R", a room of "#room1" and "C:\x\a.pdf", the result is
        ' "R/getfile.php?room=%23room1&file=a.pdf".
        resultURL = serverRelayURL & "/getfile.php?room=" & my_room.Replace("#", "%23") & "&file=" & System.IO.Path.GetFileName(p_filename)

        Return resultURL

    End Function

End Class
