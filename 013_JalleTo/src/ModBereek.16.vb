' Payroll helpers that work through shared module state rather than parameters.
' BepaalDezePeriodeJarig sets the DezePeriodeJarig and PerJarig flags. VerjaardF reads those flags
' while it walks the stored slips in QL to count periods, days or amounts, and it sets QxCum along
' the way. VerzamelParametersInhouding turns a fund's fixed-position parameter string into
' RekenSoort, Deeltijdsysteem, SysteemPt012, Jaardagen and Jaaruren. BerekenVcrPtfact then reads
' those settings to derive a part-time factor and caps it where needed, using
' CheckOfLaatstePeriode. Each routine catches its own errors, records the location in ErModule and
' reports it through ErPres.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SelnoDor.GeneralFunctions
Imports SelnoDor.CalculationBase
Imports LessDm.LessCalculation
Imports SelnoDor.InkomensverhoudingTabel
Imports ETBeheer.ModEntitlements

Imports ETBeheer.ClsUwv

Imports System.Data.OleDb

Imports SelnoDor.WerkGever
Imports SelnoDor.Employee
Imports SelnoDor.DagenAanwezig
Imports SelnoDor.SanderingEnAfdrachtToeslagvrijeVergoeding
Imports SelnoDor.ExtraTotaalRegels
Imports SelnoDor.ExtraGegevens
Imports SelnoDor.GegevensSalaris
Imports SelnoDor.Salaris
Imports SelnoDor.NotitieBlok
Imports SelnoDor.TeVerrekenenFictieveDagen
Imports SelnoDor.AansprakelijkheidSanctie
Imports SelnoDor.MeldenBetalen
Imports SelnoDor.Verloning

