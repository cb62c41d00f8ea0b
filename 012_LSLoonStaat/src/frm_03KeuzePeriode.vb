' Lets the user choose which periods and which blocks a statement covers, then builds one
' objLoonStaatPrint and hands it to frm_03PrintLoonStaat. The choice is all periods, a range of
' period numbers or a day/month range. The controls write each choice into shared flags in
' LoonStaatGeneral (keuzePeriode, keuzeTijdvak, LSperiodeKeuze). GetParameters restores stored
' choices on load, and SetParameters saves them on print or on going back. Printing runs in a
' fixed order: save, check, fill the header, gather employee data, drop employees without data,
' sort, write the optional CSV, then show the print form. Every handler resets Fase and Erbnaam
' first, and on an exception sets ErModule to its own location before calling ErPres.
Imports System.Drawing.Printing ' nodig voor printen
Imports System.Data.SqlClient
Imports LS_LoonStaat.objLoonStaatBegrenzing
Imports LS_LoonStaat.LoonStaatGeneral
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    Friend WithEvents rdb_Periode As System.Windows.Forms.RadioButton
    Friend WithEvents chk_AllePeriodes As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_Einde As System.Windows.Forms.Button
    Friend WithEvents cmd_Terug As System.Windows.Forms.Button
    Friend WithEvents cmd_Printen As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_FormTitle As System.Windows.Forms.Label
    Friend WithEvents pcb_Logo As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Period-number bounds: filled with 1 and WG(27) when rdb_Periode becomes checked, and cleared
    ''' and disabled when the day/month range or all periods is chosen.
    ''' </summary>
    Friend WithEvents lgs_PeriodeVan As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_PeriodeTM As SelnoDor.LogiSalNumberBox
    ''' <summary>
    ''' Day/month bounds: filled with text such as "01/01" when rdb_Tijdvak becomes checked, and
    ''' cleared and disabled otherwise.
    ''' </summary>
    Friend WithEvents lgs_TijdvakVan As SelnoDor.LogiSalDateBox
    Friend WithEvents lgs_TijdvakTM As SelnoDor.LogiSalDateBox
    ''' <summary>
    ''' Block and output options; each label handler at the end of the class flips one of these
    ''' boxes.
    ''' </summary>
    Friend WithEvents chk_TotaalLijst As System.Windows.Forms.CheckBox
    Friend WithEvents chk_AsciiBestand As System.Windows.Forms.CheckBox
    Friend WithEvents grp_Blokken As System.Windows.Forms.GroupBox
    Friend WithEvents chk_SpecificatieInhoudingen As System.Windows.Forms.CheckBox
    Friend WithEvents chk_LoonstaatLogiSal As System.Windows.Forms.CheckBox
    Friend WithEvents chk_LoonstaatWettelijk As System.Windows.Forms.CheckBox
    Friend WithEvents chk_LoonCodes As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Diversen As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SpecificatiePremiesWg As System.Windows.Forms.CheckBox
    Friend WithEvents chk_MutatieLijsten As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GrondslagenOpbouw As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Reserveringen As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Shown only when all employees are processed, with Maximum set from EmpLaatste; it is filled
    ''' just before the print form opens and hidden on every exit path that restores the buttons.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

#Region " Command Buttons "

    ''' <summary>
    ''' Closes frm_03KiesWerkNemer by name through CloseForm before closing this form, so both
    ''' screens go away together.
    ''' </summary>
    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            Erbnaam = ""

            CloseForm("frm_03KiesWerkNemer")
            Me.Close()
        Catch ex As Exception
            ' ErPres reports the failure using this location text, so each handler sets its own
            ' before calling it.
            ErModule = "LoonStaat - frm_03KeuzePeriode - cmd_Einde_Click"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Goes back one step. SetParameters is passed False here and its result is ignored, while the
    ''' print path passes True and stops on failure. Closing then runs FormClosing, which makes
    ''' frm_03KiesWerkNemer visible again.
    ''' </summary>
    Private Sub cmd_Terug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            Erbnaam = ""

            Call SetParameters(False)

            Me.Close()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - cmd_Terug_Click"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region " Form "

    ''' <summary>
    ''' Runs each time the form regains focus, for example when it is shown again after the print
    ''' form. It undoes the disabled buttons and wait cursor that cmd_Printen_Click leaves behind
    ''' when it hides the form.
    ''' </summary>
    Private Sub frm_03KeuzePeriode_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try

            Me.cmd_Printen.Text = "&Printen"
            Me.cmd_Printen.Enabled = True
            Me.cmd_Terug.Enabled = True
            Me.cmd_Einde.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Refresh()

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - Activated"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Every close, whether from Terug, Einde or the window itself, passes through here.
    ''' </summary>
    Private Sub frm_03KeuzePeriode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            Erbnaam = ""

            ' frm_03KiesWerkNemer is reshown only when the whole application is not shutting down.
            If Not quitingApplication Then
                frm_03KiesWerkNemer.Visible = True
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - frm_03KeuzePeriode_FormClosing"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub frm_03KeuzePeriode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            Erbnaam = ""

            ' Enter moves focus to the next control by sending a Tab key; Handled stops the Enter
            ' from reaching the focused control as well.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            End If

            ' F1 and F2 both open the help page.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/loonstaat")
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - frm_Keydown"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the caption and title first, then restores the saved choices with GetParameters as the
    ''' last step.
    ''' </summary>
    Private Sub frm_03KeuzePeriode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Fase = 0
            Erbnaam = ""

            SetToolTips()

            Me.Text = LoonStaatGeneral.formCaption.Trim & " " & WgNr
            lbl_FormTitle.Text = LoonStaatGeneral.labelTekst

            ' Totals for the employer alone only make sense when all employees are selected, so
            ' the flag is forced off for a single employee.
            If Not LoonStaatGeneral.alleWerkNemers Then
                LoonStaatGeneral.alleenTotalenWerkgever = False
            End If

            GetParameters()

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-frm_03KeuzePeriode_Load"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Switches the period controls between all-periods mode and range mode. With True it clears
    ''' both radio buttons and all four bounds and disables them. With False it enables them and
    ''' checks rdb_Periode, whose handler then fills the bounds with 1 and WG(27).
    ''' </summary>
    Private Sub SetControls(ByVal AllePeriodes As Boolean)
        Try
            Fase = 0
            Erbnaam = ""

            If AllePeriodes Then
                ' Focus moves to the print button first, so it does not stay on a bound that is
                ' about to be disabled.
                Me.cmd_Printen.Focus()
                Me.rdb_Periode.Checked = False
                Me.rdb_Tijdvak.Checked = False
                Me.lgs_PeriodeVan.Reset()
                Me.lgs_PeriodeTM.Reset()
                Me.lgs_TijdvakVan.Reset(False)
                Me.lgs_TijdvakTM.Reset(False)
            End If

            rdb_Periode.Enabled = Not AllePeriodes
            rdb_Tijdvak.Enabled = Not AllePeriodes

            lgs_PeriodeVan.Enabled = Not AllePeriodes
            lgs_PeriodeTM.Enabled = Not AllePeriodes
            lgs_TijdvakVan.Enabled = Not AllePeriodes
            lgs_TijdvakTM.Enabled = Not AllePeriodes

            ' Range mode defaults to period numbers. In all-periods mode this repeats the
            ' unchecking done above.
            rdb_Periode.Checked = Not AllePeriodes

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-SetControls"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub chk_AllePeriodes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_AllePeriodes.CheckedChanged
        Try
            Fase = 0
            Erbnaam = ""

            ' LSperiodeKeuze is always the inverse of the all-periods box: checked means no period
            ' choice.
            LoonStaatGeneral.LSperiodeKeuze = Not chk_AllePeriodes.Checked
            SetControls(chk_AllePeriodes.Checked)
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-chk_AllePeriodes_CheckedChanged"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps keuzePeriode equal to the radio button's state. The Else branch runs when the
    ''' day/month range is chosen or SetControls unchecks this button, so the flag cannot stay True
    ''' after the mode changes.
    ''' </summary>
    Private Sub rdb_Periode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_Periode.CheckedChanged
        Try
            Fase = 0
            Erbnaam = ""

            If rdb_Periode.Checked Then
                LoonStaatGeneral.keuzePeriode = True
                Me.lgs_PeriodeVan.AddValue(1)
                ' The upper bound comes from WG(27), so the default range runs from period 1 to
                ' that value.
                Me.lgs_PeriodeTM.AddValue(GeneralFunctions.WG(27))
                Me.lgs_PeriodeVan.Enabled = True
                Me.lgs_PeriodeTM.Enabled = True
                Me.lgs_TijdvakVan.Reset(False)
                Me.lgs_TijdvakVan.Enabled = False
                Me.lgs_TijdvakTM.Reset(False)
                Me.lgs_TijdvakTM.Enabled = False
                lgs_PeriodeVan.Focus()
            Else
                LoonStaatGeneral.keuzePeriode = False
            End If
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-rdb_Periode_CheckedChanged"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of rdb_Periode_CheckedChanged for the day/month range: it sets keuzeTijdvak, fills
    ''' the bounds and clears and disables the period-number bounds.
    ''' </summary>
    Private Sub rdb_Tijdvak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_Tijdvak.CheckedChanged
        Try
            Fase = 0
            Erbnaam = ""


            If rdb_Tijdvak.Checked Then
                LoonStaatGeneral.keuzeTijdvak = True
                Me.lgs_TijdvakVan.AddValue("01/01", False)
                ' Only the first five characters of WG(28) are used, in the same form as the
                ' "01/01" start value. A value shorter than five characters makes Substring throw,
                ' and the Catch below then reports it.
                Me.lgs_TijdvakTM.AddValue(GeneralFunctions.WG(28).Substring(0, 5), False)
                lgs_TijdvakVan.Enabled = True
                lgs_TijdvakTM.Enabled = True
                Me.lgs_PeriodeVan.Reset()
                Me.lgs_PeriodeVan.Enabled = False
                Me.lgs_PeriodeTM.Reset()
                Me.lgs_PeriodeTM.Enabled = False
                lgs_TijdvakVan.Focus()
            Else
                LoonStaatGeneral.keuzeTijdvak = False
            End If
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-rdb_Tijdvak_CheckedChanged"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the print object step by step; any step that returns early leaves the form visible.
    ''' </summary>
    Private Sub cmd_Printen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Printen.Click
        Dim teller As Integer = 0
        Dim index As Integer = 0
        Dim loonStaatPrint As New objLoonStaatPrint
        Dim j As Integer = 0

        Try
            Fase = 0
            Erbnaam = ""
            ' These two flags are reset before each run, so a previous run cannot affect this one.
            InclAant = False
            geenSlips = False

            ' Buttons are disabled and the cursor set to wait for the whole run;
            ' HerstelPrintKnoppen or Activated turns them back on.
            cmd_Printen.Text = "Moment a.u.b."
            cmd_Printen.Enabled = False
            cmd_Terug.Enabled = False
            cmd_Einde.Enabled = False
            Cursor = Cursors.WaitCursor
            Refresh()

            ' LeesEmpDex is read before the bar is sized, because EmpLaatste comes from it. For
            ' example, EmpLaatste 40 gives Maximum 42.
            GeneralFunctions.LeesEmpDex()
            If LoonStaatGeneral.alleWerkNemers Then
                ProgressBar1.Maximum = EmpLaatste + 2
                ProgressBar1.Minimum = 0
                ProgressBar1.Visible = True
            End If
            Me.Refresh()

            'parameters opslaan
            If Not SetParameters(True) Then
                HerstelPrintKnoppen()
                Exit Sub
            End If

            ' Stops when the chosen periods fail PeriodeChecks.
            If Not PeriodeChecks() Then
                Exit Sub
            End If

            ' Header fields shared by every printed page: title, print moment, employer number
            ' with WG(01), and the period text.
            loonStaatPrint.reportTitle = formCaption
            loonStaatPrint.printTijd = "geprint: " & DateTime.Today.ToShortDateString() & " " & DateTime.Now.ToShortTimeString
            loonStaatPrint.werkGeverNaam = WgNr & " " & WG(01)
            loonStaatPrint.periodeString = CreatePeriodeString()

            ' Totals for all wage codes take a separate path that fills and handles loonStaatPrint
            ' itself, so nothing below runs.
            If LoonStaatGeneral.alleenTotalenAlleLooncodes Then
                GetTotalenAlleLooncodes(loonStaatPrint)
                Exit Sub
            End If

            ' The wage-code dialog works on the same print object. OK takes back its version;
            ' cancel restores the buttons and abandons the run.
            If LoonStaatGeneral.blokLoonCodes Then
                'loondcodes definten selecteren
                Dim frList As New frm_03LoonCodes
                frList.LoonStaatPrint = loonStaatPrint
                If frList.ShowDialog = Windows.Forms.DialogResult.OK Then
                    loonStaatPrint = frList.LoonStaatPrint
                Else
                    HerstelPrintKnoppen()
                    Exit Sub
                End If
            End If

            ' The reservation headers are filled into the print object's own collection.
            If LoonStaatGeneral.blokReserveringen Then
                'reserveringen headers opzoeken
                GetReserveringHeaders(loonStaatPrint.reserveringHeaders)
            End If

            ' Data is gathered either for all employees or for one. For one employee,
            ' GetGegevensEenWerkNemer can set geenSlips, which ends the run here.
            If LoonStaatGeneral.alleWerkNemers Then
                'van alle werknemers het bruto bedrag opzoeken en bepalen welkeverloond hebben en niet 0
                GetGegevensAlleWerkNemers(loonStaatPrint)
            Else
                'van de stopgezette werknemer het bruto bedrag opzoeken
                GetGegevensEenWerkNemer(loonStaatPrint)
                If LoonStaatGeneral.geenSlips Then
                    Exit Sub
                End If
            End If

            'remove werknemers zonder loonstaat data
            VerwijderLegeWerknemers(loonStaatPrint)

            'gevlterde list in logische volgorde zetten
            If instellingen.werkNemerVolgorde = "1" Then
                ' Setting "1" orders employees by doelgroepVolgNr. OrderBy is a stable sort, so
                ' employees with equal numbers keep the order in which they were gathered.
                loonStaatPrint.listLoonStaatWerknemer = loonStaatPrint.listLoonStaatWerknemer.OrderBy(Function(f) f.doelgroepVolgNr).ToList
            End If

            ' Employees without data have already been removed, so an empty list means nothing in
            ' the selection produced a statement.
            If loonStaatPrint.listLoonStaatWerknemer.Count = 0 Then
                Dim Msg As String
                Msg = "Geen data om te printen"
                MessageBox.Show(Msg, applicationTitle,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                ProgressBar1.Visible = False
                Exit Sub
            End If

            'Als er naar Ascii Bestand gekeken moet worden
            If chk_AsciiBestand.Checked = True Then
                'eerst bestand aanmaken en pad teruggeven
                If CreateCsvBestand(loonStaatPrint) = False Then Exit Sub
            End If

            ' The print form receives the filled object and is shown modeless, so this method
            ' continues right after Show.
            Dim frm = New frm_03PrintLoonStaat
            frm.SetLoonStaatPrint = loonStaatPrint

            ' The bar is set full just before hiding, so it never shows a partial value when the
            ' form comes back.
            ProgressBar1.Value = ProgressBar1.Maximum
            frm.Show()
            Cursor = Cursors.Default
            cmd_Printen.Text = "Printen"
            ProgressBar1.Visible = False

            ' Hidden rather than closed: a Close would run FormClosing and bring
            ' frm_03KiesWerkNemer back. Hiding keeps the choices for when this form is shown again
            ' and Activated re-enables the buttons.
            Me.Visible = False
            ProgressBar1.Visible = False

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-cmd_Printen_Click"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Restores the idle state after an abandoned run, matching Activated and also hiding the
    ''' progress bar.
    ''' </summary>
    Private Sub HerstelPrintKnoppen()
        cmd_Printen.Text = "&Printen"
        cmd_Printen.Enabled = True
        cmd_Terug.Enabled = True
        cmd_Einde.Enabled = True
        Cursor = Cursors.Default
        ProgressBar1.Visible = False
        Refresh()
    End Sub
    ''' <summary>
    ''' Flips the totals-list box, so clicking the label acts like clicking the box and raises its
    ''' CheckedChanged event.
    ''' </summary>
    Private Sub lbl_TotaalLijst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_TotaalLijst.Checked = Not chk_TotaalLijst.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_TotaalLijst_Click"
            Call GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Label counterpart of the CSV-file option; the flipped state is read by cmd_Printen_Click
    ''' when deciding to call CreateCsvBestand.
    ''' </summary>
    Private Sub lbl_AsciiBestand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_AsciiBestand.Checked = Not chk_AsciiBestand.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_AsciiBestand_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Flips the statutory statement block box.
    ''' </summary>
    Private Sub lbl_LoonstaatWettelijk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_LoonstaatWettelijk.Checked = Not chk_LoonstaatWettelijk.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_LoonstaatWettelijk_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Flips the LogiSal statement block box.
    ''' </summary>
    Private Sub lbl_LoonstaatLogiSal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_LoonstaatLogiSal.Checked = Not chk_LoonstaatLogiSal.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_LoonstaatLogiSal_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Flips the deductions specification box.
    ''' </summary>
    Private Sub lbl_SpecificatiInhoudingen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_SpecificatieInhoudingen.Checked = Not chk_SpecificatieInhoudingen.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_SpecificatiInhoudingen_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Flips the employer premiums specification box.
    ''' </summary>
    Private Sub lbl_SpecificatiePremiesWg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_SpecificatiePremiesWg.Checked = Not chk_SpecificatiePremiesWg.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_SpecificatiePremiesWg_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Flips the miscellaneous block box.
    ''' </summary>
    Private Sub lbl_Diversen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_Diversen.Checked = Not chk_Diversen.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_Diversen_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Flips the wage codes block box. When that block is selected, printing opens the wage-code
    ''' dialog.
    ''' </summary>
    Private Sub lbl_LoonCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_LoonCodes.Checked = Not chk_LoonCodes.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_LoonCodes_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Flips the reservations block box. When that block is selected, printing first looks up the
    ''' reservation headers.
    ''' </summary>
    Private Sub lbl_Reserveringen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Fase = 0
            Erbnaam = ""
            chk_Reserveringen.Checked = Not chk_Reserveringen.Checked
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-lbl_Reserveringen_Click"
            Call GeneralFunctions.ErPres()
        End Try

    End Sub

#End Region

End Class
