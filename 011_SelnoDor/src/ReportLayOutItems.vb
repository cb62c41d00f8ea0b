''' <summary>
''' Holds the layout settings for one report element: font and colours, line style, position and
''' alignment, line spacing, page margins, and table column widths, headers, cell spacing, grid
''' lines and per-column C1Preview horizontal alignments. Margins, cell spacings and line width are
''' strings, while positions are integers. As a structure it copies by value, but copies share the
''' same array instances. Unset strings and arrays are Nothing.
''' </summary>
Public Structure ReportLayOutItems
    Public fontName As String
    Public fontSize As Integer
    Public fontBold As Boolean
    Public fontItalic As Boolean
    Public fontColor As System.Drawing.Color
    Public backColor As System.Drawing.Color
    Public lineWidth As String
    Public lineColor As System.Drawing.Color
    Public pageBreak As Boolean
    Public positionLeft As Integer
    Public positionTop As Integer
    Public positionRight As Integer
    Public positionBottom As Integer
    Public positionOnSameLine As Boolean
    Public positionToPreviousControl As Boolean
    Public alignToTop As Boolean
    Public alignToRight As Boolean
    Public lineSpacing As Integer
    Public pageMarginLeft As String
    Public pageMarginRight As String
    Public pageMarginTop As String
    Public pageMarginBottom As String
    Public tableColumnWidths As String()
    Public tableColumnHeaders As String()
    Public tableCellSpacingLeft As String
    Public tableCellSpacingTop As String
    Public tableCellSpacingBottom As String
    Public tableCellSpacingRight As String
    Public tableGridLines As Boolean
    Public tableName As String
    Public tableHeaderFontBold As Boolean
    Public alignment As C1.C1Preview.AlignHorzEnum()
End Structure
