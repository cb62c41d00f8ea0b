' Handles the buttons, grid clicks and kilometre field of the emoluments form, which edits the
' employee's wage lines held in the shared Wlk array, with WlkLaatste as the count of used lines.
' In Wlk, column 1 is the wage code (offset by 100 into the LK code table), 2 the amount, 3 the
' quantity and 4 a rate or marker text. The reservation button shows FrmReservering and then
' appends release lines for reservations that have a payout in ResPay. Leaving the kilometre field
' rescales or creates the kilometre-allowance line. Both end by calling FlexGridVul to redraw grid
' FG2 from Wlk. Handlers with a Try block name themselves in ErModule and call ErPres when an
' exception occurs, and Fase is set to distinct values beforehand so its value at that moment
' shows the step reached.
Imports System.Math
Imports LogiSal.GeneralFunctions
Imports JalleTo.JalleToBas
Imports JalleTo.ModBereek

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the error context and calls GaTerug to leave this form; the Try only routes an
    ''' exception from that call to ErPres.
    ''' </summary>
    Private Sub CmdTerug_Click(sender As Object, e As EventArgs) Handles CmdTerug.Click
        Try
            ErBnaam = ""
            Fase = 0
            GaTerug()
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdTerug_Click"
            ErPres()
        End Try

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Try
            ErBnaam = ""
            Fase = 0
            ' The flag is set first, so it is already True when frmKies and then this form are
            ' closed.
            QuitingApplication = True
            CloseForm("frmKies")
            Me.Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdExit_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Shows a notice for net-wage cases, lets the user edit reservations in FrmReservering, then
    ''' turns each reservation with a pending payout into a release line in Wlk and redraws the
    ''' grid.
    ''' </summary>
    Private Sub CmdReser_Click(sender As Object, e As EventArgs) Handles CmdReser.Click
        Dim wBedrSoll As Double
        Dim j, i As Integer
        Dim vraag As String = ""

        Try
            Fase = 0
            ErBnaam = ""
            wBedrSoll = 0
            ' NW and UW entries 0 to 30 are zeroed before the reservation run; they are not
            ' otherwise read in this handler.
            For j = 0 To 30
                NW(j) = 0
                UW(j) = 0
            Next

            ' Sums the amounts of lines whose wage code has "J" at position 13, 14 or 16 of its
            ' LK(4) flag string; because of the 100 offset, code "105" reads LK(4, 5). Only a
            ' positive total shows the notice below.
            For j = 1 To WlkLaatste
                Fase = 26
                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 13, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 14, 1) = "J" _
                        Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 16, 1) = "J" Then
                    wBedrSoll += Val(CStr(Wlk(2, j)))
                End If

            Next j
            If wBedrSoll > 0 Then
                Oude = "Bij een netto loon berekening verwerkt LogiSal alle bruto uitkeringen " &
                        "in het gewenste netto loon."
                Oude += System.Environment.NewLine
                Oude = Oude + "Dit geldt ook voor een reservering."
                Oude += System.Environment.NewLine
                Oude = Oude + "Wij adviseren u reserveringen (voor nettoloners) uit te keren op een aparte salarisspecificatie."
                Oude += System.Environment.NewLine
                Oude = Oude + "U gaat gewoon nog een keer dezelfde periode boeken en stelt loondagen en loon op nul."
                Oude += System.Environment.NewLine
                Oude = Oude + "Op die manier kunt u eenvoudig bijv. vakantiegeld uitkeren."
                MessKop = "Netto loon en reservering"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' BringToFront has its own empty Try, so a failure there does not abort the
                ' handler.
                Try
                    Me.BringToFront()
                Catch EX As Exception
                End Try
            End If


            ' FrmReservering is modal, so the loop below only runs after it closes and uses
            ' VrijValAlles, ResPay and ResStam as they stand at that point.
            FrmReservering.ShowDialog()
            ' A count above 28 means 29 lines are already taken. This check runs before the
            ' releases, and again before each release line is appended.
            If WlkLaatste > 28 Then
                MessKop = LI
                MessBody = "U kunt niet meer dan 29 looncodes per persoon benoemen. "
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    Me.BringToFront()
                Catch EX As Exception
                End Try
                Exit Sub
            End If

            ' Reservations 1 to 9 are processed in order. One is released only when
            ' VrijValAlles(j) is False and ResPay(j) is nonzero and not "*". ResStam(j, 15) is the
            ' release wage code and ResStam(j, 9) its kind: below 10 gives an amount line, 16 or
            ' 17 an hours line, any other kind no line.
            For j = 1 To 9
                If VrijValAlles(j) = False Then
                    If Val(ResPay(j)) <> 0 And ResPay(j) <> "*" Then
                        Oude = "ok"
                        ' A release is refused if its wage code already appears on any line; Oude
                        ' serves as the "ok"/"Fout" flag for that search.
                        For i = 1 To WlkLaatste
                            If Wlk(1, i) = ResStam(j, 15) Then
                                Oude = "Fout"
                            End If
                        Next i
                        If Oude = "Fout" Then
                            vraag = "Reservering " & DoubleToString(j) & " wil een vrijval boeken op looncode " & ResStam(j, 15) & ". Deze looncode is reeds in gebruik. De vrijval wordt NIET geboekt."
                            MessKop = "Fout in reserveringen."
                            MessBody = vraag
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Try
                                Me.BringToFront()
                                ' The jump lands on VolgReser just before Next, so the loop moves
                                ' on to the next reservation. Both the Try and the Catch jump, so
                                ' a failing BringToFront cannot stop the skip.
                                GoTo VolgReser
                            Catch EX As Exception
                                GoTo VolgReser
                            End Try
                        End If

                        ' The limit is only checked for kinds that append a line. Hitting it
                        ' leaves the loop with Exit For, skipping all later reservations, but
                        ' FlexGridVul still runs after the loop.
                        If WlkLaatste > 28 And (Val(ResStam(j, 9)) < 10 Or Val(ResStam(j, 9)) = 16 Or Val(ResStam(j, 9)) = 17) Then
                            MessKop = LI
                            MessBody = "U kunt niet meer dan 29 looncodes per persoon benoemen. "
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit For
                        End If

                        ' Every "-" is stripped from the payout text, so "-150" is stored as
                        ' amount "150"; column 4 gets "Vrijval95" followed by the reservation
                        ' number as a marker.
                        If Val(ResStam(j, 9)) < 10 Then
                            WlkLaatste = WlkLaatste + 1
                            Wlk(1, WlkLaatste) = CStr(ResStam(j, 15))

                            Oude = ""
                            For i = 1 To Len(ResPay(j))
                                If Mid(ResPay(j), i, 1) <> "-" Then
                                    Oude = Oude + Mid(ResPay(j), i, 1)
                                End If
                            Next
                            Wlk(2, WlkLaatste) = Oude
                            Oude = ""
                            Wlk(4, WlkLaatste) = "Vrijval95" & DoubleToString(j)
                        ElseIf Val(ResStam(j, 9)) = 16 Or Val(ResStam(j, 9)) = 17 Then ' Uren
                            Fase = 200

                            StatusEmolu = True
                            Fase = 202
                            ' EmpUurL, as left by BepaalEmpUurLoon(False), is replaced by a
                            ' positive GAfwBUL when flag position 15 of the release code is "J",
                            ' otherwise by a positive GafwNUL when position 16 is "J", and is then
                            ' rounded to two decimals.
                            BepaalEmpUurLoon(False)
                            Fase = 204
                            If GAfwBUL.GetalAsDouble > 0 And Mid(LK(4, CInt(ResStam(j, 15)) - 100), 15, 1) = "J" Then
                                EmpUurL = GAfwBUL.GetalAsDouble
                            ElseIf GafwNUL.GetalAsDouble > 0 And Mid(LK(4, CInt(ResStam(j, 15)) - 100), 16, 1) = "J" Then
                                EmpUurL = GafwNUL.GetalAsDouble
                            End If
                            EmpUurL = AfrondXDec(EmpUurL, 2)
                            Fase = 212
                            WlkLaatste = WlkLaatste + 1
                            Wlk(1, WlkLaatste) = CStr(ResStam(j, 15))
                            Fase = 216
                            Oude = ""
                            For i = 1 To Len(ResPay(j))
                                If Mid(ResPay(j), i, 1) <> "-" Then
                                    Oude = Oude + Mid(ResPay(j), i, 1)
                                End If
                            Next
                            ' Val stops at a comma, so the comma becomes a dot first. For example,
                            ' payout "-12,50" becomes "12.50", and with EmpUurL 20 the amount is
                            ' 20 × 12.5 = 250 at two decimals. Column 4 holds the rate ahead of
                            ' the marker, and column 3 holds the hours.
                            Oude = Oude.Replace(",", ".")
                            Fase = 218
                            Wlk(2, WlkLaatste) = DoubleToDecs(EmpUurL * Val(Oude), 2)
                            Wlk(4, WlkLaatste) = DoubleToString(EmpUurL) + "Vrijval95" & DoubleToString(j)
                            Wlk(3, WlkLaatste) = Oude
                        End If
                    End If
                End If
VolgReser:
            Next
            ' Redraws FG2 from Wlk, including any release lines just appended.
            FlexGridVul()
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdReser_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file dialog at the trimmed path in Emp(51) and hands the chosen file to
    ''' Process.Start; cancelling does nothing.
    ''' </summary>
    Private Sub CmdOBestje_Click(sender As Object, e As EventArgs) Handles CmdOBestje.Click

        Try
            Fase = 0
            ErBnaam = ""
            cd1.Title = "Selecteer bestand"
            cd1.Filter = "Alle bestanden (*.*)|*.*"
            cd1.FilterIndex = 1
            cd1.FileName = Trim(Emp(51))
            Fase = 4
            If cd1.ShowDialog() = DialogResult.OK Then
                System.Diagnostics.Process.Start(cd1.FileName)
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdOBestje_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ToevoegenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToevoegenToolStripMenuItem.Click
        DoeLKtoevoeg()
    End Sub

    ''' <summary>
    ''' Shows the MnuLKrechts context menu at the pointer; also called from the right-click handler
    ''' below.
    ''' </summary>
    Private Sub FG2_Click(sender As Object, e As EventArgs) Handles FG2.Click
        Try
            MnuLKrechts.Show(MousePosition)
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - FG2-Click"
            ErPres()
        End Try
    End Sub

    Private Sub FG2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles FG2.CellMouseClick
        Try
            Fase = 0
            ErBnaam = ""
            ' RowIndex is -1 for the header row, so only data rows qualify. Making column 1 of
            ' that row current first means the menu acts on the row under the pointer, not the
            ' previous selection.
            If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
                FG2.CurrentCell = FG2.Rows(e.RowIndex).Cells(1)
                FG2_Click(sender, e)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - FG2-CellMouseClick"
            ErPres()
        End Try
    End Sub

    Private Sub CmdWijzig_Click(sender As Object, e As EventArgs) Handles CmdWijzig.Click
        EmoluWijzig()
    End Sub

    Private Sub CmdLeeg_Click(sender As Object, e As EventArgs) Handles CmdLeeg.Click
        DoeLeegKlik()
    End Sub

    Private Sub CmdWis_Click(sender As Object, e As EventArgs) Handles CmdWis.Click
        KnopWisAktie()
    End Sub

    Private Sub CmdToevoeg_Click(sender As Object, e As EventArgs) Handles CmdToevoeg.Click
        DoeLKtoevoeg()
    End Sub

    ''' <summary>
    ''' When the kilometre field loses focus with a positive value, rescales the kilometre-allowance
    ''' line (a code whose LK(3) kind is "20" or "21") to that distance, or creates one if none
    ''' exists.
    ''' </summary>
    Private Sub Gkms_LostFocus(sender As Object, e As EventArgs) Handles Gkms.LostFocus
        Dim wEindBerek As Double
        Dim gevonden As Boolean
        Dim lknr, teller As Integer

        Try
            Fase = 0
            ErBnaam = ""
            wEindBerek = 0
            If StatusKnoppenAan = True Then Exit Sub
            Fase = 2
            ' An empty field is written back as "0", which fails the positive test below and
            ' leaves Wlk untouched.
            If Trim(Gkms.Text) = "" Then
                Gkms.Text = "0"
            End If
            Fase = 4
            If Gkms.GetalAsDouble > 0 Then
                Fase = 8
                If FG2.SelectedRows.Count > 0 Then
                    ' Grid rows are zero-based and Wlk lines one-based, so row n maps to line n +
                    ' 1; the range check keeps the current row within the used lines.
                    If FG2.CurrentRow.Index + 1 <= WlkLaatste And FG2.CurrentRow.Index + 1 > 0 Then
                        If LK(3, ConvertToInt32(Wlk(1, FG2.CurrentRow.Index + 1)) - 100) = "20" _
                                Or LK(3, ConvertToInt32(Wlk(1, FG2.CurrentRow.Index + 1)) - 100) = "21" Then
                            Fase = 10
                            ' With a positive quantity, the rate is recovered as amount /
                            ' quantity. For example, 38.00 over 200 km gives 0.19, and a new
                            ' distance of 250 gives 47.50. The rate goes to column 4 and the
                            ' distance to column 3.
                            If Val(Wlk(3, FG2.CurrentRow.Index + 1)) > 0 Then
                                Fase = 12
                                wEindBerek = Val(Wlk(2, FG2.CurrentRow.Index + 1)) / Val(Wlk(3, FG2.CurrentRow.Index + 1))
                                wEindBerek = AfrondXDec(wEindBerek, 2)
                                Wlk(3, FG2.CurrentRow.Index + 1) = Gkms.GetalAsFormatted
                                Wlk(4, FG2.CurrentRow.Index + 1) = DoubleToDecs(wEindBerek, 2)
                                wEindBerek = AfrondXDec(Gkms.GetalAsDouble * wEindBerek, 2)
                                Wlk(2, FG2.CurrentRow.Index + 1) = DoubleToDecs(wEindBerek, 2)
                            Else
                                Fase = 16
                                Wlk(3, FG2.CurrentRow.Index + 1) = Gkms.GetalAsFormatted
                                Wlk(4, FG2.CurrentRow.Index + 1) = Wlk(2, FG2.CurrentRow.Index + 1)
                                wEindBerek = AfrondXDec(Gkms.GetalAsDouble * Val(Wlk(2, FG2.CurrentRow.Index + 1)), 2)
                                Wlk(2, FG2.CurrentRow.Index + 1) = DoubleToDecs(wEindBerek, 2)
                            End If
                            Fase = 18
                            ' KmBelastOnbelast receives the Wlk line number after its amount has
                            ' changed.
                            KmBelastOnbelast(FG2.CurrentRow.Index + 1)
                            Fase = 20

                            FlexGridVul()

                            Exit Sub
                        End If
                    End If
                End If

                Fase = 30
                Oude = ""
                lknr = 0
                gevonden = False

                ' With no suitable selected row, every line whose code has kind "20" or "21" gets
                ' the same recalculation, not just the first.
                For teller = 1 To WlkLaatste
                    Fase = 40
                    If LK(3, ConvertToInt32(Wlk(1, teller)) - 100) = "20" _
                                Or LK(3, ConvertToInt32(Wlk(1, teller)) - 100) = "21" Then
                        Fase = 44
                        gevonden = True
                        lknr = ConvertToInt32(teller)
                        If Val(Wlk(3, lknr)) > 0 Then
                            Fase = 46
                            wEindBerek = Val(Wlk(2, lknr)) / Val(Wlk(3, lknr))
                            wEindBerek = AfrondXDec(wEindBerek, 2)
                            Wlk(3, lknr) = Gkms.GetalAsFormatted
                            Wlk(4, lknr) = DoubleToDecs(wEindBerek, 2)
                            wEindBerek = AfrondXDec(Gkms.GetalAsDouble * wEindBerek, 2)
                            Wlk(2, lknr) = DoubleToDecs(wEindBerek, 2)
                        Else
                            Fase = 48
                            Wlk(3, lknr) = Gkms.GetalAsFormatted
                            Wlk(4, lknr) = CStr(Wlk(2, lknr))
                            wEindBerek = AfrondXDec(Gkms.GetalAsDouble * Val(Wlk(2, lknr)), 2)
                            Wlk(2, lknr) = DoubleToDecs(wEindBerek, 2)
                        End If
                        Fase = 52
                        KmBelastOnbelast(lknr)
                    End If
                Next

                Fase = 60
                If gevonden = True Then
                    Fase = 64
                    FlexGridVul()
                    Exit Sub ' Er is gewijzigd
                End If

                ' Reached only when no line matched, so lknr is still 0. The new line uses LK
                ' index 90 if its kind is "20", otherwise the first index of kind "20" or "21"; a
                ' match at index 0 leaves lknr at 0 and counts as none found.
                If lknr = 0 Then ' Er is nog een nieuwe mutatie
                    Fase = 66
                    If LK(3, 90) = "20" Then
                        lknr = 90
                    Else
                        lknr = 0
                        For teller = 0 To 99
                            If LK(3, teller) = "20" Or LK(3, teller) = "21" Then
                                lknr = ConvertToInt32(teller)
                                Exit For
                            End If
                        Next
                    End If
                    If lknr = 0 Then
                        Fase = 70
                        MessageBox.Show("Maak eerst bij LOONCODE een looncode met soort 20")
                        Refresh()
                        Exit Sub
                    End If
                    Fase = 80
                    ' The new line's code is the LK index plus 100, and its starting amount AP(5)
                    ' serves as the rate that is multiplied by the distance below.
                    WlkLaatste = WlkLaatste + 1
                    Wlk(1, WlkLaatste) = DoubleToString(CInt(lknr) + 100)
                    Wlk(2, WlkLaatste) = DoubleToString(AP(5))
                    lknr = WlkLaatste
                End If
                Fase = 90
                Wlk(3, WlkLaatste) = Gkms.GetalAsFormatted
                Wlk(4, WlkLaatste) = CStr(Wlk(2, WlkLaatste))
                Wlk(2, WlkLaatste) = DoubleToDecs(Gkms.GetalAsDouble * Val(Wlk(2, WlkLaatste)), 2)
                ' SorteerWlk reorders the lines after the append, before the grid is filled.
                SorteerWlk()
                FlexGridVul()
            End If
            Fase = 100
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Gkms-lostfocus"
            ErPres()
        End Try

    End Sub

    Private Sub GZD_LostFocus(sender As Object, e As EventArgs) Handles GZD.LostFocus

    End Sub


End Class
