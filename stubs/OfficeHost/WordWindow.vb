' Host stand-in (the host's part, no more): Word's window. The ribbon's tabs, groups and buttons are
' drawn from the add-in's ribbon objects (a click raises their events; their state is shown after each
' event the host raises); each open document has its own window, here a tab showing its paragraphs
' (style, list number, text; the selected range highlighted); choosing a tab activates that window.
' The task panes of the active window (or of none) dock at their side; File makes, opens, saves and
' closes documents.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Word = Microsoft.Office.Interop.Word

Public Class WordWindow
    Inherits RibbonWindow

    Private ReadOnly host As WordHost
    Private ReadOnly documents As New TabControl With {.Dock = DockStyle.Fill}
    Private showing As Boolean

    Public Sub New(host As WordHost)
        MyBase.New(host)
        Me.host = host
        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("New", Nothing, Sub() host.NewDocument())
        file.DropDownItems.Add("Open...", Nothing, AddressOf OpenClicked)
        file.DropDownItems.Add("Save", Nothing, Sub() host.Save())
        file.DropDownItems.Add("Close", Nothing, Sub() host.CloseDocument())
        file.DropDownItems.Add("Exit", Nothing, Sub() Close())
        menu.Items.Add(file)
        AddViews(documents, menu)
        AddHandler documents.SelectedIndexChanged,
            Sub()
                If Not showing AndAlso documents.SelectedTab IsNot Nothing Then host.Activate(CType(documents.SelectedTab.Tag, Word.Document))
            End Sub
        For Each panes As CustomTaskPaneCollection In host.Factory.TaskPaneCollections
            AddHandler panes.PaneAdded, Sub(pane, e) AddHandler CType(pane, CustomTaskPane).VisibleChanged, Sub() ShowPanes()
        Next
        AddHandler host.Application.WindowSelectionChange, AddressOf ShowSelection
    End Sub

    Private Sub OpenClicked(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog With {.Filter = "Word document (*.docx)|*.docx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then host.Open(dialog.FileName)
        End Using
    End Sub

    ''' <summary>Word's ribbon here draws the buttons of a group.</summary>
    Protected Overrides Function Draws(item As RibbonControl) As Boolean
        Return TypeOf item Is RibbonButton
    End Function

    ''' <summary>Shows each ribbon object's state on its control, the documents and the panes.</summary>
    Friend Overrides Sub ShowState()
        MyBase.ShowState()
        ShowDocuments()
        ShowPanes()
    End Sub

    ''' <summary>One tab a document window, the active one chosen, each listing its paragraphs.</summary>
    Private Sub ShowDocuments()
        showing = True
        Dim open = host.Application.Documents.Cast(Of Word.Document)().ToList()
        For Each page In documents.TabPages.Cast(Of TabPage)().Where(Function(p) Not open.Contains(CType(p.Tag, Word.Document))).ToList()
            documents.TabPages.Remove(page)
        Next
        For Each doc In open.Where(Function(d) Not documents.TabPages.Cast(Of TabPage)().Any(Function(p) p.Tag Is d))
            Dim list As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .Font = New Font(FontFamily.GenericSansSerif, 10)}
            For Each para As Word.Paragraph In doc.Paragraphs
                Dim text = para.Range.ListFormat.ListString & " " & para.Range.Text.TrimEnd(ChrW(13), ChrW(7)).Replace(ChrW(12), " ")
                list.Items.Add(If(para.Range.Tables.Count > 0, "[table]", CStr(para.Style.NameLocal)).PadRight(14) & text.Trim())
            Next
            Dim page As New TabPage(doc.ActiveWindow.Caption) With {.Tag = doc}
            page.Controls.Add(list)
            documents.TabPages.Add(page)
        Next
        Dim active = If(open.Count = 0, Nothing, host.Application.ActiveDocument)
        Dim activePage = documents.TabPages.Cast(Of TabPage)().FirstOrDefault(Function(p) p.Tag Is active)
        If activePage IsNot Nothing AndAlso documents.SelectedTab IsNot activePage Then documents.SelectedTab = activePage
        If activePage IsNot Nothing Then activePage.Show()
        Text = If(active Is Nothing, "", active.ActiveWindow.Caption & " - ") & "Word " & host.Application.Version
        showing = False
    End Sub

    Private Sub ShowSelection(sel As Word.Range)
        ShowDocuments()
        Dim doc As Word.Document = host.Application.ActiveDocument
        Dim list = CType(documents.SelectedTab.Controls(0), ListBox)
        For i = 1 To doc.Paragraphs.Count
            If doc.Paragraphs(i) Is sel.Paragraph Then list.SelectedIndex = i - 1
        Next
    End Sub

    ''' <summary>Docks the visible panes of the active window (and those of no window) at their side.</summary>
    Private Sub ShowPanes()
        Dim activeWindow As Object = If(host.Application.Documents.Count = 0, Nothing, host.Application.ActiveWindow)
        For Each side In {leftDock, rightDock}
            Dim wanted = host.Factory.TaskPaneCollections.SelectMany(Function(c) c).Where(
                Function(p) p.Visible AndAlso Not p.Control.IsDisposed AndAlso (p.Window Is Nothing OrElse p.Window Is activeWindow) AndAlso
                    (p.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft) = (side Is leftDock)).ToList()
            If wanted.Select(Function(p) p.Control).SequenceEqual(side.Controls.OfType(Of Panel)().Reverse().Select(Function(b) b.Controls.OfType(Of UserControl)().First())) Then Continue For
            side.Controls.Clear()
            For Each pane In wanted
                Dim box As New Panel With {.Dock = If(wanted.Count = 1, DockStyle.Fill, DockStyle.Top), .Height = Math.Max(200, ClientSize.Height \ Math.Max(1, wanted.Count) - 60)}
                AddPane(pane, box)
                side.Controls.Add(box)
                side.Controls.SetChildIndex(box, 0)
            Next
            side.Width = If(wanted.Count = 0, 300, wanted.Max(Function(p) p.Width))
            side.Visible = wanted.Count > 0
        Next
    End Sub

End Class
