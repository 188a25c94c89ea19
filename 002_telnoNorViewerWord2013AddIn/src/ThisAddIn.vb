' A Word add-in that gives each Word window its own list pane and option pane, and keeps the
' ribbon buttons in step with those panes and with a licence flag. Startup reads registry
' settings, sets the UI culture, the titles and the pane colour, and settles the licence state.
' The document events then find or create the active window's slot in five parallel tables and
' copy that slot into the public shared pane fields. Window activation only switches those shared
' fields, document close disposes a slot's panes, and shutdown disposes what is left. The shared
' fields describe whichever window was made current last, so anything reading them depends on the
' order of activation and creation.
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
  Inherits Global.Microsoft.Office.Tools.AddInBase

  ''' <summary>
  ''' Pane background set by GetBackColor and copied onto each control when its pane is created; it
  ''' stays Color.Empty if no theme value matched before the first pane.
  ''' </summary>
  Public Shared oBackColor As System.Drawing.Color
  Public Shared oVersion As String
  ''' <summary>
  ''' Folder from the registry "Target" value; DocumentOpen joins it, the document id and the PDF
  ''' name by plain concatenation, with no separator added after it.
  ''' </summary>
  Public Shared oTargetPath As String
  Public Shared oTitle As String
  Public Shared oTabTitle As String
  Public Shared oiStudyPath As String
  ''' <summary>
  ''' While True, WindowActivate returns at once and the shared pane fields keep pointing at the
  ''' previous window.
  ''' </summary>
  Public Shared exeute_run As Boolean
  Public Shared oServer As String
  Public Shared oUser As String
  Public Shared oPassword As String
  Public Shared oOfficeInvoke As Boolean
  Public Shared oLocale As String
  Public Shared oOEM As String
  Public Shared oDPIX As Integer
  ''' <summary>
  ''' Set only to True here, when the registry value is "1" or missing; otherwise it keeps its False
  ''' default.
  ''' </summary>
  Public Shared autoSearch As Boolean
  Public Shared saveFilename As String
  ''' <summary>
  ''' These two controls and the two panes below hold the current window's entries, copied out of
  ''' the tables by the handlers and replaced on each creation and each matching activation.
  ''' </summary>
  Public Shared myControlL As UserControlList
  Public Shared myControlO As UserControlOption
  Public Shared myTaskPaneL As Microsoft.Office.Tools.CustomTaskPane
  Public Shared myTaskPaneO As Microsoft.Office.Tools.CustomTaskPane
  ''' <summary>
  ''' Read from the machine registry at startup and compared in Startup to choose between granting
  ''' the licence directly and calling checkLic.
  ''' </summary>
  Public Shared internal_key As String = ""
  Public Shared autoconfig As Boolean = False
  ''' <summary>
  ''' Assigning a pane to one of these WithEvents fields moves the VisibleChanged subscription to
  ''' that pane; only the pane-creating methods assign them.
  ''' </summary>
  Friend WithEvents myTaskPaneL_event As Microsoft.Office.Tools.CustomTaskPane
  Friend WithEvents myTaskPaneO_event As Microsoft.Office.Tools.CustomTaskPane

  ''' <summary>
  ''' Per-window tables. Slots 1 to myMax_Count are used and slot 0 is never filled by these
  ''' handlers. The count only grows: a closed window keeps its slot, and its window is set to
  ''' Nothing so the slot stops matching.
  ''' </summary>
  Private tbl_myControlL(20) As UserControlList
  Private tbl_myControlO(20) As UserControlOption
  Private tbl_myTaskPaneL(20) As Microsoft.Office.Tools.CustomTaskPane
  Private tbl_myTaskPaneO(20) As Microsoft.Office.Tools.CustomTaskPane
  Private tbl_myWindow(20) As Microsoft.Office.Interop.Word.Window
  ''' <summary>
  ''' Highest slot in use; GrowTables keeps it below the tables' upper bound whenever a document
  ''' event takes a new slot.
  ''' </summary>
  Private myMax_Count As Integer

  ''' <summary>
  ''' Gives the active window its panes the first time a document is created in it, then shows the
  ''' edit group. Panes made here keep the default dock restriction, unlike those from DocumentOpen
  ''' and Initialize_Panel. Any error shows a message box and skips the rest of the method.
  ''' </summary>
  Private Sub Application_NewDocument(ByVal Doc As Microsoft.Office.Interop.Word.Document) Handles Application.NewDocument
    On Error GoTo Err_Handler

    Dim myFind As Boolean
    myFind = False

    For i = 1 To myMax_Count
      ' Windows are matched only by the window itself. If the active window is already
      ' registered, its existing panes are reused and no new slot is taken.
      If tbl_myWindow(i) Is Application.ActiveWindow Then
        myFind = True
        myControlL = tbl_myControlL(i)
        myControlO = tbl_myControlO(i)
        Exit For
      End If
    Next

    ' A new slot is taken and both panes are created for this window. The panes are stored in
    ' the tables under the same index as the window.
    If myFind = False Then
      ' Called before the count rises: with 21 slots (0 to 20) and myMax_Count at 20, the tables
      ' grow to 41 slots (0 to 40), so the new slot 21 fits.
      GrowTables()
      myMax_Count = myMax_Count + 1

      myControlL = New UserControlList
      ' The pane is tied to the active window, so Word shows it only in that window.
      myTaskPaneL = CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
      myTaskPaneL_event = myTaskPaneL
      myControlL.BackColor = oBackColor

      tbl_myControlL(myMax_Count) = myControlL
      tbl_myTaskPaneL(myMax_Count) = myTaskPaneL

      myControlO = New UserControlOption
      myTaskPaneO = CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
      myTaskPaneO_event = myTaskPaneO
      myControlO.BackColor = oBackColor

      tbl_myControlO(myMax_Count) = myControlO
      tbl_myTaskPaneO(myMax_Count) = myTaskPaneO
      tbl_myWindow(myMax_Count) = Application.ActiveWindow


    End If


    ' Shown whether the slot was found or newly made.
    Globals.Ribbons.Ribbon1.Group_Edit.Visible = True


    Exit Sub
