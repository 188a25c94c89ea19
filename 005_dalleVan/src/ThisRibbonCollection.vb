''' <summary>
''' Gives typed access to the add-in's ribbons: Ribbon1 gets its instance from the base collection,
''' which is built from the ribbon factory that Globals.Ribbons passes in on first use.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Global.Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend ReadOnly Property Ribbon1() As dalleVan.Ribbon1
        Get
            Return Me.GetRibbon(Of Ribbon1)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub

End Class
