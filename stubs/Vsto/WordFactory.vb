' Plain stand-in of the VSTO runtime (Microsoft.Office.Tools.Word): the factory Word hands an add-in.
Namespace Microsoft.Office.Tools.Word

    ''' <summary>The factory Word hands an add-in.</summary>
    Public Class ApplicationFactory
        Inherits Microsoft.Office.Tools.Factory
    End Class

End Namespace
