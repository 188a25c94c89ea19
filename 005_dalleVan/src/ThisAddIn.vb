' Hosts an Excel add-in whose generated members (Initialize, InitializeDataBindings,
' FinishInitialization, OnShutdown) are driven by the Office tools runtime, while the handwritten
' handlers react to startup, workbook and task-pane events. Startup reads machine and user
' registry settings into shared fields, picks the UI culture, titles and back colour, and then
' sets a licence flag that decides which ribbon buttons are enabled. Opening a workbook looks for
' a matching PDF under the target folder to enable preview, and closing the last workbook hides
' the ribbon groups again. Task panes are created on demand, and their visibility is mirrored into
' ribbon check states. The shared room, group and server fields feed sendBroadcastMessage (UDP and
' HTTP) and uploadFileToServer (a multipart POST that returns a download URL).
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Diagnostics
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Specialized
Imports System.Windows.Forms


<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    ''' <summary>
    ''' Created in InitializeControls, filled by Initialize_Panel and disposed in OnShutdown, so
    ''' panes can only be added between those two points.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection

    Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Friend WithEvents Application As Global.Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Install folder read from the machine-wide key; the OEM branch of startup loads a resource
    ''' assembly from it.
    ''' </summary>
    Public Shared oiStudyPath As String
    ''' <summary>
    ''' Set by GetBackColor and copied onto each panel control when Initialize_Panel creates it; a
    ''' panel created before GetBackColor runs keeps the default colour.
    ''' </summary>
    Public Shared oBackColor As Color
    Public Shared oLocale As String

    ''' <summary>
    ''' Only "15.0" reaches the rest of startup; GetBackColor builds its registry path from this
    ''' value, so it must be set first.
    ''' </summary>
    Public Shared oVersion As String
    ''' <summary>
    ''' Concatenated directly with the document ID, so it must already end with a path separator,
    ''' e.g. "C:\out\" + "42" + "\Book1.pdf".
    ''' </summary>
    Public Shared oTargetPath As String
    Public Shared oTitle As String
    Public Shared oTabTitle As String
    Public Shared oKeyName As String
    Public Shared oServer As String
    Public Shared oUser As String
    ''' <summary>
    ''' Holds the already decrypted value, or "" when the registry value is empty.
    ''' </summary>
    Public Shared oPassword As String

    Public Shared g_iesUserID As String
    Public Shared oOfficeInvoke As Boolean
    Public Shared oOEM As String
    Public Shared oDPIX As Integer

    Public Shared autoSearch As Boolean

    ''' <summary>
    ''' Holds only a file name (no folder), the PDF found for the opened workbook.
    ''' </summary>
    Public Shared saveFilename As String
    Public Shared myControlL As UserControlList
    Public Shared myControlO As UserControlOption
    Public Shared myTaskPaneL As Microsoft.Office.Tools.CustomTaskPane
    Public Shared myTaskPaneO As Microsoft.Office.Tools.CustomTaskPane

    ''' <summary>
    ''' Stays Nothing here; sendBroadcastMessage sends through it whenever localmsg is True, so it
    ''' must be assigned before that.
    ''' </summary>
    Public broadcast As UdpClient = Nothing
    Public Shared server_URL As String
    Public Shared serverRelayURL As String
    ''' <summary>
    ''' localmsg and msgserver select the two delivery paths of sendBroadcastMessage independently,
    ''' so both, either or neither may run.
    ''' </summary>
    Public Shared localmsg As Boolean
    Public Shared msgserver As Boolean
    Public Shared serverMessage_URL As String
    Public Shared serverMessgae_Interval As Integer

    Private oWorkBook As Global.Microsoft.Office.Interop.Excel.Workbook

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As Global.System.IServiceProvider)
        ' Globals.Factory must be set here because InitializeControls uses it to build the pane
        ' and smart-tag collections.
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' The host Application must be bound before any event handler below can fire.
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        ' Cached data is filled before the controls are created, and both before the data bindings
        ' begin.
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCachedData()
        ' With no data host there is nothing cached to restore.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub BindToData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        ' EndInitialization ends these three in reverse order, so the nesting stays balanced.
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

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeControls()
        ' Without this collection, CustomTaskPanes.Add in Initialize_Panel would fail.
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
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
        ' Only the collections are disposed here; the panes and their controls are disposed in
        ' ThisAddIn_Shutdown.
        Me.VstoSmartTags.Dispose()
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    ''' <summary>
    ''' Filled from the machine key's "Key" value at startup and compared with a fixed string to
    ''' decide the licence.
    ''' </summary>
    Public Shared internal_key As String = ""
    Public Shared autoconfig As Boolean = False
    Public Shared vnc_port_admin As Integer = 29001
    ''' <summary>
    ''' Destination UDP port for local broadcasts in sendBroadcastMessage.
    ''' </summary>
    Public Shared vnc_port As Integer = 29000
    ''' <summary>
    ''' Sent with every message, put in the upload form and in the download URL, where its "#" must
    ''' be percent-encoded.
    ''' </summary>
    Public Shared my_room As String = "#room1"
    Public Shared g_group As String = ""

    ''' <summary>
    ''' Assigning the shared pane to these WithEvents fields is what hooks the VisibleChanged
    ''' handlers below.
    ''' </summary>
    Friend WithEvents myTaskPaneL_event As Microsoft.Office.Tools.CustomTaskPane
    Friend WithEvents myTaskPaneO_event As Microsoft.Office.Tools.CustomTaskPane

    ''' <summary>
    ''' Enables preview only when the workbook carries a document-ID property and the PDF exists at
    ''' target\ID\name.pdf.
    ''' </summary>
    Private Sub Application_WorkbookOpen(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookOpen

        Dim documentID As String = ""
        Dim oPDFFilename As String
        Dim oS As String


        Try
            ' Any failure while reading the property is swallowed and leaves documentID empty,
            ' which skips the PDF check.
            If isDocumentProperty(Wb.CustomDocumentProperties, My.Resources.MSG_PDFDailog_DocID) = True Then
                documentID = CType(Wb.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Item(My.Resources.MSG_PDFDailog_DocID).Value

            End If
        Catch ex As Exception
        End Try


        ' This reads the opened workbook Wb, not the active one.
        oPDFFilename = Path.GetFileNameWithoutExtension(Wb.FullName) + ".pdf"

        ' Example: target "C:\out\", ID "42" and workbook "Book1.xlsx" give "C:\out\42\Book1.pdf".
        oS = oTargetPath + documentID + "\" + oPDFFilename


        If documentID <> "" Then
            If (System.IO.File.Exists(oS)) = True Then

                ' Preview opens saveFilename, so it names the PDF found here.
                saveFilename = oPDFFilename
                Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True
            End If

        End If

        ' Both groups are shown on every open, whether or not a PDF was found.
        Globals.Ribbons.Ribbon1.Group_Action.Visible = True
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = True
    End Sub

    Private Sub Application_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef cancel As Boolean) Handles Application.WorkbookBeforeClose

        ' The list pane is hidden on any workbook close, not just the last one.
        If myTaskPaneL IsNot Nothing Then
            myTaskPaneL.Visible = False
        End If

        ' The closing workbook is still counted, so a count of 1 means the last workbook is
        ' closing.
        If Me.Application.Workbooks.Count = 1 Then

            Globals.Ribbons.Ribbon1.Group_Action.Visible = False
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = False

        End If


    End Sub

    ''' <summary>
    ''' Settings are read first, culture and titles follow, and the licence flag is applied to the
    ''' ribbon last.
    ''' </summary>
    Private Sub ThisAddIn_Startup(sender As Object, e As System.EventArgs) Handles Me.Startup

        Dim regkeyName As String
        Dim regkey As RegistryKey

        regkeyName = "SOFTWARE\PririLix\telnoNor Viewer Studio"


        ' For any other Excel version the first ribbon tab is hidden and nothing else is
        ' initialised, so every shared field keeps its default.
        If Application.Version <> "15.0" Then
            Globals.Ribbons.Ribbon1.Tabs.Item(0).Visible = False
            Exit Sub
        End If

        oOfficeInvoke = True

        Trace.WriteLine(Now.ToString("HH:mm:ss.fff") + ": start")

        internal_key = ""
        oOEM = ""
        Dim regkeyL As RegistryKey
        ' Machine-wide settings use a different key name from the per-user key read below.
        regkeyL = Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If regkeyL IsNot Nothing Then
            oiStudyPath = regkeyL.GetValue("Path", "")
            internal_key = regkeyL.GetValue("Key", "")
            oLocale = regkeyL.GetValue("Locale", "")
            oOEM = regkeyL.GetValue("OEM", "")
            regkeyL.Close()

        Else
            oLocale = ""
        End If


        ' Per-user settings; a missing key leaves the server, user and password fields Nothing.
        regkey = Registry.CurrentUser.OpenSubKey(regkeyName, False)
        If regkey IsNot Nothing Then
            Dim s As String

            oTargetPath = regkey.GetValue("Target", "")
            oServer = regkey.GetValue("Server", "")
            ' Falls back to the user name "ies" when the value is missing.
            oUser = regkey.GetValue("User", "ies")
            If CStr(regkey.GetValue("Pass", "")) <> "" Then
                ' The stored password is decrypted with a fixed key before being kept.
                s = DecryptString(regkey.GetValue("Pass", ""), "23iStudy45")
                oPassword = s
            Else
                oPassword = ""
            End If

            ' A missing value counts as "1"; autoSearch is only ever set True here.
            If CStr(regkey.GetValue("AutoSearch", "1")) = "1" Then
                autoSearch = True
            End If
            regkey.Close()

        Else
            oTargetPath = ""
        End If


        oDPIX = GetDPIX()

        If oLocale <> "" Then


            ' The exact IETF tag must match, e.g. "en-US"; with no match the UI culture is left
            ' unchanged.
            Dim cultures As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)


            For Each culture As CultureInfo In cultures
                If culture.IetfLanguageTag = oLocale Then
                    Thread.CurrentThread.CurrentUICulture = culture
                    Exit For
                End If
            Next
        End If


        oVersion = Application.Version
        oTitle = My.Resources.TITLE
        oTabTitle = "telnoNor Viewer"

        ' This OEM value replaces both titles with text from a resource assembly, found by
        ' reflection and loaded from the install folder.
        If oOEM = "@meeting" Then

            Try
                Dim asm As Assembly
                asm = Assembly.LoadFrom(oiStudyPath + "\" + "telnoNorViewerStudioResource.dll")
                Dim obj02 As Object = asm.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim mi As MethodInfo = obj02.GetType().GetMethod("getText")

                Dim args As Object() = New Object(0) {"TITLE"}
                ' If a later step throws, oTitle may already be replaced while the tab title keeps
                ' its default; the error is only shown in a message box.
                oTitle = mi.Invoke(obj02, args)

                args = New Object(0) {"TAB_TITLE"}
                oTabTitle = mi.Invoke(obj02, args)
                Globals.Ribbons.Ribbon1.telnoNorViewerTab1.Label = oTabTitle

            Catch ex As System.Exception
                MsgBox("Err:" + ex.Message)
            End Try
        End If


        ' Runs after oVersion is set, because it reads the Office theme under that version's key.
        Call GetBackColor()


        ' A matching key sets the licence flag directly. Otherwise checkLic is given
        ' "<CommonApplicationData>\telnoNor Viewer Studio".
        If internal_key = "YOUR_INTERNAL_KEY" Then
            ' Licence_1 is what Ribon_Licence reads to enable the licensed buttons.
            Licence_1 = True

        Else
            Dim folder As String


            ' CommonApplicationData is the machine-wide data folder.
            folder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            folder = folder + "\" + "telnoNor Viewer Studio"

            checkLic(folder)


        End If

        ' Applies the flag whichever branch set it.
        Ribon_Licence()

        Trace.WriteLine(Now.ToString("HH:mm:ss.fff") + ": fin")


    End Sub

    ''' <summary>
    ''' Preview, PDF save and the slide list follow the licence flag, while Send is always disabled
    ''' here.
    ''' </summary>
    Public Sub Ribon_Licence()
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1

        Globals.Ribbons.Ribbon1.Button_SlideList.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_Send.Enabled = False


    End Sub
    ''' <summary>
    ''' "L" creates the list pane and "O" the option pane; each call makes a new control and pane
    ''' and overwrites the shared references.
    ''' </summary>
    Public Sub Initialize_Panel(ByVal no As String)
        If no = "L" Then
            myControlL = New UserControlList
            myTaskPaneL = CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK)
            myTaskPaneL_event = myTaskPaneL
            myControlL.BackColor = oBackColor
        End If
        If no = "O" Then
            myControlO = New UserControlOption
            myTaskPaneO = CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION)

            ' The option pane cannot be redocked by the user.
            myTaskPaneO.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
            myTaskPaneO_event = myTaskPaneO
            myControlO.BackColor = oBackColor
        End If

        ' Preview is disabled on every call, whatever code is passed.
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False

    End Sub
    ''' <summary>
    ''' Each pane is disposed together with its control, since Initialize_Panel always sets both at
    ''' once.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(sender As Object, e As System.EventArgs) Handles Me.Shutdown
        If myControlL IsNot Nothing Then

            myControlL.Dispose()
            myTaskPaneL.Dispose()

        End If
        If myControlO IsNot Nothing Then
            myControlO.Dispose()
            myTaskPaneO.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Keeps the ribbon toggle in step when the user closes the pane with its own close button.
    ''' </summary>
    Private Sub myTaskPaneL_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTaskPaneL_event.VisibleChanged
        Globals.Ribbons.Ribbon1.Button_SlideList.Checked = myTaskPaneL.Visible
    End Sub

    Private Sub myTaskPaneO_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTaskPaneO_event.VisibleChanged
        Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible
    End Sub

    ''' <summary>
    ''' Returns the folder of the running add-in assembly, taken from its Location.
    ''' </summary>
    Public Shared Function GetAppPath() As String

        Dim myAssembly As Assembly
        Dim myFileInfo As FileInfo

        myAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        myFileInfo = New FileInfo(myAssembly.Location)

        Return myFileInfo.DirectoryName

    End Function


    ''' <summary>
    ''' Theme 1, 2 and 3 map to fixed colours. A missing Office key (iTheme stays 0) or any other
    ''' value leaves oBackColor unchanged. The default theme is 1 for version 12.0 and 2 otherwise.
    ''' </summary>
    Public Shared Sub GetBackColor()
        Dim regkeyName As String
        Dim regkeyL As RegistryKey

        regkeyName = "SOFTWARE\Microsoft\Office\"

        ' Example: version "15.0" reads "SOFTWARE\Microsoft\Office\15.0\Common" under the current
        ' user.
        regkeyL = Registry.CurrentUser.OpenSubKey(regkeyName + oVersion + "\Common")

        Dim iTheme As Integer

        If regkeyL IsNot Nothing Then
            If oVersion = "12.0" Then
                ' A missing Theme value yields the default passed here.
                iTheme = regkeyL.GetValue("Theme", 1)
            Else
                iTheme = regkeyL.GetValue("Theme", 2)
            End If
            regkeyL.Close()
        End If
        If iTheme = 1 Then   'Blue
            oBackColor = Color.FromArgb(213, 228, 242)
        End If
        If iTheme = 2 Then    'silver 238 238 244
            oBackColor = Color.FromArgb(238, 238, 244)
        End If
        If iTheme = 3 Then

            oBackColor = Color.FromArgb(235, 235, 235)
        End If


    End Sub

    Public Shared Sub Setting_Show()

    End Sub

    ''' <summary>
    ''' Builds one comma-joined payload (type, annotation, room, group) with no escaping, so a comma
    ''' inside annotation_str adds a field.
    ''' </summary>
    Public Sub sendBroadcastMessage(ByVal message_type As String, ByVal annotation_str As String)
        ' Registry.GetValue returns Nothing when the key or the value is missing, which falls back
        ' to the limited broadcast address.
        Dim LocalHostAddr As String = If(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\PririLix\telnoNor Viewer Studio", "BroadcastAddress", Nothing), "255.255.255.255")

        ' Example: "draw", "1;2", "#room1" and "" give "draw,1;2,#room1,"; any non-ASCII character
        ' becomes "?".
        Dim byteData As Byte() = Encoding.ASCII.GetBytes(message_type + "," + annotation_str + "," + my_room + "," + g_group)
        Dim nvc As NameValueCollection
        Dim url As String
        Dim server_ret As String


        If localmsg Then
            broadcast.Send(byteData, byteData.Length, LocalHostAddr, vnc_port)
        End If


        If msgserver Then

            ' The sender and room values are percent-encoded, so "#" becomes "%23" and does not
            ' start the URL fragment.
            url = serverMessage_URL + "?mode=send&from=" + System.Uri.EscapeDataString(g_iesUserID) + "&to=" + System.Uri.EscapeDataString(my_room)
            nvc = New NameValueCollection()

            Try
                nvc.Add("xml", message_type + "," + annotation_str + "," + my_room + "," + g_group)

                ' A non-empty server reply is shown to the user, and an exception is reported
                ' without being rethrown.
                server_ret = HTTPSend_PostData(url, nvc)
                If (server_ret IsNot Nothing AndAlso server_ret <> "") Then
                    MsgBox("msg:" + server_ret)

                End If
            Catch ex As Exception
                MsgBox(My.Resources.MSG_ERROR1 + ex.Message)
            End Try

        End If


    End Sub
    ''' <summary>
    ''' Posts the file as multipart form data together with the room, and returns the getfile URL on
    ''' success or "" on any failure.
    ''' </summary>
    Public Function uploadFileToServer(ByVal p_filename As String) As String
        Dim Encoder As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        Dim url As String

        ' TickCount digits make the boundary, so it contains only digits and an optional minus
        ' sign.
        Dim boundary As String = System.Environment.TickCount.ToString()
        Dim fs As System.IO.FileStream = Nothing

        Dim dataBefore() As Byte
        Dim dataLast() As Byte
        Dim Filename As String

        Dim buf() As Byte
        Dim readSize As Integer
        Dim myReq As System.Net.HttpWebRequest
        Dim reqStream As System.IO.Stream
        Dim myRes As System.Net.HttpWebResponse
        Dim resStream As System.IO.Stream
        Dim sr As System.IO.StreamReader
        Dim strResult As String

        Dim tmpTotalSize As Integer


        url = serverRelayURL

        url = url + "/upload.php"

        Try
            myReq = System.Net.WebRequest.Create(url)
            ' Falls back to "ja" when no locale is configured.
            If oLocale <> "" Then
                myReq.Headers.Add("Accept-Language", oLocale)
            Else
                myReq.Headers.Add("Accept-Language", "ja")
            End If

            myReq.Method = "POST"
            myReq.ContentType = "multipart/form-data; boundary=" + boundary

            Dim HeaderBefore As String

            HeaderBefore = ""
            ' Layout: a room field, then the upfile part header; the file bytes follow, then the
            ' closing boundary.
            HeaderBefore = HeaderBefore & "--" & boundary
            HeaderBefore = HeaderBefore & "" + vbCrLf
            HeaderBefore = HeaderBefore & "Content-Disposition: form-data; name=" + Chr(34) + "room" + Chr(34) + vbCrLf
            HeaderBefore = HeaderBefore & vbCrLf
            HeaderBefore = HeaderBefore & my_room
            HeaderBefore = HeaderBefore & "" + vbCrLf
            HeaderBefore = HeaderBefore & "--" + boundary
            HeaderBefore = HeaderBefore & "" + vbCrLf

            HeaderBefore = HeaderBefore & "Content-Disposition: form-data; name=" + Chr(34) + "upfile" + Chr(34) + "; filename=" + Chr(34) + System.IO.Path.GetFileName(p_filename) + Chr(34) + vbCrLf
            HeaderBefore = HeaderBefore & "Content-Type: application/octet-stream" + vbCrLf
            HeaderBefore = HeaderBefore & "Content-Transfer-Encoding: binary" + vbCrLf
            HeaderBefore = HeaderBefore & vbCrLf

            dataBefore = Encoder.GetBytes(HeaderBefore)

            ' The leading CRLF ends the file bytes before the closing boundary, "--boundary--".
            Filename = vbCrLf + "--" + boundary + "--" + vbCrLf

            dataLast = Encoder.GetBytes(Filename)


            fs = New System.IO.FileStream(p_filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' Must equal every byte written: e.g. boundary "123456789" makes the trailer 17 bytes,
            ' so 300 header + 10000 file + 17 gives 10317.
            myReq.ContentLength = dataBefore.Length + dataLast.Length + fs.Length


            reqStream = myReq.GetRequestStream()

            reqStream.Write(dataBefore, 0, dataBefore.Length)

            ' ReDim with upper bound 4096 gives a 4097-byte buffer.
            ReDim buf(4096)
            readSize = 0
            tmpTotalSize = 0


            While True
                readSize = fs.Read(buf, 0, buf.Length)
                If readSize = 0 Then
                    Exit While
                End If
                reqStream.Write(buf, 0, readSize)
                tmpTotalSize = tmpTotalSize + readSize
                ' Keeps the Excel UI responsive while a large file streams.
                System.Windows.Forms.Application.DoEvents()

            End While
            fs.Close()

            reqStream.Write(dataLast, 0, dataLast.Length)


            reqStream.Close()

            ' The request is only sent once the stream is closed; GetResponse throws on HTTP error
            ' codes, which goes to the Catch.
            myRes = myReq.GetResponse()
            resStream = myRes.GetResponseStream()

            sr = New System.IO.StreamReader(resStream, Encoder)

            strResult = sr.ReadToEnd()

            sr.Close()

            '	response error
            If strResult Is Nothing Then
                ' The reply text is only checked here; on success the method returns the download
                ' URL, not the reply.
                uploadFileToServer = ""
                Exit Function

            End If

        Catch ex As Exception
            ' The file may still be open if the failure happened while streaming.
            If fs IsNot Nothing Then
                fs.Close()
            End If
            MsgBox(My.Resources.MSG_ERROR2 + ex.Message)
            uploadFileToServer = ""

            Exit Function
        End Try

        ' Only "#" in the room is encoded and the file name is used as it is, e.g. "#room1" and
        ' "a.pdf" give "getfile.php?room=%23room1&file=a.pdf".
        url = serverRelayURL + "/getfile.php?room=" + my_room.Replace("#", "%23") + "&file=" + System.IO.Path.GetFileName(p_filename)


        uploadFileToServer = url

    End Function

End Class
