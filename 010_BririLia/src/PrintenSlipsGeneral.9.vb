' Adds the sections of a salary slip to a C1PrintDocument. The employer and employee messages go
' in as positioned text. The slip lines become a heading table followed by a body table, and the
' reservation and leave-hour blocks are built the same way as header-plus-rows table pairs. Each
' routine reads its fonts, OLE colours, grid settings and positions from numbered SV entries and
' updates Fase as it goes. On any exception it sets ErModule and calls ErPres instead of
' rethrowing. Body tables use "prev.bottom" and "prev.x", so they attach below whatever was added
' to report.Body just before them, which makes the order of the Children.Add calls significant.
Imports C1.C1Preview
Imports LogiSal.CustomControls
Imports SelnoDor
Imports LogiSal.Classes.PrintenNaarExcel
Imports LogiSal.Classes.Dienstverbanden
Imports LogiSal.Classes.PrintenSlips.ReportHandlingen
Imports LogiSal.Classes.Nawgegevens
Imports LogiSal.Classes.Datums
Imports LogiSal.Classes
Imports LessClass
Imports LogiSal.Classes.PrintenSlips


Partial Module PrintenSlipsGeneral
    '
    '
    '
    Public Sub PrintWgBoodschapOpSlip(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        '
        Dim headerFontName As String
        Dim headerFontSize As Integer
        ' Set to True only once the employer message has been added, so the employee message knows
        ' it must go below it instead of in the same slot.
        Dim wgDatum As Boolean = False
        '
        Try
            '
            Fase = 103 'WgBoodschap
            ' The font name comes from SV(185) unless that entry is blank or the marker "XX", in
            ' which case Arial is used.
            If SV(185).Trim.Length > 0 And SV(185) <> "XX" Then
                headerFontName = SV(185)
            Else
                headerFontName = "Arial"
            End If
            Fase = 106
            ' Same fallback rule for the size: a blank or "XX" SV(186) gives 8.
            If SV(186).Trim.Length > 0 And SV(186) <> "XX" Then
                headerFontSize = ConvertToInt32(SV(186))
            Else
                headerFontSize = 8
            End If
            '
            Fase = 111
            ' A "0" in SV(188) or SV(178) means use the default position (20 left, 240 top). Any
            ' other value is converted and used directly as the coordinate.
            If item.boodschapWerkgever <> Nothing Then
                reportItems.fontColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(187)))
                reportItems.fontName = headerFontName
                reportItems.fontSize = headerFontSize
                reportItems.fontBold = ConvertToBoolean(SV(189))
                reportItems.fontItalic = ConvertToBoolean(SV(190))
                reportItems.positionLeft = If(SV(188) = "0", 20, ConvertToInt32(SV(188)))
                reportItems.positionTop = If(SV(178) = "0", 240, ConvertToInt32(SV(178)))
                reportFunctions.AddText(report, reportItems, item.boodschapWerkgever)
                wgDatum = True
            End If
            Fase = 116
            ' The employee message gets the same font settings. After an employer message its
            ' default top is 248, which is 8 below 240. With a configured top it goes 4 below that
            ' value, so SV(178)="230" puts the employer text at 230 and this text at 234. Without
            ' an employer message it takes the employer's slot.
            If item.boodschapWerknemer <> Nothing Then
                reportItems.fontColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(187)))
                reportItems.fontName = headerFontName
                reportItems.fontSize = headerFontSize
                reportItems.fontBold = ConvertToBoolean(SV(189))
                reportItems.fontItalic = ConvertToBoolean(SV(190))
                If wgDatum Then
                    reportItems.positionLeft = If(SV(188) = "0", 20, ConvertToInt32(SV(188)))
                    reportItems.positionTop = If(SV(178) = "0", 248, ConvertToInt32(SV(178)) + 4)
                Else
                    reportItems.positionLeft = If(SV(188) = "0", 20, ConvertToInt32(SV(188)))
                    reportItems.positionTop = If(SV(178) = "0", 240, ConvertToInt32(SV(178)))
                End If
                reportFunctions.AddText(report, reportItems, item.boodschapWerknemer)
            End If
            Fase = 199
        Catch ex As Exception
            ' ErModule names this routine before ErPres is called. The exception is not rethrown,
            ' so text already added to the report stays there.
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintWgBoodschapOpSlip"
            ErPres()
        End Try
        '
    End Sub
    '
    Public Sub PrintSlipGegevens(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie, tableTeller As Integer)
        '
        Dim t As Integer
        ' Serves as both the body-table row index and the count of slip lines. It starts at 0, so
        ' the first line fills row 0 of the body table.
        Dim teller As Integer
        '
        Dim tableKopSlipGegevens As New RenderTable
        Dim tableSlipGegevens As New RenderTable
        Dim tableNaam As String
        '
        'interne variabelen
        Dim w As Integer = 0
        Dim de As objSlipGegevens
        '
        Try
            '
            Fase = 0
            ErBnaam = ""
            'Slipgegevens    
            Fase = 100
            ' The header is placed absolutely at SV(110)/SV(111) in millimetres. SV(110) is also
            ' the body table's X and the left edge of the lifecycle-discount text, which keeps all
            ' three aligned.
            tableKopSlipGegevens.X = SV(110) & "mm"
            tableKopSlipGegevens.Y = SV(111) & "mm"
            GridInstellingen(tableKopSlipGegevens, SV(118), SV(119), SV(115), False)
            tableKopSlipGegevens.Style.FontName = SV(112)
            tableKopSlipGegevens.Style.FontSize = ConvertToInt32(SV(113))
            tableKopSlipGegevens.Style.FontBold = ConvertToBoolean(SV(116))
            tableKopSlipGegevens.Style.FontItalic = ConvertToBoolean(SV(117))
            tableKopSlipGegevens.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(114)))
            ' The header has six columns (50+5×23 = 165mm) and the body five (73+4×23 = 165mm).
            ' The body's first column therefore covers header columns 0 and 1, and each later body
            ' column sits under the next header column. For example, heffingsLoon at 73–96mm falls
            ' under "Heffingsloon". Header cell (0,1) is left empty.
            tableKopSlipGegevens.Cols(0).Width = "50mm"
            tableKopSlipGegevens.Cols(1).Width = "23mm"
            tableKopSlipGegevens.Cols(2).Width = "23mm"
            tableKopSlipGegevens.Cols(3).Width = "23mm"
            tableKopSlipGegevens.Cols(4).Width = "23mm"
            tableKopSlipGegevens.Cols(5).Width = "23mm"
            '
            For c As Integer = 0 To tableKopSlipGegevens.Cols.Count - 1
                w = w + ConvertToInt32(tableKopSlipGegevens.Cols(c).Width.Value)
            Next
            tableKopSlipGegevens.Width = w & "mm"
            ' Engels selects the English headings, otherwise the Dutch ones are used.
            tableKopSlipGegevens.Cells(0, 0).Text = If(Engels, "Description", "Omschrijving")
            tableKopSlipGegevens.Cells(0, 2).Text = If(Engels, "Tax wages", "Heffingsloon")
            tableKopSlipGegevens.Cells(0, 3).Text = If(Engels, "Base", "Grondslag")
            tableKopSlipGegevens.Cells(0, 4).Text = If(Engels, "% or Nr", "% of aantal")
            tableKopSlipGegevens.Cells(0, 5).Text = If(Engels, "Gross/net", "Bruto-Netto")
            tableKopSlipGegevens.Rows(0).Style.Padding.All = "1mm"
            tableKopSlipGegevens.Rows(0).Style.TextAlignVert = AlignVertEnum.Center
            ' The header must be added before the body table, because the body's Y is
            ' "prev.bottom" and resolves against the element added just before it.
            report.Body.Children.Add(tableKopSlipGegevens)
            Fase = 200
            ' The name includes tableTeller, so calls made with different counters give each body
            ' table a distinct name.
            tableNaam = "TabelSlipGegevens" & tableTeller
            tableSlipGegevens.Name = tableNaam
            tableSlipGegevens.X = SV(110) & "mm"
            tableSlipGegevens.Y = "prev.bottom"
            tableSlipGegevens.Style.FontName = SV(120)
            tableSlipGegevens.Style.FontSize = ConvertToInt32(SV(121))
            tableSlipGegevens.Style.FontBold = ConvertToBoolean(SV(124))
            tableSlipGegevens.Style.FontItalic = ConvertToBoolean(SV(125))
            tableSlipGegevens.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(122)))
            tableSlipGegevens.Cols(0).Width = "73mm"
            tableSlipGegevens.Cols(1).Width = "23mm"
            tableSlipGegevens.Cols(2).Width = "23mm"
            tableSlipGegevens.Cols(3).Width = "23mm"
            tableSlipGegevens.Cols(4).Width = "23mm"
            w = 0
            '
            For c As Integer = 0 To tableSlipGegevens.Cols.Count - 1
                w = w + ConvertToInt32(tableSlipGegevens.Cols(c).Width.Value)
            Next
            tableSlipGegevens.Width = w & "mm"
            For Each de In item.slipGegevens
                tableSlipGegevens.Cells(teller, 0).Text = de.omschrijving
                ' With no tax wage the description cell spans two columns, so text takes the empty
                ' heffingsloon column instead of leaving a blank cell.
                If de.heffingsLoon = Nothing Then
                    tableSlipGegevens.Cells(teller, 0).SpanCols = 2
                Else
                    tableSlipGegevens.Cells(teller, 1).Text = de.heffingsLoon
                End If
                tableSlipGegevens.Cells(teller, 2).Text = de.grondslag
                tableSlipGegevens.Cells(teller, 3).Text = de.percentageOfAantal
                tableSlipGegevens.Cells(teller, 4).Text = de.brutoNetto
                tableSlipGegevens.Rows(teller).Style.Padding.All = "1mm"
                tableSlipGegevens.Rows(teller).Style.TextAlignVert = AlignVertEnum.Center
                ' Per-line bold on the amount column, taken from de.printVet, only matters when
                ' the whole table is not already bold.
                If tableSlipGegevens.Style.FontBold = False Then
                    tableSlipGegevens.Cells(teller, 4).Style.FontBold = de.printVet
                End If
                teller += 1
            Next
            ' The font size is recalculated once all rows are known and overrides the size set
            ' earlier from SV(121). More than 25 lines shrinks it by one point, so SV(121)="8"
            ' with 26 lines gives 7.
            t = ConvertToInt32(SV(121))
            If teller > 25 Then
                t -= 1
            End If
            tableSlipGegevens.Style.FontSize = t
            ' "XX" in SV(128) leaves the amount column without a background. Otherwise the entry
            ' is read as an OLE colour.
            If SV(128) <> "XX" Then
                tableSlipGegevens.Cols(4).Style.BackColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(128)))
            End If
            ' Grid settings are applied after the rows have been filled, with True as the last
            ' argument. The header got them before its cells were filled, with False.
            GridInstellingen(tableSlipGegevens, SV(126), SV(127), SV(123), True)
            report.Body.Children.Add(tableSlipGegevens)
            ' The lifecycle-discount text is positioned relative to the body table: one blank line
            ' below it, at the same left edge. Integer.Parse throws on a non-numeric SV(110),
            ' which lands in the Catch after the table has already been added.
            If item.levensVerloopKorting <> Nothing Then
                reportItems.positionToPreviousControl = True
                reportFunctions.AddLegeRegel(report, reportItems, 1)
                reportItems.positionLeft = Integer.Parse(SV(110))
                reportFunctions.AddText(report, reportItems, item.levensVerloopKorting)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintSlipGegevens"
            ErPres()
        End Try
        '
    End Sub
    '
    Public Sub PrintReserveringsGegevens(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        '
        Dim teller As Integer
        '
        Dim tableReserveringsGegevens As New RenderTable
        Dim tableLoonBer As New RenderTable
        '
        'interne variabelen
        Dim w As Integer = 0
        Dim d As objReserveringenGegevens
        '
        Try
            '
            Fase = 0
            ErBnaam = ""
            ' With no reservation entries the routine returns before adding anything, so no empty
            ' header is printed.
            If item.reserveringenGegevens.Count = 0 Then Exit Sub
            '
            'Reserveringsgegevens 
            Fase = 100
            tableReserveringsGegevens.X = SV(140) & "mm"
            tableReserveringsGegevens.Y = SV(141) & "mm"
            GridInstellingen(tableReserveringsGegevens, SV(148), SV(149), SV(145), False)
            tableReserveringsGegevens.Rows(0).Height = "5mm"
            tableReserveringsGegevens.Style.FontName = SV(142)
            tableReserveringsGegevens.Style.FontSize = ConvertToInt32(SV(143))
            tableReserveringsGegevens.Style.FontBold = ConvertToBoolean(SV(146))
            tableReserveringsGegevens.Style.FontItalic = ConvertToBoolean(SV(147))
            tableReserveringsGegevens.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(144)))
            ' Five columns totalling 25+14+12+12+14 = 77mm. The body table uses the same widths so
            ' its columns line up under the headings.
            tableReserveringsGegevens.Cols(0).Width = "25mm"
            tableReserveringsGegevens.Cols(1).Width = "14mm"
            tableReserveringsGegevens.Cols(2).Width = "12mm"
            tableReserveringsGegevens.Cols(3).Width = "12mm"
            tableReserveringsGegevens.Cols(4).Width = "14mm"
            '
            For c As Integer = 0 To tableReserveringsGegevens.Cols.Count - 1
                w = w + ConvertToInt32(tableReserveringsGegevens.Cols(c).Width.Value)
            Next
            tableReserveringsGegevens.Width = w & "mm"
            tableReserveringsGegevens.Cells(0, 0).Text = If(Engels, "Reservation", "Reservering")
            tableReserveringsGegevens.Cells(0, 1).Text = If(Engels, "Base", "Grondslag")
            tableReserveringsGegevens.Cells(0, 2).Text = If(Engels, "% or B/E", "% of B/E")
            tableReserveringsGegevens.Cells(0, 3).Text = If(Engels, "Add", "opbouw")
            tableReserveringsGegevens.Cells(0, 4).Text = If(Engels, "Cumul.", "Cumul.")
            ' This 3mm replaces the 5mm set on row 0 above, so the header row ends up with the
            ' same height as the data rows.
            tableReserveringsGegevens.Rows(0).Height = "3mm"
            tableReserveringsGegevens.Rows(0).Style.Padding.All = "1mm"
            tableReserveringsGegevens.Rows(0).Style.TextAlignVert = AlignVertEnum.Center
            report.Body.Children.Add(tableReserveringsGegevens)
            '
            Fase = 200
            'Reseringsgegevens
            tableLoonBer.X = "prev.x"
            ' The body takes the header's X and starts at its bottom edge, so it must be added
            ' right after the header.
            tableLoonBer.Y = "prev.bottom"
            GridInstellingen(tableLoonBer, SV(156), SV(157), SV(153), False)
            tableLoonBer.Style.FontName = SV(150)
            tableLoonBer.Style.FontSize = ConvertToInt32(SV(151))
            tableLoonBer.Style.FontBold = ConvertToBoolean(SV(154))
            tableLoonBer.Style.FontItalic = ConvertToBoolean(SV(155))
            tableLoonBer.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(152)))
            tableLoonBer.Cols(0).Width = "25mm"
            tableLoonBer.Cols(1).Width = "14mm"
            tableLoonBer.Cols(2).Width = "12mm"
            tableLoonBer.Cols(3).Width = "12mm"
            tableLoonBer.Cols(4).Width = "14mm"
            w = 0
            '
            For c As Integer = 0 To tableLoonBer.Cols.Count - 1
                w = w + ConvertToInt32(tableLoonBer.Cols(c).Width.Value)
            Next
            tableLoonBer.Width = w & "mm"
            '
            For Each d In item.reserveringenGegevens
                ' Entries without a description are skipped. Because teller only advances for
                ' printed rows, skipped entries leave no blank rows. If every entry is skipped,
                ' the body table is added with no rows.
                If d.omschrijving <> Nothing Then
                    tableLoonBer.Cells(teller, 0).Text = d.omschrijving
                    tableLoonBer.Cells(teller, 1).Text = d.grondSlag
                    tableLoonBer.Cells(teller, 2).Text = d.percentageOfBe
                    tableLoonBer.Cells(teller, 3).Text = d.opbouw
                    tableLoonBer.Cells(teller, 4).Text = d.cumulatieven
                    tableLoonBer.Rows(teller).Height = "3mm"
                    tableLoonBer.Rows(teller).Style.Padding.All = "1mm"
                    tableLoonBer.Rows(teller).Style.TextAlignVert = AlignVertEnum.Center
                    teller += 1
                End If
            Next
            report.Body.Children.Add(tableLoonBer)
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintReserveringsGegevens"
            ErPres()
        End Try
    End Sub
    '
    Public Sub PrintSnipperUrenGegevens(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        '
        Dim teller As Integer
        '
        Dim tableSnipperUren As New RenderTable
        Dim tableLoonBer As New RenderTable
        '
        'interne variabelen
        Dim w As Integer = 0
        Dim sn As objSnipperUrenGegevens
        '
        Try
            '
            Fase = 0
            ErBnaam = ""
            ' Same early return as for reservations: no leave-hour entries means nothing is added.
            If item.snipperUrenGegevens.Count = 0 Then Exit Sub
            '
            'Snipperuren   
            Fase = 100
            ' SV(179)="1" places the block 5mm below whatever was added last, at its X. Any other
            ' value uses the absolute position in SV(160)/SV(161).
            If SV(179) = "1" Then
                ' Onder Loonberekening
                tableSnipperUren.X = "prev.x"
                tableSnipperUren.Y = "prev.bottom+5mm"
            Else
                tableSnipperUren.X = SV(160) & "mm"
                tableSnipperUren.Y = SV(161) & "mm"
            End If
            '
            Fase = 103
            GridInstellingen(tableSnipperUren, SV(168), SV(169), SV(165), False)
            Fase = 14
            tableSnipperUren.Rows(0).Height = "5mm"
            Fase = 105
            tableSnipperUren.Style.FontName = SV(162)
            tableSnipperUren.Style.FontSize = ConvertToInt32(SV(163))
            tableSnipperUren.Style.FontBold = ConvertToBoolean(SV(166))
            tableSnipperUren.Style.FontItalic = ConvertToBoolean(SV(167))
            tableSnipperUren.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(164)))
            Fase = 107
            tableSnipperUren.Cols(0).Width = "25mm"
            tableSnipperUren.Cols(1).Width = "14mm"
            tableSnipperUren.Cols(2).Width = "12mm"
            tableSnipperUren.Cols(3).Width = "12mm"
            tableSnipperUren.Cols(4).Width = "14mm"
            '
            Fase = 109
            For c As Integer = 0 To tableSnipperUren.Cols.Count - 1
                w = w + ConvertToInt32(tableSnipperUren.Cols(c).Width.Value)
            Next
            tableSnipperUren.Width = w & "mm"
            '
            Fase = 111
            ' The column layout matches the reservation block (77mm in total), so both blocks have
            ' the same width when stacked.
            tableSnipperUren.Cells(0, 0).Text = If(Engels, "Time", "Tijd")
            tableSnipperUren.Cells(0, 1).Text = If(Engels, "Add", "Begin")
            tableSnipperUren.Cells(0, 2).Text = If(Engels, "Add by hand", "Bij")
            tableSnipperUren.Cells(0, 3).Text = If(Engels, "Deduct", "Af")
            tableSnipperUren.Cells(0, 4).Text = If(Engels, "Cumul.", "Cumul.")
            Fase = 113
            tableSnipperUren.Rows(0).Height = "3mm"
            tableSnipperUren.Rows(0).Style.Padding.All = "1mm"
            tableSnipperUren.Rows(0).Style.TextAlignVert = AlignVertEnum.Center
            report.Body.Children.Add(tableSnipperUren)
            '
            Fase = 200
            'Snipperuren Cumulatieven
            tableLoonBer.X = "prev.x"
            ' The body table is attached below the header. Unlike the reservation block, every
            ' entry gets a row, including ones with an empty description.
            tableLoonBer.Y = "prev.bottom"
            tableLoonBer.Style.FontName = SV(170)
            tableLoonBer.Style.FontSize = ConvertToInt32(SV(171))
            tableLoonBer.Style.FontBold = ConvertToBoolean(SV(174))
            tableLoonBer.Style.FontItalic = ConvertToBoolean(SV(175))
            tableLoonBer.Style.TextColor = Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(172)))
            tableLoonBer.Cols(0).Width = "25mm"
            tableLoonBer.Cols(1).Width = "14mm"
            tableLoonBer.Cols(2).Width = "12mm"
            tableLoonBer.Cols(3).Width = "12mm"
            tableLoonBer.Cols(4).Width = "14mm"
            w = 0
            '
            For c As Integer = 0 To tableLoonBer.Cols.Count - 1
                w = w + ConvertToInt32(tableLoonBer.Cols(c).Width.Value)
            Next
            tableLoonBer.Width = w & "mm"
            '
            For Each sn In item.snipperUrenGegevens
                tableLoonBer.Cells(teller, 0).Text = sn.omschrijving
                tableLoonBer.Cells(teller, 1).Text = sn.begin
                tableLoonBer.Cells(teller, 2).Text = sn.bij
                tableLoonBer.Cells(teller, 3).Text = sn.af
                tableLoonBer.Cells(teller, 4).Text = sn.cumulatieven
                tableLoonBer.Rows(teller).Height = "3mm"
                tableLoonBer.Rows(teller).Style.Padding.All = "1mm"
                tableLoonBer.Rows(teller).Style.TextAlignVert = AlignVertEnum.Center
                teller += 1
            Next
            ' As in PrintSlipGegevens, grid settings for the body are applied only after the rows
            ' exist.
            GridInstellingen(tableLoonBer, SV(176), SV(177), SV(173), True)
            report.Body.Children.Add(tableLoonBer)
        Catch ex As Exception
            ' The error routine name is set before ErPres. The exception is swallowed, so a header
            ' already added remains in the report even if the body failed.
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintSnipperUrenGegevens"
            ErPres()
        End Try
    End Sub
    '
End Module
