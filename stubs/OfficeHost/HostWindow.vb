' Host stand-in (the host's part, no more): Excel's one window. The ribbon's tabs, groups and controls
' are drawn from the add-in's ribbon objects (a click raises their events, and their state is shown after each event the host raises),
' the task panes dock at their side, the active workbook's sheets show their cell texts, and the
' status bar shows Application.StatusBar.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class HostWindow
    Inherits RibbonWindow

    Private ReadOnly host As ExcelHost
    Private ReadOnly sheets As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly statusText As New ToolStripStatusLabel

    Public Sub New(host As ExcelHost)
        MyBase.New(host)
        Me.host = host
        Text = "Excel " & host.Application.Version
        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Open...", Nothing, AddressOf OpenClicked)
        file.DropDownItems.Add("Close", Nothing, Sub() host.CloseWorkbook())
        file.DropDownItems.Add("Exit", Nothing, Sub() Close())
        menu.Items.Add(file)
        Dim status As New StatusStrip
        status.Items.Add(statusText)
        AddViews(sheets, menu)
        Controls.Add(status)
        AddHandler sheets.SelectedIndexChanged, Sub() If sheets.SelectedTab IsNot Nothing Then CType(sheets.SelectedTab.Tag, Excel.Worksheet).Activate()
        DockPanes(host.Factory.TaskPaneCollections)
        host.Application.Hwnd = CInt(Handle)
    End Sub

    Private Sub OpenClicked(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog With {.Filter = "Excel workbook (*.xlsx)|*.xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then host.Open(dialog.FileName)
        End Using
    End Sub

    ''' <summary>Shows each ribbon object's state on its control, and the status bar text.</summary>
    Friend Overrides Sub ShowState()
        MyBase.ShowState()
        Dim bar As Object = host.Application.StatusBar
        statusText.Text = If(TypeOf bar Is String, CStr(bar), "Ready")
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
        For Each sheet As Excel.Worksheet In book.Worksheets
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
