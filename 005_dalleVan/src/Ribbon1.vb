' Ribbon handlers for an Excel add-in that localize the ribbon, open its task panes and dialogs,
' and run a meeting session against a discovered server. On load, a locale read from the registry
' sets the UI culture, every control is re-localized, and alternative icons are used at 150 DPI.
' The save and sync buttons share a UPnP discovery step that fills ThisAddIn.oServer and
' ThisAddIn.autoconfig. The sync toggle then runs autoconfig, auth and getroomInfo in that order,
' and each step reads the server fields written by the one before. All state the handlers share
' lives in ThisAddIn fields, and the Send button only works after sync has opened the broadcast
' client.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Text
Imports System.Collections.Specialized
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Core
Imports Google.Apis
Imports Google.Apis.Auth
Imports Google.Apis.Calendar.v3
Imports System.Threading
Imports System.Globalization
Imports Microsoft.Win32

Partial Public Class Ribbon1

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load

        ' The Locale value is read from a read-only key under HKLM. A missing key or value gives
        ' an empty locale, which leaves the thread's UI culture as it was.
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio", False)
        If Not (regKey Is Nothing) Then
            ThisAddIn.oLocale = regKey.GetValue("Locale", "")
            regKey.Close()
        Else
            ThisAddIn.oLocale = ""
        End If

        ' The loop walks every known culture and takes the first whose IETF tag equals oLocale
        ' exactly. For example, "en-US" selects the en-US culture, while a tag that matches
        ' nothing leaves the culture unchanged without any error.
        If ThisAddIn.oLocale <> "" Then
            Dim myArray As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)
            For Each ci As CultureInfo In myArray
                If (ci.IetfLanguageTag = ThisAddIn.oLocale) Then
                    Thread.CurrentThread.CurrentUICulture = ci
                    Exit For
                End If
            Next
        End If
        ' The ribbon controls were built before the culture switch, so each one is re-localized
        ' here from its own resource key. A control added to the ribbon needs its own line here,
        ' or it keeps the text of the culture that was active at construction.
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        resources.ApplyResources(Me.telnoNorViewerTab1, "telnoNorViewerTab1", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Edit, "Group_Edit", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_SlideList, "Button_SlideList", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Action, "Group_Action", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.ButtonItem_PDFSave, "ButtonItem_PDFSave", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Preview, "Button_Preview", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Link, "Group_Link", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_SyncSlideShow, "Button_SyncSlideShow", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.ButtonItem_Send, "ButtonItem_Send", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.DropDown_Room, "DropDown_Room", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.EditBox_Group, "EditBox_Group", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Setting, "Group_Setting", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Setting, "Button_Setting", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Licence, "Button_Licence", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Help, "Group_Help", Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Help, "Button_Help", Thread.CurrentThread.CurrentUICulture)
        ' The DPI value is kept on ThisAddIn. Only a value of exactly 150 swaps in the alternative
        ' images, and every other value keeps the designer images.
        ThisAddIn.oDPIX = Common.GetDPIX()

        If ThisAddIn.oDPIX = 150 Then
            Me.Button_SlideList.Image = My.Resources.ico_list
            Me.ButtonItem_PDFSave.Image = My.Resources.ico_save
            Me.Button_Preview.Image = My.Resources.ico_preview
            Me.Button_SyncSlideShow.Image = My.Resources.ico_syncslide
            Me.ButtonItem_Send.Image = My.Resources.ico_send
            Me.Button_Setting.Image = My.Resources.ico_setting
            Me.Button_Licence.Image = My.Resources.ico_license
            Me.Button_Help.Image = My.Resources.ico_help
        End If
    End Sub

    ''' <summary>
    ''' This is a toggle: checked shows the left pane and unchecked hides it. With no target path
    ''' set, the handler unchecks itself, checks the Setting button and calls its handler directly,
    ''' so the user lands in the settings pane instead.
    ''' </summary>
    Private Sub Button_SlideList_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_SlideList.Click
        If Button_SlideList.Checked = True Then
            If ThisAddIn.oTargetPath = "" Then
                Button_SlideList.Checked = False
                Button_Setting.Checked = True
                Button_Setting_Click(Nothing, Nothing)
                Exit Sub
            End If

            ' The pane and its control are created on first use only. Later clicks reuse them and
            ' only refresh the colour and the items.
            If (ThisAddIn.myControlL Is Nothing) Then
                Globals.ThisAddIn.Initialize_Panel("L")
            End If
            ThisAddIn.GetBackColor()
            ThisAddIn.myControlL.BackColor = ThisAddIn.oBackColor
            ' The dock position is set again on every show, so the pane returns to the left even
            ' if the user moved it.
            ThisAddIn.myTaskPaneL.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft
            ThisAddIn.myControlL.LoadItems()
            ThisAddIn.myTaskPaneL.Visible = True
            Common.SetFocus(ThisAddIn.myControlL.Handle)
        Else
            ThisAddIn.myTaskPaneL.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The handler stops with a message when the current-user key is missing or its Target value is
    ''' empty. The key is closed on both paths before returning.
    ''' </summary>
    Private Sub Button_PDFSave_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonItem_PDFSave.Click
        Dim rKeyString As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rKeyString)
        If Not (rKey Is Nothing) Then
            If CStr(rKey.GetValue("Target", "")) = "" Then
                rKey.Close()
                MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
                Exit Sub
            End If
            rKey.Close()
        Else
            MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
            Exit Sub
        End If
        ' For an unsaved workbook, Cancel aborts, Yes saves first, and No carries on with the
        ' unsaved workbook.
        If Globals.ThisAddIn.Application.ActiveWorkbook.Saved = False Then
            Dim msgboxreturn As MsgBoxResult
            msgboxreturn = MsgBox(My.Resources.Resources.MSG_Ribon1_MSG2, MsgBoxStyle.YesNoCancel)
            If msgboxreturn = MsgBoxResult.Cancel Then
                Exit Sub
            ElseIf msgboxreturn = MsgBoxResult.Yes Then
                Globals.ThisAddIn.Application.ActiveWorkbook.Save()
            End If
        End If
        ' Not binds tighter than And, so discovery runs only when autoconfig is still False and
        ' autoSearch is True.
        If Not ThisAddIn.autoconfig And ThisAddIn.autoSearch Then
            ' FindByType with flags 0 is the synchronous UPnP search, so the ribbon waits until
            ' the search finishes.
            Dim devfinder = New UPNPLib.UPnPDeviceFinder()
            Dim servername As String = "telnoNor E-Server "
            ' Matching is by prefix on FriendlyName, and the trailing space is part of the prefix.
            If ThisAddIn.oOEM = "@meeting" Then
                servername = "@meeting Organizer "
            End If
            Dim list = devfinder.FindByType("upnp:rootdevice", 0)
            Dim F As New DialogServer
            Dim servers(1000) As String
            Dim server_index As Integer = 0

            ' The URLs go into servers in the same order the names go into the list box, so a list
            ' index maps straight to a URL. For example, picking the second listed device uses
            ' servers(1).
            For Each dev As UPNPLib.UPnPDevice In list
                If dev.FriendlyName.StartsWith(servername) Then
                    Trace.WriteLine("url:" + dev.PresentationURL)
                    servers(server_index) = dev.PresentationURL
                    server_index = server_index + 1
                    F.ListBox1.Items.Add(dev.FriendlyName)
                End If
            Next
            ' A single match is taken without asking. With no match, oServer and autoconfig stay
            ' as they were and the meeting form still opens.
            If (server_index > 0) Then
                If server_index = 1 Then
                    'select one server
                    ThisAddIn.autoconfig = True
                    ThisAddIn.oServer = servers(0)
                Else
                    If (F.ShowDialog() = DialogResult.OK) Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = servers(F.ListBox1.SelectedIndex)
                    Else
                        'No server selected
                        MsgBox(My.Resources.Resources.MSG_ESERVRER_REQ, , ThisAddIn.oTitle)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Every path that does not exit earlier ends by showing the meeting form modally.
        Dim F1 As New FormMeeting
        F1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same lazy-creation pattern as the slide list pane, but this pane's dock position is left as
    ''' it is.
    ''' </summary>
    Private Sub Button_Setting_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Setting.Click
        If Button_Setting.Checked = True Then
            If (ThisAddIn.myControlO Is Nothing) Then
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

    Public Sub Button_Preview_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Preview.Click
        Dim DocumentID As String = ""
        Try
            ' A missing custom property or an inactive workbook throws, and the empty catch turns
            ' that into an empty DocumentID, so the button then does nothing.
            DocumentID = CType(Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)(My.Resources.Resources.MSG_PDFDailog_DocID).Value
        Catch ex As Exception

        End Try
        Dim savfile = ThisAddIn.saveFilename
        If DocumentID <> "" Then
            ' The path is built as oTargetPath, DocumentID, a backslash, then saveFilename, so
            ' oTargetPath must end with a separator. For example, "D:\out\" with ID "42" and
            ' "a.pdf" gives "D:\out\42\a.pdf".
            If File.Exists(ThisAddIn.oTargetPath & DocumentID & "\" & savfile) Then
                Dim F As New FormPDFView
                F.PdfDocument1.FilePath = ThisAddIn.oTargetPath & DocumentID & "\" & savfile
                F.PdfBookmarksView1.ExpandAll()
                ' The viewer is shown non-modally and kept on top, so several previews can be open
                ' at once.
                F.TopMost = True
                F.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two fixed licence files are checked in order. Each one that validates and names a product
    ''' adds a list line and stores its sequence at the next free slot, so slot 0 belongs to the
    ''' first valid file.
    ''' </summary>
    Private Sub Button_Licence_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Licence.Click
        Dim F As New LicForm
        F.oiStudyPath = ThisAddIn.oiStudyPath
        F.ListBox1.Items.Clear()
        Dim Licence_index As Integer = 0

        Dim coomondir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\telnoNor Viewer Studio"
        Dim licfile1 As String = coomondir + "\Licencekey1.lic"
        If licfile1 <> "" And File.Exists(licfile1) Then
            Dim Licence_Key_data() As String = Common.checkLicence(licfile1)
            If Licence_Key_data IsNot Nothing Then
                ' Element 3 of the licence data yields both the product name and its sequence, and
                ' elements 1 and 2 fill the list line's format.
                Dim ProductName As String = Common.getProductName(Licence_Key_data(3))
                If ProductName <> "" Then
                    F.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, ProductName, Licence_Key_data(1), Licence_Key_data(2)))
                    F.Licence_index_file(Licence_index) = Common.getProductSequence(Licence_Key_data(3))
                    Licence_index = Licence_index + 1
                End If
            End If
        End If
        Dim licfile2 As String = coomondir + "\Licencekey2.lic"
        If licfile2 <> "" And File.Exists(licfile2) Then
            Dim Licence_Key_data() As String = Common.checkLicence(licfile2)
            If Licence_Key_data IsNot Nothing Then
                Dim ProductName As String = Common.getProductName(Licence_Key_data(3))
                If ProductName <> "" Then
                    F.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, ProductName, Licence_Key_data(1), Licence_Key_data(2)))
                    F.Licence_index_file(Licence_index) = Common.getProductSequence(Licence_Key_data(3))
                    Licence_index = Licence_index + 1
                End If
            End If
        End If

        ' After the dialog closes, the licences are checked again and the ribbon refreshed
        ' whatever the user did. Unchecking the button makes it behave like a push button.
        F.ShowDialog()

        Common.checkLic(coomondir)
        Globals.ThisAddIn.Ribon_Licence()
        Button_Licence.Checked = False
    End Sub

    Private Sub Button_Help_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_Help.Click
        Dim f As String = "\telnoNorViewerStudioSE_Meeting.chm"
        ' The help file is opened through the shell, so its file association decides which viewer
        ' runs.
        System.Diagnostics.Process.Start(ThisAddIn.oiStudyPath + f)
    End Sub

