''' <summary>
''' First form of grondies.exe: pick the employer and the employee order, then frm_KeuzePeriode
''' (its default instance, which frm_PrintGrondSlag closes again) asks for the periods.
''' Written after VerzamelLoonstaat's frm_04KiesWerkgever.
''' </summary>
Public Class frm_KiesWerkGever
    ''' <summary>
    ''' Full employer list, read once and reused for re-sorting and search filtering.
    ''' </summary>
    Dim listWerkGevers As New List(Of objListWerkGever)
    Dim fromLoad As Boolean = True

    Private Sub frm_KiesWerkGever_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            If StarterAlGedaan = False Then
                StartAltijd()
                quitingApplication = False
                StarterAlGedaan = True
            End If
            ' "0" means sorting by number, any other value by name.
            rdb_WerkGeverNummer.Checked = (instellingen.werkGeverVolgorde = "0")
            rdb_WerkgeverNaam.Checked = Not rdb_WerkGeverNummer.Checked
            rdb_WerknemerPrintNummer.Checked = True
            FillListWerkgevers()
            fromLoad = False
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - frm_KiesWerkGever_Load"
            ErPres()
        End Try
    End Sub

    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Try
            Fase = 0 : ErBnaam = ""
            lst_WerkGevers.Items.Clear()
            Dim wg As New objListWerkGever
            If listWerkGevers.Count = 0 Then listWerkGevers = wg.ReadFile(instellingen, gebruiker, "")
            Dim werkGevers As List(Of objListWerkGever) = If(listWerkGeversFromSearch, listWerkGevers)
            wg.Sorteer(werkGevers, rdb_WerkGeverNummer.Checked)
            Dim ind As Integer = 0
            For Each wg In werkGevers
                ' The last opened employer is selected again, otherwise the first one.
                If wg.nummer = instellingen.werkGeverLaatstGeopend Then ind = lst_WerkGevers.Items.Count
                lst_WerkGevers.Items.Add(wg.nummer & " " & wg.naam)
            Next
            If lst_WerkGevers.Items.Count > 0 Then lst_WerkGevers.SelectedIndex = ind
            cmd_Ok.Enabled = lst_WerkGevers.Items.Count > 0
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - FillListWerkgevers"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Try
            Fase = 0 : ErBnaam = ""
            If lst_WerkGevers.SelectedIndex < 0 Then Exit Sub
            ' The first three characters of the item are the employer number.
            Dim nummer As String = lst_WerkGevers.SelectedItem.ToString.Substring(0, 3)
            If instellingen.multiUser = "199959" Then
                If nummer = gebruiker.administratieBlocked1 Or nummer = gebruiker.administratieBlocked2 Or nummer = gebruiker.administratieBlocked3 Or nummer = gebruiker.administratieBlocked4 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            WgNr = nummer
            instellingen.werkGeverLaatstGeopend = WgNr
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click, lst_WerkGevers.DoubleClick
        Try
            Fase = 7 : ErBnaam = ""
            If Not cmd_Ok.Enabled Then Exit Sub
            LeesWgStam()
            LeesLoonKode(WgNr)
            Array.Clear(EmpDex, 0, 10001)
            LeesEmpDex()
            WerkNemerSorteer(rdb_WerknemerPrintNummer.Checked)
            ' Sector of the employer, as the calculation program decides it: the construction
            ' sector prints only the bases of kinds 11 to 20, care prints "Regelingloon".
            sectorBouw = SectorID = "003" Or SectorID = "056" Or SectorID = "057" Or SectorID = "058" Or SectorID = "059" Or SectorID = "060" Or SectorID = "006" Or Val(WG(73)) = 393 Or Strings.Left(WG(25), 4) = "10 -" Or Strings.Left(WG(25), 4) = "51 -"
            SectorZorg = SectorID = "035"
            ' Hidden, not closed: closing this form ends the program.
            Me.Visible = False
            frm_KeuzePeriode.Show()
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - cmd_Ok_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Me.Close()
    End Sub

    Private Sub frm_KiesWerkGever_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            quitingApplication = True
            instellingen.WriteFile(gebruiker)
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - frm_KiesWerkGever_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerkGeverNummer_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_WerkGeverNummer.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            If fromLoad = False Then FillListWerkgevers()
            instellingen.werkGeverVolgorde = If(rdb_WerkGeverNummer.Checked, "0", "1")
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - rdb_WerkGeverNummer_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            ' Case-insensitive search in number or name over the full list; empty shows all.
            If txt_Zoek.Text.Length = 0 Then FillListWerkgevers() : Exit Sub
            Dim zoek As String = txt_Zoek.Text.ToUpper
            FillListWerkgevers(listWerkGevers.FindAll(Function(w) w.naam <> Nothing AndAlso (w.nummer.ToUpper.Contains(zoek) Or w.naam.ToUpper.Contains(zoek))))
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KiesWerkGever - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    Private Sub frm_KiesWerkGever_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter moves on like Tab (KeyPreview is on).
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
End Class
