' Lets the user pick a number for a new employee, checks it, creates the employee's data files and
' registers the number. Load proposes a zero-padded default number. The create button checks the
' number against the highest number ever used and against the index EmpDex. It then either copies
' an existing employee's three data files (second employment) or builds them from master
' templates. Finally it appends the number to EmpDex, stores it in WG(29) and the settings, and
' closes with DialogResult OK. Fase is set to a step number throughout, and exceptions go to
' ErPres with ErModule set.
Option Strict Off
Option Explicit On
Imports SelnoDor
Public Class Frm_NweNr

    Private Sub Frm_NweNr_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Fase and ErBnaam are reset on every key press before the key is handled.
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' Enter moves focus to the next control as Tab would, and SuppressKeyPress keeps
                ' the original Enter from being processed further.
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
                Exit Sub
            End If
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/nieuwe-werknemer")
                e.SuppressKeyPress = True
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "Werknemer - FrmNweNr - FormKeyDown"
            ErPres()
        End Try

    End Sub
    Private Sub Frm_NweNr_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim Bericht1 As String
            If ArbeidsVerhouding2 Then
                Bericht1 = "U maakt een tweede inkomstenverhouding"
            Else
                Bericht1 = "Als u van een werknemer een tweede dienstverband wilt " & Environment.NewLine & "maken dan kunt u de werknemer ook kopieren. Annuleer" & Environment.NewLine & "hier en open de betreffende werknemer en klik op" & Environment.NewLine & "de knop '2e contract' aan de rechterkant."
            End If
            ' A default is shown only when it is below 10000, left-padded to four digits; for
            ' example, 42 becomes "0042".
            If WnHoogsteNieuwe < 10000 Then
                Dim Teller3 As String = WnHoogsteNieuwe.ToString
                While Teller3.Length < 4
                    Teller3 = "0" & Teller3
                End While
                lgs_WgNummer.Text = Teller3
            End If
            lbl_AlsCopie.Text = Bericht1
            lgs_WgNummer.Focus()
        Catch ex As Exception
            ErModule = "EmplMut - frmNweNr - cmd_Nieuw_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmdMaak_Click(sender As Object, e As System.EventArgs) Handles cmdMaak.Click
        Try
            Fase = 2
            Dim Bericht1 As String
            If lgs_WgNummer.GetalAsInteger = 0 Then
                MessageBox.Show("Waarde nul is niet toegestaan. Nummer moet hoger zijn dan hoogste huidige werknemer.", "Invoercontrole", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lgs_WgNummer.Select()
                Exit Sub
            End If
            Fase = 4
            ' A number below the highest one ever used triggers two questions; when
            ' WnHoogsteNieuwe is exactly 10000 this check is skipped.
            If (WnHoogsteNieuwe <> 10000) AndAlso lgs_WgNummer.GetalAsInteger < WnHoogsteNieuwe Then
                Bericht1 = "In verband met de loonaangifte bent u verplicht een nummer te kiezen dat uniek is (hoger is dan het hoogste nummer dat ooit gebruikt is)." & Environment.NewLine &
                           "Kies voor JA om het hoogste nummer + 1 te nemen."
                Fase = 6
                If MessageBox.Show(Bericht1, "Nieuwe werknemer", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    ' Answering Yes here passes WnHoogsteNieuwe to the number field, and the
                    ' handler calls itself so that the resulting value goes through every check
                    ' again.
                    lgs_WgNummer.AddValue(WnHoogsteNieuwe)
                    cmdMaak_Click(Me, e)
                    Exit Sub
                End If
                Fase = 8
                Bericht1 = "Neemt u zelf de verantwoordelijkheid voor het uniek-zijn van het nummer?" & Environment.NewLine & "Het nummer mag niet gebruikt zijn vanaf 1 januari 2007."
                If MessageBox.Show(Bericht1, "U kiest zelf", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                    ' Answering No to taking responsibility takes the same path as Yes on the
                    ' first question, re-running all checks.
                    lgs_WgNummer.AddValue(WnHoogsteNieuwe)
                    cmdMaak_Click(Me, e)
                    Exit Sub
                End If
            End If
            Fase = 21
            Fout = 0
            Dim Teller4 As Integer
            ' Val compares numerically, so "0042" and "42" count as duplicates; when EmpLaatste is
            ' 0 the loop does not run and any number passes.
            For Teller4 = 1 To EmpLaatste
                If Val(EmpDex(Teller4)) = Val(lgs_WgNummer.Text) Then
                    Fout = 1
                    Exit For
                End If
            Next
            Fase = 25
            If Fout = 1 Then
                Bericht1 = "Nummer niet uniek!"
                MessageBox.Show(Bericht1, "Nummercontrole", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lgs_WgNummer.Focus()
                Exit Sub
            End If
            Fase = 29
            EmpNr = lgs_WgNummer.GetalAsFormatted
            Fase = 31
            ' The reminder text in WG(19) is shown only for a first employment, and only when it
            ' is longer than five characters.
            If ((Not ArbeidsVerhouding2) And (WG(19).Length > 5)) Then
                Bericht1 = WG(19)
                MessageBox.Show(Bericht1, "Ter herinnering!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Fase = 35
            If ArbeidsVerhouding2 Then
                ' The EM, TE and LK files of employee AV2Emp under employer AV2Wg are copied to
                ' the current employer, overwriting any existing files; for example, WgNr "12" and
                ' EmpNr "0042" give the target Pad & "12\12EM0042.dat".
                Dim Source As String = Pad & AV2Wg & "\" & AV2Wg & "EM" & AV2Emp & ".dat"
                Dim Target As String = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
                System.IO.File.Copy(Source, Target, True)
                Source = Pad & AV2Wg & "\" & AV2Wg & "TE" & AV2Emp & ".dat"
                Target = Pad & WgNr & "\" & WgNr & "TE" & EmpNr & ".dat"
                System.IO.File.Copy(Source, Target, True)
                Source = Pad & AV2Wg & "\" & AV2Wg & "LK" & AV2Emp & ".dat"
                Target = Pad & WgNr & "\" & WgNr & "LK" & EmpNr & ".dat"
                System.IO.File.Copy(Source, Target, True)
                If Not AV2Wg = WgNr Then
                    Bericht1 = "Controleer zometeen vooral de tab Instelling."
                    MessageBox.Show(Bericht1, "Werknemer copieren", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Fase = 38
                ' A fresh employee gets EM and TE files from the two master templates and an empty
                ' LK file.
                Dim MasterEM As String = Pad & "masEmp.fix"
                Dim Target As String = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
                System.IO.File.Copy(MasterEM, Target, True)
                Dim MasterTE As String = Pad & "masRTB.fix"
                Target = Pad & WgNr & "\" & WgNr & "TE" & EmpNr & ".dat"
                System.IO.File.Copy(MasterTE, Target, True)
                Target = Pad & WgNr & "\" & WgNr & "LK" & EmpNr & ".dat"
                System.IO.File.Create(Target).Dispose() 'Pas op - als je dit vergeet kan de bestand occupied zijn.
            End If
            olpInformatie.meetellen = True
            Fase = 41
            ' EmpLaatste is incremented before the store, so EmpDex is filled from index 1 and the
            ' new number takes the next slot; SchrijfEmpDex then writes the index.
            EmpLaatste = EmpLaatste + 1
            EmpDex(EmpLaatste) = EmpNr
            Call SchrijfEmpDex()
            Fase = 46
            ' WG(29) receives the new number and SchrijfWgStam writes the employer data.
            WG(29) = EmpNr
            Call SchrijfWgStam()
            Fase = 49
            ' The new number is saved as the last opened employee, NweEmp is set and VolgEmp is
            ' cleared before the form closes with OK.
            instellingen.werkNemerLaatstGeopend = EmpNr
            NweEmp = True
            VolgEmp = ""
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - cmd_Aanmaken_Click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As System.EventArgs) Handles CmdCancel.Click
        Try
            ' Cancel closes the form without creating files or changing EmpDex.
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - cmd_Cancel_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lbl_AlsCopie_Click(sender As Object, e As EventArgs) Handles lbl_AlsCopie.Click

    End Sub
End Class
