' Prepares the payroll calculation form whenever it is shown or activated, and resets the shared
' state that a calculation run starts from. The Activated and Shown handlers re-enable the
' calculate button. Shown also runs the one-time setup and shows a pending message dialog.
' FormActief works through a fixed sequence of steps: a stop request that sends the user back to
' frmKies, early exits for particular Status values, demo-version period checks, and a reset of
' the per-run flags and arrays. Every handler reports exceptions through ErModule and ErPres, and
' the last Fase value set shows which step was reached.
Imports LogiSal.GeneralFunctions
Imports LogiSal.LogiSalDataClasses

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every activation, so the button label and enabled state are restored even if
    ''' something else changed them while the form was inactive.
    ''' </summary>
    Private Sub FrmEmolu_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Try
            Me.CmdBereken.Text = "&Bereken het loon"
            Me.CmdBereken.Enabled = True
        Catch Ex As Exception
            ErModule = "JalleToN - FrmEmolu - FormActivated"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs after AlleenEersteKeer, and only then are StatusInLoad and the button reset.
    ''' </summary>
    Private Sub frmEmolu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Fase = 9033
            AlleenEersteKeer(sender, e)
            Me.StatusInLoad = False
            Me.CmdBereken.Text = "&Bereken het loon"
            Me.CmdBereken.Enabled = True
            Fase = 7
            ' This inner Try has an empty handler, so an error while showing the dialog never
            ' reaches ErPres.
            Try
                If BoodschapTekst = "Uurloon < MinimumUurloon" Then
                    Using ini As New frmBoodschap
                        ini.ShowDialog(Me)
                    End Using
                    ' Clearing the text means the dialog appears only once for each time this
                    ' value is set.
                    BoodschapTekst = ""
                End If
            Catch ex As Exception

            End Try
        Catch Ex As Exception
            ErModule = "JalleToN - FrmEmolu - FormShown"
            ErPres()
        End Try
    End Sub

    Public Sub FormActief()
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 11
            ' EmoluStoppen is False after either branch, so a stop request is acted on only once;
            ' the next activation runs normally.
            If EmoluStoppen Then
                EmoluStoppen = False
                frmKies.Show()
                Close()
                Exit Sub
            Else
                EmoluStoppen = False
            End If

            Fase = 20
            ' The checkbox and the VertraagdUitbetaaldLoon flag are cleared together, even when a
            ' Status exit follows below.
            Me.ChkVertrUitbetLoon.Checked = False
            VertraagdUitbetaaldLoon = False

            Fase = 30
            ' For these two Status values the rest of the resets are skipped. Status is cleared so
            ' that only this one call is cut short.
            If Status = "VanFrmReservering" Then
                Status = ""
                Exit Sub
            End If

            Fase = 31
            If Status = "VanRTB" Then
                Status = ""
                Exit Sub
            End If

            Fase = 35
            ' The name is upper-cased before the comparison, so any casing of the name skips all
            ' the demo checks.
            If Not instellingen.naamKantoor.ToUpper = "DEMONSTRATIEPAKKET" Then
                ' VB's And does not short-circuit, so Val(WG(27)) is evaluated even when
                ' DemoVersie is False; Val gives 0 for non-numeric text. Values 4, 7 and 10 block
                ' the calculation and call GaTerug.
                If DemoVersie And Val(WG(27)) = 4 Then
                    Oude = "U kunt in de DEMONSTRATIE-versie niet Berekenen in periode 4."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Voor een licentie gaat u naar www.loonpakket.example"
                    MessageBox.Show(Oude, "LogiSal Demonstratie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh()
                    GaTerug()
                    Exit Sub
                Else
                    Oude = ""
                End If
                If DemoVersie And Val(WG(27)) = 7 Then
                    Oude = "U kunt in de DEMONSTRATIE-versie niet Berekenen in periode 7."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Voor een licentie gaat u naar www.loonpakket.example"
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "U kunt korting krijgen op de aanschaf van een licentie."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Kijk bij de prijzen."
                    MessageBox.Show(Oude, "LogiSal Demonstratie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh()
                    GaTerug()
                    Exit Sub
                Else
                    Oude = ""
                End If
                If DemoVersie And Val(WG(27)) = 10 Then
                    Oude = "U kunt in de DEMONSTRATIE-versie niet Berekenen in periode 10."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Voor een licentie gaat u naar www.loonpakket.example"
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "U kunt korting krijgen op de aanschaf van een licentie."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Kijk bij de prijzen."
                    MessageBox.Show(Oude, "LogiSal Demonstratie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh()
                    GaTerug()
                    Exit Sub
                Else
                    Oude = ""
                End If
                ' Any other value above 3 only shows a notice. For example, "5" passes the three
                ' blocks above, shows this message and goes on to the resets.
                If DemoVersie And Val(WG(27)) > 3 Then
                    Oude = ""
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Schaduwdraaien doet u het best vanaf periode 1."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Dan heeft u geen problemen met cumulatieven en de VCR."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Zie ook: https://support.loonhulp.example/kennisbank/schaduwdraaien"
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Deze mededeling wordt alleen getoond als u met een demonstratie-versie werkt."
                    Oude = Oude + Environment.NewLine
                    Oude = Oude + "Voor een licentie gaat u naar www.loonpakket.example"
                    MessageBox.Show(Oude, "LogiSal Demonstratie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh()
                End If
                Oude = ""
            End If

            Fase = 40

            Fase = 50
            For I = 1 To 9
                VrijValAlles(I) = False
            Next
            For I = 1 To 9
                ResPay(I) = "0"
            Next
            UurVerhogingVakDagenGedaan = False
            UurVerhogingUitzendGedaan = False
            Fase = 60
            Dim AlleEmps As Boolean = VVAlleEmps(1)
            Fase = 61
            ' After this loop, VrijValAlles(1..9) matches VVAlleEmps(1..9). Index 0 is left
            ' untouched by both loops.
            For I = 1 To 9
                If VVAlleEmps(I) Then VrijValAlles(I) = True
                If VVAlleEmps(I) = False Then VrijValAlles(I) = False
            Next
            ' Called only after ResPay and VrijValAlles have been reset.
            AutoVrijvalRes()
            Fase = 70
            HistLL = False
            HistZvwV = False
            HistZvw = False
            Me.CmdBereken.Text = "&Bereken het loon"
            Me.CmdBereken.Enabled = True
            Me.lblPijl.Visible = False
            DitIsEenUurloner = False
            Fase = 80
            ' Wlk(1, I) is converted and reduced by 100 to index LK, so "105" reads LK(4, 5). A
            ' "J" at character 12 or 14 marks an hourly earner, and the loop stops at the first
            ' match. If WlkLaatste is below 1, nothing is scanned and the flag stays False.
            For I = 1 To WlkLaatste
                If Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 14, 1) = "J" Then
                    DitIsEenUurloner = True
                    Exit For
                End If
            Next I
            ' Clears all 22 cells, PsHistUren(0..10, 0..1).
            For D = 0 To 10
                For S = 0 To 1
                    PsHistUren(D, S) = 0
                Next S
            Next D
            Fase = 90
            Oude = ""
            Fase = 100
            ' The VanBereken flag is consumed here, so it affects only one call.
            If VanBereken Then
                VanBereken = False
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Form.Actief"
            ErPres()
        End Try
    End Sub

End Class
