' Lets the user choose an entry from WGdex, listed in sorted order, and continues the import for
' that choice. On load the list is sorted and the entry whose first three characters numerically
' match instellingen.werkGeverLaatstGeopend is preselected. Going forward takes WgNr from the
' chosen text and calls LeesEmpDex, then either returns to Frm0Start when EmpLaatste is above zero
' or calls LeesWgStam and opens Frm2Tijdvak. Every handler resets or sets Fase, ErBnaam and
' ErModule, which ErPres reads when an exception is caught.
Imports SelnoDor

Public Class Frm1Wgkies
    Private Sub Frm1Wgkies_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter becomes a Tab, so it moves focus to the next control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            End If
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, Localhelp)
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm1WgKies - Frm_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub Frm1Wgkies_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim InA As Integer
        Dim ind, lt As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3

            Fase = 10
            ' Exchange sort over the 1-based WGdex(1..WGDexlaatste) by string comparison, with
            ' Oude as the swap slot; "012 B" and "003 A" swap because "003 A" sorts lower.
            For InA = 1 To WGDexlaatste - 1
                For ind = InA To WGDexlaatste
                    If WGdex(ind) < WGdex(InA) Then
                        Oude = WGdex(InA)
                        WGdex(InA) = WGdex(ind)
                        WGdex(ind) = Oude
                    End If
                Next
            Next
            Fase = 20
            List1.Items.Clear()
            Fase = 22
            lt = 0
            ' The ListBox is zero-based while WGdex starts at 1, hence InA - 1; lt stays 0 without
            ' a match, and with several matches the last one wins.
            For InA = 1 To WGDexlaatste
                List1.Items.Add(WGdex(InA))
                ' Val makes the comparison numeric, so "007" matches "7".
                If Val(Strings.Left(WGdex(InA), 3)) = Val(instellingen.werkGeverLaatstGeopend) Then
                    lt = InA - 1
                End If
            Next

            Fase = 30
            List1.SelectedIndex = lt

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_1Wgkies - FormLoad"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Help_Click(sender As Object, e As EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim sUrl As String = "http://www.payroll-helpdesk.example/html/helpdesk/Importeren_Werknemers.htm"
            Process.Start(sUrl)

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_1WgKies - cmd_Help_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_1Wgkies - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Volgende_Click(sender As Object, e As EventArgs) Handles cmd_Volgende.Click
        Dim ML As Integer
        Try
            Dim dum(2) As String
            WgNr = Strings.Left(List1.Text, 3)
            DoelPad = Pad & WgNr
            LeesEmpDex()
            ' EmpLaatste comes from LeesEmpDex on DoelPad; any value above zero stops the import
            ' and goes back to the start form.
            If EmpLaatste > 0 Then
                Oude = "U kunt niet importeren in een administratie waar al werknemers zijn aangemaakt."
                Oude &= vbCr
                Oude &= "Maak eerst een nieuwe lege werkgever."
                MessKop = "SelnoDor Import"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Frm0Start.Show()
                Me.Close()
                Exit Sub
            End If

            ' ErBnaam is set before LeesWgStam so ErPres can report this file if reading fails.
            ErBnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            LeesWgStam()
            ' Hidden rather than closed, while going back closes the form.
            Me.Hide()
            Frm2Tijdvak.Show()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_1Wgkies - cmd_Volgende_Click"
            ErPres()
        End Try

    End Sub

    Private Sub CmdVorige_Click(sender As Object, e As EventArgs) Handles CmdVorige.Click
        Try
            Frm0Start.Show()
            Me.Close()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_1WgKies - cmd_Vorige_Click"
            ErPres()
        End Try
    End Sub

End Class
