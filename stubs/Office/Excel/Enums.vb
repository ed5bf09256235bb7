' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' the enumerations the add-in uses, with Excel's own numeric values, and only the members it uses.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Enum XlReferenceStyle
        xlA1 = 1
    End Enum

    Public Enum XlDirection
        xlUp = -4162
    End Enum

    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum

    Public Enum XlErrorChecks
        xlEvaluateToError = 1
        xlTextDate = 2
        xlNumberAsText = 3
        xlInconsistentFormula = 4
        xlOmittedCells = 5
        xlUnlockedFormulaCells = 6
        xlEmptyCellReferences = 7
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum Constants
        xlSolid = 1
        xlAutomatic = -4105
    End Enum

    Public Enum XlThemeColor
        xlThemeColorDark1 = 1
    End Enum

    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    Public Enum XlPaperSize
        xlPaperLetter = 1
        xlPaperA4 = 9
    End Enum

End Namespace
