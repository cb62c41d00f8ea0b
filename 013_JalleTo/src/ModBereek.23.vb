' Prepares one employee's payroll run: it works out the contract wage, the base or hourly wage and
' the start date of the pay period, and marks which of the nine reservation slots are released
' this period. Everything runs through shared module state rather than parameters: the Emp,
' ResStam, Wlk, WG, LK and lsf arrays are read, and ResPay, VrijValAlles, BasisLoon, PerBeginDd
' and SL(11,1) are written. AutoVrijvalAlles and AutoVrijvalRes first call BepaalNettoLoner and
' release nothing when it finds a positive gross total. Each routine sets Fase as it goes, and on
' an exception it names itself in ErModule and calls ErPres.
Imports LogiSal.GeneralFunctions
Partial Module ModBereek
    Sub BerekenVOL()
        Try
            Fase = 12
            ' The percentage field flag is True only for the care (Zorg) and PFZW sectors, and it
            ' is passed to the wage calculation below.
            Dim ZichtbaarHetPercentageVeld As Boolean = False
            If SectorZorg Or SectorPFZW Then ZichtbaarHetPercentageVeld = True

            Emp(57) = BerekenVastOvereengekomenLoon(Val(Emp(93)), Val(Emp(91)), ZichtbaarHetPercentageVeld, 4).ToString
            ' When Emp92wasnul is set, Emp(92) is written out as "0" and then set back to "1" in
            ' memory, so the stored record differs from the working copy.
            If Emp92wasnul Then Emp(92) = "0"
            SchrijfEmpStam()
            If Emp92wasnul Then Emp(92) = "1"
            Fase = 14
            ' In bulk mode (bulken) the message box is skipped, so a batch run never waits for
            ' user input.
            If bulken = False Then Result = MessageBox.Show("LogiSal berekent een Vast-Overeengekomen-Loon voor voltijd op jaarbasis van " & Emp(57) & vbCr & "Dit is nu vastgelegd in Werknemer (tab LoonED)", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenVOL"
            ErPres()
        End Try
    End Sub
    Sub AutoVrijvalAlles()
        Try
            Fase = 0
            Erbnaam = ""
            ' A positive gross total on the flagged wage codes means the employee still has pay
            ' this period, so the routine exits with Fase 444 and releases no slot.
            If BepaalNettoloner() = True Then
                Fase = 444
                Exit Sub
            Else
                Fase = 589
                For I = 1 To 9
                    ' A slot is released only when it is active ("J"), its ResStam column 9 is
                    ' below 16, and its column 23 holds a period above 0 that equals the current
                    ' Periode. For example, with Periode "6", a slot whose column 23 holds "6" is
                    ' marked.
                    If ResStam(I, 1) = "J" AndAlso ConvertToInt32(ResStam(I, 9)) < 16 AndAlso Val(ResStam(I, 23)) > 0 _
                       AndAlso Val(ResStam(I, 23)) = Val(Periode) Then
                        ResPay(I) = "*"
                        VrijValAlles(I) = True
                    End If
                Next
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - AutoVrijvalAlles"
            ErPres()
        End Try
    End Sub
    Sub AutomatischeResvn()
        Try
            Fase = 0
            Erbnaam = ""
            For I = 1 To 9
                Dim NietOkee As Boolean = False
                If ResStam(I, 1) = "J" Then
                    Fase = 12
                    '= We gaan de analyse van de reserveveld uitbreiden
                    '= Karakter 1 betekent: Automatisch vrijgeven van gereserveerd basisloon van deze werknemer
                    '= Maar met dit verschil dat we nog een soort van Korporatieteken toevoegen namelijk als karakter 3 een J komt te staan
                    '= stuurt dit aan om te reserveren indien van deze werknemer netto loon zou blijven.
                    If Left(Emp(110 + I), 1) = "J" AndAlso Mid(Emp(110 + I), 3, 1) = "J" Then
                        ResPay(I) = "*"
                        VrijValAlles(I) = True
                        NietOkee = True
                    End If
                End If
            Next
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - Automatische Resvn"
            ErPres()
        End Try
    End Sub
    Function BepaalNettoLoner() As Boolean
        ' The result stays False unless the total below ends up positive, and that includes the
        ' case where an exception stops the loop early.
        BepaalNettoLoner = False
        Try
            Dim Brutotot As Double = 0
            For Y = 1 To WlkLaatste
                Fase = 26
                ' Each wage code in Wlk(1, Y) is shifted down by 100 to index LK, so code 105
                ' reads LK(4, 5). A code counts when character 13, 14 or 16 of that entry is "J".
                If Mid(LK(4, ConvertToInt32(Wlk(1, Y)) - 100), 13, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Y)) - 100), 14, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Y)) - 100), 16, 1) = "J" Then
                    Brutotot = Brutotot + Val(Wlk(2, Y))
                End If
            Next
            ' The amounts are summed before the test, so a negative row can cancel a positive one.
            ' If the total is zero or less, the function returns False.
            If Brutotot > 0 Then BepaalNettoLoner = True
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalNettoLoner"
            ErPres()
        End Try
    End Function
    Sub AutoVrijvalRes()
        Try
            Fase = 0
            Erbnaam = ""
            ' Same selection as AutoVrijvalAlles, except that column 9 is read with Val. Fase 555
            ' marks an early exit, and Fase 599 marks that the check completed.
            If BepaalNettoLoner() = True Then
                Fase = 555
                Exit Sub
            Else
                Fase = 589
                For I = 1 To 9
                    If ResStam(I, 1) = "J" AndAlso Val(ResStam(I, 9)) < 16 AndAlso Val(ResStam(I, 23)) > 0 _
                       AndAlso Val(ResStam(I, 23)) = Val(Periode) Then
                        ResPay(I) = "*"
                        VrijValAlles(I) = True
                    End If
                Next
            End If
            Fase = 599
        Catch ex As Exception
            ErModule = "JalleToN - PelsalixBas - AutovrijvalRes"
            ErPres()
        End Try
    End Sub
    Sub BepaalBasisLoonOfUurloon()
        Try
            Fase = 0
            ErBnaam = ""
            ' The amount on the first wage line is the default base wage. It is kept unless WG(40)
            ' selects hourly pay below.
            BasisLoon = Wlk(2, 1)
            Fase = 303
            BepaalEmpUurLoon(True)
            Fase = 307
            BasisUurL = DoubleToString(EmpUurL)
            ' An hourly employee with zero in Emp(93) gets 1 variable hour, 1 original hour and 0
            ' fixed hours.
            If Val(Emp(93)) = 0 And DitIsEenUurloner = True Then
                UUvari = 1
                OorsprUren = 1
                UUvast = 0
            End If
            Fase = 309
            ' Character 6 of WG(40) decides the base. With "B", only hourly employees get their
            ' hourly rate as the base. With "U", every employee does. Any other value keeps Wlk(2,
            ' 1).
            If Mid(WG(40), 6, 1) = "B" Then
                If DitIsEenUurloner = True Then
                    ' BepaalEmpUurLoon is called again here so that EmpUurL is fresh before it is
                    ' copied into BasisLoon with 2 decimals.
                    BepaalEmpUurLoon(True)
                    BasisLoon = DoubleToDecs(EmpUurL, 2)
                End If
            ElseIf Mid(WG(40), 6, 1) = "U" Then
                BepaalEmpUurLoon(True)
                BasisLoon = DoubleToDecs(EmpUurL, 2)
            End If
            Fase = 333
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalBasisLoonOfUurloon"
            ErPres()
        End Try
    End Sub
    Sub BepaalPerBeginDatum()
        Try
            Fase = 0
            ErBnaam = ""
            ByzP13 = False
            Dim TeltEnToldiagLeg As Integer = 0
            Dim OudPerBeginDatum As Date = ConvDatum("01-01-" & ditJaar.ToString)
            Fase = 1
            Oude = ""
            Fase = 11
            Dim VorigPerDatum As String = PerDatum
            ' The saved date BewaarPerDatum replaces PerDatum as the period end only when it is
            ' non-blank and a valid date.
            If BewaarPerDatum.Trim <> "" And IsDate(BewaarPerDatum) = True Then VorigPerDatum = BewaarPerDatum
            ' When TWK is set, the routine returns here, leaving PerBeginDd as it was but with
            ' ByzP13 already reset.
            If TWK = True Then Exit Sub

            Fase = 2
            ' Emp(90) selects the pay frequency: 0 is monthly, 1 is weekly, 2 is four-weekly, 3 is
            ' quarterly, and 4 makes the start date equal to the end date. Any other value starts
            ' the period on 1 January.
            Select Case Val(Emp(90))
                Case 0
                    Fase = 5
                    ' The end date is matched as exact "dd/MM/yyyy" text against fixed month ends
                    ' for the current year. A date that matches none of them falls through to the
                    ' branches at the bottom.
                    If VorigPerDatum = "31/01/" & ditJaar.ToString Then
                        PerBeginDd = "01/01/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "28/02/" & ditJaar.ToString Then
                        PerBeginDd = "01/02/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "29/02/" & ditJaar.ToString Then
                        PerBeginDd = "01/02/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "29/03/" & ditJaar.ToString Then
                        PerBeginDd = "28/02/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/03/" & ditJaar.ToString Then
                        PerBeginDd = "28/02/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/03/" & ditJaar.ToString Then
                        PerBeginDd = "01/03/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/04/" & ditJaar.ToString Then
                        PerBeginDd = "01/04/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/05/" & ditJaar.ToString Then
                        PerBeginDd = "30/04/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/05/" & ditJaar.ToString Then
                        PerBeginDd = "01/05/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/06/" & ditJaar.ToString Then
                        PerBeginDd = "01/06/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/07/" & ditJaar.ToString Then
                        PerBeginDd = "30/06/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/07/" & ditJaar.ToString Then
                        PerBeginDd = "01/07/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/08/" & ditJaar.ToString Then
                        PerBeginDd = "31/07/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/08/" & ditJaar.ToString Then
                        PerBeginDd = "01/08/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/09/" & ditJaar.ToString Then
                        PerBeginDd = "01/09/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/10/" & ditJaar.ToString Then
                        PerBeginDd = "30/09/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/10/" & ditJaar.ToString Then
                        PerBeginDd = "01/10/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/11/" & ditJaar.ToString Then
                        PerBeginDd = "01/11/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/12/" & ditJaar.ToString Then
                        PerBeginDd = "30/11/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/12/" & ditJaar.ToString Then
                        PerBeginDd = "01/12/" & ditJaar.ToString
                    ElseIf Dmud = True Then
                        ' Substring(2) keeps "/MM/yyyy", so an end date of 15/06/2024 gives a
                        ' start of 01/06/2024.
                        PerBeginDd = "01" & VorigPerDatum.Substring(2)
                    Else
                        Fase = 31
                        ' If any of Emp(72), Emp(76), Emp(78) or Emp(79) is 1, the period is a
                        ' single day. Otherwise it starts on the 1st of the month and
                        ' AfwPerBeginDD is raised.
                        If Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Or Val(Emp(78)) = 1 Or Val(Emp(79)) = 1 Then
                            PerBeginDd = VorigPerDatum
                        Else
                            Fase = 36
                            PerBeginDd = "01" & VorigPerDatum.Substring(2)
                            AfwPerBeginDD = True
                        End If
                    End If

                Case 1
                    '= Week uitkeringen
                    Fase = 115
                    ' The start is one week before the end plus one day, so an end of 14/06 gives
                    ' 07/06 and then 08/06.
                    Dim PbDD As Date = DateAdd("ww", -1, ConvDatum(VorigPerDatum))
                    PbDD = DateAdd("d", 1, PbDD)
                    PerBeginDd = PbDD.ToString("dd/MM/yyyy")
                    Oude = ""

                Case 2
                    If Val(Periode) = 13 Then
                        ' For period 13, characters 122 to 126 of WG(21) hold the "dd/MM" start
                        ' date, and the current year is appended.
                        PerBeginDd = WG(21).Substring(121, 5) & "/" & ditJaar.ToString
                    Else
                        ' The start is four weeks before the end plus one day, so an end of 28/06
                        ' gives 31/05 and then 01/06.
                        Dim PbDD As Date = DateAdd("ww", -4, ConvDatum(VorigPerDatum))
                        PbDD = DateAdd("d", 1, PbDD)
                        PerBeginDd = PbDD.ToString("dd/MM/yyyy")
                    End If
                    ' This test runs after the two branches above, so a "0" at the front of WG(21)
                    ' overrides the period 13 start with 25/12 and raises ByzP13.
                    If WG(21).Substring(0, 1) = "0" And Val(Periode) = 13 Then
                        PerBeginDd = "25/12/" & ditJaar.ToString
                        ByzP13 = True
                    End If

                Case 3
                    '= Kwartaal Berekening De juiste PerBeginDatum
                    Fase = 133
                    If VorigPerDatum = "31/03/" & ditJaar.ToString Then
                        PerBeginDd = "01/01/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/03/" & ditJaar.ToString Then
                        PerBeginDd = "01/01/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/06/" & ditJaar.ToString Then
                        PerBeginDd = "01/04/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/09/" & ditJaar.ToString Then
                        PerBeginDd = "01/07/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "31/12/" & ditJaar.ToString Then
                        PerBeginDd = "01/10/" & ditJaar.ToString
                    ElseIf VorigPerDatum = "30/12/" & ditJaar.ToString Then
                        PerBeginDd = "01/10/" & ditJaar.ToString
                    Else
                        Fase = 201
                        ' Off-grid quarter ends step back three months plus one day, so an end of
                        ' 15/05 gives 15/02 and then 16/02.
                        Dim PbDD As Date = DateAdd("m", -3, ConvDatum(VorigPerDatum))
                        PbDD = DateAdd("d", 1, PbDD)
                        PerBeginDd = PbDD.ToString("dd/MM/yyyy")
                    End If

                Case 4
                    Fase = 245
                    PerBeginDd = VorigPerDatum

                Case Else
                    Fase = 257
                    PerBeginDd = "01/01/" & ditJaar.ToString
            End Select

            Fase = 261
            If sectorBouw = True Or SectorSchoonmaak = True Then
                LeesSlipFile(WgNr, EmpNr)
                If sectorBouw = True Or SectorSchoonmaak = True Then
                    If UCase(lsf(1, 1)) <> "LEEG" Then
                        Fase = 305
                        ' The loop keeps the latest STARTSLIP date that lies strictly between 1
                        ' January and the period end date.
                        Do While TeltEnToldiagLeg < lsfLaatste
                            TeltEnToldiagLeg = TeltEnToldiagLeg + 1
                            If (lsf(TeltEnToldiagLeg, 1) = "STARTSLIP" _
                              AndAlso ConvDatum(lsf(TeltEnToldiagLeg, 3)) < ConvDatum(VorigPerDatum) _
                              AndAlso ConvDatum(lsf(TeltEnToldiagLeg, 3)) > OudPerBeginDatum) Then OudPerBeginDatum = ConvDatum(lsf(TeltEnToldiagLeg, 3))
                        Loop
                    End If

                    ' A STARTSLIP date that was found moves one day forward, and the result
                    ' replaces the start date only if it is later. For example, with a month
                    ' ending 30/06 and a slip on 14/06, the start becomes 15/06.
                    If OudPerBeginDatum <> ConvDatum("01/01/" & ditJaar.ToString) Then OudPerBeginDatum = DateAdd("d", 1, OudPerBeginDatum)
                    If OudPerBeginDatum > ConvDatum(PerBeginDd) Then PerBeginDd = OudPerBeginDatum.ToString("dd/MM/yyyy")
                End If
            End If

            Fase = 276
            PerBeginDd = PerBeginDd.Replace("-", "/")
            '= Herstellen foutieve Begindatum pps voor vorig jaar
            Fase = 278
            ' A start date in the previous year is clamped to 1 January of this year for every
            ' sector except "016". For example, a week ending 03/01 would otherwise start on 28/12
            ' of the previous year.
            If DateAndTime.Year(ConvDatum(PerBeginDd)) = ditJaar - 1 Then
                If SectorID <> "016" Then
                    PerBeginDd = "01/01/" & ditJaar.ToString
                End If
            End If

            ' The start date is saved before the Emp(14) correction, so both values remain
            ' available.
            PerBeginDdVoorCorrInDienst = PerBeginDd
            ' If the date in Emp(14) is later than the computed start, it becomes the start date.
            ' SL(11, 1) then receives the final value.
            If ConvDatum(Emp(14)) > ConvDatum(PerBeginDd) Then PerBeginDd = Emp(14)
            Fase = 299
            SL(11, 1) = PerBeginDd
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalPerBeginDatum"
            ErPres()
        End Try
    End Sub
End Module
