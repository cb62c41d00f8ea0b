Imports LogiSal.GeneralFunctions

''' <summary>
''' Main screen of wkr.exe, opened by frmWgKies for WgNr. It reads the employer's WKR file
''' (rows 1 to 10 a header: row 1 "1", row 2 the wage codes that fall under the scheme; the
''' bookings from row 11), the final-levy file and the booked slips, and leaves in WkrMod what
''' FrmBoek and FrmPrint read: WkT and Wk (wage codes), WkB (bookings), LNuWit/LNuGr, LaTV,
''' EHReeds, the free space and the totals.
''' </summary>
Public Class FrmWkrHfd

    ''' <summary>
    ''' Set while LstLk is filled, so the checks set in code neither change nor recount.
    ''' </summary>
    Private vullen As Boolean

    Private Sub FrmWkrHfd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            LeesWgStam()
            WGnaam = WG(1)
            Me.Text = "Werkkostenregeling " & ditJaar.ToString & " - Werkgever " & WgNr & " " & WGnaam
            LeesLoonKode(WgNr)
            LeesEmpDex()
            Fase = 10
            LeesWkr(WgNr)
            ' A new or emptied file gets the header rows, as FrmBoek's Reset leaves them.
            If BoeT < 10 Then BoeT = 10 : Boekingen(1, 1) = "1"
            LeesEindheffing(WgNr)
            Fase = 20
            VulLoonkodes()
            Bereken()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - FrmWkrHfd_Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Wage codes 101 to 199 that have a name; the ones in Boekingen(2, 1) are checked.
    ''' </summary>
    Private Sub VulLoonkodes()
        Try
            vullen = True
            LstLk.Items.Clear()
            Dim codes As String = " " & Boekingen(2, 1) & " "
            For k As Integer = 1 To 99
                If LK(2, k) <> Nothing AndAlso LK(2, k).Trim <> "" Then
                    LstLk.Items.Add((k + 100).ToString & " " & LK(2, k).Trim, codes.Contains(" " & (k + 100).ToString & " "))
                End If
            Next
            vullen = False
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - VulLoonkodes"
            ErPres()
        End Try
    End Sub

    Private Sub LstLk_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LstLk.ItemCheck
        Try
            If vullen Then Exit Sub
            ' ItemCheck comes before the item's state changes, so the new state is taken from e.
            Dim codes As New List(Of String)
            For i As Integer = 0 To LstLk.Items.Count - 1
                If If(i = e.Index, e.NewValue = CheckState.Checked, LstLk.GetItemChecked(i)) Then codes.Add(LstLk.Items(i).ToString.Substring(0, 3))
            Next
            Boekingen(2, 1) = String.Join(" ", codes)
            ErIsGewijzigd = True
            Bereken()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - LstLk_ItemCheck"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Counts the year so far: per period the taxable wage of the booked slips (white and green
    ''' table), the amounts of the chosen wage codes and the bookings; then the free space over the
    ''' white-table wage, the final levy already declared in EINDH.DAT and what is left to declare.
    ''' </summary>
    Public Sub Bereken()
        Dim iRec, per, ix, lc As Integer, bedrag As Double
        Try
            Fase = 0 : ErBnaam = ""
            Array.Clear(Wk, 0, Wk.Length)
            For per = 0 To 13
                WkT(per) = 0 : WkB(per) = 0 : LNuWit(per) = 0 : LNuGr(per) = 0 : EHReeds(per) = 0 : AanTeGeven(per) = 0
            Next
            ' Declaration periods from WG(21): after the type character, 5 characters begin and
            ' 5 end (dd/mm) per period; an empty one becomes "00/00", which FrmPrint's EH reads
            ' as 31 December.
            For per = 0 To 12
                LaTV(per, 0) = TvDatum(Mid(WG(21), 2 + per * 10, 5))
                LaTV(per, 1) = TvDatum(Mid(WG(21), 7 + per * 10, 5))
            Next
            Dim codes As String = " " & Boekingen(2, 1) & " "
            Fase = 10
            For iRec = 1 To EmpLaatste
                If LeesSlipFile(WgNr, Strings.Left(EmpDex(iRec), 4)) Then
                    ix = 0
                    Do Until BoeknEind
                        ix += 1
                        LeesBoeking(ix)
                        If SL(1, 1) = "LEEG" Then Exit Do
                        per = ConvertToInt32(SL(1, 2))
                        If per < 1 Or per > 13 Then Continue Do
                        ' Wage for the wage tax: table wage plus special rewards; character 4 of
                        ' SL(2,1) "2" is the green table.
                        bedrag = Val(SL(6, 5)) + Val(SL(8, 5))
                        If Mid(SL(2, 1), 4, 1) = "2" Then LNuGr(per) += bedrag Else LNuWit(per) += bedrag
                        For i As Integer = 20 To SlLaatste - 1
                            lc = ConvertToInt32(SL(i, 1))
                            If lc > 100 And lc < 200 AndAlso codes.Contains(" " & lc.ToString & " ") Then
                                Wk(iRec, per, lc - 100) += Val(SL(i, 3))
                                WkT(per) += Val(SL(i, 3))
                            End If
                        Next
                    Loop
                End If
            Next
            Fase = 20
            For ix = 11 To BoeT
                WkB(BoekPeriode(Boekingen(ix, 1))) += Val(Boekingen(ix, 2))
            Next
            Fase = 30
            TotLoonn = 0 : Totboekn = 0 : LhlNuWit = 0 : LhlNuGr = 0
            For per = 1 To 13
                TotLoonn += WkT(per) : Totboekn += WkB(per)
                LhlNuWit += LNuWit(per) : LhlNuGr += LNuGr(per)
                ' Running totals from January.
                LNuWit(per) = LhlNuWit : LNuGr(per) = LhlNuGr
            Next
            VrijeRuimteNu = VrijeRuimte(LhlNuWit)
            VrijeRuimteJaar = VrijeRuimteNu
            Fase = 40
            ' Final levy already declared from this module (FrmPrint's EH line): its base is field 5.
            For ix = 1 To EHBLaatste
                per = ConvertToInt32(EHB(ix, 1))
                If EHB(ix, 6) = "2L Werkkostenregeling" And per >= 1 And per <= 13 Then EHReeds(per) += Val(EHB(ix, 5))
            Next
            ' Tot1 used, Tot2 declared already, Tot3 the levy on what is left (as FrmPrint counts).
            Tot1 = TotLoonn + Totboekn
            Tot2 = 0
            For per = 1 To 13
                Tot2 += EHReeds(per)
            Next
            OverSchr = Math.Max(0, Afkap(Tot1 - VrijeRuimteNu, 0)) - Tot2
            Tot3 = Afkap(OverSchr * 0.8, 0)
            ErIsGeteld = True
            Toon()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - Bereken"
            ErPres()
        End Try
    End Sub

    Private Function TvDatum(ddmm As String) As String
        If ddmm.Trim.Length < 5 Then ddmm = "00/00"
        Return ddmm & "/" & ditJaar.ToString
    End Function

    ''' <summary>
    ''' The declaration period of a booking date DD/MM: the period of WG(21) that holds it,
    ''' otherwise its month.
    ''' </summary>
    Private Function BoekPeriode(datum As String) As Integer
        Dim sleutel As String = Mid(datum, 4, 2) & Strings.Left(datum, 2)
        For per As Integer = 0 To 12
            If Strings.Left(LaTV(per, 0), 2) <> "00" AndAlso sleutel >= Mid(LaTV(per, 0), 4, 2) & Strings.Left(LaTV(per, 0), 2) AndAlso sleutel <= Mid(LaTV(per, 1), 4, 2) & Strings.Left(LaTV(per, 1), 2) Then Return per + 1
        Next
        Return Math.Min(12, Math.Max(1, ConvertToInt32(Mid(datum, 4, 2))))
    End Function

    Private Sub Toon()
        Try
            LvBerekening.Items.Clear()
            Regel("Fiscaal loon t/m nu (witte tabel)", LhlNuWit)
            Regel("Vrije ruimte (" & DoubleToString(AP(24)) & "% tot " & DoubleToString(AP(12)) & ", daarboven " & DoubleToString(AP(22)) & "%)", VrijeRuimteNu)
            Regel("Kosten via loonkodes", TotLoonn)
            Regel("Kosten via boekingen", Totboekn)
            Regel("Gebruikt", Tot1)
            Regel("Overschrijding", Math.Max(0, Afkap(Tot1 - VrijeRuimteNu, 0)))
            Regel("Reeds aangegeven", Tot2)
            Regel("Nog aan te geven", OverSchr)
            Regel("Eindheffing 80%", Tot3)
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - Toon"
            ErPres()
        End Try
    End Sub

    Private Sub Regel(tekst As String, bedrag As Double)
        LvBerekening.Items.Add(New ListViewItem({tekst, SelnoDor.GeneralFunctions.FormatNumber(bedrag, 2, False, False, False, 0)}))
    End Sub

    ''' <summary>
    ''' FrmBoek and FrmPrint show this form again when they go back; bookings changed meanwhile
    ''' (ErIsGeteld cleared) are counted again.
    ''' </summary>
    Private Sub FrmWkrHfd_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Try
            If Visible AndAlso Not ErIsGeteld Then Bereken()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - FrmWkrHfd_VisibleChanged"
            ErPres()
        End Try
    End Sub

    Private Sub CmdBoek_Click(sender As Object, e As EventArgs) Handles CmdBoek.Click
        Try
            Me.Hide()
            FrmBoek.Show()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - CmdBoek_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        Try
            Me.Hide()
            FrmPrint.Show()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - CmdPrint_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Try
            SchrijfWkr(WgNr)
            ErIsGewijzigd = False
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - CmdSave_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdTerug_Click(sender As Object, e As EventArgs) Handles CmdTerug.Click
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        QuitApplication()
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes; unless the program is ending, the employer list comes back.
    ''' </summary>
    Private Sub FrmWkrHfd_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If ErIsGewijzigd Then
                If MessageBox.Show("Gegevens zijn gewijzigd. Opslaan?", "LogiSal WKR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then SchrijfWkr(WgNr)
                ErIsGewijzigd = False
            End If
            If Not quitingApplication Then frmWgKies.Show()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - FrmWkrHfd_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub FrmWkrHfd_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then Help.ShowHelp(Me, "https://support.example/kennisbank/werkkostenregeling")
    End Sub
End Class