Err_Handler:
    MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))
  End Sub

  ''' <summary>
  ''' Makes the activated window's slot current, so that the shared fields and the list button
  ''' follow the window the user switched to. A window with no slot leaves everything as it was.
  ''' </summary>
  Private Sub Application_WindowActivate(Doc As Microsoft.Office.Interop.Word.Document, Wn As Microsoft.Office.Interop.Word.Window) Handles Application.WindowActivate
    If exeute_run Then Exit Sub

    On Error GoTo Err_Handler
    For i = 1 To myMax_Count
      If tbl_myWindow(i) Is Application.ActiveWindow Then
        myControlL = tbl_myControlL(i)
        myTaskPaneL = tbl_myTaskPaneL(i)
        ' A slot made from the ribbon with only "O" has no list pane, so Nothing counts as hidden.
        If myTaskPaneL IsNot Nothing AndAlso myTaskPaneL.Visible = True Then
          Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = True
        Else
          Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = False
        End If
        myControlO = tbl_myControlO(i)
        myTaskPaneO = tbl_myTaskPaneO(i)

        Exit For
      End If
    Next

    Exit Sub
Err_Handler:
    MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))

  End Sub

  ''' <summary>
  ''' Does the same find-or-create step as Application_NewDocument, but lets both panes dock or
  ''' float freely, then checks whether the opened document has a PDF. It has no error trap, so a
  ''' failure in the pane step is not caught here.
  ''' </summary>
  Private Sub Application_DocumentOpen(Doc As Microsoft.Office.Interop.Word.Document) Handles Application.DocumentOpen
    Dim myFind As Boolean
    myFind = False

    For i = 1 To myMax_Count
      If tbl_myWindow(i) Is Application.ActiveWindow Then
        myFind = True
        myControlL = tbl_myControlL(i)
        myControlO = tbl_myControlO(i)
        Exit For
      End If
    Next

    If myFind = False Then
      GrowTables()
      myMax_Count = myMax_Count + 1

      myControlL = New UserControlList


      myTaskPaneL = CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
      myTaskPaneL.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
      myTaskPaneL_event = myTaskPaneL
      myControlL.BackColor = oBackColor

      tbl_myControlL(myMax_Count) = myControlL
      tbl_myTaskPaneL(myMax_Count) = myTaskPaneL

      myControlO = New UserControlOption
      myTaskPaneO = CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
      myTaskPaneO.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
      myTaskPaneO_event = myTaskPaneO
      myControlO.BackColor = oBackColor

      tbl_myControlO(myMax_Count) = myControlO
      tbl_myTaskPaneO(myMax_Count) = myTaskPaneO

      tbl_myWindow(myMax_Count) = Application.ActiveWindow


    End If

    Globals.Ribbons.Ribbon1.Group_Edit.Visible = True

    'Word 2013
    Dim sdoc_id As String
    Dim spdfFilename As String

    sdoc_id = ""

    Try
      ' Any exception while reading the custom property leaves sdoc_id empty, which skips the PDF
      ' check.
      If (isDocumentProperty(CType(Doc.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties), My.Resources.MSG_PDFDailog_DocID)) Then
        sdoc_id = CType(Doc.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value
      End If
    Catch ex As Exception
    End Try

    ' Example: a document at C:\docs\report.docx gives report.pdf, which is looked up as
    ' oTargetPath, then the id, then \report.pdf.
    spdfFilename = System.IO.Path.GetFileNameWithoutExtension(Doc.FullName) & ".pdf"

    If sdoc_id <> "" AndAlso IO.File.Exists(oTargetPath & sdoc_id & "\" & spdfFilename) Then
      ' Preview opens saveFilename, so it names the PDF found here; the licence decides as in Ribon_Licence.
      saveFilename = spdfFilename
      Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Licence_1
    End If
    ' Set on every open, so opening a document brings back PDF saving that the last close turned
    ' off, subject to the licence.
    Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1
    'Word 2013
  End Sub

  ''' <summary>
  ''' Frees the closing window's panes and turns PDF saving off when the last document closes.
  ''' cancel is not set, so this handler does not stop the close.
  ''' </summary>
  Private Sub AppWord_DocumentBeforeClose(Doc As Microsoft.Office.Interop.Word.Document, ByRef cancel As Boolean) Handles Application.DocumentBeforeClose
    On Error GoTo Err_Handler
    For i = 1 To myMax_Count
      ' Matches by the closing document's window. Each pane (a slot made from the ribbon
      ' may hold only one) is hidden before it is disposed, and the window is then cleared so
      ' later lookups skip this slot.
      If tbl_myWindow(i) Is Doc.ActiveWindow Then

        ' For an empty slot the null-conditional yields Nothing, which If treats as False, so the
        ' hide step is skipped; the ?. calls below skip Dispose in the same way.
        If tbl_myTaskPaneL(i)?.Visible Then
          tbl_myTaskPaneL(i).Visible = False
        End If

        tbl_myTaskPaneL(i)?.Dispose()
        tbl_myControlL(i)?.Dispose()

        If tbl_myTaskPaneO(i)?.Visible Then
          tbl_myTaskPaneO(i).Visible = False
        End If

        tbl_myTaskPaneO(i)?.Dispose()
        tbl_myControlO(i)?.Dispose()

        tbl_myWindow(i) = Nothing

        Exit For
      End If
    Next
    ' The closing document is still counted during this event, so a count of 1 means the last one
    ' is closing.
    If Application.Documents.Count = 1 Then
      Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = False
    End If

    Exit Sub
Err_Handler:
    MsgBox(String.Format("Err {0} {1} {2}", Err.Description, Err.Erl, Err.Source))


  End Sub

  ''' <summary>
  ''' Refreshes the list before Word saves, but only when the current list pane is visible. It acts
  ''' on the shared current list, not on a lookup by Doc.
  ''' </summary>
  Private Sub AppWord_DocumentBeforeSave(Doc As Microsoft.Office.Interop.Word.Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.DocumentBeforeSave
    If myTaskPaneL IsNot Nothing Then
      If myTaskPaneL.Visible = True Then
        myControlL.LoadItems()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Runs the one-time setup in a fixed order: registry, locale, titles, colour, licence, ribbon.
  ''' Each later step reads fields set by an earlier one.
  ''' </summary>
  Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
    Dim skey As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    Dim sh As String

    ' On any other Word version the add-in's first ribbon tab is hidden, and every later step,
    ' including the licence and colour setup, is skipped.
    If Application.Version <> "15.0" Then   'Version 2013 Only
      Globals.Ribbons.Ribbon1.Tabs(0).Visible = False
      Exit Sub
    End If

    sh = Directory.GetCurrentDirectory

    oOfficeInvoke = True

    Dim key As RegistryKey
    key = Registry.CurrentUser.OpenSubKey(skey, False)
    If key IsNot Nothing Then
      ' Each value falls back to its default when missing; the password is stored encrypted and is
      ' decrypted only when it is non-empty.
      oTargetPath = key.GetValue("Target", "")
      oServer = key.GetValue("Server", "")
      oUser = key.GetValue("User", "ies")
      If key.GetValue("Pass", "") <> "" Then
        Dim strPass As String
        strPass = Common.DecryptString(key.GetValue("Pass", ""), "23iStudy45")
        oPassword = strPass
      Else
        oPassword = ""
      End If
      If key.GetValue("AutoSearch", "1") = "1" Then
        autoSearch = True
      End If

      key.Close()
    End If

    internal_key = ""
    oOEM = ""

    ' Machine-wide settings: the program folder, key, locale and OEM tag. When this key is
    ' missing, oiStudyPath stays unset and internal_key and oOEM remain empty.
    Dim keyInternal As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
    If keyInternal IsNot Nothing Then
      oiStudyPath = keyInternal.GetValue("Path", "")
      internal_key = keyInternal.GetValue("Key", "")
      oLocale = keyInternal.GetValue("Locale", "")
      oOEM = keyInternal.GetValue("OEM", "")
      keyInternal.Close()
    Else
      oLocale = ""
    End If

    oDPIX = GetDPIX()

    ' The UI culture must be set before any pane is created, because the pane titles come from
    ' My.Resources, which follows CurrentUICulture. A tag that matches no culture leaves the
    ' culture unchanged.
    If oLocale <> "" Then
      Dim cultureList As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)

      For Each culture As CultureInfo In cultureList
        If culture.IetfLanguageTag = oLocale Then
          Threading.Thread.CurrentThread.CurrentUICulture = culture
          Exit For
        End If
      Next
    End If

    oTitle = "telnoNor Viewer Studio"
    oTabTitle = "telnoNor Viewer"

    ' For this OEM tag the titles come from a resource assembly in the program folder, loaded by
    ' reflection and called as getText(key). On failure a message is shown and the default titles
    ' stay, unless the first call had already replaced oTitle.
    If oOEM = "@meeting" Then
      Try
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(oiStudyPath & "\" & "telnoNorViewerStudioResource.dll")
        Dim myObject As Object = asm.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
        Dim myMethod As System.Reflection.MethodInfo = myObject.GetType().GetMethod("getText")
        Dim myargs() As Object = {"TITLE"}
        oTitle = myMethod.Invoke(myObject, myargs)
        Dim myargs2() As Object = {"TAB_TITLE"}
        oTabTitle = myMethod.Invoke(myObject, myargs2)
        Globals.Ribbons.Ribbon1.telnoNorViewerTab1.Label = oTabTitle
      Catch ex As Exception
        MsgBox("Err:" & ex.Message)
      End Try
    End If

    ' oVersion must be set before GetBackColor, which builds its registry path from it.
    oVersion = Application.Version
    GetBackColor()

    Dim myWindow As Microsoft.Office.Interop.Word.Window

    Try
      myWindow = Application.ActiveWindow
    Catch ex As Exception
      myWindow = Nothing
    End Try

    ' If the machine key matches, the licence is granted directly; otherwise checkLic is given the
    ' shared application data folder to decide.
    If internal_key = "04002345" Then
      Licence_1 = True
    Else
      Dim lic_path As String
      lic_path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
      checkLic(lic_path)
    End If

    ' Preview is turned off after the licence pass, and only DocumentOpen enables it again, when a
    ' matching PDF exists.
    Ribon_Licence()
    Globals.Ribbons.Ribbon1.Button_Preview.Enabled = False


  End Sub

  ' Doubles the tables before a new slot would pass their last one.
  Private Sub GrowTables()
    If myMax_Count >= UBound(tbl_myWindow) Then
      ' All five tables are resized together, so one index keeps naming the same window in each of
      ' them.
      ReDim Preserve tbl_myControlL(myMax_Count * 2), tbl_myControlO(myMax_Count * 2), tbl_myTaskPaneL(myMax_Count * 2), tbl_myTaskPaneO(myMax_Count * 2), tbl_myWindow(myMax_Count * 2)
    End If
  End Sub

  ''' <summary>
  ''' Creates one pane on demand in the active window ("L" for the list, "O" for options), reusing
  ''' the window's slot or taking the next one. Only the named pane's entries in the slot are
  ''' replaced, and the other pane's entries stay. Any other value creates nothing, yet a window
  ''' without a slot still gets a new slot number.
  ''' </summary>
  Public Sub Initialize_Panel(no As String)
    ' The active window's slot, or a new one (the loops start at 1) when it has none yet.
    Dim slot As Integer = Array.IndexOf(tbl_myWindow, Application.ActiveWindow, 1, myMax_Count)
    If slot < 0 Then myMax_Count = myMax_Count + 1 : slot = myMax_Count
    If no = "L" Then

      myControlL = New UserControlList

      myTaskPaneL = CustomTaskPanes.Add(myControlL, My.Resources.TITLE_BOOKMARK, Application.ActiveWindow)
      myTaskPaneL.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
      ' Only the list pane is docked on the left; the option pane keeps Word's default position.
      myTaskPaneL.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionLeft
      myTaskPaneL_event = myTaskPaneL
      myControlL.BackColor = oBackColor

      tbl_myControlL(slot) = myControlL
      tbl_myTaskPaneL(slot) = myTaskPaneL
      tbl_myWindow(slot) = Application.ActiveWindow

    End If

    If no = "O" Then

      myControlO = New UserControlOption
      myTaskPaneO = CustomTaskPanes.Add(myControlO, My.Resources.TITLE_SETTING_OPTION, Application.ActiveWindow)
      myTaskPaneO.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNone
      myTaskPaneO_event = myTaskPaneO
      myControlO.BackColor = oBackColor

      tbl_myControlO(slot) = myControlO
      tbl_myTaskPaneO(slot) = myTaskPaneO
      tbl_myWindow(slot) = Application.ActiveWindow

    End If

  End Sub

  ''' <summary>
  ''' Sets the three licence-gated buttons together from Licence_1. Startup calls it, and
  ''' DocumentOpen reapplies the same flag to two of these buttons.
  ''' </summary>
  Public Sub Ribon_Licence()
    Globals.Ribbons.Ribbon1.Button_HeaddingList.Enabled = Licence_1
    Globals.Ribbons.Ribbon1.Button_Preview.Enabled = Licence_1
    Globals.Ribbons.Ribbon1.ButtonItem_PDFSave.Enabled = Licence_1

  End Sub

  ''' <summary>
  ''' Disposes every slot's controls and panes. Slots cleared by DocumentBeforeClose still hold
  ''' their disposed objects: IsDisposed skips those controls, while their panes are disposed again.
  ''' </summary>
  Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
    For i = 1 To myMax_Count
      If tbl_myControlL(i) IsNot Nothing Then
        If Not tbl_myControlL(i).IsDisposed Then
          tbl_myControlL(i).Dispose()
        End If
      End If
      If tbl_myTaskPaneL(i) IsNot Nothing Then
        tbl_myTaskPaneL(i).Dispose()
      End If

      If tbl_myControlO(i) IsNot Nothing Then
        If Not tbl_myControlO(i).IsDisposed Then
          tbl_myControlO(i).Dispose()
        End If
      End If
      If tbl_myTaskPaneO(i) IsNot Nothing Then
        tbl_myTaskPaneO(i).Dispose()
      End If
    Next
  End Sub

  Private Sub myTaskPaneL_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneL_event.VisibleChanged
    ' Reads the shared current pane instead of sender, so the button shows the state of whichever
    ' list pane is current.
    Globals.Ribbons.Ribbon1.Button_HeaddingList.Checked = myTaskPaneL.Visible
  End Sub

  Private Sub myTaskPaneO_VisibleChanged(sender As Object, e As EventArgs) Handles myTaskPaneO_event.VisibleChanged
    Globals.Ribbons.Ribbon1.Button_Setting.Checked = myTaskPaneO.Visible
  End Sub

  ''' <summary>
  ''' Maps the Office theme number in the user registry to a pane colour. Example: version 15.0 with
  ''' Theme 3 gives RGB 235,235,235, and a missing value counts as theme 2 (238,238,244), or as 1
  ''' for version 12.0. With no key, or a theme outside 1 to 3, oBackColor keeps its previous value.
  ''' </summary>
  Public Shared Sub GetBackColor()
    Dim skey As String = "SOFTWARE\Microsoft\Office\"
    Dim oTheme As Integer

    Dim key As RegistryKey
    key = Registry.CurrentUser.OpenSubKey(skey & oVersion & "\Common")
    If key IsNot Nothing Then
      If oVersion = "12.0" Then
        oTheme = key.GetValue("Theme", 1)
      Else
        oTheme = key.GetValue("Theme", 2)
      End If
      key.Close()
    End If

    If oTheme = 1 Then
      oBackColor = System.Drawing.Color.FromArgb(213, 228, 242)
    End If

    If oTheme = 2 Then
      oBackColor = System.Drawing.Color.FromArgb(238, 238, 244)
    End If

    If oTheme = 3 Then
      oBackColor = System.Drawing.Color.FromArgb(235, 235, 235)
    End If

  End Sub

  Public Shared Sub Setting_Show()

  End Sub

