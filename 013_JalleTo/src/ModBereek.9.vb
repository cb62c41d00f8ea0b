' Computes two values for the current pay period and keeps them in module-level state that the
' rest of ModBereek shares. The first is a period fraction (TVfactDP, with echteTVfactDP as a
' second variant), taken from counted days between start and end dates. Dmid, Dmud and Dmud2 can
' move those dates to employee dates, and sector flags choose the formula; the fraction's text
' form goes to SL(19, 1). The second is a part-time factor (PTfactor, PTfactorOU, PTFactor8dec,
' PTfactDP): the hours in SL(15, 2) and SL(15, 4) divided by a full-time hour total built from
' WG(18) and Emp(90), then scaled back by the period fraction for partial periods. Rounded,
' snapped and capped results are written to SL(15, 3) and SL(15, 6) through SL(15, 10), and Ptimer
' records whether the final factor differs from 1.
Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' Runs two stages in one Try: the period fraction, then the part-time factor, which reads
    ''' TVfactDP and echteTVfactDP, so the first stage must finish first. Fase is updated as steps
    ''' pass, so its value when an exception is caught marks the step reached. RekentVoorVakGeld
    ''' forces the "2" full-time formula outside SectorPFZW, stops the forced "2" inside it, and
    ''' switches off the cap at 1.
    ''' </summary>
    Public Sub BerekenenPartTimeFactDezePeriode(Optional ByVal RekentVoorSubs As Boolean = False, Optional ByVal RekentVoorVakGeld As Boolean = False)

        Dim TeUrenMaand_ As Double
        Dim LoonBeginDd As String
        Dim LoonEindDd As String
        Dim BegrDm As String
        Dim EindDm As String
        Dim Nauwkeurig As Double
        Dim DeelL As Double
        Dim DeelLOU As Double
        Dim Pt234 As Boolean
        Dim tFactor8 As Double

        Dim SalLoonDagen As Double
        Dim TfactorVoorCorr As Double
        Dim TVBegrDP As String
        Dim TVEindDP As String
        Dim Teller As Double
        Dim DagenTijdvak As Double
        Dim Noemer As Double
        Dim ReturnTVDP As Double

        Dim TVBegrVoorCorr As String
        Dim TVEindVoorCorr As String
        Dim UURVV As String

        Dim DagenInDit As Double
        Dim DagenInPeriode As Integer
        Dim DagenInVorige As Integer
        Dim DagenIn5weekMa As Integer
        Dim AantalRegels As Integer
        Dim Deler As Integer
        Dim NormMnd As Integer

        Dim WG43 As String
        Dim GeenJaarEinde As Boolean


        Try

            Fase = 0
            ErBnaam = ""

            'Er wordt gerekend met Tijdvakdagen en niet meer met uren per week

            tFactor8 = 0
            SalLoonDagen = loonDagen

            LoonBeginDd = PerBeginDd
            LoonEindDd = PerDatum
            ' Dmid moves the start to Emp(14); Dmud moves the end to Emp(19) only when that field
            ' holds a valid date.
            If Dmid Then LoonBeginDd = Emp(14)
            If Dmud And IsDatum(Emp(19)) Then LoonEindDd = Emp(19)

            ' The counted days of the worked part become SalLoonDagen; a count below 1 is raised
            ' to 1, so later ratios always use at least one day.
            SalLoonDagen = BepaalDagenInEenTijdvak(ConvDatum(LoonBeginDd),
                            ConvDatum(LoonEindDd), 1.0#, 1, 1, 1, 1, 0, 0)
            If SalLoonDagen < 1 Then SalLoonDagen = 1
            ' VoltijdDagen counts the whole period from PerBeginDdVoorCorrInDienst to PerDatum; it
            ' is the denominator of the fallback ratio further down and the day count for Emp(90)
            ' = 2 in Meubel and Houthandel.
            VoltijdDagen = BepaalDagenInEenTijdvak(CDatum(PerBeginDdVoorCorrInDienst, "00/00/0000"),
                            CDatum(PerDatum, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)
            If SectorVervoer And Val(Periode) = 13 Then VoltijdDagen = 20

            Fase = 3
            TVfactDP = 1.0#
            echteTVfactDP = 1.0#
            Fase = 30
            ' VB's And does not short-circuit, so BepaalTijdvakLoon() is called here whatever
            ' UniekePeriode is. When all three tests pass, the fraction drops to 0 and returns to
            ' 1 only if SL(6, 5) is positive, loonDagen is nonzero and UUvast plus UUvari is
            ' nonzero.
            If Not UniekePeriode And Not BepaalTijdvakLoon() And Not SectorPFZW Then
                TVfactDP = 0.0#
                If Val(SL(6, 5)) > 0 And loonDagen <> 0 And (UUvast + UUvari) <> 0 Then TVfactDP = 1.0#
            End If

            Fase = 90
            'bij in- of uitdiensttreding de werkelijke tijdvakfactor bepalen
            If (Dmid Or Dmud) And SalLoonDagen > 0 Then
                DagenInDit = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst),
                            ConvDatum(PerDatum), 1.0#, 1, 1, 1, 1, 0, 0)
                ' Example: 10 worked days in a 20-day period give 0.5. A ratio above 1 is clamped,
                ' and the result is kept to 6 decimals.
                echteTVfactDP = SalLoonDagen / DagenInDit
                If echteTVfactDP > 1 Then echteTVfactDP = 1
                echteTVfactDP = AfrondXDec(echteTVfactDP, 6)
            End If

            Fase = 100
            ' The branches below are tried in order and only the first match sets TVfactDP, so a
            ' case that fits an earlier branch never reaches a later one. Dmud2 alone enters only
            ' for SectorSchoonmaak or SectorPFZW.
            If Dmid Or Dmud Or (SectorSchoonmaak And Dmud2) Or (SectorPFZW And Dmud2) Then
                Fase = 102
                If Val(Emp(90)) = 0 And SysteemBreukIU = "D" Then
                    Fase = 91
                    TVfactDP = Methode30360()
                    Fase = 1021

                ElseIf SectorGrafisch And (Dmid Or Dmud) Then
                    Fase = 1032
                    TVBegrDP = PerBeginDdVoorCorrInDienst
                    TVEindDP = PerDatum
                    If Dmid Then TVBegrDP = Emp(14)
                    If Dmud Then TVEindDP = Emp(19)

                    DagenTijdvak = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst),
                                        ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1)
                    Teller = BepaalDagenInEenTijdvak(ConvDatum(TVBegrDP),
                    ConvDatum(TVEindDP), 1, 1, 1, 1, 1, 1, 1)
                    ' Both counts pass 1 for the last two arguments. Example: 10 days of 20 give
                    ' 0.5; this path applies no clamp at 1.
                    TVfactDP = Math.Round(Teller / DagenTijdvak, 4)
                    Fase = 111

                ElseIf Val(Emp(90)) = 0 And (SectorZorg Or (sectorDetailhandel And Not SectorReis And Not SectorSchoenDetail And Not SectorKappers And Not SectorWonen) Or SysteemBreukIU = "K") Then
                    Fase = 103

                    Oude = "312831303130313130313031"
                    If ditJaar = 2020 Then Oude = "312931303130313130313031"
                    If ditJaar = 2024 Then Oude = "312931303130313130313031"
                    ' NormMnd is characters 4-5 of SL(1, 3), and Deler is the two-digit entry at
                    ' slot NormMnd of Oude (characters NormMnd*2-1 and NormMnd*2); ditJaar picks
                    ' which string is used.
                    NormMnd = ConvertToInt32(Mid(SL(1, 3), 4, 2))
                    Deler = ConvertToInt32(Mid(Oude, NormMnd * 2 - 1, 2))
                    AantalRegels = 0
                    ' AantalRegels is an inclusive count from SL(10, 1) to SL(10, 2) when both
                    ' flags hold, otherwise the leading two characters of one of those dates. It
                    ' stays 0 when loonDagen is 0 and is capped at Deler. Example: Dmid only,
                    ' SL(10, 1) starting "11" and Deler 30 give 30 - 11 + 1 = 20.
                    If Dmud And Dmid And loonDagen > 0 Then
                        AantalRegels = ConvertToInt32(DateDiff("d", SL(10, 1), SL(10, 2)) + 1)
                    ElseIf Dmud And loonDagen > 0 Then
                        AantalRegels = ConvertToInt32(Left(SL(10, 2), 2))
                    ElseIf Dmud2 And loonDagen > 0 Then
                        AantalRegels = ConvertToInt32(Left(SL(10, 2), 2))
                    ElseIf Dmid And loonDagen > 0 Then
                        AantalRegels = Deler - ConvertToInt32(Left(SL(10, 1), 2)) + 1
                    End If
                    If AantalRegels > Deler Then AantalRegels = Deler

                    ' For SectorPFZW the expression reduces to days / Deler without rounding, and
                    ' it is also copied to Getal. Other sectors round to 4 decimals, so 20 / 30
                    ' becomes 0.6667; echteTVfactDP takes the same value.
                    If SectorPFZW Then
                        If (Dmid Or Emp(14) = PerBeginDd) And Dmud Then
                            DagenIn5weekMa = ConvertToInt32(Left(SL(10, 2), 2)) + 1 - ConvertToInt32(Left(SL(10, 1), 2))
                            TVfactDP = DagenIn5weekMa * (30 / Deler) / 30
                        Else
                            TVfactDP = AantalRegels * (30 / Deler) / 30
                        End If
                        Getal = TVfactDP
                    Else
                        TVfactDP = Math.Round(CDbl(AantalRegels) / CDbl(Deler), 4)
                    End If
                    echteTVfactDP = TVfactDP

                ElseIf sectorDetailhandel Then
                    Fase = 1031
                    ' DateDiff counts day boundaries, so the +1 makes both ends inclusive.
                    ' DagenInVorige is capped at DagenInPeriode so the ratio cannot pass 1.
                    DagenInPeriode = ConvertToInt32(DateDiff("d", PerBeginDdVoorCorrInDienst, PerDatum)) + 1
                    DagenInVorige = 0
                    If Dmud And Dmid And loonDagen > 0 Then
                        DagenInVorige = ConvertToInt32(DateDiff("d", SL(10, 1), SL(10, 2)) + 1)
                    ElseIf Dmud And loonDagen > 0 Then
                        DagenInVorige = ConvertToInt32(DateDiff("d", PerBeginDd, SL(10, 2))) + 1
                    ElseIf Dmid And loonDagen > 0 Then
                        DagenInVorige = ConvertToInt32(DateDiff("d", SL(10, 1), PerDatum)) + 1
                    End If
                    If DagenInVorige > DagenInPeriode Then DagenInVorige = DagenInPeriode
                    TVfactDP = Math.Round(DagenInVorige / DagenInPeriode, 4)

                ElseIf Dmid Or Dmud Then

                    Fase = 1032
                    ReturnTVDP = 0
                    Noemer = 0
                    TVBegrVoorCorr = PerBeginDdVoorCorrInDienst
                    TVEindVoorCorr = PerDatum
                    If Dmid Then TVBegrVoorCorr = Emp(14)
                    If Dmud Then TVEindVoorCorr = Emp(19)

                    ' SysteemBreukIU codes "K" and "D" pass 1 for the last two arguments of the
                    ' day count; other codes pass 0.
                    If SysteemBreukIU = "K" Or SysteemBreukIU = "D" Then
                        ReturnTVDP = BepaalDagenInEenTijdvak(ConvDatum(TVBegrVoorCorr),
                                            ConvDatum(TVEindVoorCorr), 1.0#, 1, 1, 1, 1, 1, 1)
                    Else
                        ReturnTVDP = BepaalDagenInEenTijdvak(ConvDatum(TVBegrVoorCorr),
                                            ConvDatum(TVEindVoorCorr), 1.0#, 1, 1, 1, 1, 0, 0)
                    End If

                    ' Padding with spaces keeps Mid in range, and the fourth character of WG(43)
                    ' chooses the denominator; for any other character Noemer stays 0.
                    UURVV = Mid(WG(43) & "       ", 4, 1)
                    Select Case UURVV
                        Case "0"
                            Noemer = 261 * Fact
                            If SysteemBreukIU = "K" Then Noemer = 365
                        Case "1"
                            Noemer = AP(7) * Fact
                            If SysteemBreukIU = "K" Then Noemer = 365
                        Case "2"
                            Noemer = 260 * Fact
                            If SysteemBreukIU = "K" Or SysteemBreukIU = "D" Then
                                Noemer = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst),
                                                            ConvDatum(PerDatum), 1.0#, 1, 1, 1, 1, 1, 1)
                            End If
                        Case "3"
                            If SysteemBreukIU = "K" Or SysteemBreukIU = "D" Then
                                Noemer = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1)
                            Else
                                Noemer = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst),
                                                            ConvDatum(PerDatum), 1.0#, 1, 1, 1, 1, 0, 0)
                                If instellingen.naamKantoor.ToUpper = "RENVOFEN" And ditJaar = 2020 And Val(Periode) = 1 And Val(Emp(90)) = 2 Then Noemer = 20
                                If SectorMeubel Or SectorHouthandel Then Noemer = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(PerDatum), 1.0#, 1, 1, 1, 1, 0, 0)

                            End If
                    End Select

                    ' Example: 10 counted days over a Noemer of 20 give 0.5. echteTVfactDP is
                    ' replaced only when the in/out step above left it at 1, so a day-based value
                    ' computed there is kept.
                    TVfactDP = Math.Round(ReturnTVDP / Noemer, 4)

                    If TVfactDP > 1 Then TVfactDP = 1
                    If echteTVfactDP = 1 And (Dmud Or Dmid) Then
                        echteTVfactDP = TVfactDP
                    End If
                ElseIf SalLoonDagen <> 0 And
                       loonDagenVoorVerandering <> 0 And
                       (Val(Emp(92)) <> 0 And loonDagenVoorVerandering <> 1) And
                       SalLoonDagen <> loonDagenVoorVerandering Then

                    ' This branch covers a change of day count within the period: the old count
                    ' times 5 / Emp(92) becomes the reference. Example: loonDagenVoorVerandering
                    ' 20 and Emp(92) 5 give 20; SalLoonDagen 10 then yields 0.5, clamped at 1 and
                    ' rounded to 4 decimals.
                    Fase = 104
                    TfactorVoorCorr = loonDagenVoorVerandering * 5 / Val(Emp(92))

                    If SalLoonDagen <> loonDagenVoorVerandering Then
                        Fase = 110
                        TVfactDP = SalLoonDagen / TfactorVoorCorr
                        If TVfactDP > 1 Then TVfactDP = 1
                        Fase = 120
                        TVfactDP = AfrondXDec(TVfactDP, 4)
                    End If

                ElseIf SalLoonDagen <> 0 And VoltijdDagen <> 0 Then
                    ' Fallback ratio of worked days to full-period days, e.g. 15 / 20 = 0.75,
                    ' clamped at 1.
                    Fase = 1681
                    TVfactDP = SalLoonDagen / VoltijdDagen
                    If TVfactDP > 1 Then TVfactDP = 1
                    TVfactDP = AfrondXDec(TVfactDP, 4)

                ElseIf loonDagen = 0 Then
                    Fase = 130
                    TVfactDP = 0
                    SL(19, 1) = "0"
                End If

                If loonDagen <> 0 Then
                    ' The text form keeps four truncated digits padded with leading zeros: 0.0625
                    ' becomes 625, then "0625", then "0.0625".
                    tFactor8 = TVfactDP * 10000
                    tFactor8 = Int(tFactor8)
                    Oude = DoubleToString(tFactor8)
                    Do While Oude.Length < 4
                        Oude = "0" & Oude
                    Loop

                    Fase = 122
                    SL(19, 1) = "0." & Right(Oude, 4)
                End If

            Else
                ' Outside the in/out branch, the fraction falls to 0 only for a period with no pay
                ' days and OntslagenVoorPeriode set; otherwise it keeps the value from the earlier
                ' step.
                If loonDagen = 0 And OntslagenVoorPeriode And Not BepaalTijdvakLoon() Then
                    TVfactDP = 0
                End If

            End If

            Fase = 1991

            Fase = 1212
            ' Rewrites SL(19, 1) on every path. Strictly between 0 and 1 it uses the same
            ' four-digit truncation, 0 and 1 become "0" and "1", and any other value leaves the
            ' text as set before.
            If TVfactDP < 1 And TVfactDP > 0 Then
                'Maximale nauwkeurigheid van 4 cijfers achter de komma
                tFactor8 = TVfactDP * 10000
                tFactor8 = Int(tFactor8)
                Oude = DoubleToString(tFactor8)
                Do While Oude.Length < 4
                    Oude = "0" & Oude
                Loop

                Fase = 122
                SL(19, 1) = "0." & Right(Oude, 4)
            ElseIf TVfactDP = 0 Then
                SL(19, 1) = "0"
            ElseIf TVfactDP = 1 Then
                SL(19, 1) = "1"
            End If

            Fase = 200
            ' PTfactor starts at 1 so it stays 1 when the full-time total below is not positive;
            ' PTfactorOU is not set here and keeps its earlier value in that case.
            Ptimer = False
            PTFactor8dec = 1 : PTfactor = 1
            Fase = 208


            ' Emp(90) selects how the full-time hour total is built from WG(18); a value outside 0
            ' to 5 leaves TeUrenMaand_ at 0, so no factor is computed from hours.
            If Val(Emp(90)) = 0 Then

                ' The seventh character of the padded WG(43) picks the yearly day count. The
                ' sector overrides apply in order, so later lines win: SectorBouw with SectorPFZW
                ' ends at "2" unless RekentVoorVakGeld is set.
                WG43 = Mid(WG(43) & "       ", 7, 1)
                If SectorBouw Then WG43 = "3"
                If SectorPFZW And Not RekentVoorVakGeld Then WG43 = "2"
                If Not SectorPFZW And RekentVoorVakGeld Then WG43 = "2"

                Fase = 211

                Select Case WG43
                    Case "0"
                        Fase = 10
                        ' Daily hours are WG(18) / 5, scaled to a monthly total. Example: WG(18)
                        ' 40 gives 8 * 261 / 12 = 174.
                        TeUrenMaand_ = Val(WG(18)) / 5 * 261 / 12
                    Case "1"
                        Fase = 12
                        TeUrenMaand_ = Val(WG(18)) / 5 * AP(7) / 12
                    Case "2"
                        Fase = 14
                        TeUrenMaand_ = Val(WG(18)) / 5 * 260 / 12
                        If SectorVervoer Then TeUrenMaand_ = AfrondXDec(TeUrenMaand_, 1)
                    Case Else
                        Fase = 16
                        Oude = Mid(PerDatum, 4, 2)
                        ' Case Else takes the month from characters 4-5 of PerDatum and reads that
                        ' month's two-digit entry from DagenFix(1), rounded to 2 decimals, as the
                        ' day count.
                        TeUrenMaand_ = Val(WG(18)) / 5 * AfrondXDec(Val(Mid(DagenFix(1), ConvertToInt32(Oude) * 2 - 1, 2)), 2)
                        Fase = 123
                End Select
            ElseIf Val(Emp(90)) = 1 Then
                TeUrenMaand_ = Val(WG(18))
            ElseIf Val(Emp(90)) = 2 Then
                If SectorMeubel Or SectorHouthandel Then
                    TeUrenMaand_ = Val(WG(18)) / 5 * VoltijdDagen
                Else
                    TeUrenMaand_ = Val(WG(18)) / 5 * 20
                End If
                ' In period 13 with one fixed PerDatum, a changed day count and no SectorVervoer,
                ' the multiplier becomes 25.
                If Val(Periode) = 13 And PerDatum = "31/12/2020" And Not loonDagenVoorVerandering = loonDagen And Not SectorVervoer Then
                    TeUrenMaand_ = Val(WG(18)) / 5 * 25
                End If
            ElseIf Val(Emp(90)) = 3 Then
                TeUrenMaand_ = Val(WG(18)) / 5 * 261 / 4
            ElseIf Val(Emp(90)) = 4 Then
                TeUrenMaand_ = Val(WG(18)) / 5
            ElseIf Val(Emp(90)) = 5 Then
                TeUrenMaand_ = Val(WG(18)) / 5 * 261
            End If
            Pt234 = False

            Fase = 221
            'uitstroom en instroom: er wordt rekening gehouden met de werkelijke dagen
            BegrDm = PerBeginDd
            EindDm = PerDatum
            ' For these sectors the full-time total is rebuilt from the actual days between the
            ' possibly moved start and end, so it already reflects the partial period. Pt234 then
            ' skips the later scaling by the period fraction. And binds tighter than Or, so the
            ' next test reads Dmud Or (SectorSchoonmaak And Dmud2).
            If (SectorBouw Or SectorSchoonmaak Or SectorRecreatie Or SectorAgra) AndAlso (Dmid Or Dmud) Then

                If Dmid Then BegrDm = Emp(14)
                If (Dmud Or SectorSchoonmaak And Dmud2) And IsDatum(Emp(19)) Then

                    EindDm = Emp(19)
                End If

                TeUrenMaand_ = BepaalDagenInEenTijdvak(ConvDatum(BegrDm), ConvDatum(EindDm), 1, 1, 1, 1, 1, 0, 0) * Val(WG(18)) / 5
                If (Val(Periode) = 1 Or Val(Periode) = 13) AndAlso (Val(Emp(90)) = 1 Or Val(Emp(90)) = 2) Then
                    If Not (Dmid Or Dmud Or SectorSchoonmaak And Dmud2) AndAlso loonDagenVoorVerandering = loonDagen Then
                        If Val(Emp(90)) = 1 Then
                            TeUrenMaand_ = 5 * Val(WG(18)) / 5
                        Else
                            TeUrenMaand_ = 20 * Val(WG(18)) / 5
                        End If
                    End If
                End If
                Pt234 = True
            End If

            Fase = 223
            Fase = 2242
            DeelLOU = Val(SL(15, 4))
            DeelL = Val(SL(15, 2))

            Fase = 225
            ' Example: DeelL 87 and DeelLOU 0 with TeUrenMaand_ 174 give 0.5 for both factors.
            If TeUrenMaand_ > 0 Then
                PTfactor = DeelL / TeUrenMaand_
                PTfactorOU = (DeelLOU + DeelL) / TeUrenMaand_
                If SectorHouthandel Or SectorMeubel Then
                    PTfactor = AfrondXDec(PTfactor, 2)
                End If
            End If

            Fase = 227
            ' For partial periods the factor is divided by the period fraction to express hours
            ' against a full period, e.g. 0.25 in a half period becomes 0.5. Branch order decides
            ' the divisor: TVfactDP for detailhandel, SectorID "048" and the "D" system,
            ' echteTVfactDP otherwise.
            If Not Pt234 Then
                If Dmid Or Dmud Or (SectorSchoonmaak And Dmud2) Then
                    If sectorDetailhandel And TVfactDP <> 0 Then
                        PTfactor = PTfactor / TVfactDP
                        PTfactorOU = PTfactorOU / TVfactDP
                    ElseIf SectorID = "048" And Not Right(InhProdCode, 2) = "NT" Then
                        If TVfactDP <> 0 Then PTfactor = PTfactor / TVfactDP
                        ' Under SectorID "048", unless InhProdCode ends in "NT", the result is
                        ' replaced by Emp(93) / WG(18) whenever the two differ by less than 1.
                        If Math.Abs(Val(Emp(93)) / Val(WG(18)) - PTfactor) < 1 Then
                            PTfactor = Val(Emp(93)) / Val(WG(18))
                        End If
                        Fase = 123
                    ElseIf Val(Emp(90)) = 0 And SysteemBreukIU = "D" Then
                        PTfactor = PTfactor / TVfactDP
                    ElseIf Not echteTVfactDP = 0 And PTfactor <> 0 Then
                        PTfactor = PTfactor / echteTVfactDP

                        PTfactorOU = PTfactorOU / echteTVfactDP

                        ' Since 1 - x < 0.01 also holds for every x above 1, any value above 0.99
                        ' becomes exactly 1 here.
                        If 1 - PTfactorOU < 0.01 Then PTfactorOU = 1
                        If 1 - PTfactor < 0.01 Then PTfactor = 1
                    End If
                ElseIf SectorPFZW And Dmud2 And TVfactDP <> 1 Then
                    Fase = 2271
                    ' For SectorPFZW with Dmud2, unchanged hours take Emp(93) / WG(18) directly,
                    ' and both factors end up equal.
                    If Not UrenChanged Then
                        PTfactor = Val(Emp(93)) / Val(WG(18))
                    Else
                        PTfactor = PTfactor / TVfactDP
                    End If
                    PTfactorOU = PTfactor
                    Fase = 2272
                End If
            End If

            Fase = 228

            Fase = 229
            ' The 8-decimal values are taken before the 4-decimal rounding below and are snapped
            ' to 1 inside 0.9999 to 1.007. SL(15, 9) is written before the cap at 1 further down,
            ' so it can hold a value above 1 that PTFactor8dec no longer has.
            PTFactor8dec = AfrondXDec(PTfactorOU, 8)
            If PTFactor8dec >= 0.9999 And PTFactor8dec <= 1.007 Then PTFactor8dec = 1
            SL(15, 9) = DoubleToString(PTFactor8dec)
            Nauwkeurig = AfrondXDec(PTfactor, 8)
            If Nauwkeurig >= 0.9999 And Nauwkeurig <= 1.007 Then Nauwkeurig = 1
            SL(15, 10) = DoubleToString(Nauwkeurig)

            PTfactor = AfrondXDec(PTfactor, 4)
            PTfactorOU = AfrondXDec(PTfactorOU, 4)

            Fase = 230

            SL(15, 6) = DoubleToString(PTfactorOU)                   '(DeelLOU + DeelL) / TeUrenMaand_
            SL(15, 7) = DoubleToString(PTfactor)                     'DeelL / TeUrenMaand_

            Fase = 231

            ' PTfactNauwkeurig keeps the 4-decimal PTfactor from before the snapping and capping
            ' that follow.
            PTfactNauwkeurig = PTfactor


            Dim ppp As Int32 = 0
            ' InStr returns 0 when the office name lacks the fixed text; only then, and never for
            ' SectorPFZW, are factors within 0.99 to 1.01 set to 1.
            ppp = InStr(instellingen.naamKantoor, "BRIMERO")
            If SectorPFZW Then ppp = 1

            If ppp = 0 Then
                If PTfactor >= 0.99 And PTfactor <= 1.01 Then PTfactor = 1
                If PTfactorOU >= 0.99 And PTfactorOU <= 1.01 Then PTfactorOU = 1
            End If

            Fase = 244

            Fase = 501

            ' VoegToe decides whether factors are capped at 1. For SectorAgra with
            ' invloedVerzekeringsPlicht 4 or 5, the cap applies only when the first five
            ' characters of PerDatum match the fixed text or CheckOfLaatstePeriode() is true.
            Dim VoegToe As Boolean = True
            If SectorAgra AndAlso (Val(sociaalInformatie.invloedVerzekeringsPlicht) = 4 Or Val(sociaalInformatie.invloedVerzekeringsPlicht) = 5) Then
                GeenJaarEinde = True
                If PerDatum.Substring(0, 5) = "31/12" Then GeenJaarEinde = False
                Fase = 502
                If CheckOfLaatstePeriode() Then GeenJaarEinde = False

                Fase = 502
                If GeenJaarEinde Then VoegToe = False
            End If

            Fase = 503
            ' Each of these conditions removes the cap, so under SectorZorg, for example, a
            ' PTfactor of 1.2 stays 1.2.
            If SectorZorg Or SectorPFZW Or SectorVervoer Or Left(Emp(45), 3) = "214" Or RekentVoorVakGeld Then VoegToe = False
            Fase = 5031
            If WG(62) = "C" Then VoegToe = False
            Fase = 5032
            If SysteemPt012 = 1 Then VoegToe = False
            Fase = 504


            If VoegToe Then
                If PTfactor > 1 Then PTfactor = 1    'maximaal 100%
                If PTfactorOU > 1 Then PTfactorOU = 1
            End If

            Fase = 505
            ' PTFactor8dec is capped whatever VoegToe is.
            If PTFactor8dec > 1 Then PTFactor8dec = 1 'maximaal 100%

            Fase = 252
            ' And binds tighter than Or, so SectorPFZW alone selects the combined factor; in that
            ' case PTfactor is overwritten with PTfactorOU as well.
            If (Val(WG(61)) = 11 And Not SectorBouw Or SectorPFZW) Then
                PTfactDP = PTfactorOU
                PTfactor = PTfactorOU
                SL(15, 3) = DoubleToString(PTfactorOU)
            Else
                PTfactDP = PTfactor
                SL(15, 3) = DoubleToString(PTfactor)
            End If
            ' Ptimer, reset to False at the start of this stage, becomes True for any final factor
            ' other than 1.
            If PTfactDP <> 1 Then Ptimer = True

            Fase = 899
        Catch Ex As Exception
            ' The exception is not rethrown, so callers continue with whatever values were set
            ' before the failure; ErModule is set before ErPres is called.
            ErModule = "JalleToN - ModBereek - BerekenenPartTimeFactDezePeriode"
            ErPres()

        End Try

    End Sub   'BerekenenPartTimeFactDezePeriode

End Module
