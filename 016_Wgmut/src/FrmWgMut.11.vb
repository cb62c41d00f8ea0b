' Event handlers for this form copy edited reservation fields into row ResNr of ResStam, check
' several numeric inputs when they lose focus, and keep the WGdex index in step with name and
' search-name edits. The grids FgP, FGW and FGsf share one pattern. Their first ten rows map to WG
' entries at a stride of 30, in blocks 1–10, 11–20 and 21–30. They also map to InhNr ranges 0–9,
' 10–19 and 20–29. A double-click refills the grid before and after a modal frmAdvanced, then
' resets RSO, RSP and RSW to 1. Most handlers zero Fase and clear ErBnaam first; errors go to
' ErPres with a handler label in ErModule, except the caret handlers, which only clear Err.
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    Private Sub ComResGrtDeb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResGrtDeb.SelectedIndexChanged
        Try
            Fase = 0
            ErBnaam = ""
            ' Stores the 1-based position of the choice in column 16. The first item gives "1".
            ' When the selection is cleared, SelectedIndex becomes -1 and this event stores "0".
            ResStam(ResNr, 16) = IntegerToString(ComResGrtDeb.SelectedIndex + 1)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ComResGrtDeb_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub ComResLkInh_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResLkInh.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' An empty box stores "0" and leaves early. Otherwise the stored code is offset by
            ' 100, so the first item gives "100" and the third gives "102".
            If ComResLkInh.Text = "" Then
                ResStam(ResNr, 14) = "0"
                Exit Sub
            End If
            ' Column 14 is written only when the box loses focus. Its SelectedIndexChanged handler
            ' is empty, so changing the selection alone changes nothing until focus leaves.
            ResStam(ResNr, 14) = IntegerToString(ComResLkInh.SelectedIndex + 100)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ComResLkInh_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub ComResLkInh_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResLkInh.SelectedIndexChanged
    End Sub

    Private Sub ComResLkUitk_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResLkUitk.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Same scheme as ComResLkInh, but for column 15: an empty box stores "0", otherwise
            ' the item index plus 100 is stored.
            If ComResLkUitk.Text = "" Then
                ResStam(ResNr, 15) = "0"
                Exit Sub
            End If
            ResStam(ResNr, 15) = IntegerToString(ComResLkUitk.SelectedIndex + 100)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ComResLkUitk_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub ComResLkUitk_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResLkUitk.SelectedIndexChanged
    End Sub

    Private Sub ComResOpbouw_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComResOpbouw.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Column 9 is stored before ReserveringDoen is called, so anything that call reads
            ' from ResStam already sees the new choice.
            ResStam(ResNr, 9) = IntegerToString(ComResOpbouw.SelectedIndex + 1)
            ReserveringDoen()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ComResOpbouw_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub FgP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FgP.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' RSP is set from the clicked row before the range check below, so it changes even for
            ' rows outside the first ten. If no row is current, CurrentRow is Nothing and the
            ' exception is caught below.
            RSP = FgP.CurrentRow.Index + 1
            ' Fase is raised between steps, so its value when the Catch runs shows how far the
            ' handler got.
            Fase = 1
            If FgP.CurrentRow.Index >= 0 And FgP.CurrentRow.Index < 10 Then
                Dim VFH, regel, rgl As Integer
                Fase = 2
                regel = FgP.CurrentRow.Index + 1
                ' Tooltip height follows the row: row index 0 gives regel 1 and VFH 292, and row
                ' index 3 gives regel 4 and VFH 358.
                VFH = 270 + (regel * 22)
                Fase = 4
                ' The WG index is 43 plus 30 per row. Row 1 reads WG(73) and row 10 reads WG(343).
                ' That value is then used as the first index into lvp6.
                rgl = ConvertToInt32(WG(43 + (regel * 30)))
                Fase = 5
                Oude = "Gekoppeld met fonds: " & lvp6(rgl, 2)
                Fase = 6
                ' Shown at client position x 250, y VFH, for 2000 milliseconds.
                ToolTip1.Show(Oude, Me, 250, VFH, 2000)
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - FgP_Click"
            ErPres()
        End Try
    End Sub

    Private Sub FgP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FgP.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            If FgP.CurrentRow.Index >= 0 And FgP.CurrentRow.Index < 10 Then
                Fase = 3
                RSP = FgP.CurrentRow.Index + 1
                Fase = 6
                FlexGridPensioenVul()
                Fase = 9
                ' InhNr is 0-based here (RSP 1 gives 0), which places pension rows in the range
                ' 0–9.
                InhNr = RSP - 1
                ' ShowDialog blocks until frmAdvanced closes. The grid is then refilled so it
                ' shows whatever the dialog changed, and all three row selectors go back to 1.
                frmAdvanced.ShowDialog()
                Fase = 14
                FlexGridPensioenVul()
                RSO = 1
                RSP = 1
                RSW = 1
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - FgP_DoubleClick"
            ErPres()
        End Try
    End Sub

    Private Sub FGsf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGsf.Click
        Try
            Fase = 0
            ErBnaam = ""
            RSO = FGsf.CurrentRow.Index + 1
            Fase = 3
            If FGsf.CurrentRow.Index >= 0 And FGsf.CurrentRow.Index < 10 Then
                Dim VFH, regel, rgl As Integer
                regel = FGsf.CurrentRow.Index + 1
                VFH = 270 + (regel * 22)
                ' Adding 20 moves into the third block of WG. Row 1 becomes regel 21 and reads
                ' WG(673).
                regel = regel + 20
                rgl = ConvertToInt32(WG(43 + (regel * 30)))
                Oude = "Gekoppeld met fonds: " & lvp6(rgl, 2)
                ToolTip1.Show(Oude, Me, 250, VFH, 2000)
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Fgsf_Click"
            ErPres()
        End Try
    End Sub

    Private Sub FGsf_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGsf.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            If FGsf.CurrentRow.Index >= 0 And FGsf.CurrentRow.Index < 10 Then
                RSO = FGsf.CurrentRow.Index + 1
                FlexGridSociaalVul()
                ' The offset of 20 matches the click handler's block, so rows map to InhNr 20–29.
                InhNr = RSO - 1 + 20
                frmAdvanced.ShowDialog()
                FlexGridSociaalVul()
                RSO = 1
                RSP = 1
                RSW = 1
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - FgSF_DoubleClick"
            ErPres()
        End Try
    End Sub

    Private Sub FGW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGW.Click
        Try
            Fase = 0
            ErBnaam = ""
            RSW = FGW.CurrentRow.Index + 1
            Fase = 3
            If FGW.CurrentRow.Index >= 0 And FGW.CurrentRow.Index < 10 Then
                Dim VFH, regel, rgl, pos As Integer
                regel = FGW.CurrentRow.Index + 1
                VFH = 270 + (regel * 22)
                ' Adding 10 selects the second block: row 1 becomes regel 11 and reads WG(373).
                regel = regel + 10
                rgl = ConvertToInt32(WG(43 + (regel * 30)))
                Oude = "Gekoppeld met fonds: " & lvp6(rgl, 2)
                ' InStr is 1-based and returns 0 when the text is absent. Upper-casing makes the
                ' match ignore case, and any hit replaces the tooltip text with the Vast/Flex
                ' notice.
                pos = InStr(lvp6(rgl, 2).ToUpper, "AWF")
                If pos > 0 Then Oude = "Deze AWf is zowel voor Vast als voor Flex. U ziet alleen het % voor Vast."
                ToolTip1.Show(Oude, Me, 250, VFH, 2000)
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - FgW_Click"
            ErPres()
        End Try
    End Sub

    Private Sub FGW_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGW.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            If FGW.CurrentRow.Index >= 0 And FGW.CurrentRow.Index < 10 Then
                RSW = FGW.CurrentRow.Index + 1
                Fase = 5
                FlexGridWNVVul()
                Fase = 7
                ' The offset of 10 places these rows at InhNr 10–19, between the pension and FGsf
                ' ranges.
                InhNr = RSW - 1 + 10
                Fase = 9
                frmAdvanced.ShowDialog()
                Fase = 11
                FlexGridWNVVul()
                RSO = 1
                RSP = 1
                RSW = 1
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - FgW_DoubleClick"
            ErPres()
        End Try
    End Sub

    Private Sub txtNaam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNaam.Click
        Try
            ' While the new name still has to be written to the index, a click puts the caret at
            ' the start with nothing selected.
            If NweWgNaamNogNaarIndex Then txtNaam.Select(0, 0)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtNaam_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNaam.Enter
        Try
            Fase = 0
            ErBnaam = ""
            ' The Select call is queued with BeginInvoke so it runs after the Enter processing has
            ' finished. Any selection applied while the control is being entered is then replaced
            ' by a caret at position 0.
            BeginInvoke(New Action(Sub() txtNaam.Select(0, 0)))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtNaam_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNaam.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Records the name on entry in OudeWgNaam. LostFocus below compares against WG(1), not
            ' against this value.
            OudeWgNaam = txtNaam.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtNaamGotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub txtNaam_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNaam.LostFocus
        Dim reg As Integer
        Dim gevonden As String
        Try
            Fase = 0
            ErBnaam = ""
            gevonden = ""
            ' The text is passed with limit 50 through TekstControle, and the result is written
            ' back before any comparison.
            txtNaam.Text = TekstControle(txtNaam.Text, 50)
            ' A trimmed name equal to the trimmed WG(1) ends the handler early, so the index is
            ' neither searched nor rewritten.
            If txtNaam.Text.Trim = WG(1).Trim Then Exit Sub
            If NweWgNaamNogNaarIndex Then
                ' The flag is cleared before the search, so a failed lookup is not retried on the
                ' next focus loss.
                NweWgNaamNogNaarIndex = False
                For reg = 1 To WGDexlaatste
                    ' Matching is numeric on the first three characters, so leading zeros don't
                    ' matter. An entry "012 Voorbeeld" matches a WgNr of "12" or "012". If
                    ' WGDexlaatste is below 1, the loop never runs and the error path follows.
                    If Val(Microsoft.VisualBasic.Left(WGdex(reg), 3)) = Val(WgNr) Then
                        gevonden = "OK"
                        Exit For
                    End If
                Next
                If gevonden <> "OK" Then
                    Oude = "Werkgevernummer niet gevonden"
                    MessKop = "Fout"
                    MessBody = Oude
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    ' Exit For leaves reg at the matched entry, which is overwritten with the
                    ' number, a space and the trimmed name.
                    WGdex(reg) = WgNr & " " & txtNaam.Text.Trim
                    ' A werkGeverVolgorde value of 0 (or non-numeric text, which Val turns into 0)
                    ' sorts with True; any other value sorts with False. The sorted index is then
                    ' written by SchrijfWgDex.
                    If Val(instellingen.werkGeverVolgorde) = 0 Then
                        WerkGeverSorteer(True)
                    Else
                        WerkGeverSorteer(False)
                    End If
                    SchrijfWgDex()
                End If
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtNaamLostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub txtZoeknaam_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoeknaam.Enter
        Try
            Fase = 0
            ErBnaam = ""
            BeginInvoke(New Action(Sub() txtZoeknaam.Select(0, 0)))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtZoeknaam_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoeknaam.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            OudeZkNaam = txtZoeknaam.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtZoekNaamGotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub txtZoeknaam_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoeknaam.LostFocus
        Dim reg As Integer
        Dim gevonden As String
        Try
            Fase = 0
            ErBnaam = ""
            gevonden = ""
            ' The search name is limited to 20 through TekstControle, compared with 50 for the
            ' name.
            txtZoeknaam.Text = TekstControle(txtZoeknaam.Text, 20)
            ' Acts only when the trimmed text differs from the value GotFocus saved. An emptied
            ' field changes nothing in WGdex, because of the check below.
            If txtZoeknaam.Text.Trim <> OudeZkNaam.Trim Then
                If txtZoeknaam.Text.Trim <> "" Then
                    For reg = 1 To WGDexlaatste
                        If Val(Microsoft.VisualBasic.Left(WGdex(reg), 3)) = Val(WgNr) Then
                            gevonden = "OK"
                            Exit For
                        End If
                    Next
                    If gevonden <> "OK" Then
                        Oude = "Werkgevernummer niet gevonden"
                        MessKop = "Fout"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        ' Unlike the name handler, this stores the text untrimmed and does not
                        ' re-sort before writing the index.
                        WGdex(reg) = WgNr & " " & txtZoeknaam.Text
                        SchrijfWgDex()

                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtZoekNaamLostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub txtZoeknaam_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoeknaam.MouseHover
        Dim pnt As Point
        Dim tekst As String
        Try
            Fase = 0
            ErBnaam = ""
            pnt = Cursor.Position
            ' Moves the tip one and a half cursor heights below the pointer: a cursor 32 pixels
            ' high moves it 48 pixels down. The screen point is then converted to form
            ' coordinates.
            pnt.Y = pnt.Y + CInt(Me.Cursor.Size.Height * 1.5)
            tekst = "Als u dit veld leeg laat dan wordt de naam als zoeknaam genomen."
            ToolTip1.Show(tekst, Me, Me.PointToClient(pnt), 2000)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtZoeknaam_MouseHover"
            ErPres()
        End Try
    End Sub

    Private Sub txtZoeknaam_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoeknaam.TextChanged
    End Sub

    Private Sub GIntPolis_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            ErBnaam = ""
            Fout = 0
            ' Accepts exactly two characters, starting with "0", whose second character has a Val
            ' of 8 or less. "05" and "00" pass; "09" fails on the third test and "10" fails on the
            ' second.
            If Len(GIntPolis.Text) <> 2 Then
                Fout = 1
            ElseIf Microsoft.VisualBasic.Left(GIntPolis.Text, 1) <> "0" Then
                Fout = 1
            ElseIf Val(Microsoft.VisualBasic.Right(GIntPolis.Text, 1)) > 8 Then
                Fout = 1
            Else
                Fout = 0
            End If
            ' On failure the message is shown and focus is sent back to the field. Fout is also
            ' left at 1.
            If Fout = 1 Then
                MessageBox.Show("Code = 01 of 02 of 03 of 04 of 05 of 06 of 07 of 08 of 00", "Bedrijftakcode Interpolis")
                GIntPolis.Focus()
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GInterpolis-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResProc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResProc.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' The text is copied as typed into column 10, with no parsing. The other reservation
            ' text boxes below do the same for columns 23, 11, 12 and 18.
            ResStam(ResNr, 10) = GResProc.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GResProc-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResProc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResProc.TextChanged

    End Sub

    Private Sub GResVrijPer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResVrijPer.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ResStam(ResNr, 23) = GResVrijPer.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GResVrijPer-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResVrijPer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResVrijPer.TextChanged
    End Sub

    Private Sub GResBedrag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResBedrag.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ResStam(ResNr, 11) = GResBedrag.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GResBedrag-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResBedrag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResBedrag.TextChanged
    End Sub

    Private Sub GResVloer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResVloer.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ResStam(ResNr, 12) = GResVloer.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GResVloer-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResVloer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResVloer.TextChanged

    End Sub

    Private Sub GResPlafond_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResPlafond.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ResStam(ResNr, 18) = GResPlafond.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GResPlafond-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GResPlafond_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GResPlafond.TextChanged
    End Sub

    Private Sub GUren_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GUren.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Val returns 0 for empty or non-numeric text, so those inputs are rejected along with
            ' zero and negative values, and focus is returned to the field.
            If Val(GUren.Text) <= 0 Then
                MessageBox.Show("Aantal uren mag geen nul zijn. Advies is het aantal uren van een gewone werkweek conform CAO.")
                GUren.Focus()
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GUren-LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub GZD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GZD.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Only whole loon codes from 100 to 199 inclusive pass. An empty field gives 0 and is
            ' rejected, and focus is returned.
            If Val(GZD.Text) < 100 Or Val(GZD.Text) > 199 Then
                MessageBox.Show("Voer de loonkode in waarmee u het ziekengeld wilt verlonen. Standaard is dit 103.")
                GZD.Focus()
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GZD_Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub GZD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GZD.TextChanged
    End Sub

    Private Sub GZP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GZP.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Values above 100 only raise a warning. Unlike the other checks, focus is not sent
            ' back, so the entered value stays as it is.
            If Val(GZP.Text) > 100 Then
                MessageBox.Show("Voer het percentage ziekengeld in. Maximaal 100%.")
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - GZP_Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub GZP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GZP.TextChanged
    End Sub

End Class
