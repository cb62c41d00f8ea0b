''' <summary>
''' First form of the LKV/LIV overview: the employer whose returns are read. The first three
''' characters of the chosen line are the employer number.
''' </summary>
Public Class Frm0WgKies

    ''' <summary>
    ''' The StarterAlGedaan flag makes StartAltijd and LivStart run only once, even if this form
    ''' loads again.
    ''' </summary>
    Private Sub Frm0WgKies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            If StarterAlGedaan = False Then
                StartAltijd()
                LivStart()
                StarterAlGedaan = True
            End If
            Fase = 10
            Me.Text = "LKV en LIV " & ditJaar.ToString
            List1.Items.Clear()
            For I As Integer = 1 To WGDexlaatste
                List1.Items.Add(WGdex(I))
                If Strings.Left(WGdex(I), 3) = instellingen.werkGeverLaatstGeopend Then List1.SelectedIndex = I - 1
            Next
            ' With no match the first line is taken; an empty list keeps SelectedIndex at -1, and
            ' cmdOK then does nothing.
            If List1.SelectedIndex < 0 And List1.Items.Count > 0 Then List1.SelectedIndex = 0
        Catch ex As Exception
            ErModule = "Liv - Frm0WgKies - Form_Load"
            ErPres()
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Fase = 0 : ErBnaam = ""
            If List1.SelectedIndex < 0 Then Exit Sub
            ' WgNr is the folder LeesLivAangiften reads (Pad & WgNr), and it is remembered as the
            ' last opened employer.
            WgNr = Strings.Left(List1.Text, 3)
            instellingen.werkGeverLaatstGeopend = WgNr
            Me.Cursor = Cursors.WaitCursor
            ' LeesLivAangiften catches its own errors, so the cursor is reset to the default even
            ' when reading fails.
            LeesLivAangiften()
            Me.Cursor = Cursors.Default
            FrmPrLiv.Show()
            Me.Close()
        Catch ex As Exception
            ErModule = "Liv - Frm0WgKies - cmdOK_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmdX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdX.Click
        Try
            QuitApplication()
        Catch ex As Exception
            ErModule = "Liv - Frm0WgKies - cmdX_Click"
            ErPres()
        End Try
    End Sub
End Class
