' Computes the LH amount for one pay run from shared module state and appends the outcome to SL as
' a "410" row and, when SL(8,5) holds an amount, a "411" row. LHWijzigTabel fills LP from one of
' three parameter sets and then calls LHberekenen. LHberekenen fixes the period and its factor
' Fact, then takes one of four routes: an early exit that only records a status text, a flat
' percentage for two run codes, a fixed percentage, or the banded route. On the banded route TABL
' is scaled to JL, LBPH comes from BerekenLBPHzonderKort, the three credit subs reduce it, and
' Fact scales it back before ByzCatMaxCheck caps it. Because these subs pass values through module
' fields rather than arguments, they must run in the order LHberekenen calls them. LeesByzPerc2019
' loads a file into BpBp, and BepaalTabelBB then copies an 18-row block of BpBp into TabelBB.
Imports LogiSal.GeneralFunctions

Module Module1
    ''' <summary>
    ''' TABL is the period wage from SL(6,5), sometimes with SL(8,5) added. JL is TABL scaled by the
    ''' period multiplier chosen in LHberekenen, and LBPH is the banded amount that
    ''' BerekenLBPHzonderKort derives from JL. LH is the value written to the "410" row. TempFact
    ''' keeps Fact while a day-based recalculation replaces it. As module fields, they all keep
    ''' their values between calls unless a sub overwrites them.
    ''' </summary>
    Dim TempFact As Double, LH As Double, LBPH As Double, TABL As Double, JL As Double, M As Double, N As Double
    ''' <summary>
    ''' Lgrens is set to LP(8) in LHberekenen and is the JL level from which BerekenAlgHefKorting
    ''' gives zero. MaxLHB is chosen in ByzCatMaxCheck, where zero means no cap is applied.
    ''' </summary>
    Dim MxL As Double, LminP As Double, LminT As Double, formT As Double, PercU As Double, ULT As Double, MaxLT As Double, MaxML As Double, MaxK As Double, Lgrens As Double
    ''' <summary>
    ''' A1 to A4 are the lower bounds of the four bands and are only ever loaded from LP. A, B and c
    ''' receive the bound, percentage and base amount of the band that JL falls in.
    ''' </summary>
    Dim A As Double, A1 As Double, A2 As Double, A3 As Double, A4 As Double
    ''' <summary>
    ''' B1 to B4 are band percentages, divided by 100 before use. Together with C1 to C4 they are
    ''' the only band values ByzCatSchijvenTarief replaces.
    ''' </summary>
    Dim B As Double, B1 As Double, B2 As Double, B3 As Double, B4 As Double
    ''' <summary>
    ''' C1 to C4 are the base amounts of the bands; where a band's percentage is 0, its C value is
    ''' the whole result for that band.
    ''' </summary>
    Dim c As Double, C1 As Double, C2 As Double, C3 As Double, C4 As Double
    Dim D As Double
    ''' <summary>
    ''' LHbyz is ByzP percent of SL(8,5) and stays positive until LHberekenen negates it for the
    ''' "411" row. SavePerc is the percentage shown in column 4 of the "410" row; it stays 0 on the
    ''' banded route, which leaves that column blank.
    ''' </summary>
    Dim V1 As Double, Vmax1 As Double, LHbyz As Double, MaxLHB As Double, SavePerc As Double
    ''' <summary>
    ''' Ahk, Ark and Ouk are the credits set by the three credit subs. LHberekenen zeroes them
    ''' first, and BerekenAlgHefKorting and BerekenOuderenkorting leave Ahk and Ouk untouched when
    ''' LHkorting is 0, so it is that reset which makes them 0 in that case.
    ''' </summary>
    Dim Ahk As Double, Ark As Double, Ouk As Double, Aok As Double
    ''' <summary>
    ''' Inwoner starts from Emp(69) and is replaced by 3 or 4 for some Emp(7) prefixes. The credit
    ''' subs branch on it, and BepaalTabelBB matches only the values 0 to 4.
    ''' </summary>
    Dim Inwoner As Integer = 0
    ''' <summary>
    ''' Copies one of three parameter sets into LP, chosen by where SL(1,3) falls against two
    ''' cutoffs built from ditJaar, and then recalculates through LHberekenen.
    ''' </summary>
    Sub LHWijzigTabel()
        Try
            ' Fase and ErBnaam record the current step; any exception is handed to ErPres in the
            ' Catch, with ErModule naming this sub, and is not rethrown.
            Fase = 0
            ErBnaam = ""
            Dim Per As Integer, Ldag As Double
            Dim Datum As String = ""
            Fase = 2
            Datum = "01/04/" & ditJaar.ToString
            ' DateDiff in days counts from Datum to SL(1,3), so Ldag is negative only when SL(1,3)
            ' is earlier than the cutoff. For example, ten days before the first cutoff gives -10
            ' and TabTV 0, while a date exactly on a cutoff gives 0 and selects the later set.
            Ldag = DateDiff("d", Datum, SL(1, 3))
            If Ldag < 0 Then
                TabTV = 0
            Else
                Datum = "01/07/" & ditJaar.ToString
                Ldag = DateDiff("d", Datum, SL(1, 3))
                If Ldag < 0 Then
                    TabTV = 1
                Else
                    TabTV = 2
                End If
            End If
            Fase = 4
            ' LP entries 1 to 100 are overwritten in full, so every LP index read later (5 to 18,
            ' 30 to 38, 49, 68 and 71 to 84) comes from the chosen set.
            If TabTV = 0 Then
                For Per = 1 To 100
                    LP(Per) = lpA(Per)
                Next
            Else
                If TabTV = 1 Then
                    For Per = 1 To 100
                        LP(Per) = lpB(Per)
                    Next
                Else
                    For Per = 1 To 100
                        LP(Per) = lpC(Per)
                    Next
                End If
            End If
            Fase = 5
            ' LHberekenen must follow the copy, because its band bounds, percentages and Lgrens
            ' are all read from LP.
            LHberekenen()
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - Sub LHWijzigTabel"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Works out LH for the current SL state and appends it to SL, adding a second row for the
    ''' amount in SL(8,5). Period and Fact are settled before any route is chosen, because the
    ''' banded route multiplies TABL up into JL and later multiplies the result by Fact. Only the
    ''' credits and the special-wage values are reset at the start; the other module fields carry
    ''' over from earlier calls.
    ''' </summary>
    Sub LHberekenen()
        Dim PeriodeLH As Integer, I As Integer, amtK As Double = 0
        Try
            ErBnaam = ""
            Fase = 0
            Dim TabelC As Double
            TabelC = 0
            Fase = 1
            V1 = 0
            Vmax1 = 0
            LHbyz = 0
            MaxLHB = 0
            SavePerc = 0
            Ark = 0
            Aok = 0
            Ouk = 0
            Ahk = 0
            ' An Emp(7) value starting with "BE" gives Inwoner 3, and one starting with "SR" or
            ' "AW" gives 4. A value shorter than two characters keeps the Emp(69) result. The
            ' final value is stored in SL(3,9).
            Inwoner = ConvertToInt32(Emp(69))
            If Emp(7).Length >= 2 Then
                If Emp(7).Substring(0, 2) = "BE" Then
                    Inwoner = 3
                Else
                    If Emp(7).Substring(0, 2) = "SR" Then
                        Inwoner = 4
                    Else
                        If Emp(7).Substring(0, 2) = "AW" Then
                            Inwoner = 4
                        End If
                    End If
                End If
            End If
            SL(3, 9) = Inwoner.ToString

            ErBnaam = "LHA module"
            Fase = 7
            PeriodeLH = 0
            ' The fifth character of SL(2,1) is the first source for the period. An exception from
            ' a short string or from the conversion is swallowed, which leaves PeriodeLH at 0 so
            ' that Emp(90) decides.
            Try
                PeriodeLH = ConvertToInt32(SL(2, 1).Substring(4, 1))
            Catch ex As Exception

            End Try
            ' Emp(90) = 5 forces period 6 whatever SL(2,1) holds.
            If Val(Emp(90)) = 5 Then
                PeriodeLH = 6
            End If
            Fase = 9
            ' Only a parsed value of 2 to 5 is kept as is. A value of 0, 1 or above 5 is remapped
            ' from Emp(90): 0 gives 2, 1 gives 3, 2 gives 4, 3 gives 1, 4 gives 5 and 5 gives 6.
            ' An Emp(90) outside 0 to 5 leaves the parsed value unchanged.
            If PeriodeLH <= 1 Or PeriodeLH > 5 Then
                If Val(Emp(90)) = 0 Then
                    PeriodeLH = 2
                End If
                If Val(Emp(90)) = 1 Then
                    PeriodeLH = 3
                End If
                If Val(Emp(90)) = 2 Then
                    PeriodeLH = 4
                End If
                If Val(Emp(90)) = 3 Then
                    PeriodeLH = 1
                End If
                If Val(Emp(90)) = 4 Then
                    PeriodeLH = 5
                End If
                If Val(Emp(90)) = 5 Then
                    PeriodeLH = 6
                End If
            End If
            Fase = 11
            ' Fact is the reciprocal of the multiplier later used to build JL for the same period,
            ' so multiplying a JL-scale amount by Fact brings it back to the period; case 6 uses 1
            ' on both sides. An unrecognised value only shows a message, and Fact keeps whatever
            ' it held before.
            Select Case PeriodeLH
                Case 1
                    Fact = 1 / AP(100) ' jaar
                Case 2
                    Fact = 1 / AP(101) ' maand
                Case 3
                    Fact = 1 / AP(103) ' week
                Case 4
                    Fact = 1 / AP(102) '4 weken
                Case 5
                    Fact = 1 / AP(104) ' dag
                Case 6
                    Fact = 1
                Case Else
                    MsgBox("Ongeoorloofde waarde. Zoek op Periodiciteit")
            End Select
            Fase = 2
            ' Both early exits only record a status text in ByzVerm and SL(14,3). No "410" row is
            ' appended and SL(2,3) is not updated, although SL(3,9) and Fact have already been set
            ' above.
            If Val(Emp(56)) = 1 Or (TWK And BW(14, 3) = "Geen loonheffing") Then
                ByzVerm = "Geen loonheffing"
                SL(14, 3) = "Geen loonheffing"
                Exit Sub
            End If
            Fase = 3
            ' The sixteenth character of SL(2,7) acts as a flag. Mid returns an empty string when
            ' SL(2,7) is shorter than that, so the test is then false.
            If Mid(SL(2, 7), 16, 1) = "1" Or (TWK And BW(14, 3) = "Doorbetaald loon regeling") Then
                ByzVerm = "Doorbetaald loon regeling"
                SL(14, 3) = "Doorbetaald loon regeling"
                Exit Sub
            End If
            Fase = 4
            SavePerc = 0
            ' Lgrens must be set before BerekenAlgHefKorting runs. It takes LP(8) even when
            ' BerekenLBPHzonderKort later loads the bounds from LP(71) to LP(74).
            Lgrens = LP(8)
            Fase = 6
            ' Run codes "220" and "221" in characters 3 to 5 of SL(2,1) apply one percentage to
            ' the whole wage and return at once. On this route the credits, the LK code 19
            ' deduction, the NW(0) adjustment and the "411" row never apply.
            If SL(2, 1).Substring(2, 3) = "220" Or SL(2, 1).Substring(2, 3) = "221" Then
                Fase = 8
                A60BerekenenGrondslagen()
                ' SL(8,5) is folded into SL(6,5) and cleared, so the "410" row carries the
                ' combined wage.
                TABL = Val(SL(6, 5)) + Val(SL(8, 5))
                TABL = AfrondXDec(TABL, 2)
                SL(6, 5) = DoubleToString(TABL)
                SL(8, 5) = ""
                Fase = 10
                ' AP(20) applies to "221" and AP(21) to "220".
                SavePerc = AP(20)
                If SL(2, 1).Substring(2, 3) = "220" Then
                    SavePerc = AP(21)
                End If
                If TABL < 0 Then
                    TABL = 0
                End If
                Fase = 12
                ' LH is truncated to whole cents, not rounded, before the sign flip. For example,
                ' SavePerc 30 and TABL 1234.56 give 370.368, which times 100 is 37036.8; Int gives
                ' 37036, so LH ends as -370.36.
                LH = SavePerc / 100 * TABL
                LH = LH * 100
                LH = Int(LH)
                LH = LH / 100
                LH = LH * -1
                LH = AfrondXDec(LH, 2)
                TABL = AfrondXDec(TABL, 2)
                Fase = 13
                ' SlLaatste is the last SL row in use, so incrementing it first appends the new
                ' row after the existing ones.
                SlLaatste += 1
                SL(SlLaatste, 1) = "410"
                SL(SlLaatste, 2) = DoubleToString(TABL)
                SL(SlLaatste, 3) = DoubleToString(LH)
                SL(SlLaatste, 4) = DoubleToString(SavePerc)
                SL(SlLaatste, 5) = "LH"
                Fase = 14
                SL(9, 1) = ""
                ' This route always labels the period "Dag", regardless of PeriodeLH.
                SL(2, 3) = "Dag"
                Exit Sub
            End If
            Fase = 16
            ' A60BerekenenGrondslagen runs before SL(6,5) and SL(8,5) are read below, so every
            ' later step works with the values present after that call.
            A60BerekenenGrondslagen()
            Fase = 18
            Dim KP As Double = 0
            ' The fixed-percentage route bypasses the bands and credits. It is taken when Emp(75)
            ' = 1, or when the fourteenth character of SL(2,7), or of BW(2,7) under TWK, is "1".
            ' KP comes from AP(16) to AP(19) according to RechtAowEindMnd and LHkorting; an
            ' LHkorting other than 0 or 1 leaves both KP and LH at 0.
            If Val(Emp(75)) = 1 Or Mid(SL(2, 7), 14, 1) = "1" Or (TWK And Mid(BW(2, 7), 14, 1) = "1") Then
                'Berekenen zonder Algemene tabel
                TABL = Val(SL(6, 5)) + Val(SL(8, 5))
                TABL = AfrondXDec(TABL, 2)
                SL(6, 5) = DoubleToString(TABL)
                SL(8, 5) = ""
                If Not RechtAowEindMnd Then
                    If LHkorting = 0 Then KP = AP(16)
                    If LHkorting = 1 Then KP = AP(17)
                Else
                    If LHkorting = 0 Then KP = AP(18)
                    If LHkorting = 1 Then KP = AP(19)
                End If
                ' SL(8,5) was blanked just above, so Val reads it as 0 and LH is KP percent of the
                ' merged wage only. The sign flip happens later, in the shared "410" step.
                LH = KP / 100 * (Val(SL(6, 5)) + Val(SL(8, 5)))
                SavePerc = KP
            Else
                Fase = 100
                '=================================
                If DezePerGeenByzLoon And Val(SL(6, 5)) <> 0.0 Then
                    TABL = Val(SL(6, 5)) + Val(SL(8, 5))
                    TABL = AfrondXDec(TABL, 2)
                    SL(8, 5) = "0"
                    SL(6, 5) = DoubleToString(TABL)
                Else
                    TABL = Val(SL(6, 5))
                End If
                Fase = 102
                ' The twelfth or fifteenth flag character of SL(2,7) selects the single percentage
                ' LP(68) on the merged wage. That amount stays at period scale, with no bands,
                ' credits, Fact scaling or ByzCatMaxCheck.
                If Mid(SL(2, 7), 12, 1) = "1" Or Mid(SL(2, 7), 15, 1) = "1" Then
                    TABL = Val(SL(6, 5)) + Val(SL(8, 5))
                    TABL = AfrondXDec(TABL, 2)
                    SL(6, 5) = DoubleToString(TABL)
                    SL(8, 5) = ""
                    LH = LP(68) / 100 * TABL
                    SavePerc = LP(68)
                Else
                TempFact = 0
                Fase = 110
                ' JL is TABL multiplied by the same AP entry whose reciprocal became Fact; with a
                ' multiplier of 10, for example, TABL 2500 gives JL 25000. Case Else only shows a
                ' message, and JL keeps its previous value.
                Select Case PeriodeLH
                    Case 1
                        JL = AP(100) * TABL ' jaar
                    Case 2
                        JL = AP(101) * TABL ' maand
                    Case 3
                        JL = AP(103) * TABL ' week
                    Case 4
                        JL = AP(102) * TABL ' 4 weken
                    Case 5
                        JL = AP(104) * TABL ' dag
                    Case 6
                        JL = TABL
                    Case Else
                        MsgBox("Ongeoorloofde waarde. Zoek op Periodiciteit")
                End Select
                ' For SL(2,8) "Student" the period multiplier is replaced: JL becomes TABL plus a
                ' Cum(38, n) column, times 4. The column n comes from the two-digit value at
                ' characters 4 and 5 of SL(1,3): below 4 gives 0, 4 to 6 gives 1, 7 to 9 gives 2
                ' and above 9 gives 3. For example, a value of 05 with TABL 500 and Cum(38,1) 1000
                ' gives JL 6000. A non-numeric value reads as 0 and uses column 0.
                If SL(2, 8) = "Student" Then
                    If Val(Mid(SL(1, 3), 4, 2)) < 4 Then
                        JL = TABL + Cum(38, 0)
                    Else
                        If Val(Mid(SL(1, 3), 4, 2)) > 3 And Val(Mid(SL(1, 3), 4, 2)) < 7 Then
                            JL = TABL + Cum(38, 1)
                        Else
                            If Val(Mid(SL(1, 3), 4, 2)) > 6 And Val(Mid(SL(1, 3), 4, 2)) < 10 Then
                                JL = TABL + Cum(38, 2)
                            Else
                                If Val(Mid(SL(1, 3), 4, 2)) > 9 Then
                                    JL = TABL + Cum(38, 3)
                                End If
                            End If
                        End If
                    End If
                    JL = JL * 4.0
                End If
                ' Invoeren tabel bij wisseling
                Fase = 1111
                ' A day period with more than one pay day forces the day-based recalculation.
                ' TabelChange is never set back to False in this sub, so a True value that is
                ' already set also stays in effect.
                If (PeriodeLH = 5 And loonDagen > 1.0) Then TabelChange = True
                Fase = 112
                ' The same four tests are repeated at Fase 190, so the Fact saved here in TempFact
                ' is restored there. Only TabelChange replaces JL and Fact; the other conditions
                ' just save and later restore Fact and round LH.
                Fout = 0
                If loonDagenVoorVerandering <> loonDagen And loonDagen <> 0 Then Fout = 1
                If LdWasNul Then Fout = 1
                If RoosterDMUID Then Fout = 1
                If TabelChange Then Fout = 1
                If Fout = 1 Then
                    TempFact = Fact
                    ' With TabelChange, JL becomes the per-day wage times AP(104) and Fact becomes
                    ' 1/260, so LH is worked out for one day. For example, TABL 800 over 5 days
                    ' gives JL equal to 160 times AP(104). When loonDagen is 0, the whole TABL is
                    ' used as the day wage.
                    If TabelChange Then
                        If loonDagen = 0 Then
                            JL = TABL * AP(104) ' dag
                            Fact = 1 / 260
                        Else
                            JL = TABL / loonDagen * AP(104) ' dag
                            Fact = 1 / 260
                        End If
                    End If
                End If
                Fase = 114
                ' Up to AP(72), JL is cut down to a whole multiple of 54 before the band lookup:
                ' 30000 / 54 is 555.55, Int gives 555, and JL becomes 29970. Above AP(72), JL
                ' keeps its cents.
                If JL <= AP(72) Then
                    JL = Int(JL / 54)
                    JL = JL * 54
                    JL = Math.Floor(JL)
                Else
                    JL = AfrondXDec(JL, 2)
                End If
                ' The order matters. BerekenLBPHzonderKort sets LBPH from JL, and the three credit
                ' subs then read the same JL, Inwoner, RechtAowEindMnd, LHkorting and Emp(71).
                BerekenLBPHzonderKort()
                BerekenAlgHefKorting()
                BerekenArbeidskorting2020()
                BerekenOuderenkorting()
                ' The credits come off LBPH in the order Ahk, Ouk, Ark, and each one is capped at
                ' what is left. A capped credit is overwritten with the amount actually used, so
                ' the figures written to SL later match the reduction. For example, with LBPH
                ' 1000, Ahk 700 and Ark 500, LH is 300 after Ahk, Ark becomes 300 and LH ends at
                ' 0. Credits of zero or less are skipped.
                If Ark + Ahk + Ouk <= 0 Then
                    LH = LBPH
                    If LH <= 0 Then LH = 0
                Else
                    LH = LBPH
                    If Ahk > 0 Then
                        If LH - Ahk < 0 Then
                            Ahk = LH
                            LH = 0
                        Else
                            LH = LH - Ahk
                        End If
                    End If
                    If Ouk > 0 Then
                        If LH - Ouk < 0 Then
                            Ouk = LH
                            LH = 0
                        Else
                            LH = LH - Ouk
                        End If
                    End If
                    If Aok <> 0 Then
                        Fase = 123
                    End If
                    If Ark > 0 Then
                        If LH - Ark < 0 Then
                            Ark = LH
                            LH = 0
                        Else
                            LH = LH - Ark
                        End If
                    End If
                    LH = AfrondXDec(LH, 2)
                End If
                ' Emp(74) "JGK" takes LP(49) off LH at JL scale, before Fact brings it back to the
                ' period. Rebuilding SL(17,4) from its first three and last six characters sets
                ' the fourth character to "1" when the value is ten characters long.
                If Emp(74) = "JGK" Then
                    Fase = 184
                    LH = LH - LP(49)
                    If LH < 0 Then LH = 0
                    ByzVerm = "Jonggehand.korting LH"
                    SL(17, 4) = Left(SL(17, 4), 3) & "1" & Right(SL(17, 4), 6)
                End If
                Dim Ark1 As Double, Ouk1 As Double, Ahk1 As Double
                Ark1 = 0
                Ouk1 = 0
                Ahk1 = 0
                ' Normally LH and each used credit are brought back to the period with Fact. With
                ' Emp(77) = 1 they are divided by 4 instead; Cum(37, n) is then added to LH and
                ' Cum(39, n) and Cum(40, n) are subtracted from the credits, with n picked from
                ' SL(1,3) as in the Student step. Ouk1 stays 0 on that route.
                If Val(Emp(77)) <> 1 Then
                    LH = AfrondXDec(LH * Fact, 2)
                    If Ark <> 0 Then Ark1 = AfrondXDec(Ark * Fact, 2)
                    If Ouk <> 0 Then Ouk1 = AfrondXDec(Ouk * Fact, 2)
                    If Ahk <> 0 Then Ahk1 = AfrondXDec(Ahk * Fact, 2)
                Else
                    LH = AfrondXDec(LH * (1 / 4), 2)
                    Ark1 = AfrondXDec(Ark * (1 / 4), 2)
                    Ahk1 = AfrondXDec(Ahk * (1 / 4), 2)
                    Ouk1 = 0
                    If Val(Mid(SL(1, 3), 4, 2)) < 4 Then
                        LH = LH + Cum(37, 0)
                        Ark1 = Ark1 - Cum(39, 0)
                        Ahk1 = Ahk1 - Cum(40, 0)
                    Else
                        If Val(Mid(SL(1, 3), 4, 2)) > 3 And Val(Mid(SL(1, 3), 4, 2)) < 7 Then
                            LH = LH + Cum(37, 1)
                            Ark1 = Ark1 - Cum(39, 1)
                            Ahk1 = Ahk1 - Cum(40, 1)
                        Else
                            If Val(Mid(SL(1, 3), 4, 2)) > 6 And Val(Mid(SL(1, 3), 4, 2)) < 10 Then
                                LH = LH + Cum(37, 2)
                                Ark1 = Ark1 - Cum(39, 2)
                                Ahk1 = Ahk1 - Cum(40, 2)
                            Else
                                If Val(Mid(SL(1, 3), 4, 2)) > 9 Then
                                    LH = LH + Cum(37, 3)
                                    Ark1 = Ark1 - Cum(39, 3)
                                    Ahk1 = Ahk1 - Cum(40, 3)
                                End If
                            End If
                        End If
                    End If
                End If
                ' This keeps LH from going below zero after the Cum(37, n) adjustment.
                If LH < 0 Then LH = 0
                Fase = 190
                Fout = 0
                If loonDagenVoorVerandering <> loonDagen And loonDagen <> 0 Then Fout = 1
                If LdWasNul Then Fout = 1
                If RoosterDMUID Then Fout = 1
                If TabelChange Then Fout = 1
                ' Fact is restored from TempFact, so later readers of the shared Fact see the
                ' period value again. With TabelChange the one-day amounts are multiplied by
                ' loonDagen; for example, 12.34 over 5 days gives 61.70, and a loonDagen of 0
                ' gives 0.
                If Fout = 1 Then
                    LH = Math.Round(LH, 2)
                    Fact = TempFact
                    If TabelChange Then
                        LH = LH * loonDagen
                        Ark1 = Ark1 * loonDagen
                        Ahk1 = Ahk1 * loonDagen
                        Ouk1 = Ouk1 * loonDagen
                    End If
                End If

                ' The credits are written before the LK code 19 deduction and ByzCatMaxCheck, so
                ' those later reductions of LH do not show in them.
                SL(5, 1) = DoubleToString(Ark1)
                SL(12, 3) = DoubleToString(Ahk1)
                SL(12, 10) = DoubleToString(Ouk1)
                Fase = 192
                ' LHbyz stays positive here; it is only truncated and negated at Fase 220.
                If Val(SL(8, 5)) <> 0 Then
                    LHbyz = ByzP / 100 * Val(SL(8, 5))
                End If
                Fase = 194
                ' ByzCatMaxCheck runs once LH and LHbyz are both at period scale and still
                ' positive, which its comparison against Cum(33,0) relies on.
                ByzCatMaxCheck()
                End If
            End If
            Fase = 6231
            ' Scans the rows from 20 onward for a code from 100 to 199 whose LK(3, code - 100)
            ' entry is "19". The deduction runs at most once per call, because LLVKgroen is
            ' cleared and the loop exits, and it needs LHkorting = 1 or LLVKgroen. It sits after
            ' the route split, so the fixed-percentage and LP(68) routes reach it too.
            For I = 20 To SlLaatste
                If ConvertToInt32(SL(I, 1)) >= 100 And ConvertToInt32(SL(I, 1)) < 200 Then
                    If LK(3, ConvertToInt32(SL(I, 1)) - 100) = "19" Then
                        If LHkorting = 1 Or LLVKgroen Then
                            LLVKgroen = False
                            Fase = 6233
                            Dim LLK1 As Double, LLK2 As Double
                            ' The available amount is Emp(162) times AP(23), less Cum(35,4) and
                            ' Emp(161). It is floored at 0 and capped at SL(I,3) when that is
                            ' positive.
                            LLK1 = Val(Emp(162)) * AP(23)
                            Fase = 6235
                            LLK1 = LLK1 - Cum(35, 4)            ' LLk maand al genoten IB'10
                            LLK1 = LLK1 - Val(Emp(161))         ' LLKbase
                            LLK2 = LLK1
                            Fase = 6237
                            If LLK2 < 0 Then LLK2 = 0
                            If LLK2 > Val(SL(I, 3)) And Val(SL(I, 3)) > 0 Then LLK2 = Val(SL(I, 3))
                            Fase = 6243
                            'LLK2 tot maximering LHbyz en LH
                            Fase = 6241
                            ' The amount goes first against LHbyz, and only the remainder against
                            ' LH, both still positive at this point. For example, with LLK2 150
                            ' and LHbyz 100, LHbyz drops to -50, so it is set to 0 and 50 is
                            ' carried over to LH. SL(14,5) records only the part taken from LH,
                            ' capped at LH.
                            amtK = LLK2
                            If LHbyz > 0 Then
                                LHbyz = LHbyz - LLK2
                                LLK2 = 0
                                amtK = 0
                                If LHbyz < 0 Then
                                    amtK = LHbyz * -1
                                    LHbyz = 0
                                End If
                            End If
                            LLK2 = amtK
                            If LLK2 > LH Then LLK2 = LH
                            LH = LH - LLK2
                            If LH < 0 Then LH = 0
                            SL(14, 5) = DoubleToDecs(LLK2, 2)
                            ByzVerm = "LLkort = " & SL(14, 5)
                            Fase = 6245
                            SL(18, 5) = "Van loonheffing afgetrokken levensloopverlofkorting = " & SL(14, 5)
                            LLK2 = 0                            ' opvangen samenloop met koude BE korting
                            Exit For
                        End If
                    End If
                End If
            Next
            Fase = 200
            '============================================
            '     ROOSTER SCHIJVEN TARIEF BEREKENING
            '============================================
            Fase = 207
            ' From here LH is stored negative; a zero LH stays 0.
            If LH <> 0.0 Then
                LH = LH * -1
                LH = AfrondXDec(LH, 2)
            Else
                LH = 0
            End If
            If TABL <> 0.0 Then
                TABL = AfrondXDec(TABL, 2)
            Else
                TABL = 0
            End If
            ' When NW(0) is set and SL(6,5) differs from it by exactly one cent either way, TABL
            ' takes NW(0). For example, SL(6,5) 1500.01 and NW(0) 1500.00 give TABL 1500.00.
            ' Larger differences leave TABL unchanged.
            If NW(0) <> 0 Then
                Dim Vgl As Double = 0
                Vgl = Math.Round(Val(SL(6, 5)) - NW(0), 2)
                If Vgl = 0.01 Or Vgl = -0.01 Then
                    TABL = NW(0)
                End If
            End If
            Fase = 210
            ' The "410" row holds the wage, the negated LH, the percentage when one was used, and
            ' the tag "LH".
            SlLaatste += 1
            SL(SlLaatste, 1) = "410"
            SL(SlLaatste, 2) = DoubleToString(TABL)
            SL(SlLaatste, 3) = DoubleToString(LH)
            SL(SlLaatste, 4) = ""
            If SavePerc <> 0 Then
                SL(SlLaatste, 4) = DoubleToString(SavePerc)
            End If
            SL(SlLaatste, 5) = "LH"
            Fase = 220
            '   Loon bij zware beroepen
            If Val(SL(8, 5)) <> 0 Then
                LHbyz = LHbyz * 100
                LHbyz = Int(LHbyz)
                LHbyz = LHbyz / 100
                LHbyz = LHbyz * -1
                LHbyz = AfrondXDec(LHbyz, 2)
                ' After negation, a positive LHbyz is dropped without a row when LH + LHbyz stays
                ' positive and the eighth character of WG(43) is "0". Padding with eight zeros
                ' makes a short or empty WG(43) count as "0".
                If LHbyz > 0 And LH + LHbyz > 0 And Mid(WG(43) & "00000000", 8, 1) = "0" Then
                    LHbyz = 0
                Else
                    Fase = 222
                    SlLaatste += 1
                    SL(SlLaatste, 1) = "411"
                    SL(SlLaatste, 2) = SL(8, 5)
                    SL(SlLaatste, 3) = DoubleToString(LHbyz)
                    SL(SlLaatste, 4) = DoubleToString(ByzP)
                    SL(SlLaatste, 5) = "LHbyz"
                    ' Oude is set just before the test, so this block always runs once the "411"
                    ' row exists.
                    Oude = "aap"
                    If Oude = "aap" Then
                        If LHbyz > 0 Then
                            ' Caps a positive LHbyz at the room left, -Cum(33,0) - LH. When that
                            ' is exceeded, LHbyz becomes -Cum(33,0), LH becomes 0, and the "410"
                            ' row just above is rewritten to "0" because its text was stored
                            ' before this change. For example, with Cum(33,0) -200, LH -50 and
                            ' LHbyz 300 the room is 250, so LHbyz becomes 200.
                            If LHbyz > Cum(33, 0) * -1 + LH * -1 Then

                                LHbyz = Cum(33, 0) * -1
                                LH = 0
                                SL(SlLaatste - 1, 3) = "0"
                                SL(SlLaatste, 3) = DoubleToDecs(LHbyz, 2)
                            End If
                        End If
                    End If
                End If
            End If
            Fase = 230
            ' TabelChange forces the label "Dag". A PeriodeLH outside 1 to 6 writes whatever Oude
            ' last held, and Oude is cleared afterwards.
            If TabelChange Then
                Oude = "Dag"
            Else
                Select Case PeriodeLH
                    Case 1
                        Oude = "Kwartaal"
                    Case 2
                        Oude = "Maand"
                    Case 3
                        Oude = "Week"
                    Case 4
                        Oude = "4 weken"
                    Case 5
                        Oude = "Dag"
                    Case 6
                        Oude = "Jaar"
                End Select
            End If
            SL(2, 3) = Oude
            Oude = ""
            ' BepaalCodeTabel(True) runs only when the special-wage amount is nonzero while LH
            ' ended at zero.
            If LHbyz <> 0 And LH = 0 Then
                BepaalCodeTabel(True)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - Sub LHberekenen"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Computes LBPH, the banded amount before credits, from JL. It loads the bounds, percentages
    ''' and base amounts from LP, optionally lets ByzCatSchijvenTarief replace the percentages and
    ''' base amounts, picks the band JL falls in, and adds B percent of JL above the band start to
    ''' the base. Above AP(72) the excess is handled separately with B4. The result is also copied
    ''' to Getal.
    ''' </summary>
    Sub BerekenLBPHzonderKort()
        Dim Byz As Double
        Try
            Fase = 170
            A1 = LP(5)
            A2 = LP(6)
            A3 = LP(7)
            A4 = LP(8)
            Fase = 172
            ' Without RechtAowEindMnd the standard LP entries apply. With it, the last four
            ' characters of SL(18,2), read as a number, choose between LP(30) to LP(38), which
            ' keep the standard bounds, and LP(71) to LP(84), which replace the bounds as well. A
            ' non-numeric value reads as 0 and takes the second set.
            If RechtAowEindMnd = False Then
                B1 = LP(10)
                B2 = LP(11)
                B3 = LP(12)
                B4 = LP(13)
                C1 = LP(15)
                C2 = LP(16)
                C3 = LP(17)
                C4 = LP(18)
            Else
                If Val(Right(SL(18, 2), 4)) >= 1946 Then
                    B1 = LP(30)
                    B2 = LP(31)
                    B3 = LP(32)
                    B4 = LP(33)
                    C1 = LP(35)
                    C2 = LP(36)
                    C3 = LP(37)
                    C4 = LP(38)
                Else
                    A1 = LP(71)
                    A2 = LP(72)
                    A3 = LP(73)
                    A4 = LP(74)
                    B1 = LP(76)
                    B2 = LP(77)
                    B3 = LP(78)
                    B4 = LP(79)
                    C1 = LP(81)
                    C2 = LP(82)
                    C3 = LP(83)
                    C4 = LP(84)
                End If
            End If
            Fase = 174
            ' ByzCatSchijvenTarief overwrites only B1 to B4 and C1 to C4, so it must run after the
            ' LP values are loaded and before the band is chosen.
            If Val(Emp(71)) <> 0 Then ByzCatSchijvenTarief()
            'Berekening van LH en LBPH
            If JL < A2 + 1 Then
                A = A1
                B = B1
                c = C1
            Else
                If JL < A3 + 1 Then
                    A = A2
                    B = B2
                    c = C2
                Else
                    If JL < A4 + 1 Then
                        A = A3
                        B = B3
                        c = C3
                    Else
                        A = A4
                        B = B4
                        c = C4
                    End If
                End If
            End If
            '
            Fase = 180
            ' Within AP(72) the result is c plus B percent of JL above A, floored and never
            ' negative; for example, A 100, B 10 and c 50 with JL 150 give 55.
            If JL <= AP(72) Then
                LBPH = (JL - A) * (B / 100) + c
                If LBPH <= 0 Then
                    LBPH = 0
                Else
                    LBPH = Math.Floor(LBPH)
                End If
            Else
                'Berekening LH en Fact
                Byz = AfrondXDec((JL - AP(72)) * Fact, 5)
                Dim LBPHB As Double, LBPHK As Double, LBPHL As Double
                LBPHB = Afkap(Byz * (B4 / 100), 2)
                LBPHB = AfrondXDec(LBPHB / Fact, 5)
                LBPHL = Afkap((AP(72) - A) * (B / 100) + c, 0)
                LBPHK = AfrondXDec(LBPHL * Fact, 2)
                LBPHL = AfrondXDec(LBPHK / Fact, 5)
                LBPH = AfrondXDec(LBPHB + LBPHL, 5)
            End If
            Getal = LBPH
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - Sub BerekenLBPHzonderKort"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Replaces all eight band percentages and base amounts for Emp(71) codes 1 to 12, where code n
    ''' and code n + 6 share the same values. RechtAowEindMnd, and the last four characters of
    ''' SL(18,2) compared with 1945, choose among variants. Any other code keeps the LP values.
    ''' Where B3 and B4 are 0 the upper bands add nothing; for code 1 without RechtAowEindMnd, for
    ''' example, every JL from A3 + 1 up to AP(72) gives 9597.
    ''' </summary>
    Sub ByzCatSchijvenTarief()
        Try
            Fase = 320
            If Val(Emp(71)) = 1 Or Val(Emp(71)) = 7 Then
                If Not RechtAowEindMnd Then
                    B1 = 27.65
                    B2 = 27.65
                    B3 = 0
                    B4 = 0
                    C1 = 0
                    C2 = 5726
                    C3 = 9597
                    C4 = 9597
                Else
                    B1 = 9.75
                    B2 = 9.75
                    B3 = 0
                    B4 = 0
                    C1 = 0
                    C2 = 2019
                    If Val(Right(SL(18, 2), 4)) <= 1945 Then
                        C3 = 3448
                        C4 = 3448
                    Else
                        C3 = 3384
                        C4 = 3384
                    End If
                End If
            Else
                If Val(Emp(71)) = 2 Or Val(Emp(71)) = 8 Then
                    B1 = 9.7
                    B2 = 9.7
                    B3 = 37.35
                    B4 = 49.5
                    C1 = 0
                    If Not RechtAowEindMnd Then
                        C2 = 2008
                        C3 = 3366
                        C4 = 15988
                    Else
                        C2 = 2008
                        If Val(Right(SL(18, 2), 4)) <= 1945 Then
                            C3 = 3430
                            C4 = 15804
                        Else
                            C3 = 3366
                            C4 = 15988
                        End If
                    End If
                Else
                    If Val(Emp(71)) = 3 Or Val(Emp(71)) = 9 Then
                        If Not RechtAowEindMnd Then
                            B1 = 27.7
                            B2 = 27.7
                            B3 = 37.35
                            B4 = 49.5
                            C1 = 0
                            C2 = 5736
                            C3 = 9614
                            C4 = 22236
                        Else
                            B1 = 9.8
                            B2 = 9.8
                            B3 = 37.35
                            B4 = 49.5
                            C1 = 0
                            C2 = 2029
                            If Val(Right(SL(18, 2), 4)) <= 1945 Then
                                C3 = 3466
                                C4 = 15840
                            Else
                                C3 = 3401
                                C4 = 16023
                            End If
                        End If
                    Else
                        If Val(Emp(71)) = 4 Or Val(Emp(71)) = 10 Then
                            B1 = 19.35
                            B2 = 19.35
                            B3 = 37.35
                            B4 = 49.5
                            C1 = 0
                            C2 = 4007
                            If Not RechtAowEindMnd Then
                                C3 = 6716
                                C4 = 19338
                            Else
                                If Val(Right(SL(18, 2), 4)) <= 1945 Then
                                    C3 = 6844
                                    C4 = 19218
                                Else
                                    C3 = 6716
                                    C4 = 19338
                                End If
                            End If
                        Else
                            If Val(Emp(71)) = 5 Or Val(Emp(71)) = 11 Then
                                If Not RechtAowEindMnd Then
                                    B1 = 18
                                    B2 = 18
                                    B3 = 0
                                    B4 = 0
                                    C1 = 0
                                    C2 = 3727
                                    C3 = 6247
                                    C4 = 6247
                                Else
                                    B1 = 0.1
                                    B2 = 0.1
                                    B3 = 0
                                    B4 = 0
                                    C1 = 0
                                    C2 = 20
                                    C3 = 34
                                    C4 = 34
                                End If
                            Else
                                If Val(Emp(71)) = 6 Or Val(Emp(71)) = 12 Then
                                    B1 = 9.65
                                    B2 = 9.65
                                    B3 = 0
                                    B4 = 0
                                    C1 = 0
                                    C2 = 1998
                                    If Not RechtAowEindMnd Then
                                        C3 = 3349
                                        C4 = 3349
                                    Else
                                        If Val(Right(SL(18, 2), 4)) <= 1945 Then
                                            C3 = 3413
                                            C4 = 3413
                                        Else
                                            C3 = 3349
                                            C4 = 3349
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - ByzCatSchijvenTarief"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Caps LH and LHbyz so that, together with the amount already counted in Cum(33,0), they stay
    ''' within MaxLHB. MaxLHB is set only for Emp(71) codes 1, 7, 5, 11, 6 and 12; every other code
    ''' leaves it 0 and skips the check. Cum(33,0) is sign-flipped for the comparison and flipped
    ''' back afterwards.
    ''' </summary>
    Sub ByzCatMaxCheck()
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 400
            MaxLHB = 0
            If Val(Emp(71)) = 1 Or Val(Emp(71)) = 7 Then
                ' For codes 1 and 7 with RechtAowEindMnd, all four combinations of LHkorting and
                ' Emp(68) give the same cap, split only by the last four characters of Emp(10)
                ' against 1945. An LHkorting or Emp(68) other than 0 or 1 leaves MaxLHB at 0.
                If RechtAowEindMnd Then
                    If LHkorting = 0 And Val(Emp(68)) = 0 Then
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 3448
                        Else
                            MaxLHB = 3384
                        End If
                    ElseIf LHkorting = 1 And Val(Emp(68)) = 0 Then
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 3448
                        Else
                            MaxLHB = 3384
                        End If
                    ElseIf LHkorting = 0 And Val(Emp(68)) = 1 Then
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 3448
                        Else
                            MaxLHB = 3384
                        End If
                    ElseIf LHkorting = 1 And Val(Emp(68)) = 1 Then
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 3448
                        Else
                            MaxLHB = 3384
                        End If
                    End If
                Else
                    MaxLHB = 9597
                End If
            ElseIf Val(Emp(71)) = 5 Or Val(Emp(71)) = 11 Then
                If RechtAowEindMnd Then
                    If LHkorting = 0 Then
                        MaxLHB = 34
                    Else
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 34
                        Else
                            MaxLHB = 31
                        End If
                    End If
                Else
                    MaxLHB = 6247
                End If
            ElseIf Val(Emp(71)) = 6 Or Val(Emp(71)) = 12 Then
                If RechtAowEindMnd Then
                    If LHkorting = 0 Then
                        MaxLHB = 3349
                    Else
                        If Val(Right(Emp(10), 4)) <= 1945 Then
                            MaxLHB = 3413
                        Else
                            MaxLHB = 3413
                        End If
                    End If
                Else
                    MaxLHB = 3349
                End If
            End If
            ' When the amount already counted reaches the cap, both LH and LHbyz become 0. LH is
            ' cut only when the counted amount plus LH alone passes the cap, and LHbyz is then
            ' left as it is; otherwise LHbyz absorbs the excess. For example, MaxLHB 9597,
            ' Cum(33,0) -9000, LH 400 and LHbyz 300 give 9700, which is over, while 9400 is not,
            ' so LHbyz becomes 197.
            If MaxLHB <> 0 Then
                Fase = 410
                Cum(33, 0) = Cum(33, 0) * -1
                If Cum(33, 0) >= MaxLHB Then
                    LH = 0
                    LHbyz = 0
                ElseIf Cum(33, 0) + LH + LHbyz > MaxLHB Then
                    If Cum(33, 0) + LH > MaxLHB Then
                        LH = MaxLHB - Cum(33, 0)
                    Else
                        LHbyz = MaxLHB - LH - Cum(33, 0)
                    End If
                End If
                Cum(33, 0) = Cum(33, 0) * -1
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - ByzCatMaxCheck"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Sets Ahk only when LHkorting is nonzero. A start amount FormTot and a taper rate FormP are
    ''' chosen first by Inwoner and RechtAowEindMnd and then overridden by Emp(71). The credit falls
    ''' by FormP for each unit of JL above LP(72), never goes below 0, is 0 from Lgrens upward, and
    ''' is rounded up to a whole unit.
    ''' </summary>
    Sub BerekenAlgHefKorting()
        Dim FormTot As Double, FormP As Double
        FormTot = 0
        FormP = 0
        Try
            Fase = 237
            If LHkorting <> 0 Then
                If Inwoner = 0 Or Inwoner = 3 Or Inwoner = 4 Then
                    If Not RechtAowEindMnd Then
                        FormTot = 2711
                        FormP = 0.05672
                    Else
                        FormTot = 1413
                        FormP = 0.02954
                    End If
                Else
                    If Not RechtAowEindMnd Then
                        FormTot = 2007
                        FormP = 0.04199
                    Else
                        FormTot = 708
                        FormP = 0.01481
                    End If
                End If
                ' The Emp(71) block replaces the Inwoner-based choice. Codes 2 and 8 with an
                ' Inwoner outside 0, 3 and 4 give 0 and leave at once. Codes 3, 9, 4 and 10 with
                ' an Inwoner outside 0 to 4 keep the values chosen above.
                If Val(Emp(71)) = 1 Or Val(Emp(71)) = 7 Then
                    If Not RechtAowEindMnd Then
                        FormTot = 2007
                        FormP = 0.04199
                    Else
                        FormTot = 708
                        FormP = 0.01481
                    End If
                ElseIf Val(Emp(71)) = 2 Or Val(Emp(71)) = 8 Then
                    If Inwoner = 0 Or Inwoner = 3 Or Inwoner = 4 Then
                        FormTot = 705
                        FormP = 0.01473
                    Else
                        Ahk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 3 Or Val(Emp(71)) = 9 Then
                    If Inwoner = 0 Or Inwoner = 3 Or Inwoner = 4 Then
                        If Not RechtAowEindMnd Then
                            FormTot = 2012
                            FormP = 0.04207
                        Else
                            FormTot = 713
                            FormP = 0.01488
                        End If
                    ElseIf Inwoner = 1 Or Inwoner = 2 Then
                        If Not RechtAowEindMnd Then
                            FormTot = 1307
                            FormP = 0.02734
                        Else
                            FormTot = 8
                            FormP = 0.00015
                        End If
                    End If
                ElseIf Val(Emp(71)) = 4 Or Val(Emp(71)) = 10 Then
                    If Inwoner = 0 Or Inwoner = 3 Or Inwoner = 4 Then
                        FormTot = 1406
                        FormP = 0.02938
                    ElseIf Inwoner = 1 Or Inwoner = 2 Then
                        FormTot = 701
                        FormP = 0.01465
                    End If
                ElseIf Val(Emp(71)) = 5 Or Val(Emp(71)) = 11 Then
                    If Not RechtAowEindMnd Then
                        FormTot = 1307
                        FormP = 0.02734
                    Else
                        FormTot = 8
                        FormP = 0.00015
                    End If
                ElseIf Val(Emp(71)) = 6 Or Val(Emp(71)) = 12 Then
                    FormTot = 701
                    FormP = 0.01465
                End If
                ' For example, FormTot 2711 and FormP 0.05672 with JL 10000 above LP(72) give 2711
                ' - 567.2 = 2143.8, rounded up to 2144. A JL at or below LP(72) gets the full
                ' FormTot.
                If JL < Lgrens Then
                    Dim egtalj As Double = 0
                    egtalj = JL - LP(72)
                    If egtalj < 0 Then egtalj = 0
                    Ahk = FormTot - egtalj * FormP
                    If Ahk < 0 Then Ahk = 0
                Else
                    Ahk = 0
                End If
                Fase = 298
                Ahk = Math.Ceiling(Ahk)
            End If
            Fase = 299
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - BerekenAlgHefKorting"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Builds Ark from JL in capped steps, and only for an eligible run in SL(2,1) with a nonzero
    ''' LHkorting; otherwise Ark is 0. The rates and caps come from Inwoner and RechtAowEindMnd and
    ''' are then overridden by Emp(71), while the four Grn thresholds are the same in every case.
    ''' </summary>
    Sub BerekenArbeidskorting2020()
        Try
            Dim P5 As Double = 0.0
            Dim PT1 As Double = 0.0
            Dim PT2 As Double = 0.0
            Dim TT1 As Double = 0.0
            Dim TT2 As Double = 0.0
            Dim TT3 As Double = 0.0
            Dim P4 As Double = 0.0
            Dim Grn99a As Double = 0
            Dim Grn75 As Double = 0
            Dim Grn55a As Double = 0
            Dim Grn55c As Double = 0
            Dim Ingev As Boolean = False
            Grn99a = 9921     'Vanaf 01012020
            Grn75 = 21430
            Grn55a = 34954
            Grn55c = 98604
            ' A run is eligible when the fourth character of SL(2,1) is 1, or when characters 3 to
            ' 5 are "226", "227" or "228". A value too short for the Substring it reaches raises
            ' an exception that the Catch handles, which leaves Ark at the 0 set in LHberekenen.
            If Val(SL(2, 1).Substring(3, 1)) = 1 And LHkorting <> 0 Then
                Ingev = True
            ElseIf SL(2, 1).Substring(2, 3) = "226" And LHkorting <> 0 Then
                Ingev = True
            ElseIf SL(2, 1).Substring(2, 3) = "227" And LHkorting <> 0 Then
                Ingev = True
            ElseIf SL(2, 1).Substring(2, 3) = "228" And LHkorting <> 0 Then
                Ingev = True
            End If
            If Ingev Then
                ' An Inwoner outside 0 to 4 leaves every parameter at 0 unless Emp(71) sets them,
                ' and that gives Ark 0.
                If Inwoner = 0 Or Inwoner = 1 Or Inwoner = 3 Then   '01012020
                    If Not RechtAowEindMnd Then
                        P5 = 0.02812
                        PT1 = 0.28812
                        PT2 = 0.01656
                        TT1 = 279
                        TT2 = 3595
                        TT3 = 3819
                        P4 = 0.06
                    Else
                        P5 = 0.01464
                        PT1 = 0.15004
                        PT2 = 0.00862
                        TT1 = 146
                        TT2 = 1873
                        TT3 = 1989
                        P4 = 0.03124
                    End If
                ElseIf Inwoner = 2 Then
                    If Not RechtAowEindMnd Then
                        P5 = 0.02082
                        PT1 = 0.21329
                        PT2 = 0.01226
                        TT1 = 207
                        TT2 = 2662
                        TT3 = 2828
                        P4 = 0.04442
                    Else
                        P5 = 0.00734
                        PT1 = 0.07521
                        PT2 = 0.00432
                        TT1 = 73
                        TT2 = 939
                        TT3 = 997
                        P4 = 0.01566
                    End If
                ElseIf Inwoner = 3 Then
                ElseIf Inwoner = 4 Then
                    If Not RechtAowEindMnd Then
                        P5 = 0.02082
                        PT1 = 0.21329
                        PT2 = 0.01226
                        TT1 = 207
                        TT2 = 2662
                        TT3 = 2828
                        P4 = 0.04442
                    Else
                        P5 = 0.00734
                        PT1 = 0.07521
                        PT2 = 0.00432
                        TT1 = 73
                        TT2 = 939
                        TT3 = 997
                        P4 = 0.01566
                    End If
                End If
                Fase = 124
                ' Codes n and n + 6 share values and replace the Inwoner-based choice. Codes 2 and
                ' 8 with an Inwoner outside 0, 1 and 3 set Ark to 0 and leave.
                If Val(Emp(71)) = 1 Or Val(Emp(71)) = 7 Then
                    If Not RechtAowEindMnd Then
                        P5 = 0.02082
                        PT1 = 0.21329
                        PT2 = 0.01226
                        TT1 = 207
                        TT2 = 2662
                        TT3 = 2828
                        P4 = 0.04442
                    Else
                        P5 = 0.00734
                        PT1 = 0.07521
                        PT2 = 0.00432
                        TT1 = 73
                        TT2 = 939
                        TT3 = 997
                        P4 = 0.01566
                    End If
                ElseIf Val(Emp(71)) = 2 Or Val(Emp(71)) = 8 Then
                    If Inwoner = 0 Or Inwoner = 1 Or Inwoner = 3 Then
                        P5 = 0.0073
                        PT1 = 0.07483
                        PT2 = 0.0043
                        TT1 = 73
                        TT2 = 934
                        TT3 = 992
                        P4 = 0.01558
                    Else
                        Ark = 0
                        Exit Sub

                    End If
                ElseIf Val(Emp(71)) = 3 Or Val(Emp(71)) = 9 Then
                    If Inwoner = 1 Or Inwoner = 2 Or Inwoner = 4 Then
                        If Not RechtAowEindMnd Then
                            P5 = 0.02085
                            PT1 = 0.21368
                            PT2 = 0.01228
                            TT1 = 208
                            TT2 = 2667
                            TT3 = 2833
                            P4 = 0.0445
                        Else
                            P5 = 0.00738
                            PT1 = 0.0756
                            PT2 = 0.00434
                            TT1 = 74
                            TT2 = 944
                            TT3 = 1003
                            P4 = 0.01574
                        End If
                    ElseIf Inwoner = 3 Then
                        If Not RechtAowEindMnd Then
                            P5 = 0.01355
                            PT1 = 0.13885
                            PT2 = 0.00798
                            TT1 = 135
                            TT2 = 1733
                            TT3 = 1841
                            P4 = 0.02892
                        Else
                            P5 = 0.00008
                            PT1 = 0.00077
                            PT2 = 0.00004
                            TT1 = 1
                            TT2 = 10
                            TT3 = 11
                            P4 = 0.00016
                        End If
                    End If

                ElseIf Val(Emp(71)) = 4 Or Val(Emp(71)) = 10 Then
                    ' 01012020
                    If Inwoner = 0 Or Inwoner = 1 Or Inwoner = 3 Then
                        P5 = 0.01457
                        PT1 = 0.14927
                        PT2 = 0.00858
                        TT1 = 146
                        TT2 = 1863
                        TT3 = 1979
                        P4 = 0.03108
                    ElseIf Inwoner = 2 Or Inwoner = 4 Then
                        P5 = 0.00727
                        PT1 = 0.07444
                        PT2 = 0.00428
                        TT1 = 73
                        TT2 = 929
                        TT3 = 987
                        P4 = 0.0155
                    End If
                ElseIf Val(Emp(71)) = 5 Or Val(Emp(71)) = 11 Then
                    ' 01012020
                    If Not RechtAowEindMnd Then
                        P5 = 0.01355
                        PT1 = 0.13885
                        PT2 = 0.00798
                        TT1 = 135
                        TT2 = 1733
                        TT3 = 1841
                        P4 = 0.02892
                    Else
                        P5 = 0.00008
                        PT1 = 0.00077
                        PT2 = 0.00004
                        TT1 = 1
                        TT2 = 10
                        TT3 = 11
                        P4 = 0.00016
                    End If
                ElseIf Val(Emp(71)) = 6 Or Val(Emp(71)) = 12 Then
                    P5 = 0.00727
                    PT1 = 0.07444
                    PT2 = 0.00428
                    TT1 = 73
                    TT2 = 929
                    TT3 = 987
                    P4 = 0.0155
                End If

                Dim BlijftOUDerSt As Double
                Dim Rkort1 As Double, Rkort2 As Double, Rkort3 As Double
                ' The credit is built in three capped steps and then tapered. Rkort1 is P5 of JL,
                ' capped at TT1; Rkort2 adds PT1 of JL above Grn99a, capped at TT2; Rkort3 adds
                ' PT2 of JL above Grn75, capped at TT3; finally P4 of JL above Grn55a is taken
                ' off. Each excess is floored at 0.
                BlijftOUDerSt = JL - Grn99a
                If BlijftOUDerSt < 0 Then BlijftOUDerSt = 0
                Dim BlijftOUDerSt2 As Double
                BlijftOUDerSt2 = JL - Grn75
                If BlijftOUDerSt2 < 0 Then BlijftOUDerSt2 = 0
                Dim BlijftOUDerSt3 As Double
                BlijftOUDerSt3 = JL - Grn55a
                If BlijftOUDerSt3 < 0 Then BlijftOUDerSt3 = 0

                ' For example, with the first parameter set and JL 30000: 843.6 is capped to 279;
                ' 279 + 0.28812 × 20079 = 6064.16 is capped to 3595; 3595 + 0.01656 × 8570 =
                ' 3736.92 stays below 3819; nothing is tapered below 34954; and Ark rounds up to
                ' 3737.
                Rkort1 = AfrondXDec(P5 * JL, 5)
                If Rkort1 > TT1 Then Rkort1 = TT1
                Rkort2 = AfrondXDec(Rkort1 + PT1 * BlijftOUDerSt, 5)
                If Rkort2 > TT2 Then Rkort2 = TT2
                Rkort3 = AfrondXDec(Rkort2 + PT2 * BlijftOUDerSt2, 5)
                If Rkort3 > TT3 Then Rkort3 = TT3
                Ark = Rkort3 - P4 * BlijftOUDerSt3
                ' With the first parameter set the taper reaches zero exactly at Grn55c, since
                ' 0.06 × (98604 - 34954) = 3819 = TT3. Above Grn55c, Ark is set to 0 for every
                ' parameter set.
                If JL > Grn55c Then Ark = 0
                Ark = Math.Ceiling(Ark)
            Else
                Ark = 0
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - BerekenArbeidskorting2020"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Sets Ouk only when LHkorting is nonzero and RechtAowEindMnd is true; without
    ''' RechtAowEindMnd, Ouk is 0. The base amount grens falls by P6 for each unit of JL above
    ''' 37372, becomes 0 once the reduction reaches grens, and is otherwise rounded up. Aok is only
    ''' ever set to 0 here.
    ''' </summary>
    Sub BerekenOuderenkorting()
        Dim grens As Double = 0 : Dim Met65en6 As Double = 37372
        Dim BlijftOud As Double : Dim P6 As Double = 0.15
        Aok = 0
        Try
            Fase = 201
            If LHkorting <> 0 Then
                ' Vanaf 2019
                If Not RechtAowEindMnd Then
                    Ouk = 0
                    Exit Sub
                Else
                    ' Inwoner 0 gets the larger base and any other Inwoner the smaller one, until
                    ' Emp(71) overrides both.
                    If Inwoner = 0 Then
                        grens = 1622
                        P6 = 0.15
                    Else
                        grens = 814
                        P6 = 0.07519
                    End If
                End If
                Fase = 124
                ' The Emp(71) codes replace the Inwoner-based values; codes 2 and 8 give 0 unless
                ' Inwoner is 0.
                If Val(Emp(71)) = 1 Or Val(Emp(71)) = 7 Then
                    If RechtAowEindMnd Then
                        grens = 814
                        P6 = 0.07519
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 2 Or Val(Emp(71)) = 8 Then
                    If RechtAowEindMnd Then
                        If Inwoner = 0 Then
                            grens = 809
                            P6 = 0.07481
                        Else
                            Ouk = 0
                            Exit Sub
                        End If
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 3 Or Val(Emp(71)) = 9 Then
                    If RechtAowEindMnd Then
                        If Inwoner = 0 Then
                            grens = 818
                            P6 = 0.07558
                        Else
                            grens = 9
                            P6 = 0.00077
                        End If
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 4 Or Val(Emp(71)) = 10 Then
                    If RechtAowEindMnd Then
                        If Inwoner = 0 Then
                            grens = 1614
                            P6 = 0.14923
                        Else
                            grens = 805
                            P6 = 0.07442
                        End If
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 5 Or Val(Emp(71)) = 11 Then
                    If RechtAowEindMnd Then
                        grens = 9
                        P6 = 0.00077
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                ElseIf Val(Emp(71)) = 6 Or Val(Emp(71)) = 12 Then
                    If RechtAowEindMnd Then
                        grens = 805
                        P6 = 0.07442
                    Else
                        Ouk = 0
                        Exit Sub
                    End If
                End If
                '
                ' berekening ouderenkorting
                Fase = 205
                ' For example, grens 1622 and P6 0.15 with JL 40000 give a reduction of 2628 ×
                ' 0.15 = 394.2, so Ouk is 1227.8, rounded up to 1228. Any JL up to 37372 gets the
                ' full grens.
                BlijftOud = JL - Met65en6
                If BlijftOud <= 0 Then BlijftOud = 0
                Fase = 207
                Ouk = grens - BlijftOud * P6
                If Ouk <= 0 Then
                    Ouk = 0
                Else
                    Ouk = Math.Ceiling(Ouk)
                End If
                Aok = 0
            End If
            Fase = 299
        Catch ex As Exception
            ErModule = "JalleToN - ModLoonheffigen - BerekenOuderenkorting"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the semicolon-separated file byzperc.fix under Pad into BpBp, one file line per row
    ''' and one field per column, both counted from 1. Each field is converted with Val, so
    ''' non-numeric text becomes 0 or its leading number. BepaalTabelBB copies from BpBp, so this
    ''' load must run before it.
    ''' </summary>
    Sub LeesByzPerc2019()
        Try
            Fase = 0
            ErBnaam = Pad & "byzperc.fix"
            Dim Rij As Integer = 0
            Dim RegelsArray() As String, Part As String
            Dim RecordCT As Integer
            Fase = 3
            Using parser As New FileIO.TextFieldParser(ErBnaam)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(";")
                Do While Not parser.EndOfData
                    RegelsArray = parser.ReadFields()
                    Rij += 1
                    ' ErBnaam carries the line number and the second field so that an error report
                    ' points at the line being read. A line with fewer than two fields raises an
                    ' exception here, which ends the load but keeps the rows already stored.
                    ErBnaam = "Regel = " & Rij.ToString & "  " & RegelsArray(1)
                    RecordCT = 0
                    For Each Part In RegelsArray
                        RecordCT += 1
                        BpBp(Rij, RecordCT) = Val(Part)
                    Next
                Loop
            End Using
            Fase = 99
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesByzPerc2019"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Picks a 20-row block of BpBp from Emp(71), Emp(68) and Inwoner and copies its rows 3 to 20,
    ''' with 7 columns each, into TabelBB rows 1 to 18. Inwoner is recomputed here in the same way
    ''' as in LHberekenen, so this sub does not depend on that one having run.
    ''' </summary>
    Sub BepaalTabelBB()
        Dim INT0 As Integer, Coll As Integer, Tel As Integer, I As Integer, J As Integer
        Try
            Fase = 15
            INT0 = 0 : Coll = 0
            Tel = 0
            Inwoner = ConvertToInt32(Emp(69))
            If Emp(7).Length >= 2 Then
                If Emp(7).Substring(0, 2) = "BE" Then
                    Inwoner = 3
                Else
                    If Emp(7).Substring(0, 2) = "SR" Then
                        Inwoner = 4
                    Else
                        If Emp(7).Substring(0, 2) = "AW" Then
                            Inwoner = 4
                        End If
                    End If
                End If
            End If
            ' Tabelkeuze voor Byz Verm indien byzverm van toepassing is
            If Val(Emp(71)) > 0 Then
                Fase = 100
                If (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 121
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 141
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 161
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 181
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 201
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 221
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 881
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 901
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1161
                ElseIf (Val(Emp(71)) = 1 Or Val(Emp(71)) = 7) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1181

                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 241
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 261
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 281
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 301
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 321
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 341
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 921
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 941
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1201
                ElseIf (Val(Emp(71)) = 2 Or Val(Emp(71)) = 8) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1221

                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 361
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 381
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 401
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 421
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 441
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 461

                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 961
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 981

                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1241
                ElseIf (Val(Emp(71)) = 3 Or Val(Emp(71)) = 9) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1261

                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 481
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 501
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 521
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 541
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 561
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 581

                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 1001
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 1021

                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1281
                ElseIf (Val(Emp(71)) = 4 Or Val(Emp(71)) = 10) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1301

                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 601
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 621
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 641
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 661
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 681
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 701

                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 1041
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 1061

                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1321
                ElseIf (Val(Emp(71)) = 5 Or Val(Emp(71)) = 11) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1341

                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 721
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 741
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 761
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 781
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 801
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 821

                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 1081
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 1101

                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1361
                ElseIf (Val(Emp(71)) = 6 Or Val(Emp(71)) = 12) And Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1381
                End If
            Else
                Fase = 300
                ' Without a code the start is 1 + 40 × Inwoner + 20 × Emp(68) for Inwoner 0 to 2,
                ' 841 + 20 × Emp(68) for Inwoner 3, and 1121 + 20 × Emp(68) for Inwoner 4. When
                ' nothing matches, for example when Emp(68) is neither 0 nor 1, Tel stays 0 and
                ' rows 2 to 19 are copied.
                If Val(Emp(68)) = 0 And Inwoner = 0 Then
                    Tel = 1
                ElseIf Val(Emp(68)) = 1 And Inwoner = 0 Then
                    Tel = 21
                ElseIf Val(Emp(68)) = 0 And Inwoner = 1 Then
                    Tel = 41
                ElseIf Val(Emp(68)) = 1 And Inwoner = 1 Then
                    Tel = 61
                ElseIf Val(Emp(68)) = 0 And Inwoner = 2 Then
                    Tel = 81
                ElseIf Val(Emp(68)) = 1 And Inwoner = 2 Then
                    Tel = 101
                ElseIf Val(Emp(68)) = 0 And Inwoner = 3 Then
                    Tel = 841
                ElseIf Val(Emp(68)) = 1 And Inwoner = 3 Then
                    Tel = 861
                ElseIf Val(Emp(68)) = 0 And Inwoner = 4 Then
                    Tel = 1121
                ElseIf Val(Emp(68)) = 1 And Inwoner = 4 Then
                    Tel = 1141
                End If
            End If
            ' Bestandnaam tabel Begint bij de boventallige records. Daarom de veeltallige overslaan
            Fase = 900
            ' For example, Emp(71) 2, Emp(68) 1 and Inwoner 0 give Tel 261, so BpBp rows 263 to
            ' 280 fill TabelBB rows 1 to 18.
            For I = Tel + 2 To Tel + 19
                Coll += 1
                For J = 1 To 7
                    TabelBB(Coll, J) = BpBp(I, J)
                Next
            Next
        Catch ex As Exception
            ErModule = "GeneralFunctions - BepaalTabelBB"
            ErPres()
        End Try
    End Sub
End Module
