' Fills the PR grid with the printed rows of a slip and builds a label string from fixed character
' positions in SL. Slipmaak clears PR, then walks SL rows 20 to SlLaatste and hands each row to a
' helper chosen by the numeric code in column 1. Each helper takes the shared row counter RegelNr
' by reference and advances it when it adds a row, so the routines must run in order. InhNr
' carries the last 2xx code into the 3xx handler, which lets a matching 3xx row be merged into the
' line above it. Each routine catches its own errors, sets ErModule and calls ErPres.
Option Strict Off
Option Explicit On

Imports C1.C1Report
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports SelnoDor

Partial Module PrintenSlipsGeneral
    ''' <summary>
    ''' Joins four parts: a colour or code label, a period suffix, a yes/no flag and a region
    ''' suffix. For example, SL(2,1) = "10321" with SL(3,9) empty gives "Groen" (digit 3 is "2"),
    ''' "-kw" (digit 4 is "1"), "/Ja" (digit 0 is "1") and "/NL", so the result is "Groen-kw/Ja/NL".
    ''' </summary>
    Private Function MaakTabelLoonHeffingString() As String
        Try
            ' Samenstellen loonheffingstabel en kop Duits
            Fase = 0
            ErBNaam = EmpNr
            Dim TabelNaam As String
            Dim B2 As String
            Dim B4 As String = ""
            Dim B5 As String
            Dim B6 As String
            Dim B9 As String
            Try
                ' Codes 226, 227 and 228 all give "Byz". If SL(2,1) is shorter than five
                ' characters, Substring throws and the catch falls back to White/Wit.
                B9 = SL(2, 1).Substring(2, 3)
                If B9 = "220" Then
                    B2 = "Art"
                ElseIf B9 = "221" Then
                    B2 = "ArB"
                ElseIf B9 = "940" Then
                    B2 = "Ano"
                ElseIf B9 = "210" Then
                    B2 = "Aan"
                ElseIf B9 = "226" Then
                    B2 = "Byz"
                ElseIf B9 = "227" Then
                    B2 = "Byz"
                ElseIf B9 = "228" Then
                    B2 = "Byz"
                Else
                    ' For any code not listed, the digit at index 3 alone picks Green or White.
                    ' Engels switches each text to English.
                    If SL(2, 1).Substring(3, 1) = "2" Then
                        B2 = If(Engels, "Green", "Groen")
                    Else
                        B2 = If(Engels, "White", "Wit")
                    End If
                End If
            Catch ex As Exception
                Err.Clear()
                B2 = If(Engels, "White", "Wit")
            End Try
            Fase = 4
            Try
                ' A "TD=" marker in SL(19,4) comes first and overrides the period digit at index
                ' 4. If nothing matches, B4 stays empty and the name has no period part.
                If SL(19, 4).IndexOf("TD=") <> -1 Then
                    B4 = If(Engels, "-day", "-dag")
                ElseIf SL(2, 1).Substring(4, 1) = "1" Then
                    B4 = If(Engels, "-Q", "-kw")
                ElseIf SL(2, 1).Substring(4, 1) = "2" Then
                    B4 = If(Engels, "-month", "-maand")
                ElseIf SL(2, 1).Substring(4, 1) = "3" Then
                    B4 = "-week"
                ElseIf SL(2, 1).Substring(4, 1) = "4" Then
                    B4 = "-4week"
                ElseIf SL(2, 1).Substring(4, 1) = "5" Then
                    B4 = If(Engels, "-day", "-dag")
                ElseIf SL(2, 8) = "Student" Then
                    B4 = If(Engels, "-Q", "-kw")
                End If
            Catch ex As Exception
                Err.Clear()
                ' After an exception, the Student check is the only way to still get a period
                ' suffix.
                If SL(2, 8) = "Student" Then
                    B4 = If(Engels, "-Q", "-kw")
                End If
            End Try
            Fase = 8
            Fase = 12
            If SL(2, 1).Substring(0, 1) = "1" Then B5 = If(Engels, "/Yes", "/Ja") Else B5 = If(Engels, "/No", "/Nee")
            Fase = 17
            B6 = "/NL"
            ' Only values 1 to 4 change the suffix. Zero, empty or non-numeric text, which Val
            ' turns into 0, keeps "/NL".
            Select Case Val(SL(3, 9))
                Case 1
                    B6 = "/LK"
                Case 2
                    B6 = "/DL"
                Case 3
                    B6 = "/BE"
                Case 4
                    B6 = "/SA"
            End Select
            Fase = 74
            TabelNaam = B2 & B4 & B5 & B6
            MaakTabelLoonHeffingString = TabelNaam
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - MaakTabelLoonHeffingString"
            ErPres()
            ' On any failure the caller gets an empty string, after ErPres has been called.
            MaakTabelLoonHeffingString = ""
        End Try
    End Function
    Private Sub Slipmaak()
        Try
            Fase = 0
            ErBNaam = ""
            Dim RegelNr As Integer = 1
            Dim InhNr As Integer
            Dim BVergoedingenAanhef As Boolean = False
            ' Clears the first 408 elements in storage order, so that values from an earlier run
            ' do not show in the new grid.
            Array.Clear(PR, 0, 408)
            'Read cells
            For Teller As Integer = 20 To SlLaatste
                If Val(SL(Teller, 1)) >= 100 And Val(SL(Teller, 1)) < 180 Then 'Loongegevens printen
                    LoongegevensForReport(RegelNr, Teller)
                ElseIf Val(SL(Teller, 1)) >= 200 And Val(SL(Teller, 1)) < 300 Then 'Inhoudingen printen
                    InhoudingenForReport(RegelNr, Teller, InhNr)
                ElseIf Val(SL(Teller, 1)) >= 300 And Val(SL(Teller, 1)) < 400 Then 'Bijzondere Inhoudingen printen
                    BijzondereInhoudingenForReport(RegelNr, Teller, InhNr)
                ElseIf Val(SL(Teller, 1)) >= 400 And Val(SL(Teller, 1)) < 500 Then 'Loonheffingsgegevens printen
                    LoonheffingsGegevensForReport(RegelNr, Teller)
                ElseIf Val(SL(Teller, 1)) >= 700 And Val(SL(Teller, 1)) < 800 Then 'Werkgeversdelen voorschotbelaste loon printen
                    WerkgeversDelenVoorSvwLoonForReport(RegelNr, Teller, InhNr)
                ElseIf Val(SL(Teller, 1)) >= 800 And Val(SL(Teller, 1)) < 900 Then 'Werkgeversdelen bijzondere premiegrondslagen printen
                    WerkgeversDelenBijzonderForReport(RegelNr, Teller, InhNr)
                End If
            Next Teller
            ' Leaves two empty rows between the code lines and the section that follows.
            RegelNr += 2
            ' The length check keeps Substring from throwing when WG(40) is shorter than 39
            ' characters. The flag sits at position 39 (index 38).
            If WG(40).Length >= 39 AndAlso WG(40).Substring(38, 1) = "1" Then
                OfficieelNettForReport(RegelNr)
                RegelNr += 2
            End If
            For Teller As Integer = 20 To SlLaatste
                If Val(SL(Teller, 1)) >= 180 And Val(SL(Teller, 1)) < 200 Then 'Bijzondere Vergoedingen lezen
                    ' The result is overwritten on each 18x row, so only the last matching row
                    ' decides whether one extra row is added below.
                    BVergoedingenAanhef = BijzondereVergoedingenForReport(RegelNr, Teller)
                End If
            Next Teller
            If BVergoedingenAanhef Then RegelNr += 1
            NettoGegevensForReport(RegelNr)
            NettogegevensBouwForReport(RegelNr)
            NettoGegevensTweedeDerdeForReport(RegelNr)
            BankSparenForReport(RegelNr)
            'Snipperuren
            SnipBlok = SnipperUrenNaarPrintMatrix()
            KostenBeschikkingArtiestForReport(RegelNr)
            NedecoVrijstellingForReport(RegelNr)
            ' Regels is fixed here, after the last routine that takes RegelNr. The two calls that
            ' follow do not receive the counter.
            Regels = RegelNr + 1
            ReserveringPerStukNaarPrintmatrix()
            'TvTgegevens
            TvtGegevensForReport()
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - Slipmaak"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when it added a row. An LK(4) entry with "J" at index 23 or "T" at index
    ''' 27 suppresses the row. PadRight(28) makes sure both indexes exist.
    ''' </summary>
    Private Function LoongegevensForReport(ByRef printTeller As Integer, slipTeller As Integer) As Boolean
        Dim PrintInhoudingAanhef As Boolean = False
        Try
            Fase = 0
            ErBNaam = ""
            If Val(SL(slipTeller, 1)) >= 100 And Val(SL(slipTeller, 1)) < 180 Then 'Loongegevens printen
                Dim LoonCodeInfo As String = LK(4, ConvertToInt32(SL(slipTeller, 1)) - 100).PadRight(28)
                If LoonCodeInfo.Substring(23, 1) <> "J" And LoonCodeInfo.Substring(27, 1) <> "T" Then
                    PrintInhoudingAanhef = True
                    Fase = 20
                    printTeller += 1
                    PR(printTeller, 1) = LK(2, ConvertToInt32(SL(slipTeller, 1)) - 100)
                    ' Text after the first ten characters of column 5 can replace the label. A
                    ' three-character value starting with "9" or a number from 1 to 19 keeps the
                    ' LK(2) label; other text is printed as the label. For example,
                    ' "0000000001ABCD" gives "ABCD".
                    If Len(SL(slipTeller, 5)) > 10 Then
                        Oude = VB.Right(SL(slipTeller, 5), Len(SL(slipTeller, 5)) - 10)
                        If Oude.Length = 3 And Oude.Substring(0, 1) = "9" Then
                            PR(printTeller, 1) = LK(2, ConvertToInt32(SL(slipTeller, 1)) - 100)
                        ElseIf Oude.Length > 3 Then 'Vanwege volledige splitsing
                            Fase = 216
                            PR(printTeller, 1) = Oude
                        ElseIf Val(Oude) > 0 And Val(Oude) < 20 Then 'Vanwege volledige splitsing
                            PR(printTeller, 1) = LK(2, ConvertToInt32(SL(slipTeller, 1)) - 100)
                        Else
                            PR(printTeller, 1) = Oude
                        End If
                    End If
                    Fase = 21
                    ' Commas are replaced because Val only reads "." as a decimal point: "12,50"
                    ' would otherwise give 12 instead of 12.5.
                    If Val(SL(slipTeller, 2)) <> 0 Then PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
                    Fase = 22
                    If Val(SL(slipTeller, 4)) <> 0 Then
                        PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 3, False, False, False, 0)
                        ' Drops a single trailing zero from the three-decimal value: "1.250"
                        ' becomes "1.25" and "2.000" becomes "2.00".
                        If PR(printTeller, 5).Substring(PR(printTeller, 5).Length - 1) = "0" Then PR(printTeller, 5) = PR(printTeller, 5).Substring(0, PR(printTeller, 5).Length - 1)
                    End If
                    Fase = 23
                    ' Column 6 is filled only when character 10 of column 5 is "1". The length
                    ' check keeps Substring in range.
                    If SL(slipTeller, 5).Length >= 10 AndAlso SL(slipTeller, 5).Substring(9, 1) = "1" Then
                        PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                    End If
                End If
                Fase = 25
                ' Needs PrintInhoudingAanhef, because without a new row printTeller still points
                ' at an earlier line that must not be overwritten.
                If PrintInhoudingAanhef AndAlso Mid(SL(slipTeller, 5), 5, 1) = "1" Then
                    PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                End If
            End If
            LoongegevensForReport = PrintInhoudingAanhef
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - LoongegevensForReport"
            ErPres()
            LoongegevensForReport = PrintInhoudingAanhef
        End Try
    End Function
    ''' <summary>
    ''' Always adds a row. The label comes from WG at (code − 200) × 30 + 20; for example, code 205
    ''' reads WG(170).
    ''' </summary>
    Private Sub InhoudingenForReport(ByRef printTeller As Integer, slipTeller As Integer, ByRef inhNr As Integer)
        Try
            Fase = 0
            ErBNaam = ""
            Fase = 20
            printTeller += 1
            PR(printTeller, 1) = WG((ConvertToInt32(SL(slipTeller, 1)) - 200) * 30 + 20)
            PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
            Fase = 21
            If Val(SL(slipTeller, 4)) <> 0 Then
                PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 3, False, False, False, 0)
                If PR(printTeller, 5).Substring(PR(printTeller, 5).Length - 1) = "0" Then PR(printTeller, 5) = PR(printTeller, 5).Substring(0, PR(printTeller, 5).Length - 1)
            End If
            Fase = 22
            If Mid(SL(slipTeller, 5), 10, 1) = "1" Then
                PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
            End If
            Fase = 24
            ' Character 5 of column 5 chooses the column 3 amount: "1" shows the full amount and
            ' "5" shows half, rounded to two decimals, so 25.30 gives 12.65.
            If Mid(SL(slipTeller, 5), 5, 1) = "1" Then
                PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
            ElseIf Mid(SL(slipTeller, 5), 5, 1) = "5" Then
                Getal = Val(SL(slipTeller, 3))
                Getal = Math.Round(Getal * 0.5, 2)
                PR(printTeller, 3) = FormatNumber(Getal, 2, False, False, False, 0)
            End If
            Fase = 25
            ' Keeps the code so that a following 3xx row whose code is 100 higher can merge into
            ' this row.
            inhNr = ConvertToInt32(SL(slipTeller, 1))
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - InhoudingenForReport"
            ErPres()
        End Try
    End Sub
    Private Sub BijzondereInhoudingenForReport(ByRef printTeller As Integer, slipTeller As Integer, ByRef inhNr As Integer)
        Try
            Fase = 0
            ErBNaam = ""
            ' Merges when SamenVoegen is set and the code minus 100 equals inhNr; for example, 305
            ' after 205. No row is added: the sums of the previous SL row (slipTeller − 1) and
            ' this one overwrite columns 4, 6 and 3 of the current PR row. This relies on the
            ' previous SL row being the matching 2xx row.
            If SamenVoegen And Val(SL(slipTeller, 1)) - 100 = inhNr Then
                Fase = 21
                Getal = Val(SL(slipTeller - 1, 2).Replace(",", ".")) + Val(SL(slipTeller, 2).Replace(",", "."))
                Getal = Math.Round(Getal, 2)
                PR(printTeller, 4) = FormatNumber(Getal, 2, False, False, False, 0)
                Getal = Val(SL(slipTeller - 1, 3).Replace(",", ".")) + Val(SL(slipTeller, 3).Replace(",", "."))
                Getal = Math.Round(Getal, 2)
                PR(printTeller, 6) = FormatNumber(Getal, 2, False, False, False, 0)
                Fase = 23
                If Mid(SL(slipTeller, 5), 5, 1) = "1" Then
                    Getal = Val(SL(slipTeller - 1, 3).Replace(",", ".")) + Val(SL(slipTeller, 3).Replace(",", "."))
                    Getal = Math.Round(Getal, 2)
                    PR(printTeller, 3) = FormatNumber(Getal, 2, False, False, False, 0)
                ElseIf Mid(SL(slipTeller, 5), 5, 1) = "5" Then
                    Getal = Val(SL(slipTeller - 1, 3).Replace(",", ".")) + Val(SL(slipTeller, 3).Replace(",", "."))
                    Getal = Math.Round(Getal * 0.5, 2)
                    PR(printTeller, 3) = FormatNumber(Getal, 2, False, False, False, 0)
                End If
            Else
                Fase = 24
                printTeller += 1
                ' Uses the same WG slot formula shifted by 300, so code 305 also reads WG(170),
                ' the same label as code 205.
                PR(printTeller, 1) = WG((ConvertToInt32(SL(slipTeller, 1)) - 300) * 30 + 20)
                PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
                If Val(SL(slipTeller, 4)) <> 0 Then
                    PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 3, False, False, False, 0)
                    If PR(printTeller, 5).Substring(PR(printTeller, 5).Length - 1) = "0" Then PR(printTeller, 5) = PR(printTeller, 5).Substring(0, PR(printTeller, 5).Length - 1)
                End If
                ' Unlike the 2xx handler, column 6 is always filled here.
                PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                Fase = 26
                If Mid(SL(slipTeller, 5), 5, 1) = "1" Then
                    PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                ElseIf Mid(SL(slipTeller, 5), 5, 1) = "5" Then
                    Getal = Val(SL(slipTeller, 3))
                    Getal = Math.Round(Getal * 0.5, 2)
                    PR(printTeller, 3) = FormatNumber(Getal, 2, False, False, False, 0)
                End If
            End If
            ' Clearing inhNr means a second 3xx row with the same code gets its own line instead
            ' of merging again.
            inhNr = 0
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - BijzondereInhoudingenForReport"
            ErPres()
        End Try
    End Sub
End Module
