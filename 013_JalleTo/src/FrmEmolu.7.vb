' Handles the code-entry panel of the form: adding a new code row, changing or deleting an
' existing one, and restoring the main buttons afterwards. Rows live in the Wlk array, slots 1 to
' WlkLaatste, with five columns per slot. The grid FG2 shows them, with grid row n-1 matching slot
' n. cmdUitvoeren_Click writes or updates a slot and then redraws the grid with FlexGridVul. It
' hands deletions to KnopWisAktie, and it closes by calling KnoppenAan. Fase is set before most
' steps, so when an exception reaches ErPres it holds the last step reached.
Imports LogiSal.GeneralFunctions

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LKwijzig picks the mode. When it is False, a new slot is appended from the list selection
    ''' and the GLK amount. When it is True, the slot under the grid's current cell is changed
    ''' instead.
    ''' </summary>
    Private Sub cmdUitvoeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUitvoeren.Click
        Dim k As Integer = 0, LkGd As Double = 0.0, j As Integer, LkSl As Double = 0.0, Tmp As Integer
        Dim Lu2waarde As Double

        Try
            Fase = 0 : ErBnaam = ""
            Lu2waarde = GU2.GetalAsDouble : lblLaagsteUurloon.Visible = False

            Fase = 25
            If Not LKwijzig Then
                If lstLK.SelectedIndex = -1 Then
                    Oude = "Kies eerst een looncode"
                    MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh() : lstLK.Focus() : Exit Sub
                End If
                If GLK.GetalAsDouble = 0 Then
                    Oude = "Vul eerst een waarde in"
                    MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GLK.Focus() : Exit Sub
                End If

                ' WlkLaatste is raised before the limit test and lowered again on rejection, so a
                ' 30th code leaves the count at 29 and writes nothing.
                Fase = 33 : WlkLaatste = WlkLaatste + 1
                If WlkLaatste > 29 Then
                    Oude = "U kunt niet meer dan 29 looncodes per persoon benoemen"
                    WlkLaatste = WlkLaatste - 1
                    MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh() : Exit Sub
                End If

                ' The code is stored as the list index plus 100, and later reads subtract 100 to
                ' get the index back. For example, index 5 is stored as "105" and read back as 105
                ' - 100 = 5.
                Wlk(1, WlkLaatste) = DoubleToString(lstLK.SelectedIndex + 100)
                k = lstLK.SelectedIndex + 100

                Wlk(2, WlkLaatste) = GLK.GetalAsFormatted

                ''wil je nu gegevens per looncode bijhouden? ja, Dmv een zgn HYBRIDE ADMINISTRATIE.
                Wlk(0, WlkLaatste) = ""
                ' Character 30 of LK(4, ...) selects the amount formula. "D" gives GLD × GLK, and
                ' "Z" gives (GLD - GZD) × GLK, both rounded to 2 decimals. For example, with GLD
                ' 10, GZD 2 and GLK 4, the "Z" case stores 32 in column 2 and 8 in column 3.
                If Mid$(LK(4, ConvertToInt32(Wlk(1, WlkLaatste)) - 100), 30, 1) = "D" Then
                    LkGd = GLD.GetalAsDouble * GLK.GetalAsDouble
                    LkGd = AfrondXDec(LkGd, 2)
                    Wlk(3, WlkLaatste) = GLD.GetalAsFormatted
                    Wlk(4, WlkLaatste) = GLK.GetalAsFormatted
                    Wlk(2, WlkLaatste) = DoubleToString(LkGd)
                ElseIf Mid$(LK(4, ConvertToInt32(Wlk(1, WlkLaatste)) - 100), 30, 1) = "Z" Then
                    LkGd = (GLD.GetalAsDouble - GZD.GetalAsDouble) * GLK.GetalAsDouble
                    LkGd = AfrondXDec(LkGd, 2)
                    Wlk(3, WlkLaatste) = DoubleToDecs(GLD.GetalAsDouble - GZD.GetalAsDouble, 2)
                    Wlk(4, WlkLaatste) = GLK.GetalAsFormatted
                    Wlk(2, WlkLaatste) = DoubleToString(LkGd)
                End If

                Fase = 45
                ' The blocks below run in order and each one overwrites columns 2 to 4. When
                ' several conditions match, the last matching block decides what is stored.
                If Mid$(LK(4, lstLK.SelectedIndex), 12, 1) = "J" Or Mid$(LK(4, lstLK.SelectedIndex), 14, 1) = "J" Then
                    Fase = 57
                    Wlk(2, WlkLaatste) = DoubleToDecs(GU2.GetalAsDouble * GLK.GetalAsDouble, 2)
                    Wlk(4, WlkLaatste) = GU2.GetalAsFormatted
                    Wlk(3, WlkLaatste) = GLK.GetalAsFormatted
                    Guren.Visible = True : lblUren.Visible = True
                End If
                ''andere berekening van de looncode (BEZOLDINGSFOLGO) bestaande looncodes worden aangepast, niets nieuws
                If Mid$(LK(4, lstLK.SelectedIndex), 15, 1) = "J" Or Mid$(LK(4, lstLK.SelectedIndex), 16, 1) = "J" Then
                    Wlk(4, WlkLaatste) = GU2.GetalAsFormatted
                    Wlk(3, WlkLaatste) = GLK.GetalAsFormatted
                    Wlk(2, WlkLaatste) = rzDoubleToDecs(GU2.GetalAsDouble * GLK.GetalAsDouble * Val(LK(7, lstLK.SelectedIndex)), 2)
                    Oude = ""
                End If

                ''Terugwerkende Kracht Looncode 21 : oude Uwaarden afgewisseld met aangepaste waarden 'GLK'
                If Val(LK(3, lstLK.SelectedIndex)) = 21 Then
                    Wlk(4, WlkLaatste) = GU2.GetalAsFormatted
                    Wlk(3, WlkLaatste) = GLK.GetalAsFormatted
                    Wlk(2, WlkLaatste) = DoubleToString(GU2.GetalAsDouble * GLK.GetalAsDouble)
                    Oude = ""
                End If

                If Val(LK(3, lstLK.SelectedIndex)) = 20 Then                            '' Verrekening
                    Wlk(4, WlkLaatste) = GU2.GetalAsFormatted
                    Wlk(3, WlkLaatste) = GLK.GetalAsFormatted
                    Wlk(2, WlkLaatste) = DoubleToString(GU2.GetalAsDouble * GLK.GetalAsDouble)
                    Oude = ""
                End If

            Else
                ''If LKwijzig
                ''gewijzigde looncode: GLK = nieuwe ingave
                Dim Fx1a As Windows.Forms.DialogResult, Fx1 As Integer, PersIndex As Integer = WlkLaatste

                Fase = 131
                Oude = ""
                ' An amount of 0 while changing a row counts as a request to delete it. Yes jumps
                ' to label 0, which skips the sign check and the grid refill. It then goes through
                ' KnoppenAan, where LKwis sends control to KnopWisAktie. No keeps the row in
                ' change mode and returns focus to the amount field.
                If GLK.GetalAsDouble = 0 Then
                    Oude = "U heeft geen bedrag of 0 ingevuld" & Environment.NewLine & _
                                        "Wilt u deze looncode verwijderen?"
                    Fx1a = MessageBox.Show(Oude, LI, MessageBoxButtons.YesNo, MessageBoxIcon.Question) : Me.Refresh()
                    Try : Me.BringToFront()
                    Catch ex As Exception
                    End Try
                    If Fx1a = Windows.Forms.DialogResult.Yes Then
                        Oude = "wis" : LKwis = True : LKwijzig = False
                        GoTo 0
                    Else                                        ''Fx1a = windows.forms.dialogresult.no  
                        LKwis = False : LKwijzig = True
                        Try
                            GLK.Focus()
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                        Exit Sub
                    End If
                End If

                Fase = 139
                ' Grid rows start at 0 and Wlk slots start at 1, so the slot number is the row
                ' index plus 1.
                Fx1 = FG2.CurrentCell.RowIndex + 1
                Fout = 0 : Fase = 1391
                If Val(LK(3, ConvertToInt32(Wlk(1, Fx1)) - 100)) = 21 Then Fout = 1 ''niets aanpas (2 lijnen)!!!!!!
                Fase = 1392
                ' The row is fully recalculated (Fout = 1) when its code has LK(3) equal to 21, or
                ' when both column 2 and column 3 are already non-zero. Otherwise only the amount
                ' in column 2 is replaced by the new entry.
                If Not Val(Wlk(2, Fx1)) = 0 And Not Val(Wlk(3, Fx1)) = 0 Then Fout = 1

                Fase = 140
                If Fout = 1 Then
                    Dim Fx2 As Integer = ConvertToInt32(Wlk(1, FG2.CurrentRow.Index + 1)) - 100
                    Lu2waarde = Val(LK(7, Fx2))     ''conflikt loonuurwaarde
                    ''------bezolding  berekening nieuw
                    If Lu2waarde > 0 And Lu2waarde < 900 Then
                        Fase = 143 : Wlk(4, Fx1) = GU2.GetalAsFormatted
                        Wlk(3, Fx1) = GLK.GetalAsFormatted
                        Wlk(2, Fx1) = rzDoubleToDecs(GU2.GetalAsDouble * GLK.GetalAsDouble * Val(LK(7, Fx2)), 2)
                        Oude = ""
                    Else
                        ''------andere berekening nieuw
                        Fase = 145 : Wlk(4, Fx1) = GU2.GetalAsFormatted
                        Wlk(3, Fx1) = GLK.GetalAsFormatted : LkGd = AfrondXDec(GU2.GetalAsDouble * GLK.GetalAsDouble, 2)
                        Wlk(2, Fx1) = DoubleToString(LkGd)
                        Fase = 147 : Fx1 = ConvertToInt32(Fx1)
                        KmBelastOnbelast(Fx1)
                    End If

                Else
                    Fase = 149 : Wlk(2, FG2.CurrentRow.Index + 1) = GLK.GetalAsFormatted

                End If  'einde else If Fout = 1 

            End If      ''einde van IF lkWijzig


            Fase = 150 : Fout = 0
            ' The sign check runs only for positive amounts. It checks the slot just written,
            ' which is either the current grid row or the last slot. Codes with LK(3) equal to 11,
            ' 15 or 18, or with the listed flag characters, only trigger a message. The positive
            ' value stays stored.
            If GLK.GetalAsDouble > 0 Then
                If LKwijzig Then Tmp = FG2.CurrentRow.Index + 1 Else Tmp = WlkLaatste
                Fase = 151 : j = ConvertToInt32(LK(3, ConvertToInt32(Wlk(1, Tmp)) - 100)) : Oude = LK(3, 0)
                'maak lijst van negatieve lkn
                If j = 11 Or j = 15 Or j = 18 Then Fout = 1
                If Fout = 0 Then
                    Fase = 152 : If Mid$(LK(4, ConvertToInt32(Wlk(1, Tmp)) - 100), 28, 1) = "E" Or Mid$(LK(4, ConvertToInt32(Wlk(1, Tmp)) - 100), 28, 1) = "B" Or Mid$(LK(4, ConvertToInt32(Wlk(1, Tmp)) - 100), 26, 1) = "2" Then Fout = 1
                End If
                If Fout = 1 Then Oude = "Inhoudingen moet u negatief (met een MINteken) ingeven." : MessageBox.Show(Oude)
            End If
            Fase = 153 : LKwijzig = False

            Fase = 154 : FlexGridVul()
0:          Fase = 171 : KnoppenAan()
            ' Clearing the selection and the amount here means the next entry starts empty,
            ' whichever exit path follows.
            Fase = 173 : lstLK.SelectedIndex = -1 : GLK.Text = ""
            ' LKwis is set only by the Yes answer in the change branch. In that case the row is
            ' removed after the panel has already been closed.
            Fase = 181 : If LKwis = True Then Fase = 183 : Oude = "" : KnopWisAktie() : Exit Sub
            If LKtoevoeg = True Then
                Fase = 186 : Oude = ""
                Try
                    CmdToevoeg.Focus()
                Catch ex As Exception
                    Err.Clear()
                End Try
                Exit Sub
            End If

            Fase = 191 : Try
                CmdToevoeg.Focus()
            Catch ex As Exception
                Err.Clear()
            End Try

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdUitvoerenClick" : ErPres()
        End Try
    End Sub

    Public Sub KnopWisAktie()

        Dim SelRow As Integer, WlkBereik As Integer

        Try
            Fase = 0 : ErBnaam = ""
            SelRow = 0

            ''welke Rowindex vinden {Selrow = 1 + FG2.rows(x).selected}
            Fase = 2
            ' The loop stops at the first selected grid row and turns it into a 1-based slot
            ' number. If no row is selected, the loop ends with SelRow one past Rows.Count.
            For SelRow = 1 To FG2.Rows.Count
                If FG2.Rows(SelRow - 1).Selected = True Then Exit For
            Next

            Me.SelRow = SelRow : Fase = 4
            ' Row 0, a missing selection and rows beyond the last used slot are all refused before
            ' any data moves.
            If SelRow < 1 Or SelRow > WlkLaatste Then
                Oude = "Selecteer eerst een rij (een looncode) "
                MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information) : Me.Refresh()
                Try : FG2.Focus()
                Catch ex As Exception : Err.Clear()
                End Try : Exit Sub
            End If

            Fase = 6
            ' Each slot from the selected one onward takes all five columns of the next slot,
            ' which overwrites the deleted row. For example, deleting slot 2 of 4 copies 3→2, 4→3
            ' and 5→4, and the count then drops to 3.
            For WlkBereik = SelRow To WlkLaatste + 1
                Wlk(0, WlkBereik) = Wlk(0, WlkBereik + 1)
                Wlk(1, WlkBereik) = Wlk(1, WlkBereik + 1)
                Wlk(2, WlkBereik) = Wlk(2, WlkBereik + 1)
                Wlk(3, WlkBereik) = Wlk(3, WlkBereik + 1)
                Wlk(4, WlkBereik) = Wlk(4, WlkBereik + 1)
            Next

            Fase = 8 : WlkLaatste = WlkLaatste - 1
            ' BezigMetLk is set to 1 before the grid is rebuilt from the shortened array.
            BezigMetLk = 1 : Fase = 10 : FlexGridVul()
            Try : FG2.Focus()
            Catch ex As Exception : Err.Clear()
            End Try
        Catch ex As Exception : ErModule = "JalleToN - FrmEmolu - KnopWisAktie" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Turns the main buttons and input fields back on and hides the code-entry controls. This
    ''' returns the form from entry mode to its normal state. StatusKnoppenAan is True only while
    ''' the switch is in progress.
    ''' </summary>
    Public Sub KnoppenAan()
        Try
            Fase = 0 : ErBnaam = ""
            StatusKnoppenAan = True
            CmdToevoeg.Enabled = True : CmdWis.Enabled = True : CmdWijzig.Enabled = True : CmdLeeg.Enabled = True
            CmdBereken.Enabled = True : CmdTerug.Enabled = True : CmdExit.Enabled = True : CmdOBestje.Enabled = True
            Cmd0BestjeWg.Enabled = True : cmdBoodschapje.Enabled = True
            GLD.Enabled = True : GZD.Enabled = True : Gkms.Enabled = True : GAfwBUL.Enabled = True
            GafwNUL.Enabled = True : Guren.Enabled = True
            lstLK.Visible = False : lblLKkies.Visible = False : GLK.Visible = False : GU2.Visible = False
            lblGu2A.Visible = False : lblGu2E.Visible = False : cmdUitvoeren.Visible = False : cmdCancel.Visible = False
            CmdReser.Enabled = True : StatusKnoppenAan = False

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - KnoppenAan" : ErPres()
        End Try
    End Sub

End Class
