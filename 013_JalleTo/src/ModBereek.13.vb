' Computes three amounts for one block of entries in the WG array, starting at offset X: a maximum
' (VcrMaxGrsl), a minimum (VcrMinGrsl) and a cumulative value (VcrFran). Each amount follows the
' same path. A number and its leading unit letter (D, J or U) are read from a WG entry. A formula
' is then chosen by the module-level Deeltijdsysteem value and that letter, and the result can be
' replaced when the verjaard and Leeftijd conditions hold. The formulas read shared module state
' such as Jaardagen, Jaaruren, Fact, CumTvFact, QxCum, PsHUpt and PerDatum, so these must be set
' before the call. Results go into module-level fields and are not returned.
Partial Module ModBereek
    ''' <summary>
    ''' X is the base index into WG. X + 4 feeds the maximum, X + 16 the minimum and X + 3 the
    ''' cumulative value. The first two characters of X + 13 are compared with Leeftijd, and X + 11
    ''' and X + 26 act as extra switches. cvPtFact is used in every P and C formula, in the sector
    ''' case of the D system and in the default J formulas (except where WG(X + 11) is zero); no
    ''' override formula uses it.
    ''' </summary>
    Public Sub BerekenMaxMinFranVoorVCR(X As Integer, cvPtFact As Double)
        Try
            Dim MinVrd As Double
            Dim OudeWg As String
            Dim toetsJaar As String
            Dim PeriodeEindeWg As Double
            Dim PeriodeBeginWg As Double
            Dim WnAantal As Double
            Dim CumWnAantal As Double
            Dim SchaalUren As Double
            Dim CumHMP As Double
            Dim CumHMPAantal As Double
            Dim WerkbareSVdagen As Double


            If X = 110 Then SelnoDor.GeneralFunctions.Fase = 511
            ' Fase is overwritten with a stage marker before each step, so when the Catch below
            ' runs it still holds the last stage reached.
            SelnoDor.GeneralFunctions.Fase = 512

            ' WerkbareSVdagen stays 0 unless it is computed here. Every formula that reads it lies
            ' behind the same condition: either the C system or the SectorMeubel /
            ' SectorHouthandel flags, so it is always computed before use.
            If Deeltijdsysteem = "C" Or SectorMeubel Or SectorHouthandel Then WerkbareSVdagen = BepaalWerkbareSVdagenVanafEersteWerkdag(X)

            SelnoDor.GeneralFunctions.Fase = 1

            CumHMPAantal = 0
            ' CumHMPAantal becomes the cap for CumHMP and is chosen from the fourth character of
            ' WG(43) (Substring index 3): "2" gives 260, "1" takes AP(7), anything else gives 261.
            If SelnoDor.GeneralFunctions.WG(43).Substring(3, 1) = "2" Then
                CumHMPAantal = 260
            ElseIf SelnoDor.GeneralFunctions.WG(43).Substring(3, 1) = "1" Then
                CumHMPAantal = SelnoDor.GeneralFunctions.AP(7)
            Else
                CumHMPAantal = 261
            End If

            SelnoDor.GeneralFunctions.Fase = 2

            ' CumHMP adds Cum(33, 2) to the number parsed from SL(3, 3); Val yields 0 when that
            ' text does not start with a number.
            CumHMP = Cum(33, 2) + Val(SelnoDor.GeneralFunctions.SL(3, 3))
            ' The cap is skipped when CumHMPAantal is 0, which can only come from AP(7). Example:
            ' 250 plus 15 gives 265, which exceeds a cap of 260, so CumHMP becomes 260.
            If CumHMP > CumHMPAantal And CumHMPAantal <> 0 Then CumHMP = CumHMPAantal

            SelnoDor.GeneralFunctions.Fase = 3

            ' Mid takes characters 3 to 12 (1-based), skipping the unit letter in position 1 and
            ' the character after it. Val turns that into a number, so "J 1200" gives 1200 and a
            ' non-numeric tail gives 0.
            WnAantal = Val(Mid(SelnoDor.GeneralFunctions.WG(X + 4), 3, 10))
            CumWnAantal = Val(Mid(SelnoDor.GeneralFunctions.WG(X + 3), 3, 10))

            ' A minimum entry shorter than ten characters is overwritten in WG itself with a
            ' placeholder. Its leading "N" and zero digits give SchaalUren 0 and make the minimum
            ' block below skip, and the new text stays in WG(X + 16) for later readers.
            If Len(SelnoDor.GeneralFunctions.WG(X + 16)) < 10 Then SelnoDor.GeneralFunctions.WG(X + 16) = "NN00000000000000000000"
            SchaalUren = Val(Mid(SelnoDor.GeneralFunctions.WG(X + 16), 3, 10))

            SelnoDor.GeneralFunctions.Fase = 5

            ' The maximum is only computed for a positive WnAantal; zero or a negative amount sets
            ' VcrMaxGrsl to 0.
            If WnAantal > 0 Then

                ' Each Deeltijdsysteem branch then picks a formula by the upper-cased first letter
                ' of WG(X + 4). MaxGrSl is not declared in this method, so a letter other than D,
                ' J or U leaves it holding whatever value it already had.
                If Deeltijdsysteem = "P" Then
                    SelnoDor.GeneralFunctions.Fase = 103
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "D" Then

                        ' P system: the amount is made yearly (times Jaardagen for D, times
                        ' Jaaruren for U, unchanged for J), then multiplied by Fact, cvPtFact and
                        ' CumTvFact and passed to AfrondXDec with 2.
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Jaardagen * Fact * cvPtFact * CumTvFact, 2)
                        ' This override pattern repeats for every formula. When verjaard is
                        ' positive and Leeftijd equals the number in the first two characters of
                        ' WG(X + 13), the result is recomputed with VerjaardF. Here the "Periode"
                        ' mode times QxCum replaces cvPtFact and CumTvFact, and the override value
                        ' is assigned without AfrondXDec.
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Jaardagen * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "J" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                        End If


                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "U" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Jaaruren * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Jaaruren * Fact * VerjaardF(X, "Periode") * QxCum     ' Qx actuel bedrag
                        End If
                    End If

                ElseIf Deeltijdsysteem = "D" Then

                    SelnoDor.GeneralFunctions.Fase = 104

                    SelnoDor.GeneralFunctions.Fase = 105
                    ' D system: the amount is made daily (as is for D, divided by Jaardagen for J,
                    ' times Jaaruren / Jaardagen for U) and multiplied by the capped CumHMP; the
                    ' overrides put VerjaardF(X, "LD") in place of CumHMP.
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "D" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "J" Then
                        ' In the sector case, J uses WerkbareSVdagen times cvPtFact instead of
                        ' CumHMP. Example without the sector flags: 26000 / 260 Jaardagen * 130
                        ' CumHMP = 13000.
                        If SectorMeubel = True Or SectorHouthandel = True Then
                            MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        Else
                            MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal / Jaardagen * CumHMP, 2)
                        End If

                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal / Jaardagen * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If


                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "U" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Jaaruren / Jaardagen * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Jaaruren / Jaardagen * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    End If

                ElseIf Deeltijdsysteem = "U" Then
                    ' U system: the amount is made hourly (times Jaardagen / Jaaruren for D,
                    ' divided by Jaaruren for J, as is for U) and multiplied by PsHUpt; the
                    ' overrides use VerjaardF(X, "U2") in place of PsHUpt.
                    SelnoDor.GeneralFunctions.Fase = 106
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "D" Then
                        ' Example: 100 per day with Jaardagen 260 and Jaaruren 1976 is 13.157...
                        ' per hour, and with PsHUpt 100 that is 1315.789..., which goes to
                        ' AfrondXDec with 2.
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Jaardagen / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Jaardagen / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "J" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "U" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * VerjaardF(X, "U2")
                        End If
                    End If

                ElseIf Deeltijdsysteem = "C" Then
                    ' C system: same daily conversion as the D system, but multiplied by
                    ' WerkbareSVdagen and cvPtFact instead of CumHMP; the overrides use
                    ' VerjaardF(X, "LD").
                    SelnoDor.GeneralFunctions.Fase = 107
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "D" Then
                        ' Example: 120 per day, 21 WerkbareSVdagen and cvPtFact 1 give 2520.
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "J" Then
                        ' The yearly amount is divided by Jaardagen first: 26000 with Jaardagen
                        ' 260 and 21 WerkbareSVdagen gives 2100 when cvPtFact is 1.
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal / Jaardagen * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "U" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Jaaruren / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Jaaruren / Jaardagen * VerjaardF(X, "LD")
                        End If
                    End If

                Else
                    ' Any other Deeltijdsysteem value: D multiplies by CumHMP as in the D system,
                    ' J uses Fact and CumTvFact as in the P system, and U multiplies by PsHUpt.
                    SelnoDor.GeneralFunctions.Fase = 108
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "D" Then

                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * CumHMP, 2)
                        ' When WG(X + 26) is longer than five characters and does not start with
                        ' "00", the D result is replaced by WnAantal * VerjaardF(X, "LD") without
                        ' any verjaard or Leeftijd check.
                        If SelnoDor.GeneralFunctions.WG(X + 26).Length > 5 And SelnoDor.GeneralFunctions.WG(X + 26).Substring(0, 2) <> "00" Then
                            toetsJaar = SelnoDor.GeneralFunctions.WG(X + 26).Substring(0, 5) & "/" & SelnoDor.GeneralFunctions.ditJaar.ToString
                            MaxGrSl = WnAantal * VerjaardF(X, "LD")
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "J" Then

                        If Val(SelnoDor.GeneralFunctions.WG(X + 11)) = 0 Then   ' indien status zonder kost
                            MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Fact * CumTvFact, 2) ' zonder cvPtFact
                        Else
                            MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * Fact * CumTvFact * cvPtFact, 2)
                        End If

                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            ' This override leaves out cvPtFact whatever WG(X + 11) holds.
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * Fact * VerjaardF(X, "Periode") * QxCum
                        End If

                        ' The same WG(X + 26) condition for J prorates the maximum, overriding any
                        ' verjaard result above. The first five characters of WG(X + 26) plus "/"
                        ' and ditJaar form a text in the same shape as the "01/01/" and "31/12/"
                        ' dates built below.
                        If SelnoDor.GeneralFunctions.WG(X + 26).Length > 5 And SelnoDor.GeneralFunctions.WG(X + 26).Substring(0, 2) <> "00" Then
                            toetsJaar = SelnoDor.GeneralFunctions.WG(X + 26).Substring(0, 5) & "/" & SelnoDor.GeneralFunctions.ditJaar.ToString
                            OudeWg = "31/12/" & (SelnoDor.GeneralFunctions.ditJaar).ToString
                            ' PeriodeEindeWg is what BepaalDagenInEenTijdvak returns for the span
                            ' from toetsJaar to PerDatum. PeriodeBeginWg is its value for the
                            ' whole of ditJaar. Both use the same seven 1 arguments and dates
                            ' converted by ConvDatum.
                            PeriodeEindeWg = BepaalDagenInEenTijdvak(ConvDatum(toetsJaar), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1)
                            PeriodeBeginWg = BepaalDagenInEenTijdvak(ConvDatum("01/01/" & SelnoDor.GeneralFunctions.ditJaar.ToString), ConvDatum(OudeWg), 1, 1, 1, 1, 1, 1, 1)

                            ' The ratio scales WnAantal without AfrondXDec: if the two spans gave
                            ' 73 and 365, an amount of 1000 becomes 200.
                            MaxGrSl = WnAantal * (PeriodeEindeWg / PeriodeBeginWg)

                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 4), 1)) = "U" Then
                        MaxGrSl = SelnoDor.GeneralFunctions.AfrondXDec(WnAantal * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MaxGrSl = WnAantal * VerjaardF(X, "U2")   ' Qx actuel bedrag
                        End If

                    End If
                End If

                ' Only this final value is published; callers read VcrMaxGrsl, not MaxGrSl.
                VcrMaxGrsl = MaxGrSl

            Else
                VcrMaxGrsl = 0
            End If

            SelnoDor.GeneralFunctions.Fase = 160
            ' MinVrd is local and reset here, unlike MaxGrSl and Fran, so an unknown unit letter
            ' yields a minimum of 0 rather than an earlier value.
            MinVrd = 0
            ' The minimum applies the same system-and-letter formulas as the maximum to SchaalUren
            ' from WG(X + 16). It is skipped when SchaalUren is 0 or the entry starts with "N",
            ' which includes the placeholder written above.
            If SchaalUren <> 0 And UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) <> "N" Then
                SelnoDor.GeneralFunctions.Fase = 161

                If Deeltijdsysteem = "P" Then

                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "D" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Jaardagen * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Jaardagen * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "J" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "U" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Jaaruren * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Jaaruren * Fact * VerjaardF(X, "Periode") * QxCum     ' Qx actuel bedrag
                        End If

                    End If

                ElseIf Deeltijdsysteem = "D" Then

                    ' The D-system minimum has no sector case: J always divides by Jaardagen and
                    ' multiplies by the capped CumHMP.
                    SelnoDor.GeneralFunctions.Fase = 165
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "D" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "J" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren / Jaardagen * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren / Jaardagen * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "U" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Jaaruren / Jaardagen * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Jaaruren / Jaardagen * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    End If

                ElseIf Deeltijdsysteem = "U" Then
                    SelnoDor.GeneralFunctions.Fase = 163
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "D" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Jaardagen / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Jaardagen / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "J" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "U" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "U2")
                        End If
                    End If

                ElseIf Deeltijdsysteem = "C" Then
                    SelnoDor.GeneralFunctions.Fase = 107
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "D" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "J" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren / Jaardagen * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "U" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Jaaruren / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "LD")
                        End If
                    End If

                Else
                    ' The default minimum has no WG(X + 26) or WG(X + 11) checks, so its J formula
                    ' always includes cvPtFact.
                    SelnoDor.GeneralFunctions.Fase = 164
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "D" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "J" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * Fact * CumTvFact * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * Fact * VerjaardF(X, "Periode") * QxCum
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 16), 1)) = "U" Then
                        MinVrd = SelnoDor.GeneralFunctions.AfrondXDec(SchaalUren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then MinVrd = SchaalUren * VerjaardF(X, "U2")
                        End If
                    End If
                End If

                ' VcrMinGrsl is 0 whenever the block is skipped.
                VcrMinGrsl = MinVrd

            Else
                VcrMinGrsl = 0
            End If


            SelnoDor.GeneralFunctions.Fase = 130

            ' The cumulative value is computed for any non-zero CumWnAantal, negative values
            ' included, whereas the maximum needs a positive amount. Its unit letter comes from
            ' WG(X + 3).
            If CumWnAantal <> 0 Then
                SelnoDor.GeneralFunctions.Fase = 169

                ' Like MaxGrSl, Fran is not declared here, so a unit letter other than D, J or U
                ' leaves its earlier value in place.
                If Deeltijdsysteem = "P" Then

                    SelnoDor.GeneralFunctions.Fase = 171
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "D" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Jaardagen * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * Jaardagen * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "J" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then
                                Dim y As Double = VerjaardF(X, "Periode")
                                Fran = CumWnAantal * Fact * VerjaardF(X, "Periode") * QxCum   ' Qx actuel bedrag
                                ' Only the two P-system overrides (J and U) also copy the result
                                ' into Getal.
                                SelnoDor.GeneralFunctions.Getal = Fran
                            End If
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "U" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Jaaruren * Fact * cvPtFact * CumTvFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then
                                Fran = CumWnAantal * Jaaruren * Fact * VerjaardF(X, "Periode") * QxCum    ' QX actuel bedrag
                                SelnoDor.GeneralFunctions.Getal = Fran
                            End If
                        End If
                    End If

                ElseIf Deeltijdsysteem = "D" Then
                    SelnoDor.GeneralFunctions.Fase = 175
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "D" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * VerjaardF(X, "LD")   ' Qx actuel bedrag
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "J" Then
                        ' This is the same sector switch as in the maximum, and it reads the
                        ' WerkbareSVdagen computed at the start because the same flags triggered
                        ' that computation.
                        If SectorMeubel = True Or SectorHouthandel = True Then
                            Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        Else
                            Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal / Jaardagen * CumHMP, 2)
                        End If

                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal / Jaardagen * VerjaardF(X, "LD")
                        End If

                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "U" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Jaaruren / Jaardagen * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * Jaaruren / Jaardagen * VerjaardF(X, "LD")
                        End If

                    End If

                ElseIf Deeltijdsysteem = "U" Then
                    SelnoDor.GeneralFunctions.Fase = 173
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "D" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Jaardagen / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * Jaardagen / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "J" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal / Jaaruren * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal / Jaaruren * VerjaardF(X, "U2")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "U" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            ' This one override also requires Val(Emp(90)) to differ from 2;
                            ' otherwise the PsHUpt result stays.
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) And Val(SelnoDor.GeneralFunctions.Emp(90)) <> 2 Then Fran = CumWnAantal * VerjaardF(X, "U2")
                        End If
                    End If

                ElseIf Deeltijdsysteem = "C" Then

                    SelnoDor.GeneralFunctions.Fase = 174
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "D" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "J" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal / Jaardagen * VerjaardF(X, "LD")
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "U" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Jaaruren / Jaardagen * WerkbareSVdagen * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then Fran = CumWnAantal * Jaaruren / Jaardagen * VerjaardF(X, "LD")
                        End If
                    End If

                Else
                    ' The default cumulative value has no WG(X + 26) proration and uses the same
                    ' formulas as the default minimum.
                    SelnoDor.GeneralFunctions.Fase = 176
                    If UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "D" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * CumHMP, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then
                                Fran = CumWnAantal * VerjaardF(X, "LD")
                            End If
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "J" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * Fact * CumTvFact * cvPtFact, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then
                                Fran = CumWnAantal * Fact * VerjaardF(X, "Periode") * QxCum
                            End If
                        End If
                    ElseIf UCase(Left(SelnoDor.GeneralFunctions.WG(X + 3), 1)) = "U" Then
                        Fran = SelnoDor.GeneralFunctions.AfrondXDec(CumWnAantal * PsHUpt, 2)
                        If SelnoDor.GeneralFunctions.verjaard > 0 Then
                            If SelnoDor.GeneralFunctions.Leeftijd = Val(Left(SelnoDor.GeneralFunctions.WG(X + 13), 2)) Then
                                Fran = CumWnAantal * VerjaardF(X, "U2")
                            End If
                        End If
                    End If
                End If

                ' VcrFran stays 0 when CumWnAantal is 0.
                VcrFran = Fran

            Else
                VcrFran = 0
            End If

        Catch ex As Exception
            ' An exception stops the remaining steps. Vcr fields already assigned keep their new
            ' values and the later ones keep their old values. ErModule names this routine, ErPres
            ' is called, and Fase still holds the stage marker reached.
            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - BerekenMaxMinFranVoorVCR"
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

End Module
