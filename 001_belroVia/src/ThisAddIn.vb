' Gives each Word document window its own pair of custom task panes, a list pane and an option
' pane, and keeps the ribbon buttons in step with the active window and the licence. Startup reads
' settings from the current user's and the local machine's registry into shared fields, picks the
' UI culture, the titles and the pane back colour, then checks the licence and sets the ribbon.
' NewDocument and DocumentOpen create a pane pair for a window that has no slot yet and store it
' in five parallel tables under one slot index. WindowActivate copies the active window's slot
' into the shared myControlL, myTaskPaneL, myControlO and myTaskPaneO fields, DocumentBeforeClose
' disposes a slot's panes, and Shutdown disposes what is left. The generated Initialize path has
' to run first, because it creates CustomTaskPanes, which every pane Add call goes through.
Imports System
Imports System.IO
Imports System.Drawing

Imports Word = Microsoft.Office.Interop.Word
Imports Office = Microsoft.Office.Core
Imports Microsoft.Office.Tools.Word
Imports Microsoft.Office.Interop.Word
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Globalization
Imports Microsoft.Office.Tools
Imports Microsoft.Win32

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    ''' <summary>
    ''' Created in InitializeControls. Every pane in the slot tables is added through this
    ''' collection, and OnShutdown disposes it.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection
    ''' <summary>
    ''' Assigned in Initialize through GetHostItem. Because it is WithEvents, that assignment wires
    ''' up the Handles Application.* handlers below.
    ''' </summary>
    Friend WithEvents Application As Global.Microsoft.Office.Interop.Word.Application

    ''' <summary>
    ''' Startup clears this before reading the machine key, so a missing key leaves it empty.
    ''' Startup then compares it to choose between granting the licence directly and calling
    ''' Common.checkLic.
    ''' </summary>
    Public Shared internal_key As String = ""
    Public Shared autoconfig As Boolean = False
    ''' <summary>
    ''' Set only by GetBackColor for theme values 1 to 3, and applied to each new pane control. For
    ''' any other theme value it keeps its earlier value, which starts as the default Color.
    ''' </summary>
    Public Shared oBackColor As System.Drawing.Color
    ''' <summary>
    ''' Word's version string. Startup must set it before GetBackColor runs, because GetBackColor
    ''' builds its registry path from it.
    ''' </summary>
    Public Shared oVersion As String
    ''' <summary>
    ''' Joined directly to a document id and a backslash in DocumentOpen, with no separator added,
    ''' so it has to end with one to form a valid folder path.
    ''' </summary>
    Public Shared oTargetPath As String = ""
    Public Shared oTitle As String
    Public Shared oTabTitle As String
    Public Shared oiStudyPath As String = ""
    ''' <summary>
    ''' While this is True, WindowActivate returns at once and the shared pane fields keep pointing
    ''' at the previous window's panes.
    ''' </summary>
    Public Shared exeute_run As Boolean
    Public Shared oServer As String = ""
    Public Shared oUser As String
    Public Shared oPassword As String
    Public Shared oOfficeInvoke As Boolean
    Public Shared oLocale As String = ""
    Public Shared oOEM As String = ""
    Public Shared oDPIX As Integer
    ''' <summary>
    ''' Set True only when the AutoSearch registry value is "1" or absent, since its default is "1".
    ''' Nothing here sets it back to False.
    ''' </summary>
    Public Shared autoSearch As Boolean
    Public Shared saveFilename As String
    ''' <summary>
    ''' Highest slot number used so far. It starts at 0, so the first window gets slot 1, and it
    ''' only goes up.
    ''' </summary>
    Private myMax_Count As Integer

    ''' <summary>
    ''' Each table starts with indices 0 to 20 and grows when a new or opened document's window
    ''' takes a slot past the last. Slot 0 stays unused because the window loops start at 1
    ''' and myMax_Count is raised before each new slot is filled.
    ''' </summary>
    Private tbl_myControlL(20) As UserControlList
    Private tbl_myControlO(20) As UserControlOption
    Private tbl_myTaskPaneL(20) As Microsoft.Office.Tools.CustomTaskPane
    Private tbl_myTaskPaneO(20) As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' This is the window for each slot and the only key used to find a window's panes. A closed
    ''' window's entry is set to Nothing, and the slot is never reused.
    ''' </summary>
    Private tbl_myWindow(20) As Word.Window

    ''' <summary>
    ''' These shared fields always point at one window's panes. NewDocument, DocumentOpen,
    ''' WindowActivate and Initialize_Panel overwrite them, and other code reads them as the current
    ''' window's panes.
    ''' </summary>
    Public Shared myControlL As UserControlList
    Public Shared myTaskPaneL As Microsoft.Office.Tools.CustomTaskPane

    ''' <summary>
    ''' A WithEvents copy of the newest list pane. Assigning a new pane moves the VisibleChanged
    ''' hook to it, so only the most recently created list pane raises myTaskPaneL_VisibleChanged.
    ''' </summary>
    Friend WithEvents myTaskPaneL_event As CustomTaskPane

    Public Shared myControlO As UserControlOption
    Public Shared myTaskPaneO As Microsoft.Office.Tools.CustomTaskPane

    Friend WithEvents myTaskPaneO_event As CustomTaskPane

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Word.ApplicationFactory, ByVal serviceProvider As Global.System.IServiceProvider)
        ' Globals.Factory is stored here, before Initialize, because InitializeControls uses it to
        ' create the pane and smart tag collections.
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Application is assigned before OnStartup runs in FinishInitialization, so the Startup
        ' handler can already read Application.Version and ActiveWindow.
        Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Word.Application)(GetType(Global.Microsoft.Office.Interop.Word.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        ' Must run before any BeginInitialization call, because that method calls BeginInit on the
        ' two collections this creates.
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FinishInitialization()
        ' OnStartup raises the Startup event, which runs ThisAddIn_Startup.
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

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeCachedData()
        ' Without a data host there is no cache to fill, so the method returns early.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub BindToData()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub StartCaching(ByVal MemberName As String)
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

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub EndInitialization()
        ' EndInit is called in the reverse order of BeginInitialization, so the add-in itself is
        ' closed last.
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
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
        ' Both collections are disposed before the base shutdown runs.
        Me.VstoSmartTags.Dispose()
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    ''' <summary>
    ''' Reads the Office Theme value from HKCU under
    ''' Software\Microsoft\Office\&lt;oVersion&gt;\Common and maps it to a pane colour. If the key
    ''' exists but has no Theme value, the default is 1 for version "12.0" and 2 otherwise. For
    ''' example, "14.0" with no Theme value gives 2, which is RGB 238,238,244. A missing key leaves
    ''' iTheme at 0, so no branch matches and oBackColor is left as it was.
    ''' </summary>
    Public Shared Sub GetBackColor()
        Dim oRegVersion As String = "SOFTWARE\Microsoft\Office\"

        Dim LKey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(oRegVersion + oVersion + "\Common")

        Dim iTheme As Integer

        If Not LKey Is Nothing Then
            If oVersion = "12.0" Then
                iTheme = LKey.GetValue("Theme", 1)
            Else
                iTheme = LKey.GetValue("Theme", 2)
            End If
            LKey.Close()
        End If

        If iTheme = 1 Then oBackColor = Color.FromArgb(213, 228, 242)
        If iTheme = 2 Then oBackColor = Color.FromArgb(238, 238, 244)
        If iTheme = 3 Then oBackColor = Color.FromArgb(235, 235, 235)
    End Sub

    Private Sub Application_NewDocument(ByVal Doc As Word.Document) Handles Application.NewDocument
        ' An error anywhere below shows a message box and ends the handler, so the remaining
        ' steps, including the ribbon update, are skipped.
        On Error GoTo L0

        Dim FlagWindow As Boolean = False

        ' Looks for an existing slot by the active window, so a window that already has panes gets
        ' no second pair.
        For n As Integer = 1 To myMax_Count
            If tbl_myWindow(n) Is Application.ActiveWindow Then
                FlagWindow = True
                myControlL = tbl_myControlL(n)
                myControlO = tbl_myControlO(n)
                Exit For
            End If
        Next

        If Not FlagWindow Then
            ' The count is raised before GrowTables so the tables reach the new index. For
            ' example, the 21st window moves the count from 20 to 21, which passes the upper bound
            ' of 20 and triggers a resize.
            myMax_Count = myMax_Count + 1
            GrowTables()

            myControlL = New UserControlList()
            ' The pane is attached to Application.ActiveWindow, so it belongs to whichever window
            ' is active when the event fires.
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
            ' Assigning the pane to the WithEvents field hooks its VisibleChanged event to
            ' myTaskPaneL_VisibleChanged.
            myTaskPaneL_event = myTaskPaneL  ' 02/08/2557 Event+
            myControlL.BackColor = oBackColor
            tbl_myControlL(myMax_Count) = myControlL
            tbl_myTaskPaneL(myMax_Count) = myTaskPaneL

            myControlO = New UserControlOption()
            myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
            myTaskPaneO_event = myTaskPaneO  ' 02/08/2557 Event+
            myControlO.BackColor = oBackColor
            tbl_myControlO(myMax_Count) = myControlO
            tbl_myTaskPaneO(myMax_Count) = myTaskPaneO

            tbl_myWindow(myMax_Count) = Application.ActiveWindow
        End If

        ' The edit group is shown once any document has been created.
        Globals.Ribbons.Ribbon1.Group_Edit.Visible = True

        Exit Sub

L0:
        MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))

    End Sub

    Private Sub Application_WindowActivate(ByVal Doc As Word.Document, _
                                           ByVal Wn As Word.Window) Handles Application.WindowActivate
        ' This check runs before the error handler is set up and before the slot lookup.
        If exeute_run Then
            Exit Sub
        End If

        On Error GoTo L0
        ' Finds the active window's slot, points the shared fields at its panes and sets the
        ' HeaddingList button to match the list pane's visibility. If no slot matches, the shared
        ' fields keep the previous window's panes and the button is left unchanged.
        For n As Integer = 1 To myMax_Count
            If tbl_myWindow(n) Is Application.ActiveWindow Then
                myControlL = tbl_myControlL(n)
                myTaskPaneL = tbl_myTaskPaneL(n)
                ' The Nothing test guards against a slot whose list pane was never filled.
                If Not myTaskPaneL Is Nothing AndAlso myTaskPaneL.Visible Then
                    Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = True
                Else
                    Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = False
                End If
                myControlO = tbl_myControlO(n)
                myTaskPaneO = tbl_myTaskPaneO(n)
                Exit For
            End If
        Next

        Exit Sub
L0:
        MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))

    End Sub

    ''' <summary>
    ''' Follows the same slot logic as NewDocument, and also frees the panes' dock position. It then
    ''' decides whether Preview and PDF save can be turned on for this document.
    ''' </summary>
    Private Sub Application_DocumentOpen(ByVal Doc As Word.Document) Handles Application.DocumentOpen

        Dim FlagWindow As Boolean = False

        For n As Integer = 1 To myMax_Count
            If tbl_myWindow(n) Is Application.ActiveWindow Then
                FlagWindow = True
                myControlL = tbl_myControlL(n)
                myControlO = tbl_myControlO(n)
                Exit For
            End If
        Next

        If Not FlagWindow Then
            myMax_Count = myMax_Count + 1
            GrowTables()

            myControlL = New UserControlList()
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
            ' msoCTPDockPositionRestrictNone lets the user dock or float the pane anywhere.
            ' NewDocument does not set this.
            myTaskPaneL.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            myTaskPaneL_event = myTaskPaneL  ' 02/08/2557 Event+
            myControlL.BackColor = oBackColor
            tbl_myControlL(myMax_Count) = myControlL
            tbl_myTaskPaneL(myMax_Count) = myTaskPaneL

            myControlO = New UserControlOption()
            myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
            myTaskPaneO.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            myTaskPaneO_event = myTaskPaneO ' 02/08/2557 Event+
            myControlO.BackColor = oBackColor
            tbl_myControlO(myMax_Count) = myControlO
            tbl_myTaskPaneO(myMax_Count) = myTaskPaneO

            tbl_myWindow(myMax_Count) = Application.ActiveWindow
        End If

        Globals.Ribbons.Ribbon1.Group_Edit.Visible = True

        ' The id comes from a custom document property whose name is held in a resource string. If
        ' the property is missing, the exception is swallowed and sDoc_id stays empty, so the
        ' preview check below fails.
        Dim sDoc_id As String = ""
        Try
            sDoc_id = CType(Doc.CustomDocumentProperties, Office.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value
        Catch ex As Exception

        End Try

        ' For example, a document at C:\Docs\Report.docx with id 42 is checked at oTargetPath &
        ' "42\Report.pdf".
        Dim sFilepdf As String = Path.GetFileNameWithoutExtension(Doc.FullName) & ".pdf"

        ' This path only ever enables Preview, as far as the licence allows. Startup is where it gets disabled.
        If sDoc_id <> "" AndAlso File.Exists(oTargetPath & sDoc_id & "\" & sFilepdf) Then
            ' Preview opens saveFilename, so it names the PDF found here.
            saveFilename = sFilepdf
            Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Common.Licence_1
        End If

        ' PDF save follows the licence on every open, whether or not a PDF was found.
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Common.Licence_1
    End Sub

    Private Sub AppWord_DocumentBeforeClose(ByVal Doc As Word.Document, ByRef cancel As Boolean) Handles Application.DocumentBeforeClose
        On Error GoTo L0

        For n As Integer = 1 To myMax_Count
            ' Matches on the active window, not on Doc.
            If tbl_myWindow(n) Is Application.ActiveWindow Then

                ' Each pane is hidden before it is disposed, and each is disposed before its
                ' hosted control.
                If tbl_myTaskPaneL(n).Visible Then tbl_myTaskPaneL(n).Visible = False
                tbl_myTaskPaneL(n).Dispose()

                tbl_myControlL(n).Dispose()

                If tbl_myTaskPaneO(n).Visible Then tbl_myTaskPaneO(n).Visible = False
                tbl_myTaskPaneO(n).Dispose()

                tbl_myControlO(n).Dispose()

                ' Clearing the window makes later lookups skip this slot. The disposed objects
                ' stay in the tables until shutdown.
                tbl_myWindow(n) = Nothing
                Exit For
            End If
        Next

        ' The closing document still counts at this point, so a count of 1 means the last document
        ' is closing. With two documents open the count is 2, and PDF save stays enabled.
        If Application.Documents.Count = 1 Then
            Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = False
        End If

        Exit Sub

L0:
        MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))

    End Sub

    Private Sub AppWord_DocumentBeforeSave(ByVal Doc As Word.Document, _
                                           ByRef SaveAsUI As Boolean, _
                                           ByRef Cancel As Boolean) Handles Application.DocumentBeforeSave
        ' Calls LoadItems on the shared list control only when the shared list pane exists and is
        ' visible. A hidden or missing pane is left alone.
        If Not myTaskPaneL Is Nothing AndAlso myTaskPaneL.Visible Then
            myControlL.LoadItems()
        End If
    End Sub

    Private Sub ThisAddIn_Startup(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
    Handles Me.Startup

        Dim oRegPath As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"

        ' Any Word version other than "14.0" hides the first ribbon tab and skips everything
        ' below. Registry settings, the colour and the licence then keep their default values.
        If Application.Version <> "14.0" Then
            Globals.Ribbons.Ribbon1.Tabs(0).Visible = False
            Exit Sub
        End If

        Dim Lpath As String = Directory.GetCurrentDirectory  ' 09/02/2559 Fix optional parameters with default values in VB are not supported at runtime

        ' The add-in records that it is running inside Office.
        oOfficeInvoke = True
        Dim Lkey As Microsoft.Win32.RegistryKey = Nothing
        ' The user key is opened read-only. If it is missing, oServer and oTargetPath stay empty,
        ' and oUser and oPassword are not assigned.
        Lkey = Registry.CurrentUser.OpenSubKey(oRegPath, False)

        If Not Lkey Is Nothing Then
            oTargetPath = Lkey.GetValue("Target", "")
            oServer = Lkey.GetValue("Server", "")
            ' "ies" is used when no User value is stored.
            oUser = Lkey.GetValue("User", "ies")

            ' A stored password is passed through Common.DecryptString with a fixed second
            ' argument. An empty or missing value skips decryption and gives an empty password.
            If (CStr(Lkey.GetValue("Pass", "")) <> "") Then
                Dim decrypt_pass As String = Common.DecryptString(Lkey.GetValue("Pass", ""), "23iStudy45")
                oPassword = decrypt_pass
            Else
                oPassword = ""
            End If

            If CStr(Lkey.GetValue("AutoSearch", "1")) = "1" Then
                autoSearch = True   ' 11/07/2557  Remove Serch  autoSearch()
            End If

            Lkey.Close()
        End If

        ' Both values are cleared first so that a missing machine key cannot leave older values
        ' behind.
        internal_key = "" : oOEM = ""
        Lkey = Nothing
        Lkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If Not Lkey Is Nothing Then
            oiStudyPath = Lkey.GetValue("Path", "")
            internal_key = Lkey.GetValue("Key", "")
            oLocale = Lkey.GetValue("Locale", "")
            oOEM = Lkey.GetValue("OEM", "")
            Lkey.Close()
        Else
            oLocale = ""
        End If

        'ละเอียด 08/10/2560 Resize text
        oDPIX = Common.GetDPIX

        'ละเอียด 19/03/2563 Localize UI
        If oLocale <> "" Then
            ' Scans every known culture for one whose IETF tag equals oLocale exactly, for example
            ' "en-US". The match becomes this thread's UI culture, which later My.Resources
            ' lookups use. If nothing matches, the culture is left unchanged.
            Dim locales As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)
            For Each locale As CultureInfo In locales
                If locale.IetfLanguageTag = oLocale Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = locale
                    Exit For
                End If
            Next
        End If

        ' These defaults stay unless the OEM value is exactly "@meeting".
        oTitle = "telnoNor Viewer Stuido"
        oTabTitle = "telnoNor Viewer"

        If oOEM = "@meeting" Then
            Try
                ' Loads a resource assembly from the installation path and calls its getText
                ' method by reflection, first with "TITLE" and then with "TAB_TITLE". Any failure
                ' shows a message. A failure on the second call keeps the new title but leaves the
                ' default tab title.
                Dim oResDLL As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(oiStudyPath & "\telnoNorViewerStudioResource.dll")
                Dim oType As Object = oResDLL.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim oMethod As System.Reflection.MethodInfo = oType.GetType().GetMethod("getText")
                Dim oArgs() As Object = {"TITLE"}
                Dim oCreArgs() As Object = {"TAB_TITLE"}
                oTitle = oMethod.Invoke(oType, oArgs)
                oTabTitle = oMethod.Invoke(oType, oCreArgs)
                Globals.Ribbons.Ribbon1.telnoNorViewerTab1.Label = oTabTitle
            Catch ex As Exception
                MsgBox("Err:" + ex.Message)
            End Try
        End If

        ' Set here so GetBackColor can build its registry path from it.
        oVersion = Application.Version
        GetBackColor()         ' 12/01/2561 แก้ไข Windows SXS บน MSO 2016 สี Backgroud จะตรงกับ Config ใน Registry

        Dim CrtWindow As Word.Window
        Try
            CrtWindow = Application.ActiveWindow
        Catch ex As Exception
            CrtWindow = Nothing
        End Try

        'ละเอียด 22/09/2558 Login And Validate E-License
        If internal_key = "INTERNAL_KEY_PLACEHOLDER" Then
            ' A matching key grants the licence directly, without the check against the common
            ' application data folder below.
            Common.Licence_1 = True
        Else
            ' Common.checkLic is given the product folder under CommonApplicationData, and it is
            ' expected to set Common.Licence_1.
            Dim sDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
            Common.checkLic(sDataDir)
        End If

        'Ribon setting
        Ribon_Licence()

        'ละเอียด 26/09/2558 Disabledrop down PreView
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False
    End Sub

    ''' <summary>
    ''' Grows the tables when myMax_Count has passed their last slot.
    ''' </summary>
    Private Sub GrowTables()
        ' The tables grow to exactly myMax_Count, so past slot 20 each new window adds one
        ' element. All five tables are resized together so one index keeps pointing at the same
        ' window's entries.
        If myMax_Count > UBound(tbl_myWindow) Then
            ReDim Preserve tbl_myControlL(myMax_Count)
            ReDim Preserve tbl_myControlO(myMax_Count)
            ReDim Preserve tbl_myTaskPaneL(myMax_Count)
            ReDim Preserve tbl_myTaskPaneO(myMax_Count)
            ReDim Preserve tbl_myWindow(myMax_Count)
        End If
    End Sub

    ''' <summary>
    ''' Accepts only "L" or "O", and any other value does nothing. It does not raise myMax_Count, so
    ''' it overwrites the pane, control and window in the current last slot.
    ''' </summary>
    Public Sub Initialize_Panel(no As String)
        If no = "L" Then
            myControlL = New UserControlList()
            myTaskPaneL = Me.CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
            myTaskPaneL.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            ' Only the list pane created here is docked to the left. The option pane keeps Word's
            ' default position.
            myTaskPaneL.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionLeft
            myTaskPaneL_event = myTaskPaneL ' 02/08/2557 Event+
            myControlL.BackColor = oBackColor
            tbl_myControlL(myMax_Count) = myControlL
            tbl_myTaskPaneL(myMax_Count) = myTaskPaneL
            ' Whichever branch runs, it records the active window in the current last slot.
            tbl_myWindow(myMax_Count) = Application.ActiveWindow
        End If
        If no = "O" Then
            myControlO = New UserControlOption()
            myTaskPaneO = Me.CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
            myTaskPaneO.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
            myTaskPaneO_event = myTaskPaneO ' 02/08/2557 Event+
            myControlO.BackColor = oBackColor
            tbl_myControlO(myMax_Count) = myControlO
            tbl_myTaskPaneO(myMax_Count) = myTaskPaneO
            tbl_myWindow(myMax_Count) = Application.ActiveWindow
        End If
    End Sub

    ''' <summary>
    ''' Sets HeaddingList, Preview and PDF save from Common.Licence_1 in one step. Startup calls
    ''' this and afterwards disables Preview again.
    ''' </summary>
    Public Sub Ribon_Licence()
        Globals.Ribbons.Ribbon1.Button_HeaddingList.Enabled = Common.Licence_1   ' 07/10/2557
        Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Common.Licence_1
        Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Common.Licence_1
    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
    Handles Me.Shutdown
        ' Walks every slot up to myMax_Count, skipping empty entries. The IsDisposed checks cover
        ' controls that DocumentBeforeClose has already disposed.
        For n As Integer = 1 To myMax_Count
            If Not tbl_myControlL(n) Is Nothing Then
                If Not tbl_myControlL(n).IsDisposed Then tbl_myControlL(n).Dispose()
            End If
            If Not tbl_myTaskPaneL(n) Is Nothing Then tbl_myTaskPaneL(n).Dispose()
            If Not tbl_myControlO(n) Is Nothing Then
                If Not tbl_myControlO(n).IsDisposed Then tbl_myControlO(n).Dispose()
            End If
            If Not tbl_myTaskPaneO(n) Is Nothing Then tbl_myTaskPaneO(n).Dispose()
        Next
    End Sub

    'Event Left
    Private Sub myTaskPaneL_VisibleChanged(ByVal sender As Object, _
                                           ByVal e As EventArgs) _
    Handles myTaskPaneL_event.VisibleChanged

        ' Reads the shared myTaskPaneL rather than the sender, so the button follows whichever
        ' list pane the shared field holds at that moment.
        Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = myTaskPaneL.Visible
    End Sub

    'Event Option
    Private Sub myTaskPaneO_VisibleChanged(ByVal sender As Object, _
                                           ByVal e As EventArgs) _
    Handles myTaskPaneO_event.VisibleChanged

        ' Works the same way for the option pane: Button_Setting follows the shared myTaskPaneO,
        ' not the sender.
        Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible
    End Sub

    Public Shared Sub Setting_Show()

    End Sub
End Class
