' Builds a payroll code string and computes contribution bases and shares for one employee, all
' through module-level state. BepaalCodeTabel picks a code from employee flags and writes it into
' SL(2, 1). A73cBerekenenVcrVol takes the base for the WG slot at offset InhX and applies a raise,
' caps, a minimum and a franchise. It then subtracts amounts already counted and derives the
' employee and employer shares. Both routines set Fase as they go and report exceptions through
' ErModule and ErPres.
Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' Flags are checked in order and the first match gives a fixed three-character code. Otherwise
    ''' the code is a sector digit, a full-day or part-day digit and a table digit. For example,
    ''' Emp(71)="3", Emp(68)="0", Emp(90) empty and SL(2, 8) not "Student" give "6" &amp; "1" &amp;
    ''' "2" = "612".
    ''' </summary>
    Public Sub BepaalCodeTabel(Optional AlleenBijzonder As Boolean = False)
        Try
            Fase = 41
            If Val(Emp(72)) = 1 Then
                Oude2 = "220"
            ElseIf Val(Emp(78)) = 1 Then
                Oude2 = "220"
            ElseIf Val(Emp(75)) = 1 Then
                Oude2 = "210"
            ElseIf Val(Emp(76)) = 1 Then
                Oude2 = "221"
            ElseIf Val(Emp(79)) = 1 Then
                Oude2 = "221"
            ElseIf Emp(71) = "6" Then
                Oude2 = "226"
            ElseIf Emp(71) = "5" Then
                Oude2 = "228"
            ElseIf Emp(71) = "9" Then
                Oude2 = "227"
            ElseIf Emp(71) = "12" Then
                Oude2 = "226"
            ElseIf Emp(71) = "11" Then
                Oude2 = "227"
            ElseIf Mid(SL(2, 7), 12, 1) = "1" Then
                Oude2 = "940"
            ElseIf Mid(SL(2, 7), 15, 1) = "1" Then
                Oude2 = "950"
            ElseIf Mid(Emp(58), 16, 1) = "1" Then
                Oude2 = "999"
            ElseIf Val(Emp(56)) = 1 Then
                Oude2 = "999"
            Else
                If Emp(71) = "1" Or Emp(71) = "7" Then
                    Oude2 = "3" 'medisch en orthopedisch, te verwaarlozen
                ElseIf Emp(71) = "2" Or Emp(71) = "8" Then
                    Oude2 = "5" 'midden-en kleinbedrijf
                ElseIf Emp(71) = "3" Then
                    Oude2 = "6" 'tuinbouw
                ElseIf Emp(71) = "10" Or Emp(71) = "4" Then
                    Oude2 = "7" 'landbouw
                Else
                    Oude2 = "0" 'te verwaarlozen voor oppas-, au-pairfirma en overige groepssoorten
                End If
                ' A value of zero in Emp(68) gives "1" (full day); any other value gives "2".
                If Val(Emp(68)) = 0 Then 'hele dag
                    Oude2 &= "1"
                Else
                    Oude2 &= "2"
                End If
                Dim GelijkGersteld As Boolean = False
                If loonDagen = 0 Then
                    For WCtr As Integer = 1 To WlkLaatste
                        If Val(Wlk(1, WCtr)) > 99 And Val(Wlk(1, WCtr)) < 200 Then
                            If Right(LK(4, ConvertToInt32(Wlk(1, WCtr)) - 100), 1) = "1" Then
                                GelijkGersteld = True
                                Exit For
                            End If
                        End If
                    Next WCtr
                End If
                ' AlleenBijzonder overrides every other choice, and a pending TabelChange takes
                ' precedence over Emp(90).
                If AlleenBijzonder Then
                    Oude = "0"
                ElseIf TabelChange Then
                    Oude = "5"
                ElseIf Val(Emp(90)) = 1 Then
                    Oude = "3" 'Opleidingsrechten
                ElseIf Val(Emp(90)) = 2 Then
                    Oude = "4" 'Scheepvaart
                ElseIf Val(Emp(90)) = 3 Then
                    Oude = "1" 'Overig
                ElseIf Val(Emp(90)) = 4 Then
                    Oude = "5" 'Pensioenopbouw
                ElseIf SL(2, 8) = "Student" Then
                    Oude = "1" 'Tabel 1
                Else
                    Oude = "2" 'Tabel 2
                End If
                Oude2 &= Oude
            End If
            ' Emp(67) is appended after the code, with "N" widened to "NN". With LHkorting 1 this
            ' yields "1/612NN".
            Oude = Emp(67)
            If Oude = "N" Then Oude = "NN"
            SL(2, 1) = IntegerToString(LHkorting) & "/" & Oude2 & Oude
            ' When TWK is set, the result is replaced by BW(2, 1), and TabelChange is recomputed
            ' from its fifth character. With a one-character prefix before the slash, that
            ' character is the table digit, as in "1/615..". A string shorter than five characters
            ' makes Substring throw, which the Catch reports.
            If TWK Then
                TabelChange = False
                SL(2, 1) = BW(2, 1)
                If SL(2, 1).Substring(4, 1) = "5" Then TabelChange = True
            End If
        Catch ex As Exception
            ' Exceptions are not rethrown; ErModule names the routine for ErPres.
            ErModule = "JalleToN - ModBereek - BepaalCodeTabel"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' InhX is the WG offset of one slot, and slots are 30 apart from 20. The period index is
    ''' (offset - 20) / 30, so offset 50 gives termijn 1 and offset 80 gives termijn 2.
    ''' </summary>
    Public Sub A73cBerekenenVcrVol()
        Dim VCRPercBestaat As Double
        Dim GrondslagSVOORsk As Double
        Try
            Fase = 0
            ErBnaam = ""
            Dim EmpDeelrep As Double
            Dim termijn As Integer
            Dim DIX As Integer
            Dim VcrPtFact As Double
            Dim Hvcrgrsl As Integer = InhX
            ' The part-time factor and the max, min and franchise values are prepared before any
            ' capping below.
            VcrPtFact = BerekenVcrPtfact()
            BerekenMaxMinFranVoorVCR(InhX, VcrPtFact)
            VOLloon = Val(Emp(57))
            Fase = 2
            Fase = 8
            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg
            Fase = 10
            EmpDeel = 0 : EmpByz = 0 : WgDeel = 0 : WGByz = 0
            Fase = 18
            DIX = ConvertToInt32(WG(Hvcrgrsl + 17)) : If DIX > 10 Then DIX -= 10
            Fase = 20
            ' A base exists only when the WG type code at offset +17 is above 10 and the full wage
            ' is positive; otherwise everything below starts from zero.
            If Val(WG(Hvcrgrsl + 17)) > 10 And VOLloon > 0 Then
                Grondslag = VOLloon * Fact * TVfactDP
                GrondslagSVOORsk = Grondslag
                VCRPercBestaat = 0
            Else
                Grondslag = 0
            End If
            Fase = 3124
            Try
                If Val(WG(Hvcrgrsl + 29)) > 0 Then
                    ' The raise is built as text "1." plus the field, so "05" gives 1.05 and "5"
                    ' gives 1.5. Any conversion error is swallowed and leaves Grondslag unchanged.
                    Dim Ophoogfactor As Double = Val("1." & WG(Hvcrgrsl + 29).Trim)
                    Grondslag *= Ophoogfactor
                End If
            Catch ex As Exception
            End Try
            Fase = 3129
            If Not DoeWetAanpakSchijnconstructies Then
                Dim VPAR As Double
                ' The ratio from SL(15, 6) is capped at 1, so the stored pre-base never exceeds
                ' the base.
                VPAR = Val(SL(15, 6)) : If VPAR > 1 Then VPAR = 1
                InhGrondslagVoor = AfrondXDec(Grondslag * VPAR, 2)
                GrondslagVOORnaarSL16(InhGrondslagVoor, Hvcrgrsl)
            End If
            Fase = 40
            termijn = ConvertToInt32((Hvcrgrsl - 20) / 30)
            Fase = 41
            ' Adds the cumulative amount of earlier periods, so the caps below apply to the
            ' running total and not to this period alone.
            EmpDeelrep = Grondslag + GrVTcum(termijn - 1)
            Fase = 42
            EmpDeelrep = AfrondXDec(EmpDeelrep, 2)
            Fase = 3126
            EmpDeelrep = EmpDeelrep * VcrPtFact
            Fase = 100
            If VcrMaxGrsl <> 0 Then 'VcrMaxGrsl = maximum voorheen vcrgrondslag
                Fase = 120
                ' The cap applies unless the WG field at +4 starts with "N" or "n".
                If UCase(Left(WG(Hvcrgrsl + 4), 1)) <> "N" Then
                    If EmpDeelrep > VcrMaxGrsl Then EmpDeelrep = VcrMaxGrsl 'max% van max.grondslag
                End If
                ' The last ten characters hold cents, so "0001500000" gives 15000.00. Values over
                ' 10000 are treated as a yearly limit and prorated by days in service this year.
                Dim maxVcrBasOud As Double = Val(Right(WG(Hvcrgrsl + 4), 10)) / 100
                If maxVcrBasOud > 10000 Then 'max vcr grondslag per jaar oud
                    maxVcrBasOud = AfrondXDec(maxVcrBasOud * BepaalFactorDagenIndienstDitjaar(), 2)
                    If EmpDeelrep > maxVcrBasOud Then EmpDeelrep = maxVcrBasOud 'max vcrgrondslag oud jaargrens oud
                End If
            End If
            Fase = 100
            If VcrMinGrsl <> 0 Then 'VcrMinGrsl= minimum voorheen vcrgrondslag
                Fase = 120
                If VcrMinGrsl > EmpDeelrep Then EmpDeelrep = VcrMinGrsl 'min% van min.grondslag
            End If
            Fase = 130
            If VcrFran <> 0 Then 'VcrFran= franchise
                ' The franchise is limited to the WG amount at +3 when that amount is nonzero. The
                ' running total never drops below zero.
                Dim maxVcrFranOud As Double = Val(Right(WG(Hvcrgrsl + 3), 10)) / 100
                If VcrFran > maxVcrFranOud And maxVcrFranOud <> 0 Then VcrFran = maxVcrFranOud 'minimum
                Fase = 170
                EmpDeelrep -= VcrFran
                If EmpDeelrep < 0 Then EmpDeelrep = 0
            End If
            Grondslag = 0 : ByzGrSlag = 0
            wgGrondslag = 0 : wgByzGrslag = 0
            Fase = 200
            termijn = ConvertToInt32((Hvcrgrsl - 20) / 30)
            ' Amounts already counted for this period are removed so that only the increment is
            ' charged. The employee side uses columns 1 and 3, and the employer side uses 2 and 4.
            GrondslagPemp = EmpDeelrep - GrCum(termijn, 1) - GrCum(termijn, 3)
            GrondslagPwg = EmpDeelrep - GrCum(termijn, 2) - GrCum(termijn, 4)
            GrondslagPemp = AfrondXDec(GrondslagPemp, 2)
            GrondslagPwg = AfrondXDec(GrondslagPwg, 2)
            Grondslag = GrondslagPemp
            wgGrondslag = GrondslagPwg
            InhGrondslagNa = GrondslagPwg
            Fase = 35
            Fase = 280
            ' Position termijn of Emp(95) switches the employee share on; Emp(94) does the same
            ' for the employer share.
            If Mid(Emp(95), ConvertToInt32((Hvcrgrsl - 20) / 30), 1) = "1" Then
                Fase = 284
                EmpDeel = EmpPercDP * GrondslagPemp
                ' The deviating-days factor scales the employee base and share only when
                ' CheckOfPpPfzw is false for this slot. The employer side below scales without
                ' that check.
                If DezePeriodeAfwijkendeDagen Then
                    If CheckOfPpPfzw(Hvcrgrsl) = False Then
                        Grondslag = System.Math.Round(Grondslag * DezePeriodeAfwijkendeFactor, 2)
                        EmpDeel = System.Math.Round(EmpDeel * DezePeriodeAfwijkendeFactor, 2)
                    End If
                End If
                Fase = 2841
                If NW(0) = 0 AndAlso VCRPercBestaat > 0 Then
                    EmpByz = AfrondXDec(EmpDeel - EmpPremNormLoon(ConvertToInt32((Hvcrgrsl - 20) / 30)), 2)
                    EmpDeel = AfrondXDec(EmpPremNormLoon(ConvertToInt32((Hvcrgrsl - 20) / 30)), 2)
                End If
                Fase = 2842
                ' The employee share is stored as a negative amount.
                EmpDeel = EmpDeel * -1
                If EmpByz <> 0 Then EmpByz *= -1
                If Math.Abs(EmpDeel) <= 0.01 And EmpByz <> 0 Then
                    ByzGrSlag = GrondslagPemp
                    EmpDeel = 0
                End If
            End If
            Fase = 290
            If Mid(Emp(94), ConvertToInt32((Hvcrgrsl - 20) / 30), 1) = "1" Then
                Fase = 300
                ' The employer share is rounded to cents before any scaling, while the employee
                ' share is rounded only when scaled.
                WgDeel = WgPercDP * GrondslagPwg
                WgDeel = AfrondXDec(WgDeel, 2)
                If DezePeriodeAfwijkendeDagen Then
                    wgGrondslag = System.Math.Round(wgGrondslag * DezePeriodeAfwijkendeFactor, 2)
                    WgDeel = System.Math.Round(WgDeel * DezePeriodeAfwijkendeFactor, 2)
                End If
                If NW(0) = 0 AndAlso VCRPercBestaat > 0 Then
                    WGByz = VCRPercBestaat / (GrondslagSVOORsk + VCRPercBestaat) * WgDeel
                    WGByz = AfrondXDec(WGByz, 2) 'Wg.Byzdeel
                    WgDeel = WgDeel - WGByz
                End If
                If WgDeel = 0 And WGByz <> 0 Then
                    wgByzGrslag = GrondslagPwg
                End If
            End If
        Catch ex As Exception
            ' The same reporting path as in BepaalCodeTabel applies; partial results set before
            ' the failure remain in the shared variables.
            ErModule = "JalleToN - ModBereek - A73cBerekenenVcrVol"
            ErPres()
        End Try
    End Sub
End Module
