' Turns the payroll results held in module-level arrays (SL, ResStam, ResC, Emp, WG, Cum, Co) into
' print rows and then into objSalarisSpecificatie objects for the slip report. The ...ForReport
' and ...PrintMatrix routines write into the shared matrices PR, ResM and tvtM and advance their
' counters (printTeller, ResMT, tvtMT). GetSalarisDataToSalarisSpecificatie then copies those
' matrices into the specification and adds it to the list, so it only sees rows that were filled
' before it runs. Every routine first clears Fase and ErBnaam, and on an exception sets ErModule,
' calls ErPres and stops, leaving whatever it had written so far.
Imports LogiSalDataClasses
Imports System.Text
Imports LogiSalClasses
Imports SelnoDor

Partial Module PrintenSlipsGeneral

    ' gecheckt 03-02-2018
    Private Function SnipperUrenNaarPrintMatrix() As Boolean

        Try
            '***************
            'VRIJSTELLING
            '***************
            Fase = 0
            ErBnaam = ""

            ' True as soon as one of reservations 1 to 9 is active in ResStam columns 1 and 5, has
            ' "J" as the second character of its Emp(110+n) entry, and has a type in ResStam
            ' column 9 from 16 to 19 inclusive; TvtGegevensForReport uses the same flags but with
            ' no upper limit on the type.
            For printTel = 1 To 9
                If ResStam(printTel, 1) = "J" AndAlso (ResStam(printTel, 5) = "J" _
                                And Mid(Emp(110 + printTel), 2, 1) = "J") AndAlso (Val(ResStam(printTel, 9)) >= 16 And Val(ResStam(printTel, 9)) <= 19) Then

                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ' ErModule names the failing routine for ErPres; here the function also reports False,
            ' so a failure reads the same as finding no matching reservation.
            ErModule = "PrintenSlips - PrintenSlipsGeneral - SnipperUrenNaarPrintMatrix"
            ErPres()
            Return False
        End Try

    End Function

    ' Geascheckt: 3-2-2018
    Private Sub KostenBeschikkingArtiestForReport(ByRef printTeller As Integer)
        Try
            ' ------- Kostenvrijstelling artiesten -------
            Fase = 0
            ErBnaam = ""
            ' A row is only added when the amount in SL(15,5) is nonzero and either Emp(72) or
            ' Emp(76) equals 1. printTeller moves forward by two, so one PR row is skipped before
            ' the new one.
            If Val(SL(15, 5)) <> 0 AndAlso (Val(Emp(72)) = 1 Or Val(Emp(76)) = 1) Then
                printTeller += 2
                PR(printTeller, 1) = "Artiest aftrek"
                If Engels Then PR(printTeller, 1) = "Artist deduct"
                ' Commas become points because Val only treats a point as the decimal separator:
                ' "12,50" gives 12.5 this way, while Val("12,50") would stop at the comma and give
                ' 12.
                PR(printTeller, 2) = FormatNumber(Val(SL(15, 5).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 3) = FormatNumber(Val(SL(15, 5).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 4) = ""
                PR(printTeller, 5) = ""
                PR(printTeller, 6) = ""
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - KostenBeschikkingArtiestForReport"
            ErPres()
        End Try
    End Sub


    Private Sub NedecoVrijstellingForReport(ByRef printTeller As Integer)
        Try
            ' ------- Nedecovrijstelling -------
            Fase = 0
            ErBnaam = ""
            If Val(SL(19, 3)) > 0 Then
                ' The 20% label is chosen when SL(19,5) starts with "Prost", otherwise 30%.
                ' SL(19,5) needs at least five characters, or Substring throws, the Catch runs,
                ' and neither label nor amount is written.
                If SL(19, 5).Substring(0, 5) = "Prost" Then
                    printTeller += 2
                    PR(printTeller, 1) = "Vrijstelling 20%"
                    If Engels Then PR(printTeller, 1) = "Deduction 20%"
                Else
                    printTeller += 2
                    PR(printTeller, 1) = "Vrijstelling 30%"
                    If Engels Then PR(printTeller, 1) = "Deduction 30%"
                End If
                PR(printTeller, 2) = FormatNumber(Val(SL(19, 3).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 3) = FormatNumber(Val(SL(19, 3).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 4) = ""
                PR(printTeller, 5) = ""
                PR(printTeller, 6) = ""
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - NedecoVrijstellingForReport"
            ErPres()
        End Try
    End Sub

    ' Geascheckt 3-2-2018
    Private Sub ReserveringPerStukNaarPrintmatrix()
        Try
            Dim OpbouwBeginEind(1) As Double, Telling As String,
                TotaalIKB As String, EerstePrintRegel As Integer, Oopslaan As Double

            Fase = 0
            ErBnaam = ""

            ' *****************
            ' RESERVERING
            ' *****************

            For ResTel = 1 To 9
                ' Unlike the TVT routine, this needs both the first and second characters of
                ' Emp(110+n) to be "J", and the type in ResStam column 9 must be below 16.
                If ResStam(ResTel, 1) = "J" AndAlso _
                                (ResStam(ResTel, 5) = "J" And Emp(110 + ResTel).Substring(0, 1) = "J" And Emp(110 + ResTel).Substring(1, 1) = "J") AndAlso
                                Val(ResStam(ResTel, 9)) < 16 Then
                    Oude = "nee"
                    ' First pass: every SL row from 20 to SlLaatste whose code in column 1 is 950
                    ' plus the reservation number adds a ResM row. ResMT is only incremented here,
                    ' never reset, so numbering continues from whatever count the caller left.
                    For p = 20 To SlLaatste
                        If Val(SL(p, 1)) = 950 + ResTel Then
                            ResMT += 1
                            ResM(1, ResMT) = ResStam(ResTel, 2)
                            ' The SL columns are swapped on the way in: ResM row 3 takes SL column
                            ' 4 and ResM row 4 takes SL column 3.
                            ' GetSalarisDataToSalarisSpecificatie later reads ResM rows 2 to 5 as
                            ' grondslag, percentage, opbouw and cumulatief.
                            ResM(2, ResMT) = FormatNumber(Val(SL(p, 2).Replace(",", ".")), 2, False, False, False, 0)
                            ResM(3, ResMT) = FormatNumber(Val(SL(p, 4).Replace(",", ".")), 2, False, False, False, 0)
                            ResM(4, ResMT) = FormatNumber(Val(SL(p, 3).Replace(",", ".")), 2, False, False, False, 0)
                            ResM(5, ResMT) = FormatNumber(ResC(ResTel), 2, False, False, False, 0)
                            Oude = "ja"
                        End If
                    Next p

                    ' Als er nog niets is weggezet...
                    ' Er is in deze maand nog niets uitbetaald
                    If Oude = "nee" Then
                        ' Fallback when no row had the code in column 1: the code is searched for
                        ' inside the text of SL column 5 instead.
                        For p = 20 To SlLaatste
                            If SL(p, 5).Length > 2 Then
                                ' Padding with 13 spaces keeps Substring(10,3) in range for short
                                ' texts. A three-character text is padded to 16 characters, so
                                ' characters 10 to 12 are spaces, Val gives 0, and the row does
                                ' not match.
                                TotaalIKB = SL(p, 5).PadRight(SL(p, 5).Length + 13, " "c)
                                TotaalIKB = TotaalIKB.Substring(10, 3)
                                If Val(TotaalIKB) = 950 + ResTel Then
                                    Telling = SL(p, 5).Substring(SL(p, 5).Length - 3)
                                    ResMT += 1
                                    ResM(1, ResMT) = ResStam(ResTel, 2)
                                    ResM(2, ResMT) = FormatNumber(Val(SL(p, 2).Replace(",", ".")), 2, False, False, False, 0)
                                    ResM(3, ResMT) = FormatNumber(Val(SL(p, 4).Replace(",", ".")), 2, False, False, False, 0)
                                    ' The last character of SL(p,5) is used as a reservation index
                                    ' into ResStam. When that reservation's type is 11, column 2
                                    ' becomes SL2 minus SL3 (SL2 = 100, SL3 = 30 gives (30 - 100)
                                    ' * -1 = 70) and column 4 takes SL3. Otherwise opbouw is shown
                                    ' as 0.
                                    If Val(ResStam(ConvertToInt32(SL(p, 5).Substring(SL(p, 5).Length - 1)), 9)) = 11 Then
                                        Getal = (Val(SL(p, 3).Replace(",", ".")) - Val(SL(p, 2).Replace(",", "."))) * -1
                                        ResM(2, ResMT) = FormatNumber(Getal, 2, False, False, False, 0)  ' erg lomp maar werkt het
                                        ResM(4, ResMT) = FormatNumber(Val(SL(p, 3).Replace(",", ".")), 2, False, False, False, 0)
                                    Else
                                        ResM(4, ResMT) = FormatNumber(0.0, 2, False, False, False, 0)
                                    End If
                                    ResM(5, ResMT) = FormatNumber(ResC(ResTel), 2, False, False, False, 0)
                                    Oude = "ja"
                                End If
                            End If
                        Next
                    End If
                    ' Nothing was found in either pass, so only the balance is shown. That balance
                    ' is ResC plus column 3 of the last SL row, parsed without the comma
                    ' replacement used elsewhere. A "Lening/loonbeslag" reservation is left out
                    ' unless its ResC is positive; any other reservation is always listed.
                    If Oude = "nee" Then
                        If ResStam(ResTel, 2).Trim = "Lening/loonbeslag" Then
                            If ResC(ResTel) > 0 Then
                                ResMT += 1
                                ResM(1, ResMT) = ResStam(ResTel, 2)
                                ResM(2, ResMT) = ""
                                ResM(3, ResMT) = ""
                                ResM(4, ResMT) = ""
                                ResM(5, ResMT) = FormatNumber(ResC(ResTel) + Val(SL(SlLaatste, 3)), 2, False, False, False, 0)
                            End If
                        Else
                            ResMT += 1
                            ResM(1, ResMT) = ResStam(ResTel, 2)
                            ResM(2, ResMT) = ""
                            ResM(3, ResMT) = ""
                            ResM(4, ResMT) = ""
                            ResM(5, ResMT) = FormatNumber(ResC(ResTel) + Val(SL(SlLaatste, 3)), 2, False, False, False, 0)
                        End If
                    End If

                End If
            Next ResTel

            ' In sector "035" the leading ResM rows are folded into a single "Totaal IKB" row.
            If SectorID = "035" Then
                'Totaal reserveren - totaal in mindering brengen tot het totaal bedrag dat per uitkeringsjaar wordt opgevraagd
                ' De titel van het bedrag wordt ook in de titel Totaal IKB gezet.
                'Voor het opbouwmagementsysteem...
                EerstePrintRegel = 0
                For ResTel = 1 To 9
                    If ResStam(ResTel, 30) = "J" Then EerstePrintRegel = ResTel
                Next
                ' EerstePrintRegel ends up one below the highest reservation flagged "J" in
                ' ResStam column 30. If reservation 4 is the highest flagged, rows 1 to 3 are
                ' summed, provided ResMT is at least 3. A result of 1 or less, or a value beyond
                ' ResMT, leaves ResM untouched.
                EerstePrintRegel -= 1
                If EerstePrintRegel > 1 And EerstePrintRegel <= ResMT Then
                    Oopslaan = 0
                    OpbouwBeginEind(0) = 0
                    For ResTel = 1 To EerstePrintRegel
                        Oopslaan += Val(ResM(4, ResTel).Replace(",", "."))
                        OpbouwBeginEind(0) += Val(ResM(5, ResTel).Replace(",", "."))
                    Next
                    Getal = Oopslaan
                    Getal = OpbouwBeginEind(0)
                    ' Resetting ResMT to 1 overwrites row 1 with the totals. Rows 2 onward keep
                    ' their old contents, but loops that run only to ResMT no longer see them.
                    ' Getal is left holding the column 5 total.
                    ResMT = 1
                    ResM(1, ResMT) = "Totaal IKB"
                    ResM(2, ResMT) = ""
                    ResM(3, ResMT) = ""
                    ResM(4, ResMT) = FormatNumber(Oopslaan, 2, False, False, False, 0)
                    ResM(5, ResMT) = FormatNumber(OpbouwBeginEind(0), 2, False, False, False, 0)
                End If
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - ReserveringPerStukNaarPrintmatrix"
            ErPres()
        End Try
    End Sub

    ' Gescheckt: 3-2-2018
    Private Sub TvtGegevensForReport()
        Try
            '----------------------
            'TVT-gegevens vullen
            '----------------------
            Fase = 0
            ErBnaam = ""
            ' TVT rows are built only when snipAtvTvt is set; tvtM is indexed as (row, column),
            ' the reverse of ResM.
            If snipAtvTvt Then
                For ResTel = 1 To 9
                    If ResStam(ResTel, 1) = "J" And ResStam(ResTel, 5) = "J" _
                                  And Mid(Emp(110 + ResTel), 2, 1) = "J" AndAlso Val(ResStam(ResTel, 9)) > 15 Then
                        Oude = "nee"
                        For p = 20 To SlLaatste
                            If Val(SL(p, 1)) = 950 + ResTel Then
                                tvtMT += 1
                                tvtM(tvtMT, 1) = ResStam(ResTel, 2)
                                ' The begin balance is worked back from the cumulative figure:
                                ' with ResC = 40, SL2 = 8, SL3 = 2 and SL4 = 5, begin = 40 - 8 - 2
                                ' + 5 = 35, bij = 10 and af = 5. So begin plus bij minus af equals
                                ' the cumulative 40.
                                Getal = ResC(ResTel) - Val(SL(p, 2).Replace(",", ".")) - Val(SL(p, 3).Replace(",", ".")) + Val(SL(p, 4).Replace(",", "."))
                                tvtM(tvtMT, 2) = FormatNumber(Getal, 2, False, False, False, 0)
                                Getal = Val(SL(p, 2).Replace(",", ".")) + Val(SL(p, 3).Replace(",", "."))
                                tvtM(tvtMT, 3) = FormatNumber(Getal, 2, False, False, False, 0)
                                tvtM(tvtMT, 4) = FormatNumber(Val(SL(p, 4).Replace(",", ".")), 2, False, False, False, 0)
                                tvtM(tvtMT, 5) = FormatNumber(ResC(ResTel), 2, False, False, False, 0)
                                Oude = "ja"
                            End If
                        Next p
                        ' With no matching SL row, a reservation whose ResC is zero is left out
                        ' entirely. Otherwise a row is added with only the balance, ResC plus
                        ' column 3 of the last SL row.
                        If Oude = "nee" Then
                            If ResC(ResTel) <> 0 Then
                                tvtMT += 1
                                tvtM(tvtMT, 1) = ResStam(ResTel, 2)
                                tvtM(tvtMT, 2) = ""
                                tvtM(tvtMT, 3) = ""
                                tvtM(tvtMT, 4) = ""
                                tvtM(tvtMT, 5) = FormatNumber(ResC(ResTel) + Val(SL(SlLaatste, 3)), 2, False, False, False, 0)
                            End If
                        End If
                    End If
                Next ResTel
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - TvtGegevensForReport"
            ErPres()
        End Try
    End Sub

    Sub PrintEen(ByVal salarisSpecificaties As List(Of objSalarisSpecificatie))
        Try
            Fase = 0
            ErBnaam = ""

            ' All per-slip work is delegated to VoorElkeSlip; this wrapper only sets up the error
            ' context and catches failures.
            VoorElkeSlip(salarisSpecificaties)
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintEen"
            ErPres()
        End Try
    End Sub

    'checked: 2020-07-17 v202007b
    Private Sub GetZvwCumulatieven(ByRef salarisSpec As objSalarisSpecificatie, ByRef zvwNr As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            zvwNr = 0
            ' The scan covers WG at offsets 52, 82, up to 922, which is 30 slots. The last slot
            ' holding "WNSZVWV*" wins.
            For i = 50 To 920 Step 30
                If WG(i + 2) = "WNSZVWV*" Then
                    ' The slot number is computed from the loop offset: i = 50 gives 1, i = 110
                    ' gives 3 and i = 920 gives 30. Because i always equals 50 plus a multiple of
                    ' 30, the division is always exact. zvwNr is handed back to the caller by
                    ' reference and stays 0 when no slot matches.
                    zvwNr = ConvertToInt32((i - 20) / 30)
                End If
            Next i

            If zvwNr > 0 Then
                Dim zvwDescriptie As String
                ' The 13th character of Emp(58) picks the Dutch label; the English header ignores
                ' it.
                If Emp(58).Substring(12, 1) = "1" Then
                    zvwDescriptie = "PremieVervBel"
                Else
                    zvwDescriptie = "Zvw-premie"
                End If
                salarisSpec.zvwCumHeader = If(Engels, "Health Ins Contr", zvwDescriptie)
                ' The cumulative is Cum(32) plus the Emp entry for the slot found, e.g. Emp(133)
                ' for slot 3. Every call that finds a slot adds one to CumulatievenAantalRegels.
                salarisSpec.zvwCum = FormatNumber(Cum(32) + Val(Emp(130 + zvwNr)), 2, False, False, False, 0)
                salarisSpec.CumulatievenAantalRegels += 1
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - GetZvwCumulatieven"
            ErPres()
        End Try
    End Sub

    Private Sub GetSubsidieData(ByRef salarisSpecificatie As objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""

            ' 2014-12-01
            ' per januari 2015 kent deze subsidie niet meer in de oude regeling PVV 2011
            ' week en maand
            'Kort Handicap (14.01) 
            If Val(SL(14, 1)) <> 0 Then
                ' Each of the three subsidy blocks adds one objSubsidieGegevens entry when its SL
                ' cell is nonzero, and any of them sets printClaimRegel. The cell text is passed
                ' straight to FormatNumber without the comma replacement.
                Dim Sub1 As New objSubsidieGegevens
                Sub1.naam = "Kort Handicap"
                Sub1.subsidie = FormatNumber(SL(14, 1), 2, False, False, False, 0)
                salarisSpecificatie.subsidieGegevens.Add(Sub1)
                salarisSpecificatie.printClaimRegel = True
            End If

            'Kort 50+Uitk (17.01)
            If Val(SL(17, 2)) <> 0 Then
                Dim objSubdidie As New objSubsidieGegevens

                objSubdidie.naam = "Kort 50+Uitk"
                objSubdidie.subsidie = FormatNumber(SL(17, 2), 2, False, False, False, 0)
                salarisSpecificatie.subsidieGegevens.Add(objSubdidie)
                salarisSpecificatie.printClaimRegel = True
            End If

            'Kort Jongeren (12.05)
            If Val(SL(12, 5)) <> 0 Then
                Dim objSubdidie As New objSubsidieGegevens

                objSubdidie.naam = "Kort Jongere"
                objSubdidie.subsidie = FormatNumber(SL(12, 5), 2, False, False, False, 0)
                salarisSpecificatie.subsidieGegevens.Add(objSubdidie)
                salarisSpecificatie.printClaimRegel = True
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - GetSubsidieData"
            ErPres()
        End Try
    End Sub


    Private Sub GetSalarisDataToSalarisSpecificatie(ByRef salarisSpecificaties As List(Of objSalarisSpecificatie), ByRef salarisSpecificatie As objSalarisSpecificatie)
        Try
            ' Pak de hoofdgegevens van het slip en stop ze in de specificatie.
            Fase = 0
            ErBnaam = ""

            ' PR rows 1 to Regels - 1 are copied one to one. Column 7 equal to "1" marks the row
            ' for bold printing.
            For r As Integer = 1 To Regels - 1
                Dim slip As New objSlipGegevens
                slip.omschrijving = PR(r, 1) & " "

                slip.heffingsLoon = FormatNumber(PR(r, 3), 2, False, False, False, 0)

                ' Only the exact text "0,00" blanks the grondslag; other zero spellings such as
                ' "0" or "" still go through FormatNumber.
                slip.grondslag = If(PR(r, 4) = "0,00", "", FormatNumber(PR(r, 4), 2, False, False, False, 0))
                slip.percentageOfAantal = FormatNumber(PR(r, 5), 4, False, False, True, 2)

                slip.brutoNetto = FormatNumber(PR(r, 6), 2, False, False, False, 0)

                If PR(r, 7) = "1" Then
                    slip.printVet = True
                End If
                salarisSpecificatie.slipGegevens.Add(slip)
            Next

            'Reserveringen
            For resTel As Integer = 1 To ResMT
                ' ResM is indexed as (column, row), so each slip reservation takes columns 1 to 5
                ' of row resTel.
                Dim res As New objReserveringenGegevens

                res.omschrijving = ResM(1, resTel)

                res.grondSlag = FormatNumber(ResM(2, resTel), 2, False, False, False, 0)
                res.percentageOfBe = FormatNumber(ResM(3, resTel), 2, False, False, False, 0)
                res.opbouw = FormatNumber(ResM(4, resTel), 2, False, False, False, 0)
                res.cumulatieven = FormatNumber(ResM(5, resTel), 2, False, False, False, 0)

                salarisSpecificatie.reserveringenGegevens.Add(res)
            Next

            'tvt
            For tvtTel As Integer = 1 To tvtMT
                ' tvtM is read as (row, column), matching how TvtGegevensForReport fills it.
                Dim tvt As New objSnipperUrenGegevens
                tvt.omschrijving = tvtM(tvtTel, 1)

                tvt.begin = FormatNumber(tvtM(tvtTel, 2), 2, False, False, False, 0)
                tvt.bij = FormatNumber(tvtM(tvtTel, 3), 2, False, False, False, 0)
                tvt.af = FormatNumber(tvtM(tvtTel, 4), 2, False, False, False, 0)
                tvt.cumulatieven = FormatNumber(tvtM(tvtTel, 5), 2, False, False, False, 0)

                salarisSpecificatie.snipperUrenGegevens.Add(tvt)
            Next

            ' The specification is added last, so an exception in any of the loops above keeps it
            ' out of the list altogether.
            salarisSpecificaties.Add(salarisSpecificatie)
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - GetSalarisDataToSalarisSpecificatie"
            ErPres()
        End Try
    End Sub

    Private Sub GetKostPrijsDataToSalarisSpecificatie(ByRef salarisSpecificaties As List(Of objSalarisSpecificatie), ByRef salarisSpecificatie As objSalarisSpecificatie)
        Try
            ' Pak de hoofdgegevens van het slip en stop ze in de specificatie.
            Fase = 0
            ErBnaam = ""
            ' Oude receives Co(12,0) here but is overwritten with each row's label inside the
            ' loop.
            Oude = Co(12, 0)

            ' Empty cells in columns 1 to 4 are set to "", so the later Trim and FormatNumber
            ' calls get strings. In Visual Basic, comparing a string with Nothing is also true for
            ' "", so those cells are rewritten too. Column 0 is left as it is.
            For i As Integer = 1 To CoLaatste
                For j As Integer = 1 To 4
                    If Co(i, j) = Nothing Then
                        Co(i, j) = ""
                    End If
                Next
            Next

            For p As Integer = 1 To CoLaatste
                ' Fase and ErBnaam are updated before each step, so when a conversion throws,
                ' ErPres runs with the row or value being handled at that moment.
                Fase = p
                Dim kostPrijs As New objKostPrijsGegevens
                If p = 15 Then Fase = 15

                Dim hit As Boolean = False
                If System.Text.RegularExpressions.Regex.IsMatch(Co(p, 1), "1234567890.-") Then
                    hit = True
                End If

                Oude = Co(p, 0)

                ' A row is skipped when its label in column 0 is empty or Nothing and
                ' CheckAlleenCijfers returns True for its description. Every other row becomes one
                ' objKostPrijsGegevens entry.
                If Co(p, 0) = Nothing And CheckAlleenCijfers(Co(p, 1)) Then
                    Fase = 1112
                Else
                    ErBnaam = Co(p, 0)
                    Fase = 105
                    ErBnaam = Co(p, 0)
                    kostPrijs.label = Co(p, 0)
                    Fase = 106
                    ErBnaam = p.ToString & " - " & Co(p, 1)
                    kostPrijs.kpomschr = Co(p, 1).Trim
                    Fase = 107
                    ErBnaam = Co(p, 2)
                    kostPrijs.grondSlag = FormatNumber(Co(p, 2), 2, False, False, False, 0)
                    Fase = 108
                    ErBnaam = Co(p, 3)
                    kostPrijs.bedrag = FormatNumber(Co(p, 3), 2, False, False, False, 0)
                    Fase = 109
                    ErBnaam = Co(p, 4)

                    kostPrijs.percentageAantal = FormatNumber(Co(p, 4), 4, False, False, False, 0)
                    Fase = 111
                    salarisSpecificatie.kostPrijsGegevens.Add(kostPrijs)
                    Fase = 114
                End If
            Next

            ' As with the salary data, the specification joins the list only after every Co row
            ' converted without an exception.
            salarisSpecificaties.Add(salarisSpecificatie)
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - GetKostPrijsDataToSalarisSpecificatie"
            ErPres()
        End Try
    End Sub


End Module
