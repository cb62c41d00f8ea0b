' A wizard step form where the user picks a payroll period type from a list and the choice is
' stored in shared state before moving on. On load, the list selection is derived from the first
' character of WG(21). On Next, the selected index is written to ImpDerdenBas.Verloontijdvak, and
' WG(21) is rebuilt from a leading code digit plus DagenFix entries or a fixed string. Every
' handler resets Fase and ErBnaam and reports exceptions through ErPres after setting ErModule.
Imports SelnoDor.GeneralFunctions
Public Class Frm2Tijdvak
    Private Sub Frm2Tijdvak_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' Enter is turned into a Tab keystroke, so pressing it moves focus to the next
                ' control.
                SendKeys.Send("{TAB}")
                e.Handled = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, Localhelp)
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm2Tijdvak - Frm_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub Frm2Tijdvak_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""
            Dim tijdvak As Integer
            ' Val reads only the leading digit, so a WG(21) starting with "1" gives 1 and selects
            ' index 2. An empty or non-numeric start gives 0 and selects index 1.
            tijdvak = Val(Strings.Left(WG(21), 1))
            Oude = "vanstart"
            lstLaTv.SelectedIndex = tijdvak + 1
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_2Tijdvak - FormLoad"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim HelpURL As String = "http://www.salarishulp.example/html/helpdesk/Importeren_Werknemers.htm"
            Process.Start(HelpURL)
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_2Tijdvak - cmd_Help_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_2Tijdvak - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdVorige_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVorige.Click
        Try
            Frm1Wgkies.Show()
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm2Tijdvak - cmd_Vorige_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Volgende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Volgende.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim laTvcode, teller As Integer
            laTvcode = 0

            ' Index 0 counts as no choice, so the user gets a message and the form stays open.
            If lstLaTv.SelectedIndex = 0 Then
                MessKop = "SelnoDor Import Derden"
                MessBody = "U dient eerst een keuze te maken uit de beschikbare tijdvakken. Dit kan later nog gewijzigd worden."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' The stored value is the index minus one, so indices 1 to 4 give 0 to 3. These
                ' match the leading digits written to WG(21) below, which Load reverses by adding
                ' one.
                ImpDerdenBas.Verloontijdvak = lstLaTv.SelectedIndex - 1
                Oude = DagenFix(40)
            End If
            If lstLaTv.SelectedIndex = 1 Then
                WG(21) = "0"
                ' Thirteen steps of two append DagenFix(40) through DagenFix(65), which is 26
                ' entries after the "0".
                For teller = 40 To 64 Step 2
                    WG(21) = WG(21) & DagenFix(teller) & DagenFix(teller + 1)
                Next
            ElseIf lstLaTv.SelectedIndex = 2 Then
                WG(21) = "1"
                ' Same pattern as above, using DagenFix(10) through DagenFix(35).
                For teller = 10 To 34 Step 2
                    WG(21) = WG(21) & DagenFix(teller) & DagenFix(teller + 1)
                Next
            ElseIf lstLaTv.SelectedIndex = 3 Then
                ' Indices 3 and 4 use fixed strings instead of DagenFix. Any other index leaves
                ' WG(21) unchanged.
                WG(21) = "201/0130/0601/0731/1200/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/" & _
                            "0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/00"
            ElseIf lstLaTv.SelectedIndex = 4 Then
                WG(21) = "301/0131/1200/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/" & _
                        "0000/0000/0000/0000/0000/0000/0000/0000/0000/0000/00"
            End If
            Frm3MapLA.Show()
            ' The form is hidden rather than closed, so this instance and its selection stay
            ' alive.
            Me.Hide()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm2Tijdvak - cmd_Volgende_Click"
            ErPres()
        End Try
    End Sub

End Class
