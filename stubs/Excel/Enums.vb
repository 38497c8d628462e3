' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the enumerations
' clsTExcel sets on a web query, with Excel's own values.

Public Enum XlCellInsertionMode
    xlOverwriteCells = 0
    xlInsertDeleteCells = 1
    xlInsertEntireRows = 2
End Enum

Public Enum XlWebSelectionType
    xlEntirePage = 1
    xlAllTables = 2
    xlSpecifiedTables = 3
End Enum

Public Enum XlWebFormatting
    xlWebFormattingAll = 1
    xlWebFormattingRTF = 2
    xlWebFormattingNone = 3
End Enum
