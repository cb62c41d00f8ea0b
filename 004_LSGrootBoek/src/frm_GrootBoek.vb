' Lets the user edit the texts of ledger accounts 1 to 99, held in the shared array
' GrootBoekGeneral.grootBoek, working on either the master set or one employer's set depending on
' GrootBoekGeneral.masterMuteer. Choosing a list row opens an edit panel and locks navigation. OK
' writes the text into the array and refills the list, while Cancel only closes the panel. Einde,
' Terug and Printen all pass through GrootBoekOpslaan first, so unsaved edits are offered for
' saving before the form is left.
Option Explicit On

Imports LogiSal.GeneralFunctions

Public Class frm_GrootBoek
    ''' <summary>
    ''' Account number of the chosen row, which is the list position plus one. Zero means nothing
    ''' has been chosen yet, so FillListBox then leaves the selection alone. Example: clicking the
    ''' third row (SelectedIndex 2) stores 3.
    ''' </summary>
    Private selectedIndex As Integer
    ''' <summary>
    ''' Set by every OK, even if the text did not change. It is cleared only when the user answers
    ''' Yes to the save question.
    ''' </summary>
    Private gewijzigd As Boolean = False
    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""

            ' The save question comes before QuitApplication, so edits held in memory are not
            ' dropped without asking.
            GrootBoekOpslaan()
            QuitApplication()
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Terug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0 : ErBnaam = ""

            GrootBoekOpslaan()
            Dim k As New frm_KiesWerkGever : k.Show() : Me.Close()
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-cmd_Terug_Click"
            ErPres()
        End Try
    End Sub
    Private Sub frm_GrootBoek_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""

            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then   'help
                Help.ShowHelp(Me, "https://support.example/kennisbank/grootboek-salaris")
            End If
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootBoek - frm_GrootBoek_KeyDown" : ErPres()
        End Try
    End Sub
    Private Sub frm_GrootBoek_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""

            ' The employer branch calls LeesWgStam before reading the ledger, while the master
            ' branch skips it.
            If GrootBoekGeneral.masterMuteer Then
                Me.Text = "Muteren Master grootboek"
                GrootBoekGeneral.LeesGrootBoek(True)
            Else
                Me.Text = "Muteren grootboek " + WgNr
                LeesWgStam()
                GrootBoekGeneral.LeesGrootBoek(False)
            End If

            ' Filled only after the ledger has been read, so the rows show the loaded texts.
            FillListBox()
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-frm_GrootBoek_Load"
            ErPres()
        End Try

    End Sub
    Private Sub FillListBox()
        Try
            Fase = 0 : ErBnaam = ""

            lst_Rekeningen.Items.Clear()
            ' Row idx-1 shows account idx, so account 37 sits at list position 36. Entry 0 is
            ' never listed.
            For idx As Integer = 1 To 99
                lst_Rekeningen.Items.Add(CStr(idx) & " = " & GrootBoekGeneral.grootBoek(idx))
            Next idx

            ' Restores the highlight after a refill, for example after OK.
            If selectedIndex <> 0 Then lst_Rekeningen.SelectedIndex = selectedIndex - 1
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-FillListBox"
            ErPres()
        End Try
    End Sub
    Private Sub lst_Rekeningen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Rekeningen.SelectedIndexChanged
        Try
            Fase = 0 : ErBnaam = ""

            ' Converts the zero-based row to the account number. A SelectedIndex of -1 gives 0.
            selectedIndex = lst_Rekeningen.SelectedIndex + 1
            SetControls(False)
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-lst_Rekeningen_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Cancel.Click
        Try
            Fase = 0 : ErBnaam = ""

            SetControls(True)  ' keer terug naar default
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-lst_Rekeningen_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' With True, hides the edit panel and re-enables the list and the navigation buttons. With
    ''' False, loads the chosen entry into the label and textbox and disables those controls, so the
    ''' user must finish with OK or Cancel before leaving or picking another account.
    ''' </summary>
    Private Sub SetControls(ByVal defaultSetting As Boolean)
        Try
            Fase = 0 : ErBnaam = ""

            If defaultSetting Then
                lbl_GrootBoek.Visible = False
                txt_GrootBoek.Visible = False
                cmd_Ok.Visible = False
                cmd_Cancel.Visible = False

                lst_Rekeningen.Enabled = True
                cmd_Terug.Enabled = True
                cmd_Einde.Enabled = True
                cmd_Printen.Enabled = True
                cmd_VasteKoppelingen.Enabled = True
            Else
                lbl_GrootBoek.Text = "Geef de gewenste tekst voor nr. " + CStr(selectedIndex)
                txt_GrootBoek.Text = GrootBoekGeneral.grootBoek(selectedIndex)

                lbl_GrootBoek.Visible = True
                txt_GrootBoek.Visible = True
                cmd_Ok.Visible = True
                cmd_Cancel.Visible = True

                lst_Rekeningen.Enabled = False
                cmd_Terug.Enabled = False
                cmd_Einde.Enabled = False
                cmd_Printen.Enabled = False
                cmd_VasteKoppelingen.Enabled = False
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-SetControls"
            ErPres()
        End Try

    End Sub
    Private Sub cmd_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Ok.Click
        Try
            Fase = 0 : ErBnaam = ""

            gewijzigd = True
            ' Only the in-memory array changes here; nothing is written until SchrijfGrootBoek
            ' runs in GrootBoekOpslaan.
            GrootBoekGeneral.grootBoek(selectedIndex) = txt_GrootBoek.Text

            FillListBox()
            ' Comes after FillListBox, so the panel ends hidden whatever the reselection in the
            ' refill triggers.
            SetControls(True)  ' keer terug naar default
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-cmd_Ok_Click"
            ErPres()
        End Try

    End Sub
    Private Sub GrootBoekOpslaan()
        Try
            Fase = 0 : ErBnaam = ""

            If gewijzigd Then
                ' Answering No keeps gewijzigd True, so the question is asked again on the next
                ' exit path.
                If MessageBox.Show("Gegevens zijn gewijzigd. Opslaan?", _
                    "LogiSal", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    GrootBoekGeneral.SchrijfGrootBoek()
                    gewijzigd = False
                End If
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-GrootBoekOpslaan"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Printen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Printen.Click
        Try
            Fase = 0 : ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor

            GrootBoekOpslaan()
            ' This form is hidden rather than closed, so its state stays in memory.
            Me.Visible = False
            Dim k As New frm_GrootboekPrinten : k.Show()

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-cmd_Printen_Click" : ErPres()
            ' Resets the cursor on failure too, since the reset in the Try block would be skipped.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub txt_GrootBoek_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_GrootBoek.KeyPress
        Try
            Fase = 0 : ErBnaam = ""

            ' Return in the textbox acts as OK. The KeyPressEventArgs is passed as the EventArgs,
            ' which cmd_Ok_Click does not use.
            If e.KeyChar = ChrW(Keys.Return) Then
                cmd_Ok_Click(Me, e)
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-txt_GrootBoek_KeyPress"
            ErPres()
        End Try

    End Sub

    Private Sub cmd_VasteKoppelingen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_VasteKoppelingen.Click

        Try
            Fase = 0 : ErBnaam = ""

            Dim f As New frm_VasteKoppelingen
            f.StartPosition = FormStartPosition.Manual
            ' Places the dialog 100 pixels right of and 75 below this form's top-left corner.
            ' ShowDialog blocks until the dialog is closed.
            f.Location = New Point(Me.Location.X + 100, Me.Location.Y + 75)
            f.ShowDialog()

        Catch ex As Exception
            ErModule = "GrootBoek-frm_GrootBoek-cmd_VasteKoppelingen_Click" : ErPres()
        End Try

    End Sub
End Class