#Region "MEETING"

    Private Sub Button_SyncSlideShow_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button_SyncSlideShow.Click

        ' Checking the button runs discovery, autoconfig, auth and room loading in that order,
        ' then opens the broadcast client and enables Send. Unlike the save path, declining the
        ' server dialog does not stop here, and autoconfig runs with the previous oServer.
        If Button_SyncSlideShow.Checked = True Then
            If Not ThisAddIn.autoconfig And ThisAddIn.autoSearch Then
                Dim devfinder = New UPNPLib.UPnPDeviceFinder()
                Dim servername As String = "telnoNor E-Server "
                If ThisAddIn.oOEM = "@meeting" Then
                    servername = "@meeting Organizer "
                End If
                Dim list = devfinder.FindByType("upnp:rootdevice", 0)
                Dim F As New DialogServer
                Dim servers(1000) As String
                Dim server_index As Integer = 0

                For Each dev As UPNPLib.UPnPDevice In list
                    If dev.FriendlyName.StartsWith(servername) Then
                        Trace.WriteLine("url:" + dev.PresentationURL)
                        servers(server_index) = dev.PresentationURL
                        server_index = server_index + 1
                        F.ListBox1.Items.Add(dev.FriendlyName)
                    End If
                Next
                If (server_index > 0) Then
                    If server_index = 1 Then
                        'select one server
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = servers(0)
                    Else
                        If (F.ShowDialog() = DialogResult.OK) Then
                            ThisAddIn.autoconfig = True
                            ThisAddIn.oServer = servers(F.ListBox1.SelectedIndex)
                        Else
                            'No server selected
                            MsgBox(My.Resources.Resources.MSG_ESERVRER_REQ, , ThisAddIn.oTitle)
                        End If
                    End If
                End If
            End If

            ' A False result leaves the toggle unchecked, so no UDP client is opened and Send
            ' stays disabled.
            If Not autoconfig() Then
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If
            If Not auth() Then
                MsgBox(My.Resources.Resources.MSG_Ribon1_MSG3)
                Button_SyncSlideShow.Checked = False
                Exit Sub
            End If
            getroomInfo()
            ' The client binds to vnc_port_admin, which autoconfig may have just set from
            ' local_port. Unchecking closes it again, which frees the port.
            If ThisAddIn.localmsg = True Then
                Globals.ThisAddIn.broadcast = New System.Net.Sockets.UdpClient(ThisAddIn.vnc_port_admin)
            End If
            Me.ButtonItem_Send.Enabled = True
            ' getroomInfo preselects the room when there is exactly one. Otherwise SelectedItem
            ' decides whether my_room is set at this point.
            Dim r = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
            If Not (r Is Nothing) Then
                ThisAddIn.my_room = r.Tag
            End If
            ThisAddIn.g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
        Else
            ' The end message is sent before the broadcast client is closed, and Send is disabled
            ' so no capture can follow.
            DropDown_Room.Items.Clear()
            Globals.ThisAddIn.sendBroadcastMessage("annotation-showend", "")
            If ThisAddIn.localmsg = True Then
                Globals.ThisAddIn.broadcast.Close()
            End If
            Me.ButtonItem_Send.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Credentials are posted to restroom.php, and the reply is read as LF-separated lines of
    ''' "id,label". For example, "7,Room A" becomes an item labelled "Room A" with Tag "7", and a
    ''' trailing empty line is skipped because its first field is empty.
    ''' </summary>
    Private Function getroomInfo() As Boolean

        Dim url As String = ThisAddIn.server_URL & "/restroom.php"
        Dim post_param As NameValueCollection
        post_param = New NameValueCollection()
        post_param.Add("loginid", ThisAddIn.oUser)
        post_param.Add("password", ThisAddIn.oPassword)
        DropDown_Room.Items.Clear()
        Dim room_count As Integer = 0

        ' Any exception, such as a non-empty line without a comma, is swallowed here. Items added
        ' before it stay in the list, and the function still returns True.
        Try
            Dim room_str = Common.HTTPSend_PostData(url, post_param)
            If (Not room_str Is Nothing) Then
                Dim room_list = room_str.Split(vbLf)
                Dim room_one As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Nothing
                For Each room In room_list
                    Dim s() As String
                    s = room.Split(",")
                    If (s(0) <> "") Then
                        Dim Room_Item As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
                        Room_Item = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem
                        Room_Item.Label = s(1)
                        Room_Item.Tag = s(0)
                        DropDown_Room.Items.Add(Room_Item)
                        room_count = room_count + 1
                    End If
                Next
                ' With exactly one room, it is selected and my_room is taken from the first raw
                ' line of the reply.
                If room_count = 1 Then
                    DropDown_Room.SelectedItemIndex = 0
                    Dim first_room() As String = room_list(0).Split(",")
                    ThisAddIn.my_room = first_room(0)
                End If
            End If
        Catch ex As Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' The login is posted as XML in an "xml" form field, and the result is read from the reply's
    ''' UserID element. g_iesUserID is cleared first, so any failure leaves it empty.
    ''' </summary>
    Private Function auth() As Boolean
        ThisAddIn.g_iesUserID = ""
        Dim url As String = ThisAddIn.server_URL & "/RestViewer.php?mode=auth"
        Dim w As New System.Net.WebClient
        ' With no locale configured, the server is asked for Japanese messages.
        If (ThisAddIn.oLocale = "") Then
            w.Headers.Add("Accept-Language", "ja")
        Else
            w.Headers.Add("Accept-Language", ThisAddIn.oLocale)
        End If
        Dim post_param As NameValueCollection
        post_param = New NameValueCollection()
        Dim sw As New System.IO.StringWriter
        Dim xml_out As New XmlTextWriter(sw)
        xml_out.WriteStartDocument()
        xml_out.WriteStartElement("XMLData")
        Call Common.writeElement(xml_out, "LoginID", ThisAddIn.oUser)
        Call Common.writeElement(xml_out, "Password", ThisAddIn.oPassword)
        xml_out.WriteEndElement()
        xml_out.WriteEndDocument()
        xml_out.Flush()
        xml_out.Close()
        post_param.Add("xml", sw.ToString)
        Dim b As Byte()
        Try
            b = w.UploadValues(url, post_param)
        Catch ex As Exception
            b = Nothing
        Finally
            w.Dispose()
        End Try
        If b Is Nothing Then
            Return False
        End If
        Dim s As String = Encoding.UTF8.GetString(b)

        Dim ResultXML As New XmlDocument
        ' With the resolver set to Nothing, the reply is parsed without fetching any external DTD
        ' or entity.
        ResultXML.XmlResolver = Nothing
        Try
            ' A network failure (b is Nothing) or a reply that is not XML returns False without a
            ' message, which the caller turns into its own message.
            ResultXML.InnerXml = s
        Catch ex As Exception
            Return False
        End Try
        Dim rootMeeting As XmlElement = ResultXML.DocumentElement
        Dim Item_UserID As XmlNodeList = rootMeeting.GetElementsByTagName("UserID")
        ' No UserID means a failed login, and the server's first Message text is shown. With more
        ' than one UserID, the result is still True but g_iesUserID stays empty.
        If Item_UserID.Count = 0 Then
            MsgBox(rootMeeting.GetElementsByTagName("Message").Item(0).InnerText)
            Return False
        ElseIf Item_UserID.Count = 1 Then
            ThisAddIn.g_iesUserID = Item_UserID.Item(0).InnerText
        End If

        Return True
    End Function
    Private Function autoconfig() As Boolean
        ' With no network at all, the function returns True and changes nothing, so sync goes
        ' ahead with the current settings.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
            ' Pending window messages are processed before the blocking requests start.
            System.Windows.Forms.Application.DoEvents()
            'auto get server
            Dim uri As New Uri(ThisAddIn.oServer)
            Dim url As String = ThisAddIn.oServer & "/ivserver/autolist.php"
            If uri.PathAndQuery <> "/" Then
                url = ThisAddIn.oServer & "/autolist.php"
            End If

            Dim post_param As NameValueCollection
            post_param = New NameValueCollection()
            Try
                Dim listdata = Common.HTTPSend_PostData(url, post_param)
                If Not (listdata Is Nothing) Then
                    Dim server_url(100) As String
                    Dim server_title(100) As String
                    Dim server_index As Integer = 0
                    ' The list reply is pipe-separated. Entries starting with "version=" are
                    ' skipped, and the others must be "address;title". For example,
                    ' "version=1|h1;Main|h2;Sub" yields two choices, and an entry without a
                    ' semicolon is dropped.
                    Dim linedata() As String = listdata.Split("|")
                    For i As Integer = 0 To linedata.Length - 1
                        If Mid(linedata(i), 1, 8) <> "version=" Then
                            Dim s() As String = linedata(i).Split(";")
                            If s.Length < 2 Then
                                Continue For
                            End If
                            server_url(server_index) = s(0)
                            server_title(server_index) = s(1)
                            server_index = server_index + 1
                        End If
                    Next
                    If (server_index > 0) Then
                        Dim F As New DialogServer
                        F.ListBox1.Items.Clear()
                        For j As Integer = 0 To server_index - 1
                            F.ListBox1.Items.Add(server_title(j))
                        Next
                        If (F.ShowDialog() = DialogResult.OK) Then
                            If F.ListBox1.SelectedIndex <> -1 Then
                                ThisAddIn.oServer = "http://" & server_url(F.ListBox1.SelectedIndex)
                            End If
                        End If
                    End If
                Else
                    Return False
                End If
            Catch ex As System.Net.WebException
            End Try
            ' The config request uses oServer as possibly just changed by the list dialog, and it
            ' picks its endpoint path by the same rule.
            Dim uri_config As New Uri(ThisAddIn.oServer)
            Dim url_config As String = ThisAddIn.oServer & "/ivserver/autoconfig.php"
            If uri_config.PathAndQuery <> "/" Then
                url_config = ThisAddIn.oServer & "/autoconfig.php"
            End If

            Dim post_param_config As NameValueCollection
            post_param_config = New NameValueCollection()
            ' localmsg defaults to True before parsing and only becomes False if the server sends
            ' "localmsg=0". A value other than 0 or 1 leaves the current setting.
            ThisAddIn.localmsg = True
            Try
                Dim configdata = Common.HTTPSend_PostData(url_config, post_param_config)
                If Not (configdata Is Nothing) Then
                    Dim linedata() As String = configdata.Split("|")
                    For i As Integer = 0 To linedata.Length - 1
                        ' Each entry is "key=value", and unknown keys are ignored. admin_port is
                        ' stored in vnc_port and local_port in vnc_port_admin, and the latter is
                        ' the port the broadcast client binds.
                        Dim v() As String = linedata(i).Split("=")
                        If v(0) = "server_url" Then
                            ThisAddIn.server_URL = v(1)
                        ElseIf v(0) = "relay_url" Then
                            ThisAddIn.serverRelayURL = v(1)
                        ElseIf v(0) = "admin_port" Then
                            ' A non-numeric port or interval makes CInt throw an
                            ' InvalidCastException, which the WebException catch below does not
                            ' handle, so it reaches the click handler.
                            ThisAddIn.vnc_port = CInt(v(1))
                        ElseIf v(0) = "local_port" Then
                            ThisAddIn.vnc_port_admin = CInt(v(1))
                        ElseIf v(0) = "localmsg" Then
                            If v(1) = "0" Then
                                ThisAddIn.localmsg = False
                            End If
                            If v(1) = "1" Then
                                ThisAddIn.localmsg = True
                            End If
                        ElseIf v(0) = "msgserver" Then
                            If v(1) = "0" Then
                                ThisAddIn.msgserver = False
                            End If
                            If v(1) = "1" Then
                                ThisAddIn.msgserver = True
                            End If
                        ElseIf v(0) = "msgserver_url" Then
                            ThisAddIn.serverMessage_URL = v(1)
                        ElseIf v(0) = "msgserver_interval" Then
                            ThisAddIn.serverMessgae_Interval = CInt(v(1))
                        End If
                    Next
                    Return True
                Else
                    Return False
                End If
            Catch ex As System.Net.WebException
                ' A web error during config still counts as success, so sync goes on with the
                ' values already held plus localmsg set to True.
                Return True
            End Try
        Else
            Return True
        End If
    End Function

    Private Sub DropDown_Room_SelectionChanged(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles DropDown_Room.SelectionChanged
        If ThisAddIn.localmsg = True Then
            ' The client bound on connect holds the port until it is closed.
            Globals.ThisAddIn.broadcast.Close()
            Globals.ThisAddIn.broadcast = New System.Net.Sockets.UdpClient(ThisAddIn.vnc_port_admin)
        End If
        ' Room and group are only read here and at connect time. Editing the group box alone does
        ' not update g_group until the room changes or sync restarts.
        Dim r = Globals.Ribbons.Ribbon1.DropDown_Room.SelectedItem
        If Not (r Is Nothing) Then
            ThisAddIn.my_room = r.Tag
        End If
        ThisAddIn.g_group = Globals.Ribbons.Ribbon1.EditBox_Group.Text
    End Sub
    Private Sub GetSlideShow_Screen(ByVal Wn As Microsoft.Office.Interop.Excel.Window)
        Dim bmp2 As Bitmap
        ' The whole Excel main window is captured through its handle rather than the window passed
        ' in.
        bmp2 = Common.CaptureWindow(Globals.ThisAddIn.Application.Hwnd)
        ' libgdiplus takes a path as it is, backslashes included, so the image goes through a stream.
        Using file As New FileStream(ThisAddIn.oTargetPath & "slideshow.jpg", FileMode.Create)
            bmp2.Save(file, ImageFormat.Png)
        End Using
        bmp2.Dispose()
        ' The name returned by the upload, not the local path, is what the broadcast message
        ' carries.
        Dim upfilename = Globals.ThisAddIn.uploadFileToServer(ThisAddIn.oTargetPath & "slideshow.jpg")
        Globals.ThisAddIn.sendBroadcastMessage("annotation-showfile", upfilename)
    End Sub

    Private Sub ButtonItem_Send_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonItem_Send.Click
        ' This button is only enabled while sync is on, so the broadcast client opened at connect
        ' time is in place when the capture is sent.
        GetSlideShow_Screen(Globals.ThisAddIn.Application.ActiveWindow)
        Globals.ThisAddIn.Application.StatusBar = My.Resources.Resources.MSG_Ribon1_MSG4
        ' Unchecking right away makes the button act as a push button.
        ButtonItem_Send.Checked = False
    End Sub

#End Region

End Class
