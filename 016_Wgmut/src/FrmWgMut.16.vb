' Handles the employer form's employee self-service (ESS) controls: registering, updating, listing
' and deleting the employer and its employees through ApiHelpers. Each remote action creates an
' ApiHelpers instance and calls GetToken before any other helper call. It identifies the employer
' by LogiKlantnr and WgNr joined with a dot. Results come back through shared values such as
' LessFoutMelding, LessFoutnr and Oude, which the handlers read right after each call. The
' employee loops load each record with LeesEmpStam, set sociaalInformatie.Less and write it back
' with SchrijfEmpStam, logging progress in the Lst_Less list.
Imports LessClass.Helpers
Imports SelnoDor.GeneralFunctions
Imports SelnoDorDataClasses
Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

#Region "SelnoDor-ESS"
#End Region


#Region "SelnoDor-Employee Self Service"
    ''' <summary>
    ''' Click has already toggled Chk_LESS when this runs, so the branch depends on the new state.
    ''' Registration happens only on the unchecked path, and only when the typed reply is exactly
    ''' "Doorgaan" and the follow-up question is answered Yes.
    ''' </summary>
    Private Sub Chk_LESS_Click(sender As Object, e As EventArgs) Handles Chk_LESS.Click

        Try
            ' WgNaarEssControles acts as a gate: when it returns False nothing is changed and no
            ' remote call is made.
            If Not WgNaarEssControles() Then Exit Sub
            If Chk_LESS.Checked = False Then
                Dim str As String = "SelnoDor-ESS wordt beeindigd. Klik op OK en dan de knop Meer Info. " & Chr(13)
                str &= ""

                InpBoxAntw = InputBox(str, "SelnoDor-ESS")

                If (InpBoxAntw) = "Doorgaan" Then
                    MessKop = "SelnoDor-ESS"
                    MessBody = "Hiermee activeert u deze werkgever (administratie) binnen SelnoDor Employee Self Service." & Environment.NewLine _
                        & "Wilt u dit nu doen?"
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Antw = DialogResult.Yes Then

                        Chk_LESS.Checked = True

                        Dim Helper As New ApiHelpers()
                        Helper.GetToken()
                        ' Key example: LogiKlantnr "1234" and WgNr "001" give "1234.001". The
                        ' update, delete and info handlers build the same key.
                        Dim vendor As String = LogiKlantnr & "." & WgNr
                        Dim company As String
                        company = txtNaam.Text.Trim
                        Helper.CreateCompany(vendor, company, ZendEmail)

                        MessageBox.Show("SelnoDor ESS is geinformeerd. U ontvangt een e-mail ter bevestiging op " & ZendEmail & "(als dit de eerste keer is).")

                        Chk_LESS.Checked = True
                        ' The other ESS buttons are enabled only after CreateCompany has been
                        ' called without raising an exception.
                        btn_LessUpdate.Enabled = True
                        btn_LessEmps.Enabled = True
                        btn_LessDelete.Enabled = True

                    End If
                End If
            Else
                ' A click that leaves the box checked is reverted here, so checking the box never
                ' activates ESS by itself.
                Chk_LESS.Checked = False
                MessKop = "SelnoDor-ESS"
                MessBody = "SelnoDor-ESS is voor deze administratie niet meer actief. Als u alle data in ESS wilt verwijderen dan gebruikt u de knop hieronder."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            ' ErModule names the handler so ErPres can report where the exception happened.
            ErModule = "WG(dn) - FrmWgMut - Chk_LESS_Click"
            ErPres()
        End Try
    End Sub
    Private Sub btn_LessUpdate_Click(sender As Object, e As EventArgs) Handles btn_LessUpdate.Click
        Try

            ' Fase and ErBnaam are reset before the remote call.
            Fase = 0
            ErBnaam = ""
            If Not WgNaarEssControles() Then Exit Sub
            Dim company As String
            Dim vendor As String

            Dim Helper As New ApiHelpers()
            Helper.GetToken()
            vendor = LogiKlantnr & "." & WgNr
            company = txtNaam.Text.Trim
            ' Same key as registration, with the current name from txtNaam and ZendEmail, so a
            ' changed employer name can be sent again.
            Helper.UpdateCompany(vendor, company, ZendEmail)
            Chk_LESS.Checked = True

            MessageBox.Show("SelnoDor ESS is geinformeerd. U ontvangt een e-mail ter bevestiging op " & ZendEmail)

            Chk_LESS.Checked = True
            btn_LessUpdate.Enabled = True
            btn_LessEmps.Enabled = True
            btn_LessDelete.Enabled = True

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_LessUpdate_Click"
            ErPres()
        End Try

    End Sub
    Private Sub btn_LessEmps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LessEmps.Click

        Try
            Fase = 0
            ErBnaam = ""
            ' LeesEmpDex fills EmpDex and EmpLaatste. EmpDex is read from index 1 up to
            ' EmpLaatste, and a count of 0 goes to the "no employees" message.
            LeesEmpDex()    'Lees ALLE werknemers van een administratie

            If EmpLaatste > 0 Then
                Dim company As String
                Dim fError As Boolean
                'Controles op de stamgegevens van de werknemer


                MessKop = "SelnoDor-ESS"
                MessBody = "Wilt u alle werknemers aanmelden of bijwerken voor SelnoDor-ESS?"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If Antw = DialogResult.Cancel Then
                    Exit Sub
                End If
                ' The employer key is built once and passed to UitEmp for every employee in the
                ' loop.
                company = LogiKlantnr & "." & WgNr

                Fase = 18
                Lst_Less.Width = 596
                Lst_Less.Visible = True

                ' BringToFront has its own empty Catch, so a failure there does not abort the
                ' whole run.
                Try
                    Lst_Less.BringToFront()
                Catch ex As Exception

                End Try

                Lst_Less.Items.Add("Het proces loopt. Moment.")
                ' Refresh repaints the log before the long loop, so the "in progress" line is
                ' visible.
                Refresh()


                Fase = 19
                For WerknR As Integer = 1 To EmpLaatste    'Doorloop alle werknemers van deze werkgever.
                    Fase = 20
                    ' The first four characters of the index entry become EmpNr. It must be set
                    ' before LeesEmpStam, which loads the Emp fields used in the checks below.
                    EmpNr = Strings.Left(EmpDex(WerknR), 4)
                    LeesEmpStam()

                    ' fError is reset for each employee. All checks still run, so one employee can
                    ' log several errors.
                    fError = False

                    Fase = 26
                    If Not CheckBSNNummer(Emp(9), False) Then
                        Lst_Less.Items.Add(EmpNr & " FOUT. Het BSN van de werknemer is niet goed.")
                        fError = True
                    End If


                    Fase = 28
                    If IsDatum(Emp(14)) Then
                    Else
                        Lst_Less.Items.Add(EmpNr & " FOUT. Datum in dienst niet goed.")
                        fError = True
                    End If

                    Fase = 29
                    'Datum uit dienst er? Dan moet deze wel na de start periode of start datum liggen.
                    If IsDatum(Emp(19)) And Emp(19) <> "00/00/0000" Then
                        If DateDifference(Emp(19), WG(28), returnType.Gen) < 0 Then
                            Lst_Less.Items.Add(EmpNr & " Reeds uit dienst op periodedatum.")
                            fError = True
                        End If

                    End If

                    Fase = 291
                    ' All spaces are removed, not only trailing ones, before the address is
                    ' validated and sent.
                    Emp(26) = Emp(26).Replace(" ", "")  'Soms zit er een spatie achter het e-mailadres. problemen met ESS.
                    Fase = 30
                    If CheckEmail(Emp(26), False) Then
                    Else
                        Lst_Less.Items.Add(EmpNr & " FOUT. E-mailadres niet goed.")
                        fError = True
                    End If

                    Fase = 31
                    ' A Less value of 2 marks an employee to skip. A successful pass sets it to 1,
                    ' and the delete handler resets it to 0.
                    If sociaalInformatie.Less = 2 Then
                        Lst_Less.Items.Add(EmpNr & " Staat op uitzonderen.")
                        fError = True

                    End If

                    Fase = 32

                    Fase = 33
                    If Not fError Then

                        'Toevoeging van de medewerkersstam aan het LessBestand
                        Dim employee = IEmployee.UitEmp(company)
                        Fase = 88
                        Dim Helper As New ApiHelpers()
                        ' A new helper and token are taken for every employee sent.
                        Helper.GetToken()

                        Fase = 93

                        Fase = 557
                        Helper.CreateEmployee(employee)

                        ' When create reports "404", update is tried with the same payload. A
                        ' second "404" means both failed, and LessFoutnr 999 means the helper
                        ' recorded error text in LessFoutMelding.
                        If LessFoutMelding = "404" Then
                            Fase = 559
                            Helper.UpdateEmployee(employee)    'Toevoeging van de medewerkersstam aan het LessBestand

                            If LessFoutMelding = "404" Then
                                Lst_Less.Items.Add(EmpNr & " SelnoDor-ESS meldt dat zowel (nieuw) aanmaken als bijwerken is mislukt.")
                            ElseIf LessFoutnr = 999 Then
                                Lst_Less.Items.Add(EmpNr & " Fout tijdens proces Update Employee:" & LessFoutMelding)
                            Else
                                Lst_Less.Items.Add(EmpNr & " Werknemer is bijgewerkt in SelnoDor-ESS")
                            End If

                        ElseIf LessFoutnr = 999 Then
                            Lst_Less.Items.Add(EmpNr & " Fout tijdens proces Update Employee:" & LessFoutMelding)
                        Else
                            Lst_Less.Items.Add(EmpNr & " Werknemer is (nieuw) aangemaakt in SelnoDor-ESS")
                        End If

                        Fase = 94
                        ' Less is set to 1 and written back after any create or update attempt,
                        ' whichever result was logged.
                        sociaalInformatie.Less = 1
                        SchrijfEmpStam()
                        Fase = 95
                        ' Pause spaces out consecutive employee calls.
                        Pause(1)
                    End If

                    ' Selecting the last item scrolls the log to the newest line.
                    Lst_Less.SelectedIndex = Lst_Less.Items.Count - 1

                Next WerknR
                Lst_Less.Items.Add(" ")
                Lst_Less.Items.Add("Klaar. Klik in het log om te sluiten.")
                Lst_Less.SelectedIndex = Lst_Less.Items.Count - 1
            Else
                MessageBox.Show("Er zijn geen werknemers")
            End If

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_LessEmps_Click"
            ErPres()
        End Try

    End Sub

    Private Sub btn_LessDelete_Click(sender As Object, e As EventArgs) Handles btn_LessDelete.Click
        Try
            If Not WgNaarEssControles() Then Exit Sub

            MessKop = "SelnoDor-ESS"
            MessBody = "Als u verder gaat dan worden deze werkgever en alle werknemers in SelnoDor Employee Self Service verwijderd." & Environment.NewLine _
                      & "Werknemers kunnen hun salarisspecificaties dan niet meer raadplegen." & Environment.NewLine _
                      & "Wilt u dit nu doen?"

            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If Antw = DialogResult.Yes Then
                ' Second confirmation: the typed value must equal WgNr exactly, and the default
                ' "000" is shown.
                MessBody = "Voer het administratienummer (3 posities) in en alles in SelnoDor ESS wordt verwijderd. De werknemers kunnen hun salarisspecificaties niet meer inzien."
                InpBoxDefault = "000"
                InpBoxAntw = InputBox(MessBody, MessKop, InpBoxDefault)

                If (InpBoxAntw) = WgNr Then
                    Dim Helper As New ApiHelpers()
                    Dim company As String
                    Helper.GetToken()
                    company = LogiKlantnr & "." & WgNr

                    ' The soft delete runs before the hard delete for the same key and ZendEmail.
                    Helper.DeleteCompanySoft(company, ZendEmail)

                    Helper.DeleteCompanyHard(company, ZendEmail)

                    LeesEmpDex()    'Lees ALLE werknemers van een administratie

                    If EmpLaatste > 0 Then

                        Fase = 18
                        Lst_Less.Width = 596
                        Lst_Less.BringToFront()
                        Lst_Less.Visible = True
                        Lst_Less.Items.Add("Het proces loopt. Moment.")
                        Refresh()

                        Fase = 19
                        For WerknR As Integer = 1 To EmpLaatste    'Doorloop alle werknemers van deze werkgever.
                            Fase = 20
                            EmpNr = Strings.Left(EmpDex(WerknR), 4)
                            LeesEmpStam()

                            Lst_Less.Items.Add(EmpNr)

                            Fase = 94
                            ' Less is reset to 0 for every employee, including those previously
                            ' marked 2, so none stays marked for ESS after the employer is
                            ' removed.
                            sociaalInformatie.Less = 0
                            Pause(0.5)
                            SchrijfEmpStam()
                            Fase = 95

                            Lst_Less.SelectedIndex = Lst_Less.Items.Count - 1
                        Next WerknR
                        Lst_Less.Items.Add(" ")
                        Lst_Less.Items.Add("Klaar. Klik om te sluiten.")
                        Lst_Less.SelectedIndex = Lst_Less.Items.Count - 1
                    Else
                        MessageBox.Show("Er zijn geen werknemers")
                    End If

                    ' The box is cleared even when there are no employees.
                    Chk_LESS.Checked = False
                    MessageBox.Show("SelnoDor ESS is geinformeerd. ")
                Else

                    ' On a mismatched number nothing is deleted, and Oude is cleared.
                    Oude = ""
                End If

            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_LessDelete_Click"
            ErPres()
        End Try
    End Sub

    Private Sub btnInfoESS_Click(sender As Object, e As EventArgs) Handles btnInfoESS.Click
        Try
            Dim Helper As New ApiHelpers()
            Dim company As String
            Dim info As String
            Helper.GetToken()
            company = LogiKlantnr & "." & WgNr

            Helper.InfoCompany(company)
            ' Oude holds the text left by InfoCompany. Brackets, braces and quotes are stripped
            ' and commas become line feeds. For example, [{"a":"b","c":"d"}] shows as "a:b" and
            ' "c:d" on two lines.
            info = Oude.Replace("[", "").Replace("]", "").Replace("{", "").Replace("}", "").Replace(Chr(34), "").Replace(","c, ControlChars.Lf)
            ' "[]" is an empty result, which gets its own message instead of an empty box.
            If Oude = "[]" Then
                info = "Geen gegevens in ESS gevonden van " & company

            End If
            MessageBox.Show(info, "Weergave ESS")
            ' Oude is cleared so later reads do not see stale info text.
            Oude = ""
            Fase = 123
        Catch ex As Exception
            ' Unlike the other handlers, this one shows a generic message instead of calling
            ' ErPres.
            MessageBox.Show("Fout. Dit proces kan niet worden voltooid.")
            Err.Clear()
        End Try

    End Sub

    Private Sub btnEssHelp_Click(sender As Object, e As EventArgs) Handles btnEssHelp.Click
        Try
            ' Opens the help document with the system's default handler. Any failure is swallowed,
            ' so nothing is shown to the user.
            Process.Start("https://www.payroll-support.example/downloads/ess-uitsluitend-via-salariszaken.pdf")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub lsbSect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbSect.SelectedIndexChanged
    End Sub


#End Region


End Class
