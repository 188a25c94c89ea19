' Replacement stand-in for DevComponents DotNetBar over WinForms: StyleManager is a plain Component
' in the form's container. WinForms keeps its own colours, so the style values are kept only.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    Public Class StyleManager
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ManagerColorTint As Color
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters
    End Class

End Namespace
