' Handles events on an advanced settings form for a single deduction whose settings sit in the
' shared Wg array, in a block of 30 slots chosen by InhNr. Tab clicks put Dutch help text in
' label1, with the shared string Oude used as a scratch buffer. List and text-box handlers write
' codes into Wg or restore the list choice from Wg. One command walks all employee records and
' switches this deduction off in each. Every handler resets Fase and ErBnaam, and on an exception
' sets ErModule and calls ErPres.
Imports LogiSal.GeneralFunctions
Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    Private Sub ChkPtOU_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPtOU.CheckedChanged
        Try
            ' Fase and ErBnaam are reset at the start of each handler, so a later ErPres call does
            ' not report the step number or name left over from an earlier handler.
            Fase = 0
            ErBnaam = ""
            ' Returns at once while Oude holds the marker vanstart or VanStart is set, so the
            ' handler takes no action while those flags are on.
            If Oude = "vanstart" Then Exit Sub
            If VanStart Then
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - ChkPTOU_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' The form is closed first, and only afterwards is MagUnload checked to decide whether
            ' frmWgMut is shown again with VanAdv flagged.
            Me.Close()
            If MagUnload Then
                VanAdv = True
                frmWgMut.Show()
            End If
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - CmdExit_Click"
            ErPres()
        End Try
    End Sub
    Private Sub TabBehoort_Click(sender As Object, e As EventArgs) Handles TabBehoort.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' The help text is built in the shared Oude string, which may already contain
            ' something, so the first line assigns rather than appends.
            Oude = "Net zoals bij loonkodes behoort ook elke inhouding zelf weer tot een of meerdere grondslagen. "
            Oude += "Zo behoort een inhouding vrijwel altijd tot het netto loon en een pensioenpremie altijd tot het heffingsloon (aftrekpost)."
            Oude += Chr(13)
            Oude += "Deze instellingen zijn bij standaard branches goed ingesteld."
            label1.Text = Oude
            ' Oude is cleared right after use because other handlers compare it against fixed
            ' markers such as vanstart, and leftover help text must not match or block them.
            Oude = ""
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - TabBehoort_Click"
            ErPres()
        End Try
    End Sub
    Private Sub TabKoppel_Click(sender As Object, e As EventArgs) Handles TabKoppel.Click
        Try
            Fase = 0
            ErBnaam = ""
            Oude = "Elke inhouding kan gekoppeld worden aan een fonds uit de fondsenlijst. "
            ' Chr(13) is a bare carriage return used as a line break inside the label text.
            Oude += Chr(13)
            Oude += "Renvofen levert u regelmatig en minimaal jaarlijks een nieuwe fondsenlijst met daarin "
            Oude += "de meest actuele inhoudingspercentage die bij die inhouding horen. "
            Oude += "Als u deze koppeling in stand houdt dan hoeft u die percentages niet zelf te wijzigen. "
            Oude += Chr(13)
            Oude += "U print een lijst met fondsen via het Jaarblok."
            label1.Text = Oude
            Oude = ""
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - TabKoppel_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Shows the help text for the percentage tab. sstab1_click calls it when that tab is selected,
    ''' and it uses the same build-then-clear pattern on Oude.
    ''' </summary>
    Private Sub VulKopTabProcent()
        Try
            Fase = 0
            ErBnaam = ""
            Oude = "Bepaal eerst of hier sprake is van een inhouding van een percentage of een nominaal bedrag (wat dan dus voor alle werknemers hetzelde is). "
            Oude += "Rechts bepaalt u de rekenmethode: Periode (kijkt alleen naar deze periode) of Cumulatief (herrekent vanaf 1 januari)."
            Oude += Chr(13)
            Oude += "U geeft onderin naast 01/01 de percentages voor WG en WN in. Als deze percentages in de loop van het jaar wijzigen dan vult u de gewijzigde percentages "
            Oude += "een regel lager in. En natuurlijk de datum van ingang. "
            label1.Text = Oude
            Oude = ""
        Catch Ex As Exception
            ErModule = "WgMut - frmAdvanced - VulKopTabProcent"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Picks the help text for label1 by the Name of the selected tab. A name that matches none of
    ''' the branches leaves Begin empty, so the label is cleared.
    ''' </summary>
    Private Sub sstab1_click(sender As Object, e As EventArgs) Handles SStab1.Click
        Dim Begin As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            Oude = ""
            If SStab1.SelectedTab.Name = "TabProcent" Then
                VulKopTabProcent()
                ' TabProcent returns early because VulKopTabProcent has already filled label1;
                ' falling through would overwrite it with the empty Begin.
                Exit Sub
            ElseIf SStab1.SelectedTab.Name = "TabGrondslag" Then
                Begin = "LogiSal kent twee rekensystemen die binnen 1 administratie samen gebruikt kunnen worden." & Environment.NewLine
                Begin += "De meeste pensioenfondsen willen dat gerekend wordt over het op 1 januari Vast Overeengekomen Loon. Dat activeert u bij systeem 1. " & Environment.NewLine
                Begin += "Vervolgens moet u dan per werknemer op de tab LOON E.D. het Vast Overeengekomen Loon berekenen/opgeven." & Environment.NewLine
                Begin += "Als systeem 1 niet aan staat (of u vult bij Werknemer tab LoonED geen Vast Overeengekomen Loon in) dan wordt systeem 2 toegepast."
            ElseIf SStab1.SelectedTab.Name = "TabJournaal" Then
                Begin = "Een inhouding valt meestal uiteen in een werkgeversdeel en een werknemersdeel." & Environment.NewLine
                Begin += "De journaalpost die daaruit volgt is derhalve KOSTEN aan TE BETALEN en voor het werknemersdeel NETTO aan TE BETALEN. " & Environment.NewLine
                Begin += "Onderstaand kunt u de grootboekrekeningen voor deze journaalpost selecteren." & Environment.NewLine
                Begin += "Voor het grootboek zelf gaat u naar Bestand > Openen > Grootboek."
            ElseIf SStab1.SelectedTab.Name = "TabBehoort" Then
                Begin = "Net zoals bij loonkodes behoort ook elke inhouding zelf weer tot een of meerdere grondslagen." & Environment.NewLine
                Begin += "Zo behoort een inhouding-werknemersdeel vrijwel altijd tot het netto loon en een pensioenpremie altijd tot het LH-Loon en het SVW-Loon." & Environment.NewLine
                Begin += "Standaard staat alles goed ingesteld."
            ElseIf SStab1.SelectedTab.Name = "TabParttime" Then
                Begin = "In de meeste pensioensystemen is een parttimer premie verschuldigd in verhouding tot een voltijd werknemer." & Environment.NewLine
                Begin += "Dat betekent dat het salaris wordt omgerekend tot voltijd, dan wordt de franchise afgetrokken en de premie berekend." & Environment.NewLine
                Begin += "Daarna de premie weer wordt omgerekend tot parttime." & Environment.NewLine
                Begin += "U kunt hieronder opteren voor deze manier van berekenen. Instellingen uit onze fondsenlijst prevaleren."
            ElseIf SStab1.SelectedTab.Name = "TabKoppel" Then
                Begin = "Elke inhouding kan gekoppeld worden aan een fonds uit de fondsenlijst." & Environment.NewLine
                Begin += "Renvofen levert u regelmatig en minimaal jaarlijks een nieuwe fondsenlijst met daarin de meest actuele inhoudingspercentage die bij die inhouding horen." & Environment.NewLine
                Begin += "Als u deze koppeling in stand houdt dan hoeft u die percentages niet zelf te wijzigen." & Environment.NewLine
                Begin += "U print een lijst met fondsen via het Jaarblok."
            ElseIf SStab1.SelectedTab.Name = "TabFranMax" Then
                Begin = "Het maximum loon en de franchise kunt u opgeven in een bedrag per jaar/tijdvak/dag. Franchise kan ook per uur. Dit wordt meestal door het pensioenfonds bepaald." & Environment.NewLine
                Begin += "Zie ook de tab Parttime"
            ElseIf SStab1.SelectedTab.Name = "TabLeeftijd" Then
                Begin = "Sommige inhoudingen (denk aan pensioen) zijn leeftijd-gebonden. Dan kunt u dat hieronder ingeven." & Environment.NewLine
                Begin += "Stel dat de pensioenregeling geldt vanaf 25 jaar. Dan willen sommige pensioenfondsen dat gehuwden jonger dan 25 toch deelnemen (ivm het weduwendeel)." & Environment.NewLine
                Begin += "U kunt dat hieronder instellen." & Environment.NewLine
                Begin += "Ook kunt u geboortejaar-grenzen instellen. 1950 is bij sommige pensioenfondsen een belangrijke grens."
            End If

            ' One assignment after the If chain sets the label for every branch except TabProcent.
            label1.Text = Begin

        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - SSTab1_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the chosen list entry into this deduction's slot 73. The value comes from column 0 of
    ''' LvpZien at the list's SelectedIndex, so list positions must line up with LvpZien rows.
    ''' </summary>
    Private Sub LstLVP_LostFocus(sender As Object, e As EventArgs) Handles LstLVP.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Each deduction's block starts 30 slots further on, so for InhNr 2 this writes
            ' Wg(133).
            Wg(73 + InhNr * 30) = LvpZien(LstLVP.SelectedIndex, 0)
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - LstLvp-LostFocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation before changing whether the deduction is a percentage or a fixed
    ''' amount. On Yes the list position is stored as a code in slot 57 of the deduction's block. On
    ''' No the list is moved back to the position of the stored code.
    ''' </summary>
    Private Sub LstBP_Click(sender As Object, e As EventArgs) Handles LstBP.Click
        Try
            MessKop = "Belangrijke wijziging"
            MessBody = "U wijzigt een belangrijke instelling: Percentage of Nominaal bedrag. Weet u het zeker?"
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = Windows.Forms.DialogResult.Yes Then
                Fase = 4
                ' Index 0, and any index not listed here, is stored as P (percentage), while
                ' indexes 1 to 5 map to BK, BD, BU1, BU2 and BJ. For InhNr 1 and index 2, Wg(87)
                ' becomes BD.
                If LstBP.SelectedIndex = 1 Then
                    Wg(57 + 30 * InhNr) = "BK"
                ElseIf LstBP.SelectedIndex = 2 Then
                    Wg(57 + 30 * InhNr) = "BD"
                ElseIf LstBP.SelectedIndex = 3 Then
                    Wg(57 + 30 * InhNr) = "BU1"
                ElseIf LstBP.SelectedIndex = 4 Then
                    Wg(57 + 30 * InhNr) = "BU2"
                ElseIf LstBP.SelectedIndex = 5 Then
                    Wg(57 + 30 * InhNr) = "BJ"
                Else
                    Wg(57 + 30 * InhNr) = "P"
                End If
            Else
                Fase = 4
                ' This is the reverse of the mapping above. An unknown or empty code falls back to
                ' index 0, the percentage entry.
                If Wg(57 + 30 * InhNr) = "BK" Then
                    ' Setting SelectedIndex in code raises SelectedIndexChanged, so the visible
                    ' fields are updated for the restored choice as well.
                    LstBP.SelectedIndex = 1
                ElseIf Wg(57 + 30 * InhNr) = "BD" Then
                    LstBP.SelectedIndex = 2
                ElseIf Wg(57 + 30 * InhNr) = "BU1" Then
                    LstBP.SelectedIndex = 3
                ElseIf Wg(57 + 30 * InhNr) = "BU2" Then
                    LstBP.SelectedIndex = 4
                ElseIf Wg(57 + 30 * InhNr) = "BJ" Then
                    LstBP.SelectedIndex = 5
                Else
                    LstBP.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - LstBP-Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every index change, whether it comes from the user or from code, so the visible
    ''' fields always follow the current list position.
    ''' </summary>
    Private Sub LstBP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstBP.SelectedIndexChanged
        Try
            Call TabProcentVisibles()
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - LstBP-SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Switches the percentage tab between two layouts. Index 0 shows the calculation-method and
    ''' percentage frames. Any other index hides them and shows the employer and employee amount
    ''' fields instead.
    ''' </summary>
    Sub TabProcentVisibles()
        Try
            Fase = 0
            ErBnaam = ""
            If LstBP.SelectedIndex = 0 Then
                FraRM.Visible = True
                FraProcent.Visible = True
                lblInhBedragWg.Visible = False
                lblInhBedragEmp.Visible = False
                GInhBedragEmp.Visible = False
                GInhBedragWg.Visible = False
            Else
                FraRM.Visible = False
                FraProcent.Visible = False
                lblInhBedragWg.Visible = True
                lblInhBedragEmp.Visible = True
                GInhBedragWg.Visible = True
                GInhBedragEmp.Visible = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - Sub TabProcentVisibles"
            ErPres()
        End Try
    End Sub

    Private Sub MebPrDD2_Enter(sender As Object, e As EventArgs) Handles MebPrDD2.Enter
        Try
            Fase = 0
            ErBnaam = ""
            ' The select-all is posted with BeginInvoke so it runs after the focus change has
            ' finished. Otherwise a mouse click that gave the focus would place the caret and undo
            ' the selection.
            Me.BeginInvoke(New Action(Sub()
                                          Application.DoEvents()
                                          MebPrDD2.SelectionStart = 0
                                          MebPrDD2.SelectionLength = MebPrDD2.Text.Length
                                      End Sub))
        Catch ex As Exception
            ' Errors here are cleared without a report, so a failed select-all never shows a
            ' message.
            Err.Clear()
        End Try
    End Sub

    Private Sub MebPrDd3_Enter(sender As Object, e As EventArgs) Handles MebPrDd3.Enter
        Try
            Fase = 0
            ErBnaam = ""
            Me.BeginInvoke(New Action(Sub()
                                          Application.DoEvents()
                                          MebPrDd3.SelectionStart = 0
                                          MebPrDd3.SelectionLength = MebPrDd3.Text.Length
                                      End Sub))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtPensAangNr_Enter(sender As Object, e As EventArgs) Handles txtPensAangNr.Enter
        Try
            Fase = 0
            ErBnaam = ""
            Me.BeginInvoke(New Action(Sub()
                                          Application.DoEvents()
                                          txtPensAangNr.SelectionStart = 0
                                          txtPensAangNr.SelectionLength = TxtPensAangNr.Text.Length
                                      End Sub))
        Catch Ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtInhNaam_Enter(sender As Object, e As EventArgs) Handles txtInhNaam.Enter
        Try
            Fase = 0
            ErBnaam = ""
            Me.BeginInvoke(New Action(Sub()
                                          Application.DoEvents()
                                          txtInhNaam.SelectionStart = 0
                                          txtInhNaam.SelectionLength = TxtInhNaam.Text.Length
                                      End Sub))
        Catch Ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' After an OK confirmation, loads the employee index and, for each employee from 1 to
    ''' EmpLaatste, reads the record, writes 0 at the position of this deduction in the flag strings
    ''' Emp(94) and Emp(95), and saves the record again.
    ''' </summary>
    Private Sub CmdAlleEmpsUit_Click(sender As Object, e As EventArgs) Handles CmdAlleEmpsUit.Click
        Dim I As Integer
        Try
            Fase = 0
            ErBnaam = ""
            MessKop = "Inhouding uit"
            MessBody = "Deze actie zet deze inhouding uit bij alle werknemers. Zorg dat u een kopie heeft."
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            If Antw = Windows.Forms.DialogResult.OK Then
                Fase = 12
                ' The current WgNr is kept in Oude before the loop of employee reads starts.
                Oude = WgNr
                LeesEmpDex()
                Fase = 18
                For I = 1 To EmpLaatste
                    Fase = 20
                    ' The first four characters of each index entry are the employee number that
                    ' LeesEmpStam reads through EmpNr.
                    EmpNr = Strings.Left(EmpDex(I), 4)
                    ' The button caption shows the employee number being processed, as progress
                    ' feedback.
                    CmdAlleEmpsUit.Text = EmpNr
                    Fase = 24
                    LeesEmpStam()
                    Fase = 30
                    ' Position InhNr in each flag string belongs to this deduction. Position 0
                    ' needs its own branch because there is nothing before it to keep.
                    If InhNr = 0 Then
                        Fase = 31
                        Emp(94) = "0" & Emp(94).Substring(1, Emp(94).Length - 1)
                        Emp(95) = "0" & Emp(95).Substring(1, Emp(95).Length - 1)
                    Else
                        Fase = 33
                        ' The character at position InhNr is replaced by 0 and everything else is
                        ' kept. For InhNr 3 and 11111, the result is 111 & 0 & 1, which is 11101.
                        ' Both strings must be at least InhNr+1 long, or Substring throws and the
                        ' catch stops the loop.
                        Emp(94) = Emp(94).Substring(0, InhNr) & "0" & Emp(94).Substring(InhNr + 1, Emp(94).Length - (InhNr + 1))
                        Emp(95) = Emp(95).Substring(0, InhNr) & "0" & Emp(95).Substring(InhNr + 1, Emp(95).Length - (InhNr + 1))
                    End If
                    Fase = 40
                    ' Each record is written back inside the loop, so employees already processed
                    ' keep their change even if a later one fails.
                    SchrijfEmpStam()
                Next I

                ' The original caption is put back only when the loop finishes; after an exception
                ' the last employee number stays on the button.
                CmdAlleEmpsUit.Text = "Werknemers uitzetten"
                MessageBox.Show("Deze inhouding is bij alle werknemers uitgezet", "Inhoudingen")
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - cmdAlleEmpsUit_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The field holds a start date without a year. The current year from ditJaar is added before
    ''' validation, and if the result is not a valid date the employer and employee percentages of
    ''' the second rate row are set to zero.
    ''' </summary>
    Private Sub MebPrDD2_LostFocus(sender As Object, e As EventArgs) Handles MebPrDD2.LostFocus
        Try
            If IsDatum(MebPrDD2.Text & "-" & ditJaar.ToString) = False Then
                GPrWg2.Text = "0.0000"
                GPrEmp2.Text = "0.0000"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebPrDD2_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub MebPrDD2_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles MebPrDD2.MaskInputRejected
    End Sub

    ''' <summary>
    ''' Applies the same check to the third rate row. An invalid start date zeroes GPrWg3 and
    ''' GPrEmp3.
    ''' </summary>
    Private Sub MebPrDd3_LostFocus(sender As Object, e As EventArgs) Handles MebPrDd3.LostFocus
        Try
            If IsDatum(MebPrDd3.Text & "-" & ditJaar.ToString) = False Then
                GPrWg3.Text = "0.0000"
                GPrEmp3.Text = "0.0000"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebPrDD3_LostFocus"
            ErPres()
        End Try
    End Sub
    Private Sub GUitzCN_LostFocus(sender As Object, e As EventArgs) Handles GUitzCN.LostFocus
        Try
            ' Val gives 0 for text that is not a number, so empty or non-numeric input also gets
            ' the warning. The entered value itself is left unchanged.
            If Val(GUitzCN.Text) = 1 Or Val(GUitzCN.Text) = 2 Then Exit Sub
            MessageBox.Show("De waarde van Contractnummer Uitzend is altijd 1 of 2", "Contractnummer Uitzend", MessageBoxButtons.OK)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GUitzCN_LostFocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 is refused with a message, and the list is then set back to the position that
    ''' matches the code in slot 52 of this deduction's block.
    ''' </summary>
    Private Sub LstWnsSrt_Click(sender As Object, e As EventArgs) Handles LstWnsSrt.Click
        Try
            If LstWnsSrt.SelectedIndex = 1 Then
                MessageBox.Show("Niet meer beschikbaar", "Geweigerde input")
                ' The WNSWA* code has no branch body, so when that code is stored the selection
                ' stays as it is. A code that is not listed also leaves the selection unchanged.
                If Wg(52 + InhNr * 30) = "WNSWA*" Then
                ElseIf Wg(52 + InhNr * 30) = "WNSWE*" Then
                    LstWnsSrt.SelectedIndex = 0
                ElseIf Wg(52 + InhNr * 30) = "WNSWAOBASIS*" Then
                    ' The codes map to list positions: WNSWE* to 0, WNSWAOBASIS* to 2, WNSWHK* to
                    ' 3, WNSZVW* to 4, WNSZVWV* to 5 and WNSUFO* to 6.
                    LstWnsSrt.SelectedIndex = 2
                ElseIf Wg(52 + InhNr * 30) = "WNSWHK*" Then
                    LstWnsSrt.SelectedIndex = 3
                ElseIf Wg(52 + InhNr * 30) = "WNSZVW*" Then
                    LstWnsSrt.SelectedIndex = 4
                ElseIf Wg(52 + InhNr * 30) = "WNSZVWV*" Then
                    LstWnsSrt.SelectedIndex = 5
                ElseIf Wg(52 + InhNr * 30) = "WNSUFO*" Then
                    LstWnsSrt.SelectedIndex = 6
                End If
            End If
        Catch ex As Exception
            ErModule = "WG - FrmWgMut - LstWnsSrt_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LstWnsSrt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstWnsSrt.SelectedIndexChanged

    End Sub

End Class
