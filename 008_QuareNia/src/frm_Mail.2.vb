' On closing, the form saves sender data and records the selected sender number, either on the
' user object or in a file under Pad. On key presses it turns Enter into Tab and opens online
' help. Both handlers set ErModule before calling ErPres, so the error report names the handler.
Imports LogiSal.GeneralFunctions

Partial Public Class frm_Mail
    Inherits System.Windows.Forms.Form

    Private Sub frm_Mail_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim EindAfzender As Integer = ConvertToInt32(lblAfzNr.Text)
            SchrijfAfzenders(EindAfzender)
            ' When LeaveZonderOpslaan is set, it is cleared and the handler returns, skipping the
            ' file save, the cleanup and the stored last sender number.
            If LeaveZonderOpslaan Then
                LeaveZonderOpslaan = False
                Exit Sub
            Else
                SchrijfAfzNaarBestand()
            End If

            If KomtVanHoofdmenu = False Then
                Call VerwijderGebruikteBestanden(cmdLine)
            End If
            Dim strafzender As String = lblAfzNr.Text
            ' Single digits get a leading zero, so "7" is stored as "07".
            If strafzender.Length = 1 Then
                strafzender = "0" + strafzender
            End If

            If instellingen.multiUser = "199959" Then
                gebruiker.UserAfzender = strafzender
            Else
                ErBnaam = Pad + "Maillaatste.kop"
                Dim Schr As New System.IO.StreamWriter(ErBnaam)
                Schr.WriteLine(strafzender)
                Schr.Flush()
                Schr.Close()
            End If

        Catch Ex As Exception
            ErModule = "LogiMail - frm_Mail - frm_Mail_FormClosing"
            Call ErPres()
        End Try
    End Sub

    Private Sub frm_Mail_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
    End Sub

    Private Sub frm_Mail_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Enter Then
                ' The body field keeps Enter for new lines, while elsewhere Enter moves to the
                ' next control.
                If Not Me.ActiveControl.Name = "txt_Body" Then
                    SendKeys.Send("{TAB}")
                End If
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Dim url = "https://support.example/kennisbank/"
                Help.ShowHelp(Me, url, "e-mail-instellingen-logisal")
            End If

        Catch Ex As Exception
            ErModule = "LogiMail - frm_Mail - frm_Mail_KeyDown"
            Call ErPres()
        End Try
    End Sub

End Class
