''' <summary>
''' First form of the WAB check: the employers whose returns are read together. Frm3Log2 takes the
''' first three characters of each chosen line as the employer number.
''' </summary>
Public Class Frm0WgKies

    Private Sub Frm0WgKies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            ' The start routines run once per session; Frm3Log2's Terug opens this form again.
            If StarterAlGedaan = False Then
                StartAltijd()
                WabjaarStart()
                StarterAlGedaan = True
            End If
            Fase = 10
            Me.Text = "WAB controle 30% overschrijding " & ditJaar.ToString
            List1.Items.Clear()
            For I As Integer = 1 To WGDexlaatste
                List1.Items.Add(WGdex(I))
                If Strings.Left(WGdex(I), 3) = instellingen.werkGeverLaatstGeopend Then List1.SetSelected(I - 1, True)
            Next
        Catch ex As Exception
            ErModule = "WabJaar - Frm0WgKies - Form_Load"
            ErPres()
        End Try
    End Sub

    Private Sub Frm0WgKies_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then Help.ShowHelp(Me, Helplink)
        Catch ex As Exception
            ErModule = "WabJaar - Frm0WgKies - Form_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Fase = 0 : ErBnaam = ""
            If List1.SelectedItems.Count = 0 Then
                MessageBox.Show("Kies eerst een of meer werkgevers.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            wgT = 0
            For Each Regel As String In List1.SelectedItems
                wgT += 1 : wgLst(wgT) = Regel
            Next
            ' A new run starts with no rows and no files of earlier employers.
            bsnL = 0 : MLAlaatste = 0
            CumulatiefLA = True : LaSerie = False
            Frm3Log2.Show()
            Me.Close()
        Catch ex As Exception
            ErModule = "WabJaar - Frm0WgKies - cmdOK_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmdX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdX.Click
        Try
            SchrijfOpenModuleFix(False, "Wabjaar" & gebruiker.loginNaam)
            QuitApplication()
        Catch ex As Exception
            ErModule = "WabJaar - Frm0WgKies - cmdX_Click"
            ErPres()
        End Try
    End Sub
End Class
