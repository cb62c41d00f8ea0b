' Reacts to focus, key and mouse events on the form's hours field (Guren), code list, two amount
' fields and grid FG2. When the hours change, Guren_LostFocus rewrites rows of the shared Wlk
' table (rows 1 to WlkLaatste) according to flag characters in the matching LK(4, code - 100)
' entry, then redraws the grid through FlexGridVul. It keeps three hours baselines in step, and a
' pending StatusVan value or PeriodeDubbel flag makes it skip recalculation once. The code list
' builds a three-digit code from keystrokes and passes a match to LoonkodeLijstKlik. The grid
' handlers only switch menu items and buttons on and off.
#Region "Imports"
Imports SelnoDor
#End Region

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

#Region "Declaraties"

#End Region

    ''' <summary>
    ''' Runs on every focus loss of the hours field and compares the new value with the baselines
    ''' AantalUrenGotFocus and OudeUren; Fase is advanced through the steps, so it holds the last
    ''' step reached when an exception lands in the catch.
    ''' </summary>
    Private Sub Guren_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Guren.LostFocus
        Dim MutatieGedaan As Boolean = False
        Dim UrenStab As Double
        Dim Wlk2(,) As String
        Dim Ndx As Integer
        Dim X As Integer
        Dim Regel As Integer
        Dim Pos As Integer
        Dim Verhouding As Double
        Try
            Fase = 0
            UrenStab = 0
            ' With Emp(90) below 5 and more than 1000 hours, OK leaves without recalculating or
            ' moving the baselines so the value can be retyped; Cancel accepts it and processing
            ' continues.
            If Val(Emp(90)) < 5 And Guren.GetalAsDouble > 1000 Then
                MessBody = "Deze hoeveelheid uren lijkt niet correct. Svp opnieuw invoeren."
                MessKop = "Uren gewijzigd"
                Antw = MessageBox.Show(MessBody, MessKop,
                                       MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If Antw = Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If
            ' For these three StatusVan values the flag is consumed and all three baselines move
            ' to the current hours, so no rows are rescaled now and the next real edit is measured
            ' from this value.
            If StatusVan = "VanDoeLkToevoeg" Then
                StatusVan = ""
                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
                Exit Sub
            End If

            If StatusVan = "VanZdWijzig" Then
                StatusVan = ""
                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
                Exit Sub
            End If

            If StatusVan = "VanFrmEmoluFormClosed" Then
                StatusVan = ""
                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
                Exit Sub
            End If
            Fase = 0
            ErBnaam = ""
            Fase = 1
            ' Same one-time skip as the StatusVan cases: the flag is cleared and the baselines are
            ' synced.
            If PeriodeDubbel Then  'als periode 1 dubbel is uitbetaald
                PeriodeDubbel = False
                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
                Exit Sub
            End If
            ' Scratch copy with room for rows 1 to 30, used only by the zero-hours branch below.
            ReDim Wlk2(4, 30)
            Fase = 7
            ' A blank field becomes "0" so that GetalAsDouble reads zero for the checks that
            ' follow.
            If Trim(CType(Guren, TextBox).Text) = "" Then
                CType(Guren, TextBox).Text = "0"
            End If
            Fase = 11
            ' Hours set to zero after typing in the field (Oude = "VanGurenKeyPress") drops every
            ' row whose LK entry has "J" at position 12 or 14 and keeps the rest in their order;
            ' for example code 105 is looked up in LK(4, 5).
            If Guren.GetalAsDouble = 0 And Oude = "VanGurenKeyPress" And WlkLaatste > 0 Then
                'Wlk2(looncode,aantal,bedrag,verhouding)
                'Wlk(looncode,aantal,bedrag,verhouding)
                Fase = 13
                Oude = ""
                Ndx = 0
                For X = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 14, 1) = "J" Then
                        Oude = ""
                    Else
                        Ndx = Ndx + 1
                        Wlk2(1, Ndx) = Wlk(1, X)
                        Wlk2(2, Ndx) = Wlk(2, X)
                        Wlk2(3, Ndx) = Wlk(3, X)
                        Wlk2(4, Ndx) = Wlk(4, X)
                    End If
                Next
                Fase = 15
                ' Rows 1 to 30 of columns 1 to 4 are blanked before copying back, so rows past the
                ' new count hold no stale values.
                For X = 1 To 4
                    For Regel = 1 To 30
                        Wlk(X, Regel) = ""
                    Next
                Next
                Fase = 17
                For X = 1 To Ndx
                    Wlk(1, X) = Wlk2(1, X)
                    Wlk(2, X) = Wlk2(2, X)
                    Wlk(3, X) = Wlk2(3, X)
                    Wlk(4, X) = Wlk2(4, X)
                Next
                Fase = 19
                WlkLaatste = Ndx
                FlexGridVul()

                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
                Exit Sub
            End If
            Fase = 32
            lblPijl.Visible = False
            Fase = 41
            ' VB evaluates the For upper bound only once, so when rows are removed below, the
            ' check on X > WlkLaatste stops the loop at the shrunken count.
            For X = 1 To WlkLaatste
                Fase = 42
                If X > WlkLaatste Then
                    Exit For
                End If
                Fase = 43
                ' Only rows whose LK entry has "J" at position 12 or 14 follow the new hours in
                ' this pass.
                If Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 12, 1) = "J" Or
                   Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 14, 1) = "J" Then
                    Fase = 45
                    ' A zero in column 3 means the row has no hours yet; with zero hours it is
                    ' removed, otherwise it is tied to the hours for the first time.
                    If Val(Wlk(3, X)) = 0 Then
                        If Guren.GetalAsDouble = 0 Then
                            ' This removes entry X by shifting every later entry down one place;
                            ' X then steps back so the entry moved into its place is checked too.
                            For Pos = X To WlkLaatste + 1
                                Wlk(0, Pos) = Wlk(0, Pos + 1)
                                Wlk(1, Pos) = Wlk(1, Pos + 1)

                                Wlk(2, Pos) = Wlk(2, Pos + 1)

                                Wlk(3, Pos) = Wlk(3, Pos + 1)

                                Wlk(4, Pos) = Wlk(4, Pos + 1)

                            Next Pos
                            WlkLaatste = WlkLaatste - 1
                            X = X - 1
                        Else
                            ' Column 3 takes the hours, column 4 keeps the old column 2, and
                            ' column 2 is then set by Vermenigvuldig from the hours and that old
                            ' value.
                            Wlk(3, X) = Guren.GetalAsFormatted
                            Wlk(4, X) = Wlk(2, X)
                            Wlk(2, X) = Vermenigvuldig(Guren.GetalAsFormatted, Wlk(2, X), 2)
                        End If
                    Else
                        ' A filled column 3 keeps column 2 per hour constant: column 2 of 150 over
                        ' 40 hours gives 3.75, and new hours of 32 give 32 × 3.75 = 120.00.
                        Verhouding = AfrondXDec(Val(Wlk(2, X)) / Val(Wlk(3, X)), 2)
                        Wlk(3, X) = Guren.GetalAsFormatted
                        Wlk(2, X) = DoubleToDecs(Guren.GetalAsDouble * Verhouding, 2)
                    End If
                End If

            Next X
            Fase = 4922
            ' UrenChanged is only ever set to True here, never cleared by this method.
            If OudeUren <> Guren.GetalAsDouble Then
                UrenChanged = True
            End If

            Fase = 51
            ' The second pass runs only when the hours differ from the AantalUrenGotFocus
            ' baseline; OudeUren > 0 keeps the division at the Yes answer from dividing by zero.
            If AantalUrenGotFocus <> Guren.GetalAsDouble Then
                Fase = 52
                If OudeUren > 0 Then
                    For X = 1 To WlkLaatste
                        Fase = 53
                        ' Rows with "J" at position 11 or 13 are offered for proportional change,
                        ' except when position 30 of the LK entry is "3", "2", "D" or "Z"; the
                        ' user is asked once per such row.
                        If Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 13, 1) = "J" Then
                            Fase = 54
                            If Not (Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 30, 1) = "3" Or
                            Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 30, 1) = "2" Or
                            Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 30, 1) = "D" Or
                            Mid(LK(4, ConvertToInt32(Wlk(1, X)) - 100), 30, 1) = "Z") Then

                                Fase = 55
                                MutatieGedaan = True
                                MessBody = "Wilt u looncode " & Wlk(1, X) & " naar verhouding aanpassen?"
                                MessKop = "Uren gewijzigd"
                                Antw = MessageBox.Show(MessBody, MessKop,
                                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                UrenStab = OorsprUren 'hier wil je weten wat de oorsprong uren zijn


                                If Antw = Windows.Forms.DialogResult.Yes Then
                                    ' Yes scales column 2 by new over old hours: 32 new, 40 old
                                    ' and 500 give 32 / 40 × 500 = 400.00; No leaves the row as it
                                    ' was.
                                    Wlk(2, X) = DoubleToDecs(Guren.GetalAsDouble / OudeUren * Val(Wlk(2, X)), 2)
                                End If
                                Try
                                    ' Brings the form forward again after the dialog; any error
                                    ' here is ignored so it cannot abort the recalculation.
                                    Me.BringToFront()
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next X
                End If
            End If

            Fase = 61
            ' Redraws the grid once after both passes, so every row change shows together.
            FlexGridVul()
            Fase = 63
            Fase = 65
            Oude = ""

            Fase = 99
            ' Moving all three baselines to the current hours makes the next focus loss compare
            ' against this value and not rescale the rows again.
            AantalUrenGotFocus = Guren.GetalAsDouble
            UrenGotFocus = Guren.GetalAsDouble
            OudeUren = Guren.GetalAsDouble
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Guren_Lostfocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Collects digit keys only in getypteLooncode; other keys leave the buffer unchanged.
    ''' </summary>
    Private Sub lstLK_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstLK.KeyPress
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                getypteLooncode = getypteLooncode & e.KeyChar
            End If
        Catch ex As Exception
            ErModule = "JalleToN-frmEmolue-lstLk_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub lstLK_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstLK.KeyUp
        Dim X As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ' The selection is cleared on every key release, so only a full three-digit match
            ' leaves an item selected.
            lstLK.SelectedIndex = -1
            If getypteLooncode.Length = 3 Then
                ' Only codes from 99 to 200 are searched; for example typing 1, 0, 5 gives "105"
                ' and selects the first item starting with "105".
                If Val(getypteLooncode) >= 99 And Val(getypteLooncode) < 201 Then
                    For X = 0 To lstLK.Items.Count - 1
                        If lstLK.Items(X).ToString.Substring(0, 3) = getypteLooncode Then
                            lstLK.SelectedIndex = X
                            Call LoonkodeLijstKlik(X)
                            Exit For

                        End If
                    Next
                End If
                ' The buffer is emptied once it holds three digits, whether or not an item
                ' matched, so the next keystroke starts a new code.
                getypteLooncode = ""
            End If
        Catch ex As Exception

            ErModule = "Berekenen - frmEmolu - lstLK_KeyUp"
            ErPres()
        End Try
    End Sub

    Private Sub GAfwBUL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GAfwBUL.LostFocus
        Try
            If Trim(CType(GAfwBUL, TextBox).Text) = "" Then
                CType(GAfwBUL, TextBox).Text = "0"
            End If
        Catch ex As Exception
            ErModule = "Berekenen - frmEmolu - GAfwBUL_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GafwNUL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GafwNUL.LostFocus
        Try
            ' Entering 999.99 is a switch, not an amount: it turns on
            ' LaatBerekeningNettoMinLoonZien for one calculation and resets the field to 0.
            If CType(GafwNUL.GetalAsDecimal, Double) = 999.99 Then
                MsgBox("Netto minimumloon staat voor 1 berekening op Laten Zien.")
                LaatBerekeningNettoMinLoonZien = True
                CType(GafwNUL, TextBox).Text = "0"
            End If
            ' A blank field becomes "0" so that the numeric value is always readable.
            If Trim(CType(GafwNUL, TextBox).Text) = "" Then
                CType(GafwNUL, TextBox).Text = "0"
            End If
        Catch ex As Exception
            ErModule = "Berekenen - frmEmolu - GafwNUL_LostFocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A single ToolTip instance carries the hint texts for all four buttons.
    ''' </summary>
    Private Sub SetToolTips()
        Dim toolTip1 As New ToolTip
        Try
            Fase = 0
            ErBnaam = ""
            toolTip1.SetToolTip(Me.CmdReser, "Bijvoorbeeld als u vakantiegeld wilt uitkeren.")
            toolTip1.SetToolTip(Me.cmdBoodschapje, "Bekijk notities en meldingen van deze werknemer.")
            toolTip1.SetToolTip(Me.CmdOBestje, "Klik hier als u een bestand op uw computer wilt openen. Zie ook Werknemer tab Extra." & Environment.NewLine & "  LogiSal onthoudt per werknemer welk bestand u het laatste heeft geopend.")
            toolTip1.SetToolTip(Me.CmdLeeg, "Verwijder alle looncodes.")
        Catch ex As Exception
            ErModule = "Berekenen - frmEmolu - SetToolTips"
            ErPres()
        End Try
    End Sub

    Private Sub FG2_MouseDown(sender As Object, e As MouseEventArgs) Handles FG2.MouseDown
        Dim hti As DataGridView.HitTestInfo

        Try
            Fase = 0
            ErBnaam = ""
            LeegToolStripMenuItem.Enabled = True
            ToevoegenToolStripMenuItem.Enabled = True

            hti = FG2.HitTest(e.X, e.Y)
            ' Row-specific menu items are enabled only when the click lands on a cell or row
            ' header; clicks elsewhere disable them, while emptying and adding always stay
            ' available.
            If hti.Type = DataGridViewHitTestType.Cell Or hti.Type = DataGridViewHitTestType.RowHeader Then
                WijzigenToolStripMenuItem.Enabled = True
                WijzigenOmschrijvingLoonkodeeenmaligToolStripMenuItem.Enabled = True
                VerwijderenToolStripMenuItem.Enabled = True
                ' The extra menu item is shown only when BepaalDitIsVoller() returns True and the
                ' office name, compared in upper case, equals one fixed value.
                If BepaalDitIsVoller() And instellingen.naamKantoor.ToUpper = "RALNENO" Then
                    WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem.Visible = True
                Else
                    WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem.Visible = False
                End If
            Else
                WijzigenToolStripMenuItem.Enabled = False
                WijzigenOmschrijvingLoonkodeeenmaligToolStripMenuItem.Enabled = False
                VerwijderenToolStripMenuItem.Enabled = False
                WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem.Visible = False
            End If
        Catch ex As Exception
            ErModule = "Berekenen - frmEmolu - FG2_MouseDown"
            ErPres()
        End Try
    End Sub

    Private Sub FG2_SelectionChanged(sender As Object, e As EventArgs) Handles FG2.SelectionChanged
        Try
            ErBnaam = ""
            Fase = 0
            ' The change and delete buttons follow whether the grid has a current row, so both are
            ' disabled when the grid is empty.
            If FG2.CurrentRow IsNot Nothing Then
                CmdWijzig.Enabled = True
                CmdWis.Enabled = True
            Else
                CmdWijzig.Enabled = False
                CmdWis.Enabled = False
            End If
        Catch ex As Exception
            ErModule = "Berekenen - frmEmolu - FG2_SelectionChanged"
            ErPres()
        End Try
    End Sub

End Class
