Imports C1.C1Preview

''' <summary>
''' Preview of the ledger that frm_03KeuzePeriode collected: per employee a table per chosen block,
''' filled by the FillTableRange routines of PrintFunctions, then (all employees) the employer
''' totals. Print, printer choice, PDF and e-mail (through LogiMail.exe) work on the same document.
''' </summary>
Public Class frm_03PrintLoonStaat
    Inherits Form

    ''' <summary>
    ''' One document is built once in Load; print, printer dialog, PDF and e-mail all reuse it, and
    ''' nothing rebuilds it afterwards.
    ''' </summary>
    Private report As New C1PrintDocument
    Private rptFunctions As New ReportFunctions
    ''' <summary>
    ''' One layout object is shared by Regel and Tabel and changed before each AddText or AddTable
    ''' call. Values from the previous call stay in it, so each helper sets every property it
    ''' depends on.
    ''' </summary>
    Private layOutItems As ReportLayOutItems
    ''' <summary>
    ''' This is read only by PrintActions; a form shown without it set fails while the report is
    ''' being built.
    ''' </summary>
    Private printData As objLoonStaatPrint
    ''' <summary>
    ''' This counts the tables added, so each gets a unique name such as "Tabel1" or "Tabel2". That
    ''' name tells the FillTableRange routine which table to fill.
    ''' </summary>
    Private tabelTeller As Integer

    Friend WithEvents cmd_Print As New Button With {.Text = "&Printen", .Location = New Point(10, 12), .Size = New Size(75, 40)}
    Friend WithEvents cmd_Setup As New Button With {.Text = "Printer", .Location = New Point(90, 12), .Size = New Size(75, 40)}
    Friend WithEvents cmd_PDF As New Button With {.Text = "PDF", .Location = New Point(170, 12), .Size = New Size(75, 40)}
    Friend WithEvents cmd_Email As New Button With {.Text = "E-mail", .Location = New Point(250, 12), .Size = New Size(75, 40)}
    Friend WithEvents cmd_Terug As New Button With {.Text = "&Terug", .Location = New Point(330, 12), .Size = New Size(75, 40)}
    Friend WithEvents cmd_Einde As New Button With {.Text = "&Einde", .Location = New Point(410, 12), .Size = New Size(75, 40)}
    Friend WithEvents cpp_PrintPreview As New C1.Win.C1Preview.C1PrintPreviewControl
    Friend WithEvents sfd_SaveAsPdf As New SaveFileDialog

    ''' <summary>Must be set before the form is shown: Load builds the whole report from it.</summary>
    Public WriteOnly Property SetLoonStaatPrint As objLoonStaatPrint
        Set(value As objLoonStaatPrint)
            ' The value is only stored here; nothing is built until Load runs.
            printData = value
        End Set
    End Property

    Public Sub New()
        Name = "frm_03PrintLoonStaat"
        Text = "Print loonstaat"
        ClientSize = New Size(1000, 700)
        KeyPreview = True
        Controls.AddRange({cpp_PrintPreview, cmd_Print, cmd_Setup, cmd_PDF, cmd_Email, cmd_Terug, cmd_Einde})
    End Sub

    Private Sub frm_03PrintLoonStaat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            Cursor = Cursors.WaitCursor
            ' The caption is the report type from the start routine followed by the employer
            ' number.
            Text = formCaption & " " & WgNr
            report.DocumentInfo.Title = "LogiSal "
            report.DocumentInfo.Subject = formCaption
            ' Landscape A4 gives the page width that the column widths in Tabel are sized for.
            report.PageLayout.PageSettings.Landscape = True
            report.PageLayout.PageSettings.PaperKind = Printing.PaperKind.A4
            rptFunctions.SetPreviewControlButtons(cpp_PrintPreview)
            rptFunctions.SetPreviewControlSize(cpp_PrintPreview, Me)
            ' MMteller is module state shared with PrintFunctions. It is reset so that page-height
            ' counting starts fresh and is not carried over from an earlier preview.
            MMteller = 0
            ' The whole report is built before it is given to the preview control, so the preview
            ' shows the complete document.
            PrintActions()
            cpp_PrintPreview.Document = report
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - Load" : ErPres()
        End Try
    End Sub

    Private Sub frm_03PrintLoonStaat_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' This keeps the preview fitted to the form after every resize.
        rptFunctions.SetPreviewControlSize(cpp_PrintPreview, Me)
    End Sub

    Private Sub frm_03PrintLoonStaat_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            ' Terug (or the window's close box) shows the period form again; Einde closes it too.
            If Not quitingApplication AndAlso Application.OpenForms("frm_03KeuzePeriode") IsNot Nothing Then
                Application.OpenForms("frm_03KeuzePeriode").Visible = True
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - FormClosing" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Close()
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The flag must be set before the forms close. The FormClosing handler, which Close
            ' below triggers, checks it and then does not bring the period form back.
            quitingApplication = True
            CloseForm("frm_03KeuzePeriode")
            CloseForm("frm_03KiesWerkNemer")
            Close()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - cmd_Einde_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            Cursor = Cursors.WaitCursor
            ' This prints straight to the current printer; the Catch also restores the cursor if
            ' printing fails.
            report.Print()
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            ErModule = "LoonStaat - frm_03PrintLoonStaat - cmd_Print_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The printer dialog lets the user pick a printer and settings for this same document.
            report.PrintDialog()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - cmd_Setup_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The suggested name carries the employer number, so employer "012" is offered
            ' "012Loonstaat.pdf".
            sfd_SaveAsPdf.FileName = WgNr & "Loonstaat.pdf"
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            ' The employer's PDF folder (WG(36)) is offered first when it exists.
            If IO.Directory.Exists(WG(36)) Then sfd_SaveAsPdf.InitialDirectory = WG(36)
            If sfd_SaveAsPdf.ShowDialog() = DialogResult.OK Then
                ' ErBnaam holds the chosen path, so a failed export is reported with its file
                ' name.
                ErBnaam = sfd_SaveAsPdf.FileName
                report.Export(ErBnaam, False)
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - cmd_PDF_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the ledger as PDF into the employer folder, lists it as attachment for WG(10) in the
    ''' mail file of this login and starts LogiMail.exe with the same login, as the other print
    ''' forms do.
    ''' </summary>
    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim listMailGegevens As New List(Of objMailGegevens)
            Dim itemMailGegevens As New objMailGegevens
            ' This is a fixed name in the employer folder that each e-mail overwrites, for example
            ' Pad & "012\LMail012Loonstaat.pdf".
            Dim bnaam As String = Pad & WgNr & "\LMail" & WgNr & "Loonstaat.pdf"
            report.Export(bnaam, False)
            itemMailGegevens.Email = WG(10)
            itemMailGegevens.Onderwerp = "Loonstaat"
            ' With Onderwerp "Loonstaat", the body becomes "Bijgaand uw loonstaat".
            itemMailGegevens.BodyTekst = "Bijgaand uw " & itemMailGegevens.Onderwerp.ToLower
            itemMailGegevens.listAttachments.Add(bnaam)
            listMailGegevens.Add(itemMailGegevens)
            ' eOptie.Mails falls into Case Else of objMailGegevens.Job, so this writes the
            ' single-mail file LogiMailOverig plus the login plus ".tmp". Its header line names
            ' employer WgNr.
            itemMailGegevens.WriteFile(listMailGegevens, objMailGegevens.eOptie.Mails, gebruiker.loginNaam)
            Fase = 30
            ErBnaam = Pad & "LogiMail.exe"
            ' Only the login is passed, with no job keyword, so LogiMail looks for the single-mail
            ' file written just above.
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03PrintLoonStaat - cmd_Email_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>One line of text, bold for headings, below the previous element.</summary>
    Private Sub Regel(tekst As String, vet As Boolean)
        ' Text lines use 8-point type, while Tabel switches to 6 point; each call restores its own
        ' size and position.
        layOutItems.positionToPreviousControl = True
        layOutItems.positionLeft = 10
        layOutItems.fontSize = 8
        layOutItems.fontBold = vet
        rptFunctions.AddText(report, layOutItems, tekst)
    End Sub

    ''' <summary>
    ''' Adds a table with these column headers under a unique name and returns the name for the
    ''' FillTableRange routine. The first column is wide (period or name), the others share the
    ''' rest of the landscape page.
    ''' </summary>
    Private Function Tabel(koppen As String()) As String
        ' Both arrays have one entry per header, so the columns and their headers always match in
        ' count.
        Dim breedte(koppen.Length - 1) As String
        Dim uitlijning(koppen.Length - 1) As AlignHorzEnum
        tabelTeller += 1
        For k As Integer = 0 To koppen.Length - 1
            ' The first column is 34 mm, and the others get 240 mm divided over their number, at
            ' most 24 mm each. With 11 headers, ten columns of 24 mm give 274 mm in all; 14
            ' headers give 240 \ 13 = 18 mm; 3 headers give 120, capped at 24. Math.Max avoids
            ' division by zero for a single header.
            breedte(k) = If(k = 0, "34mm", Math.Min(24, 240 \ Math.Max(1, koppen.Length - 1)) & "mm")
            ' The first column holds the period or name, left-aligned; the remaining columns are
            ' right-aligned.
            uitlijning(k) = If(k = 0, AlignHorzEnum.Left, AlignHorzEnum.Right)
        Next
        layOutItems.tableName = "Tabel" & tabelTeller
        layOutItems.tableColumnHeaders = koppen
        layOutItems.tableColumnWidths = breedte
        layOutItems.alignment = uitlijning
        layOutItems.fontSize = 6
        layOutItems.fontBold = False
        layOutItems.positionLeft = 10
        layOutItems.positionToPreviousControl = True
        rptFunctions.AddTable(report, layOutItems)
        Return layOutItems.tableName
    End Function

    ''' <summary>The names of deductions 1 to 30 (WG(50), WG(80), ... WG(920)), ten per block.</summary>
    Private Function InhoudingKoppen(eerste As String, blok As Integer) As String()
        Dim koppen As New List(Of String) From {eerste}
        For k As Integer = 1 To 10
            ' Each deduction uses a stride of 30 in WG. Block 0 runs from WG(50) to WG(320), and
            ' block 1 starts at 50 + 30 * 10 = WG(350).
            koppen.Add(WG(50 + 30 * (blok * 10 + k - 1)))
        Next
        Return koppen.ToArray
    End Function

    Private Function LoonCodeKoppen(eerste As String) As String()
        ' This gives eleven headers: the first column plus the ten wage-code names of the print
        ' data.
        With printData.loonCodeHeaders
            Return {eerste, .loonCode1Header, .loonCode2Header, .loonCode3Header, .loonCode4Header, .loonCode5Header,
                    .loonCode6Header, .loonCode7Header, .loonCode8Header, .loonCode9Header, .loonCode10Header}
        End With
    End Function

    Private Function ReserveringKoppen(eerste As String) As String()
        ' This gives ten headers: the first column plus the nine reservation names.
        With printData.reserveringHeaders
            Return {eerste, .reserveringHeader1, .reserveringHeader2, .reserveringHeader3, .reserveringHeader4,
                    .reserveringHeader5, .reserveringHeader6, .reserveringHeader7, .reserveringHeader8, .reserveringHeader9}
        End With
    End Function

    Private Sub PrintActions()
        Dim naam As String
        Try
            Fase = 0 : ErBnaam = ""
            ' Fresh default layout items replace whatever layOutItems held, so every build starts
            ' from the same layout.
            layOutItems = rptFunctions.GetReportDefaultItems()
            rptFunctions.SetReportMargins(report, layOutItems)
            ' Kop is filled first and then passed to SetHeaderFooter, so this order must be kept.
            GetHeaderFooterGegevens(Kop, False)
            rptFunctions.SetHeaderFooter(report, layOutItems, Kop, Nothing)

            Regel(printData.reportTitle & "     " & printData.printTijd, True)
            Regel("Werkgever: " & printData.werkGeverNaam, False)
            ' The period line appears only when the print data carries a period text.
            If printData.periodeString IsNot Nothing Then Regel(printData.periodeString, False)

            Fase = 10
            ' In this mode the report is one table of all wage-code totals, and Exit Sub skips
            ' both the employee part and the employer part.
            If alleenTotalenAlleLooncodes Then
                naam = Tabel({"Looncode", "Omschrijving", "Bedrag"})
                FillTableRangeAlleenTotalenAlleLoonCodes(report, naam, printData.listAlleLoonCodesTotalen)
                Exit Sub
            End If

            Fase = 20
            ' When only employer totals are wanted, the per-employee tables are skipped.
            If Not alleenTotalenWerkgever Then
                For Each werkNemer As objWerkNemer In printData.listLoonStaatWerknemer
                    ' During the loop ErBnaam holds the employee number, so an error names the
                    ' employee being printed.
                    ErBnaam = werkNemer.nummer
                    rptFunctions.AddLegeRegel(report, layOutItems)
                    Regel(werkNemer.volledigeNaam & "     " & werkNemer.code, True)
                    ' Each block flag adds its tables on its own; the order of these If blocks is
                    ' the order on the page.
                    If blokLoonStaatWettelijk Then
                        Regel("Wettelijke loonstaat", False)
                        naam = Tabel({"Per", "Datum", "NumIV", "Loon in geld", "Loon anders", "Aftrekposten", "SvwLoon", "ZvwLoon", "LH loon", "Loonheffing", "Bijdrage Zvw"})
                        ' The statutory ledger is split over two tables that both read the same
                        ' per-period list.
                        FillTableRangeWettelijkeLoonStaat1(report, naam, werkNemer.listWettelijkeLoonStaat)
                        naam = Tabel({"Per", "Datum", "Betaald", "Netto", "Arbeidskorting", "LLverlofkorting", "Recht THK", "THK", "Jong gehandicapt", "Werkbonus"})
                        FillTableRangeWettelijkeLoonStaat2(report, naam, werkNemer.listWettelijkeLoonStaat)
                    End If
                    If blokLoonStaatLogiSal Then
                        Regel("LogiSal loonstaat", False)
                        naam = Tabel({"Per", "Datum", "Dagen", "Grondslagloon", "Gewoon loon", "Bijz. loon", "Overig", "SvwLoon", "LH loon", "Loonheffing", "Inhouding", "Netto", "Arbeidskorting"})
                        FillTableRangeLogiSalLoonStaat(report, naam, werkNemer.listWettelijkeLoonStaat)
                    End If
                    If blokInhoudingenWn Then
                        Regel("Inhoudingen werknemer", False)
                        ' Deductions 1 to 30 fill three tables of ten; blok tells the fill routine
                        ' which ten to use.
                        For blok As Integer = 0 To 2
                            naam = Tabel(InhoudingKoppen("Per", blok))
                            FillTableRangeLoonStaatInhoudingenWn(report, naam, werkNemer.listInhoudingenWn, blok)
                        Next
                    End If
                    If blokInhoudingenWg Then
                        Regel("Premies werkgever", False)
                        For blok As Integer = 0 To 2
                            naam = Tabel(InhoudingKoppen("Per", blok))
                            FillTableRangeLoonStaatInhoudingenWG(report, naam, werkNemer.listInhoudingenWg, blok)
                        Next
                    End If
                    If blokDiversen Then
                        Regel("Diverse gegevens", False)
                        naam = Tabel({"Per", "Afdeling", "Per=0/Cum=1", "Ziektedagen", "Kostprijs", "Leeftijd", "Uren", "Normuren", "Overuren", "Contracturen", "Parttime", "LLverlofkorting", "Tabel"})
                        FillTableRangeLoonstaatDiversen(report, naam, werkNemer.listDiversen)
                    End If
                    If blokLoonCodes Then
                        Regel("Looncodes", False)
                        naam = Tabel(LoonCodeKoppen(printData.loonCodeHeaders.periodeHeader))
                        FillTableRangeLoonStaatLoonCodes(report, naam, werkNemer.listLoonCodes)
                    End If
                    ' Build-up and release use the same headers, but each is filled from its own
                    ' list.
                    If blokReserveringen Then
                        Regel("Reserveringen opbouw", False)
                        naam = Tabel(ReserveringKoppen(printData.reserveringHeaders.periodeHeader))
                        FillTableRangeLoonStaatReserveringenOpbouw(report, naam, werkNemer.listReserveringenOpbouw)
                        Regel("Reserveringen vrijval", False)
                        naam = Tabel(ReserveringKoppen(printData.reserveringHeaders.periodeHeader))
                        FillTableRangeLoonStaatReserveringenVrijval(report, naam, werkNemer.listReserveringenVrijval)
                    End If
                    If blokGrondSlagen Then
                        Regel("Opbouw grondslagen", False)
                        With printData.GrondSlagHeaders
                            naam = Tabel({"Per", "Lk", "Omschrijving", "Kostprijs", .grondSlagHeader1, .grondSlagHeader2, .grondSlagHeader3, .grondSlagHeader4, .grondSlagHeader5,
                                          .grondSlagHeader6, .grondSlagHeader7, .grondSlagHeader8, .grondSlagHeader9, .grondSlagHeader10})
                        End With
                        ' The fill routine receives both the per-period lines and the totals list
                        ' of the bases.
                        FillTableRangeLoonStaatGrondSlagen(report, naam, werkNemer.listGrondSlagen, werkNemer.listGrondSlagenTotaal)
                    End If
                    If blokMutaties Then
                        Regel("Mutaties", False)
                        naam = Tabel({"Per", "Datum", "Lk", "Omschrijving", "Bedrag", "Aantal/%"})
                        FillTableRangeLoonStaatMutaties(report, naam, werkNemer.listMutaties)
                    End If
                Next
            End If

            Fase = 30
            ' ErBnaam is cleared, so errors in the employer totals do not name the last employee
            ' printed.
            ErBnaam = ""
            ' The employer totals are added only when all employees were chosen.
            If alleWerkNemers Then
                rptFunctions.AddLegeRegel(report, layOutItems)
                Regel("Totalen werkgever", True)
                If blokLoonStaatWettelijk Then
                    naam = Tabel({"Werknemer", "Loon in geld", "Loon anders", "Aftrekposten", "SvwLoon", "ZvwLoon", "LH loon", "Loonheffing", "Bijdrage Zvw", "Betaald"})
                    ' Each totals table is fed the whole employee list of the print data.
                    FillTableRangeWettelijkeLoonStaatTotalen1(report, naam, printData.listLoonStaatWerknemer)
                    naam = Tabel({"Werknemer", "Betaald", "Netto", "Arbeidskorting", "LLverlofkorting"})
                    FillTableRangeWettelijkeLoonStaatTotalen2(report, naam, printData.listLoonStaatWerknemer)
                End If
                If blokLoonStaatLogiSal Then
                    naam = Tabel({"Werknemer", "Dagen", "Grondslagloon", "Gewoon loon", "Bijz. loon", "Overig", "SvwLoon", "LH loon", "Loonheffing", "Inhouding", "Netto", "Arbeidskorting"})
                    FillTableRangeLogiSalLoonStaatTotalen(report, naam, printData.listLoonStaatWerknemer)
                End If
                If blokInhoudingenWn Then
                    For blok As Integer = 0 To 2
                        naam = Tabel(InhoudingKoppen("Inhoudingen wn", blok))
                        FillTableRangeInhoudingenWnTotalen(report, naam, printData.listLoonStaatWerknemer, blok)
                    Next
                End If
                If blokInhoudingenWg Then
                    For blok As Integer = 0 To 2
                        naam = Tabel(InhoudingKoppen("Premies wg", blok))
                        FillTableRangeInhoudingenWgTotalen(report, naam, printData.listLoonStaatWerknemer, blok)
                    Next
                End If
                If blokDiversen Then
                    ' Two headers are empty, so those columns of the totals table are unnamed.
                    naam = Tabel({"Werknemer", "Afdeling", "", "Ziektedagen", "Kostprijs", "Uren", "Normuren", "Overuren", "", "Parttime"})
                    FillTableRangeDiversenTotalen(report, naam, printData.listLoonStaatWerknemer)
                End If
                If blokLoonCodes Then
                    naam = Tabel(LoonCodeKoppen("Werknemer"))
                    FillTableRangeLoonCodesTotalen(report, naam, printData.listLoonStaatWerknemer)
                End If
                If blokReserveringen Then
                    naam = Tabel(ReserveringKoppen("Werknemer"))
                    FillTableRangeReserveringenTotalen(report, naam, printData.listLoonStaatWerknemer)
                End If
            End If
        Catch ex As Exception
            ' The Catch ends the build early. What was added so far stays in the report, and Load
            ' still attaches it to the preview.
            ErModule = "LoonStaat - frm_03PrintLoonStaat - PrintActions" : ErPres()
        End Try
    End Sub

End Class
