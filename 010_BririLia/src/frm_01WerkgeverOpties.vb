' Lets the user choose how salary specifications or cost-price specifications are produced for the
' current employer: for one period (optionally one department) or for all periods, in
' employee-number or employee-name order, optionally limited to employees without email or ESS.
' The choices go into shared variables such as periodeKeuze, SpecsVanAfd, AlleenZonderEmail,
' AlleenZonderEss and onderdeelKostPrijs, which the two button handlers set before calling
' WgEenPeriode or WgAlles. Those routines read and sort the employee index, select slips per
' employee, build a list through PrintVeel, hand it to a print form and hide this form. Most
' handlers clear Fase and ErBnaam first and, on error, set ErModule and call ErPres.
Imports SelnoDor
Public Class frm_01WerkgeverOpties
    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Closing raises FormClosed, which makes frm_01EmployeeKies visible again unless the
            ' application is quitting.
            Me.Close()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_WerkgeverOpties - cmd_Terug_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Unlike Terug, this also closes the employee selection form before closing this one.
            CloseForm("frm_01EmployeeKies")
            Me.Close()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_WerkgeverOpties - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
    Private Sub frm_WerkgeverOpties_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Fase = 0
            ErBnaam = ""
            If Not quitingApplication Then
                ' The form is looked up by name among the open forms, so it must still be open
                ' here for the selection screen to come back.
                Application.OpenForms.Item("frm_01EmployeeKies").Visible = True
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-FormClosed"
            ErPres()
        End Try
    End Sub
    Private Sub frm_WerkgeverOpties_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            If Not quitingApplication Then
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-frm_WerkgeverOpties_FormClosing"
            ErPres()
        End Try
    End Sub
    Private Sub frm_WerkgeverOpties_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' Enter moves focus to the next control, as Tab would, instead of acting on the
                ' focused control.
                SendKeys.Send("{TAB}")
                Exit Sub
            End If
            ' Both F1 and F2 open the help page.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/printen-logisal")
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_Werkgeveropties_KeyDown"
            ErPres()
        End Try

    End Sub
    Private Sub frm_WerkgeverOpties_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""
            Me.Text = "Specificaties van de werkgever " & ditJaar.ToString
            SetToolTips()
            lbl_Werkgever1.Text = WgNaamEven
            AlleenZonderEmail = False
            AlleenZonderEss = False
            ' The order setting is the character at zero-based index 36 (the 37th character) of
            ' WG(40); a shorter value leaves the radio buttons as designed.
            If WG(40).Length >= 37 Then
                Dim OpNummerOfNaam As Integer
                OpNummerOfNaam = ConvertToInt32(WG(40).Substring(36, 1))
                ' 0 selects number order and any other digit selects name order; if this changes a
                ' radio button, its CheckedChanged handler runs DoeRadioVolgorde, which writes the
                ' setting back through SchrijfWgStam.
                If OpNummerOfNaam = 0 Then
                    rdb_WerknemerNummer.Checked = True
                Else
                    rdb_WerknemerNaam.Checked = True
                End If
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_WerkgeverOpties - frm_WerkgeverOpties_Load"
            ErPres()
        End Try
    End Sub
    Private Sub rdb_EenPeriode_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_EenPeriode.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If rdb_EenPeriode.Checked Then
                lgs_Periode.Focus()
            Else
                lgs_Periode.Reset()
                lgs_Afdeling.Reset()
                periodeKeuze = 0
            End If
            ' The period and department inputs are only editable while one period is chosen.
            lbl_Periode.Enabled = rdb_EenPeriode.Checked
            lgs_Periode.Enabled = rdb_EenPeriode.Checked
            lbl_Afdeling.Enabled = rdb_EenPeriode.Checked
            lgs_Afdeling.Enabled = rdb_EenPeriode.Checked
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-rdb_EenPeriode_CheckedChanged"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_SalarisSpecificatie_Click(sender As Object, e As EventArgs) Handles cmd_SalarisSpecificatie.Click
        Try
            Fase = 0
            ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor
            ' False makes WgEenPeriode and WgAlles open the slip print form rather than the
            ' cost-price form.
            onderdeelKostPrijs = False
            ' The checkbox states are re-read here, which restores filters that a cost-price run
            ' may have cleared.
            AlleenZonderEmail = chk_GeenEmail.Checked
            AlleenZonderEss = chk_ZonderEss.Checked
            ' WgEenPeriode and WgAlles take DSteller still being 0 after their loop as "no slips
            ' found", so it must start at 0 for each run.
            DSteller = 0
            VanForm = "WerkGeverOpties"
            ' Period 0 means no period was entered, so single-period mode is refused until one is
            ' given.
            If rdb_EenPeriode.Checked And lgs_Periode.GetalAsInteger = 0 Then
                MessageBox.Show("Geef een periodenummer.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lgs_Periode.Focus()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            If rdb_EenPeriode.Checked Then
                ' The chosen period and department are stored in shared variables before
                ' WgEenPeriode runs.
                periodeKeuze = lgs_Periode.GetalAsInteger
                SpecsVanAfd = lgs_Afdeling.GetalAsInteger
                WgEenPeriode()
                Exit Sub
            End If
            WgAlles()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErModule = "PrintenSlips-frm_WerkgeverOpties-cmd_SalarisSpecificatie_Click"
            ErPres()
        End Try
    End Sub
    Private Sub WgEenPeriode()
        Dim salarisSpecificaties As New List(Of objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""
            LeesEmpDex()
            Fase = 4
            ' Setting "1" sorts by name; any other value sorts by number.
            If instellingen.werkNemerVolgorde = "1" Then
                WerkNemerSorteer(False)
                'naam
            Else
                WerkNemerSorteer(True)
                'Nummer
            End If
            Oude = EmpDex(23)
            Oude = EmpDex(24)
            Fase = 8
            ' EmpDex is walked from index 1 to EmpLaatste; the employee number is the first four
            ' characters of each entry, e.g. "0123Jansen" gives "0123", and an entry shorter than
            ' four characters throws.
            For k = 1 To EmpLaatste
                EmpNr = EmpDex(k).Substring(0, 4)
                KiesSlipPer()
            Next
            Fase = 11
            If DSteller = 0 Then
                MessageBox.Show("Geen slips gevonden.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Fase = 15
            ' PrintVeel receives the new list, and this same list object is then handed to the
            ' print form.
            PrintVeel(salarisSpecificaties)
            Fase = 19
            If onderdeelKostPrijs Then
                Fase = 23
                Dim frm_PrintKostPrijs As New frm_01PrintKostPrijs With {
                    .SetkostPrijsSpecificatie = salarisSpecificaties
                }
                frm_PrintKostPrijs.Show()
            Else
                Fase = 27
                Dim frm_PrintSlipFile As New frm_01PrintSlipFile With {
                    .SetSalarisSpecificatie = salarisSpecificaties
                }
                frm_PrintSlipFile.Show()
            End If
            ' The form is hidden, not closed, so it stays in the open-forms collection; on the "no
            ' slips" path it stays visible.
            Me.Visible = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErModule = "PrintenSlips - frm_WerkgeverOpties - WgEenPeriode"
            ErPres()
        End Try
    End Sub
    Private Sub WgAlles()
        Dim salarisSpecificaties As New List(Of objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor
            ' Printing everything needs confirmation; No restores the cursor and does nothing.
            If MessageBox.Show("U wilt alle slips van alle werknemers van de werkgever " & WgNr & " printen (eerst naar scherm)?", "LogiSal", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            LeesEmpDex()
            If instellingen.werkNemerVolgorde = "1" Then
                WerkNemerSorteer(False)
            Else
                WerkNemerSorteer(True)
            End If
            ' Same walk as in WgEenPeriode, but KiesSlip is used instead of KiesSlipPer because no
            ' single period is chosen.
            For k = 1 To EmpLaatste
                EmpNr = EmpDex(k).Substring(0, 4)
                KiesSlip()
            Next
            If DSteller = 0 Then
                MessageBox.Show("Geen slips gevonden.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            PrintVeel(salarisSpecificaties)
            If onderdeelKostPrijs Then
                Dim frm_PrintKostPrijs As New frm_01PrintKostPrijs With {
                    .SetkostPrijsSpecificatie = salarisSpecificaties
                }
                frm_PrintKostPrijs.Show()
            Else
                Dim frm_PrintSlipFile As New frm_01PrintSlipFile With {
                    .SetSalarisSpecificatie = salarisSpecificaties
                }
                frm_PrintSlipFile.Show()
            End If
            Me.Visible = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErModule = "PrintenSlips-frm_WerkgeverOpties-WgAlles"
            ErPres()
        End Try
    End Sub
    Private Sub chk_GeenEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chk_GeenEmail.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            AlleenZonderEmail = chk_GeenEmail.Checked
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-chk_GeenEmail_CheckedChanged"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_KostPrijs_Click(sender As Object, e As EventArgs) Handles cmd_KostPrijs.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Repaints the form before the possibly long selection run starts.
            Me.Refresh()
            DSteller = 0
            ' True makes WgEenPeriode and WgAlles open the cost-price form instead of the slip
            ' form.
            onderdeelKostPrijs = True
            VanForm = "WerkGeverOpties"
            ' The email and ESS filters apply only to salary specifications, so they are cleared
            ' for this run; the checkboxes stay checked.
            If AlleenZonderEmail Then
                MessageBox.Show("De optie 'Alleen werknemers zonder emailadres' geldt alleen voor salarisspecificaties.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                AlleenZonderEmail = False
            End If
            If AlleenZonderEss Then
                MessageBox.Show("De optie 'Alleen werknemers zonder ESS' geldt alleen voor salarisspecificaties.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                AlleenZonderEss = False
            End If
            If rdb_EenPeriode.Checked And lgs_Periode.GetalAsInteger = 0 Then
                MessageBox.Show("Geef een periodenummer.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lgs_Periode.Focus()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            If rdb_EenPeriode.Checked Then
                periodeKeuze = lgs_Periode.GetalAsInteger
                SpecsVanAfd = lgs_Afdeling.GetalAsInteger
                WgEenPeriode()
                Exit Sub
            End If
            WgAlles()
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-cmd_KostPrijs_Click"
            ErPres()
        End Try
    End Sub
    Private Sub SetToolTips()
        ' One ToolTip instance serves both buttons, which get the same text.
        Dim newtoolTip As ToolTip = New ToolTip
        Try
            Fase = 0
            ErBnaam = ""
            newtoolTip.SetToolTip(cmd_SalarisSpecificatie, "Direct printen of mailen.")
            newtoolTip.SetToolTip(cmd_KostPrijs, "Direct printen of mailen.")
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-SetToolTips"
            ErPres()
        End Try
    End Sub
    Private Sub rdb_Alleperiodes_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_Alleperiodes.CheckedChanged

    End Sub
    Private Sub chk_ZonderEss_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ZonderEss.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            ' Keeps the shared filter in step with the checkbox as soon as it changes, like the
            ' email checkbox handler.
            AlleenZonderEss = chk_ZonderEss.Checked
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-chk_GeenEss_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerknemerNaam_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_WerknemerNaam.CheckedChanged
        ' Both radio buttons share one handler, because unchecking one and checking the other each
        ' raise CheckedChanged.
        DoeRadioVolgorde()
    End Sub
    Private Sub rdb_WerknemerNummer_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_WerknemerNummer.CheckedChanged
        DoeRadioVolgorde()
    End Sub
    Private Sub DoeRadioVolgorde()
        Try
            ' EmpsOpNaam follows the name radio button, so it is False whenever number order is
            ' selected.
            EmpsOpNaam = rdb_WerknemerNaam.Checked
            ' Pads WG(40) with "0" until it has at least 37 characters, e.g. 30 characters gets
            ' seven zeros, so position 37 exists before it is replaced.
            Do Until WG(40).Length > 36
                WG(40) += "0"
            Loop
            If EmpsOpNaam Then
                ' "1" stores name order and "0" number order, the same values the Load handler
                ' reads back.
                WG(40) = VervangDeelString(WG(40), 37, "1")
            Else
                WG(40) = VervangDeelString(WG(40), 37, "0")
            End If
            ' The setting is saved at once, so every change of the radio buttons is written
            ' through SchrijfWgStam.
            SchrijfWgStam()
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_WerkgeverOpties-DoeRadioVolgorde"
            ErPres()
        End Try
    End Sub

End Class