Partial Module ModBereek
	

    ''' <summary>
    ''' Takes the day and month from the first six characters of Emp(10) and places them in the
    ''' current year (ditJaar). If that date falls inside PerBeginDd to PerDatum inclusive, PerJarig
    ''' becomes the period number. Both flags are reset first, so a previous period's result never
    ''' carries over.
    ''' </summary>
    Public Sub BepaalDezePeriodeJarig()
        Try
            DezePeriodeJarig = False
            PerJarig = 0
            Dim sIng As String
            ' Emp(10) is read as dd/mm/yyyy, so "dd/mm/" plus ditJaar gives the date in this year;
            ' a shorter value throws and is reported with the flags still cleared.
            sIng = Emp(10).Substring(0, 6) & ditJaar.ToString
            If ConvDatum(sIng) >= ConvDatum(PerBeginDd) _
                And ConvDatum(sIng) <= ConvDatum(PerDatum) Then
                DezePeriodeJarig = True
                PerJarig = ConvertToInt32(Periode)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek -BepaalDezePeriodeJarig"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Totals, over this year's stored slips plus the current one, how much deduction Qinh applied,
    ''' in the unit chosen by tellen: "LD" sums loonDagen, "Periode" counts periods (possibly with a
    ''' fractional month), and "U1"/"U2" sum the slip fields at (15,2) and (5,4). As a side effect
    ''' it sets QxCum. It returns 0 if an exception is caught.
    ''' </summary>
    Public Function VerjaardF(ByVal Qinh As Integer, ByVal tellen As String) As Double
        Dim QVerjaardF As Double
        Dim Fact As Double
        Try
            Fase = 0
            ErBnaam = ""
            VerjaardF = 0
            Dim PerJ(100) As Integer
            Dim SlipQL(150, 15) As String
            Dim QVoorwaarde As String = ""
            Dim DoseerDezeInhouding As Boolean = False
            Dim FactDag As Double = 1
            Dim iPer As Integer
            Fase = 3
            ' Qinh arrives as a WG field offset and becomes the deduction index: 50 gives 1, 80
            ' gives 2, using the same formula as nr in VerzamelParametersInhouding.
            Qinh = ConvertToInt32((Qinh - 20) / 30)
            If Qlaatste > 0 Then Oude = ""
            If Qinh = 1 Then Oude = ""
            Dim i As Integer
            Dim d As Integer
            i = 0
            Qy = 0
            Fase = 5
            ' With no stored slips (Qlaatste = 0) only the current values count, and QxCum falls
            ' back to TVfactDP * PTfactDP when XFcum is 0.
            If Qlaatste = 0 Then
                QxCum = XFcum
                If XFcum = 0 Then QxCum = TVfactDP * PTfactDP
                If tellen = "LD" Then
                    VerjaardF = loonDagen
                ElseIf tellen = "Periode" Then
                    VerjaardF = PerTel
                ElseIf tellen = "U1" Then
                    VerjaardF = Val(SL(15, 2))
                ElseIf tellen = "U2" Then
                    VerjaardF = Val(SL(5, 4))
                End If
            Else
                Fase = 9
                ' QL holds the stored slips back to back, each as 15-column rows closed by a row
                ' whose first column is "EINDESLIP". The inner loop copies one slip into SlipQL
                ' and stops on that marker row, so the next outer step starts on the following
                ' slip.
                While Qy < Qlaatste
                    Qy = Qy + 1
                    i = 0
                    While QL(Qy, 1) <> "EINDESLIP"
                        i = i + 1
                        d = 1
                        Do
                            SlipQL(i, d) = QL(Qy, d)
                            d = d + 1
                        Loop Until d > 15
                        Qy = Qy + 1
                    End While
                    Fase = 12
                    Fase = 15
                    ' Row 16 of a copied slip lists which deductions applied on it: column 3 with
                    ' prefix "PI" for indexes up to 11, column 4 with prefix "SI" above 11.
                    QVoorwaarde = SlipQL(16, 3)
                    Oude = "PI"
                    If Qinh > 11 Then
                        QVoorwaarde = SlipQL(16, 4)
                        Oude = "SI"
                    End If
                    If Len(QVoorwaarde) > 1 Then
                        Fase = 17
                        ' The search key is prefix, index minus one, then "=": Qinh 3 gives
                        ' "PI2=", and Qinh 23 is reduced by 20 to 3 and gives "SI2=". A slip
                        ' contributes only when its list contains that key.
                        i = Qinh
                        If i > 10 Then i = i - 20
                        Oude = Oude & DoubleToString(i - 1) & "="
                        d = InStr(QVoorwaarde, Oude)
                        If d > 0 Then
                            Fase = 21
                            If tellen = "LD" Then
                                VerjaardF = VerjaardF + Val(SlipQL(3, 3))
                            ElseIf tellen = "Periode" Then
                                Fase = 2171
                                Fout = 0
                                If Fout = 0 Then
                                    Fase = 2172
                                    iPer = iPer + 1
                                    ' PerJ records the period number SlipQL(1,2) of every
                                    ' qualifying slip, so that several slips for one period are
                                    ' counted once, both here and when the current slip is checked
                                    ' further down.
                                    PerJ(iPer) = ConvertToInt32(SlipQL(1, 2))
                                    Fase = 2173
                                    Dim NewMaand As Boolean = False
                                    ' A fractional month applies when the slip's period equals
                                    ' DmPi and WG(21) is longer than 130 characters, and either
                                    ' Emp(90) is 0 with the second character of this deduction's
                                    ' WG field being "C", or Emp(90) is 2.
                                    If DmPi = Val(SlipQL(1, 2)) And Val(Emp(90)) = 0 And
                                        WG(qinh * 30 + 20 + 15).Substring(1, 1) = "C" And
                                        WG(21).Length > 130 Then
                                        NewMaand = True
                                    End If
                                    If DmPi = Val(SlipQL(1, 2)) And Val(Emp(90)) = 2 And
                                        WG(21).Length > 130 Then
                                        NewMaand = True
                                    End If
                                    If NewMaand Then
                                        Fase = 2174
                                        Dim FirstDay As String
                                        Dim StukVanEersteDag As Date
                                        Fase = 2175
                                        ' WG(21) holds five-character dd/mm end dates every 10
                                        ' characters from position 7. The period starts on 1
                                        ' January when DmPi is 1, otherwise on the day after the
                                        ' previous entry, and it ends on entry DmPi.
                                        If DmPi = 1 Then
                                            Fase = 2176
                                            FirstDay = "01/01/" & ditJaar.ToString
                                            StukVanEersteDag = ConvDatum(FirstDay)
                                        Else
                                            Fase = 2177
                                            Oude = Mid(WG(21), 7 + (DmPi - 2) * 10, 5)
                                            FirstDay = Oude & "/" & ditJaar.ToString
                                            StukVanEersteDag = ConvDatum(FirstDay)
                                            StukVanEersteDag = DateAdd(DateInterval.Day, 1, StukVanEersteDag)
                                        End If
                                        Fase = 2178
                                        Oude = Mid(WG(21), 7 + (DmPi - 1) * 10, 5)
                                        FirstDay = Oude & "/" & ditJaar.ToString
                                        Fase = 2179
                                        Dim MaandAllDetail As Integer = 0
                                        Dim PerJaarAllDetail As Integer = 0
                                        If sectorDetailhandel Then
                                            MaandAllDetail = 1
                                            PerJaarAllDetail = 1
                                        Else
                                            MaandAllDetail = 0
                                            PerJaarAllDetail = 0
                                        End If
                                        Dim iGetal1 As Integer
                                        Dim iGetal2 As Integer
                                        Fase = 2180
                                        ' With "B", counting starts on the first day of the
                                        ' Emp(10) month; otherwise it starts on the Emp(10) day
                                        ' itself, in both cases in the current year.
                                        If WG(qinh * 30 + 20 + 15).Substring(1, 1) = "B" Then
                                            Fase = 2181
                                            Dim FirstDayOfYear As String = "01" & Emp(10).Substring(2, 4) & ditJaar.ToString
                                            iGetal1 = ConvertToInt32(BepaalDagenInEenTijdvak _
                                            (ConvDatum(FirstDayOfYear), ConvDatum(FirstDay), 1, 1, 1, 1, 1,
                                            MaandAllDetail, PerJaarAllDetail))
                                        Else
                                            Fase = 2182
                                            iGetal1 = ConvertToInt32(BepaalDagenInEenTijdvak _
                                            (ConvDatum(Emp(10).Substring(0, 6) & ditJaar.ToString), ConvDatum(FirstDay), 1, 1, 1, 1, 1,
                                            MaandAllDetail, PerJaarAllDetail))
                                        End If
                                        Fase = 2183
                                        iGetal2 = ConvertToInt32(BepaalDagenInEenTijdvak _
                                        (StukVanEersteDag, ConvDatum(FirstDay), 1, 1, 1, 1, 1,
                                        MaandAllDetail, PerJaarAllDetail))
                                        Fase = 2184
                                        ' Fact is the day count from that start to the period end
                                        ' divided by the full period's day count, both from
                                        ' BepaalDagenInEenTijdvak; for example 15 of 30 days gives
                                        ' 0.5. When either count is 0, Fact keeps its earlier
                                        ' value, which is 0 if it was never set. FactDag keeps
                                        ' Fact for the QxCum weighting, and DoseerDezeInhouding
                                        ' stops the later rounding up.
                                        If iGetal1 > 0 And iGetal2 > 0 Then
                                            Fact = iGetal1 / iGetal2
                                        End If
                                        Fase = 2185
                                        VerjaardF += Fact
                                        FactDag = Fact
                                        DoseerDezeInhouding = True
                                    Else
                                        Dim bezet As Integer = 0
                                        ' iPer already includes this slip, so only earlier entries
                                        ' are compared; a period that was already seen adds
                                        ' nothing.
                                        For i = 1 To iPer - 1 Step +1
                                            If ConvertToInt32(SlipQL(1, 2)) = PerJ(i) Then
                                                bezet = 1
                                            End If
                                        Next i
                                        If bezet = 0 Then VerjaardF += 1
                                    End If
                                End If
                            ElseIf tellen = "U1" Then
                                VerjaardF = VerjaardF + Val(SlipQL(15, 2))
                            ElseIf tellen = "U2" Then
                                VerjaardF = VerjaardF + Val(SlipQL(5, 4))
                            End If
                        End If
                    End If
                End While
                ' If no date fell in this period, PerJarig falls back to the Emp(10) month
                ' (characters 4-5), which becomes the first month of the QxCum average below.
                If PerJarig = 0 Then
                    PerJarig = ConvertToInt32(Emp(10).Substring(3, 2))
                    Getal = 0
                End If
                Fase = 31
                Fout = 0
                ' The current slip (SL) is added only when its period is not among the stored
                ' ones, so a recalculated period is not counted twice.
                For d = 1 To iPer Step +1
                    If Val(SL(1, 2)) = PerJ(d) Then Fout = 1
                Next
                Fase = 34
                If Fout = 0 Then
                    If tellen = "Periode" And Val(Emp(90)) = 4 Then
                        VerjaardF = VerjaardF + loonDagen
                    ElseIf tellen = "Periode" Then
                        VerjaardF = VerjaardF + 1
                    ElseIf tellen = "LD" Then
                        VerjaardF = VerjaardF + loonDagen
                    ElseIf tellen = "U1" Then
                        VerjaardF = VerjaardF + Val(SL(15, 2))
                    ElseIf tellen = "U2" Then
                        VerjaardF = VerjaardF + Val(SL(5, 4))
                    End If
                End If
                Fase = 37
                ' When the date falls in this very period, the accumulated total is replaced by
                ' the current period's value alone.
                If DezePeriodeJarig Then
                    Fase = 38
                    If tellen = "LD" Then
                        VerjaardF = loonDagen
                    ElseIf tellen = "Periode" Then
                        If Val(Emp(90)) = 4 Then
                            VerjaardF = loonDagen
                        Else
                            VerjaardF = 1
                        End If
                    ElseIf tellen = "U1" Then
                        VerjaardF = Val(SL(15, 2))
                    ElseIf tellen = "U2" Then
                        VerjaardF = Val(SL(5, 4))
                    End If
                End If
                ' Whole-period totals are rounded up, so 2.3 becomes 3; a total containing a
                ' fractional month is kept as it is.
                If DoseerDezeInhouding = False Then
                    VerjaardF = Ceiling(VerjaardF)
                End If
                Fase = 41
                QxCum = 0
                Dim TotXFact As Double = 0
                Dim SLX As Integer = 0
                ' When Emp(14) holds a date in this year, its month (characters 4-5) can move the
                ' start of the average later than PerJarig.
                If Emp(14).Substring(6, 4) = ditJaar.ToString Then SLX = ConvertToInt32(Emp(14).Substring(3, 2))
                If (DezePeriodeJarig) And (TVfactDP <> 0) And (PTfactDP <> 0) Then
                    Fase = 43
                    QxCum = TVfactDP * PTfactDP
                Else
                    Fase = 48
                    Dim StartMaand As Integer = PerJarig
                    If SLX > 0 Then
                        If SLX > PerJarig Then StartMaand = SLX
                    End If
                    ' QxCum is the weighted average of Xfact over months StartMaand to Periode.
                    ' Month DmPi is weighted by FactDag, and other months count only when their
                    ' Xfact is nonzero. Example: months 3-5 with Xfact 0.5, 1, 1 and DmPi 4 at
                    ' FactDag 0.5 give a sum of 0.5+0.5+1 = 2 and a weight of 1+0.5+1 = 2.5, so
                    ' QxCum is 0.8.
                    For d = StartMaand To ConvertToInt32(Periode) Step +1
                        If DmPi = d Then
                            QxCum = QxCum + Xfact(d) * FactDag
                            TotXFact += FactDag
                        Else
                            QxCum = QxCum + Xfact(d)
                            If Xfact(d) <> 0 Then TotXFact += 1
                        End If
                    Next d
                    ' If no month counts, both values are 0 and QxCum stays 0.
                    If TotXFact <> 0 Then QxCum /= TotXFact
                End If
            End If
            QVerjaardF = VerjaardF
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - VerjaardF"
            ErPres()
            QVerjaardF = 0
        End Try
        Return QVerjaardF
    End Function

    ''en="Determine if this is the last period" xal="Bepaal of dit de laatste periode is"
    Public Function CheckOfLaatstePeriode() As Boolean
        ' A period ending on 31/12 is the last one. Otherwise the last period is one whose date is
        ' on or after a valid Emp(19) date, where "00/00/0000" means no date.
        CheckOfLaatstePeriode = False
        Try
            If PerDatum.Substring(0, 5) = "31/12" Then
                CheckOfLaatstePeriode = True
                Exit Function
            End If
            ' The date comparison runs only after both earlier tests pass, because AndAlso
            ' short-circuits on the grouped And result to its left.
            If IsDatum(Emp(19)) _
                    And Emp(19) <> "00/00/0000" _
                    AndAlso ConvDatum(PerDatum) >= ConvDatum(Emp(19)) Then
                CheckOfLaatstePeriode = True
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfLaatstePeriode "
            ErPres()
        End Try
    End Function

    ''' <summary>
    ''' Decodes the parameter string of fund InhFondsnr (lvp6 column 13) into shared calculation
    ''' settings. It then writes a summary of those settings into SL row 12 for deduction nrInh.
    ''' </summary>
    Public Sub VerzamelParametersInhouding(ByVal nrInh As Integer)
        Try
            Dim hs As String
            Dim hs2 As String
            Dim nr As Integer
            Dim nbrjaaruren As Double
            ' Padding with 10 spaces keeps the fixed-position reads up to character 13 from
            ' throwing on a short string; blank characters then lead to the defaults.
            hs = lvp6(InhFondsnr, 13) & Space(10)
            Fase = 1
            RekenSoort = "N"
            ' Character 4 of the string wins when it is C, V, P or X. Otherwise WG(nrInh+12)
            ' decides: C becomes V and P becomes X when WG(nrInh+17) exceeds 10 and Emp(57) is
            ' positive. Any other value leaves "N".
            If hs.Substring(3, 1) = "C" Or hs.Substring(3, 1) = "V" _
                Or hs.Substring(3, 1) = "P" Or hs.Substring(3, 1) = "X" Then
                RekenSoort = hs.Substring(3, 1)
            Else
                If WG(nrInh + 12) = "V" Then RekenSoort = "V"
                If WG(nrInh + 12) = "C" Then
                    If Val(WG(nrInh + 17)) > 10 And Val(Emp(57)) > 0 Then
                        RekenSoort = "V"
                    Else
                        RekenSoort = "C"
                    End If
                End If
                If WG(nrInh + 12) = "P" Then
                    If Val(WG(nrInh + 17)) > 10 And Val(Emp(57)) > 0 Then
                        RekenSoort = "X"
                    Else
                        RekenSoort = "P"
                    End If
                End If
            End If
            ' This step runs before the NettoVolNaarVcr step, so a "V" that is turned into "C"
            ' there is not changed on to "P".
            If RekenSoort = "C" And CumWordtPeriodeBereken Then RekenSoort = "P"
            Fase = 2
            Deeltijdsysteem = hs.Substring(4, 1)
            If Deeltijdsysteem = " " Then Deeltijdsysteem = "N"
            Fase = 3
            ' A blank or "N" maps to 9, which falls into the final branch of the cap check in
            ' BerekenVcrPtfact.
            If hs.Substring(5, 1) = " " Or hs.Substring(5, 1) = "N" Then
                SysteemPt012 = 9
            Else
                SysteemPt012 = ConvertToInt32(hs.Substring(5, 1))
            End If
            Fase = 4
            SysteemBreukIU = hs.Substring(6, 1)
            Fase = 5
            Jaardagen = 0
            If hs.Substring(7, 1) = "0" Then
                Jaardagen = 260
            ElseIf hs.Substring(7, 1) = "1" Then
                Jaardagen = 261
            Else
                Jaardagen = ConvertToInt32(DagenFix(3))
            End If
            Fase = 6
            Jaaruren = 0
            ' Explicit yearly hours from characters 10-13 are accepted only strictly between 1800
            ' and 2200. Otherwise the hours come from the WG(18) weekly hours, for example 38 / 5
            ' * 260 = 1976.
            If hs.Substring(8, 1) = "U" Then
                nbrjaaruren = ConvertToInt32(hs.Substring(9, 4))
                If nbrjaaruren > 1800 And nbrjaaruren < 2200 Then
                    Jaaruren = nbrjaaruren
                End If
            End If
            If Jaaruren = 0 Then Jaaruren = Val(WG(18)) / 5 * (Jaardagen)
            If NettoVolNaarVcr Then
                If RekenSoort = "V" Then RekenSoort = "C"
            End If
            Fase = 28
            ' The summary uses the raw character 6 rather than the converted SysteemPt012. It is
            ' stored only for deduction indexes 1 to 9; for example, nrInh 50 writes SL(12, 6).
            hs2 = RekenSoort & Deeltijdsysteem & hs.Substring(5, 1) _
                    & Jaardagen.ToString & hs.Substring(8, 1) _
                    & Jaaruren.ToString
            nr = ConvertToInt32((nrInh - 20) / 30)
            If nr > 0 And nr < 10 Then
                SL(12, 5 + nr) = lvp6(InhFondsnr, 13) & "=" & hs2
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - VerzamelParametersInhouding "
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Divides PsHUpt by PsHUvt, or, under Deeltijdsysteem "C", by the workable SV days from the
    ''' first working day times the daily hours WG(18)/5, rounding to 8 decimals. It reads
    ''' Deeltijdsysteem and SysteemPt012 as VerzamelParametersInhouding left them, and returns 1
    ''' when both hour values are 0 or when an error is caught.
    ''' </summary>
    Public Function BerekenVcrPtfact() As Double
        ' Bereken  Vcr-Ptfact
        BerekenVcrPtfact = 1
        Dim VcrPtfact As Double = 1
        Try
            If PsHUpt = 0 And PsHUvt = 0 Then
                VcrPtfact = 1
            ElseIf Deeltijdsysteem = "C" Then
                Dim SVdagenVDV As Double = BepaalWerkbareSVdagenVanafEersteWerkdag(1)
                VcrPtfact = AfrondXDec((PsHUpt / (SVdagenVDV * (Val(WG(18)) / 5))), 8)
            Else
                VcrPtfact = AfrondXDec((PsHUpt / PsHUvt), 8)
            End If
            ' How a factor above 1 is treated depends on SysteemPt012: system 1 keeps it, 0 caps
            ' it at 1, and 2 caps it only in the last period. Any other value, including the
            ' default 9, caps it only when WG(InhX+11) lies strictly between 0 and 20.
            If VcrPtfact > 1 Then
                If SysteemPt012 = 0 Then
                    If VcrPtfact > 1 Then VcrPtfact = 1
                ElseIf SysteemPt012 = 1 Then

                ElseIf SysteemPt012 = 2 Then
                    If CheckOfLaatstePeriode() Then VcrPtfact = 1
                Else
                    If VcrPtfact > 1 Then
                        '1. Als ptFact>1 En SysteemPt012=PartioneelCum
                        '   dan voor de periode dat die deeltijdfactor
                        '   aansluit bij de eerste werkdag onder deze tariefswijzing
                        '   vcr ptfact=1
                        If Val(WG(InhX + 11)) > 0 And Val(WG(InhX + 11)) < 20 Then
                            VcrPtfact = 1
                        End If
                    End If
                End If
            End If
            BerekenVcrPtfact = VcrPtfact
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenVcrPtfact"
            ErPres()
        End Try
    End Function

End Module
