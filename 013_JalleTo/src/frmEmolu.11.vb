' Handles pay-day and hour entry on the pay calculation form, plus a prompt for the pension-base
' percentage when sick days are entered. GLD_GotFocus records the day count before editing, and
' GLD_LostFocus uses that old value as the divisor when it rescales the salary row and the hours
' in Guren. GLD_LostFocus first caps days by pay period. It then recalculates day-based rows in
' Wlk and may recompute loonDagen from a day pattern. Finally it asks whether to adjust or zero
' the salary and whether to ask the day-table question. The form-level flags loonDagen,
' SalAanpasWyzDag, TabelChange and TabelVraagGesteld carry state between successive focus changes.
Imports LogiSal.GeneralFunctions
Imports System.Windows.Forms
Imports LogiSal.Classes

Partial Public Class frmEmolu

    Inherits Form
    ''' <summary>
    ''' Sets PfzwZiekProc from a user-entered percentage. Outside the PFZW sector it leaves the
    ''' value at 100.
    ''' </summary>
    Sub VraagPercentageRegelingLoon()
        Try
            ' Reset before the sector check, so an early exit still leaves 100 and a value from an
            ' earlier run is never kept.
            PfzwZiekProc = 100.0
            If Not SectorPFZW Then Exit Sub
            Oude = "U heeft ziektedagen ingegeven."
            Oude &= Environment.NewLine
            Oude &= "In de CAO wordt bepaald met hoeveel procent het Regelingloon verlaagd moet/mag worden (op grond waarvan de pensioenpremie berekend wordt)."
            Oude &= Environment.NewLine
            Oude &= "Daarnaast kan een werknemer een deel van een maand (tijdvak) ziek zijn."
            Oude &= Environment.NewLine
            Oude &= "Geef hier het gewogen gemiddelde percentage op om het Regelingloon mee te vermenigvuldigen."
            Oude &= Environment.NewLine
            Oude &= "Voorbeeld:"
            Oude &= Environment.NewLine
            Oude &= "De werknemer is halverwege de maand ziek geworden en wordt 30% gekort: U geeft 85 op."
            Oude &= Environment.NewLine
            Oude &= "Dat is (0,5 x 100 + 0,5 x 70) gedeeld door 2."
            Oude &= Environment.NewLine
            Oude &= "Als u gewoon alles doorbetaald gebruikt u 100."
            Oude &= Environment.NewLine
            InpBoxAntw = Interaction.InputBox(Oude, "Zorg en Welzijn Ziekte", "100")
            ' InputBox returns an empty string both on Cancel and on a cleared field, so either
            ' one counts as full pay.
            If InpBoxAntw = "" Then InpBoxAntw = "100"
            ' Val only reads a period as decimal separator. "85,5" becomes "85.5" and gives 85.5;
            ' without the replace it would give 85.
            InpBoxAntw = InpBoxAntw.Replace(",", ".")
            PfzwZiekProc = Val(InpBoxAntw)
            ' Emp(57) being zero is treated as having no Regelingloon yet. A non-100 sick-pay
            ' percentage then cannot be applied here.
            If Val(Emp(57)) = 0.0 And GZiekProcent.GetalAsDouble <> 100.0 Then
                Oude = "Er is nog geen Regelingloon berekend en dat kan LogiSal niet zelf doen in combinatie met " & GZiekProcent.Text & "% ziekengeld."
                Oude &= Environment.NewLine
                Oude &= "Sluit deze berekening en ga eerst naar Werknemer tab LoonED (linksonder) en klik daar op het uitroepteken."
                MessageBox.Show(Oude, "Zorg Welzijn Ziek Regelingloon", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Oude is left holding "ForceClose" as a signal rather than message text, so
                ' whatever runs after this sub can tell the calculation must stop.
                Oude = "ForceClose"
                Exit Sub
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Sub VraagPercentageRegelingLoon"
            ErPres()
        End Try
    End Sub

    Private Sub GLD_GotFocus(sender As Object, e As EventArgs) Handles GLD.GotFocus
        Try
            ' Keeps the day count as it was on entry. GLD_LostFocus divides by it to scale salary
            ' and hours proportionally.
            DagenGotFocus = GLD.GetalAsDouble
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - GLD-GotFocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Re-evaluates everything that depends on the number of pay days once the user leaves GLD.
    ''' Rows in Wlk are recalculated, the salary and hours may be rescaled, and the day-table
    ''' question may be asked.
    ''' </summary>
    Private Sub GLD_LostFocus(sender As Object, e As EventArgs) Handles GLD.LostFocus

        Dim Wi2, WiHoogste As Integer
        Dim ZoekenNocht As Boolean = False
        Dim NieuwBedrag As Double = 0.0
        Dim WkIx As Integer

        Try
            ' Fase only marks how far the handler got; each step overwrites it.
            Fase = 0
            ErBnaam = ""
            Fase = 3
            ' Normalises empty input and a bare "0" to "0.00", so the zero-days branch further
            ' down sees a consistent value.
            If Trim(GLD.Text) = "" Then GLD.Text = "0.00"
            If Trim(GLD.Text) = "0" Then GLD.Text = "0.00"

            Fase = 5
            Dim boo As Boolean = True
            ' No recalculation while a pay line is being added, while the button status flag is
            ' set, or when the value equals loonDagen. In those cases only loonDagen is reassigned
            ' at the end.
            If StatusVan = "VanDoeLkToevoeg" Then
                boo = False
            ElseIf StatusKnoppenAan Then
                boo = False
            ElseIf GLD.GetalAsDouble = loonDagen Then
                boo = False
            Else
                Fase = 7
                ' Emp(90) = 4 with more than one day only sets a step marker; no limit is enforced
                ' for that setting.
                If Val(Emp(90)) = 4 And GLD.GetalAsDouble > 1.0 Then
                    Fase = 6
                ElseIf Val(Emp(90)) = 1 And GLD.GetalAsDouble > 5.0 Then
                    Fase = 8

                    ZoekenNocht = True
                    Oude = "Deze werknemer staat op verloning per week. Het maximaal aantal dagen is dan 5."
                    Oude &= Environment.NewLine
                    Oude &= "Deze instelling vindt u bij WERKNEMER tab LOON E.D. linksboven."
                    Oude &= Environment.NewLine
                    Oude &= "Wilt u het aantal dagen stellen op 5 ?"
                    MessKop = "Aantal dagen onjuist"
                    MessBody = Oude
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Try
                        Me.BringToFront()
                    Catch ex As Exception
                    End Try
                    ' Yes sets both the field and loonDagen to 5. No accepts the typed value as
                    ' the new loonDagen.
                    If Antw = DialogResult.Yes Then
                        GLD.Text = "5"
                        loonDagen = 5.0
                    ElseIf Antw = DialogResult.No Then
                        loonDagen = GLD.GetalAsDouble
                    End If

                ElseIf Val(Emp(90)) = 2 And GLD.GetalAsDouble > 20.0 And Val(lblNaam.Text) <> 1 And Val(lblNaam.Text) <> 13 Then
                    Fase = 10

                    ZoekenNocht = True
                    Oude = "Deze werknemer staat op verloning per 4-weken. Het maximaal aantal dagen is dan 20."
                    Oude &= Environment.NewLine
                    Oude &= "Behalve in periode 1 en 13."
                    Oude &= Environment.NewLine
                    Oude &= "Deze instelling vindt u bij WERKNEMER tab LOON E.D. linksboven."
                    Oude &= Environment.NewLine
                    Oude &= "Wilt u het aantal dagen stellen op 20 ?"
                    MessKop = "Aantal dagen onjuist"
                    MessBody = Oude
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Yes only rewrites the field text. loonDagen keeps its earlier value, while
                    ' the code below reads GLD afresh and so works with 20.
                    If Antw = DialogResult.Yes Then
                        GLD.Text = "20"
                    Else
                        loonDagen = GLD.GetalAsDouble
                    End If
                    Try
                        Me.BringToFront()
                    Catch ex As Exception
                    End Try
                End If
                Fase = 2

                Fase = 4
                Fase = 127
                ' Each Wlk row's code minus 100 indexes LK(4, ...). Character 30 of that entry
                ' selects the rule. "D" pays days × rate. "Z" pays (days − GZD) × rate, e.g. 20
                ' days, 3 in GZD and rate 150 give 17 × 150 = 2550.00.
                If WlkLaatste > 0 Then
                    For Wi2 = 1 To WlkLaatste
                        If Mid(LK(4, ConvertToInt32(Wlk(1, Wi2)) - 100), 30, 1) = "D" Then
                            NieuwBedrag = GLD.GetalAsDouble * Val(Wlk(4, Wi2))
                            NieuwBedrag = AfrondXDec(NieuwBedrag, 2)
                            ' The quantity column gets the full day count in both cases, even for
                            ' "Z" rows whose amount uses the reduced count.
                            Wlk(3, Wi2) = GLD.GetalAsFormatted
                            Wlk(2, Wi2) = DoubleToString(NieuwBedrag)
                        ElseIf Mid(LK(4, ConvertToInt32(Wlk(1, Wi2)) - 100), 30, 1) = "Z" Then
                            NieuwBedrag = (GLD.GetalAsDouble - GZD.GetalAsDouble) * Val(Wlk(4, Wi2))
                            NieuwBedrag = AfrondXDec(NieuwBedrag, 2)
                            Wlk(3, Wi2) = GLD.GetalAsFormatted
                            Wlk(2, Wi2) = DoubleToString(NieuwBedrag)
                        End If
                    Next
                    Fase = 131
                    ' A row flagged "J" at position 12 or 14 marks an hourly employee. With no
                    ' rows this block is skipped and the flag keeps its previous value.
                    DitIsEenUurloner = False
                    For WkIx = 1 To WlkLaatste
                        If Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 14, 1) = "J" Then
                            DitIsEenUurloner = True
                            Exit For
                        End If
                    Next
                End If
                Fase = 141
                NieuwBedrag = 0
                If Not DitIsEenUurloner Then
                    ' Emp(86) must be exactly 28 characters, holding seven 4-digit fields in
                    ' hundredths ("0800" → 8.00). DagTel turns them and the period dates into
                    ' loonDagen.
                    If Len(Emp(86)) = 28 And Val(Emp(86)) <> 0.0 And IsDatum(PerBeginDd) Then
                        loonDagen = _
                        DagTel(ConvDatum(PerBeginDd), _
                               ConvDatum(PerDatum), _
                               Val(Strings.Left(Emp(86), 4)) / 100.0, _
                               Val((Mid(Emp(86), 5, 4))) / 100.0, _
                               Val((Mid(Emp(86), 9, 4))) / 100.0, _
                               Val((Mid(Emp(86), 13, 4))) / 100.0, _
                               Val((Mid(Emp(86), 17, 4))) / 100.0, _
                               Val((Mid(Emp(86), 21, 4))) / 100.0, _
                               Val((Mid(Emp(86), 25, 4))) / 100.0)
                    End If

                    Fase = 147
                    ' Compares against loonDagen as just recomputed by DagTel, not necessarily the
                    ' value before editing.
                    If GLD.GetalAsDouble <> loonDagen And loonDagen <> 0.0 Then
                        NieuwBedrag = 0.0
                        If WlkLaatste > 0 Then
                            For WkIx = 1 To WlkLaatste
                                ' Takes the first row flagged "J" in any of positions 11 to 14 as
                                ' the salary row. Only that row's amount is used, and WiHoogste
                                ' remains 0 if none matches.
                                If Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 11, 1) = "J" Or _
                                                       Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 12, 1) = "J" Or _
                                                       Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 13, 1) = "J" Or _
                                                       Mid(LK(4, ConvertToInt32(Wlk(1, WkIx)) - 100), 14, 1) = "J" Then
                                    WiHoogste = WkIx
                                    NieuwBedrag = NieuwBedrag + Val(Wlk(2, WkIx))
                                    Exit For
                                End If
                            Next
                        End If
                        Fase = 148

                        Fase = 149
                        If GLD.GetalAsDouble <> 0.0 Then
                            If NieuwBedrag <> 0.0 Then
                                ' Once the user has agreed to proportional adjustment, the direct
                                ' ratio is used: 2000 at 20 days changed to 15 gives 15 / 20 ×
                                ' 2000 = 1500.00.
                                If SalAanpasWyzDag And DagenGotFocus <> 0.0 Then
                                    NieuwBedrag = GLD.GetalAsDouble / DagenGotFocus * NieuwBedrag
                                    NieuwBedrag = AfrondXDec(NieuwBedrag, 2)
                                Else
                                    ' Otherwise the amount is converted to a weekly figure by
                                    ' period type and WG(43) position 4. The padding stops Mid
                                    ' returning too little on a short string. Example: Emp(90) =
                                    ' 0, setting "0", 2610 gives 2610 × 12 / 261 × 5 = 600.
                                    If Val(Emp(90)) = 0.0 Then
                                        If Mid(WG(43) & "    ", 4, 1) = "0" Then
                                            NieuwBedrag = NieuwBedrag * 12.0 / 261 * 5.0
                                        ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
                                            NieuwBedrag = NieuwBedrag * 12.0 / AP(7) * 5.0
                                        ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
                                            NieuwBedrag = NieuwBedrag * 12.0 / 260 * 5.0
                                        Else
                                            NieuwBedrag = NieuwBedrag / loonDagen * Val(Emp(92))
                                        End If
                                    ElseIf Val(Emp(90)) = 2 Then
                                        NieuwBedrag = NieuwBedrag / loonDagen * Val(Emp(92))
                                    ElseIf Val(Emp(90)) = 3 Then
                                        If Mid(WG(43) & "    ", 4, 1) = "0" Then
                                            NieuwBedrag = NieuwBedrag * 4.0 / 261 * 5.0
                                        ElseIf Mid(WG(43) & "    ", 4, 1) = "1" Then
                                            NieuwBedrag = NieuwBedrag * 4.0 / AP(7) * 5.0
                                        ElseIf Mid(WG(43) & "    ", 4, 1) = "2" Then
                                            NieuwBedrag = NieuwBedrag * 4.0 / 260 * 5.0
                                        Else
                                            NieuwBedrag = NieuwBedrag / loonDagen * Val(Emp(92))
                                        End If
                                    ElseIf Val(Emp(90)) = 4 Then
                                    End If
                                    Fase = 151
                                    ' Emp(92) is the divisor that turns the weekly figure into a
                                    ' per-day figure. Zero yields a zero amount instead of a
                                    ' division by zero. Continuing the example with Emp(92) = 5
                                    ' and 10 days: 600 / 5 × 10 = 1200.00.
                                    If Val(Emp(92)) = 0.0 Then
                                        NieuwBedrag = 0.0
                                    Else
                                        NieuwBedrag = NieuwBedrag / Val(Emp(92)) * GLD.GetalAsDouble
                                        NieuwBedrag = AfrondXDec(NieuwBedrag, 2)
                                    End If
                                End If
                                Oude = ""
                                Fase = 153
                                ' With BoekWyz2 set, no question is asked and the row and hours
                                ' stay unchanged.
                                If Not BoekWyz2 Then
                                    Oude &= "Wilt u het salaris (en de uren) naar verhouding aanpassen?"
                                    Oude &= Environment.NewLine
                                    Oude &= "Bij Werkgever tab Diversen kunt u instellen hoe u de verhouding wilt berekenen."

                                    MessKop = "Loondagen gewijzigd"
                                    MessBody = Oude
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                    Fase = 157
                                    If Antw = DialogResult.Yes Then
                                        ' Hours are scaled by the same new/old day ratio as the
                                        ' salary. The focus-time hour values are then synced, so
                                        ' later hour edits start from the adjusted figure.
                                        Wlk(2, WiHoogste) = DoubleToString(NieuwBedrag)
                                        NieuwBedrag = Guren.GetalAsDouble
                                        UrenVanGuren = Math.Round(GLD.GetalAsDouble / DagenGotFocus * NieuwBedrag, 2)
                                        Guren.AddValue(UrenVanGuren)

                                        AantalUrenGotFocus = Guren.GetalAsDouble
                                        UrenGotFocus = Guren.GetalAsDouble
                                        OudeUren = Guren.GetalAsDouble
                                        FlexGridVul()
                                        ' Remembers the Yes answer, so the next day change takes
                                        ' the direct-ratio path above.
                                        SalAanpasWyzDag = True
                                    Else
                                        SalAanpasWyzDag = False
                                    End If
                                    Try
                                        Me.BringToFront()
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Else
                            Fase = 161

                            ' Zero days with existing rows offers to remove the salary row. The
                            ' hours are cleared whatever the answer.
                            If WlkLaatste > 0 Then
                                ZoekenNocht = True
                                MessKop = "U heeft het aantal loondagen op 0 gezet"
                                MessBody = "Wilt u het salaris ook nulstellen?"
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If Antw = DialogResult.Yes And WiHoogste > 0 Then
                                    ' Shifts every later row up one place over the removed row. It
                                    ' reads up to index WlkLaatste + 2, so the array must extend
                                    ' that far.
                                    For Wi2 = WiHoogste To WlkLaatste + 1
                                        Wlk(1, Wi2) = Wlk(1, Wi2 + 1)
                                        Wlk(2, Wi2) = Wlk(2, Wi2 + 1)
                                        Wlk(3, Wi2) = Wlk(3, Wi2 + 1)
                                        Wlk(4, Wi2) = Wlk(4, Wi2 + 1)
                                        Wlk(0, Wi2) = Wlk(0, Wi2 + 1)
                                    Next
                                    WlkLaatste -= 1
                                    If WlkLaatste < 0 Then WlkLaatste = 0
                                    ' "loonnul" makes the day-table step below skip its question
                                    ' for this change.
                                    StatusVan = "loonnul"
                                    FlexGridVul()
                                End If
                                Guren.Text = "0"
                                Try
                                    Me.BringToFront()
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If
                Fase = 171
                Dim uur As Boolean = False

                ' Emp(72), Emp(76), Emp(78) or Emp(79) equal to 1 keeps uur False. Otherwise uur
                ' becomes True only when invloedVerzekeringsPlicht is not 4 and Emp(92) is neither
                ' 5 nor 0.
                If Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Or Val(Emp(78)) = 1 Or Val(Emp(79)) = 1 Then
                ElseIf sociaalInformatie.invloedVerzekeringsPlicht <> 4 AndAlso Not Val(Emp(92)) = 5 And Not Val(Emp(92)) = 0 Then
                    uur = True
                End If

                Fase = 181
                ' The day-table question is only considered while no table change is pending, and
                ' never for Emp(72) = 7.
                If Not TabelChange Then
                    If Val(Emp(72)) = 7 Then
                    ElseIf StatusVan = "loonnul" Then
                        Oude = ""
                    ElseIf Not uur Then
                        Fase = 183
                        If loonDagen <> GLD.GetalAsDouble And GLD.GetalAsDouble <> 0.0 And
                            Val(Emp(90)) <> 4 And Val(Emp(77)) <> 1 Then
                            Fase = 187
                            ZoekenNocht = True
                            TabelChange = False
                            ' TabelVraagGesteld limits the question to once. TabelChange follows
                            ' the answer from StelDeDagtabelVraag.
                            If Not TabelVraagGesteld Then
                                If StelDeDagtabelVraag() Then
                                    TabelChange = True
                                End If
                                TabelVraagGesteld = True
                            End If
                            Try
                                Me.BringToFront()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            End If

            ' Always records the current value, including on skipped paths. The unchanged-value
            ' test at the top then holds until the user edits again.
            loonDagen = GLD.GetalAsDouble
            ' More than one day on a daily pay period forces a table change regardless of earlier
            ' answers.
            If loonDagen > 1.0 And lblTijdvak.Text = "Dag" Then
                TabelChange = True
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - GLD_Lostfocus"
            ErPres()
        End Try

    End Sub


    Private Sub Guren_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Guren.KeyPress
        Try
            ' Oude also serves as the message buffer elsewhere in this file, so this marker lasts
            ' only until the next message is built there.
            Oude = "VanGurenKeyPress"
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Guren_keypress"
            ErPres()
        End Try
    End Sub

End Class
