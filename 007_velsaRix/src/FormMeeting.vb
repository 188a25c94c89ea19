' Drives a meeting calendar window against a remote event server. On load it reads connection
' settings from the current-user registry and install settings from the local-machine registry,
' and may pick a server through UPnP discovery or a server list. It then runs autoconfig to get
' the final server URL and version, logs in, and checks the user's role. After that it fetches one
' month of events into the shared 1-based parallel tbl_ arrays. showData turns those arrays into a
' coloured room legend and locked calendar appointments, and month navigation repeats the
' fetch-then-show cycle. Double-click, the context menu, mouse-up, the add button and the Google
' import all open FormPDFDialog, and a Yes result from it closes this form.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Xml
Imports Microsoft.Win32
Imports System.Net.NetworkInformation
Imports DevComponents.Schedule.Model
Imports DevComponents.DotNetBar.Schedule
Imports DevComponents.Editors.DateTimeAdv
Imports System.Collections.Specialized

Public Class FormMeeting

    ''' <summary>
    ''' Set to True while FormMeeting_Load moves the month calendar, so MonthChanged does not start
    ''' a second fetch during start-up.
    ''' </summary>
    Dim program_flag As Boolean
    ''' <summary>
    ''' The arrays are declared with upper bound max_entry, so they hold 5001 slots. Slot 0 is never
    ''' filled, rows occupy 1..tbl_max, and getEventList stops adding rows once tbl_max reaches this
    ''' value.
    ''' </summary>
    Const max_entry As Integer = 5000
    ''' <summary>
    ''' Number of rows currently loaded. getEventList resets it to 0 before each request, so earlier
    ''' rows are dropped even when the request fails.
    ''' </summary>
    Public tbl_max As Integer
    ''' <summary>
    ''' The tbl_ arrays are parallel: index i in every array describes the same event, and showData
    ''' stores i as a string in Appointment.Tag so the event handlers can find the row again.
    ''' </summary>
    Public tbl_coursename(max_entry) As String
    Public tbl_courseid(max_entry) As String
    Public tbl_courseroom(max_entry) As String
    Public tbl_coursedate(max_entry) As String
    Public tbl_coursestart(max_entry) As String
    Public tbl_courseend(max_entry) As String
    ''' <summary>
    ''' Not filled by getEventList. showData fills it from color_cat_tbl according to the row's
    ''' room.
    ''' </summary>
    Public tbl_coursecolor(max_entry) As String
    Public tbl_updatedate(max_entry) As String
    Public tbl_linkid(max_entry) As String
    Dim regkey As RegistryKey
    Dim keyname As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
    Dim target_path As String
    ''' <summary>
    ''' Can be replaced several times during load: by ThisAddIn.oServer, the registry Server value,
    ''' a UPnP PresentationURL, the autolist choice, and finally the server_url returned by
    ''' autoconfig.
    ''' </summary>
    Dim server_Url As String = ""
    ''' <summary>
    ''' Set only by autoconfig. FormMeeting_Load exits the application unless it equals "3".
    ''' </summary>
    Dim server_Version As String = ""
    Dim server_user As String = ""
    Dim server_pass As String = ""
    ''' <summary>
    ''' Both are filled by login_process from the UserID and Roles elements of the login reply.
    ''' </summary>
    Public server_userid As String = ""
    Public server_roles As String = ""
    Dim frmPDFDialog As FormPDFDialog
    ''' <summary>
    ''' itemx and wk_room_tbl are indexed by room number, starting at 1 in order of first
    ''' appearance, and showData doubles their size with ReDim Preserve when a new room would
    ''' overflow them.
    ''' </summary>
    Dim itemx(100) As ListViewItem
    ''' <summary>
    ''' Entry n here and entry n in color_cat_tbl hold the same colour, once as a Color for the
    ''' legend and once as a "#RRGGBB" string for appointments. Only 1..color_max are set.
    ''' </summary>
    Dim color_html_tbl(20) As Color
    Dim color_cat_tbl(20) As String
    Dim color_max As Integer
    Dim wk_room_tbl(100) As String
    Dim oTitle As String
    Dim oTabTitle As String
    Dim oOEM As String
    Dim oLocale As String
    Dim telnonor_path As String
    Dim internal_key As String
    Dim telnonor_edition As String

    ''' <summary>
    ''' Common.setLocale runs before InitializeComponent, so it is applied before the designer-built
    ''' controls are created.
    ''' </summary>
    Sub New()
        ' この呼び出しは、デザイナーで必要です。
        Common.setLocale()
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' The four view buttons behave as a radio group: resetButton unchecks all of them, then the
    ''' chosen one is checked after the view switches.
    ''' </summary>
    Private Sub ButtonX_TimeLine_Click(sender As System.Object, e As System.EventArgs) Handles ButtonX_TimeLine.Click
        resetButton()
        CalendarView1.SelectedView = eCalendarView.TimeLine
        ButtonX_TimeLine.Checked = True
    End Sub

    Private Sub ButtonX_Day_Click(sender As Object, e As EventArgs) Handles ButtonX_Day.Click
        resetButton()
        CalendarView1.SelectedView = eCalendarView.Day
        ButtonX_Day.Checked = True
    End Sub

    Private Sub ButtonX_Week_Click(sender As Object, e As EventArgs) Handles ButtonX_Week.Click
        resetButton()
        CalendarView1.SelectedView = eCalendarView.Week
        ButtonX_Week.Checked = True
    End Sub

    Private Sub ButtonX_Month_Click(sender As Object, e As EventArgs) Handles ButtonX_Month.Click
        resetButton()
        CalendarView1.SelectedView = eCalendarView.Month
        ButtonX_Month.Checked = True

    End Sub

    ''' <summary>
    ''' Clears the checked state of every view button, so exactly one stays checked once the caller
    ''' sets its own.
    ''' </summary>
    Private Sub resetButton()
        ButtonX_TimeLine.Checked = False
        ButtonX_Day.Checked = False
        ButtonX_Week.Checked = False
        ButtonX_Month.Checked = False
    End Sub

    ''' <summary>
    ''' Start-up sequence: read settings, locate the server, run autoconfig, require server version
    ''' 3, log in, require the admin or provider role, load the current month, then render. Each
    ''' failed step either exits the application or leaves the form empty with a message.
    ''' </summary>
    Private Sub FormMeeting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim result As Boolean
        Dim reg_home As RegistryKey
        Dim rk As RegistryKey
        Dim keystr As String

        ' When ThisAddIn.oOfficeInvoke is set, the settings button is hidden. Otherwise the button
        ' is shown and the form also appears in the taskbar.
        If ThisAddIn.oOfficeInvoke Then
            ButtonX_Setting.Visible = False
        Else
            ButtonX_Setting.Visible = True
            Me.ShowInTaskbar = True
        End If

        server_Url = ThisAddIn.oServer

        ' iStudy情報を取得
        Dim oAssembly As System.Reflection.Assembly
        Dim oinst As Object

        ' A non-empty stored Pass value is passed through Common.DecryptString before use, while
        ' an empty one stays empty. User defaults to "ies" when the value is missing.
        regkey = Registry.CurrentUser.OpenSubKey(keyname)
        If regkey IsNot Nothing Then
            target_path = CStr(regkey.GetValue("Target", ""))
            server_user = CStr(regkey.GetValue("User", "ies"))
            server_pass = CStr(regkey.GetValue("Pass", ""))
            ' The registry Server value overrides the ThisAddIn.oServer value taken just above.
            ' The check after this block restores oServer when the registry value is empty or
            ' missing.
            server_Url = CStr(regkey.GetValue("Server", ""))
            If server_pass <> "" Then server_pass = Common.DecryptString(server_pass, "23iStudy45")

            ' AutoSearch defaults to "1" when missing. Any other stored value turns off the UPnP
            ' discovery further down.
            If CStr(regkey.GetValue("AutoSearch", "1")) = "1" Then
                ThisAddIn.autoSearch = True
            Else
                ThisAddIn.autoSearch = False
            End If
            regkey.Close()
        End If
        If ThisAddIn.oServer <> "" And server_Url = "" Then
            server_Url = ThisAddIn.oServer
        End If

        ' Button visibility is decided here from ThisAddIn.oiStudyPath, and again after the
        ' install path is read. The second check decides the final state.
        If System.IO.File.Exists(ThisAddIn.oiStudyPath & "google.conf") Then
            ButtonX_ImportGoogle.Visible = True
        Else
            ButtonX_ImportGoogle.Visible = False
        End If

        ' Without a Target value the option dialog is shown and loading stops, so no server
        ' contact or event fetch happens in this session of the form.
        If target_path = "" Then

            MsgBox(My.Resources.MSG_FormOption_MSG10)
            ' iStuyPDF環境設定(登録されていない)
            '
            Dim frm As New FormOption
            frm.ShowDialog(Me)
            Exit Sub

        End If

        '
        keystr = "SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer Studio"
        ' The 64-bit registry view of the install key is tried first. The Wow6432Node path is
        ' tried only on a 64-bit OS when that first open returns Nothing. If both fail, the
        ' install fields keep their defaults.
        reg_home = Registry.LocalMachine.OpenSubKey(keystr, False)
        If reg_home IsNot Nothing Then
            telnonor_path = CStr(reg_home.GetValue("Path", ""))
            internal_key = CStr(reg_home.GetValue("Key", ""))
            telnonor_edition = CStr(reg_home.GetValue("Edition", ""))
            oOEM = CStr(reg_home.GetValue("OEM", ""))
            oLocale = CStr(reg_home.GetValue("Locale", ""))

            reg_home.Close()
        Else
            If Environment.Is64BitOperatingSystem = True Then
                keystr = "SOFTWARE\Wow6432Node\PririLix Co.,Ltd.\telnoNor Viewer Studio"
                rk = Registry.LocalMachine.OpenSubKey(keystr, False)

                If rk IsNot Nothing Then
                    telnonor_path = CStr(rk.GetValue("Path", ""))
                    internal_key = CStr(rk.GetValue("Key", ""))
                    telnonor_edition = CStr(rk.GetValue("Edition", ""))
                    oOEM = CStr(rk.GetValue("OEM", ""))
                    oLocale = CStr(rk.GetValue("Locale", ""))
                    rk.Close()
                End If

            End If
        End If
        '
        ' カスタマイズ対応
        '
        If oOEM = "@meeting" Then
            ' For this OEM value, the title, tab title and icon come from a resource assembly in
            ' the install path, called through reflection via its getText and getIcon methods. Any
            ' failure shows the message and keeps the designer defaults.
            Try
                oAssembly = System.Reflection.Assembly.LoadFrom(telnonor_path & "\telnoNorViewerStudioResource.dll")
                oinst = oAssembly.CreateInstance("telnoNorViewerStudioResource.telnoNorViewerResource")
                Dim method As System.Reflection.MethodInfo = oinst.GetType().GetMethod("getText")
                Dim args1() As Object = New Object(0) {"TITLE"}
                oTitle = method.Invoke(oinst, args1)
                Dim args2() As Object = New Object(0) {"TAB_TITLE"}
                oTabTitle = method.Invoke(oinst, args2)
                Me.Text = oTitle & " Explore"
                Dim args3() As Object = New Object(0) {"favicon"}
                method = oinst.GetType().GetMethod("getIcon")
                Me.Icon = CType(method.Invoke(oinst, args3), Icon)

            Catch ex As Exception
                MsgBox("Err:" & ex.Message)
            End Try
        End If

        If System.IO.File.Exists(telnonor_path & "\google.conf") Then
            ButtonX_ImportGoogle.Visible = True
        Else
            ButtonX_ImportGoogle.Visible = False
        End If

        ' At 150 DPI the month calendar gets fixed larger dimensions and a 10-point font. Other
        ' DPI values keep the designer layout.
        ThisAddIn.oDPIX = Common.GetDPIX()
        ThisAddIn.oOEM = oOEM
        ThisAddIn.oLocale = oLocale

        If ThisAddIn.oDPIX = 150 Then
            MonthCalendarAdv1.Width = 255
            MonthCalendarAdv1.Height = 249
            MonthCalendarAdv1.DaySize = New Size(36, 22)
            MonthCalendarAdv1.Font = New Font(MonthCalendarAdv1.Font.FontFamily, 10)
        End If
        MonthCalendarAdv1.DisplayMonth = Today()


        result = True

        '
        If ThisAddIn.autoconfig = False And ThisAddIn.autoSearch = True And ThisAddIn.oServer = "" Then
            '
            Dim finder As New UPNPLib.UPnPDeviceFinder
            ' Discovery runs only when auto-configuration is off, AutoSearch is on and
            ' ThisAddIn.oServer is empty. Otherwise the else branch copies server_Url back into
            ' ThisAddIn.oServer.
            Dim devs As UPNPLib.UPnPDevices
            Dim dev As UPNPLib.UPnPDevice
            Dim frmS As DialogServer

            Dim serverName As String = "telnoNor E-Server "
            If ThisAddIn.oOEM = "@meeting" Then
                serverName = "@meeting Organizer "
            End If
            ' The search covers UPnP root devices. A device is kept only when its FriendlyName
            ' starts with serverName, trailing space included.
            devs = finder.FindByType("upnp:rootdevice", 0)
            frmS = New DialogServer

            Dim telnoNor_Urls(1000) As String
            Dim entry_cnt As Integer = 0
            For Each dev In devs
                If (dev.FriendlyName.StartsWith(serverName)) Then
                    Trace.WriteLine("url:" & dev.PresentationURL)
                    ' telnoNor_Urls and ListBox1 are filled in the same order, so the list box's
                    ' SelectedIndex maps straight back to the matching URL.
                    telnoNor_Urls(entry_cnt) = dev.PresentationURL
                    entry_cnt += 1
                    frmS.ListBox1.Items.Add(dev.FriendlyName)
                End If
            Next
            ' With one match its URL is used without asking, and with several the user chooses.
            ' With none, server_Url keeps the value read earlier.
            If entry_cnt > 0 Then
                If entry_cnt = 1 Then
                    result = True
                    server_Url = telnoNor_Urls(0)
                Else
                    ' イベントを追加
                    '
                    If frmS.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        result = True
                        server_Url = telnoNor_Urls(frmS.ListBox1.SelectedIndex)
                        ThisAddIn.oServer = server_Url
                    Else
                        '
                        MsgBox(My.Resources.MSG_ESERVRER_REQ, MsgBoxStyle.OkOnly, oTitle)
                        Dim frm As New FormOption
                        frm.ShowDialog(Me)
                        ' An empty URL in the option dialog ends the application. Otherwise the
                        ' typed URL becomes the server.
                        If frm.TextBox_URL.Text = "" Then
                            Application.Exit()
                        End If
                        server_Url = frm.TextBox_URL.Text
                        ThisAddIn.oServer = server_Url
                        Me.Cursor = Cursors.Default
                    End If
                End If
            End If
        Else
            ThisAddIn.oServer = server_Url
        End If

        If result = True Then

            ' autoconfig returns False for an empty URL or a non-200 reply, and the application
            ' then exits. On success, ThisAddIn.oServer is updated because autoconfig may have
            ' replaced server_Url.
            If autoconfig() = False Then
                Application.Exit()
                Exit Sub
            End If
            ThisAddIn.oServer = server_Url

        End If

        ' server_Version stays empty when autoconfig skipped its requests because no network was
        ' available, so that case also ends here.
        If server_Version <> "3" Then
            MsgBox(My.Resources.MSG_AUTOCONFIG_1)
            Application.Exit()
            Return
        End If

        If login_process() = False Then
            Exit Sub
        End If
        '
        '
        If server_roles = "admin" Or server_roles = "provider" Then

        Else
            ' Any role other than admin or provider stops loading after this message, leaving the
            ' form without data.
            MsgBox(My.Resources.MSG_PDFDailog_MSG27)
            Exit Sub
        End If

        '
        ' イベントあり
        '
        Dim sys_date As DateTime = System.DateTime.Now
        Dim start_date As String
        Dim end_date As String

        ' The range always runs from day 01 to day 31 of the current month, as "yyyy/MM/dd"
        ' strings. For example, month 3 gives ".../03/01" and ".../03/31".
        start_date = sys_date.Year & "/" & sys_date.Month.ToString("00") & "/01"
        end_date = sys_date.Year & "/" & sys_date.Month.ToString("00") & "/31"

        If getEventList(start_date, end_date, "") = False Then
            Me.Close()
        End If


        ' Setting DisplayMonth can raise MonthChanged. With program_flag True that handler returns
        ' at once, and DoEvents lets queued messages run before the flag is cleared.
        program_flag = True

        If tbl_max > 0 Then
            ' Rows start at index 1, so the calendar jumps to the month of the first returned
            ' event.
            MonthCalendarAdv1.DisplayMonth = DateTime.Parse(tbl_coursedate(1))
        Else
            MonthCalendarAdv1.DisplayMonth = Now()
        End If
        CalendarView1.SelectedView = eCalendarView.Day
        ButtonX_Day.Checked = True
        Application.DoEvents()
        program_flag = False
        CalendarView1.ShowOnlyWorkDayHours = Not CheckBoxX_24h.Checked

        showData()

    End Sub


    ''' <summary>
    ''' Posts an XML document with LoginID, Password and MacAddr, as form field "xml", to
    ''' RestViewer.php?mode=auth. The first UserID and Roles elements of the reply are stored. It
    ''' returns False on HTTP 403, on a reply that does not parse or lacks either element, and on a
    ''' WebException. Other exceptions are not caught by this method.
    ''' </summary>
    Private Function login_process() As Boolean
        Dim url As String
        Dim d As NameValueCollection

        url = server_Url & "/RestViewer.php?mode=auth"

        d = New NameValueCollection

        Try
            Dim stream As StringWriter = New StringWriter
            Dim writer As XmlTextWriter = New XmlTextWriter(stream)

            writer.WriteStartDocument()
            writer.WriteStartElement("XMLData")
            Common.writeElement(writer, "LoginID", server_user)
            Common.writeElement(writer, "Password", server_pass)
            Common.writeElement(writer, "MacAddr", Common.getMacAddr())
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()
            ' The writer is closed before the StringWriter is read, so the text already includes
            ' the end of the document.
            d.Add("xml", stream.ToString())

            Dim rtn As String

            rtn = Common.HTTPSend_PostData(url, d)

            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                Return False
            End If
            '
            Dim xmlDoc As XmlDocument
            xmlDoc = New XmlDocument()
            Try
                xmlDoc.InnerXml = rtn
                '
                Dim xmlroot As XmlElement = xmlDoc.DocumentElement
                server_userid = xmlroot.GetElementsByTagName("UserID").Item(0).InnerText
                server_roles = xmlroot.GetElementsByTagName("Roles").Item(0).InnerText
            Catch ex As Exception
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                Return False
            End Try

        Catch ex As WebException
            MsgBox(My.Resources.MSG_PDFDailog_MSG21)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Works in two passes over rows 1..tbl_max. The first pass numbers rooms in order of first
    ''' appearance, adds one legend item per room and gives each row its room's colour. The second
    ''' pass rebuilds all appointments and bolds their days in the month calendar.
    ''' </summary>
    Public Sub showData()
        Dim stime As String
        Dim etime As String

        Dim room_name As String = ""
        Dim item_count As Integer = 0
        Dim find_old As Integer

        '
        color_html_tbl(1) = ColorTranslator.FromHtml("0x0082C3")
        color_html_tbl(2) = ColorTranslator.FromHtml("0x7D59D7")
        color_html_tbl(3) = ColorTranslator.FromHtml("0x8e44ad")
        ' meeting default
        color_html_tbl(4) = ColorTranslator.FromHtml("0x00ABA9")
        color_html_tbl(5) = ColorTranslator.FromHtml("0xF4A460")
        color_html_tbl(6) = ColorTranslator.FromHtml("0x1E7145")
        color_html_tbl(7) = ColorTranslator.FromHtml("0x99B433")
        color_html_tbl(8) = ColorTranslator.FromHtml("0xE671B8")
        color_html_tbl(9) = ColorTranslator.FromHtml("0xDA532C")
        color_html_tbl(10) = ColorTranslator.FromHtml("0xFFC40D")
        color_html_tbl(11) = ColorTranslator.FromHtml("0x2B5797")
        color_html_tbl(12) = ColorTranslator.FromHtml("0xE3A21A")
        color_html_tbl(13) = ColorTranslator.FromHtml("0x7E3878")
        color_html_tbl(14) = ColorTranslator.FromHtml("0x0082C3")

        color_cat_tbl(1) = "#0082C3"
        color_cat_tbl(2) = "#7D59D7"
        color_cat_tbl(3) = "#8e44ad"
        color_cat_tbl(4) = "#00ABA9"
        color_cat_tbl(5) = "#F4A460"
        color_cat_tbl(6) = "#1E7145"
        color_cat_tbl(7) = "#99B433"
        color_cat_tbl(8) = "#E671B8"
        color_cat_tbl(9) = "#DA532C"
        color_cat_tbl(10) = "#FFC40D"
        color_cat_tbl(11) = "#2B5797"
        color_cat_tbl(12) = "#E3A21A"
        color_cat_tbl(13) = "#7E3878"
        color_cat_tbl(14) = "#0082C3"
        color_max = 14

        ListViewEx1.Items.Clear()

        For i = 1 To tbl_max
            ' 部屋変更
            If tbl_courseroom(i) <> room_name Then
                ' 18Items以上チェック
                Dim find_flag As Boolean = False
                For k As Integer = 1 To item_count
                    If wk_room_tbl(k) = tbl_courseroom(i) Then
                        find_flag = True
                        find_old = k
                        Exit For
                    End If
                Next
                If find_flag = False Then
                    item_count += 1
                    If item_count > wk_room_tbl.Length - 1 Then
                        ReDim Preserve wk_room_tbl(item_count * 2)
                        ReDim Preserve itemx(item_count * 2)
                    End If
                    itemx(item_count) = New ListViewItem
                    itemx(item_count).Text = tbl_courseroom(i)
                    itemx(item_count).ForeColor = System.Drawing.Color.White
                    itemx(item_count).Tag = item_count
                    ' Every room numbered above color_max shares the last colour, so rooms 15, 16
                    ' and later all use entry 14.
                    If item_count > color_max Then
                        itemx(item_count).BackColor = color_html_tbl(color_max)
                        tbl_coursecolor(i) = color_cat_tbl(color_max)
                    Else
                        itemx(item_count).BackColor = color_html_tbl(item_count)
                        tbl_coursecolor(i) = color_cat_tbl(item_count)
                    End If
                    ListViewEx1.Items.Add(itemx(item_count))

                    wk_room_tbl(item_count) = tbl_courseroom(i)
                    room_name = tbl_courseroom(i)
                Else
                    tbl_coursecolor(i) = color_cat_tbl(Math.Min(find_old, color_max))
                End If
            Else
                If item_count > color_max Then
                    tbl_coursecolor(i) = color_cat_tbl(color_max)
                Else
                    tbl_coursecolor(i) = color_cat_tbl(item_count)
                End If
            End If
        Next
        ListViewEx1.Refresh()
        '
        CalendarView1.CalendarModel.Appointments.Clear()
        room_name = ""

        For i = 1 To tbl_max
            Dim Appointment1 As New Appointment
            Appointment1.Subject = tbl_coursename(i)
            ' Date and time strings are joined with a space and parsed with DateTime.Parse, so the
            ' server's date and time text must parse in the current culture.
            Appointment1.StartTime = DateTime.Parse(tbl_coursedate(i) & " " & tbl_coursestart(i))
            Appointment1.EndTime = DateTime.Parse(tbl_coursedate(i) & " " & tbl_courseend(i))
            Appointment1.Tag = CStr(i)
            Appointment1.CategoryColor = tbl_coursecolor(i)

            ' Description holds the event id after "#:", then a line feed, then the localized
            ' place label and the room.
            Appointment1.Description = "#:" & tbl_courseid(i) & vbLf & My.Resources.MSG_Meeting_Place & tbl_courseroom(i)
            Appointment1.Locked = True
            CalendarView1.CalendarModel.Appointments.Add(Appointment1)
            Dim dateT As Date = tbl_coursedate(i)
            '
            Dim calendarCell As DayLabel = MonthCalendarAdv1.GetDay(dateT)

            If calendarCell IsNot Nothing Then
                calendarCell.IsBold = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Moves the main calendar view to the day clicked in the month calendar.
    ''' </summary>
    Private Sub MonthCalendarAdv1_ItemClick(sender As Object, e As EventArgs) Handles MonthCalendarAdv1.ItemClick
        CalendarView1.ShowDate(MonthCalendarAdv1.SelectedDate)
    End Sub

    ''' <summary>
    ''' Navigating the month calendar refetches the displayed month from day 01 to 31 and redraws.
    ''' The handler is skipped during load (program_flag) and when no server URL is known.
    ''' </summary>
    Private Sub MonthCalendarAdv1_MonthChanged(sender As Object, e As EventArgs) Handles MonthCalendarAdv1.MonthChanged
        Dim start_date As String
        Dim end_date As String


        If program_flag = True Or server_Url = "" Then
            Exit Sub
        End If

        start_date = MonthCalendarAdv1.DisplayMonth.Year & "/" & MonthCalendarAdv1.DisplayMonth.Month.ToString("00") & "/01"
        end_date = MonthCalendarAdv1.DisplayMonth.Year & "/" & MonthCalendarAdv1.DisplayMonth.Month.ToString("00") & "/31"

        getEventList(start_date, end_date, "")

        showData()

    End Sub

    Private Sub CalendarView1_DragDrop(sender As Object, e As DragEventArgs) Handles CalendarView1.DragDrop
        MsgBox("x=" & e.X & " y=" & e.Y)
    End Sub

    ''' <summary>
    ''' Opens the event dialog for the double-clicked appointment. The selected item's view class
    ''' depends on the current view: Month, TimeLine, or the day/week class for the other views. The
    ''' cast is chosen to match that class.
    ''' </summary>
    Private Sub CalendarView1_ItemDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CalendarView1.ItemDoubleClick
        Dim data_idx As Integer
        Dim frm As DialogResult

        If (CalendarView1.SelectedAppointments Is Nothing) Then
            Return
        End If
        If (CalendarView1.SelectedAppointments.Count = 0) Then
            Return
        End If

        data_idx = -1

        If CalendarView1.SelectedView = eCalendarView.Month Then
            Dim appCtrl As AppointmentMonthView = CalendarView1.SelectedAppointments(0)
            If (appCtrl.Appointment.Tag <> "") Then
                ' Tag holds the row index written by showData as a string, and it is converted
                ' implicitly to Integer here. data_idx stays -1 when Tag is empty.
                data_idx = appCtrl.Appointment.Tag
            End If
        ElseIf CalendarView1.SelectedView = eCalendarView.TimeLine Then
            Dim appCtrl As AppointmentTimeLineView = CalendarView1.SelectedAppointments(0)
            If (appCtrl.Appointment.Tag <> "") Then
                data_idx = appCtrl.Appointment.Tag
            End If
        Else
            Dim appCtrl As AppointmentWeekDayView = CalendarView1.SelectedAppointments(0)
            If (appCtrl.Appointment.Tag <> "") Then
                data_idx = appCtrl.Appointment.Tag
            End If
        End If

        If data_idx <> -1 Then
            '
            ' PDF選択
            '
            frmPDFDialog = New FormPDFDialog()
            frmPDFDialog.TextBoxX_CourseId.Text = tbl_courseid(data_idx)
            frmPDFDialog.TextBoxX_CourseName.Text = tbl_coursename(data_idx)
            ' The dialog receives this form in frm, along with the row's id, update date and link
            ' id. A Yes result from it closes this form.
            frmPDFDialog.frm = Me
            frmPDFDialog.event_id = tbl_courseid(data_idx)
            frmPDFDialog.update_date = tbl_updatedate(data_idx)
            frmPDFDialog.link_id = tbl_linkid(data_idx)

            ThisAddIn.oServer = server_Url
            frm = frmPDFDialog.ShowDialog(Me)

            If frm = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' A checked 24h box shows all hours; an unchecked one limits the view to work-day hours.
    ''' </summary>
    Private Sub CheckBoxX_24h_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX_24h.CheckedChanged
        CalendarView1.ShowOnlyWorkDayHours = Not CheckBoxX_24h.Checked
    End Sub

    ''' <summary>
    ''' Posts loginid and password as form fields to restevent.php, with the range in s and e and an
    ''' optional room in r. The plain-text reply is parsed into the tbl_ arrays. HTTP 403, 400 and
    ''' 404 each show their own message, close the form and return False, as does a missing reply. A
    ''' WebException ends parsing and still returns True.
    ''' </summary>
    Public Function getEventList(ByVal start_date As String, end_date As String, room_name As String) As Boolean
        Dim url As String
        Dim d As NameValueCollection
        Dim rtn As String
        Dim rows() As String
        Dim index As Integer
        Dim cols() As String

        tbl_max = 0

        url = server_Url & "/restevent.php?s=" & start_date & "&e=" & end_date
        If room_name <> "" Then
            ' The room name is appended to the query string as given.
            url &= "&r=" & room_name
        End If

        d = New NameValueCollection

        Try
            d.Add("loginid", server_user)
            d.Add("password", server_pass)
            rtn = Common.HTTPSend_PostData(url, d)
            If Common.httpstatus = 403 Then
                MsgBox(My.Resources.MSG_PDFDailog_MSG20)
                Me.Close()
                Return False
            End If
            If Common.httpstatus = 400 Then
                MsgBox(My.Resources.MSG_Meeting_Priv)
                Me.Close()
                Return False
            End If
            If Common.httpstatus = 404 Then
                MsgBox(My.Resources.MSG_Meeting_URL)
                Me.Close()
                Return False
            End If
            If rtn IsNot Nothing Then
                ' The reply has one event per LF-separated line and comma-separated fields. Lines
                ' with fewer than 5 fields, such as a trailing empty line, are skipped.
                rows = rtn.Split(vbLf)
                For index = 0 To rows.Count - 1
                    cols = rows(index).Split(",")
                    If cols.Count >= 5 Then
                        If tbl_max >= max_entry Then
                            Exit For
                        End If
                        tbl_max += 1
                        ' Field order is 0 id, 1 date, 2 start, 3 end, 4 name, then optional 5
                        ' room, 12 update date and 13 link id. A 6-field line gets a room but
                        ' empty update date and link id.
                        tbl_coursename(tbl_max) = cols(4)
                        tbl_courseid(tbl_max) = cols(0)
                        tbl_coursedate(tbl_max) = cols(1)
                        tbl_coursestart(tbl_max) = cols(2)
                        tbl_courseend(tbl_max) = cols(3)
                        tbl_courseroom(tbl_max) = ""
                        If cols.Count > 5 Then
                            tbl_courseroom(tbl_max) = cols(5)
                        End If
                        tbl_updatedate(tbl_max) = ""
                        If cols.Count > 12 Then
                            tbl_updatedate(tbl_max) = cols(12)
                        End If
                        tbl_linkid(tbl_max) = ""
                        If cols.Count > 13 Then
                            tbl_linkid(tbl_max) = cols(13)
                        End If

                    End If
                Next
            Else
                Return False
            End If
        Catch ex As WebException
            Exit Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' An empty event_id tells the dialog this is a new event. When the calendar has a selection,
    ''' its start date and HH:mm start and end times are filled in first.
    ''' </summary>
    Private Sub ButtonX_add_Click(sender As Object, e As EventArgs) Handles ButtonX_add.Click
        Dim frm As DialogResult

        frmPDFDialog = New FormPDFDialog()
        frmPDFDialog.frm = Me
        frmPDFDialog.event_id = ""

        Dim start_date As Nullable(Of DateTime)
        start_date = CalendarView1.DateSelectionStart
        If start_date IsNot Nothing Then
            Dim dss As DateTime = CalendarView1.DateSelectionStart
            Dim dst As DateTime = CalendarView1.DateSelectionStart
            frmPDFDialog.DateTimeInput1.Value = dss
            frmPDFDialog.TextBoxX_Start.Text = dst.Hour.ToString("00") & ":" & dst.Minute.ToString("00")
        End If
        start_date = CalendarView1.DateSelectionEnd
        If start_date IsNot Nothing Then
            Dim dst As DateTime = CalendarView1.DateSelectionEnd
            frmPDFDialog.TextBoxX_End.Text = dst.Hour.ToString("00") & ":" & dst.Minute.ToString("00")
        End If
        frm = frmPDFDialog.ShowDialog(Me)
        If frm = Windows.Forms.DialogResult.Yes Then
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Every mouse-up while the calendar has a selection start opens the new-event dialog through
    ''' the add button handler.
    ''' </summary>
    Private Sub CalendarView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CalendarView1.MouseUp
        Dim start_date As Nullable(Of DateTime)

        start_date = CalendarView1.DateSelectionStart
        If start_date IsNot Nothing Then
            ButtonX_add_Click(ButtonX_add, Nothing)
        End If

    End Sub

    Private Sub ToolStripMenuItem_New_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem_New.Click
        ButtonX_add_Click(ButtonX_add, Nothing)
    End Sub

    ''' <summary>
    ''' Uses the base AppointmentView type, so it works in any calendar view. It relies on
    ''' ContextMenuStrip1_Opening, which shows this item only when the first selected appointment
    ''' has a non-empty Tag. Unlike the double-click path, it does not copy server_Url into
    ''' ThisAddIn.oServer.
    ''' </summary>
    Private Sub ToolStripMenuItem_Select_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem_Select.Click
        Dim data_idx As Integer
        Dim frm As DialogResult

        Dim appCtrl As AppointmentView = CalendarView1.SelectedAppointments(0)

        If Not (CStr(appCtrl.Appointment.Tag) = "") Then

            data_idx = CInt(appCtrl.Appointment.Tag)
            '
            ' PDF選択
            '
            frmPDFDialog = New FormPDFDialog()
            frmPDFDialog.TextBoxX_CourseId.Text = tbl_courseid(data_idx)
            frmPDFDialog.TextBoxX_CourseName.Text = tbl_coursename(data_idx)
            frmPDFDialog.frm = Me
            frmPDFDialog.event_id = tbl_courseid(data_idx)
            frmPDFDialog.update_date = tbl_updatedate(data_idx)
            frmPDFDialog.link_id = tbl_linkid(data_idx)

            frm = frmPDFDialog.ShowDialog(Me)
            If frm = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu shows either New or Select, never both. Select replaces New only when the first
    ''' selected appointment carries a row index in its Tag.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ToolStripMenuItem_New.Visible = True
        ToolStripMenuItem_Select.Visible = False

        If (CalendarView1.SelectedAppointments.Count > 0) Then
            Dim appCtrl As AppointmentView = CalendarView1.SelectedAppointments(0)
            If Not (CStr(appCtrl.Appointment.Tag) = "") Then
                ToolStripMenuItem_New.Visible = False
                ToolStripMenuItem_Select.Visible = True
            End If
        End If

    End Sub

    Private Sub ButtonX_Setting_Click(sender As Object, e As EventArgs) Handles ButtonX_Setting.Click

        ThisAddIn.Setting_Show()

    End Sub

    ''' <summary>
    ''' Resolves the server in two requests. autolist may let the user switch to a listed server,
    ''' then autoconfig reads server_url and version from the chosen one. It returns False for an
    ''' empty URL or a non-200 status. With no network available it skips both requests and returns
    ''' True, leaving server_Version unset.
    ''' </summary>
    Private Function autoconfig() As Boolean

        If server_Url = "" Then
            Return False
        End If


        If (NetworkInterface.GetIsNetworkAvailable() = True) Then

            Dim address As System.Uri
            Dim data_url As String
            Dim d As NameValueCollection

            System.Windows.Forms.Application.DoEvents()

            address = New System.Uri(server_Url)

            data_url = server_Url & "/ivserver3/autolist.php"
            ' A URL whose path is just "/" gets the ivserver3 folder inserted, while a URL with
            ' its own path is used as is. A bare host URL therefore becomes
            ' host/ivserver3/autolist.php, and one ending in /app becomes /app/autolist.php.
            If address.PathAndQuery <> "/" Then
                data_url = server_Url & "/autolist.php"
            End If


            d = New NameValueCollection
            Try

                Dim rtn As String

                rtn = Common.HTTPSend_PostData(data_url, d)
                If Common.httpstatus <> 200 Then
                    Return False
                End If

                If Not rtn Is Nothing Then
                    Dim telnoNor_Urls(100) As String
                    Dim telnoNor_Names(100) As String
                    Dim rows() As String
                    Dim row() As String
                    Dim index As Integer
                    Dim entry_cnt As Integer

                    entry_cnt = 0

                    ' The autolist reply is split on "|" into "url;name" entries, skipping those
                    ' that start with "version=". Entries with fewer than two parts are ignored,
                    ' and at most 101 are kept.
                    row = rtn.Split("|")
                    For index = 0 To row.Length - 1
                        If Mid(row(index), 1, 8) <> "version=" Then
                            rows = row(index).Split(";")
                            If rows.Length >= 2 AndAlso entry_cnt < telnoNor_Urls.Length Then
                                telnoNor_Urls(entry_cnt) = rows(0)
                                telnoNor_Names(entry_cnt) = rows(1)
                                entry_cnt += 1
                            End If
                        End If
                    Next
                    If entry_cnt > 0 Then
                        Dim frmS As New DialogServer

                        frmS.ListBox1.Items.Clear()
                        For index = 0 To entry_cnt - 1
                            frmS.ListBox1.Items.Add(telnoNor_Names(index))
                        Next
                        If frmS.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            If frmS.ListBox1.SelectedIndex <> -1 Then
                                server_Url = "http://" & telnoNor_Urls(frmS.ListBox1.SelectedIndex)
                            End If
                        End If
                    End If
                End If
            Catch ex As WebException

            End Try

            ' The Uri is rebuilt because the autolist choice may have changed server_Url.
            address = New System.Uri(server_Url)

            data_url = server_Url & "/ivserver3/autoconfig.php"
            If address.PathAndQuery <> "/" Then
                data_url = server_Url & "/autoconfig.php"
            End If
            d = New NameValueCollection
            Try
                Dim rtn As String
                rtn = Common.HTTPSend_PostData(data_url, d)
                If Common.httpstatus <> 200 Then
                    Return False
                End If
                If Not rtn Is Nothing Then
                    Dim rows() As String
                    Dim row() As String
                    Dim index As Integer

                    ' The reply holds "|"-separated key=value pairs, and only server_url and
                    ' version are used. "server_url=X|version=3" sets server_Url to X and
                    ' server_Version to "3". A value is the text between the first and second "=".
                    rows = rtn.Split("|")
                    For index = 0 To rows.Length - 1
                        row = rows(index).Split("=")
                        If row.Length < 2 Then
                            Continue For
                        End If
                        If row(0) = "server_url" Then
                            server_Url = row(1)
                        ElseIf row(0) = "version" Then
                            server_Version = row(1)
                        End If
                    Next
                End If
            Catch ex As WebException
                Exit Try
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Creates a new event from a Google calendar item picked in FormGoogleCalender. The dialog is
    ''' pre-filled with room id, subject, description, start date, HH:mm start and end times, and
    ''' the item's owner key as event_users.
    ''' </summary>
    Private Sub ButtonX_ImportGoogle_Click(sender As Object, e As EventArgs) Handles ButtonX_ImportGoogle.Click
        Dim frm As New FormGoogleCalender
        If frm.ShowDialog = DialogResult.OK Then

            Dim frm_result As DialogResult
            frmPDFDialog = New FormPDFDialog()
            frmPDFDialog.frm = Me
            frmPDFDialog.event_id = ""

            frmPDFDialog.event_roomid = frm.item_roomid
            frmPDFDialog.TextBoxX_CourseName2.Text = frm.item_subject
            frmPDFDialog.TextBoxX_Description.Text = frm.item_description
            frmPDFDialog.DateTimeInput1.Value = frm.item_startDate
            frmPDFDialog.TextBoxX_Start.Text = frm.item_startDate.Hour.ToString("00") & ":" & frm.item_startDate.Minute.ToString("00")
            frmPDFDialog.TextBoxX_End.Text = frm.item_endDate.Hour.ToString("00") & ":" & frm.item_endDate.Minute.ToString("00")
            frmPDFDialog.event_users = frm.item_onwerkey

            frm_result = frmPDFDialog.ShowDialog(Me)

            If frm_result = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If


        End If

    End Sub

    Private Sub FormMeeting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub
End Class
