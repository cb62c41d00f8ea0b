' Computes the four LKV amounts of a payroll period into SL(12, 6) to SL(12, 9), and also provides
' a per-weekday day total and a check on period wage codes. LKV first rounds the calculated hours
' from SL(5, 4). For most Emp(70) values it then requires two marked WG slots and a flag in
' Emp(58). Each type flagged in Emp(80) is then calculated as hours times an AP rate, multiplied
' by BepaalTijdsduurfactorLKV and capped by an AP maximum minus the matching cumulative. All
' routines work on shared module state and report errors through ErModule and ErPres instead of
' throwing.
Imports LogiSal.GeneralFunctions

Partial Module ModBereek
    Public Sub LKV()
        'AV1 42 -> + (deel) permanente uitkering tot (in volledige maanden en tije    '
        Try
            Dim Kweg As Boolean = False
            Dim TF As Double = 1
            ' Cleared first so that a type that is not calculated, or an employee who fails the
            ' checks, leaves an empty field instead of an older value.
            SL(12, 6) = ""
            SL(12, 7) = ""
            SL(12, 8) = ""
            SL(12, 9) = ""
            If Val(Emp(80)) <> 0 Then
                Dim Uur As Double = ConvertToInt32(SL(5, 4))              'berekende uren
                ' Rounds half up on the fractional part: with SL(5, 4) = 37.6 and Uur = 37, the
                ' difference 0.6 gives 38, which SL(5, 6) keeps.
                If Val(SL(5, 4)) - Uur >= 0.5 Then Uur += 1
                SL(5, 6) = DoubleToString(Uur)          'afgeronde uren
                'basis = 641 12 -> Seniorenaanpassing 
                Dim LKVOk As Boolean = True                                                  '29/08/2012
                ' For Emp(70) values 11, 13, 15 and 31 the slot checks are skipped and LKVOk stays
                ' True.
                If Not Val(Emp(70)) = 11 And Not Val(Emp(70)) = 13 And Not Val(Emp(70)) = 15 And Not Val(Emp(70)) = 31 Then '045      'LKV berekenen
                    Dim Achter As Boolean = False
                    Dim WGNr As Integer                                                        'codes opzoeken
                    WGNr = 0
                    Dim z2 As Boolean = False
                    Fase = 6062
                    ' Walks 30 WG slots of 30 positions each; z = 50 gives WGNr 1 and z = 920
                    ' gives WGNr 30, the character position read in Emp(94).
                    For z As Integer = 50 To 920 Step 30
                        If WG(z + 2) = "WNSWAOBASIS*" Then
                            WGNr = ConvertToInt32((z - 20) / 30)                                                                    '22/10/2013
                            ' In a single-line If the Else covers both statements, so the loop
                            ' stops only on a match not flagged "N"; an "N" match resets z2 and
                            ' the scan goes on.
                            If WG(z + 1) = "N" Then z2 = False Else z2 = True : Exit For
                        End If
                    Next
                    If z2 Then
                        If WGNr > 0 AndAlso Mid(Emp(94), WGNr, 1) = "1" Then Achter = True
                    End If
                    ' The WNSWE* slot is checked only after the WNSWAOBASIS* slot is marked in
                    ' Emp(94), and the fifth character of Emp(58) only after that; any failed step
                    ' leaves Achter False and blocks LKV.
                    If Achter Then
                        Fase = 70
                        Achter = False
                        WGNr = 0
                        ' Starts True here, so if no WNSWE* slot is found WGNr stays 0 and the
                        ' WGNr > 0 test keeps Achter False.
                        z2 = True
                        For z As Integer = 50 To 920 Step 30
                            If WG(z + 2) = "WNSWE*" Then
                                WGNr = ConvertToInt32((z - 20) / 30)                                                                    '22/10/2013
                                If WG(z + 1) = "N" Then z2 = False Else z2 = True : Exit For
                            End If
                        Next
                        If z2 Then
                            If WGNr > 0 AndAlso Mid(Emp(94), WGNr, 1) = "1" Then Achter = True
                        End If
                        If Achter Then
                            Fase = 6062
                            Achter = False
                            If Mid(Emp(58), 5, 1) = "1" Then Achter = True
                        End If
                    End If
                    If Not Achter Then LKVOk = False
                End If
                If LKVOk Then
                    ' Both calls, with an empty date and with the period begin, must return False
                    ' before any type is calculated.
                    If Not AowerBijInDienst("") AndAlso Not AowerBijInDienst(PerBeginDd) Then
                        'LKV AOW  
                        If (Emp(80) & "    ").Substring(0, 1) = "1" Then
                            TF = BepaalTijdsduurfactorLKV(3)
                            ' If the age test fails, GoTo skips the AOW amount, leaving SL(12, 6)
                            ' empty, and goes on with ANW.
                            If LeeftijdOpDatum(Emp(10), Emp(14)) >= 56 Then Getal = AfrondXDec(Uur * AP(120), 2) * TF Else GoTo UitLKV
                            'aow 120,121
                            If Getal + CumLkvO > AP(121) Then
                                Getal = AP(121) - CumLkvO
                                If Getal < 0.0 Then Getal = 0.0
                            End If
                            SL(12, 6) = DoubleToString(Getal)
                        End If
