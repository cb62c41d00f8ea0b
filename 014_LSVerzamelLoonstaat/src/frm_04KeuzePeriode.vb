' Builds a collected payroll statement for the current employer and year, either for the whole
' year, for a range of booking periods or for a range of dates, optionally limited to one
' department and optionally also written to a semicolon-separated file. cmd_Printen_Click first
' runs PeriodeChecks, then stores the user's choice in shared variables (periodeVan, periodeTM,
' tijdvakVan, tijdvakTM, afdeling, VLperiodeKeuze). It then calls GetGegevens once per employee,
' and each call adds one data object to the print object's list. GetGegevens and its helpers
' PeriodeCheck, GetSlipGegevens and GetDataVorigJaar read those shared variables rather than the
' controls, so they must be set before the employee loop starts. BerekenTotalen then sums the
' list, GegevensNaarBestand exports it when asked, and frm_04Print receives the filled object for
' preview.
Imports LogiSal.GeneralFunctions

Public Class frm_04KeuzePeriode

    Private PTx As Int32

#Region "Form controls"

    ''' <summary>
    ''' Ends the whole run: it closes frm_04KiesWerkgever as well as this form.
    ''' </summary>
    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            ' Every handler and helper here follows the same pattern: it starts by clearing Fase
            ' and ErBnaam, and on an exception it puts its own name in ErModule and calls ErPres.
            Fase = 0
            ErBnaam = ""

            ' Must be set before Close, so that frm_04KeuzePeriode_FormClosing does not make
            ' frm_04KiesWerkgever visible again while the application is shutting down.
            quitingApplication = True
            CloseForm("frm_04KiesWerkgever")
            Close()

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub


    Private Sub cmd_Terug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' quitingApplication is not set here, so FormClosing shows frm_04KiesWerkgever again
            ' and the user returns to the employer choice.
            Me.Close()

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-cmd_Terug_Click"
            ErPres()
        End Try
    End Sub


    Private Sub cmd_Printen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Printen.Click
        Try
            Fase = 0
            ErBnaam = ""

            Dim verzamelLoonstaatPrint As New objVerzamelLoonstaatPrint
            Dim printPreview As frm_04Print

            ' Validation runs before any control is disabled, so leaving early here needs no
            ' restore of the buttons or cursor.
            If Not PeriodeChecks() Then
                Exit Sub
            End If

            ' Blocks a second run and leaving the form while the employees are processed; the
            ' buttons and cursor are restored when the save dialog is cancelled and after the
            ' preview opens.
            cmd_Printen.Enabled = False
            cmd_Terug.Enabled = False
            cmd_Einde.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            ' Vul de report header
            verzamelLoonstaatPrint.reportTitle = "Verzamelloonstaat " & ditJaar
            ' Combines today's date with the current time into one print timestamp.
            verzamelLoonstaatPrint.printTijd = "geprint: " & Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString
            verzamelLoonstaatPrint.werkGeverNaam = WgNr & " " & WG(1)
            verzamelLoonstaatPrint.loonHeffingsNummer = WG(12)

            ' Vul PeriodeRegel
            periodeRegel = " "
            verzamelLoonstaatPrint.periodeRegel = " "
            ' periodeVan is reset to 0 on every run, and it stays 0 unless a range of booking
            ' periods is chosen. GetGegevens relies on this when it decides whether to add the
            ' prior-year figures.
            periodeVan = 0

            ' If neither radio button is checked (the whole year is chosen), both period lines
            ' stay a single space.
            If rdb_Periode.Checked Then
                periodeVan = lgs_PeriodeVan.GetalAsInteger
                periodeTM = lgs_PeriodeTM.GetalAsInteger
                periodeRegel = "Dagen en bedragen betreffen periode " & periodeVan & " t/m " & periodeTM
                verzamelLoonstaatPrint.periodeRegel = "Dagen en bedragen betreffen periode " & periodeVan & " t/m " & periodeTM
            Else
                If rdb_Tijdvak.Checked Then
                    ' Rebuilds full dates by appending ditJaar to the dd/mm fields. PeriodeChecks
                    ' has already confirmed that both dates convert, so tijdvakVan and tijdvakTM
                    ' hold valid dates here.
                    ConvertToDate(lgs_TijdvakVan.DatumAsDagMaand & "/" & ditJaar, tijdvakVan)
                    ConvertToDate(lgs_TijdvakTM.DatumAsDagMaand & "/" & ditJaar, tijdvakTM)
                    periodeRegel = "Dagen en bedragen betreffen tijdvak van " & tijdvakVan & " t/m " & tijdvakTM
                    verzamelLoonstaatPrint.periodeRegel = "Dagen en bedragen betreffen tijdvak van " & tijdvakVan & " t/m " & tijdvakTM
                End If
            End If

            ' Vul de afdeling
            If Not cbo_Afdeling.Text.Length = 0 Then
                ' Load fills the combo with items of the form "number name", so the text before
                ' the first space is the department number; for example "12 Sales" gives 12. An
                ' empty text gives 0, which means no department filter.
                afdeling = ConvertToInt32(cbo_Afdeling.Text.Split(" "c)(0))
            Else
                afdeling = 0
            End If

            asciiExcel = chk_AsciiExcel.Checked
            If asciiExcel Then
                ' An empty file name means the dialog was cancelled or GetFileName failed. The
                ' controls are then restored and nothing is processed.
                asciiExcelBestand = GetFileName()
                If asciiExcelBestand.Length = 0 Then
                    Me.Cursor = Cursors.Default
                    cmd_Printen.Enabled = True
                    cmd_Terug.Enabled = True
                    cmd_Einde.Enabled = True
                    Exit Sub
                End If
            End If

            ' VLperiodeKeuze is True when "all periods" is unchecked. The messages only inform the
            ' user and do not change what is calculated.
            If Not VLperiodeKeuze Then
                MessageBox.Show("LogiSal berekent de PTfactor door het totaal aantal gewerkte uren" & Environment.NewLine &
                                    "te delen door het aantal uren dat gewerkt had moeten worden in het" & Environment.NewLine &
                                    "hele jaar." & Environment.NewLine &
                                    "Deze methode is geschikt voor de pensioengegevens." & Environment.NewLine &
                                    "Dit kan afwijken van boeking en loonstaat.",
                                    "LogiSal DN",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
            Else
                MessageBox.Show("U kiest niet voor het hele jaar. " & Environment.NewLine &
                                "LogiSal print nu geen einddatum en " & Environment.NewLine &
                                "berekent geen parttimefactor.",
                                "LogiSal DN",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End If


            ' Runs over EmpDex from 1 to EmpLaatste; the first four characters of each entry are
            ' the employee number.
            For werknemerTeller As Int32 = 1 To EmpLaatste
                EmpNr = EmpDex(werknemerTeller).Substring(0, 4)
                GetGegevens(verzamelLoonstaatPrint, werknemerTeller)
            Next

            ' Bereken de totalen
            BerekenTotalen(verzamelLoonstaatPrint)

            ' Maak het ascii bestand
            If asciiExcel Then
                GegevensNaarBestand(verzamelLoonstaatPrint)
            End If

            ' The preview gets the filled object, and this form is only hidden, so FormClosing
            ' does not fire yet and frm_04KiesWerkgever stays hidden.
            printPreview = New frm_04Print
            printPreview.SetVerzamelLoonstaatPrint = verzamelLoonstaatPrint
            printPreview.Show()
            Me.Cursor = Cursors.Default
            cmd_Printen.Enabled = True
            cmd_Terug.Enabled = True
            cmd_Einde.Enabled = True
            Me.Visible = False

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - cmd_Printen_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' De control grijs of actief maken
    ''' </summary>
    Private Sub SetControls(allePeriodes As Boolean)
        ' With allePeriodes True it clears both radio buttons and all four range fields and
        ' disables the period controls. With False it enables the period controls and checks
        ' rdb_Periode. The date fields are not enabled here; rdb_TijdVak_CheckedChanged does that
        ' when the user picks that option.
        Try
            Fase = 0
            ErBnaam = ""

            If allePeriodes Then
                cmd_Printen.Focus()
                ' Unchecking raises the CheckedChanged handlers, which set keuzePeriode and
                ' keuzeTijdvak to False, so PeriodeChecks then has nothing to check.
                rdb_Periode.Checked = False
                rdb_Tijdvak.Checked = False
                lgs_PeriodeVan.Reset()
                lgs_PeriodeTM.Reset()
                lgs_TijdvakVan.Reset()
                lgs_TijdvakTM.Reset()
            End If

            rdb_Periode.Enabled = Not allePeriodes
            rdb_Tijdvak.Enabled = Not allePeriodes
            lgs_PeriodeVan.Enabled = Not allePeriodes
            lgs_PeriodeTM.Enabled = Not allePeriodes
            ' Checking rdb_Periode raises rdb_Periode_CheckedChanged, which fills in the default
            ' range.
            rdb_Periode.Checked = Not allePeriodes

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-SetControls"
            ErPres()
        End Try
    End Sub
#End Region

#Region "radio buttons"

    Private Sub rdb_Periode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb_Periode.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""

            ' The handler runs on both check and uncheck, so keuzePeriode also drops to False when
            ' the user switches to the date option.
            keuzePeriode = rdb_Periode.Checked

            If rdb_Periode.Checked Then
                ' Defaults to periods 0 through WG(27). The date fields are cleared and disabled
                ' so that only one kind of range is active at a time.
                lgs_PeriodeVan.AddValue(0)
                lgs_PeriodeTM.AddValue(WG(27))
                lgs_PeriodeVan.Enabled = True
                lgs_PeriodeTM.Enabled = True
                lgs_TijdvakVan.Reset()
                lgs_TijdvakVan.Enabled = False
                lgs_TijdvakTM.Reset()
                lgs_TijdvakTM.Enabled = False
                lgs_PeriodeVan.Focus()
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-rdb_Periode_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_TijdVak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb_Tijdvak.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""

            ' Mirrors rdb_Periode_CheckedChanged: keuzeTijdvak follows the radio state in both
            ' directions.
            keuzeTijdvak = rdb_Tijdvak.Checked

            If rdb_Tijdvak.Checked Then
                keuzeTijdvak = True
                lgs_TijdvakVan.AddValue("01/01")
                ' Takes the first five characters of WG(28), matching the dd/mm format of the date
                ' field.
                lgs_TijdvakTM.AddValue(WG(28).Substring(0, 5))
                lgs_TijdvakVan.Enabled = True
                lgs_TijdvakTM.Enabled = True
                lgs_PeriodeVan.Reset()
                lgs_PeriodeVan.Enabled = False
                lgs_PeriodeTM.Reset()
                lgs_PeriodeTM.Enabled = False
                lgs_TijdvakVan.Focus()
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-rdb_TijdVak_CheckedChanged"
            ErPres()
        End Try
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks only the active mode. When neither keuzePeriode nor keuzeTijdvak is set (the whole
    ''' year), it returns True without checks. On a failure it shows a message, focuses the
    ''' offending field and returns False, which stops cmd_Printen_Click.
    ''' </summary>
    Private Function PeriodeChecks() As Boolean
        Try
            Fase = 0
            ErBnaam = ""

            If keuzePeriode Then
                If lgs_PeriodeVan.IsEmpty Then
                    MessageBox.Show("Veld 'Periode van' mag niet leeg zijn.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_PeriodeVan.Focus()
                    Return False
                End If
                If lgs_PeriodeTM.IsEmpty Then
                    MessageBox.Show("Veld 'Periode tot en met' mag niet leeg zijn.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_PeriodeTM.Focus()
                    Return False
                End If
                ' Compares the two fields as numbers. For example, "from 5 through 3" is rejected
                ' and the through-field is cleared.
                If lgs_PeriodeTM.GetalAsInteger < lgs_PeriodeVan.GetalAsInteger Then
                    MessageBox.Show("Veld 'Periode tot en met' kan niet kleiner zijn dan veld 'Periode van'.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_PeriodeTM.Reset()
                    lgs_PeriodeTM.Focus()
                    Return False
                End If
            ElseIf keuzeTijdvak Then
                If lgs_TijdvakVan.IsEmpty Then
                    MessageBox.Show("Veld 'Datum van' mag niet leeg zijn.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_TijdvakVan.Focus()
                    Return False
                End If
                If lgs_TijdvakTM.IsEmpty Then
                    MessageBox.Show("Veld 'Datum tot en met' mag niet leeg zijn.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_TijdvakTM.Focus()
                    Return False
                End If
                ' Compares the two fields as dates, not as text.
                If lgs_TijdvakTM.DatumAsDate < lgs_TijdvakVan.DatumAsDate Then
                    MessageBox.Show("Veld 'Datum tot en met' mag niet eerder zijn dan veld 'Datum van'.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    lgs_TijdvakTM.Reset()
                    lgs_TijdvakTM.Focus()
                    Return False
                End If
                ' Printen appends ditJaar, in which a day such as 29/02 may not exist.
                If Not ConvertToDate(lgs_TijdvakVan.DatumAsDagMaand & "/" & ditJaar, tijdvakVan) Or
                   Not ConvertToDate(lgs_TijdvakTM.DatumAsDagMaand & "/" & ditJaar, tijdvakTM) Then
                    MessageBox.Show("Veld 'Datum van' of 'Datum tot en met' is geen geldige datum.",
                                        "LogiSal DN",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    ' Both ConvertToDate calls run because Or does not short-circuit. On success
                    ' they have already filled tijdvakVan and tijdvakTM.
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-PeriodeChecks"
            ErPres()
            ' Returning False on an exception also stops printing.
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Vraag aan de gebruiker onder welke naam en in welk pad het te maken bestand moet worden opgeslagen.
    ''' </summary>
    Private Function GetFileName() As String
        ' Suggests "VerzLS" followed by the employer number and ".csv". The dialog opens in WG(36)
        ' when that folder exists, otherwise in the root of drive C. It returns an empty string on
        ' cancel or on an exception, and the caller treats that as an abort.
        Try
            Fase = 0
            ErBnaam = ""

            'Properties of the dialog box
            sfd_SaveFileAs.Title = "Verzamelloonstaat in CSV opslaan als"
            sfd_SaveFileAs.FileName = "VerzLS" & WgNr & ".csv"
            sfd_SaveFileAs.Filter = "csv bestanden (*.csv)|*.csv"
            sfd_SaveFileAs.FilterIndex = 1

            If System.IO.Directory.Exists(WG(36)) Then
                sfd_SaveFileAs.InitialDirectory = WG(36)
            Else
                sfd_SaveFileAs.InitialDirectory = "c:\"
            End If

            If sfd_SaveFileAs.ShowDialog() = DialogResult.OK Then
                Return sfd_SaveFileAs.FileName
            Else
                Return ""
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KeuzePeriode-PeriodeChecks"
            ErPres()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maak de classe verzamelloonstaat aan en vul deze met de gegevens van de werknemer. Reset eerst
    ''' alle eerdere waarden.
    ''' </summary>
    Private Sub GetGegevens(ByRef verzamelLoonstaatPrint As objVerzamelLoonstaatPrint, werknemerTeller As Int32)
        ' Builds one employee's entry. It reads the master data, fills the fixed fields, adds the
        ' prior-year figures when they apply, then reads the bookings one by one and adds those
        ' that pass the period and department filters. Finally it replaces partTime with the
        ' calculated factor.
        Try
            Fase = 0
            ErBnaam = ""

            ' EmpNr must be set before LeesEmpStam and LeesSlipFile run, because both work on the
            ' current employee.
            EmpNr = EmpDex(werknemerTeller).Substring(0, 4)
            LeesEmpStam()
            Dim verzamelLoonStaatData As New objVerzamelLoonStaatData
            verzamelLoonStaatData.werkNemerNummer = EmpNr
            verzamelLoonStaatData.werknemerNaam = CreateWerknemerNaam()
            verzamelLoonStaatData.bsn = Emp(9)
            verzamelLoonStaatData.geboorteDatum = Emp(10)
            ' Only the second character of Emp(11) is used.
            verzamelLoonStaatData.geslacht = Emp(11).Substring(1, 1)
            verzamelLoonStaatData.beroep = Emp(13)
            '        Periode van in dd/mm notatie
            If Emp(14).Substring(Emp(14).Length - 4) = ditJaar.ToString Then
                verzamelLoonStaatData.periodeVan = Emp(14).Substring(0, 5)
            Else
                verzamelLoonStaatData.periodeVan = "01/01"
            End If

            ' Einddatum kan ook GEEN zijn, dan moet AZ gebruikt worden
            If Not Emp(19).Substring(Emp(19).Length - 4) = ditJaar.ToString Then
                verzamelLoonStaatData.periodeTot = "31/12"
            Else
                verzamelLoonStaatData.periodeTot = Emp(19).Substring(0, 5)
            End If


            '        Nakijken ziekenfondsbijdragen
            verzamelLoonStaatData.ziekenFondsJaNee = CheckZiekenFondsJaNee()
            ' Gegevens vorig jaar
            If VLperiodeKeuze = False And periodeVan = 0 Or
               VLperiodeKeuze = False And (tijdvakVan.Day = 1 And tijdvakVan.Month = 1) Then
                GetDataVorigJaar(verzamelLoonStaatData)
            End If

            ' nu de gegevens van het lopende jaar
            Dim t As Int32 = 0
            Dim periodeOke As Boolean
            ' BoeknEind must be reset for each employee, or the loop would not run after the
            ' previous employee's last booking.
            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)
            Do While Not BoeknEind
                t = t + 1
                LeesBoeking(t)

                ' "LEEG" marks the end of the bookings. The rest of this pass still runs, so the
                ' check further down keeps the end marker itself from being added.
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                End If
                '-------------------------------------------------
                ' Maak check volledig jaar of periodes.
                '-------------------------------------------------
                If VLperiodeKeuze Then
                    ' PeriodeCheck is used only when part of the year is chosen; for the whole
                    ' year every booking counts.
                    periodeOke = PeriodeCheck()
                Else
                    periodeOke = True
                End If

                ' Check personeelsafdeling
                If afdeling <> 0 AndAlso ConvertToInt32(SL(1, 5)) <> afdeling Then
                    periodeOke = False
                End If

                If periodeOke And SL(1, 1) <> "LEEG" Then
                    GetSlipGegevens(verzamelLoonStaatData)
                End If
            Loop

            ' Bereken de parttime factor voor alle periodes
            verzamelLoonStaatData.partTime = BerekenPartTmeFactor(verzamelLoonStaatData)

            ' Voeg de gegevens van de werknemer toe aan de list
            verzamelLoonstaatPrint.listData.Add(verzamelLoonStaatData)

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - GetGegevens"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Maak de werknemer naam als 'Achternaam, voornaam tussenvoegsels'
    ''' </summary>
    Private Function CreateWerknemerNaam() As String
        ' The first ten characters of Emp(2) are the first name and the rest are the infixes; for
        ' example, a 13-character Emp(2) gives a first name from characters 1–10 and infixes from
        ' 11–13. The last Trim removes the trailing space when there are no infixes.
        Try
            Fase = 0
            ErBnaam = ""

            Dim tussenvoegsels As String = ""
            Dim voorNaam As String

            If Emp(2).Length < 11 Then
                voorNaam = Emp(2).Trim
            Else
                voorNaam = Emp(2).Substring(0, 10).Trim
                tussenvoegsels = Emp(2).Substring(10).Trim
            End If

            Return (Emp(1).Trim & ", " & voorNaam & " " & tussenvoegsels).Trim

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - CreateWerknemerNaam"
            ErPres()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Haal de gegevens uit het personeelsbestand van de vorige werkjaren.
    ''' </summary>
    Private Sub GetDataVorigJaar(werkNemer As objVerzamelLoonStaatData)
        ' Heffingsloon and SVW wage each add two Emp fields together; the day count and wage in
        ' money each come from a single field.
        Try
            Fase = 0
            ErBnaam = ""

            werkNemer.aantalDagenVorigJaar = ConvertToDouble(Emp(107))
            werkNemer.svwLoonVorigJaar = ConvertToDouble(Emp(127)) + ConvertToDouble(Emp(177))
            werkNemer.heffingsLoonVorigJaar = ConvertToDouble(Emp(125)) + ConvertToDouble(Emp(175))
            werkNemer.loonInGeldVorigJaar = ConvertToDouble(Emp(121))

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - GetDataVorigJaar"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Kijk of de huidige boeksom, of tijdvak past in de aangegeven periode of tijdvak.
    ''' </summary>
    Private Function PeriodeCheck() As Boolean
        ' Both ranges include their ends. In period mode SL(1, 2) is read with Val, so for a range
        ' of 3–6 a booking in period 6 counts and one in period 7 does not. In date mode a booking
        ' whose date in SL(1, 3) does not convert is excluded.
        Try
            Fase = 0
            ErBnaam = ""

            If keuzePeriode Then
                If Val(SL(1, 2)) >= periodeVan And Val(SL(1, 2)) <= periodeTM Then
                    Return True
                End If
            Else
                Dim boekDatum As Date
                If ConvertToDate(SL(1, 3), boekDatum) Then
                    If tijdvakVan <= boekDatum And
                       tijdvakTM >= boekDatum Then
                        Return True
                    End If
                End If
            End If
            Return False

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - PeriodeCheck"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Haal de gegevens uit de salarisboekingen.
    ''' </summary>
    Private Sub GetSlipGegevens(ByRef werkNemer As objVerzamelLoonStaatData)
        ' Adds one booking to the employee's running totals; days, hours, partTime and wage in
        ' money are always added.
        Try
            Fase = 0
            ErBnaam = ""

            Dim inhSl As Boolean

            werkNemer.aantalDagen += ConvertToDouble(SL(3, 3))
            werkNemer.aantalUren += ConvertToDouble(SL(5, 4))
            werkNemer.partTime += ConvertToDouble(SL(15, 3))
            If werkNemer.partTime > 0 Then
                PTx = PTx + 1
            End If

            ' When SL(15, 5) is positive, it is subtracted from SL(8, 1) + SL(6, 1). The clamp
            ' applies to the running total, not to this booking: a total of 100 plus 20 + 10 − 150
            ' gives −20, which becomes 0.
            If ConvertToDouble(SL(15, 5)) > 0 Then
                werkNemer.heffingsLoon += ConvertToDouble(SL(8, 1)) + ConvertToDouble(SL(6, 1)) - ConvertToDouble(SL(15, 5))
                If werkNemer.heffingsLoon < 0 Then werkNemer.heffingsLoon = 0
            Else
                ' Character 1 of SL(19, 2) decides whether SL(8, 5) + SL(6, 5) counts toward
                ' heffingsloon, and character 4 decides whether the same sum counts toward SVW
                ' wage.
                If SL(19, 2).Substring(0, 1) = "1" Then
                    werkNemer.heffingsLoon += ConvertToDouble(SL(8, 5)) + ConvertToDouble(SL(6, 5))
                End If

                If SL(19, 2).Substring(3, 1) = "1" Then
                    werkNemer.svwLoon += ConvertToDouble(SL(8, 5)) + ConvertToDouble(SL(6, 5))
                End If
                inhSl = False
                If SL(2, 4).Substring(0, 1) = "1" Then
                    ' Pension fund 1 = OBP
                    If SL(16, 3).IndexOf("PI0=") <> -1 Then
                        ' Reads the 10 characters after the "PI0=" tag in SL(16, 3) as a number
                        ' and divides it by 100; for example, "PI0=0000012345" adds 123.45.
                        werkNemer.pensioen += ConvertToDouble(SL(16, 3).Substring(SL(16, 3).IndexOf("PI0=") + 4, 10)) / 100
                        inhSl = True
                    End If

                End If
                ' The second pension fund is read only when nothing was taken from the first, so
                ' one booking never adds both.
                If Not inhSl And SL(2, 4).Substring(1, 1) = "1" Then
                    ' Pension fund 2 = Bedrijfstakpensioenfonds
                    If SL(16, 3).IndexOf("PI1=") <> -1 Then
                        werkNemer.pensioen += ConvertToDouble(SL(16, 3).Substring(SL(16, 3).IndexOf("PI1=") + 4, 10)) / 100
                    End If
                End If
            End If

            ' Bepaal het bruto loon in geld
            werkNemer.loonInGeld += GetLoonInGeld()

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - GetSlipGegevens"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Bereken de parttimefactor
    ''' </summary>
    Private Function BerekenPartTmeFactor(ByRef werkNemer As objVerzamelLoonStaatData) As Double
        ' Counts the employment days this year (inclusive, capped at 365) and scales a full-year
        ' hour total by that share. The factor is the hours worked divided by that expected total,
        ' rounded to 4 decimals.
        Try
            Fase = 0
            ErBnaam = ""

            Const kalenderDagen As Double = 365
            Dim PartDagLoon2 As Double = kalenderDagen
            Dim startDatum As String
            Dim eindDatum As String
            '        Berekening van het aantal dagen
            If Emp(14) <> "00/00/000" Then
                startDatum = Emp(14)
                ' A start date in an earlier year than instellingen.boekJaar is moved to 1 January
                ' of ditJaar.
                If startDatum.Substring(6, 4) < instellingen.boekJaar Then
                    startDatum = "01/01/" & ditJaar
                End If
            Else
                startDatum = "01/01/" & ditJaar
            End If

            ' A zero date or an empty "/ /" end date means no end, so 31 December of ditJaar is
            ' used.
            If Not Emp(19) = "00/00/0000" And Not Emp(19).Replace(" ", "") = "//" Then
                eindDatum = Emp(19)
            Else
                eindDatum = "31/12/" & ditJaar
            End If

            ' The + 1 counts both the first and the last day, so a full year gives 365 days.
            PartDagLoon2 = DateDifference(eindDatum, startDatum, returnType.returnTotaalDagen) + 1

            '                Voorkomen dat het aantal dagen meer wordt dan wat in 1 jaar kan zijn
            If PartDagLoon2 > kalenderDagen Then
                PartDagLoon2 = kalenderDagen
            End If

            Dim werkDagenInJaar As Int32
            ' PadRight(7) makes Substring(6, 1) safe on a short WG(43). The 7th character picks
            ' 261 or 260 work days, or dagenInJaar for "1" and for any other value.
            If WG(43).PadRight(7).Substring(6, 1) = "0" Then
                werkDagenInJaar = 261
            ElseIf WG(43).PadRight(7).Substring(6, 1) = "1" Then
                werkDagenInJaar = dagenInJaar
            ElseIf WG(43).PadRight(7).Substring(6, 1) = "2" Then
                werkDagenInJaar = 260
            Else
                werkDagenInJaar = dagenInJaar
            End If

            '                De juiste PT Factor opzoeken
            PartDagLoon2 = PartDagLoon2 / kalenderDagen * werkDagenInJaar * (ConvertToInt32(WG(18)) / 5)
            PartDagLoon2 = Math.Round(werkNemer.aantalUren / PartDagLoon2, 4)

            ' Compares with the full-year hours whatever the employment span. With the numbers
            ' above, 2085 hours differs by 3, which is below 6, so the factor becomes 1.
            Dim difUren As Double = Math.Abs(Math.Round(werkNemer.aantalUren - (werkDagenInJaar * ConvertToInt32(WG(18)) / 5), 2))
            If difUren < 6 Then
                PartDagLoon2 = 1
            End If
            ' Only SectorID "035" may keep a factor above 1.
            If SectorID <> "035" And
               PartDagLoon2 > 1 Then
                PartDagLoon2 = 1
            End If
            Return PartDagLoon2

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - BerekenPartTimeFactor"
            ErPres()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Zet de gegevens in een bestand zodat de gebruiker dit kan vervolkoment in andere programma's.
    ''' </summary>
    Private Sub GegevensNaarBestand(ByRef verzamelLoonstaatPrint As objVerzamelLoonstaatPrint)
        ' Creates or overwrites the chosen file and writes a header line, one line per employee
        ' and a totals line, all separated by semicolons. ErBnaam holds the file path while the
        ' file is written.
        Try
            Fase = 0
            ErBnaam = ""

            Dim delim As String = ";"
            ErBnaam = asciiExcelBestand
            'Create (or overwrite) the file
            Using sw As New System.IO.StreamWriter(ErBnaam)
                'Write header
                sw.WriteLine("Nr" & delim &
                             "Naam" & delim &
                             "Bsn" & delim &
                             "Geboren" & delim &
                             "m/v" & delim &
                             "Van" & delim &
                             "t/m" & delim &
                             "Dagen" & delim &
                             "Uren" & delim &
                             "Parttime" & delim &
                             "LnInGeld" & delim &
                             "SVWLoon" & delim &
                             "Heffingsloon" & delim &
                             "GrPens")

                ' Write data
                Dim werkNemer As objVerzamelLoonStaatData
                For Each werkNemer In verzamelLoonstaatPrint.listData
                    ' The values are written with their default text form, so the decimal
                    ' separator follows the current culture.
                    sw.WriteLine(werkNemer.werkNemerNummer & delim &
                                 werkNemer.werknemerNaam & delim &
                                 werkNemer.bsn & delim &
                                 werkNemer.geboorteDatum & delim &
                                 werkNemer.geslacht & delim &
                                 werkNemer.periodeVan & delim &
                                 werkNemer.periodeTot & delim &
                                 werkNemer.aantalDagen & delim &
                                 werkNemer.aantalUren & delim &
                                 werkNemer.partTime & delim &
                                 werkNemer.loonInGeld & delim &
                                 werkNemer.svwLoon & delim &
                                 werkNemer.heffingsLoon & delim &
                                 werkNemer.pensioen)
                Next

                'Totaalregel
                sw.WriteLine("Totaal" & delim &
                             "" & delim &
                             "" & delim &
                             "" & delim &
                             "" & delim &
                             "" & delim &
                             "" & delim &
                             FormatNumber(verzamelLoonstaatPrint.aantalDagenTotaal, 2) & delim &
                             FormatNumber(verzamelLoonstaatPrint.aantalUrenTotaal, 2) & delim &
                             FormatNumber(verzamelLoonstaatPrint.partTimeTotaal, 4) & delim &
                             FormatNumber(verzamelLoonstaatPrint.loonInGeldTotaal, 2) & delim &
                             FormatNumber(verzamelLoonstaatPrint.svwLoonTotaal, 2) & delim &
                             FormatNumber(verzamelLoonstaatPrint.heffingsLoonTotaal, 2) & delim &
                             FormatNumber(verzamelLoonstaatPrint.pensioenTotaal, 2) & delim)
            End Using
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - GegevensNaarBestand"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Als het formulier gesloten wordt, wordt het keuzeformulier weer zichttbaar (mits het hele programma niet gesloten wordt).
    ''' </summary>
    Private Sub frm_04KeuzePeriode_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""

            ' Application.OpenForms looks the form up by name. When the user only steps back, the
            ' employer choice becomes visible again.
            If Not quitingApplication Then
                Application.OpenForms.Item("frm_04KiesWerkgever").Visible = True
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - frm_04KeuzePeriode_FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Controleer welke toetsen gebruikt zijn.
    ''' </summary>
    Private Sub frm_04KeuzePeriode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Enter moves the focus to the next control as Tab would; F1 and F2 both open the help
            ' page.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.salaris.example/kennisbank/verzamelloonstaat")
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - frm_04KeuzePeriode_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Check of er ziekenfondsbijdragen zijn verschuldigd.
    ''' </summary>
    Private Function CheckZiekenFondsJaNee() As String
        Try
            Fase = 0
            ErBnaam = ""

            ' Checks WG at indices 73, 103, … up to 943 (t * 30 + 43 for t = 1 to 30) and returns
            ' "J" at the first "1".
            Dim t As Int32
            For t = 1 To 30
                If WG(t * 30 + 43) = "1" Then
                    Return "J"
                End If
            Next
            Return "N"
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - CheckZiekenFondsJaNee"
            ErPres()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Geef het bruto loon in geld terug.
    ''' </summary>
    Private Function GetLoonInGeld() As Double
        Try
            Fase = 0
            ErBnaam = ""

            Dim tmLoonInGeld As Double = 0
            ' Only rows 20 up to SlLaatste − 1 with a wage code from 100 to 199 are looked at. The
            ' code minus 100 indexes LK, so code 137 uses LK(4, 37) and LK(3, 37).
            For t = 20 To SlLaatste - 1
                ' EEN _KA_ als eerste teken Een _19_ als teken in de loonsoortksentabel
                If ConvertToDouble(SL(t, 1)) >= 100 And ConvertToDouble(SL(t, 1)) < 200 Then
                    ' A code counts when characters 5 and 10 of its LK(4) text are "1", character
                    ' 28 is neither "E" nor "F", and LK(3) is not 15.
                    If LK(4, ConvertToInt32(SL(t, 1)) - 100).Substring(4, 1) = "1" And
                       LK(4, ConvertToInt32(SL(t, 1)) - 100).Substring(9, 1) = "1" And
                       LK(4, ConvertToInt32(SL(t, 1)) - 100).Substring(27, 1) <> "E" And
                       LK(4, ConvertToInt32(SL(t, 1)) - 100).Substring(27, 1) <> "F" And
                       ConvertToDouble(LK(3, ConvertToInt32(SL(t, 1)) - 100)) <> 15 Then
                        tmLoonInGeld += ConvertToDouble(SL(t, 3))
                    End If
                    ' A code with "F" as character 28 always counts; one with "E" never does.
                    If LK(4, ConvertToInt32(SL(t, 1)) - 100).Substring(27, 1) = "F" Then
                        tmLoonInGeld += ConvertToDouble(SL(t, 3))
                    End If
                End If
            Next

            Return tmLoonInGeld

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - CheckZiekenFondsJaNee"
            ErPres()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Bereken de totalen van het printblad.
    ''' </summary>
    Private Sub BerekenTotalen(ByRef verzamelLoonstaatPrint As objVerzamelLoonstaatPrint)
        Try
            Fase = 0
            ErBnaam = ""

            ' Adds each employee's prior-year and current-year figures to the totals. The print
            ' object is new for each run, so the totals start from whatever it holds when created.
            For Each werkNemer In verzamelLoonstaatPrint.listData
                verzamelLoonstaatPrint.aantalDagenTotaal += werkNemer.aantalDagenVorigJaar + werkNemer.aantalDagen
                verzamelLoonstaatPrint.aantalUrenTotaal += werkNemer.aantalUrenVorigJaar + werkNemer.aantalUren
                verzamelLoonstaatPrint.partTimeTotaal += werkNemer.partTimeVorigJaar + werkNemer.partTime
                verzamelLoonstaatPrint.loonInGeldTotaal += werkNemer.loonInGeldVorigJaar + werkNemer.loonInGeld
                verzamelLoonstaatPrint.svwLoonTotaal += werkNemer.svwLoonVorigJaar + werkNemer.svwLoon
                verzamelLoonstaatPrint.heffingsLoonTotaal += werkNemer.heffingsLoonVorigJaar + werkNemer.heffingsLoon
                verzamelLoonstaatPrint.pensioenTotaal += werkNemer.pensioenVorigJaar + werkNemer.pensioen
            Next

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - BerekenTotalen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Zet de controls in het form op de juiste waarde.
    ''' </summary>
    Private Sub frm_04KeuzePeriode_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""

            ' LeesWgAfd must run first so that Afd holds names. The combo always gets 100 entries,
            ' numbered 1 to 100, whether or not a department name is set.
            LeesWgAfd()
            cbo_Afdeling.Items.Clear()
            For t = 1 To 100
                cbo_Afdeling.Items.Add(t & " " & Afd(t))
            Next
            ' Applies the checkbox's initial state so the controls match it before the user
            ' changes anything.
            SetControls(chk_AllePeriodes.Checked)

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - frm_04KeuzePeriode_Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Kijk of de werknemer in de afdeling werkt die is geselecteerd.
    ''' </summary>
    Private Function WerknemerInAfdeling() As Boolean
        Try
            Fase = 0
            ErBnaam = ""

            ' Reloads the master data for the current EmpNr, then compares Emp(17) with afdeling
            ' as text.
            LeesEmpStam()
            If Emp(17) = afdeling.ToString Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - WerknemerInAfdeling"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Toon de periodekeuzes alleen als alle periodes niet is gekozen.
    ''' </summary>
    Private Sub chk_AllePeriodes_CheckedChanged_1(sender As Object, e As System.EventArgs) Handles chk_AllePeriodes.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""

            ' VLperiodeKeuze is the inverse of the checkbox; GetGegevens and the messages in
            ' cmd_Printen_Click read it.
            VLperiodeKeuze = Not chk_AllePeriodes.Checked
            SetControls(chk_AllePeriodes.Checked)
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KeuzePeriode - chk_AllePeriodes_CheckedChanged"
            ErPres()
        End Try
    End Sub

End Class
