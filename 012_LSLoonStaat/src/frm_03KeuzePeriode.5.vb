' Reads one employee's payroll data for a single period from the shared GeneralFunctions.SL grid
' and appends it to an objWerkNemer in three forms: mutation lines, totals for up to ten
' configured wage codes, and employer deductions summed into thirty slots. Every method takes the
' period from SL(1, 2) and scans detail rows from row 20 onward. In those rows, column 1 holds the
' code, column 3 the amount and column 4 the count or percentage. Each method resets Fase and
' ErBnaam on entry. On an exception each sets ErModule and calls ErPres, and items already added
' to the employee's lists stay there. The methods share no state apart from the GeneralFunctions
' globals and can be called in any order.
Imports SelnoDor
Imports LogiSalDataClasses
Imports LogiSalClasses

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    ' Mutaties
    Private Sub GetGegevensMutaties(ByRef loonStaatWerkNemer As objWerkNemer)

        ' Reused for every line added below; each Add gets a fresh instance, so entries already in
        ' listMutaties are never overwritten.
        Dim mutaties As objMutaties

        ' Any exception, including a failed Integer.Parse of the period or a bad wage code, jumps
        ' to the Catch. Lines added before that point remain in listMutaties, and the lines after
        ' it, including the net wage line, are not added.
        Try

            ' Fase and ErBnaam are cleared so that values left by an earlier call do not carry
            ' into this one.
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Toevoegen van correcties pensioenpremie 
            If GeneralFunctions.SL(11, 5).Length > 0 And GeneralFunctions.SL(11, 5) <> "0" Then
                mutaties = New objMutaties
                ' Parsing and re-stringing normalises the period, so "03" is stored as "3". A
                ' non-numeric period throws and ends the method.
                mutaties.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString
                mutaties.datum = GeneralFunctions.SL(1, 3)
                mutaties.omschrijving = "Verm Onderwijs"
                ' The amount is sign-flipped: if ConvertToDouble returns 125.5, the mutation
                ' carries -125.5.
                mutaties.bedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(11, 5)) * -1.0
                loonStaatWerkNemer.listMutaties.Add(mutaties)
            End If

            ' Same handling as row 11 but for row 12, with the same description. When both cells
            ' are filled, two separate lines both labelled "Verm Onderwijs" are added.
            If GeneralFunctions.SL(12, 5).Length > 0 And GeneralFunctions.SL(12, 5) <> "0" Then
                mutaties = New objMutaties
                mutaties.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString
                mutaties.datum = GeneralFunctions.SL(1, 3)
                mutaties.omschrijving = "Verm Onderwijs"
                mutaties.bedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(12, 5)) * -1.0
                loonStaatWerkNemer.listMutaties.Add(mutaties)
            End If
            ' -- einde pensioenpremie 

            ' loonCodes
            Dim lc As Integer
            ' The upper bound is SlLaatste - 1, so the row at index SlLaatste is not visited here,
            ' unlike the other two methods, which include it.
            For i = 20 To GeneralFunctions.SlLaatste - 1
                ' Voeg de loon/inhouding/details regels toe
                lc = Convert.ToInt16(GeneralFunctions.SL(i, 1))
                ' Only codes 100 to 199 become mutation lines. A code that is empty or not a
                ' number makes Convert.ToInt16 throw, and that ends the whole method.
                If lc >= 100 And lc < 200 Then

                    ' One line is added per matching row, so two rows with the same code produce
                    ' two lines rather than one summed line.
                    mutaties = New objMutaties
                    mutaties.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString
                    mutaties.datum = GeneralFunctions.SL(1, 3)
                    mutaties.loonCode = lc.ToString
                    ' The description is looked up in LK column 2 at the code's offset above 100.
                    ' For example, code 115 reads LK(2, 15).
                    mutaties.omschrijving = GeneralFunctions.LK(2, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) - 100)
                    mutaties.bedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                    ' Column 4 of the row holds the count or percentage that goes with the amount
                    ' in column 3.
                    mutaties.aantalPercentage = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                    loonStaatWerkNemer.listMutaties.Add(mutaties)

                End If
            Next


            ' Netto loon
            mutaties = New objMutaties
            ' The net wage line is always added last, whatever its value, but only if no earlier
            ' step threw.
            mutaties.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString
            mutaties.datum = GeneralFunctions.SL(1, 3)
            mutaties.omschrijving = "Netto loon"
            ' The net amount comes from row 3, column 5 of the grid, not from a sum of the lines
            ' added above.
            mutaties.bedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(3, 5))
            loonStaatWerkNemer.listMutaties.Add(mutaties)

        Catch ex As Exception
            ' ErModule names this method so the error that ErPres handles can be traced to it.
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensMutaties"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ' Loon codes
    Private Sub GetGegevensLoonCodes(ByRef loonStaatWerkNemer As objWerkNemer, loonCodeHeaders As obj10LoonCodesHeaders)

        ' A single accumulator is created per call, so each call adds exactly one entry to
        ' listLoonCodes, or none if an exception occurs.
        Dim loonCodePeriode As New obj10LoonCodes

        ' An exception in any block skips the Add at the end, so no partial totals for this period
        ' reach listLoonCodes.
        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Bepaal de LoonCodes
            GeneralFunctions.Fase = 3
            ' Fase 3 is the step that parses the period. A non-numeric SL(1, 2) throws here,
            ' before any wage code is looked at.
            loonCodePeriode.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString

            ' Each header block sets its own Fase value from 101 to 110, and 281 for the final
            ' add. When the Catch runs, Fase shows which step was last entered.
            GeneralFunctions.Fase = 101
            ' In Visual Basic, comparing a string with Nothing treats Nothing as empty, so both a
            ' null and an empty header skip this block. The length check keeps Substring(0, 3)
            ' from throwing on a header shorter than three characters.
            If loonCodeHeaders.loonCode1Header <> Nothing AndAlso loonCodeHeaders.loonCode1Header.Length >= 3 Then
                ' Unlike GetGegevensMutaties, this loop includes the row at index SlLaatste.
                For i = 20 To GeneralFunctions.SlLaatste
                    ' Rows outside 100 to 199 are ignored even if their code text happens to equal
                    ' the header prefix.
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        ' Matching is an exact string comparison with the first three characters
                        ' of the header. A header "115 Overwerk" matches rows whose code cell is
                        ' exactly "115", but not " 115" or "0115".
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode1Header.Substring(0, 3) Then
                            ' Amounts are summed over every matching row. Two rows with code 115
                            ' and amounts 50 and 25 give loonCode1 = 75, and their column 4 values
                            ' are summed into lcAant1 the same way.
                            loonCodePeriode.loonCode1 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant1 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 102
            ' The same pattern repeats for headers 2 to 10, each writing into its own loonCodeN
            ' and lcAantN pair. If two headers share the same three-character code, both slots
            ' receive the same totals.
            If loonCodeHeaders.loonCode2Header <> Nothing AndAlso loonCodeHeaders.loonCode2Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode2Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode2 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant2 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 103
            ' Third header block; like every block, it rescans all detail rows independently of
            ' the others.
            If loonCodeHeaders.loonCode3Header <> Nothing AndAlso loonCodeHeaders.loonCode3Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode3Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode3 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant3 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 104
            ' Fourth header block.
            If loonCodeHeaders.loonCode4Header <> Nothing AndAlso loonCodeHeaders.loonCode4Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode4Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode4 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant4 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 105
            ' Fifth header block.
            If loonCodeHeaders.loonCode5Header <> Nothing AndAlso loonCodeHeaders.loonCode5Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode5Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode5 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant5 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 106
            ' Sixth header block.
            If loonCodeHeaders.loonCode6Header <> Nothing AndAlso loonCodeHeaders.loonCode6Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode6Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode6 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant6 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 107
            ' Seventh header block.
            If loonCodeHeaders.loonCode7Header <> Nothing AndAlso loonCodeHeaders.loonCode7Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode7Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode7 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant7 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 108
            ' Eighth header block.
            If loonCodeHeaders.loonCode8Header <> Nothing AndAlso loonCodeHeaders.loonCode8Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode8Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode8 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant8 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 109
            ' Ninth header block.
            If loonCodeHeaders.loonCode9Header <> Nothing AndAlso loonCodeHeaders.loonCode9Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode9Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode9 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant9 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 110
            ' Tenth and last header block. Headers beyond ten are not supported by obj10LoonCodes
            ' as used here.
            If loonCodeHeaders.loonCode10Header <> Nothing AndAlso loonCodeHeaders.loonCode10Header.Length >= 3 Then
                For i = 20 To GeneralFunctions.SlLaatste
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                    GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                        If GeneralFunctions.SL(i, 1) = loonCodeHeaders.loonCode10Header.Substring(0, 3) Then
                            loonCodePeriode.loonCode10 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            loonCodePeriode.lcAant10 += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 4))
                        End If
                    End If
                Next
            End If

            GeneralFunctions.Fase = 281
            ' The accumulator is added even if no header matched, so a period with no configured
            ' codes still produces an entry with zero totals.
            loonStaatWerkNemer.listLoonCodes.Add(loonCodePeriode)

        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensLoonCodes"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ' Inhoudingen werkgever
    Private Sub GetGegevensInhoudingenWerkGever(ByRef loonStaatWerkNemer As objWerkNemer)

        ' Holds the column 3 amount of the row currently being added to a slot.
        Dim ingehoudenBedragWg As Double
        Dim inhouding As Int32
        ' One deduction object is built per call and added once at the end, with slots 1 to 30
        ' accumulating across both passes below.
        Dim inhoudingen As New objInhoudingenWg
        ' Recomputed from each matching row before it is used, so the initial value of 1 is never
        ' used as a slot number.
        Dim soortInhoudig As Int32 = 1

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' The period is parsed first, so a non-numeric period throws before any deduction is
            ' read.
            inhoudingen.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString

            'overige
            For i = 700 To 800 Step 100
                For j = 20 To GeneralFunctions.SlLaatste
                    ' A row belongs to the current band when its code lies in i to i + 99.
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(j, 1)) >= i And
                       GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(j, 1)) < i + 100 Then
                        ' The slot number is the code's offset within its band. Code 712 maps to
                        ' slot 12, and code 805 to slot 5. Because 712 and 812 both map to slot
                        ' 12, the two bands are summed into the same field.
                        soortInhoudig = GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(j, 1)) - i
                        ingehoudenBedragWg = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(j, 3))
                        ' Offsets 1 to 30 have a field. A code with offset 0 or 31 to 99, such as
                        ' 700 or 745, matches no Case, and its amount is dropped without notice.
                        Select Case soortInhoudig
                            Case 1
                                inhoudingen.inhouding1Wg += ingehoudenBedragWg
                            Case 2
                                inhoudingen.inhouding2Wg += ingehoudenBedragWg
                            Case 3
                                inhoudingen.inhouding3Wg += ingehoudenBedragWg
                            Case 4
                                inhoudingen.inhouding4Wg += ingehoudenBedragWg
                            Case 5
                                inhoudingen.inhouding5Wg += ingehoudenBedragWg
                            Case 6
                                inhoudingen.inhouding6Wg += ingehoudenBedragWg
                            Case 7
                                inhoudingen.inhouding7Wg += ingehoudenBedragWg
                            Case 8
                                inhoudingen.inhouding8Wg += ingehoudenBedragWg
                            Case 9
                                inhoudingen.inhouding9Wg += ingehoudenBedragWg
                            Case 10
                                inhoudingen.inhouding10Wg += ingehoudenBedragWg
                            Case 11
                                inhoudingen.inhouding11Wg += ingehoudenBedragWg
                            Case 12
                                inhoudingen.inhouding12Wg += ingehoudenBedragWg
                            Case 13
                                inhoudingen.inhouding13Wg += ingehoudenBedragWg
                            Case 14
                                inhoudingen.inhouding14Wg += ingehoudenBedragWg
                            Case 15
                                inhoudingen.inhouding15Wg += ingehoudenBedragWg
                            Case 16
                                inhoudingen.inhouding16Wg += ingehoudenBedragWg
                            Case 17
                                inhoudingen.inhouding17Wg += ingehoudenBedragWg
                            Case 18
                                inhoudingen.inhouding18Wg += ingehoudenBedragWg
                            Case 19
                                inhoudingen.inhouding19Wg += ingehoudenBedragWg
                            Case 20
                                inhoudingen.inhouding20Wg += ingehoudenBedragWg
                            Case 21
                                inhoudingen.inhouding21Wg += ingehoudenBedragWg
                            Case 22
                                inhoudingen.inhouding22Wg += ingehoudenBedragWg
                            Case 23
                                inhoudingen.inhouding23Wg += ingehoudenBedragWg
                            Case 24
                                inhoudingen.inhouding24Wg += ingehoudenBedragWg
                            Case 25
                                inhoudingen.inhouding25Wg += ingehoudenBedragWg
                            Case 26
                                inhoudingen.inhouding26Wg += ingehoudenBedragWg
                            Case 27
                                inhoudingen.inhouding27Wg += ingehoudenBedragWg
                            Case 28
                                inhoudingen.inhouding28Wg += ingehoudenBedragWg
                            Case 29
                                inhoudingen.inhouding29Wg += ingehoudenBedragWg
                            Case 30
                                inhoudingen.inhouding30Wg += ingehoudenBedragWg
                        End Select
                    End If
                Next
            Next

            ' Loon/inhoudingcodes
            For i = 20 To GeneralFunctions.SlLaatste
                ' The second pass looks at wage codes 100 to 199 again, this time for rows whose
                ' LK setup routes them to an employer deduction slot.
                If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) >= 100 And
                     GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) < 200 Then
                    ' LK column 7 at the code's offset holds the target deduction number. For code
                    ' 130 it is read from LK(7, 30).
                    inhouding = GeneralFunctions.ConvertToInt32(GeneralFunctions.LK(7, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) - 100))
                    ' Only values strictly above 900 count, so 900 itself is excluded. Values from
                    ' 931 upward match no Case below and add nothing.
                    If inhouding > 900 Then
                        ' Only rows whose LK column 3 entry is exactly the string "16" are added
                        ' here; other rows with a deduction number above 900 are skipped.
                        If GeneralFunctions.LK(3, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1)) - 100) = "16" Then ' voorheffing
                            ' The slot number is the LK value minus 900. An LK value of 905 sends
                            ' the row's column 3 amount into inhouding5Wg, on top of anything the
                            ' 7xx/8xx pass already put there.
                            soortInhoudig = inhouding - 900
                            ingehoudenBedragWg = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            Select Case soortInhoudig
                                Case 1
                                    inhoudingen.inhouding1Wg += ingehoudenBedragWg
                                Case 2
                                    inhoudingen.inhouding2Wg += ingehoudenBedragWg
                                Case 3
                                    inhoudingen.inhouding3Wg += ingehoudenBedragWg
                                Case 4
                                    inhoudingen.inhouding4Wg += ingehoudenBedragWg
                                Case 5
                                    inhoudingen.inhouding5Wg += ingehoudenBedragWg
                                Case 6
                                    inhoudingen.inhouding6Wg += ingehoudenBedragWg
                                Case 7
                                    inhoudingen.inhouding7Wg += ingehoudenBedragWg
                                Case 8
                                    inhoudingen.inhouding8Wg += ingehoudenBedragWg
                                Case 9
                                    inhoudingen.inhouding9Wg += ingehoudenBedragWg
                                Case 10
                                    inhoudingen.inhouding10Wg += ingehoudenBedragWg
                                Case 11
                                    inhoudingen.inhouding11Wg += ingehoudenBedragWg
                                Case 12
                                    inhoudingen.inhouding12Wg += ingehoudenBedragWg
                                Case 13
                                    inhoudingen.inhouding13Wg += ingehoudenBedragWg
                                Case 14
                                    inhoudingen.inhouding14Wg += ingehoudenBedragWg
                                Case 15
                                    inhoudingen.inhouding15Wg += ingehoudenBedragWg
                                Case 16
                                    inhoudingen.inhouding16Wg += ingehoudenBedragWg
                                Case 17
                                    inhoudingen.inhouding17Wg += ingehoudenBedragWg
                                Case 18
                                    inhoudingen.inhouding18Wg += ingehoudenBedragWg
                                Case 19
                                    inhoudingen.inhouding19Wg += ingehoudenBedragWg
                                Case 20
                                    inhoudingen.inhouding20Wg += ingehoudenBedragWg
                                Case 21
                                    inhoudingen.inhouding21Wg += ingehoudenBedragWg
                                Case 22
                                    inhoudingen.inhouding22Wg += ingehoudenBedragWg
                                Case 23
                                    inhoudingen.inhouding23Wg += ingehoudenBedragWg
                                Case 24
                                    inhoudingen.inhouding24Wg += ingehoudenBedragWg
                                Case 25
                                    inhoudingen.inhouding25Wg += ingehoudenBedragWg
                                Case 26
                                    inhoudingen.inhouding26Wg += ingehoudenBedragWg
                                Case 27
                                    inhoudingen.inhouding27Wg += ingehoudenBedragWg
                                Case 28
                                    inhoudingen.inhouding28Wg += ingehoudenBedragWg
                                Case 29
                                    inhoudingen.inhouding29Wg += ingehoudenBedragWg
                                Case 30
                                    inhoudingen.inhouding30Wg += ingehoudenBedragWg
                            End Select

                        End If
                    End If

                End If
            Next

            ' Added only when both passes finish without an exception. On a failure, no deduction
            ' entry is added for this period.
            loonStaatWerkNemer.listInhoudingenWg.Add(inhoudingen)

        Catch ex As Exception
            ' ErModule names this method so the failure reported through ErPres points here.
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensInhoudingenWerkGever"
            GeneralFunctions.ErPres()
        End Try


    End Sub

End Class
