' Computes per-period ceiling amounts (MaxGrSl, Fran and their cumulative VT counterparts) from
' yearly values held in AP, and counts the workable days in the current pay period. VcrFrMaxHalen
' derives day, week, four-week, month and quarter values from the yearly ones. It picks the values
' that match the period code in Emp(90) or the wage-day count, writes a period marker such as
' "TM=1" or "TD=n" into SL(19,4), and caps the cumulative amount at the yearly maximum.
' BepaalWerkbareSVdagenVanafEersteWerkdag builds a date range from the same period code, narrows
' it using the dates in Emp(14) and Emp(19), and passes it to BepaalDagenInEenTijdvak. Both
' methods work through state declared outside them and shared with the rest of ModBereek.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Partial Module ModBereek


    ''' <summary>
    ''' X is an offset into WG, and WG(X+2) decides which yearly maximum is used and whether a
    ''' yearly Fr amount applies. The results are left in shared variables (VcrMax*, VcrFr*,
    ''' MaxGrSl, Fran, MaxGrSlVT, FranVT, SL(19,4)) rather than returned.
    ''' </summary>
    Public Sub VcrFrMaxHalen(ByVal X As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            Dim DisResDagen As Integer
            Dim Aantal As Double
            Dim AantalKw As Double = 0
            ' AP(81) replaces AP(80) only before 2013 and only for the two WG codes tested.
            VcrMaxJaar = AP(80)
            If ditJaar < 2013 _
              AndAlso (WG(X + 2) = ("WNSZVW*") _
                  Or WG(X + 2) = ("WNSZVWV*")) Then
                VcrMaxJaar = AP(81)
            End If
            ' All Fr values start at zero, so for WG codes other than WNSWE* every per-period Fr
            ' amount stays zero.
            VcrFrJaar = 0
            VcrFrDg = 0
            VcrFrWk = 0
            VcrFrVier = 0
            VcrFrMnd = 0
            VcrFrKw = 0
            If WG(X + 2) = ("WNSWE*") Then
                VcrFrJaar = AP(82)
            End If
            ' Each per-period value is the yearly value divided by a divisor from AP, truncated
            ' (not rounded) to two decimals: a yearly 1000 over a divisor of 3 gives
            ' Int(33333.33)/100 = 333.33.
            VcrMaxDg = Int(VcrMaxJaar * 100 / AP(104)) / 100
            VcrMaxWk = Int(VcrMaxJaar * 100 / AP(103)) / 100
            VcrMaxVier = Int(VcrMaxJaar * 100 / AP(102)) / 100
            VcrMaxMnd = Int(VcrMaxJaar * 100 / AP(101)) / 100
            VcrMaxKw = Int(VcrMaxJaar * 100 / AP(100)) / 100
            If VcrFrJaar > 0 Then
                VcrFrDg = Int(VcrFrJaar * 100 / AP(104)) / 100
                VcrFrWk = Int(VcrFrJaar * 100 / AP(103)) / 100
                VcrFrVier = Int(VcrFrJaar * 100 / AP(102)) / 100
                VcrFrMnd = Int(VcrFrJaar * 100 / AP(101)) / 100
                VcrFrKw = Int(VcrFrJaar * 100 / AP(100)) / 100
            End If
            ' Emp(67) values 19 and 20 recompute all values with the divisor sets AP(105-109) and
            ' AP(110-114) instead of AP(100-104); the Fr values are recomputed only when VcrFrJaar
            ' is set.
            If Emp(67) = "19" Then
                VcrMaxDg = Int(VcrMaxJaar * 100 / AP(109)) / 100
                VcrMaxWk = Int(VcrMaxJaar * 100 / AP(108)) / 100
                VcrMaxVier = Int(VcrMaxJaar * 100 / AP(107)) / 100
                VcrMaxMnd = Int(VcrMaxJaar * 100 / AP(106)) / 100
                VcrMaxKw = Int(VcrMaxJaar * 100 / AP(105)) / 100
                If VcrFrJaar > 0 Then
                    VcrFrDg = Int(VcrFrJaar * 100 / AP(109)) / 100
                    VcrFrWk = Int(VcrFrJaar * 100 / AP(108)) / 100
                    VcrFrVier = Int(VcrFrJaar * 100 / AP(107)) / 100
                    VcrFrMnd = Int(VcrFrJaar * 100 / AP(106)) / 100
                    VcrFrKw = Int(VcrFrJaar * 100 / AP(105)) / 100
                End If
            End If
            If Emp(67) = "20" Then
                VcrMaxDg = Int(VcrMaxJaar * 100 / AP(114)) / 100
                VcrMaxWk = Int(VcrMaxJaar * 100 / AP(113)) / 100
                VcrMaxVier = Int(VcrMaxJaar * 100 / AP(112)) / 100
                VcrMaxMnd = Int(VcrMaxJaar * 100 / AP(111)) / 100
                VcrMaxKw = Int(VcrMaxJaar * 100 / AP(110)) / 100
                If VcrFrJaar > 0 Then
                    VcrFrDg = Int(VcrFrJaar * 100 / AP(114)) / 100
                    VcrFrWk = Int(VcrFrJaar * 100 / AP(113)) / 100
                    VcrFrVier = Int(VcrFrJaar * 100 / AP(112)) / 100
                    VcrFrMnd = Int(VcrFrJaar * 100 / AP(111)) / 100
                    VcrFrKw = Int(VcrFrJaar * 100 / AP(110)) / 100
                End If
            End If

            Dim BeginT As Boolean

            Dim NwLdDgen As Boolean = False
            ' UniekePeriode is forced on when the table changed or when this period has no earlier
            ' Vcr entry; only the BoekWyz2 block at the end can clear it.
            If (Not UniekePeriode) And TabelChange Then UniekePeriode = True
            If (Not UniekePeriode) And (Not DezePerAlEenVcrTv) Then UniekePeriode = True

            BeginT = False
            Dim AantAbsDgen As Integer = 0
            ' If this period already has a Vcr entry, a marker of the same period type (for
            ' example Emp(90)=0 with "TM=1") sets BeginT, which skips the whole recalculation of
            ' MaxGrSl and Fran. A "TD=" marker instead yields the days already booked: "TD=3"
            ' gives 3 and "TD=12" gives 12.
            If DezePerAlEenVcrTv Then
                If Val(Emp(90)) = 0 And VcrReeds1DezePeriode = "TM=1" Then
                    BeginT = True
                ElseIf Val(Emp(90)) = 1 And VcrReeds1DezePeriode = "TW=1" Then
                    BeginT = True
                ElseIf Val(Emp(90)) = 2 And VcrReeds1DezePeriode = "T4=1" Then
                    BeginT = True
                ElseIf Val(Emp(90)) = 3 And VcrReeds1DezePeriode = "TK=1" Then
                    BeginT = True
                ElseIf Val(Emp(90)) = 5 And VcrReeds1DezePeriode = "TJ=1" Then
                    BeginT = True
                ElseIf Left(VcrReeds1DezePeriode, 3) = "TD=" Then
                    If VcrReeds1DezePeriode.Length = 4 Then
                        AantAbsDgen = Right(VcrReeds1DezePeriode, 1)
                    ElseIf VcrReeds1DezePeriode.Length = 5 Then
                        AantAbsDgen = Right(VcrReeds1DezePeriode, 2)
                    End If
                End If
            End If
            If Not BeginT Then
                ' NwLdDgen selects the wage-day path. It is set for a DMUID roster without Ptimer,
                ' or when the table changed and the wage-day count differs from before or was
                ' zero.
                If RoosterDMUID And Not Ptimer Then NwLdDgen = True
                If (Not loonDagenVoorVerandering = loonDagen _
                  Or LdWasNul) AndAlso TabelChange Then NwLdDgen = True
                ' With zero wage days both amounts become zero. Otherwise a student always gets
                ' the quarter values and a "TK=1" marker, whatever Emp(90) holds.
                If loonDagen <> 0 Then
                    If SL(2, 8) = "Student" Then
                        ByzVerm = "Student"
                        SL(19, 4) = "TK=1"
                        MaxGrSl = VcrMaxKw : Fran = VcrFrKw
                    ElseIf NwLdDgen Then
                        ' A fractional wage-day count is raised to the next whole day when the
                        ' conversion rounded down, so 3.4 becomes 4.
                        VcrDagen = ConvertToInt32(loonDagen)
                        If loonDagen > VcrDagen Then VcrDagen += 1
                        ' Under five days, each amount is the day value times the number of days.
                        ' The booked absent days are subtracted only from the count written to the
                        ' marker, not from the amounts.
                        If VcrDagen < 5 Then
                            MaxGrSl = VcrDagen * VcrMaxDg
                            Fran = VcrDagen * VcrFrDg
                            VcrDagen -= AantAbsDgen
                            SL(19, 4) = "TD=" & IntegerToString(VcrDagen)

                        Else
                            ' When the period code is "0", the day count is capped at 21.75, so 23
                            ' days yields 21.75 times the day value. For a fractional count, any
                            ' comma from DoubleToString is replaced with a dot in the marker.
                            Aantal = VcrDagen
                            If Aantal > 21.75 _
                              And Emp(90) = "0" Then Aantal = 21.75
                            MaxGrSl = Aantal * VcrMaxDg
                            Fran = Aantal * VcrFrDg
                            VcrDagen -= AantAbsDgen
                            If Int(Aantal) = Aantal Then
                                SL(19, 4) = "TD=" & DoubleToString(Int(Aantal))
                            Else
                                Oude = DoubleToString(Aantal)
                                DisResDagen = InStr(Oude, ",")
                                If DisResDagen > 0 Then Oude = VervangDeelString(Oude, DisResDagen, ".")
                                SL(19, 4) = "TD=" & Oude
                            End If

                        End If
                    Else
                        ' Without new wage days, the period code in Emp(90) selects the matching
                        ' values, the marker and the number of days the period counts (MaxDgn).
                        ' Code 5 uses twelve times the month values.
                        Dim MaxDgn As Double = 0
                        If Val(Emp(90)) = 0 Then
                            SL(19, 4) = "TM=1"
                            MaxGrSl = VcrMaxMnd : Fran = VcrFrMnd : MaxDgn = 21.75
                        ElseIf Val(Emp(90)) = 1 Then
                            SL(19, 4) = "TW=1"
                            MaxGrSl = VcrMaxWk : Fran = VcrFrWk : MaxDgn = 5
                        ElseIf Val(Emp(90)) = 2 Then
                            SL(19, 4) = "T4=1"
                            MaxGrSl = VcrMaxVier : Fran = VcrFrVier : MaxDgn = 20
                        ElseIf Val(Emp(90)) = 3 Then
                            SL(19, 4) = "TK=1"
                            MaxGrSl = VcrMaxKw : Fran = VcrFrKw : MaxDgn = 65
                        ElseIf Val(Emp(90)) = 4 Then
                            SL(19, 4) = "TD=1"
                            MaxGrSl = VcrMaxDg : Fran = VcrFrDg : MaxDgn = 1
                        ElseIf Val(Emp(90)) = 5 Then
                            SL(19, 4) = "TJ=1"
                            MaxGrSl = VcrMaxMnd * 12 : Fran = VcrFrMnd * 12 : MaxDgn = 260
                        End If
                        ' If days were already booked this period, the remaining days, rounded up,
                        ' become the new TD count. For monthly periods the share of the booked
                        ' days is taken off the month amounts, so 2 booked days leave VcrMaxMnd
                        ' minus 2 times VcrMaxDg. If more days are booked than the period holds,
                        ' VcrDagen becomes zero and the amounts and marker stay as they are.
                        If AantAbsDgen > 0 And MaxDgn > 0 Then
                            Dim RestDgn As Double = MaxDgn - Val(AantAbsDgen)
                            If RestDgn < 0 Then
                                VcrDagen = 0
                            Else
                                If Val(Emp(90)) = 0 Then ' bij maand een deel van het maandsalaris aftrekken
                                    MaxGrSl = VcrMaxMnd - (AantAbsDgen * VcrMaxDg)
                                    Fran = VcrFrMnd - (AantAbsDgen * VcrFrDg)
                                End If
                                VcrDagen = Math.Ceiling(RestDgn)
                                SL(19, 4) = "TD=" & VcrDagen.ToString
                            End If
                        End If
                    End If
                Else
                    MaxGrSl = 0 : Fran = 0
                End If
            End If
            ' The cumulative value for earlier periods is each VcrCumTt* counter times its
            ' matching per-period maximum. MaxGrSlVT is capped at the yearly maximum, but FranVT
            ' is not.
            If Val(Emp(77)) <> 1 Then
                MaxGrSlVT = VcrCumTtD * VcrMaxDg + VcrCumTtW * VcrMaxWk + VcrCumTt4 * VcrMaxVier + VcrCumTtM * VcrMaxMnd + VcrCumTtK * VcrMaxKw
                If MaxGrSlVT > VcrMaxJaar Then MaxGrSlVT = VcrMaxJaar
                FranVT = VcrCumTtD * VcrFrDg + VcrCumTtW * VcrFrWk + VcrCumTt4 * VcrFrVier + VcrCumTtM * VcrFrMnd + VcrCumTtK * VcrFrKw
            Else ' met de halfweekdeler zelf uitrekenen
                ' In this case only the quarter counter counts, rounded up to whole quarters: 1.2
                ' becomes 2, which gives twice the quarter values.
                AantalKw = VcrCumTtK
                DisResDagen = ConvertToInt32(AantalKw)
                If AantalKw > DisResDagen Then DisResDagen += 1
                MaxGrSlVT = DisResDagen * VcrMaxKw
                FranVT = DisResDagen * VcrFrKw
            End If
            ' For delayed paid wages, the fifth character of SL(1,3) multiplies the month or
            ' four-week values and replaces the marker and amounts set above. Other period codes
            ' keep their earlier values.
            If VertraagdUitbetaaldLoon Then
                DisResDagen = ConvertToInt32(Mid(SL(1, 3), 5, 1))
                If Val(Emp(90)) = 0 Then
                    SL(19, 4) = "TM=" & IntegerToString(DisResDagen)
                    MaxGrSl = VcrMaxMnd * DisResDagen
                    Fran = VcrFrMnd * DisResDagen
                ElseIf Val(Emp(90)) = 2 Then
                    SL(19, 4) = "T4=" & IntegerToString(DisResDagen)
                    MaxGrSl = VcrMaxVier * DisResDagen
                    Fran = VcrFrVier * DisResDagen
                End If
            End If
            ' Keeps the current and cumulative amounts within the yearly maximum by shrinking
            ' MaxGrSlVT to the remainder, rounded to two decimals; MaxGrSl itself is not changed.
            If MaxGrSl + MaxGrSlVT > VcrMaxJaar Then MaxGrSlVT = AfrondXDec(VcrMaxJaar - MaxGrSl, 2)
            ' With BoekWyz2 set, the stored BW(11,3) value decides UniekePeriode and overrides the
            ' earlier setting.
            If BoekWyz2 Then
                If BW(11, 3) = "Uniek" Then
                    UniekePeriode = True
                Else
                    UniekePeriode = False
                End If
            End If
        Catch myEx As Exception
            ' An exception stops the calculation where it occurred, so some shared variables may
            ' already be updated. The module and method name are placed in ErModule before ErPres
            ' is called.
            ErModule = "JalleToN - ModBereek - VcrFrMaxHalen" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the workable days from the start of the current pay period (or a later start date)
    ''' up to PerDatum, as counted by BepaalDagenInEenTijdvak. fX is used only to pick the age entry
    ''' WG(fX+13).
    ''' </summary>
    Public Function BepaalWerkbareSVdagenVanafEersteWerkdag(Optional ByVal fX As Integer = 1) As Double
        Dim DatBegAfschrijfTdPer, DatEindAfschrijfTdPer As DateTime
        Try
            Fase = 3
            ErBnaam = EerstePerdatum
            ' For weekly periods the begin is one week before EerstePerdatum plus one day, which
            ' gives a seven-day span ending on it. If the date arithmetic throws, January 1 of
            ' ditJaar is used instead.
            If Val(Emp(90)) = 1 Then
                Try
                    DatBegAfschrijfTdPer = DateAdd(DateInterval.WeekOfYear, -1, ConvDatum(EerstePerdatum))
                    DatBegAfschrijfTdPer = DateAdd(DateInterval.DayOfYear, 1, DatBegAfschrijfTdPer)
                Catch myEx As Exception
                    DatBegAfschrijfTdPer = ConvDatum("01-01-" & ditJaar.ToString)
                End Try
            ElseIf Val(Emp(90)) = 2 Then
                Try
                    DatBegAfschrijfTdPer = DateAdd(DateInterval.WeekOfYear, -4, ConvDatum(EerstePerdatum))
                    DatBegAfschrijfTdPer = DateAdd(DateInterval.DayOfYear, 1, DatBegAfschrijfTdPer)
                    ' For the two sectors tested, a four-week period that reaches back into the
                    ' previous year starts at January 1 instead.
                    If (SectorMeubel Or SectorHouthandel) _
                      And DatBegAfschrijfTdPer < ConvDatum("01-01-" & ditJaar.ToString) Then
                        DatBegAfschrijfTdPer = ConvDatum("01-01-" & ditJaar.ToString)
                    End If
                Catch myEx As Exception
                    DatBegAfschrijfTdPer = ConvDatum("01-01-" & ditJaar.ToString)
                End Try
            ElseIf Val(Emp(90)) = 4 Then
                ' Daily code 4 starts the day before EerstePerdatum, monthly code 0 starts on the
                ' first of its month in ditJaar, and quarterly code 3 starts three months back
                ' plus one day. Other codes, such as 5, leave the begin at DateTime's default
                ' value.
                DatBegAfschrijfTdPer = DateAdd(DateInterval.DayOfYear, -1, ConvDatum(EerstePerdatum))
            ElseIf Val(Emp(90)) = 0 Then
                DatBegAfschrijfTdPer = ConvDatum("01-" & ConvDatum(EerstePerdatum).Month.ToString & "-" & ditJaar.ToString)
            ElseIf Val(Emp(90)) = 3 Then
                DatBegAfschrijfTdPer = DateAdd(DateInterval.Month, -3, ConvDatum(EerstePerdatum))
                DatBegAfschrijfTdPer = DateAdd(DateInterval.DayOfYear, 1, DatBegAfschrijfTdPer)
            End If
            Fase = 4
            ' A valid Emp(14) date later than the computed begin moves the begin forward to that
            ' date.
            If IsDatum(Emp(14)) _
              AndAlso ConvDatum(Emp(14)) > DatBegAfschrijfTdPer Then DatBegAfschrijfTdPer = ConvDatum(Emp(14))
            Dim EindDatum As DateTime
            Fase = 5
            DatEindAfschrijfTdPer = ConvDatum(PerDatum)
            ' A valid Emp(19) date strictly inside the range ends the range there instead of at
            ' PerDatum.
            If IsDatum(Emp(19)) AndAlso (ConvDatum(Emp(19)) > DatBegAfschrijfTdPer _
              And ConvDatum(Emp(19)) < DatEindAfschrijfTdPer) Then DatEindAfschrijfTdPer = ConvDatum(Emp(19))
            Fase = 6
            ' The end moves to the last day of PerBeginDd's month only when WG(21) starts with 1,
            ' verjaard is positive, and the age at the end of next month equals the last two
            ' digits of WG(fX+13). The code takes the text of a dd-mm-yyyy date from index 2 to
            ' get -mm-yyyy, prefixes 01, then adds one month and subtracts one day.
            If Left(WG(21), 1) = "1" _
               And verjaard > 0 _
               And LeeftijdEindVolgendeMaand(Emp(10), PerDatum) = Val(Right(WG(fX + 13), 2)) Then
                Fase = 1792

                EindDatum = ConvDatum("01" & PerBeginDd.Substring(2, 8))
                EindDatum = EindDatum.AddMonths(1)
                EindDatum = EindDatum.AddDays(-1)
                DatEindAfschrijfTdPer = EindDatum
            End If
            Fase = 51
            Fase = 6
            Return BepaalDagenInEenTijdvak(DatBegAfschrijfTdPer, DatEindAfschrijfTdPer, 1, 1, 1, 1, 1, 0, 0)

        Catch myEx As Exception
            ErModule = "JalleToN - ModBereek - BepaalWerkbareSVdagenVanafEersteWerkdag" : ErPres()
        End Try
    End Function
End Module
