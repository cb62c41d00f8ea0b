' Computes the pension premium bases and the employee and employer premium parts for one income
' block of the current employee in the current period. The block is addressed by InhX as an offset
' into WG, and its position ((offset - 20) / 30) selects the matching cumulative arrays and flag
' characters. The base starts from the full wage, is adjusted for part-time factors and variable
' wage parts, gains the earlier cumulative base, is capped by a WW amount, reduced by a WG amount
' and possibly capped again by an exemption. What earlier periods already charged is then
' subtracted. All inputs and results are shared module fields; PtPp and TvPp are raised for the
' averages and put back afterwards.
Imports SelnoDor
Partial Module ModBereek
    ''' <summary>
    ''' Results are left in the module fields Grondslag, wgGrondslag, EmpDeel, WgDeel, ByzGrSlag,
    ''' wgByzGrslag, InhGrondslagVoor and InhGrondslagNa, so callers read them after this returns.
    ''' </summary>
    Public Sub A73BerekenenCumPfzw()
        Try
            Dim ingevuldeWW As Double
            Dim ingevuldeWG As Double
            Dim wrd As Double
            Dim verzwaartVerbeter As Double
            Dim perId As Integer
            Dim InkId As Integer
            Dim TVPercentage As Double
            Dim beginGrondslag As Double
            Dim grondslagVoorIcum As Double
            Dim OpgebouwdeGrondslag As Double
            Dim verzBedrag As Double
            Dim ctr As Integer
            Dim plc As Integer
            Dim sOld As String
            Dim AfgKod As Integer
            Dim JrDelig As Double
            Dim wwverzBedrag2 As Double
            Dim wgverzBedrag2 As Double
            Dim verzwaartVerbeter2 As Double
            Dim totVRwgLoon As Double
            Dim totVRwwLoon As Double
            Dim ingLaatstGrdsl As Double
            Dim wgVVb As Double
            Dim wwVVb As Double
            Dim JrBijdr As Double
            Dim VrXfact As Double
            Dim VrTvPp As Double
            Dim PtPpBew As Double
            Dim TvPpBew As Double
            Dim aantalGevuld As Integer
            Dim verjaardWaarde As Double
            Dim minCTR As Integer
            Dim maxCTR As Integer
            Dim deel As Double
            Dim deel2 As Double
            Const Max65 = 260
            Dim wartegeld As Boolean
            Dim i_help As Boolean
            Dim i_Arh As Boolean
            Dim sdatum As String
            Dim aantAar As Integer
            ' Fase records the step being executed and is set all through the routine, so its
            ' value at an exception shows how far the calculation got.
            Fase = 0
            ErBnaam = ""
            i_Arh = False
            sdatum = ""
            aantAar = 0
            sOld = ""
            VrTvPp = 0
            ' wrd is the divisor for the factor-of-5 and factor-of-20 modes; for blocks that pass
            ' CheckOfPpPfzw it is replaced below by the fixed Max65.
            wrd = Val(DagenFix(3))
            totVRwgLoon = 0
            totVRwwLoon = 0
            ingLaatstGrdsl = 0
            wgVVb = 0
            JrBijdr = 0
            VrXfact = 0
            VOLloon = Val(Emp(57))

            perId = ConvertToInt32(JalleToBas.loonDagen)
            If perId <> JalleToBas.loonDagen Then perId = perId + 1
            Fase = 2
            ' InkId is the start of this block in WG; block fields are read as WG(InkId + n). For
            ' example InkId 50 gives block position (50 - 20) / 30 = 1.
            InkId = InhX

            If CheckOfPpPfzw(InkId) = True Then wrd = Max65

            beginGrondslag = 0
            Fase = 614
            i_Arh = False
            ' i_Arh marks the listed codes in WG(InkId + 23); it later selects the Xfact rule, the
            ' divisor for JrBijdr and the service-years path for the WG amount.
            If Val(WG(InkId + 23)) = 405 Then i_Arh = True
            If Val(WG(InkId + 23)) = 104 Then i_Arh = True
            If Val(WG(InkId + 23)) = 230 Then i_Arh = True
            If Val(WG(InkId + 23)) = 298 Then i_Arh = True
            If Val(WG(InkId + 23)) = 403 Then i_Arh = True
            If i_Arh = True Then Fase = 615
            ' Scales the full wage when a partial percentage applies, e.g. 3000 at 70 gives
            ' 2100.00, and records the result in SL(18, 10) and in the ByzVerm text.
            If PfzwZiekProc <> 100 And PfzwZiekProc <> 0 Then
                VOLloon = AfrondXDec(VOLloon * PfzwZiekProc / 100, 2)
                SL(18, 10) = DoubleToString(VOLloon)
                ByzVerm = "Regelingloon " & PfzwZiekProc.ToString & "% = " & SL(18, 10)
            End If

            Fase = 7                               ' Ingevulde ww en wg achterhalen
            ' Both amounts are ten characters taken from position 3 onward; the leading two
            ' characters are a prefix, and the first one is tested for "N" before the WW cap is
            ' applied.
            ingevuldeWW = Val(Mid(WG(InkId + 4), 3, 10))
            ingevuldeWG = Val(Mid(WG(InkId + 3), 3, 10))

            ' Pads a short field with a default whose numeric part is all zeros, so the Mid below
            ' always has ten characters to read and yields 0.
            If Len(WG(InkId + 16)) < 10 Then WG(InkId + 16) = "NN00000000000000000000"

            verzwaartVerbeter = Val(Mid(WG(InkId + 16), 3, 10))

            Fase = 8
            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg

            Fase = 10

            EmpDeel = 0
            EmpByz = 0
            WgDeel = 0
            WGByz = 0

            Fase = 18

            ctr = ConvertToInt32(WG(InkId + 17))
            If ctr > 10 Then ctr = ctr - 10
            Fase = 20   ' Berekenen grondslag    ---------------------------------------------------

            ' Base for ordinary blocks; blocks that pass CheckOfPpPfzw replace it below with a
            ' version that includes part-time factors and variable parts.
            Grondslag = VOLloon * Fact
            If CheckOfPpPfzw(InkId) = True Then
                'Buiten bereik berekenen variabele loondelen en structurelen
                Fase = 42
                totVRwgLoon = 0
                ' Sums column 3 of SL rows from 20 to SlLaatste whose code in column 1 lies from
                ' 100 to 199 and whose LK(4) flag at zero-based index 22 is "T". The code minus
                ' 100 is the LK column.
                For minCTR = 20 To SlLaatste
                    If Val(SL(minCTR, 1)) >= 100 And Val(SL(minCTR, 1)) < 200 AndAlso LK(4, ConvertToInt32(SL(minCTR, 1)) - 100).Substring(22, 1) = "T" Then totVRwgLoon = totVRwgLoon + Val(SL(minCTR, 3))
                Next
                totVRwgLoon = AfrondXDec(totVRwgLoon, 2)
                ' SL(18, 6) and SL(18, 7) get the variable totals only when
                ' DoeWetAanpakSchijnconstructies is off; the totals still enter the base either
                ' way.
                If Not DoeWetAanpakSchijnconstructies Then SL(18, 6) = DoubleToDecs(totVRwgLoon, 2)
                Fase = 44
                totVRwwLoon = 0
                For maxCTR = 20 To SlLaatste
                    ' A row counts when its code is from 100 to 199, its LK(4) flag at index 14 or
                    ' 15 is "J", its LK(7) value is positive but not 1, and the character at Mid
                    ' position 30 is not "3".
                    If (Val(SL(maxCTR, 1)) >= 100 And Val(SL(maxCTR, 1)) < 200) AndAlso
                       ((LK(4, ConvertToInt32(SL(maxCTR, 1)) - 100).Substring(14, 1) = "J" Or LK(4, ConvertToInt32(SL(maxCTR, 1)) - 100).Substring(15, 1) = "J") AndAlso (Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) > 0 And Not (Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) = 1)) AndAlso
                       Mid(LK(4, ConvertToInt32(SL(maxCTR, 1)) - 100), 30, 1) <> "3") Then
                        ' 14-01-2010 maxCTR loondelen 'J' Dus niet dit is DP of geen DP variabelen  
                        If Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) > 1 Then
                            ' With LK(7) above 1 only (n - 1) / n of the amount is added, e.g. n =
                            ' 12 and 1200 adds 1100; a value between 0 and 1 adds the whole
                            ' amount.
                            JrDelig = Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) - 1
                            totVRwwLoon = totVRwwLoon + (JrDelig / (JrDelig + 1)) * Val(SL(maxCTR, 3))
                        ElseIf (Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) > 0 And Val(LK(7, ConvertToInt32(SL(maxCTR, 1)) - 100)) < 1) Then
                            totVRwwLoon = totVRwwLoon + (Val(SL(maxCTR, 3)))
                        End If
                    End If
                Next
                If Not DoeWetAanpakSchijnconstructies Then SL(18, 7) = DoubleToDecs(totVRwwLoon, 2)
                Fase = 461
                ' Keeps the variable parts in unscaled wage terms by dividing them by Fact; the
                ' cumulative GrIcum is added to this below.
                ingLaatstGrdsl = VOLloon + ((totVRwgLoon + totVRwwLoon) / Fact)
                Fase = 46
                ' Only the fixed wage is scaled by Fact and the part-time factors PTfactDP and
                ' TVfactDP; the variable totals are added unscaled.
                Grondslag = VOLloon * Fact * PTfactDP * TVfactDP + totVRwgLoon + totVRwwLoon
                Grondslag = AfrondXDec(Grondslag, 2)
            End If
            Fase = 3124

            Try 'variant 1
                If Val(WG(InkId + 29)) > 0 Then
                    ' The field's digits become the decimals of a multiplier: "05" gives 1.05, "5"
                    ' gives 1.5. Any exception is swallowed and leaves the base as it was.
                    deel = Val("1." & WG(InkId + 29).Trim) : Grondslag = Grondslag * deel
                    Grondslag = AfrondXDec(Grondslag, 2)
                End If
            Catch ex As Exception
            End Try


            Fase = 35

            ' The base before cumulation is stored and passed on only when
            ' DoeWetAanpakSchijnconstructies is off.
            If Not DoeWetAanpakSchijnconstructies Then
                InhGrondslagVoor = AfrondXDec(Grondslag, 2)
                grondslagVoorIcum = Grondslag
                GrondslagVOORnaarSL16(Grondslag, InkId)
            End If

            Fase = 40
            ' Grondslag + Icum 
            ctr = ConvertToInt32((InkId - 20) / 30)

            ' GrIcum is read at the block position minus one, so block position 1 uses GrIcum(0).
            OpgebouwdeGrondslag = Grondslag + GrIcum(ctr - 1)
            OpgebouwdeGrondslag = AfrondXDec(OpgebouwdeGrondslag, 2)
            ingLaatstGrdsl = ingLaatstGrdsl + GrIcum(ctr - 1)

            Fase = 512                     ' Unieke perioden
            ' PtPp and TvPp are per-period arrays indexed by the period number; the current values
            ' are saved so the additions below only affect the averages and can be undone.
            plc = ConvertToInt32(Periode)
            PtPpBew = PtPp(plc)
            If UniekePeriode Then PtPp(plc) = PtPp(plc) + PTfactDP
            Fase = 52
            Fase = 53
            TvPpBew = TvPp(plc)
            If UniekePeriode Then
                ' For a unique period the current factor is added and TvPp is capped at 1, e.g.
                ' 0.6 plus 0.6 gives 1.
                TvPp(plc) = TvPp(plc) + TVfactDP
                If TvPp(plc) > 1 Then TvPp(plc) = 1
            End If

            TVPercentage = TvPp(plc)
            Fase = 54

            If i_Arh = True Then Fase = 541

            ' Xfact per period is TvPp alone for a PFZW sector block with i_Arh set, otherwise
            ' PtPp times TvPp.
            If SectorPFZW = True And i_Arh = True Then      ' Xfact: Aantal betaalde perioden x bereik deelname
                Fase = 5411
                For ctr = 1 To plc
                    Xfact(ctr) = TvPp(ctr)
                Next
            Else
                Fase = 5422
                For ctr = 1 To plc
                    Xfact(ctr) = PtPp(ctr) * TvPp(ctr)
                Next
            End If

            VrTvPp = Xfact(plc)
            VrTvPp = PtPp(1)
            VrTvPp = TvPp(1)

            aantalGevuld = 0
            JrBijdr = 0
            ' JrBijdr averages TvPp over periods 1 to plc; aantalGevuld counts periods with a
            ' positive value.
            For ctr = 1 To plc
                JrBijdr = JrBijdr + TvPp(ctr)
                If TvPp(ctr) > 0 Then aantalGevuld = aantalGevuld + 1
            Next
            ' Characters 7 to 10 of Emp(14) are its year. When it is this year the divisor is
            ' PerTel; otherwise i_Arh blocks divide by the filled periods (sum left as is when
            ' none) and others by plc. TvPp 1, 0 and 0.5 give 0.75 with i_Arh, 0.5 without.
            If Emp(14).Substring(6, 4) = ditJaar.ToString Then
                JrBijdr = JrBijdr / PerTel
            Else
                If i_Arh = True Then
                    If aantalGevuld <> 0 Then JrBijdr = JrBijdr / aantalGevuld
                Else
                    JrBijdr = JrBijdr / plc
                End If
            End If

            ' VrXfact is the average PtPp, divided by PerTel or by plc on the same year test; it
            ' feeds wgverzBedrag2 in the exemption step.
            VrXfact = 0
            For ctr = 1 To plc
                VrXfact = VrXfact + PtPp(ctr)
            Next
            If Emp(14).Substring(6, 4) = ditJaar.ToString Then
                VrXfact = VrXfact / PerTel
            Else
                VrXfact = VrXfact / plc
            End If

            Getal = Xfact(9)


            Fase = 55                      ' Som van Xfact 1 en 2  
            XFcum = 0
            For ctr = 1 To plc
                XFcum = XFcum + Xfact(ctr)
            Next
            Fase = 56
            ' Dividing by PerTel here and multiplying by PerTel in the formulas below means the WW
            ' and WG amounts scale with the sum of Xfact; the sum is kept when PerTel is zero.
            If XFcum <> 0 And PerTel <> 0 Then XFcum = XFcum / PerTel   'Gemiddelde xfact (1 + 2)
            Fase = 57

            ' Restores the saved values so the shared arrays leave this routine as they came in.
            PtPp(plc) = PtPpBew
            TvPp(plc) = TvPpBew

            ' Afkoopwaarde A
            Fase = 100                     '------------    AFKOOPWAARDE   A
            ' WW amount for the periods so far, by the mode in Emp(90): 0 yearly per month, 1 and
            ' 2 by 5 or 20 over wrd, 3 per quarter, anything else per day through AP(7). Example
            ' in mode 0: 24000 / 12 with Xfact summing 2.5 gives 5000.
            If ingevuldeWW <> 0 Then
                Fase = 1020
                If Val(Emp(90)) = 0 Then   ' Jaarfactor
                    Fase = 1021
                    wwVVb = (ingevuldeWW / 12 * PerTel) * XFcum
                    If wwVVb = 0 Then Oude = ""

                    ' When the birthday falls in this period and the age matches the first two
                    ' characters of WG(InkId + 13), VerjaardF with Effe set to this block replaces
                    ' the period count and is multiplied by QxCum.
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        wwVVb = ingevuldeWW / 12 * VerjaardF(Effe, sOld) * QxCum
                    End If

                ElseIf Val(Emp(90)) = 1 Then   ' Factor van 5
                    Fase = 1022
                    wwVVb = (ingevuldeWW * 5 / wrd * PerTel) * XFcum

                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        wwVVb = ingevuldeWW * 5 / wrd * VerjaardF(Effe, sOld) * QxCum
                    End If

                ElseIf Val(Emp(90)) = 2 Then   ' Factor van 20
                    Fase = 1023
                    wwVVb = (ingevuldeWW * 20 / wrd * PerTel) * XFcum


                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        wwVVb = ingevuldeWW * 20 / wrd * VerjaardF(Effe, sOld) * QxCum
                    End If

                ElseIf Val(Emp(90)) = 3 Then   ' Periodefactor kwartaal
                    Fase = 1024
                    wwVVb = (ingevuldeWW / 4 * PerTel) * XFcum


                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        wwVVb = ingevuldeWW / 4 * VerjaardF(Effe, sOld) * QxCum
                    End If

                Else                           ' Laatste dag van acrual p AnPe 
                    Fase = 1025
                    ' The daily mode uses the days already counted in Cum(33, 2) plus this
                    ' period's loonDagen and does not apply XFcum.
                    wwVVb = ingevuldeWW / AP(7) * (Cum(33, 2) + loonDagen)

                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "LD"
                        wwVVb = ingevuldeWW / AP(7) * VerjaardF(Effe, sOld)
                    End If

                End If

                Fase = 110
                wwVVb = AfrondXDec(wwVVb, 2)
                Fase = 120
                ' The WW amount only caps the base, never raises it; it is skipped when the prefix
                ' starts with "N" or when the amount is zero.
                If UCase(Left(WG(InkId + 4), 1)) <> "N" Then
                    If OpgebouwdeGrondslag > wwVVb And wwVVb > 0.0 Then
                        OpgebouwdeGrondslag = wwVVb
                    End If
                End If

            End If
            ' Afkoopwaarde B
            Fase = 130                     '------------    AFKOOPWAARDE   B
            ' The WG amount is subtracted from the base rather than used as a cap.
            If ingevuldeWG <> 0.0 Then        ' ingevuldeWG = jaarloon
                verzBedrag = ingevuldeWG
                wgVVb = verzBedrag

                Fase = 150
                ' For i_Arh blocks the reference date is the first of January of this year, or the
                ' start date in Emp(14) when it falls later in this year than the second of
                ' January.
                If i_Arh Then
                    sdatum = "01/01/" & ditJaar.ToString
                    Fase = 611
                    If Val(Right(Emp(14), 4)) = ditJaar Then
                        If Not Left(Emp(14), 5) = "01/01" And Not Left(Emp(14), 5) = "02/01" Then
                            sdatum = Emp(14)
                        End If
                    End If
                    Fase = 612
                    ' DateDiff with "yyyy" counts calendar year boundaries, so the years are
                    ' reduced when the months or the day are not yet complete. A start 18 years
                    ' and 7 months earlier gives 19 years and 223 months; 19 * 12 exceeds 223,
                    ' giving 18.
                    aantAar = ConvertToInt32(DateDiff("yyyy", ConvDatum(Emp(10)), ConvDatum(sdatum)))
                    If (aantAar * 12) > DateDiff("m", ConvDatum(Emp(10)),
                                              ConvDatum(sdatum)) Then
                        aantAar = aantAar - 1
                    ElseIf (aantAar * 12) = DateDiff("m",
                                                    ConvDatum(Emp(10)), ConvDatum(sdatum)) AndAlso
                                                    DateAndTime.Day(ConvDatum(sdatum)) < DateAndTime.Day(ConvDatum(Emp(10))) Then
                        aantAar = aantAar - 1
                    End If

                    Fase = 613
                    ' With 15 to 20 service years the WG amount comes from AP, counting down: 18
                    ' years reads AP(52).
                    If aantAar < 21 And aantAar > 14 Then
                        ingevuldeWG = AP(70 - aantAar)


                    End If
                    Getal = ingevuldeWG * JrBijdr
                    XFcum = TVPercentage
                    ' The amount is scaled by the average TvPp, and XFcum is set to 1 so the mode
                    ' formulas below do not apply a part-time factor again; XFcum stays 1 for the
                    ' exemption step.
                    ingevuldeWG = ingevuldeWG * JrBijdr
                    XFcum = 1
                End If
                Fase = 160


                Fase = 1602
                Fase = 1120


                If Val(Emp(90)) = 0 Then   ' Jaarfactor
                    Fase = 1121
                    verzBedrag = (ingevuldeWG / 12 * PerTel) * XFcum
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        verzBedrag = (ingevuldeWG / 12) * VerjaardF(Effe, sOld) * QxCum
                    End If
                ElseIf Val(Emp(90)) = 1 Then   ' Factor van 5
                    Fase = 1122
                    verzBedrag = ((ingevuldeWG * 5) / wrd * PerTel) * XFcum
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        verzBedrag = ((ingevuldeWG * 5) / wrd) * VerjaardF(Effe, sOld) * QxCum
                    End If
                ElseIf Val(Emp(90)) = 2 Then   ' Factor van 20
                    Fase = 1123
                    verzBedrag = ((ingevuldeWG * 20) / wrd * PerTel) * XFcum
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        verzBedrag = ((ingevuldeWG * 20) / wrd * VerjaardF(Effe, sOld) * QxCum)
                    End If
                ElseIf Val(Emp(90)) = 3 Then   ' Periodefactor Kwartaal
                    Fase = 1124
                    verzBedrag = (ingevuldeWG / 4 * PerTel) * XFcum
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "Periode"
                        verzBedrag = ((ingevuldeWG) / 4) * VerjaardF(Effe, sOld) * QxCum
                    End If
                Else                           ' Laatste dag van acrual p AnPe         
                    Fase = 1125
                    ' Unlike the WW daily mode, this one multiplies by XFcum.
                    verzBedrag = ingevuldeWG / AP(7) * (Cum(33, 2) + loonDagen) * XFcum
                    If verjaard > 0 And Leeftijd = Val(Left(WG(InkId + 13), 2)) Then
                        ' 23-08-2012 Verjaardag in deze periode
                        Effe = InkId
                        sOld = "LD"
                        ' A zero result from VerjaardF falls back to this period's days times
                        ' XFcum, without AP(7).
                        verjaardWaarde = VerjaardF(Effe, sOld)
                        If verjaardWaarde <> 0 Then
                            verzBedrag = ingevuldeWG * verjaardWaarde * QxCum
                        Else
                            verzBedrag = ingevuldeWG * loonDagen * XFcum
                        End If
                    End If
                End If

                ' 20-12-2011 Tijdvak Variant 1
                Fase = 632
                ' The same decimal multiplier as above, applied to the WG amount only for code 54.
                If Val(WG(InkId + 23)) = 54 AndAlso Val(WG(InkId + 29)) > 0 Then
                    deel2 = Val("1." & WG(InkId + 29).Trim) : verzBedrag = verzBedrag * deel2
                End If

                verzBedrag = AfrondXDec(verzBedrag, 2)
                Fase = 170

                ' Subtraction is floored at 0, e.g. 5000 minus 6200 gives 0.
                OpgebouwdeGrondslag = OpgebouwdeGrondslag - verzBedrag
                If OpgebouwdeGrondslag < 0 Then OpgebouwdeGrondslag = 0

                OpgebouwdeGrondslag = AfrondXDec(OpgebouwdeGrondslag, 2)
            End If
            ' AW/USO-Vrijstelling Witteveen zowel aanstaande als afgegane werknemer
            Fase = 1111
            AfgKod = ConvertToInt32(WG(InkId + 23))
            ' wartegeld starts true for these codes and is cleared by any of: a start in this year
            ' after January, a plan value 4 or 5, Dmid or Dmud2 set, text in SL(16, 1), or zero in
            ' SL(15, 2).
            If AfgKod = 404 Or AfgKod = 402 Or AfgKod = 103 _
                 Or AfgKod = 226 Or AfgKod = 228 Or AfgKod = 297 Then
                ' 402 404 (226 nieuw WW5) 228 (nieuwe WW6) 103 (W&I) Jan 2016 297 (Vrijwilliger)
                Fase = 1112                           ' Aanpassing 23022015
                wartegeld = True                      ' Uitgebreid 18032012  naar wg's Emp14 niet in het vorige jaar
                i_help = False
                If Emp(14).Substring(6, 4) = ditJaar.ToString AndAlso
                        Val(Emp(14).Substring(3, 2)) > 1 Then wartegeld = False
                Fase = 1113
                If Val(sociaalInformatie.invloedVerzekeringsPlicht) = 4 _
  Or Val(sociaalInformatie.invloedVerzekeringsPlicht) = 5 Then wartegeld = False
                Fase = 1114
                If Dmid = True Then wartegeld = False
                Fase = 1115
                If Not SL(16, 1).Trim = "" Then wartegeld = False
                If Dmud2 = True Then wartegeld = False
                If Val(SL(15, 2)) = 0 Then wartegeld = False                    ' Voorjaren  uitkering
                Fase = 1116
                If wartegeld = True Then
                    Fase = 1117
                    ' Example: WW 30000, WG 20000, JrBijdr 0.5, Fact 1 and PerTel 3 give 15000.
                    wwverzBedrag2 = AfrondXDec((ingevuldeWW - ingevuldeWG) * JrBijdr * Fact * PerTel, 2)
                    ' This uses XFcum, which is 1 for i_Arh blocks that have a WG amount and
                    ' otherwise still holds the average Xfact.
                    verzwaartVerbeter2 = AfrondXDec((ingevuldeWW - ingevuldeWG) * XFcum * Fact * PerTel, 2)
                    wgverzBedrag2 =
                        AfrondXDec((VOLloon * VrXfact + (totVRwgLoon + Cum(39, 5) + totVRwwLoon + Cum(39, 6)) / Fact - wgVVb * VrXfact) * JrBijdr * Fact * PerTel, 2)
                    Fase = 1121
                    ' Each exemption amount only lowers the base, floored at 0, and records which
                    ' one applied in ByzVerm and SL(18, 11); when both apply the later one wins.
                    If wwverzBedrag2 < OpgebouwdeGrondslag Then
                        OpgebouwdeGrondslag = wwverzBedrag2
                        If OpgebouwdeGrondslag < 0 Then OpgebouwdeGrondslag = 0
                        ByzVerm = "WitteveenA"
                        SL(18, 11) = ByzVerm
                    End If
                    Fase = 1124
                    If verzwaartVerbeter2 <
                        OpgebouwdeGrondslag Then
                        OpgebouwdeGrondslag = verzwaartVerbeter2
                        If OpgebouwdeGrondslag < 0 Then OpgebouwdeGrondslag = 0
                        ByzVerm = "WitteveenB"
                        SL(18, 11) = ByzVerm
                    End If

                    Fase = 1127
                    Oude = EmpNr.ToString                              ' In beide gevallen oude

                End If
            End If
            Fase = 1131
            ' Output fields are cleared before they are recomputed, so a zero flag below leaves
            ' the previous values at zero rather than keeping them.
            Grondslag = 0
            ByzGrSlag = 0
            wgGrondslag = 0
            wgByzGrslag = 0

            ' Grondslag 
            Fase = 200                        ' de werkgevers grondslag 
            ' The block position here indexes Grcum directly, while GrIcum above used the position
            ' minus one.
            ctr = ConvertToInt32((InkId - 20) / 30)
            If ctr = 5 Then Oude = "k"

            ' Subtracts what earlier periods already charged, so only this period's increase
            ' remains: built 9000 minus 6000 and 0 charged gives 3000. The employee uses Grcum
            ' columns 1 and 3, the employer columns 2 and 4.
            GrondslagPemp = OpgebouwdeGrondslag - Grcum(ctr, 1) - Grcum(ctr, 3)        ' Grondslagberekening loon voor E 
            GrondslagPwg = OpgebouwdeGrondslag - Grcum(ctr, 2) - Grcum(ctr, 4)        ' Grondslagberekening loon voor W
            GrondslagPemp = AfrondXDec(GrondslagPemp, 2)
            GrondslagPwg = AfrondXDec(GrondslagPwg, 2)
            Grondslag = GrondslagPemp
            wgGrondslag = GrondslagPwg

            InhGrondslagNa = GrondslagPwg

            If InhGrondslagNa < 0 Then Fase = 100

            ' PremiedelEmp en PremiedeelWgn
            Fase = 280
            ' The character of Emp(95) at the block position decides whether an employee part is
            ' computed; Emp(94) does the same for the employer part.
            If Mid(Emp(95), ConvertToInt32((InkId - 20) / 30), 1) = "1" Then
                Fase = 284
                ' The deviating-days factor scales the employee part only for blocks that fail
                ' CheckOfPpPfzw, whereas the employer part below is scaled for every block.
                EmpDeel = EmpPercDP * GrondslagPemp
                If DezePeriodeAfwijkendeDagen = True Then
                    If CheckOfPpPfzw(InkId) <> True Then
                        Grondslag = Math.Round(Grondslag * DezePeriodeAfwijkendeFactor, 2)
                        EmpDeel = Math.Round(EmpDeel * DezePeriodeAfwijkendeFactor, 2)
                    End If
                End If
                Fase = 2841
                Fase = 2842
                ' The employee part is stored negated.
                EmpDeel = EmpDeel * -1
                If EmpByz <> 0 Then
                    EmpByz = EmpByz * -1
                End If
                ' An employee part of at most 0.01 with a special part present moves the base to
                ' ByzGrSlag and zeroes the part.
                If Math.Abs(EmpDeel) <= 0.01 And EmpByz <> 0 Then
                    ByzGrSlag = GrondslagPemp
                    EmpDeel = 0
                End If
            End If
            Fase = 290
            If Mid(Emp(94), ConvertToInt32((InkId - 20) / 30), 1) = "1" Then
                Fase = 300
                ' Unlike the employee part, the employer part is rounded to two decimals before
                ' the deviating-days factor is applied.
                WgDeel = WgPercDP * GrondslagPwg
                WgDeel = AfrondXDec(WgDeel, 2)
                If DezePeriodeAfwijkendeDagen = True Then ' 07-09-2010
                    wgGrondslag = Math.Round(wgGrondslag * DezePeriodeAfwijkendeFactor, 2)
                    WgDeel = Math.Round(WgDeel * DezePeriodeAfwijkendeFactor, 2)
                End If
                ' Only a zero employer part with a special part present copies the base into
                ' wgByzGrslag.
                If WgDeel = 0 And WGByz <> 0 Then
                    wgByzGrslag = GrondslagPwg
                End If
            End If

        Catch ex As Exception : ErModule = "JalleToN - ModBereek - A73BerekenenCumPFZW" : ErPres()
        End Try
    End Sub
End Module
