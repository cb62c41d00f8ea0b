' Computes, for the one contribution row at index InhX of WG, a base amount (Grondslag and
' wgGrondslag) and two shares, EmpDeel and WgDeel, working only through module-level state. The
' code in WG(InhX + 2) selects which Cum column is read, which SL slot stores the current amount,
' which GrWnsCum entry is subtracted and which Tm variable receives the base. Steps run in a fixed
' order: early exits, rate choice, base from cumulative plus current amounts, capping by the
' maxima fetched through VcrFrMaxHalen, subtraction and rounding, Tm write-out, then the split of
' each share. Fase is overwritten at each step, so after an exception it holds the last step
' reached.
Option Strict Off
Option Explicit On

Imports LogiSal.GeneralFunctions
Partial Module ModBereek


    ''' <summary>
    ''' Reads InhX, WG, SL, Emp, AP, Cum, Perc1Wg and Perc1Em without setting them, and leaves its
    ''' results in Grondslag, wgGrondslag, the Tm variables, EmpDeel, WgDeel, EmpByz and WGByz
    ''' instead of returning them.
    ''' </summary>
    Public Sub A80BerekenenSocialeLasten()

        Try

            Fase = 0
            ErBnaam = ""

            ' ***** Begin berekening sociale lasten WN, ZVW en AWF door de Werkgever *****

            Fase = 500
            ' *************************************************************************************************************
            ' hier bepalen welke sociale lasten te berekenen
            ' *************************************************************************************************************

            Dim DeltaCum36 As Double
            Dim ValBer As Double = 0

            Fase = 35

            ' Both shares are zeroed before any exit, so every early return below leaves them at
            ' 0.
            EmpDeel = 0
            WgDeel = 0

            Fase = 39
            ' When RechtAowWelVerzekerd is set, the flag tests on SL(19, 2) are skipped.
            ' Otherwise, a code not starting with WNSZVW exits when character 2 of SL(19, 2) is
            ' "0". A code starting with WNSZVW, which covers both WNSZVW* and WNSZVWV*, exits when
            ' character 3 is "0".
            If RechtAowWelVerzekerd Then
                ' *************************************************************************************************************
            ElseIf ((Not (Left(WG(InhX + 2) & "   ", 8) = "WNSZVWV*") And Not (Left(WG(InhX + 2) & "   ", 6) = "WNSZVW")) And Mid(SL(19, 2), 2, 1) = "0") Then
                Exit Sub
            ElseIf (Left(WG(InhX + 2) & "   ", 6) = "WNSZVW" And Mid(SL(19, 2), 3, 1) = "0") Then
                Exit Sub
            End If


            ' *************************************************************************************************************

            Fase = 502
            Dim D As Integer = InhX
            Fase = 392
            ' The character of Emp(94) at position (D - 20) / 30 is this row's flag: D = 50 gives
            ' position 1 and D = 80 gives position 2. For the two WNSZVW codes, an "N" in WG(D +
            ' 1) or a "0" flag ends the routine here. Other codes go on, so their base can still
            ' be written out.
            If WG(D + 2) = "WNSZVWV*" AndAlso (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                Fase = 3921
                Exit Sub
            End If
            If WG(D + 2) = "WNSZVW*" AndAlso (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                Fase = 3922
                Exit Sub
            End If
            ' These are the default rates. EmpPercDP is not changed after this. WgPercDP is
            ' replaced only in the WNSWE* HOOG case, and in the WNSZVW* case when character 22 of
            ' Emp(58) is "1".
            WgPercDP = Perc1Wg
            EmpPercDP = Perc1Em

            Fase = 5051
            AwfJongOnderGrens = False
            Dim JaarlijkseUrentoets As Double = 0
            ' The hours limit comes from Val(Emp(90)): 0 gives 52, 2 gives 48, 3 gives 156, 5
            ' gives 624, and any other value leaves 0, which disables the test. With Emp(90) = 3
            ' and Val(SL(5, 4)) = 150, 150 <= 156, so AwfJongOnderGrens becomes True, unless
            ' character 27 of Emp(58) is "1". If Emp(58) is shorter than 27 characters, Substring
            ' throws into the outer Catch.
            If AwfJongere Then
                ' AwfJongOnderGrens bekijken
                Select Case Val(Emp(90))
                    Case 0 : JaarlijkseUrentoets = 52 * 1
                    Case 2 : JaarlijkseUrentoets = 48 * 1
                    Case 3 : JaarlijkseUrentoets = 39 * 4
                    Case 5 : JaarlijkseUrentoets = 39 * 16
                End Select

                If Emp(58).Substring(26, 1) = "1" Then
                ElseIf JaarlijkseUrentoets = 0 Then
                ElseIf Val(SL(5, 4)) <= JaarlijkseUrentoets Then
                    AwfJongOnderGrens = True
                End If
            End If

            ' *************************************************************************************************************
            '3.4.2 Algemene systematiek lid 1 stap 1 (tabel 19)
            ' *************************************************************************************************************
            Fase = 505
            ' For WNSWE*, the first matching test sets SL(5, 15) to HOOG or LAAG and writes a
            ' label in SL(4, 14). The tests are, in order: WasAwfHerzien, SL(4, 13) = "1", Emp(40)
            ' = "83 BBL", the "0"/"1"/"0" pattern in SL(5, 8) to SL(5, 10), the AwfJongere hours
            ' test, and finally a HOOG fallback. SL(5, 12) is cleared first, so only the hours
            ' test can leave it at "1".
            SL(5, 12) = "0"
            If WG(D + 2) = "WNSWE*" Then
                SL(5, 15) = "HOOG"
                SL(4, 14) = "BeginInstelling"
                If WasAwfHerzien Then
                    SL(5, 15) = "HOOG"
                    SL(4, 14) = "Was Herzien"
                ElseIf SL(4, 13) = "1" Then
                    SL(5, 15) = "LAAG"
                    SL(4, 14) = "Wg Betaling"
                ElseIf Emp(40) = "83 BBL" Then
                    SL(5, 15) = "LAAG"
                    SL(4, 14) = "BBL"
                ElseIf SL(5, 8) = "0" And SL(5, 9) = "1" And SL(5, 10) = "0" Then
                    Fase = 531
                    SL(5, 15) = "LAAG"
                    SL(4, 14) = "Vast/Schr/Geen oproep"

                ElseIf AwfJongere Then
                    Fase = 522
                    JaarlijkseUrentoets = 0
                    Select Case Val(Emp(90))
                        Case 0 : JaarlijkseUrentoets = 52 * 1
                        Case 2 : JaarlijkseUrentoets = 48 * 1
                        Case 3 : JaarlijkseUrentoets = 39 * 4
                        Case 5 : JaarlijkseUrentoets = 39 * 16
                    End Select

                    Fase = 525
                    ' A "1" in character 27 of Emp(58) forces MEER. With a zero hours limit,
                    ' character 7 of Emp(58) decides. Otherwise hours above the limit give MEER:
                    ' with Emp(90) = 2 the limit is 48, so 60 hours gives MEER and 40 hours gives
                    ' MINDER. SL(5, 12) = "1" then maps to LAAG.
                    If Emp(58).Substring(26, 1) = "1" Then
                        SL(5, 14) = "MEER"
                        SL(5, 12) = "0"
                        SL(4, 14) = "<21 Altijd hoog"
                    ElseIf JaarlijkseUrentoets = 0 And Emp(58).Substring(6, 1) = "1" Then
                        ' JaarlijkseUrentoets = 0 is geen week/dag instelling (ivm 4 en 5 weks)
                        SL(5, 14) = "MINDER"
                        SL(5, 12) = "1"
                        SL(4, 14) = "<21 Week/Dag instelling <uren"
                    ElseIf JaarlijkseUrentoets = 0 And Emp(58).Substring(6, 1) = "0" Then
                        ' JaarlijkseUrentoets = 0 is geen week/dag instelling (ivm 4 en 5 weks)
                        SL(5, 14) = "MEER"
                        SL(5, 12) = "0"
                        SL(4, 14) = "<21 Week/Dag instelling >uren"
                    ElseIf Val(SL(5, 4)) > JaarlijkseUrentoets Then
                        SL(5, 14) = "MEER"
                        SL(5, 12) = "0"
                        SL(4, 14) = "<21 boven urengrens"
                    Else
                        SL(5, 14) = "MINDER"
                        SL(5, 12) = "1"
                        SL(4, 14) = "<21 onder urengrens"
                    End If
                    If SL(5, 12) = "1" Then
                        SL(5, 15) = "LAAG"
                    Else
                        SL(5, 15) = "HOOG"
                    End If

                Else
                    Fase = 533
                    SL(5, 15) = "HOOG"
                    SL(4, 14) = "Geen categorie"
                End If

                ' Only HOOG changes the rate, reading AP(29) as a percentage, so "7.5" becomes
                ' 0.075. LAAG keeps Perc1Wg.
                If SL(5, 15) = "HOOG" Then
                    WgPercDP = Val(AP(29)) / 100
                End If
            End If

            Fase = 511
            ' The inner Try stops a too-short Emp(58) from aborting the run; WgPercDP then stays
            ' as chosen above.
            Try
                If WG(D + 2) = "WNSZVW*" Then
                    If Emp(58).Substring(21, 1) = "1" Then
                        WgPercDP = 0
                    End If
                End If
            Catch ex As Exception
                Err.Clear()
            End Try


            ' *************************************************************************************************************

            Fase = 512
            ' A WNSZFW code shows a fatal message and calls DoeEindePelsalix.
            If WG(D + 2) = "WNSZFW" Or WG(D + 2) = "WNSZFW*" Then
                MessageBox.Show("FATAAL: ER STAAT NOG EEN CODE WNSZFW.")
                DoeEindePelsalix()
            End If

            Dim Einde As Boolean = False

            Dim ValEuroSoc As Double
            Dim ValSoc As String
            ' The current amount is the sum of SL(6, 5) and SL(8, 5), kept both as a number and as
            ' two-decimal text for the SL slot written below.
            ValEuroSoc = Val(SL(6, 5)) + Val(SL(8, 5))
            ValSoc = DoubleToDecs(ValEuroSoc, 2)
            If Einde Then
                ValEuroSoc = Val(SL(7, 2)) + Val(SL(9, 2))
                ValSoc = DoubleToDecs(ValEuroSoc, 2)
            End If

            ' Each code adds its own Cum column to the current amount and stores the text in its
            ' own SL slot. WNSUFO* reads Cum(35, 6) into SL(16, 2), and WNSZVWV* reads Cum(36, 6)
            ' into SL(14, 4). A code outside these seven leaves ValBer at 0.
            If WG(D + 2) = "WNSWE*" Then
                DeltaCum36 = Cum(36, 1)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(13, 1) = ValSoc
            ElseIf WG(D + 2) = "WNSWA*" Then

                DeltaCum36 = Cum(36, 2)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(13, 2) = ValSoc
            ElseIf WG(D + 2) = "WNSZVW*" Then
                DeltaCum36 = Cum(36, 3)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(13, 3) = ValSoc

            ElseIf WG(D + 2) = "WNSWAOBASIS*" Then
                DeltaCum36 = Cum(36, 4)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(13, 4) = ValSoc

            ElseIf WG(D + 2) = "WNSWHK*" Then
                DeltaCum36 = Cum(36, 5)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(13, 5) = ValSoc

            ElseIf WG(D + 2) = "WNSUFO*" Then
                DeltaCum36 = Cum(35, 6)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(16, 2) = ValSoc
            ElseIf WG(D + 2) = "WNSZVWV*" Then

                DeltaCum36 = Cum(36, 6)
                ValBer = DeltaCum36 + ValEuroSoc
                SL(14, 4) = ValSoc
            End If

            Fase = 514

            ' *************************************************************************************************************
            ' berekening sociale lasten voor dit rekenbedrag
            ' *************************************************************************************************************

            Dim GrSlEm As Double
            Dim GrSlWg As Double
            ' GrSlEm and GrSlWg keep the two current parts apart. GrSlWg only gates the share
            ' splits further down, and GrSlEm is the amount those splits cap.
            GrSlEm = Val(SL(6, 5))
            GrSlWg = Val(SL(8, 5))


            ' *************************************************************************************************************
            ' haal max grondslag onder/boven en franchise op en schrijf die in "MaxGrSl" "fran"
            ' *************************************************************************************************************
            Fase = 516
            ' The four limits are zeroed first, so values from a previous call are not reused
            ' unless VcrFrMaxHalen(D) sets them again.
            MaxGrSl = 0
            Fran = 0
            MaxGrSlVT = 0
            FranVT = 0

            VcrFrMaxHalen(D)
            ' A "1" in character 12 or 15 of SL(2, 7) raises both caps to 999999.99, which in
            ' effect removes the clamp below.
            If Mid(SL(2, 7), 12, 1) = "1" Or Mid(SL(2, 7), 15, 1) = "1" Then
                MaxGrSl = 999999.99
                Fran = 0
                MaxGrSlVT = 999999.99
                FranVT = 0
            End If


            ' ValBer is clamped to the range 0 to MaxGrSl + MaxGrSlVT. With caps of 5000 and 0,
            ' 6200 becomes 5000, and -40 becomes 0.
            If ValBer > MaxGrSl + MaxGrSlVT Then
                ValBer = MaxGrSl + MaxGrSlVT
            ElseIf ValBer < 0 Then
                Oude = ""
                ValBer = 0
            End If


            ' *************************************************************************************************************
            ' schrijf ValBer naar "Grondslag" en "wgGrondslag"
            ' *************************************************************************************************************
            Fase = 520
            ' Both bases lose the same GrWnsCum entry, indexed 1 to 7 in the order WE, WA, ZVW,
            ' WAOBASIS, WHK, ZVWV, UFO. This happens after the clamp, so the result can still be
            ' negative.
            Grondslag = ValBer
            wgGrondslag = Grondslag

            ' trek eventueel WNS bedrag af
            If WG(D + 2) = "WNSWE*" Then
                Grondslag -= GrWnsCum(1)
                wgGrondslag -= GrWnsCum(1)
            ElseIf WG(D + 2) = "WNSWA*" Then
                Grondslag -= GrWnsCum(2)
                wgGrondslag -= GrWnsCum(2)
            ElseIf WG(D + 2) = "WNSZVW*" Then
                Grondslag -= GrWnsCum(3)
                wgGrondslag -= GrWnsCum(3)
            ElseIf WG(D + 2) = "WNSWAOBASIS*" Then
                Grondslag -= GrWnsCum(4)
                wgGrondslag -= GrWnsCum(4)

            ElseIf WG(D + 2) = "WNSWHK*" Then
                Grondslag -= GrWnsCum(5)
                wgGrondslag -= GrWnsCum(5)

            ElseIf WG(D + 2) = "WNSZVWV*" Then
                Grondslag -= GrWnsCum(6)
                wgGrondslag -= GrWnsCum(6)

            ElseIf WG(D + 2) = "WNSUFO*" Then
                Grondslag -= GrWnsCum(7)
                wgGrondslag -= GrWnsCum(7)
            End If

            Grondslag = AfrondXDec(Grondslag, 2)
            wgGrondslag = AfrondXDec(wgGrondslag, 2)

            ' InhGrondslagVoor and InhGrondslagNa both start as the rounded wgGrondslag.
            InhGrondslagVoor = wgGrondslag
            InhGrondslagNa = wgGrondslag

            ' *************************************************************************************************************

            Fase = 522
            ' schrijf voorl.  berekende bedragen alleen uit bij code's WNSWE, WNSWA, WNSZVW. WNSWAOBASIS..
            If WG(D + 2) = "WNSWE*" Then
                ' WE, WA, WAOBASIS and WHK skip their Tm value when Emp(40) starts with "07" and
                ' the row is off (WG(D + 1) = "N" or a "0" flag). ZVW, ZVWV and UFO always write
                ' it.
                If Emp(40).Substring(0, 2) = "07" And (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                Else
                    TmWe = wgGrondslag
                End If
            ElseIf WG(D + 2) = "WNSWA*" Then
                If Emp(40).Substring(0, 2) = "07" And (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                Else
                    TmWa = wgGrondslag
                End If
            ElseIf WG(D + 2) = "WNSZVW*" Then
                TmZvw = wgGrondslag
            ElseIf WG(D + 2) = "WNSWAOBASIS*" Then
                If Not Einde Then
                    If Emp(40).Substring(0, 2) = "07" And (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                    Else
                        TmAof = wgGrondslag
                    End If
                End If
            ElseIf WG(D + 2) = "WNSWHK*" Then
                If Emp(40).Substring(0, 2) = "07" And (WG(D + 1) = "N" Or Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "0") Then
                Else
                    TmAok = wgGrondslag
                End If
            ElseIf WG(D + 2) = "WNSZVWV*" Then
                TmZvwV = wgGrondslag
                TmZvwV = Grondslag
            ElseIf WG(D + 2) = "WNSUFO*" Then
                TmUfo = wgGrondslag
            End If
            ' vult vars Tm
            ' *************************************************************************************************************
            If WG(InhX + 1) = "N" Then Exit Sub
            If RechtAowWelVerzekerd And Not (Left(WG(InhX + 2) & "   ", 6) = "WNSZVW") Then
                Fase = 100
                Exit Sub
            End If
            ' *************************************************************************************************************
            Fase = 530
            ' zet socialelastendeel in O/B evt. op 0
            ' *************************************************************************************************************
            If WG(D + 2) = "WNSWAOBASIS*" And Einde Then
                EmpDeel = 0
                WgDeel = 0
                SL(13, 4) = "0"
                Exit Sub
            End If

            ' zet W1 berekend deel Werkgever en Emp
            ' *******************************************************************************************************
            Fase = 536
            ' Shares are computed only when this row's Emp(94) flag is "1" and character 10 of
            ' SL(2, 7) is "0"; otherwise both stay at 0. EmpDeel is negated, so a rate of 0.1 on a
            ' base of 1234.56 passes -123.456 to Afkap with 2 decimals.
            If Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "1" And Mid(SL(2, 7), 10, 1) = "0" Then
                Fase = 5361
                If EmpPercDP <> 0 Then
                    Oude = ""
                    EmpDeel = Afkap(EmpPercDP * Grondslag * -1, 2)
                    Fase = 5362
                    If GrSlWg <> 0 And EmpDeel <> 0 Then
                        Fase = 538 ' toegevoegd V201
                        Dim WnsEm As Double
                        ' This splits the employee amount. WnsEm is the untruncated part on
                        ' GrSlEm capped at MaxGrSl, and EmpByz is the rest. For example, rate 0.1
                        ' on base 3000 gives -300; with GrSlEm 2000 that is WnsEm -200 and EmpByz
                        ' -100.
                        WnsEm = GrSlEm
                        If GrSlEm > MaxGrSl Then WnsEm = MaxGrSl
                        WnsEm = EmpPercDP * WnsEm * -1
                        EmpByz = EmpDeel - WnsEm
                        EmpDeel = WnsEm
                        WnsEm = 0
                        ' ByzGrSlag is set only when the regular part is 0 while the rest is not.
                        ' For example, GrSlEm = 0 puts the whole share into EmpByz.
                        If EmpDeel = 0 And EmpByz <> 0 Then
                            ByzGrSlag = Grondslag
                        End If
                    End If

                End If
            End If

            Fase = 540
            Dim WnsWg As Double
            If Mid(Emp(94), ConvertToInt32((D - 20) / 30), 1) = "1" And Mid(SL(2, 7), 10, 1) = "0" Then

                Fase = 102

                ' WgDeel uses wgGrondslag, with no sign change and no zero-rate check.
                WgDeel = Afkap(WgPercDP * wgGrondslag, 2)

                ' The split is gated by GrSlWg, but its regular part comes from GrSlEm capped at
                ' MaxGrSl, as in the EmpDeel split.
                If GrSlWg <> 0 And WgDeel <> 0 Then
                    Fase = 538 ' toegevoegd V201
                    WnsWg = GrSlEm
                    ' The regular part is capped at MaxGrSl, as for the employee. For example, 0.07
                    ' on 3000 gives 210; with GrSlEm 2000 that is 140 regular and 70 special.
                    If GrSlEm > MaxGrSl Then WnsWg = MaxGrSl
                    WnsWg = WgPercDP * WnsWg
                    WGByz = WgDeel - WnsWg
                    WgDeel = WnsWg
                    WnsWg = 0
                    ' As for EmpDeel, wgByzGrslag takes the base only when the whole share landed
                    ' in WGByz.
                    If WgDeel = 0 And WGByz <> 0 Then
                        wgByzGrslag = wgGrondslag
                    End If
                End If

            End If

            ' *************************************************************************************************************

        Catch ex As Exception
            ' The exception is not rethrown: ErModule names this routine for ErPres, and shares
            ' already set keep their values.
            ErModule = "JalleToN - ModBereek - A80BerekenenSocialeLasten" : ErPres()
        End Try

    End Sub


End Module
