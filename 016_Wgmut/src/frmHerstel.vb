' Lets the user reset one employer administration to branch-master defaults, choosing among
' deductions, wage codes, reservations and ledger postings. Load reads the employer's data into
' the shared WG array and related tables and fills the branch list from BraList. The restore
' button validates the choices and asks for confirmation. It then overwrites the selected parts
' from master files under Pad and writes them back. Most state lives in module-level variables
' (WG, BraList, BraNr, Pad, WgNr, Fase, ErBnaam), and every handler reports errors through
' ErModule and ErPres.
Option Explicit On

Imports SelnoDor.GeneralFunctions
Public Class frmHerstel

    Private Sub frmHerstel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Bnaam must point at this employer's WG.dat before the call; Load makes the same call
            ' with True as first argument, this one passes False.
            Fase = 661
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"

            SchrijfOpenBestandenFix(False, False)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmHerstel - FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frmHerstel_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Enter is turned into Tab so it moves focus to the next control instead of triggering
            ' a default button.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
                Exit Sub
            End If

            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkgever-herstellen")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frmHerstel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 661
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"

            ' Counterpart of the call in FormClosing, made with the same Bnaam path but True as
            ' first argument.
            SchrijfOpenBestandenFix(True, False)

            Fase1()
            Fase = 20
            LstBra.Items.Clear()
            ' BraList rows are 1-based; column 2 holds the display text, column 1 the master file
            ' name used when restoring.
            For i As Integer = 1 To Bralaatste
                LstBra.Items.Add(BraList(i, 2))
            Next

            Fase = 346
            Oude = "Kies aan de linkerkant welke onderdelen u wilt herstellen."
            Oude &= Chr(13)
            Oude &= "Hersteld wordt naar de gegevens zoals die in de demo standaard aangemaakt worden."
            Oude &= Chr(13)
            Oude &= "Alle inhoudingen worden aangepast c.q. gereset."
            Oude &= Chr(13)
            Oude &= "Maak altijd eerst een kopie. Dit proces is niet omkeerbaar."
            lblWacht.Text = Oude



            ' Bnaam is set again here because the calls above may have changed it, and LeesWgStam
            ' reads from the path in Bnaam.
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            LeesWgStam()
            LeesReserveringen(WgNr)
            LeesLoonKode(WgNr)
            LeesGrootboek(WgNr)
            ' Normalises WG(40) to exactly 17 characters: pad with zeros to 5, then each following
            ' If fires in turn on the growing string. Example: "123" becomes "12300", then
            ' "1230011", then nine zeros give length 16, then "1" gives "12300110000000001". A
            ' value already longer than 16 characters is left as is.
            While Len(WG(40)) < 5 : WG(40) &= "0" : End While
            If Len(WG(40)) = 5 Then WG(40) &= "11"
            If Len(WG(40)) = 6 Then WG(40) &= "1"
            If Len(WG(40)) = 7 Then WG(40) &= "0"
            If Len(WG(40)) = 8 Then WG(40) &= "0"
            If Len(WG(40)) = 9 Then WG(40) &= "0"
            If Len(WG(40)) = 10 Then WG(40) &= "0"
            If Len(WG(40)) = 11 Then WG(40) &= "0"
            If Len(WG(40)) = 12 Then WG(40) &= "0"
            If Len(WG(40)) = 13 Then WG(40) &= "0"
            If Len(WG(40)) = 14 Then WG(40) &= "0"
            If Len(WG(40)) = 15 Then WG(40) &= "0"
            If Len(WG(40)) = 16 Then WG(40) &= "1"

            ' OriWg keeps a copy of WG taken right after loading; it is refreshed after a restore
            ' writes new values.
            For i As Integer = 1 To 950
                OriWg(i) = WG(i)
            Next

            LblNr.Text = WgNr
            TxtNaam.Text = WG(1)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmHerstel - Load"
            ErPres()
        End Try
    End Sub

    Private Sub chkInh_CheckedChanged(sender As Object, e As EventArgs) Handles chkInh.CheckedChanged
        Try
            ' The branch list is only meaningful when deductions are restored, so it is enabled
            ' only while that box is checked.
            If chkInh.Checked = True Then
                LstBra.Enabled = True
                Exit Sub
            Else
                LstBra.Enabled = False
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmHerstel - ChkInh-CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub CmdDoeHerstel_Click(sender As Object, e As EventArgs) Handles CmdDoeHerstel.Click
        Try
            ' LezenWgOude is filled from index 1 with one line of the branch-master file per slot.
            Dim LezenWgOude(1000) As String
            Dim Psl As String = ""
            Dim Teller As Integer = 0
            Dim file(5000) As String

            Dim ferr As Boolean = False
            Dim i As Integer
            Dim j As Integer

            If chkInh.Checked = False And ChkLK.Checked = False And ChkGrt.Checked = False And ChkResv.Checked = False Then
                MessageBox.Show("Vink ten minste 1 van de onderdelen links aan om die te herstellen.", "Herstellen", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' BraNr comes from LstBra_SelectedIndexChanged, so a selection must exist before
            ' BraList(BraNr, ...) is used below.
            If chkInh.Checked = True And LstBra.SelectedIndex < 0 Then
                MessageBox.Show("Kies een branche.", "Herstellen", MessageBoxButtons.OK)
                Exit Sub
            End If

            If chkInh.Checked = True Then '   Herstellen inhoudingen
                If InStr(Trim(UCase(BraList(BraNr, 1))), "DGA") > 0 Then
                    MessageBox.Show("U kunt niet herstellen naar DGA. Maak een nieuwe administratie en kopieer de werknemer. ", "DGA")
                    Exit Sub
                End If
                Fase = 510
                Bnaam = Pad & BraList(BraNr, 1)
                ErBnaam = Bnaam
                ' Reads the chosen branch master line by line with quotes stripped, so field j of
                ' the master ends up in LezenWgOude(j), in step with WG(j).
                Using sr As New IO.StreamReader(ErBnaam)
                    Do While Not sr.EndOfStream
                        j += 1 : LezenWgOude(j) = AanhalingstekensWeg(sr.ReadLine)
                    Loop
                End Using
                ' Finds the first slot holding "WNSZVW*" in the master (HsZvwBrM) and in the
                ' employer (HsZvwBest); either stays 0 when absent. If the positions match,
                ' copying slots across keeps that deduction in the same place.
                HsZvwBrM = 0
                For i = 1 To 950
                    If UCase(LezenWgOude(i)) = "WNSZVW*" Then HsZvwBrM = i : Exit For
                Next i
                HsZvwBest = 0
                For i = 1 To 950
                    If UCase(WG(i)) = "WNSZVW*" Then HsZvwBest = i : Exit For
                Next i
                If HsZvwBrM <> HsZvwBest Then
                    Fout = 0
                    i = 0
                    ' Dir walks the employer folder; files whose name has "SL" at characters 4 and
                    ' 5 are gathered into file(1..Teller).
                    Psl = Dir(Pad & WgNr & "\", FileAttribute.Normal)
                    While Psl <> ""
                        If Psl <> "." And Psl <> ".." Then
                            Psl = UCase(Psl)
                            If Mid(Psl, 4, 2) = "SL" Then
                                i += 1 : file(i) = Psl
                            End If
                        End If
                        Psl = Dir() '       volgende bestand zoeken
                    End While
                    Teller = i
                    For j = 1 To Teller
                        Fase = 888
                        ' ferr starts True and is set False only when reading the file throws. A
                        ' file that is read through leaves ferr True, which sets Fout to 1 and
                        ' stops the loop.
                        ferr = True

                        Bnaam = Pad & WgNr & "\" & file(j)
                        ErBnaam = Bnaam
                        i = 0

                        Try
                            Using sl As New IO.StreamReader(Bnaam)
                                Do While Not sl.EndOfStream
                                    i = i + 1
                                    Oude = AanhalingstekensWeg(sl.ReadLine)
                                Loop
                            End Using
                        Catch exLees As Exception
                            ferr = False
                        End Try

                        If ferr Then
                            Fout = 1
                            Exit For
                        End If
                    Next
                    ' When Fout is 1 the restore is refused and the user goes back to employer
                    ' selection with nothing changed.
                    If Fout = 1 Then
                        Oude = "Deze administratie kan niet zonder meer hersteld worden omdat er al boekingen zijn "
                        Oude &= "en omdat de Inhouding Zvw niet op dezelfde plek terecht blijkt te komen."
                        Oude &= Chr(13)
                        Oude &= "Dit proces wordt afgebroken."
                        Oude &= Chr(13)
                        Oude &= "Raadpleeg de helpdesk. Mogelijk kunnen zij deze werkgever wel voor u herstellen."
                        MessageBox.Show(Oude, "Herstellen niet toegestaan", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        frmWgKies.Show()
                        Me.Close()
                        Exit Sub
                    End If

                End If

            End If

            Oude = "Dit proces is niet omkeerbaar."
            Oude &= Chr(13)
            Oude &= "Heeft u een kopie van de administratie gemaakt?"
            ' Answering No returns to employer selection before any file or WG field has been
            ' changed.
            If MessageBox.Show(Oude, "Herstellen", MessageBoxButtons.YesNo) = DialogResult.No Then
                frmWgKies.Show()
                Me.Close()
                Exit Sub
            End If


            ' "leeg" marks that the master named no specific file; the wage-code and reservation
            ' steps then fall back to MASLK.FIX and MASRESER.FIX. Only the deductions step can set
            ' these, so they stay "leeg" when that box is unchecked.
            Dim LetOpLk As String = "leeg"
            Dim LetOpRev As String = "leeg"

            If chkInh.Checked = True Then '   Herstellen inhoudingen
                Fase = 508    'opwaarderen algemeen veld
                ZvwlaagAan = False
                Fase = 512
                LetOpLk = "leeg"
                If Strings.Left(LezenWgOude(7), 3) = "LKB" Then LetOpLk = Strings.Right(LezenWgOude(7), Len(LezenWgOude(7)) - 3)
                Fase = 513
                LetOpRev = "leeg"
                If Strings.Left(LezenWgOude(9), 3) = "REV" Then LetOpRev = Strings.Right(LezenWgOude(9), Len(LezenWgOude(9)) - 3)
                Oude = LetOpRev
                ' Only slots 50 to 950 come from the master; the lower slots, such as name and
                ' CAO, keep the employer's own values, except slot 14 copied below.
                For j = 50 To 950
                    WG(j) = LezenWgOude(j)
                Next j

                For j = 50 To 950
                    ' The slot just before "WNSZVWV*" gets the J/N flag. ZvwlaagAan was set to
                    ' False a few lines up, so "N" is written here.
                    If WG(j) = "WNSZVWV*" Then
                        If ZvwlaagAan = True Then
                            WG(j - 1) = "J"
                        Else
                            WG(j - 1) = "N"
                        End If
                        Exit For
                    End If
                Next

                WG(14) = LezenWgOude(14) '   het aantal bezette palen

                KoppelLVPalles()

                ' The master values are written to the employer's master data and reservation data
                ' before OriWg is re-synchronised.
                SchrijfWgStam()

                SchrijfWgReserv()
                For j = 1 To 950
                    OriWg(j) = WG(j)
                Next j

            End If

            If ChkLK.Checked = True Then    '   Herstellen looncodes
                Fase = 30
                If LetOpLk <> "leeg" Then
                    ErBnaam = Pad & LetOpLk
                Else
                    ErBnaam = Pad & "MASLK.FIX"
                End If

                ' The employer's LK.dat is replaced by the chosen master file.
                FileCopy(ErBnaam, Pad & WgNr & "\" & WgNr & "LK.dat")
            End If

            If ChkResv.Checked = True Then  '   Herstellen reserveringen
                Fase = 31
                If LetOpRev <> "leeg" Then
                    ErBnaam = Pad & LetOpRev
                Else
                    ErBnaam = Pad & "MASRESER.FIX"
                End If
                FileCopy(ErBnaam, Pad & WgNr & "\" & WgNr & "RESER.DAT")
                ' After the reservation file is replaced, the cached OriResStam grid (9 by 30) is
                ' blanked.
                For j = 1 To 9
                    For i = 1 To 30
                        OriResStam(j, i) = ""
                    Next
                Next

            End If

            If ChkGrt.Checked = True Then   '   Herstellen Grootboekboekingen
                Fase = 36
                ErBnaam = Pad & "masgrt.fix"
                ' Both ledger files are replaced from the fixed masters; ErBnaam names the source
                ' so ErPres can report which copy failed.
                FileCopy(Pad & "masgrt.fix", Pad & WgNr & "\" & WgNr & "grt.dat")
                Fase = 361
                ErBnaam = Pad & "masgrt2.fix"
                FileCopy(Pad & "masgrt2.fix", Pad & WgNr & "\" & WgNr & "grt2.dat")
            End If

            Fase = 369
            If chkInh.Checked = True Then   '   Controle op Cao
                ' WG(25) lies outside the copied range 50 to 950, so the employer's CAO can still
                ' differ from the master's; the user decides whether to overwrite it, and it is
                ' saved only on Yes.
                If WG(25).Trim <> LezenWgOude(25).Trim Then
                    Fase = 39
                    Oude = "De CAO van deze werkgever is " & Environment.NewLine
                    Oude &= WG(25)
                    Oude &= Environment.NewLine
                    Oude &= Environment.NewLine
                    Oude &= "De Cao van de branchemaster is " & Environment.NewLine
                    Oude &= LezenWgOude(25)
                    Oude &= Environment.NewLine
                    Oude &= Environment.NewLine
                    Oude &= "Wilt u die van de werkgever overschrijven met die van de branchemaster?"
                    Oude &= Environment.NewLine
                    Antw = MessageBox.Show(Oude, "Cao", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Antw = DialogResult.Yes Then
                        WG(25) = LezenWgOude(25)
                        SchrijfWgStam()
                    End If
                End If
            End If

            Fase = 412
            Oude = "Deze werkgever is hersteld op de aangegeven onderdelen."
            Oude &= Chr(13)
            Oude &= "Het kan zijn dat de looncodes van de werknemers aangepast moeten worden."
            Oude &= Chr(13)
            Oude &= "U dient bij Werknemer tab Instelling te controleren of de instellingen veranderd moeten worden."
            Antw = MessageBox.Show(Oude, "Werkgever hersteld")

            Me.Close()
            frmWgKies.Show()

        Catch ex As Exception

            ErModule = "WG(dn) - FrmHerstel - CmdDoeHerstel_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Try
            frmWgKies.Show()
            Me.Close()

        Catch ex As Exception

            ErModule = "WG(dn) - FrmHerstel - CmdExit_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdSort_Click(sender As Object, e As EventArgs) Handles CmdSort.Click
        Try
            ' Brasort toggles between two exchange sorts over BraList rows 1..Bralaatste. False
            ' sorts by the whole display text. True sorts by the display text from character 5 on,
            ' and the button caption then names the other order.
            If Brasort = False Then
                Fase = 4
                For j As Integer = 1 To Bralaatste - 1
                    For k As Integer = j To Bralaatste
                        If BraList(k, 2) < BraList(j, 2) Then
                            ' Both columns are swapped together so each display text stays paired
                            ' with its master file name.
                            Oude = BraList(j, 2) : BraList(j, 2) = BraList(k, 2) : BraList(k, 2) = Oude
                            Oude = BraList(j, 1) : BraList(j, 1) = BraList(k, 1) : BraList(k, 1) = Oude
                        End If
                    Next
                Next
                Brasort = True : CmdSort.Text = "Sorteer op naam"
            Else
                Fase = 8
                For j As Integer = 1 To Bralaatste - 1
                    For k As Integer = j To Bralaatste
                        If Mid(BraList(k, 2), 5, Len(BraList(k, 2)) - 4) < Mid(BraList(j, 2), 5, Len(BraList(j, 2)) - 4) Then
                            Oude = BraList(j, 2)
                            BraList(j, 2) = BraList(k, 2)
                            BraList(k, 2) = Oude

                            Oude = BraList(j, 1)
                            BraList(j, 1) = BraList(k, 1)
                            BraList(k, 1) = Oude
                        End If
                    Next
                Next
                Brasort = False : CmdSort.Text = "Sorteer op sectornummer"
            End If

            Fase = 20
            ' The list is rebuilt in BraList order, which keeps list index i mapped to BraList row
            ' i + 1 as LstBra_SelectedIndexChanged expects.
            LstBra.Items.Clear()

            For i As Integer = 1 To Bralaatste
                LstBra.Items.Add(BraList(i, 2))
            Next
        Catch ex As Exception
            ErModule = "WG(dn) - FrmHerstel - CmdSort_Click"
            ErPres()
        End Try

    End Sub

    Private Sub LstBra_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstBra.SelectedIndexChanged
        Try
            ' Converts the 0-based list index to the 1-based BraList row; with no selection this
            ' gives 0.
            BraNr = LstBra.SelectedIndex + 1
        Catch ex As Exception
            ErModule = "WG(dn) - FrmHerstel - LstBra_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub CmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        Try
            ErBnaam = "https://support.example/kennisbank/werkgever-herstellen"
            ' Opens the help page in the default handler; any failure is ignored.
            System.Diagnostics.Process.Start(ErBnaam)
        Catch ex As Exception
            '   niets
        End Try
    End Sub

End Class
