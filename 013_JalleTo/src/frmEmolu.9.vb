' Runs when the user asks to calculate the wage: it checks the entered wage lines (the Wlk array)
' and the employee settings, then runs the payroll calculation through shared routines and opens
' the slip form. Each wage line's code in Wlk(1, row), minus 100, picks a row of LK, whose flag
' strings and category decide which checks apply. The checks run in a fixed order; each one shows
' a message box that either only warns or ends the handler early. After the checks, lines with a
' zero amount are removed from Wlk, then A1VoorBereekSchema and GrondslagenOpslaanInSl run. When
' WG(43) asks for it, a second calculation runs on a saved and restored copy of SL. Shared flags
' such as TabelChange, TabelVraagGesteld, NettoVolNaarVcr and LLVKgroen carry the user's answers
' forward to the calculation and the slip form.
Imports SelnoDor
Imports LessClass
Partial Public Class frmEmolu
    Inherits Form

    ''' <summary>
    ''' Fase is set before each stage as a progress marker, and its values are not in ascending
    ''' order (220 and 3518 appear between smaller ones). The early exits before the button is
    ''' disabled leave it as it is. The message-box exits after that restore the caption and call
    ''' KnoppenAan, so the user can try again.
    ''' </summary>
    Private Sub CmdBereken_Click(sender As Object, e As EventArgs) Handles CmdBereken.Click
        Dim WlkVanaf As Integer
        Dim WlkTot As Integer
        Dim We As Integer
        Dim J As Integer
        Dim K As Integer
        Dim Beperking As Boolean
        Dim i As Integer
        Dim B As Boolean
        Dim DitGaatMis As Boolean
        Dim SchaduwFrmSlip As FrmSlipZien
        Dim Ylv As Integer
        Dim rUren As Boolean
        Dim NieuweUren As Double
        Dim WGAuto As Integer
        Dim mnlLoon As Double
        Dim SLNul As Boolean
        Dim BepaaldNettoLoner As Boolean

        Try
            Fase = 0
            ErBnaam = ""
            Ylv = 0
            ' SelectedIndex is -1 when no item is selected in lstIncLL, so CodIncLL can be -1.
            CodIncLL = lstIncLL.SelectedIndex
            UrenVanGuren = Guren.GetalAsDouble
            Fase = 1
            NetNul = False
            AfwijkendBrutoUurloon = GAfwBUL.GetalAsDouble  'Jaarloonberekening
            Fase = 2
            ' Copies the full 5 x 31 grid before anything changes it. Later, Wlk is compacted and
            ' may be overwritten with a single line, so KopWlk keeps the lines exactly as entered,
            ' including row 0 and empty rows.
            For WlkVanaf = 0 To 4
                For WlkTot = 0 To 30
                    KopWlk(WlkVanaf, WlkTot) = Wlk(WlkVanaf, WlkTot)
                Next
            Next
            KopWlkLaatste = WlkLaatste
            ' Fout starts at 3 and is cleared when there are no lines, when no hours are entered
            ' in Guren, or when any line has a "J" in position 11, 12, 13 or 14 of its LK(4) flag
            ' string.
            Fout = 3
            Fase = 5
            If WlkLaatste = 0 Then Fout = 0
            If Guren.GetalAsDouble = 0 Then Fout = 0
            'eerst controleren of dit niet om een verloonsurensalaris gaat
            If Guren.GetalAsDouble > 0 Then
                For WlkVanaf = 1 To WlkLaatste
                    ' Mid is 1-based, so positions 11 to 14 are the 11th to 14th characters. A
                    ' code below 100 gives a negative LK index and throws, which sends control to
                    ' the Catch at the end.
                    If Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 13, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 14, 1) = "J" Then
                        Fout = 0
                        Exit For
                    End If
                Next
            End If
            Fase = 7
            If Fout = 1 Then
                Oude = "U verloont geen loon-per-tijdvak."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "U rekent nu wel met gewone uren (linkerkant)!"
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Wilt u doorgaan met Bereken?"
                MessKop = "LogiSal controle uren"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If Antw = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    Try
                        BringToFront()
                    Catch ex As Exception

                    End Try
                End If
            End If
            'kijken of in zijn loonarray looncodes met looncategorie 7 (vakantiegeld) staan
            'Kijken of er ergens een gewoon loonartikel staat
            Fout = 0
            ' First pass: sets Fout when any line's LK(3) category equals 7. The second pass only
            ' runs when such a line exists.
            For WlkVanaf = 1 To WlkLaatste
                If Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 7 Then
                    Fout = 1
                End If
            Next
            If Fout = 1 Then
                i = 0
                For WlkVanaf = 1 To WlkLaatste
                    ' Any line in categories 1 to 6, 8 or 9 next to a category-7 line stops the
                    ' calculation. Lines with category 0 or with categories above 9 do not trigger
                    ' the stop.
                    If Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 1 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 2 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 3 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 4 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 5 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 6 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 8 Or
                       Val(LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)) = 9 Then
                        i = 1
                    End If
                Next
                If i = 1 Then
                    Oude = "U verloont gewoon loon tezamen met loon uit vroegere arbeid."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Dat mag niet in 1 inkomstenverhouding!"
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Haal de looncodes met tegenwoordige arbeid er uit of stop deze berekening."
                    Oude = Oude + Environment.NewLine
                    MessKop = "LogiSal Inkomstencontrole"
                    MessBody = Oude
                    ' The user can only acknowledge this message, and both the Try and the Catch
                    ' branch leave the handler. The button is not disabled yet, so nothing needs
                    ' restoring.
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        BringToFront()
                        Exit Sub
                    Catch ex As Exception
                        Exit Sub
                    End Try
                End If
            End If
            Fase = 11
            B = False
            ' B stays False when any of Emp(72), Emp(76), Emp(78) or Emp(79) equals 1. Otherwise B
            ' becomes True only when invloedVerzekeringsPlicht is not 4 and Emp(92) is neither 5
            ' nor 0. B = True skips all three day-table questions below.
            If Val(Emp(72)) = 1 Or
               Val(Emp(76)) = 1 Or
               Val(Emp(78)) = 1 Or
               Val(Emp(79)) = 1 Then
            Else
                If sociaalInformatie.invloedVerzekeringsPlicht <> 4 Then
                    If Not Val(Emp(92)) = 5 And Not Val(Emp(92)) = 0 Then
                        B = True 'dit is de zaak
                    End If
                End If
            End If
            Fase = 13
            If Not B Then
                ' First case: both day counts are 1, LdWasNul is set, TabelChange is off, Emp(90)
                ' is not 4 and Emp(77) is not 1. A Yes to StelDeDagtabelVraag turns TabelChange
                ' on.
                If loonDagen = 1 And loonDagenVoorVerandering = 1 Then
                    If LdWasNul = True And TabelChange = False Then
                        If Not Val(Emp(90)) = 4 Then
                            If Not Val(Emp(77)) = 1 Then
                                TabelChange = False
                                ' TabelVraagGesteld makes sure the question is asked at most once
                                ' per calculation. It is reset only after the slip form has been
                                ' shown, so a run that ends early does not ask again on the next
                                ' click.
                                If Not TabelVraagGesteld Then
                                    If StelDeDagtabelVraag() Then
                                        TabelChange = True
                                    End If
                                    TabelVraagGesteld = True
                                End If
                                Try
                                    BringToFront()
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If
                ' Second case, when opened from history: TabelChange is already on, and a No
                ' answer turns it off again.
                If VanForm = "Historie" And Not Val(Emp(77)) = 1 Then
                    If TabelChange = True Then
                        If Not TabelVraagGesteld Then
                            If Not StelDeDagtabelVraag() Then
                                TabelChange = False
                            End If
                            TabelVraagGesteld = True
                            Try
                                BringToFront()
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
                If VanForm = "Historie" Then
                    ' Third case, when opened from history: the day count differs from the one
                    ' before the change, and a Yes turns TabelChange on.
                    If Not loonDagenVoorVerandering = loonDagen Then
                        If Not Val(Emp(77)) = 1 Then
                            If TabelChange = False Then
                                If Not TabelVraagGesteld Then
                                    If StelDeDagtabelVraag() Then
                                        TabelChange = True
                                    End If
                                    TabelVraagGesteld = True
                                    Try
                                        BringToFront()
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            'Berekeningsaanwijzingen, bijv 16900 scheiden
            Fase = 15
            ByzVerm = lblByz.Text

            Fase = 17
            AutomatischeResvn()

            Fase = 19
            ' Keeps a copy of ResC entries 1 to 9 in ResCRes, taken after AutomatischeResvn has
            ' run.
            For We = 1 To 9
                ResCRes(We) = ResC(We)
            Next

            Fase = 21
            ' Changes the caption and disables the button before the long work. Refresh repaints
            ' now, so the changed caption is visible while the handler is still busy.
            CmdBereken.Text = "Moment a.u.b."
            CmdBereken.Enabled = False
            Refresh()
            Fase = 25
            BNNB = 0
            DitIsEenUurloner = False
            For WlkVanaf = 1 To WlkLaatste
                ' Checks positions 12 and 14 only, a subset of the four positions tested for hours
                ' at the start. The first matching line is enough.
                If Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, WlkVanaf)) - 100), 14, 1) = "J" Then
                    DitIsEenUurloner = True
                    Exit For
                End If
            Next
            Fase = 33

            ' With zero days in total, OK continues the calculation. Cancel puts focus on GLD and
            ' gives the button back.
            If GLD.GetalAsDouble + GZD.GetalAsDouble = 0 Then
                MessKop = "Let op!"
                MessBody = "U gaat berekenen met NUL loondagen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                If Antw = System.Windows.Forms.DialogResult.Cancel Then
                    Try
                        GLD.Focus()
                    Catch ex As Exception

                        Err.Clear()

                    End Try
                    CmdBereken.Text = "&Bereken het loon"
                    KnoppenAan()
                    Exit Sub
                End If
            End If
            Fase = 43
            'Indien code 19 aanwezig mag geen andere looncode voorkomen
            'In dat geval aanpaste verzekeringsdagen uitvoeren
            Fout = 0
            For WlkVanaf = 1 To WlkLaatste
                ' Only codes from 100 to 199 are checked for category "19". Here LK(3) is compared
                ' as a string, so a value like "19 " or "019" would not match.
                If Val(Wlk(1, WlkVanaf)) >= 100 And Val(Wlk(1, WlkVanaf)) < 200 Then
                    Oude = LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)
                    If LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100) = "19" Then
                        Fout = 1
                    End If
                End If
            Next
            Fase = 51
            If Fout = 1 Then
                ' With Emp(68) = 0, an employee aged 61 or over on 1 January with a category-19
                ' line only gets a warning; the calculation carries on.
                If Val(Emp(68)) = 0 Then
                    Fase = 220
                    'leeftijd op 1 januari bepalen
                    ' De vermindering-uitkering levensloop wordt niet toegekend na de eerstvolgende verjaardag
                    'van de werknemer die de 61-jarige leeftijd heeft bereikt.
                    Ylv = Leeftijd0101(Emp(10))
                    If Ylv >= 61 Then
                        Oude = "Uitkering levensloop en witte tabel en 61+ op 1 januari mag niet samen."
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Maak een 2e dienstverband en verloon uitkering levensloop apart met groene tabel."
                        MessKop = "Levensloop uitkering"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Try
                            BringToFront()
                        Catch ex As Exception

                        End Try
                        Refresh()
                    End If
                End If
            End If
            Fase = 55
            ' LLVKgroen is cleared on every run, so it is True only when the user answers Yes
            ' below in this same calculation.
            LLVKgroen = False
            Fout = 0
            For WlkVanaf = 1 To WlkLaatste
                If Val(Wlk(1, WlkVanaf)) >= 100 And Val(Wlk(1, WlkVanaf)) < 200 Then
                    Oude = LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100)
                    If LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100) = "19" Then
                        Fout = 1
                    End If
                End If
            Next
            Fase = 57
            If Fout = 1 Then
                ' Asks only when Emp(68) is 1, LHkorting is 0 and the age on 1 January is at least
                ' 61. Yes turns LLVKgroen on, and No leaves it off.
                If Val(Emp(68)) = 1 Then
                    'dan is de kleur de groene tabel
                    If LHkorting = 0 Then
                        Fase = 220
                        'leeftijd op 1 januari bepalen
                        ' De vermindering-uitkering levensloop wordt niet toegekend na de eerstvolgende verjaardag
                        'van de werknemer die de 61-jarige leeftijd heeft bereikt.
                        Ylv = Leeftijd0101(Emp(10))
                        If Ylv >= 61 Then
                            Oude = "Uitkering levensloop en groene tabel en 61+ en loonheffingskorting staat op Nee."
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Dit betekent dat LogiSal geen levensloopverlofkorting toepast."
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Maar als werknemer bij u in een andere inkomstenverhouding wel loonheffingskorting"
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "heeft dan mag u het wel toepassen. "
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "De beginstanden moeten zijn ingevuld bij Werknemer > Cumulatieven. "
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Wilt u levensloopverlofkorting toepassen?"

                            MessKop = "Levensloopverlofkorting"
                            MessBody = Oude
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            Try
                                BringToFront()
                            Catch ex As Exception

                            End Try
                            Refresh()
                            If Antw = System.Windows.Forms.DialogResult.Yes Then
                                LLVKgroen = True
                            End If
                        End If

                    End If
                End If
            End If
            'controleren of er WAObasis wordt gerekend terwijl hij boven 61 is (hier is sociaaldeelArray nog niet gevuld, 
            'vandaar trucjes om te voorkomen al in de buurt van het sociale deel te komen.)
            Fout = 0
            For WlkVanaf = 1 To WlkLaatste
                If Val(Wlk(1, WlkVanaf)) >= 100 And Val(Wlk(1, WlkVanaf)) < 200 Then
                    If LK(3, ConvertToInt32(Wlk(1, WlkVanaf)) - 100) = "19" Then
                        Fout = 1
                    End If
                End If
            Next
            If Fout = 1 Then
                Dim XstWAO As Integer
                Dim Potje As Integer
                XstWAO = 0
                J = 0
                ' WG holds 30 blocks of 30 entries starting at index 50 (50, 80, ... 920), and
                ' XstWAO is the 1-based block number. For example, VcrX = 80 is block 2 and reads
                ' the 2nd character of Emp(94).
                For VcrX As Integer = 50 To 920 Step 30
                    XstWAO = XstWAO + 1
                    Potje = InStr(WG(VcrX + 2), "WNSWAOBASIS*")
                    ' A block counts when its +1 entry is "J", its +2 text contains
                    ' "WNSWAOBASIS*", and the employee's flag for that block in Emp(94) is "1".
                    If Potje > 0 And WG(VcrX + 1) = "J" Then
                        If Mid(Emp(94), XstWAO, 1) = "1" Then
                            J = J + 1
                        End If
                    End If
                Next
                If J > 0 Then
                    ' The age tested here is the shared Leeftijd, not the age on 1 January
                    ' computed into Ylv above.
                    If Leeftijd >= 61 Then
                        Oude = "Uitkering levensloop en 61+ en WAObasis staat aan."
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Dit lijkt niet goed. "
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Boven 61 moet via groene tabel en mogen de verzekeringen uit. "
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Wilt u stoppen met deze berekening?"
                        MessKop = "Levensloop"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        Refresh()
                        Try
                            BringToFront()
                        Catch ex As Exception

                        End Try
                        If Antw = System.Windows.Forms.DialogResult.Yes Then
                            CmdBereken.Text = "&Bereken het loon"
                            KnoppenAan()
                            Exit Sub
                        End If

                    End If
                End If
            End If
            ' Als er een auto van de zaak is mag hij niet negatief zijn
            WGAuto = 0
            For WlkAuto As Integer = 1 To WlkLaatste
                ' Takes the first line whose LK(4) character 28 is "A". Any later such line is not
                ' checked for a negative amount.
                If Mid(LK(4, ConvertToInt32(Wlk(1, WlkAuto)) - 100), 28, 1) = "A" Then
                    WGAuto = WlkAuto
                    Exit For
                End If
            Next
            If WGAuto > 0 Then
                If Val(Wlk(2, WGAuto)) < 0 Then
                    Oude = "Auto van de zaak heeft vrijwel altijd een POSITIEF bedrag want het is een bijtelpost."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "U heeft een negatief bedrag. "
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Wilt u stoppen met deze berekening?"
                    MessKop = "Auto van de zaak"
                    MessBody = Oude
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Refresh()
                    Try
                        BringToFront()
                    Catch ex As Exception

                    End Try
                    If Antw = System.Windows.Forms.DialogResult.Yes Then
                        CmdBereken.Text = "&Bereken het loon"
                        KnoppenAan()
                        Exit Sub
                    End If

                End If
            End If

            'uitfilteren welke WGruimte aanstaat en Vast gaat bevatten
            Beperking = False
            J = 0
            For VcrX As Integer = 50 To 920 Step 30
                J = J + 1
                ' A block matches when its +1 entry is "J" and its +23 value is 40. Because Mid
                ' returns "" past the end of a string, a short Emp(94) or Emp(95) does not count
                ' as "0" and still sets Beperking.
                If WG(VcrX + 1) = "J" And Val(WG(VcrX + 23)) = 40 Then
                    If Not (Mid(Emp(94), J, 1) = "0" And Mid(Emp(95), J, 1) = "0") Then
                        Beperking = True
                    End If
                End If
            Next
            ' With such a block active and Emp(57) at 0, the calculation always stops here.
            If Beperking And Val(Emp(57)) = 0 Then
                Oude = "In deze administratie zit een inhouding die een Vast Overeengekomen Loon vereist."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Voor deze branche kan LogiSal dat niet berekenen. "
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Ga naar Werknemer tab LoonED (linksonder) en vul het Vast Overeengekomen Loon in."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Deze berekening gaat nu niet verder."
                MessKop = "Vast Overeengekomen Loon"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Refresh()
                Try
                    BringToFront()
                Catch ex As Exception

                End Try
                CmdBereken.Text = "&Bereken het loon"
                KnoppenAan()

                Exit Sub
            End If
            ' NettoVolNaarVcr is cleared on every run and can only be turned on again by the
            ' bruto/netto checks below.
            NettoVolNaarVcr = False
            Beperking = False
            J = 0
            For VcrX As Integer = 50 To 920 Step 30
                J = J + 1
                ' Beperking is reused here: a block now counts when its +1 entry is "J", its +17
                ' value is above 10, and either Emp(94) or Emp(95) has "1" at that block's
                ' position. The loop stops at the first such block.
                If WG(VcrX + 1) = "J" And Val(WG(VcrX + 17)) > 10 Then
                    If Mid(Emp(94), J, 1) = "1" Or Mid(Emp(95), J, 1) = "1" Then
                        Beperking = True
                        Exit For
                    End If
                End If
            Next
            If Beperking And HistorieNettoVolNaarVcr And Val(Emp(57)) > 0 Then
                Oude = "Voor deze werknemer is eerder netto-bruto gerekend."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Nu is er een vast overeengekomen loon ingevuld.  "
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Dat kan LogiSal niet samen in 1 werknemer doen."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Maak een tweede dienstverband en ga daar dan verder."
                Oude = Oude + Environment.NewLine
                Oude = Oude + "Deze berekening gaat nu niet verder."
                MessKop = "Vast Overeengekomen Loon"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Refresh()
                Try
                    BringToFront()
                Catch ex As Exception

                End Try
                CmdBereken.Text = "&Bereken het loon"
                KnoppenAan()
                Exit Sub
            End If
            ' When BepaalOfErBrutoLoonIs returns False, the case of such a block with Emp(57) at 0
            ' is settled as follows. In the sector flagged by SectorPFZW it stops, with
            ' HistorieVoller it stops, and otherwise NettoVolNaarVcr is turned on.
            DitGaatMis = BepaalOfErBrutoLoonIs()
            If DitGaatMis = False Then

                If Beperking And Val(Emp(57)) = 0 Then
                    If SectorPFZW Then
                        Oude = "In deze administratie zit een inhouding die een Vast Overeengekomen Loon vereist."
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Voor deze werknemer is dat niet ingevuld en LogiSal kan dat niet berekenen zonder bruto loon. "
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Ga naar Werknemer tab LoonED (linksonder) en vul het Vast Overeengekomen Loon in."
                        Oude = Oude + Environment.NewLine
                        Oude = Oude + "Deze berekening gaat nu niet verder."
                        MessKop = "Vast Overeengekomen Loon"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Refresh()
                        Try
                            BringToFront()
                        Catch ex As Exception

                        End Try
                        CmdBereken.Text = "&Bereken het loon"
                        KnoppenAan()
                        Exit Sub
                    Else
                        If HistorieVoller Then
                            Oude = "In deze administratie zit een inhouding die een Vast Overeengekomen Loon vereist."
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Voor deze werknemer is eerder ook gerekend met VOL en dat is nu niet ingevuld en LogiSal kan dat niet berekenen zonder bruto loon. "
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Ga naar Werknemer tab LoonED (linksonder) en vul het Vast Overeengekomen Loon in of maak een tweede werknemer."
                            Oude = Oude + Environment.NewLine
                            Oude = Oude + "Deze berekening gaat nu niet verder."
                            MessKop = "Vast Overeengekomen Loon"
                            MessBody = Oude
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Refresh()
                            Try
                                BringToFront()
                            Catch ex As Exception

                            End Try
                            CmdBereken.Text = "&Bereken het loon"
                            KnoppenAan()

                            Exit Sub

                        Else
                            NettoVolNaarVcr = True
                        End If
                    End If

                End If
            Else
                ' When the result is True, NettoVolNaarVcr is turned on only when history has the
                ' flag and BepaalNettoLoner also returns True.
                BepaaldNettoLoner = BepaalNettoLoner()
                If HistorieNettoVolNaarVcr Then
                    If BepaaldNettoLoner Then
                        NettoVolNaarVcr = True
                    End If
                End If
            End If
            Fase = 71
            'Als indien er geen netto of bruto loon wordt doorgevoerd het kasloon gelijk ook op 0 zetten
            mnlLoon = 0
            For i = 1 To WlkLaatste
                ' Adds the column-3 values of lines whose LK(4) character 15 or 16 is "J". Lines
                ' with character 30 equal to "3" are skipped, so for example 500 and 120 with the
                ' second marked "3" give mnlLoon = 500.
                If Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 15, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 16, 1) = "J" Then
                    If Not Val(Wlk(3, i)) = 0 Then
                        'loonheffing over auto wordt niet in kasloon meegerekend
                        If Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 30, 1) = "3" Then

                        Else
                            mnlLoon = mnlLoon + Val(Wlk(3, i))
                        End If
                    End If
                End If
            Next i
            Fase = 75
            'Alle looncodes die geen loonbedrag bevatten uit de loonarray verwijderen
            Dim WlkVast(,) As String
            ' Moves lines with a nonzero column-2 amount to the top while keeping their order. For
            ' example, amounts 10, 0, 5 in rows 1 to 3 become rows 1 and 2 holding 10 and 5, row 3
            ' is emptied, and WlkLaatste drops from 3 to 2.
            ReDim WlkVast(4, 30)
            K = 0
            For J = 1 To WlkLaatste
                If Val(Wlk(2, J)) <> 0 Then
                    K = K + 1
                    For We = 0 To 4
                        WlkVast(We, K) = Wlk(We, J)
                        Wlk(We, J) = ""
                    Next
                End If
            Next
            'terugzetten
            For Rij As Integer = 1 To K
                For Kol As Integer = 0 To 4
                    Wlk(Kol, Rij) = WlkVast(Kol, Rij)
                Next
            Next
            WlkLaatste = K
            SLNul = False
            ' SLNul is set only when BoekWyzSlipfile is on and BW(15, 3) is not 1.
            If BoekWyzSlipfile Then
                If Val(BW(15, 3)) <> 1 Then
                    SLNul = True
                End If
            End If
            DoeWetAanpakSchijnconstructies = False
            ' A1VoorBereekSchema can ask for the calculation to stop by leaving "leaveBereken" in
            ' the shared Oude. The value is cleared before GaTerug so it does not trigger again on
            ' a later run.
            A1VoorBereekSchema()
            If Oude = "leaveBereken" Then
                Oude = ""
                GaTerug()
                Exit Sub
            End If
            Fase = 3518
            GrondslagenOpslaanInSl()
            Fase = 23

            If UurVerhogingVakDagenGedaan Then
                SL(17, 3) = "Uren+Vakuren"
            End If
            'wet aanpak schijnconstructies v.a. 1-1-2020
            If WG(43).Substring(9, 1) = "1" Then
                rUren = True
            End If
            If rUren = True Then
                Dim uVakdagAl As Double
                ' The factor is capped at 1 but has no lower limit. For example, SL(3, 1) = 40
                ' with factor 0.8 and TVfactDP 1 gives NieuweUren = 32.00, and a factor of 1.2
                ' gives 40.00.
                uVakdagAl = PTfactNauwkeurig
                '17-6-2020 als de deeltijdfactor hoger is dan 1 dan toch gewoon 1 pakken
                If uVakdagAl > 1 Then
                    uVakdagAl = 1
                End If
                '15-6-2020 TVfactDP toegevoegd
                NieuweUren = AfrondXDec(Val(SL(3, 1)) * uVakdagAl * TVfactDP, 2)
                Fase = 191
                Dim SlOud(,) As String
                ' Saves rows 1 to SlLaatste, columns 0 to 15, of SL before the second calculation
                ' replaces them. Row 0 is not saved.
                ReDim SlOud(SlLaatste, 15)
                Dim SlOudLaatste As Integer
                Dim wSlOud As Integer
                Dim vSlOud As Integer
                'alle SL waarden opslaan
                For wSlOud = 1 To SlLaatste
                    For vSlOud = 0 To 15
                        SlOud(wSlOud, vSlOud) = SL(wSlOud, vSlOud)
                    Next
                Next
                SlOudLaatste = SlLaatste
                DoeWetAanpakSchijnconstructies = True
                'Sl leegmaken
                LeegmakenSLarray()
                SlLaatste = 0
                'LK-regel 1 is altijd code 100
                Wlk(1, 1) = "100"
                'schijnconstructieLoonbedrag tekenen
                Wlk(2, 1) = DoubleToString(NieuweUren)
                WlkLaatste = 1
                CumWordtPeriodeBereken = True
                'schijnconstructieLoonbedrag berekenen
                Dim VakBedrag As String
                ' The second calculation runs on that single line, and its amount is taken from
                ' SL(3, 5).
                A2Bereekschema()
                VakBedrag = SL(3, 5)
                NettoMinLoonNietBoeken = False
                ' When LaatBerekeningNettoMinLoonZien is set, the flag is cleared,
                ' NettoMinLoonNietBoeken is turned on, and SL keeps the results of the second
                ' calculation instead of the saved ones.
                If LaatBerekeningNettoMinLoonZien Then
                    LaatBerekeningNettoMinLoonZien = False
                    NettoMinLoonNietBoeken = True
                Else
                    ' zet opgeslagen SL waarden terug
                    LeegmakenSLarray()
                    ' Otherwise the saved rows go back into SL, and the amount from the second
                    ' calculation is added in SL(15, 1).
                    For wSlOud = 1 To SlOudLaatste
                        For vSlOud = 0 To 15
                            SL(wSlOud, vSlOud) = SlOud(wSlOud, vSlOud)
                        Next
                    Next
                    SlLaatste = SlOudLaatste
                    'de waarde van VakBedrag ook opnemen en boeken
                    SL(15, 1) = VakBedrag
                End If
                'SL is weer terug op waarden zonder schijnconstructie
                DoeWetAanpakSchijnconstructies = False
            End If
            ' The slip form is shown first; then TabelVraagGesteld is reset so the next
            ' calculation asks the day-table question again, and this form is hidden. The button
            ' stays disabled on this path.
            SchaduwFrmSlip = New FrmSlipZien()
            SchaduwFrmSlip.Show()

            TabelVraagGesteld = False
            Hide()

        Catch ex As Exception
            ' Any exception in the handler, including a bad LK index or a short WG(43), is
            ' reported through ErPres under this module name, and the button is given back.
            ErModule = "JalleToN - FrmEmolu - CmdBereken_Click"
            ErPres()
            CmdBereken.Text = "&Bereken het loon"
            KnoppenAan()

        End Try
    End Sub
End Class
