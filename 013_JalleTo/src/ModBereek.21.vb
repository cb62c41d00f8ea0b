' Computes the contribution base for one deduction of the current employee and period, where the
' deduction is picked by InhX and described by the WG entries from index InhX onward. The base
' starts from the SL scale table. It is then adjusted by percentage and factor uplifts, capped by
' a period ceiling, raised to a period minimum, reduced by a deduction amount and held under an
' annual maximum. The result is split into employee and employer shares. Nothing is returned:
' inputs and results are read from and written to module and SelnoDor.GeneralFunctions state
' (Grondslag, ByzGrSlag, InhFran, InhGrondslagVoor/Na, EmpDeel, EmpByz, WgDeel, WGByz), so the
' period, employee and WG data must be loaded before the call.
Option Strict Off
Option Explicit On

Imports LogiSal.GeneralFunctions
Partial Module ModBereek
	
    '    AangepastVoor20OfMeer
    
    '    AangepastVoor20OfMeer
	
    Public Sub A70BerekenenPeriode(Optional GewoonEnByzSamen As Boolean = False)

        Dim Schaal As Boolean

        Dim B6 As Double
        Dim B61 As Double
        ' x holds the period ceiling built from B61 and starts at 0. A WG(II+4) type letter that
        ' is not N but matches none of the ceiling branches therefore leaves x at 0, and a
        ' positive Grondslag is then cut to 0.
        Dim x As Double
        Dim vM1Basis As Double

        Dim B7 As Integer
        Dim loonDagenInPeriode As Integer
        Dim II As Integer

        Dim vMaxMaxlFran As Double
        Dim vM1 As Double

        Dim vReedsGenoten As Double
        Dim vReedsGenotenInDezePeriodeAlvast As Double
        ' Number of days counted for the one-off payment case (WG(II+23) = 29 or "U0440" in
        ' WG(II+2)). It stays 0 otherwise, which zeroes every amount that is multiplied by it.
        Dim DagenEenmaligeUitkering As Double

        Dim vBerekenDeelLengteVakantieGeld As Date
        Dim vTijdvakEindVanDezePeriode As Date

        Try

            ' Fase is set at each step, so when the outer Catch runs it holds the last step
            ' reached.
            SelnoDor.GeneralFunctions.Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""

            '        AangepastVoor20OfMeer
            vReedsGenoten = 0
            DagenEenmaligeUitkering = 0

            Dim vPeriodeTijdvak As Double

            vPeriodeTijdvak = PTFactor
            ' Whole pay days for the period. When loonDagen has a fraction, the converted value
            ' differs from it and is increased by one.
            loonDagenInPeriode = ConvertToInt32(loonDagen)

            If loonDagenInPeriode <> loonDagen Then loonDagenInPeriode += 1 '    AangepastVoor20OfMeer
            '        achtergestelde berekening                                       '    AangepastVoor20OfMeer

            '        achtergestelde berekening		                                '    AangepastVoor20OfMeer
            II = InhX  '        '    AangepastVoor20OfMeer

            ' Replaces the PTFactor value assigned just above, so PTFactor only matters if this
            ' call itself depends on it.
            vPeriodeTijdvak = BepaalTeGebruikenPtfVoorInhouding(II, False)

            ' Employee and employer percentages for this deduction. They are used at the end for
            ' EmpDeel, EmpByz, WgDeel and WGByz.
            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg
            ' One-off payment case. A start date for the period is derived from the pay-frequency
            ' code in Emp(90), and the end date may be moved earlier, before the days are counted.
            If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Or InStr(SelnoDor.GeneralFunctions.WG(II + 2), "U0440", 0) > 0 Then
                Dim vBeginJaarPeriode As Date
                vBeginJaarPeriode = ConvDatum(PerDatum)
                vBerekenDeelLengteVakantieGeld = ConvDatum(PerDatum)
                ' Each branch goes back from PerDatum by one pay period and then forward one day,
                ' giving a span that ends on PerDatum. For example, with code 1 and PerDatum
                ' 28-01, one week back gives 21-01 and one day forward gives 22-01.
                If Val(SelnoDor.GeneralFunctions.Emp(90)) = 1 Then
                    '            //By wkb hld wordt altijd per maand gerekend 
                    '            //bij wkb 'w' wordt uitgegaan van 52 weken oftewel een volledig jaar.
                    '            //bij wkb 'w' is de onderstaande relatie te gebruiken.
                    '            //bij wkb 'e' is de onderstaande relatie niet te gebruiken, tenzij de klant een periode
                    '            //van 4 weken als kalendermaand beschouwt.
                    vBeginJaarPeriode = DateAdd(DateInterval.WeekOfYear, -1, vBerekenDeelLengteVakantieGeld)
                    vBeginJaarPeriode = DateAdd(DateInterval.DayOfYear, 1, vBeginJaarPeriode) '        AangepastVoor20OfMeer
                ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Then
                    vBeginJaarPeriode = DateAdd(DateInterval.WeekOfYear, -4, vBerekenDeelLengteVakantieGeld)
                    vBeginJaarPeriode = DateAdd(DateInterval.DayOfYear, 1, vBeginJaarPeriode) '        AangepastVoor20OfMeer
                ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 4 Then
                    vBeginJaarPeriode = DateAdd(DateInterval.DayOfYear, -1, vBerekenDeelLengteVakantieGeld)
                ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                    ' Code 0 starts on the first day of the month of EerstePerdatum in the current
                    ' year (ditJaar). An Emp(90) value outside 0 to 4 keeps PerDatum as the start.
                    vBeginJaarPeriode = ConvDatum("01-" & ConvDatum(EerstePerdatum).Month.ToString & "-" & SelnoDor.GeneralFunctions.ditJaar.ToString)
                ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 3 Then
                    vBeginJaarPeriode = DateAdd(DateInterval.Month, -3, vBerekenDeelLengteVakantieGeld)
                    vBeginJaarPeriode = DateAdd(DateInterval.DayOfYear, 1, vBeginJaarPeriode) '        AangepastVoor20OfMeer
                End If
                SelnoDor.GeneralFunctions.Fase = 4
                ' When Dmid is set and Emp(14) holds a date later than the derived start, that
                ' date becomes the start.
                If Dmid And IsDatum(SelnoDor.GeneralFunctions.Emp(14)) Then
                    If DateTime.Compare(ConvDatum(SelnoDor.GeneralFunctions.Emp(14)), vBeginJaarPeriode) > 0 Then
                        vBeginJaarPeriode = ConvDatum(SelnoDor.GeneralFunctions.Emp(14))
                    End If
                End If
                vTijdvakEindVanDezePeriode = ConvDatum(PerDatum)
                ' When Dmud is set and Emp(19) is a date strictly between the start and PerDatum,
                ' the counted span ends on Emp(19) instead of PerDatum.
                If Dmud And IsDatum(SelnoDor.GeneralFunctions.Emp(19)) Then
                    If DateTime.Compare(ConvDatum(SelnoDor.GeneralFunctions.Emp(19)), vBeginJaarPeriode) > 0 And DateTime.Compare(ConvDatum(SelnoDor.GeneralFunctions.Emp(19)), vTijdvakEindVanDezePeriode) < 0 Then
                        vTijdvakEindVanDezePeriode = ConvDatum(SelnoDor.GeneralFunctions.Emp(19))
                    End If
                End If
                ' The count runs from PerBeginDd, not from vBeginJaarPeriode. The derived start
                ' only affects which Emp(19) dates are accepted as the end.
                DagenEenmaligeUitkering = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDd), vTijdvakEindVanDezePeriode, 1, 1, 1, 1, 1, 0, 0)
            Else
                DagenEenmaligeUitkering = 0
            End If

            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg
            ' The ceiling (WG(II+4)) and deduction (WG(II+3)) amounts are read from character 3
            ' over 10 characters. The first character or two hold the type code that the branches
            ' below test (J, D, T, U1, U2, N).
            B61 = Val(Mid(SelnoDor.GeneralFunctions.WG(II + 4), 3, 10))
            B6 = Val(Mid(SelnoDor.GeneralFunctions.WG(II + 3), 3, 10))
            ' A short or empty minimum entry is replaced with type N and zero digits. The minimum
            ' block below then skips it, and the string stays at least as long as the Mid read
            ' expects.
            If Len(SelnoDor.GeneralFunctions.WG(II + 16)) < 10 Then SelnoDor.GeneralFunctions.WG(II + 16) = "NN00000000000000000000"
            vM1Basis = Val(Mid(SelnoDor.GeneralFunctions.WG(II + 16), 3, 10))


            SelnoDor.GeneralFunctions.Fase = 10
            '        AangepastVoor20OfMeer
            EmpDeel = 0
            EmpByz = 0
            WgDeel = 0
            WGByz = 0
            SelnoDor.GeneralFunctions.Fase = 12

            SelnoDor.GeneralFunctions.Fase = 18
            ' Scale numbers 11 to 20 map to 1 to 10, and 99 maps to 11 and then to 1. For example,
            ' 17 gives B7 = 7.
            B7 = ConvertToInt32(SelnoDor.GeneralFunctions.WG(II + 17)) ' salarisschaalnummer
            If B7 = 99 Then B7 = 11
            If B7 > 10 Then
                B7 = (B7 - 10)
            End If
            SelnoDor.GeneralFunctions.Fase = 24
            ' Scales 1 to 5 read SL rows 6 and 8, and scales 6 to 10 read rows 7 and 9 at column
            ' B7 - 5. For example, B7 = 7 reads SL(7, 2) and SL(9, 2).
            If B7 < 6 Then
                Grondslag = Val(SelnoDor.GeneralFunctions.SL(6, B7))
                ByzGrSlag = Val(SelnoDor.GeneralFunctions.SL(8, B7))
            Else
                Grondslag = Val(SelnoDor.GeneralFunctions.SL(7, (B7 - 5)))
                ByzGrSlag = Val(SelnoDor.GeneralFunctions.SL(9, (B7 - 5)))
            End If
            SelnoDor.GeneralFunctions.Fase = 248
            ' Merges the separate base into the ordinary one, so the ceiling, minimum, deduction
            ' and annual maximum all act on a single amount, and ByzGrSlag stays 0.
            If GewoonEnByzSamen Then
                Grondslag = Grondslag + ByzGrSlag
                ByzGrSlag = 0
            End If

            SelnoDor.GeneralFunctions.Fase = 25
            Schaal = False

            SelnoDor.GeneralFunctions.Fase = 27

            SelnoDor.GeneralFunctions.Fase = 271

            Dim vSomMet10PerCent As Double

            SelnoDor.GeneralFunctions.Fase = 29
            ' Raises the ordinary base by the percentage in ResStam(1, 10). For example, 2000 with
            ' 8 gives 2160.00.
            If Val(SelnoDor.GeneralFunctions.WG(II + 20)) = 1 Then
                Grondslag = Grondslag + Grondslag * (Val(SelnoDor.GeneralFunctions.ResStam(1, 10)) / 100)
                Grondslag = AfrondXDec(Grondslag, 2)
            End If
            SelnoDor.GeneralFunctions.Fase = 3122

            ' The digits in WG(II+29) are appended to "1." to form a multiplier, so "25" gives
            ' 1.25. Code 54 without such digits uses 1.11111. Both also scale InhUren by 100/90.
            ' An exception here is caught and ignored, and the calculation goes on with the values
            ' already set.
            Try
                If Val(SelnoDor.GeneralFunctions.WG(II + 29)) > 0 Then
                    Dim vFactor1 As Double
                    vFactor1 = Val("1." & SelnoDor.GeneralFunctions.WG(II + 29).Trim)
                    Grondslag = Grondslag * vFactor1
                    Grondslag = AfrondXDec(Grondslag, 2)
                    InhUren = AfrondXDec((100 / 90) * InhUren, 2)
                ElseIf Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 54 Then
                    Dim vFactor1 As Double
                    vFactor1 = 1.11111
                    Grondslag = Grondslag * vFactor1
                    Grondslag = AfrondXDec(Grondslag, 2)
                    InhUren = AfrondXDec((100 / 90) * InhUren, 2)
                End If
            Catch ex As Exception

            End Try

            SelnoDor.GeneralFunctions.Fase = 28
            ' Stores the total base before the ceiling, minimum and deduction are applied, and
            ' passes it to GrondslagVOORnaarSL16.
            If Not DoeWetAanpakSchijnconstructies Then
                vSomMet10PerCent = Grondslag + ByzGrSlag
                InhGrondslagVoor = Grondslag + ByzGrSlag
                GrondslagVOORnaarSL16(vSomMet10PerCent, II)
            End If

            SelnoDor.GeneralFunctions.Fase = 3123
            ' Recomputed with the same rule as at the start of the method.
            loonDagenInPeriode = ConvertToInt32(loonDagen)
            If loonDagenInPeriode <> loonDagen Then loonDagenInPeriode += 1 '    AangepastVoor20OfMeer


            SelnoDor.GeneralFunctions.Fase = 40
            ' Ceiling block, run only when the WG(II+4) amount is positive. It builds a period
            ' ceiling x from the amount and its type code and then caps the ordinary base with it.
            If B61 > 0 Then
                SelnoDor.GeneralFunctions.Fase = 41
                'Grondslag Maand
                'Periode daar een uitbetaling plaatsvind
                If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Or InStr(SelnoDor.GeneralFunctions.WG(II + 2), "U0440", 0) > 0 Then
                    SelnoDor.GeneralFunctions.Fase = 42
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "J" Then
                        If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                            B61 = B61 / 261
                        Else
                            B61 = B61 / 265
                        End If
                    End If
                    x = (B61 * DagenEenmaligeUitkering * vPeriodeTijdvak)
                ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "D" Then
                    If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Or InStr(SelnoDor.GeneralFunctions.WG(II + 2), "U0440", 0) > 0 Then
                        x = (B61 * DagenEenmaligeUitkering * vPeriodeTijdvak)
                    Else
                        x = (loonDagenInPeriode * B61)
                    End If
                ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "J" Then
                    ' A yearly amount is converted by pay frequency: monthly ÷12; weekly ÷52 or
                    ' ×5/DagenFix(3); four-weekly ÷13 or ×20/DagenFix(3); code 3 ÷4; any other
                    ' code by loonDagen. Each result is scaled by the period factor and TVfactDP.
                    If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                        x = B61 / 12 * vPeriodeTijdvak * TVfactDP
                    ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 1 Then
                        If SectorKappers Then
                            x = B61 / 52 * vPeriodeTijdvak * TVfactDP
                        Else
                            x = B61 * 5 / Val(SelnoDor.GeneralFunctions.DagenFix(3)) * vPeriodeTijdvak * TVfactDP
                        End If
                    ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Then
                        If SectorKappers Then
                            x = B61 / CDbl(13) * vPeriodeTijdvak * TVfactDP
                        Else
                            x = B61 * 20 / Val(SelnoDor.GeneralFunctions.DagenFix(3)) * vPeriodeTijdvak * TVfactDP
                        End If
                    ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 3 Then
                        x = B61 / 4 * vPeriodeTijdvak * TVfactDP
                    Else
                        x = loonDagen * B61 * vPeriodeTijdvak * TVfactDP
                    End If
                ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 2)) = "U1" Then
                    x = Val(SelnoDor.GeneralFunctions.SL(15, 2)) * B61
                ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 2)) = "U2" Then
                    x = Val(SelnoDor.GeneralFunctions.SL(5, 4)) * B61
                ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "T" Then
                    x = B61 * vPeriodeTijdvak * TVfactDP
                End If
                ' Type N disables the ceiling. Only Grondslag is capped, so ByzGrSlag can still
                ' push the total above x.
                If UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) <> "N" Then
                    If Schaal AndAlso (Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Or Val(SelnoDor.GeneralFunctions.Emp(90)) = 1) Then x = x * (SelnoDor.GeneralFunctions.AP(7) / 260)
                    If Grondslag > x Then Grondslag = x
                End If
            End If

            SelnoDor.GeneralFunctions.Fase = 381

            Grondslag = AfrondXDec(Grondslag, 2)

            SelnoDor.GeneralFunctions.Fase = 390
            ' Minimum block: built like the ceiling but from WG(II+16). Here the one-off case is
            ' keyed on WG(II+23) = 29 alone.
            If vM1Basis > 0 And UCase(Left(SelnoDor.GeneralFunctions.WG(II + 16), 1)) <> "N" Then
                SelnoDor.GeneralFunctions.Fase = 391
                If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Then
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "J" Then
                        If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                            vM1Basis = vM1Basis / 261
                        Else
                            vM1Basis = vM1Basis / 265
                        End If
                    End If
                    vM1 = vM1Basis * DagenEenmaligeUitkering * vPeriodeTijdvak 'dit gaat nu altijd door rest. aanpassen naar PTfactor is ingegeven door modBereek.bmodule. sept 2015 
                Else
                    SelnoDor.GeneralFunctions.Fase = 392
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(II + 16), 1)) = "D" Then
                        If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Then
                            vM1 = vM1Basis * DagenEenmaligeUitkering * vPeriodeTijdvak
                        Else
                            vM1 = loonDagenInPeriode * vM1Basis
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 16), 1)) = "J" Then
                        If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                            vM1 = vM1Basis / 12 * vPeriodeTijdvak * TVfactDP
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 1 Then
                            vM1 = vM1Basis * 5 / Val(SelnoDor.GeneralFunctions.DagenFix(3)) * vPeriodeTijdvak * TVfactDP
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Then
                            vM1 = vM1Basis * 20 / Val(SelnoDor.GeneralFunctions.DagenFix(3)) * vPeriodeTijdvak * TVfactDP
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 3 Then
                            vM1 = vM1Basis / 4 * vPeriodeTijdvak * TVfactDP
                        Else
                            vM1 = loonDagen * vM1Basis * vPeriodeTijdvak * TVfactDP
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 2)) = "U1" Then
                        vM1 = Val(SelnoDor.GeneralFunctions.SL(15, 2)) * vM1Basis
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 2)) = "U2" Then
                        vM1 = Val(SelnoDor.GeneralFunctions.SL(5, 4)) * vM1Basis
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "T" Then
                        vM1 = vM1Basis * vPeriodeTijdvak * TVfactDP
                    End If

                End If
            End If

            SelnoDor.GeneralFunctions.Fase = 393

            ' When the minimum exceeds the total base, only the ordinary part is raised, so the
            ' total equals the minimum. For example, a minimum of 1500 with 1000 + 200 sets
            ' Grondslag to 1300.
            If vM1 > (ByzGrSlag + Grondslag) Then
                Grondslag = vM1 - ByzGrSlag
            End If

            SelnoDor.GeneralFunctions.Fase = 394

            Grondslag = AfrondXDec(Grondslag, 2)
            ByzGrSlag = AfrondXDec(ByzGrSlag, 2)
            'basis/restant in het berekeningtabel 


            SelnoDor.GeneralFunctions.Fase = 60
            ' Deduction block: vM1 is reused for the amount taken off the ordinary base, built
            ' from WG(II+3) with the same kind of type and frequency rules.
            If B6 > 0 Then
                'Grondslag Frankering
                'Periode daar een uitbetaling plaatsvind
                vM1 = B6
                SelnoDor.GeneralFunctions.Fase = 61


                SelnoDor.GeneralFunctions.Fase = 616
                If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Or InStr(SelnoDor.GeneralFunctions.WG(II + 2), "U0440", 0) > 0 Then
                    SelnoDor.GeneralFunctions.Fase = 6141
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(II + 4), 1)) = "J" Then
                        If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                            vM1 = vM1 / 261
                        Else
                            vM1 = vM1 / 265
                        End If
                    End If
                    vM1 = vM1 * DagenEenmaligeUitkering * vPeriodeTijdvak
                Else
                    SelnoDor.GeneralFunctions.Fase = 6161
                    ' These type tests compare without UCase, so only capital letters match here,
                    ' unlike the ceiling block.
                    If Left(SelnoDor.GeneralFunctions.WG(II + 3), 1) = "J" Then
                        SelnoDor.GeneralFunctions.Fase = 617
                        If Val(SelnoDor.GeneralFunctions.Emp(90)) = 0 Then
                            vM1 = vM1 / 12
                            vM1 = vM1 * vPeriodeTijdvak * TVfactDP
                            ' Outside a unique period, a period with no pay days gets no
                            ' deduction.
                            If Not UniekePeriode And loonDagen = 0 Then vM1 = 0
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 1 Then
                            SelnoDor.GeneralFunctions.Fase = 618
                            vM1 = vM1 * 5 / Val(SelnoDor.GeneralFunctions.DagenFix(3))
                            vM1 = vM1 * vPeriodeTijdvak * TVfactDP
                            If Not UniekePeriode And loonDagen = 0 Then vM1 = 0
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Then
                            SelnoDor.GeneralFunctions.Fase = 619
                            vM1 = vM1 / CDbl(13)
                            vM1 = vM1 * vPeriodeTijdvak * TVfactDP
                            If Not UniekePeriode And loonDagen = 0 Then vM1 = 0
                        ElseIf Val(SelnoDor.GeneralFunctions.Emp(90)) = 3 Then
                            SelnoDor.GeneralFunctions.Fase = 620
                            vM1 = vM1 / CDbl(4)
                            vM1 = vM1 * vPeriodeTijdvak * TVfactDP
                            If Not UniekePeriode And loonDagen = 0 Then vM1 = 0
                        Else
                            ' For other pay-frequency codes, the deduction is the daily amount
                            ' times loonDagen, with no period factor applied.
                            vM1 = loonDagen * B6
                        End If
                    ElseIf Left(SelnoDor.GeneralFunctions.WG(II + 3), 2) = "U1" Then
                        SelnoDor.GeneralFunctions.Fase = 621
                        vM1 = vM1 * Val(SelnoDor.GeneralFunctions.SL(15, 2))
                    ElseIf Left(SelnoDor.GeneralFunctions.WG(II + 3), 2) = "U2" Then
                        SelnoDor.GeneralFunctions.Fase = 622
                        vM1 = vM1 * Val(SelnoDor.GeneralFunctions.SL(5, 4))
                    ElseIf Left(SelnoDor.GeneralFunctions.WG(II + 3), 1) = "D" Then
                        SelnoDor.GeneralFunctions.Fase = 623
                        If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 29 Or InStr(SelnoDor.GeneralFunctions.WG(II + 2), "U0440", 0) > 0 Then
                            vM1 = vM1 * DagenEenmaligeUitkering * vPeriodeTijdvak
                        Else
                            SelnoDor.GeneralFunctions.Fase = 627
                            ' When WG(II+11) is positive, the daily amount is multiplied by AP(7),
                            ' Fact, the period factor and TVfactDP instead of by the pay-day
                            ' count.
                            If Val(SelnoDor.GeneralFunctions.WG(II + 11)) > 0 Then
                                vM1 = vM1 * SelnoDor.GeneralFunctions.AP(7) * Fact * vPeriodeTijdvak * TVfactDP
                            Else
                                vM1 = loonDagenInPeriode * vM1
                            End If
                        End If
                    ElseIf Left(SelnoDor.GeneralFunctions.WG(II + 3), 1) = "T" Then
                        SelnoDor.GeneralFunctions.Fase = 628
                        vM1 = vM1 * vPeriodeTijdvak * TVfactDP
                        If Not UniekePeriode And loonDagen = 0 Then vM1 = 0
                    Else
                        ' Any other type code gives no deduction.
                        SelnoDor.GeneralFunctions.Fase = 629
                        vM1 = 0
                    End If
                End If
                SelnoDor.GeneralFunctions.Fase = 630
                If Left(SelnoDor.GeneralFunctions.WG(II + 3), 1) <> "J" Then
                    If Schaal AndAlso (Val(SelnoDor.GeneralFunctions.Emp(90)) = 2 Or Val(SelnoDor.GeneralFunctions.Emp(90)) = 1) Then vM1 = vM1 * SelnoDor.GeneralFunctions.AP(7) / 260
                End If
                SelnoDor.GeneralFunctions.Fase = 631
                ' The same "1." multiplier used on the base for code 54 is applied to the
                ' deduction.
                If Val(SelnoDor.GeneralFunctions.WG(II + 23)) = 54 AndAlso Val(SelnoDor.GeneralFunctions.WG(II + 29)) > 0 Then
                    Dim vFactor1 As Double
                    vFactor1 = Val("1." & SelnoDor.GeneralFunctions.WG(II + 29).Trim)
                    vM1 = vM1 * vFactor1
                End If
                SelnoDor.GeneralFunctions.Fase = 632
                vM1 = AfrondXDec(vM1, 2)
                SelnoDor.GeneralFunctions.Fase = 633
                vM1 = AfrondXDec(vM1, 2)
                ' The deduction never takes the base below 0, and InhFran holds the amount
                ' actually taken. For example, a base of 800 with a deduction of 1000 gives
                ' InhFran 800 and Grondslag 0. InhFran is only written when B6 is positive.
                If Grondslag - vM1 < 0 Then
                    InhFran = Grondslag
                    Grondslag = 0
                Else
                    InhFran = vM1
                    Grondslag = Grondslag - vM1
                End If
            End If


            SelnoDor.GeneralFunctions.Fase = 69
            ' Recorded before a negative ordinary base is moved into the separate base below, and
            ' overwritten if the annual maximum applies.
            InhGrondslagNa = Grondslag + ByzGrSlag

            SelnoDor.GeneralFunctions.Fase = 70
            ' A negative ordinary base is taken from the separate base, floored at 0. For example,
            ' -100 with 300 gives ByzGrSlag 200 and Grondslag 0.
            If Grondslag < 0 Then
                If ByzGrSlag > 0 Then
                    ByzGrSlag = ByzGrSlag + Grondslag
                    If ByzGrSlag < 0 Then ByzGrSlag = 0
                End If
                Grondslag = 0
            End If

            SelnoDor.GeneralFunctions.Fase = 711
            ' begin AangepastVoor20OfMeer
            Grondslag = AfrondXDec(Grondslag, 2)

            'Franco en gewenteje blijven samen gekeken worden dus geen verandering hierin
            '                zodat dat met hen samen gekeken wordt.
            Dim vQuotientMaxGrens As Integer
            ' Slot number of this deduction, derived from its WG position. For example, II = 50
            ' gives slot 1. The slot indexes the GrPrcum cumulative totals and the Emp(94) and
            ' Emp(95) flag strings.
            vQuotientMaxGrens = SelnoDor.GeneralFunctions.ConvertToInt32((II - 20) / 30)
            If vQuotientMaxGrens < 10 Then
                vReedsGenotenInDezePeriodeAlvast = Grondslag + ByzGrSlag + GrPrcum(vQuotientMaxGrens)
                vReedsGenotenInDezePeriodeAlvast = AfrondXDec(vReedsGenotenInDezePeriodeAlvast, 2)
                ' The annual maximum is the last 10 digits of the ceiling entry minus the last 10
                ' digits of the deduction entry, each read in hundredths.
                vMaxMaxlFran = Val(Right(SelnoDor.GeneralFunctions.WG(II + 4), 10)) / 100 - Val(Right(SelnoDor.GeneralFunctions.WG(II + 3), 10)) / 100
                vMaxMaxlFran = AfrondXDec(vMaxMaxlFran, 2)
                ' Applied only when the maximum exceeds 1000 and the cumulative base plus this
                ' period's base passes it. This period is then cut to the room left.
                If vReedsGenotenInDezePeriodeAlvast > vMaxMaxlFran And vMaxMaxlFran > 1000 Then
                    ByzVerm = "Max Maxl-Fran bereikt"
                    If ByzGrSlag = 0 Then
                        Grondslag = vMaxMaxlFran - GrPrcum(vQuotientMaxGrens)
                    Else
                        ' The separate base takes the cut first, and any excess comes off the
                        ' ordinary base. For example, a maximum of 50000, a cumulative 49000,
                        ' Grondslag 1500 and ByzGrSlag 300 give -500, so the result is Grondslag
                        ' 1000 and ByzGrSlag 0.
                        ByzGrSlag = vMaxMaxlFran - GrPrcum(vQuotientMaxGrens) - Grondslag
                        If ByzGrSlag < 0 Then 'dan deel aftrekken van de grondslag
                            Grondslag = Grondslag + ByzGrSlag
                            ByzGrSlag = 0
                        End If
                    End If
                    If (Grondslag < 0) Then Grondslag = 0 ' hierop geconstateerd in maart 2011 bij de verhuur periode januari 2011. basisloon was kleiner dan maxl fran.
                    InhGrondslagNa = Grondslag + ByzGrSlag
                End If
            End If

            SelnoDor.GeneralFunctions.Fase = 712
            Grondslag = AfrondXDec(Grondslag, 2)
            InhGrondslagNa = AfrondXDec(InhGrondslagNa, 2)

            '            //(volledige) uitstroom

            SelnoDor.GeneralFunctions.Fase = 72
            ' vanaf nu ether de Grondslag alleen en de respektievelijke butperc

            If Mid(SelnoDor.GeneralFunctions.Emp(95), ConvertToInt32((II - 20) / 30), 1) = "1" Or EmpPercDP = 0 Then

                ' Reached when the Emp(95) character at the slot position is "1" or the employee
                ' percentage is 0. The employee share is stored as a negative amount.
                SelnoDor.GeneralFunctions.Fase = 74

                'Uitstroom van de grondslag
                'lees percentage arbeider
                EmpDeel = EmpPercDP * Grondslag * -1

                SelnoDor.GeneralFunctions.Fase = 76
                EmpByz = 0
                ' The separate base only gets a share when WG(II+21) is 1, and the same rule holds
                ' for the employer below.
                If Val(SelnoDor.GeneralFunctions.WG(II + 21)) = 1 Then
                    EmpByz = EmpPercDP * ByzGrSlag * -1
                End If
                'Alleen voor de grondslagen, wel normaal uitrekenen van de lonen en premies.
                'Voor discussie met borderel in loonberekening en voor controles
                If DezePeriodeAfwijkendeDagen Then
                    ' Only Grondslag and EmpDeel are scaled, not EmpByz. The employer block below
                    ' then works on the scaled Grondslag.
                    Grondslag = Math.Round(Grondslag * DezePeriodeAfwijkendeFactor, 2)
                    EmpDeel = Math.Round(EmpDeel * DezePeriodeAfwijkendeFactor, 2)
                End If

            End If
            '        **************
            '            //welke wg-schaal

            SelnoDor.GeneralFunctions.Fase = 100
            ' The employer share is positive and depends on the Emp(94) flag at the slot position.
            ' wgGrondslag and wgByzGrslag record the bases it used.
            If Mid(SelnoDor.GeneralFunctions.Emp(94), ConvertToInt32((II - 20) / 30), 1) = "1" Then
                WgDeel = WgPercDP * Grondslag
                wgGrondslag = Grondslag
                SelnoDor.GeneralFunctions.Fase = 102
                WGByz = 0
                If Val(SelnoDor.GeneralFunctions.WG(II + 21)) = 1 Then
                    WGByz = WgPercDP * ByzGrSlag
                    wgByzGrslag = ByzGrSlag
                End If
                SelnoDor.GeneralFunctions.Fase = 103

            End If

        Catch ex As Exception

            ' The exception is not rethrown, so every output keeps whatever value it had reached
            ' when the failure happened.
            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - A70BerekenenPeriode"
            SelnoDor.GeneralFunctions.ErPres()

        End Try

    End Sub


End Module
