' Host stand-in (the host's part, no more): Excel's one window. The ribbon's tabs, groups and controls
' are drawn from the add-in's ribbon objects (a click raises their events, and their state is shown after each event the host raises),
' the task panes dock at their side, the active workbook's sheets show their cell texts, and the
' status bar shows Application.StatusBar.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Shows an add-in's ribbon, task panes and active workbook in one WinForms window. BuildRibbon
''' draws a group box for each ribbon group, with one control per item, and records each drawn
''' control with its ribbon object in drawn. A click on a button, a committed list choice or leaving
''' a changed edit box hands host.Run a call that raises the matching event on that object.
''' ShowState then walks drawn and copies labels, visibility, enabled state, checked state, list
''' items and text back onto the controls, and sets the status text from Application.StatusBar.
''' Panes are docked when their VisibleChanged fires, and ShowWorkbook rebuilds one tab per sheet;
''' selecting a tab activates its sheet.
''' </summary>
Public Class HostWindow
    Inherits Form

    Private ReadOnly host As ExcelHost
    Private ReadOnly ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
    Private ReadOnly leftDock As New Panel With {.Dock = DockStyle.Left, .Width = 300, .Visible = False}
    Private ReadOnly rightDock As New Panel With {.Dock = DockStyle.Right, .Width = 300, .Visible = False}
    Private ReadOnly sheets As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly statusText As New ToolStripStatusLabel
    ''' <summary>Each drawn control and the ribbon object it shows.</summary>
    Private ReadOnly drawn As New Dictionary(Of Control, RibbonComponent)

    Public Sub New(host As ExcelHost)
        Me.host = host
        Text = "Excel " & host.Application.Version
        Size = New Size(1100, 720)
        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Open...", Nothing, AddressOf OpenClicked)
        file.DropDownItems.Add("Close", Nothing, Sub() host.CloseWorkbook())
        file.DropDownItems.Add("Exit", Nothing, Sub() Close())
        menu.Items.Add(file)
        Dim status As New StatusStrip
        status.Items.Add(statusText)
        Controls.Add(sheets)
        Controls.Add(leftDock)
        Controls.Add(rightDock)
        Controls.Add(ribbonBar)
        Controls.Add(menu)
        Controls.Add(status)
        AddHandler sheets.SelectedIndexChanged, Sub() If sheets.SelectedTab IsNot Nothing Then CType(sheets.SelectedTab.Tag, Excel.Worksheet).Activate()
        For Each panes As CustomTaskPaneCollection In host.Factory.TaskPaneCollections
            AddHandler panes.PaneAdded, Sub(pane, e) AddHandler CType(pane, CustomTaskPane).VisibleChanged, AddressOf PaneVisibleChanged
        Next
        host.Application.Hwnd = CInt(Handle)
    End Sub

    Private Sub OpenClicked(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog With {.Filter = "Excel workbook (*.xlsx)|*.xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then host.Open(dialog.FileName)
        End Using
    End Sub

    ''' <summary>Draws one box a group, for every tab of every ribbon.</summary>
    Public Sub BuildRibbon()
        For Each addInRibbon As RibbonBase In host.Ribbons
            For Each ribbonTab As RibbonTab In addInRibbon.Tabs
                For Each group As RibbonGroup In ribbonTab.Groups
                    Dim box As New GroupBox With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Tag = ribbonTab}
                    Dim row As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Location = New Point(3, 16), .WrapContents = False}
                    box.Controls.Add(row)
                    drawn(box) = group
                    For Each item In group.Items
                        row.Controls.Add(MakeControl(item))
                    Next
                    ribbonBar.Controls.Add(box)
                Next
            Next
        Next
        ShowState()
    End Sub

    Private Function MakeControl(item As RibbonControl) As Control
        Dim made As Control
        If TypeOf item Is RibbonToggleButton Then
            made = New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True, .MinimumSize = New Size(64, 48)}
            AddHandler made.Click, Sub() host.Run(AddressOf CType(item, RibbonButton).RaiseClick)
        ElseIf TypeOf item Is RibbonButton Then
            made = New Button With {.AutoSize = True, .MinimumSize = New Size(64, 48)}
            AddHandler made.Click, Sub() host.Run(AddressOf CType(item, RibbonButton).RaiseClick)
        ElseIf TypeOf item Is RibbonDropDown Then
            Dim list As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
            AddHandler list.SelectionChangeCommitted, Sub() host.Run(Sub() CType(item, RibbonDropDown).RaiseSelectionChanged(list.SelectedIndex))
            made = list
        ElseIf TypeOf item Is RibbonEditBox Then
            Dim box As New TextBox With {.Width = 120}
            AddHandler box.Leave, Sub() If box.Text <> CType(item, RibbonEditBox).Text Then host.Run(Sub() CType(item, RibbonEditBox).RaiseTextChanged(box.Text))
            made = box
        Else
            made = New Label With {.Width = 2, .Height = 48, .BorderStyle = BorderStyle.Fixed3D}
        End If
        made.Name = item.Name
        drawn(made) = item
        Return made
    End Function

    ''' <summary>Shows each ribbon object's state on its control, and the status bar text.</summary>
    Friend Sub ShowState()
        For Each pair In drawn
            Dim view As Control = pair.Key
            Dim item As RibbonComponent = pair.Value
            If TypeOf view Is GroupBox Then
                view.Text = item.Label
                view.Visible = item.Visible AndAlso CType(view.Tag, RibbonTab).Visible
                Continue For
            End If
            view.Visible = item.Visible
            view.Enabled = CType(item, RibbonControl).Enabled
            If TypeOf item Is RibbonButton Then
                Dim button As RibbonButton = CType(item, RibbonButton)
                view.Text = button.Label
                If TypeOf view Is ButtonBase AndAlso button.ShowImage Then
                    CType(view, ButtonBase).Image = button.Image
                    CType(view, ButtonBase).TextImageRelation = TextImageRelation.ImageAboveText
                End If
                If TypeOf item Is RibbonToggleButton Then CType(view, CheckBox).Checked = CType(item, RibbonToggleButton).Checked
            ElseIf TypeOf item Is RibbonDropDown Then
                Dim drop As RibbonDropDown = CType(item, RibbonDropDown)
                Dim list As ComboBox = CType(view, ComboBox)
                Dim labels = drop.Items.Select(Function(i) i.Label).ToArray()
                If Not labels.SequenceEqual(list.Items.Cast(Of String)()) Then
                    list.Items.Clear()
                    list.Items.AddRange(labels)
                End If
                If list.SelectedIndex <> drop.SelectedItemIndex Then list.SelectedIndex = drop.SelectedItemIndex
            ElseIf TypeOf item Is RibbonEditBox AndAlso Not view.Focused Then
                view.Text = CType(item, RibbonEditBox).Text
            End If
        Next
        Dim bar As Object = host.Application.StatusBar
        statusText.Text = If(TypeOf bar Is String, CStr(bar), "Ready")
    End Sub

    ''' <summary>Docks a pane's control at its side while it is visible.</summary>
    Private Sub PaneVisibleChanged(sender As Object, e As EventArgs)
        Dim pane As CustomTaskPane = CType(sender, CustomTaskPane)
        Dim dock As Panel = If(pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft, leftDock, rightDock)
        If pane.Visible Then
            Dim title As New Label With {.Text = pane.Title, .Dock = DockStyle.Top, .Height = 22}
            Dim closer As New Button With {.Text = "x", .Dock = DockStyle.Right, .Width = 24}
            AddHandler closer.Click, Sub() host.Run(Sub() pane.Visible = False)
            title.Controls.Add(closer)
            pane.Control.Dock = DockStyle.Fill
            dock.Controls.Clear()
            dock.Controls.Add(pane.Control)
            dock.Controls.Add(title)
            dock.Width = pane.Width
            dock.Visible = True
        Else
            For Each side In {leftDock, rightDock}
                If side.Controls.Contains(pane.Control) Then
                    side.Controls.Clear()
                    side.Visible = False
                End If
            Next
        End If
    End Sub

    ''' <summary>One tab a sheet of the active workbook, with its cells' texts.</summary>
    Public Sub ShowWorkbook()
        sheets.TabPages.Clear()
        Dim book As Excel.Workbook = host.Application.ActiveWorkbook
        If book Is Nothing Then
            Text = "Excel " & host.Application.Version
            Return
        End If
        Text = IO.Path.GetFileName(book.FullName) & " - Excel " & host.Application.Version
        For Each sheet As Excel.Worksheet In book.Sheets
            ' The grid is read-only and holds each cell's displayed Text, so cells cannot be
            ' edited here, unlike in Excel.
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 50}
            Dim last As Excel.Range = sheet.Cells(1, 1).SpecialCells(Excel.XlCellType.xlCellTypeLastCell)
            For c As Integer = 1 To last.Column
                grid.Columns.Add("C" & c, ColumnName(c))
            Next
            For r As Integer = 1 To last.Row
                Dim texts(last.Column - 1) As Object
                For c As Integer = 1 To last.Column
                    texts(c - 1) = sheet.Cells(r, c).Text
                Next
                grid.Rows(grid.Rows.Add(texts)).HeaderCell.Value = CStr(r)
            Next
            Dim page As New TabPage(sheet.Name) With {.Tag = sheet}
            page.Controls.Add(grid)
            sheets.TabPages.Add(page)
        Next
    End Sub

    Private Shared Function ColumnName(c As Integer) As String
        Dim name As String = ""
        While c > 0
            name = Chr(65 + (c - 1) Mod 26) & name
            c = (c - 1) \ 26
        End While
        Return name
    End Function

End Class
