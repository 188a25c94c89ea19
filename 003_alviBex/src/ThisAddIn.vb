' Runs a PowerPoint add-in that reads its settings and licence state from the registry at startup.
' It picks the UI culture and the ribbon titles, then shows or hides ribbon groups by that licence
' as presentations open and close. Shared fields filled in during startup hold paths, server URLs,
' ports and the task-pane controls, and the event handlers below read them. When the ribbon's sync
' toggle is on, each slide advance, click or build captures the screen, uploads the image to a
' relay server and announces its URL by UDP broadcast, an HTTP message server or both. The start
' of a show opens the UDP client, and its end sends a closing message and closes it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports alviBex.Globals
Imports System.Threading
Imports System.Globalization

Imports System.Reflection
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports Microsoft.Office.Tools.Ribbon
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint


<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0),
 System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Friend WithEvents Application As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Background for the task panes, set by GetBackColor from the Office theme; it stays
    ''' Color.Empty until a theme value of 1, 2 or 3 is found.
    ''' </summary>
    Public Shared oBackColor As Color

    Public Shared oVersion As String
    ''' <summary>
    ''' Folder prefix joined directly to file names (oTargetPath &amp; "slideshow.jpg", oTargetPath
    ''' + ID &amp; "\"), so it must end with a path separator; it is empty when the user registry
    ''' key is missing.
    ''' </summary>
    Public Shared oTargetPath As String
    Public Shared oHhwnd As IntPtr
    Public Shared oTitle As String
    Public Shared oTabTitle As String
    Public Shared oiStudyPath As String

    Public Shared oServer As String
    Public Shared oUser As String
    ''' <summary>
    ''' Holds the text DecryptString produced from the stored Pass value, or "" when none is stored.
    ''' </summary>
    Public Shared oPassword As String
    Public Shared g_iesUserID As String

    Public Shared oOfficeInvoke As Boolean

    Public Shared oLocale As String
    Public Shared oOEM As String
    Public Shared oDPIX As Integer

    ''' <summary>
    ''' Set True only when the user key exists and its AutoSearch value is "1" or absent.
    ''' </summary>
    Public Shared autoSearch As Boolean

    Public Shared saveFilename As String

    Public Shared myControlL As UserControlList
    Public Shared myControlO As UserControlOption
    Public Shared myTaskPaneL As Microsoft.Office.Tools.CustomTaskPane
    Public Shared myTaskPaneO As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' Opened at slide show start only when localmsg is set, bound to local port vnc_port_admin,
    ''' and closed at show end; sendBroadcastMessage sends through it whenever localmsg is True, so
    ''' it must exist by then.
    ''' </summary>
    Public broadcast As UdpClient = Nothing

    Public Shared server_URL As String
    Public Shared serverRelayURL As String
    Public Shared localmsg As Boolean
    Public Shared msgserver As Boolean
    Public Shared serverMessage_URL As String
    Public Shared serverMessgae_Interval As Integer
    ''' <summary>
    ''' Room sent with every message and upload; this default holds until a show starts with an item
    ''' selected in the room drop-down, whose Tag then replaces it.
    ''' </summary>
    Dim my_room As String = "#room1"
    Dim g_group As String = ""
    ''' <summary>
    ''' Re-entrancy flag for GetSlideShow_Screen, set only around the upload call.
    ''' </summary>
    Dim uploading As Boolean = False
    ''' <summary>
    ''' Filled from the machine-wide Key value and compared at startup to decide the licence flag.
    ''' </summary>
    Public Shared internal_key As String = ""
    Public Shared autoconfig As Boolean = False
    ''' <summary>
    ''' Local port the broadcast client binds to; messages are sent to vnc_port on the destination
    ''' address.
    ''' </summary>
    Public Shared vnc_port_admin As Integer = 29001
    Public Shared vnc_port As Integer = 29000
    ''' <summary>
    ''' Instance WithEvents copies of the shared panes, assigned in Initialize_Panel so that the
    ''' VisibleChanged handlers below are hooked up.
    ''' </summary>
    Friend WithEvents myTaskPaneL_event As Microsoft.Office.Tools.CustomTaskPane
    Friend WithEvents myTaskPaneO_event As Microsoft.Office.Tools.CustomTaskPane

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Factory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.PowerPoint.Application)(GetType(Microsoft.Office.Interop.PowerPoint.Application), "Application")
        ' Globals.ThisAddIn is set before the controls and data are initialised, so code reached
        ' from these steps can already use it.
        Globals.ThisAddIn = Me
        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        ' InitializeControls creates the CustomTaskPanes collection that BeginInitialization,
        ' EndInitialization, Initialize_Panel and OnShutdown all use.
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FinishInitialization()
        ' The Startup handler is reached through OnStartup, after Initialize has bound Application
        ' and created the pane collection.
        Me.OnStartup()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeDataBindings()
        ' BindToData is empty, so this only brackets the add-in and its pane collection with
        ' BeginInit and EndInit.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Private Sub InitializeCachedData()
        ' Without a data host there are no cached members to fill.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.Diagnostics.DebuggerNonUserCode()>
    Private Sub InitializeData()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.Diagnostics.DebuggerNonUserCode()>
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Diagnostics.DebuggerNonUserCode()>
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.Diagnostics.DebuggerNonUserCode(),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.Diagnostics.DebuggerNonUserCode()>
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(),
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never),
     System.Diagnostics.DebuggerNonUserCode(),
     System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Protected Overrides Sub OnShutdown()
        ' The pane collection is disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    Private Sub AppPowerPoint_AfterNewPresentation(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) _
      Handles Application.AfterNewPresentation

        ' A new presentation gets the licensed groups and PDF save; the Preview button is left as
        ' it was.
        Globals.Ribbons.Ribbon1.Group_Link.Visible = Licence_1
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.Group_Action.Visible = Licence_1

    End Sub

    Private Sub AppPowerPoint_AfterOpenPresentation(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) _
            Handles Application.AfterPresentationOpen

        Globals.Ribbons.Ribbon1.Group_Link.Visible = Licence_1
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = Licence_1
        Globals.Ribbons.Ribbon1.Group_Action.Visible = Licence_1

        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1

        Dim nDocumentID As String = ""
        Try
            ' Reads the document ID stored as a custom property named by a resource string; any
            ' error while reading leaves nDocumentID empty, which skips the Preview lookup.
            If isDocumentProperty(Pres.CustomDocumentProperties, My.Resources.MSG_PDFDailog_DocID) Then
                nDocumentID = CType(Pres.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value
            End If
        Catch ex As Exception
        End Try
        ' For "Deck.pptx" this gives "Deck.pdf", which is then looked for at oTargetPath & ID &
        ' "\Deck.pdf".
        Dim all_filename As String = Path.GetFileNameWithoutExtension(Pres.FullName) & ".pdf"

        If nDocumentID <> "" Then
            If File.Exists(oTargetPath + nDocumentID & "\" & all_filename) Then
                ' Preview opens saveFilename, so it names the PDF found here.
                saveFilename = all_filename
                Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True
            End If
        End If

    End Sub

    Public Sub AppPowerPoint_PresentationClose(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) _
            Handles Application.PresentationClose

        ' Closing any presentation hides a visible slide list pane and unchecks its ribbon button.
        If Not myControlL Is Nothing Then
            If myControlL.Visible = True Then
                myTaskPaneL.Visible = False
                Globals.Ribbons.Ribbon1.Button_SlideList.Checked = False
            End If
        End If

        ' PresentationClose fires before the presentation leaves the collection, so a count of 1
        ' means the last one is closing; only then are the licensed groups hidden.
        If Application.Presentations.Count = 1 Then
            Globals.Ribbons.Ribbon1.Group_Link.Visible = False
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = False
            Globals.Ribbons.Ribbon1.Group_Action.Visible = False
            Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = False
        End If

    End Sub

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup

        Dim oBasePath As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        ' Only Office version "15.0" is served; any other version hides the first ribbon tab and
        ' returns before settings, titles or the licence are set.
        If Application.Version <> "15.0" Then
            Globals.Ribbons.Ribbon1.Tabs(0).Visible = False
            Return
        End If

        autoSearch = False

        Dim oOriginalPath As String = Directory.GetCurrentDirectory()

        oOfficeInvoke = True

        Dim oRegistN As RegistryKey =
            Registry.CurrentUser.OpenSubKey(oBasePath, False)
        If Not oRegistN Is Nothing Then

            oTargetPath = oRegistN.GetValue("Target", "")
            oServer = oRegistN.GetValue("Server", "")
            oUser = oRegistN.GetValue("User", "ies")
            ' A stored password is decrypted by DecryptString with a fixed key; an empty value
            ' leaves oPassword as "".
            If CStr(oRegistN.GetValue("Pass", "")) <> "" Then
                Dim oEncO As String = oRegistN.GetValue("Pass", "")
                Dim oPass As String = DecryptString(oEncO, "23iStudy45")
                oPassword = oPass
            Else
                oPassword = ""
            End If
            If CStr(oRegistN.GetValue("AutoSearch", "1")) = "1" Then
                autoSearch = True
            End If

            oRegistN.Close()
        Else
            oTargetPath = ""
        End If

        ' Reset before the machine-wide key is read, so a missing key leaves both empty.
        internal_key = ""
        oOEM = ""

        Dim oBasePathO As String = "SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio"
        Dim oRegist As RegistryKey =
            Registry.LocalMachine.OpenSubKey(oBasePathO, False)
        If Not oRegist Is Nothing Then

            oiStudyPath = oRegist.GetValue("Path", "")

            internal_key = oRegist.GetValue("Key", "")

            oLocale = oRegist.GetValue("Locale", "")
            oOEM = oRegist.GetValue("OEM", "")

            oRegist.Close()
        Else
            oLocale = ""
        End If

        oDPIX = GetDPIX()

        ' Takes the first culture whose IETF tag equals the stored locale exactly, e.g. "en-US",
        ' and makes it the thread's UI culture so resource strings load in that language; if
        ' nothing matches, the current culture is kept.
        If oLocale <> "" Then
            Dim cultures() As CultureInfo = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures)
            For Each culture As CultureInfo In cultures
                If culture.IetfLanguageTag = oLocale Then
                    Thread.CurrentThread.CurrentUICulture = culture
                    Exit For
                End If
            Next
        End If

        oTitle = "telnoNor Viewer Studio"
        oTabTitle = "telnoNor Viewer"

        ' For this OEM value the titles come from a resource assembly in the install folder,
        ' loaded by reflection and asked for "TITLE" and then "TAB_TITLE" through its getText
        ' method; a failure reports the error and keeps whatever title values were set before it.
        If oOEM = "@meeting" Then
            Try

                Dim myAssembly As [Assembly] = [Assembly].LoadFrom(oiStudyPath + "\telnoNorViewerStudioResource.dll")
                Dim myObject As Object = myAssembly.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim getText As MethodInfo = myObject.GetType().GetMethod("getText")

                Dim params1(0) As Object
                params1(0) = "TITLE"
                oTitle = getText.Invoke(myObject, params1)

                Dim params2(0) As Object
                params2(0) = "TAB_TITLE"
                oTabTitle = getText.Invoke(myObject, params2)

            Catch ex As Exception
                MsgBox("Err:" + ex.Message)
            End Try

        End If

        Try

            ' oVersion must be set before GetBackColor runs, because it builds its registry path
            ' from this value.
            oVersion = Application.Version

            GetBackColor()

            ' A fixed key value sets the licence flag directly; otherwise checkLic decides it from
            ' the shared application-data folder, and Ribon_Licence then applies the result to the
            ' ribbon.
            If internal_key = "04002345" Then
                Licence_1 = True
            Else
                Dim lic_path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
                checkLic(lic_path)
            End If

            Ribon_Licence()

            ' Preview stays disabled until an opened presentation has a matching PDF.
            Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message + "" + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' "L" builds the slide list pane and "O" the option pane, and any other value does nothing;
    ''' each call adds a new pane to the collection and replaces the shared references.
    ''' </summary>
    Public Sub Initialize_Panel(no As String)

        If no = "L" Then
            myControlL = New UserControlList
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK)
            myTaskPaneL_event = myTaskPaneL
            myControlL.BackColor = ThisAddIn.oBackColor
        End If

        If no = "O" Then
            myControlO = New UserControlOption
            myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION)
            myTaskPaneO_event = myTaskPaneO
            myControlO.BackColor = ThisAddIn.oBackColor
        End If

    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        ' Each pane is disposed only if Initialize_Panel created its control.
        If Not myControlL Is Nothing Then
            myControlL.Dispose()
            myTaskPaneL.Dispose()
        End If

        If Not myControlO Is Nothing Then
            myControlO.Dispose()
            myTaskPaneO.Dispose()
        End If

    End Sub

    Public Sub Ribon_Licence()

        Globals.Ribbons.Ribbon1.Button_SlideList.Enabled = Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1

        ' With no presentation open, the groups keep their current visibility; the open and close
        ' handlers set them later.
        If Application.Presentations.Count > 0 Then
            Globals.Ribbons.Ribbon1.Group_Link.Visible = Licence_1
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = Licence_1
            Globals.Ribbons.Ribbon1.Group_Action.Visible = Licence_1
        End If

    End Sub

    Private Sub myTaskPaneL_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneL_event.VisibleChanged
        ' Keeps the ribbon toggle in step whenever the pane's visibility changes, including
        ' changes made outside the ribbon.
        Globals.Ribbons.Ribbon1.Button_SlideList.Checked = myTaskPaneL.Visible
    End Sub
    Private Sub myTaskPaneO_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneO_event.VisibleChanged
        Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible
    End Sub

    Public Shared Sub GetBackColor()

        Dim oBasePath As String = "SOFTWARE\Microsoft\Office\"

        ' The Theme value comes from the version's Common key, e.g. oVersion "15.0" gives
        ' SOFTWARE\Microsoft\Office\15.0\Common; a missing value defaults to 1 for "12.0" and to 2
        ' otherwise, and a missing key leaves Theme at 0.
        Dim Theme As Integer
        Dim oRegist As RegistryKey =
                    Registry.CurrentUser.OpenSubKey(oBasePath + oVersion + "\Common")
        If Not oRegist Is Nothing Then
            If oVersion = "12.0" Then
                Theme = oRegist.GetValue("Theme", 1)
            Else
                Theme = oRegist.GetValue("Theme", 2)
            End If
            oRegist.Close()
        End If

        ' Only themes 1, 2 and 3 change the color; any other value, including 0, keeps the
        ' previous oBackColor.
        If Theme = 1 Then
            oBackColor = Color.FromArgb(213, 228, 242)
        End If
        If Theme = 2 Then
            oBackColor = Color.FromArgb(238, 238, 244)
        End If
        If Theme = 3 Then
            oBackColor = Color.FromArgb(235, 235, 235)
        End If

    End Sub

    Private Sub Application_ColorSchemeChanged(SldRange As PowerPoint.SlideRange) Handles Application.ColorSchemeChanged

        ' Refreshes only the shared color; panes already built keep the BackColor they were given
        ' in Initialize_Panel.
        GetBackColor()

    End Sub

    Private Sub Application_SlideShowBegin(ByVal Wn As PowerPoint.SlideShowWindow) _
            Handles Application.SlideShowBegin

        Trace.WriteLine("view left:" & Application.SlideShowWindows(1).Left)
        ' Room and group are read once at show start, so ribbon changes made during the show do
        ' not reach its messages.
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            If ThisAddIn.localmsg Then
                broadcast = New UdpClient(vnc_port_admin)
            End If
            Dim item_select As RibbonDropDownItem = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
            If item_select IsNot Nothing Then
                my_room = item_select.Tag
            End If
            g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
        End If
    End Sub

    Private Sub GetSlideShow_Screen(Wn As PowerPoint.SlideShowWindow)
        ' DoEvents inside the upload loop can let another slide-show event reach this method;
        ' while uploading is True that nested call returns at once, so its capture is skipped
        ' rather than rewriting the file during the upload.
        If uploading Then Exit Sub

        Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds

        ' The width follows the slide's aspect ratio at full screen height: a 720x540 slide on a
        ' 1920x1080 screen gives w = 720/540*1080 = 1440 and x = (1920-1440)/2 = 240, while a 16:9
        ' slide gives w = 1920 and x = 0; assigning the Double results to Integer rounds them.
        Dim w As Integer = Wn.Presentation.PageSetup.SlideWidth / Wn.Presentation.PageSetup.SlideHeight * screen.Height
        Dim x As Integer = (screen.Width - w) / 2

        ' Passes the computed x offset, the width w and the full screen height for the capture.
        Dim bmp As System.Drawing.Bitmap = CaptureActiveWindow(0, 0, x, 0, w, screen.Height)
        ' Every capture overwrites the same file, so the uploaded name is always slideshow.jpg.
        ' libgdiplus takes a path as it is, backslashes included, so the image goes through a stream.
        Using file As New FileStream(ThisAddIn.oTargetPath & "slideshow.jpg", FileMode.Create)
            bmp.Save(file, ImageFormat.Png)
        End Using
        bmp.Dispose()

        ' Errors inside the request are caught by uploadFileToServer, which returns "", so the
        ' flag is cleared for those failures too.
        uploading = True
        Dim url As String = uploadFileToServer(ThisAddIn.oTargetPath & "slideshow.jpg")
        uploading = False

        ' Even the empty URL from a failed upload is announced.
        sendBroadcastMessage("annotation-showfile", url)

    End Sub

    Private Sub Application_SlideShowNextSlide(ByVal Wn As PowerPoint.SlideShowWindow) _
            Handles Application.SlideShowNextSlide
        ' Next slide, next click and next build each trigger a full capture and upload while the
        ' sync toggle is checked.
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            GetSlideShow_Screen(Wn)
        End If
    End Sub

    Private Sub Application_SlideShowNextClick(ByVal Wn As PowerPoint.SlideShowWindow, ByVal nEffect As PowerPoint.Effect) _
            Handles Application.SlideShowNextClick
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            GetSlideShow_Screen(Wn)
        End If
    End Sub

    Private Sub Application_SlideShowNextBuild(ByVal Wn As PowerPoint.SlideShowWindow) _
            Handles Application.SlideShowNextBuild
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            GetSlideShow_Screen(Wn)
        End If
    End Sub

    Private Sub Application_SlideShowEnd(ByVal Pres As PowerPoint.Presentation) _
                Handles Application.SlideShowEnd
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            ' Ends the session with an empty annotation, e.g. "annotation-showend,,#room1," when
            ' the group is empty.
            sendBroadcastMessage("annotation-showend", "")
            If ThisAddIn.localmsg Then
                broadcast.Close()
            End If
        End If
    End Sub

    Public Sub sendBroadcastMessage(message_type As String, annotation_str As String)
        ' Uses the BroadcastAddress value from the user key when present, otherwise the limited
        ' broadcast address 255.255.255.255.
        Dim strIP As String = If(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\PririLix\telnoNor Viewer Studio", "BroadcastAddress", Nothing), "255.255.255.255")

        Dim enc As Encoding = Encoding.ASCII
        ' Fields are joined by commas in the order type, annotation, room, group, and ASCII
        ' encoding turns any non-ASCII character into '?'.
        Dim sendBytes As [Byte]() = enc.GetBytes(message_type & "," & annotation_str & "," & my_room & "," & g_group)

        If ThisAddIn.localmsg Then
            broadcast.Send(sendBytes, sendBytes.Length, strIP, vnc_port)
        End If

        If ThisAddIn.msgserver Then
            Dim url As String
            ' The sender and room values are percent-encoded, so '#' becomes "%23" and does not
            ' start a URL fragment; "#room1" becomes "%23room1".
            url = ThisAddIn.serverMessage_URL & "?mode=send&from=" & Uri.EscapeDataString(g_iesUserID) & "&to=" & Uri.EscapeDataString(my_room)

            Dim params As New Collections.Specialized.NameValueCollection()
            Try
                params.Add("xml", message_type & "," & annotation_str & "," & my_room & "," & g_group)
                Dim result As String = HTTPSend_PostData(url, params)
                ' A non-empty server reply is shown to the user; exceptions are reported with
                ' MSG_ERROR1 and not rethrown, so the caller continues.
                If result IsNot Nothing AndAlso result <> "" Then
                    MsgBox("msg:" + result)
                End If
            Catch ex As Exception
                MsgBox(My.Resources.MSG_ERROR1 + ex.Message)
            End Try
        End If
    End Sub

    Private Function uploadFileToServer(ByVal p_filename As String) As String
        Dim dt As Integer = Environment.TickCount
        ' The boundary is the millisecond tick count as text, e.g. "53120977", which changes
        ' between uploads.
        Dim boundary As String = dt.ToString()
        Dim enc As Encoding = Encoding.GetEncoding("UTF-8")
        Dim url As String = ThisAddIn.serverRelayURL & "/upload.php"   'URL
        Dim strm As FileStream = Nothing
        Try

            '  URLなどの情報を設定
            Dim req As HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), HttpWebRequest)
            ' Accept-Language falls back to "ja" when no locale is configured.
            If ThisAddIn.oLocale <> "" Then
                req.Headers.Add("Accept-Language", ThisAddIn.oLocale)
            Else
                req.Headers.Add("Accept-Language", "ja")
            End If
            req.Method = "POST"  'POST送信
            req.ContentType = "multipart/form-data; boundary=" + boundary

            'バウンダリの最初の部分を作成（ファイル名は日本語可）
            Dim postData As String = ""
            'room選択領域を追加
            postData += "--" + boundary + vbCrLf
            ' The room form field precedes the file part, so the server receives it before the
            ' file data.
            postData += "Content-Disposition: form-data; name=""room""" + vbCrLf + vbCrLf
            postData += my_room + vbCrLf + "--" + boundary + vbCrLf

            'ファイル名はContent-Dispositionにてfilename=の後に
            'ダブルクォーテーションで挟む
            postData += "Content-Disposition: form-data; name=""upfile""; filename="""
            postData += Path.GetFileName(p_filename) & """" + vbCrLf
            postData += "Content-Type: application/octet-stream" + vbCrLf
            'バイナリデータを送る旨宣言する'
            postData += "Content-Transfer-Encoding: binary" + vbCrLf + vbCrLf
            ' The preamble is encoded as UTF-8, so a non-ASCII file name takes more bytes than
            ' characters; ContentLength counts these bytes.
            Dim postDataBytes() As Byte = enc.GetBytes(postData)

            'バウンダリを作成（バウンダリの最後には"--"が必要）
            postData = vbCrLf & "--" + boundary + "--" + vbCrLf
            Dim respBoundary() As Byte = enc.GetBytes(postData)

            '送信するファイルを開く
            strm = New FileStream(p_filename, FileMode.Open, FileAccess.Read)

            'Form要素とコンテンツタイプとファイルのバイナリデータを
            'あわせた長さをレングスに指定する
            req.ContentLength = postDataBytes.Length + respBoundary.Length + strm.Length

            '  リクエストのストリームを開き、引数とファイルを書き込む
            Dim reqStrm As Stream = req.GetRequestStream()
            ' The bytes written must add up exactly to ContentLength: first the preamble, then the
            ' file contents, then the closing boundary.
            reqStrm.Write(postDataBytes, 0, postDataBytes.Length)

            'ストリームからリクエストストリームにファイルのバイナリデータを書く
            Dim readBytes As Byte()
            ' Byte(4096) declares an upper bound of 4096, so each read fills at most 4097 bytes.
            readBytes = New Byte(4096) {}
            Dim readSize As Integer = 0
            Dim writeSize As Integer = 0

            Do
                '指定したバイト数ストリームから読み込む
                readSize = strm.Read(readBytes, 0, readBytes.Length)
                '読込サイズが0の場合ループ終了
                If readSize = 0 Then
                    Exit Do
                End If
                'リクエストストリームに書き込む
                reqStrm.Write(readBytes, 0, readSize)
                writeSize += readSize
                ' DoEvents keeps PowerPoint responsive during a large upload, and it is also what
                ' lets slide-show events re-enter GetSlideShow_Screen.
                System.Windows.Forms.Application.DoEvents()
            Loop

            'オープンしたファイルのStreamをクローズする
            strm.Close()

            'バウンダリの最後をリクエストストリームに書き込み
            reqStrm.Write(respBoundary, 0, respBoundary.Length)
            reqStrm.Close()

            '投稿 
            Dim resp As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
            Dim respStrm As Stream = resp.GetResponseStream()
            Dim sr = New StreamReader(respStrm, enc)
            Dim result As String = sr.ReadToEnd()
            sr.Close()

            ' The response body is not otherwise examined; on success the returned URL is built
            ' from the relay URL, the room and the file name.
            If result Is Nothing Then
                Return ""
            End If

        Catch ex As Exception
            ' Any failure closes the file if it was opened, shows MSG_ERROR2 and returns "".
            If strm IsNot Nothing Then strm.Close()
            MsgBox(My.Resources.MSG_ERROR2 + ex.Message)

            Return ""
        End Try

        ' Only '#' is escaped in the room, e.g. "#b" gives room=%23b; the file name is appended
        ' unchanged, giving /getfile.php?room=%23b&file=slideshow.jpg after the relay URL.
        Dim lg_url As String = ThisAddIn.serverRelayURL & "/getfile.php?room=" & my_room.Replace("#", "%23") & "&file=" & Path.GetFileName(p_filename)

        Return lg_url

    End Function

    Public Shared Sub Setting_Show()

    End Sub

End Class
