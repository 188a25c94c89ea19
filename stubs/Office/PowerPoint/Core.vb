' Plain stand-in of the PowerPoint object model (Microsoft.Office.Interop.PowerPoint / Microsoft.Office.Core),
' namespace Microsoft.Office.Core: the enums that PowerPoint's members take and give, with Office's values.
Namespace Microsoft.Office.Core

    ''' <summary>Office's three-state flag: True is -1, as in Office.</summary>
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
        msoTriStateToggle = -3
        msoTriStateMixed = -2
    End Enum

    ''' <summary>The kind of a shape.</summary>
    Public Enum MsoShapeType
        msoAutoShape = 1
        msoPicture = 13
        msoPlaceholder = 14
        msoTextBox = 17
    End Enum

    ''' <summary>The direction of a text box's text.</summary>
    Public Enum MsoTextOrientation
        msoTextOrientationHorizontal = 1
        msoTextOrientationUpward = 2
        msoTextOrientationDownward = 3
        msoTextOrientationVertical = 5
    End Enum

End Namespace
