' Hosts a PowerPoint add-in that loads its settings from the registry at startup, keeps ribbon
' groups and task panes in step with the licence flag and the open presentations, and, while
' slide-show sync is on, captures the show screen on each slide step. Startup fills the shared
' fields that the ribbon, the panes and the later event handlers read; oVersion must be set before
' GetBackColor, and oBackColor before Initialize_Panel builds a pane. During a synced show,
' SlideShowBegin fixes the room, the group and the UDP client. Each later step writes an image,
' uploads it to serverRelayURL and announces the returned file URL by UDP broadcast, by HTTP post
' to serverMessage_URL, or both.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Xml
Imports System.Math
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents Application As Global.Microsoft.Office.Interop.PowerPoint.Application

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Factory, ByVal serviceProvider As Global.System.IServiceProvider)
        ' Globals.Factory is set right after the base constructor because InitializeControls later
        ' needs it to create the task-pane collection.
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Assigning the host Application to the WithEvents field is what attaches every handler
        ' below that uses "Handles Application.".
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.PowerPoint.Application)(GetType(Global.Microsoft.Office.Interop.PowerPoint.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        ' The calls run in this order so that CustomTaskPanes exists, created in
        ' InitializeControls, before any startup handler adds panes to it.
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCachedData()
        ' With no data host there is no cached data to restore, so the method returns at once.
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

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub BindToData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub StartCaching(ByVal MemberName As String)
        ' StartCaching, StopCaching, IsCached and NeedsFill all pass this add-in and the member
        ' name straight to DataHost and add no logic of their own.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub BeginInitialization()
        ' BeginInitialization and EndInitialization bracket BindToData; the pane collection is
        ' opened after the add-in and closed before it, in nested order.
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeControls()
        ' The collection is owned by this add-in and is disposed in OnShutdown.
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeComponents()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub OnShutdown()
        ' The panes are disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    ''' <summary>
    ''' Handles clauses need instance WithEvents fields, so Initialize_Panel copies each shared pane
    ''' into one of these to attach the VisibleChanged handlers.
    ''' </summary>
    Friend WithEvents myTaskPaneL_event As Microsoft.Office.Tools.CustomTaskPane
    Friend WithEvents myTaskPaneO_event As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' Filled from the HKLM "Key" value at startup; a match with the fixed value tested in Startup
    ''' sets the licence without calling checkLic.
    ''' </summary>
    Public Shared internal_key As String = ""
    Public Shared autoconfig As Boolean = False
    ''' <summary>
    ''' The UDP client binds to vnc_port_admin locally and sends to vnc_port on the broadcast
    ''' address.
    ''' </summary>
    Public Shared vnc_port_admin As Integer = 29001
    Public Shared vnc_port As Integer = 29000
    ' The settings, state and panes the ribbon, the panes and the linked forms read and write.
    Public Shared oTargetPath As String
    Public Shared oServer As String
    Public Shared oUser As String
    Public Shared oPassword As String
    Public Shared autoSearch As Boolean
    Public Shared oiStudyPath As String
    Public Shared oLocale As String
    Public Shared oOEM As String
    Public Shared oDPIX As Integer
    Public Shared oTitle As String
    Public Shared oTabTitle As String
    Public Shared oOfficeInvoke As Boolean
    Public Shared saveFilename As String
    Public Shared server_URL As String
    Public Shared serverRelayURL As String
    Public Shared serverMessgae_Interval As Integer
    Public Shared myControlL As UserControlList
    Public Shared myControlO As UserControlOption
    Public Shared myTaskPaneL As Microsoft.Office.Tools.CustomTaskPane
    Public Shared myTaskPaneO As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' A new presentation shows the Link, Edit and Action groups and enables PDF save only when
    ''' Common.Licence_1 is set.
    ''' </summary>
    Private Sub AppPowerPoint_AfterNewPresentation(ByVal Pres As PowerPoint.Presentation) Handles Application.AfterNewPresentation
        Globals.Ribbons.Ribbon1.Group_Link.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.Group_Action.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Common.Licence_1

    End Sub
    Private Sub AppPowerPoint_AfterOpenPresentation(ByVal Pres As PowerPoint.Presentation) Handles Application.AfterPresentationOpen
        Globals.Ribbons.Ribbon1.Group_Link.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.Group_Action.Visible = Common.Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Common.Licence_1
        Dim doc_id = ""
        Try
            ' Any failure while reading the custom property is swallowed and leaves doc_id empty,
            ' so Preview stays as it was.
            If isDocumentProperty(Pres.CustomDocumentProperties, My.Resources.MSG_PDFDailog_DocID) Then
                doc_id = CType(Pres.CustomDocumentProperties, DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value
            End If
        Catch ex As Exception
        End Try

        ' Example: with Pres.FullName "C:\a\deck.pptx", oTargetPath "D:\out\" and doc_id "42", the
        ' code checks for "D:\out\42\deck.pdf"; oTargetPath therefore has to end in a separator.
        Dim fname = IO.Path.GetFileNameWithoutExtension(Pres.FullName) & ".pdf"
        If doc_id <> "" Then
            If IO.File.Exists(oTargetPath & doc_id & "\" & fname) Then
                ' Preview opens saveFilename, so it names the PDF found here.
                saveFilename = fname

                Globals.Ribbons.Ribbon1.Button_Preview.Enabled = True
            End If

        End If
    End Sub
    Sub AppPowerPoint_PresentationClose(ByVal Pres As PowerPoint.Presentation) Handles Application.PresentationClose
        If myControlL IsNot Nothing Then
            If myControlL.Visible Then
                myTaskPaneL.Visible = False
                Globals.Ribbons.Ribbon1.Button_SlideList.Checked = False
            End If
        End If
        ' PresentationClose fires before the presentation closes, so a count of 1 means the last
        ' one is closing and the licence-dependent controls are hidden.
        If Application.Presentations.Count = 1 Then
            Globals.Ribbons.Ribbon1.Group_Link.Visible = False
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = False
            Globals.Ribbons.Ribbon1.Group_Action.Visible = False
            Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = False
        End If
    End Sub
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        Const csiStudyReg As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        ' Any Office version other than "14.0" hides the first ribbon tab and skips every setting
        ' below, so the shared fields keep their defaults.
        If Application.Version <> "14.0" Then
            Globals.Ribbons.Ribbon1.Tabs.Item(0).Visible = False
            Exit Sub
        End If
        Dim OSS = System.IO.Directory.GetCurrentDirectory
        oOfficeInvoke = True
        Dim key As Microsoft.Win32.RegistryKey
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(csiStudyReg, False)
        If key IsNot Nothing Then
            ' A missing "Target" value leaves oTargetPath empty, so later paths built from it are
            ' relative to the current directory.
            oTargetPath = CStr(key.GetValue("Target", ""))
            oServer = CStr(key.GetValue("Server", ""))
            oUser = CStr(key.GetValue("User", "ies"))
            ' A stored "Pass" value is decrypted with Common.DecryptString; an absent or empty
            ' value gives an empty password.
            If CStr(key.GetValue("Pass", "")) <> "" Then
                Dim sp = Common.DecryptString(CStr(key.GetValue("Pass", "")), "23iStudy45")
                oPassword = sp
            Else
                oPassword = ""
            End If
            ' A missing "AutoSearch" value counts as "1"; any other value leaves autoSearch at its
            ' earlier value, False by default.
            If CStr(key.GetValue("AutoSearch", "1")) = "1" Then
                autoSearch = True
            End If
            key.Close()
        Else
            oTargetPath = ""
        End If
        internal_key = ""
        oOEM = ""
        Dim key2 As Microsoft.Win32.RegistryKey
        ' This HKLM key sits under a different vendor subkey from the HKCU key above and supplies
        ' the install path, key, locale and OEM.
        key2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If key2 IsNot Nothing Then
            oiStudyPath = CStr(key2.GetValue("Path", ""))
            internal_key = CStr(key2.GetValue("Key", ""))
            oLocale = CStr(key2.GetValue("Locale", ""))
            oOEM = CStr(key2.GetValue("OEM", ""))
            key2.Close()
        Else
            oLocale = ""
        End If
        oDPIX = Common.GetDPIX()


        ' Walks every known culture and switches the UI culture to the first one whose
        ' IetfLanguageTag equals oLocale, such as "ja"; if none matches, the UI culture stays
        ' unchanged.
        If oLocale <> "" Then
            Dim cultures() As System.Globalization.CultureInfo
            Dim oCulture As System.Globalization.CultureInfo
            cultures = System.Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
            For Each oCulture In cultures
                If oCulture.IetfLanguageTag = oLocale Then
                    Thread.CurrentThread.CurrentUICulture = oCulture
                    Exit For
                End If
            Next
        End If
        oTitle = "telnoNor Viewer Studio"
        oTabTitle = "telnoNor Viewer"
        ' For this OEM value the titles come from getText in a resource assembly loaded from
        ' oiStudyPath; if a step fails, a message is shown and any title not yet replaced keeps
        ' its default.
        If oOEM = "@meeting" Then
            Try
                Dim telnoNorViewerResource__assembly As System.Reflection.Assembly
                telnoNorViewerResource__assembly = System.Reflection.Assembly.LoadFrom(oiStudyPath & "\telnoNorViewerStudioResource.dll")
                Dim telnoNorViewerResource_ As Object = telnoNorViewerResource__assembly.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim mimt As System.Reflection.MethodInfo = telnoNorViewerResource_.GetType().GetMethod("getText")
                Dim paraml As Object() = New Object(0) {"TITLE"}
                oTitle = mimt.Invoke(telnoNorViewerResource_, paraml)
                paraml = New Object(0) {"TAB_TITLE"}
                oTabTitle = mimt.Invoke(telnoNorViewerResource_, paraml)
            Catch ex As Exception
                MsgBox("Err:" & ex.Message)
            End Try

        End If
        Try
            ' oVersion must be set before GetBackColor because it forms part of the Office
            ' registry path read there.
            oVersion = Application.Version
            GetBackColor()
            If internal_key = "04002345" Then
                Common.Licence_1 = True
            Else
                Dim bufferPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
                Common.checkLic(bufferPath)
            End If

            ' Applies the licence result to the ribbon; Preview stays disabled until an opened
            ' presentation finds its PDF.
            Ribon_Licence()
            Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message & "" & ex.StackTrace)
        End Try

    End Sub
    Public Shared oBackColor As Color
    Public Shared g_iesUserID As String
    ''' <summary>
    ''' Only "L" and "O" are handled; each call creates a new control and pane, gives the control
    ''' oBackColor, and copies the pane into its WithEvents field so the ribbon toggle follows its
    ''' visibility.
    ''' </summary>
    Sub Initialize_Panel(no As String)
        If no = "L" Then
            myControlL = New UserControlList
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK)
            myTaskPaneL_event = myTaskPaneL
            myControlL.BackColor = oBackColor
        End If
        If no = "O" Then
            myControlO = New UserControlOption
            Me.myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION)
            myTaskPaneO_event = myTaskPaneO
            myControlO.BackColor = oBackColor
        End If
    End Sub
    ''' <summary>
    ''' Disposes each control and its pane only if Initialize_Panel created it.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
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
    ''' The groups change only while a presentation is open; with none open they stay as they are
    ''' until an open or new-presentation event sets them.
    ''' </summary>
    Sub Ribon_Licence()
        Globals.Ribbons.Ribbon1.Button_SlideList.Enabled = Common.Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Common.Licence_1
        If Application.Presentations.Count > 0 Then
            Globals.Ribbons.Ribbon1.Group_Link.Visible = Common.Licence_1
            Globals.Ribbons.Ribbon1.Group_Edit.Visible = Common.Licence_1
            Globals.Ribbons.Ribbon1.Group_Action.Visible = Common.Licence_1
        End If

    End Sub
    Private Sub myTaskPaneL_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneL_event.VisibleChanged
        ' Keeps the ribbon toggle checked state equal to the pane's visibility, whether the user
        ' or the code closed the pane.
        Globals.Ribbons.Ribbon1.Button_SlideList.Checked = myTaskPaneL.Visible
    End Sub
    Private Sub myTaskPaneO_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneO_event.VisibleChanged
        Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible
    End Sub
    Shared Sub GetBackColor()
        Dim stRegPrefixOffice As String = "SOFTWARE\Microsoft\Office\"
        Dim myReg As Microsoft.Win32.RegistryKey

        ' Example: oVersion "14.0" opens "SOFTWARE\Microsoft\Office\14.0\Common" under HKCU.
        myReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(stRegPrefixOffice & oVersion & "\Common")
        Dim rValue As Integer
        If Not (myReg Is Nothing) Then
            If oVersion = "12.0" Then
                ' The default theme is 1 for "12.0" and 2 for any other version; if the key is
                ' missing, rValue stays 0 and oBackColor is left unchanged.
                rValue = myReg.GetValue("Theme", 1)
            Else
                rValue = myReg.GetValue("Theme", 2)
            End If
            myReg.Close()

        End If
        ' Only themes 1, 2 and 3 set a colour; any other value leaves oBackColor as before.
        If rValue = 1 Then
            oBackColor = Color.FromArgb(213, 228, 242)
        End If
        If rValue = 2 Then
            oBackColor = Color.FromArgb(238, 238, 244)
        End If
        If rValue = 3 Then
            oBackColor = Color.FromArgb(235, 235, 235)
        End If

    End Sub

    
    Private Sub Application_ColorSchemeChanged(ByVal SldRange As Microsoft.Office.Interop.PowerPoint.SlideRange) Handles Application.ColorSchemeChanged
        ' Rereads the theme colour; panes already built keep the BackColor they were given.
        GetBackColor()
    End Sub
    ''' <summary>
    ''' Created at slide-show start when localmsg is set and closed at slide-show end, so it exists
    ''' only during a synced show.
    ''' </summary>
    Dim broadcast As System.Net.Sockets.UdpClient = Nothing
    ''' <summary>
    ''' Used when no room is selected in the ribbon drop-down; it goes into every message and into
    ''' the upload form.
    ''' </summary>
    Dim my_room As String = "#room1"
    Dim g_group As String = ""
    Public Shared localmsg As Boolean
    Public Shared msgserver As Boolean
    Public Shared serverMessage_URL As String
    Dim g_serverName As String
    ''' <summary>
    ''' Set for the length of an upload so that a slide event run by DoEvents during the upload
    ''' skips its capture instead of starting a nested one.
    ''' </summary>
    Dim uploading As Boolean = False


    Private Sub Application_SlideShowBegin(ByVal Wn As Microsoft.Office.Interop.PowerPoint.SlideShowWindow) Handles Application.SlideShowBegin
        Trace.WriteLine("view left:" & Application.SlideShowWindows.Item(1).Left)
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            If localmsg Then
                ' Binding to a fixed local port means a second synced show started before this
                ' client is closed would fail to bind.
                broadcast = New System.Net.Sockets.UdpClient(vnc_port_admin)
            End If
            Dim item As RibbonDropDownItem
            item = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
            If Not (item Is Nothing) Then
                ' The room comes from the selected item's Tag, not its label.
                my_room = item.Tag
            End If
            g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
        End If
    End Sub
    Private Sub GetSlideShow_Screen(ByVal Wn As Microsoft.Office.Interop.PowerPoint.SlideShowWindow)
        ' The re-entry guard: see the uploading field.
        If uploading Then Exit Sub
        Dim screenImage As Bitmap
        Dim scr As Rectangle = Screen.PrimaryScreen.Bounds
        ' Captures a centred band as wide as the slide's aspect ratio at full screen height; for a
        ' 720x540 slide on a 1920x1080 screen, width = 720/540*1080 = 1440 and left =
        ' (1920-1440)/2 = 240.
        Dim bounds_width As Integer = Wn.Presentation.PageSetup.SlideWidth / Wn.Presentation.PageSetup.SlideHeight * scr.Height
        Dim bounds_left As Integer = (scr.Width - bounds_width) / 2
        screenImage = Common.CaptureActiveWindow(0, 0, bounds_left, 0, bounds_width, scr.Height)
        ' Every capture overwrites the same slideshow.jpg under oTargetPath. With an empty target
        ' path it lands in the current directory.
        ' libgdiplus takes a path as it is, backslashes included, so the image goes through a stream.
        Using file As New FileStream(oTargetPath & "slideshow.jpg", FileMode.Create)
            screenImage.Save(file, ImageFormat.Png)
        End Using
        screenImage.Dispose()
        ' uploadFileToServer catches its own errors and returns an empty string, so the flag is
        ' always cleared and the broadcast then goes out with an empty file field.
        uploading = True
        Dim fname = uploadFileToServer(oTargetPath & "slideshow.jpg")
        uploading = False
        ' The file URL returned by the upload becomes the annotation field of the broadcast
        ' message.
        sendBroadcastMessage("annotation-showfile", fname)
    End Sub
    Private Sub Application_SlideShowNextSlide(ByVal Wn As Microsoft.Office.Interop.PowerPoint.SlideShowWindow) Handles Application.SlideShowNextSlide
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            ' NextSlide, NextClick and NextBuild each run a capture when sync is on, so one step
            ' can produce more than one upload.
            GetSlideShow_Screen(Wn)
        End If
    End Sub
    Private Sub Application_SlideShowNextClick(ByVal Wn As Microsoft.Office.Interop.PowerPoint.SlideShowWindow, ByVal nEffect As Microsoft.Office.Interop.PowerPoint.Effect) Handles Application.SlideShowNextClick
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            GetSlideShow_Screen(Wn)
        End If
    End Sub
    Private Sub Application_SlideShowNextBuild(ByVal Wn As Microsoft.Office.Interop.PowerPoint.SlideShowWindow) Handles Application.SlideShowNextBuild
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            GetSlideShow_Screen(Wn)
        End If
    End Sub
    Private Sub Application_SlideShowEnd(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.SlideShowEnd
        If Globals.Ribbons.Ribbon1.Button_SyncSlideShow.Checked Then
            ' Tells the receivers the show has ended, with an empty annotation field.
            sendBroadcastMessage("annotation-showend", "")
            ' Close the client.
            If localmsg Then
                broadcast.Close()
            End If
        End If
    End Sub

    Public Shared oVersion As String
    Shared Sub Setting_Show()

    End Sub
    Sub sendBroadcastMessage(message_type As String, annotation_str As String)
        ' The broadcast address can be overridden by the "BroadcastAddress" value in HKCU; when it
        ' is absent, the limited broadcast address is used.
        Dim broadcastip As String = If(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\PririLix\telnoNor Viewer Studio", "BroadcastAddress", Nothing), "255.255.255.255")
        ' The payload is "type,annotation,room,group", for example "annotation-showend,,#room1,"
        ' with an empty group; ASCII turns any non-ASCII character into "?", and a comma inside a
        ' field shifts the fields after it.
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(message_type & "," & annotation_str & "," & my_room & "," & g_group)
        If localmsg Then
            ' Every message goes to vnc_port on the broadcast address from the client bound in
            ' SlideShowBegin.
            broadcast.Send(bytes, bytes.Length, broadcastip, vnc_port)
        End If
        If msgserver Then
            ' The sender and the room are percent-encoded, so "#" becomes %23 and does not start
            ' the URL fragment and drop the recipient.
            Dim url = serverMessage_URL & "?mode=send&from=" & Uri.EscapeDataString(g_iesUserID) & "&to=" & Uri.EscapeDataString(my_room)
            Dim param As System.Collections.Specialized.NameValueCollection = New System.Collections.Specialized.NameValueCollection()
            Try
                ' The server gets the same comma-joined text as the UDP payload in the "xml" form
                ' field.
                param.Add("xml", message_type & "," & annotation_str & "," & my_room & "," & g_group)
                Dim st As String = Common.HTTPSend_PostData(url, param)

                ' Any non-empty reply from the message server is shown to the user; a failed post
                ' shows an error and the slide show goes on.
                If Not st Is Nothing AndAlso st <> "" Then
                    MsgBox("msg:" & st)
                End If

            Catch ex As Exception
                MsgBox(My.Resources.MSG_ERROR1 & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Posts the file as multipart form data with a "room" field and an "upfile" part, then returns
    ''' a getfile URL built locally rather than anything read from the server's reply.
    ''' </summary>
    Private Function uploadFileToServer(ByVal p_filename As String) As String
        Dim sEncoding As Encoding
        sEncoding = System.Text.Encoding.GetEncoding("UTF-8")
        ' The boundary is the tick count as decimal digits, so it changes between uploads.
        Dim Boundary As String = Environment.TickCount.ToString()
        Dim uploadURL As String = serverRelayURL & "/upload.php"
        Dim s As String = ""
        Dim myRequest As HttpWebRequest
        Dim fs As FileStream = Nothing
        Dim rs As Stream = Nothing

        Try

            myRequest = HttpWebRequest.Create(uploadURL)
            If oLocale <> "" Then
                myRequest.Headers.Add("Accept-Language", oLocale)
            Else

                ' Without a configured locale the request asks for Japanese.
                myRequest.Headers.Add("Accept-Language", "ja")
            End If
            myRequest.Method = "POST"
            myRequest.ContentType = "multipart/form-data; boundary=" & Boundary


            Dim sbHead As String = ""
            ' Each part begins with "--" and the boundary, and its body follows a blank line; the
            ' file bytes are written between this header and the footer.
            sbHead = "--" & Boundary & vbCrLf _
             & "Content-Disposition: form-data; name=""room""" & vbCrLf & vbCrLf _
             & my_room & vbCrLf _
             & "--" & Boundary & vbCrLf _
             & "Content-Disposition: form-data; name=""upfile""; filename=""" & Path.GetFileName(p_filename) & """" & vbCrLf _
             & "Content-Type: application/octet-stream" _
             & vbCrLf _
             & "Content-Transfer-Encoding: binary" _
             & vbCrLf & vbCrLf

            Dim byHead() As Byte = sEncoding.GetBytes(sbHead)

            'Create footer
            sbHead = vbCrLf + "--" & Boundary & "--" & vbCrLf
            Dim byFoot() As Byte = sEncoding.GetBytes(sbHead)

            'Open the file for reading.
            fs = New FileStream(p_filename, FileMode.Open, FileAccess.Read)

            'Set content length
            myRequest.ContentLength = byHead.Length + byFoot.Length + fs.Length

            'Get request stream
            rs = myRequest.GetRequestStream()

            'Send header
            rs.Write(byHead, 0, byHead.Length)

            'Send file
            Dim bufferLength As Integer = 4096
            ' In VB the bound is the last index, so the buffer holds 4097 bytes and each read asks
            ' for up to that many.
            Dim buffer(bufferLength) As Byte
            Dim size As Integer = 0
            Dim total_size As Integer = 0
            Do
                ' The loop ends when Read returns 0 at end of file; the bytes written must total
                ' exactly the ContentLength set from the file length.
                size = fs.Read(buffer, 0, buffer.Length)
                If size = 0 Then Exit Do
                rs.Write(buffer, 0, size)
                total_size += size

                ' DoEvents keeps PowerPoint responsive during the upload but can run slide events,
                ' which the uploading flag turns away.
                System.Windows.Forms.Application.DoEvents()

            Loop

            ' The file is closed before the footer is sent, and the request stream must be closed
            ' before GetResponse.
            fs.Close()

            'Send footer
            rs.Write(byFoot, 0, byFoot.Length)
            rs.Close()

            'Return the http response
            Dim myResponse As HttpWebResponse
            ' An error status from the server throws here and lands in the handler, which returns
            ' an empty string.
            myResponse = myRequest.GetResponse()
            Dim receiveStream As Stream = myResponse.GetResponseStream()
            Dim r As StreamReader = New StreamReader(receiveStream, sEncoding)
            s = r.ReadToEnd()
            r.Close()

            If s Is Nothing Then Return ""

        Catch oEx As Exception
            ' On failure both streams are closed if they were opened, an error is shown and an
            ' empty string is returned, so no broadcast carries a URL for a failed upload.
            If fs IsNot Nothing Then fs.Close()
            If rs IsNot Nothing Then
                Try
                    rs.Close()
                Catch
                End Try
            End If
            MsgBox(My.Resources.MSG_ERROR2 & oEx.Message)
            Return ""
        End Try


        ' The "#" is encoded so it does not start a fragment: "#room1" gives
        ' "...getfile.php?room=%23room1&file=slideshow.jpg".
        Dim file_url = serverRelayURL & "/getfile.php?room=" & my_room.Replace("#", "%23") & "&file=" & Path.GetFileName(p_filename)
        Return file_url


    End Function
End Class
