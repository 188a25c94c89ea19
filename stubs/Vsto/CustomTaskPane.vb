' Plain stand-in of the VSTO runtime (Microsoft.Office.Tools): task panes and their collection, and
' the smart tag collection an add-in makes and disposes. The host stand-in docks each pane's control.
Imports System.ComponentModel
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Tools

    Public Class CustomTaskPaneCollection
        Implements ISupportInitialize, IDisposable, IEnumerable(Of CustomTaskPane)

        Private ReadOnly panes As New List(Of CustomTaskPane)

        ''' <summary>Raised for the host when a pane is added.</summary>
        Public Event PaneAdded As EventHandler

        ''' <param name="window">The document window the pane belongs to (Word); Nothing for the application's.</param>
        Public Function Add(control As UserControl, title As String, Optional window As Object = Nothing) As CustomTaskPane
            Dim pane As New CustomTaskPane(control, title) With {.Window = window}
            panes.Add(pane)
            RaiseEvent PaneAdded(pane, EventArgs.Empty)
            Return pane
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each pane In panes.ToArray()
                pane.Dispose()
            Next
            panes.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of CustomTaskPane) Implements IEnumerable(Of CustomTaskPane).GetEnumerator
            Return panes.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return panes.GetEnumerator()
        End Function
    End Class

    ''' <summary>A pane holding a user control, docked at a side of the host's window.</summary>
    Public Class CustomTaskPane
        Implements IDisposable

        Private shown As Boolean

        Public Event VisibleChanged As EventHandler

        Friend Sub New(control As UserControl, title As String)
            Me.Control = control
            Me.Title = title
        End Sub

        Public ReadOnly Property Control As UserControl
        Public ReadOnly Property Title As String
        ''' <summary>The document window the pane belongs to, Nothing for the application's.</summary>
        Public Property Window As Object
        Public Property DockPosition As MsoCTPDockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
        Public Property DockPositionRestrict As MsoCTPDockPositionRestrict
        Public Property Width As Integer = 300

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(value As Boolean)
                If value = shown Then Return
                shown = value
                RaiseEvent VisibleChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Visible = False
        End Sub
    End Class

    Public Class SmartTagCollection
        Implements ISupportInitialize, IDisposable

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
