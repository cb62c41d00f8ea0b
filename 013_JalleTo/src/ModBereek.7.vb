' Walks the fund slots of WG (I = 50 to 920, step 30) and decides per slot, in KDOK, whether that
' slot is calculated this period. The decision comes from flag, age, birth-year and product-code
' tests. An accepted slot gets its hours, days and rates set and goes to a calculator chosen by
' sector, check functions and RekenSoort; if WG(I + 7) starts with B it gets fixed nominal amounts
' instead. Amounts come back in module-level variables that are zeroed for each slot, and each
' non-zero amount is appended to SL after SlLaatste as a 15-column row coded 200, 300, 700 or 800
' plus the slot number. A yearly full-time wage may also be computed and saved in Emp(57), at most
' once per run.
Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' Reads the period and employee state already set up by the caller: Emp, WG, PerBeginDd,
    ''' PerDatum, Leeftijd, LftEindMnd, LftEindVorigeMnd and SlLaatste. It appends rows after
    ''' SlLaatste without clearing SL, so SlLaatste must point at the last row already in use before
    ''' the call.
    ''' </summary>
    Sub A62BerekenenInhoudingenDetail()
        '************************ Kan ook BulkKop ******************************
        Try
            ' Fase is reset here and moved on before each step, so after an exception its value
            ' tells which step of this long routine was running.
            Fase = 000 : ErBnaam = ""
            Dim I1 As Integer = 0
            Dim Hulp6 As String = ""
            Dim Hulp7 As String = ""
            Dim KDSx As Integer = 0
            Dim KDS5 As Integer = 0
            Dim Dtot As String = ""
            Dim Btot As String = ""
            Dim KDOK As Boolean
            Fase = 003
            ' The inner Try ignores any failure in converting WG(73) or in collecting its
            ' parameters. If the conversion throws, InhFondsnr keeps its old value and the routine
            ' goes on to the per-slot work.
            Try
                InhFondsnr = ConvertToInt32(WG(73))
                VerzamelParametersInhouding(InhFondsnr)
            Catch Evt1 As Exception
            End Try
            ' The part-time factor and the period hours are worked out once, before the loop.
            ' SL(3, 7) stores UUvast with any comma turned into a dot, the decimal form that Val
            ' reads back elsewhere.
            BerekenenPartTimeFactDezePeriode(False, False)
            Getal = PTfactDP
            BepaalUrenInTijdvak(False, True, False)
            SL(3, 7) = UUvast.ToString.Replace(",", ".")
            ' vas keeps this first UUvast because BepaalUrenInTijdvak is called again inside the
            ' loop with other flags, and each call overwrites UUvast. Slots that use neither the
            ' calendar-day route nor the sector route fall back to vas.
            Dim vas As Double = UUvast
            ' CumTvFact sums TvPp over periods 1 up to the current Periode, and adds TVfactDP on
            ' top when UniekePeriode is set. Example: Periode 3 with TvPp values 1, 1 and 0.5
            ' gives 2.5, and 3.5 when UniekePeriode adds a TVfactDP of 1.
            Fase = 053 : CumTvFact = 0
            For K As Integer = 1 To ConvertToInt32(Periode)
                'Save bij kleine bedrijven
                CumTvFact += TvPp(K)
            Next
            If UniekePeriode Then
                CumTvFact += TVfactDP
            End If
            Dim I As Integer
            I = 50
            Do While I <= 920

                Dim DdAanvang As Date = Nothing
                Dim DdStop1 As Date = Nothing
                Dim DdStop2 As Date = Nothing
                InhFondsnr = 0 : InhUren = 0.0#
                ' InhVTUren is chosen per slot. With Dmid or Dmud set and a slot that
                ' CheckKaldagenVereist(I) accepts, the hours are recomputed with all three flags
                ' True. With Dmid or Dmud in SectorMeubel or SectorHouthandel, the current UUvast
                ' is taken as it stands. Otherwise the first value, saved in vas, is used.
                If (Dmid Or Dmud) And CheckKaldagenVereist(I) Then  ' dit is de nieuwe manier!!
                    BepaalUrenInTijdvak(True, True, True)
                    InhVTUren = UUvast
                Else
                    If (Dmid Or Dmud) And (SectorMeubel Or SectorHouthandel) Then
                        InhVTUren = UUvast
                    Else
                        InhVTUren = vas
                    End If
                End If
                InhDagen = 0 : InhDdAanvang = "" : InhDdEind = "" : Dtot = "" : Btot = "" : DdStop1 = Nothing : DdStop2 = Nothing : InhGrondslagVoor = 0 : InhGrondslagNa = 0 : InhFran = 0 : InhProdCode = ""
                DezePeriodeAfwijkendeFactor = 1.0# : DezePeriodeAfwijkendeDagen = False
                Fase = 007
                Oude = WG(I + 11)
                ' Every amount and base that the calculators fill is zeroed for each slot, as are
                ' the dates, days, product code and factor reset just above. Each output row
                ' further down is written only for a non-zero amount, so a calculator that fills
                ' none of them produces no row, and nothing carries over from the previous slot.
                EmpDeel = 0 : EmpByz = 0 : WgDeel = 0 : WGByz = 0 : Grondslag = 0 : ByzGrSlag = 0 : wgGrondslag = 0 : wgByzGrslag = 0
                ' A blank WG(I + 23) gives fund number 0. Otherwise the converted value is used as
                ' the row index into lvp6 for the rest of the slot.
                If WG(I + 23).Trim = "" Or WG(I + 23) = vbNullString Then
                    InhFondsnr = 0
                Else
                    InhFondsnr = ConvertToInt32(WG(I + 23))
                End If
                InhProdCode = WG(I + 2).Trim
                If InhProdCode = "APG-OOAFB-AB" Then
                    Oude = ""
                End If
                Fase = 012
                ' Only slots with WG(I + 1) equal to J, or a product code starting with WNS, are
                ' handled; every other slot goes straight to the next I. KDOK starts True. Most
                ' tests below can only clear it, but the birth-year range and several end-age
                ' branches can set it back to True.
                If WG(I + 1) = "J" Or Left(WG(I + 2), 3) = "WNS" Then
                    Fase = 014
                    KDOK = True
                    ' Apart from WNS codes, a slot is switched off when the employee's character
                    ' at the slot position is 0 in both Emp(95) and Emp(94). Example: I = 110 is
                    ' slot (110 - 20) / 30 = 3, so the third character of each string is tested.
                    If Not Left(WG(I + 2), 3) = "WNS" And Mid(Emp(95), ConvertToInt32((I - 20) / 30), 1) = "0" And Mid(Emp(94), ConvertToInt32((I - 20) / 30), 1) = "0" Then
                        KDOK = False
                        Fase = 1411
                    Else
                        Fase = 1412
                        ' WNS codes skip every age and insurance test below, so KDOK stays True
                        ' for them.
                        If Left(WG(I + 2) & "   ", 3) = "WNS" Then
                            ' geen SV inhoudingen
                        Else
                            Fase = 1413
                            ' With DoeWetAanpakSchijnconstructies set, a fund whose lvp6 column 24
                            ' trims to WAS is switched off. The birth-year range test further down
                            ' runs after this one and sets KDOK either way, so that later test
                            ' decides whenever WG(I + 14) has eight characters.
                            If DoeWetAanpakSchijnconstructies Then
                                Fase = 1414
                                ErBnaam = InhFondsnr.ToString
                                ErBnaam = lvp6(InhFondsnr, 1)
                                If lvp6(InhFondsnr, 24).Trim = "WAS" Then
                                    KDOK = False
                                End If
                            End If
                            ' DmPi is reset for each slot. It is filled only when WG(I + 13) has
                            ' at least four characters and its first two equal Leeftijd; it then
                            ' takes the characters at positions 4 and 5 of Emp(10).
                            DmPi = 0
                            If WG(I + 13).Length >= 4 Then
                                If Leeftijd = CInt(Left(WG(I + 13), 2)) Then
                                    DmPi = ConvertToInt32(Emp(10).Substring(3, 2))  ' schatting 180531 
                                End If
                            End If
                            Fase = 1415
                            ' An eight-character WG(I + 14) holds a lower and an upper four-digit
                            ' bound, which are compared with the last four characters of Emp(10).
                            ' Zero bounds widen to 0000 and 9999, and the range is half-open.
                            ' Example: 19501990 accepts 1950 up to 1989 and rejects 1990, while
                            ' 00000000 accepts every value.
                            If WG(I + 14).Length = 8 Then  '  sv inpilichtig of verzekerd
                                Fase = 141
                                Hulp6 = Left(WG(I + 14), 4)
                                If Val(Hulp6) = 0 Then
                                    Hulp6 = "0000"
                                End If
                                Hulp7 = Right(WG(I + 14), 4)
                                If Val(Hulp7) = 0 Then
                                    Hulp7 = "9999"
                                End If
                                If Val(Right(Emp(10), 4)) >= Val(Hulp6) And Val(Right(Emp(10), 4)) < Val(Hulp7) Then  '  voor eerste 4 cijfers = bouwjaar emp
                                    KDOK = True
                                Else
                                    KDOK = False
                                End If
                            End If
                            ' In sector 053, a slot that CheckOfPpVcrVol012 accepts is switched
                            ' off when sociaalInformatie.invloedVerzekeringsPlicht is 4 or 5.
                            If SectorID = "053" And CheckOfPpVcrVol012(I) And (sociaalInformatie.invloedVerzekeringsPlicht = 4 Or sociaalInformatie.invloedVerzekeringsPlicht = 5) Then  '  ntvh01jan2017
                                KDOK = False
                            End If
                            Fase = 142 : DezePeriodeAfwijkendeFactor = 1.0# : DezePeriodeAfwijkendeDagen = False
                            ' Start-age tests. The first two characters of WG(I + 13) give a lower
                            ' age, and the second character of WG(I + 15) picks how it is
                            ' compared: B or D against LftEindMnd, C against Leeftijd with
                            ' DezePeriodeJarig, E against Leeftijd0101, and anything else as a
                            ' plain Leeftijd test. None of these runs unless WG(I + 13) has at
                            ' least four characters.
                            If KDOK Then
                                Fase = 143
                                If WG(I + 13).Length >= 4 Then
                                    DdAanvang = ConvDatum(Emp(10))
                                    DdAanvang = ConvDatum("01" & Right(Emp(10), 8)) ' 27/1/4 
                                    If Mid(WG(I + 15), 2, 1) = "B" Or Mid(WG(I + 15), 2, 1) = "D" Then
                                        Fase = 144
                                        ' The lower age is reached at the end of this month but
                                        ' not at the end of the previous one, so the slot starts
                                        ' part-way through the period. For Emp(90) equal to 0 or
                                        ' 4, the start is PerBeginDdVoorCorrInDienst with no
                                        ' factor. Otherwise the start is the first of the birth
                                        ' month plus the lower age in years, and the factor runs
                                        ' from that date to PerDatum. If the age has not yet been
                                        ' reached by month end, the slot is off; if it was reached
                                        ' earlier, KDOK is left as it was.
                                        If LftEindMnd = CInt(Left(WG(I + 13), 2)) And LftEindVorigeMnd < CInt(Left(WG(I + 13), 2)) Then
                                            Fase = 145
                                            If Val(Emp(90)) = 0 Or Val(Emp(90)) = 4 Then  'dan doet ndm sowieso niet mee 
                                                InhDdAanvang = PerBeginDdVoorCorrInDienst
                                            Else
                                                Fase = 146
                                                ' ConvDatum receives 01 followed by the last eight
                                                ' characters of Emp(10), so for a ten-character
                                                ' value the first two characters are replaced by 01.
                                                ' DateAdd then adds, in years, the age taken from
                                                ' the first two characters of WG(I + 13).
                                                DdStop1 = DateAdd(DateInterval.Year, CInt(WG(I + 13).Substring(0, 2)), ConvDatum("01" & Right(Emp(10), 8)))
                                                DdStop2 = ConvDatum(PerDatum)
                                                InhDdAanvang = ConvertDdtoString(DdStop1)
                                                DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                            End If
                                        Else
                                            If LftEindMnd < CInt(Left(WG(I + 13), 2)) Then
                                                KDOK = False
                                            End If
                                        End If
                                    ElseIf Mid(WG(I + 15), 2, 1) = "C" Then
                                        Fase = 147
                                        ' C works to the exact day. In the period of the birthday
                                        ' at which Leeftijd equals the lower age, the slot starts
                                        ' on that birthday (Emp(10) plus the age in years) and is
                                        ' scaled from there to PerDatum. If that is not the case,
                                        ' a Leeftijd below the lower age switches the slot off.
                                        If Leeftijd = CInt(Left(WG(I + 13), 2)) And DezePeriodeJarig Then
                                            DdStop1 = DateAdd(DateInterval.Year, CInt(WG(I + 13).Substring(0, 2)), ConvDatum(Emp(10)))
                                            DdStop2 = ConvDatum(PerDatum)
                                            DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                            InhDdAanvang = ConvertDdtoString(DdStop1)
                                        Else
                                            If Leeftijd < CInt(Left(WG(I + 13), 2)) Then  'je bent dan in de periode (31/12!) onverzekerd en krijgt dus SV 
                                                KDOK = False
                                            End If
                                        End If
                                    ElseIf Mid(WG(I + 15), 2, 1) = "E" Then   ' dan wordt leefdtijd op 01/01 van hetbetrokken jaar gebruikt
                                        Fase = 1471
                                        ' E compares Leeftijd0101(Emp(10)) with the lower age and
                                        ' switches the slot off when it is lower. No part-period
                                        ' factor is set on this route.
                                        If Leeftijd0101(Emp(10)) < CInt(Left(WG(I + 13), 2)) Then  'je bent dan in de periode (31/12!) onverzekerd en krijgt dus SV 
                                            KDOK = False
                                        End If
                                    Else
                                        Fase = 148
                                        If Leeftijd < CInt(Left(WG(I + 13), 2)) Then
                                            KDOK = False
                                        End If
                                    End If
                                End If
                                Fase = 151
                                ' End-age tests run only while KDOK holds and
                                ' DezePeriodeAfwijkendeDagen is still False. The last two
                                ' characters of WG(I + 13) are either a numeric upper age or AG.
                                ' The AG cases depend on RechtAowEindMnd, RechtAowPerDatum and
                                ' IsInDezePeriodeAowerGeworden rather than on a number.
                                If KDOK And Not DezePeriodeAfwijkendeDagen Then
                                    Fase = 152
                                    ' AG, reached within this period. If RechtAowPerDatum holds,
                                    ' the slot is off. Otherwise the third character of WG(I + 15)
                                    ' decides: B scales from PerBeginDd to the first of PerDatum's
                                    ' month, and any other value scales up to the day before
                                    ' Emp(10) plus AP(3) years and AP(4) months. In both cases,
                                    ' Emp(90) equal to 0, 3 or 4 skips the scaling: B then
                                    ' switches the slot off, while the other values keep it fully
                                    ' on.
                                    If Right(WG(I + 13), 2) = "AG" And RechtAowEindMnd And IsInDezePeriodeAowerGeworden Then  ' 3april2014
                                        If RechtAowPerDatum Then  ' stel dan geen AOW verschuldigd
                                            KDOK = False
                                        Else
                                            If Mid(WG(I + 15), 3, 1) = "B" Then
                                                If Val(Emp(90)) = 0 Or Val(Emp(90)) = 3 Or Val(Emp(90)) = 4 Then  'dan doet ndm sowieso niet mee meer twee laatste voor 19941231
                                                    KDOK = False
                                                Else
                                                    DdStop1 = ConvDatum(PerBeginDd)
                                                    DdStop2 = DateSerial(ConvDatum(PerDatum).Year, ConvDatum(PerDatum).Month, 1)
                                                    DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                                    InhDdEind = ConvertDdtoString(DdStop2)
                                                End If
                                            Else
                                                If Val(Emp(90)) = 0 Or Val(Emp(90)) = 3 Or Val(Emp(90)) = 4 Then
                                                    KDOK = True
                                                Else
                                                    ' The last day counted is Emp(10) plus AP(3) years,
                                                    ' then plus AP(4) months, then minus one day. A
                                                    ' factor of zero or less switches the slot off,
                                                    ' while InhDdEind still records that date.
                                                    DdStop2 = DateAdd("yyyy", AP(3), CDate(ConvDatum(Emp(10))))
                                                    DdStop2 = DateAdd("M", AP(4), CDate(DdStop2))
                                                    DdStop2 = DateAdd("d", -1, CDate(DdStop2))
                                                    DdStop1 = ConvDatum(PerBeginDd)
                                                    DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                                    If DezePeriodeAfwijkendeFactor <= 0.0# Then KDOK = False
                                                    InhDdEind = ConvertDdtoString(DdStop2)
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' AG, not reached within this period. With RechtAowEindMnd
                                        ' True and RechtAowPerDatum False, the slot stays on for
                                        ' the whole period. With RechtAowEindMnd True otherwise,
                                        ' it is off. Without RechtAowEindMnd, an AG slot keeps its
                                        ' KDOK, and none of the numeric checks below apply to it.
                                        If Right(WG(I + 13), 2) = "AG" And Not RechtAowPerDatum And Not IsInDezePeriodeAowerGeworden And RechtAowEindMnd Then
                                            KDOK = True
                                            'stel AOW verschuldigd vanwege endMnd
                                        Else
                                            If Right(WG(I + 13), 2) = "AG" And RechtAowEindMnd Then
                                                KDOK = False
                                            Else
                                                If Not Right(WG(I + 13), 2) = "AG" Then
                                                    Fase = 153
                                                    If WG(I + 13).Length >= 4 Then
                                                        Fase = 154
                                                        DdAanvang = ConvDatum(Emp(10))
                                                        If Not Mid(WG(I + 15), 2, 1) = "E" Then
                                                            ' Numeric upper age. Except when the second
                                                            ' character is E, an age at month end above the
                                                            ' upper age switches the slot off at once. Example:
                                                            ' with WG(I + 13) ending in 65, an LftEindMnd of 66
                                                            ' stops here, while 65 goes on to the
                                                            ' third-character checks.
                                                            If LftEindMnd > CInt(Right(WG(I + 13), 2)) Then  ' soms wordt ook zelf geref. gebruikt
                                                                KDOK = False
                                                            End If
                                                        End If
                                                        If KDOK Then
                                                            ' B, month based. Below the upper age at month end,
                                                            ' the slot stays on; at or above it with Emp(90) 0,
                                                            ' it is off. Otherwise, if the age was first reached
                                                            ' at this month end and the period starts before the
                                                            ' first of PerDatum's month, the slot runs from
                                                            ' PerBeginDd to the last day of the previous month.
                                                            ' If the age equals the previous month's value, the
                                                            ' slot is off and Oude is cleared.
                                                            If Mid(WG(I + 15), 3, 1) = "B" Then
                                                                Fase = 155
                                                                If LftEindMnd < CInt(Right(WG(I + 13), 2)) Then
                                                                    KDOK = True
                                                                Else
                                                                    If Val(Emp(90)) = 0 Then
                                                                        KDOK = False
                                                                    Else
                                                                        If LftEindVorigeMnd < CInt(Right(WG(I + 13), 2)) Then
                                                                            ' "01-" plus PerDatum from its fourth character
                                                                            ' gives the first of PerDatum's month for a
                                                                            ' ten-character date, and one day less is the last
                                                                            ' day of the month before. A period that starts in
                                                                            ' the previous month is therefore cut at that month
                                                                            ' end.
                                                                            If ConvDatum(PerBeginDd) < ConvDatum("01-" & PerDatum.Substring(3)) Then  ' eindigt TUSSEN twee mnd eindes
                                                                                Fase = 156
                                                                                DdStop1 = ConvDatum(PerBeginDd)
                                                                                DdStop2 = ConvDatum("01-" & PerDatum.Substring(3))
                                                                                DdStop2 = DateAdd("d", -1, CDate(DdStop2))
                                                                                DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                                                                InhDdEind = ConvertDdtoString(DdStop2)
                                                                                KDOK = True ' wel met factor
                                                                            Else
                                                                                KDOK = False
                                                                            End If
                                                                        Else
                                                                            If LftEindVorigeMnd = CInt(Right(WG(I + 13), 2)) Then
                                                                                KDOK = False  ' niks gevonden
                                                                                Oude = ""
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                                If KDOK Then
                                                                    ' When PerDatum is the last day of its month and the
                                                                    ' upper age is reached only at the end of next
                                                                    ' month, InhDdEind becomes DateSerial(year, month +
                                                                    ' 1, 0). Day 0 of the next month is the last day of
                                                                    ' PerDatum's own month, so a month ending on the
                                                                    ' 30th gives that 30th, and for December month 13
                                                                    ' rolls over to the following year, so day 0 is
                                                                    ' still 31 December.
                                                                    If ConvDatum(PerDatum).Day = Date.DaysInMonth(ConvDatum(PerDatum).Year, ConvDatum(PerDatum).Month) AndAlso LftEindVolgendeMnd = CInt(Right(WG(I + 13), 2)) Then
                                                                        InhDdEind = ConvertDdtoString(DateSerial(ConvDatum(PerDatum).Year, ConvDatum(PerDatum).Month + 1, 0))
                                                                        Oude = ""
                                                                    End If
                                                                End If
                                                            ElseIf Mid(WG(I + 15), 3, 1) = "C" Then
                                                                Fase = 157
                                                                ' C, at the upper age in the birthday period: the
                                                                ' slot runs from PerBeginDd to the birthday itself,
                                                                ' found as Emp(10) plus the upper age in years.
                                                                ' Outside that case, a Leeftijd at or above the
                                                                ' upper age switches the slot off and a lower one
                                                                ' keeps it on.
                                                                If Leeftijd = CInt(WG(I + 13).Substring(2, 2)) And DezePeriodeJarig Then
                                                                    DdStop1 = ConvDatum(PerBeginDd)
                                                                    DdStop2 = DateAdd(DateInterval.Year, CInt(WG(I + 13).Substring(2, 2)), ConvDatum(Emp(10)))
                                                                    DezePeriodeAfwijkendeFactor = BepaalDezePeriodeAfwijkendeFactor(DdStop1, DdStop2)
                                                                    InhDdEind = ConvertDdtoString(DdStop2)
                                                                Else
                                                                    If Leeftijd >= CInt(WG(I + 13).Substring(2, 2)) Then
                                                                        KDOK = False
                                                                    Else
                                                                        KDOK = True
                                                                    End If
                                                                End If
                                                            ElseIf Mid(WG(I + 15), 3, 1) = "D" Then
                                                                ' D compares the age at the end of the previous
                                                                ' month, so reaching the upper age by then switches
                                                                ' the slot off for the whole period.
                                                                If LftEindVorigeMnd >= CInt(WG(I + 13).Substring(2, 2)) Then
                                                                    KDOK = False
                                                                Else
                                                                    KDOK = True
                                                                End If
                                                            ElseIf Mid(WG(I + 15), 2, 1) = "E" Then
                                                                Fase = 1571
                                                                If Leeftijd0101(Emp(10)) > CInt(WG(I + 13).Substring(2, 2)) Then  'je bent dan in de periode (31/12!) onverzekerd en krijgt dus SV 
                                                                    KDOK = False
                                                                End If
                                                            Else
                                                                ' Any other third character uses the plain Leeftijd:
                                                                ' at or above the upper age, the slot is off.
                                                                Fase = 158
                                                                If Leeftijd >= CInt(Right(WG(I + 13), 2)) Then
                                                                    KDOK = False
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If ' nieuw 29/12/2017
                    Fase = 1691
                    If KDOK Then
                        Fase = 18 ' 2008
                        ' A slot whose WG(I + 7) starts with B goes to the nominal branch further
                        ' down; every other slot is calculated from percentages.
                        If Not Left(WG(I + 7), 1) = "B" Then
                            ' Val stops at a comma, so a rate written as 1,5 in WG(I + 5) or WG(I
                            ' + 6) would be read as 1. Rather than calculate with that rate, the
                            ' run is stopped: the three forms are closed and DoeEindePelsalix is
                            ' called.
                            If InStr(WG(I + 5), ",") > 0 Or InStr(WG(I + 6), ",") > 0 Then
                                MsgBox("Komma fout in WG%%. Doe een update en werk de %% van deze werkgever bij.", MsgBoxStyle.OkOnly, "Bestandsfout")

                                quitingApplication = True
                                CloseForm("frmKies")
                                CloseForm("frmEmolu")
                                CloseForm("frmBulk")

                                DoeEindePelsalix()
                            End If
                            ' Rates are held as percentages and divided by 100, so 5.5 becomes
                            ' 0.055.
                            Perc1Wg = Val(WG(I + 5)) / 100 : Perc1Em = Val(WG(I + 6)) / 100
                            ' A WG(I + 26) longer than 50 characters holds a second rate pair. Its
                            ' first five characters plus "/" and ditJaar form a date, and once
                            ' that date lies before SL(1, 3) (a negative day difference), the
                            ' rates are taken from characters 9–15 and 19–25. WG(I + 27) can
                            ' replace them again in the same way, but it is checked only when the
                            ' first replacement applied.
                            If Len(WG(I + 26)) > 50 Then
                                Oude = Left(WG(I + 26), 5) & "/" & ditJaar.ToString
                                If IsDatum(Oude) Then
                                    If DateDiff("d", SL(1, 3), Oude) < 0 Then
                                        Perc1Wg = Val(Mid(WG(I + 26), 9, 7)) / 100
                                        Perc1Em = Val(Mid(WG(I + 26), 19, 7)) / 100
                                        If Len(WG(I + 27)) > 50 Then
                                            Oude = Left(WG(I + 27), 5) & "/" & ditJaar.ToString
                                            If IsDatum(Oude) Then
                                                If DateDiff("d", SL(1, 3), Oude) < 0 Then
                                                    Perc1Wg = Val(Mid(WG(I + 27), 9, 7)) / 100
                                                    Perc1Em = Val(Mid(WG(I + 27), 19, 7)) / 100
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' For fund 8, RechtVerlaagWia sets both rates to 0.0004 and
                            ' RechtAowPerdatumMin2Jaar sets both to 0. The zero test runs last, so
                            ' zero wins when both hold. Fund 9 has only the zero case.
                            If ConvertToInt32(WG(I + 23)) = 8 Then  'ww
                                If RechtVerlaagWia Then
                                    Perc1Em = 0.0004 : Perc1Wg = 0.0004
                                End If
                                If RechtAowPerdatumMin2Jaar Then
                                    Perc1Em = 0 : Perc1Wg = 0
                                End If
                            End If
                            If ConvertToInt32(WG(I + 23)) = 9 Then  'zw
                                If RechtAowPerdatumMin2Jaar Then
                                    Perc1Em = 0 : Perc1Wg = 0
                                End If
                            End If
                            Fase = 27
                            ' Fact is 1 divided by the AP entry that Emp(90) selects, and 5 gives
                            ' 1. Any Emp(90) outside 0 to 5 leaves Fact at whatever value it
                            ' already had.
                            If Val(Emp(90)) = 0 Then Fact = 1 / AP(101) 'loondagen 
                            If Val(Emp(90)) = 1 Then Fact = 1 / AP(103)
                            If Val(Emp(90)) = 2 Then Fact = 1 / AP(102)
                            If Val(Emp(90)) = 3 Then Fact = 1 / AP(100)
                            If Val(Emp(90)) = 4 Then Fact = 1 / AP(104)
                            If Val(Emp(90)) = 5 Then Fact = 1 / 1 'relo
                            Fase = 28
                            ' KDS5 here comes from I / 30 rather than from the slot formula. Only
                            ' values 1 to 9 copy lvp6 column 13 into SL(12, 6) through SL(12, 14).
                            KDS5 = ConvertToInt32(I / 30)
                            If KDS5 > 0 And KDS5 < 10 Then
                                SL(12, 5 + KDS5) = lvp6(InhFondsnr, 13)
                            End If
                            Fase = 285
                            ' PtObvContracturen is reset for each slot and set when FondsenObvCU
                            ' accepts the product code. It then replaces the hours with Emp(93) ×
                            ' 13 / 3 × TVfactDP. Example: Emp(93) of 36 with TVfactDP 1 gives 36 ×
                            ' 13 / 3 = 156 hours.
                            PtObvContracturen = False
                            If FondsenObvCU(InhProdCode) Then PtObvContracturen = True
                            Fase = 29
                            ' Hours normally come from SL(15, 2); when Val(WG(61)) is 11 or 21
                            ' they come from SL(5, 4) instead.
                            If Val(WG(61)) = 11 Or Val(WG(61)) = 21 Then
                                InhUren = Val(SL(5, 4))
                            Else
                                InhUren = Val(SL(15, 2))
                            End If
                            If PtObvContracturen Then
                                InhUren = Val(Emp(93)) * 13 / 3 * TVfactDP
                            End If
                            InhDagen = loonDagen
                            ' A scaled slot multiplies VT hours, hours and days by the factor and
                            ' rounds each to two decimals. Example: factor 0.5 with 156 hours and
                            ' 21 days gives 78 and 10.5.
                            If DezePeriodeAfwijkendeDagen Then
                                InhVTUren = AfrondXDec(DezePeriodeAfwijkendeFactor * InhVTUren, 2)
                                InhUren = AfrondXDec(DezePeriodeAfwijkendeFactor * InhUren, 2)
                                InhDagen = AfrondXDec(DezePeriodeAfwijkendeFactor * InhDagen, 2)
                            End If

                            Fase = 30
                            KDS5 = ConvertToInt32((I - 20) / 30)
                            If KDS5 < 31 Then
                                ' In sector 015, with the 23rd character of Emp(58) equal to 1 and
                                ' Leeftijd of 60 or more, the hours of the three listed product
                                ' codes are raised by 100 / 90, so 90 hours become 100.
                                If Emp(58).Substring(22, 1) = "1" And SectorID = "015" And Leeftijd >= 60 Then
                                    If InStr(InhProdCode, "U0162-1157", CompareMethod.Binary) > 0 _
                                                      Or InStr(InhProdCode, "U0162-1199", CompareMethod.Binary) > 0 _
                                                      Or InStr(InhProdCode, "U0162-1186", CompareMethod.Binary) > 0 Then InhUren = AfrondXDec(InhUren * 100 / 90, 2)
                                End If
                                PsHUpt = PsHistUren(KDS5, 0) + InhUren
                                Dim KDOKX As Boolean = False
                                If (Dmid Or Dmud) And CheckKaldagenVereist(InhX) Then
                                    KDOKX = True
                                End If
                                BepaalUrenInTijdvak(True, True, KDOKX)
                                If (Dmid Or Dmud) And CheckKaldagenVereist(InhX) Then   ' dit is de nieuwe manier!!
                                    InhVTUren = UUvast
                                End If
                                ' For slots that CheckOfPpVcrVol012 accepts, and in SectorMeubel
                                ' or SectorHouthandel, VT hours are recounted from
                                ' BepaalDagenInEenTijdvak over the period, starting from Emp(14)
                                ' with Dmid and ending at Emp(19) with Dmud, at Val(WG(18)) / 5
                                ' hours per counted day. Example: WG(18) of 38 and 10 counted days
                                ' give 76. OntslagenVoorPeriode forces 0.
                                If CheckOfPpVcrVol012(I) Or (SectorMeubel Or SectorHouthandel) Then
                                    Fase = 2010
                                    Dim DdVan As String = PerBeginDd
                                    If Dmid Then DdVan = Emp(14)
                                    Dim DdTot As String = PerDatum
                                    If Dmud Then DdTot = Emp(19)
                                    Dim ttl As Double = BepaalDagenInEenTijdvak(CDatum(DdVan, "00/00/0000"), CDatum(DdTot, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)
                                    InhVTUren = AfrondXDec(Val(WG(18)) / 5 * ttl, 2)
                                    If OntslagenVoorPeriode Then InhVTUren = 0
                                End If
                                PsHUvt = PsHistUren(KDS5, 1) + InhVTUren
                            End If
                            Oude = SL(6, 1) : Oude = SL(6, 2)
                            Fase = 36
                            InhX = I
                            VOLloon = Val(Emp(57))

                            ' With NettoVolNaarVcr set, nothing is done here. Otherwise a yearly
                            ' full-time wage for Emp(57) can be computed, but only while VOLloon
                            ' is 0 and volloonGedaan is False.
                            If NettoVolNaarVcr Then

                            Else

                                'kan eigen deel = 0 zijn terwijl iemand op vc-ring staat??
                                Dim TellerIjo As Integer
                                Dim IjowasVCR As String
                                Dim BeVol As Boolean = False
                                ' BeVol scans all thirty slots for one the employee takes part in,
                                ' meaning character 1 in Emp(94) or Emp(95) at that position. That
                                ' slot also needs WG(K + 1) equal to J, and either WG(K + 17)
                                ' above 10 or V or X as the fourth character of lvp6 column 13 for
                                ' the current fund. The five padding spaces keep Substring(3, 1)
                                ' from failing on a short value. The scan stops at the first hit.
                                IjowasVCR = lvp6(InhFondsnr, 13) & Space(5)
                                TellerIjo = 0
                                For K As Integer = 50 To 920 Step 30
                                    TellerIjo += 1
                                    If (WG(K + 1) = "J" And (Val(WG(K + 17)) > 10 Or IjowasVCR.Substring(3, 1) = "V" Or IjowasVCR.Substring(3, 1) = "X")) Then
                                        If Mid(Emp(94), TellerIjo, 1) = "1" Or Mid(Emp(95), TellerIjo, 1) = "1" Then
                                            BeVol = True : Exit For
                                        End If
                                    End If
                                Next
                                '***********************************
                                Fase = 37
                                ' There are three cases: Zorg or PFZW with BeVol, sector 053 with
                                ' BeVol, and everything else. In the first case the wage is
                                ' computed only when lsf(1, 1) is LEEG or lsfLaatste is below 2,
                                ' and volloonGedaan is set only when that happens.
                                If (SectorZorg Or SectorPFZW) And BeVol Then
                                    If VOLloon = 0 And Not volloonGedaan Then  'al gedaan 
                                        '**********************************************
                                        Fase = 38
                                        If UCase(lsf(1, 1)) = "LEEG" Or lsfLaatste < 2 Then  '--geen 2e periode
                                            Dim Pnz As Boolean = False
                                            If SectorZorg Or SectorPFZW Then Pnz = True
                                            ' The wage is stored with a dot decimal so that Val
                                            ' reads it back. When Emp92wasnul is set, Emp(92) is 0
                                            ' while SchrijfEmpStam runs and is set to 1
                                            ' afterwards. Interactive runs show a message box,
                                            ' while bulk runs put the text in BulkTerugKoppeling
                                            ' instead.
                                            Emp(57) = BerekenVastOvereengekomenLoon(Val(Emp(93)), Val(Emp(91)), Pnz, 4).ToString.Replace(",", ".")
                                            If Emp92wasnul Then Emp(92) = "0"
                                            SchrijfEmpStam()
                                            If Emp92wasnul Then Emp(92) = "1"
                                            If Not Bulken Then
                                                MessBody = "LogiSal berekent een regelingloon voor voltijd op jaarbasis van " & Emp(57)
                                                MessBody &= Environment.NewLine
                                                MessBody &= "Dit wordt opgeslagen in Werknemer (tab LoonED). U kunt het daar eventueel wijzigen. "
                                                Result = MessageBox.Show(MessBody, "Regelingloon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Else
                                                BulkTerugKoppeling = "Regelingloon " & EmpNr & " vastgesteld " & Emp(57)
                                            End If
                                            volloonGedaan = True
                                            VOLloon = Val(Emp(57))
                                            ' VOLloon, SL(18, 8) and ByzVerm carry the new wage
                                            ' through the rest of this run; ByzVerm shows it with
                                            ' two decimals and group separators.
                                            SL(18, 8) = Emp(57) : ByzVerm = "VOL = " & VOLloon.ToString("##,###,##0.00")
                                        End If
                                    End If
                                Else
                                    If SectorID = "053" And BeVol Then
                                        If VOLloon = 0 And Not volloonGedaan Then
                                            ' In sector 053, volloonGedaan is set before Pnz is
                                            ' decided, so the wage is tried at most once per run
                                            ' even when Pnz stays False. Pnz holds when lsf(1, 1)
                                            ' is LEEG or lsfLaatste is below 2. It also holds when
                                            ' the first two characters of WG(I + 13) equal the age
                                            ' on PerDatum in the birthday period. The two padding
                                            ' spaces keep Substring(0, 2) valid for short values.
                                            Fase = 44

                                            volloonGedaan = True '??
                                            Dim Pnz As Boolean = False
                                            If UCase(lsf(1, 1)) = "LEEG" Or lsfLaatste < 2 Then
                                                Pnz = True
                                            Else
                                                If ConvertToInt32((WG(I + 13) & "  ").Substring(0, 2)) = LeeftijdOpDatum(Emp(10), PerDatum) Then
                                                    If DezePeriodeJarig Then  ' 2014
                                                        Pnz = True  ' dan nieuw loon genomen
                                                    End If
                                                End If
                                            End If
                                            If Pnz Then

                                                Emp(57) = BerekenVastOvereengekomenLoon(Val(Emp(93)), Val(Emp(91)), False, 4).ToString.Replace(",", ".")
                                                If Emp92wasnul Then Emp(92) = "0"
                                                SchrijfEmpStam()
                                                If Emp92wasnul Then Emp(92) = "1"
                                                If Not Bulken Then
                                                    MessBody = "LogiSal berekent een 'Vast overeengekomen loon' (regelingloon) voor voltijd op jaarbasis van " & Emp(57)
                                                    MessBody &= Environment.NewLine
                                                    MessBody &= "Dit wordt opgeslagen in Werknemer (tab LoonED). U kunt het daar eventueel wijzigen. "
                                                    Result = MessageBox.Show(MessBody, "Vast Overeengekomn Loon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Else
                                                    BulkTerugKoppeling = "Vast Overeengekomen Loon " & EmpNr & " vastgesteld " & Emp(57)
                                                End If
                                                VOLloon = Val(Emp(57))
                                                SL(18, 8) = Emp(57)
                                                ByzVerm = "VOL = " & VOLloon.ToString("##,###,##0.00")
                                            End If
                                        End If
                                    Else
                                        Fase = 55
                                        If ((I >= 50 And I <= 320) Or (I >= 650 And I <= 950)) And Val(WG(I + 17)) > 10 And VOLloon = 0 And Not volloonGedaan Then ' 20 10 2005 REC TEMP
                                            volloonGedaan = True
                                            Dim Pnz As Boolean = False
                                            If UCase(lsf(1, 1)) = "LEEG" Or lsfLaatste < 2 Then
                                                Pnz = True
                                            Else
                                                If ConvertToInt32((WG(I + 13) & "  ").Substring(0, 2)) = LeeftijdOpDatum(Emp(10), PerDatum) Then
                                                    If DezePeriodeJarig Then  ' 2014
                                                        Pnz = True  ' dan nieuw loon genomen
                                                    End If
                                                End If
                                            End If
                                            If Pnz Then  'en alleen bij 1e periode van het jaar
                                                Dim txt As String = BerekenVastOvereengekomenLoon(Val(Emp(93)), Val(Emp(91)), False, 4).ToString.Replace(",", ".")
                                                If Not Bulken Then ' 2014
                                                    MessBody = "LogiSal berekent een Vast-Overeengekomen-Loon (regelingloon) voor voltijd op jaarbasis van " & txt
                                                    MessBody &= Environment.NewLine
                                                    MessBody &= "Dit wordt opgeslagen in Werknemer (tab LoonED). U kunt het daar eventueel wijzigen. "
                                                    MessBody &= Environment.NewLine
                                                    Result = MessageBox.Show(MessBody, "Vast Overeengekomen Loon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Else
                                                    BulkTerugKoppeling = "Vast Overeengekomen Loon " & EmpNr & " vastgesteld " & txt
                                                End If
                                                Emp(57) = txt
                                                If Emp92wasnul Then Emp(92) = "0"
                                                SchrijfEmpStam()
                                                If Emp92wasnul Then Emp(92) = "1"
                                                VOLloon = Val(Emp(57)) : SL(18, 8) = Emp(57)
                                                ByzVerm = "VOL = " & VOLloon.ToString("##,###,##0.00")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Amount calculation. WNS codes get zero hours and go through
                            ' A80BerekenenSocialeLasten, and SPAWW goes to a760BerekenSpaww. All
                            ' other slots reload their parameters with VTparam at 0 and then try
                            ' the calculators in a fixed order: APG, PFZW, PfMeubel,
                            ' CheckOfPpVcrVol012, SectorGrafisch, CheckOfPeriodeVol, RekenSoort V,
                            ' C/U/D or X, and finally A70BerekenenPeriode, with True when WG(I +
                            ' 12) is M. The first match wins, so reordering these tests changes
                            ' which calculator handles a slot.
                            If Left(WG(I + 2) & "   ", 3) = "WNS" Then
                                InhUren = 0 : InhVTUren = 0
                                A80BerekenenSocialeLasten()
                                EmpDeel = AfrondXDec(EmpDeel, 2)
                                WgDeel = AfrondXDec(WgDeel, 2)
                            Else

                                If WG(I + 2).ToUpper = "SPAWW" Then
                                    a760BerekenSpaww()
                                Else

                                    VTparam = 0
                                    VerzamelParametersInhouding(I)
                                    ' After an APG calculation, SL(10, 10) adjusts the hours. ZKG
                                    ' leaves them unchanged in SectorSchoonmaak, multiplies them
                                    ' by 0.85 in sector 057 and by 0.7 everywhere else. VAD for
                                    ' funds 376, 377 or 288 multiplies them by 24 / 21.6, so 21.6
                                    ' hours become 24.
                                    If CheckOfApgInhouding(I) Then
                                        A740BerekenenAPGstart(I)
                                        If SL(10, 10) = "ZKG" Then 'verminderende koppeling gehele pfzw
                                            If SectorSchoonmaak Then
                                            ElseIf SectorID = "057" Then
                                                InhUren = AfrondXDec((InhUren * 0.85), 2)
                                            Else
                                                InhUren = AfrondXDec((InhUren * 0.7), 2)
                                            End If
                                        ElseIf SL(10, 10) = "VAD" And (InhFondsnr = 376 Or InhFondsnr = 377 Or InhFondsnr = 288) Then
                                            InhUren = AfrondXDec((24 / 21.6 * InhUren), 2)
                                        End If
                                    Else
                                        If CheckOfPpPfzw(I) Then
                                            A73BerekenenCumPfzw()
                                        Else
                                            If CheckOfPfMeubel(I) Then
                                                A73dBerekenenVCR()
                                            Else
                                                If CheckOfPpVcrVol012(I) Then
                                                    A73dBerekenenVCR()
                                                Else
                                                    If SectorGrafisch Then   'of alleen bij vcr met deelnemersbonus?
                                                        A73dBerekenenVCR()
                                                    ElseIf CheckOfPeriodeVol(I) Then
                                                        A72BerekenenPeriodeVOL()
                                                    Else
                                                        If RekenSoort = "V" Then
                                                            A72BerekenenPeriodeVOL()
                                                        ElseIf RekenSoort = "C" Or RekenSoort = "U" Or RekenSoort = "D" Then
                                                            A73dBerekenenVCR()
                                                        Else
                                                            If RekenSoort = "X" Then
                                                                A72BerekenenPeriodeVOL()
                                                            Else
                                                                If WG(I + 12) = "M" Then
                                                                    A70BerekenenPeriode(True)
                                                                Else
                                                                    A70BerekenenPeriode(False)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            Fase = 150
                            ' All amounts and bases are rounded to two decimals once, after
                            ' whichever calculator ran, so FrI and every row below hold the
                            ' rounded values.
                            Grondslag = AfrondXDec(Grondslag, 2)
                            ByzGrSlag = AfrondXDec(ByzGrSlag, 2)
                            wgGrondslag = AfrondXDec(wgGrondslag, 2)
                            wgByzGrslag = AfrondXDec(wgByzGrslag, 2)
                            EmpDeel = AfrondXDec(EmpDeel, 2)
                            EmpByz = AfrondXDec(EmpByz, 2)
                            WgDeel = AfrondXDec(WgDeel, 2)
                            WGByz = AfrondXDec(WGByz, 2)
                            InhGrondslagNa = AfrondXDec(InhGrondslagNa, 2)
                            InhGrondslagVoor = AfrondXDec(InhGrondslagVoor, 2)
                            InhFran = AfrondXDec(InhFran, 2)
                            Dim Pp As Integer = ConvertToInt32((I - 20) / 30)
                            FrI(Pp) = InhFran
                            SL(3, 11) = PerTel.ToString
                            Fase = 152
                            ' The row percentages default to this slot's rates. For WNSWE* with
                            ' SL(5, 15) equal to HOOG, the employer percentage becomes Val(AP(29))
                            ' / 100 instead.
                            WgPercDP = Perc1Wg
                            EmpPercDP = Perc1Em
                            If WG(I + 2) = "WNSWE*" And SL(5, 15) = "HOOG" Then
                                WgPercDP = Val(AP(29)) / 100
                            End If
                            ' Dtot, the row start date, is InhDdAanvang when that date falls on or
                            ' after PerBeginDd. Otherwise Emp(14) is used, but only when it lies
                            ' strictly inside the period and after InhDdAanvang; if neither
                            ' applies, Dtot stays empty.
                            If ConvDatum(InhDdAanvang) >= ConvDatum(PerBeginDd) Then  ' Anders krijgt fact1 ook +-; obv facturen maandelijks
                                Dtot = InhDdAanvang
                            Else
                                If ConvDatum(Emp(14)) > ConvDatum(PerBeginDd) And ConvDatum(Emp(14)) < ConvDatum(PerDatum) Then
                                    If ConvDatum(Emp(14)) > ConvDatum(InhDdAanvang) Then
                                        Dtot = Emp(14)
                                    End If
                                End If
                            End If
                            ' Btot, the row end date, is InhDdEind when that is a valid date.
                            ' Otherwise it is Emp(19), provided Emp(19) is valid, not 00/00/0000,
                            ' after PerBeginDd and on or before PerDatum.
                            If IsDatum(InhDdEind) Then
                                Btot = InhDdEind
                            Else
                                If IsDatum(Emp(19)) And Emp(19) <> "00/00/0000" Then
                                    If ConvDatum(Emp(19)) > ConvDatum(PerBeginDd) And ConvDatum(Emp(19)) <= ConvDatum(PerDatum) Then
                                        Btot = Emp(19)
                                    End If
                                End If
                            End If
                            SL(19, 15) = DoubleToString(PsHUpt)

                            Fase = 160 '****************************
                            ' When Schoon701(1) holds 701, three buffered 15-column rows are
                            ' appended in this order: Schoon201, Schoon701 and Schoon721.
                            ' Schoon201(1) then becomes stop, which suppresses the employer row
                            ' for APG-FBORAS in later slots.
                            If Schoon701(1) = "701" Then
                                SlLaatste += 1 : For K As Integer = 1 To 15 : SL(SlLaatste, K) = Schoon201(K) : Next
                                SlLaatste += 1 : For K As Integer = 1 To 15 : SL(SlLaatste, K) = Schoon701(K) : Next
                                Schoon701(1) = "" : SlLaatste += 1 : For K As Integer = 1 To 15 : SL(SlLaatste, K) = Schoon721(K) : Next
                                Schoon721(1) = "" : Oude = SL(34, 1) '??? Dit is niet Juist
                                Schoon201(1) = "stop" ' nieuw 4 apr 2003
                            Else
                                ' Row layout used by every row below: 1 code, 2 base, 3 amount, 4
                                ' percentage × 100, 5 WG(I) or the WNS code, 6 and 7 dates, 8
                                ' days, 9 hours, 10 and 11 InhGrondslagVoor and InhGrondslagNa, 12
                                ' VT hours, 13 factor to four decimals, 14 InhFran, 15 product
                                ' code. EmpDeel uses code 200 plus the slot, so I = 80 writes 202.
                                If EmpDeel <> 0 Then
                                    SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(200 + (I - 20) / 30)
                                    SL(SlLaatste, 2) = DoubleToString(Grondslag) : SL(SlLaatste, 3) = DoubleToString(EmpDeel)
                                    SL(SlLaatste, 4) = DoubleToString(EmpPercDP * 100) : SL(SlLaatste, 5) = WG(I)
                                    If UCase(Left(WG(I + 2), 3)) = "WNS" Then SL(SlLaatste, 5) = WG(I + 2)
                                    SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot : SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2)
                                    SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                    SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                    SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2) : SL(SlLaatste, 13) = DoubleToDecs(DezePeriodeAfwijkendeFactor, 4) : SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2)
                                    SL(SlLaatste, 15) = InhProdCode
                                End If
                                Fase = 162
                                ' EmpByz uses code 300 plus the slot, for example 302 for I = 80,
                                ' with ByzGrSlag as its base.
                                If EmpByz <> 0 Then ' andere code opmerken
                                    SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(300 + (I - 20) / 30)
                                    SL(SlLaatste, 2) = DoubleToString(ByzGrSlag) : SL(SlLaatste, 3) = DoubleToString(EmpByz)
                                    SL(SlLaatste, 4) = DoubleToString(EmpPercDP * 100) : SL(SlLaatste, 5) = WG(I)
                                    If UCase(Left(WG(I + 2), 3)) = "WNS" Then SL(SlLaatste, 5) = WG(I + 2)
                                    SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot : SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2)
                                    SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                    SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                    SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2) : SL(SlLaatste, 13) = DoubleToDecs(DezePeriodeAfwijkendeFactor, 4) : SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2)
                                    SL(SlLaatste, 15) = InhProdCode
                                End If
                                Fase = 164
                                ' The employer row, coded 700 plus the slot, is written even with
                                ' a zero WgDeel when lvp6 column 4 contains U0117-1144. It is left
                                ' out for APG-FBORAS once Schoon201(1) is stop.
                                If WgDeel <> 0 Or InStr(lvp6(InhFondsnr, 4), "U0117-1144", CompareMethod.Binary) > 0 Then
                                    If Schoon201(1) = "stop" And lvp6(InhFondsnr, 4) = "APG-FBORAS" Then
                                    Else
                                        SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(700 + (I - 20) / 30)
                                        SL(SlLaatste, 2) = DoubleToString(wgGrondslag) : SL(SlLaatste, 3) = DoubleToString(WgDeel)
                                        SL(SlLaatste, 4) = DoubleToDecs(WgPercDP * 100, 4) : SL(SlLaatste, 5) = WG(I)
                                        If UCase(Left(WG(I + 2), 3)) = "WNS" Then SL(SlLaatste, 5) = WG(I + 2)
                                        ' For WNSWA*, the 12 characters starting at SRCODE= in
                                        ' WG(I + 28) are appended to column 5. When SRCODE= is
                                        ' absent, InStr returns 0 and nothing is added.
                                        If UCase(Left(WG(I + 2), 6)) = "WNSWA*" Then
                                            KDS5 = InStr(WG(I + 28), "SRCODE=", CompareMethod.Binary)
                                            If KDS5 > 0 Then
                                                Oude = Mid(WG(I + 28), KDS5, 12)
                                                SL(SlLaatste, 5) = SL(SlLaatste, 5) & Oude
                                            End If
                                        End If
                                        SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot : SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2)
                                        SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                        SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                        SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2)
                                        ' For WNSWE*, columns 12 and 5 carry a fixed label instead
                                        ' of VT hours and the code: the Vast pair when SL(5, 15)
                                        ' is LAAG, and the Flex pair for any other value.
                                        If UCase(Left(WG(I + 2), 6)) = "WNSWE*" Then  ' 2016
                                            If SL(5, 15) = "LAAG" Then
                                                SL(SlLaatste, 12) = "AWFVast"
                                                SL(SlLaatste, 5) = "AWf-Vast"
                                            Else
                                                SL(SlLaatste, 12) = "AWFFlex"
                                                SL(SlLaatste, 5) = "AWf-Flex"
                                            End If
                                        End If
                                        SL(SlLaatste, 13) = DoubleToDecs(DezePeriodeAfwijkendeFactor, 4) : SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2)
                                        SL(SlLaatste, 15) = InhProdCode
                                    End If
                                End If
                                Fase = 166
                                ' WGByz uses code 800 plus the slot, with wgByzGrslag as its base,
                                ' and is labelled the same way as the 700 row.
                                If WGByz <> 0 Then
                                    SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(800 + (I - 20) / 30)
                                    SL(SlLaatste, 2) = DoubleToString(wgByzGrslag) : SL(SlLaatste, 3) = DoubleToString(WGByz)
                                    SL(SlLaatste, 4) = DoubleToString(WgPercDP * 100) : SL(SlLaatste, 5) = WG(I)
                                    If UCase(Left(WG(I + 2), 3)) = "WNS" Then SL(SlLaatste, 5) = WG(I + 2)
                                    If UCase(Left(WG(I + 2), 6)) = "WNSWA*" Then
                                        KDS5 = InStr(WG(I + 28), "SRCODE=", CompareMethod.Binary)
                                        If KDS5 > 0 Then
                                            Oude = Mid(WG(I + 28), KDS5, 12)
                                            SL(SlLaatste, 5) = SL(SlLaatste, 5) & Oude
                                        End If
                                    End If
                                    SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot : SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2)
                                    SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                    SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                    SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2)
                                    If UCase(Left(WG(I + 2), 6)) = "WNSWE*" Then  ' 2016
                                        If SL(5, 15) = "LAAG" Then
                                            SL(SlLaatste, 12) = "AWFVast"
                                            SL(SlLaatste, 5) = "AWf-Vast"
                                        Else
                                            SL(SlLaatste, 12) = "AWFFlex"
                                            SL(SlLaatste, 5) = "AWf-Flex"
                                        End If
                                    End If
                                    SL(SlLaatste, 13) = DoubleToDecs(DezePeriodeAfwijkendeFactor, 4) : SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2)
                                    SL(SlLaatste, 15) = InhProdCode
                                End If
                                ' An APG slot whose two employer amounts are zero but whose
                                ' InhGrondslagVoor is not zero still gets a 700 row carrying that
                                ' base.
                                If WgDeel = 0 And WGByz = 0 And InhGrondslagVoor <> 0 And CheckOfApgInhouding(I) Then
                                    SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(700 + (I - 20) / 30)
                                    SL(SlLaatste, 2) = DoubleToString(wgGrondslag) : SL(SlLaatste, 3) = DoubleToString(WgDeel)
                                    SL(SlLaatste, 4) = DoubleToDecs(WgPercDP * 100, 4) : SL(SlLaatste, 5) = WG(I)
                                    If UCase(Left(WG(I + 2), 3)) = "WNS" Then SL(SlLaatste, 5) = WG(I + 2)
                                    If UCase(Left(WG(I + 2), 6)) = "WNSWA*" Then
                                        KDS5 = InStr(WG(I + 28), "SRCODE=", CompareMethod.Binary)
                                        If KDS5 > 0 Then
                                            Oude = Mid(WG(I + 28), KDS5, 12)
                                            SL(SlLaatste, 5) = SL(SlLaatste, 5) & Oude
                                        End If
                                    End If
                                    SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot : SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2)
                                    SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                    SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                    SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2)
                                    SL(SlLaatste, 13) = DoubleToDecs(DezePeriodeAfwijkendeFactor, 4) : SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2)
                                    SL(SlLaatste, 15) = InhProdCode
                                End If
                            End If
                        Else
                            ' AFBOUW
                            InhDagen = loonDagen

                            If DezePeriodeAfwijkendeDagen Then
                                InhUren = AfrondXDec(DezePeriodeAfwijkendeFactor * InhUren, 2)
                                InhDagen = AfrondXDec(DezePeriodeAfwijkendeFactor * InhDagen, 2)
                            End If
                            ' pdgfnds switches off the nominal rows for APG-COVAFB-AB and
                            ' APG-FYSAFB-AB when CheckUitzonderenAPGAfbouw returns True.
                            Dim pdgfnds As Boolean = True ' bv apgcovafb niet 
                            ' minimaliseert strafworden in 870
                            If lvp6(InhFondsnr, 4).Trim = "APG-COVAFB-AB" Or lvp6(InhFondsnr, 4).Trim = "APG-FYSAFB-AB" Then   ' deze hebben aftrek al in meldingsblad staan
                                If CheckUitzonderenAPGAfbouw() Then pdgfnds = False
                            End If
                            If pdgfnds Then
                                BerekenenPartTimeFactDezePeriode(False, False)
                                ' With WG(I + 11) equal to zero, TVfactDP and PTfactDP are forced
                                ' to 1 so that the nominal amount is not scaled. Both are
                                ' module-level values, so code that runs later reads 1 until they
                                ' are computed again.
                                If Val(WG(I + 11)) = 0 Then
                                    TVfactDP = 1.0#
                                    PTfactDP = 1.0#  ' 7-6-2010 het meldingsblad kent de vtarieven zoals de werknemer die verdiend heeft; dat wordt nu standaard genomen,
                                    'not de afgesproken werktijd (ptwaar) mits : VslGeenTariefVermindering = 1 in %%
                                    ' achtergrond is apg en deze wens, zie ook in WG de berekening van de sociale lasten; nb: inspectie gaat hierbij uit van de werktijd!!!
                                    ' en het is natuurlijk fout als iemand aan het werkt gaat bv fictieve dg tegemoetkoming die er niet is nooit dan beginnen !
                                End If
                                Getal = PTfactDP
                                Getal = TVfactDP
                                ' The nominal amount depends on WG(I + 7). BK scales the fixed
                                ' amounts by both factors, BU1 multiplies by SL(15, 2), BU2 by
                                ' SL(15, 2) plus SL(15, 4), and BD by SL(3, 3). BJ for fund 122
                                ' charges the full amount only in a period beginning 01/01, and
                                ' other BJ codes use Fact and both factors. The employee share is
                                ' always negated. Example BU1: WG(I + 6) of 0.5 and 100 hours give
                                ' EmpDeel -50.00.
                                If WG(I + 7) = "BK" Then
                                    EmpDeel = Val(WG(I + 6)) * -1 * TVfactDP * PTfactDP
                                    WgDeel = Val(WG(I + 5)) * TVfactDP * PTfactDP
                                ElseIf WG(I + 7) = "BU1" Then
                                    EmpDeel = AfrondXDec(Val(WG(I + 6)) * Val(SL(15, 2)), 2) * -1
                                    WgDeel = AfrondXDec(Val(WG(I + 5)) * Val(SL(15, 2)), 2)
                                ElseIf WG(I + 7) = "BU2" Then
                                    EmpDeel = AfrondXDec(Val(WG(I + 6)) * (Val(SL(15, 2)) + Val(SL(15, 4))), 2) * -1
                                    WgDeel = AfrondXDec(Val(WG(I + 5)) * (Val(SL(15, 2)) + Val(SL(15, 4))), 2)
                                ElseIf WG(I + 7) = "BD" Then
                                    EmpDeel = AfrondXDec(Val(WG(I + 6)) * Val(SL(3, 3)), 2) * -1
                                    WgDeel = AfrondXDec(Val(WG(I + 5)) * Val(SL(3, 3)), 2)
                                ElseIf WG(I + 7) = "BJ" And WG(I + 23) = "122" Then
                                    If PerBeginDd.Substring(0, 5) = "01/01" Then ' 130130 eerste blijvende dan dit jaar ook
                                        EmpDeel = Val(WG(I + 6)) * -1
                                        WgDeel = Val(WG(I + 5))
                                    Else
                                        EmpDeel = 0
                                        WgDeel = 0
                                    End If
                                ElseIf WG(I + 7) = "BJ" Then
                                    EmpDeel = AfrondXDec(Val(WG(I + 6)) * Fact, 2) * -1 * TVfactDP * PTfactDP
                                    WgDeel = AfrondXDec(Val(WG(I + 5)) * Fact, 2) * TVfactDP * PTfactDP
                                Else
                                    ' Any other code starting with B sets Oude to Niet gelukt, and
                                    ' that value suppresses both nominal rows.
                                    Oude = "Niet gelukt"
                                End If
                                If Not Oude = "Niet gelukt" Then
                                    ' Rows are written only for the sides the employee takes part
                                    ' in: character 1 in Emp(95) at the slot position for the 200
                                    ' row, and in Emp(94) for the 700 row. Each has base 0.00 and
                                    ' percentage 0, is labelled WG(I) plus Nominaal and the code,
                                    ' and leaves column 13 empty.
                                    If Mid(Emp(95), ConvertToInt32((I - 20) / 30), 1) = "1" Then  ' 063
                                        If EmpDeel <> 0 Then
                                            SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(200 + (I - 20) / 30)
                                            SL(SlLaatste, 2) = "0.00"
                                            SL(SlLaatste, 3) = DoubleToString(EmpDeel)
                                            SL(SlLaatste, 4) = "0" : SL(SlLaatste, 5) = WG(I) & "Nominaal " & WG(I + 7)
                                            SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot
                                            SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2) : SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                            SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                            SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2) : SL(SlLaatste, 13) = ""
                                            SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2) : SL(SlLaatste, 15) = InhProdCode
                                        End If
                                    End If
                                    If Mid(Emp(94), ConvertToInt32((I - 20) / 30), 1) = "1" Then
                                        If WgDeel <> 0 Then
                                            SlLaatste += 1 : SL(SlLaatste, 1) = DoubleToString(700 + (I - 20) / 30)
                                            SL(SlLaatste, 2) = "0.00"
                                            SL(SlLaatste, 3) = DoubleToString(WgDeel)
                                            SL(SlLaatste, 4) = "0" : SL(SlLaatste, 5) = WG(I) & "Nominaal " & WG(I + 7)
                                            SL(SlLaatste, 6) = Dtot : SL(SlLaatste, 7) = Btot
                                            SL(SlLaatste, 8) = DoubleToDecs(InhDagen, 2) : SL(SlLaatste, 9) = DoubleToDecs(InhUren, 2)
                                            SL(SlLaatste, 10) = DoubleToString(InhGrondslagVoor) : SL(SlLaatste, 11) = DoubleToString(InhGrondslagNa)
                                            SL(SlLaatste, 12) = DoubleToDecs(InhVTUren, 2) : SL(SlLaatste, 13) = ""
                                            SL(SlLaatste, 14) = DoubleToDecs(InhFran, 2) : SL(SlLaatste, 15) = InhProdCode
                                        End If
                                    End If
                                End If
                            End If ' om dat het in het meldingssblad wordt afgetrokken
                        End If  ' 2009
                    End If
                End If
                I = I + 30
            Loop
            Fase = 996
        Catch ex As Exception
            ' Any exception ends the whole loop, so the remaining slots are not processed.
            ' ErModule names this routine and ErPres is called. Rows already appended to SL stay
            ' where they are, and Fase holds the last step that was reached.
            ErModule = "JalleToN - ModBereek - A62BerekenenInhoudingenDetail"
            ErPres()
        End Try
    End Sub

End Module
