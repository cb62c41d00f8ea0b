' Options step of a multi-form import wizard, where the user decides whether to carry over
' employee numbers and whether to use a three-digit code. Load restores the code checkbox from the
' shared Klk flag. The Next button validates the code and writes NummerOvernemen, Klk, KCum and
' ImpLK into shared state before showing Frm7WgEmps. Previous goes back to Frm5LAcontr. Every
' handler catches exceptions, stores a location label in ErModule and calls ErPres.
Imports SelnoDor

Public Class Frm6Opties

    Private Sub Frm6Opties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            ' Enter is turned into Tab so the keyboard moves through fields, and marking it
            ' handled stops the default Enter processing.
            If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : e.Handled = True : Exit Sub
            ' F1 and F2 both open the local help file.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then Help.ShowHelp(Me, Localhelp) : e.Handled = True : Exit Sub
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm6Opties - Frm_KeyDown" : ErPres()
        End Try
    End Sub

    Private Sub Frm6Opties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Restoring the checkbox from the shared flag keeps the last choice when the user
            ' returns to this step.
            If Klk = True Then ChkLK.Checked = True Else ChkLK.Checked = False
            ' The text box is editable only while the box is ticked, the same rule that
            ' ChkLK_Click applies.
            TxtLk.Enabled = ChkLK.Checked
            Oude = "Bepaal hieronder uw keuze voor de verschillende mogelijkheden"
            Oude &= vbCr : Oude &= vbCr
            Oude &= "Er kunnen tijdens het importeren meldingen komen."
            Oude &= vbCr
            lbl_FormTitle.Text = Oude
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm6Opties - FrmLoad"
            ErPres()
        End Try
    End Sub


    Private Sub cmd_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim helppagina As String
            helppagina = "http://www.helpdesk.example/html/helpdesk/Importeren_Werknemers.htm"
            Process.Start(helppagina)
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm6Opties - cmd_Help_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm6Opties - cmd_Einde_Click" : ErPres()
        End Try
    End Sub

    Private Sub CmdVorige_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdVorige.Click
        Try
            ' The previous form is shown before this one closes.
            Frm5LAcontr.Show() : Me.Close()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm6Opties - cmd_Vorige_Click" : ErPres()
        End Try
    End Sub

    Private Sub ChkLK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLK.Click
        Try
            ' Keeps the text box enabled state in step with the checkbox on every click.
            If ChkLK.Checked = True Then
                TxtLk.Enabled = True
            Else
                TxtLk.Enabled = False
            End If
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm6Opties - cmd_Lk_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Volgende_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Volgende.Click
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 5
            If ChkLK.Checked = True Then
                ' The length check runs first, so "12" and "1234" are rejected here.
                If Len(TxtLk.Text) <> 3 Then
                    MessKop = "LogiSal Import Derden" : MessBody = "Geef een loonkode van 3 posities"
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' The accepted range is 100 to 199 inclusive. For example, "150" passes, while
                ' "099" has length 3 but Val gives 99 and is rejected. Val reads only the leading
                ' digits, so "1a5" gives 1 and is rejected.
                If Val(TxtLk.Text) < 100 Or Val(TxtLk.Text) > 199 Then
                    MessKop = "LogiSal Import Derden" : MessBody = "Geef een bestaande loonkode van 100 t/m 199"
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            Fase = 17
            If ChkEmpNumMee.Checked = False Then
                NummerOvernemen = False
            Else
                NummerOvernemen = True
            End If
            ' KCum is reset to False on every successful pass.
            Fase = 23 : KCum = False


            If ChkLK.Checked = False Then
                Klk = False
            Else
                Klk = True
            End If

            ' The text is copied whether or not the box is ticked.
            ImpLK = TxtLk.Text
            Frm7WgEmps.Show()
            ' This form is hidden rather than closed, unlike on the Previous path.
            Me.Hide()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm6Opties - cmd_Volgende_Click" : ErPres()
        End Try
    End Sub
End Class
