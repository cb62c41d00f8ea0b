Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    ''' <summary>
    ''' Fills cells of the shared two-dimensional SL array from the employee fields in Emp, the BW
    ''' values (when TWK or AwfHoudtPmBoekng is set), the AP and WG entries, olpInformatie,
    ''' sociaalInformatie and the Wlk hour lines. It also sets shared values such as Leeftijd and
    ''' the other ages, Fact, loonDagen, SlLaatste, TabelChange and PerTel. Later steps read cells
    ''' written earlier, for example the flag string in SL(2, 7) and the code in SL(2, 1), so the
    ''' order of the blocks matters.
    ''' </summary>
    Public Sub A4Basisgegevens()
        Dim I As Integer, j As Integer, k As Integer, UurLoon As Double
        Dim ToonSub As Boolean, ZievWW As Boolean
        Dim ZvwBijdr As Boolean, Fse As String, ContactUren As Integer
        Dim VolledigeWW As Boolean, Lft As Integer
        Dim UUvoorgaand As Double, loonVoorgaand As Double
        Dim UurL As Double = 0
        ' Fase is assigned before groups of steps, so when an exception leaves the Try block it
        ' holds the last step reached. Several numbers repeat (2, 21, 100, 105, 111), so a value
        ' does not always point to a single place.
        Try
            ' Oude2 must start empty because it is set and then extended by concatenation in the
            ' code-building block further down.
            Fase = 0 : ErBnaam = "" : Oude2 = ""
            Fase = 1
            ' SL(17, 4) is a ten-character string of flags that later steps change one position at
            ' a time with VervangDeelString: position 2 from SL(2, 7) and position 6 from Fse.
            SL(17, 4) = "0000000000"
            SL(1, 1) = "STARTSLIP"
            SL(1, 2) = Periode
            Fase = 2
            SL(1, 3) = PerDatum
            SL(1, 10) = Emp(9).Trim
            ' The customer number and WgNr are joined with a dot, so "123" and "4" give "123.4".
            SL(1, 11) = LogiKlantnr & "." & WgNr
            ' SL(2, 7) holds a string of "0"/"1" flags that the rest of the method reads by
            ' position with Mid. Because BW may replace it below, those checks see the BW version,
            ' while the checks on Emp(58) itself further down do not.
            SL(2, 6) = Emp(40)
            SL(2, 7) = Emp(58)
            ' Non-blank BW values override the employee's own codes.
            If TWK Then
                If BW(2, 6).Trim <> "" Then SL(2, 6) = BW(2, 6)
                If BW(2, 7).Trim <> "" Then SL(2, 7) = BW(2, 7)
            End If
            SL(2, 10) = ""
            ' The exact text "82 Payrolling" is required; any other Emp(40) leaves SL(2, 10)
            ' empty.
            If Emp(40) = "82 Payrolling" And Emp(46).Trim <> "" Then
                Oude = Emp(46)
                ' InStr is 1-based, so Substring(0, iStr - 1) keeps only the text before the first
                ' "-". Example: "ABC - x" gives "ABC". Without a dash, SL(2, 10) stays empty.
                Dim iStr As Integer = InStr(Emp(46), "-")
                If iStr > 0 Then
                    Oude = Oude.Substring(0, iStr - 1)
                    Oude = Oude.Trim()
                    SL(2, 10) = Oude
                End If
            End If
            SL(4, 10) = Emp(91)
            If UniekePeriode Then SL(11, 3) = "Uniek" Else SL(11, 3) = "NietUniek"
            SL(11, 4) = AP(33)
            Fase = 2
            ' BepaalPerBeginDatum has to run before PerBeginDd is read, here and in the Emp(19)
            ' date check below.
            BepaalPerBeginDatum()
            SL(11, 1) = PerBeginDd
            SL(10, 6) = olpInformatie.caoCode
            SL(10, 7) = olpInformatie.beroepenCode
            SL(10, 8) = olpInformatie.aanleveringsCode
            SL(10, 9) = olpInformatie.olpCode
            SL(10, 10) = olpInformatie.verbijzonderingIkvCode
            SL(10, 11) = olpInformatie.redenEindeIkvCode
            SL(10, 12) = olpInformatie.aardIkvCode
            SL(10, 13) = olpInformatie.meetellen.ToString
            SL(10, 14) = olpInformatie.gemoedsBezwaard.ToString
            SL(10, 15) = olpInformatie.individueleVrijstelling.ToString
            SL(11, 6) = olpInformatie.soortLoonCode.ToString
            SL(11, 7) = sociaalInformatie.invloedVerzekeringsPlicht.ToString
            SL(11, 8) = Emp(70)
            ' Insurance codes 4 and 5 replace the SL(10, 10) value set from olpInformatie above.
            ' The same codes can later zero UurLoon in the rate block and set SL(5, 10).
            If Val(sociaalInformatie.invloedVerzekeringsPlicht) = 4 Or Val(sociaalInformatie.invloedVerzekeringsPlicht) = 5 Then
                SL(10, 10) = "OPK"
            End If
            Fase = 21
            SL(12, 1) = Emp(80)
            Fase = 3
            ' The format is fixed: day, month and four-digit year with dashes, then 24-hour time.
            ' The stored text therefore does not depend on the current culture.
            Dim dt As Date = DateTime.Now
            Dim formatDateTime As String = "dd-MM-yyyy HH:mm:ss"
            ' With TWK the earlier SL(1, 4) timestamp from BW is kept, and the current time goes
            ' to SL(1, 6).
            If TWK Then
                SL(1, 4) = BW(1, 4)
                SL(1, 6) = dt.ToString(formatDateTime)
            Else
                SL(1, 4) = dt.ToString(formatDateTime)
            End If
            Fase = 7
            SL(5, 2) = Emp(37)
            Fase = 14
            SL(1, 5) = Emp(17)
            SL(10, 1) = Emp(14)
            ' SL(10, 2) is only written when Emp(19) is a valid date on or after the period begin
            ' date. Otherwise the cell keeps whatever it held.
            If IsDatum(Emp(19)) Then
                If ConvDatum(Emp(19)) >= ConvDatum(PerBeginDd) Then SL(10, 2) = Emp(19)
            End If
            SL(2, 2) = DoubleToString(ByzP)
            Fase = 16
            I = 0
            ' Only the first comma becomes a dot, for example "12,5" becomes "12.5".
            I = InStr(SL(2, 2), ",")
            If I > 0 Then SL(2, 2) = VervangDeelString(SL(2, 2), I, ".")
            ' Mid returns "" when SL(2, 7) has fewer than five characters, so the value then ends
            ' with "*".
            SL(2, 4) = Emp(94) & "*" & Emp(95) & "*" & Mid(SL(2, 7), 5, 1)
            SL(2, 5) = instellingen.versieNummer
            Fase = 21
            ' SL(4, 5) starts as BasisLoon and is replaced by Emp(91) at Fase 23 when that is
            ' non-zero. The hourly rate block later starts from this cell.
            SL(4, 5) = BasisLoon
            SL(18, 8) = Emp(57)
            SL(18, 9) = DoubleToString(PfzwZiekProc)
            If NettoVolNaarVcr Then
                SL(18, 12) = "1"
            Else
                SL(18, 12) = "0"
            End If
            Fase = 23
            If Val(Emp(91)) <> 0 Then SL(4, 5) = Emp(91)
            SL(5, 5) = BasisUurL
            Fase = 25
            SL(18, 2) = Emp(10)
            ' Example: when character 10 of SL(2, 7) is "1", "0000000000" becomes "0100000000".
            If Mid(SL(2, 7), 10, 1) = "1" Then SL(17, 4) = VervangDeelString(SL(17, 4), 2, "1")
            Fase = 28
            ' The "Student" label is read again when the third digit of the code is chosen.
            If Val(Emp(77)) = 1 Then SL(2, 8) = "Student" Else SL(2, 8) = ""
            Fase = 41
            ' The first matching branch wins, so the Emp(72) and Emp(78) flags take precedence
            ' over any Emp(71) category.
            If Val(Emp(72)) = 1 Then
                Oude2 = "220"
            ElseIf Val(Emp(78)) = 1 Then
                Oude2 = "220"
            ElseIf Val(Emp(75)) = 1 Then
                Oude2 = "210"
            ElseIf Val(Emp(76)) = 1 Then
                Oude2 = "221"
            ElseIf Val(Emp(79)) = 1 Then
                Oude2 = "221"
            ElseIf Emp(71) = "6" Then
                Oude2 = "226"
            ElseIf Emp(71) = "5" Then
                Oude2 = "228"
            ElseIf Emp(71) = "9" Then
                Oude2 = "227"
            ElseIf Emp(71) = "12" Then
                Oude2 = "226"
            ElseIf Emp(71) = "11" Then
                Oude2 = "227"
            ElseIf Mid(SL(2, 7), 12, 1) = "1" Then
                Oude2 = "940"
            ElseIf Mid(SL(2, 7), 15, 1) = "1" Then
                Oude2 = "950"
            ElseIf Mid(Emp(58), 16, 1) = "1" Then
                Oude2 = "999"
            ElseIf Val(Emp(56)) = 1 Then
                Oude2 = "999"
            Else
                ' Builds a three-digit code. The first digit comes from the category in Emp(71),
                ' the second is 1 or 2 from Emp(68), and the third comes from Oude. Example:
                ' Emp(71) "2", Emp(68) "0" and Emp(90) "1" give "513".
                If Emp(71) = "1" Or Emp(71) = "5" Or Emp(71) = "6" Or Emp(71) = "7" Or Emp(71) = "11" Or Emp(71) = "12" Then
                    Oude2 = "3"
                ElseIf Emp(71) = "2" Or Emp(71) = "8" Then
                    Oude2 = "5"
                ElseIf Emp(71) = "3" Then
                    Oude2 = "6"
                ElseIf Emp(71) = "10" Or Emp(71) = "4" Or Emp(71) = "9" Then
                    Oude2 = "7"
                Else
                    Oude2 = "0"
                End If
                If Val(Emp(68)) = 0 Then
                    Oude2 = Oude2 & "1"
                Else
                    Oude2 = Oude2 & "2"
                End If
                If TabelChange Then
                    Oude = "5"
                ElseIf Val(Emp(90)) = 1 Then
                    Oude = "3"
                ElseIf Val(Emp(90)) = 2 Then
                    If SL(2, 8) = "Student" Then
                        Oude = "1"
                    Else
                        Oude = "4"
                    End If
                ElseIf Val(Emp(90)) = 3 Then
                    Oude = "1"
                ElseIf Val(Emp(90)) = 4 Then
                    Oude = "5"
                Else
                    If SL(2, 8) <> "Student" Then
                        Oude = "2"
                    Else
                        Oude = "1"
                    End If
                End If
                Oude2 = Oude2 & Oude
            End If
            Oude = "NN"
            ' The result has the form LHkorting, "/", the three-digit code and "NN", such as
            ' "1/513NN" when IntegerToString gives "1". Later reads by fixed index, Substring(4,
            ' 1) here and Substring(2, 3) further down, line up with the code only when that first
            ' part is one character long.
            SL(2, 1) = IntegerToString(LHkorting) & "/" & Oude2 & Oude
            ' With TWK the computed SL(2, 1) is replaced by the BW value, and TabelChange is set
            ' again from that string's fifth character, the last digit of its code.
            If TWK Then
                TabelChange = False
                SL(2, 1) = BW(2, 1)
                If SL(2, 1).Substring(4, 1) = "5" Then TabelChange = True
            End If
            Fase = 203
            Fase = 100
            ' Fse becomes "J" when flag 2 of SL(2, 7) is "1", or when flag 1 is anything but "0".
            ' An empty SL(2, 7) also counts, since Mid then gives "". Failing both, it becomes "J"
            ' when an hour line's LK text has "A" at position 28.
            Fse = "N"
            If Mid(SL(2, 7), 2, 1) = "1" Then
                Fse = "J"
            ElseIf Mid(SL(2, 7), 1, 1) <> "0" Then
                Fse = "J"
            Else
                For j = 1 To WlkLaatste
                    ' Wlk codes start at 100, so code "103" reads LK column 3. The loop stops at
                    ' the first line marked "A".
                    If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 28, 1) = "A" Then Fse = "J" : Exit For
                Next
            End If
            SL(17, 4) = VervangDeelString(SL(17, 4), 6, Fse)
            Fase = 511
            ' Leeftijd is computed from Emp(10) and SL(1, 3), which holds PerDatum. The other age
            ' values below are kept in shared variables for later steps.
            Leeftijd = LeeftijdOpDatum(Emp(10), SL(1, 3))
            SL(4, 3) = IntegerToString(Leeftijd)
            Fase = 531
            Lft0101 = Leeftijd0101(Emp(10))
            Fase = 541
            LftVJ3112 = LeeftijdVorigJaar3112(Emp(10))
            Fase = 545
            LftEindMnd = LeeftijdEindMaand(Emp(10), PerDatum)
            Fase = 551
            LftBeginMnd = LeeftijdBeginMaand(Emp(10), PerDatum)
            LftEindVorigeMnd = LeeftijdEindVorigeMaand(Emp(10), PerDatum)
            LftEindVolgendeMnd = LeeftijdEindVolgendeMaand(Emp(10), PerDatum)
            Fase = 614
            If RechtAowPerDatum Then SL(4, 4) = "AOWER" Else SL(4, 4) = "Nee"
            Fase = 615
            If RechtAowWelVerzekerd Then SL(4, 12) = "EndMndAow" Else SL(4, 12) = "Nee"
            Fase = 100
            ' SL(19, 2) grows to four characters: this first flag, then ZvwBijdr, ZievWW and the
            ' VolledigeWW flag appended below. Example: flag 16 not set, ZvwBijdr and VolledigeWW
            ' true and ZievWW false give "1101".
            If Mid(SL(2, 7), 16, 1) = "1" Then SL(19, 2) = "0" Else SL(19, 2) = "1"
            Fase = 101
            ' The first matching condition clears the flag. The line-code and employer scans below
            ' can still clear it afterwards.
            ZvwBijdr = True : ZievWW = True
            If Val(Emp(70)) = 17 Then
                ZvwBijdr = False
            ElseIf sociaalInformatie.invloedVerzekeringsPlicht = 1 Or sociaalInformatie.invloedVerzekeringsPlicht = 2 Then
                ZvwBijdr = False
            ElseIf sociaalInformatie.invloedVerzekeringsPlicht = 3 And Val(Emp(70)) <> 13 Then
                ZvwBijdr = False
            ElseIf RechtAowEindMnd Then
                ZvwBijdr = False
            ElseIf Left(Emp(40), 2) = "79" Then
                ZvwBijdr = False
            ElseIf Mid(SL(2, 7), 14, 1) = "1" Then
                ZvwBijdr = False
            ElseIf Val(Emp(76)) = 1 Then
                ZvwBijdr = False
            ElseIf Val(Emp(79)) = 1 Then
                ZvwBijdr = False
            ElseIf Mid(SL(2, 7), 17, 1) = "1" Then
                ZvwBijdr = False
            End If
            Fase = 105
            ' Any hour line whose LK column-3 value is 7 clears ZvwBijdr.
            For j = 1 To WlkLaatste
                If Val(LK(3, ConvertToInt32(Wlk(1, j)) - 100)) = 7 Then ZvwBijdr = False : Exit For
            Next
            If Left(Emp(40), 2) = "07" Then
            Else
                Fout = 0
                For I = 320 To 620 Step 30
                    If WG(I + 2).IndexOf("WNSZVW") = -1 Then
                        If WG(I + 1) = "J" Then
                            If Mid(Emp(94), ConvertToInt32((I - 20) / 30), 1) = "1" Then Fout = 1
                        End If
                    End If
                Next
                If Fout = 0 Then ZvwBijdr = False
            End If
            Fase = 111
            If ZvwBijdr Then SL(19, 2) = SL(19, 2) & "1" Else SL(19, 2) = SL(19, 2) & "0"
            Fase = 113
            Oude = SL(2, 1)
            ' Characters 3 to 5 of SL(2, 1) hold the three-digit code. For example, "220" comes
            ' from the Emp(72) or Emp(78) branch above.
            If SL(2, 1).Substring(2, 3) = "220" Then
                ZievWW = False
            ElseIf SL(2, 1).Substring(2, 3) = "220" Then
                ZievWW = False
            ElseIf Mid(SL(2, 7), 16, 1) = "1" Then
                ZievWW = False
            ElseIf Emp(58).Substring(21, 1) = "1" Then
                ZievWW = True
            End If
            ' Same scan as above, but over the entries whose WG(I + 2) text does contain "WNSZVW".
            ' If none of those is enabled and flagged for the employee, ZievWW is cleared.
            Fout = 0
            For I = 320 To 620 Step 30
                If WG(I + 2).IndexOf("WNSZVW") <> -1 Then
                    If WG(I + 1) = "J" Then
                        If Mid(Emp(94), ConvertToInt32((I - 20) / 30), 1) = "1" Then Fout = 1
                    End If
                End If
            Next
            If Fout = 0 Then ZievWW = False
            Fase = 114
            If ZievWW Then SL(19, 2) = SL(19, 2) & "1" Else SL(19, 2) = SL(19, 2) & "0"
            ' VolledigeWW starts true and stays true for Emp(40) starting with "07". Otherwise the
            ' first matching condition decides: Emp(70) 13 keeps it true, and the AOW case still
            ' yields true for Emp(70) 15. The line-code check and the "WNSZVW" scan can then still
            ' clear it, the scan only when character 22 of Emp(58) is not "1".
            VolledigeWW = True
            If Left(Emp(40), 2) = "07" Then
            Else
                If Val(Emp(70)) = 17 Then
                    VolledigeWW = False
                ElseIf Val(Emp(70)) = 13 Then
                    VolledigeWW = True
                ElseIf sociaalInformatie.invloedVerzekeringsPlicht = 1 Or sociaalInformatie.invloedVerzekeringsPlicht = 2 Or sociaalInformatie.invloedVerzekeringsPlicht = 3 Then
                    VolledigeWW = False
                ElseIf RechtAowEindMnd And Not RechtAowWelVerzekerd Then
                    VolledigeWW = False
                    If Val(Emp(70)) = 15 Then
                        VolledigeWW = True
                    End If
                ElseIf Left(Emp(40), 2) = "79" Then
                    VolledigeWW = False
                ElseIf Mid(SL(2, 7), 14, 1) = "1" Then
                    VolledigeWW = False
                ElseIf Val(Emp(76)) = 1 Then
                    VolledigeWW = False
                ElseIf Val(Emp(79)) = 1 Then
                    VolledigeWW = False
                ElseIf Mid(SL(2, 7), 17, 1) = "1" Then
                    VolledigeWW = False
                End If
                Fase = 105
                For j = 1 To WlkLaatste
                    If Val(LK(3, ConvertToInt32(Wlk(1, j)) - 100)) = 7 Then VolledigeWW = False : Exit For
                Next
                If Emp(58).Substring(21, 1) = "1" Then
                Else
                    Fout = 0
                    For I = 320 To 620 Step 30
                        If WG(I + 2).IndexOf("WNSZVW") <> -1 Then
                            If WG(I + 1) = "J" Then
                                If Mid(Emp(94), ConvertToInt32((I - 20) / 30), 1) = "1" Then Fout = 1
                            End If
                        End If
                    Next
                    If Fout = 0 Then VolledigeWW = False
                End If
            End If
            Fase = 111
            ' The fourth character is also "1" when flag 16 of SL(2, 7) is set, even if
            ' VolledigeWW is false.
            If VolledigeWW Then
                SL(19, 2) = SL(19, 2) & "1"
            ElseIf Mid(SL(2, 7), 16, 1) = "1" Then
                SL(19, 2) += "1"
            Else
                SL(19, 2) += "0"
            End If
            Fase = 127
            ' Any Emp(90) outside 0 to 5 leaves Fact unchanged. Doubles divide by a zero AP entry
            ' to Infinity rather than throwing.
            If Val(Emp(90)) = 0 Then Fact = 1 / AP(101)
            If Val(Emp(90)) = 1 Then Fact = 1 / AP(103)
            If Val(Emp(90)) = 2 Then Fact = 1 / AP(102)
            If Val(Emp(90)) = 3 Then Fact = 1 / AP(100)
            If Val(Emp(90)) = 4 Then Fact = 1 / AP(104)
            If Val(Emp(90)) = 5 Then Fact = 1
            ' Fact is assigned for this employee before BerekenMinimumloon runs.
            BerekenMinimumloon()
            Fase = 189
            ' The unrounded day count goes to SL(3, 6). A value that ConvertToInt32 does not
            ' return unchanged is raised by one before it is stored in SL(3, 3) and back in
            ' loonDagen. Whole numbers such as 5 pass through.
            SL(3, 6) = DoubleToString(loonDagen)
            I = ConvertToInt32(loonDagen)
            If I <> loonDagen Then I += 1
            SL(3, 3) = DoubleToString(I)
            loonDagen = I
            SL(3, 4) = DoubleToString(ZD)
            SL(3, 10) = DoubleToString(VoltijdSVDagen)
            Fase = 193
            SL(4, 2) = "0"
            ' Only a non-zero numeric value of Emp93orig2 replaces the "0" default.
            If Val(Emp93orig2) <> 0 Then SL(4, 2) = DoubleToString(Val(Emp93orig2))
            SL(15, 3) = "1"
            SL(19, 1) = "1"
            SL(16, 1) = ""
            Fase = 201
            ' CodIncLL takes precedence over sociaalInformatie.codeLagerLoon. If neither matches,
            ' SL(16, 1) stays "".
            If CodIncLL = 1 Then
                SL(16, 1) = "O"
            ElseIf CodIncLL = 2 Then
                SL(16, 1) = "S"
            ElseIf CodIncLL = 3 Then
                SL(16, 1) = "Z"
            ElseIf CodIncLL = 4 Then
                SL(16, 1) = "G"
            ElseIf sociaalInformatie.codeLagerLoon = 1 Then
                SL(16, 1) = "O"
            ElseIf sociaalInformatie.codeLagerLoon = 2 Then
                SL(16, 1) = "S"
            ElseIf sociaalInformatie.codeLagerLoon = 3 Then
                SL(16, 1) = "Z"
            ElseIf sociaalInformatie.codeLagerLoon = 4 Then
                SL(16, 1) = "G"
            End If
            Fase = 214
            ' The copy loop below writes SL(20, 1) for the first hour line, so "-9999" survives
            ' only when WlkLaatste is 0.
            SL(20, 1) = "-9999"
            Fase = 219
            ' BepaalUrenAdhvSL runs once here, before the hour lines are copied into SL, and again
            ' after the loop.
            BepaalUrenAdhvSL()
            Fase = 223
            ' Only a first hour line with code "100" gets its column 3 replaced, and only when
            ' Emp(91) is non-zero.
            If Val(Emp(91)) <> 0 AndAlso Wlk(1, 1) = "100" Then Wlk(3, 1) = DoubleToString(UUvast)
            Fase = 255
            ContactUren = 0
            ' Each Wlk line j fills SL row 19 + j. Column 0 comes from Wlk column 0, column 1 gets
            ' the code, Wlk columns 2 and 3 go to SL columns 3 and 4, and column 2 or 5 comes from
            ' the line text. A line starting with "Vrijval" does not write column 2, so that cell
            ' keeps its earlier content.
            For j = 1 To WlkLaatste
                SL(19 + j, 0) = Wlk(0, j)
                SL(19 + j, 1) = Wlk(1, j)
                SL(19 + j, 3) = Wlk(2, j)
                SL(19 + j, 4) = Wlk(3, j)
                Oude = Wlk(4, j)
                Fase = 2251
                ' A line text starting with "Vrijval" keeps only its last three characters, in
                ' column 5. Otherwise column 2 gets the text up to any "Vrijval" that appears
                ' later in it.
                If Left(Wlk(4, j), 7) = "Vrijval" Then
                    SL(19 + j, 5) = Right(Wlk(4, j), 3)
                Else
                    SL(19 + j, 2) = Wlk(4, j)
                    Fase = 2252
                    k = InStr(Wlk(4, j), "Vrijval")
                    If k > 0 Then
                        ' InStr is 1-based, so Substring(0, k - 1) keeps the text before
                        ' "Vrijval". Example: "Uren Vrijval" gives k = 6 and "Uren ".
                        SL(19 + j, 2) = Wlk(4, j).Substring(0, k - 1) : Oude = SL(19 + j, 2) : Oude = ""
                    End If
                End If
                Fase = 2258
                ' For lines whose LK entry has "J" at position 13, zero hours are filled from the
                ' first KopWlk entry with the same code. Each such line counts in ContactUren.
                If Mid(LK(4, ConvertToInt32(SL(19 + j, 1)) - 100), 13, 1) = "J" Then
                    If Val(SL(19 + j, 2)) = 0 Then
                        For k = 1 To KopWlkLaatste
                            If KopWlk(1, k) = SL(19 + j, 1) Then SL(19 + j, 2) = KopWlk(2, k) : Exit For
                        Next k
                    End If
                    ContactUren += 1
                End If
                Fase = 2261
            Next
            Fase = 2269
            ' After the loop j is WlkLaatste + 1, so SlLaatste is 19 + WlkLaatste. With no lines
            ' the loop does not run, and the result is 19.
            SlLaatste = 19 + j - 1
            Oude = SL(21, 2)
            Fase = 261
            ' This is called again now that the hour lines sit in SL rows 20 onward.
            BepaalUrenAdhvSL()
            Oude = SL(20, 4)
            Fase = 262
            ' This runs after the second BepaalUrenAdhvSL call, so SL(20, 4) ends as UUvast when
            ' both Emp(91) and UUvast are non-zero.
            If Val(Emp(91)) <> 0 And UUvast <> 0 Then SL(20, 4) = DoubleToString(UUvast)
            Fase = 277
            ' ToonSub can only become true in the PFZW sector, when SL(15, 2) is zero, there are
            ' no wage days and OntslagenVoorPeriode is set. The variable is reused below as a
            ' per-item flag.
            ToonSub = False
            If SectorPFZW Then
                If Val(SL(15, 2)) = 0 And loonDagen = 0 And OntslagenVoorPeriode Then
                    ToonSub = True
                End If
            ElseIf SectorID = "053" Then
                ToonSub = False
            End If
            ' DezePer2e stops PerTel from being lowered more than once.
            If ToonSub AndAlso Not DezePer2e Then
                PerTel = PerTel - 1 : DezePer2e = True
            End If
            UUvoorgaand = 0 : loonVoorgaand = 0 : UurL = UUvari
            UurL = UUvast
            UurL = UUover
            Fase = 322
            ' The first matching condition picks the description. Any Emp(71) other than "0",
            ' including an empty one, wins over the artist, sports and contractor flags. Only the
            ' artist and sports branches also set SL(15, 5), from Emp(73) or Emp(88).
            SL(19, 5) = ""
            If Mid(SL(2, 7), 11, 1) = "1" Then
                SL(19, 5) = "Nedeco-regeling toegepast."
            ElseIf Mid(SL(2, 7), 14, 1) = "1" Then
                SL(19, 5) = "Prostitutie-regeling toegepast."
            ElseIf Mid(SL(2, 7), 12, 1) = "1" Then
                SL(19, 5) = "Anoniementarief toegepast."
            ElseIf Mid(SL(2, 7), 15, 1) = "1" Then
                SL(19, 5) = "Afkoop 52% toegepast."
            ElseIf Emp(71) <> "0" Then
                SL(19, 5) = "Bijzondere categorie toegepast."
            ElseIf Val(Emp(72)) = 1 Then
                SL(19, 5) = "Artiest Binnenland"
                SL(15, 5) = Emp(73)
            ElseIf Val(Emp(76)) = 1 Then
                SL(19, 5) = "Artiest Buitenland"
                SL(15, 5) = Emp(73)
            ElseIf Val(Emp(78)) = 1 Then
                SL(19, 5) = "Beroepssporter Binnenland"
                SL(15, 5) = Emp(88)
            ElseIf Val(Emp(75)) = 1 Then
                SL(19, 5) = "Aannemers enz."
            ElseIf Emp(58).Substring(21, 1) = "1" Then
                SL(19, 5) = "Zeevarende"
                ByzVerm = "Zeevarende"
            Else
                SL(19, 5) = ""
            End If
            Fase = 325
            ' An Emp(40) of exactly "83 BBL" overrides the description chosen above.
            If Emp(40) = "83 BBL" Then
                SL(5, 11) = "1"
                SL(19, 5) = "BBL"
            Else
                SL(5, 11) = "0"
            End If
            Fase = 401
            BepaalEmpUurLoon(False)
            ' EmpUurL, as left by BepaalEmpUurLoon(False), is stored with two decimals.
            SL(14, 2) = DoubleToDecs(EmpUurL, 2)
            Fase = 403
            SL(4, 6) = Emp(93)
            Fase = 405
            ' Source order: an explicit rate in Emp(89) first. Next comes a fixed amount Emp(91)
            ' times Emp(93) divided by WG(18). Then zero for insurance codes 4 and 5, and finally
            ' a conversion driven by WG(21).
            UurLoon = Val(SL(4, 5))
            If Val(Emp(89)) > 0 Then
                Fase = 407
                UurLoon = Val(Emp(89))
            ElseIf Val(Emp(91)) > 0 Then
                Fase = 409
                If Val(Emp(93)) = 0 Then
                    UurLoon = 0
                Else
                    ' Example: Emp(91) 2000, Emp(93) 38 and WG(18) 40 give 2000 * 38 / 40 = 1900.
                    UurLoon = Val(Emp(91)) * Val(Emp(93)) / Val(WG(18))
                End If
            ElseIf Val(sociaalInformatie.invloedVerzekeringsPlicht) = 4 Or Val(sociaalInformatie.invloedVerzekeringsPlicht) = 5 Then
                UurLoon = 0
            Else
                Fase = 411
                ' Hours times rate, scaled by the first character of WG(21). Example: 38 hours at
                ' 15 is 570, and code "0" gives 570 * 52 / 12 = 2470.00.
                If DitIsEenUurloner Then
                    UurLoon = Val(Emp(93)) * Val(SL(4, 5))
                    If UurLoon <> 0 Then
                        ' A first character of WG(21) other than "0" to "3" leaves the amount
                        ' unscaled. An empty WG(21) makes Substring throw.
                        Select Case WG(21).Substring(0, 1)
                            Case "0" : UurLoon = AfrondXDec(UurLoon * 52 / 12, 2)
                            Case "1" : UurLoon = AfrondXDec(UurLoon * 4, 2)
                            Case "2" : UurLoon = AfrondXDec(UurLoon * 52 / 2, 2)
                            Case "3" : UurLoon = AfrondXDec(UurLoon * 52, 2)
                        End Select
                    End If
                Else
                    Fase = 414
                    UurLoon = Val(SL(4, 5))
                    ' Emp(90) selects the source factor and WG(21) the target. Pairs that need no
                    ' scaling leave the amount as is. Example: Emp(90) 2 with code "0" turns 1000
                    ' into 1000 * 13 / 12 = 1083.33.
                    Select Case Val(Emp(90))
                        Case 0
                            Select Case WG(21).Substring(0, 1)
                                Case "0"
                                Case "1" : UurLoon = AfrondXDec(UurLoon * 12 / 13, 2)
                                Case "2" : UurLoon = AfrondXDec(UurLoon * 6, 2)
                                Case "3" : UurLoon = AfrondXDec(UurLoon * 12, 2)
                            End Select
                        Case 1
                            Select Case WG(21).Substring(0, 1)
                                Case "0" : UurLoon = AfrondXDec(UurLoon * 52 / 12, 2)
                                Case "1" : UurLoon = AfrondXDec(UurLoon * 4, 2)
                                Case "2" : UurLoon = AfrondXDec(UurLoon * 52 / 2, 2)
                                Case "3" : UurLoon = AfrondXDec(UurLoon * 52, 2)
                            End Select
                        Case 2
                            Select Case WG(21).Substring(0, 1)
                                Case "0" : UurLoon = AfrondXDec(UurLoon * 13 / 12, 2)
                                Case "1"
                                Case "2" : UurLoon = AfrondXDec(UurLoon * 13 / 2, 2)
                                Case "3" : UurLoon = AfrondXDec(UurLoon * 13, 2)
                            End Select
                        Case 3
                            Select Case WG(21).Substring(0, 1)
                                Case "0" : UurLoon = AfrondXDec(UurLoon * 3, 2)
                                Case "1" : UurLoon = AfrondXDec(UurLoon * 4 / 13, 2)
                                Case "2" : UurLoon = AfrondXDec(UurLoon * 2, 2)
                                Case "3" : UurLoon = AfrondXDec(UurLoon * 4, 2)
                            End Select
                        Case 4
                            Select Case WG(21).Substring(0, 1)
                                Case "0" : UurLoon = AfrondXDec(UurLoon * 260 / 12, 2)
                                Case "1" : UurLoon = AfrondXDec(UurLoon * 260 / 13, 2)
                                Case "2" : UurLoon = AfrondXDec(UurLoon * 260 / 2, 2)
                                Case "3" : UurLoon = AfrondXDec(UurLoon * 260, 2)
                            End Select
                    End Select
                End If
            End If
            Fase = 416
            ' The rounded value is written with a dot as separator. It is written again below once
            ' the surcharges are added.
            SL(4, 7) = AfrondXDec(UurLoon, 2).ToString.Replace(",", ".")
            Fase = 418
            SL(4, 8) = Emp(87)
            Fase = 422
            SL(4, 9) = ""
            For I = 1 To 9
                ToonSub = False
                If ResStam(I, 1) = "J" Then
                    Fase = 12
                    If Left(Emp(110 + I), 1) = "J" Then
                        If Mid(Emp(110 + I), 3, 1) = "J" Then ToonSub = True
                    End If
                End If
                If ToonSub Then
                    SL(4, 9) &= "1"
                Else
                    SL(4, 9) &= "0"
                End If
            Next
            Fase = 423
            ' Surcharges compound: each one applies to the amount already raised, and rounding
            ' happens only afterwards. Example: 20.00 with 10% and then 5% gives 22.00 and then
            ' 23.10.
            For k = 1 To 9
                ' ResStam(k, 10) holds the percentage for position k of the mask.
                If SL(4, 9).Substring(k - 1, 1) = "1" Then
                    UurLoon += (UurLoon * (Val(ResStam(k, 10)) / 100))
                End If
            Next
            SL(4, 7) = AfrondXDec(UurLoon, 2).ToString.Replace(",", ".")
            Fase = 500
            SL(4, 13) = "0"
            ' With AwfHoudtPmBoekng the BW value is copied. Otherwise SL(4, 13) is "1" only when
            ' Emp(58) has at least 24 characters and the 24th is "1".
            If AwfHoudtPmBoekng Then
                SL(4, 13) = BW(4, 13)
            ElseIf Emp(58).Length >= 24 Then
                If Emp(58).Substring(23, 1) = "1" Then SL(4, 13) = "1"
            End If
            Fase = 510
            Lft = LeeftijdEersteDagAangiftetijdvak(PerDatum, Emp(10))
            If Lft = 1000 Then Fase = 123
            Fase = 520
            ' Ages of 21 and over set SL(5, 14) and SL(5, 12). Younger ages only set AwfJongere
            ' and leave those two cells as they were.
            If Lft >= 21 Then
                SL(5, 14) = "NVT" : SL(5, 12) = "0"
            Else
                Fase = 522
                AwfJongere = True
            End If
            Fase = 530
            ' Each AwfHoudtPmBoekng block below copies a BW cell instead of deriving the value
            ' from Emp or sociaalInformatie.
            If AwfHoudtPmBoekng Then
                SL(5, 11) = BW(5, 11)
            ElseIf Emp(40) = "83 BBL" Then
                SL(5, 11) = "1"
                SL(19, 5) = "BBL"
            Else
                SL(5, 11) = "0"
            End If
            Fase = 540
            If AwfHoudtPmBoekng Then
                SL(5, 9) = BW(5, 9)
            Else
                SL(5, 9) = sociaalInformatie.SchriftelijkeAO.ToString
            End If
            Fase = 550
            ' In the BW branch only SL(5, 13) is copied, and SL(5, 8) keeps its earlier content.
            If AwfHoudtPmBoekng Then
                SL(5, 13) = BW(5, 13)
            Else
                SL(5, 8) = sociaalInformatie.contractDuur.ToString
                ' Example: contractDuur 1 and SchriftelijkeAO 0 give "Bepaalde tijd/Niet Schr".
                ' Insurance code 4 or 5 then adds "/Oproep".
                If SL(5, 8) = "1" Then
                    SL(5, 13) = "Bepaalde tijd"
                ElseIf SL(5, 8) = "0" Then
                    SL(5, 13) = "Onbepaalde tijd"
                Else
                    SL(5, 13) = "???"
                End If
                If sociaalInformatie.SchriftelijkeAO = 1 Then
                    SL(5, 13) &= "/Schr"
                ElseIf sociaalInformatie.SchriftelijkeAO = 0 Then
                    SL(5, 13) &= "/Niet Schr"
                Else
                    SL(5, 13) &= "/???"
                End If
            End If
            Fase = 560
            If AwfHoudtPmBoekng Then
                SL(5, 10) = BW(5, 10)
            Else
                ' This appends to the SL(5, 13) text built in the block above, so in this case the
                ' text ends with "/Oproep".
                If sociaalInformatie.invloedVerzekeringsPlicht = 4 Or sociaalInformatie.invloedVerzekeringsPlicht = 5 Then
                    SL(5, 10) = "1"
                    SL(5, 13) &= "/Oproep"
                Else
                    SL(5, 10) = "0"
                End If
            End If
            Fase = 570
            If AwfHoudtPmBoekng Then
                SL(5, 7) = BW(5, 7)
            Else
                SL(5, 7) = sociaalInformatie.Jaarurennorm.ToString
            End If
            ' Cleared so that values taken from BW apply only to this run.
            AwfHoudtPmBoekng = False
        Catch ex As Exception
            ' The exception is swallowed after reporting, so SL may be left partly filled.
            ErModule = "JalleToN - ModBereek - A4Basisgegevens" : ErPres()
        End Try
    End Sub

End Module
