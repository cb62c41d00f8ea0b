' Works out the current period's amount from row 19 of the SL table, scales it by the part of the
' period that counts, and derives a contribution basis and employee share from it. It reads shared
' state such as WG, Emp, SL, GrCum, loonDagen, the period dates and the percentages. It writes
' SL(19,6), SL(19,8) and Emp(95) and sets module-level results such as Grondslag, InhGrondslagNa
' and EmpDeel. Any exception is caught and reported through ErPres, with the routine name placed
' in ErModule first.
Partial Module ModBereek


    Public Sub a760BerekenSpaww()
        Try
            Dim Spaww As Double
            Dim PctMd As Double
            Dim ditX As Integer
            Dim ConTijdvak As String
            Dim LoonPeriode As Double
            Dim CumLonenInGld As Double
            Dim CumLoonInGldSpaww As Double

            'initialisaties
            PctMd = 1
            Spaww = 0


            SelnoDor.GeneralFunctions.Fase = 4

            ditX = InhX
            SelnoDor.GeneralFunctions.Fase = 5
            '
            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg
            SelnoDor.GeneralFunctions.Fase = 10
            EmpDeel = 0 : EmpByz = 0
            WgDeel = 0 : WGByz = 0


            SelnoDor.GeneralFunctions.Fase = 401
            ' Val reads the leading number of the stored text and yields 0 when there is none.
            Spaww = Val(SelnoDor.GeneralFunctions.SL(19, 7))

            'aan het eind van de maand uitgekeerd, wegens onbetalend verlof, dan heel weinig dagen uitbetaald, afrondfout
            ByzGrSlag = 0
            ConTijdvak = ""

            SelnoDor.GeneralFunctions.Fase = 402

            ' With a zero employee percentage nothing counts, whatever the dates.
            If EmpPercDP = 0 Then
                SelnoDor.GeneralFunctions.Fase = 403
                PctMd = 0
            Else
                If OntslagenVoorPeriode And loonDagen = 0 Then
                    PctMd = 0
                ElseIf SelnoDor.GeneralFunctions.WG(ditX + 26).Length > 5 AndAlso SelnoDor.GeneralFunctions.WG(ditX + 26).Substring(0, 2) <> "00" Then  ' is 11 wg niet blanco
                    SelnoDor.GeneralFunctions.Fase = 404
                    ConTijdvak = SelnoDor.GeneralFunctions.WG(ditX + 26).Substring(0, 5) + "/" + SelnoDor.GeneralFunctions.ditJaar.ToString
                    SelnoDor.GeneralFunctions.Fase = 406
                    'saldo wg is > 0 en tijdvak valt op periode, isvroeginstroom
                    If ConvDatum(ConTijdvak) > ConvDatum(PerBeginDd) And ConvDatum(ConTijdvak) < ConvDatum(PerDatum) Then
                        SelnoDor.GeneralFunctions.Fase = 408
                        Dim Tg1 As Double = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDd), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 0, 0)
                        Dim Tg2 As Double = BepaalDagenInEenTijdvak(ConvDatum(ConTijdvak), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 0, 0)
                        SelnoDor.GeneralFunctions.Fase = 410
                        PctMd = SelnoDor.GeneralFunctions.AfrondXDec(Tg2 / Tg1, 8)
                        Spaww = SelnoDor.GeneralFunctions.AfrondXDec(PctMd * Spaww, 2)
                    ElseIf ConvDatum(ConTijdvak) = ConvDatum(PerDatum) Then
                        PctMd = 0
                    ElseIf Dmid Or Dmud Then
                        ' For example, 13 wage days give 13 / 21.6667 = 0.6.
                        PctMd = loonDagen / 21.666666666666668
                    Else
                        'niets doen
                    End If
                ElseIf SelnoDor.GeneralFunctions.UniekePeriode = False And Spaww = 0 Then
                    PctMd = 0
                ElseIf Dmid Or Dmud Then
                    PctMd = loonDagen / 21.666666666666668
                ElseIf PerDatum = SelnoDor.GeneralFunctions.Emp(19) And loonDagen <> loonDagenVoorVerandering And loonDagen = 0 Then
                    PctMd = 0
                End If
            End If
            SelnoDor.GeneralFunctions.Fase = 430
            'Emp(19) dus laatste dag van loonperiode=17-10-2014
            If (Dmid Or Dmud) And EmpPercDP <> 0 Then
                SelnoDor.GeneralFunctions.SL(19, 6) = "1"
                If IsDate(ConTijdvak) Then
                    If ConvDatum(ConTijdvak) > ConvDatum(SelnoDor.GeneralFunctions.Emp(10)) Then
                        ' Replacing the comma stores the number with a dot as decimal separator
                        ' whatever the culture.
                        SelnoDor.GeneralFunctions.SL(19, 6) = PctMd.ToString.Replace(",", ".")
                    End If

                End If

            Else
                SelnoDor.GeneralFunctions.SL(19, 6) = PctMd.ToString.Replace(",", ".")
            End If
            Spaww = SelnoDor.GeneralFunctions.AfrondXDec(Spaww, 2)

            SelnoDor.GeneralFunctions.SL(19, 8) = Spaww.ToString.Replace(",", ".")

            ' Adds this period's rounded amount to the running total held in CumLnInGldSpaww.
            CumLoonInGldSpaww = CumLnInGldSpaww + Spaww


            If Not DoeWetAanpakSchijnconstructies Then
                InhGrondslagVoor = Spaww
                GrondslagVOORnaarSL16(InhGrondslagVoor, InhX)
            End If


            ' Mid takes characters 3 to 12, skipping the first two before parsing.
            LoonPeriode = Val(Mid(SelnoDor.GeneralFunctions.WG(InhX + 4), 3, 10))


            ' The cumulative wage over CumTvSpaww plus this period's share caps the running total;
            ' the lower value is kept.
            CumLonenInGld = SelnoDor.GeneralFunctions.AfrondXDec(LoonPeriode * Fact * (CumTvSpaww + PctMd), 2)


            If CumLonenInGld < CumLoonInGldSpaww Then
                CumLoonInGldSpaww = CumLonenInGld
            End If


            SelnoDor.GeneralFunctions.Fase = 200
            ' For example, InhX 80 gives (80 - 20) / 30 = 2. That position picks the GrCum row and
            ' the character in Emp(94) and Emp(95).
            Dim ConMaand As Integer = SelnoDor.GeneralFunctions.ConvertToInt32(CDbl((InhX - 20)) / 30)


            ' Subtracts columns 1 and 3 of that month's GrCum row from the capped cumulative.
            GrondslagPemp = CumLoonInGldSpaww - GrCum(ConMaand, 1) - GrCum(ConMaand, 3)
            GrondslagPemp = SelnoDor.GeneralFunctions.AfrondXDec(GrondslagPemp, 2)

            Grondslag = GrondslagPemp
            InhGrondslagNa = GrondslagPemp


            ' Mid is 1-based. Emp(95) takes over Emp(94)'s character at this position when they
            ' differ, so the check below reads the updated flag.
            If Mid(SelnoDor.GeneralFunctions.Emp(95), SelnoDor.GeneralFunctions.ConvertToInt32((CDbl((InhX - 20)) / 30)), 1) <> Mid(SelnoDor.GeneralFunctions.Emp(94), SelnoDor.GeneralFunctions.ConvertToInt32((CDbl((InhX - 20)) / 30)), 1) Then
                SelnoDor.GeneralFunctions.Emp(95) = SelnoDor.GeneralFunctions.VervangDeelString(SelnoDor.GeneralFunctions.Emp(95), SelnoDor.GeneralFunctions.ConvertToInt32((CDbl((InhX - 20)) / 30)), Mid(SelnoDor.GeneralFunctions.Emp(94), SelnoDor.GeneralFunctions.ConvertToInt32((CDbl((InhX - 20)) / 30)), 1))
            End If

            If Mid(SelnoDor.GeneralFunctions.Emp(95), SelnoDor.GeneralFunctions.ConvertToInt32(CDbl((InhX - 20)) / 30), 1) = "1" Then
                SelnoDor.GeneralFunctions.Fase = 284
                ' The share is stored negated. For example, percentage 0.05 and basis 2000 give
                ' -100.
                EmpDeel = (EmpPercDP * GrondslagPemp) * -1

            End If

        Catch myerror As Exception

            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - a760BerekenSpaww"
            SelnoDor.GeneralFunctions.ErPres()
        End Try

    End Sub
End Module
