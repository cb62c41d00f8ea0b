' Computes one employee's reservation accruals and payouts for the period, and appends each result
' as a new row of the shared SL array at SlLaatste. Bases come from fixed SL rows, settings from
' ResStam(U, …), per-employee overrides from the Emp(110+U) strings, and balances and factors from
' JalleToBas. A first loop over slots 1 to 9 handles percentage accruals (basis codes below 11),
' fixed payouts (code 11) and full release of balances. Two further loops accrue and pay out codes
' 16 to 19. Final scans over the appended rows raise hour totals in SL rows 5, 10 and 15, each
' guarded by a flag so it runs once.
Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' Fase is set before most steps, and the Catch handler reads it.
    ''' </summary>
    Public Sub A61ReserveringenGeld()
        Try
            Dim U As Integer
            Dim Dag As Double
            Dim ResC(9) As Double
            Dim ResSt As Integer
            Dim Veld As String
            Dim KID As Double
            Dim [IS] As Double
            Dim RM(10) As Double
            Dim Sur(10) As Double
            Dim HG(9) As Double
            Dim ResSo As String
            Dim KAut As Double
            Dim DR As Double
            Dim WPer As Double
            Dim Termijn As Double
            Dim V As Integer
            Dim ResNm As String
            Dim Afrom As Double
            Dim NoPerj6 As Boolean
            Dim TeVerr As Double
            Dim Extra As Double
            Dim NieuweC As Double

            ' ReDim gives fresh zero-filled arrays, and the module-level ErBnaam and Fase are
            ' reset, so nothing from an earlier call leaks into this one.
            ResNm = ""
            ErBnaam = ""
            Fase = 0
            ResSo = ""
            ReDim RM(10)
            ReDim Sur(10)
            ReDim HG(9)
            Veld = ""
            ReDim ResC(9)
            Extra = 0
            TeVerr = 0

            '-----------------
            Fase = 2 'Klaarzetten variabelen
            ' RM is indexed by basis code 1 to 10. RM(1..5) come from SL row 6, columns 1 to 5,
            ' and RM(6..10) from SL row 7. For example, basis code 7 reads SL(7, 2).
            For U = 1 To 5
                RM(U) = Val(SL(6, U))
                RM(U + 5) = Val(SL(7, U))
            Next
            '-----------------

            '-----------------
            Fase = 4 'Klaarzetten variabelen
            ' Sur uses the same basis-code layout from SL rows 8 and 9. It is added to RM only for
            ' reservations whose ResStam(U, 22) is "J".
            For U = 1 To 5
                Sur(U) = Val(SL(8, U))
                Sur(U + 5) = Val(SL(9, U))
            Next
            '-----------------

            Fase = 49
            Fase = 49
            ' An empty or zero WG(18) would make Dag zero and Termijn a division by zero, so it
            ' defaults to 40.
            If Val(WG(18)) = 0 Then WG(18) = "40"

            Fase = 491
            ' Emp(90) selects how Dag is derived from WG(18). For code 0, character 7 of WG(43)
            ' picks the formula. With WG(18) = 40, "0" gives 40/5*261/12 = 174 and "2" gives
            ' 40/5*260/12 ≈ 173.33.
            If Val(Emp(90)) = 0 Then
                Fase = 8
                ' The seven spaces appended to WG(43) let Mid$ read position 7 of a shorter
                ' string; a padded space then falls through to the Else branch.
                If Mid$(WG(43) & "       ", 7, 1) = "0" Then
                    Fase = 10
                    Dag = Val(WG(18)) / 5 * 261 / 12
                ElseIf Mid$(WG(43) & "       ", 7, 1) = "1" Then
                    Fase = 12
                    Dag = Val(WG(18)) / 5 * AP(7) / 12
                ElseIf Mid$(WG(43) & "       ", 7, 1) = "2" Then
                    Fase = 14
                    Dag = Val(WG(18)) / 5 * 260 / 12
                Else
                    Fase = 16
                    ' Characters 4 and 5 of PerDatum select a two-character slot in DagenFix(1).
                    ' Oude "03" reads characters 5 and 6.
                    Oude = Mid$(PerDatum, 4, 2)
                    Dag = Val(WG(18)) / 5 * AfrondXDec((Val(Mid(DagenFix(1), ConvertToInt32(Oude) * 2 - 1, 2))), 2)
                End If

            ElseIf Val(Emp(90)) = 1 Then
                ' With WG(18) = 40, code 1 gives 40, 2 gives 160, 3 gives 174, 4 gives 8 and 5
                ' gives 2088.
                Dag = Val(WG(18))
            ElseIf Val(Emp(90)) = 2 Then
                Dag = Val(WG(18)) / 5 * 20
            ElseIf Val(Emp(90)) = 3 Then
                Dag = Val(WG(18)) / 5 * 261 / 12
            ElseIf Val(Emp(90)) = 4 Then
                Dag = Val(WG(18)) / 5
            ElseIf Val(Emp(90)) = 5 Then
                Dag = Val(WG(18)) / 5 * 261
            End If

            ' Termijn is the share of Dag covered by SL(15, 2), and anything above 0.99 counts as
            ' a full period. For example, 87 of 174 gives 0.5, while 172.5 of 174 gives 0.991,
            ' which becomes 1.
            Termijn = Val(SL(15, 2)) / Dag
            If Termijn > 0.99 Then Termijn = 1

            '------------------------------------
            '------------------------------------
            Fase = 10
            NoPerj6 = False
            For U = 1 To 9
                If ResStam(U, 1) = "J" Then
                    Fase = 12
                    If Left(Emp(110 + U), 1) = "J" Then
                        Fase = 13
                        ' The local ResC starts from the stored balance in JalleToBas.ResC and
                        ' accumulates this period's accrual.
                        ResC(U) = JalleToBas.ResC(U)
                        Fase = 14
                        ' tijdelijk turns off the per-period minimum below. It is set when Emp(19)
                        ' is a date before the period start and there are no loonDagen, when the
                        ' period is not unique, or when PTfactDP is zero.
                        Dim tijdelijk = False
                        If IsDate(Emp(19)) And Emp(19) <> "00/00/0000" Then
                            If ConvDatum(Emp(19)) < ConvDatum(JalleToBas.PerBeginDd) Then
                                If JalleToBas.loonDagen = 0 Then tijdelijk = True
                            End If
                        End If
                        If Not UniekePeriode Then tijdelijk = True
                        If JalleToBas.PTfactDP = 0 Then tijdelijk = True
                        If Not NoPerj6 Then
                            Fase = 141
                            ErBnaam = U & "/"

                            'RESERVERINGEN - uitbetaling
                            '--------------------------------------
                            If Val(ResStam(U, 9)) < 11 Then

                                '-----------
                                Fase = 16 'Perc uit scherm halen voor subjeuren E
                                DR = Val(ResStam(U, 10))

                                '-----------
                                Fase = 20 'Indien gewijzigde perc uit employee maken.
                                ' A positive override in characters 6 to 10 of Emp(110+U) replaces
                                ' the ResStam percentage after dividing by 100. For example,
                                ' "00850" gives 8.5.
                                If Val(Mid$(Emp(110 + U), 6, 5)) > 0 Then DR = AfrondXDec(Val(Mid$(Emp(110 + U), 6, 5)) / 100, 2)
                                'Wijzigbaar voor code 1 t/m 5 AV, TV, PT, ID, TS

                                '--------------------------------------
                                'Bruto verkopen geld of uren, E/J
                                '----------
                                KID = RM(ConvertToInt32((ResStam(U, 9))))
                                Fase = 22
                                If ResStam(U, 22) = "J" Then KID += Sur(ConvertToInt32(ResStam(U, 9)))

                                '--------------------------------------
                                Fase = 24
                                KID = AfrondXDec(KID, 2)

                                '--------------------------------------
                                '--------------------------------------
                                Fase = 26 'Bereken reservering geld
                                ' Reservations whose name contains "ZVW" go through Afkap instead
                                ' of AfrondXDec; both use two decimals.
                                Dim IndexZvw = InStr(ResStam(U, 2).ToUpper, "ZVW")
                                If IndexZvw > 0 Then
                                    'Afkappen bij ZVW
                                    [IS] = Afkap(DR * KID / 100, 2)
                                Else
                                    [IS] = AfrondXDec(DR * KID / 100, 2)
                                End If

                                '--------------------------------------
                                Fase = 271
                                '--------------------------------------
                                If Not tijdelijk Then
                                    ' ResStam(U, 12) is a per-period minimum, scaled by
                                    ' JalleToBas.Fact. In the care sector, a value of 120 is left
                                    ' as is. Other care-sector minimums are scaled by the
                                    ' part-time factors when PTfactDP is not 0 or 1. Outside the
                                    ' care sector, the minimum is scaled by Termijn for partial
                                    ' periods.
                                    If Val(ResStam(U, 12)) > 0 Then
                                        WPer = Val(ResStam(U, 12)) * JalleToBas.Fact
                                        If Val(ResStam(U, 12)) = 120 And SectorZorg Then
                                        ElseIf SectorZorg Then
                                            'Als sector zorg en maand dan terug rekenen
                                            '---------------------------------------------------
                                            If JalleToBas.PTfactDP = 1 Or JalleToBas.PTfactDP = 0 Then
                                                '------------ does nothing
                                            Else
                                                ' The factors used on the next line are computed
                                                ' with SectorZorg off. The flag is then restored and
                                                ' BerekenenPartTimeFactDezePeriode is called again,
                                                ' so later code sees factors computed with the flag
                                                ' on. This order must be kept.
                                                Fase = 2711
                                                SectorZorg = False
                                                Call BerekenenPartTimeFactDezePeriode(False, True)
                                                WPer = AfrondXDec(WPer * JalleToBas.PTfactDP * JalleToBas.TVfactDP, 2) '[v1.6.17]
                                                SectorZorg = True
                                                Call BerekenenPartTimeFactDezePeriode(False, False)
                                            End If
                                        ElseIf Termijn = 1 Or Termijn = 0 Then
                                        Else
                                            'Bij opname langer dan voor hele periode loon
                                            Fase = 272
                                            ' For example, a minimum of 60 with Termijn 0.5 gives
                                            ' WPer 30.
                                            WPer = AfrondXDec(WPer * Termijn, 2)
                                        End If

                                        '---------------
                                        WPer = AfrondXDec(WPer, 2)
                                        ' The minimum only raises IS and never lowers it. Because
                                        ' the cap on ResStam(U, 18) and the balance cap are
                                        ' applied after it, both win over this floor.
                                        If WPer > [IS] Then
                                            [IS] = WPer
                                        End If
                                    End If
                                End If

                                'Bij juridisch max jaarbedrag
                                Fase = 273
                                ' ResStam(U, 18) is a per-period maximum, scaled by Fact and by
                                ' Termijn like the minimum. For example, a maximum of 100 with
                                ' Termijn 0.5 caps an IS of 80 at 50.
                                If Val(ResStam(U, 18)) > 0 Then
                                    KAut = Val(ResStam(U, 18)) * JalleToBas.Fact
                                    If Termijn = 1 Or Termijn = 0 Then
                                    Else
                                        'Bij opname langer dan voor hele periode loon
                                        Fase = 274
                                        KAut = AfrondXDec(KAut * Termijn, 2)
                                    End If

                                    '---------------
                                    KAut = AfrondXDec(KAut, 2)
                                    If [IS] > KAut Then
                                        [IS] = KAut
                                    End If
                                End If

                                '--------------------------------------
                                Fase = 28 'Beperkt tot max per stamreservering basis
                                ' ResStam(U,19) caps the running balance. Once the earlier balance
                                ' plus IS passes it, only the remainder up to the cap is accrued,
                                ' never less than zero. Example: cap 1000 and balance 950 give IS
                                ' = 50.
                                If Val(ResStam(U, 19)) <> 0 Then
                                    If Val(ResStam(U, 19)) < JalleToBas.ResC(U) + [IS] Then
                                        Fase = 30
                                        [IS] = Val(ResStam(U, 19)) - JalleToBas.ResC(U)
                                        If [IS] < 0 Then [IS] = 0
                                    End If
                                End If

                                ' A non-zero accrual is posted with two signs: Afrom is the
                                ' positive amount, and TeVerr is its negation for the optional
                                ' contra line.
                                If [IS] <> 0 Then
                                    '--------------------------------------
                                    Fase = 40
                                    Afrom = AfrondXDec([IS], 2)

                                    '--------------------------------------
                                    Fase = 42
                                    TeVerr = AfrondXDec([IS] * -1, 2)

                                    '--------------------------------------
                                    Fase = 44
                                    Fase = 50
                                    ' When ResStam(U, 13) is "E", an extra row is written on code
                                    ' ResStam(U, 14) carrying the negative amount, the basis and
                                    ' the percentage.
                                    If ResStam(U, 13) = "E" Then
                                        Fase = 52
                                        ResSo = ResStam(U, 14)
                                        SlLaatste += 1
                                        SL(SlLaatste, 1) = ResSo
                                        SL(SlLaatste, 2) = DoubleToString(KID)
                                        SL(SlLaatste, 3) = DoubleToString(TeVerr)
                                        SL(SlLaatste, 4) = DoubleToString(DR)
                                    End If

                                    '--------------------------------------
                                    Fase = 60
                                    Fase = 62
                                    ' Every non-zero accrual gets a row coded "95" followed by the
                                    ' slot number, for example "953" for slot 3.
                                    ResSo = "95" & IntegerToString(U)
                                    SlLaatste += 1
                                    SL(SlLaatste, 1) = ResSo
                                    SL(SlLaatste, 2) = DoubleToString(KID)
                                    SL(SlLaatste, 3) = DoubleToString(Afrom)
                                    SL(SlLaatste, 4) = DoubleToString(DR)

                                End If 'einde <>0
                                ' The accrual is added to the running local balance even when no
                                ' row was written.
                                ResC(U) = ResC(U) + AfrondXDec([IS], 2)

                            ElseIf Val(ResStam(U, 9)) = 11 Then
                                Fase = 143

                                '+++++++++++++++++++++++++++++++++++++++++++++++++++
                                If Val(ResStam(U, 14)) >= 100 And Val(ResStam(U, 14)) < 200 Then
                                    Fase = 144
                                    TeVerr = Val(ResStam(U, 11)) * -1

                                    ' Characters 11 to 17 of Emp(110+U) override the amount in
                                    ' hundredths. For example, "0012500" gives TeVerr -125.
                                    If Val(Mid$(Emp(110 + U), 11, 7)) > 0 Then
                                        TeVerr = Val(Mid$(Emp(110 + U), 11, 7)) / 100 * -1
                                    End If
                                    Fase = 145
                                    ' When TeVerr is below the stored balance, it is replaced by
                                    ' that balance. For example, a balance of -100 with TeVerr
                                    ' -125 gives -100.
                                    If TeVerr * -1 > JalleToBas.ResC(U) * -1 Then TeVerr = JalleToBas.ResC(U)

                                    Fase = 146
                                    ' Continuing the example, NieuweC = 100 + -100 = 0, the
                                    ' balance that remains. It is written in column 2, and column
                                    ' 5 links the row to the "95"-slot code.
                                    NieuweC = JalleToBas.ResC(U) * -1 + TeVerr
                                    ResSo = ResStam(U, 14)

                                    '++++++++++++++++++++++++++++++++++++++++++++++++++++
                                    Fase = 147
                                    If TeVerr <> 0 Then
                                        SlLaatste += 1
                                        SL(SlLaatste, 1) = ResSo
                                        SL(SlLaatste, 2) = DoubleToString(NieuweC)
                                        SL(SlLaatste, 3) = DoubleToString(TeVerr)
                                        SL(SlLaatste, 5) = "95" & IntegerToString(U)
                                    End If

                                End If
                            ElseIf Val(ResStam(U, 9)) >= 16 And Val(ResStam(U, 9)) <= 19 Then
                            End If
                        End If

                        '-----------------
                        Fase = 712
                        Veld = ""
                        ' In the construction sector, characters 4 and 5 of Emp(110+U) form a code
                        ' prefixed with "1". For example, "23" gives Veld "123", which the release
                        ' step below uses for a withheld share.
                        If sectorBouw Then
                            If Val(Mid$(Emp(110 + U), 4, 2)) > 0 Then
                                Veld = "1" & Mid$(Emp(110 + U), 4, 2)
                            End If
                        End If

                        '-------------------------------------------------------------
                        '--------------------------------------
                        Fase = 70 'subjectieve uren E
                        ' When VrijValAlles is set for the slot, the whole local balance is
                        ' released. Codes 16 to 19 skip the rest of this iteration, because their
                        ' payout happens in the third loop.
                        If JalleToBas.VrijValAlles(U) Then
                            If Val(ResStam(U, 9)) >= 16 And Val(ResStam(U, 9)) <= 19 Then
                                Continue For
                            End If

                            If AfrondXDec(ResC(U), 2) <> 0 Then
                                Fase = 72
                                Fout = 0
                                ' Without a target code of at least 100 in ResStam(U, 15), Fout is
                                ' set and nothing is released.
                                If Val(ResStam(U, 15)) < 100 Then
                                    Fout = 1
                                End If
                                If Fout = 0 Then
                                    ' For a Veld from 100 to 199, 45% is split off first. For
                                    ' example, a balance of 1000 posts 450 on code 123 and the
                                    ' remaining 550 on ResStam(U, 15), and then the balance is
                                    ' cleared.
                                    If Val(Veld) > 99 And Val(Veld) < 200 Then
                                        KAut = (ResC(U) * 0.45)
                                        KAut = AfrondXDec(KAut, 2)
                                        ResC(U) = AfrondXDec(ResC(U) - KAut, 2)
                                        SlLaatste += 1
                                        SL(SlLaatste, 1) = Veld
                                        SL(SlLaatste, 2) = "0.00"
                                        SL(SlLaatste, 3) = DoubleToString(KAut)
                                        SL(SlLaatste, 4) = DoubleToString(DR)
                                        SL(SlLaatste, 5) = "95" & IntegerToString(U)
                                    End If

                                    SlLaatste += 1
                                    SL(SlLaatste, 1) = ResStam(U, 15)
                                    SL(SlLaatste, 2) = "0.00"
                                    SL(SlLaatste, 3) = DoubleToString(ResC(U))
                                    SL(SlLaatste, 4) = DoubleToString(DR)
                                    SL(SlLaatste, 5) = "95" & IntegerToString(U)
                                    ResC(U) = 0

                                End If

                            End If

                        Else
                            Fase = 9876
                            If U = 1 Then
                                Fase = 952
                            End If
                        End If

                        '-----------------------------------------------------------------------
                        '-----------------------------------------------------------------------
                    End If
                End If
            Next

            '------------------------------------
            '------------------------------------
            Fase = 511 'pensioen reserve
            ' This loop only accrues codes 16 to 19, so it runs after the first loop has handled
            ' the other codes.
            For U = 1 To 9
                If ResStam(U, 1) = "J" Then
                    Fase = 512
                    If Left(Emp(110 + U), 1) = "J" Then
                        Fase = 514
                        If Val(ResStam(U, 9)) >= 16 And Val(ResStam(U, 9)) <= 19 Then
                            Fase = 5117
                            DR = Val(ResStam(U, 10))
                            Fase = 520
                            ' "00999" in characters 6 to 10 of Emp(110+U) forces the percentage to
                            ' zero. Any other positive value overrides it in hundredths, as in the
                            ' first loop.
                            If Mid$(Emp(110 + U), 6, 5) = "00999" Then
                                DR = 0
                            Else
                                'Wijzigbaar voor code 1 t/m 5 AV, TV, PT, ID, TS
                                If Val(Mid$(Emp(110 + U), 6, 5)) > 0 Then DR = AfrondXDec(Val(Mid$(Emp(110 + U), 6, 5)) / 100, 2)
                            End If

                            '-----------------------------------------------------------
                            If Val(ResStam(U, 9)) = 16 Then
                                KID = Val(SL(15, 2))
                            ElseIf Val(ResStam(U, 9)) = 17 Then
                                KID = Val(SL(15, 2)) + Val(SL(15, 4))
                            ElseIf Val(ResStam(U, 9)) = 18 Then
                                KID = JalleToBas.loonDagen
                            ElseIf Val(ResStam(U, 9)) = 19 Then
                                KID = JalleToBas.loonDagen - JalleToBas.ZD
                            End If

                            ' KID was chosen by code. Code 16 uses SL(15, 2), 17 uses SL(15, 2)
                            ' plus SL(15, 4), 18 uses loonDagen, and 19 uses loonDagen minus ZD.
                            Fase = 522
                            KID = AfrondXDec(KID, 2)

                            Fase = 526
                            ' For example, DR 8 and KID 160 give IS 12.8. The row is written even
                            ' when IS is zero, with the basis code in column 5, and HG keeps the
                            ' value for the payout loop.
                            [IS] = AfrondXDec(DR * KID / 100, 2)

                            Fase = 563
                            ResSo = "95" & IntegerToString(U)
                            SlLaatste += 1
                            SL(SlLaatste, 1) = ResSo
                            SL(SlLaatste, 2) = DoubleToString([IS])
                            SL(SlLaatste, 3) = "0"
                            SL(SlLaatste, 4) = "0"
                            SL(SlLaatste, 5) = ResStam(U, 9)
                            HG(U) = [IS]
                        End If
                    End If
                End If
            Next

            Fase = 600
            ' Codes 16 to 19 are paid out only for slots marked VrijValAlles whose target code in
            ' ResStam(U, 15) lies strictly between 100 and 200, and only when the hourly wage is
            ' positive.
            For U = 1 To 9
                If JalleToBas.VrijValAlles(U) Then
                    If ResStam(U, 1) = "J" Then
                        Fase = 612
                        If Left(Emp(110 + U), 1) = "J" Then
                            Fase = 614
                            If Val(ResStam(U, 9)) >= 16 And Val(ResStam(U, 9)) <= 19 Then
                                Fase = 6117
                                If Val(ResStam(U, 15)) > 100 And Val(ResStam(U, 15)) < 200 Then
                                    If JalleToBas.CumSn(U) + HG(U) <> 0 Then
                                        If JalleToBas.EmpUurL > 0 Then
                                            ' The paid quantity is the cumulative balance plus
                                            ' this period's accrual in HG. For example, 20 + 12.8
                                            ' at 15 per hour gives 492. Math.Round uses .NET's
                                            ' default round-half-to-even rule.
                                            [IS] = Math.Round((JalleToBas.CumSn(U) + HG(U)) * JalleToBas.EmpUurL, 2)
                                            SlLaatste += 1
                                            SL(SlLaatste, 1) = ResStam(U, 15).Trim()
                                            SL(SlLaatste, 2) = DoubleToString(JalleToBas.EmpUurL)
                                            SL(SlLaatste, 3) = DoubleToString([IS])
                                            SL(SlLaatste, 4) = DoubleToString(JalleToBas.CumSn(U) + HG(U))
                                            SL(SlLaatste, 5) = ResStam(U, 9)
                                            ' ResPay keeps the paid quantity as a negative string,
                                            ' and Getal holds the same value as a number.
                                            JalleToBas.ResPay(U) = DoubleToString((JalleToBas.CumSn(U) + HG(U)) * -1)
                                            Getal = Val(JalleToBas.ResPay(U))

                                            Fase = 123
                                            ' BepaalUrenAdhvSL runs after each payout row is
                                            ' appended.
                                            BepaalUrenAdhvSL()
                                            '--------
                                        End If
                                    End If
                                End If

                            End If

                        End If
                    End If
                End If
            Next

            '************************************************************
            '************************************************************
            Fase = 110 'Afwegen met werkkaart
            '*************************************************************************
            '*************************************************************************
            Fase = 500

            ' Temp-work hour increase. Each row from 20 up to SlLaatste whose column 5 ends in
            ' "95" plus a slot digit adds that row's amount in hours. UurVerhogingUitzendGedaan
            ' keeps a repeated call from adding the hours twice.
            If (SectorUitzend) Then
                If Not UurVerhogingUitzendGedaan Then
                    For V = 20 To SlLaatste
                        ' For example, column 5 "953" gives Veld "953" and ResSt 3, and the slot's
                        ' ResStam(ResSt, 27) must be "J".
                        Veld = Right(SL(V, 5), 3)
                        If Left(Veld, 2) = "95" Then
                            ResSt = ConvertToInt32(Right(Veld, 1))
                            If ResStam(ResSt, 27) = "J" Then
                                ' For example, an amount of 150 at 15 per hour adds 10 hours each
                                ' to SL(5, 4), SL(15, 2) and SL(10, 5).
                                Dim verhQuotient As Double = AfrondXDec(Val(SL(V, 3)) / EmpUurL, 2)
                                Dim totalV As Double = AfrondXDec(verhQuotient + Val(SL(5, 4)), 2)
                                SL(5, 4) = DoubleToString(totalV)
                                totalV = AfrondXDec(verhQuotient + Val(SL(15, 2)), 2)
                                SL(15, 2) = DoubleToString(totalV)
                                totalV = AfrondXDec(verhQuotient + Val(SL(10, 5)), 2)
                                SL(10, 5) = DoubleToString(totalV)
                                ByzVerm = "Uitzend uren verhoogd"
                                ' Character 8 of SL(17, 4) marks that this increase was applied.
                                SL(17, 4) = VervangDeelString(SL(17, 4), 8, "1")
                            End If
                        End If
                    Next
                    UurVerhogingUitzendGedaan = True
                End If
            End If

            ' This reads character 36 of WG(40). A shorter WG(40) makes Substring throw, and the
            ' Catch handler then handles it.
            Dim franchiseUV As Boolean = (WG(40).Substring(35, 1) = "1")

            If franchiseUV = True Or SectorPFZW Then
                If Not UurVerhogingVakDagenGedaan Then
                    For V = 20 To SlLaatste
                        Veld = Right(SL(V, 5), 3) 'Sluit code af bij werkkaart, veld 5 SL bevat code
                        If Left(Veld, 2) = "95" Then
                            ' The wage-code entry LK(4, code - 100) must have "J" at character 11,
                            ' 12 or 14 and "1" at character 30. For example, a row code of 123
                            ' reads LK(4, 23).
                            If (Mid(LK(4, ConvertToInt32(SL(V, 1)) - 100), 11, 1) = "J" _
                            Or Mid(LK(4, ConvertToInt32(SL(V, 1)) - 100), 12, 1) = "J" _
                            Or Mid(LK(4, ConvertToInt32(SL(V, 1)) - 100), 14, 1) = "J") _
                            AndAlso Mid(LK(4, ConvertToInt32(SL(V, 1)) - 100), 30, 1) = "1" Then
                                ' The hours are the row's percentage in column 4 applied to UUvari
                                ' plus UUvast. For example, 8 applied to 100 adds 8 hours.
                                Dim verhQuotient As Double = Val(SL(V, 4)) / 100 * (JalleToBas.UUvari + JalleToBas.UUvast)
                                Dim totalV As Double = AfrondXDec(verhQuotient + Val(SL(5, 4)), 2)
                                SL(5, 4) = DoubleToString(totalV)
                                totalV = AfrondXDec(verhQuotient + Val(SL(15, 2)), 2)
                                SL(15, 2) = DoubleToString(totalV)
                                totalV = AfrondXDec(verhQuotient + Val(SL(10, 5)), 2)
                                SL(10, 5) = DoubleToString(totalV)
                                ByzVerm = "Uren (Franchise) verhoogd"
                                SL(17, 4) = VervangDeelString(SL(17, 4), 7, "1")
                            End If
                        End If
                    Next
                    ' The flag and the label in SL(17, 3) are set even when no row matched, so the
                    ' scan is not repeated.
                    UurVerhogingVakDagenGedaan = True
                    SL(17, 3) = "Uren+Vakuren"
                End If
            End If

            If Fout > 0 Then
            End If

            '*****************************************************************************************
            If Not UurVerhogingTsfGedaan Then
                ' Each matching row overwrites SL(15, 8), so the last row whose reservation name
                ' qualifies decides the value.
                For V = 20 To SlLaatste
                    Dim regel = SL(V, 5)
                    Veld = Right(regel, 3)
                    'Logiboek regel 5 is financieels: b.v. 10E269.
                    'Veld 1-2 soort 3 resnummer
                    '56813W Code W is VV uit mutatie 134
                    If Veld.Length >= 3 AndAlso Veld.Substring(0, 2) = "95" Then
                        ' The third character of Veld is the slot number written as "95" plus the
                        ' slot.
                        ResSt = ConvertToInt32(Veld.Substring(2, 1))
                        Dim IndexTSF = 0
                        IndexTSF = InStr(ResStam(ResSt, 2).ToUpper, "TSF")
                        If IndexTSF = 0 Then
                            IndexTSF = InStr(ResStam(ResSt, 2).ToUpper, "TIJDSPAARFONDS")
                        End If
                        ' A name that starts with "TSF" or "TIJDSPAARFONDS" qualifies only if it
                        ' also contains "DAG". A name where it appears later qualifies directly.
                        If IndexTSF = 1 Then
                            IndexTSF = InStr(ResStam(ResSt, 2).ToUpper, "DAG")
                        End If
                        If IndexTSF > 0 Then
                            Fase = 4
                            ' For example, 160 hours in SL(15, 2) with percentage 8 give 12.8.
                            Getal = AfrondXDec(Val(SL(15, 2)) * Val(ResStam(ResSt, 10)) / 100, 2)
                            SL(15, 8) = DoubleToString(Getal)

                            Fase = 6
                        End If
                    End If
                Next
                UurVerhogingTsfGedaan = True
            End If

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A61ReserveringenGeld"
            ' Error number 9 at Fase 150 shows a message and ends the run through
            ' DoeEindePelsalix. Any other error is reported through ErPres, with ErModule naming
            ' this procedure.
            If Err.Number = 9 And Fase = 150 Then
                MessageBox.Show("Fout bij reserveringen. Controleer reserveringen en hun journaalposten. Bereken wordt afgebroken.")
                JalleToBas.DoeEindePelsalix()
            Else
                ErPres()
            End If
        End Try
    End Sub

End Module
