' Builds the add-in's custom Excel ribbon tab and handles each of its buttons. On load it picks a
' UI culture from a machine-wide registry setting, reapplies localized labels, and swaps in
' alternate icons at 150 DPI. The slide-list and settings toggles show task panes owned by
' ThisAddIn. The sync toggle runs server discovery, autoconfig, auth and getroomInfo in that
' order, because discovery and autoconfig set oServer and server_URL, which the later server calls
' read. Room choice, group text and the UDP broadcast client are kept in shared ThisAddIn state,
' which the Send button and the room drop-down then use.
Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Barcode
Imports O2S.Components.PDF4NET.Outlines
Imports O2S.Components.PDF4NET.IO
Imports O2S.Components.PDF4NET.FDF
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.Filters
Imports O2S.Components.PDF4NET.PDFXml
Imports O2S.Components.PDF4NET.Attachments
Imports O2S.Components.PDF4NET.PDFJobs
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.Forms
Imports O2S.Components.PDF4NET.TableEngine
Imports O2S.Components.PDF4NET.Layers
Imports O2S.Components.PDFView4NET
Imports System.Xml
Imports Microsoft.Win32
Imports System.Windows.Forms

''' <summary>
''' Designer-built ribbon whose controls are all created through the ribbon factory; RibbonType ties
''' it to Excel workbook windows.
''' </summary>
Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor so the factory and InitializeComponent run
        ' before the instance is added to the container, which then disposes it along with itself.
        MyClass.New()

        'Windows.Forms Classデザイナをサポートするために必要です
        If (Not container Is Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The ribbon factory must be passed to the base before InitializeComponent runs, because
        ' every control is created through Me.Factory.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'この呼び出しは、Windows.Forms フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'コンポーネント デザイナで必要です
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Child components are released only on a managed Dispose (disposing True); the
            ' Finally still disposes the base ribbon if that throws.
            If (disposing AndAlso (components IsNot Nothing)) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'メモ: 以下のプロシージャは Windows.Forms フォーム デザイナで必要です。
    'Windows.Forms フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Me.telnoNorViewerTab1 = Me.Factory.CreateRibbonTab
        Me.Group_Edit = Me.Factory.CreateRibbonGroup
        Me.Button_SlideList = Me.Factory.CreateRibbonToggleButton
        Me.Group_Action = Me.Factory.CreateRibbonGroup
        Me.ButtonItem_PDFSave = Me.Factory.CreateRibbonButton
        Me.Button_Preview = Me.Factory.CreateRibbonButton
        Me.Group_Link = Me.Factory.CreateRibbonGroup
        Me.Button_SyncSlideShow = Me.Factory.CreateRibbonToggleButton
        Me.ButtonItem_Send = Me.Factory.CreateRibbonToggleButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.DropDown_Room = Me.Factory.CreateRibbonDropDown
        Me.EditBox_Group = Me.Factory.CreateRibbonEditBox
        Me.Group_Setting = Me.Factory.CreateRibbonGroup
        Me.Button_Setting = Me.Factory.CreateRibbonToggleButton
        Me.Button_Licence = Me.Factory.CreateRibbonToggleButton
        Me.Group_Help = Me.Factory.CreateRibbonGroup
        Me.Button_Help = Me.Factory.CreateRibbonButton
        Me.telnoNorViewerTab1.SuspendLayout()
        Me.Group_Edit.SuspendLayout()
        Me.Group_Action.SuspendLayout()
        Me.Group_Link.SuspendLayout()
        Me.Group_Setting.SuspendLayout()
        Me.Group_Help.SuspendLayout()
        '
        'telnoNorViewerTab1
        '
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Edit)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Action)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Link)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Setting)
        Me.telnoNorViewerTab1.Groups.Add(Me.Group_Help)
        resources.ApplyResources(Me.telnoNorViewerTab1, "telnoNorViewerTab1")
        Me.telnoNorViewerTab1.Name = "telnoNorViewerTab1"
        '
        'Group_Edit
        '
        Me.Group_Edit.Items.Add(Me.Button_SlideList)
        resources.ApplyResources(Me.Group_Edit, "Group_Edit")
        Me.Group_Edit.Name = "Group_Edit"
        '
        'Button_SlideList
        '
        Me.Button_SlideList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_SlideList, "Button_SlideList")
        Me.Button_SlideList.Name = "Button_SlideList"
        Me.Button_SlideList.ShowImage = True
        '
        'Group_Action
        '
        Me.Group_Action.Items.Add(Me.ButtonItem_PDFSave)
        Me.Group_Action.Items.Add(Me.Button_Preview)
        resources.ApplyResources(Me.Group_Action, "Group_Action")
        Me.Group_Action.Name = "Group_Action"
        '
        'ButtonItem_PDFSave
        '
        Me.ButtonItem_PDFSave.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.ButtonItem_PDFSave, "ButtonItem_PDFSave")
        Me.ButtonItem_PDFSave.Name = "ButtonItem_PDFSave"
        Me.ButtonItem_PDFSave.ShowImage = True
        '
        'Button_Preview
        '
        Me.Button_Preview.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_Preview, "Button_Preview")
        Me.Button_Preview.Name = "Button_Preview"
        Me.Button_Preview.ShowImage = True
        '
        'Group_Link
        '
        Me.Group_Link.Items.Add(Me.Button_SyncSlideShow)
        Me.Group_Link.Items.Add(Me.ButtonItem_Send)
        Me.Group_Link.Items.Add(Me.Separator1)
        Me.Group_Link.Items.Add(Me.DropDown_Room)
        Me.Group_Link.Items.Add(Me.EditBox_Group)
        resources.ApplyResources(Me.Group_Link, "Group_Link")
        Me.Group_Link.Name = "Group_Link"
        '
        'Button_SyncSlideShow
        '
        Me.Button_SyncSlideShow.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.Button_SyncSlideShow, "Button_SyncSlideShow")
        Me.Button_SyncSlideShow.Name = "Button_SyncSlideShow"
        Me.Button_SyncSlideShow.ShowImage = True
        '
        'ButtonItem_Send
        '
        Me.ButtonItem_Send.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.ButtonItem_Send, "ButtonItem_Send")
        Me.ButtonItem_Send.Name = "ButtonItem_Send"
        Me.ButtonItem_Send.ShowImage = True
        '
        'Separator1
        '
        resources.ApplyResources(Me.Separator1, "Separator1")
        Me.Separator1.Name = "Separator1"
        '
        'DropDown_Room
        '
        resources.ApplyResources(Me.DropDown_Room, "DropDown_Room")
        Me.DropDown_Room.Name = "DropDown_Room"
        '
        'EditBox_Group
        '
        resources.ApplyResources(Me.EditBox_Group, "EditBox_Group")
        Me.EditBox_Group.Name = "EditBox_Group"
        '
        'Group_Setting
        '
        Me.Group_Setting.Items.Add(Me.Button_Setting)
        Me.Group_Setting.Items.Add(Me.Button_Licence)
        resources.ApplyResources(Me.Group_Setting, "Group_Setting")
        Me.Group_Setting.Name = "Group_Setting"
        '
        'Button_Setting
        '
        resources.ApplyResources(Me.Button_Setting, "Button_Setting")
        Me.Button_Setting.Name = "Button_Setting"
        Me.Button_Setting.ShowImage = True
        '
        'Button_Licence
        '
        resources.ApplyResources(Me.Button_Licence, "Button_Licence")
        Me.Button_Licence.Name = "Button_Licence"
        Me.Button_Licence.ShowImage = True
        '
        'Group_Help
        '
        Me.Group_Help.Items.Add(Me.Button_Help)
        resources.ApplyResources(Me.Group_Help, "Group_Help")
        Me.Group_Help.Name = "Group_Help"
        '
        'Button_Help
        '
        resources.ApplyResources(Me.Button_Help, "Button_Help")
        Me.Button_Help.Name = "Button_Help"
        Me.Button_Help.ShowImage = True
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.telnoNorViewerTab1)
        resources.ApplyResources(Me, "$this")
        Me.telnoNorViewerTab1.ResumeLayout(False)
        Me.telnoNorViewerTab1.PerformLayout()
        Me.Group_Edit.ResumeLayout(False)
        Me.Group_Edit.PerformLayout()
        Me.Group_Action.ResumeLayout(False)
        Me.Group_Action.PerformLayout()
        Me.Group_Link.ResumeLayout(False)
        Me.Group_Link.PerformLayout()
        Me.Group_Setting.ResumeLayout(False)
        Me.Group_Setting.PerformLayout()
        Me.Group_Help.ResumeLayout(False)
        Me.Group_Help.PerformLayout()

    End Sub

    ''' <summary>
    ''' WithEvents lets the Handles clauses below wire the Click and SelectionChanged handlers to
    ''' these controls.
    ''' </summary>
    Friend WithEvents telnoNorViewerTab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group_Edit As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_SlideList As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Group_Action As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ButtonItem_PDFSave As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Preview As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Link As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_SyncSlideShow As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DropDown_Room As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents EditBox_Group As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents Group_Setting As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Setting As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button_Licence As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Group_Help As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Help As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonItem_Send As Microsoft.Office.Tools.Ribbon.RibbonToggleButton

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        Dim key As Microsoft.Win32.RegistryKey
        ' The machine-wide key is opened read-only. A missing key or value yields an empty locale,
        ' which keeps the thread's current UI culture and later makes auth send Accept-Language
        ' ja.
        key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If key IsNot Nothing Then
            ThisAddIn.oLocale = CStr(key.GetValue("Locale", ""))
            key.Close()
        Else
            ThisAddIn.oLocale = ""
        End If

        If ThisAddIn.oLocale <> "" Then
            Dim cultures As System.Globalization.CultureInfo() = _
                System.Globalization.CultureInfo.GetCultures( _
                    System.Globalization.CultureTypes.AllCultures)
            Dim culture_english As System.Globalization.CultureInfo
            ' Compares the stored value with each culture's IETF tag, for example en-US, and stops
            ' at the first match; an unmatched value leaves the UI culture unchanged.
            For Each culture_english In cultures
                If culture_english.IetfLanguageTag = ThisAddIn.oLocale Then
                    Threading.Thread.CurrentThread.CurrentUICulture = _
                        culture_english
                    Exit For
                End If
            Next
        End If


        ' InitializeComponent applied resources with the culture current at construction, so
        ' labels are applied again here with the culture just chosen; a control left out of this
        ' list would keep its construction-time text.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))

        resources.ApplyResources(telnoNorViewerTab1, "telnoNorViewerTab1", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Edit, "Group_Edit", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_SlideList, "Button_SlideList", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Action, "Group_Action", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(ButtonItem_PDFSave, "ButtonItem_PDFSave", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Preview, "Button_Preview", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Link, "Group_Link", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_SyncSlideShow, "Button_SyncSlideShow", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(ButtonItem_Send, "ButtonItem_Send", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(DropDown_Room, "DropDown_Room", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(EditBox_Group, "EditBox_Group", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Setting, "Group_Setting", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Setting, "Button_Setting", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Licence, "Button_Licence", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Help, "Group_Help", System.Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Help, "Button_Help", System.Threading.Thread.CurrentThread.CurrentUICulture)

        ' Only an exact reading of 150 swaps the icons; any other value keeps the designer images.
        ' The reading is also stored in ThisAddIn for other code.
        ThisAddIn.oDPIX = Common.GetDPIX()
        If ThisAddIn.oDPIX = 150 Then
            Button_SlideList.Image = My.Resources.Resources.ico_list
            ButtonItem_PDFSave.Image = My.Resources.Resources.ico_save
            Button_Preview.Image = My.Resources.Resources.ico_preview
            Button_SyncSlideShow.Image = My.Resources.Resources.ico_syncslide
            ButtonItem_Send.Image = My.Resources.Resources.ico_send
            Button_Setting.Image = My.Resources.Resources.ico_setting
            Button_Licence.Image = My.Resources.Resources.ico_license
            Button_Help.Image = My.Resources.Resources.ico_help

        End If
    End Sub

    ''' <summary>
    ''' Toggle that shows or hides the left-docked pane. With no target folder configured it
    ''' refuses, unchecks itself and opens the settings pane instead, calling that handler directly
    ''' because the handler does not use its arguments.
    ''' </summary>
    Private Sub Button_SlideList_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_SlideList.Click
        If Button_SlideList.Checked = True Then
            If ThisAddIn.oTargetPath = "" Then
                Button_SlideList.Checked = False
                Button_Setting.Checked = True
                Button_Setting_Click(Nothing, Nothing)
                Exit Sub
            End If
            ' The pane is created on first use only; later clicks reuse it, which is why the
            ' colour and items are refreshed on every show.
            If ThisAddIn.myControlL Is Nothing Then
                Globals.ThisAddIn.Initialize_Panel("L")
            End If

            ThisAddIn.GetBackColor()
            ThisAddIn.myControlL.BackColor = ThisAddIn.oBackColor

            ThisAddIn.myTaskPaneL.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionLeft


            ThisAddIn.myControlL.LoadItems()
            ThisAddIn.myTaskPaneL.Visible = True
            Common.SetFocus(ThisAddIn.myControlL.Handle)
        Else
            ThisAddIn.myTaskPaneL.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the meeting dialog after three gates: a Target value must exist under the current-user
    ''' key, an unsaved workbook must be saved or knowingly left unsaved, and, if no server is set
    ''' yet, UPnP discovery may choose one.
    ''' </summary>
    Private Sub Button_PDFSave_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonItem_PDFSave.Click
        Dim myform As FormMeeting
        Dim Target_current As String
        Dim result As MsgBoxResult

        Dim reg As Microsoft.Win32.RegistryKey
        Dim RegPath As String

        RegPath = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        ' This key differs from the machine-wide one read in Ribbon1_Load; a missing key and an
        ' empty Target value both stop with the same message.
        reg = Registry.CurrentUser.OpenSubKey(RegPath)
        If reg IsNot Nothing Then
            Target_current = CStr(reg.GetValue("Target", ""))
            If Target_current = "" Then
                MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
                Exit Sub
            End If
            reg.Close()
        Else
            MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
            Exit Sub
        End If

        ' Yes saves first, No continues with the workbook unsaved, and Cancel aborts before any
        ' dialog opens.
        If Globals.ThisAddIn.Application.ActiveWorkbook.Saved = False Then
            result = MsgBox(My.Resources.Resources.MSG_Ribon1_MSG2, MsgBoxStyle.YesNoCancel)
            If result = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                Globals.ThisAddIn.Application.ActiveWorkbook.Save()
            End If
        End If

        ' Not binds tighter than And, so discovery runs only when autoconfig is still False and
        ' autoSearch is True.
        If Not ThisAddIn.autoconfig And ThisAddIn.autoSearch Then
            Dim uid As System.Guid
            Dim finder As UPNPLib.UPnPDeviceFinder
            uid = New System.Guid("E2085F28-FEB7-404A-B8E7-E659BDEAAA02")

            finder = New UPNPLib.UPnPDeviceFinder()

            Dim telnoNor_name As String
            telnoNor_name = "telnoNor E-Server "
            If (ThisAddIn.oOEM = "@meeting") Then
                telnoNor_name = "@meeting Organizer "
            End If

            ' Searches synchronously for UPnP root devices and keeps those whose friendly name
            ' starts with the expected prefix, which depends on the OEM setting. url and the
            ' chooser list gain one entry per match in the same order, so a list index maps
            ' straight to its URL.
            Dim devices As UPNPLib.UPnPDevices = finder.FindByType("upnp:rootdevice", 0)
            Dim telnoNor_dlg As DialogServer

            Dim device As UPNPLib.UPnPDevice

            telnoNor_dlg = New DialogServer
            Dim url(1000) As String
            Dim count As Integer = 0        '取得可能なサーバーの数

            For Each device In devices
                If device.FriendlyName.StartsWith(telnoNor_name) Then
                    Trace.WriteLine("url:" + device.PresentationURL)
                    url(count) = device.PresentationURL
                    count += 1
                    telnoNor_dlg.ListBox1.Items.Add(device.FriendlyName)
                End If
            Next

            ' One match is taken without asking; several open the chooser, where cancelling
            ' aborts; zero matches leave oServer as it was and go on to the dialog.
            If count > 0 Then
                If count = 1 Then
                    ThisAddIn.autoconfig = True
                    ThisAddIn.oServer = url(0)
                Else
                    If telnoNor_dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = url(telnoNor_dlg.ListBox1.SelectedIndex)
                    Else
                        MsgBox(My.Resources.Resources.MSG_ESERVRER_REQ, MsgBoxStyle.OkOnly, ThisAddIn.oTitle)
                        Exit Sub
                    End If
                End If
            End If
        End If

        myform = New FormMeeting
        myform.ShowDialog()

    End Sub

    ''' <summary>
    ''' Settings pane toggle, built like the slide-list pane but keeping whatever dock position the
    ''' pane was created with; unchecking only hides it.
    ''' </summary>
    Private Sub Button_Setting_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Setting.Click
        If Button_Setting.Checked = True Then
            If ThisAddIn.myControlO Is Nothing Then
                Globals.ThisAddIn.Initialize_Panel("O")
            End If

            ThisAddIn.GetBackColor()
            ThisAddIn.myControlO.BackColor = ThisAddIn.oBackColor
            ThisAddIn.myControlO.LoadItems()
            ThisAddIn.myTaskPaneO.Visible = True
            Common.SetFocus(ThisAddIn.myControlO.Handle)
        Else
            ThisAddIn.myTaskPaneO.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens a non-modal, top-most PDF viewer for the file saved earlier for the active workbook.
    ''' </summary>
    Public Sub Button_Preview_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Preview.Click
        Dim current_DocID As String = ""
        Dim current_filename As String
        Dim wDialogForm As FormPDFView
        Try
            ' The property name is a resource string. A workbook without that property makes the
            ' lookup throw, the empty Catch keeps the ID empty, and no viewer opens.
            current_DocID = CStr(CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.Resources.MSG_PDFDailog_DocID).Value)
        Catch ex As Exception
        End Try
        current_filename = ThisAddIn.saveFilename
        If current_DocID <> "" Then
            ' oTargetPath is joined without a separator, so it must end with one. Example:
            ' C:\Out\, ID 42 and a.pdf give C:\Out\42\a.pdf. If the file does not exist, nothing
            ' opens.
            If System.IO.File.Exists(ThisAddIn.oTargetPath + current_DocID + "\" + current_filename) = True Then
                wDialogForm = New FormPDFView
                wDialogForm.PdfDocument1.FilePath = ThisAddIn.oTargetPath + current_DocID + "\" + current_filename
                wDialogForm.PdfBookmarksView1.ExpandAll()
                wDialogForm.TopMost = True
                wDialogForm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists up to two license files from the common application data folder in the license dialog.
    ''' After the dialog closes, it checks licensing again and refreshes the ribbon's licence state.
    ''' </summary>
    Private Sub Button_Licence_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Licence.Click
        Dim incre As Integer = 0
        Dim result() As String
        Dim strDir As String
        Dim licencefile1 As String       '個人用
        Dim licencefile2 As String       ' 回議用
        Dim myDlg As LicForm

        myDlg = New LicForm
        myDlg.oiStudyPath = ThisAddIn.oiStudyPath
        myDlg.ListBox1.Items.Clear()

        ' ライセンス選択
        incre = 0
        strDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + "\telnoNor Viewer Studio"
        licencefile1 = strDir + "\Licencekey1.lic"
        If Not licencefile1 = "" And System.IO.File.Exists(licencefile1) Then
            ' checkLicence returns Nothing for a file it rejects; otherwise element 3 is the
            ' product code, mapped to a display name, and elements 1 and 2 fill the row text. A
            ' blank product name skips the file.
            result = Common.checkLicence(licencefile1)
            If Not result Is Nothing Then
                Dim pname As String
                pname = Common.getProductName(result(3))
                If pname <> "" Then
                    myDlg.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, pname, result(1), result(2)))
                    ' The entry is stored at incre, the same position as the row just added, so a
                    ' selected row maps to its product sequence; incre advances only for listed
                    ' files.
                    myDlg.Licence_index_file(incre) = Common.getProductSequence(result(3))
                    incre = incre + 1
                End If
            End If
        End If
        licencefile2 = strDir + "\Licencekey2.lic"
        If Not licencefile2 = "" And System.IO.File.Exists(licencefile2) Then
            result = Common.checkLicence(licencefile2)
            If Not result Is Nothing Then
                Dim pname As String
                pname = Common.getProductName(result(3))
                If pname <> "" Then
                    myDlg.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, pname, result(1), result(2)))
                    myDlg.Licence_index_file(incre) = Common.getProductSequence(result(3))
                    incre = incre + 1
                End If
            End If
        End If
        myDlg.ShowDialog()
        Common.checkLic(strDir)
        Globals.ThisAddIn.Ribon_Licence()

        ' The toggle is reset so it behaves as a push button.
        Button_Licence.Checked = False
    End Sub

    ''' <summary>
    ''' Opens the help file through its shell association; a backslash is prefixed to the file name,
    ''' so oiStudyPath must not end with one.
    ''' </summary>
    Private Sub Button_Help_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Help.Click
        Dim url_string As String
        url_string = "\telnoNorViewerStudioSE_Meeting.chm"
        System.Diagnostics.Process.Start(ThisAddIn.oiStudyPath + url_string)
    End Sub

    ''' <summary>
    ''' Checking starts the synchronized session: optional UPnP discovery, autoconfig, auth, the
    ''' room lookup, then the UDP client when local messaging is on. Unchecking clears the rooms,
    ''' broadcasts the end notice, closes the UDP client and disables Send. A failing step unchecks
    ''' the toggle so its state matches the session.
    ''' </summary>
    Private Sub Button_SyncSlideShow_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_SyncSlideShow.Click
        Dim selectedItem As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem

        If Button_SyncSlideShow.Checked = True Then

            ' Same discovery as in the PDF save handler, except that cancelling the chooser only
            ' shows the message and then continues to autoconfig with the existing oServer.
            If Not ThisAddIn.autoconfig And ThisAddIn.autoSearch Then
                Dim uid As System.Guid
                Dim finder As UPNPLib.UPnPDeviceFinder
                uid = New System.Guid("E2085F28-FEB7-404A-B8E7-E659BDEAAA02")

                finder = New UPNPLib.UPnPDeviceFinder()

                Dim telnoNor_name As String
                telnoNor_name = "telnoNor E-Server "
                If (ThisAddIn.oOEM = "@meeting") Then
                    telnoNor_name = "@meeting Organizer "
                End If

                Dim devices As UPNPLib.UPnPDevices = finder.FindByType("upnp:rootdevice", 0)
                Dim telnoNor_dlg As DialogServer

                Dim device As UPNPLib.UPnPDevice

                telnoNor_dlg = New DialogServer
                Dim url(1000) As String
                Dim count As Integer = 0        '取得可能なサーバーの数

                For Each device In devices
                    If device.FriendlyName.StartsWith(telnoNor_name) Then
                        Trace.WriteLine("url:" + device.PresentationURL)
                        url(count) = device.PresentationURL
                        count += 1
                        telnoNor_dlg.ListBox1.Items.Add(device.FriendlyName)
                    End If
                Next

                If count > 0 Then
                    If count = 1 Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = url(0)
                    Else
                        If telnoNor_dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ThisAddIn.autoconfig = True
                            ThisAddIn.oServer = url(telnoNor_dlg.ListBox1.SelectedIndex)
                        Else
                            MsgBox(My.Resources.Resources.MSG_ESERVRER_REQ, MsgBoxStyle.OkOnly, ThisAddIn.oTitle)
                        End If
                    End If
                End If
            End If


            ' 自動configを有効にする
            If autoconfig() = False Then
                ' autoconfig reports failure only when a server request returns Nothing;
                ' unchecking keeps the toggle from showing a session that never started.
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If

            ' auth must follow autoconfig because it posts to server_URL, which autoconfig fills
            ' from the server's config.
            If auth() = False Then
                MsgBox(My.Resources.Resources.MSG_Ribon1_MSG3)
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If

            ' Its result is not checked because getroomInfo always returns True.
            getroomInfo()
            If ThisAddIn.localmsg Then
                ' The client binds vnc_port_admin, which autoconfig may have set from the
                ' local_port entry. It stays open until the toggle is unchecked or the room
                ' changes.
                Globals.ThisAddIn.broadcast = New System.Net.Sockets.UdpClient(ThisAddIn.vnc_port_admin)
            End If
            ButtonItem_Send.Enabled = True

            ' With exactly one room, getroomInfo has already selected it. Otherwise my_room keeps
            ' its earlier value until the user picks a room. The group text is read here and again
            ' on each room change.
            selectedItem = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
            If Not selectedItem Is Nothing Then
                ThisAddIn.my_room = CStr(selectedItem.Tag)
            End If
            ThisAddIn.g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
        Else
            Me.DropDown_Room.Items.Clear()
            Globals.ThisAddIn.sendBroadcastMessage("annotation-showend", "")
            If ThisAddIn.localmsg Then
                Globals.ThisAddIn.broadcast.Close()
            End If
            ButtonItem_Send.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sends the login ID and password as form fields to restroom.php and expects one room per
    ''' LF-separated line in the form id,name. Example: "7,Lobby" followed by a newline splits into
    ''' "7,Lobby" and an empty line. The first adds a room labelled Lobby with tag 7, and the empty
    ''' one is skipped because its first field is blank. Any exception ends parsing but keeps the
    ''' rooms added so far.
    ''' </summary>
    Private Function getroomInfo() As Boolean
        Dim payload As Specialized.NameValueCollection
        Dim RoomCount As Integer
        RoomCount = 0

        Dim strResponseText As String

        Dim strURL As String

        strURL = ThisAddIn.server_URL + "/restroom.php"

        payload = New Specialized.NameValueCollection()
        payload.Add("loginid", ThisAddIn.oUser)
        payload.Add("password", ThisAddIn.oPassword)
        ' The list is cleared before the request, so a failed request leaves it empty.
        Me.DropDown_Room.Items.Clear()

        Try
            ' ユーザー名とパスワードをPOST送信し、結果のHTMLを取得する
            strResponseText = Common.HTTPSend_PostData(strURL, payload)
            If Not strResponseText Is Nothing Then
                ' 改行で分割する
                Dim rooms As String() = strResponseText.Split(CChar(ControlChars.Lf))
                Dim li As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
                li = Nothing
                Dim items As String()

                For Each room As String In rooms
                    ' 空白でない場合は、行追加
                    items = room.Split(CChar(","))
                    If items(0) <> "" Then
                        li = Globals.Factory.GetRibbonFactory().CreateRibbonDropDownItem
                        li.Label = items(1)                                 'おへや名称
                        li.Tag = items(0)                                  'おへやID
                        Me.DropDown_Room.Items.Add(li)
                        RoomCount = RoomCount + 1
                    End If
                Next

                ' A single room is selected automatically and its ID stored in my_room; with two
                ' or more, the user must choose.
                If RoomCount = 1 Then
                    Me.DropDown_Room.SelectedItemIndex = 0
                    items = rooms(0).Split(CChar(","))
                    ThisAddIn.my_room = items(0)
                End If
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Posts an XML document with LoginID and Password elements as the form field xml, tagged with
    ''' the stored locale or ja. It parses the UTF-8 reply: a UserID element gives the session user
    ''' ID, and its absence shows the server's Message text and fails. Network and parse errors
    ''' return False.
    ''' </summary>
    Private Function auth() As Boolean
        ' Cleared first so a failed attempt never leaves a user ID from an earlier login.
        ThisAddIn.g_iesUserID = ""

        Dim IESTextString As String

        Dim strURL As String
        Dim wc As System.Net.WebClient
        Dim retByte As Byte()

        strURL = ThisAddIn.server_URL + "/RestViewer.php?mode=auth"

        wc = New System.Net.WebClient

        If ThisAddIn.oLocale = "" Then
            wc.Headers.Add("Accept-Language", "ja")
        Else
            wc.Headers.Add("Accept-Language", ThisAddIn.oLocale)
        End If

        Dim colPostData As New Specialized.NameValueCollection

        Dim strStringWriter As New StringWriter
        Dim writer As XmlTextWriter = New XmlTextWriter(strStringWriter)
        writer.WriteStartDocument()

        writer.WriteStartElement("XMLData")
        Common.writeElement(writer, "LoginID", ThisAddIn.oUser)
        Common.writeElement(writer, "Password", ThisAddIn.oPassword)
        writer.WriteEndElement()

        writer.WriteEndDocument()
        writer.Flush()
        writer.Close()

        colPostData.Add("xml", strStringWriter.ToString())
        Try
            ' ユーザー名とパスワードをPOST送信し、結果のHTMLを取得する
            retByte = wc.UploadValues(strURL, colPostData)
        Catch ex As Exception
            retByte = Nothing
        Finally
            wc.Dispose()
        End Try

        If retByte Is Nothing Then
            Return False
        Else
            ' バイト型配列から日本語付きの文字列に変換する
            IESTextString = System.Text.Encoding.UTF8.GetString(retByte)

            Dim xmlDoc As XmlDocument
            Dim node As XmlElement
            Dim nodelist As XmlNodeList

            xmlDoc = New XmlDocument
            ' With no resolver, parsing does not fetch external DTDs or entities named in the
            ' reply.
            xmlDoc.XmlResolver = Nothing
            Try
                xmlDoc.InnerXml = IESTextString
            Catch ex As Exception
                Return False
            End Try

            node = xmlDoc.DocumentElement

            nodelist = node.GetElementsByTagName("UserID")
            If nodelist.Count = 0 Then
                ' Shows the text of the first Message element under the root.
                MsgBox(node.GetElementsByTagName("Message").Item(0).InnerText)
                Return False
            ElseIf nodelist.Count = 1 Then
                ThisAddIn.g_iesUserID = nodelist.Item(0).InnerText
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' First asks autolist.php for a |-separated server list and lets the user pick one. It then
    ''' posts to autoconfig.php and copies its key=value entries into ThisAddIn. It returns False
    ''' only when either request yields Nothing. With no network it returns True without changing
    ''' anything.
    ''' </summary>
    Private Function autoconfig() As Boolean
        If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            ' DoEvents lets pending UI messages run before the blocking requests.
            System.Windows.Forms.Application.DoEvents()
            Dim strURL As String
            Dim colPostData As Specialized.NameValueCollection

            Dim list_uri As New Uri(ThisAddIn.oServer)

            strURL = ThisAddIn.oServer + "/ivserver/autolist.php"
            If Not list_uri.PathAndQuery = "/" Then
                strURL = ThisAddIn.oServer + "/autolist.php"
            End If
            colPostData = New Specialized.NameValueCollection

            Dim strResponseText As String
            Try
                strResponseText = Common.HTTPSend_PostData(strURL, colPostData)
                If strResponseText Is Nothing Then
                    Return False
                Else
                    Dim server_ipaddress(100) As String
                    Dim server_name(100) As String
                    Dim connect_count As Integer = 0
                    Dim c_server() As String
                    ' Entries starting with version= are skipped, and other entries need at least
                    ' address;label. Example: "version=3|hostA;Server A|bad" yields one server,
                    ' hostA labelled Server A; bad has no semicolon and is skipped.
                    c_server = strResponseText.Split("|")

                    For Each cserver As String In c_server
                        Dim tmp_item() As String
                        If Not Mid(cserver, 1, 8) = "version=" Then
                            tmp_item = cserver.Split(";")
                            If tmp_item.Length < 2 Then
                                Continue For
                            End If
                            server_ipaddress(connect_count) = tmp_item(0)
                            server_name(connect_count) = tmp_item(1)
                            connect_count = connect_count + 1
                        End If
                    Next

                    If connect_count > 0 Then
                        Dim formConnect As DialogServer
                        formConnect = New DialogServer
                        formConnect.ListBox1.Items.Clear()
                        For i As Integer = 0 To connect_count - 1
                            formConnect.ListBox1.Items.Add(server_name(i))
                        Next
                        If (formConnect.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                            If formConnect.ListBox1.SelectedIndex <> -1 Then
                                ThisAddIn.oServer = "http://" + server_ipaddress(formConnect.ListBox1.SelectedIndex)
                            End If
                        End If
                    End If
                End If
            Catch ex As System.Net.WebException
            End Try

            ' The Uri is built again because the choice above may have changed oServer; the same
            ' path rule picks the autoconfig.php URL.
            Dim uri_server As New Uri(ThisAddIn.oServer)
            Dim strURL_server As String

            strURL_server = ThisAddIn.oServer + "/ivserver/autoconfig.php"
            If Not uri_server.PathAndQuery = "/" Then
                strURL_server = ThisAddIn.oServer + "/autoconfig.php"
            End If
            Dim colPostData_server As New Specialized.NameValueCollection

            '自動コンフィグを利用する
            ThisAddIn.localmsg = True
            ' localmsg was set True just before, so it stays on unless the config sends
            ' localmsg=0.
            Try
                ' ユーザー名とパスワードをPOST送信し、結果のHTMLを取得する
                Dim strResponseText_server As String
                strResponseText_server = Common.HTTPSend_PostData(strURL_server, colPostData_server)
                If strResponseText_server Is Nothing Then
                    Return False
                Else
                    Dim xmls() As String
                    xmls = strResponseText_server.Split("|")

                    For Each conf As String In xmls
                        Dim boxes() As String
                        boxes = conf.Split("=")

                        If boxes(0) = "server_url" Then
                            ThisAddIn.server_URL = boxes(1)
                        ElseIf boxes(0) = "relay_url" Then
                            ThisAddIn.serverRelayURL = boxes(1)
                        ElseIf boxes(0) = "admin_port" Then
                            ThisAddIn.vnc_port = CInt(boxes(1))
                        ElseIf boxes(0) = "local_port" Then
                            ThisAddIn.vnc_port_admin = CInt(boxes(1))
                        ElseIf boxes(0) = "localmsg" Then
                            If boxes(1) = "0" Then
                                ThisAddIn.localmsg = False
                            End If
                            If boxes(1) = "1" Then
                                ThisAddIn.localmsg = True
                            End If
                        ElseIf boxes(0) = "msgserver" Then
                            If boxes(1) = "0" Then
                                ThisAddIn.msgserver = False
                            End If
                            If boxes(1) = "1" Then
                                ThisAddIn.msgserver = True
                            End If
                        ElseIf boxes(0) = "msgserver_url" Then
                            ThisAddIn.serverMessage_URL = boxes(1)
                        ElseIf boxes(0) = "msgserver_interval" Then
                            ThisAddIn.serverMessgae_Interval = CInt(boxes(1))
                        End If
                    Next
                End If
            Catch ex As System.Net.WebException
            End Try
            ' Reached after both requests even when a WebException was swallowed, so the caller
            ' proceeds with whatever settings were loaded.
            Return True
        End If
        Return True
    End Function

    Private Sub DropDown_Room_SelectionChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DropDown_Room.SelectionChanged
        Dim selectedItem As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem

        ' Runs only when local messaging is on, the same condition under which the sync toggle
        ' created the client.
        If ThisAddIn.localmsg Then
            ' The client bound on connect holds the port until it is closed.
            Globals.ThisAddIn.broadcast.Close()
            Globals.ThisAddIn.broadcast = New System.Net.Sockets.UdpClient(ThisAddIn.vnc_port_admin)
        End If

        ' Reads the selection through Globals.Ribbons.Ribbon1. It refreshes my_room from the
        ' item's Tag, the room ID set by getroomInfo, and g_group from the edit box.
        selectedItem = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
        If Not selectedItem Is Nothing Then
            ThisAddIn.my_room = CStr(selectedItem.Tag)
        End If
        ThisAddIn.g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
    End Sub

    ''' <summary>
    ''' Captures the Excel application window by its Hwnd, writes it to slideshow.jpg in
    ''' oTargetPath, uploads that file and broadcasts the returned name with annotation-showfile.
    ''' </summary>
    Private Sub GetSlideShow_Screen(ByVal Wn As Microsoft.Office.Interop.Excel.Window)
        Dim resultImage As System.Drawing.Bitmap = Common.CaptureWindow(Globals.ThisAddIn.Application.Hwnd)
        ' libgdiplus takes a path as it is, backslashes included, so the image goes through a stream.
        Using file As New FileStream(ThisAddIn.oTargetPath + "slideshow.jpg", FileMode.Create)
            resultImage.Save(file, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The bitmap is disposed after the stream has closed, and the upload starts only after
        ' Using has flushed and closed the file.
        resultImage.Dispose()
        Dim resultFilename As String = Globals.ThisAddIn.uploadFileToServer(ThisAddIn.oTargetPath + "slideshow.jpg")
        Globals.ThisAddIn.sendBroadcastMessage("annotation-showfile", resultFilename)
    End Sub

    ''' <summary>
    ''' Push-style toggle that sends one capture, shows a status-bar message and then unchecks
    ''' itself; it is enabled only while the sync session is on.
    ''' </summary>
    Private Sub ButtonItem_Send_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonItem_Send.Click
        Me.GetSlideShow_Screen(Globals.ThisAddIn.Application.ActiveWindow)
        Globals.ThisAddIn.Application.StatusBar = My.Resources.Resources.MSG_Ribon1_MSG4

        ButtonItem_Send.Checked = False
    End Sub

End Class