UitLKV:
                        'LKV anw  
                        If (Emp(80) & "    ").Substring(1, 1) = "1" Then
                            TF = BepaalTijdsduurfactorLKV(3)
                            'anw 122,123
                            Getal = AfrondXDec(Uur * AP(122), 2) * TF
                            If Getal + CumLkvA > AP(123) Then
                                Getal = AP(123) - CumLkvA
                                If Getal < 0.0 Then Getal = 0.0
                            End If
                            SL(12, 7) = DoubleToString(Getal)
                        End If
                        'LKV Dienstjaren  
                        If (Emp(80) & "    ").Substring(2, 1) = "1" Then
                            TF = BepaalTijdsduurfactorLKV(3)
                            'dj 124,125
                            Getal = AfrondXDec(Uur * AP(124), 2) * TF
                            If Getal + CumLkvD > AP(125) Then
                                Getal = AP(125) - CumLkvD
                                If Getal < 0.0 Then Getal = 0.0
                            End If
                            SL(12, 8) = DoubleToString(Getal)
                        End If
                        'LKV Hoger salaris  
                        If (Emp(80) & "    ").Substring(3, 1) = "1" Then
                            ' Unlike the other three types, this one passes 1 year instead of 3 to
                            ' the factor.
                            TF = BepaalTijdsduurfactorLKV(1)
                            'dj 126,127
                            Getal = AfrondXDec(Uur * AP(126), 2) * TF
                            If Getal + CumLkvH > AP(127) Then
                                Getal = AP(127) - CumLkvH
                                If Getal < 0.0 Then Getal = 0.0
                            End If
                            SL(12, 9) = DoubleToString(Getal)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - Sub LKV"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Bepaalt de factor t.a.v. volledige maanden in een tijdvak
    ''' </summary>
    ''' <param name="Jaren">aantal jaren tussen geboortedatum en huidige tijdvak</param>
    ''' <returns>fractie</returns>
    ''' <remarks>andder in 20.08</remarks>
    Public Function BepaalTijdsduurfactorLKV(Jaren As Integer) As Double
        'TR 253 15 -> + (deel) permanente uitkering tot (in volledige maanden en tijdvakken)
        Dim vFractie As Double = 1
        Try
            'converteer geboortedatum salaris = 10, LKV = 10
            Dim voorGebDat As String = Emp(14)
            'bepaal datum na opgegeven aantal jaren
            Dim DatumMetAowL As Date = CDatum(voorGebDat, "00/00/0000")
            ' The cut-off is the date from Emp(14) plus Jaren years minus one day, so with Jaren 3
            ' a date of 15 March gives 14 March three years later.
            DatumMetAowL = DateAdd(DateInterval.Year, Jaren, DatumMetAowL)
            'bepaling looptijd binnen tijdvak
            DatumMetAowL = DateAdd(DateInterval.Day, -1, DatumMetAowL)
            ' Gives 1 when the cut-off falls inside the period or when the whole period ends on or
            ' before it; only a period that starts after the cut-off gets 0.
            If CDatum(PerBeginDd, "00/00/0000") <= DatumMetAowL And CDatum(PerDatum, "00/00/0000") >= DatumMetAowL Then
                Fase = 123
                vFractie = 1
                Return vFractie
            End If
            If CDatum(PerDatum, "00/00/0000") <= DatumMetAowL Then
                vFractie = 1
                Return vFractie
            End If
            vFractie = 0
        Catch ex As Exception
            ErModule = "Pelsalix - ModBereek - Sub BepaalTijdsduurfactorLKV"
            ErPres()
        End Try
        ' An error before the zero assignment returns the initial value 1.
        Return vFractie
    End Function
    ''' <summary>
    ''' Sums the weekday values from DatumBegin through DatumEind inclusive; Monday to Wednesday
    ''' with Uma 8, Udi 8 and Uwo 4 gives 20.
    ''' </summary>
    Public Function BepaalDagenInEenTijdvak(DatumBegin As Date, DatumEind As Date, Uma As Double, Udi As Double, Uwo As Double, Udo As Double, Uvr As Double, Uza As Double, Uzo As Double) As Double
        Try
            Fase = 0
            ErBnaam = ""
            Dim In8 As Integer = 0
            Dim pDatum As Date = DatumBegin
            Dim dagenTelRse As Double
            Do
                ' Weekday uses its default first day, so 1 is Sunday and 7 is Saturday; zero or
                ' negative values add nothing.
                Select Case Weekday(pDatum)
                    Case 1
                        If Uzo > 0.0 Then dagenTelRse += Uzo
                    Case 2
                        If Uma > 0.0 Then dagenTelRse += Uma
                    Case 3
                        If Udi > 0.0 Then dagenTelRse += Udi
                    Case 4
                        If Uwo > 0.0 Then dagenTelRse += Uwo
                    Case 5
                        If Udo > 0.0 Then dagenTelRse += Udo
                    Case 6
                        If Uvr > 0.0 Then dagenTelRse += Uvr
                    Case 7
                        If Uza > 0.0 Then dagenTelRse += Uza
                End Select
                pDatum = DateAdd("d", 1, pDatum)
                ' Ends once the next date passes DatumEind; as a Loop Until it always counts
                ' DatumBegin, even when that lies after DatumEind.
                In8 = ConvertToInt32(DateDiff("d", DatumEind, pDatum))
            Loop Until In8 > 0
            BepaalDagenInEenTijdvak = dagenTelRse
        Catch ex As Exception
            ErModule = "PelsalixW - ModBereek - BepaalDagenInEenTijdvak"
            ErPres()
            ' On any error 5.0 is returned instead of a partial total.
            Return 5.0
        End Try
    End Function
    ''' <summary>
    ''' Routine met bereken Tijdvaklooncode in tabel 1 in de SL
    ''' boolean CodeInFlex niet gebruikt voor LKV 16/02/2009
    ''' </summary>
    Public Function BepaalTijdvakLoon() As Boolean
        'TR 011 15 -> + voorwaardelijke loonsom
        Try
            BepaalTijdvakLoon = False
            ' True when any row from 20 to SlLaatste holds a code from 100 to 199 whose LK(4, code
            ' - 100) has "J" at character 11 or 13, neither "2" nor "3" at 30, and not "1" at 31;
            ' once set it is never reset.
            For nReg As Integer = 20 To SlLaatste
                If Val(SL(nReg, 1)) >= 100 And Val(SL(nReg, 1)) < 200 Then           'code areaal 100
                    Oude = SL(nReg, 1)
                    Fase = 501
                    ' Oude, Fase and ErBnaam record the row and step being checked in shared
                    ' state.
                    ErBnaam = "BepaalTijdvakloon     " & nReg.ToString
                    If Mid(LK(4, ConvertToInt32(SL(nReg, 1)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(SL(nReg, 1)) - 100), 13, 1) = "J" Then
                        Fase = 502
                        If Mid(LK(4, ConvertToInt32(SL(nReg, 1)) - 100), 30, 1) = "3" Or Mid(LK(4, ConvertToInt32(SL(nReg, 1)) - 100), 30, 1) = "2" Then
                        Else
                            Fase = 507                                    '12/03/2008
                            If Mid(LK(4, ConvertToInt32(SL(nReg, 1)) - 100), 31, 1) <> "1" Then BepaalTijdvakLoon = True
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ErModule = "PelsalixW - ModBereek - BepaalTijdvakLoon"
            ' On an error the result found so far is returned.
            ErPres()
        End Try
    End Function
End Module
