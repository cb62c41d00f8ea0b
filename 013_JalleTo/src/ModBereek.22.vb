' Computes, for one deduction block at offset X or InhX, a part-time factor and then the period
' amounts for that deduction. BepaalTeGebruikenPtfVoorInhouding picks a factor from SL(15, …)
' based on the code in WG(X + 11). It may swap that factor for the ratio Emp(93)/WG(18), scale it
' up for older employees in some sectors, and cap it at 1 according to SysteemPt012.
' A72BerekenenPeriodeVOL calls it twice, with VoorGrondslag True for Fr and False for Er, and
' derives the period share TEVER. It then builds Grondslag from Emp(57), applies ceilings, floors,
' the franchise and surcharges, and leaves its results in module-level variables. Each step sets
' fase first, so that ErModule and ErPres can report how far the calculation got when an exception
' occurs.
Option Strict Off
Option Explicit On

Imports SelnoDor
Imports SelnoDor.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' ptf starts at 1 and is only overwritten by the last statement in the Try, so any exception
    ''' makes the function return 1. Short strings are one cause, for example Emp(58) under 23
    ''' characters or Emp(45) under 3.
    ''' </summary>
    Function BepaalTeGebruikenPtfVoorInhouding(X As Integer, Optional VoorGrondslag As Boolean = False) As Double 'Laat X staan zodat ieder takendeel eigen vervangingsfactor heeft 20171027
        Dim ptf As Double = 1
        Try
            fase = 10
            Dim HuidigeVfc As Double
            ' Codes 11 and 21 take SL(15, 6), and a positive SL(15, 9) overrides it. Codes 10 and
            ' 20 take SL(15, 7), with SL(15, 10) as the override. Any other code gives 1, or
            ' SL(15, 7) when the factor is wanted for the basis.
            If Val(WG(X + 11)) = 11 Or Val(WG(X + 11)) = 21 Then
                fase = 20
                HuidigeVfc = Val(SL(15, 6)) 'vervangingspercentage
                If Val(SL(15, 9)) > 0 Then
                    HuidigeVfc = Val(SL(15, 9))
                End If
            ElseIf Val(WG(X + 11)) = 10 Or Val(WG(X + 11)) = 20 Then
                fase = 30
                HuidigeVfc = Val(SL(15, 7))
                If Val(SL(15, 10)) > 0 Then
                    HuidigeVfc = Val(SL(15, 10))
                End If
            Else
                fase = 40
                If VoorGrondslag Then
                    HuidigeVfc = Val(SL(15, 7))
                Else
                    HuidigeVfc = 1
                End If
            End If
            fase = 42
            ' When the ratio lies within 0.001 of the chosen factor, the exact ratio rounded to 4
            ' decimals is used instead. For example, 32/40 = 0.8 replaces 0.8004. Both operands
            ' are Doubles, so WG(18) = 0 yields Infinity or NaN; the comparison is then false and
            ' the factor is kept.
            If Math.Abs(Val(Emp(93)) / Val(WG(18)) - HuidigeVfc) < 0.001 Then
                HuidigeVfc = Afronden(Val(Emp(93)) / Val(WG(18)), 4)
            End If
            fase = 45
            ' For WG(X + 23) codes 6, 7 and 17, an employee aged at least MinLft at month end is
            ' scaled up by character 23 of Emp(58): "1", "2" or "3" divide by 90, 85 or 80
            ' percent. For example, 0.8 * 100 / 90 = 0.8889. ByzVerm records that the scaling
            ' happened.
            If SectorMN Then '20150826
                If Val(WG(X + 23)) = 6 Or Val(WG(X + 23)) = 7 Or Val(WG(X + 23)) = 17 Then
                    Dim VkCode As String = ""
                    If Emp(45).Trim <> "" Then
                        VkCode = Emp(45).Substring(0, 3)
                    Else
                        VkCode = WG(25).Substring(0, 3)
                    End If
                    Dim MinLft As Integer = 0
                    If VkCode = "823" Then 'Vleesveehouderijenverenveehouderijen 
                        MinLft = 60 ';2013=55,2014=56,'2015=57,'2016=58,'2017=59,'2018=60
                    Else
                        MinLft = 60
                    End If
                    If LeeftijdEindMaand(Emp(10), PerDatum) >= MinLft Then
                        Dim CaoVdst As Double = 0
                        If Emp(58).Substring(22, 1) = "1" Then
                            CaoVdst = 90
                        ElseIf Emp(58).Substring(22, 1) = "2" Then
                            CaoVdst = 85
                        ElseIf Emp(58).Substring(22, 1) = "3" Then
                            CaoVdst = 80
                        End If
                        If CaoVdst > 0 Then
                            HuidigeVfc = HuidigeVfc * 100 / CaoVdst
                            ByzVerm = "Generatiepact" ' mssn UITZONDERING als correctie voor deeltijdpensioen; kijk of dat nog nodig is
                        End If
                    End If
                End If
            End If
            ' Same scaling for codes 85, 86 and 147 in this sector, but only flags "1" (90) and
            ' "2" (85) have an effect here.
            If SectorID = "010" Then
                If Val(WG(X + 23)) = 85 Or Val(WG(X + 23)) = 86 Or Val(WG(X + 23)) = 147 Then
                    Dim VkCode As String = ""
                    If Emp(45).Trim <> "" Then
                        VkCode = Emp(45).Substring(0, 3)
                    Else
                        VkCode = WG(25).Substring(0, 3)
                    End If
                    Dim MinLft As Integer = 0
                    If VkCode = "487" Then ' all.wegvervoer 2020=ouderen3pt
                        MinLft = 60
                    Else
                        MinLft = 60
                    End If
                    If LeeftijdEindMaand(Emp(10), PerDatum) >= MinLft Then
                        Dim CaoVdst As Double = 0
                        If Emp(58).Substring(22, 1) = "1" Then
                            CaoVdst = 90
                        ElseIf Emp(58).Substring(22, 1) = "2" Then
                            CaoVdst = 85
                        End If
                        If CaoVdst > 0 Then
                            HuidigeVfc = HuidigeVfc * 100 / CaoVdst
                            ByzVerm = "Generatiepact" ' mssn UITZONDERING als correctie voor deeltijdpensioen; kijk of dat nog nodig is
                        End If
                    End If
                End If
            End If
            ' When this holds, the factor is recomputed from Emp(93)/WG(18) and rounded to 4
            ' decimals. This overwrites every adjustment made above, including the age scaling.
            If (ditJaar >= 2020 Or instellingen.naamKantoor = "RENVOFEN") AndAlso PtObvContracturen Then
                HuidigeVfc = AfrondXDec(Val(Emp(93)) / Val(WG(18)), 4)
            End If
            ' A factor above 1 is kept or capped by SysteemPt012. 0 always caps it, 1 keeps it,
            ' and 2 caps it when the period ends on 31/12 or PerDatum is on or after the Emp(19)
            ' date. Any other value caps it when the WG(X + 11) code is below 20. Emp(45) starting
            ' with "214" skips all of this.
            If HuidigeVfc > 1 Then
                fase = 50
                If Left(Emp(45), 3) = "214" Then 'geen Vfc4 toepassen bij LB01/M
                Else
                    If SysteemPt012 = 0 Then
                        HuidigeVfc = 1
                    ElseIf SysteemPt012 = 1 Then
                    ElseIf SysteemPt012 = 2 Then
                        fase = 60
                        Dim IndienstInDeMaand As Boolean = True
                        ' Dates are compared as dd/mm/yyyy text here, matching the "00/00/0000"
                        ' placeholder tested below.
                        If PerDatum.Substring(0, 5) = "31/12" Then
                            IndienstInDeMaand = False
                        End If
                        If IsDatum(Emp(19)) = True And Emp(19) <> "00/00/0000" Then
                            If ConvDatum(PerDatum) >= ConvDatum(Emp(19)) Then
                                IndienstInDeMaand = False
                            End If
                        End If
                        If IndienstInDeMaand = False Then
                            HuidigeVfc = 1
                        End If
                    Else
                        fase = 70
                        If HuidigeVfc > 1 And Val(WG(X + 11)) < 20 Then
                            HuidigeVfc = 1
                        End If
                    End If
                End If
            End If
            fase = 99
            ptf = HuidigeVfc
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalTeGebruikenPtfVoorInhouding"
            ErPres()
        End Try
        Return ptf
    End Function

    ''' <summary>
    ''' Works on the block at InhX and returns nothing. Results go to Grondslag, InhFran,
    ''' InhGrondslagVoor, InhGrondslagNa, EmpDeel, WgDeel, wgGrondslag and possibly ByzVerm, so
    ''' callers must set InhX, Perc1Em, Perc1Wg, Fact and the period dates first.
    ''' </summary>
    Public Sub A72BerekenenPeriodeVOL()
        Dim PosVeu As Integer
        Dim tmEr As Double, tmUd As Double, tmId As Double, BedragEr As Double, BedragUd As Double, BedragId As Double
        Dim Er As Double, Fr As Double, TEVER As Double, ToepUren As Double
        Dim XX As Integer, TotAbsDB As Integer, dgn As Integer
        Dim IngangDatum As String
        Dim DagenTijdvak As Double, DagenVanafIngang As Double
        Dim Toeslagen As Double
        Dim SlNr As Integer
        Try
            fase = 0
            ErBnaam = ""
            ToepUren = 0
            Fr = 1
            Er = 1
            ' TVfactDP is the default period share. It is only replaced below by a day-based share
            ' or by the four-identifier override.
            TEVER = TVfactDP
            fase = 5
            XX = InhX
            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg
            fase = 7
            If XX = 50 Then
                fase = 111
            End If
            Fr = BepaalTeGebruikenPtfVoorInhouding(XX, True)
            Er = BepaalTeGebruikenPtfVoorInhouding(XX, False)

            ' Day-based share with a fixed month of dgn days. For example, with only Dmid set and
            ' SL(10, 1) starting on day 11: 30 - 11 + 1 = 20, so TEVER = Round(20/30, 4) = 0.6667.
            ' Entry on day 31 would give 0, which is corrected to 1. When Emp(90) is 2, the day
            ' counts come from BepaalDagenInEenTijdvak and dgn is 28, or 26 in one year.
            If (Dmid Or Dmud) And SysteemBreukIU = "D" Then
                dgn = 30
                If Val(Emp(90)) = 2 Then dgn = 28
                If Val(Emp(90)) = 2 And ditJaar = 2020 Then dgn = 26
                TotAbsDB = 0
                If Dmud And Dmid And loonDagen > 0 Then
                    TotAbsDB = ConvertToInt32(DateDiff("d", SL(10, 1), SL(10, 2)) + 1)
                ElseIf Dmud And loonDagen > 0 Then
                    TotAbsDB = ConvertToInt32(Left(SL(10, 2), 2))
                    If Val(Emp(90)) = 2 Then
                        TotAbsDB = ConvertToInt32(BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(SL(10, 2)), 1, 1, 1, 1, 1, 1, 1))
                    End If
                ElseIf Dmid And loonDagen > 0 Then
                    TotAbsDB = dgn - ConvertToInt32(Left(SL(10, 1), 2)) + 1
                    If TotAbsDB = 0 And ConvertToInt32(Left(SL(10, 1), 2)) = 31 Then TotAbsDB = 1
                    If Val(Emp(90)) = 2 Then
                        TotAbsDB = ConvertToInt32(BepaalDagenInEenTijdvak(ConvDatum(SL(10, 1)), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1))
                    End If
                End If
                ' Clamping keeps TEVER between 0 and 1.
                If TotAbsDB > dgn Then TotAbsDB = dgn
                If TotAbsDB < 0 Then TotAbsDB = 0
                TEVER = Math.Round(TotAbsDB / dgn, 4)
            End If

            fase = 711
            ' For these four identifiers the share is all or nothing, based on the day of month.
            ' Leaving on day 15 or later counts fully, and joining before day 15 counts fully.
            ' When neither Dmud nor Dmid is set, TEVER is left as it was.
            If WG(InhX + 2) = "UPAAGH-U0108-1210" Or WG(InhX + 2) = "UPAAGH-U0108-1211" Or WG(InhX + 2) = "UPAAGH-U0108-1212" Or WG(InhX + 2) = "UPAAGH-U0108-1213" Then
                If Dmud Then
                    If Val(Emp(19).Substring(0, 2)) >= 15 Then
                        TEVER = 1
                    Else
                        TEVER = 0
                    End If
                    ByzVerm = "AGH uit dienst " & Emp(19)
                ElseIf Dmid Then
                    If Val(Emp(14).Substring(0, 2)) < 15 Then
                        TEVER = 1
                    Else
                        TEVER = 0
                    End If
                    ByzVerm = "AGH in dienst " & Emp(14)
                End If
            End If

            fase = 8
            ' Each amount sits at characters 3 to 12 of its field, and the leading character(s)
            ' select the unit handled below. Padding a short WG(XX + 16) with zeros makes its
            ' amount read as 0.
            BedragUd = Val(Mid(WG(XX + 4), 3, 10))
            BedragEr = Val(Mid(WG(XX + 3), 3, 10))
            If Len(WG(XX + 16)) < 10 Then
                WG(XX + 16) = "NN00000000000000000000"
            End If
            BedragId = Val(Mid(WG(XX + 16), 3, 10))
            fase = 10
            EmpDeel = 0
            EmpByz = 0
            WgDeel = 0
            WGByz = 0
            fase = 18
            ' Drops the first nine characters, which equals the marker only when the text starts
            ' with it. The shortened text is written back into Emp(57), so later reads in this and
            ' other calculations see only the number.
            PosVeu = InStr(Emp(57), "VEUBEDRAG")
            If PosVeu > 0 Then
                Emp(57) = Emp(57).Substring(9) 'Tekstdeel niet in berekening meenemen
            End If
            ' For example, 3000 * Fact 1 * Fr 0.8 * TEVER 0.5 = 1200.
            Grondslag = Val(Emp(57)) * Fact * Fr * TEVER
            ByzGrSlag = 0
            fase = 211
            Try
                ' A start date in WG(XX + 26), given as dd/mm of the current year and strictly
                ' inside the period, prorates Grondslag by the day count from that date over the
                ' day count of the whole period. A start date equal to PerDatum zeroes it. Any
                ' error here is swallowed, leaving Grondslag unprorated.
                If WG(XX + 26).Length > 5 And WG(XX + 26).Substring(0, 2) <> "00" Then
                    IngangDatum = WG(XX + 26).Substring(0, 5) & "/" & ditJaar.ToString
                    If ConvDatum(IngangDatum) > ConvDatum(PerBeginDd) And ConvDatum(IngangDatum) < ConvDatum(PerDatum) Then
                        fase = 213
                        DagenTijdvak = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDd), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 0, 0)
                        DagenVanafIngang = BepaalDagenInEenTijdvak(ConvDatum(IngangDatum), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 0, 0)
                        fase = 215
                        Grondslag = AfrondXDec(Grondslag * DagenVanafIngang / DagenTijdvak, 2)
                    ElseIf ConvDatum(IngangDatum) = ConvDatum(PerDatum) Then
                        Grondslag = 0
                    End If
                End If
            Catch ex As Exception
                Err.Clear()
            End Try

            fase = 31
            ' Ceiling amount by unit prefix: "D" multiplies by AP(7), "J" uses the amount as is,
            ' and "T" divides by Fact. Any other prefix gives 0, which means no ceiling.
            If UCase(Left(WG(XX + 4), 1)) = "D" Then
                tmUd = BedragUd * AP(7)
            ElseIf UCase(Left(WG(XX + 4), 1)) = "J" Then
                tmUd = BedragUd
            ElseIf UCase(Left(WG(XX + 4), 2)) = "U1" Or UCase(Left(WG(XX + 4), 2)) = "U2" Then
                ' When the code is 0, the hours come from SL(15, 2), plus SL(15, 4) for "U2".
                ' These are divided by Fact here because the later step multiplies by Fact again.
                If Val(WG(XX + 11)) = 0 Then
                    ToepUren = Val(SL(15, 2))
                    If UCase(Left(WG(XX + 4), 2)) = "U2" Then
                        ToepUren = Val(SL(15, 2)) + Val(SL(15, 4))
                    End If
                    tmUd = BedragUd * ToepUren / Fact
                Else
                    tmUd = BedragUd * Val(WG(18)) / 5 * AP(7)
                End If
            ElseIf UCase(Left(WG(XX + 4), 1)) = "T" Then
                tmUd = BedragUd / Fact
            Else
                tmUd = 0
            End If
            ' Codes 8, 382, 9 and 383 leave the factor Er out of the ceiling. For example, "T"
            ' 5000 with Fact 1, Er 0.8 and TEVER 1 gives 4000 normally and 5000 for those codes.
            If tmUd > 0 Then
                If Val(WG(XX + 23)) = 8 Or Val(WG(XX + 23)) = 382 Or Val(WG(XX + 23)) = 9 Or Val(WG(XX + 23)) = 383 Then
                    tmUd = tmUd * Fact * TEVER
                Else
                    tmUd = tmUd * Fact * Er * TEVER
                End If
            End If

            fase = 35
            If UCase(Left(WG(XX + 16), 1)) = "D" Then
                tmId = BedragId * AP(7)
            ElseIf UCase(Left(WG(XX + 16), 1)) = "J" Then
                tmId = BedragId
            ElseIf UCase(Left(WG(XX + 16), 2)) = "U1" Or UCase(Left(WG(XX + 16), 2)) = "U2" Then
                tmId = BedragId * Val(WG(18)) / 5 * AP(7)
            ElseIf UCase(Left(WG(XX + 16), 1)) = "T" Then
                tmId = BedragId / Fact
            Else
                tmId = 0
            End If
            ' The minimum always includes Er, with no code exceptions.
            If tmId > 0 Then
                tmId = tmId * Fact * Er * TEVER
            End If

            fase = 375
            tmEr = BedragEr
            If UCase(Left(WG(XX + 3), 1)) = "D" Then
                tmEr = tmEr * AP(7)
            ElseIf UCase(Left(WG(XX + 3), 1)) = "J" Then
                tmEr = tmEr
            ElseIf UCase(Left(WG(XX + 3), 2)) = "U1" Or UCase(Left(WG(XX + 3), 2)) = "U2" Then
                If Val(WG(XX + 11)) = 0 Then
                    ToepUren = Val(SL(15, 2))
                    If UCase(Left(WG(XX + 3), 2)) = "U2" Then
                        ToepUren = Val(SL(15, 2)) + Val(SL(15, 4))
                    End If
                    tmEr = BedragEr * ToepUren / Fact
                Else
                    tmEr = tmEr * Val(WG(18)) / 5 * AP(7)
                End If
            ElseIf UCase(Left(WG(XX + 3), 1)) = "T" Then
                tmEr = tmEr / Fact
            Else
                tmEr = 0
            End If
            ' The franchise follows the same units and scaling as the ceiling.
            If tmEr > 0 Then
                tmEr = tmEr * Fact * Er * TEVER
            End If

            fase = 380
            ' The basis is recorded before the ceiling, minimum and franchise, so this call must
            ' stay above them.
            If Not DoeWetAanpakSchijnconstructies Then
                InhGrondslagVoor = AfrondXDec(Grondslag, 2)
                GrondslagVOORnaarSL16(InhGrondslagVoor, XX)
            End If
            fase = 41
            ' The minimum is applied after the ceiling, so when tmId exceeds tmUd the minimum
            ' wins.
            If tmUd > 0 AndAlso Grondslag > tmUd Then
                Grondslag = tmUd
            End If
            fase = 45
            If tmId > 0 AndAlso tmId > Grondslag Then
                Grondslag = tmId
            End If
            fase = 49
            ' InhFran holds what was actually subtracted. For example, Grondslag 1200 with tmEr
            ' 1500 gives InhFran 1200 and Grondslag 0.
            If Grondslag - tmEr < 0 Then
                InhFran = Grondslag
                Grondslag = 0
            Else
                InhFran = tmEr
                Grondslag = Grondslag - tmEr
            End If

            fase = 3155
            ' Sums SL rows 20 to SlLaatste whose code is 100 to 199 and whose LK(4, code - 100)
            ' entry has "T" at character 23. The sum is capped at 22.75% of Emp(57) * Fact (682.50
            ' for 3000 with Fact 1). The new basis is then held to tmUd - tmEr, never below 0.
            If SectorID = "032" Or SectorID = "028" Or SectorID = "030" Or SectorID = "031" Then
                Toeslagen = 0
                For SlNr = 20 To SlLaatste
                    If Val(SL(SlNr, 1)) >= 100 And Val(SL(SlNr, 1)) < 200 AndAlso LK(4, ConvertToInt32(SL(SlNr, 1)) - 100).Substring(22, 1) = "T" Then
                        Toeslagen = Toeslagen + Val(SL(SlNr, 3))
                    End If
                Next
                If Toeslagen > Val(Emp(57)) * 0.2275 * Fact Then
                    Toeslagen = Val(Emp(57)) * 0.2275 * Fact
                End If
                Toeslagen = AfrondXDec(Toeslagen, 2)
                Grondslag = Grondslag + Toeslagen
                If tmUd > 0 AndAlso Grondslag > tmUd - tmEr Then
                    Grondslag = Math.Max(tmUd - tmEr, 0)
                End If
            End If
            InhGrondslagNa = Grondslag

            fase = 3188
            ' With this prefix, and the text longer than 3 characters, the after-basis is divided
            ' back by Fact and the before-basis becomes the raw Emp(57) value.
            If lvp6(InhFondsnr, 4).Length > 3 AndAlso lvp6(InhFondsnr, 4).Substring(0, 3) = "APG" Then
                InhGrondslagNa = AfrondXDec(Grondslag / Fact, 2)
                InhGrondslagVoor = Val(Emp(57))
            End If

            fase = 72
            ' The flag position is (XX - 20)/30, so XX = 50 reads character 1. The employee part
            ' is computed when the flag is "1" or the percentage is 0; the minus sign makes it a
            ' deduction.
            If Not Mid(Emp(95), ConvertToInt32((XX - 20) / 30), 1) = "1" And Not EmpPercDP = 0 Then
            Else
                fase = 74
                EmpDeel = EmpPercDP * Grondslag * -1
            End If
            fase = 100
            ' Without the "1" flag in Emp(94), the sub exits with WgDeel left at 0 and wgGrondslag
            ' not updated.
            If Mid(Emp(94), ConvertToInt32((XX - 20) / 30), 1) <> "1" Then
                Exit Sub
            End If
            WgDeel = WgPercDP * Grondslag
            wgGrondslag = Grondslag
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A72BerekenenPeriodeVol"
            ErPres()
        End Try
    End Sub

End Module
