' Checks a password against instellingen.wachtWoord: pressing Enter in the password box or
' clicking OK closes the form with DialogResult.OK on a match, and Cancel closes it with
' DialogResult.Cancel. Each handler first resets Fase and ErBnaam, and on an exception sets
' ErModule to its own name before calling ErPres.
Imports SelnoDor

Public Class frm_Login

    Private Sub txt_Wachtwoord_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Wachtwoord.KeyPress
        ' Set only on a match, so the explicit Close at the end runs just for a correct password.
        Dim teller As Boolean = False
        Try
            Fase = 0 : ErBnaam = ""
            If e.KeyChar = ChrW(Keys.Enter) Then
                ' Ordinal comparison is case-sensitive, so "Abc" does not match "abc".
                If String.Equals(txt_Wachtwoord.Text, instellingen.wachtWoord, StringComparison.Ordinal) Then
                    teller = True : DialogResult = DialogResult.OK
                Else
                    ' Retry clears the box for another attempt; any other answer sets
                    ' DialogResult.Cancel.
                    If MessageBox.Show("Wachtwoord is niet juist.", "LogiSal", MessageBoxButtons.RetryCancel,
                                       MessageBoxIcon.Information) = Windows.Forms.DialogResult.Retry Then
                        txt_Wachtwoord.Text = "" : txt_Wachtwoord.Focus()
                    Else
                        DialogResult = DialogResult.Cancel
                    End If
                End If
            End If
            If teller Then Me.Close()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_Login - txt_Wachtwoord_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click
        Try
            Fase = 0 : ErBnaam = ""
            If String.Equals(txt_Wachtwoord.Text, instellingen.wachtWoord, StringComparison.Ordinal) Then
                DialogResult = DialogResult.OK
                Me.Close()
            Else
                ' Unlike the Enter path, a wrong password here offers no cancel choice and only
                ' clears the box.
                MessageBox.Show("Wachtwoord is niet juist.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txt_Wachtwoord.Text = "" : txt_Wachtwoord.Focus()
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_Login - cmd_Ok_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Cancel_Click(sender As Object, e As EventArgs) Handles cmd_Cancel.Click
        Try
            Fase = 0 : ErBnaam = ""
            DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_Login - cmd_Cancel_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frm_Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Login LogiSal "
    End Sub
End Class