#Region "VSTO を使用して生成されたコード"

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
  Friend WithEvents Application As Global.Microsoft.Office.Interop.Word.Application

  Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection

  Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection

  '''<summary>
  '''VSTO Designer support を行う際に必要なメソッドです - 
  ''' コード エディタを使用してこのメソッドの内容を変更しないでください。
  '''</summary>
  <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Word.ApplicationFactory, ByVal serviceProvider As Global.System.IServiceProvider)
    ' Stores the factory so that InitializeControls can create the pane and smart tag collections
    ' from it.
    MyBase.New(CType(factory, Global.Microsoft.Office.Tools.Factory), serviceProvider, "AddIn", "ThisAddIn")
    Globals.Factory = factory
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
  Protected Overrides Sub Initialize()
    ' Order matters: the host Application and Globals.ThisAddIn are set first, then the
    ' collections are created, all before Startup creates any pane.
    MyBase.Initialize()
    Me.Application = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Word.Application)(GetType(Global.Microsoft.Office.Interop.Word.Application), "Application")
    Globals.ThisAddIn = Me
    Global.System.Windows.Forms.Application.EnableVisualStyles()
    Me.InitializeCachedData()
    Me.InitializeControls()
    Me.InitializeComponents()
    Me.InitializeData()
  End Sub

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Protected Overrides Sub FinishInitialization()
    ' Raises Startup, which runs ThisAddIn_Startup.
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
    ' With no data host there is no cache to fill; with one, data is filled only once its cache is
    ' initialized.
    If (Me.DataHost Is Nothing) Then
      Return
    End If
    If Me.DataHost.IsCacheInitialized Then
      Me.DataHost.FillCachedData(Me)
    End If
  End Sub

  <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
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

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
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
    ' Ends initialization in the reverse order of BeginInitialization.
    Me.VstoSmartTags.EndInit()
    Me.CustomTaskPanes.EndInit()
    Me.EndInit()
  End Sub

  <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Private Sub InitializeControls()
    ' Creates the collection that CustomTaskPanes.Add uses in every pane-creating method.
    Me.CustomTaskPanes = CType(Globals.Factory, Global.Microsoft.Office.Tools.Factory).CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    Me.VstoSmartTags = CType(Globals.Factory, Global.Microsoft.Office.Tools.Factory).CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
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

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
  Protected Overrides Sub OnShutdown()
    ' Disposes both collections before the base shutdown runs.
    CType(Me.VstoSmartTags, Global.System.IDisposable).Dispose()
    CType(Me.CustomTaskPanes, Global.System.IDisposable).Dispose()
    MyBase.OnShutdown()
  End Sub

#End Region


End Class
