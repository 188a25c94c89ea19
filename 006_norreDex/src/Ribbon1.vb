' Drives the add-in's custom ribbon tab in PowerPoint. On load it localizes labels and picks
' icons, and each button handler opens a task pane or dialog backed by shared fields on ThisAddIn.
' Server setup runs in stages that share those fields: UPnP discovery or the autolist dialog sets
' oServer, autoconfig reads server_URL and related settings from it, auth posts the credentials to
' server_URL and stores the returned user ID, and getroomInfo fills the room drop-down. The sync
' button calls these in that order, so auth and the room request depend on server_URL having been
' set by autoconfig. Once a server is picked, the autoconfig flag makes later clicks skip
' discovery.
Imports System.Xml
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop.PowerPoint

Imports Microsoft.Office.Core
Imports System.Threading
Imports System.Globalization

Imports System.Web
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.ComponentModel
Imports System.Collections.Specialized

Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Runtime.InteropServices.Marshal

Imports norreDex.Globals
Imports UPNPLib

Imports Microsoft.Win32

Public Class Ribbon1
    ''' <summary>
    ''' Serializes the lazy creation and setup of the left task pane in Button_SlideList_Click; no
    ''' other handler here takes this lock.
    ''' </summary>
    Private lockThis As New Object
    Private Sub Ribbon1_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load

        ' A configured locale is matched against every known culture by IETF tag. If nothing
        ' matches, the UI culture stays as it was. An empty locale forces Japanese.
        If ThisAddIn.oLocale <> "" Then
            Dim cultures As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)
            Dim culture As CultureInfo
            For Each culture In cultures
                If culture.IetfLanguageTag = ThisAddIn.oLocale Then
                    Thread.CurrentThread.CurrentUICulture = culture
                    Exit For
                End If
            Next
        Else
            Thread.CurrentThread.CurrentUICulture = CultureInfo.GetCultureInfo("ja-JP")
        End If

        ' Resources are applied only after the UI culture is set, so every label below is loaded
        ' in the chosen language rather than the default one.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        resources.ApplyResources(telnoNorViewerTab1, "telnoNorViewerTab1", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Edit, "Group_Edit", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_SlideList, "Button_SlideList", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Action, "Group_Action", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(ButtonItem_PDFSave, "ButtonItem_PDFSave", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Preview, "Button_Preview", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Link, "Group_Link", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_SyncSlideShow, "Button_SyncSlideShow", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(DropDown_Room, "DropDown_Room", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(EditBox_Group, "EditBox_Group", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Setting, "Group_Setting", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Setting, "Button_Setting", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Licence, "Button_Licence", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Group_Help, "Group_Help", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Button_Help, "Button_Help", Thread.CurrentThread.CurrentUICulture)


        ' The tab caption comes from configuration and overrides the localized resource label
        ' applied just above.
        telnoNorViewerTab1.Label = ThisAddIn.oTabTitle
        ' Only an exact horizontal DPI of 150 swaps in the alternate icon set; any other value
        ' keeps the designer images.
        If ThisAddIn.oDPIX = 150 Then
            Button_SlideList.Image = My.Resources.ico_list
            ButtonItem_PDFSave.Image = My.Resources.ico_save
            Button_Preview.Image = My.Resources.ico_preview
            Button_SyncSlideShow.Image = My.Resources.ico_syncslide
            Button_Setting.Image = My.Resources.ico_setting
            Button_Licence.Image = My.Resources.ico_license
            Button_Help.Image = My.Resources.ico_help
        End If

    End Sub

    Private Sub Button_SlideList_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_SlideList.Click
        ' Acts as a toggle: checked shows the slide list pane and unchecked hides it.
        If Button_SlideList.Checked Then
            ' Without a target path the list has nothing to load, so the button is unchecked and
            ' the settings pane is opened instead by calling its handler with a checked state.
            If ThisAddIn.oTargetPath = "" Then
                Button_SlideList.Checked = False
                Button_Setting.Checked = True
                Button_Setting_Click(Nothing, Nothing)
                Exit Sub
            End If

            SyncLock lockThis
                ' The pane is created on first use only. Initialize_Panel("L") is expected to set
                ' both myControlL and myTaskPaneL, which the following lines use.
                If ThisAddIn.myControlL Is Nothing Then
                    Globals.ThisAddIn.Initialize_Panel("L")
                End If

                ThisAddIn.GetBackColor()

                ThisAddIn.myControlL.BackColor = ThisAddIn.oBackColor

                ThisAddIn.myTaskPaneL.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft
                ThisAddIn.myControlL.LoadItems()
                ThisAddIn.myTaskPaneL.Visible = True
            End SyncLock
            ' Focus is moved to the pane only after it is visible and its items are loaded.
            Common.SetFocus(ThisAddIn.myControlL.Handle)

        Else
            ThisAddIn.myTaskPaneL.Visible = False
        End If

    End Sub

    Private Sub Button_PDFSave_Click(sender As Object, e As RibbonControlEventArgs) Handles ButtonItem_PDFSave.Click
        ' Saving requires a non-empty "Target" value under this per-user registry key. A missing
        ' key or an empty value shows the same message and stops.
        Dim strKEY As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        Dim targetKey As RegistryKey
        targetKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKEY)
        If Not targetKey Is Nothing Then ' キーが存在する場合
            If CStr(targetKey.GetValue("Target", "")) = "" Then
                targetKey.Close()
                MsgBox(My.Resources.MSG_Ribon1_MSG1)
                Exit Sub
            End If
            targetKey.Close()
        Else
            MsgBox(My.Resources.MSG_Ribon1_MSG1)
            Exit Sub
        End If
        ' Unsaved changes trigger a prompt. Yes saves first, No continues without saving, and
        ' Cancel aborts the whole action.
        If Not Globals.ThisAddIn.Application.ActivePresentation.Saved Then
            Dim msgselect As MsgBoxResult = MsgBox(My.Resources.MSG_Ribon1_MSG2, MsgBoxStyle.YesNoCancel)
            If msgselect = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf msgselect = MsgBoxResult.Yes Then
                Globals.ThisAddIn.Application.ActivePresentation.Save()
            End If
        End If

        ' Discovery runs only while no server has been auto-picked and automatic search is
        ' enabled.
        If (Not ThisAddIn.autoconfig) And ThisAddIn.autoSearch Then
            Dim Service As New UPNPLib.UPnPDeviceFinder
            Dim Services As UPNPLib.UPnPDevices

            Dim Device As UPNPLib.UPnPDevice
            ' Only UPnP root devices whose friendly name starts with this prefix count as servers;
            ' the OEM setting switches to a different prefix.
            Dim d As String = "telnoNor E-Server "

            If ThisAddIn.oOEM = "@meeting" Then
                d = "@meeting Organizer "
            End If

            Services = Service.FindByType("upnp:rootdevice", 0)
            Dim Form As New DialogServer
            ' Presentation URLs are stored in discovery order, so index n matches the nth list box
            ' row and can be read back from SelectedIndex.
            Dim sServer(1000) As String
            Dim iCount As Integer = 0

            For Each Device In Services
                If Device.FriendlyName.StartsWith(d) Then

                    Trace.WriteLine("url:" & Device.PresentationURL)

                    sServer(iCount) = Device.PresentationURL
                    iCount = iCount + 1
                    Form.ListBox1.Items.Add(Device.FriendlyName)

                End If
            Next

            ' One match is taken silently, several open a chooser, and cancelling the chooser
            ' stops the action. With zero matches the code falls through and keeps the current
            ' oServer, and autoconfig stays False so the next click searches again.
            If iCount > 0 Then
                If iCount = 1 Then
                    ThisAddIn.autoconfig = True
                    ThisAddIn.oServer = sServer(0)
                Else
                    Dim ret As DialogResult = Form.ShowDialog()
                    If ret = DialogResult.OK Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = sServer(Form.ListBox1.SelectedIndex)
                    Else
                        MsgBox(My.Resources.MSG_ESERVRER_REQ, , ThisAddIn.oTitle)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Any exception from the meeting dialog is shown to the user instead of propagating out of
        ' the ribbon event.
        Try
            Dim FormMeeting As New FormMeeting
            FormMeeting.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button_Setting_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Setting.Click
        ' Same toggle pattern as the slide list, but with no lock and no precondition. It is also
        ' invoked directly from Button_SlideList_Click with Nothing arguments, which is fine
        ' because the handler only reads Button_Setting.Checked.
        If Button_Setting.Checked Then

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

    Public Sub Button_Preview_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Preview.Click
        Dim oDocID As String = ""
        Try
            ' The document ID is read from a custom document property whose name comes from a
            ' resource. If that property is absent, the access throws, the Catch swallows it, and
            ' oDocID stays empty, so no preview is shown.
            oDocID = CType(Globals.ThisAddIn.Application.ActivePresentation.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.MSG_PDFDailog_DocID).Value
        Catch ex As Exception
        End Try

        Dim filename As String = ThisAddIn.saveFilename

        If oDocID <> "" Then
            ' The target path is concatenated with no separator before the ID, so oTargetPath must
            ' already end with a path separator.
            Dim sourceFile As String = ThisAddIn.oTargetPath & oDocID & "\" & filename

            ' A missing PDF silently does nothing. Otherwise the viewer opens modeless and
            ' topmost, so the user can keep editing behind it.
            If File.Exists(sourceFile) Then
                Dim Form As New FormPDFView
                Form.PdfDocument1.FilePath = sourceFile
                Form.PdfBookmarksView1.ExpandAll()
                Form.TopMost = True

                Form.Show()
            End If
        End If

    End Sub

    Private Sub Button_Licence_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Licence.Click

        Dim Form As New LicForm
        Form.oiStudyPath = ThisAddIn.oiStudyPath

        Form.ListBox1.Items.Clear()

        Dim iCount As Integer = 0
        Dim sTitle As String = ""

        ' Only two fixed licence files in the common application data folder are read. Each one
        ' that validates adds one list row.
        Dim dir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
        Dim oLicFile1 As String = dir & "\Licencekey1.lic"
        Dim sLicence As String()

        If (oLicFile1 <> "") And File.Exists(oLicFile1) Then
            sLicence = Common.checkLicence(oLicFile1)
            ' Within the validated array, element 3 is the product code used to look up the name
            ' and sequence, and elements 1 and 2 are formatted into the row text. An unknown
            ' product (empty name) is skipped.
            If Not sLicence Is Nothing Then
                sTitle = Common.getProductName(sLicence(3))
                If sTitle <> "" Then
                    Form.ListBox1.Items.Add(String.Format(My.Resources.MSG_LICFORM_TITLE, sTitle, sLicence(1), sLicence(2)))
                    ' Licence_index_file is indexed by iCount, so its entries stay aligned with
                    ' the list box rows even when the first file is skipped.
                    Form.Licence_index_file(iCount) = Common.getProductSequence(sLicence(3))
                    iCount = iCount + 1
                End If
            End If
        End If

        Dim oLicFile2 As String = dir & "\Licencekey2.lic"
        If (oLicFile2 <> "") And File.Exists(oLicFile2) Then
            sLicence = Common.checkLicence(oLicFile2)
            If Not sLicence Is Nothing Then
                sTitle = Common.getProductName(sLicence(3))
                If sTitle <> "" Then
                    Form.ListBox1.Items.Add(String.Format(My.Resources.MSG_LICFORM_TITLE, sTitle, sLicence(1), sLicence(2)))
                    Form.Licence_index_file(iCount) = Common.getProductSequence(sLicence(3))
                    iCount = iCount + 1
                End If
            End If
        End If

        Form.ShowDialog()
        ' After the modal dialog closes, the licence state is re-evaluated from the folder and the
        ' ribbon refreshed, since the dialog may have changed the files. The button is then
        ' unchecked because it serves only as a trigger.
        Common.checkLic(dir)

        Globals.ThisAddIn.Ribon_Licence()
        Button_Licence.Checked = False

    End Sub

    Private Sub Button_Help_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Help.Click

        Dim HELP_filename As String = "\telnoNorViewerStudioSE_Meeting.chm"
        ' The help file path is the install path plus a leading-backslash file name, opened
        ' through the shell's file association.
        System.Diagnostics.Process.Start(ThisAddIn.oiStudyPath & HELP_filename)

    End Sub

    Private Sub Button_SyncSlideShow_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_SyncSlideShow.Click

        If Button_SyncSlideShow.Checked Then

            ' This repeats the discovery from the PDF save handler. The difference is that
            ' cancelling the chooser only shows the message and still continues to autoconfig
            ' below.
            If (Not ThisAddIn.autoconfig) And ThisAddIn.autoSearch Then
                Dim Service As New UPNPLib.UPnPDeviceFinder
                Dim Services As UPNPLib.UPnPDevices

                Dim Device As UPNPLib.UPnPDevice
                Dim d As String = "telnoNor E-Server "

                If ThisAddIn.oOEM = "@meeting" Then
                    d = "@meeting Organizer "
                End If
                Services = Service.FindByType("upnp:rootdevice", 0)
                Dim Form As New DialogServer
                Dim sServer(1000) As String
                Dim iCount As Integer = 0

                For Each Device In Services
                    If Device.FriendlyName.StartsWith(d) Then

                        Trace.WriteLine("url:" & Device.PresentationURL)

                        sServer(iCount) = Device.PresentationURL
                        iCount = iCount + 1
                        Form.ListBox1.Items.Add(Device.FriendlyName)

                    End If
                Next

                If iCount > 0 Then
                    If iCount = 1 Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = sServer(0)
                    Else
                        Dim ret As DialogResult = Form.ShowDialog()
                        If ret = DialogResult.OK Then
                            ThisAddIn.autoconfig = True
                            ThisAddIn.oServer = sServer(Form.ListBox1.SelectedIndex)
                        Else
                            MsgBox(My.Resources.MSG_ESERVRER_REQ, , ThisAddIn.oTitle)
                        End If
                    End If
                End If
            End If

            ' The failure paths here uncheck the toggle so the button state matches the connection
            ' state.
            If autoconfig() = False Then
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If

            If auth() = False Then
                MsgBox(My.Resources.MSG_Ribon1_MSG3)
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If

            ' Reached only after autoconfig has set server_URL and auth has succeeded. Unchecking
            ' the button just empties the room list.
            getroomInfo()
        Else
            DropDown_Room.Items.Clear()
        End If

    End Sub

    Private Function getroomInfo() As Boolean
        Dim oPostUrl As String
        Dim values As NameValueCollection
        ' Posts the login ID and password as form fields and expects one room per line in the form
        ' "id,label". For example, the line "12,Room A" becomes an item with Tag "12" and Label
        ' "Room A".
        oPostUrl = ThisAddIn.server_URL & "/restroom.php"
        values = New NameValueCollection
        values.Add("loginid", ThisAddIn.oUser)
        values.Add("password", ThisAddIn.oPassword)

        DropDown_Room.Items.Clear()

        Try

            Dim result As String = Common.HTTPSend_PostData(oPostUrl, values)

            If Not (result Is Nothing) Then

                Dim lines As String() = result.Split(ControlChars.Lf)

                Dim rowFields As String()
                Dim oSelectItem As RibbonDropDownItem = Nothing

                Dim i As Integer
                ' Any failure, such as a line without a comma, is caught below. The loop stops at
                ' that point, and items already added stay in the drop-down.
                For i = 0 To lines.Length - 1
                    rowFields = lines(i).Split(",")

                    Dim oItem As RibbonDropDownItem = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem()

                    oItem.Label = rowFields(1)
                    oItem.Tag = rowFields(0)

                    DropDown_Room.Items.Add(oItem)
                Next i
                If Not (oSelectItem Is Nothing) Then
                    DropDown_Room.SelectedItem = oSelectItem
                End If
            End If

        Catch ex As Exception
        End Try
        ' The result is True on every path, so the caller's check does not depend on whether rooms
        ' were loaded.
        Return True
    End Function

    Private Function auth() As Boolean

        Dim values As NameValueCollection
        Dim uri As String
        Dim webClient As WebClient

        Dim response_data As Byte()
        Dim response_string As String

        ' The stored user ID is cleared first, so any failure below leaves it empty.
        ThisAddIn.g_iesUserID = ""

        uri = ThisAddIn.server_URL & "/RestViewer.php?mode=auth"

        webClient = New WebClient()
        ' The server receives the configured locale as Accept-Language, or Japanese when none is
        ' set, matching the UI language chosen on load.
        If ThisAddIn.oLocale = "" Then
            webClient.Headers.Add("Accept-Language", "ja")
        Else
            webClient.Headers.Add("Accept-Language", ThisAddIn.oLocale)
        End If


        values = New NameValueCollection()

        ' The credentials are sent as a small XML document, an XMLData root with LoginID and
        ' Password children, in a single form field named "xml".
        Dim xmlString As StringWriter = New StringWriter
        Dim objXw As XmlTextWriter = New XmlTextWriter(xmlString)

        objXw.WriteStartDocument()
        objXw.WriteStartElement("XMLData")

        Common.writeElement(objXw, "LoginID", ThisAddIn.oUser)
        Common.writeElement(objXw, "Password", ThisAddIn.oPassword)

        objXw.WriteEndElement()
        objXw.WriteEndDocument()
        objXw.Flush()
        objXw.Close()

        values.Add("xml", xmlString.ToString)

        Try
            ' Any transport error becomes a Nothing response, and the client is disposed on both
            ' the success path and the error path.
            response_data = webClient.UploadValues(uri, values)
        Catch ex As Exception
            response_data = Nothing
        Finally
            webClient.Dispose()
        End Try

        If response_data Is Nothing Then
            Return False
        End If

        response_string = System.Text.Encoding.UTF8.GetString(response_data)

        Dim xmlDoc As XmlDocument = New XmlDocument()
        ' Clearing the resolver stops the parser from fetching external DTDs or entities
        ' referenced by the response.
        xmlDoc.XmlResolver = Nothing

        Try
            xmlDoc.InnerXml = response_string
        Catch ex As Exception
            Return False
        End Try

        Dim root As XmlElement
        Dim nodeList As XmlNodeList

        root = xmlDoc.DocumentElement

        nodeList = root.GetElementsByTagName("UserID")

        ' With no UserID element, the server's first Message element is shown and authentication
        ' fails. Exactly one UserID is stored. Several UserID elements still return True but leave
        ' the ID empty.
        If (nodeList.Count = 0) Then
            MsgBox(root.GetElementsByTagName("Message").Item(0).InnerText)
            Return False
        End If

        If (nodeList.Count = 1) Then
            ThisAddIn.g_iesUserID = nodeList.Item(0).InnerText
        End If

        Return True
    End Function

    Private Function autoconfig() As Boolean

        Dim oAutoConfig As NameValueCollection

        ' With no network, discovery and configuration are skipped and success is reported, so the
        ' caller carries on with the current settings.
        If NetworkInterface.GetIsNetworkAvailable() = False Then
            Return True
        End If

        ' Pending UI messages are processed before the blocking HTTP calls that follow.
        System.Windows.Forms.Application.DoEvents()

        Dim u As Uri

        u = New Uri(ThisAddIn.oServer)

        Dim oAutoListUrl As String = ThisAddIn.oServer & "/ivserver/autolist.php"

        ' A server value made only of a scheme and host has the path "/", so the ivserver folder
        ' is added. A value that already carries a path gets the script name appended directly.
        If u.PathAndQuery <> "/" Then
            oAutoListUrl = ThisAddIn.oServer & "/autolist.php"
        End If
        Dim values As NameValueCollection

        values = New NameValueCollection

        Try

            Dim result As String = Common.HTTPSend_PostData(oAutoListUrl, values)

            If result Is Nothing Then
                Return False
            Else
                Dim aList(100) As String
                Dim pList(100) As String
                Dim col As String()
                Dim rowFields As String()
                Dim row As Integer = 0
                ' The autolist response is a "|"-separated list of "address;name" entries. For
                ' example, "version=1|h1;Name1|junk" skips the version entry and the entry without
                ' a ";", leaving one row with address "h1" and name "Name1".
                col = result.Split("|")
                Dim i As Integer
                For i = 0 To col.Length - 1
                    If Mid(col(i), 1, 8) = "version=" Then
                        Continue For
                    End If

                    rowFields = col(i).Split(";")
                    If rowFields.Length < 2 Then
                        Continue For
                    End If
                    aList(row) = rowFields(0)
                    pList(row) = rowFields(1)
                    row = row + 1
                Next
                If row > 0 Then
                    Dim Form As DialogServer = New DialogServer
                    Form.ListBox1.Items.Clear()
                    For i = 0 To row - 1
                        Form.ListBox1.Items.Add(pList(i))
                    Next
                    Dim ret As DialogResult = Form.ShowDialog()
                    If ret = DialogResult.OK Then
                        If (Form.ListBox1.SelectedIndex <> -1) Then
                            ThisAddIn.oServer = "http://" & aList(Form.ListBox1.SelectedIndex)
                        End If
                    End If
                Else
                    ' An empty list leaves the Try and goes straight to the configuration request
                    ' against the current oServer.
                    Exit Try
                End If

            End If


        Catch ex2 As WebException

        End Try

        Dim u2 As Uri

        ' The Uri is rebuilt because oServer may have just been replaced by the chooser, and the
        ' same path rule as above then picks the autoconfig script location.
        u2 = New Uri(ThisAddIn.oServer)

        Dim oAutoConfigUrl As String = ThisAddIn.oServer & "/ivserver/autoconfig.php"

        If u2.PathAndQuery <> "/" Then
            oAutoConfigUrl = ThisAddIn.oServer & "/autoconfig.php"
        End If


        oAutoConfig = New NameValueCollection

        ' localmsg defaults to True for this request and is turned off only by an explicit
        ' "localmsg=0" entry.
        ThisAddIn.localmsg = True

        Try

            Dim result As String = Common.HTTPSend_PostData(oAutoConfigUrl, oAutoConfig)

            If result Is Nothing Then
                Return False
            Else

                ' The configuration response is "|"-separated "key=value" pairs. Only the text
                ' between the first and second "=" is used as the value, and unknown keys are
                ' ignored. For example, "server_url=X|msgserver=1" sets server_URL to "X" and
                ' msgserver to True.
                Dim lines As String() = result.Split("|")
                Dim rows As String()
                Dim i As Integer

                For i = 0 To lines.Length - 1
                    rows = lines(i).Split("=")

                    If rows(0) = "server_url" Then
                        ThisAddIn.server_URL = rows(1)
                    ElseIf rows(0) = "relay_url" Then
                        ThisAddIn.serverRelayURL = rows(1)
                    ElseIf rows(0) = "admin_port" Then
                        ThisAddIn.vnc_port = CInt(rows(1))
                    ElseIf rows(0) = "local_port" Then
                        ThisAddIn.vnc_port_admin = CInt(rows(1))
                    ElseIf rows(0) = "localmsg" Then
                        ' For these flags, values other than "0" or "1" leave the previous setting
                        ' unchanged.
                        If rows(1) = "0" Then
                            ThisAddIn.localmsg = False
                        End If
                        If rows(1) = "1" Then
                            ThisAddIn.localmsg = True
                        End If
                    ElseIf rows(0) = "msgserver" Then
                        If rows(1) = "0" Then
                            ThisAddIn.msgserver = False
                        End If
                        If rows(1) = "1" Then
                            ThisAddIn.msgserver = True
                        End If
                    ElseIf rows(0) = "msgserver_url" Then
                        ThisAddIn.serverMessage_URL = rows(1)
                    ElseIf rows(0) = "msgserver_interval" Then
                        ThisAddIn.serverMessgae_Interval = CInt(rows(1))
                    End If
                Next
            End If

        Catch ex2 As WebException

        End Try

        ' A WebException in either request is swallowed and still ends here with True, so only a
        ' Nothing response from the helper reports failure.
        Return True

    End Function


End Class
