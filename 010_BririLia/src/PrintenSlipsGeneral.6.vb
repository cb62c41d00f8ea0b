' Builds the bruto-netto and cost-price sections of a payslip report grid, and chooses unique PDF
' file names for the slips. The two grid builders read salary-specification rows from SL, with the
' code in column 1 and amounts in columns 2 to 4. They look up labels in LK, WG and ResStam and
' write rows into the shared Co table, advancing the shared row pointer CoLaatste, so each section
' is appended below wherever CoLaatste already stands. For file names, BepaalOpbouwPdfbestand
' turns the user's 1-based choice into a 0-based code, and MaakNaamPdf builds a name for that code
' and keeps it unique against a running list through CheckBestandsNaam. Every routine resets Fase
' and ErBnaam on entry and, on an exception, sets ErModule and calls ErPres instead of rethrowing.
Imports C1.C1Report
Imports SelnoDor
Imports SelnoDor.GeneralFunctions

Partial Module PrintenSlipsGeneral

    ''' <summary>
    ''' Writes one Co row per printable spec line with a code below 500, then a gap, the SL(3,8)
    ''' line, the 180–199 lines, and finally the "Netto" row.
    ''' </summary>
    Private Sub BrutoNettoBijwerken()
        Dim Contr As Integer 'contr code
        Dim j As Integer 'counter
        Dim lh As Boolean

        Try
            Fase = 0
            ErBnaam = ""

            If SL(19, 5) <> "" Then Co(1, 1) = SL(19, 5) 'periode

            Co(1, 0) = "Bruto-netto"

            'zoeken
            For j = 20 To SlLaatste - 1 'de loonspec
                ' Spec lines start at SL row 20; this pass stops before SlLaatste, while the
                ' second pass below includes it.
                Contr = ConvertToInt32(SL(j, 1))

                ' Codes of 500 and above are left out of the bruto-netto section entirely.
                If Contr >= 500 Then
                    Continue For
                End If
                lh = False
                ' For codes 100–179, a "T" at index 27 of the LK(4) settings string hides the
                ' line; strings shorter than 28 characters never hide it.
                If Contr >= 100 And Contr < 180 Then
                    If Not IsNothing(LK(4, Contr - 100)) AndAlso LK(4, Contr - 100).Length >= 28 Then
                        If LK(4, Contr - 100).Substring(27, 1) = "T" Then
                            lh = True
                        End If
                    End If

                End If

                If lh = False Then
                    Fase = 303
                    ' The row is claimed before a label is known and given back at the Else below
                    ' if no label gets set.
                    CoLaatste += 1

                    'welke omschrijving?
                    If Contr >= 100 And Contr < 180 Then
                        Fase = 305
                        'op naam?
                        If LK(4, Contr - 100) <> Nothing Then
                            If LK(4, Contr - 100).Length >= 24 Then
                                ' The LK(2) label is used only when index 23 of the settings
                                ' string is "N"; otherwise the row stays unlabelled and is
                                ' dropped.
                                If LK(4, Contr - 100).Substring(23, 1) = "N" Then Co(CoLaatste, 1) = LK(2, Contr - 100)
                            End If
                        End If

                    ElseIf Contr < 180 Or Contr >= 200 Then
                        ' WG holds labels in 30-slot blocks from index 20, so code 203 reads WG(20
                        ' + 3*30) = WG(110).
                        If Contr < 300 Then
                            Fase = 307
                            Co(CoLaatste, 1) = WG(20 + ((Contr - 200) * 30))
                        ElseIf Contr < 400 Then
                            Fase = 309
                            ' Same stride for the 300 range: code 305 reads WG(20 + 5*30) =
                            ' WG(170).
                            Co(CoLaatste, 1) = WG(20 + ((Contr - 300) * 30))

                        ElseIf Val(SL(j, 1)) = 402 Then
                            Fase = 313
                            Co(CoLaatste, 1) = "Brut.toeslag byz."

                        ElseIf Contr = 410 Then
                            Fase = 315
                            ' The search for "hand" in column 5 is case-sensitive, so any other
                            ' spelling prints "LH tabel".
                            If SL(j, 5).IndexOf("hand") <> -1 Then
                                Co(CoLaatste, 1) = "LH handmatig"
                            Else
                                Co(CoLaatste, 1) = "LH tabel"
                            End If


                        ElseIf Contr = 411 Then
                            Fase = 317
                            Co(CoLaatste, 1) = "LH byzonder"

                        ElseIf Contr = 499 Then
                            Fase = 317
                            Co(CoLaatste, 1) = "Netto verschil"

                        End If
                    End If

                    ' Codes 403–409, 412–498 and 180–199 reach here without a label, so their row
                    ' is taken back.
                    If Not IsNothing(Co(CoLaatste, 1)) Then
                        ' Column 2 is filled only when non-zero; column 3 is always written, so a
                        ' zero amount prints as "0".
                        If Val(SL(j, 2)) <> 0 Then
                            Fase = 324
                            Co(CoLaatste, 2) = Val(SL(j, 2)).ToString
                        End If

                        Co(CoLaatste, 3) = Val(SL(j, 3)).ToString
                        If Val(SL(j, 4)) <> 0 Then
                            Co(CoLaatste, 4) = Val(SL(j, 4)).ToString
                        End If
                    Else
                        CoLaatste -= 1
                    End If

                End If
            Next j
            'netto totaal
            CoLaatste += 2
            ' Together with the line above this leaves two empty rows before the SL(3,8) line and
            ' one empty row after it.
            CoLaatste += 1
            Co(CoLaatste, 1) = SL(3, 8)
            CoLaatste += 2

            'Loonheffing na brutonetto
            For j = 20 To SlLaatste 'de loonspec
                ' Only codes 180–199 are printed here; the lh test covers 100–179, so it never
                ' suppresses a line in this pass.
                Contr = ConvertToInt32(SL(j, 1))

                lh = False
                If Contr >= 100 And Contr < 180 Then
                    If Not IsNothing(LK(4, Contr - 100)) AndAlso LK(4, Contr - 100).Length >= 28 Then
                        If LK(4, Contr - 100).Substring(27, 1) = "T" Then
                            lh = True
                        End If
                    End If

                End If
                If lh = False Then
                    If Contr >= 180 And Contr < 200 Then
                        Fase = 403
                        If Not IsNothing(LK(4, Contr - 100)) Then
                            If LK(4, Contr - 100).Length >= 24 Then
                                If LK(4, Contr - 100).Substring(23, 1) = "N" Then Co(CoLaatste, 1) = LK(2, Contr - 100)
                            End If
                        End If
                        If Not IsNothing(Co(CoLaatste, 1)) Then
                            If Val(SL(j, 2)) <> 0 Then Co(CoLaatste, 2) = Val(SL(j, 2)).ToString
                            Co(CoLaatste, 3) = Val(SL(j, 3)).ToString
                            If Val(SL(j, 4)) <> 0 Then Co(CoLaatste, 4) = Val(SL(j, 4)).ToString
                        End If
                        ' The row advances even when no label was set, which leaves an empty Co
                        ' row for that line.
                        CoLaatste += 1
                    End If
                End If
            Next j
            CoLaatste += 1
            Co(CoLaatste, 1) = "Netto"
            ' Val makes a non-numeric SL(3,5) print as "0".
            Co(CoLaatste, 3) = Val(SL(3, 5)).ToString

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - BrutoNettoBijwerken"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Appends the "Kostprijs" section and keeps kp as the running cost total: shown amounts are
    ''' added, "T" lines and the LKV amounts are subtracted.
    ''' </summary>
    Private Sub KostPrijsGegevensBijwerken()
        Dim Contr As Integer 'contr code
        Dim j As Integer 'counter
        Dim kp As Double = 0
        Dim v As Boolean
        v = False
        Dim HerT As Boolean = False

        Try
            Fase = 0
            ErBnaam = ""

            ' Leaves two empty rows after the preceding content before the heading row.
            CoLaatste += 3

            Co(CoLaatste, 0) = "Kostprijs"

            'zoeken

            For j = 20 To SlLaatste - 1 'de loonspec
                Fase = 509
                Contr = ConvertToInt32(SL(j, 1))

                ' HerT must be cleared for each line, or a previous "T" line would negate the next
                ' amount too.
                HerT = False
                If Contr >= 100 And Contr < 200 Then
                    If Not IsNothing(LK(4, Contr - 100)) Then
                        If LK(4, Contr - 100).Length >= 28 Then
                            ' Settings index 27 "T" marks a line that is shown negated; index 17
                            ' "J" marks a line shown normally; any other setting sets v, so the
                            ' line is skipped.
                            If LK(4, Contr - 100).Substring(27, 1) = "T" Then
                                HerT = True 'een herrekening of tarief regel
                                Co(CoLaatste, 1) = LK(2, Contr - 100)
                            ElseIf LK(4, Contr - 100).Substring(17, 1) = "J" Then 'niet essentiele regels niet bijwerken
                                Co(CoLaatste, 1) = LK(2, Contr - 100)
                            Else
                                v = True
                            End If
                        End If
                    End If
                ElseIf SL(j, 1) = "402" Then
                    ' This is a string comparison, so only the exact text "402" gets this label;
                    ' anything else in 200–699 falls through to the skip.
                    Co(CoLaatste, 1) = "Brut. toeslag byz."
                ElseIf Contr >= 200 And Contr < 700 Then
                    v = True
                ElseIf Contr >= 700 Then
                    If Contr < 800 Then
                        ' Same 30-slot WG stride as the bruto-netto section, based at 700 here and
                        ' at 800 below.
                        Co(CoLaatste, 1) = WG(20 + ((Contr - 700) * 30))
                        ' The combined AWf label is split by SL column 12: "AWFHerzien",
                        ' "AWFVast", and anything else prints as flex.
                        If Co(CoLaatste, 1) = "AWf Vast en Flex en Herzien" Then
                            If SL(j, 12) = "AWFHerzien" Then
                                Co(CoLaatste, 1) = "AWf-herzien"
                            ElseIf SL(j, 12) = "AWFVast" Then
                                Co(CoLaatste, 1) = "AWf-vast"
                            Else
                                Co(CoLaatste, 1) = "AWf-flex"
                            End If
                        End If
                    ElseIf Contr < 900 Then
                        Co(CoLaatste, 1) = WG(20 + ((Contr - 800) * 30))
                        If Co(CoLaatste, 1) = "AWf Vast en Flex en Herzien" Then
                            If SL(j, 12) = "AWFHerzien" Then
                                Co(CoLaatste, 1) = "AWf-herzien"
                            ElseIf SL(j, 12) = "AWFVast" Then
                                Co(CoLaatste, 1) = "AWf-vast"
                            Else
                                Co(CoLaatste, 1) = "AWf-flex"
                            End If
                        End If
                    ElseIf Contr >= 950 And Contr <= 959 Then
                        ' ResNr is shared state; codes 950–959 select ResStam rows 0–9.
                        ResNr = Contr - 950
                        ' Only ResStam rows with "W" in column 13 and a column-9 value below 16
                        ' are printed.
                        If ResStam(ResNr, 13) = "W" And Val(ResStam(ResNr, 9)) < 16 Then
                            Co(CoLaatste, 1) = ResStam(ResNr, 2)
                        Else
                            v = True
                        End If
                    End If
                Else
                    ' Codes below 100 are always skipped.
                    v = True
                End If


                ' Codes that set neither a label nor v, such as 900–949, still add their amount to
                ' kp; without a label the row is not advanced, so the next line overwrites it.
                If Not v Then

                    If Val(SL(j, 2)) <> 0 Then
                        Co(CoLaatste, 2) = SL(j, 2)
                    End If
                    If HerT Then
                        ' A "T" line shows its amount negated and lowers kp by it; for example
                        ' 1000 + (T 200) + 50 gives kp = 850.
                        Co(CoLaatste, 3) = (Val(SL(j, 3)) * -1).ToString
                        kp -= Val(SL(j, 3))
                    Else
                        Co(CoLaatste, 3) = Val(SL(j, 3)).ToString
                        kp += Val(SL(j, 3))
                    End If
                    If Val(SL(j, 4)) <> 0 Then
                        Co(CoLaatste, 4) = Val(SL(j, 4)).ToString
                    End If
                Else
                    ' v is reset only on skipped lines, because it starts each line False
                    ' otherwise.
                    v = False
                End If
                ' The row pointer moves on only for labelled lines.
                If Not IsNothing(Co(CoLaatste, 1)) Then
                    CoLaatste += 1
                End If

            Next j

            'lkv's hier printen

            CoLaatste += 1

            ' Each non-zero SL(12, 6..9) adds one starred LKV row, with its rate from
            ' AP(120/122/124/126), its amount and SL(5,6), and subtracts the amount from kp.
            If Val(SL(12, 6)) <> 0 Then
                CoLaatste += 1
                Co(CoLaatste, 1) = "LKV Oudere *"
                Co(CoLaatste, 2) = DoubleToString(AP(120))
                Co(CoLaatste, 3) = SL(12, 6)
                Co(CoLaatste, 4) = SL(5, 6)
                kp -= Val(SL(12, 6))
            End If
            If Val(SL(12, 7)) <> 0 Then
                CoLaatste += 1
                Co(CoLaatste, 1) = "LKV AGH *"
                Co(CoLaatste, 2) = DoubleToString(AP(122))
                Co(CoLaatste, 3) = SL(12, 7)
                Co(CoLaatste, 4) = SL(5, 6)
                kp -= Val(SL(12, 7))
            End If
            If Val(SL(12, 8)) <> 0 Then
                CoLaatste += 1
                Co(CoLaatste, 1) = "LKV Doelgroep *"
                Co(CoLaatste, 2) = DoubleToString(AP(124))
                Co(CoLaatste, 3) = SL(12, 8)
                Co(CoLaatste, 4) = SL(5, 6)
                kp -= Val(SL(12, 8))
            End If
            If Val(SL(12, 9)) <> 0 Then
                CoLaatste += 1
                Co(CoLaatste, 1) = "LKV Herplaats *"
                Co(CoLaatste, 2) = DoubleToString(AP(126))
                Co(CoLaatste, 3) = SL(12, 9)
                Co(CoLaatste, 4) = SL(5, 6)
                kp -= Val(SL(12, 9))
            End If


            CoLaatste += 2
            Co(CoLaatste, 1) = "Totaal "
            ' Continuing the example, an LKV Oudere of 100 turns kp = 850 into a total of 750.
            Co(CoLaatste, 3) = kp.ToString
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - KostprijsgegevensBijwerken"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Chooses a PDF name from the character at index 10 of WG(40) after AddCharToString
    ''' processing, and returns Nothing on an exception.
    ''' </summary>
    Private Function CreatebestandsNaam(ByVal specificatie As objSalarisSpecificatie) As String
        Try
            Fase = 0
            ErBnaam = ""
            Dim pdfBestandsNaam As String = ""

            pdfBestandsNaam = AddCharToString(WG(40), " ", 13, StartPosition.Right, 0).Substring(10, 1)
            ' Stored code "1" means BSN, "2" means employee name, and anything else gives the
            ' employer/employee-number form.
            If pdfBestandsNaam = "1" Then
                pdfBestandsNaam = specificatie.BSN & "P" & specificatie.periodeNummer & ".pdf"
            ElseIf pdfBestandsNaam = "2" Then
                pdfBestandsNaam = specificatie.werkNemerNaam & "-P" & specificatie.periodeNummer & ".pdf"
            Else
                pdfBestandsNaam = "W" & specificatie.werkGeverNummer & "EM" & specificatie.werkNemerNummer & "P" & specificatie.periodeNummer & ".pdf"
            End If
            Return pdfBestandsNaam

        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CreatebestandsNaam"
            ErPres()
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds naamPdf for scheme "0"–"3", prefixes "KP" when the file is not part of the slip
    ''' files, makes it unique within lijstPdfNamen and records it there; returns False on an
    ''' exception.
    ''' </summary>
    Public Function MaakNaamPdf(ByVal onderdeelSlipFiles As Boolean, ByVal item As objSalarisSpecificatie, ByVal opbouwbestandsNaam As String, ByRef naamPdf As String, ByRef lijstPdfNamen As List(Of String)) As Boolean

        Dim counter As Integer = 1
        Try
            Fase = 0
            ' ErBnaam carries the context that ErPres will see on failure, here the scheme code.
            ErBnaam = opbouwbestandsNaam

            'met BSN printen
            If IsNothing(item.BSN) Then
                ' An employee without a BSN uses BSNess, so schemes "1" and "3" rely on one of the
                ' two being set.
                item.BSN = item.BSNess
            End If

            ' For any other scheme value, naamPdf keeps whatever the caller passed in.
            Select Case opbouwbestandsNaam
                Case "0"
                    Fase = 10
                    naamPdf = "W" & item.werkGeverNummer & "E" & item.werkNemerNummer & "P" & item.periodeNummer & ".pdf"
                Case "1"
                    Fase = 100
                    naamPdf = item.BSN.Replace(".", "") & "P" & item.periodeNummer & ".pdf"
                Case "2"
                    Fase = 200
                    naamPdf = item.werkNemerAchterNaam & "-" & item.werkNemerVoorNaam & "-" & item.werkNemerTussenVoegsel & "-P" & item.periodeNummer & ".pdf"
                Case "3" 'bestandsnaam maken op basis van t basis bestand
                    Fase = 300
                    ' Each part of the error context is appended after its own Fase marker, so a
                    ' failure shows which part broke.
                    ErBnaam = LogiKlantnr & "." & WgNr & item.werkNemerNummer
                    Fase = 301
                    ErBnaam = ErBnaam & "_" & item.BSNess.Trim
                    Fase = 302
                    ErBnaam = ErBnaam & "_" & "P" & "_" & ditJaar.ToString
                    Fase = 303
                    ErBnaam = ErBnaam & "_" & ConvertToInt32(item.periodeNummer).ToString
                    Fase = 304
                    ErBnaam = ErBnaam & "_" & item.VolgnrEss
                    Fase = 305
                    naamPdf = LogiKlantnr & "." & WgNr & "_" & item.BSNess.Trim & "_" & "P" & "_" & ditJaar.ToString & "_" & ConvertToInt32(item.periodeNummer).ToString & "_" & item.VolgnrEss & ".pdf"
                    Fase = 123
            End Select

            Fase = 400
            If Not onderdeelSlipFiles Then
                naamPdf = "KP" & naamPdf
            End If

            Fase = 500
            'loop through the filenames to check if the name is unique
            Do While CheckBestandsNaam(naamPdf, lijstPdfNamen) = False
                ' The last four characters (".pdf") are replaced, and suffixes pile up: "A.pdf"
                ' becomes "A(1).pdf", and if that is also taken, "A(1)(2).pdf".
                naamPdf = naamPdf.Substring(0, naamPdf.Length - 4) & "(" & counter & ").pdf"
                counter = counter + 1
            Loop

            Fase = 600
            ' The new name is recorded so later calls that share this list avoid it.
            lijstPdfNamen.Add(naamPdf)

            Return True
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - MaakNaamPdf"
            ErPres()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when naamPdf is not yet in lijstPdfNamen.
    ''' </summary>
    Private Function CheckBestandsNaam(ByRef naamPdf As String, ByVal lijstPdfNamen As List(Of String)) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            ' Find with naamPdf.Equals checks whether any earlier name is equal to naamPdf.
            ' For example, with "A.pdf" in the list, "BA.pdf" does not count as taken.
            Dim test = lijstPdfNamen.Find(AddressOf naamPdf.Equals)
            ' Find returns Nothing when nothing matches, so any hit means the name is taken.
            If test <> Nothing Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - CheckBestandsNaam"
            ErPres()
            ' An exception counts as "unique", which also ends the renaming loop in MaakNaamPdf.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Asks for the naming scheme, starting from the stored choice, and returns it 0-based in
    ''' opbouwPdfbestand; Cancel or a non-digit stored value returns False.
    ''' </summary>
    Private Function BepaalOpbouwPdfbestand(ByRef opbouwPdfbestand As String) As Boolean
        Dim form As New SelnoDor.InputBox
        Dim ibl As String
        Dim ib As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            ' The stored code is kept 0-based at index 10 of WG(40); a blank value defaults the
            ' dialog to "1".
            ibl = WG(40).PadRight(11).Substring(10, 1)
            If ibl.Trim.Length = 0 Then
                ibl = "1"
            Else
                ' A stored "1" (BSN) is offered as "2", matching the menu text.
                ibl = (Int32.Parse(ibl) + 1).ToString
            End If

            Dim tekst As String = "Bepaal de naam van de bestanden" & Environment.NewLine & "1 = Werkgever en werknemer nummer en periode" & Environment.NewLine & "2 = BSN en periode" & Environment.NewLine & "3 = Naam, voorletters en voorvoegsel"
            ' The dialog repeats until ib holds exactly "1", "2" or "3".
            Do While ib <> "1" And ib <> "2" And ib <> "3"
                If form.ShowDialog("Pdf opslaan als", tekst, ibl, ib, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            Loop
            ' The result is converted back to 0-based: choosing "3" (name) returns "2".
            opbouwPdfbestand = (Int32.Parse(ib) - 1).ToString
            Return True
        Catch ex As Exception
            ErModule = "PrintenSlips - PrintenSlipsGeneral - BepaalOpbouwPdfbestand"
            ErPres()
            Return False
        End Try
    End Function

End Module
