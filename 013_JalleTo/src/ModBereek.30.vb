' Computes payroll figures for the current employee from shared module state and writes the
' results back into shared storage: a summed amount into SL(4, 1), a minimum wage into SL(3, 1), a
' minimum hourly wage into MinimumUurloon, a formatted amount into GrI, and a set of Aow-related
' flags. The routines read module-level inputs such as Emp, PerDatum, PerBeginDd, ditJaar and
' Leeftijd, so the caller must fill these first. Most routines advance Fase step by step, and
' every routine catches exceptions by setting ErModule and calling ErPres, so Fase shows which
' step failed. The date helpers and the yes/no dialog are small standalone utilities.
Imports SelnoDor
Partial Module ModBereek

    ''' <summary>
    ''' Sums SL(D, 3) over rows 20 to slLaatste, with the code in SL(D, 1) deciding each row. Codes
    ''' 100–199 are subtracted when character 28 of LK(4, code - 100) is "T", or added when
    ''' character 18 is "J". Codes 400–409 and 700–899 are added unconditionally. Codes 951–959 are
    ''' added only when the matching ResStam record has "W" in field 13. Then SL(12, 6) through
    ''' SL(12, 9) are subtracted, and the result is rounded and stored.
    ''' </summary>
    Public Sub BerekenenKostprijs()
        Try
            ErBnaam = ""
            Fase = 0
            ' Berekenen voordeel excedent
            Dim VoordeelExcedent As Double
            For D = 20 To slLaatste
                ' A row whose code falls outside every range adds nothing.
                If ConvertToInt32(SL(D, 1)) >= 100 And ConvertToInt32(SL(D, 1)) < 200 Then
                    Fase = 4
                    ' Via excedent
                    If Mid(LK(4, ConvertToInt32(SL(D, 1)) - 100), 28, 1) = "T" Then
                        VoordeelExcedent -= Val(SL(D, 3))
                    ElseIf Mid(LK(4, ConvertToInt32(SL(D, 1)) - 100), 18, 1) = "J" Then
                        VoordeelExcedent += Val(SL(D, 3))
                    End If
                ElseIf ConvertToInt32(SL(D, 1)) >= 400 And ConvertToInt32(SL(D, 1)) < 410 Then
                    Fase = 6
                    ' Vergoedingen
                    VoordeelExcedent += Val(SL(D, 3))
                ElseIf ConvertToInt32(SL(D, 1)) >= 700 And ConvertToInt32(SL(D, 1)) < 900 Then
                    Fase = 8
                    ' Cliëntafhankelijk
                    VoordeelExcedent += Val(SL(D, 3))
                ElseIf ConvertToInt32(SL(D, 1)) >= 951 And ConvertToInt32(SL(D, 1)) <= 959 Then
                    Fase = 9
                    ' Reserveringen
                    Dim ResRecnr As Integer
                    ' For example, code 953 maps to ResStam record 3, so only records 1 to 9 can
                    ' be reached.
                    ResRecnr = ConvertToInt32(SL(D, 1)) - 950
                    If ResStam(ResRecnr, 13) = "W" Then
                        VoordeelExcedent += Val(SL(D, 3))
                    End If
                End If
            Next D
            ' Ontstaanskosten
            VoordeelExcedent -= Val(SL(12, 6))
            ' The four row-12 amounts are subtracted as they are, whatever their sign.
            VoordeelExcedent -= Val(SL(12, 7))
            VoordeelExcedent -= Val(SL(12, 8))
            VoordeelExcedent -= Val(SL(12, 9))

            Fase = 20
            ' Rounding happens before the text conversion, so SL(4, 1) holds at most two decimals.
            VoordeelExcedent = AfrondXDec(VoordeelExcedent, 2)
            SL(4, 1) = DoubleToString(VoordeelExcedent)


        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenenKostprijs"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared Aow flags by comparing target dates against the period dates. Each target
    ''' date is birth date Emp(10) plus years and months taken from AP, or from the birth-date band
    ''' further down. Each comparison uses DateDiff in days, and a result of zero or more means the
    ''' target date falls on or before the compared date.
    ''' </summary>
    Public Sub VraagAowGerechtigd()
        Try
            Fase = 0
            ErBnaam = ""
            Dim TalChk As Long

            ' eerste check persoon waarvan gevraagd
            Fase = 3
            ' The flags are reset up front so that values left over from a previous call cannot
            ' carry through.
            RechtAowVorigJaar = False
            RechtAowEindMnd = False
            RechtAowPerDatum = False
            RechtAowPerdatumMin2Jaar = False
            RechtVerlaagWia = False

            ' in vorig jaar
            Fase = 5

            Fase = 7
            Dim ZetDatum As Date
            ' This first target uses AP(34) years and AP(35) months. It is compared only with the
            ' last December day of the year before AP(33).
            ZetDatum = DateAdd("yyyy", AP(34), ConvDatum(Emp(10)))
            ZetDatum = DateAdd("m", AP(35), ZetDatum)
            ' 31 december vorig jaar
            Fase = 11

            Dim Datum1 As String
            Dim yyDatum As Date
            Dim Jaar As Integer
            Jaar = ConvertToInt32(AP(33)) - 1
            ' For example, AP(33) holding year Y gives the text for the last day of December of
            ' year Y - 1.
            Datum1 = "31/12/" & Jaar
            yyDatum = ConvDatum(Datum1)
            TalChk = DateDiff("d", ZetDatum, yyDatum)
            Fase = 15
            If TalChk >= 0 Then
                RechtAowPerDatum = True
                RechtAowVorigJaar = True
            Else
                RechtAowPerDatum = False
                RechtAowVorigJaar = False

            End If

            ' Bij overgang RO check ingange per datum
            Fase = 24
            IsInDezePeriodeAowerGeworden = False
            ' Only when the first check fails is a second target, built from AP(3) and AP(4),
            ' tested against PerDatum.
            If RechtAowPerDatum = False Then
                Fase = 26
                ZetDatum = DateAdd("yyyy", AP(3), ConvDatum(Emp(10)))
                ZetDatum = DateAdd("m", AP(4), ZetDatum)

                Fase = 29
                TalChk = DateDiff("d", ZetDatum, ConvDatum(PerDatum))
                If TalChk >= 0 Then
                    RechtAowPerDatum = True
                    Fase = 31
                    ' A target date after PerBeginDd but not after PerDatum lies inside the
                    ' current period, which is what IsInDezePeriodeAowerGeworden records.
                    TalChk = DateDiff("d", ZetDatum, ConvDatum(PerBeginDd))
                    If TalChk < 0 Then
                        IsInDezePeriodeAowerGeworden = True
                    End If
                End If
            End If

            Fase = 101
            If RechtAowPerDatum Then
                Fase = 103
                RechtAowEindMnd = True
            Else
                Fase = 105
                Dim DatumPeriodeVanaf As Date
                ' Adding one month, taking day 1 of that month and stepping back one day gives the
                ' last day of PerDatum's month. For example, a PerDatum in mid-March gives the
                ' last day of March.
                DatumPeriodeVanaf = DateAdd("m", 1, ConvDatum(PerDatum))
                Fase = 106
                Oude = "01/" & Month(DatumPeriodeVanaf) & "/" & Year(DatumPeriodeVanaf)
                Fase = 107
                DatumPeriodeVanaf = DateAdd("d", -1, ConvDatum(Oude))
                Fase = 109
                ZetDatum = DateAdd("yyyy", AP(3), ConvDatum(Emp(10)))
                ZetDatum = DateAdd("m", AP(4), ZetDatum)
                Fase = 111
                TalChk = DateDiff("d", ZetDatum, DatumPeriodeVanaf)
                If TalChk >= 0 Then
                    RechtAowEindMnd = True
                End If

            End If
            Fase = 121
            RechtAowWelVerzekerd = False

            ' ZetDatum here still holds the month-end target built in the Else branch above.
            If RechtAowEindMnd And (Not RechtAowPerDatum) Then
                ' Niet aow gerechtigd. Rechten ophalen
                If ConvDatum(PerDatum) < ZetDatum Then
                    RechtAowWelVerzekerd = True
                End If


            End If


            Fase = 150
            ' Hierna de Standaardblokkades 
            Dim WarenLeeftijd As Double
            Dim WarenMaanden As Double
            WarenLeeftijd = 0
            WarenMaanden = 0

            ' Birth-date bands map to an age in years and months. A birth date outside all bands
            ' leaves both values at 0, which switches off the two-year and five-year checks below.
            If ConvDatum(Emp(10)) >= ConvDatum("01-11-1949") And ConvDatum(Emp(10)) < ConvDatum("01-10-1950") Then
                WarenLeeftijd = 65
                WarenMaanden = 3
            ElseIf ConvDatum(Emp(10)) > ConvDatum("30-09-1950") And ConvDatum(Emp(10)) < ConvDatum("01-07-1951") Then
                WarenLeeftijd = 65
                WarenMaanden = 6
            ElseIf ConvDatum(Emp(10)) > ConvDatum("30-06-1951") And ConvDatum(Emp(10)) < ConvDatum("01-04-1952") Then
                WarenLeeftijd = 65
                WarenMaanden = 9
            ElseIf ConvDatum(Emp(10)) > ConvDatum("31-03-1952") And ConvDatum(Emp(10)) < ConvDatum("01-01-1953") Then
                WarenLeeftijd = 66
                WarenMaanden = 0
            ElseIf ConvDatum(Emp(10)) > ConvDatum("31-12-1952") And ConvDatum(Emp(10)) < ConvDatum("01-09-1955") Then
                WarenLeeftijd = 66
                WarenMaanden = 4
            ElseIf ConvDatum(Emp(10)) > ConvDatum("31-08-1955") And ConvDatum(Emp(10)) < ConvDatum("01-06-1956") Then
                WarenLeeftijd = 66
                WarenMaanden = 7
            ElseIf ConvDatum(Emp(10)) > ConvDatum("31-05-1956") And ConvDatum(Emp(10)) < ConvDatum("01-03-1957") Then
                WarenLeeftijd = 66
                WarenMaanden = 10
            ElseIf ConvDatum(Emp(10)) >= ConvDatum("28-02-1957") Then
                WarenLeeftijd = 67
                WarenMaanden = 0
            End If

            Fase = 161
            ' Bereken Rechten in
            Dim jRch As Integer
            jRch = ditJaar - 1
            If RechtAowPerDatum Then
                RechtAowPerdatumMin2Jaar = True
            Else
                Fase = 162
                '  twee jaar verhoogd met rechten
                Fase = 163
                ' The target is the band age minus two years. For example, a band of 66 years 4
                ' months checks birth date plus 64 years 4 months against PerDatum.
                If WarenLeeftijd <> 0 And RechtAowPerdatumMin2Jaar = False Then
                    ZetDatum = DateAdd("yyyy", (WarenLeeftijd - 2), ConvDatum(Emp(10)))
                    ZetDatum = DateAdd("m", WarenMaanden, ZetDatum)
                    Fase = 29
                    TalChk = DateDiff("d", ZetDatum, ConvDatum(PerDatum))
                    If TalChk >= 0 Then
                        RechtAowPerdatumMin2Jaar = True
                    End If
                End If
            End If

            Fase = 171
            ' Bereken Rechten in
            If RechtAowPerDatum Then
                RechtVerlaagWia = True
            Else
                ' Verlaging voor sociale werkvoorziening
                ' 5 jaar verlaagd met rechten
                Fase = 172
                Fase = 173
                ' The target is the band age minus five years, with band months added only below
                ' 67, then moved two months earlier. For example, 66 years 7 months gives birth
                ' date plus 61 years 5 months, and 67 years gives 61 years 10 months.
                If WarenLeeftijd <> 0 And RechtVerlaagWia = False Then
                    ZetDatum = DateAdd("yyyy", (WarenLeeftijd - 5), ConvDatum(Emp(10)))
                    If WarenLeeftijd < 67 Then
                        ZetDatum = DateAdd("m", WarenMaanden, ZetDatum)
                    End If
                    ZetDatum = DateAdd("m", -2, ZetDatum)
                    Fase = 29
                    TalChk = DateDiff("d", ZetDatum, ConvDatum(PerDatum))
                    If TalChk >= 0 Then
                        RechtVerlaagWia = True
                    End If
                End If
            End If

            Fase = 183

            ' ByzVerm is only ever set here, never cleared, so an earlier value stays when the
            ' employee is not entitled.
            If RechtAowPerDatum Then
                ByzVerm = "AOW-er"
            End If

            Fase = 199

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - VraagAowGerechtigdOud"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Looks up MinLoon at an index built from several parts. The base is Leeftijd limited to
    ''' 15..23, plus 100 for "83 BBL". Emp(90) adds an offset: 10 for codes 0, 3 and 5, and minus 10
    ''' for code 4. Another 40 is added when PerDatum falls in or after WarenDatum's month. The
    ''' result is then multiplied by 3, 12 or 4 for Emp(90) codes 3, 5 and 2. For example, age 19,
    ''' code 3 and a late PerDatum give MinLoon(69) times 3.
    ''' </summary>
    Public Sub BerekenMinimumloon()
        Try
            Dim WLeeftijd As Integer
            Fase = 139
            Dim Toevoeger As Integer
            Toevoeger = 0
            Dim WarenDatum As Date
            Dim TalChk As Integer
            Dim PreDatum As Date

            ' aanmaken leeftijd als laatste dag
            Fase = 140
            ' Leeftijd must already be filled in. Unlike BerekenMinimumUurloon, this routine does
            ' not compute it, and a 0 is simply clamped to 15.
            WLeeftijd = Leeftijd
            If WLeeftijd > 23 Then
                WLeeftijd = 23
            End If
            If WLeeftijd < 15 Then
                WLeeftijd = 15
            End If
            Fase = 141
            ' Aanpassing BBL ouder kwalificaties
            If Emp(40) = "83 BBL" Then
                WLeeftijd = WLeeftijd + 100
            End If

            Fase = 150
            If Val(Emp(90)) = 0 Or Val(Emp(90)) = 3 Or Val(Emp(90)) = 5 Then
                ' alle schalen met aangegeven uren per week
                Toevoeger = Toevoeger + 10
            ElseIf Val(Emp(90)) = 1 Or Val(Emp(90)) = 2 Then
                ' alle schalen niet uren per week 
                ' schaal 1 = .... dit zijn er 2
            ElseIf Val(Emp(90)) = 4 Then
                Toevoeger = Toevoeger - 10
            End If

            Fase = 161
            ' Voeg aan toe rekening houden met opbouw. 
            ErBnaam = PerDatum
            PreDatum = ConvDatum(PerDatum)
            Fase = 101
            WarenDatum = ConvDatum("01/07/" & ditJaar.ToString)
            Fase = 102
            ErBnaam = WarenDatum.ToString & " - " & PreDatum.ToString
            Fase = 103
            ' DateDiff in months counts calendar month boundaries. Since WarenDatum is the first
            ' of its month, any PerDatum in that month or later gives zero or more.
            TalChk = ConvertToInt32(CDec(CDec(DateDiff("m", WarenDatum, PreDatum))))
            If TalChk >= 0 Then
                Toevoeger = Toevoeger + 40
            End If

            Fase = 172
            ' Nu pas de toevoeger toevoegen
            WLeeftijd = WLeeftijd + Toevoeger

            Fase = 183
            Dim DecGrondslag As Double
            DecGrondslag = MinLoon(WLeeftijd)

            If Val(Emp(90)) = 3 Then
                DecGrondslag = DecGrondslag * 3
            ElseIf Val(Emp(90)) = 5 Then
                DecGrondslag = DecGrondslag * 12
            ElseIf Val(Emp(90)) = 2 Then
                DecGrondslag = DecGrondslag * 4
            End If

            Oude = DoubleToString(DecGrondslag)
            SL(3, 1) = Oude
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenMinimumloon"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same MinLoon index as BerekenMinimumloon but without the Emp(90) offset. It then
    ''' divides by Val(WG(18)) to get MinimumUurloon and rounds that up to whole cents when it has
    ''' more than two decimals.
    ''' </summary>
    Public Sub BerekenMinimumUurloon()
        Try
            Dim WLeeftijd As Integer
            Dim Toevoeger As Integer
            Toevoeger = 0
            Dim WarenDatum As Date
            Dim TalChk As Integer
            Dim PreDatum As Date

            ' aanmaken leeftijd als laatste dag
            Fase = 139
            ' When Leeftijd is 0 it is computed and stored in the shared variable, so later
            ' callers see it too.
            If Leeftijd = 0 Then
                Leeftijd = LeeftijdOpDatum(Emp(10), PerDatum)
            End If

            Fase = 8
            WLeeftijd = Leeftijd
            If WLeeftijd > 23 Then
                WLeeftijd = 23
            End If
            If WLeeftijd < 15 Then
                WLeeftijd = 15
            End If
            Fase = 9
            ' Aanpassing BBL ouder kwalificaties
            If Emp(40) = "83 BBL" Then
                WLeeftijd = WLeeftijd + 100
            End If

            Fase = 10

            ' Voeg aan toe rekening houden met opbouw.   

            Fase = 161
            ErBnaam = PerDatum
            PreDatum = ConvDatum(PerDatum)
            Fase = 101
            WarenDatum = ConvDatum("01/07/" & ditJaar.ToString)
            Fase = 102
            ErBnaam = WarenDatum.ToString & " - " & PreDatum.ToString
            Fase = 103
            TalChk = ConvertToInt32(CDec(CDec(DateDiff("m", WarenDatum, PreDatum))))
            If TalChk >= 0 Then
                Toevoeger = Toevoeger + 40
            End If

            Fase = 172
            ' Nu pas de toevoeger toevoegen
            WLeeftijd = WLeeftijd + Toevoeger

            Fase = 183
            ErBnaam = WLeeftijd.ToString
            Dim DecGrondslag As Double
            DecGrondslag = MinLoon(WLeeftijd)

            Fase = 184
            ' This is a Double division, so a zero WG(18) gives an infinite value instead of an
            ' exception.
            MinimumUurloon = DecGrondslag / Val(WG(18))

            Fase = 186
            Try
                ' Decimals are counted on the text, after mapping a comma separator to a point.
                ' For example, 2000 / 173 gives 11.5606..., so the value becomes Ceiling(200000 /
                ' 173) / 100 = 11.57. A result of 12.5 is kept as it is.
                Dim streng = MinimumUurloon.ToString.Replace(",", ".")
                Dim plaats = streng.IndexOf(".")
                If plaats > 0 Then
                    Dim dClobacht = streng.Substring(plaats + 1).Length
                    If dClobacht > 2 Then
                        MinimumUurloon = System.Math.Ceiling(DecGrondslag * 100 / Val(WG(18))) / 100
                    End If
                End If

            Catch ex As Exception
                ' If the decimal check fails for any reason, the hourly wage falls back to 0.
                MinimumUurloon = 0
            End Try

            Fase = 99
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenMinimumUurloon"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Turns ffGrondslag into ten characters, eight integer digits followed by two decimals with no
    ''' separator, and stores it in GrI under a PI or SI key chosen from ffInh.
    ''' </summary>
    Public Sub GrondslagVOORnaarSL16(ByVal ffGrondslag As Double, ByVal ffInh As Integer)
        Try
            Dim TextString As String = ""
            ' For example, 1234.5 becomes "00001234.50" and then "0000123450". A negative value
            ' such as -1234.5 gives "-000123450", because one leading zero is dropped to keep the
            ' same length.
            TextString = Format(ffGrondslag, "00000000.00")
            If TextString.Substring(0, 1) = "-" Then
                Oude = "-" & TextString.Substring(2, 7) & Microsoft.VisualBasic.Right(TextString, 2)
            Else
                Oude = Left(TextString, 8) & Microsoft.VisualBasic.Right(TextString, 2)
            End If

            ' For example, ffInh 50 gives 1, stored as "PI0" in GrI(0), and ffInh 650 gives 21,
            ' stored as "SI0" in GrI(20). Parts 11 to 20 (ffInh 350 to 620) are stored only when
            ' WG(ffInh + 2) equals "SPAWW", compared case-insensitively.
            Dim GrondslagDeel As Integer = ConvertToInt32((ffInh - 20) / 30)
            If GrondslagDeel < 11 Then
                Oude = "PI" & DoubleToString(GrondslagDeel - 1) & "=" & Oude
                GrI(GrondslagDeel - 1) = Oude
            ElseIf GrondslagDeel > 20 Then
                Oude = "SI" & DoubleToString(GrondslagDeel - 20 - 1) & "=" & Oude
                GrI(GrondslagDeel - 1) = Oude
            ElseIf GrondslagDeel >= 11 And GrondslagDeel <= 20 _
                AndAlso WG(ffInh + 2).ToUpper = "SPAWW" Then
                Oude = "PI" & DoubleToString(GrondslagDeel - 1) & "=" & Oude
                GrI(GrondslagDeel - 1) = Oude
            End If

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - GrondslagVOORnaarSL16"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' The result depends only on whether ConvertToDate accepts Emp(14). An exception is reported
    ''' and also returns False.
    ''' </summary>
    Public Function CheckDatumInDienst(periodeDatum As String) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            Dim l As Date
            If ConvertToDate(Emp(14), l, "00/00/0000", False, "") Then
                Return True

            End If
            Return False
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckDatumInDienst"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds dd/mm/yyyy text by padding day and month to two digits. For example, day 5 of month 3
    ''' gives "05/03/" followed by the year. If building the text fails, the result stays empty.
    ''' </summary>
    Public Function ConvertDdtoString(indeet As Date) As String
        Dim uitt As String = ""
        Try
            Dim maand, dag As String

            dag = indeet.Day.ToString
            If dag.Length = 1 Then
                dag = "0" & dag
            End If

            maand = indeet.Month.ToString
            If maand.Length = 1 Then
                maand = "0" & maand
            End If

            uitt = dag & "/" & maand & "/" & indeet.Year.ToString
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - ConvertDdtoString"
            ErPres()
        End Try

        Return uitt
    End Function
    ''' <summary>
    ''' Asks a yes/no question about applying the day table, with rough guidance, and returns True
    ''' only for Yes. The text passes through the shared Oude, MessKop and MessBody variables, which
    ''' are overwritten.
    ''' </summary>
    Public Function StelDeDagtabelVraag() As Boolean
        Dim uitt As Boolean = False
        Try
            Oude = "Wilt u de dagtabel toepassen?"
            Oude &= Environment.NewLine
            Oude &= Environment.NewLine
            Oude &= "Zeer globale richtlijnen:"
            Oude &= Environment.NewLine
            Oude &= "Parttimer? > Nee."
            Oude &= Environment.NewLine
            Oude &= "Oproepkracht met verschijningsplicht? > Nee."
            Oude &= Environment.NewLine
            Oude &= "Oproepkracht zonder verschijningsplicht? > Ja."
            Oude &= Environment.NewLine
            Oude &= "Fulltimer dit tijdvak in/uit dienst getreden? > Ja."
            Oude &= Environment.NewLine
            Oude &= "Klik op Help voor meer informatie."

            MessKop = "LogiSal Tabelkeuze"
            MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - StelDeDagtabelVraag"
            ErPres()
        End Try

        ' This is reached only after an exception, and returns False.
        Return uitt
    End Function
End Module
