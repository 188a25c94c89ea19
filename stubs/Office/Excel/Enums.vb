' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core),
' namespace Microsoft.Office.Interop.Excel: the enums the add-in names, with Excel's values.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>The format ExportAsFixedFormat writes.</summary>
    Public Enum XlFixedFormatType
        xlTypePDF = 0
        xlTypeXPS = 1
    End Enum

    ''' <summary>The quality ExportAsFixedFormat writes at.</summary>
    Public Enum XlFixedFormatQuality
        xlQualityStandard = 0
        xlQualityMinimum = 1
    End Enum

    ''' <summary>The kind of cells SpecialCells picks.</summary>
    Public Enum XlCellType
        xlCellTypeConstants = 2
        xlCellTypeBlanks = 4
        xlCellTypeLastCell = 11
        xlCellTypeVisible = 12
        xlCellTypeFormulas = -4123
        xlCellTypeComments = -4144
    End Enum

End Namespace
