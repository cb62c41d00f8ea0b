' Closes the employee form: it restores a file from a copy if one was made, deletes the copies,
' builds a data file path, calls SchrijfOpenBestandenFix, then shows the calling form or, when the
' application is quitting, calls DoeEindePelsalix. A key handler turns Enter into Tab and opens a
' help page on F1 or F2.
Option Explicit On
Imports SelnoDor

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form



    Private Sub FrmEmolu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


        Try

            Fase = 5

            If BoekWyzSlipfile Then
                ' Overwrites BWOrig with BWkopi, clears the flag, then deletes both copies.
                FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                BoekWyzSlipfile = False
                Fase = 801

                Kill(BWkopi)
                Fase = 803
                Kill(BWkopi2)
                Fase = 600
            End If

            Fase = 500
            ' For example, Pad "C:\D\", WgNr "12" and EmpNr "7" give "C:\D\12\12EM7.dat".
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)

            Fase = 601
            StatusVan = "VanFrmEmoluFormClosed"

            Fase = 602

            ' From Slipzien no other form is made visible.
            If VanForm = "Slipzien" Then
                Exit Sub
            End If

            Fase = 603


            If quitingApplication = False Then

                If VanForm = "Historie" Then
                    Fase = 604
                    Application.OpenForms.Item("FrmHistorie").Visible = True

                Else
                    Fase = 605
                    ' OpenForms.Item returns Nothing for a form that is not open, so reading
                    ' Visible throws and the catch shows frmKies instead.
                    Try
                        Application.OpenForms.Item("frmKies").Visible = True
                    Catch ex As Exception
                        frmKies.Show()
                    End Try

                End If

            Else
                DoeEindePelsalix()
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - formClosed"
            ErPres()
        End Try

    End Sub

    Private Sub FrmEmolu_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Try
            Fase = 0

            ErBnaam = ""
            ' Suppressing the key keeps Enter from reaching the focused control after focus moves
            ' on.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/berekenen-algemeen")
                e.SuppressKeyPress = True
            End If


        Catch ex As Exception
            ErModule = "PelsalixW dn Keydown"
            ErPres()
        End Try

    End Sub


End Class
