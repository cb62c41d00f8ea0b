' Collects print options and either a period range or a day/month range, builds totals from every
' employee's records, then opens frm_PrintGrondSlag. cmd_Printen_Click checks the input and stores
' the choices in shared variables. GetGegevens then resets the shared arrays and calls
' VoorElkeSlip once per employee. For each record, VoorElkeSlip calls PeriodeCheck and
' SlipFileTellingen before adding its amounts into grondslagen. GetGegevens then adds up the
' per-code amounts, then the per-employee amounts. The form hides itself after printing, so
' FormClosing only runs from Terug or Einde, and it shows frm_KiesWerkGever again unless the
' application is quitting.
Option Explicit On
Imports SelnoDor

''' <summary>
''' Every handler resets Fase and ErBnaam on entry and, on an exception, sets ErModule before
''' calling ErPres. Fase is also changed mid-method, so its value tells which step was running.
''' </summary>
Public Class frm_KeuzePeriode

    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The flag is set before QuitApplication so that FormClosing, checking it, does not
            ' show frm_KiesWerkGever again.
            quitingApplication = True
            QuitApplication()
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - cmd_Einde_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which makes frm_KiesWerkGever visible again because
    ''' quitingApplication is still False here.
    ''' </summary>
    Private Sub cmd_Terug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0 : ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - cmd_Terug_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the checkbox choices into shared variables, checks the chosen range, then runs
    ''' GetGegevens before the print form is created, so that form sees filled arrays.
    ''' </summary>
    Private Sub cmd_Printen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Printen.Click

        Dim f As frm_PrintGrondSlag
        Try
            Fase = 0 : ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor

            blokCumulatievenWg = chk_CumulatiefWg.Checked
            blokCumulatievenWn = chk_CumulatiefWn.Checked
            blokBoekingPerInhouding = chk_BoekingPerInhouding.Checked
            ' periodeKeuze is True when records must be filtered; with "alle periodes" checked,
            ' PeriodeCheck is never called and every record counts.
            periodeKeuze = Not chk_AllePeriodes.Checked

            If rdb_Periode.Checked Then
                ' For example, van 5 and t/m 3 shows the message, clears t/m and returns without
                ' building anything; equal values such as 4 and 4 are accepted.
                If lgs_PeriodeVan.GetalAsInteger > lgs_PeriodeTM.GetalAsInteger Then
                    MessageBox.Show("Periode t/m is kleiner dan Periode van.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_PeriodeTM.Reset()
                    lgs_PeriodeTM.Focus()
                    Exit Sub
                Else
                    periodeVan = lgs_PeriodeVan.GetalAsInteger
                    periodeTM = lgs_PeriodeTM.GetalAsInteger
                End If
            ElseIf rdb_Tijdvak.Checked Then
                ' The check is delegated to the van control, which gets the t/m day/month; when it
                ' returns True, the range is refused and t/m is cleared.
                If lgs_TijdvakVan.ControleOpDatum(lgs_TijdvakTM.DatumAsDagMaand) Then
                    MessageBox.Show("Datum t/m is kleiner dan Datum van.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakTM.Reset(False)
                    lgs_TijdvakTM.Focus()
                    Exit Sub
                Else
                    ' Both dates get the current year, so the range cannot cross a year end.
                    ' A day such as 29/02 may not exist in that year.
                    If Not ConvertToDate(lgs_TijdvakVan.DatumAsDagMaand & "/" & ditJaar, tijdvakVan, "00/00/0000", False, "") Or
                       Not ConvertToDate(lgs_TijdvakTM.DatumAsDagMaand & "/" & ditJaar, tijdvakTM, "00/00/0000", False, "") Then
                        MessageBox.Show("Veld 'Datum van' of 'Datum tot en met' is geen geldige datum.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            End If


            ' Must run before frm_PrintGrondSlag is created, because it rebuilds grondslagen,
            ' TelGrGedaan and Vols from scratch.
            GetGegevens()

            f = New frm_PrintGrondSlag
            f.Show()
            Me.Cursor = Cursors.Default
            ' Hiding instead of closing keeps FormClosing from firing, so frm_KiesWerkGever stays
            ' hidden while the print form is open.
            Me.Visible = False

        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - cmd_Printen_Click"
            ErPres()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frm_KeuzePeriode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            ' Only a normal close (Terug or the window's close button) goes back to the employer
            ' choice; Einde has set quitingApplication first.
            If Not quitingApplication Then
                frm_KiesWerkGever.Visible = True
            End If
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - frm_KeuzePeriode_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_KeuzePeriode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            ' Enter is turned into a Tab key press so it moves focus to the next field; F1 and F2
            ' both open the help page.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/grondslagen-logisal")
            End If
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - frm_KeuzePeriode_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_KeuzePeriode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""

            ' The window title ends with the employer number held in WgNr.
            Me.Text = "Printen Grondslagen en Premies " + WgNr + "."
            lbl_FormTitle.Text = "Bepaal de periodes of tijdvakken hieronder." + Environment.NewLine + "Kies onderin welke overzichten u wilt zien."
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - frm_KeuzePeriode_FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Switching "alle periodes" on or off rebuilds the enabled state of all range controls through
    ''' SetControls.
    ''' </summary>
    Private Sub chk_AllePeriodes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AllePeriodes.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            SetControls(chk_AllePeriodes.Checked)

        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - chk_AllePeriodes_CheckedChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' With AllePeriodes True, both radio buttons are unchecked and every range field is disabled.
    ''' With False, they are enabled and rdb_Periode is checked, which fires
    ''' rdb_Periode_CheckedChanged and fills its default range.
    ''' </summary>
    Private Sub SetControls(ByVal AllePeriodes As Boolean)
        Try
            Fase = 0 : ErBnaam = ""
            If AllePeriodes Then
                cmd_Printen.Focus()
                rdb_Periode.Checked = False
                rdb_Tijdvak.Checked = False
                lgs_PeriodeVan.Enabled = False
                lgs_PeriodeTM.Enabled = False
            Else
                lgs_PeriodeVan.Enabled = True
                lgs_PeriodeTM.Enabled = True
            End If
            rdb_Periode.Enabled = Not AllePeriodes
            rdb_Tijdvak.Enabled = Not AllePeriodes
            lgs_TijdvakVan.Enabled = Not AllePeriodes
            lgs_TijdvakTM.Enabled = Not AllePeriodes
            ' When AllePeriodes is True, this sets False on a button that was just unchecked, so
            ' the period radio ends up unchecked in both paths of that case.
            rdb_Periode.Checked = Not AllePeriodes
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - SetControls"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Checking the period radio fills the default range 0 to WG(27) and clears and disables the
    ''' date fields. Unchecking it only clears keuzePeriode, which PeriodeCheck reads to choose
    ''' between number and date filtering.
    ''' </summary>
    Private Sub rdb_Periode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb_Periode.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            If rdb_Periode.Checked Then
                keuzePeriode = True

                lgs_PeriodeVan.AddValue(0)
                lgs_PeriodeTM.AddValue(WG(27))
                lgs_PeriodeVan.Enabled = True
                lgs_PeriodeTM.Enabled = True

                lgs_TijdvakVan.Reset(False)
                lgs_TijdvakVan.Enabled = False
                lgs_TijdvakTM.Reset(False)
                lgs_TijdvakTM.Enabled = False

                lgs_PeriodeVan.Focus()
            Else
                keuzePeriode = False
            End If

        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - rdb_Periode_CheckedChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Checking the date radio sets defaults from "01/01" to the first five characters of WG(28)
    ''' and clears and disables the period fields. keuzePeriode is turned off by the other radio's
    ''' handler, not here.
    ''' </summary>
    Private Sub rdb_Tijdvak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdb_Tijdvak.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            If rdb_Tijdvak.Checked Then
                keuzeTijdvak = True
                lgs_TijdvakVan.AddValue("01/01", False)
                lgs_TijdvakTM.AddValue(WG(28).Substring(0, 5), False)
                lgs_TijdvakVan.Enabled = True
                lgs_TijdvakTM.Enabled = True

                lgs_PeriodeVan.Reset()
                lgs_PeriodeVan.Enabled = False
                lgs_PeriodeTM.Reset()
                lgs_PeriodeTM.Enabled = False
                lgs_TijdvakVan.Focus()
            Else
                keuzeTijdvak = False
            End If

        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - rdb_Tijdvak_CheckedChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds all totals in three passes after every employee has been read. Each pass reads sums
    ''' written by the one before, so their order matters.
    ''' </summary>
    Private Sub GetGegevens()
        Try
            Fase = 0 : ErBnaam = ""

            ' The ReDim calls below drop all earlier values, so every press of Printen starts from
            ' zero. grondslagen has slot 0 of the second index for all employees together, and
            ' EmpLaatste+1 for the grand total of slot 100. In the third index, slot 0 holds the
            ' sum of codes 1 to 99 and slot 100 holds the row totals.
            Dim i, j, ix, k, s, lk, bd, code As Integer


            'Boekingen accumuleren over alle Grondslag-periodes:
            ReDim grondslagen(40, EmpLaatste + 1, 100, 5)
            ReDim TelGrGedaan(40, EmpLaatste + 1, 100)
            ReDim Vols(EmpLaatste + 1, 99)


            ' Fase holds the employee index while this loop runs. EmpNr is the first four
            ' characters of the EmpDex entry, and VoorElkeSlip reads that employee's file through
            ' it.
            For s = 1 To EmpLaatste
                Fase = s
                EmpNr = EmpDex(s).Substring(0, 4)
                EmpNaam = EmpDex(s)
                VoorElkeSlip(s)
            Next s

            ' For each category and employee, columns 0 to 4 of codes 1 to 99 are summed into code
            ' slot 0. Slot 100 is left out, because it already holds totals.
            Fase = 55
            For lk = 1 To 40
                For bd = 1 To EmpLaatste
                    For code = 1 To 99
                        grondslagen(lk, bd, 0, 0) += grondslagen(lk, bd, code, 0)
                        grondslagen(lk, bd, 0, 1) += grondslagen(lk, bd, code, 1)
                        grondslagen(lk, bd, 0, 2) += grondslagen(lk, bd, code, 2)
                        grondslagen(lk, bd, 0, 3) += grondslagen(lk, bd, code, 3)
                        grondslagen(lk, bd, 0, 4) += grondslagen(lk, bd, code, 4)
                    Next code
                Next bd
            Next lk
            Getal = grondslagen(11, 1, 0, 0)

            Fase = 56
            'Totalen bepalen: VAK T2-
            For i = 1 To 40
                ' Only columns 1 and 4 of slot 100 are carried into the grand-total row
                ' EmpLaatste+1, matching the two columns VoorElkeSlip totals in that slot.
                For j = 1 To EmpLaatste
                    grondslagen(i, EmpLaatste + 1, 100, 1) += grondslagen(i, j, 100, 1)
                    grondslagen(i, EmpLaatste + 1, 100, 4) += grondslagen(i, j, 100, 4)
                Next j
            Next i
            Getal = grondslagen(11, 1, 0, 0)


            'Totalen bepalen: Omboekcode T2 
            Fase = 66

            ' Adds every employee's code-0 sums into employee slot 0. This needs the first pass to
            ' have filled code 0 first.
            For ix = 1 To 40
                For k = 1 To EmpLaatste
                    grondslagen(ix, 0, 0, 0) += grondslagen(ix, k, 0, 0)
                    grondslagen(ix, 0, 0, 1) += grondslagen(ix, k, 0, 1)
                    grondslagen(ix, 0, 0, 2) += grondslagen(ix, k, 0, 2)
                    grondslagen(ix, 0, 0, 3) += grondslagen(ix, k, 0, 3)
                    grondslagen(ix, 0, 0, 4) += grondslagen(ix, k, 0, 4)
                Next k
            Next ix

            Getal = grondslagen(21, 1, 1, 0)
            Oude = ""
            Getal = grondslagen(21, 0, 0, 0)

            Oude = ""
        Catch ex As Exception
            ErModule = "Grondslagen - frm_KeuzePeriode - GetGegevens"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads this employee's records one by one until a record with SL(1,1) = "LEEG" appears. Each
    ''' record that passes the period filter adds its amounts to grondslagen, with the employee
    ''' index empTeller as the second index and Val(SL(1,2)) as the third.
    ''' </summary>
    Private Sub VoorElkeSlip(ByVal empTeller As Integer)
        Try
            Fase = 0 : ErBnaam = ""
            Dim j As Integer            'Slip      (j)
            Dim i As Integer
            Dim idx As Integer
            Dim part, out As Integer
            Dim k, m, kind As Integer
            Dim test As String
            Dim Skip As Boolean = False
            Dim PeriodeOK As Boolean
            Dim nieuwSpaw As Boolean
            ' vorigePeriode is reset for each employee, so that employee's first record always
            ' counts as a new period in SlipFileTellingen, unless its period is 0.
            vorigePeriode = 0
            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)
            While Not BoeknEind
                j += 1
                LeesBoeking(j)
                nieuwSpaw = False
                ' A "LEEG" record ends the loop. Skip is True only when the very first read is
                ' empty, meaning the employee has no records at all.
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    Skip = (j = 1)
                Else
                    Skip = False
                    ' Records outside the chosen range are read but add nothing; the loop still
                    ' goes on to the next record.
                    If periodeKeuze Then PeriodeOK = PeriodeCheck() Else PeriodeOK = True
                    If PeriodeOK Then

                        SlipFileTellingen()

                        ' Positions i-1 and i+30 of SL(2,4) decide whether a PI amount is taken,
                        ' and positions i+19 and i+50 whether an SI amount is taken. For i = 1,
                        ' that means characters 0 and 31, and characters 20 and 51.
                        For i = 1 To 10
                            If Not SL(2, 4) Is Nothing Then
                                If Not SL(2, 4).Substring(i - 1, 1) = "0" And Not SL(2, 4).Substring(i + 30, 1) = "0" Then
                                    test = "PI" + CStr(i - 1) + "="
                                    idx = SL(16, 3).IndexOf(test)
                                    If idx <> -1 Then
                                        ' The tag "PI0=" is four characters long, so the amount is
                                        ' the next ten characters after it, divided by 100. A
                                        ' value such as "0000012345" gives 123.45, added to
                                        ' category i.
                                        grondslagen(i, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += (Val(SL(16, 3).Substring(idx + 4, 10)) / 100)
                                    End If
                                End If

                                ' SI amounts go to categories 21 to 30, that is i+20, by the same
                                ' ten-character rule, taken from SL(16,4).
                                If Not SL(2, 4).Substring(i + 19, 1) = "0" And Not SL(2, 4).Substring(i + 50, 1) = "0" Then
                                    test = "SI" + CStr(i - 1) + "="
                                    idx = SL(16, 4).IndexOf(test)
                                    If idx <> -1 Then
                                        grondslagen(i + 20, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += (Val(SL(16, 4).Substring(idx + 4, 10)) / 100)
                                    End If
                                End If
                            End If
                        Next i

                        ' Any row from 20 to SlLaatste whose column 5 ends in "ZVWV*" decides
                        ' below whether WNSZVW* or WNSZVWV* supplies the amount.
                        Dim ZvwvVerrekeningGevonden As Boolean = False
                        For part = 20 To SlLaatste
                            If Strings.Right(SL(part, 5), 5) = "ZVWV*" Then
                                ZvwvVerrekeningGevonden = True
                                Exit For
                            End If
                        Next part

                        'grondslagen array: premieverrekeningen WNS en ZVWV vullen:
                        For out = 1 To 10
                            ' Each out from 1 to 10 reads a code from WG at 30-entry steps, from
                            ' WG(352) up to WG(622). The matching amount goes to category out+10,
                            ' that is 11 to 20.
                            Select Case WG(322 + out * 30)
                                Case "WNSWE*"
                                    grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 1))

                                    If Val(SL(13, 1)) = 0 And Mid(SL(19, 2), 2, 1) = "0" And Mid(SL(19, 2), 4, 1) = "1" Then
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 1))   'Ophoging van de negatieve WN-Sectorpremie
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 4) += Val(SL(13, 1))   'Ophoging van de negatieve WN-Sectorpremie
                                    End If

                                Case "WNSZVW*"
                                    ' WNSZVW* and WNSZVWV* exclude each other: the first counts
                                    ' only when no ZVWV* row was found, the second only when one
                                    ' was.
                                    If Not ZvwvVerrekeningGevonden Then
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 3))
                                    End If

                                Case "WNSWAOBASIS*"
                                    grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 4))

                                    If Val(SL(13, 4)) = 0 And Mid(SL(19, 2), 2, 1) = "0" And Mid(SL(19, 2), 4, 1) = "1" Then
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 4))   'Ophoging van de negatieve WaoBasis
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 4) += Val(SL(13, 4))   'Ophoging van de negatieve WaoBasis
                                    End If

                                Case "WNSWHK*"
                                    ' nieuwSpaw is reset for each record, so within one record
                                    ' only the first WNSWHK* entry adds its amount.
                                    If Not nieuwSpaw Then
                                        nieuwSpaw = True
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 5))

                                        If Val(SL(13, 4)) = 0 And Mid(SL(19, 2), 2, 1) = "0" And Mid(SL(19, 2), 4, 1) = "1" Then
                                            grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(13, 5))   'Ophoging van de negatieve Sectorpremie Ziektewet
                                            grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 4) += Val(SL(13, 5))   'Ophoging van de negatieve Sectorpremie Ziektewet
                                        End If
                                    End If

                                Case "WNSZVWV*"
                                    If ZvwvVerrekeningGevonden Then
                                        grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(14, 4))
                                        ' zvwvIndex and SpawwIndex keep the category number that
                                        ' was last used for these premiums.
                                        zvwvIndex = out + 10
                                    End If

                                ' Every row from 20 to SlLaatste marked "SPAWW" in column 15 adds
                                ' its column-11 amount, so several matching rows add up.
                                Case "SPAWW"
                                    For part = 20 To SlLaatste
                                        If SL(part, 15) = "SPAWW" Then
                                            grondslagen(out + 10, empTeller, (ConvertToInt32(Val(SL(1, 2)))), 0) += Val(SL(part, 11))
                                            SpawwIndex = out + 10
                                        End If
                                    Next part

                            End Select
                        Next out


                        Fase = 26
                        Dim code As Boolean = False
                        Dim bedrag As Integer = 0
                        Dim boeksoort As Integer


                        ' The amount saved in Vols is taken from SL(18,10) when that is positive,
                        ' else from SL(18,8).
                        If Val(SL(18, 10)) > 0 Then
                            Getal = Val(SL(18, 10))
                        Else
                            Getal = Val(SL(18, 8))
                        End If
                        bedrag = ConvertToInt32(Getal)


                        Fase = 261

                        If Val(SL(18, 10)) <> 0 Then
                            Vols(empTeller, ConvertToInt32(SL(1, 2))) = bedrag      ' = JI - Jaarinkomen Verloning
                        Else
                            Vols(empTeller, ConvertToInt32(SL(1, 2))) = bedrag
                        End If

                        Fase = 262

                        ' boeksoort is the third index for every row of this record, so all its
                        ' rows land in the same period slot.
                        boeksoort = ConvertToInt32(Val(SL(1, 2)))
                        For part = 20 To SlLaatste
                            If SL(part, 1).Length = 3 And
                               SL(part - 1, 1).Length = 3 Then
                                If ConvertToInt32(SL(part, 1).Substring(2)) <> ConvertToInt32(SL(part - 1, 1).Substring(2)) Then
                                    code = False
                                End If
                            End If


                            ' Row codes 200 to 299 and 300 to 399 both map to category code minus
                            ' the hundreds, so 215 and 315 both feed category 15. In each case
                            ' column 2 is added into column 1, and column 3 is subtracted into
                            ' column 2.
                            If Val(SL(part, 1)) >= 200 And Val(SL(part, 1)) < 300 Then
                                Fase = 38
                                kind = ConvertToInt32(SL(part, 1)) - 200
                                If kind = 20 Then Fase = 39

                                grondslagen(kind, empTeller, boeksoort, 1) += Val(SL(part, 2))
                                grondslagen(kind, empTeller, boeksoort, 2) -= Val(SL(part, 3))
                            End If

                            If Val(SL(part, 1)) >= 300 And Val(SL(part, 1)) < 400 Then
                                Fase = 40
                                kind = ConvertToInt32(SL(part, 1)) - 300  'Omboekcode
                                grondslagen(kind, empTeller, boeksoort, 1) += Val(SL(part, 2))
                                grondslagen(kind, empTeller, boeksoort, 2) -= Val(SL(part, 3))
                            End If

                            ' Codes 700 to 799 and 800 to 899 add column 2 into column 4 and
                            ' column 3 into column 3, so 708 and 808 both land in category 8.
                            If Val(SL(part, 1)) >= 700 And Val(SL(part, 1)) < 800 Then
                                kind = ConvertToInt32(SL(part, 1)) - 700  'Omboekcode
                                grondslagen(kind, empTeller, boeksoort, 4) += Val(SL(part, 2))
                                grondslagen(kind, empTeller, boeksoort, 3) += Val(SL(part, 3))

                                ' Rows whose column 5 contains "AWf" after its first character are
                                ' also added to category 38. The check on column 12 then changes
                                ' that to 39 for "Flex" or 40 for "Herzien", and "Herzien" wins
                                ' because it is checked last.
                                If SL(part, 5).IndexOf("AWf") > 0 Then
                                    k = 38
                                    If SL(part, 12).IndexOf("Flex") > 0 Then k = 39
                                    If SL(part, 12).IndexOf("Herzien") > 0 Then k = 40

                                    grondslagen(k, empTeller, boeksoort, 4) += Val(SL(part, 2))
                                    grondslagen(k, empTeller, boeksoort, 3) += Val(SL(part, 3))
                                End If
                            End If

                            If Val(SL(part, 1)) >= 800 And Val(SL(part, 1)) < 900 Then     ' werkgeversbijdragen
                                kind = ConvertToInt32(SL(part, 1)) - 800  'Omboekcode

                                Fase = 40
                                grondslagen(kind, empTeller, boeksoort, 4) += Val(SL(part, 2))
                                grondslagen(kind, empTeller, boeksoort, 3) += Val(SL(part, 3))

                                If SL(part, 5).IndexOf("AWf") > 0 Then
                                    m = 38
                                    If SL(part, 12).IndexOf("Flex") > 0 Then m = 39
                                    If SL(part, 12).IndexOf("Herzien") > 0 Then m = 40

                                    grondslagen(m, empTeller, boeksoort, 4) += Val(SL(part, 2))
                                    grondslagen(m, empTeller, boeksoort, 3) += Val(SL(part, 3))
                                End If
                            End If
                        Next part

                    End If
                End If       'SL(1,1) = LEEG
            End While

            ' Writes the per-employee totals into slot 100, columns 1 and 4, summed over codes 1
            ' to 99. An employee with no records is left at zero.
            If Not Skip Then
                For i = 1 To 40
                    For j = 1 To 99
                        grondslagen(i, empTeller, 100, 1) += grondslagen(i, empTeller, j, 1)
                        grondslagen(i, empTeller, 100, 4) += grondslagen(i, empTeller, j, 4)
                    Next j
                Next i
            End If
        Catch ex As Exception
            ErModule = "GrondSlagen - frm_KeuzePeriode - VoorElkeSlip"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Counts the distinct periods and tracks the lowest and highest period seen. For the highest,
    ''' it also stores the record's date when that date can be read.
    ''' </summary>
    Private Sub SlipFileTellingen()
        Try
            Fase = 0 : ErBnaam = ""
            Dim abc As Integer
            ' Only a change from the previous record's period counts, so records 3, 3, 4 add two
            ' to periodeTeller, and 3, 4, 3 add three.
            If Val(SL(1, 2)) <> vorigePeriode Then
                'Alleen als de periode verschilt van die van het vorige record, wordt PeriodeTeller verhoogd.
                periodeTeller += 1

                vorigePeriode = ConvertToInt32(Val(SL(1, 2)))

                If Val(SL(1, 2)) < laagstePeriode Then laagstePeriode = ConvertToInt32(Val(SL(1, 2)))
                If Val(SL(1, 2)) > hoogstePeriode Then
                    hoogstePeriode = ConvertToInt32(Val(SL(1, 2)))
                    If IsDatum(SL(1, 3)) Then ConvertToDate(SL(1, 3), hoogstePeriodeDatum, "00/00/0000", False, "")
                End If
            End If

            Fase = 5
            ' Finds the first code from 1 to 99 whose LK(4, code) has "J" at position 16.
            ' vakantieGeldGedaan is set when any row code minus 100 equals it, for example row 105
            ' for code 5. The search stops after that first code, whether a row matched or not.
            For abc = 1 To 99
                If Not LK(4, abc) Is Nothing Then
                    If LK(4, abc).Substring(16, 1) = "J" Then
                        For teller As Integer = 1 To SlLaatste
                            If Val(SL(teller, 1)) - 100 = abc Then
                                vakantieGeldGedaan = True
                                Exit For
                            End If
                        Next teller
                        Exit For    'to 99
                    End If
                End If
            Next abc

        Catch ex As Exception
            ErModule = "GrondSlagen - frm_KeuzePeriode - SlipFileTellingen"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Both bounds are inclusive. keuzePeriode chooses between comparing the number in SL(1,2) with
    ''' periodeVan and periodeTM, and comparing the date in SL(1,3) with tijdvakVan and tijdvakTM.
    ''' </summary>
    Private Function PeriodeCheck() As Boolean
        Try
            Fase = 0 : ErBnaam = ""
            'Accept or Reject the record
            Dim tijdGevonden As DateTime

            If keuzePeriode Then
                If Val(SL(1, 2)) >= periodeVan And Val(SL(1, 2)) <= periodeTM Then
                    Return True
                End If
            Else
                ' A record whose date cannot be converted is rejected rather than counted.
                If Not ConvertToDate(SL(1, 3), tijdGevonden, "00/00/0000", False, "") Then Return False
                If tijdvakVan <= tijdGevonden And tijdvakTM >= tijdGevonden Then
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            ErModule = "GrondSlagen - frm_KeuzePeriode - PeriodeCheck"
            ErPres()
            Return False
        End Try
    End Function
End Class
