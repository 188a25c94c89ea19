' Holds shared, write-once references to the add-in instance and the Office tools factory, and
' builds the ribbon collection lazily from that factory, so Factory must be assigned before
' Ribbons is first read.
Option Strict Off
Option Explicit On

<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
Friend NotInheritable Class Globals
    
    Private Shared _ThisAddIn As ThisAddIn
    
    Private Shared _factory As Microsoft.Office.Tools.Factory
    
    ''' <summary>
    ''' The private constructor keeps this class static-only, so no instance can be created.
    ''' </summary>
    Private Sub New()
        MyBase.New
    End Sub
    
    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set
            ' Assignment succeeds only while the field is unset; a second assignment throws
            ' NotSupportedException, even with the same object.
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property
    
    Friend Shared Property Factory() As Microsoft.Office.Tools.Factory
        Get
            Return _factory
        End Get
        Set
            ' The factory follows the same set-once rule as ThisAddIn.
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property
    
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
    
    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If (_ThisRibbonCollection Is Nothing) Then
                ' Built on first read and then cached; if Factory is still Nothing here, the
                ' GetRibbonFactory call fails.
                _ThisRibbonCollection = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory)
            End If
            Return _ThisRibbonCollection
        End Get
    End Property
End Class
