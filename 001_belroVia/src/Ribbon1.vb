' Runs the add-in's ribbon. On load it localizes the controls and, on a 150 DPI display, swaps the
' button icons. Each button handler then works through shared fields on ThisAddIn. The two pane
' toggles create their task panes on first use through Initialize_Panel, refresh the back color
' and items, and show or hide the pane to match Checked. The PDF save handler checks a registry
' value, offers to save edits and may find a server over UPnP before opening FormMeeting. The
' preview and licence handlers build file paths from the same shared fields.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Public Class Ribbon1
    ''' <summary>
    ''' Resources are applied again with the thread's current UI culture, so the captions follow
    ''' that culture. The DPI value is stored on ThisAddIn for other code to read.
    ''' </summary>
    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyClass.Load
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        resources.ApplyResources(Me.telnoNorViewerTab1, "telnoNorViewerTab1", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Edit, "Group_Edit", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_HeaddingList, "Button_HeaddingList", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Action, "Group_Action", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.ButtonItem_PDFSave, "ButtonItem_PDFSave", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Preview, "Button_Preview", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Setting, "Group_Setting", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Setting, "Button_Setting", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Licence, "Button_Licence", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Group_Help, "Group_Help", Threading.Thread.CurrentThread.CurrentUICulture)
        resources.ApplyResources(Me.Button_Help, "Button_Help", Threading.Thread.CurrentThread.CurrentUICulture)
        ThisAddIn.oDPIX = Common.GetDPIX
        ' Only a value of exactly 150 switches to the resource icons; any other value keeps the
        ' designer images.
        If (ThisAddIn.oDPIX = 150) Then
            Me.Button_HeaddingList.Image = My.Resources.ico_list
            Me.ButtonItem_PDFSave.Image = My.Resources.ico_save
            Me.Button_Preview.Image = My.Resources.ico_preview
            Me.Button_Setting.Image = My.Resources.ico_setting
            Me.Button_Licence.Image = My.Resources.ico_license
            Me.Button_Help.Image = My.Resources.ico_help

        End If
    End Sub

    Private Sub Button_HeaddingList_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_HeaddingList.Click

        ' Checked already holds the state after the click, so checked means show the left pane and
        ' unchecked means hide it.
        If (Button_HeaddingList.Checked = True) Then
            ' With no target path the pane has nothing to load, so the toggle is undone and the
            ' settings pane opens instead. Its handler is called directly with Nothing arguments,
            ' which it never reads.
            If (ThisAddIn.oTargetPath = "") Then
                Button_HeaddingList.Checked = False
                Button_Setting.Checked = True
                Button_Setting_Click(Nothing, Nothing)
            Else
                Application.DoEvents()
                ' The pane is built once; later clicks reuse the same control and task pane.
                If ThisAddIn.myControlL Is Nothing Then
                    Globals.ThisAddIn.Initialize_Panel("L")
                End If

                ' The back color is refreshed on every show, so a change made since the last show
                ' is picked up.
                ThisAddIn.GetBackColor()
                ThisAddIn.myControlL.BackColor = ThisAddIn.oBackColor

                ThisAddIn.myTaskPaneL.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft
                ThisAddIn.myControlL.LoadItems()
                ThisAddIn.myTaskPaneL.Visible = True
                Common.SetFocus(ThisAddIn.myControlL.Handle)
            End If
        Else
            ThisAddIn.myTaskPaneL.Visible = False


        End If
    End Sub

    Private Sub Button_PDFSave_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles ButtonItem_PDFSave.Click

        Dim myframe As FormMeeting

        ' Every check below can end the handler before the meeting form opens. The order is:
        ' registry Target value, unsaved changes, then server discovery.
        Dim oPath As String = "SOFTWARE\PririLix\telnoNor Viewer Studio"
        Dim infRegKey As Microsoft.Win32.RegistryKey
        infRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(oPath)
        ' A missing key and an empty or absent Target value (GetValue defaults to "") both show
        ' the same message and stop. The key is closed on each path where it was opened.
        If (infRegKey Is Nothing = False) Then
            If (CStr(infRegKey.GetValue("Target", "")) = "") Then
                infRegKey.Close()
                MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
                Exit Sub
            End If
            infRegKey.Close()
        Else
            MsgBox(My.Resources.Resources.MSG_Ribon1_MSG1)
            Exit Sub
        End If


        Dim oResult As MsgBoxResult
        ' Yes saves and continues, No continues without saving, and Cancel stops.
        If Globals.ThisAddIn.Application.ActiveDocument.Saved() = False Then
            oResult = (MsgBox(My.Resources.Resources.MSG_Ribon1_MSG2, vbYesNoCancel))
            If oResult = vbCancel Then
                Exit Sub
            End If

            If oResult = vbYes Then
                Globals.ThisAddIn.Application.ActiveDocument.Save()
            End If
        End If

        ' Discovery runs only while autoSearch is on and no server has been set. Once autoconfig
        ' becomes True, later clicks skip it.
        If ThisAddIn.autoconfig = False And ThisAddIn.autoSearch = True Then
            Dim oGUID As New Guid("E2085F28-FEB7-404A-B8E7-E659BDEAAA02")
            Dim UPnPFinder As UPNPLib.UPnPDeviceFinder = New UPNPLib.UPnPDeviceFinder()
            ' Devices are matched by friendly-name prefix, and the prefix changes when oOEM is
            ' "@meeting". The trailing space means a bare prefix with no further text does not
            ' match.
            Dim oServerID As String = "telnoNor E-Server "
            If (ThisAddIn.oOEM = "@meeting") Then
                oServerID = "zalvonix Organizer "
            End If

            ' The search asks for every UPnP root device and waits for it to finish (flags 0).
            Dim oservices As UPNPLib.UPnPDevices = UPnPFinder.FindByType("upnp:rootdevice", 0)
            Dim check_dlg As New DialogServer
            Dim oURL(1000) As String
            Dim scnt As Integer = 0
            ' oURL and the list box are filled in the same order, so list row i maps to oURL(i).
            For Each service As UPNPLib.UPnPDevice In oservices
                If (service.FriendlyName.StartsWith(oServerID)) Then
                    Trace.WriteLine("url:" & service.PresentationURL)
                    oURL(scnt) = service.PresentationURL
                    scnt = scnt + 1
                    check_dlg.ListBox1.Items.Add(service.FriendlyName)
                End If
            Next
            ' With no match, no server is set and the form still opens. One match is taken without
            ' asking. With several, the user picks one: for three matches, choosing the second row
            ' stores oURL(1). Closing the dialog without OK shows a message and stops.
            If (scnt > 0) Then
                If (scnt = 1) Then
                    ThisAddIn.autoconfig = True
                    ThisAddIn.oServer = oURL(0)
                Else
                    Dim oDlgResult As DialogResult = check_dlg.ShowDialog()
                    If (oDlgResult = Windows.Forms.DialogResult.OK) Then
                        ThisAddIn.autoconfig = True
                        ThisAddIn.oServer = oURL(check_dlg.ListBox1.SelectedIndex)
                    Else
                        MsgBox(My.Resources.Resources.MSG_ESERVRER_REQ, , ThisAddIn.oTitle)
                        Exit Sub
                    End If
                End If
            End If
        End If

        myframe = New FormMeeting
        myframe.ShowDialog()

    End Sub

    ''' <summary>
    ''' Uses the same toggle pattern for the "O" pane, without the target-path check.
    ''' </summary>
    Private Sub Button_Setting_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Setting.Click
        If (Button_Setting.Checked = True) Then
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

    Public Sub Button_Preview_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Preview.Click

        Dim oId As String = ""
        Try
            ' The document id comes from a custom property whose name is a resource string. A
            ' missing property throws, the exception is swallowed, and oId stays empty, so nothing
            ' is shown.
            oId = CStr(CType(Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties, DocumentProperties)(My.Resources.Resources.MSG_PDFDailog_DocID).Value)
        Catch ex As Exception

        End Try

        Dim tmpFilename As String = ThisAddIn.saveFilename

        If Not (oId = "") Then
            ' oTargetPath is joined with no separator added, so it must end with one. For example,
            ' "C:\out\", id "42" and "a.pdf" give "C:\out\42\a.pdf".
            If (System.IO.File.Exists(ThisAddIn.oTargetPath & oId & "\" & tmpFilename)) Then

                Dim myFormPDFView = New FormPDFView
                myFormPDFView.PdfDocument1.FilePath = ThisAddIn.oTargetPath & oId & "\" & tmpFilename
                myFormPDFView.PdfBookmarksView1.ExpandAll()
                ' The viewer is modeless and topmost, so it stays above the document while editing
                ' goes on.
                myFormPDFView.TopMost = True
                myFormPDFView.Show()
            End If
        End If

    End Sub



    Private Sub Button_Licence_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Licence.Click

        Dim fLic As LicForm
        fLic = New LicForm
        fLic.oiStudyPath = ThisAddIn.oiStudyPath
        fLic.ListBox1.Items.Clear()
        Dim scnt = 0
        Dim oLic1, oLic2 As String
        Dim oWork() As String

        ' The licence list is read from two fixed key files in the common application data folder.
        Dim oPathS As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\telnoNor Viewer Studio"
        oLic1 = oPathS & "\Licencekey1.lic"

        If oLic1 <> "" And System.IO.File.Exists(oLic1) = True Then
            ' checkLicence returns Nothing for an unusable file. A row is added only when the
            ' product name from element 3 is non-empty, with elements 1 and 2 as format arguments.
            ' scnt grows only when a row is added, so Licence_index_file slots match list rows.
            oWork = Common.checkLicence(oLic1)
            If Not (oWork Is Nothing) Then
                Dim oworkname = Common.getProductName(oWork(3))
                If Not (oworkname = "") Then
                    fLic.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, oworkname, oWork(1), oWork(2)))
                    fLic.Licence_index_file(scnt) = Common.getProductSequence(oWork(3))
                    scnt = scnt + 1
                End If
            End If
        End If

        oLic2 = oPathS & "\Licencekey2.lic"
        ' The second file is handled the same way; if the first was skipped, this one takes slot
        ' 0.
        If oLic2 <> "" And System.IO.File.Exists(oLic2) = True Then
            oWork = Common.checkLicence(oLic2)
            If Not (oWork Is Nothing) Then
                Dim oworkname = Common.getProductName(oWork(3))
                If Not (oworkname = "") Then
                    fLic.ListBox1.Items.Add(String.Format(My.Resources.Resources.MSG_LICFORM_TITLE, oworkname, oWork(1), oWork(2)))
                    fLic.Licence_index_file(scnt) = Common.getProductSequence(oWork(3))
                    scnt = scnt + 1
                End If
            End If
        End If

        fLic.ShowDialog()
        ' After the modal dialog closes, licences are checked again from the folder and the ribbon
        ' is refreshed. Checked is then cleared, so the button acts like a push button.
        Common.checkLic(oPathS)
        Globals.ThisAddIn.Ribon_Licence()
        Button_Licence.Checked = False


    End Sub

    Private Sub Button_Help_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Help.Click
        Dim oHelpFile As String
        oHelpFile = "\telnoNorViewerStudioSE_Meeting.chm"
        ' The help file is opened through the shell from the folder held in oiStudyPath.
        System.Diagnostics.Process.Start(ThisAddIn.oiStudyPath & oHelpFile)
    End Sub

End Class
