' Builds salary specification PDFs with C1PrintDocument, either one file per employee (a slip file
' or a cost-price layout, optionally password-protected) or one combined export of an already
' built report, and can record each employee's PDF as a mail attachment. The two export routines
' loop over specifications, give each one a fresh document filled by CreatePdfSlipFile or
' CreatePdfKostPrijs, name it through MaakNaamPdf and then export it. Module state is shared
' throughout: Fase and ErBnaam mark progress for ErModule/ErPres error reports, and WgNr, WG, SV,
' Kop and instellingen.layOutCode hold the current employer's data, reloaded per item when
' printVerschillendeWerkGevers is set. TaalActies pads WG(40) and derives Engels and SamenVoegen
' from it, and the cumulative block reads both WG(40) and Engels.
Imports System.IO
Imports C1.C1Preview
Imports C1.C1Report
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports LogiSal.BerekeningVariabelen
Imports C1.C1Preview.Export


Partial Module PrintenSlipsGeneral


#Region "Pdffiles "

    ''' <summary>
    ''' Returns True when every file is written, and False when naming fails or an exception is
    ''' caught and reported. With allePdfApart each specification gets its own document and file,
    ''' and an empty list returns True with no files. Otherwise the ready-made report is exported
    ''' once, named after list(0), so an empty list throws and returns False.
    ''' </summary>
    Public Function SaveSalarisSpecificatieAsPdf(onderdeelSlipFiles As Boolean, list As List(Of objSalarisSpecificatie), folder As String, report As C1PrintDocument, allePdfApart As Boolean, Optional eenWerkNemer As Boolean = False, Optional VoorEss As Boolean = False, Optional GeenWW As Boolean = False, Optional AfwWW As String = "") As Boolean
        Dim pdfNaam As String = ""
        Dim OpbouwNaamPdf As List(Of String) = New List(Of String)
        Dim SamengevoegdePdfNaam As String = Nothing

        Try
            Fase = 0
            ErBnaam = ""

            ' pdfNaam carries the naming scheme code for MaakNaamPdf: "3" in ESS mode, "0" when
            ' VBLdoen is set, otherwise whatever BepaalOpbouwPdfbestand supplies, and a failure
            ' there stops before any file is made.
            If allePdfApart Then
                If VoorEss Then
                    pdfNaam = "3"
                Else
                    If VBLdoen Then
                        pdfNaam = "0"                   'hier wordt de code voor de opbouw van de pdfnaam gestuurd op: eigen naam en 6 digit gebruikersnummer
                    Else
                        If BepaalOpbouwPdfbestand(pdfNaam) = False Then Return False
                    End If
                End If

                For Each salSpec In list
                    Dim newReport As C1PrintDocument
                    Dim reportItems As ReportLayOutItems

                    newReport = New C1PrintDocument()
                    reportItems = New ReportLayOutItems
                    ' The freshly constructed instance is replaced by the report defaults, so
                    ' every employee's document starts from the same default layout items.
                    reportItems = reportFunctions.GetReportDefaultItems
                    Fase = 44
                    ' In ESS mode only specifications with EssEmpstatus 1 produce a file; the
                    ' others are skipped before any layout or naming work.
                    If VoorEss And salSpec.EssEmpstatus <> 1 Then
                        Continue For
                    End If
                    Fase = 50
                    EenPdfVoorEss = True
                    SetGeneralSettingReport(newReport, reportItems)

                    Fase = 51
                    If onderdeelSlipFiles Then          'naam bestand maken voor de slipfiles
                        Fase = 53
                        CreatePdfSlipFile(newReport, reportItems, salSpec)
                        ' MaakNaamPdf supplies SamengevoegdePdfNaam for this employee, and False
                        ' aborts the whole run, leaving files already written in place.
                        If MaakNaamPdf(True, salSpec, pdfNaam, SamengevoegdePdfNaam, OpbouwNaamPdf) = False Then Return False
                    Else
                        Fase = 55
                        CreatePdfKostPrijs(newReport, reportItems, salSpec)
                        If MaakNaamPdf(False, salSpec, pdfNaam, SamengevoegdePdfNaam, OpbouwNaamPdf) = False Then Return False
                    End If

                    '*********************************************************************************************************************************
                    Fase = 58
                    ' Plain concatenation inserts no separator, so folder must already end with
                    ' one: "C:\Slips\" and "123.pdf" give "C:\Slips\123.pdf".
                    SamengevoegdePdfNaam = folder & SamengevoegdePdfNaam
                    ' Keeps the target file in ErBnaam so an export failure is reported with the
                    ' file it concerns.
                    ErBnaam = SamengevoegdePdfNaam
                    Fase = 60
                    ' Encryption only when a password exists (the employee's PdfWw or the AfwWW
                    ' override), ESS mode is off and GeenWW is not set; with PdfWw "" and AfwWW ""
                    ' the file is exported plain.
                    If ((salSpec.PdfWw <> "" Or AfwWW <> "") And VoorEss = False) _
                        And GeenWW = False Then
                        'er is een pdfww, of er is een afwijkende ww meegegeven want dan is true
                        '*******************************************
                        Fase = 61
                        Dim thisNewPdf As C1.C1Preview.Export.PdfExporter
                        ' TryCast yields Nothing when the provider's exporter is not a
                        ' PdfExporter; the next line then throws and the Catch returns False.
                        thisNewPdf = TryCast(ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                        Fase = 62
                        thisNewPdf.Document = newReport
                        Fase = 63
                        ' A given AfwWW overrides every employee's own password, so all files of
                        ' this run open with the same one.
                        If AfwWW <> "" Then       'in het geval van afwijkend wenemerernummer voor wachtwoord
                            thisNewPdf.Security.UserPassword = AfwWW
                        Else
                            thisNewPdf.Security.UserPassword = salSpec.PdfWw
                        End If
                        ' The user password is needed to open the file; content and annotation
                        ' editing are blocked while copying stays allowed, and ShowOptions False
                        ' suppresses the export options dialog.
                        thisNewPdf.Security.AllowEditContent = False
                        thisNewPdf.Security.AllowEditAnnotations = False
                        thisNewPdf.Security.AllowCopyContent = True
                        thisNewPdf.ShowOptions = False
                        Fase = 65
                        thisNewPdf.Export(SamengevoegdePdfNaam)
                    Else
                        Fase = 70
                        newReport.Export(SamengevoegdePdfNaam, True)           'zonder ww
                    End If
                    Fase = 99

                Next

            Else
                ' Combined mode: report already contains all pages; the name comes from the first
                ' specification, e.g. werkGeversNaam "Test" gives "TestSalSpecs.pdf". This path
                ' never applies a password.
                If eenWerkNemer Then
                    SamengevoegdePdfNaam = folder & CreatebestandsNaam(list(0))
                Else
                    SamengevoegdePdfNaam = folder & list(0).werkGeversNaam & "SalSpecs.pdf"
                End If
                report.Export(SamengevoegdePdfNaam)
            End If
            Return True

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - SaveSalarisSpecificatieAsPdf"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each employee builds a PDF in the folder Pad &amp; WgNr &amp; "\" and adds a mail record
    ''' pointing at it; once the loop ends, the whole list is written in one WriteFile call whose
    ''' option depends on onderdeelSlipFiles. A failed naming step returns silently and errors are
    ''' only reported, so in both cases PDFs already written stay on disk without a mail list.
    ''' </summary>
    Public Sub MailActiesMeerdereWerkNemers(onderdeelSlipFiles As Boolean, salarisSpecificaties As List(Of objSalarisSpecificatie), report As C1PrintDocument)
        Dim opbouwNaamPdf As String = ""
        Dim bestandsNaamPdf As List(Of String) = New List(Of String)
        Dim SamengevoegdeNaamPdf As String = Nothing

        Try
            Fase = 0
            ErBnaam = ""
            'opbouw naam pdf-bestand
            If BepaalOpbouwPdfbestand(opbouwNaamPdf) = False Then Return

            Dim Mailgegevens As New List(Of objMailGegevens)

            Fase = 10
            For Each salSpecItem In salarisSpecificaties

                Fase = 20
                Dim newReport As New C1PrintDocument()
                Dim reportItems As New ReportLayOutItems()
                Fase = 22
                ' Unlike SaveSalarisSpecificatieAsPdf, reportItems is not preloaded with defaults
                ' here; CreatePdfKostPrijs fetches its own defaults, while the slip path uses this
                ' new instance as it is.
                SetGeneralSettingReport(newReport, reportItems)

                If onderdeelSlipFiles Then 'naam bestand maken voor de slipfiles
                    Fase = 30
                    CreatePdfSlipFile(newReport, reportItems, salSpecItem)
                    If MaakNaamPdf(True, salSpecItem, opbouwNaamPdf, SamengevoegdeNaamPdf, bestandsNaamPdf) = False Then Return
                Else
                    Fase = 36
                    CreatePdfKostPrijs(newReport, reportItems, salSpecItem)
                    If MaakNaamPdf(False, salSpecItem, opbouwNaamPdf, SamengevoegdeNaamPdf, bestandsNaamPdf) = False Then Return
                End If
                ' Only slip files are encrypted; cost-price PDFs are always exported plain even
                ' when PdfWw is filled.
                If onderdeelSlipFiles = True And salSpecItem.PdfWw <> "" Then
                    Fase = 40
                    Dim thisNewPdf As PdfExporter
                    thisNewPdf = TryCast(ExportProviders.PdfExportProvider.NewExporter(), PdfExporter)
                    thisNewPdf.Document = newReport
                    thisNewPdf.Security.UserPassword = salSpecItem.PdfWw
                    thisNewPdf.Security.AllowEditContent = False
                    thisNewPdf.Security.AllowEditAnnotations = False
                    thisNewPdf.Security.AllowCopyContent = True
                    thisNewPdf.ShowOptions = False
                    ' WgNr may have been switched by CreatePdfSlipFile/CreatePdfKostPrijs for this
                    ' item, so each PDF lands in its own employer's folder, and the attachment
                    ' path below is built identically.
                    thisNewPdf.Export(Pad & WgNr & "\" & SamengevoegdeNaamPdf)
                Else
                    Fase = 48
                    newReport.Export(Pad & WgNr & "\" & SamengevoegdeNaamPdf)
                End If
                Fase = 52
                Dim mailg As objMailGegevens
                mailg = New objMailGegevens
                ' Trim removes the stray space when a part is empty, e.g. number "12" with surname
                ' "" gives "12".
                mailg.WerkNemerNaam = (salSpecItem.werkNemerNummer & " " & salSpecItem.werkNemerAchterNaam).Trim
                mailg.Email = salSpecItem.werkNemerEmail
                mailg.Attachment = Pad & WgNr & "\" & SamengevoegdeNaamPdf
                mailg.WerkgeverNummer = salSpecItem.werkGeverNummer
                mailg.MailVerzonden = False
                Mailgegevens.Add(mailg)
            Next
            Fase = 70
            Dim filegm As New objMailGegevens()
            If onderdeelSlipFiles = True Then
                Fase = 72
                filegm.WriteFile(Mailgegevens, objMailGegevens.eOptie.MailVoorSlipFilesAanmaken, gebruiker.loginNaam)
            Else
                Fase = 76
                filegm.WriteFile(Mailgegevens, objMailGegevens.eOptie.MailVoorKosPrijsBespaarOpmaak, gebruiker.loginNaam)
            End If
            Fase = 99
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - MailActiesMeerdereWerkNemers"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Updates the file list, then only when instellingen.multiUser has the exact value tested
    ''' below copies the last-opened employer and employee and their order back from instellingen
    ''' into gebruiker; the settings are written in both cases.
    ''' </summary>
    Public Sub SluitPrintenSlips()
        Try
            ModuleUitLijst("PrintenSlips")                                     'aanpassing in de filelijst opgeslagen gegevens vd gebruiker
            If instellingen.multiUser = "199959" Then               'bij multigebruik 
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend         'dan de vorige instellingen weer terugzetten
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.werkNemerLaatstGeopend = instellingen.werkNemerLaatstGeopend         'dan de vorige instellingen weer terugzetten
                gebruiker.werkNemerVolgorde = instellingen.werkNemerVolgorde
            End If
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - SluitPrintenSlips"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Fills reportPdf with one slip: reloads the employer's data and layout when several employers
    ''' are printed, sets header/footer and the optional frame, then adds the sections in a fixed
    ''' order. It rethrows after reporting, so the calling loop's Catch stops the run.
    ''' </summary>
    Private Sub CreatePdfSlipFile(ByRef reportPdf As C1PrintDocument,
                              reportItems As ReportLayOutItems,
                              item As objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 15
            If printVerschillendeWerkGevers Then
                WgNr = item.werkGeverNummer             'de laayout van de werkgever van de werknemer
                LeesWgStam()
                Fase = 17
                LeesReserveringen(WgNr)
                ' The layout code is the first three characters of WG(17); a shorter field or a
                ' value outside 101..131 falls back to 101, e.g. "125" stays 125 and "140" becomes
                ' 101.
                If WG(17).Length >= 3 Then
                    instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                    If Val(instellingen.layOutCode) < 101 Or Val(instellingen.layOutCode) > 131 Then instellingen.layOutCode = 101
                Else
                    instellingen.layOutCode = 101
                End If
                GetLayout(instellingen.layOutCode)
            End If

            ' The header title is the trimmed SV(10) and SV(20) joined without a space.
            GetHeaderFooterGegevens(Kop, Trim(SV(10)) & Trim(SV(20)), "LogiSal® Salarisspecificatie", True)
            reportFunctions.SetHeaderFooter(reportPdf, reportItems, Kop, SV)

            Dim indDichtNaast As ReportLayOutItems
            Fase = 16
            ' Gives reportFunctions the same SV layout values the print routines below read.
            reportFunctions.SlipFileLayout = SV

            ' The frame is drawn only when SV(1) evaluates to 1.
            If Val(SV(1)) = 1 Then reportFunctions.AddKader(reportPdf, SelnoDor.ReportFunctions.Onderdeel.Slip, True, indDichtNaast)

            Fase = 18
            ' Order matters: at least the cumulative block positions itself relative to the
            ' preceding element, so reordering these calls moves it on the page.
            PrintLogo(reportPdf, reportItems, item)
            PrintBasisGegevensSlipFiles(reportPdf, reportItems, item)
            PrintBasisGegevensCumulatievenSlipFiles(reportPdf, reportItems, item)
            PrintWerkGeverGegevens(reportPdf, reportItems, item)
            PrintWerkNemerGegevens(reportPdf, reportItems, item)
            PrintSlipGegevens(reportPdf, reportItems, item, 1)
            PrintReserveringsGegevens(reportPdf, reportItems, item)
            PrintSnipperUrenGegevens(reportPdf, reportItems, item)
            PrintWgBoodschapOpSlip(reportPdf, reportItems, item)

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CreatePdfSlipFile"
            ErPres()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' WG(40) is padded in place with "0" up to 35 characters so the fixed Substring reads here and
    ''' in the cumulative block cannot run past its end; e.g. "1" becomes "1" plus 34 zeros, leaving
    ''' Engels and SamenVoegen False. Position 9 set to "1" selects English, position 6 merging into
    ''' one PDF.
    ''' </summary>
    Public Sub TaalActies()                 'vraag in welke taal. pdf klasse moet dit ook worden meegegeven
        Try
            Fase = 0
            ErBnaam = ""
            While Len(WG(40)) < 35
                WG(40) = WG(40) & "0"
            End While
            If WG(40).Substring(9, 1) = "1" Then Engels = True Else Engels = False
            If WG(40).Substring(6, 1) = "1" Then       'samenvoegen pdf files tot een pdf file
                SamenVoegen = True
            Else
                SamenVoegen = False
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips-PrintenSlipsGeneral-TaalActies"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a cost-price document: margins from the default items, the employer reload (here also
    ''' LeesWgAfd) when several employers are printed, a header/footer without slip layout values,
    ''' then basic data and cost-price sections. reportITems is passed ByVal, so replacing it with
    ''' defaults does not touch the caller's object; errors are reported and rethrown.
    ''' </summary>
    Private Sub CreatePdfKostPrijs(ByRef reportPdf As C1PrintDocument, reportITems As ReportLayOutItems, item As objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""

            reportITems = reportFunctions.GetReportDefaultItems
            reportFunctions.SetReportMargins(reportPdf, reportITems)

            Fase = 612
            If printVerschillendeWerkGevers Then
                WgNr = item.werkGeverNummer             'de laayout van de werkgever van de werknemer
                LeesWgStam()
                LeesReserveringen(WgNr)
                LeesWgAfd()

                If WG(17).Length >= 3 Then
                    instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                    If Val(instellingen.layOutCode) < 101 Or Val(instellingen.layOutCode) > 131 Then instellingen.layOutCode = 101
                Else
                    instellingen.layOutCode = 101
                End If
                GetLayout(instellingen.layOutCode)
            End If

            GetHeaderFooterGegevens(Kop, False)
            reportFunctions.SetHeaderFooter(reportPdf, reportITems, Kop, Nothing)

            PrintBasisGegevensKostPrijs(reportPdf, reportITems, item)
            PrintKostPrijsGegevens(reportPdf, reportITems, item, 1)

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CreatePdfKostPrijs"
            ErPres()
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Adds a one-cell heading table and below it a two-column label/value table whose row count
    ''' depends on WG(40) flags, the item's data and the padding rule; the SV indexes supply
    ''' position, widths, fonts and colours.
    ''' </summary>
    Public Sub PrintBasisGegevensCumulatievenSlipFiles(ByRef report As C1PrintDocument,
                                                        reportItems As ReportLayOutItems,
                                                        item As objSalarisSpecificatie)
        Dim rijNummer As Integer = 0

        Try
            Fase = 0
            ErBnaam = ""
            Dim header As New C1.C1Preview.RenderTable               'tabel voor de hoofding
            ' SV(109) "1" stacks the block 5mm under the previous element; otherwise it is placed
            ' absolutely at SV(90), SV(91) in millimetres.
            If SV(109) = "1" Then                       'in 1 kolom
                header.X = "prev.x"
                header.Y = "prev.bottom+5mm"
            Else
                header.X = SV(90) & "mm"             'begin bij positie x
                header.Y = SV(91) & "mm"             'begin bij positie y
            End If
            ' Width is the sum of both column widths, e.g. SV(88) 40 and SV(89) 25 give "65mm",
            ' matching the body table below.
            header.Width = Convert.ToSingle(SV(88)) + Convert.ToSingle(SV(89)) & "mm" 'breedte van de tabel
            GridInstellingen(header, SV(98), SV(99), SV(95))

            header.Style.FontName = SV(92)
            header.Style.FontSize = ConvertToInt32(SV(93))
            ' Any non-zero integer in SV(96) or SV(97) turns bold or italic on; SV(94) is read as
            ' an OLE colour number.
            header.Style.FontBold = Convert.ToBoolean(ConvertToInt32(SV(96)))
            header.Style.FontItalic = Convert.ToBoolean(ConvertToInt32(SV(97)))
            header.Style.TextColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(94)))

            header.Cells(0, 0).Text = If(Engels, "Cumulative amounts", "Cumulatieven")
            report.Body.Children.Add(header)

            Dim Table As New C1.C1Preview.RenderTable
            Table.X = "prev.x"                                  'begin bij positie x
            Table.Y = "prev.bottom"
            Table.Width = Convert.ToSingle(SV(88)) + Convert.ToSingle(SV(89)) & "mm" 'breedte van de tabel
            Table.Cols(0).Width = SV(88) & "mm"      'breedte kolom afdeling
            Table.Cols(1).Width = SV(89) & "mm"      'breedte kolom naam

            Table.Style.FontName = SV(100)
            Table.Style.FontSize = ConvertToInt32(SV(101))
            Table.Style.FontBold = Convert.ToBoolean(ConvertToInt32(SV(104)))
            Table.Style.FontItalic = Convert.ToBoolean(ConvertToInt32(SV(105)))
            Table.Style.TextColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(SV(102)))

            Table.Cells(rijNummer, 0).Text = item.heffingsLoonCumHeader 'Heffingsloon cum
            Table.Cells(rijNummer, 1).Text = item.heffingsLoonCum

            rijNummer += 1
            Table.Cells(rijNummer, 0).Text = item.loonHeffingCumHeader 'Loonheffing Cum
            Table.Cells(rijNummer, 1).Text = item.loonHeffingCum

            ' Position 4 of WG(40) adds the arbeidskorting row; on an unpadded, shorter WG(40)
            ' this Substring throws and the Catch leaves the heading added without the body table.
            If WG(40).Substring(4, 1) = "1" Then
                rijNummer += 1
                Table.Cells(rijNummer, 0).Text = item.arbeidsKortingCumHeader 'Arbeidskorting cum
                Table.Cells(rijNummer, 1).Text = item.arbeidsKortingCum
            End If

            rijNummer += 1
            Table.Cells(rijNummer, 0).Text = item.loonDagenCumHeader            'loondagen cum
            Table.Cells(rijNummer, 1).Text = item.loonDagenCum

            ' Position 0 of WG(40) enables the sick-days row, but a value equal to its type's
            ' default still hides it.
            If WG(40).Substring(0, 1) = "1" And item.ziekteDagenCum <> Nothing Then     'zieke dagen
                rijNummer += 1
                Table.Cells(rijNummer, 0).Text = item.ziekteDagenCumHeader
                Table.Cells(rijNummer, 1).Text = item.ziekteDagenCum
            End If

            If item.erIsZvwLaag = True Then               '30-05-2019
                rijNummer += 1
                Table.Cells(rijNummer, 0).Text = item.zvwCumHeader 'cummulatieve zvw-premie
                Table.Cells(rijNummer, 1).Text = item.zvwCum
            End If

            '30-098-2019
            For Each cumItem As objCumulatievenOverig In item.cumulatievenOverig
                rijNummer += 1
                Table.Cells(rijNummer, 0).Text = cumItem.header
                Table.Cells(rijNummer, 1).Text = cumItem.waarde
            Next

            ' With the frame option SV(108) "1" and fewer cumulative than basic-data rows, blank
            ' cells pad the table to match; e.g. rows 0–4 filled and basisGegevensAantalRegels 8
            ' puts blanks in rows 6 to 8.
            If item.CumulatievenAantalRegels < item.basisGegevensAantalRegels And SV(108) = "1" Then 'kader op de slipfile
                For regelTeller As Integer = rijNummer + 2 To item.basisGegevensAantalRegels
                    Table.Cells(regelTeller, 0).Text = " "
                    Table.Cells(regelTeller, 1).Text = " "
                Next
            End If
            GridInstellingen(Table, SV(106), SV(107), SV(103), True)
            report.Body.Children.Add(Table)

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintBasisGegevensCumulatievenSlipFiles"
            ErPres()
        End Try
    End Sub

#End Region

End Module
