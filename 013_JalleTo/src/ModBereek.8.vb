' Helpers for the payroll deduction calculation that exchange data almost entirely through shared
' module state rather than parameters. They read employee fields (Emp), deduction settings (WG,
' SL) and the current product code (InhProdCode), and they write results back into globals such as
' DezePeriodeAfwijkendeDagen, VTparam, InhFondsnr, PTfactor and Grondslag. One function turns
' employment start and end dates into a part-period factor. A set of Boolean checks decides how a
' deduction is treated by searching its codes for substrings. A sub computes the deduction base
' when an employee joins or leaves during the period. Each method catches its own exceptions, sets
' ErModule and calls ErPres, then returns whatever result it held at that point.
Imports JalleTo.JalleToBas
Imports LogiSal.GeneralFunctions
Imports LogiSalClasses

Partial Module ModBereek
    ''' <summary>
    ''' Clips DeetIn..DeetEind to the employment dates, then divides the scheduled hours (or days)
    ''' in that range by those in the whole current period PerBeginDd..PerDatum, capping the result
    ''' at 1. For example, joining mid-period with 14 of 20 period days gives 0.7. Any factor below
    ''' 1 is returned and sets DezePeriodeAfwijkendeDagen; otherwise the function returns 1.
    ''' </summary>
    Public Function BepaalDezePeriodeAfwijkendeFactor(ByVal DeetIn As Date, ByVal DeetEind As Date) As Double
        ' Starts at 0, so an exception before the final assignment makes the function return 0.
        Dim fact As Double = 0.0#
        Dim DezePeriodeAfwijkendeFactor As Double
        Dim RoosterSoort As Int32
        Dim RoosterSoortContr As Int32
        RoosterSoortContr = 0
        RoosterSoort = 0
        Try
            '
            ErBnaam = "*#* " & DeetIn.ToString & " - " & DeetEind.ToString
            '
            Dim datDienst As Date
            datDienst = ConvDatum(Emp(14))
            ' The start date replaces DeetIn only when it falls strictly inside the range; a start
            ' date on or outside either bound leaves the range as it is.
            If datDienst > DeetIn And datDienst < DeetEind Then DeetIn = datDienst
            '
            Dim datUitdienst As Date
            ' The end date is applied only when Emp(19) holds a valid date, with the same
            ' strictly-inside rule as the start date.
            If IsDatum(Emp(19)) = True Then
                datUitdienst = ConvDatum(Emp(19))
                If datUitdienst > DeetIn And datUitdienst < DeetEind Then DeetEind = datUitdienst
            End If
            '
            Dim RoosterUrenIndienstTijdvak As Double
            RoosterUrenIndienstTijdvak = 0.0#
            Dim RoosterUrenLopendetijdvak As Double
            RoosterUrenLopendetijdvak = 0.0#
            ' An empty or reversed range after clipping gives factor 0, which later counts as a
            ' deviating period.
            If DeetIn < DeetEind Then
                ' Emp(86) is used as a 28-character schedule: seven 4-character fields, each
                ' divided by 100, so "0750" becomes 7.5. A string whose leading value reads as 0
                ' falls back to counting days.
                If Len(Emp(86)) = 28 And Not Val(Emp(86)) = 0.0# Then
                    RoosterUrenIndienstTijdvak = BepaalRoosterUren(DeetIn, DeetEind, Val(Left$(Emp(86), 4)) / 100, Val(Mid$(Emp(86), 5, 4)) / 100, Val(Mid$(Emp(86), 9, 4)) / 100, Val(Mid$(Emp(86), 13, 4)) / 100, Val(Mid$(Emp(86), 17, 4)) / 100, Val(Mid$(Emp(86), 21, 4)) / 100, Val(Mid$(Emp(86), 25, 4)) / 100)
                    RoosterUrenLopendetijdvak = BepaalRoosterUren(ConvDatum(PerBeginDd), ConvDatum(PerDatum), Val(Left$(Emp(86), 4)) / 100, Val(Mid$(Emp(86), 5, 4)) / 100, Val(Mid$(Emp(86), 9, 4)) / 100, Val(Mid$(Emp(86), 13, 4)) / 100, Val(Mid$(Emp(86), 17, 4)) / 100, Val(Mid$(Emp(86), 21, 4)) / 100, Val(Mid$(Emp(86), 25, 4)) / 100)
                Else
                    ' Without a schedule, days are counted with equal weights, and
                    ' sectorDetailhandel passes 1 instead of 0 as both kind arguments. Both counts
                    ' use the same arguments so that their ratio compares like with like.
                    If sectorDetailhandel Then
                        RoosterSoort = 1
                        RoosterSoortContr = 1
                    Else
                        RoosterSoort = 0
                        RoosterSoortContr = 0
                    End If
                    RoosterUrenIndienstTijdvak = ConvertToInt32(BepaalDagenInEenTijdvak(DeetIn, DeetEind, 1.0#, 1.0#, 1.0#, 1.0#, 1.0#, RoosterSoort, RoosterSoortContr))
                    ' dagen
                    RoosterUrenLopendetijdvak = ConvertToInt32(BepaalDagenInEenTijdvak(ConvDatum(PerBeginDd), ConvDatum(PerDatum), 1.0#, 1.0#, 1.0#, 1.0#, 1.0#, RoosterSoort, RoosterSoortContr))
                    ' dagen
                End If
                ' If either count is 0, the factor keeps its default of 0, so fact becomes 0 and
                ' the flag is set below.
                If Not RoosterUrenIndienstTijdvak = 0.0# And Not RoosterUrenLopendetijdvak = 0.0# Then
                    DezePeriodeAfwijkendeFactor = RoosterUrenIndienstTijdvak / RoosterUrenLopendetijdvak
                    ' The clipped range can still be wider than the current period, so the ratio
                    ' is capped at 1.
                    If DezePeriodeAfwijkendeFactor > 1 Then DezePeriodeAfwijkendeFactor = 1
                End If
            Else
                DezePeriodeAfwijkendeFactor = 0
            End If
            ' A factor of exactly 1 is treated as a full period, and DezePeriodeAfwijkendeDagen is
            ' left untouched.
            If DezePeriodeAfwijkendeFactor < 1.0# Then
                fact = DezePeriodeAfwijkendeFactor
                DezePeriodeAfwijkendeDagen = True
                ' The flag is cleared again only when WG(21) starts with "1", verjaard is positive
                ' and the age from LeeftijdEindVolgendeMaand equals the last two digits of WG(63).
                If Not (Left(WG(21), 1) = "1" And verjaard > 0 And LeeftijdEindVolgendeMaand(Emp(10), PerDatum) = Val(Right$(WG(63), 2))) Then
                    ' wegens systematiek in periode van 65 naar 66 befreid van uitloop
                Else
                    DezePeriodeAfwijkendeDagen = False
                End If
            Else
                fact = 1.0#
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalDezePeriodeAfwijkendeFactor"
            ErPres()
        End Try
        Return fact
    End Function
    '
    Public Function CheckOfPpPfzw(ByVal nrInh As Integer) As Boolean
        ' fictieve pp's of pf's waarover geen WVMI/ZW betaald wordt
        Dim bRes As Boolean = False
        Try
            Dim tp As Int32
            ' InStr returns 0 when the code is absent, so the second code is searched only when
            ' the first is missing. WG(nrInh + 23) equal to 511 also gives True.
            tp = InStr(InhProdCode, "U0536-1001")
            If tp < 1 Then tp = InStr(InhProdCode, "U0536-1002")
            If Not tp = 0 Then bRes = True
            If Val(WG(nrInh + 23)) = 511 Then
                bRes = True
            End If
            Fase = 111
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfPpPfzw"
            ErPres()
        End Try
        Return bRes
    End Function
    '
    Public Function FondsenObvCU(ByVal ffinhCode As String) As Boolean
        ' Loonbelasting wel in grondslag en wel hele bedrag ook in ZW/WVNWM-grondslag en alleen premie WGA
        Dim bRes As Boolean = False
        Try
            ' The table is filled from index 1 and index 0 is never read. Entries left empty never
            ' match, because InStr with an empty search string returns 1, which fails the test
            ' below.
            Dim fondsCode(10) As String
            fondsCode(1) = "S0056-1125"
            fondsCode(2) = "U0141-1160"
            fondsCode(3) = "U0141-1037"
            fondsCode(4) = ""
            fondsCode(5) = ""
            fondsCode(6) = ""
            fondsCode(7) = ""
            fondsCode(8) = ""
            fondsCode(9) = ""
            fondsCode(9) = ""
            fondsCode(10) = ""
            '
            Dim maxfc As Int32 = 10
            Dim i As Int32
            Dim tp As Int32
            Dim gevonden As Boolean = False
            For i = 1 To maxfc
                tp = InStr(ffinhCode, fondsCode(i))
                ' A code must start at position 4 or later in ffinhCode; a code at the very start
                ' of the string is not counted as a match.
                If tp > 3 Then
                    gevonden = True
                    Exit For
                End If
            Next
            If gevonden Then
                bRes = True
                ' A match is overruled when invloedVerzekeringsPlicht is 4 or 5.
                If sociaalInformatie.invloedVerzekeringsPlicht = 4 Or sociaalInformatie.invloedVerzekeringsPlicht = 5 Then
                    bRes = False
                End If
            Else
                bRes = False
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - FondsenObvCU"
            ErPres()
        End Try
        Return bRes
    End Function
    Public Function CheckOfPpVcrVol012(ByVal nrInh As Integer) As Boolean
        ' Uurtarief wel volledig, vergoedingen niet
        Dim bRes As Boolean = False
        Try
            Dim tp As Int32 = 0
            ' On a match, the function sets VTparam to 2 and SysteemPt012 to 0 before returning
            ' True, so callers see these globals changed as a side effect of the check.
            tp = InStr(InhProdCode, "U0117-1144")
            If tp > 0 Then
                VTparam = 2
                SysteemPt012 = 0
                Return True
            End If
            tp = InStr(InhProdCode, "U0117-1094")
            If tp > 0 Then
                VTparam = 2
                SysteemPt012 = 0
                Return True
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfPpVcrVol012"
            ErPres()
        End Try
        Return bRes
    End Function
    '
    Public Function CheckOfPfMeubel(ByVal nrInh As Integer) As Boolean
        ' NO-RAF, disk
        Dim bRes As Boolean = False
        Try
            Dim tp As Int32 = 0
            ' True only when InhProdCode contains "TKP-U0140" anywhere in the string.
            tp = InStr(InhProdCode, "TKP-U0140")
            If tp > 0 Then
                Return True
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfPfMeubel"
            ErPres()
        End Try
        Return bRes
    End Function
    '
    Public Function CheckKaldagenVereist(ByVal nrInh As Integer) As Boolean
        Dim bRes As Boolean = False
        Try
            Dim tp As Int32 = 0
            ' WG(nrInh + 2) holds the deduction's code string. The checks return True at the first
            ' listed code found anywhere in it.
            tp = InStr(WG(nrInh + 2), "U0131-1017")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0131-1022")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0131-1024")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0149-1008")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0149-1006")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0131-1018")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0131-1023")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0131-1019")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0051-1011")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "S0006-1012")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0557-1001")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0557-1002")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0557-1003")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0145-1106")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0145-1179")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0149-1006")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0149-1007")
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0048-1084")
            ' change productcode, check 22/08/2014
            If tp > 0 Then Return True
            tp = InStr(WG(nrInh + 2), "U0122-1050")
            ' RDW 27-2-2015
            If tp > 0 Then Return True
            ' altijd bij grafisch bedrijf (evt. check alleen bij ppOW6 en CAO-A
            If SectorGrafisch Then Return True
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckKaldagenVereist"
            ErPres()
        End Try
        Return bRes
    End Function
    Public Function CheckOfPeriodeVol(ByVal nrInh As Integer) As Boolean
        ' Loonbelasting wel in grondslag en wel hele bedrag ook in ZW/WVNWM-grondslag en alleen premie WGA
        Dim bRes As Boolean = False
        Try
            ' A value of 99 is rewritten in the shared WG array to "11", so later readers also see
            ' 11. That value then passes the greater-than-10 test, provided Emp(57) is positive.
            If Val(WG(nrInh + 17)) = 99 Then WG(nrInh + 17) = "11"
            If Val(WG(nrInh + 17)) > 10.0# And Val(Emp(57)) > 0.0# Then Return True
            ' PPK-AGP
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfPeriodeVol"
            ErPres()
        End Try
        Return bRes
    End Function
    '
    Public Function CheckOfApgInhouding(ByVal nrInh As Integer) As Boolean
        ' incl. zeker stellen dat fonds wordt berekend
        Dim bRes As Boolean = False
        Try
            Fase = 0
            ' Fase records how far the method got before any exception.
            Dim inhCode As String = WG(nrInh + 2)
            Dim fondsnr As Integer = InhFondsnr
            Fase = 3
            ' A product code that starts with "APG-" is enough. Because the length must exceed 4,
            ' a product code of exactly "APG-" does not qualify.
            If InhProdCode.Length > 4 AndAlso InhProdCode.Substring(0, 4) = "APG-" Then
                bRes = True
            End If
            If Not bRes Then
                Fase = 9
                ' The lookup runs only when no fund number is cached in InhFondsnr. With a cached
                ' number and a non-APG product code, the result stays False.
                If fondsnr = 0 Then
                    ' voorkom dat fonds een 2x wordt berekend
                    If inhCode.Length < 4 Then
                        bRes = False
                    Else
                        Fase = 14
                        If inhCode.Substring(0, 4) = "APG-" Then
                            Fase = 16
                            ' Linear search of lvp6 column 3 for an exact match with the deduction
                            ' code. The first hit is cached in InhFondsnr so that later calls skip
                            ' the lookup.
                            For i As Integer = 1 To LvpLaatste
                                If lvp6(i, 3) = inhCode Then
                                    fondsnr = i
                                    InhFondsnr = i
                                    Exit For
                                End If
                            Next
                            If fondsnr > 0 Then bRes = True
                        Else
                            bRes = False
                        End If
                    End If
                End If
            End If
            Fase = 99
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckOfApgInhouding"
            ErPres()
        End Try
        Return bRes
    End Function
    '
    Public Sub A750BerekenenTaxiBijInUitDienst()
        '
        Try
            ' Computes the deduction base for deduction InhX when employment starts or ends within
            ' the period. It scales a monthly amount by a part-time factor, caps it, subtracts a
            ' franchise, and prorates the result by days in service.
            Fase = 0
            ErBnaam = ""
            Dim factPeriode1 As Double
            Dim Franchise As Double
            Dim inhPerBDn, inhPerEDn As String
            Dim lopendeDagenInDienst As Double
            Dim TelefoonPrLeiding As Double
            Dim InhAlleen As Int32 = InhX
            ' The default range is the whole period. Dmid and Dmud replace its start and end with
            ' the employment start and end dates.
            inhPerBDn = PerBeginDdVoorCorrInDienst
            inhPerEDn = PerDatum
            '
            If Dmid = True Then inhPerBDn = Emp(14)
            If Dmud = True Then inhPerEDn = Emp(19)
            '
            ' aantal dagen in gehele periode
            lopendeDagenInDienst = BepaalDagenInEenTijdvak(ConvDatum(inhPerBDn), ConvDatum(inhPerEDn), 1.0#, 1.0#, 1.0#, 1.0#, 1.0#, 0, 0)
            ' hetzelfde
            factPeriode1 = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(PerDatum), 1.0#, 1.0#, 1.0#, 1.0#, 1.0#, 0, 0)
            '
            If lopendeDagenInDienst = 0.0# Then
                PTfactor = 0.0#
            Else
                ' PTfactor is an amount divided by daily hours times days in service. For example,
                ' WG(18) = 40 and 20 days give 8 × 20 = 160, so SL(15,2) = 120 yields 0.75. When
                ' WG(61) is 11, SL(5,4) is used as the amount instead.
                If Val(WG(61)) = 11 Then
                    ' comp van kilometervergoeding naar bedrag
                    PTfactor = Math.Round(Val(SL(5, 4)) / (Val(WG(18)) / 5 * lopendeDagenInDienst), 4)
                Else
                    PTfactor = Math.Round(Val(SL(15, 2)) / (Val(WG(18)) / 5 * lopendeDagenInDienst), 4)
                End If
                PTfactor = Math.Round(PTfactor, 4)
                '
                PTfactDP = PTfactor
                PTfactorOU = PTfactor
            End If
            '
            SL(15, 3) = Str(PTfactor)
            '
            If Val(Emp(57)) > 0.0# And Not (Val(Emp(93)) = 0.0#) Then
                ' Monthly base from Emp(57) per Emp(93) hours, times WG(18), divided by 12. For
                ' example, 3000 / 40 × 40 / 12 gives 250.
                TelefoonPrLeiding = Math.Round(((Val(Emp(57)) / Val(Emp(93))) * Val(WG(18))) / 12, 4)
                ' compleet dienstverband in uren per 1 maart 2016. eerder maand
            Else
                Dim vastemaandlonen As Double
                ' Without those employee values, the base is built from WG(18) / 5 × AP(7) / 12,
                ' multiplied by EmpUurL and by 1.08.
                vastemaandlonen = Val(WG(18)) / 5 * AP(7) / 12
                TelefoonPrLeiding = EmpUurL * vastemaandlonen * 1.08
                ' voor 2015
            End If
            ' The base before cap and franchise is passed on only when
            ' DoeWetAanpakSchijnconstructies is off.
            If Not DoeWetAanpakSchijnconstructies Then
                InhGrondslagVoor = TelefoonPrLeiding
                GrondslagVOORnaarSL16(InhGrondslagVoor, InhAlleen)
            End If
            ' The first character of WG(InhX + 4) selects the cap: "D" multiplies the value from
            ' character 3 onward by 21.67, and "J" divides it by 12, but only when Emp(90) is 0.
            ' MaxGrSl is not cleared here, so in other cases the value it already holds is used.
            If UCase(Left(WG(InhX + 4), 1)) = "D" Then
                MaxGrSl = 21.67 * Val(Mid$(WG(InhX + 4), 3, 10))
            ElseIf UCase(Left(WG(InhX + 4), 1)) = "J" Then
                If Val(Emp(90)) = 0.0# Then MaxGrSl = Val(Mid$(WG(InhX + 4), 3, 10)) / 12
            End If
            If MaxGrSl > 0.0# Then
                If TelefoonPrLeiding > MaxGrSl Then TelefoonPrLeiding = MaxGrSl
            End If
            ' The franchise is read as an annual amount from character 3 of WG(InhX + 3) and
            ' converted to a monthly amount.
            Franchise = Math.Round(Val(Mid$(WG(InhX + 3), 3, 10)) / 12, 4)
            InhFran = Franchise
            TelefoonPrLeiding = Math.Round((TelefoonPrLeiding - Franchise) * PTfactor, 4)
            ' After the franchise and the part-time factor are applied, the amount is prorated by
            ' days in service over the days in the full period.
            TelefoonPrLeiding = Math.Round(TelefoonPrLeiding / factPeriode1 * lopendeDagenInDienst, 2)
            InhGrondslagNa = TelefoonPrLeiding
            '
            Fase = 72
            ' Emp(95) and Emp(94) hold one flag character per deduction at position (InhX - 20) /
            ' 30, so InhX = 50 reads position 1 and InhX = 80 reads position 2. The employee share
            ' is stored as a negative amount.
            If Mid$(Emp(95), CInt((InhX - 20) / 30), 1) = "1" Then EmpDeel = Perc1Em * TelefoonPrLeiding * -1
            If Mid$(Emp(94), CInt((InhX - 20) / 30), 1) = "1" Then WgDeel = Perc1Wg * TelefoonPrLeiding
            Grondslag = TelefoonPrLeiding
            '
            wgGrondslag = Grondslag
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenenTaxiBijInUitDienst"
            ErPres()
        End Try
    End Sub
End Module
