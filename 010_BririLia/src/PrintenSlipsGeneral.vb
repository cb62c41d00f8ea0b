' Holds the shared state and routines for printing payslips. Module-level fields carry the
' selection, layout options and per-employee running totals between calls. PrintVeel walks the DS
' list of selected slips. For each entry it loads the employer, employee, reservation, department
' and wage-code data, seeds the reservation balances ResC from the employee record, and then hands
' off to VoorElkeSlip. The other routines update the Cum totals and ResC balances from the current
' slip lines in SL, rows 20 to SlLaatste. Each routine catches its own exceptions, sets ErModule
' and calls ErPres, so a failure ends only that routine.
Imports LogiSal.GeneralFunctions

Module PrintenSlipsGeneral
    '
    '========================================================
    '   P R I N T E N    S L I P    G E N E R A L
    '========================================================
    '
    Public onderdeelKostPrijs As Boolean
    Public snipAtvTvt As Boolean
    Public FG As String
    Public VanMain As Boolean
    Public EBteller As Integer
    Public VanForm As String
    Public SeriePerStuk As Boolean
    Public WensSlip As String
    Public SamenVoegen As Boolean
    Public WgNaamEven As String
    Public periodeKeuze As Integer
    Public printVerschillendeWerkGevers As Boolean
    Public printVerschillendeWerkNemers As Boolean
    Public KostprijsSpec As Boolean
    Public SnipBlok As Boolean
    Public LogoDoen As String
    Public LogoLeft As String
    Public LogoTop As String
    Public LogoBreed As String
    Public LogoNaam As String
    Public EmpsOpNaam As Boolean
    Public EenPdfVoorEss As Boolean
    Public AlleenZonderEmail As Boolean = False
    Public AlleenZonderESS As Boolean = False
    '
    Dim reportFunctions As SelnoDor.ReportFunctions = New SelnoDor.ReportFunctions
    '
    Public ResC(9) As Double
    Public SpecsVanAfd As Integer = 0
    Public PrinterKeuze As String
    '
    ' Variabelen
    Public Engels As Boolean = False
    Public MMteller As Double
    Public opslagMap As String
    Public EmailTekst As String
    '
    Public DS(3000, 2) As String
    Public DSteller As Integer
    Public Regels As Integer
    Public ResM(5, 9) As String
    Public ResMT As Integer
    Public tvtM(5, 9) As String
    Public tvtMT As Integer
    Public CoLaatste As Integer
    Public ResNr As Integer
    Public VoorbeeldNr As String
    ''' <summary>
    ''' Running totals filled by CumulatievenBijwerken. Slots 32 to 37 and 40 hold fixed totals;
    ''' lower slots are addressed by wage code.
    ''' </summary>
    Public Cum(40) As Double
    Public SK(120) As String
    Public PR(50, 7) As String
    Public Co(200, 4) As String
    '
    '
    '---------------------------------------------------------------------
    Sub PrintenSlipsStart()
        Try
            snipAtvTvt = True
            Fase = 200
            LeesLayoutSlips()
            quitingApplication = False
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintenSlipsStart"
            ErPres()
        End Try
    End Sub
    '---------------------------------------------------------------------
    Public Sub CumulatievenBijwerken(Optional ByRef ErIsZvwLaag As Boolean = False)
        '---------------------------------------------------------------------
        Dim lkCode As Integer
        Dim j As Double = 0
        Dim SLk As Integer
        '
        Try
            ' Fase is updated as the routine runs, so its value at the moment of an exception
            ' shows the step or slip line reached.
            Fase = 0
            ErBnaam = ""

            '
            Cum(33) = Cum(33) + Val(SL(9, 2)) + Val(SL(7, 2))
            Cum(34) = Cum(34) + Val(SL(8, 5)) + Val(SL(6, 5))
            Cum(35) = Cum(35) + Val(SL(3, 3))

            ' Slip lines start at row 20; rows below hold fixed header values such as those added
            ' above.
            For SLk = 20 To SlLaatste
                Fase = SLk
                lkCode = ConvertToInt32(SL(SLk, 1))
                ' Codes 100-199 are indirect: column 7 of the wage-code table LK names the target.
                ' For example, code 112 with LK(7,12) = 905 and an N at position 24 of LK(4,12)
                ' adds the amount to Cum(5).
                If lkCode >= 100 And lkCode < 200 Then
                    getal = Val(LK(7, lkCode - 100))
                    If getal > 900 Then
                        If Mid(LK(4, lkCode - 100), 24, 1) = "N" Then
                            Cum(ConvertToInt32(getal - 900)) += Val(SL(SLk, 3))
                        End If
                    End If
                ElseIf lkCode >= 200 And lkCode < 300 Then
                    ' Codes 200-299 and 300-399 map directly, so code 215 or 315 both go to
                    ' Cum(15). Lines marked WNSZVWV* are left out here and counted negatively in
                    ' the next loop.
                    If SL(SLk, 5).IndexOf("WNSZVWV*") = -1 Then
                        Cum(lkCode - 200) += Val(SL(SLk, 3))
                    End If
                ElseIf lkCode >= 300 And lkCode < 400 Then
                    If SL(SLk, 5).IndexOf("WNSZVWV*") = -1 Then
                        Cum(lkCode - 300) += Val(SL(SLk, 3))
                    End If
                ElseIf lkCode = 410 Or lkCode = 411 Then
                    ' Codes 410 and 411 are accumulated with reversed sign.
                    Cum(37) += Val(SL(SLk, 3)) * -1
                End If
            Next SLk

            ' The flag is reset first so it reflects only this slip.
            ErIsZvwLaag = False
            For SLk = 20 To SlLaatste
                Fase = SLk
                ' The two markers are distinct: WNSZVWV* does not contain WNSZVW*, so each line is
                ' added or subtracted at most once.
                If SL(SLk, 5).IndexOf("WNSZVW*") <> -1 Then
                    Cum(32) = Cum(32) + Val(SL(SLk, 3))
                ElseIf SL(SLk, 5).IndexOf("WNSZVWV*") <> -1 Then
                    Cum(32) = Cum(32) - Val(SL(SLk, 3))
                    ErIsZvwLaag = True
                    End If
            Next SLk

            '
            Fase = 30
            '
            Cum(40) = Cum(40) + Val(SL(3, 4))
            Fase = 40
            Cum(36) = Cum(36) + Val(SL(5, 1))
            '
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CumulatievenBijwerken"
            ErPres()
        End Try
    End Sub
    '---------------------------------------------------------------------
    Public Sub ReserveringenDoortellen()
        '---------------------------------------------------------------------
        Dim LK As Integer
        Dim ResNr As Integer
        Dim SLk As Integer
        '
        Try
            Fase = 0
            ErBnaam = ""

            For SLk = 20 To SlLaatste
                LK = ConvertToInt32(SL(SLk, 1))
                ' Codes 951-959 are reservation lines for reservations 1-9. When column 9 of
                ' ResStam exceeds 15, the line's columns 2 and 3 are added and column 4
                ' subtracted, so 10 + 5 - 3 adds 12. Otherwise only column 3 is added.
                If LK >= 951 And LK <= 959 Then
                    Fase = 1951
                    ResNr = LK - 950
                    If Val(ResStam(ResNr, 9)) > 15 Then
                        ResC(ResNr) = ResC(ResNr) + Val(SL(SLk, 2)) + Val(SL(SLk, 3)) - Val(SL(SLk, 4))
                    Else
                        ResC(ResNr) = ResC(ResNr) + Val(SL(SLk, 3))
                    End If
                End If
            Next SLk

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - ReserveringenDoortellen"
            ErPres()
        End Try
    End Sub
    '---------------------------------------------------------------------
    Public Sub VrijgevallenReserveringen()
        '---------------------------------------------------------------------
        Dim LK As Integer
        Dim ResNr As Integer
        Dim SLk As Integer
        '
        Try
            Fase = 0
            ErBnaam = ""

            For SLk = 20 To SlLaatste
                Fase = SLk
                LK = 0
                Try
                    ' The last three characters of column 5 are read as a reservation code; a
                    ' non-numeric tail leaves LK at 0, so the line is skipped.
                    LK = ConvertToInt32(Right(SL(SLk, 5), 3))
                Catch exCol As Exception
                End Try

                ' Only 13-character references ending in 951-959 qualify. The last digit and the
                ' last three digits then name the same reservation, so a reference ending in 953
                ' gives Oude 3 and ResNr 3.
                If LK >= 951 And LK <= 959 And SL(SLk, 5).Length = 13 Then
                    ' Type 11 adds the amount back, any other type below 16 subtracts it, and
                    ' types 16 and above leave the balance unchanged.
                    Oude = Right(SL(SLk, 5), 1)
                    If Val(ResStam(Oude, 9)) = 11 Then              'If wr vrijgevallen gelukt dan opnieuw inboeken bij Res Opwaarderen
                        Fase = 1956
                        ResNr = ConvertToInt32(SL(SLk, 5).Substring(SL(SLk, 5).Length() - 3)) - 950
                        ResC(ResNr) = ResC(ResNr) + Val(SL(SLk, 3))

                    ElseIf ConvertToInt32(ResStam(ConvertToInt32(SL(SLk, 5).Substring(SL(SLk, 5).Length() - 1)), 9)) < 16 Then      'Alleen opwaarderen als opnieuw inbouwen wegvalt
                        Fase = 1952
                        ResNr = ConvertToInt32(SL(SLk, 5).Substring(SL(SLk, 5).Length() - 3)) - 950
                        ResC(ResNr) = ResC(ResNr) - Val(SL(SLk, 3))
                        If ResStam(ResNr, 6) = "V" Then             'Verlofsaldi --> bij reductie 0
                            ResC(ResNr) = 0
                        End If
                    End If

                End If
            Next SLk

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - VrijgevallenReserveringen"
            ErPres()
        End Try
    End Sub
    '---------------------------------------------------------------------
    Public Sub ControleLoonCode143()
        '---------------------------------------------------------------------
        Dim AantalW As Integer
        Dim ResNr As Integer
        Dim SLk As Integer
        '
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 1963
            ' Only reservations flagged J in column 1, with a type of 15 or less or 20 or more,
            ' are checked. Column 15 holds the wage code whose slip lines reduce the balance; 0
            ' disables the check.
            For ResNr = 1 To 9
                If ResStam(ResNr, 1) = "J" AndAlso (Val(ResStam(ResNr, 9)) <= 15 _
                                        Or Val(ResStam(ResNr, 9)) >= 20) Then
                    AantalW = ConvertToInt32(ResStam(ResNr, 15))
                    For SLk = 20 To SlLaatste
                        ' Oude gets the first two of the last three characters of column 5, so
                        ' references ending in 951-959 give 95 and are excluded; those are the
                        ' lines VrijgevallenReserveringen processes. References of three
                        ' characters or fewer get an empty Oude.
                        If SL(SLk, 5).Length <= 3 Then
                            Oude = ""
                        Else
                            Oude = SL(SLk, 5).Substring(SL(SLk, 5).Length - 3)
                            Oude = Oude.Substring(0, 2)
                        End If
                        ' aantalW > 0 alleen reex WN en aanvulgewaarborgd
                        If AantalW > 0 AndAlso Val(SL(SLk, 1)) = AantalW And Not Oude = "95" Then
                            ResC(ResNr) = ResC(ResNr) - Val(SL(SLk, 3))
                            If ResStam(ResNr, 6) = "V" Then        'Verlofsaldi --> bij reductie 0
                                ResC(ResNr) = 0
                            End If
                        End If
                    Next SLk
                End If
                ' Einde resnummer van 1..9
            Next ResNr
            ' Einde proc
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - ControleLoonCode143"
            ErPres()
        End Try
    End Sub

    '---------------------------------------------------------------------
    Public Sub CumulatievenReserveringen()
        '---------------------------------------------------------------------
        Dim bedr As String
        Dim reserv As Integer
        '
        Try
            Fase = 0
            ErBnaam = ""

            For reserv = 1 To 9
                ' A field shorter than 24 characters leaves that ResC entry at whatever value it
                ' already held.
                If Emp(110 + reserv).Length >= 24 Then
                    ' A trailing minus marks a negative amount read from the 8 characters at
                    ' position 15. Otherwise the last 7 characters are used, so 0012345 becomes
                    ' 123.45.
                    If Emp(110 + reserv).Substring(Emp(110 + reserv).Length() - 1, 1) = "-" Then
                        bedr = Emp(110 + reserv).Substring(15, 8)
                        ResC(reserv) = Math.Round((Val(bedr) / 100) * -1, 2)
                    Else
                        bedr = Emp(110 + reserv).Substring(Emp(110 + reserv).Length() - 7)
                        ResC(reserv) = Math.Round(Val(bedr) / 100, 2)
                    End If
                End If
            Next reserv

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CumulatievenReserveringen"
            ErPres()
        End Try
    End Sub
    '---------------------------------------------------------------------
    Public Sub PrintVeel(ByVal salarisSpecificaties As List(Of objSalarisSpecificatie))
        '---------------------------------------------------------------------
        Dim dsNr As Integer
        '
        Try
            Fase = 0
            ErBnaam = ""
            '
            Fase = 8
            '
            For dsNr = 1 To DSteller
                '
                Fase = 10
                ' Offsets count from the end of the key: a key ending in 0421234567890 yields WgNr
                ' 042 and EmpNr 3456.
                WgNr = DS(dsNr, 1).Substring(DS(dsNr, 1).Length() - 13, 3)
                Fase = 20
                EmpNr = DS(dsNr, 1).Substring(DS(dsNr, 1).Length() - 8, 4)
                Fase = 30
                LeesWgStam()
                Fase = 40
                LeesEmpStam()
                Fase = 50
                LeesReserveringen(WgNr)
                Fase = 60
                LeesWgAfd()
                Fase = 70
                '
                LeesLoonKode(WgNr)
                '
                Fase = 80
                '
                WensSlip = DS(dsNr, 2)
                '
                Fase = 90
                CumulatievenReserveringen()
                Fase = 100
                '
                VoorElkeSlip(salarisSpecificaties)
                '
            Next dsNr
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - PrintVeel"
            ErPres()
        End Try
    End Sub
End Module
