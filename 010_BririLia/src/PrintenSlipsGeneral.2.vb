' Builds the data for one employee's salary slip report. VoorElkeSlip replays the employee's
' bookings in order up to the requested slip, updating the module-level cumulatives, reservations
' and cost-price figures. It then creates an objSalarisSpecificatie and passes it, with the list,
' to the kostprijs or salaris routine. GetBasisGegevensForReport copies employer, employee, period
' and cumulative values into it, and SetWerkNemerNaamGegevens and MaakPeriodeString supply the
' composed name and the period text. Display choices come from position flags in wg(40), SV(23),
' Engels and DemoVersie. Each routine resets fase and erBnaam, and on an exception records its
' name in erModule and calls ErPres instead of rethrowing, so a failing step leaves the
' specification partly filled.
Imports System.Math
Imports LogiSal.GeneralFunctions
Imports LogiSalDataClasses
Imports LogiSalClasses

Partial Module PrintenSlipsGeneral


    ''' <summary>
    ''' Reads the slip file of WgNr/EmpNr and walks its bookings from number 1 to the booking whose
    ''' SL(1,4) equals WensSlip. Every booking up to and including that one is folded into the
    ''' cumulatives, so the report totals run to that slip. A specification is built only when the
    ''' wanted slip is found.
    ''' </summary>
    Sub VoorElkeSlip(ByRef salarisSpecificaties As List(Of objSalarisSpecificatie))
        Dim BoeknNr As Integer = 0
        Dim FoutGegaan As Boolean = False
        ' Passed to CumulatievenBijwerken while bookings are processed, then copied onto the new
        ' specification, where it decides whether GetBasisGegevensForReport asks for the Zvw
        ' cumulatives.
        Dim erIsZvwLaag As Boolean = False
        Try
            fase = 0
            erBnaam = ""

            ' The shared accumulators must start empty for every slip because each booking in the
            ' loop adds to them; Array.Clear zeroes the first 60, 41 and 1005 elements from index
            ' 0.
            Array.Clear(ResM, 0, 60)
            Array.Clear(tvtM, 0, 60)

            Array.Clear(Cum, 0, 41)
            Array.Clear(Co, 0, 1005)

            ResMT = 0
            tvtMT = 0

            CoLaatste = 0

            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)
            Do Until BoeknEind = True
                BoeknNr = BoeknNr + 1
                LeesBoeking(BoeknNr)
                ' "LEEG" means no booking is left; reaching it before WensSlip counts as failure,
                ' so nothing is built.
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    FoutGegaan = True
                Else
                    FoutGegaan = False
                    ' The year is taken from the last four characters of the period date; a
                    ' booking in a year below ditJaar stops the run with a message and no report.
                    If ConvertToInt32(SL(1, 3).Substring(SL(1, 3).Length - 4)) < ditJaar Then
                        System.Windows.Forms.MessageBox.Show("Deze versie van LogiSal kan geen slips van voor " & ditJaar.ToString & " printen.", "LogiSal versie conflict", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        FoutGegaan = True
                        Exit Do
                    Else
                        ' Each call works on the booking just read, in this order: cumulatives,
                        ' reservations carried forward, released reservations, then the loon code
                        ' 143 check.
                        CumulatievenBijwerken(erIsZvwLaag)
                        ReserveringenDoortellen()
                        VrijgevallenReserveringen()
                        ControleLoonCode143()
                        fase = 1966
                        ' Leaving right after the wanted booking keeps later bookings out of the
                        ' totals.
                        If SL(1, 4) = WensSlip Then Exit Do
                    End If
                End If
            Loop


            ' FoutGegaan is False only when the loop left through the WensSlip match.
            If FoutGegaan = False Then
                ' In cost-price mode, gross/net and cost-price data are updated instead of running
                ' Slipmaak; the same flag later picks which routine fills the specification.
                If onderdeelKostPrijs = True Then
                    BrutoNettoBijwerken()
                    KostPrijsGegevensBijwerken()
                Else
                    Slipmaak()
                End If

                Dim specificatie As New objSalarisSpecificatie
                specificatie.erIsZvwLaag = erIsZvwLaag

                ' Basic data are filled first, then the kostprijs or salaris data, then the
                ' levensloop and subsidy parts on the same object.
                GetBasisGegevensForReport(specificatie)

                If onderdeelKostPrijs = True Then
                    GetKostPrijsDataToSalarisSpecificatie(salarisSpecificaties, specificatie)
                Else
                    GetSalarisDataToSalarisSpecificatie(salarisSpecificaties, specificatie)
                End If

                LevensLoopKortingForReport(specificatie)

                GetSubsidieData(specificatie)

            End If

        Catch ex As Exception
            ' erModule, together with the fase reached, is what ErPres has to report.
            erModule = "PrintenSlips - PrintenSlipsGeneral - VoorElkeSlip"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies employer, employee, period and year-to-date values from wg, Emp, SL and Cum, with
    ''' Dutch or English headers chosen by Engels. Optional lines depend on characters of wg(40):
    ''' index 0 sick days, 1 end date, 2 profession, 3 department, 4 work discount, 5 salary mode, 8
    ''' contract hours, 17 part-time, 34 ESS status, 40 BSN hidden, 43 hours. Each shown line raises
    ''' basisGegevensAantalRegels or CumulatievenAantalRegels.
    ''' </summary>
    Private Sub GetBasisGegevensForReport(ByRef salarisSpecificatie As objSalarisSpecificatie)
        Try
            fase = 0
            erBnaam = ""
            salarisSpecificatie.werkGeversNaam = wg(1)
            salarisSpecificatie.werkGeverAdres = (wg(2) & " " & wg(3)).Trim
            salarisSpecificatie.werkGeverNummer = WgNr
            ' "0000 AA" in the postcode field leaves only the city.
            If wg(4).Trim = "0000 AA" Then
                salarisSpecificatie.werkGeverPlaats = wg(5)
            Else
                salarisSpecificatie.werkGeverPlaats = wg(4) & " " & wg(5)
            End If

            salarisSpecificatie.werkNemerNummer = EmpNr

            SetWerkNemerNaamGegevens(salarisSpecificatie)

            ' In the demo version, a fixed address replaces the employee's street.
            If DemoVersie = True Then
                salarisSpecificatie.werkNemerAdres = "Demonstratiestraat 999"
            Else
                salarisSpecificatie.werkNemerAdres = Emp(3) & " " & Emp(4)
            End If
            If Emp(5).Trim = "0000 AA" Then
                salarisSpecificatie.werkNemerPlaats = Emp(6)
            Else
                salarisSpecificatie.werkNemerPlaats = Emp(5) & " " & Emp(6)

                ' A country field not starting with "NL" adds a second line with its text from the
                ' sixth character on; for example, "XX   Text" gives "Text". PadRight keeps both
                ' Substring calls in range for short values.
                If Emp(7) <> vbNullString AndAlso Emp(7).PadRight(2).Substring(0, 2).ToUpper() <> "NL" Then
                    salarisSpecificatie.werkNemerPlaats += Environment.NewLine & Emp(7).PadRight(5).Substring(5)
                End If

            End If
            salarisSpecificatie.werkNemerEmail = Emp(26).Trim
            salarisSpecificatie.loonNummerHeader = If(Engels, "Employee Code", "Loonnummer")
            ' Employer number, the letters "wn" and the employee number; for example, 12 and 345
            ' give "12wn345".
            salarisSpecificatie.loonNummer = WgNr & "wn" & EmpNr
            salarisSpecificatie.periodeDatumHeader = If(Engels, "Date", "Periodedatum")
            salarisSpecificatie.periodeDatum = SL(1, 3)
            salarisSpecificatie.periodeHeader = If(Engels, "Period", "Periode")
            salarisSpecificatie.periodeNummer = SL(1, 2)
            salarisSpecificatie.periodeNummerDatum = MaakPeriodeString()

            salarisSpecificatie.ContractAwfHeader = If(Engels, "Contract", "Contract")
            If Engels = True Then
                ' Translation is plain substring replacement in this order, so any other wording
                ' stays Dutch.
                salarisSpecificatie.ContractAwf = SL(5, 13).Replace("Bepaalde tijd", "Fixed time").Replace("Onbepaalde tijd", "Indefinite").Replace("Schr", "Signed").Replace("Niet", "Not").Replace("Oproep", "CallIn")
            Else
                salarisSpecificatie.ContractAwf = SL(5, 13)
            End If
            salarisSpecificatie.basisGegevensAantalRegels += 1

            salarisSpecificatie.VolgnrEss = SL(1, 9)

            salarisSpecificatie.aantalLoonDagenHeader = If(Engels, "Days", "Aantal loondagen")
            salarisSpecificatie.aantalLoonDagen = FormatNumber(SL(3, 3), 2, , False)
            salarisSpecificatie.basisGegevensAantalRegels = 4

            ' Flag index 0 shows sick days from SL(3,4); the same flag governs the sick-day
            ' cumulative further on.
            If wg(40).Substring(0, 1) = "1" Then
                salarisSpecificatie.aantalZiekteDagenHeader = If(Engels, "Sickness days", "Aantal ziektedagen")
                salarisSpecificatie.aantalZiekteDagen = FormatNumber(SL(3, 4), 2, , False)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If
            ' Like the padded reads further on, wg(40) is padded here, so a value shorter than
            ' 44 characters reads as a blank and the hours line is not shown.
            If (wg(40) & Space(44)).Substring(43, 1) = "1" Then
                salarisSpecificatie.aantalUrenHeader = If(Engels, "Hours", "Aantal verloonde uren")
                salarisSpecificatie.aantalUren = FormatNumber(SL(5, 4), 2, , False)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' Index 8 shows contract hours per week from SL(4,2).
            If wg(40).Substring(8, 1) = "1" Then
                salarisSpecificatie.arbeidsduurHeader = If(Engels, "Working hours/week", "Contracturen/week")
                salarisSpecificatie.arbeidsduur = FormatNumber(SL(4, 2), 2, , False)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' Index 17 shows the part-time factor multiplied by 100, so 0.8 appears as 80.00;
            ' wg(40) is first lengthened to 18 characters.
            If AddCharToString(wg(40), " ", 18).Substring(17, 1) = "1" Then
                salarisSpecificatie.partTimeFactorHeader = If(Engels, "Parttime factor", "Parttimefactor")
                salarisSpecificatie.partTimeFactor = FormatNumber(ConvertToDouble(SL(15, 3)) * 100, 2, , False)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            salarisSpecificatie.tabelLhKortingHeader = If(Engels, "Tax table/discount", "Tabel/lh-korting")
            salarisSpecificatie.tabelLhKorting = MaakTabelLoonHeffingString()
            salarisSpecificatie.basisGegevensAantalRegels += 1
            salarisSpecificatie.geboorteDatumHeader = If(Engels, "Date of birth", "Geboortedatum")
            ' When the slip's birth date differs from Emp(10), the slip date is still shown, but
            ' only the Dutch header marks the difference.
            If SL(18, 2) <> Emp(10) Then salarisSpecificatie.geboorteDatumHeader = If(Engels, "Date of birth", "Geboortedatum (wijkt af)")
            salarisSpecificatie.geboorteDatum = SL(18, 2)
            salarisSpecificatie.basisGegevensAantalRegels += 1
            ' Mid is 1-based, so position 41 is index 40; a "1" there hides the BSN line, while
            ' BSNess is always filled below.
            If Mid(wg(40), 41, 1) <> "1" Then
                salarisSpecificatie.BSNHeader = If(Engels, "Social security nr.", "BSN")
                salarisSpecificatie.BSN = Emp(9)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If
            salarisSpecificatie.BSNess = Emp(9)
            If wg(40).Substring(2, 1) = "1" Then
                salarisSpecificatie.beroepHeader = If(Engels, "Profession", "Beroep")
                salarisSpecificatie.beroep = Emp(13)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            If wg(40).Substring(3, 1) = "1" Then
                salarisSpecificatie.afdelingHeader = If(Engels, "Department", "Afdeling")
                ' SL(1,5) is the index into Afd.
                salarisSpecificatie.afdeling = Afd(ConvertToInt32(SL(1, 5)))
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If
            ' A historic start date in Emp(44) takes precedence over SL(10,1) unless it is empty
            ' or "00/00/0000".
            If Emp(44).Length <> 0 And Emp(44) <> "00/00/0000" Then
                salarisSpecificatie.datumInDienstHeader = If(Engels, "Hist. employment", "Hist dd in dienst")
                salarisSpecificatie.datumInDienst = Emp(44)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            Else
                salarisSpecificatie.datumInDienstHeader = If(Engels, "Date employed", "Datum in dienst")
                salarisSpecificatie.datumInDienst = SL(10, 1)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' The end date needs flag index 1 and an Emp(19) that passes IsDatum.
            If wg(40).Substring(1, 1) = "1" And IsDatum(Emp(19)) Then
                salarisSpecificatie.datumUitDienstHeader = If(Engels, "End employment", "Datum uit dienst")
                salarisSpecificatie.datumUitDienst = Emp(19)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' Index 5 chooses the salary line: "Y" hides it, "B" gives base salary, "U" gives
            ' hourly wage and "X" gives both. One line is counted for any character but "Y".
            If wg(40).Substring(5, 1) <> "Y" Then
                If wg(40).Substring(5, 1) = "B" Then
                    salarisSpecificatie.basisSalarisHeader = If(Engels, "Base salary", "Basissalaris")
                    salarisSpecificatie.basisSalaris = FormatNumber(SL(4, 5), 2, , False)
                ElseIf wg(40).Substring(5, 1) = "U" Then
                    salarisSpecificatie.basisUurLoonHeader = If(Engels, "Base wage hour", "Basisuurloon")
                    salarisSpecificatie.basisUurLoon = FormatNumber(SL(5, 5), 2, , False)
                ElseIf wg(40).Substring(5, 1) = "X" Then
                    salarisSpecificatie.basisSalarisHeader = If(Engels, "Base salary", "Basissalaris")
                    salarisSpecificatie.basisSalaris = FormatNumber(SL(4, 5), 2, , False)
                    salarisSpecificatie.basisUurLoonHeader = If(Engels, "Base wage hour", "Basisuurloon")
                    salarisSpecificatie.basisUurLoon = FormatNumber(SL(5, 5), 2, , False)
                End If
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' A value of 1 in wg(15) adds the minimum wage from SL(3,1).
            If Val(wg(15)) = 1 Then
                salarisSpecificatie.minimumLoonHeader = If(Engels, "Minimum wage", "Minimumloon")
                salarisSpecificatie.minimumLoon = FormatNumber(SL(3, 1), 2, , False)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            ' The free field needs both a non-blank label Emp(22) and a non-blank value Emp(23).
            If Emp(22).Trim.Length <> 0 And Emp(23).Trim.Length <> 0 Then
                salarisSpecificatie.vrijVeldHeader = Emp(22)
                salarisSpecificatie.vrijVeld = Emp(23)
                salarisSpecificatie.basisGegevensAantalRegels += 1
            End If

            salarisSpecificatie.heffingsLoonCumHeader = If(Engels, "Tax Wage", "Heffingsloon")
            ' Adds two Emp amounts to the cumulative; for example, Cum(34)=1000, Emp(125)="200"
            ' and Emp(175)="50" give 1250. Val reads a leading number and gives 0 for none.
            salarisSpecificatie.heffingsLoonCum = FormatNumber(Cum(34) + Val(Emp(125)) + Val(Emp(175)), 2, , , False)

            salarisSpecificatie.loonHeffingCumHeader = If(Engels, "Tax", "Loonheffing")
            ' Emp(102) is subtracted from Cum(37), unlike the other Emp amounts, which are added.
            salarisSpecificatie.loonHeffingCum = FormatNumber(Cum(37) + Val(Emp(102)) * -1, 2, , , False)

            ' Tax wage and tax always form the first two cumulative lines.
            salarisSpecificatie.CumulatievenAantalRegels = 2

            If wg(40).Substring(4, 1) = "1" Then
                salarisSpecificatie.arbeidsKortingCumHeader = If(Engels, "Wagediscount", "Arbeidskorting")
                salarisSpecificatie.arbeidsKortingCum = FormatNumber(Cum(36) + Val(Emp(110)), 2, , , False)
                salarisSpecificatie.CumulatievenAantalRegels += 1
            End If

            salarisSpecificatie.loonDagenCumHeader = If(Engels, "Days", "Loondagen")
            salarisSpecificatie.loonDagenCum = FormatNumber(Cum(35) + Val(Emp(107)), 2, , , False)
            salarisSpecificatie.CumulatievenAantalRegels += 1

            ' The sick-day total comes from Cum(40) alone and is shown only with flag index 0 and
            ' a non-zero value.
            If wg(40).Substring(0, 1) = "1" And Cum(40) <> 0 Then
                salarisSpecificatie.ziekteDagenCumHeader = If(Engels, "Sickness days", "Ziektedagen")
                salarisSpecificatie.ziekteDagenCum = FormatNumber(Cum(40), 2, , , , 0)
                salarisSpecificatie.CumulatievenAantalRegels += 1
            End If

            ' Stays 0 unless GetZvwCumulatieven sets it; 0 lies outside 1 to 30, so then no entry
            ' is skipped.
            Dim geenZvwRegelNr As Integer

            If salarisSpecificatie.erIsZvwLaag Then

                GetZvwCumulatieven(salarisSpecificatie, geenZvwRegelNr)

            End If

            ' Cumulatives 1 to 30 become extra lines, labelled from every thirtieth wg entry: i=1
            ' reads wg(50) and i=30 reads wg(920). The value adds Emp(180+i) and flips the sign;
            ' for example, Cum(2)=-75 with Emp(182)="0" shows 75. The line number set by
            ' GetZvwCumulatieven is left out.
            For i As Integer = 1 To 30
                If i <> geenZvwRegelNr Then
                    ' The test looks at Cum(i) only, so a zero cumulative is omitted even when
                    ' Emp(180+i) is non-zero.
                    If Cum(i) <> 0 Then
                        Dim geenZvwBedragCum As New objCumulatievenOverig
                        geenZvwBedragCum.header = wg(i * 30 + 20)
                        geenZvwBedragCum.waarde = FormatNumber((Cum(i) + Val(Emp(180 + i))) * -1, 2, , , , 0)
                        salarisSpecificatie.cumulatievenOverig.Add(geenZvwBedragCum)
                        salarisSpecificatie.CumulatievenAantalRegels += 1
                    End If
                End If

            Next


            If wg(26).Trim.Length > 0 Then salarisSpecificatie.boodschapWerkgever = wg(26).Trim
            If Emp(24).Trim.Length > 0 Then salarisSpecificatie.boodschapWerknemer = Emp(24).Trim
            If Emp(38).Trim.Length > 0 Then salarisSpecificatie.PdfWw = Emp(38).Trim

            ' Padding to 35 characters makes index 34 read as a space on a short wg(40), which
            ' gives Less; only an explicit "0" gives status 0.
            If (wg(40) & Space(35)).Substring(34, 1) = "0" Then salarisSpecificatie.EssEmpstatus = 0 Else salarisSpecificatie.EssEmpstatus = sociaalInformatie.Less
        Catch ex As Exception
            erModule = "PrintenSlips - PrintenSlipsGeneral - GetBasisGegevensForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the employee name from the surname Emp(1), the combined initials/infix field Emp(2)
    ''' and a title from Emp(11), in the order chosen by SV(23), and also stores the parts
    ''' separately.
    ''' </summary>
    Private Sub SetWerkNemerNaamGegevens(ByRef specificatie As objSalarisSpecificatie)
        Try
            fase = 0
            erBnaam = ""
            Dim geslacht As String, namen(4) As String, voorN, tussenV As String

            fase = 3
            'geslacht
            If Emp(11).Substring(1, 1) = "V" Then
                geslacht = "Mevr."
                If Engels = True Then
                    geslacht = "Ms."
                End If
            ElseIf Emp(11).Substring(1, 1) = "M" Then
                geslacht = "Dhr."
                If Engels = True Then
                    geslacht = "Mr."
                End If
            Else
                geslacht = ""
            End If

            fase = 10
            'voorletteren tussenvoegsel en naam
            Emp(2) = AddCharToString(Emp(2), " ", Emp(2).Length + 11)
            voorN = Emp(2).Substring(0, 10).Trim
            tussenV = Mid(Emp(2), 11, Len(Emp(2)) - 10).Trim

            fase = 20
            ' 1 puts the surname first, 2 the initials first, 3 title then surname, 4 title then
            ' initials, and 5 is like 3 in capitals; other numbers act as 3. Non-numeric text
            ' makes Convert.ToSingle throw.
            Select Case Convert.ToSingle(SV(23))
                Case 1
                    namen(1) = Emp(1).Trim
                    namen(2) = voorN
                    namen(3) = tussenV
                    namen(4) = ""
                Case 2
                    namen(1) = voorN
                    namen(2) = tussenV
                    namen(3) = Emp(1).Trim
                    namen(4) = ""
                Case 3
                    namen(1) = geslacht
                    namen(2) = Emp(1).Trim
                    namen(3) = voorN
                    namen(4) = tussenV
                Case 4
                    namen(1) = geslacht
                    namen(2) = voorN
                    namen(3) = tussenV
                    namen(4) = Emp(1).Trim
                Case 5
                    namen(1) = geslacht.ToUpper
                    namen(2) = Emp(1).ToUpper.Trim
                    namen(3) = voorN.ToUpper
                    namen(4) = tussenV.ToUpper
                Case Else
                    namen(1) = geslacht
                    namen(2) = Emp(1).Trim
                    namen(3) = voorN
                    namen(4) = tussenV
            End Select

            specificatie.werkNemerAchterNaam = Emp(1).Trim
            specificatie.werkNemerTussenVoegsel = tussenV
            specificatie.werkNemerVoorNaam = voorN
            ' Parts are joined even when empty; Trim removes only the outer spaces.
            specificatie.werkNemerNaam = (namen(1) & " " & namen(2) & " " & namen(3) & " " & namen(4)).Trim

            ' A BSN that is either the text "nothing" or empty gets BSNess from Emp(9), and also
            ' gets BSN unless position 41 of wg(40) hides it.
            If specificatie.BSN = "nothing" Then
                specificatie.BSNess = Emp(9)

                If Mid(wg(40), 41, 1) <> "1" Then
                    specificatie.BSN = Emp(9)
                End If
            End If
            If specificatie.BSN = "" Then
                specificatie.BSNess = Emp(9)

                If Mid(wg(40), 41, 1) <> "1" Then
                    specificatie.BSN = Emp(9)
                End If
            End If
        Catch ex As Exception
            erModule = "PrintenSlips - PrintenSlipsGeneral - SetWerkNemerNaamGegevens"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Returns the period number SL(1,2), with " = " and the month name appended when the
    ''' conditions below hold; for example, "3 = Maart", or "3 = March" in English. An error yields
    ''' "".
    ''' </summary>
    Private Function MaakPeriodeString() As String
        Try

            fase = 0
            erBnaam = ""
            Dim maand(12) As String
            maand(1) = "Januari"
            maand(2) = "Februari"
            maand(3) = "Maart"
            maand(4) = "April"
            maand(5) = "Mei"
            maand(6) = "Juni"
            maand(7) = "Juli"
            maand(8) = "Augustus"
            maand(9) = "September"
            maand(10) = "Oktober"
            maand(11) = "November"
            maand(12) = "December"
            ' Only names that differ are overridden; April, September, November and December are
            ' spelled the same in both languages.
            If Engels = True Then
                maand(1) = "January"
                maand(2) = "February"
                maand(3) = "March"
                maand(5) = "May"
                maand(6) = "June"
                maand(7) = "July"
                maand(8) = "August"
                maand(10) = "October"
            End If

            ' Needs wg(40) index 7 to read as 0 (the padding makes a short or blank flag count as
            ' 0), wg(21) to start with "0", Emp(90) to be "0" and the period to be below 13;
            ' period 13 therefore stays bare.
            If Val(AddCharToString(wg(40), " ", wg(40).Length + 8).Substring(7, 1)) = 0 And wg(21).Substring(0, 1) = "0" And Emp(90) = "0" And Val(SL(1, 2)) < 13 Then
                MaakPeriodeString = SL(1, 2) & " = " & maand(ConvertToInt32(SL(1, 2)))
            Else
                MaakPeriodeString = SL(1, 2)
            End If
        Catch ex As Exception
            erModule = "PrintenSlips - PrintenSlipsGeneral - MaakPeriodeString"
            ErPres()
            MaakPeriodeString = ""
        End Try
    End Function

End Module
