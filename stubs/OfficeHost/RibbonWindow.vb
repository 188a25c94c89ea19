' Host stand-in (the host's part, no more): what the Excel, Word and PowerPoint windows draw alike.
' The ribbon's tabs, groups and controls are drawn from the add-in's ribbon objects (a click raises
' their events, their state is shown after each event the host raises), and a task pane docks at its side.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon

Public MustInherit Class RibbonWindow
    Inherits Form

    Private ReadOnly host As AddInHost
    Private ReadOnly ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
    Protected ReadOnly leftDock As New Panel With {.Dock = DockStyle.Left, .Width = 300, .Visible = False}
    Protected ReadOnly rightDock As New Panel With {.Dock = DockStyle.Right, .Width = 300, .Visible = False}
    ''' <summary>Each drawn control and the ribbon object it shows.</summary>
    Private ReadOnly drawn As New Dictionary(Of Control, RibbonComponent)

    Protected Sub New(host As AddInHost)
        Me.host = host
        Size = New Size(1100, 720)
    End Sub

    ''' <summary>Lays out the document view filling the window, the docks, the ribbon and the menu.</summary>
    Protected Sub AddViews(documentView As Control, menu As MenuStrip)
        Controls.Add(documentView)
        Controls.Add(leftDock)
        Controls.Add(rightDock)
        Controls.Add(ribbonBar)
        Controls.Add(menu)
    End Sub

    ''' <summary>Docks each pane of these collections at its side while it is visible.</summary>
    Protected Sub DockPanes(collections As IEnumerable(Of CustomTaskPaneCollection))
        For Each panes As CustomTaskPaneCollection In collections
            AddHandler panes.PaneAdded, Sub(pane, e) AddHandler CType(pane, CustomTaskPane).VisibleChanged, AddressOf PaneVisibleChanged
        Next
    End Sub

    ''' <summary>Whether a ribbon control is drawn (all are unless the window says otherwise).</summary>
    Protected Overridable Function Draws(item As RibbonControl) As Boolean
        Return True
    End Function

    ''' <summary>Draws one box a group, for every tab of every ribbon.</summary>
    Public Sub BuildRibbon()
        For Each addInRibbon As RibbonBase In host.Ribbons
            For Each ribbonTab As RibbonTab In addInRibbon.Tabs
                For Each group As RibbonGroup In ribbonTab.Groups
                    Dim box As New GroupBox With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Tag = ribbonTab}
                    Dim row As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Location = New Point(3, 16), .WrapContents = False}
                    box.Controls.Add(row)
                    drawn(box) = group
                    For Each item In group.Items.Where(AddressOf Draws)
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

    ''' <summary>Shows each ribbon object's state on its control.</summary>
    Friend Overridable Sub ShowState()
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
    End Sub

    ''' <summary>A pane's title bar with its close button, over its control.</summary>
    Protected Sub AddPane(pane As CustomTaskPane, box As Panel)
        Dim title As New Label With {.Text = pane.Title, .Dock = DockStyle.Top, .Height = 22}
        Dim closer As New Button With {.Text = "x", .Dock = DockStyle.Right, .Width = 24}
        AddHandler closer.Click, Sub() host.Run(Sub() pane.Visible = False)
        title.Controls.Add(closer)
        pane.Control.Dock = DockStyle.Fill
        box.Controls.Add(pane.Control)
        box.Controls.Add(title)
    End Sub

    ''' <summary>Docks a pane's control at its side while it is visible.</summary>
    Private Sub PaneVisibleChanged(sender As Object, e As EventArgs)
        Dim pane As CustomTaskPane = CType(sender, CustomTaskPane)
        Dim dock As Panel = If(pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft, leftDock, rightDock)
        If pane.Visible Then
            dock.Controls.Clear()
            AddPane(pane, dock)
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

End Class
