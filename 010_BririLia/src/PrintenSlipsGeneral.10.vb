' Builds payslip and cost-price report content on a C1PrintDocument, exports it as a PDF with a
' password chosen case by case, queues it as a batch mail, and selects which slip records to
' print. The print methods share one ReportLayOutItems, and settings such as fontBold and
' positionToPreviousControl carry from call to call, so SetGeneralSettingReport should run first
' to set defaults and margins. Naming and mailing read module-level values (WG, Emp, SL, WgNr,
' EmpNr, Pad, periodeKeuze) instead of parameters, so these must already hold the current
' employer, employee and slip. KiesSlip and KiesSlipPer append matching records to the shared DS
' table through DSteller. Each method sets Fase as a progress marker, and on an exception it sets
' ErModule and calls ErPres instead of rethrowing.
Imports System.Drawing.Printing
Imports C1.C1Preview
Imports C1.C1Preview.Export
Imports SelnoDor

Partial Module PrintenSlipsGeneral

    ''' <summary>
    ''' Writes the header block. A title is written only when a slip id is set, and its text depends
    ''' on the id's length. Employer, employee and period lines follow. The slip id comes from the
    ''' user when multiUser equals 199959, and from the settings otherwise.
    ''' </summary>
    Public Sub PrintBasisGegevensKostPrijs(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""
            Dim slipId As String
            If instellingen.multiUser = "199959" Then
                slipId = gebruiker.slipIdPrinten
            Else
                slipId = instellingen.SlipIDPrinten
            End If

            ' Comparing a String with Nothing in VB treats Nothing as "", so an empty slip id also
            ' skips the title.
            If Not slipId = Nothing Then
                reportItems.fontBold = True
                ' Ids of 8 or more characters give the proforma title; a 3-character id, for
                ' example, gives the cost-price title.
                If slipId.Length >= 8 Then
                    reportFunctions.AddText(report, reportItems, "PROFORMA BEREKENING SALARIS     geprint: " + Now.ToShortDateString + " " & Now.ToShortTimeString)
                Else
                    reportFunctions.AddText(report, reportItems, "KOSTPRIJS OPSTELLING SALARIS     geprint: " + Now.ToShortDateString + " " & Now.ToShortTimeString)
                End If
                ' This stays True on the shared reportItems for every later AddText and AddTable
                ' call.
                reportItems.positionToPreviousControl = True
                reportFunctions.AddLegeRegel(report, reportItems, 2)
            End If
            reportItems.fontBold = True
            reportFunctions.AddText(report, reportItems, "Werkgever: " + item.werkGeverNummer + " " + item.werkGeversNaam)
            reportItems.fontBold = True
            reportFunctions.AddText(report, reportItems, "Werknemer: " + item.werkNemerNummer + " " + item.werkNemerNaam)
            reportItems.fontBold = True
            reportFunctions.AddText(report, reportItems, "Periode: " + item.periodeNummerDatum + " Periodedatum: " + item.periodeDatum + " Loondagen: " + item.aantalLoonDagen)
            reportFunctions.AddLegeRegel(report, reportItems, 2)
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintBasisGegevensKostPrijs"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a five-column table named "KostPrijs" plus the employee counter, so that each employee
    ''' in one document gets a table name FindTable can find. It then fills one row per cost-price
    ''' line.
    ''' </summary>
    Public Sub PrintKostPrijsGegevens(ByRef report As C1PrintDocument, reportItems As ReportLayOutItems, item As objSalarisSpecificatie, werkNemerTeller As Integer)
        ' Data rows are written from index 1 upward, and row 0 is not written here.
        Dim regel As Integer = 1
        Try
            Fase = 0
            ErBnaam = ""
            ' For example, werkNemerTeller 3 gives the table name "KostPrijs3".
            Dim tableName = "KostPrijs" & werkNemerTeller
            reportItems.positionToPreviousControl = True
            reportItems.tableName = tableName

            ' Widths, headers and alignments match by index, five each, so a column must be added
            ' or removed in all three arrays. The three amount columns are right-aligned (Far).
            reportItems.tableColumnWidths = {"30mm", "50mm", "25mm", "25mm", "25mm"}
            reportItems.tableColumnHeaders = {"Soort", "Omschrijving", "Grondslag", "Bedrag", "%/Aantal"}
            reportItems.alignment = {AlignHorzEnum.Near, AlignHorzEnum.Near, AlignHorzEnum.Far, AlignHorzEnum.Far, AlignHorzEnum.Far}

            reportFunctions.AddTable(report, reportItems)
            Dim table As C1.C1Preview.RenderTable = reportFunctions.FindTable(report, tableName)
            For Each kostPrijsRegel As objKostPrijsGegevens In item.kostPrijsGegevens
                With table
                    .Cells(regel, 0).Text = kostPrijsRegel.label & " "
                    .Cells(regel, 1).Text = kostPrijsRegel.kpomschr
                    .Cells(regel, 2).Text = kostPrijsRegel.grondSlag
                    .Cells(regel, 3).Text = kostPrijsRegel.bedrag
                    .Cells(regel, 4).Text = kostPrijsRegel.percentageAantal
                End With
                regel = regel + 1
                ' MMteller is a shared running counter that grows by 6 for each row written.
                MMteller = MMteller + 6
            Next
            ' The footnote prints only when SL(12,6) through SL(12,9) do not sum to zero. Val
            ' turns non-numeric or empty text into 0, so "0", "0", "150", "" sums to 150 and the
            ' note prints.
            If Val(SL(12, 6)) + Val(SL(12, 7)) + Val(SL(12, 8)) + Val(SL(12, 9)) <> 0 Then
                ' Bold is switched off because the header calls left fontBold True.
                reportItems.fontBold = False
                reportFunctions.AddLegeRegel(report, reportItems, 1)
                reportFunctions.AddText(report, reportItems, "* Loonkostenvoordeel is een voorlopige berekening waarbij geen rekening wordt gehouden met mogelijke samenloop. ")
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintKostPrijsGegevens"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The character at index 10 of WG(40), as returned by AddCharToString with length 11, picks
    ''' the scheme. "1" uses Emp(9) without dots, "2" uses Emp(1) plus two parts of Emp(2), and any
    ''' other value uses the employer and employee numbers. Every form ends with "P", the period
    ''' SL(1,2) and ".pdf".
    ''' </summary>
    Public Function MaakNaamPdf(onderdeelSlipFiles As Boolean) As String
        Dim nMnr As String
        Dim pdfNaam As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            If AddCharToString(WG(40), " ", 11, StartPosition.Links).Substring(10, 1) = "1" Then
                pdfNaam = Emp(9).Replace(".", "").Trim + "P" + SL(1, 2) + ".pdf"
            Else
                If AddCharToString(WG(40), " ", 11, StartPosition.Links).Substring(10, 1) = "2" Then
                    nMnr = AddCharToString(Emp(2), " ", 50, StartPosition.Links)
                    ' Emp(2) is cut at fixed positions: characters 0 to 8, then from index 10 on,
                    ' both trimmed, and the character at index 9 is dropped. Emp(1) "123" with
                    ' period "04" gives 123-<first part>-<rest>-P04.pdf.
                    pdfNaam = Emp(1).Trim + "-" + nMnr.Substring(0, 9).Trim + "-" + nMnr.Substring(10).Trim + "-P" + SL(1, 2) + ".pdf"
                Else
                    ' For example, WgNr "500", EmpNr "12" and period "3" give W500E12P3.pdf.
                    pdfNaam = "W" + WgNr + "E" + EmpNr + "P" + SL(1, 2) + ".pdf"
                End If
            End If
            ' Names for cost-price output get a "KP_" prefix, for example KP_W500E12P3.pdf.
            If onderdeelSlipFiles = False Then
                pdfNaam = "KP_" + pdfNaam
            End If

            Return pdfNaam
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintSubsidieGegevensKostPrijs"
            ErPres()
            ' On any exception the returned name is Nothing.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two flags pick the file name and the mail subject and body: slip file or cost-price, and to
    ''' the employer or per employee. The report is then exported into Pad\WgNr with a password
    ''' chosen by case, and a batch mail item is written with that file attached, addressed
    ''' according to response.
    ''' </summary>
    Public Sub MailActiesEenPdf(onderdeelSlipFiles As Boolean, report As C1PrintDocument, response As String, Optional mailNaarWerkgever As Boolean = False)

        Dim pdfNaam As String
        Dim eMailGegevens As New List(Of objMailGegevens)
        Dim mailItem As New objMailGegevens

        Try
            Fase = 0
            ErBnaam = ""
            Fase = 10
            If onderdeelSlipFiles Then
                If mailNaarWerkgever Then
                    Fase = 20
                    pdfNaam = WgNr + "_Salarisspecificaties.pdf"
                    ' The last four characters (".pdf") are cut and reattached after the period,
                    ' so WgNr "500" with periodeKeuze 4 gives
                    ' 500_SalarisspecificatiesPeriode4.pdf.
                    If periodeKeuze > 0 Then
                        pdfNaam = pdfNaam.Substring(0, pdfNaam.Length - 4) + "Periode" + CStr(periodeKeuze) + ".pdf"
                    End If
                    mailItem.Onderwerp = pdfNaam
                    mailItem.BodyTekst = "Bijgaand uw bestand met salarisspecificaties: " + pdfNaam
                Else
                    Fase = 22
                    pdfNaam = MaakNaamPdf(onderdeelSlipFiles)
                    mailItem.Onderwerp = "Salarisspecificatie " + pdfNaam
                    mailItem.BodyTekst = "Bijgaand uw bestand met salarisspecificaties: " + pdfNaam
                End If
            Else
                If mailNaarWerkgever Then
                    Fase = 30
                    pdfNaam = WgNr + "_Kostprijsspecificatie(s).pdf"
                    mailItem.Onderwerp = pdfNaam
                    mailItem.BodyTekst = "Bijgaand uw bestand met kostprijsspecificaties: " + pdfNaam
                Else
                    Fase = 32
                    pdfNaam = MaakNaamPdf(onderdeelSlipFiles)
                    mailItem.Onderwerp = "kostprijsspecificatie " + pdfNaam
                    mailItem.BodyTekst = "Bijgaand uw bestand met kostprijsspecificaties: " + pdfNaam
                End If
            End If

            ' A slip mailed to the employee (response "1") is protected with the employee's stored
            ' password Emp(38) when one is set, and no prompt is shown.
            If onderdeelSlipFiles And mailNaarWerkgever = False And response = "1" And Not Emp(38).Trim = "" Then
                Fase = 40
                Dim pdfe = TryCast(ExportProviders.PdfExportProvider.NewExporter(), PdfExporter)
                pdfe.Document = report
                pdfe.Security.UserPassword = Emp(38)
                ' Opening needs the user password; editing content and annotations is denied, but
                ' copying is allowed.
                pdfe.Security.AllowEditContent = False
                pdfe.Security.AllowEditAnnotations = False
                pdfe.Security.AllowCopyContent = True
                ' With ShowOptions off, the export runs without an options dialog.
                pdfe.ShowOptions = False
                pdfe.Export(Pad + WgNr + "\" + pdfNaam)
            Else
                Fase = 461
                If mailNaarWerkgever Then
                    Dim vraagWachtwoord As Boolean = False
                    Dim passW = WG(39)
                    ' WG(40) is padded when shorter than 40 so that Substring(39, 1) stays in
                    ' range. This changes the shared WG(40), which SchrijfWgStam may later write
                    ' back.
                    If WG(40).Length < 40 Then
                        WG(40) = WG(40) + Space(40)
                    End If
                    ' A "1" at index 39 means no dialog is shown, and the stored WG(39) is used as
                    ' it stands, including when it is empty.
                    If WG(40).Substring(39, 1) = "1" Then
                        If WG(39).Trim = "" Then
                            vraagWachtwoord = False
                        Else
                            vraagWachtwoord = True
                        End If
                    Else
                        ' Otherwise the dialog opens pre-filled with the stored password, and its
                        ' checkboxes decide what is saved afterwards.
                        Dim frmVraag As New frm_PdfWachtwoord
                        Fase = 412
                        frmVraag.txtWw.Text = WG(39).Trim
                        frmVraag.ShowDialog()
                        Dim schrijfWw As Boolean = False
                        Dim sValue = "0"
                        If frmVraag.ChkNietVragen.Checked = True Then sValue = "1"
                        ' The flag is rewritten only when the checkbox state differs from the
                        ' stored one.
                        If WG(40).Substring(39, 1) <> sValue Then
                            WG(40) = VervangDeelString(WG(40), 40, sValue)
                            schrijfWw = True
                        End If
                        ' A changed password is stored only when chkOpslaan is ticked, and that
                        ' save also writes any flag change. The ElseIf covers a change to the flag
                        ' alone, so the record is written at most once.
                        If Not (frmVraag.txtWw.Text.Trim = WG(39).Trim) And frmVraag.chkOpslaan.Checked Then
                            WG(39) = frmVraag.txtWw.Text.Trim
                            SchrijfWgStam()
                        ElseIf schrijfWw Then
                            SchrijfWgStam()
                        End If
                        ' A non-empty typed password is used for this export even when it is not
                        ' saved; an empty box leaves passW at the stored WG(39).
                        If Not frmVraag.txtWw.Text.Trim = "" Then
                            Fase = 416
                            vraagWachtwoord = True
                            passW = frmVraag.txtWw.Text.Trim
                        End If
                    End If
                    Fase = 401
                    Dim pdfWe = TryCast(ExportProviders.PdfExportProvider.NewExporter(), PdfExporter)
                    pdfWe.Document = report
                    pdfWe.Security.UserPassword = passW
                    pdfWe.Security.AllowEditContent = False
                    pdfWe.Security.AllowEditAnnotations = False
                    pdfWe.Security.AllowCopyContent = True
                    pdfWe.ShowOptions = False
                    pdfWe.Export(Pad + WgNr + "\" + pdfNaam)
                Else
                    Dim defaultValue As String = ""
                    ' In all remaining cases the user is asked for a password. Blank input exports
                    ' without protection through report.Export, and any other text becomes the
                    ' user password.
                    Dim response1 As String = Interaction.InputBox("Geef wachtwoord of leeg", "Wachtwoord", defaultValue)
                    ' Input that is only whitespace is treated as no password.
                    If response1 Is "" Or response1.Trim = "" Then response1 = defaultValue
                    If response1 = "" Then
                        report.Export(Pad + WgNr + "\" + pdfNaam, True)
                    Else
                        Dim pdfe = TryCast(ExportProviders.PdfExportProvider.NewExporter(), PdfExporter)
                        pdfe.Document = report
                        pdfe.Security.UserPassword = response1
                        pdfe.Security.AllowEditContent = False
                        pdfe.Security.AllowEditAnnotations = False
                        pdfe.Security.AllowCopyContent = True
                        pdfe.ShowOptions = False
                        pdfe.Export(Pad + WgNr + "\" + pdfNaam)

                    End If

                End If
            End If

            Fase = 50
            ' The attachment is the same path the export wrote to.
            mailItem.listAttachments.Add(Pad + WgNr + "\" + pdfNaam)
            ' "1" mails the employee address Emp(26), "2" mails the employer address WG(10), and
            ' any other value is itself used as the address.
            If response = "1" Then
                mailItem.Email = Emp(26).Trim
            ElseIf response = "2" Then
                mailItem.Email = WG(10).Trim
            Else
                mailItem.Email = response
            End If
            Fase = 60
            eMailGegevens.Add(mailItem)
            ' The list passed to WriteFile holds just this one item, with the Batch option and the
            ' login name.
            mailItem.WriteFile(eMailGegevens, objMailGegevens.eOptie.Batch, gebruiker.loginNaam)
            Fase = 99


        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - MailActiesEenPdf"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Sets A4 portrait and the document info, then replaces the caller's layout items with the
    ''' defaults (hence ByRef) and applies margins from them. Any settings made on those items
    ''' before this call are lost.
    ''' </summary>
    Public Sub SetGeneralSettingReport(ByRef thisReport As C1.C1Preview.C1PrintDocument, ByRef thisReportItems As ReportLayOutItems)
        Try
            thisReport.DocumentInfo.Title = "LogiSal "
            thisReport.DocumentInfo.Subject = "Prints  "
            thisReport.PageLayout.PageSettings.Landscape = False
            thisReport.PageLayout.PageSettings.PaperKind = PaperKind.A4
            thisReportItems = reportFunctions.GetReportDefaultItems
            reportFunctions.SetReportMargins(thisReport, thisReportItems)

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SetGeneralSettingReport"
            ErPres()
        End Try
    End Sub

    Private Sub KostPrijsBijzondereInhoudingenForReport(ByRef printTeller As Integer, slipTeller As Integer, ByRef inhNr As Integer)

        Try
            Fase = 0
            ErBnaam = ""

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - KostPrijsBijzondereInhoudingenForReport"
            ErPres()
        End Try

    End Sub
    Private Sub KostPrijsWerkgeversDelenBijzonderForReport(ByRef printTeller As Integer, slipTeller As Integer, ByRef inhNr As Integer)

        Try

            Fase = 0
            ErBnaam = ""


        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - KostPrijsWerkgeversDelenBijzonderForReport"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Loads employer data and picks a layout code. The code comes from the user when multiUser is
    ''' 199959 and the user has a slip id. It comes from the settings when the settings slip id
    ''' trims to more than one character. Otherwise it is the first three digits of WG(17), minus
    ''' 100 when a shorter, non-empty settings slip id exists.
    ''' </summary>
    Public Sub GetAlgemeneGegevens()
        Try 'Haal de algemene gegevens op behorende bij de Slip
            Dim LCode As Integer
            Fase = 312
            Oude = WgNr
            LeesWgStam()

            If instellingen.multiUser = "199959" And Not gebruiker.slipIdPrinten = Nothing Then
                LCode = gebruiker.layOutCode
            Else
                If Not instellingen.SlipIDPrinten = Nothing Then
                    If instellingen.SlipIDPrinten.Trim.Length > 1 Then
                        LCode = instellingen.layOutCode
                    ElseIf WG(17).Length >= 3 Then
                        LCode = ConvertToInt32(WG(17).Substring(0, 3)) - 100
                    End If
                ElseIf WG(17).Length >= 3 Then
                    LCode = ConvertToInt32(WG(17).Substring(0, 3))
                End If
            End If
            ' LCode stays 0 when no branch sets it, and every code outside 101–130 becomes 101.
            ' With WG(17) "215…", a one-character slip id gives 115; with no slip id it gives 215,
            ' which falls back to 101.
            If LCode < 101 Or LCode > 130 Then LCode = 101
            GetLayout(LCode)

            TaalActies()
            Fase = 20
            LeesLoonKode(WgNr)
            Fase = 30
            LeesReserveringen(WgNr)
            Fase = 40
            LeesWgAfd()
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenslipsGeneral -  GetAlgemeneGegevens"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Adds every record of the employee's slip file to DS until LeesBoeking leaves "LEEG" in
    ''' SL(1,1). Each entry holds the data file name and SL(1,4).
    ''' </summary>
    Public Sub KiesSlip()
        Try ' kies alle te printen slips per werkgever uit looptabel
            Dim j As Integer
            Fase = 0
            ErBnaam = ""
            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)
            While Not BoeknEind
                ' j is incremented before the first read, so records are read from 1.
                j += 1
                LeesBoeking(j)
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    ' Continue While re-tests BoeknEind, so the loop ends without adding the
                    ' "LEEG" record.
                    Continue While
                End If
                ' DSteller is not reset here, so calls for successive employees append to the same
                ' table.
                DSteller = DSteller + 1
                DS(DSteller, 1) = WgNr + "EM" + EmpNr + ".dat"
                DS(DSteller, 2) = SL(1, 4)
            End While
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenslipsGeneral - KiesSlip"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Works like KiesSlip, but keeps a record only when its period SL(1,2) equals periodeKeuze and
    ''' it passes the active filters. These are department SL(1,5) when SpecsVanAfd is non-zero, a
    ''' missing usable e-mail for AlleenZonderEmail, and Less not 1 for AlleenZonderESS.
    ''' </summary>
    Public Sub KiesSlipPer()
        Try ' kies alle te printen slips per werkgever uit looptabel
            Dim j As Integer
            Dim zet As Boolean = False
            Fase = 0
            ErBnaam = ""
            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)
            While Not BoeknEind
                ' zet is reset for each record so that one record's result does not carry over to
                ' the next.
                zet = False
                j += 1
                LeesBoeking(j)
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    Continue While
                End If
                If ConvertToInt32(SL(1, 2)) = periodeKeuze Then zet = True
                If SpecsVanAfd <> 0 Then
                    If ConvertToInt32(SL(1, 5)) <> SpecsVanAfd Then zet = False
                End If
                If AlleenZonderEmail Or AlleenZonderESS Then
                    ' The employee master record is read only when one of the two filters needs
                    ' it.
                    LeesEmpStam()
                End If
                If AlleenZonderEmail Then
                    If Emp(26).Trim.Length <> 0 Then
                        If Emp(26).IndexOf("@") <> -1 And Emp(26).IndexOf(".") <> -1 Then
                            zet = False
                        End If
                    End If
                End If
                If AlleenZonderESS Then
                    If sociaalInformatie.Less = 1 Then zet = False
                End If
                If zet Then
                    DSteller = DSteller + 1
                    DS(DSteller, 1) = WgNr + "EM" + EmpNr + ".dat"
                    DS(DSteller, 2) = SL(1, 4)

                End If
            End While
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - KiesSlipPer"
            ErPres()
        End Try
    End Sub
End Module
