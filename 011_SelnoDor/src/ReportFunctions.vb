' Builds the contents of a C1PrintDocument from code, adding frames, text lines, blank lines, page
' breaks and tables, setting page headers and footers, and preparing the preview control that
' shows the result. Layout settings travel in a ReportLayOutItems object, usually started from
' GetReportDefaultItems. Most elements are placed relative to the element added just before them
' ("prev.top" or "prev.bottom"), so the order of calls decides the layout. AddTable gives a table
' a name, and FillTableCell, SetBackColor and FillTableRangeJaarOpgaves later look it up by that
' name through FindTable. Each method catches its own exceptions and shows them in a message box
' instead of passing them on.
Imports LogiSalDataClasses
Imports C1.C1Report
Imports C1.C1Preview
Imports System.Drawing.Printing
Imports C1.Win.C1Preview

Public Class ReportFunctions

    ''' <summary>
    ''' Receives the height that AddTable measures right after adding a table; the measured value is
    ''' implicitly converted to text when stored.
    ''' </summary>
    Private tableHeight As String

    ''' <summary>
    ''' Hands the array straight to GeneralFunctions.SV, which AddKader reads at fixed indexes when
    ''' fromSjabloon is True, so it must be set before those calls.
    ''' </summary>
    Public WriteOnly Property SlipFileLayout As String()
        Set(value As String())
            GeneralFunctions.SV = value
        End Set
    End Property

    ''' <summary>
    ''' The aliases share numeric values with earlier members: Adres equals Werknemer (1), and Slip
    ''' and VelShrink equal Pagina (2), so AddKader treats Adres exactly like Werknemer and Slip or
    ''' VelShrink exactly like Pagina.
    ''' </summary>
    Enum Onderdeel
        Werkgever
        Werknemer
        Pagina
        Adres = Werknemer
        Slip = Pagina
        VelShrink = Pagina
    End Enum


    ''' <summary>
    ''' Adds one rectangle to the body, with its size and colours taken either from SV entries
    ''' (fromSjabloon True) or from reportItems and fixed margins (fromSjabloon False); in the
    ''' second case reportItems must not be Nothing, or the exception is caught and no frame is
    ''' added.
    ''' </summary>
    Sub AddKader(report As C1PrintDocument, onderdeel As Onderdeel, fromSjabloon As Boolean, Optional reportItems As ReportLayOutItems = Nothing)
        Dim kader As New RenderRectangle(report)
        Dim bColor As String = ""
        Dim backColor As String = ""
        Dim lineWidth As String = "0.5pt"
        Dim newY As Integer = 0
        Dim newX As Integer = 0
        Dim newWidth As Integer = 0
        Dim newHeight As Integer = 0
        Dim bDefaultPage As Boolean = False

        Try
            ' The SV entries are implicitly converted to Integer when assigned to the position and
            ' size variables, so they must hold numeric text.
            If fromSjabloon Then
                Select Case onderdeel
                    Case Is = Onderdeel.Werkgever
                        bColor = SV(46)
                        backColor = SV(47)
                        newX = SV(42)
                        newY = SV(43)
                        ' The page width cancels out, so the width is SV(44) minus SV(42): for
                        ' example X 20 and right edge 190 give a 170 mm frame; the height works
                        ' the same way with SV(45) minus SV(43).
                        newWidth = report.PageLayout.PageSettings.Width.Value - newX - (report.PageLayout.PageSettings.Width.Value - SV(44))
                        newHeight = report.PageLayout.PageSettings.Height.Value - newY - (report.PageLayout.PageSettings.Height.Value - SV(45))
                        bDefaultPage = False
                    Case Is = Onderdeel.Werknemer
                        bColor = SV(66)
                        backColor = SV(67)
                        newX = SV(62)
                        newY = SV(63)
                        newWidth = report.PageLayout.PageSettings.Width.Value - newX - (report.PageLayout.PageSettings.Width.Value - SV(64))
                        newHeight = report.PageLayout.PageSettings.Height.Value - newY - (report.PageLayout.PageSettings.Height.Value - SV(65))
                        bDefaultPage = False
                    ' Pagina sets the outline colour from SV(4) and sets bDefaultPage, which later
                    ' forces a transparent fill, so the "-1" fill value never shows.
                    Case Is = Onderdeel.Pagina
                        bColor = "-1"
                        backColor = SV(4)
                        newX = SV(5)
                        newY = SV(7)
                        ' Uses fixed 210 and 297 instead of the document's page size, with
                        ' SV(5)/SV(6) as left/right and SV(7)/SV(8) as top/bottom insets: for
                        ' example 15 and 15 give a width of 180.
                        newWidth = 210 - SV(5) - SV(6)
                        newHeight = 297 - SV(7) - SV(8)
                        bDefaultPage = True
                End Select
            Else
                bColor = reportItems.backColor.ToArgb
                backColor = "986895"
                lineWidth = reportItems.lineWidth
                newX = 15
                newY = 20
                newWidth = report.PageLayout.PageSettings.Width.Value - 30
                newHeight = report.PageLayout.PageSettings.Height.Value - 40
            End If

            ' The outline colour comes from backColor and the fill comes from bColor. Both strings
            ' are converted to OLE colour integers here and below, so they must hold numeric text,
            ' apart from the "XX" marker for bColor, which is not converted.
            kader.Style.ShapeLine = New LineDef(lineWidth, ColorTranslator.FromOle(backColor))
            kader.Width = newWidth & "mm"
            kader.Height = newHeight & "mm"
            kader.X = newX & "mm"
            kader.Y = newY & "mm"

            ' The If operator only evaluates the branch it picks, so the "XX" marker never reaches
            ' ColorTranslator.FromOle.
            Dim backcolor1 As Color = If(bColor = "XX", Color.Transparent, ColorTranslator.FromOle(bColor))

            ' The fill stays transparent for "XX", for "0" and for every Pagina frame; only other
            ' values use the converted colour.
            If bColor = "XX" Or bColor = "0" Or bDefaultPage Then
                kader.Style.BackColor = Color.Transparent
            Else
                kader.Style.BackColor = backcolor1
            End If

            report.Body.Children.Add(kader)

        Catch ex As Exception
            MessageBox.Show("ReportFunctions - AddKader" & Environment.NewLine & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Adds an empty bordered table used as a frame. If width and height are both 0 it fills the
    ''' page inside the margins, less another 20 in height, and keeps its default position;
    ''' otherwise only the non-zero sizes are set and the position comes from reportItems.
    ''' </summary>
    Sub AddKader(report As C1PrintDocument, reportItems As ReportLayOutItems, backColor As Boolean, width As Integer, height As Integer)
        Dim kader As New RenderTable(report)


        Try
            ' And evaluates both comparisons; the branch is taken only when both sizes are zero,
            ' and a single zero leaves that dimension unset in the Else branch.
            If width = 0 And height = 0 Then 'en deze is vooraf op nothing gecheckt
                kader.Width = (report.PageLayout.PageSettings.Width.Value - (report.PageLayout.PageSettings.LeftMargin.Value + report.PageLayout.PageSettings.RightMargin.Value)).ToString & "mm"
                kader.Height = (report.PageLayout.PageSettings.Height.Value - (report.PageLayout.PageSettings.TopMargin.Value + report.PageLayout.PageSettings.BottomMargin.Value + 20)).ToString & "mm"
            Else
                If width <> 0 Then
                    kader.Width = width & "mm"
                End If

                If height <> 0 Then
                    kader.Height = height & "mm"
                End If

                ' With alignToRight, positionLeft is the right edge: positionLeft 190 and a 60 mm
                ' width place the frame at 130 mm.
                If reportItems.alignToRight Then
                    kader.X = (reportItems.positionLeft - kader.Width.Value) & "mm"
                Else
                    ' A zero positionLeft falls back to the page's left margin text (for example
                    ' "10mm"); the top position below uses the same fallback with pageMarginTop.
                    kader.X = If(reportItems.positionLeft = 0, reportItems.pageMarginLeft, reportItems.positionLeft & "mm")
                End If

                ' Placing it below the previous element needs that element to have been added to
                ' the body before this call.
                If reportItems.positionToPreviousControl Then
                    kader.Y = "prev.bottom" & " + " & reportItems.lineSpacing & "mm"
                Else
                    kader.Y = If(reportItems.positionTop = 0, reportItems.pageMarginTop, reportItems.positionTop & "mm")
                End If

            End If

            If backColor Then
                kader.Style.BackColor = reportItems.backColor
            Else
                kader.Style.BackColor = Color.Transparent
            End If

            ' Grid lines are drawn in the line width and colour from reportItems, whatever the
            ' backColor flag says.
            kader.Style.GridLines.All = New LineDef(reportItems.lineWidth, reportItems.lineColor)


            report.Body.Children.Add(kader)

        Catch ex As Exception
            MessageBox.Show("ReportFunctions - AddKader" & Environment.NewLine & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Adds an element with empty text whose only job is to force the following content onto a new
    ''' page.
    ''' </summary>
    Sub AddPageBreak(report As C1PrintDocument, Optional alignToBottom As Boolean = False)

        Dim rText As New RenderText(report)
        Try
            If alignToBottom Then
                rText.Y = "prev.bottom"
            End If
            ' The break is set before the element, so the element itself starts the new page and
            ' takes no space on the current one.
            rText.BreakBefore = BreakEnum.Page
            rText.Text = ""
            report.Body.Children.Add(rText)
        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddpageBreak" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one text line styled and placed from reportItems; because reportItems is ByRef, the
    ''' flags cleared by SetPositie and the reset of fontBold here reach the caller's variable.
    ''' </summary>
    Sub AddText(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems, value As String)
        Dim rText As New RenderText
        Try
            SetFont(rText, reportItems)
            SetPositie(rText, reportItems, report)

            ' An empty value becomes one space, so the element always carries text.
            If value.Length = 0 Then value = " "

            rText.Text = value
            report.Body.Children.Add(rText)
            ' Only this overload resets fontBold, so bold set by the caller applies to this one
            ' line; the other overloads leave it unchanged.
            reportItems.fontBold = False
        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddText " & Fase.ToString & ErBnaam & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the basic AddText, plus an optional black 0.5pt border, the reportItems background
    ''' colour, and a fixed width and height when those are non-zero.
    ''' </summary>
    Sub AddText(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems, value As String, addKader As Boolean, backColor As Boolean, textWidth As Integer, textHeight As Integer)
        Dim rText As New RenderText
        Try
            SetFont(rText, reportItems)
            SetPositie(rText, reportItems, report)
            If addKader Then
                rText.Style.Borders.All = New LineDef("0.5pt", Drawing.Color.Black)
            End If

            If backColor Then
                rText.Style.BackColor = reportItems.backColor
            End If

            If textWidth <> 0 Then
                'In de toepassing wordt er een hidden control gemaaid met de grootte van het veld.....de width kan echter niet kleiner worden
                'omdat het anders een pagebreak geeft.... 
                rText.Width = textWidth & "mm"
            End If

            If textHeight <> 0 Then
                rText.Height = textHeight & "mm"
            End If

            If value.Length = 0 Then value = " "

            rText.Text = value
            report.Body.Children.Add(rText)
        Catch ex As Exception
            MessageBox.Show("reportFunctions - Addtext" & Fase.ToString & ErBnaam & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the four margin strings from reportItems into the document's page settings; they must
    ''' be valid unit text such as "10mm".
    ''' </summary>
    Sub SetReportMargins(report As C1PrintDocument, reportItems As ReportLayOutItems)

        Try
            report.PageLayout.PageSettings.TopMargin = reportItems.pageMarginTop
            report.PageLayout.PageSettings.LeftMargin = reportItems.pageMarginLeft
            report.PageLayout.PageSettings.RightMargin = reportItems.pageMarginRight
            report.PageLayout.PageSettings.BottomMargin = reportItems.pageMarginBottom

        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddpageBreak" & Environment.NewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a fresh set of layout values: 10 mm margins except 5 mm at the bottom, Arial 8
    ''' black, 1 mm line spacing, silver background, 0.5pt black lines, table grid lines and bold
    ''' table headers; position and table fields keep their defaults.
    ''' </summary>
    Function GetReportDefaultItems() As ReportLayOutItems
        Dim reportItems As New ReportLayOutItems
        Try
            reportItems.pageMarginLeft = "10mm"
            reportItems.pageMarginTop = "10mm"
            reportItems.pageMarginRight = "10mm"
            reportItems.pageMarginBottom = "5mm"
            reportItems.pageBreak = False
            reportItems.lineSpacing = 1
            reportItems.fontName = "Arial"
            reportItems.fontSize = 8
            reportItems.fontBold = False
            reportItems.fontItalic = False
            reportItems.fontColor = Color.Black
            reportItems.alignToTop = False
            reportItems.alignToRight = False
            reportItems.tableCellSpacingLeft = "1mm"
            reportItems.tableCellSpacingRight = "1mm"
            reportItems.tableCellSpacingTop = "1mm"
            reportItems.tableCellSpacingBottom = "1mm"
            reportItems.backColor = Color.Silver
            reportItems.lineWidth = "0.5pt"
            reportItems.lineColor = Color.Black
            reportItems.tableGridLines = True
            reportItems.tableHeaderFontBold = True

            Return reportItems
        Catch ex As Exception
            MessageBox.Show("reportFunctions - GetReportDefaultItems" & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the five font settings from reportItems onto the text style; called first by every
    ''' AddText overload.
    ''' </summary>
    Private Sub SetFont(ByRef text As RenderText, reportItems As ReportLayOutItems)
        Try
            text.Style.FontName = reportItems.fontName
            text.Style.FontSize = reportItems.fontSize
            text.Style.TextColor = reportItems.fontColor
            text.Style.FontBold = reportItems.fontBold
            text.Style.FontItalic = reportItems.fontItalic
        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetFont" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets X and Y of a text element from reportItems and then clears positionOnSameLine and
    ''' pageBreak, so both flags affect only the next element added.
    ''' </summary>
    Private Sub SetPositie(ByRef text As RenderText, ByRef reportItems As ReportLayOutItems, report As C1PrintDocument)
        Dim pageHeight As Integer
        Dim ph As String
        Try

            ' A zero positionLeft leaves X unset, so the element keeps its default horizontal
            ' position.
            If reportItems.positionLeft <> 0 Then
                text.X = reportItems.positionLeft & "mm"
            End If

            ' Order of precedence for Y: same line as the previous element, then relative to it,
            ' then an absolute positionTop; if none applies Y stays unset.
            If Not reportItems.pageBreak Then
                ' "prev.top" puts this text at the same height as the previous element, so with a
                ' positionLeft it acts as a second column on the same line.
                If reportItems.positionOnSameLine Then
                    text.y = "prev.top"
                ElseIf reportItems.positionToPreviousControl And Not reportItems.pageBreak Then
                    ' alignToTop measures the spacing from the previous element's top instead of
                    ' its bottom: with lineSpacing 1 the result is "prev.top + 1mm" or
                    ' "prev.bottom + 1mm".
                    If reportItems.alignToTop Then
                        text.y = "prev.top" & " + " & reportItems.lineSpacing & "mm"
                    Else
                        text.y = "prev.bottom" & " + " & reportItems.lineSpacing & "mm"
                    End If
                ElseIf reportItems.positionTop <> 0 And Not reportItems.pageBreak Then
                    text.y = reportItems.positionTop & "mm"
                End If
            End If

            ' With pageBreak, Y is written as the previous element's bottom minus the page height
            ' (ph holds " - " followed by the height's text form), and the element also breaks to
            ' a new page before itself.
            If reportItems.pageBreak Then
                pageHeight = report.Body.Document.PageLayout.PageSettings.Height.ToString.Substring(0, report.Body.Document.PageLayout.PageSettings.Height.ToString.IndexOf("m"))
                ph = " - " & report.Body.Document.PageLayout.PageSettings.Height.ToString
                text.y = "prev.top + prev.height " & ph
                text.BreakBefore = BreakEnum.Page
            Else
                text.BreakBefore = BreakEnum.None
            End If
            ' Clearing the flags here is why callers have to set pageBreak or positionOnSameLine
            ' again before each element that needs them.
            reportItems.positionOnSameLine = False
            reportItems.pageBreak = False
        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetPositie" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the basic AddText plus an optional black 0.5pt border; fontBold is not reset here.
    ''' </summary>
    Sub AddText(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems, value As String, addKader As Boolean)
        Dim rText As New RenderText(report)
        Try
            SetFont(rText, reportItems)
            SetPositie(rText, reportItems, report)
            If addKader Then
                rText.Style.Borders.All = New LineDef("0.5pt", Drawing.Color.Black)
            End If
            If value.Length = 0 Then value = " "

            rText.Text = value
            report.Body.Children.Add(rText)

        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddText" & Fase.ToString & ErBnaam & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the bordered AddText, and fills the background with reportItems.backColor when
    ''' backColor is True.
    ''' </summary>
    Sub AddText(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems, value As String, addKader As Boolean, backColor As Boolean)
        Dim rText As New RenderText(report)
        Try


            SetFont(rText, reportItems)
            SetPositie(rText, reportItems, report)
            If addKader Then
                rText.Style.Borders.All = New LineDef("0.5pt", Drawing.Color.Black)
            End If
            If backColor Then
                rText.Style.BackColor = reportItems.backColor
            End If
            If value.Length = 0 Then value = " "

            rText.Text = value
            report.Body.Children.Add(rText)
        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddText" & Fase.ToString & ErBnaam & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the basic AddText, and gives the text a fixed width and height in millimetres where
    ''' those values are non-zero.
    ''' </summary>
    Sub AddText(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems, value As String, textWidth As Integer, textHeight As Integer)
        Dim rText As New RenderText(report)
        Try
            SetFont(rText, reportItems)
            SetPositie(rText, reportItems, report)

            If textWidth <> 0 Then
                rText.Width = textWidth & "mm"
            End If

            If textHeight <> 0 Then
                rText.Height = textHeight & "mm"
            End If

            If value.Length = 0 Then value = " "

            rText.Text = value
            report.Body.Children.Add(rText)
        Catch ex As Exception
            MessageBox.Show("reportFunctions - Addtext" & Fase.ToString & ErBnaam & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds aantal empty lines, each placed lineSpacing below the previous element (or below its
    ''' top with alignToTop); a count of 0 or less adds nothing, and the lines use the default
    ''' style, not the reportItems font.
    ''' </summary>
    Sub AddLegeRegel(report As C1PrintDocument, reportItems As ReportLayOutItems, Optional aantal As Integer = 1)
        Dim leegtext As RenderText
        Try

            For x As Integer = 1 To aantal
                leegtext = New RenderText(report)
                If reportItems.alignToTop Then
                    leegtext.y = "prev.top" & " + " & reportItems.lineSpacing & "mm"
                Else
                    leegtext.y = "prev.bottom" & " + " & reportItems.lineSpacing & "mm"
                End If

                leegtext.Text = " "
                report.Body.Children.Add(leegtext)
            Next

        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddLegeRegel" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates an empty named table with its columns, optional header row, grid, alignment, font
    ''' and cell spacing, adds it to the body and records its measured height; the rows are filled
    ''' afterwards through FindTable by the same name.
    ''' </summary>
    Sub AddTable(report As C1PrintDocument, ByRef reportItems As ReportLayOutItems)
        'Deze functie wordt geopend voordat de tabelinhoud gevuld wordt
        'uit datasource en vooraf aan de 1e vulling van de tabel. Daarom is de hoogte dan in orde
        Dim lCol As Integer = 0
        Dim tableWidth As Integer
        Dim tabel As New RenderTable(report)
        Dim lRow As Integer
        Dim cWidth As String
        Dim headerData As String
        Dim alignment As String

        Try

            tabel.Name = reportItems.tableName
            ' Each entry of tableColumnWidths sizes the column with the same index; the table's
            ' columns are created as they are indexed here.
            For Each cWidth In reportItems.tableColumnWidths
                tabel.Cols(lCol).Width = cWidth
                lCol = lCol + 1
            Next

            ' The table width is the sum of the column widths as whole numbers: "30mm", "50mm" and
            ' "20mm" give "100mm".
            For lRow = 0 To tabel.Cols.Count - 1
                tableWidth = tableWidth + tabel.Cols(lRow).Width.Value
            Next

            tabel.Width = tableWidth & "mm"
            ' As in the frame AddKader, alignToRight treats positionLeft as the right edge, and a
            ' zero positionLeft falls back to pageMarginLeft.
            If reportItems.alignToRight Then
                tabel.X = (reportItems.positionLeft - tabel.Width.Value) & "mm"
            Else
                tabel.X = If(reportItems.positionLeft = 0, reportItems.pageMarginLeft, reportItems.positionLeft & "mm")
            End If

            If reportItems.positionToPreviousControl Then
                tabel.y = "prev.bottom" & " + " & reportItems.lineSpacing & "mm"
            Else
                ' Unlike the X position, a zero positionTop gives "0mm" here and not the top
                ' margin.
                tabel.y = reportItems.positionTop & "mm"
            End If

            ' Headers go into row 0, one per column in order; a Nothing or empty header array
            ' leaves row 0 free for data.
            If Not IsNothing(reportItems.tableColumnHeaders) AndAlso reportItems.tableColumnHeaders.GetLength(0) <> 0 Then
                lCol = 0
                For Each headerData In reportItems.tableColumnHeaders
                    tabel.Cells(0, lCol).Text = headerData
                    lCol = lCol + 1
                Next
                ' Marks row 0 as a page header so it repeats at the top of each page the table
                ' runs onto, with the background colour and header bold setting.
                tabel.RowGroups(0, 1).PageHeader = True 'Set page header text 
                tabel.RowGroups(0, 1).Style.BackColor = reportItems.backColor
                tabel.RowGroups(0, 1).Style.FontBold = reportItems.tableHeaderFontBold
            End If

            If reportItems.tableGridLines Then
                tabel.Style.GridLines.All = New LineDef(reportItems.lineWidth, reportItems.lineColor)
            End If

            'set individualcolumns to textalignment
            If Not IsNothing(reportItems.alignment) Then
                lCol = 0
                ' Each alignment text is implicitly converted to the horizontal alignment value of
                ' the column with the same index.
                For Each alignment In reportItems.alignment
                    tabel.Cols(lCol).Style.TextAlignHorz = alignment
                    lCol = lCol + 1
                Next
            End If

            tabel.Style.FontSize = reportItems.fontSize
            tabel.Style.FontName = reportItems.fontName
            tabel.Style.FontItalic = reportItems.fontItalic
            tabel.Style.FontBold = reportItems.fontBold
            tabel.CellStyle.Spacing.Top = reportItems.tableCellSpacingTop
            tabel.CellStyle.Spacing.Bottom = reportItems.tableCellSpacingBottom
            tabel.CellStyle.Spacing.Left = reportItems.tableCellSpacingLeft
            tabel.CellStyle.Spacing.Right = reportItems.tableCellSpacingRight
            report.Body.Children.Add(tabel)
            ' The table is measured after being added to the body, and only its height is kept in
            ' tableHeight.
            Dim contentSize As SizeD = tabel.CalcSize(tabel.Width, tabel.Height)
            tableHeight = contentSize.Height
        Catch ex As Exception
            MessageBox.Show("reportFunctions - AddTable" & Environment.NewLine & ex.Message)
        End Try
        'Vanwege hoogte tabel aan gene zijde ivm wrap

    End Sub

    ''' <summary>
    ''' Writes value into one cell of the named table, optionally bold; a name that matches no table
    ''' does nothing, and row and column are zero-based, so row 0 is the header row when headers
    ''' exist.
    ''' </summary>
    Sub FillTableCell(report As C1PrintDocument, tableName As String, value As String, row As Integer, Optional column As Integer = 0, Optional fontBold As Boolean = False)
        Dim table As RenderTable = Nothing
        Try
            table = FindTable(report, tableName)
            If Not IsNothing(table) Then
                With table
                    .Cells(row, column).Text = value
                    If fontBold Then
                        .Cells(row, column).Style.FontBold = True
                    End If
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("reportFunctions - FillTableCell" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Searches only the direct children of the body for an object whose Name matches tableName
    ''' without regard to case, and returns the first match; if none matches it returns Nothing, and
    ''' a match that is not a RenderTable fails the cast and also returns Nothing after the message.
    ''' </summary>
    Function FindTable(report As C1PrintDocument, tableName As String) As RenderTable
        Try

            ' Name is read late bound on each child, so any child type with a Name member can be
            ' compared.
            For Each o As Object In report.Body.Children
                If o.Name.ToUpper = tableName.ToUpper Then
                    Return DirectCast(o, RenderTable)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            MessageBox.Show("reportFunctions - FindTable" & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the top and bottom margins and builds a three-cell header from data(1) to data(3) and a
    ''' three-cell footer from data(4) to data(6), aligned left, centre and right; data needs at
    ''' least seven entries or the indexing error is caught and reported.
    ''' </summary>
    Sub SetHeaderFooter(report As C1PrintDocument, reportItems As ReportLayOutItems, data As String(), Optional layoutSpec As String() = Nothing)

        Try
            ' Fase is set to 5 here and is included in the AddText error messages.
            Fase = 5
            report.PageLayout.PageSettings.TopMargin = "15mm"
            report.PageLayout.PageSettings.BottomMargin = "10mm"
            report.PageLayout.PageSettings.TopMargin = "10mm"
            report.PageLayout.PageSettings.BottomMargin = "10mm"

            'Vullen Header
            If Not IsNothing(data(1)) Or Not IsNothing(data(2)) Or Not IsNothing(data(3)) Then
                ' The header is built when at least one of its three entries is not Nothing; an
                ' empty string counts as present, so only Nothing entries skip it.
                Dim tableHeader As New RenderTable(report)
                With tableHeader 'Set left, center and right values 
                    .Cells(0, 0).Style.TextAlignHorz = AlignHorzEnum.Left
                    .Cells(0, 1).Style.TextAlignHorz = AlignHorzEnum.Center
                    .Cells(0, 2).Style.TextAlignHorz = AlignHorzEnum.Right
                    .ColumnSizingMode = TableSizingModeEnum.Auto
                    .Cells(0, 0).Text = data(1)
                    .Cells(0, 1).Text = data(2) 'Werkgeverscode
                    .Cells(0, 2).Text = data(3)
                    .X = "10mm"
                    .Y = "10mm"
                End With

                report.PageLayout.PageHeader = tableHeader
                report.PageLayout.PageHeader.Style.FontName = reportItems.fontName
                report.PageLayout.PageHeader.Style.FontSize = reportItems.fontSize
                report.PageLayout.PageHeader.Style.FontBold = reportItems.fontBold
                report.PageLayout.PageHeader.Style.FontItalic = reportItems.fontItalic
                report.PageLayout.PageHeader.Style.TextColor = reportItems.fontColor
                report.PageLayout.PageHeader.Height = "10mm"
            End If

            'Vullen Footer
            If Not IsNothing(data(4)) Or Not IsNothing(data(5)) Or Not IsNothing(data(6)) Then
                ' The footer follows the same rule with entries 4 to 6 but keeps the default
                ' column sizing and position.
                Dim tableFooter As New RenderTable(report)

                With tableFooter
                    .Cells(0, 0).Style.TextAlignHorz = AlignHorzEnum.Left
                    .Cells(0, 1).Style.TextAlignHorz = AlignHorzEnum.Center
                    .Cells(0, 2).Style.TextAlignHorz = AlignHorzEnum.Right
                    .Cells(0, 0).Text = data(4)
                    .Cells(0, 1).Text = data(5)
                    .Cells(0, 2).Text = data(6)
                End With

                report.PageLayout.PageFooter = tableFooter
                report.PageLayout.PageFooter.Style.FontName = reportItems.fontName
                report.PageLayout.PageFooter.Style.FontSize = reportItems.fontSize
                report.PageLayout.PageFooter.Style.FontBold = reportItems.fontBold
                report.PageLayout.PageFooter.Style.FontItalic = reportItems.fontItalic
                report.PageLayout.PageFooter.Style.TextColor = reportItems.fontColor
            End If

        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetHeaderFooter" & Environment.NewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Colours a rectangular block of cells in the named table; both ranges include their ends, so
    ''' rows 0 to 2 and columns 1 to 3 colour 9 cells, and a start above its end colours none.
    ''' </summary>
    Sub SetBackColor(report As C1PrintDocument, tableName As String, backColor As Drawing.Color, rowStart As Integer, columnStart As Integer, rowEnd As Integer, columnEnd As Integer)
        Dim table As RenderTable = Nothing
        Try
            table = FindTable(report, tableName)
            If Not IsNothing(table) Then
                Dim lRow As Integer, lCol As Integer
                With table
                    ' Rows are the outer loop and columns the inner one, so each row is coloured
                    ' across the whole column range before moving to the next.
                    For lRow = rowStart To rowEnd
                        For lCol = columnStart To columnEnd
                            .Cells(lRow, lCol).Style.BackColor = backColor
                        Next
                    Next
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetBackColor" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Single-cell form of SetBackColor; a name that matches no table does nothing.
    ''' </summary>
    Sub SetBackColor(report As C1PrintDocument, tableName As String, backColor As Drawing.Color, row As Integer, column As Integer)
        Dim table As RenderTable = Nothing
        Try
            table = FindTable(report, tableName)
            If Not IsNothing(table) Then
                With table
                    .Cells(row, column).Style.BackColor = backColor
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetBackColor" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the preview with the Save button as the only file action: the page toolbar,
    ''' navigation panel and rulers are hidden, and the preview is shown at actual size.
    ''' </summary>
    Sub SetPreviewControlButtons(ByVal control As C1PrintPreviewControl)
        Try
            control.ToolBars.Page.Visible = False
            control.PreviewNavigationPanel.Visible = False

            control.PreviewPane.ShowRulers = ShowRulersFlags.None
            control.PreviewPane.ZoomMode = ZoomModeEnum.ActualSize

            control.ToolBars.File.Open.Visible = False
            control.ToolBars.File.Save.Visible = True
            control.ToolBars.File.PageSetup.Visible = False
            control.ToolBars.File.Reflow.Visible = False
            control.ToolBars.File.Print.Visible = False
        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetPreviewControlButtons" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Places the preview 10 pixels from the left and 67 from the top and fills the rest of the
    ''' form: an 800 by 600 form gives a 769 by 507 preview.
    ''' </summary>
    Sub SetPreviewControlSize(ByVal previewControl As C1PrintPreviewControl, frm As Form)
        Try

            previewControl.Left = 10
            previewControl.Top = 67
            previewControl.Width = frm.Width - 31
            previewControl.Height = frm.Height - 93

        Catch ex As Exception
            MessageBox.Show("reportFunctions - SetPreviewControlSize" & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads data as pairs, the first entry into column 0 and the second into column 1 of the row
    ''' whose index equals the first entry's position: data(2) and data(3) go to row 2.
    ''' </summary>
    Sub FillTableRangeJaarOpgaves(report As C1PrintDocument, tableName As String, data As String())

        Dim table As RenderTable = Nothing
        Dim lRow As Integer

        Try
            table = FindTable(report, tableName)
            ' With an odd number of entries the last pair has no second entry, and the index error
            ' is caught and reported after the earlier pairs are written.
            For lRow = 0 To data.Length - 1 Step 2
                If Not IsNothing(table) Then
                    With table
                        .Cells(lRow, 0).Text = data(lRow)
                        .Cells(lRow, 1).Text = data(lRow + 1)
                    End With
                End If

            Next

        Catch ex As Exception
            MessageBox.Show("reportFunctions - FillTableRangeJaarOpgaves" & Environment.NewLine & ex.Message)
        End Try
    End Sub
End Class
