' Plain stand-in of the VSTO runtime (Microsoft.Office.Tools.Ribbon): the ribbon a designer builds,
' its controls with their properties and events. The host stand-in draws the controls and calls the
' Raise* members when the user acts on them, as Office raises the events.
Imports System.ComponentModel
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub

        Public ReadOnly Property Control As RibbonControl
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub RibbonControlEventHandler(sender As Object, e As RibbonControlEventArgs)
    Public Delegate Sub RibbonUIEventHandler(sender As Object, e As RibbonUIEventArgs)

    ''' <summary>Makes the ribbon and its controls; one a factory, holding the ribbons it made.</summary>
    Public Class RibbonFactory
        Public ReadOnly Property Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonDropDown() As RibbonDropDown
            Return New RibbonDropDown
        End Function

        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function

        Public Function CreateRibbonEditBox() As RibbonEditBox
            Return New RibbonEditBox
        End Function
    End Class

    Public Class RibbonBase
        Inherits Component

        Public Event Load As RibbonUIEventHandler

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        <EditorBrowsable(EditorBrowsableState.Never)>
        Public Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    ''' <summary>Finds the ribbons the add-in's factory made.</summary>
    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly ribbonFactory As RibbonFactory

        Protected Sub New(factory As RibbonFactory)
            ribbonFactory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return ribbonFactory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Public Property Name As String
        Public Property Label As String
        Public Property Visible As Boolean = True
        Public Property Tag As Object

        ''' <summary>
        ''' These three calls do nothing in this stub, so a batch of property changes is never held
        ''' back; in VSTO they suspend the ribbon's layout until ResumeLayout or PerformLayout runs
        ''' it.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent

        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        Public Property Enabled As Boolean = True
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property KeyTip As String
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click As RibbonControlEventHandler

        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property ShowLabel As Boolean = True
        Public Property ControlSize As RibbonControlSize = RibbonControlSize.RibbonControlSizeRegular

        ''' <summary>The user clicked the button.</summary>
        Public Overridable Sub RaiseClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    ''' <summary>A button that stays pressed; Office switches Checked before it raises Click.</summary>
    Public Class RibbonToggleButton
        Inherits RibbonButton

        Public Property Checked As Boolean

        Public Overrides Sub RaiseClick()
            Checked = Not Checked
            MyBase.RaiseClick()
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonDropDownItem
        Public Property Label As String
        Public Property Tag As Object
        Public Property Image As Image
    End Class

    Public Class RibbonDropDown
        Inherits RibbonControl

        Private selected As Integer = -1

        Public Event SelectionChanged As RibbonControlEventHandler

        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)

        Public Property SelectedItemIndex As Integer
            Get
                Return If(selected < Items.Count, selected, -1)
            End Get
            Set(value As Integer)
                selected = value
            End Set
        End Property

        Public Property SelectedItem As RibbonDropDownItem
            Get
                Return If(SelectedItemIndex >= 0, Items(SelectedItemIndex), Nothing)
            End Get
            Set(value As RibbonDropDownItem)
                selected = Items.IndexOf(value)
            End Set
        End Property

        ''' <summary>The user chose the item at that index.</summary>
        Public Sub RaiseSelectionChanged(index As Integer)
            selected = index
            RaiseEvent SelectionChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonEditBox
        Inherits RibbonControl

        Public Event TextChanged As RibbonControlEventHandler

        Public Property Text As String = ""

        ''' <summary>The user typed text and left the box.</summary>
        Public Sub RaiseTextChanged(value As String)
            Text = value
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

End Namespace
