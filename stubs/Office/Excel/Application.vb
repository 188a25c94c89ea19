' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.Excel: Application (the version it reports, its open workbooks, the
' active workbook, sheet and window, ScreenUpdating, Hwnd, StatusBar, FileDialog and the WorkbookOpen /
' WorkbookBeforeClose events), Workbooks and Window. The host program makes the Application and sets
' Hwnd to its main window's handle. The FileDialog it gives is Office's, in Core.vb.
Imports System.IO
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>The Excel application an add-in is given.</summary>
    Public Class Application
        Private _activeWorkbook As Workbook

        ''' <summary>Raised after a workbook has been opened and made active.</summary>
        Public Event WorkbookOpen(Wb As Workbook)
        ''' <summary>Raised before a workbook closes; setting Cancel keeps it open.</summary>
        Public Event WorkbookBeforeClose(Wb As Workbook, ByRef Cancel As Boolean)

        ''' <param name="version">The version this Excel reports, e.g. "15.0" for Excel 2013.</param>
        Public Sub New(version As String)
            Me.Version = version
            Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>The version number, e.g. "15.0".</summary>
        Public ReadOnly Property Version As String

        ''' <summary>The open workbooks.</summary>
        Public ReadOnly Property Workbooks As Workbooks

        ''' <summary>The active workbook, Nothing when none is open.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return _activeWorkbook
            End Get
        End Property

        ''' <summary>The active workbook's active sheet, Nothing when no workbook is open.</summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(_activeWorkbook Is Nothing, Nothing, _activeWorkbook.ActiveSheet)
            End Get
        End Property

        ''' <summary>The active workbook's window, Nothing when no workbook is open.</summary>
        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(_activeWorkbook Is Nothing, Nothing, _activeWorkbook.Window)
            End Get
        End Property

        ''' <summary>Whether the screen is redrawn; only kept.</summary>
        Public Property ScreenUpdating As Boolean = True

        ''' <summary>The handle of Excel's main window; the host sets it to its own window's handle.</summary>
        Public Property Hwnd As Integer

        ''' <summary>The status bar text, or False when Excel shows its own (as in Excel); the host shows it.</summary>
        Public Property StatusBar As Object = False

        ''' <summary>A file dialog of the given type.</summary>
        Public ReadOnly Property FileDialog(fileDialogType As MsoFileDialogType) As FileDialog
            Get
                Return New FileDialog(fileDialogType)
            End Get
        End Property

        Friend Sub Activate(wb As Workbook)
            _activeWorkbook = wb
        End Sub

        Friend Sub OnWorkbookOpen(wb As Workbook)
            RaiseEvent WorkbookOpen(wb)
        End Sub

        ''' <returns>True when a handler cancelled the close.</returns>
        Friend Function OnWorkbookBeforeClose(wb As Workbook) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent WorkbookBeforeClose(wb, cancel)
            Return cancel
        End Function
    End Class

    ''' <summary>The open workbooks, in the order they were opened.</summary>
    Public Class Workbooks
        Inherits NamedItems(Of Workbook)

        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            MyBase.New(Function(w) w.Name, "open workbook")
            _app = app
        End Sub

        ''' <summary>Opens an .xlsx file, makes it the active workbook and raises WorkbookOpen. A file
        ''' that is already open is only activated.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim full = Path.GetFullPath(Filename)
            Dim wb = Items.Find(Function(w) String.Equals(w.FullName, full, StringComparison.OrdinalIgnoreCase))
            If wb IsNot Nothing Then
                _app.Activate(wb)
                Return wb
            End If
            wb = New Workbook(_app, full)
            Items.Add(wb)
            _app.Activate(wb)
            _app.OnWorkbookOpen(wb)
            Return wb
        End Function

        ''' <summary>Takes a closed workbook out and activates the last one left.</summary>
        Friend Sub Remove(wb As Workbook)
            Items.Remove(wb)
            If _app.ActiveWorkbook Is wb Then _app.Activate(Items.LastOrDefault())
        End Sub
    End Class

    ''' <summary>A workbook's window.</summary>
    Public Class Window
        Friend Sub New(caption As String)
            Me.Caption = caption
        End Sub

        ''' <summary>The title shown for the window: the workbook's name.</summary>
        Public Property Caption As String
    End Class

End Namespace
