Imports SelnoDor

''' <summary>
''' Multi-user login: the user picks a name from Users() (SUP and userlist.kop) and gives that
''' user's password. OK reads the user's file into gebruiker.
''' </summary>
Public Class frm_LoginUser
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbo_Gebruiker As New ComboBox
    Friend WithEvents txt_Wachtwoord As New TextBox
    Friend WithEvents cmd_Ok As New Button
    Friend WithEvents cmd_Cancel As New Button

    Public Sub New()
        Try
            Fase = 0 : ErBnaam = ""
            Text = "Login LogiSal"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False : MinimizeBox = False
            ClientSize = New Size(300, 130)
            Dim lbl_Gebruiker As New Label With {.Text = "Gebruiker", .Location = New Point(13, 19), .AutoSize = True}
            Dim lbl_Wachtwoord As New Label With {.Text = "Geef wachtwoord", .Location = New Point(13, 55), .AutoSize = True}
            cbo_Gebruiker.DropDownStyle = ComboBoxStyle.DropDownList
            cbo_Gebruiker.SetBounds(117, 16, 100, 21)
            txt_Wachtwoord.PasswordChar = "*"c
            txt_Wachtwoord.SetBounds(117, 52, 100, 20)
            cmd_Ok.Text = "&Ok" : cmd_Ok.SetBounds(16, 90, 95, 25)
            cmd_Cancel.Text = "&Cancel" : cmd_Cancel.SetBounds(117, 90, 95, 25)
            AcceptButton = cmd_Ok : CancelButton = cmd_Cancel
            Controls.AddRange(New Control() {lbl_Gebruiker, cbo_Gebruiker, lbl_Wachtwoord, txt_Wachtwoord, cmd_Ok, cmd_Cancel})
            ' Only slots 0 to 10 of Users() are offered, and empty or all-blank names are skipped.
            ' The list position therefore need not match the Users() index, but the order is kept.
            For n = 0 To 10
                If Users(n) <> "" AndAlso Users(n).Trim.Length <> 0 Then cbo_Gebruiker.Items.Add(Users(n))
            Next
            ' When no user name is filled in, nothing is selected. SelectedIndex then stays -1, so
            ' OK does nothing.
            If cbo_Gebruiker.Items.Count > 0 Then cbo_Gebruiker.SelectedIndex = 0
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LoginUser - New"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' With no user chosen, the click is ignored and the dialog stays open.
            If cbo_Gebruiker.SelectedIndex = -1 Then Exit Sub
            ' The password in the user's file is coded as frm_Gebruiker writes it.
            gebruiker = New objUser
            gebruiker.ReadFile(instellingen, cbo_Gebruiker.Text)
            ' The frm_Gebruiker instance is made only to call GetWachtWoord, and Using disposes it
            ' right after.
            Using frm As New frm_Gebruiker
                ' Ordinal comparison: the typed text must match exactly, case included.
                If String.Equals(txt_Wachtwoord.Text, frm.GetWachtWoord(gebruiker.wachtWoord), StringComparison.Ordinal) Then
                    ' Setting DialogResult OK is what tells the caller of ShowDialog that the
                    ' login succeeded.
                    DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    MessageBox.Show("Wachtwoord is niet juist.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The field is cleared and focused so the user can retype. The dialog stays
                    ' open.
                    txt_Wachtwoord.Text = "" : txt_Wachtwoord.Focus()
                End If
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LoginUser - cmd_Ok_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Cancel_Click(sender As Object, e As EventArgs) Handles cmd_Cancel.Click
        ' Cancel is returned to the caller, and gebruiker is left unchanged.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
