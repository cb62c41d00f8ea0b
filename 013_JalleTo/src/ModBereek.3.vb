' Works out gross wage amounts from a target net wage and recalculates a salary split. Both do
' this by pushing the module-level arrays Wlk, NW, SL, LK and Emp through repeated full payroll
' recalculations. A32RaamNettoBruto scales the Wlk amounts of components flagged in NW up and down
' in stages, calling RondjeRaamNettoBruto after each change so that SL(3,5) holds the new net, and
' finally books any remaining gap directly on an SL row. A33RaamSalarySplit runs the pipeline once
' with the split component zeroed to get a salary account total, then again with it restored, and
' rescales the row coded 410. Both finish with LKV and BerekenenKostprijs once the arrays are
' settled.
Imports SelnoDor
Partial Module ModBereek
    ''' <summary>
    ''' Works by trial. Each stage changes the Wlk(2,x) amounts of components whose NW(x) is
    ''' non-zero, recalculates, and compares the net in SL(3,5) with the target NW(0). Steps
    ''' alternate between coarse and fine so the net approaches the target from below and above, and
    ''' every stage stops after 100 rounds even if the target is never reached.
    ''' </summary>
    Public Sub A32RaamNettoBruto(ByVal BNNB As Double)
        Try

            Fase = 0
            ErBnaam = ""
            Dim BereknetUitNB As String = ""

            Dim Rlk As Int32
            Dim Gevonden As Boolean
            Dim Increment As Double = 0


            Dim vorige As String
            Dim factor As Double

            Fase = 2


            Fase = 4
            LeegmakenSLarray()

            factor = 0.99
            Dim aap As Integer = 0
            Dim x As Integer
            ' Coarse raise: while the net is below target, each component with a positive NW(x)
            ' grows by 5 percent and is rounded to cents, so 1000.00 becomes 1050.00. On round 100
            ' the loop leaves after raising but before recalculating.
            Do While Val(SL(3, 5)) < NW(0)
                Fase = 10
                aap = aap + 1
                For x = 1 To 30
                    If NW(x) > 0 Then
                        Increment = Val(Wlk(2, x)) * 1.05
                        Increment = AfrondXDec(Increment, 2)
                        Wlk(2, x) = DoubleToDecs(Increment, 2)
                    End If
                Next
                If aap = 100 Then Exit Do
                Call RondjeRaamNettoBruto()

            Loop

            factor = 0.95
            aap = 0
            ' Coarse lowering by 5 percent per round while the net overshoots, so 1050.00 becomes
            ' 997.50. Unlike the first raise, any non-zero NW(x) qualifies here, negative ones
            ' included.
            Do While Val(SL(3, 5)) > NW(0)
                Fase = 12
                aap = aap + 1
                For x = 1 To 30
                    If NW(x) <> 0 Then
                        Increment = Val(Wlk(2, x)) * factor
                        Increment = AfrondXDec(Increment, 2)
                        Wlk(2, x) = DoubleToDecs(Increment, 2)
                    End If
                Next
                Call RondjeRaamNettoBruto()
                If aap = 100 Then Exit Do

            Loop
            Oude = "aap"
            aap = 0
            ' Finer raise of 0.5 percent per round, so 997.50 becomes 1002.4875 before rounding to
            ' two decimals.
            Do While Val(SL(3, 5)) < NW(0)
                Fase = 10
                aap = aap + 1
                For x = 1 To 30
                    If NW(x) <> 0 Then
                        Increment = Val(Wlk(2, x)) * 1.005
                        Increment = AfrondXDec(Increment, 2)
                        Wlk(2, x) = DoubleToDecs(Increment, 2)
                    End If
                Next
                If aap = 100 Then Exit Do
                Call RondjeRaamNettoBruto()
            Loop

            factor = 0.999
            aap = 0
            Do While Val(SL(3, 5)) > NW(0)
                Fase = 12
                ' vorige keeps the net from before this round so that a round which leaves SL(3,5)
                ' unchanged can be detected.
                vorige = SL(3, 5)
                aap = aap + 1
                For x = 1 To 30
                    If NW(x) <> 0 Then
                        Increment = Val(Wlk(2, x)) * factor
                        Increment = AfrondXDec(Increment, 2)
                        Wlk(2, x) = DoubleToDecs(Increment, 2)
                    End If
                Next
                If aap = 100 Then Exit Do
                Call RondjeRaamNettoBruto()
                ' When the net did not move, the step widens: factor drops by 0.005, so 0.999
                ' becomes 0.994, then 0.989. It is never raised again inside this loop.
                If vorige = SL(3, 5) Then
                    factor = factor - 0.005

                End If
            Loop
            Oude = ""
            aap = 0
            ' This pass runs for at most 100 rounds and ends when the net wage is at or above the
            ' target or within 0.01 of it. A gap over 0.1 adds half the gap to every non-zero
            ' component; for example, net 980 against 1000 adds 10 to each. Smaller gaps add 0.01.
            Do While Val(SL(3, 5)) < NW(0) And Math.Abs(NW(0) - Val(SL(3, 5))) > 0.01
                Fase = 10
                aap = aap + 1
                For x = 1 To 30
                    If NW(x) <> 0 Then
                        If Math.Abs(NW(0) - Val(SL(3, 5))) > 0.1 Then
                            Increment = Val(Wlk(2, x)) + (0.5 * (NW(0) - Val(SL(3, 5))))
                        Else
                            Increment = Val(Wlk(2, x)) + 0.01
                        End If
                        Increment = AfrondXDec(Increment, 2)
                        Wlk(2, x) = DoubleToDecs(Increment, 2)
                    End If
                Next
                If aap = 100 Then Exit Do
                Call RondjeRaamNettoBruto()
            Loop
            Fase = 20
            Oude = Wlk(2, 1)

            Fase = 221
            Increment = Val(SL(3, 5))
            ' Whatever gap the loops left is rounded to cents and booked directly instead of
            ' iterating further; a target of 1000.00 against a net of 999.97 gives 0.03.
            Dim Verschil As Double = NW(0) - Increment
            Verschil = AfrondXDec(Verschil, 2)

            Fase = 223
            If Verschil <> 0 Then

                Fase = 224
                If Verschil <> 0 Then
                    Gevonden = False
                    Fase = 225
                    ' Searches SL rows from 20 up for the first code from 100 to 199 whose LK(4,
                    ' code - 100) text has a J at character 12, 13, 14 or 16. Mid counts
                    ' characters from 1.
                    For Rlk = 20 To SlLaatste
                        If Val(SL(Rlk, 1)) >= 100 And Val(SL(Rlk, 1)) < 200 Then
                            'Kijken of BV loopt
                            Fase = 2251
                            If Mid(LK(4, ConvertToInt32(SL(Rlk, 1)) - 100), 13, 1) = "J" Then
                                Gevonden = True
                                Exit For
                            End If
                            If Mid(LK(4, ConvertToInt32(SL(Rlk, 1)) - 100), 14, 1) = "J" Then
                                Gevonden = True
                                Exit For
                            End If
                            If Mid(LK(4, ConvertToInt32(SL(Rlk, 1)) - 100), 12, 1) = "J" Then
                                Gevonden = True
                                Exit For
                            End If
                            If Mid(LK(4, ConvertToInt32(SL(Rlk, 1)) - 100), 16, 1) = "J" Then
                                Gevonden = True
                                Exit For
                            End If
                        End If
                    Next

                    Fase = 226
                    ' On a match the gap is added to that row's column 3 amount. SL(3,5) is then
                    ' set to the target outright, and SL(3,8) moves by the same gap.
                    If Gevonden = True Then
                        Increment = Val(SL(Rlk, 3)) + Verschil
                        Increment = AfrondXDec(Increment, 2)
                        SL(Rlk, 3) = DoubleToDecs(Increment, 2)

                        SL(3, 5) = DoubleToDecs(NW(0), 2)
                        Increment = Val(SL(3, 8)) + Verschil
                        Increment = AfrondXDec(Increment, 2)
                        SL(3, 8) = DoubleToDecs(Increment, 2)

                    Else
                        ' With no matching row, row 20 takes the gap instead.
                        Increment = Val(SL(20, 3)) + Verschil
                        Increment = AfrondXDec(Increment, 2)
                        SL(20, 3) = DoubleToDecs(Increment, 2)
                        SL(3, 5) = DoubleToDecs(NW(0), 2)
                        Increment = Val(SL(3, 8)) + Verschil
                        Increment = AfrondXDec(Increment, 2)
                        SL(3, 8) = DoubleToDecs(Increment, 2)

                    End If
                End If
            End If


            Fase = 248
            ' Costs and LKV run once, on the final arrays, rather than in every round.
            Call BerekenenKostprijs()

            Call LKV()

            Fase = 26
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A32RaamNettoBruto"
            ErPres()
        End Try
    End Sub

    Public Sub IsEmpDitJaarVerjaard()
        Try
            Fase = 201

            ' verjaard is reset first so that any early exit, including the SectorAgra case,
            ' leaves it at 0.
            verjaard = 0

            If SectorAgra Then Exit Sub

            Dim Leeftijd1 As Int32 = LeeftijdOpDatum(Emp(10), PerDatum)
            Dim Leeftijd2 As Int32 = LeeftijdOpDatum(Emp(10), "01/01/" & ditJaar.ToString)
            ' Different ages at 1 January of ditJaar and at PerDatum mean a birthday fell between
            ' the two; verjaard then takes the global Leeftijd, and otherwise it stays 0.
            If Leeftijd1 <> Leeftijd2 Then
                verjaard = Leeftijd
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - IsEmpDitJaarVerjaard"
            ErPres()
        End Try

    End Sub

    Public Function LeeftijdVorigJaar3112(ByVal EmpGebDat As String) As Integer

        Try
            Fase = 0
            ErBnaam = ""
            Fase = 0
            ErBnaam = EmpGebDat
            Dim Verleden As Integer = 0
            Dim gebdat As Date
            Fase = 3
            gebdat = ConvDatum(EmpGebDat)


            Dim Per3112 As Date
            Fase = 5
            Per3112 = ConvDatum("31/12/" & (ditJaar - 1).ToString)
            Fase = 7
            ' Because the reference day is 31 December, the year difference alone gives the
            ' completed age on that day with no month or day check. Someone born in any month of
            ' year Y is the previous year minus Y.
            Verleden = Per3112.Year - gebdat.Year

            Return Verleden
        Catch ex As Exception
            ' A birth date that fails to convert ends here and yields 0.
            LeeftijdVorigJaar3112 = 0
            ErModule = "ModAltijd - LeeftijdVorigJaar3112"
            ErPres()
        End Try
    End Function

    Public Sub RondjeRaamNettoBruto()
        Try
            Fase = 0
            ErBnaam = ""
            UurVerhogingVakDagenGedaan = False
            UurVerhogingUitzendGedaan = False
            ' Each round starts from an empty SL, so the net read by the caller comes only from
            ' this run of the pipeline.
            Call LeegmakenSLarray()
            Call A4Basisgegevens()
            Call A5RaamInhoudingen()             'overig nieuw
            Call LHWijzigTabel()
            Call Diversen()
            ' If the pipeline set NetNul, the target NW(0) becomes 0 before the net is computed.
            ' The loops in A32RaamNettoBruto compare against NW(0), so from then on they work
            ' towards a zero target.
            If NetNul Then
                NW(0) = 0
                NetNul = False
            End If
            Call BerekenenNettoLoon()

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - RondjeRaamNettoBruto"
            ErPres()
        End Try
    End Sub

    Public Sub A33RaamSalarySplit()
        Try
            Fase = 0
            ErBnaam = ""

            ' This local Oude hides the module-wide Oude inside this method.
            Dim Oude As String = ""
            Dim GestoordeSplitLkn As String = ""
            Dim SplitKredietRekening As String = ""
            Dim i As Integer
            Dim GestoordeSplitWaarde As String = ""
            Dim NettoOpSplitKR As Double = 0

            Dim TotaalSalarisRekening As Double
            Fase = 1
            Oude = SelnoDor.GeneralFunctions.Oude
            Fase = 2
            ' The split component amount and Emp(71) are saved because the first pass overwrites
            ' both; each is restored later.
            GestoordeSplitLkn = Emp(71)
            GestoordeSplitWaarde = Wlk(2, SalSplitLknr)
            If Val(GestoordeSplitWaarde) = 0 Then
                Fase = 123

            End If
            Fase = 12
            ' First pass: the split component is zeroed and Emp(71) is set to 2, followed by a
            ' full run that includes the net.
            Wlk(2, SalSplitLknr) = "0"
            Emp(71) = "2"
            Fase = 14
            Call LeegmakenSLarray()
            Call A4Basisgegevens()
            Call A5RaamInhoudingen()             'overig nieuw
            Call LHWijzigTabel()
            Call Diversen()
            Call BerekenenNettoLoon()
            ' Finds the SL row whose code equals the split component's code in Wlk(1,
            ' SalSplitLknr). The first 10 characters of that code's LK(4, code - 100) text become
            ' SplitKredietRekening.
            For i = 20 To SlLaatste
                If Val(SL(i, 1)) = Val(Wlk(1, SalSplitLknr)) Then Exit For
            Next

            SplitKredietRekening = Left(LK(4, ConvertToInt32(SL(i, 1)) - 100), 10)
            Fase = 21

            ' TotaalSalarisRekening is the negated amount of the row coded 410 in this first pass.
            ' The loop does not stop at a match, so if several rows match, the last one wins.
            For i = 1 To SlLaatste
                If SL(i, 1) = "410" Then TotaalSalarisRekening = Val(SL(i, 3)) * -1
            Next
            Fase = 27

            Emp(71) = GestoordeSplitLkn


            Fase = 38

            ' The second pass runs without BerekenenNettoLoon, so the 410 row is adjusted before
            ' the net is worked out.
            Call LeegmakenSLarray()
            Call A4Basisgegevens()
            Call A5RaamInhoudingen()             'overig nieuw
            Call LHWijzigTabel()
            Call Diversen()
            Fase = 41
            For i = 1 To SlLaatste
                If SL(i, 1) = "410" Then
                    NettoOpSplitKR = Val(SL(i, 3)) * -1
                    ' The first-pass total is scaled by minus the split value over SL(6,5) plus
                    ' SL(8,5), subtracted from the negated second-pass amount, and negated back.
                    ' Example: a total of 2000, a split of 500 and a sum of 2500 give -400, so a
                    ' second-pass 410 amount of -1800 becomes -(1800 + 400) = -2200.
                    TotaalSalarisRekening *= Val(GestoordeSplitWaarde) * -1 / (Val(SL(6, 5)) + Val(SL(8, 5)))
                    NettoOpSplitKR = NettoOpSplitKR - TotaalSalarisRekening
                    NettoOpSplitKR = AfrondXDec(NettoOpSplitKR, 2)
                    NettoOpSplitKR = NettoOpSplitKR * -1
                    SL(i, 3) = DoubleToDecs(NettoOpSplitKR, 2)
                End If
            Next
            Fase = 47
            ' The code places component n at SL row n + 19. The saved split value goes back there
            ' and into Wlk before the net is computed.
            SL(SalSplitLknr + 19, 3) = GestoordeSplitWaarde
            Wlk(2, SalSplitLknr) = GestoordeSplitWaarde

            Call BerekenenNettoLoon()
            Fase = 51
            ' Here LKV runs before BerekenenKostprijs, the reverse of the order in
            ' A32RaamNettoBruto.
            Call LKV()

            Call BerekenenKostprijs()

            Fase = 59
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A33RaamSalarySplit"
            ErPres()
        End Try
    End Sub


End Module
