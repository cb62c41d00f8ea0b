' Copies the settings of one WG block from the advanced form's controls back into the shared WG
' string array, and couples a following block. Each block sits at a base of InhNr * 30 and runs
' over the 30 slots numbered 50 to 79 above that base. Many slots are built as fixed-width text:
' letter codes, zero-padded ten-digit numbers, and bit strings with one character per check box.
' Vastleggen must run while InhNr still points at the block being edited. CmdKopp1 saves that
' block, moves InhNr forward for KoppelLVP1, and then puts it back before refilling the form. The
' handlers share the form-level Oude string as scratch space.
Imports VB = Microsoft.VisualBasic
Imports LogiSal.GeneralFunctions
Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every control on the form into the current block of WG, so it must be called before
    ''' InhNr changes. Slots that a branch does not touch keep their earlier contents. For example,
    ''' the pension fields in the Else branch below are left alone when the block is one of InhNr 10
    ''' to 19.
    ''' </summary>
    Public Sub Vastleggen()

        Dim Deel As String, Leeftijd As String
        Dim KvsTemp As String
        Dim X As Integer

        Try

            ' Fase is raised before each section so that it records how far the save got if ErPres
            ' is reached from the Catch.
            Fase = 0
            ErBnaam = ""

            'Naam
            Fase = 2
            WG((50 + (InhNr * 30))) = txtInhNaam.Text

            'Aktief
            If Not ChkAktief.Checked Then
                WG((51 + (InhNr * 30))) = "N"
            Else
                WG((51 + (InhNr * 30))) = "J"
            End If

            'Methode Loonberekening
            Fase = 4
            ' Index 0, an empty selection (-1) and any index above 5 all fall through to "P", the
            ' personal calculation handled below.
            If LstBP.SelectedIndex = 1 Then
                WG((57 + (InhNr * 30))) = "BK"
            ElseIf LstBP.SelectedIndex = 2 Then
                WG((57 + (InhNr * 30))) = "BD"
            ElseIf LstBP.SelectedIndex = 3 Then
                WG((57 + (InhNr * 30))) = "BU1" 'Anciënn schaal toevoeging opgeteld
            ElseIf LstBP.SelectedIndex = 4 Then
                WG((57 + (InhNr * 30))) = "BU2" 'anciënn schaal van dittum
            ElseIf LstBP.SelectedIndex = 5 Then
                WG((57 + (InhNr * 30))) = "BJ"
            Else
                WG((57 + (InhNr * 30))) = "P"
            End If

            Fase = 6
            ' Only the first character is tested, so any code starting with P takes the personal
            ' branch, which also fills the two dated rate records in slots 76 and 77.
            If VB.Left(WG((57 + (InhNr * 30))), 1) = "P" Then
                'Persoonlijke loon berekening
                WG((55 + (InhNr * 30))) = GPrWg1.GetalAsFormatted 'verdiensten werknemer
                WG((56 + (InhNr * 30))) = GPrEmp1.GetalAsFormatted 'verdiensten werkgever

                'VanafDatum
                Fase = 61

                ' The day-month text is given the booking year with "-" before date validation; if
                ' it is not a valid date, both rate records are reset to the blank template in the
                ' outer Else.
                Oude = MebPrDD2.Text + "-" & BoekJaar
                Fase = 62
                If IsDatum(Oude) Then 'invullen = correct
                    Fase = 63
                    ' The template is exactly 51 characters: a 5-character date, then four
                    ' 7-character values after WG, EM, cpmWG and cpmEM. A shorter stored value is
                    ' replaced so that the fixed positions used below exist.
                    If Len(WG((76 + (InhNr * 30)))) < 51 Then
                        WG((76 + (InhNr * 30))) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                        WG((77 + (InhNr * 30))) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                    End If
                    Fase = 631
                    ' Position 1 holds the dd/mm date. Position 9 is where the WG value starts
                    ' after "00/00=WG", and position 19 is where the EM value starts after "=EM".
                    WG((76 + (InhNr * 30))) = VervangDeelString(WG((76 + (InhNr * 30))), 1, MebPrDD2.Text.Replace("-", "/")) 'Van Datum
                    Oude = GPrWg2.GetalAsFormatted 'WG1
                    ' Pads a six-character value to the seven-character field width, for example
                    ' "5.2500" becomes "05.2500".
                    If Len(Oude) = 6 Then Oude = "0" + Oude
                    WG((76 + (InhNr * 30))) = VervangDeelString(WG((76 + (InhNr * 30))), 9, Oude)

                    Fase = 632
                    Oude = GPrEmp2.GetalAsFormatted 'EM1
                    If Len(Oude) = 6 Then Oude = "0" + Oude
                    WG((76 + (InhNr * 30))) = VervangDeelString(WG((76 + (InhNr * 30))), 19, Oude)

                    Fase = 633

                    Fase = 635
                    'Tot datum
                    If IsDatum(MebPrDd3.Text + "/" & BoekJaar) Then
                        ' Keeps everything after the first five characters and puts the end date
                        ' in their place. The end date is validated with "/" rather than "-".
                        WG((77 + (InhNr * 30))) = MebPrDd3.Text + VB.Right(WG((77 + (InhNr * 30))), Len(WG((77 + (InhNr * 30)))) - 5)

                        Fase = 636
                        Oude = GPrWg3.GetalAsFormatted 'WG2
                        If Len(Oude) = 6 Then Oude = "0" + Oude
                        WG((77 + (InhNr * 30))) = VervangDeelString(WG((77 + (InhNr * 30))), 9, Oude)
                        Fase = 637
                        Oude = GPrEmp3.GetalAsFormatted 'EM2
                        If Len(Oude) = 6 Then Oude = "0" + Oude
                        WG((77 + (InhNr * 30))) = VervangDeelString(WG((77 + (InhNr * 30))), 19, Oude)
                        Fase = 638
                    Else
                        WG((77 + (InhNr * 30))) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                    End If
                Else
                    WG((76 + (InhNr * 30))) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                    WG((77 + (InhNr * 30))) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                End If

            Else
                Fase = 640
                ' Non-personal methods store only the two flat amounts; slots 76 and 77 keep
                ' whatever they held before.
                WG((55 + (InhNr * 30))) = GInhBedragWg.GetalAsFormatted 'Verdiensten werknemer
                WG((56 + (InhNr * 30))) = GInhBedragEmp.GetalAsFormatted 'Verdiensten werkgever 

            End If

            'Pensioen
            Fase = 10
            ' The three spaces are appended so that values shorter than three characters can still
            ' be compared safely. Blocks whose slot 52 already starts with WNS keep their slot 62
            ' unchanged.
            If Not (VB.Left(WG((52 + (InhNr * 30))) + "   ", 3) = "WNS") Then
                If OptRekenMethode0.Checked Then
                    WG((62 + (InhNr * 30))) = "P"
                ElseIf OptRekenMethodeM.Checked Then
                    WG((62 + (InhNr * 30))) = "M"
                Else
                    WG((62 + (InhNr * 30))) = "C"
                End If
            End If

            'BTW-soort
            Fase = 11
            ' The list indices are stored as text, so -1 for no selection is stored as well.
            WG((58 + (InhNr * 30))) = IntegerToString(LstGrtWg.SelectedIndex)
            WG((59 + (InhNr * 30))) = IntegerToString(LstGrtNetto.SelectedIndex)
            WG((60 + (InhNr * 30))) = IntegerToString(LstGrtBalans.SelectedIndex)

            'Leeftijd
            Oude = ""
            ' Slot 63 is four characters: a two-digit lower age, then either a two-digit upper age
            ' or "AG". For example, "18" with an empty upper field gives "1899", and "18" with
            ' ChkAG checked gives "18AG".
            If Len(GLeeftVan.Text) = 2 Then
                Oude = GLeeftVan.Text
            Else
                Oude = "00"
            End If
            If ChkAG.Checked Then
                Oude += "AG"
            Else
                If Len(GLeeftTM.Text) = 2 Then
                    Oude = Oude + GLeeftTM.Text
                Else
                    Oude = Oude + "99"
                End If
            End If
            WG((63 + (InhNr * 30))) = Oude

            'geboorte jaartal
            If Len(GGebJVan.Text) = 4 And Len(GGebJtm.Text) = 4 Then
                WG((64 + (InhNr * 30))) = GGebJVan.Text & GGebJtm.Text
            Else
                WG((64 + (InhNr * 30))) = ""
            End If

            'gehuwd alleenstaand
            Leeftijd = "NNN"
            ' Slot 65 is four characters. The first is J or N for married; the second and third
            ' are the start code chosen below; the fourth is carried over from the stored value.
            ' For example, "JBBN" with married unchecked and OptOpVerjaardag selected becomes
            ' "NBBN" and then "NCCN".
            If WG((65 + (InhNr * 30))).Length = 4 Then Leeftijd = VB.Right(WG((65 + (InhNr * 30))), 3)
            If ChkGehJa.Checked Then
                Leeftijd = "J" + Leeftijd
            Else
                Leeftijd = "N" + Leeftijd
            End If
            If OptBeginBeginMaand.Checked Then
                Leeftijd = VervangDeelString(Leeftijd, 2, "BB")
            ElseIf OptOpVerjaardag.Checked Then
                Leeftijd = VervangDeelString(Leeftijd, 2, "CC")
            ElseIf OptBeginEindeMaand.Checked Then
                Leeftijd = VervangDeelString(Leeftijd, 2, "DD")
            ElseIf OptOpEenJan.Checked Then
                Leeftijd = VervangDeelString(Leeftijd, 2, "EE")
            Else
                Leeftijd = VervangDeelString(Leeftijd, 2, "AA")
            End If
            WG((65 + (InhNr * 30))) = Leeftijd

            'PT-factor
            WG((61 + (InhNr * 30))) = "0"
            ' The first digit is 1, or 2 when chkPtBoven1 is checked; the second digit is 1 only
            ' when ChkPtOU is checked. Without ChkPTfactor the slot stays "0".
            If ChkPTfactor.Checked Then
                If Not ChkPtOU.Checked Then
                    WG((61 + (InhNr * 30))) = "10"
                    If chkPtBoven1.Checked Then WG((61 + (InhNr * 30))) = "20"
                Else
                    WG((61 + (InhNr * 30))) = "11"
                    If chkPtBoven1.Checked Then WG((61 + (InhNr * 30))) = "21"
                End If
            End If

            'vakgeld
            If ChkVakGeld.Checked Then
                WG((70 + (InhNr * 30))) = "1" 'vakgeld
            Else
                WG((70 + (InhNr * 30))) = "0" 'vakgeld
            End If

            'bijzondere beloning
            If ChkByzBel.Checked Then
                WG((71 + (InhNr * 30))) = "1" 'bijzondere bel.
            Else
                WG((71 + (InhNr * 30))) = "0" 'bijzondere bel.
            End If

            'franswissel
            If ChkFrJong.Checked Then
                WG((72 + (InhNr * 30))) = "1" 'franswissel
            Else
                WG((72 + (InhNr * 30))) = "0" 'franswissel
            End If

            'Pensioen
            If (InhNr >= 10 And InhNr < 20) And Not (WG((52 + (InhNr * 30))) = "SPAWW") Then
                ' Blocks 10 to 19 store only a WNS code in slot 52, unless that slot holds SPAWW.
                ' Index 1, index 7 (which CmdKopp1 selects when no coupling is possible) and no
                ' selection all clear slot 52.
                If LstWnsSrt.SelectedIndex = 0 Then
                    WG((52 + (InhNr * 30))) = "WNSWE*"
                ElseIf LstWnsSrt.SelectedIndex = 2 Then
                    WG((52 + (InhNr * 30))) = "WNSWAOBASIS*"
                ElseIf LstWnsSrt.SelectedIndex = 3 Then
                    WG((52 + (InhNr * 30))) = "WNSWHK*"
                ElseIf LstWnsSrt.SelectedIndex = 4 Then
                    WG((52 + (InhNr * 30))) = "WNSZVW*"
                ElseIf LstWnsSrt.SelectedIndex = 5 Then
                    WG((52 + (InhNr * 30))) = "WNSZVWV*"
                ElseIf LstWnsSrt.SelectedIndex = 6 Then
                    WG((52 + (InhNr * 30))) = "WNSUFO*"
                Else
                    WG((52 + (InhNr * 30))) = ""
                End If
            Else

                'Aangepenst of frans
                If OptFran1.Checked Then
                    ' Slot 53 is a two-letter code followed by two ten-character zero-padded
                    ' numbers.
                    KvsTemp = "JJ"
                ElseIf OptFran2.Checked Then
                    KvsTemp = "TT"
                ElseIf OptFran3.Checked Then
                    KvsTemp = "DD"
                ElseIf OptFran4.Checked Then
                    KvsTemp = "U1"
                ElseIf OptFran5.Checked Then
                    KvsTemp = "U2"
                Else
                    KvsTemp = "NN"
                End If
                Oude = GFran.Text
                ' Text longer than ten characters is reduced to its numeric value; commas from the
                ' culture-dependent number format are turned into points.
                If CStr(GFran.Text).Length > 10 Then Oude = Val(GFran.Text).ToString.Replace(",", ".")
                ' Left-pads with zeros to at least ten characters. The loop only pads and never
                ' shortens a longer value.
                Do While Len(Oude) < 10
                    Oude = "0" + Oude
                Loop
                KvsTemp = KvsTemp + Oude
                ' Val reads a point as the decimal sign, so "12.5" becomes 1250, stored as
                ' "0000001250".
                Oude = Val(GFranM.Text) * 100
                Do While Len(Oude) < 10
                    Oude = "0" + Oude
                Loop
                KvsTemp = KvsTemp + Oude
                ' In this branch slot 52 receives the free-text number, replacing any code it
                ' held.
                WG((52 + (InhNr * 30))) = txtPensAangNr.Text '//grift
                WG((53 + (InhNr * 30))) = KvsTemp 'francsviezen

                'Max
                'MaxDagLoon
                If OptMD1.Checked Then
                    ' Slot 54 uses the same layout as slot 53, built from the maximum day wage and
                    ' the yearly amount times 100.
                    Deel = "JJ"
                ElseIf OptMD2.Checked Then
                    Deel = "TT"
                ElseIf OptMD3.Checked Then
                    Deel = "DD"
                ElseIf OptMD4.Checked Then
                    Deel = "U1"
                ElseIf OptMD5.Checked Then
                    Deel = "U2"
                Else
                    Deel = "NN"
                End If
                Oude = GMaxDL.Text
                If CStr(GMaxDL.Text).Length > 10 Then Oude = Val(GMaxDL.Text).ToString.Replace(",", ".")
                Do While Len(Oude) < 10
                    Oude = "0" + Oude
                Loop
                Deel = Deel + Oude
                Oude = Val(GMaxlJaar.Text) * 100
                Do While Len(Oude) < 10
                    Oude = "0" + Oude
                Loop
                Deel = Deel + Oude
                WG((54 + (InhNr * 30))) = Deel 'maximale dagloon

                ' Adds 10 to the grondslag index when chkVol is checked, so index 3 with chkVol
                ' gives "13".
                X = lstGrondslag.SelectedIndex
                If chkVol.Checked Then X = X + 10
                WG((67 + (InhNr * 30))) = IntegerToString(X)
                WG((74 + (InhNr * 30))) = GVolOpslag.Text 'volopslag
                WG((79 + (InhNr * 30))) = GVitaliteit.Text

                'MinDagLoon
                If OptMD1.Checked Then
                    ' The minimum wage field reuses the OptMD options. GMinL is padded as typed,
                    ' without Val, and the second number is always ten zeros.
                    Deel = "JJ"
                ElseIf OptMD2.Checked Then
                    Deel = "TT"
                ElseIf OptMD3.Checked Then
                    Deel = "DD"
                ElseIf OptMD4.Checked Then
                    Deel = "U1"
                ElseIf OptMD5.Checked Then
                    Deel = "U2"
                Else
                    Deel = "NN"
                End If
                Oude = GMinL.Text
                Do While Len(Oude) < 10
                    Oude = "0" + Oude
                Loop
                Deel = Deel + Oude
                Deel = Deel + "0000000000"
                WG((66 + (InhNr * 30))) = Deel 'minimaal loon

                'PGGM grondslag FR
                WG((75 + (InhNr * 30))) = GPggmFr.Text 'meerdere aanstellingen

                'Specificaties zieke
                WG((78 + (InhNr * 30))) = Trim(WG((78 + (InhNr * 30))))
                ' The UITZCN entry is kept only for blocks whose slot 73 is numerically 130 or
                ' 141; other blocks leave slot 78 trimmed but otherwise unchanged.
                If Val(WG((73 + (InhNr * 30)))) = 130 Or Val(WG((73 + (InhNr * 30)))) = 141 Then
                    ' Forces exactly two digits: "5" becomes "05", and "123" keeps only "23".
                    Oude = "00" & Trim(GUitzCN.Text)
                    Oude = VB.Right(Oude, 2)
                    ' The stored text is uppercased before searching, so the key is found in any
                    ' letter case. X is 1-based, and the two-digit value starts seven characters
                    ' after it.
                    X = InStr(UCase(WG((78 + (InhNr * 30)))), "UITZCN=", CompareMethod.Binary)
                    If X > 0 Then
                        WG((78 + (InhNr * 30))) = VervangDeelString(WG((78 + (InhNr * 30))), X + 7, Oude)
                    Else
                        ' When the key is missing it is appended with no separator after any
                        ' existing text.
                        WG((78 + (InhNr * 30))) = WG((78 + (InhNr * 30))) & "UITZCN=" & Oude
                    End If
                    WG((78 + (InhNr * 30))) = Trim(WG((78 + (InhNr * 30))))
                End If

            End If

            'regimefactor
            Oude = ""
            ' Builds a ten-character bit string with ChG0 first. For example, ChG0 and ChG3
            ' checked give "1001000000".
            If ChG0.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG1.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG2.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG3.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG4.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG5.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG6.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG7.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG8.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChG9.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            WG((68 + (InhNr * 30))) = Oude

            Oude = ""
            ' Same layout for the ChN boxes, stored in slot 69.
            If ChN0.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN1.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN2.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN3.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN4.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN5.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN6.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN7.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN8.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            If ChN9.Checked Then
                Oude = Oude + "1"
            Else
                Oude = Oude + "0"
            End If

            WG((69 + (InhNr * 30))) = Oude

        Catch Ex As Exception
            ' Errors are not rethrown. Slots written before the failure keep their new values, and
            ' the rest keep their old ones.
            ErModule = "WgMut - frmAdvanced - Sub Vastleggen"
            ErPres()
        End Try
    End Sub

    Private Sub ChkAG_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAG.CheckedChanged
        Try

            ' Clears the upper age because Vastleggen writes "AG" in its place while this box is
            ' checked.
            If ChkAG.Checked Then
                GLeeftTM.Text = ""
            End If

        Catch Ex As Exception
            ErModule = "WgMut - frmAdvanced - ChkAG_CheckedChanged"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Saves the current block, then runs KoppelLVP1 with InhNr pointing at the next block, and
    ''' restores InhNr afterwards.
    ''' </summary>
    Private Sub CmdKopp1_Click(sender As Object, e As EventArgs) Handles CmdKopp1.Click
        Try

            Fase = 0
            ErBnaam = ""
            ' With the first entry selected there is nothing to couple. Index 7 makes Vastleggen
            ' clear slot 52 for blocks 10 to 19.
            If LstLVP.SelectedIndex = 0 Then
                LstWnsSrt.SelectedIndex = 7
                Exit Sub 'geen koppeling mogelijk
            End If
            ' Must come before the increment so that the edits are stored in the block being
            ' shown.
            Vastleggen()
            InhNr = InhNr + 1
            KoppelLVP1()
            ' KoppelLVP1 can leave the first entry selected; in that case InhNr is restored and
            ' the form is not refilled.
            If LstLVP.SelectedIndex = 0 Then
                LstWnsSrt.SelectedIndex = 7
                InhNr = InhNr - 1
                Exit Sub
            End If
            ' InhNr is restored before VulDezeInh, so the form is refilled from the original
            ' block.
            InhNr = InhNr - 1
            VulDezeInh()

        Catch Ex As Exception
            ErModule = "WgMut - frmAdvanced - CmdKopp1_click"
            ErPres()

        End Try
    End Sub

    Private Sub CmdVol_Click(sender As Object, e As EventArgs) Handles CmdVol.Click
        Try

            Fase = 0
            ErBnaam = ""
            ' Oude is only borrowed for the message text and is emptied afterwards, because other
            ' handlers test its value.
            Oude = "Als u kiest voor Vast Overeengekomen Loon dan kunt u bij Werknemer tab LoonED het Vast Overeengekomen Loon laten berekenen of invullen."
            MessageBox.Show(Oude, "Vast overeengekomen loon", MessageBoxButtons.OK)
            Oude = ""

        Catch Ex As Exception
            ErModule = "WgMut - frmAdvanced - CmdVol_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ChkPTfactor_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPTfactor.CheckedChanged
        Try

            Fase = 0
            ErBnaam = ""

            ' Either start-up marker stops the handler, so loading values into the form does not
            ' change ChkPtOU.
            If Oude = "vanstart" Then Exit Sub
            If VanStart Then Exit Sub

            ' ChkPtOU only matters while the PT factor is on: Vastleggen reads it only then. It is
            ' unchecked and disabled when the factor is switched off.
            If Not ChkPTfactor.Checked Then
                ChkPtOU.Checked = False
                ChkPtOU.Enabled = False
            Else
                ChkPtOU.Enabled = True
            End If

        Catch Ex As Exception
            ErModule = "WgMut - frmAdvanced - ChkPTFactor_Click"
            ErPres()
        End Try
    End Sub
End Class
