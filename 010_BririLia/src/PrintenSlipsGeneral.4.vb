' Fills rows of the two-dimensional PR array for a salary report, using entries of SL and settings
' in WG, LK, Emp and ResStam. Every routine shares the row cursor printTeller by reference, but
' they move it differently: most advance it before writing a new row,
' BijzondereVergoedingenForReport advances it after writing, and the netto routines write at the
' current row without moving it, so callers must position it for each one.
' WerkgeversDelenVoorSvwLoonForReport and WerkgeversDelenBijzonderForReport also pass inhNr, which
' lets a later entry merge into the row of an earlier one. Amounts are read with Val after a
' decimal comma is turned into a dot, because Val stops reading at a comma. Each routine resets
' Fase and ErBnaam and raises Fase as it goes; on any exception it records its name in ErModule
' and calls ErPres, and rows already written stay in place.
Imports SelnoDor

Partial Module PrintenSlipsGeneral

    ''' <summary>
    ''' Adds one row for the tax entry at slipTeller and picks its label from the code in SL column
    ''' 1. The checks run in order and later matches overwrite earlier ones, so codes 411 and 499
    ''' replace whatever label came before, including the "(voordeelregel)" suffix added at step 23.
    ''' </summary>
    Private Sub LoonheffingsGegevensForReport(ByRef printTeller As Integer, ByVal slipTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 21
            ' The row is claimed before any label is known, so an unrecognised code still produces
            ' a row labelled "Onbekende post".
            printTeller = printTeller + 1
            PR(printTeller, 1) = "Onbekende post"
            If Val(SL(slipTeller, 1)) = 401 Then PR(printTeller, 1) = "Bruteringstoeslag"
            If Val(SL(slipTeller, 1)) = 402 Then PR(printTeller, 1) = "Brut.toeslag byz."
            Fase = 22
            If Val(SL(slipTeller, 1)) = 410 Then
                ' For code 410 the label depends on whether SL column 5 contains "hand" anywhere;
                ' the Engels flag then swaps in the English text.
                If SL(slipTeller, 5).IndexOf("hand") <> -1 Then
                    PR(printTeller, 1) = "Loonheffing handmatig"
                    If Engels = True Then PR(printTeller, 1) = "Income tax by hand"
                Else
                    PR(printTeller, 1) = "Loonheffing tabel"
                    If Engels = True Then PR(printTeller, 1) = "Income tax"
                End If
                ' When the fifth character of WG(40) is "1", both labels above are replaced by one
                ' that carries the amount from SL(5,1), so the "hand" distinction is dropped; for
                ' example "12,5" there reads as 12.5.
                If WG(40) IsNot Nothing Then
                    If WG(40).Substring(4, 1) = "1" Then
                        PR(printTeller, 1) = "Loonheffing tabel (Arbeidskorting=" & FormatNumber(Val(SL(5, 1).Replace(",", ".")), 2, False, False, False, 0) & ")"
                        If Engels = True Then
                            PR(printTeller, 1) = "Income tax (Discount = " & FormatNumber(Val(SL(5, 1).Replace(",", ".")), 2, False, False, False, 0) & ")"
                        End If
                    End If
                End If
            End If
            Fase = 23
            ' Appending "" turns a Nothing WG(40) into an empty string, and PadRight(16)
            ' guarantees a sixteenth character, so a short or missing value simply fails the test.
            ' The suffix is added for any code, not only 410, when that character is 1 and SL(3,2)
            ' is 10.
            If Val((WG(40) & "").PadRight(16).Substring(15, 1)) = 1 AndAlso Val(SL(3, 2)) = 10 Then
                PR(printTeller, 1) = String.Concat(PR(printTeller, 1), " (voordeelregel)")
            End If
            Fase = 24
            If Val(SL(slipTeller, 1)) = 411 Then
                PR(printTeller, 1) = "Loonheffing bijzonder"
                If Engels = True Then PR(printTeller, 1) = "Income tax extra"
            End If
            Fase = 25
            If Val(SL(slipTeller, 1)) = 499 Then PR(printTeller, 1) = "Afrondingsverschil"
            ' Columns 4 and 5 are filled only for nonzero amounts and are otherwise left
            ' untouched, while column 6 always receives SL column 3, even when it is zero.
            If Val(SL(slipTeller, 2)) <> 0 Then
                PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
            End If
            Fase = 26
            If Val(SL(slipTeller, 4)) <> 0 Then
                PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 2, False, False, False, 0)
            End If
            PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
            Fase = 27
            ' For codes 401 and 402, the SL column 3 amount is also copied into columns 2 and 3.
            If Val(SL(slipTeller, 1)) = 401 Or Val(SL(slipTeller, 1)) = 402 Then
                PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 2) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - LoonheffingsGegevensForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row only when the fifth character of SL column 5 is "1". Mid returns an empty string
    ''' for a short value, so a shorter flag adds nothing. Getal records whether the row was added.
    ''' When it was, inhNr is set to the entry's code so that WerkgeversDelenBijzonderForReport can
    ''' merge its matching entry into this row.
    ''' </summary>
    Private Sub WerkgeversDelenVoorSvwLoonForReport(ByRef printTeller As Integer, ByVal slipTeller As Integer, ByRef inhNr As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Getal = 0
            Fase = 22
            If Mid(SL(slipTeller, 5), 5, 1) = "1" Then                  'Werkgeversbijdrage toemaken
                printTeller = printTeller + 1
                Getal = 1
                PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
                If Val(SL(slipTeller, 4)) <> 0 Then
                    PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 2, False, False, False, 0)
                End If
                ' Column 6 is filled only when the flag text contains "WNSZVW*"; without it, the
                ' row carries amounts in columns 3 to 5 only.
                If SL(slipTeller, 5).IndexOf("WNSZVW*") <> -1 Then  'Werkgeversbijdrage toemaken
                    PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                End If
            End If
            Fase = 23
            If Getal <> 0 Then
                ' The label comes from WG at a stride of 30 per code above 700: code 705 gives
                ' (705-700)*30+20 = WG(170). The Getal check keeps this from writing into a row
                ' that was never added.
                PR(printTeller, 1) = WG((ConvertToInt32(SL(slipTeller, 1)) - 700) * 30 + 20)
                inhNr = ConvertToInt32(SL(slipTeller, 1))
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - WerkgeversDelenVoorSvwLoonForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' When SamenVoegen is set and this code is exactly 100 above inhNr (for example 805 after
    ''' 705), the amounts are added to those of SL entry slipTeller - 1. The sums are written into
    ''' the current row without advancing printTeller, so the row added for the 7xx entry is reused.
    ''' Otherwise the entry gets its own row, built the same way as in the 7xx routine. inhNr is
    ''' cleared at the end on both paths, so a pairing is used at most once.
    ''' </summary>
    Private Sub WerkgeversDelenBijzonderForReport(ByRef printTeller As Integer, ByVal slipTeller As Integer, ByRef inhNr As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 21

            If SamenVoegen = True And inhNr = Val(SL(slipTeller, 1)) - 100 Then
                Getal = 0
                Fase = 23
                If SL(slipTeller, 5).PadRight(5).Substring(4, 1) = "1" Then
                    Getal = 1
                    ' Each sum is rounded to two decimals before formatting; for example, column 3
                    ' amounts "12,34" and "5,66" give 18. Column 5 is not rewritten when entries
                    ' are merged.
                    Dim som As Double = Val(SL(slipTeller, 3).Replace(",", ".")) + Val(SL(slipTeller - 1, 3).Replace(",", "."))
                    som = Math.Round(som, 2)
                    PR(printTeller, 3) = FormatNumber(som, 2, False, False, False, 0)
                    som = Val(SL(slipTeller, 2).Replace(",", ".")) + Val(SL(slipTeller - 1, 2).Replace(",", "."))
                    som = Math.Round(som, 2)
                    PR(printTeller, 4) = FormatNumber(som, 2, False, False, False, 0)
                    If SL(slipTeller, 5).IndexOf("WNSZVW*") <> -1 Then  'Werkgeversbijdrage toemaken
                        ' When the marker is present, column 6 receives the same combined SL
                        ' column 3 total as column 3.
                        som = Val(SL(slipTeller - 1, 3).Replace(",", ".")) + Val(SL(slipTeller, 3).Replace(",", "."))
                        PR(printTeller, 6) = FormatNumber(som, 2, False, False, False, 0)
                    End If
                End If
            Else
                Getal = 0
                Fase = 25
                If SL(slipTeller, 5).PadRight(5).Substring(4, 1) = "1" Then
                    printTeller = printTeller + 1
                    Getal = 1
                    PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                    PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
                    If Val(SL(slipTeller, 4)) <> 0 Then
                        PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 2, False, False, False, 0)
                    End If
                End If
                Fase = 26
                If Getal <> 0 Then
                    ' This uses the same stride as the 7xx routine but is based at 800, so code
                    ' 805 also maps to WG(170).
                    PR(printTeller, 1) = WG((ConvertToInt32(SL(slipTeller, 1)) - 800) * 30 + 20)
                End If
            End If
            ' The reset happens even when no merge took place, so only the first call after the
            ' 7xx entry can merge with it.
            inhNr = 0
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - WerkgeversDelenBijzonderForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes at the current printTeller and then advances it, even when nothing was written; the
    ''' result tells the caller whether the row holds anything. LK is looked up at the code minus
    ''' 100. The label block is skipped when character 24 of LK(4, …) is "J" or character 28 is "T".
    ''' Column 3 is written independently of that block, so a row may carry only column 3.
    ''' </summary>
    Private Function BijzondereVergoedingenForReport(ByRef printTeller As Integer, ByVal slipTeller As Integer) As Boolean
        Dim slipGevonden As Boolean = False
        Try
            Fase = 0 : ErBnaam = ""
            If LK(4, ConvertToInt32(SL(slipTeller, 1)) - 100).Substring(23, 1) <> "J" And _
                    LK(4, ConvertToInt32(SL(slipTeller, 1)) - 100).Substring(27, 1) <> "T" Then
                PR(printTeller, 1) = LK(2, ConvertToInt32(SL(slipTeller, 1)) - 100).Trim
                ' Text after the first ten characters of SL column 5 overrides the LK label,
                ' except a three-character value starting with "9": "0000100000Bonus" uses
                ' "Bonus", while "0000100000950" keeps the LK label.
                If Len(SL(slipTeller, 5)) > 10 Then
                    Oude = Right(SL(slipTeller, 5), Len(SL(slipTeller, 5)) - 10)
                    If Not (Oude.Length = 3 And Oude.Substring(0, 1) = "9") Then
                        PR(printTeller, 1) = Oude
                    End If
                End If
                If Val(SL(slipTeller, 2)) <> 0 Then
                    PR(printTeller, 4) = FormatNumber(Val(SL(slipTeller, 2).Replace(",", ".")), 2, False, False, False, 0)
                End If
                If Val(SL(slipTeller, 4)) <> 0 Then
                    PR(printTeller, 5) = FormatNumber(Val(SL(slipTeller, 4).Replace(",", ".")), 2, False, False, False, 0)
                End If
                ' The length checks keep Substring from throwing on short flag strings. Character
                ' 10 controls column 6 and character 5 controls column 3.
                If SL(slipTeller, 5).Length >= 10 Then
                    If SL(slipTeller, 5).Substring(9, 1) = "1" Then
                        PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                    End If
                End If
                slipGevonden = True
            End If
            If SL(slipTeller, 5).Length >= 5 Then
                If SL(slipTeller, 5).Substring(4, 1) = "1" Then
                    PR(printTeller, 3) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")), 2, False, False, False, 0)
                    slipGevonden = True
                End If
            End If
            printTeller = printTeller + 1
            BijzondereVergoedingenForReport = slipGevonden
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - BijzondereVergoedingenForReport"
            ErPres()
            ' On error the function still returns whatever was found before the failure.
            BijzondereVergoedingenForReport = slipGevonden
        End Try
    End Function

    ''' <summary>
    ''' First stores the three characters after the first "SRCODE=" in entries 20 to SlLaatste into
    ''' the shared SectorID; if none is found, SectorID keeps its earlier value. For sector "003",
    ''' or when WG(73) is 393, it then adds one row per qualifying entry.
    ''' </summary>
    Private Sub NettogegevensBouwForReport(ByRef printTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            For slipTeller As Integer = 20 To SlLaatste
                If SL(slipTeller, 5).IndexOf("SRCODE=") <> -1 Then
                    SectorID = SL(slipTeller, 5).Substring(SL(slipTeller, 5).IndexOf("SRCODE=") + 7, 3)
                    Exit For
                End If
            Next slipTeller
            If SectorID = "003" Or Val(WG(73)) = 393 Then
                For slipTeller As Integer = 20 To SlLaatste
                    If SL(slipTeller, 5).Length >= 13 Then
                        ' "095" may occur anywhere in SL column 5, while the thirteenth character
                        ' is read as the ResStam index; the length check guarantees that this
                        ' character exists.
                        If SL(slipTeller, 5).IndexOf("095") <> -1 Then
                            Dim resStamID As Integer = ConvertToInt32(SL(slipTeller, 5).Substring(12, 1))
                            ' A row is added only when ResStam columns 1 and 5 and the first two
                            ' characters of Emp(110 + index) are all "J".
                            If ResStam(resStamID, 1) = "J" And ResStam(resStamID, 5) = "J" And Emp(110 + resStamID).Substring(0, 1) = "J" And Emp(110 + resStamID).Substring(1, 1) = "J" Then
                                Dim eindNummer As Integer = ConvertToInt32(ResStam(resStamID, 15))
                                printTeller = printTeller + 1
                                ' The label joins the LK text at ResStam column 15 minus 100 with
                                ' ResStam column 24. The amount is SL column 3, passed to
                                ' FormatNumber directly without the comma replacement used
                                ' elsewhere.
                                PR(printTeller, 1) = LK(2, eindNummer - 100).Trim & " " & ResStam(resStamID, 24).Trim
                                PR(printTeller, 6) = FormatNumber(SL(slipTeller, 3), 2, False, False, False, 0)
                            End If
                        End If
                    End If
                Next slipTeller
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - NettogegevensBouwForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies SL(18,5) into levensVerloopKorting only when it has more than two characters; shorter
    ''' text leaves the field unchanged.
    ''' </summary>
    Private Sub LevensLoopKortingForReport(ByRef salarisSpecificatie As objSalarisSpecificatie)
        Try
            Fase = 0 : ErBnaam = ""
            If SL(18, 5).Length > 2 Then
                salarisSpecificatie.levensVerloopKorting = SL(18, 5)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - LevensLoopKortingForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Labels the current row with the net amount from SL(3,5) and sets column 7 to "1", without
    ''' advancing printTeller. The name is the first 34 characters of Emp(16); when character 77 is
    ''' "1", characters 46 to 76 are appended. Without a name, a generic label is used.
    ''' </summary>
    Private Sub NettoGegevensForReport(ByRef printTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Oude = Emp(16).PadRight(34).Substring(0, 34).Trim
            If Oude.Length <> 0 Then
                PR(printTeller, 1) = "Netto " & Oude
                If Mid(Emp(16), 77, 1) = "1" Then
                    Oude = Mid(Emp(16), 46, 31)
                    Oude = Trim(Oude)
                    PR(printTeller, 1) = PR(printTeller, 1) & " " & Oude
                End If
                ' In English mode the label is rebuilt from Oude alone. At this point Oude holds
                ' the appended text when character 77 was "1", and the name otherwise.
                If Engels = True Then PR(printTeller, 1) = "Net salary " & Oude
            Else
                PR(printTeller, 1) = "Netto totaal in Euro"
                If Engels = True Then PR(printTeller, 1) = "Net salary in Euro"
            End If
            PR(printTeller, 6) = FormatNumber(Val(SL(3, 5).Replace(",", ".")), 2, False, False, False, 0)
            ' Writes into the row before printTeller: its column 3 receives SL(6,5) plus SL(8,5).
            PR(printTeller - 1, 3) = FormatNumber(Val(SL(6, 5).Replace(",", ".")) + Val(SL(8, 5)), 2, False, False, False, 0)
            PR(printTeller, 7) = "1"
        Catch ex As Exception
            ErModule = "PrintenSlips-PrintenSlipsGeneral-NettoGegevensForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Labels the current row with the amount from SL(3,8) without advancing printTeller,
    ''' overwriting whatever that row held in columns 1 and 6.
    ''' </summary>
    Private Sub OfficieelNettForReport(ByRef printTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            PR(printTeller, 1) = "Netto loon in Euro"
            If Engels = True Then PR(printTeller, 1) = "Net salary in Euro"
            PR(printTeller, 6) = FormatNumber(Val(SL(3, 8).Replace(",", ".")), 2, False, False, False, 0)
        Catch ex As Exception
            ErModule = "PrintenSlips-PrintenSlipsGeneral-OfficieelNettForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Scans entries 20 to SlLaatste and adds a row for each entry whose code matches the
    ''' three-character code stored in Emp(27), Emp(50), Emp(29), Emp(21) or Emp(12).
    ''' </summary>
    Private Sub NettoGegevensTweedeDerdeForReport(ByRef printTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 321
            Dim empId As Integer = 0
            For slipTeller As Integer = 20 To SlLaatste
                ErBnaam = Emp(50)
                ' Each entry is padded to 122 characters before the 3-character cut at index 119,
                ' so a short entry reads as blank. Entries are tried in the order 27, 50, 29, 21,
                ' 12, and the first match wins.
                If SL(slipTeller, 1) = Emp(27).PadRight(122).Substring(119, 3) Then
                    empId = 27
                ElseIf SL(slipTeller, 1) = Emp(50).PadRight(122).Substring(119, 3) Then
                    empId = 50
                ElseIf SL(slipTeller, 1) = Emp(29).PadRight(122).Substring(119, 3) Then
                    empId = 29
                ElseIf SL(slipTeller, 1) = Emp(21).PadRight(122).Substring(119, 3) Then
                    empId = 21
                ElseIf SL(slipTeller, 1) = Emp(12).PadRight(122).Substring(119, 3) Then
                    empId = 12
                Else
                    empId = 0
                End If
                If empId > 0 Then
                    ' The name, the appended text and its switch are read from the same positions
                    ' as in NettoGegevensForReport: characters 1 to 34, 46 to 76 and 77.
                    Dim lknaam As String = Emp(empId).Substring(0, 34).Trim
                    Dim tokenNaam As String = Emp(empId).Substring(45, 31).Trim
                    Dim tokenNaamGebruiken As String = Emp(empId).Substring(76, 1)

                    printTeller = printTeller + 1
                    PR(printTeller, 1) = "Netto " & lknaam
                    If tokenNaamGebruiken = "1" Then
                        PR(printTeller, 1) &= " " & tokenNaam
                    End If
                    ' The amount is negated, so an SL column 3 value of "-125,00" reads as -125
                    ' and is written as 125.
                    PR(printTeller, 6) = FormatNumber(Val(SL(slipTeller, 3).Replace(",", ".")) * -1, 2, False, False, False, 0)
                End If
            Next slipTeller
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - NettoGegevensTweedeDerdeForReport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row only when SL(17,1) is nonzero, and column 6 receives that amount. The label uses
    ''' the name in Emp(12), following the same positions and suffix rule as NettoGegevensForReport,
    ''' and falls back to "Banksparen".
    ''' </summary>
    Private Sub BankSparenForReport(ByRef printTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            If Val(SL(17, 1)) <> 0 Then
                printTeller = printTeller + 1
                Oude = Emp(12).PadRight(34).Substring(0, 34).Trim
                If Len(Oude) <> 0 Then
                    Oude = Emp(12).PadRight(34).Substring(0, 34).Trim
                    PR(printTeller, 1) = "Netto " & Oude
                    If Mid(Emp(12), 77, 1) = "1" Then
                        Oude = Mid(Emp(12), 46, 31)
                        Oude = Trim(Oude)
                        PR(printTeller, 1) = PR(printTeller, 1) & " " & Oude
                    End If
                    ' As in NettoGegevensForReport, the English label uses the appended text when
                    ' character 77 of Emp(12) is "1".
                    If Engels = True Then PR(printTeller, 1) = "Banksaving " & Oude
                Else
                    PR(printTeller, 1) = "Banksparen"
                    If Engels = True Then PR(printTeller, 1) = "Banksaving"
                End If
                PR(printTeller, 6) = FormatNumber(Val(SL(17, 1).Replace(",", ".")), 2, False, False, False, 0)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - BankSparenForReport"
            ErPres()
        End Try
    End Sub

End Module
