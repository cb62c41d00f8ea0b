' Handles the form's closing and key events: closing shows frmEmolu again unless the application
' is quitting or the close came from code, and key presses turn Enter into Tab and F1 or F2 into
' opening help.
Option Strict Off
Option Explicit On
Imports LogiSal.GeneralFunctions
Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    Private Sub FrmSlipZien_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub
    Private Sub FrmSlipZien_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' If frmEmolu is not open, the lookup gives Nothing and the failure is swallowed by
            ' the empty Catch.
            If quitingApplication = False And throughCode = False Then Application.OpenForms("frmEmolu").Visible = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmSlipZien_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try

            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Enter Then    'Converts the Enterkey into a Tab!
                SendKeys.Send("{TAB}")
                ' Suppressing the key keeps the Enter itself from reaching the focused control
                ' after the Tab is sent.
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/berekenen-algemeen")
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ' Set ErModule before calling ErPres so the error is reported under this module's
            ' label.
            ErModule = "PelsalixW dn Keydown"
            ErPres()
        End Try

    End Sub

End Class
