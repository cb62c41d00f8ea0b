' Manages closing and help keys for the scripts form. Closing shows frmKies again unless the
' application is quitting, and F1 or F2 opens the help page.
Imports SelnoDor
Public Class frmScripts

    Private Sub frm_02Scripts_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            GeneralFunctions.Fase = 0 : GeneralFunctions.ErBnaam = ""
            ' While the whole application is shutting down, frmKies is not made visible again.
            If Not GeneralFunctions.quitingApplication Then
                frmKies.Visible = True
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "Bereken - frmScripts - frmScripts_FormClosing" : Err.Clear()
        End Try
    End Sub

    Private Sub frmScripts_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            GeneralFunctions.Fase = 0 : GeneralFunctions.ErBnaam = ""


            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                ' Suppressing the key press stops F1 or F2 from also reaching the focused control.
                Help.ShowHelp(Me, "https://support.example/kennisbank/serie_aangeven.htm") : e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "Bereken - frmScripts - frmScripts_KeyDown" : GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
