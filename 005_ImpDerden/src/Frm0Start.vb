''' <summary>
''' First step of the import wizard: explains the import and reads the tables once. Frm1Wgkies's
''' Vorige comes back here.
''' </summary>
Public Class Frm0Start

    ''' <summary>
    ''' The StarterAlGedaan flag lets StartAltijd and then ImpDerdenStart (nationalities, CAOs,
    ''' days, countries) run once per run, however often this form loads.
    ''' </summary>
    Private Sub Frm0Start_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Fase and ErBnaam are set to the step and file being worked on throughout the wizard;
            ' here they start from zero.
            Fase = 0 : ErBnaam = ""
            If StarterAlGedaan = False Then
                StartAltijd()
                ImpDerdenStart()
                StarterAlGedaan = True
            End If
            ' Oude serves as a scratch string; the three parts are joined with carriage returns
            ' into the explanation shown in the title label.
            Oude = "Met deze module maakt u werknemers aan uit de loonaangiften (XML) van een ander salarispakket."
            Oude &= vbCr & vbCr & "Kies achtereenvolgens de (lege) werkgever, het tijdvak, de map met de loonaangiften en de berichten."
            Oude &= vbCr & "Daarna worden de berichten gecontroleerd en de werknemers aangemaakt."
            lbl_FormTitle.Text = Oude
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm0Start - FormLoad"
            ErPres()
        End Try
    End Sub

    Private Sub Frm0Start_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' F1 or F2 opens the import's help page (Localhelp); Handled stops the key from being
            ' processed further.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then Help.ShowHelp(Me, Localhelp) : e.Handled = True
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm0Start - Frm_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Volgende_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Volgende.Click
        Try
            Frm1Wgkies.Show()
            ' The form is hidden, not closed, so a later Show brings it back as it was.
            Me.Hide()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_0Start - cmd_Volgende_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Einde.Click
        Try
            ' Einde ends the whole application, not just the wizard.
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_0Start - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
End Class
