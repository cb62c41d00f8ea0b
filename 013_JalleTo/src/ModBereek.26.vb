' Works out how many pay days apply to the current employee and pay period, and two related
' values, all through shared module state rather than parameters. BepaalLoondagen first decides
' whether the period is cut short at its start (Dmid) or end (Dmud, Dmud2), by comparing the dates
' in Emp(14) and Emp(19) with PerBeginDd and PerDatum. It then counts days with
' BepaalDagenInEenTijdvak or reads them from the DagenFix strings, and scales the result by
' Emp(92). BepaalFactorDagenIndienstDitjaar gives the share of this year's counted days that falls
' between those two Emp dates, and BepaalUurloonAdhvLK sets EmpUurL. Each routine catches its own
' exceptions, sets ErModule and calls ErPres, so callers never see the exception.
Imports LogiSal.CustomControls
Imports LogiSal.DataClasses
Imports LogiSal.GeneralClasses
Imports LogiSal.GeneralFunctions
Imports LogiSal.GeneralVariables
Imports Microsoft
Imports System
Imports System.Windows.Forms

Partial Module ModBereek

Public Sub BepaalLoondagen()
        Try
            ' Fase holds a step number that is updated as the routine advances, so it still shows
            ' the last step reached when the Catch block runs.
            Fase = 0 : ErBnaam = ""
            '--------------------------------------------------------------
            Fase = 280
            ' Dmid means the period starts later than PerBeginDd, at the date in Emp(14); it stays
            ' False when Emp(72) or Emp(78) is 1.
            Dmid = False
            Dim TrimRes As Integer = 0
            If Val(Emp(72)) = 1 Or Val(Emp(78)) = 1 Then
                'geen verder wijziging nodig
            Else
                'nakijken of er moet getrimd worden in geval van een In-dienst
                'de t-, u- , v- , w-, x-, y-dagen moeten reeds voorafgaand plaatsgrijpen
                Fase = 285
                ' When both period bounds are real dates, a plain range test is used; otherwise
                ' the start cut is judged only by how far Emp(14) lies before PerDatum.
                If IsDate(PerBeginDd) And PerBeginDd <> "00/00/0000" And _
                                   IsDatum(PerDatum) And PerDatum <> "00/00/0000" Then
                    Fase = 286
                    ' The range is inclusive on both ends, but a date equal to
                    ' PerBeginDdVoorCorrInDienst cancels the cut again.
                    If ConvDatum(Emp(14)) >= ConvDatum(PerBeginDd) And _
                            ConvDatum(Emp(14)) <= ConvDatum(PerDatum) Then
                        Fase = 287
                        Dmid = True
                        If ConvDatum(Emp(14)) = ConvDatum(PerBeginDdVoorCorrInDienst) Then Dmid = False
                    End If
                Else
                    Fase = 300
                    ' DatI is the number of days from PerDatum to Emp(14), so it is negative when
                    ' Emp(14) is earlier and zero on the same day.
                    Dim DatI As Integer = ConvertToInt32(DateAndTime.DateDiff("d", ConvDatum(PerDatum), ConvDatum(Emp(14))))
                    If DatI <= 0 Then
                        Fase = 288
                        Dim DagenTeVeelL As Integer = 0
                        If Val(Emp(90)) = 0 Then
                            Dim DatX1, DatX2, A As String
                            ' DatX1 is the first of PerDatum's month and DatX2 the first of the
                            ' next month, so DagenTeVeelL is minus the month length: -31 for a
                            ' 31-day month, giving the test DatI > -30 below. In December the year
                            ' comes from ditJaar rather than from PerDatum.
                            DatX1 = "01" + PerDatum.Substring(2)
                            A = PerDatum.Substring(3, 2)
                            DatX2 = ""
                            If ConvertToInt32(A) = 12 Then
                                DatX2 = "01/01/" + (ditJaar + 1).ToString
                            Else
                                A = (ConvertToInt32(A) + 1).ToString
                                If A.Length = 1 Then A = "0" + A
                                DatX2 = "01/" + A + "/" + PerDatum.Substring(6)
                            End If
                            DagenTeVeelL = ConvertToInt32(DateAndTime.DateDiff("d", ConvDatum(DatX2), ConvDatum(DatX1)))
                        End If
                        Fase = 289
                        ' Each Emp(90) code has its own window before PerDatum; for code 1, a date
                        ' 5 days earlier (DatI = -5) sets the cut, while 6 days earlier does not.
                        If Val(Emp(90)) = 0 And DatI > (DagenTeVeelL + 1) Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 1 And DatI > -6 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 2 And DatI > -27 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 3 And DatI > -80 Then
                            TrimRes = 1
                        Else
                            TrimRes = 0
                        End If
                        If TrimRes = 1 Then Dmid = True
                    End If
                End If
            End If
            '--------------------------------------------------------------
            Fase = 310
            ' Dmud cuts the period end when Emp(19) is strictly before PerDatum; Dmud2 is also set
            ' when Emp(19) falls on PerDatum itself.
            Dmud = False : TrimRes = 0 : Dmud2 = False
            If Val(Emp(72)) = 1 Or Val(Emp(78)) = 1 Then
                'geen verdere wijziging nodig
            ElseIf IsDatum(Emp(19)) And Left(Emp(19), 2) <> "00" Then
                If IsDate(PerBeginDd) And PerBeginDd <> "00/00/0000" And _
                                   IsDatum(PerDatum) And PerDatum <> "00/00/0000" Then
                    Fase = 311
                    If ConvDatum(Emp(19)) >= ConvDatum(PerBeginDd) And _
                            ConvDatum(Emp(19)) < ConvDatum(PerDatum) Then
                        Dmud = True : Dmud2 = True
                    ElseIf ConvDatum(Emp(19)) >= ConvDatum(PerBeginDd) And _
                            ConvDatum(Emp(19)) = ConvDatum(PerDatum) Then
                        Dmud2 = True
                    End If
                ElseIf IsDatum(Emp(19)) And Left(Emp(19), 2) <> "00" Then
                    Fase = 311
                    ' Dat is the number of days from PerDatum to Emp(19): negative when Emp(19) is
                    ' earlier, zero on the same day.
                    Dim Dat As Integer = ConvertToInt32(DateAndTime.DateDiff("d", ConvDatum(PerDatum), ConvDatum(Emp(19))))
                    If Dat < 0 Then
                        If IsDatum(PerBeginDd) Then
                            TrimRes = ConvertToInt32(DateAndTime.DateDiff("d", ConvDatum(PerBeginDd), ConvDatum(Emp(19))))
                            ' A negative day count from PerBeginDd stays negative here rather than
                            ' becoming 0, so Emp(19) before the period start never sets the flag.
                            If TrimRes >= 0 Then TrimRes = 1
                        ElseIf Val(Emp(90)) = 0 And PerDatum.Substring(3, 2) = "02" And Dat > -26 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 0 And PerDatum.Substring(3, 2) <> "02" And Dat > -29 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 1 And Dat > -6 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 2 And Dat > -27 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 3 And Dat > -80 Then
                            TrimRes = 1
                        Else
                            TrimRes = 0
                        End If
                        If TrimRes = 1 Then Dmud = True
                    End If
                    ' This pass accepts Dat = 0 as well, so Dmud2 covers the same-day case that
                    ' the Dat < 0 test above leaves to Dmud alone.
                    If Dat <= 0 Then
                        If IsDatum(PerBeginDd) Then
                            TrimRes = ConvertToInt32(DateAndTime.DateDiff("d", ConvDatum(PerBeginDd), ConvDatum(Emp(19))))
                            If TrimRes >= 0 Then TrimRes = 1
                        ElseIf Val(Emp(90)) = 0 And PerDatum.Substring(3, 2) = "02" And Dat > -26 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 0 And PerDatum.Substring(3, 2) <> "02" And Dat > -29 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 1 And Dat > -6 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 2 And Dat > -27 Then
                            TrimRes = 1
                        ElseIf Val(Emp(90)) = 3 And Dat > -80 Then
                            TrimRes = 1
                        Else
                            TrimRes = 0
                        End If
                        If TrimRes = 1 Then Dmud2 = True
                    End If
                End If
            End If
            '--------------------------------------------------------------
            Dim DatumVanaf, DatumTot As String
            ' VoltijdSVDagen is counted over the period narrowed by whichever cuts apply, with the
            ' first five of the seven day flags set.
            DatumVanaf = PerBeginDd : DatumTot = PerDatum
            If Dmid And IsDatum(Emp(14)) Then DatumVanaf = Emp(14)
            If Dmud And IsDatum(Emp(19)) Then DatumTot = Emp(19)
            VoltijdSVDagen = BepaalDagenInEenTijdvak(ConvDatum(DatumVanaf), ConvDatum(DatumTot), _
                           1, 1, 1, 1, 1, 0, 0)
            '--------------------------------------------------------------
            Fase = 401
            RoosterDMUID = False
            Dim VnDatm As String = ""
            ' A 28-character nonzero Emp(86) is read as seven 4-digit groups, one per day flag;
            ' any other value falls back to the fixed tables.
            If Len(Emp(86)) = 28 And (Val(Emp(86)) <> 0) And IsDatum(PerBeginDd) Then
                Fase = 6166
                Dim DatumVnAf, DatumTotT As String
                DatumVnAf = PerBeginDd : DatumTotT = PerDatum
                If Dmid And IsDatum(Emp(14)) Then DatumVnAf = Emp(14)
                VnDatm = DatumTotT
                If Dmud And IsDatum(Emp(19)) Then VnDatm = Emp(19)
                Dim Z1 As Double = 0, Z2 As Double = 0, Z3 As Double = 0, Z4 As Double = 0
                Dim Z5 As Double = 0, Z6 As Double = 0, Z7 As Double = 0
                ' Each group only switches its flag on or off; dividing by 100 cannot change the
                ' sign, so any positive group gives 1.
                If (Val(Left(Emp(86), 4))) / 100 > 0 Then Z1 = 1
                If (Val(Mid(Emp(86), 5, 4))) / 100 > 0 Then Z2 = 1
                If (Val(Mid(Emp(86), 9, 4))) / 100 > 0 Then Z3 = 1
                If (Val(Mid(Emp(86), 13, 4))) / 100 > 0 Then Z4 = 1
                If (Val(Mid(Emp(86), 17, 4))) / 100 > 0 Then Z5 = 1
                If (Val(Mid(Emp(86), 21, 4))) / 100 > 0 Then Z6 = 1
                If (Val(Mid(Emp(86), 25, 4))) / 100 > 0 Then Z7 = 1
                loonDagen = BepaalDagenInEenTijdvak(ConvDatum(DatumVnAf), ConvDatum(VnDatm), _
                                    Z1, Z2, Z3, Z4, Z5, Z6, Z7)
                ' RoosterDMUID records that the day count came from the Emp(86) groups over a cut
                ' period.
                If (Dmid Or Dmud) Then RoosterDMUID = True
            Else
                Fase = 3133
                If Val(Emp(90)) = 0 Then
                    Oude = Mid(PerDatum, 4, 2)
                    ' DagenFix(1) holds two characters per month, and month m is read at positions
                    ' 2m-1 and 2m; for month 03 that is characters 5 and 6.
                    loonDagen = AfrondXDec(Val(Mid(DagenFix(1), (ConvertToInt32(Oude) * 2) - 1, 2)), 2)
                    Oude = ""
                ElseIf Val(Emp(90)) = 1 Then
                    loonDagen = 5
                ElseIf Val(Emp(90)) = 2 Then
                    loonDagen = 20
                ElseIf Val(Emp(90)) = 3 Then
                    ' DagenFix(2) holds one 2-character value per quarter: months 1-3 read
                    ' characters 1-2, 4-6 read 3-4, 7-9 read 5-6, and 10-12 read the last two.
                    Oude = Mid(PerDatum, 4, 2)
                    If Val(Oude) < 4 Then
                        loonDagen = AfrondXDec(Val(Left(DagenFix(2), 2)), 2)
                    ElseIf Val(Oude) < 7 Then
                        loonDagen = AfrondXDec(Val((Mid(DagenFix(2), 3, 2))), 2)
                    ElseIf Val(Oude) < 10 Then
                        loonDagen = AfrondXDec(Val((Mid(DagenFix(2), 5, 2))), 2)
                    Else
                        loonDagen = AfrondXDec(Val((Right(DagenFix(2), 2))), 2)
                    End If
                ElseIf Val(Emp(90)) = 4 Then 'slechts 1 keer per maand
                    loonDagen = 1
                ElseIf Val(Emp(90)) = 5 Then 'slechts 1x per half jaar
                    loonDagen = Val(DagenFix(3))
                End If
            End If
            '--------------------------------------------------------------
            Fase = 1007
            Emp92wasnul = False
            ' The Emp(86) path skips the Emp(92) scaling, so its day count is used as counted.
            If Len(Emp(86)) = 28 And (Val(Emp(86)) <> 0) And IsDatum(PerBeginDd) Then
                'niets doen
            ElseIf Val(Emp(92)) = 0 Then
                Emp92wasnul = True
                ' A zero Emp(92) is written back as "1" into the shared Emp array, and Emp92wasnul
                ' and LdWasNul let later code know this happened.
                Emp(92) = "1" : loonDagen = 1 : LdWasNul = True
            Else
                LdWasNul = False
                ' Emp(92) is taken as a count out of 5: with loonDagen 21.67 and Emp(92) 4, the
                ' product 17.336 rounds to 17.34, which is then set to 17.33.
                loonDagen = (Val(Emp(92)) / 5) * loonDagen
                loonDagen = AfrondXDec(loonDagen, 2)

                If loonDagen = 17.34 Then
                    loonDagen = 17.33
                End If

            End If

            ' On every path loonDagen ends up at least 1, including a fractional result from
            ' scaling.
            Fase = 8 : If loonDagen < 1 Then loonDagen = 1
            '--------------------------------------------------------------
            Fase = 59 : loonDagenVoorVerandering = loonDagen
            '-------------------------------------------------------------- 
            If UrenImport Then
                ' Codes other than 4 and 5 leave TabelChange and LdWasNul as they were.
                If Val(sociaalInformatie.invloedVerzekeringsPlicht) = 4 Then 'Empty rijden
                    TabelChange = True
                    LdWasNul = True
                ElseIf Val(sociaalInformatie.invloedVerzekeringsPlicht) = 5 Then
                    TabelChange = False
                End If
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalLoondagen"
            ErPres()
        End Try
    End Sub

    Public Function BepaalFactorDagenIndienstDitjaar() As Double
        ' The default of 0 is what is returned when an exception is caught before Dgn is assigned.
        BepaalFactorDagenIndienstDitjaar = 0 'rekening houdend in jaar van in/uit dienst
        Try
            ' In the Horeca sector the factor is always a full year, and no dates are read.
            If sectorHoreca Then
                BepaalFactorDagenIndienstDitjaar = 1
                Exit Function
            End If
            Dim Dgn, SV, voltijdSV, factor As Double
            Dim DatVn, DatTt, DatumVanaf, DatumTot As String
            ' Both yearly bounds use dashed dd-mm-yyyy strings built from
            ' SelnoDor.GeneralFunctions.ditJaar.
            factor = 1 : DatVn = "01-01-" + SelnoDor.GeneralFunctions.ditJaar.ToString
            DatTt = "31-12-" + SelnoDor.GeneralFunctions.ditJaar.ToString
            voltijdSV = BepaalDagenInEenTijdvak(ConvDatum(DatVn), ConvDatum(DatTt), _
                                    factor, factor, factor, factor, factor, 0, 0)
            DatumVanaf = DatVn : DatumTot = DatTt
            ' The comparisons are strict, so an Emp(14) on the first or last day of the year
            ' leaves the range starting on the first day.
            If ConvDatum(Emp(14)) > ConvDatum(DatVn) And ConvDatum(Emp(14)) < ConvDatum(DatTt) Then
                DatumVanaf = Emp(14)
            End If
            ' The end is narrowed only when Emp(19) lies after the chosen start and before the
            ' last day of the year.
            If IsDatum(Emp(19)) And Emp(19) <> "00-00-0000" Then
                If ConvDatum(Emp(19)) > ConvDatum(DatumVanaf) And ConvDatum(Emp(19)) < ConvDatum(DatTt) Then
                    DatumTot = Emp(19)
                End If
            End If
            SV = BepaalDagenInEenTijdvak(ConvDatum(DatumVanaf), ConvDatum(DatumTot), _
                    factor, factor, factor, factor, factor, 0, 0)
            ' A negative count from BepaalDagenInEenTijdvak is treated as no days at all.
            If SV < 0 Then
                SV = 0 : Dgn = 0
            Else
                ' The share is rounded to five decimals and anything above 0.99 becomes 1; for
                ' example 130 of 261 days gives 0.49808.
                Dgn = AfrondXDec((SV / voltijdSV), 5)
                If Dgn > 0.99 Then Dgn = 1
            End If
            BepaalFactorDagenIndienstDitjaar = Dgn

            'bijkomende correctie op factor enkel indien je een toestel hebt dat een kommavoud 5 cijfers na de komma afrondt.
            'factor =( inds_min_ind_jaar / 261)*100 (ipv  voltijds sv 303 te nemen neemt men voor de berekening 261 )
            'ook: de 4 kwartalen worden rechtstreeks berekend volgens  indienst min indienst jaar , zonder % voor de uren voor het kwartaal te berekenen
            If voltijdSV = 261 Then
                ' With a 261-day year, the counts 65, 130 and 196 are replaced by exact quarters,
                ' so 130 days returns 0.5 rather than 0.49808.
                If SV = 65 Then 'sv kwartaal 1
                    BepaalFactorDagenIndienstDitjaar = 0.25
                ElseIf SV = 130 Then 'sv kwartaal 2
                    BepaalFactorDagenIndienstDitjaar = 0.5
                ElseIf SV = 196 Then 'sv kwartaal 3
                    BepaalFactorDagenIndienstDitjaar = 0.75
                End If
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalFactorDagenIndienstDitjaar"
            ErPres()
        End Try
    End Function

    Public Sub BepaalUurloonAdhvLK()
        Try
            Fase = 0 : ErBnaam = ""
            '------------------------------------------
            EmpUurL = 0 : DitIsEenUurloner = False
            Dim L As Integer
            ' Each Wlk(1, L) code minus 100 gives the column of LK to check; code 105 looks in
            ' LK(4, 5).
            For L = 1 To WlkLaatste
                ' A "J" at character 12 or 14 of that LK entry marks the employee as paid by the
                ' hour.
                If Mid(LK(4, ConvertToInt32(Wlk(1, L)) - 100), 12, 1) = "J" Or _
                            Mid(LK(4, ConvertToInt32(Wlk(1, L)) - 100), 14, 1) = "J" Then
                    DitIsEenUurloner = True : Exit For
                End If
            Next
            If DitIsEenUurloner Then
                ' Wlk(2, L) is the matching line's value, and it is not
                ' rounded.
                EmpUurL = Val(Wlk(2, L)) : Exit Sub
            End If
            ' When no line matched, the value BepaalEmpUurLoon(False) leaves in EmpUurL is rounded
            ' to two decimals.
            BepaalEmpUurLoon(False)
            EmpUurL = AfrondXDec(EmpUurL, 2)
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalUurloonAdhvLk"
            ErPres()
        End Try
    End Sub
End Module
