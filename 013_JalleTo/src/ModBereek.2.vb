' Chooses and runs the payroll calculation route for one employee's set of wage rows.
' A2Bereekschema first removes empty rows from the shared Wlk table and adds net amounts into
' NW(0). It may take out one row whose flag string has "A" at position 28. It then hands over to a
' salary split, gross-to-net, net-to-gross or combined pass. The passes share module-level state:
' Wlk, with WlkLaatste as its last used row; the LK code table; the NW/UW arrays; and the SL
' result array, which LeegmakenSLarray resets between passes. Each routine updates Fase as it
' goes, so ErPres, called from the catch block, can report the step where an error occurred.
Imports LogiSal.GeneralFunctions
Imports JalleTo.JalleToBas
Imports JalleTo.modAfdrukken
Imports JalleTo.RekenB

Partial Module ModBereek


    ''' <summary>
    ''' Prepares the wage rows and picks the calculation route. The choice rests on three things:
    ''' whether a gross wage exists (hb), whether net amounts were collected (NW(0)), and whether an
    ''' "A" row was set aside (AvdZmNU).
    ''' </summary>
    Public Sub A2Bereekschema()               'Bepaalt het juiste bereek
        Try
            Fase = 0
            ErBnaam = ""

            ' These hold the four Wlk columns of the row flagged "A", so that row can be added
            ' back after the first pass.
            Dim BewikkeldNa, Met, Wel, Jong, JvJaar As String

            BewikkeldNa = ""
            Met = ""
            Wel = ""
            Jong = ""
            JvJaar = ""
            OntdubbelVraag = False
            OntdubbelVast = False
            UurVerhogingVakDagenGedaan = False
            UurVerhogingUitzendGedaan = False

            AwfJongere = False
            AwfJongOnderGrens = False

            Fase = 3

            Dim OnderTekenCode, ip, iq As Integer
            ' Repeats whole scans until a scan removes nothing. Each removal shifts later rows up,
            ' so the scan restarts from row 1 rather than continuing with stale indexes.
            Do                          'verwijderen onderverdeeling
                Fout = 0                'Wlk(0,ip) zegt of ongemoeid of Nieuw
                'Wlk(1,ip) bevat Loonkode + 100
                For ip = 1 To WlkLaatste
                    ' Wlk(1) holds the wage code plus 100, so "105" selects LK column 5. LK(4,
                    ' code) is a flag string that is read one character position at a time.
                    OnderTekenCode = ConvertToInt32(Wlk(1, ip)) - 100
                    'Als nu HBC nog voorkomt in de kode EN de werkdgn = 0 dan kan deze tussen de kodes worden verwijderd
                    If (Mid(LK(4, OnderTekenCode), 15, 1) = "J" Or Mid(LK(4, OnderTekenCode), 16, 1) = "J") AndAlso Val(Wlk(3, ip)) = 0 Then
                        ' Moves every later row up one place, columns 0 to 4. The last step reads
                        ' row WlkLaatste + 1, so the array needs one spare row. Example:
                        ' WlkLaatste = 3 and row 2 removed gives row2←row3, row3←row4, WlkLaatste
                        ' = 2.
                        For iq = ip To WlkLaatste
                            Wlk(0, iq) = Wlk(0, iq + 1)
                            Wlk(1, iq) = Wlk(1, iq + 1)
                            Wlk(2, iq) = Wlk(2, iq + 1)
                            Wlk(3, iq) = Wlk(3, iq + 1)
                            Wlk(4, iq) = Wlk(4, iq + 1)
                        Next
                        WlkLaatste = WlkLaatste - 1
                        Fout = 1
                        Exit For
                    End If
                Next
            Loop Until Fout = 0
            'alle loonrecords met werkdgn = 0 en HBC verwijderd
            Fase = 22
            Oude = Wlk(1, 1)
            BepaalEmpUurLoon(False)
            Fase = 24
            Oude = Wlk(1, 1)
            'Vorige inhoudingen
            TelNettoBrutoLK()

            Fase = 25

            'Onderstaande 4 regels staan ook in raam Loonboekingen Programma
            Dim hb As Integer
            Dim OntnVast As Boolean
            ' hb becomes 1 when BepaalOfErBrutoLoonIs reports a gross wage. Every branch below
            ' tests hb together with NW(0).
            OntnVast = BepaalOfErBrutoLoonIs()

            If OntnVast Then
                hb = 1
            Else
                hb = 0
            End If

            Fase = 30
            Dim Loas As Integer
            ' Only for hourly workers with a net amount and no gross wage: the Wlk(2) amounts of
            ' rows flagged "J" at position 19 or 20 are added to NW(0).
            If NW(0) > 0 And DitIsEenUurloner And hb = 0 Then '!Salaris
                For Loas = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 19, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 20, 1) = "J" Then
                        NW(0) = NW(0) + Val(Wlk(2, Loas))
                    End If
                Next
                Fase = 32
                For Loas = 1 To WlkLaatste
                    ' Rows whose first 25 flag characters match this exact pattern are also added.
                    ' If the running total then lands exactly on 0, it becomes 10 and NetNul is
                    ' set, which keeps the NW(0) > 0 test below true. Example: NW(0) = 150 plus a
                    ' row of -150 gives 0, so NW(0) becomes 10.
                    If Left(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 25) = "0000000001NNNNNNNNNNNNNNN" Then
                        NW(0) = NW(0) + Val(Wlk(2, Loas))
                        If NW(0) = 0 Then NW(0) = 10 : NetNul = True ' anders geen auto.
                    End If
                Next Loas
            End If '!
            Fase = 31
            BewikkeldNa = ""
            Met = ""
            Wel = ""
            Jong = ""
            JvJaar = ""
            JvJaar = Wlk(1, 1)
            AvdZmNU = False
            ' Looks for the first row flagged "A" at position 28. Oude serves here only as a
            ' found/not-found marker.
            If NW(0) > 0 And DitIsEenUurloner Then
                Oude = "N"
                Dim Spoor As Integer
                For Spoor = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, Spoor)) - 100), 28, 1) = "A" Then
                        Oude = "J"
                        Exit For
                    End If
                Next
                If Oude = "J" Then
                    ' After Exit For, Spoor still points at the matching row, so its columns are
                    ' saved before the rows are shifted over it.
                    BewikkeldNa = Wlk(1, Spoor)
                    Met = Wlk(2, Spoor)
                    Wel = Wlk(3, Spoor)
                    Jong = Wlk(4, Spoor)
                    Dim DSpoor As Integer
                    ' Shifts columns 1 to 4 up over the saved row. Column 0 is not moved here.
                    For DSpoor = Spoor To WlkLaatste + 1
                        Wlk(1, DSpoor) = Wlk(1, DSpoor + 1)
                        Wlk(2, DSpoor) = Wlk(2, DSpoor + 1)
                        Wlk(3, DSpoor) = Wlk(3, DSpoor + 1)
                        Wlk(4, DSpoor) = Wlk(4, DSpoor + 1)
                    Next
                    WlkLaatste = WlkLaatste - 1
                    ' NW and UW are shifted the same way to stay aligned with the rows. When the
                    ' loop ends, DSpoor equals WlkLaatste + 1, so the freed last slot is zeroed.
                    ' Example: 4 rows, Spoor = 2 gives NW(2)←NW(3), NW(3)←NW(4), NW(4) = 0.
                    For DSpoor = Spoor To WlkLaatste
                        NW(DSpoor) = NW(DSpoor + 1)
                        UW(DSpoor) = UW(DSpoor + 1)
                    Next
                    NW(DSpoor) = 0
                    ' Tells the dispatch below to add the saved row back after the first pass.
                    AvdZmNU = True
                    ByzVerm = "NettoUurloner met Auto"
                End If
            End If
            Fase = 34
            Dim SalBezet As Double = 0
            If NW(0) > 0 And hb = 0 Then '!Salaris
                For Loas = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 19, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 20, 1) = "J" Then
                        SalBezet = SalBezet + Val(Wlk(2, Loas))
                    End If
                Next
                Fase = 32
                For Loas = 1 To WlkLaatste
                    If Left(LK(4, ConvertToInt32(Wlk(1, Loas)) - 100), 25) = "0000000001NNNNNNNNNNNNNNN" Then
                        SalBezet = SalBezet + Val(Wlk(2, Loas))
                    End If
                Next Loas
            End If '!
            Fase = 36
            Dim DitIsEenSalarySplit As Boolean
            DitIsEenSalarySplit = False
            Dim LknrSpoor As Integer
            ' The first row flagged "Y" at position 28 marks a salary split. SalSplitLknr keeps
            ' that row's index in Wlk, not its wage code.
            For LknrSpoor = 1 To WlkLaatste
                If Mid(LK(4, ConvertToInt32(Wlk(1, LknrSpoor)) - 100), 28, 1) = "Y" Then
                    DitIsEenSalarySplit = True
                    ByzVerm = "SalarySplit"
                    SalSplitLknr = LknrSpoor
                    Exit For
                End If
            Next
            If DitIsEenSalarySplit Then
                Fout = 0
                Dim ipi As Integer
                For ipi = 1 To WlkLaatste
                    ' A split needs at least one row whose LK(3) type is "01". If one is found,
                    ' Oude takes that row's code.
                    If LK(3, ConvertToInt32(Wlk(1, ipi)) - 100) = "01" Then
                        Fout = 1
                        Exit For
                    End If
                Next
                If Fout = 1 Then
                    Oude = Wlk(1, ipi)
                Else
                    '''''Wijziging 23-11-2007
                    If Not Bulken And Not TWK Then
                        Oude = "Er is een loonkode met Salary Split."
                        Oude = Oude & Environment.NewLine
                        Oude = Oude & "Maar er is geen gewoon loon. Salary Split wordt niet toegepast."
                        MessKop = "Salary Split"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    '''''Wijziging 23-11-2007
                    DitIsEenSalarySplit = False
                End If
            End If
            Fase = 38
            Dim BovenJfase As Integer
            BovenJfase = WlkLaatste


            ' The branches are tested in order: salary split; "A" row with gross wage; "A" row
            ' with net amount only; net amount without gross wage; net amount with gross wage; and
            ' finally plain gross-to-net.
            If DitIsEenSalarySplit Then
                A33RaamSalarySplit()
            Else
                If AvdZmNU And NW(0) > 0 And hb = 1 Then '!Salaris
                    'Met brutoloon
                    Fase = 42
                    ' The first pass runs without the saved row. That row is then appended and SL
                    ' is cleared, and a full gross-to-net pass runs over all rows. In the building
                    ' sector, after each pass the hourly wage is recalculated and written to
                    ' SL(18,1) with two decimals.
                    A31RaamBNNB()
                    If sectorBouw Then
                        BepaalEmpUurLoon(False)
                        SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                    End If
                    ' The saved row goes back at the end of the table, not at its old position.
                    WlkLaatste = WlkLaatste + 1
                    Wlk(1, WlkLaatste) = BewikkeldNa
                    Wlk(2, WlkLaatste) = Met
                    Wlk(3, WlkLaatste) = Wel
                    Wlk(4, WlkLaatste) = Jong
                    LeegmakenSLarray()
                    A30RaamBrutoNetto()
                    If sectorBouw Then
                        BepaalEmpUurLoon(False)
                        SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                    End If
                Else
                    If AvdZmNU And hb = 1 Then
                        Fase = 38
                        A31RaamBNNB()
                        If sectorBouw Then
                            BepaalEmpUurLoon(False)
                            SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                        End If
                        WlkLaatste = WlkLaatste + 1
                        Wlk(1, WlkLaatste) = BewikkeldNa
                        Wlk(2, WlkLaatste) = Met
                        Wlk(3, WlkLaatste) = Wel
                        Wlk(4, WlkLaatste) = Jong
                        LeegmakenSLarray()
                        A30RaamBrutoNetto()
                        If sectorBouw Then
                            BepaalEmpUurLoon(False)
                            SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                        End If
                    Else
                        If AvdZmNU Then
                            'Alleen een netto
                            Fase = 39
                            ' Only a net amount beside the "A" row: net-to-gross runs first with
                            ' BNNB, then the row is added back and gross-to-net runs.
                            A32RaamNettoBruto(BNNB)
                            If sectorBouw Then
                                BepaalEmpUurLoon(False)
                                SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                            End If
                            WlkLaatste = WlkLaatste + 1
                            Wlk(1, WlkLaatste) = BewikkeldNa
                            Wlk(2, WlkLaatste) = Met
                            Wlk(3, WlkLaatste) = Wel
                            Wlk(4, WlkLaatste) = Jong
                            LeegmakenSLarray()
                            A30RaamBrutoNetto()
                            If sectorBouw Then
                                ' In the building sector the last step calls BepaalBterUurloon
                                ' instead of writing EmpUurL into SL(18,1).
                                BepaalBterUurloon(False, 2)
                            Else
                                BepaalEmpUurLoon(False)
                                SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                            End If
                        Else
                            If NW(0) <> 0 And hb = 0 Then
                                'Alleen een brutoloon
                                Fase = 40
                                ' Net amount with no gross wage and no "A" row: only net-to-gross
                                ' runs.
                                A32RaamNettoBruto(BNNB)
                                If sectorBouw Then
                                    BepaalBterUurloon(False, 2)
                                Else
                                    BepaalEmpUurLoon(False)
                                    SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                                End If
                            Else
                                If NW(0) > 0 And hb = 1 Then '!Salaris
                                    'Alleen een gewoon - Bruto - loon
                                    Fase = 42
                                    ' Net amount alongside a gross wage: the combined pass
                                    ' A31RaamBNNB runs.
                                    A31RaamBNNB()
                                    If sectorBouw Then
                                        BepaalBterUurloon(False, 2)
                                    Else
                                        BepaalEmpUurLoon(False)
                                        SL(18, 1) = DoubleToDecs(EmpUurL, 2)
                                    End If
                                Else
                                    Fase = 44
                                    ' No net amount: a plain gross-to-net calculation.
                                    A30RaamBrutoNetto()
                                    If sectorBouw Then
                                        BepaalBterUurloon(False, 2)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Names this routine for ErPres, which reports it together with the current Fase.
            ErModule = "JalleToN - ModBereek - " & "A2Bereekschema"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears SL through BoekingLeeg but keeps two cells, then resets the running totals. Every
    ''' calculation pass calls it first, so no pass starts with values left over from the previous
    ''' one.
    ''' </summary>
    Public Sub LeegmakenSLarray()
        Try
            Fase = 0
            ErBnaam = ""

            Dim Mv2, Mv3 As String

            ' SL(15,3) and SL(14,3) are saved before BoekingLeeg and written back afterwards, so
            ' they survive the reset.
            Mv2 = SL(15, 3)
            Mv3 = SL(14, 3)

            BoekingLeeg()

            SL(15, 3) = Mv2
            SL(14, 3) = Mv3
            ' Sets the accumulated Tm totals to zero and resets volloonGedaan, so a new pass can
            ' set them again.
            TmWe = 0
            TmWa = 0
            TmZvw = 0
            TmAof = 0
            TmAok = 0
            TmZvwV = 0
            volloonGedaan = False
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - " & "LeegmakenSLarray"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A full gross-to-net pass. It starts from a cleared SL and runs the steps in a fixed order,
    ''' ending with the net wage, LKV and the cost price.
    ''' </summary>
    Public Sub A30RaamBrutoNetto()
        Try
            Fase = 0
            ErBnaam = ""
            'Bepaalt het juiste bereek
            Fase = 20
            LeegmakenSLarray()
            A4Basisgegevens()        'B&WVerlof, UITVERLOF, AutomatischeZonderBetaling
            A5RaamInhoudingen()      'Enige, meest complexe raam
            LHWijzigTabel()
            Diversen()              'Verlof, 9 maand, Tabel, NPW
            BerekenenNettoLoon()
            LKV()
            BerekenenKostprijs()
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - " & "A30RaamBrutoNetto"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' First runs a gross pass on the rows without net amounts. It adds that pass's SL(3,5) to
    ''' NW(0), puts the net rows back, and then calls net-to-gross with the SL(3,5) value.
    ''' </summary>
    Public Sub A31RaamBNNB()
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 2
            LeegmakenSLarray()

            Dim VerloftWorkagen As Boolean
            VerloftWorkagen = False
            Dim iv As Integer
            ' Checks the rows flagged "J" at position 11, 12 or 15. The result is True only if at
            ' least one such row exists and each one has "1" at position 31; the first row without
            ' it makes the result False.
            For iv = 1 To WlkLaatste
                If Mid(LK(4, ConvertToInt32(Wlk(1, iv)) - 100), 11, 1) = "J" Or
                    Mid(LK(4, ConvertToInt32(Wlk(1, iv)) - 100), 12, 1) = "J" Or
                    Mid(LK(4, ConvertToInt32(Wlk(1, iv)) - 100), 15, 1) = "J" Then
                    If Mid(LK(4, ConvertToInt32(Wlk(1, iv)) - 100), 31, 1) <> "1" Then
                        VerloftWorkagen = False
                        Exit For
                    Else
                        VerloftWorkagen = True
                    End If
                End If
            Next
            Dim DitzelfdeBrutoLoon As Double
            ' In that case loonDagen is stored and set to zero for the gross pass, then restored
            ' before net-to-gross.
            If VerloftWorkagen Then
                DitzelfdeBrutoLoon = loonDagen
                loonDagen = 0
            End If

            Fase = 4
            Dim i As Integer
            ' Rows that carry a net amount have Wlk(2) and Wlk(3) cleared, so the gross pass
            ' leaves them out.
            For i = 1 To WlkLaatste
                If NW(i) <> 0 Then
                    Wlk(2, i) = ""
                    Wlk(3, i) = ""
                End If
            Next i

            Fase = 8
            A4Basisgegevens()        'B&WVerlof, UITVERLOF, AutoZonderBetaling
            A5RaamInhoudingen()      'Enige, meest complexe raam
            LHWijzigTabel()
            Diversen()              'Verlof, 9 maand, Tabel, NPW
            BerekenenNettoLoon()

            Dim Nietz As Double

            Fase = 10
            ' The value in SL(3,5) after the gross pass is kept in Nietz and also added to NW(0).
            Nietz = Val(SL(3, 5))
            NW(0) = NW(0) + Val(SL(3, 5))
            ' Puts the cleared rows back from NW and UW, formatted with two decimals.
            For i = 1 To WlkLaatste
                If NW(i) <> 0 Then
                    Wlk(2, i) = DoubleToDecs(NW(i), 2)
                    Wlk(3, i) = DoubleToDecs(UW(i), 2)

                End If
            Next i

            Fase = 18
            If VerloftWorkagen Then loonDagen = DitzelfdeBrutoLoon

            ' Net-to-gross now runs with the restored rows and the value from the gross pass.
            A32RaamNettoBruto(Nietz)

        Catch ex As Exception
            ' Names this routine for ErPres, which reports it together with the current Fase.
            ErModule = "JalleToN - ModBereek - " & "A31RaamBNNB"
            ErPres()
        End Try
    End Sub

End Module
