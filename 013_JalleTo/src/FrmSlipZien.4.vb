' Turns the rows of SL into a working copy SLX. When merging is on, each 300-399 row is folded
' into the 200-299 code at the same offset and each 800-899 row into the 700-799 code. SLX is then
' read in two passes that share one pattern: Kp is raised for every candidate row and lowered
' again when the row is suppressed, and each kept row goes to the same index in the local Co array
' and in JalleToBas.Co. The cost pass is offset by RegelPr, which the net pass leaves just past
' its last row, and its running total Getal gives the totals before and after the LKV amounts.
' Leave rows coded 95x then drive the leave controls. Fase is set at each stage and so holds the
' last stage reached if the Catch runs.
Imports SelnoDor.GeneralFunctions

Partial Public Class FrmSlipZien
    Inherits Form

    ''' <summary>
    ''' Builds SLX from SL, fills the net grid FgNB and the cost grid FGWG, mirrors both into
    ''' JalleToBas.Co and shows up to four leave balances. Unless Oude says "vanconcept", it
    ''' also sets the period labels, warnings and booking buttons. Leave adjustments are written
    ''' back into SL.
    ''' </summary>
    Private Sub LatenZien()
        ' Everything below runs inside one Try, so any out-of-range index or failed conversion
        ' ends the whole method in the Catch, and grid and JalleToBas.Co changes made before that
        ' point stay in place.
        Try
            'Het is belangrijk te onthouden dat de SL regels nog niet gesorteerd zijn!
            'De SlipAan bestand is klaar.

            Dim i As Integer
            ' FSL is also the running row index for SLX, Co and the grids in the later loops.
            Dim FSL As Integer ' verwijzing naar SL
            ' Co is a local staging array whose rows are added to the grids one by one. Columns
            ' 1-4 hold name, hours, amount and the four-decimal signal value. Rows 1-100 are
            ' blanked before the cost block reuses them.
            Dim Co(,) As String
            Dim j As Integer
            ' Kp is raised for every candidate row and lowered again when the row is suppressed,
            ' so it always points at the last filled row of the current block.
            Dim Kp As Integer ' verwijzing naar Co
            Dim SLX(,) As String
            ' SLX holds rows 0-150 and columns 0-15; merging appends after row 19, so the kept and
            ' merged rows together must stay within 150.
            ReDim SLX(150, 15)
            Dim LBL(,) As String
            Dim LBLSb(,) As String
            ' Both merge arrays have rows 0-30, so a merged code may lie at most 30 above its base
            ' of 200, 300, 700 or 800.
            ReDim LBLSb(30, 15)
            ReDim LBL(30, 15)
            ' KpZLX is the last filled SLX row while merging; it starts at 19 because rows 1-19
            ' are copied unchanged.
            Dim KpZLX As Integer
            Dim KpLin As Integer
            ' Pauze marks a single cost row whose LK flag 28 is "T"; it flips that row's sign and
            ' is reset at the end of the same pass.
            Dim Pauze As Boolean
            Dim LInh As Integer
            Dim TaSl As Integer
            Dim Pp As Integer
            Dim FillR As Integer
            ' ExtraFr makes sure the spacer row before the 180-199 block is added only once.
            Dim ExtraFr As Boolean
            Dim fa As String
            Dim LstSubs As Integer
            ' LSvB is the last SLX row read by every later loop; it differs from SlLaatste only
            ' when merging has reshaped SLX.
            Dim LSvB As Integer
            Dim PMA1 As Integer
            Dim PMA2 As Integer
            Dim VerlofNr As Integer ' code van het verlof
            Dim SlxRegel As Integer
            Dim AwfPlek As Integer

            ' All four plus/minus leave controls start disabled; only the slots the leave loop
            ' fills are enabled again, so unused slots stay locked.
            GHandPlus0.Enabled = False
            GhandPlus1.Enabled = False
            GHandPlus2.Enabled = False
            GHandPlus3.Enabled = False

            GHandMin0.Enabled = False
            GHandMin1.Enabled = False
            GHandMin2.Enabled = False
            GHandMin3.Enabled = False

            Fase = 0
            ErBnaam = ""

            SamenVoegen = False
            ' Merging is switched on when position 7 of WG(40) is "1".
            If Mid(WG(40) & "         ", 7, 1) = "1" Then
                SamenVoegen = True
            End If

            Fase = 2

            ' JalleToBas.Co is written by row index, so rows 1-200, columns 0-4, are cleared
            ' to drop rows left by an earlier, longer run.
            For i = 1 To 200
                For j = 0 To 4
                    JalleToBas.Co(i, j) = ""
                Next j
            Next i

            If SamenVoegen Then
                Fase = 101
                ' Both merge tables are emptied first because the accumulation below adds to
                ' whatever they already hold.
                For FSL = 1 To 30
                    For j = 0 To 15
                        LBLSb(FSL, j) = ""
                        LBL(FSL, j) = ""
                    Next j
                Next FSL
                Fase = 103

                ' Codes 300-399 seed LBLSb at their offset from 300; the 200-299 pass then adds
                ' into the same slot, so codes 305 and 205 share slot 5.
                For FSL = 20 To SlLaatste
                    If ConvertToInt32(SL(FSL, 1)) >= 300 And ConvertToInt32(SL(FSL, 1)) < 400 Then
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 300, 2) = SL(FSL, 2)
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 300, 3) = SL(FSL, 3)
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 300, 4) = SL(FSL, 4)
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 300, 5) = SL(FSL, 5)
                    End If
                Next FSL

                Fase = 113
                For FSL = 20 To SlLaatste
                    If ConvertToInt32(SL(FSL, 1)) >= 200 And ConvertToInt32(SL(FSL, 1)) < 300 Then
                        ' Hours in column 2 and amounts in column 3 are summed, while columns 4
                        ' and 5 take the 200-code row's values. Example: 305 with 8 hours and 100
                        ' plus 205 with 2 hours and 50 leaves slot 5 at 10 hours and 150, later
                        ' written out as code 205.
                        Getal = Val(LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 2))
                        Getal = Getal + Val(SL(FSL, 2))
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 2) = DoubleToString(Getal)
                        Getal = Val(LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 3))
                        Getal = Getal + Val(SL(FSL, 3))
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 3) = DoubleToString(Getal)
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 4) = SL(FSL, 4)
                        LBLSb(ConvertToInt32(SL(FSL, 1)) - 200, 5) = SL(FSL, 5)
                    End If
                Next FSL
                Fase = 123
                For FSL = 20 To SlLaatste
                    ' The cost-side codes are paired the same way: 800-899 rows seed LBL and
                    ' 700-799 rows are added onto the same offset.
                    If ConvertToInt32(SL(FSL, 1)) >= 800 And ConvertToInt32(SL(FSL, 1)) < 900 Then
                        LBL(ConvertToInt32(SL(FSL, 1)) - 800, 2) = SL(FSL, 2)
                        LBL(ConvertToInt32(SL(FSL, 1)) - 800, 3) = SL(FSL, 3)
                        LBL(ConvertToInt32(SL(FSL, 1)) - 800, 4) = SL(FSL, 4)
                        LBL(ConvertToInt32(SL(FSL, 1)) - 800, 5) = SL(FSL, 5)
                    End If
                Next FSL

                Fase = 133
                For FSL = 20 To SlLaatste
                    If ConvertToInt32(SL(FSL, 1)) >= 700 And ConvertToInt32(SL(FSL, 1)) < 800 Then
                        ' As in the 2xx pass, columns 2 and 3 accumulate and columns 4 and 5 are
                        ' overwritten by the 7xx row.
                        Getal = Val(LBL(ConvertToInt32(SL(FSL, 1)) - 700, 2))
                        Getal = Getal + Val(SL(FSL, 2))
                        LBL(ConvertToInt32(SL(FSL, 1)) - 700, 2) = DoubleToString(Getal)
                        Getal = Val(LBL(ConvertToInt32(SL(FSL, 1)) - 700, 3))
                        Getal = Getal + Val(SL(FSL, 3))
                        LBL(ConvertToInt32(SL(FSL, 1)) - 700, 3) = DoubleToString(Getal)
                        LBL(ConvertToInt32(SL(FSL, 1)) - 700, 4) = SL(FSL, 4)
                        LBL(ConvertToInt32(SL(FSL, 1)) - 700, 5) = SL(FSL, 5)
                    End If
                Next FSL
                Fase = 153

                ' de regels onder 20 gaan ongewijzigd over
                For FSL = 1 To 19
                    For j = 1 To 15
                        ' Only columns 1-15 are copied here, so column 0 of rows 1-19 stays empty
                        ' in SLX.
                        SLX(FSL, j) = SL(FSL, j)
                    Next j
                Next FSL
                Fase = 163
                KpZLX = 19
                For FSL = 20 To SlLaatste
                    ' Rows below 200 keep their order and every column, including column 0, which
                    ' the net block reads as a name override for insurance rows.
                    If Val(SL(FSL, 1)) < 200 Then
                        KpZLX = KpZLX + 1
                        For j = 0 To 15
                            SLX(KpZLX, j) = SL(FSL, j)
                        Next j
                    End If
                Next FSL
                Fase = 173
                For FSL = 1 To (30)
                    ' A slot is written only when its summed amount is nonzero, and only offsets
                    ' 1-30 are walked. The new row gets code 200 plus the offset, so merged 3xx
                    ' rows come out under their 2xx code.
                    If Val(LBLSb(FSL, 3)) <> 0 Then
                        KpZLX = KpZLX + 1
                        SLX(KpZLX, 1) = DoubleToString(200 + FSL)
                        For j = 2 To 15
                            SLX(KpZLX, j) = LBLSb(FSL, j)
                        Next j
                    End If
                Next FSL
                Fase = 179
                For FSL = 1 To (30)
                    ' Cost slots follow the same rule and come out under the 7xx code.
                    If Val(LBL(FSL, 3)) <> 0 Then
                        KpZLX = KpZLX + 1
                        SLX(KpZLX, 1) = DoubleToString(700 + FSL)
                        For j = 2 To 15
                            SLX(KpZLX, j) = LBL(FSL, j)
                        Next j
                    End If
                Next FSL
                Fase = 175
                For FSL = 20 To SlLaatste
                    ' Codes 400-699, and below that 900 and up, are appended unmerged after the
                    ' merged blocks. Codes 300-399 and 800-899 only reach SLX through the merge
                    ' tables.
                    If Val(SL(FSL, 1)) >= 400 And Val(SL(FSL, 1)) < 700 Then
                        KpZLX = KpZLX + 1

                        For j = 1 To 15
                            SLX(KpZLX, j) = SL(FSL, j)
                        Next j
                    End If
                Next FSL

                Fase = 187
                For FSL = 20 To SlLaatste
                    If Val(SL(FSL, 1)) >= 900 Then
                        KpZLX = KpZLX + 1

                        For j = 1 To 15
                            SLX(KpZLX, j) = SL(FSL, j)
                        Next j
                    End If
                Next FSL

                LSvB = KpZLX 'laatste regel sl voor boeking

            Else
                Fase = 191
                ' Without merging, SLX is a straight copy of SL rows 1-100 with all columns; SL
                ' rows past 100 are not copied.
                For FSL = 1 To 100
                    For j = 0 To 15
                        SLX(FSL, j) = SL(FSL, j)
                    Next j
                Next FSL
                LSvB = SlLaatste ' alle regels tm de laatste staan in SLX
            End If

            'hier gaat de slip foutjes testen voor het begin.

            Fase = 300
            For FSL = 20 To LSvB
                ' Each pass resets Fout, so after the loop Fout is 1 exactly when row LSvB has a
                ' blank code. If LSvB is below 20 the loop does not run and Fout keeps its earlier
                ' value.
                Fout = 1
                If Trim(SLX(FSL, 1)) <> "" Then
                    Fout = 0
                End If
            Next FSL
            If Fout = 1 Then  ' dan is het hele slipformulier niet gevuld
                Oude = "Deze berekening kan niet gemaakt worden."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Vermoedelijk wordt hier gerekend naar een netto loon van NUL euro wat niet kan."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Maak eerst de netto-bruto berekening en maak dan een bruto-netto berekening waarbij u het voorschot aftrekt."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Bel anders de helpdesk 088-1234567"
                MessKop = "Berekening gestopt"
                MessBody = Oude

                ' Stopping here leaves both grids as they were, while JalleToBas.Co has already
                ' been emptied above.
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If

            Fase = 301

            ' hier worden de regels onder 500 uitgewerkt vanuit SLX naar Co
            ReDim Co(100, 6)

            KpLin = 0
            LInh = 0
            Kp = 0

            For FSL = 20 To LSvB

                ' The net block takes every SLX code below 500 in SLX order; rows from 180 to 199
                ' are held back for the second loop.
                If ConvertToInt32(SLX(FSL, 1)) < 500 Then

                    Fase = 303
                    Kp = Kp + 1
                    KpLin = Kp
                    LInh = 1

                    If ConvertToInt32(SLX(FSL, 1)) >= 100 And ConvertToInt32(SLX(FSL, 1)) < 180 Then
                        'verzekeringen
                        Fase = 305
                        ' For codes 100-179 the LK entry at code minus 100 decides. Flag 28 "T"
                        ' always hides the row here, and the cost block shows it instead;
                        ' otherwise flag 24 "N" shows the row. Example: code 112 reads LK(4, 12).
                        If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 28, 1) = "T" Then
                            ' alleen geldig voor TD dus onderdrukken
                            Kp = Kp - 1
                            Continue For
                        End If

                        If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 24, 1) = "N" Then
                            ' de regel wordt op naam uitgedrukt
                            If SLX(FSL, 0) = "" Then
                                Co(KpLin, LInh) = Trim(LK(2, ConvertToInt32(SLX(FSL, 1)) - 100))
                            Else
                                Co(KpLin, LInh) = SLX(FSL, 0)
                            End If
                        Else
                            'onderdrukken
                            Kp = Kp - 1
                            Continue For
                        End If

                    ElseIf ConvertToInt32(SLX(FSL, 1)) >= 180 And ConvertToInt32(SLX(FSL, 1)) < 200 Then
                        'niet afdrukken van Nabetaal en LRF
                        Kp = Kp - 1
                        Continue For

                    ElseIf ConvertToInt32(SLX(FSL, 1)) < 300 Then
                        ' op dit punt worden de lonen van de werknemer afgedrukt
                        Fase = 307
                        ' Wage and pseudo-mutation names both come from WG at 20 + offset × 30, so
                        ' codes 203 and 303 both read WG(110), the same offset the merge pairs
                        ' them under.
                        Co(KpLin, LInh) = WG(20 + (ConvertToInt32(SLX(FSL, 1)) - 200) * 30)

                    ElseIf ConvertToInt32(SLX(FSL, 1)) < 400 Then
                        'Pseudomutaties
                        Fase = 309
                        Co(KpLin, LInh) = WG(20 + (ConvertToInt32(SLX(FSL, 1)) - 300) * 30)

                    ElseIf ConvertToInt32(SLX(FSL, 1)) = 410 Then
                        Fase = 315
                        ' The binary compare makes the "hand" test case-sensitive.
                        If InStr(SLX(FSL, 5), "hand", CompareMethod.Binary) > 0 Then
                            Co(KpLin, LInh) = "LH handmatig"
                        Else
                            Co(KpLin, LInh) = "LH tabel"
                        End If

                    ElseIf ConvertToInt32(SLX(FSL, 1)) = 411 Then
                        Fase = 317
                        Co(KpLin, LInh) = "LH bijzonder"
                    ElseIf ConvertToInt32(SLX(FSL, 1)) = 499 Then
                        Fase = 317
                        Co(KpLin, LInh) = "Netto verschil"
                    Else
                        ' Codes 400-409, 412-498 and 500 and up never reach this branch as kept
                        ' rows; whatever lands here is dropped and Kp is rolled back.
                        Kp = Kp - 1
                        Continue For
                    End If

                    Fase = 322
                    ' In the net block the Co row and the JalleToBas.Co row share the index Kp.
                    JalleToBas.Co(Kp, 1) = Co(KpLin, LInh)

                    ' Hours and signal are written only when nonzero, leaving blanks in the grid;
                    ' the amount is always written, even when it is 0.
                    If Val(SLX(FSL, 2)) <> 0 Then
                        Fase = 324
                        LInh = 2 'Aantal uren
                        Co(KpLin, LInh) = Format(Val(SLX(FSL, 2)), FM)
                        JalleToBas.Co(Kp, 2) = Co(KpLin, LInh)
                    End If

                    Fase = 326
                    LInh = 3 ' bedrag
                    Co(KpLin, LInh) = Format(Val(SLX(FSL, 3)), FM)
                    JalleToBas.Co(Kp, 3) = Co(KpLin, LInh)
                    ' signaal of doel
                    If Val(SLX(FSL, 4)) <> 0 Then
                        Fase = 328
                        LInh = 4 ' af: signaal/doel
                        Co(KpLin, LInh) = Format(Val(SLX(FSL, 4)), "#####0.0000")
                        JalleToBas.Co(Kp, 4) = Co(KpLin, LInh)
                    End If

                End If

            Next FSL

            Fase = 401
            For FSL = 20 To LSvB

                ' Codes 180-199 were skipped by the first loop and are collected here, so they
                ' appear after all other net lines.
                If Val(SLX(FSL, 1)) >= 180 And Val(SLX(FSL, 1)) < 200 Then
                    'nabetaling en laatste omschrijving
                    Fase = 403
                    ' The first qualifying row adds one blank row; the spacer stays even if that
                    ' row is then suppressed by flag 24.
                    If Not ExtraFr Then
                        Kp = Kp + 1
                        ExtraFr = True
                    End If
                    Kp = Kp + 1
                    KpLin = Kp
                    LInh = 1
                    Fase = 405
                    ' Flags come from LK at code minus 100, so codes 180-199 read LK entries
                    ' 80-99.
                    If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 24, 1) = "N" Then
                        ' de regel wordt op naam uitgedrukt
                        If SLX(FSL, 0) = "" Then
                            Co(KpLin, LInh) = LK(2, ConvertToInt32(SLX(FSL, 1)) - 100)
                        Else
                            Co(KpLin, LInh) = SLX(FSL, 0)
                        End If
                    Else
                        'onderdrukken
                        Kp = Kp - 1
                        Continue For
                    End If
                    Fase = 422
                    JalleToBas.Co(Kp, 1) = Co(KpLin, LInh)
                    If Val(SLX(FSL, 2)) <> 0 Then
                        Fase = 424
                        LInh = 2 'Aantal uren
                        Co(KpLin, LInh) = Format(Val(SLX(FSL, 2)), FM)
                        JalleToBas.Co(Kp, 2) = Co(KpLin, LInh)
                    End If
                    Fase = 426

                    LInh = 3 ' bedrag
                    Co(KpLin, LInh) = Format(Val(SLX(FSL, 3)), FM)
                    JalleToBas.Co(Kp, 3) = Co(KpLin, LInh)
                    ' signaal of doel
                    If Val(SLX(FSL, 4)) <> 0 Then
                        Fase = 428
                        LInh = 4 ' af: signaal/doel
                        Co(KpLin, LInh) = Format(Val(SLX(FSL, 4)), "#####0.0000")
                        JalleToBas.Co(Kp, 4) = Co(KpLin, LInh)
                    End If
                End If

            Next FSL

            Fase = 501
            ' Kp + 2 leaves one empty row before the Netto line. Its amount comes from SLX row 3,
            ' column 5, not from summing the rows above.
            Kp = Kp + 2
            LInh = 1
            KpLin = Kp
            Co(KpLin, LInh) = "Netto"

            JalleToBas.Co(Kp, 1) = Co(KpLin, LInh)

            Fase = 503
            LInh = 3
            KpLin = Kp
            Co(KpLin, LInh) = Format(Val(SLX(3, 5)), FM)
            JalleToBas.Co(Kp, 3) = Co(KpLin, LInh)

            ' Substring(9, 1) is the tenth character of WG(43) and throws when WG(43) is shorter
            ' than ten characters, which sends control to the Catch.
            If WG(43).Substring(9, 1) = "1" Then
                Fase = 504
                ' The minimum-wage row exists only in Co and the grid, not in JalleToBas.Co, but
                ' it still moves Kp and so pushes RegelPr down.
                Kp = Kp + 2

                LInh = 1
                KpLin = Kp
                Co(KpLin, LInh) = "Netto minimumloon (normale uren)"

                LInh = 3
                KpLin = Kp
                Co(KpLin, LInh) = Format(Val(SLX(15, 1)), FM)
            End If

            ' Two rows beyond the last line are added, so the net grid ends in blank rows.
            LstSubs = Kp + 2

            ' Clearing first keeps rows from an earlier call out of the grid.
            FgNB.Rows.Clear()

            For FSL = 1 To LstSubs
                FgNB.Rows.Add(Co(FSL, 1), Co(FSL, 2), Co(FSL, 3), Co(FSL, 4))
            Next

            ' Co is reused for the cost block, so rows 1-100, columns 1-4, are blanked first.
            For i = 1 To 100
                For j = 1 To 4
                    Co(i, j) = ""
                Next
            Next
            Fase = 505
            ' The cost block is stored in JalleToBas.Co from RegelPr + 1 on, two rows below
            ' the last row of the net block.
            RegelPr = Kp + 2

            KPplek = RegelPr + 3

            Fase = 507
            ' Getal collects the amounts of the shown cost rows and becomes the "Totaal excl subs"
            ' value.
            Getal = 0
            Kp = 0
            For FSL = 20 To LSvB
                Fase = 509
                Kp = Kp + 1
                KpLin = Kp
                LInh = 1

                If Val(SLX(FSL, 1)) >= 100 And Val(SLX(FSL, 1)) < 200 Then
                    ' Among insurance codes, the cost block shows rows with LK flag 18 "J" and
                    ' every flag-28 "T" row that the net block hid. A "T" row also sets Pauze, so
                    ' its amount is shown and counted as negative.
                    If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 28, 1) = "T" Then
                        Pauze = True
                    End If
                    If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 18, 1) = "J" Then
                        Co(KpLin, LInh) = LK(2, ConvertToInt32(SLX(FSL, 1)) - 100)
                    Else
                        If Mid(LK(4, ConvertToInt32(SLX(FSL, 1)) - 100), 28, 1) = "T" Then
                            Co(KpLin, LInh) = LK(2, ConvertToInt32(SLX(FSL, 1)) - 100)
                        Else
                            Kp = Kp - 1
                            Continue For
                        End If
                    End If

                ElseIf Val(SLX(FSL, 1)) >= 200 And Val(SLX(FSL, 1)) < 700 Then ' loon en aftrek
                    ' Wage and deduction codes 200-699 belong to the net block only.
                    Kp = Kp - 1
                    Continue For

                ElseIf Val(SLX(FSL, 1)) < 800 Then ' LBL gemuteerd

                    Co(KpLin, LInh) = WG(20 + (ConvertToInt32(SLX(FSL, 1)) - 700) * 30)

                    '   -----  testen of de regel een AWF-regel betreft
                    Fase = 5011
                    ' The AWF match ignores case because the WG text is upper-cased first; a match
                    ' swaps in SLX column 5 as the label.
                    AwfPlek = InStr(Co(KpLin, LInh).ToUpper, "AWF", CompareMethod.Binary)
                    If AwfPlek > 0 Then
                        Co(KpLin, LInh) = SLX(FSL, 5)
                    End If

                ElseIf Val(SLX(FSL, 1)) < 900 Then ' nettomemo's

                    Co(KpLin, LInh) = WG(20 + (ConvertToInt32(SLX(FSL, 1)) - 800) * 30)
                    ' -----  testen of de regel een AWF-regel betreft
                    Fase = 5011
                    AwfPlek = InStr(Co(KpLin, LInh).ToUpper, "AWF", CompareMethod.Binary)
                    If AwfPlek > 0 Then
                        Co(KpLin, LInh) = SLX(FSL, 5)
                    End If
                ElseIf Val(SLX(FSL, 1)) >= 950 And Val(SLX(FSL, 1)) <= 959 Then ' eigen correctie
                    ' Codes 950-959 map to ResStam rows 0-9. Only entries marked "W" in column 13
                    ' with column 9 below 16 show here; column 9 values 16-19 are the leave types
                    ' handled further down.
                    ResNr = ConvertToInt32(SLX(FSL, 1)) - 950
                    If ResStam(ResNr, 13) = "W" And Val(ResStam(ResNr, 9)) < 16 Then
                        Co(KpLin, LInh) = ResStam(ResNr, 2)
                    Else
                        Kp = Kp - 1
                        Continue For
                    End If
                Else
                    Kp = Kp - 1
                    Continue For
                End If

                ' Cost rows sit at RegelPr + Kp in JalleToBas.Co, after the net block region.
                JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)

                ' aantal uren
                If Val(SLX(FSL, 2)) <> 0 Then
                    LInh = 2
                    Co(KpLin, LInh) = Format(Val(SLX(FSL, 2)), FM)
                    JalleToBas.Co(RegelPr + Kp, 2) = Co(KpLin, LInh)
                End If

                LInh = 3 'bedrag
                Co(KpLin, LInh) = Format(Val(SLX(FSL, 3)), FM)
                ' Example: a "T" row with amount 40 is shown as −40 and lowers Getal by 40 instead
                ' of raising it.
                If Pauze Then
                    Co(KpLin, LInh) = Format(Val(SLX(FSL, 3)) * -1, FM)
                End If
                JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, LInh)
                'signaal of doel
                If Val(SLX(FSL, 4)) <> 0 Then
                    LInh = 4 ' af: signaal/doel
                    Co(KpLin, LInh) = Format(Val(SLX(FSL, 4)), "#####0.0000")
                    JalleToBas.Co(RegelPr + Kp, 4) = Co(KpLin, LInh)
                End If

                If Pauze Then
                    Getal = Getal - Val(SLX(FSL, 3))
                    Pauze = False
                Else
                    Getal = Getal + Val(SLX(FSL, 3))
                End If
            Next FSL

            Fase = 601

            ' SUplek is set two rows below RegelPr.
            SUplek = RegelPr + 2

            Fase = 605

            ' Kp + 2 leaves a blank row before the subtotal.
            Kp = Kp + 2
            KpLin = Kp
            LInh = 1
            Co(KpLin, LInh) = "Totaal excl subs"

            JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)
            KpLin = Kp
            LInh = 3
            Co(KpLin, LInh) = Format(Getal, FM)
            JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, LInh)

            'LKV Berekening.
            'Als de werknemer loonkostenvoordeel heeft, dan meteen uitrekenen.

            If Val(SLX(12, 6)) <> 0 Then
                Kp = Kp + 1
                KpLin = Kp

                LInh = 1
                Co(KpLin, LInh) = "LKV Oudere"
                JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)

                LInh = 2
                Co(KpLin, LInh) = Format(AP(120), FM)

                LInh = 3
                Co(KpLin, LInh) = Format(Val(SLX(12, 6)), FM)

                LInh = 4
                Co(KpLin, LInh) = Format(Val(SLX(5, 6)), FM)

                Getal = Getal - Val(SLX(12, 6))

                ' Only name and amount go into JalleToBas.Co; hours and column 4 appear only in
                ' the grid.
                JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, 3)
            End If

            If Val(SLX(12, 7)) <> 0 Then
                Kp = Kp + 1
                KpLin = Kp

                LInh = 1
                Co(KpLin, LInh) = "LKV AGH"
                JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)

                LInh = 2
                Co(KpLin, LInh) = Format(AP(122), FM)

                LInh = 3
                Co(KpLin, LInh) = Format(Val(SLX(12, 7)), FM)

                LInh = 4
                Co(KpLin, LInh) = Format(Val(SLX(5, 6)), FM)

                Getal = Getal - Val(SLX(12, 7))

                JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, 3)
            End If

            If Val(SLX(12, 8)) <> 0 Then
                Kp = Kp + 1
                KpLin = Kp

                LInh = 1
                Co(KpLin, LInh) = "LKV Doelgroep"
                JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)

                LInh = 2
                Co(KpLin, LInh) = Format(AP(124), FM)

                LInh = 3
                Co(KpLin, LInh) = Format(Val(SLX(12, 8)), FM)

                LInh = 4
                Co(KpLin, LInh) = Format(Val(SLX(5, 6)), FM)

                Getal = Getal - Val(SLX(12, 8))

                JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, 3)
            End If

            If Val(SLX(12, 9)) <> 0 Then
                Kp = Kp + 1
                KpLin = Kp

                LInh = 1
                Co(KpLin, LInh) = "LKV Herplaatst"
                JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)

                LInh = 2
                Co(KpLin, LInh) = Format(AP(126), FM)

                LInh = 3
                Co(KpLin, LInh) = Format(Val(SLX(12, 9)), FM)

                LInh = 4
                Co(KpLin, LInh) = Format(Val(SLX(5, 6)), FM)

                Getal = Getal - Val(SLX(12, 9))

                JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, 3)
            End If

            SUplek = RegelPr + 2
            Fase = 701
            ' One blank row again precedes the total.
            Kp = Kp + 2
            KpLin = Kp
            LInh = 1
            Co(KpLin, LInh) = "Totaal incl subs"

            JalleToBas.Co(RegelPr + Kp, 1) = Co(KpLin, LInh)
            KpLin = Kp
            LInh = 3
            Co(KpLin, LInh) = Format(Getal, FM)
            JalleToBas.Co(RegelPr + Kp, 3) = Co(KpLin, LInh)

            ' Example: a net block ending at Kp 12 sets RegelPr to 14; a cost block ending at Kp
            ' 20 then moves RegelPr to 14 + 20 + 2 = 36.
            RegelPr = RegelPr + Kp + 2 ' een extra regel tussen invoer en afvoer

            ' Unlike the net grid, the cost grid gets no trailing blank rows.
            LstSubs = Kp

            FGWG.Rows.Clear()

            For FSL = 1 To LstSubs
                FGWG.Rows.Add(Co(FSL, 1), Co(FSL, 2), Co(FSL, 3), Co(FSL, 4))
            Next FSL

            For i = 1 To 100
                For j = 1 To 4
                    Co(i, j) = ""
                Next
            Next
            Fase = 713

            For i = 1 To 100
                For j = 1 To 4
                    Co(i, j) = ""
                Next
            Next

            Fase = 5122

            ' BW's leave values are applied once: matching SLX leave rows take BW columns 3 and 4
            ' by exact code text, and the flag is cleared so later calls skip this step.
            If BoekWyz2 Then
                'het bestand BW heeft alleen maar verlof
                Pp = 19
                FillR = 0
                Fase = 5125
                ' The loop runs at least once, on BW row 20, and stops after row SlLaatste.
                Do
                    Pp = Pp + 1
                    If Strings.Left(BW(Pp, 1), 2) = "95" Then ' als het om verlof gaat
                        VerlofNr = ConvertToInt32(BW(Pp, 1)) - 950
                        ' Only leave types with ResStam column 9 from 16 to 19 count, the same
                        ' test the leave loop below uses.
                        If Val(ResStam(VerlofNr, 9)) >= 16 And Val(ResStam(VerlofNr, 9)) <= 19 Then
                            Fase = 5131
                            FillR = 0
                            For FillR = 20 To LSvB
                                If SLX(FillR, 1) = BW(Pp, 1) Then
                                    SLX(FillR, 3) = BW(Pp, 3)
                                    SLX(FillR, 4) = BW(Pp, 4)
                                End If
                            Next
                        End If
                    End If
                Loop While Pp < SlLaatste
                BoekWyz2 = False
            End If

            'Dit stuk verzorgt alleen de uren.

            Fase = 709
            FillR = 0

            ' A leave row has a code starting with "95" and a ResStam column 9 value from 16 to
            ' 19. FillR numbers these rows, and only the first four fill a control slot and write
            ' back into SL; later ones are counted but neither shown nor written back.
            For SlxRegel = 20 To LSvB
                If Strings.Left(SLX(SlxRegel, 1), 2) = "95" Then
                    Fase = 7091

                    VerlofNr = ConvertToInt32(SLX(SlxRegel, 1)) - 950 ' code van het verlof

                    If Val(ResStam(VerlofNr, 9)) >= 16 And Val(ResStam(VerlofNr, 9)) <= 19 Then

                        Fase = 7093
                        FillR = FillR + 1
                        ' Once a leave row qualifies, Oude takes ResPay(9) and is cleared again
                        ' for a row with a nonzero ResPay, so the "vanconcept" test near the end
                        ' compares against this value.
                        Oude = ResPay(9)
                        If FillR < 5 Then
                            Fase = 7095
                            If FillR = 1 Then
                                lblTvtOm0.Text = VerlofNr & "-" & ResStam(VerlofNr, 2)
                                lblTvtBegin0.Text = CumSn(VerlofNr).ToString
                                lblAutoPlus0.Text = SLX(SlxRegel, 2)
                                GHandPlus0.Text = SLX(SlxRegel, 3)
                                GHandPlus0.Enabled = True
                                GHandMin0.Enabled = True

                            ElseIf FillR = 2 Then
                                lblTvtOm1.Text = VerlofNr & "-" & ResStam(VerlofNr, 2)
                                lblTvtBegin1.Text = CumSn(VerlofNr).ToString
                                lblAutoPlus1.Text = SLX(SlxRegel, 2)
                                GhandPlus1.Text = SLX(SlxRegel, 3)
                                GhandPlus1.Enabled = True
                                GHandMin1.Enabled = True

                            ElseIf FillR = 3 Then
                                lblTvtOm2.Text = VerlofNr & "-" & ResStam(VerlofNr, 2)
                                lblTvtBegin2.Text = CumSn(VerlofNr).ToString
                                lblAutoPlus2.Text = SLX(SlxRegel, 2)
                                GHandPlus2.Text = SLX(SlxRegel, 3)
                                GHandPlus2.Enabled = True
                                GHandMin2.Enabled = True
                            ElseIf FillR = 4 Then
                                lblTvtOm3.Text = VerlofNr & "-" & ResStam(VerlofNr, 2)
                                lblTvtBegin3.Text = CumSn(VerlofNr).ToString
                                lblAutoPlus3.Text = SLX(SlxRegel, 2)
                                GHandPlus3.Text = SLX(SlxRegel, 3)
                                GHandPlus3.Enabled = True
                                GHandMin3.Enabled = True

                            End If
                            'schrijf naar de slip
                            For FSL = 1 To SlLaatste
                                ' The SL row is matched by text, "95" followed by VerlofNr, so
                                ' VerlofNr 3 matches "953"; only the first match is updated.
                                If SL(FSL, 1) = "95" & VerlofNr Then
                                    SL(FSL, 3) = SLX(SlxRegel, 3)
                                    Exit For
                                End If
                            Next

                            'verrekening tijdsvak
                            If Val(ResPay(VerlofNr)) <> 0 Then
                                SLX(SlxRegel, 4) = DoubleToString(Val(ResPay(VerlofNr)) * -1)
                                Oude = ""
                            End If
                            If FillR = 1 Then
                                GHandMin0.Text = SLX(SlxRegel, 4)
                            ElseIf FillR = 2 Then
                                GHandMin1.Text = SLX(SlxRegel, 4)
                            ElseIf FillR = 3 Then
                                GHandMin2.Text = SLX(SlxRegel, 4)
                            ElseIf FillR = 4 Then
                                GHandMin3.Text = SLX(SlxRegel, 4)
                            End If
                            'schrijf naar de cumulatieve salarisslip
                            For FSL = 1 To SlLaatste
                                If SL(FSL, 1) = "95" & VerlofNr Then
                                    SL(FSL, 4) = SLX(SlxRegel, 4)
                                    Exit For
                                End If
                            Next

                            ' Example: a start of 40, automatic 6.67, hand 2 and column 4 "-8"
                            ' give 40 + 6.67 + 2 + 8 = 56.67. Math.Round rounds halves to even by
                            ' default, and Str puts a leading space before non-negative values.
                            Getal = CumSn(VerlofNr) + Val(SLX(SlxRegel, 2)) + Val(SLX(SlxRegel, 3)) - Val(SLX(SlxRegel, 4))
                            Getal = Math.Round(Getal, 2)
                            If FillR = 1 Then
                                lblTvtEind0.Text = Str(Getal)
                            ElseIf FillR = 2 Then
                                lblTvtEind1.Text = Str(Getal)
                            ElseIf FillR = 3 Then
                                lblTvtEind2.Text = Str(Getal)
                            ElseIf FillR = 4 Then
                                lblTvtEind3.Text = Str(Getal)
                            End If

                        End If

                    End If
                End If

            Next

            Fase = 728

            Fase = 0
            ErBnaam = ""
            ' "vanconcept" skips the header labels, the warnings and the booking-button states,
            ' and clears Oude.
            If Oude = "vanconcept" Then
                Oude = ""
            Else

                Text = "Salarisberekening " & ditJaar.ToString & "  Nr. " & EmpNr & " " & Trim(Emp(1))

                lblPer.Text = SL(1, 2) & "  (" & DoubleToString(PerTel) & ")"
                lblPerDat.Text = SL(1, 3)

                ' Characters 3-5 of SL(2, 1) pick the period prefix. When none of the listed codes
                ' match, character 4 gives "G" for "2" and "W" otherwise.
                If Mid(SL(2, 1), 3, 3) = "220" Then
                    Oude = "Art"
                ElseIf Mid(SL(2, 1), 3, 3) = "221" Then
                    Oude = "ArB"
                ElseIf Mid(SL(2, 1), 3, 3) = "220" Then
                    Oude = "Aan"
                ElseIf Mid(SL(2, 1), 3, 3) = "940" Then
                    Oude = "Ano"
                ElseIf Mid(SL(2, 1), 3, 3) = "226" Then
                    Oude = "Byz"
                ElseIf Mid(SL(2, 1), 3, 3) = "227" Then
                    Oude = "Byz"
                ElseIf Mid(SL(2, 1), 3, 3) = "228" Then
                    Oude = "Byz"
                Else
                    If Mid(SL(2, 1), 4, 1) = "2" Then
                        Oude = "G"
                    Else
                        Oude = "W"
                    End If
                End If ' einde Tijdvakafk

                '    bepaal de naamgeving hoe te verlonen

                TaSl = InStr(SL(19, 4), "TD=", CompareMethod.Binary)
                If TaSl > 0 Then
                    Oude = Oude & "-dag"
                ElseIf TabelChange Then
                    Oude = Oude & "-dag"
                ElseIf SL(2, 8) = "Student" Then
                    Oude = Oude & "-kw"
                ElseIf Val(Emp(90)) = 0 Then
                    Oude = Oude & "-mnd"
                ElseIf Val(Emp(90)) = 1 Then
                    Oude = Oude & "-wk"
                ElseIf Val(Emp(90)) = 2 Then
                    Oude = Oude & "-4w"
                ElseIf Val(Emp(90)) = 3 Then
                    Oude = Oude & "-kw"
                ElseIf Val(Emp(90)) = 4 Then
                    Oude = Oude & "-d"
                End If
                If LHkorting = 1 Then
                    Oude = Oude & "/Ja"
                Else
                    Oude = Oude & "/Nee"
                End If
                ' The country code starts as "NL", Emp(69) may change it, and a listed two-letter
                ' prefix of Emp(7) overrides both. Example: "ArB" with no TD marker, no
                ' TabelChange, no Student, Emp(90) 1, LHkorting 1 and Emp(7) starting "BE" gives
                ' "ArB-wk/Ja/BE".
                fa = "NL"
                If Val(Emp(69)) = 1 Then
                    fa = "LK"
                ElseIf Val(Emp(69)) = 2 Then
                    fa = "DL"
                End If
                If Emp(7).Length >= 2 Then
                    If Emp(7).Substring(0, 2) = "BE" Then
                        fa = "BE"
                    ElseIf Emp(7).Substring(0, 2) = "SR" Then
                        fa = "SA"
                    ElseIf Emp(7).Substring(0, 2) = "AW" Then
                        fa = "SA"
                    End If
                End If

                lblTijdvak.Text = Oude & "/" & fa
                lblDagen.Text = DoubleToString(Val(SL(3, 3)))
                lblZiekte.Text = DoubleToString(Val(SL(3, 4)))
                lblUrenDP.Text = DoubleToDecs(Val(SL(15, 2)), 2)
                lblOveruren.Text = DoubleToString(Val(SL(15, 4)))

                lblLft.Text = DoubleToString(Val(SL(4, 3)))
                If RechtAowPerDatum Then
                    lblAowRechtEindMnd.Text = "Aow"
                Else
                    lblAowRechtEindMnd.Text = ""
                End If

                lblPTfact.Text = SL(15, 3)

                ' lblByz2 falls back to "AK = " plus SL(5, 1) only when ByzVerm is blank. The PMA
                ' flag then overrides it and also stores ">>>>> PMA" in ByzVerm, which keeps that
                ' value after this call.
                lblByz2.Text = ByzVerm
                If Trim(ByzVerm) = "" Then
                    lblByz2.Text = "AK = " & SL(5, 1)
                End If

                If Mid(SL(2, 7), 10, 1) = "1" Then
                    ByzVerm = ">>>>> PMA"
                    lblByz2.Text = ByzVerm
                End If

                ReserveringenTijdBijImport()

                ' UBLgezien is set whether or not the message appeared, so later calls skip this
                ' check.
                If Not UBLgezien Then
                    ' The warning fires when SL(3, 3) and SL(8, 5) are positive and SL(6, 5) is
                    ' zero.
                    If Val(SL(3, 3)) > 0 And Val(SL(8, 5)) > 0 And Val(SL(6, 5)) = 0 Then

                        Oude = "U verloont uitsluitend bijzonder loon maar boekt WEL loondagen."
                        Oude = Oude & Environment.NewLine
                        Oude = Oude & "Dat voegt een tijdvak toe en verhoogt derhalve franchises en maximumdaglonen voor de werknemersverzekeringen."
                        Oude = Oude & Environment.NewLine
                        MessKop = "Tijdvakcontrole"
                        MessBody = Oude

                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                    UBLgezien = True
                End If

                Fase = 786

                ' Both marker texts are searched for in SL column 15 from row 20 on; only when
                ' both are found is the message shown and Oude set to "FOUTEBOEL".
                If SectorUitzend Then
                    PMA1 = 0
                    PMA2 = 0
                    For Pp = 20 To SlLaatste
                        PMA1 = InStr(SL(Pp, 15), "U0551-1116", CompareMethod.Binary)
                        If PMA1 > 0 Then
                            Exit For
                        End If
                    Next
                    If PMA1 > 0 Then
                        For Pp = 20 To SlLaatste
                            PMA2 = InStr(SL(Pp, 15), "U0551-1117", CompareMethod.Binary)
                            If PMA2 > 0 Then
                                Exit For
                            End If
                        Next
                        If PMA2 > 0 Then

                            Oude = "U past in deze boeking zowel StiPP Basis als StiPP Plus toe. Dat is niet goed. "
                            Oude = Oude & Environment.NewLine
                            Oude = Oude & "Dat kunt u duidelijk zien op de tab Kostprijs."

                            MessKop = "Uitzend Basis en Plus"
                            MessBody = Oude

                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            Oude = "FOUTEBOEL"
                        End If
                    End If

                End If

                Fase = 781
                SStab1.SelectedTab = TabPage1
                ' NettoMinLoonNietBoeken disables the four booking buttons for this display and is
                ' then cleared, so the next call enables them again unless it is set anew.
                If NettoMinLoonNietBoeken Then
                    NettoMinLoonNietBoeken = False
                    CmdVolg.Enabled = False
                    CmdBenA.Enabled = False
                    cmdBoekEnPrint.Enabled = False
                    CmdBoekEinde.Enabled = False
                Else
                    CmdVolg.Enabled = True
                    CmdBenA.Enabled = True
                    cmdBoekEnPrint.Enabled = True
                    CmdBoekEinde.Enabled = True
                End If

            End If

        Catch ex As Exception
            ' ErModule is set before ErPres runs, and Fase still holds the stage reached when the
            ' exception occurred.
            ErModule = "JalleToN - FrmSlipZien - LatenZien"
            ErPres()
        End Try
    End Sub

End Class
