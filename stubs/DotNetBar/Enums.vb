' Replacement stand-in for DevComponents DotNetBar over WinForms: the style enumerations the
' programs set. WinForms draws the controls itself, so these values are kept only.
Namespace DevComponents.DotNetBar

    Public Enum eCornerType
        Square
        Rectangle
    End Enum

    Public Enum eStyleBorderType
        Solid
    End Enum

    Public Enum eColorSchemePart
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemPressedBackground
        ItemPressedBackground2
        PanelBackground
        PanelBackground2
        PanelBorder
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
        OfficeXP
        OfficeMobile2014
    End Enum

    Public Enum eButtonColor
        Flat
        OrangeWithBackground
        BlueWithBackground
        BlueOrb
    End Enum

    Public Enum eButtonDisplayPosition
        Left
        Right
    End Enum

    Public Enum eStyle
        Office2013
        Metro
        Metro4
    End Enum

    Public Enum eShortcut
        AltDown
    End Enum

End Namespace
