' Lets the user pick an employer administration from a list, then open it, restore it or create a
' new one. On load it runs the one-time startup, reads the employer list once into the
' listWerkGevers cache and fills the list box sorted by number or name according to the saved
' setting. The search box, the radio buttons and the digit-typing keys all rebuild or move the
' selection through FillListWerkgevers or SelectItem. Opening or restoring sets the shared WgNr
' and Bnaam, checks whether the file is in use, then hands control to another form and hides this
' one. New numbers are checked against license limits and against the cached list before the
' naming form is shown.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frmWgKies


    ''' <summary>
    ''' Cache of every employer read from file; loaded on the first fill only and reused afterwards,
    ''' so sorting and searching never reread the file.
    ''' </summary>
    Private listWerkGevers As New List(Of objListWerkGever)
    ''' <summary>
    ''' Digits typed while the list has focus; cleared on GotFocus and extended in KeyPress.
    ''' </summary>
    Private searchFor As String
    ''' <summary>
    ''' Set by KeyDown: False for navigation keys, so KeyUp does not jump the selection while the
    ''' user scrolls.
    ''' </summary>
    Private useSearch As Boolean = False
    ''' <summary>
    ''' Values stored in instellingen.werkGeverVolgorde to remember the chosen sort order.
    ''' </summary>
    Const sorteerOpNummer As String = "0"
    Const sorteerOpNaam As String = "1"

    Private Sub frmWgKies_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Fase and ErBnaam are reset at the start of each handler so that ErPres reports
            ' context from this call, not from an earlier one.
            Fase = 0
            ErBnaam = ""


            ' StarterAlGedaan keeps the general and module startup from running again when the
            ' form is loaded a second time.
            If StarterAlGedaan = False Then
                Call StartAltijd()
                Call StartDezeModule()
                StarterAlGedaan = True
            End If

            Me.Text = "Werkgever " & ditJaar.ToString
            ' The radio button must be set before FillListWerkgevers, because that method sorts by
            ' Rdb_werkgevernummer.Checked.
            If instellingen.werkGeverVolgorde = sorteerOpNummer Then
                Rdb_werkgevernummer.Checked = True
            Else
                Rdb_werkgevernaam.Checked = True
            End If

            FillListWerkgevers()
            ' Runs after the fill because it sizes the list from its item count.
            Call SetFormHeightControls()

            ' A passed employer number that differs from the last opened one is opened directly,
            ' skipping the picker.
            If VolgWg <> instellingen.werkGeverLaatstGeopend And VolgWg <> "" Then
                'direct de doorgegeven werkgever openen
                WgNr = VolgWg
                ' Data file path is Pad, then a folder named after the number, then the number
                ' plus "WG.dat"; e.g. number 042 gives Pad & "042\042WG.dat".
                Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
                ' A True result from CheckBestandOpen stops the direct open and leaves the picker
                ' on screen.
                If CheckBestandOpen() = True Then Exit Sub
                LeesWgStam()
                instellingen.werkGeverLaatstGeopend = VolgWg
                frmWgMut.Show()
                ' Hiding is deferred with BeginInvoke because the form is still being shown during
                ' Load; a direct Hide here would be undone when Show makes it visible afterwards.
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
            End If

        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - frmWgKies_Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Without an argument the list is rebuilt from the full cache, reading the file only when the
    ''' cache is empty; with an argument (a search result) only those employers are shown.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional ByVal listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Try
            Fase = 0
            ErBnaam = ""
            Dim werkGever As New objListWerkGever

            Dim listSorted As List(Of objListWerkGever)

            ' The list box is cleared first so each call fully replaces what was shown.
            lst_WerkGevers.Items.Clear()

            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = werkGever.ReadFile(instellingen, gebruiker, "")
                    listSorted = listWerkGevers


                Else
                    listSorted = listWerkGevers
                End If

            Else
                listSorted = listWerkGeversFromSearch
            End If

            ' Sorting follows the radio button state at call time, so switching the radio and
            ' calling this again reorders the rows.
            werkGever.Sorteer(listSorted, Rdb_werkgevernummer.Checked)

            ' selectedIndex starts at 0, so when the last opened employer is not in the rows the
            ' first row is selected.
            Dim selectedIndex As Integer
            Dim teller As Integer
            For Each test As objListWerkGever In listSorted
                teller += 1
                ' Each row is the number, a space, then the name; other handlers rely on the first
                ' three characters being the number.
                lst_WerkGevers.Items.Add(test.nummer & " " & test.naam)

                ' teller counts from 1, so teller - 1 is the zero-based row index; with duplicate
                ' numbers the last match wins.
                If test.nummer = instellingen.werkGeverLaatstGeopend Then
                    selectedIndex = teller - 1
                End If

            Next

            ' Setting SelectedIndex raises SelectedIndexChanged, which stores that row's number as
            ' the last opened employer.
            If lst_WerkGevers.Items.Count > 0 Then lst_WerkGevers.SelectedIndex = selectedIndex

        Catch ex As Exception
            ErModule = "Kasstaat-frm_WerkgeverKies-FillListWerkgevers"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_DoubleClick(sender As Object, e As EventArgs) Handles lst_WerkGevers.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            ' Double-click reuses the Open button logic, including its access and file-in-use
            ' checks.
            CmdOpen_Click(sender, e)
        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_DoubleClick"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Starts a fresh digit search each time the list gains focus.
            searchFor = ""

        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_gotfocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Enter opens the selected employer; SuppressKeyPress stops the list box from also
            ' handling the key.
            If e.KeyCode = Keys.Enter Then
                CmdOpen_Click(sender, e)
                e.SuppressKeyPress = True
                Exit Sub
            End If

            ' Navigation keys turn off the digit search so KeyUp does not override the move; any
            ' other key turns it back on.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If

        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_Keydown"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            ' Only digits are collected; marking them Handled stops the list box from doing its
            ' own first-letter search on them.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_keypress"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            ' Once three or more digits are collected the selection is moved through SelectItem
            ' with a length of 3, matching the three-character number at the start of each row.
            If searchFor.Length >= 3 And useSearch = True Then
                SelnoDor.GeneralFunctions.SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_keyUp"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_SelectedIndexChanged() Handles lst_WerkGevers.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 while the list is cleared or empty; skipping avoids reading Text
            ' from no selection.
            If lst_WerkGevers.SelectedIndex = -1 Then Exit Sub
            ' The number is taken as the first three characters of the row text, which assumes
            ' three-character employer numbers.
            WgNr = lst_WerkGevers.Text.Substring(0, 3)
            instellingen.werkGeverLaatstGeopend = WgNr

        Catch ex As Exception
            ErModule = "WG(dn) - frmWgKies - lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub FrmKies_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' F1 and F2 both open the online help; SuppressKeyPress keeps the key from reaching
            ' the focused control.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.renvofen.nl/kennisbank/werkgever-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Try
            QuitApplication()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgKies = CmdExit_click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOpen.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' An open needs a selected row, because the number is read from the list text below.
            If lst_WerkGevers.SelectedItems.Count = 0 Then
                MessageBox.Show("Selecteer een werkgever.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'if multiuser meekijken of ze wel toegang hebben tot deze administratie, anders niet toegang geven.
            If instellingen.multiUser = "199959" Then
                Dim toegang As Boolean = True
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked1 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked2 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked3 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked4 Then toegang = False

                If toegang = False Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie")
                    Me.Refresh()
                    Exit Sub
                End If
            End If
            ' Left(…, 3) takes the same three-character number as SelectedIndexChanged.
            WgNr = Microsoft.VisualBasic.Left(lst_WerkGevers.Text, 3)
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            ' If CheckBestandOpen returns True the open stops here, so settings are not saved and
            ' the form stays visible.
            If CheckBestandOpen() = True Then Exit Sub
            instellingen.werkGeverLaatstGeopend = WgNr
            ' The last opened employer is written out before the edit form appears.
            lcSchrijfGebruikerEnInstellingen()

            Try
                ' Any failure to refocus is swallowed so it cannot stop the form switch that
                ' follows.
                lst_WerkGevers.Focus()
            Catch ex As Exception

            End Try

            frmWgMut.Show()
            ' The picker is hidden, not closed, because FormClosed would call SluitWerkGever.
            Me.Visible = False

        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - CmdOpenClick"
            ErPres()
        End Try
    End Sub

    Private Sub cmdNwe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNwe.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' When multiUser holds the value tested here, a user whose alleenToegangTot is a
            ' three-character value from 1 to 999 is refused before any license check.
            If instellingen.multiUser = "199959" Then
                If Val(gebruiker.alleenToegangTot) > 0 And Val(gebruiker.alleenToegangTot) < 1000 AndAlso Len(gebruiker.alleenToegangTot) = 3 Then
                    MessageBox.Show("U mag geen administraties aanmaken. Raadpleeg de supervisor.")
                    Exit Sub
                End If
            End If

            'controle aantal WG
            Dim actieveLicentie As Integer = ConvertToInt32(Mid(instellingen.sleutel, 16, 1))

            Dim aantal As Integer ' aantal administraties zoals in sleutel aangegeven
            Dim maxAantal As Integer  ' maximum aantal WG toegestaan

            Oude = "aap"
            If Oude = "aap" Then
                Select Case actieveLicentie
                    Case 9 'unlimited
                        Oude = ""
                        If Oude = "" Then
                            Dim licentieNummer As String = Mid(instellingen.sleutel, 16, 1)

                            ' maxAantal defaults to 200; when the 3rd key character is "8" the 4th
                            ' character times 100 replaces it, e.g. a 4th character of "3" gives
                            ' 300.
                            If licentieNummer = "9" Then
                                maxAantal = 200
                                If Mid(instellingen.sleutel, 3, 1) = "8" Then
                                    aantal = CInt(Mid(instellingen.sleutel, 4, 1))
                                    maxAantal = aantal * 100
                                End If
                                ' WGDexlaatste is compared with maxAantal: one below it shows an
                                ' information message and returns; at or above it a warning is
                                ' shown and creation stops. Below both, creation goes on.
                                If WGDexlaatste = maxAantal - 1 Then
                                    Oude = "U gaat administratie nummer " & CStr(WGDexlaatste + 1) & " maken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Deze administratie kunt u maken maar de volgende niet."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade."
                                    MessBody = Oude
                                    MessKop = "Licentie LogiSal"
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                ElseIf WGDexlaatste >= maxAantal Then   'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                                    Oude = "U gaat administratie nummer " & CStr(WGDexlaatste + 1) & " maken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "U overschrijdt daarmee uw licentie."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade."
                                    MessBody = Oude
                                    MessKop = "Licentie LogiSal"
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub

                                End If


                            End If
                        End If

                    ' Key digits 8, 7, 6 and 5 each follow the same pattern with a fixed ceiling
                    ' of 100, 50, 20 and 10: below ceiling minus one is allowed silently; exactly
                    ' ceiling minus one shows a notice but still continues to the new-number
                    ' dialog; the ceiling or more shows a warning and stops.
                    Case 8
                        If WGDexlaatste < 99 Then
                            'ok
                        Else
                            If WGDexlaatste = 99 Then
                                Oude = "U gaat administratie nummer 100 maken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "U kunt met deze licentie maximaal 100 administraties aanmaken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "Overleg met Renvofen voor een upgrade voordat u de 101ste wilt maken. "
                                MessKop = "Licentie LogiSal"
                                MessBody = Oude
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                If WGDexlaatste >= 100 Then 'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                                    Oude = "U kunt met deze licentie maximaal 100 administraties aanmaken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                                    MessKop = "Licentie LogiSal"
                                    MessBody = Oude
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                End If
                            End If
                        End If

                    Case 7
                        If WGDexlaatste < 49 Then
                            'ok
                        Else
                            If WGDexlaatste = 49 Then
                                Oude = "U gaat administratie nummer 50 maken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "U kunt met deze licentie maximaal 50 administraties aanmaken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "Overleg met Renvofen voor een upgrade voordat u de 51ste wilt maken. "
                                MessKop = "Licentie LogiSal"
                                MessBody = Oude
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                If WGDexlaatste >= 50 Then 'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                                    Oude = "U kunt met deze licentie maximaal 50 administraties aanmaken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                                    MessKop = "Licentie LogiSal"
                                    MessBody = Oude
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                End If
                            End If
                        End If

                    Case 6
                        If WGDexlaatste < 19 Then
                            'ok
                        Else
                            If WGDexlaatste = 19 Then
                                Oude = "U gaat administratie nummer 20 maken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "U kunt met deze licentie maximaal 20 administraties aanmaken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "Overleg met Renvofen voor een upgrade voordat u de 21ste wilt maken. "
                                MessKop = "Licentie LogiSal"
                                MessBody = Oude
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                If WGDexlaatste >= 20 Then 'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                                    Oude = "U kunt met deze licentie maximaal 20 administraties aanmaken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                                    MessKop = "Licentie LogiSal"
                                    MessBody = Oude
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub

                                End If
                            End If
                        End If

                    Case 5
                        If WGDexlaatste < 9 Then
                            'ok
                        Else
                            If WGDexlaatste = 9 Then
                                Oude = "U gaat administratie nummer 10 maken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "U kunt met deze licentie maximaal 10 administraties aanmaken."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "Overleg met Renvofen voor een upgrade voordat u de 11de wilt maken. "
                                MessKop = "Licentie LogiSal"
                                MessBody = Oude
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                If WGDexlaatste >= 10 Then 'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                                    Oude = "U kunt met deze licentie maximaal 10 administraties aanmaken."
                                    Oude = Oude & Chr(13)
                                    Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                                    MessKop = "Licentie LogiSal"
                                    MessBody = Oude
                                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                End If
                            End If
                        End If

                    Case Else
                        ' Any other key digit: with digit 1 and WGDexlaatste of 2 or more creation
                        ' is refused outright.
                        If actieveLicentie = 1 And WGDexlaatste >= 2 Then 'WGdexlaatste heeft het laatst gebruikte nummer uit de werkgeverdatabase
                            Oude = "U kunt met deze licentie maximaal 10 administraties aanmaken."
                            Oude = Oude & Chr(13)
                            Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                            MessKop = "Licentie LogiSal"
                            MessBody = Oude
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If

                        ' Each entry WGdex(1) to WGdex(WGDexlaatste) is compared with
                        ' instellingen.kleineLicentie; any match refuses creation. With
                        ' WGDexlaatste 0 the loop body never runs.
                        For aantal = 1 To WGDexlaatste
                            If WGdex(aantal) = instellingen.kleineLicentie Then
                                Oude = "U heeft een licentie voor 1 administratie en die bestaat al."
                                Oude = Oude & Chr(13)
                                Oude = Oude & "Overleg met Renvofen voor een upgrade. "
                                MessKop = "Licentie LogiSal"
                                MessBody = Oude
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                        Next aantal
                End Select
            End If

            ' Oude is shared state; clearing it keeps license text from leaking into the next
            ' form.
            Oude = ""

            ' Modal dialog, so this handler resumes only after the new-number form closes.
            FrmNweNr.ShowDialog(Me)

        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - CmdNweClick"
            ErPres()
        End Try
    End Sub

    Private Sub cmdHerstel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHerstel.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' Same blocked-administration check as in CmdOpen_Click, applied to the selected row
            ' before a restore.
            If instellingen.multiUser = "199959" Then
                'if multiuser meekijken of ze wel toegang hebben tot deze administratie, anders niet toegang geven.
                Dim toegang As Boolean = True
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked1 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked2 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked3 Then toegang = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked4 Then toegang = False

                If toegang = False Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie")
                    Me.Refresh()
                    Exit Sub
                End If
            End If
            WgNr = Microsoft.VisualBasic.Left(lst_WerkGevers.Text, 3)
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            ' Unlike CmdOpen_Click, the return value is ignored: CBO = 1 marks the file as in use
            ' and the user may answer Yes to restore anyway; No returns.
            CheckBestandOpen()
            If CBO = 1 Then
                Oude = "Bestand " & Bnaam & " is reeds in gebruik!" & Chr(13) & "Wilt u toch doorgaan?"
                MessKop = "Controle op dubbel gebruik"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Antw = DialogResult.No Then Exit Sub
            End If

            ' Remembered in settings but not written out here, unlike CmdOpen_Click.
            instellingen.werkGeverLaatstGeopend = WgNr
            ' Hidden before frmHerstel is shown so only one of the two forms is visible.
            Me.Hide()
            frmHerstel.Show()

        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - cmdHerstel_Click"
            ErPres()
        End Try

    End Sub

    Private Sub cmdMaak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMaak.Click
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 302
            ' The length check runs on the raw text, so "42" is refused but " 42" or "4a2" pass to
            ' the next step.
            If Len(Getal1.Text) <> 3 Then
                MessKop = "Invoercontrole"
                MessBody = "Vul eerst een nummer van 3 posities in."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Getal1.Focus()
                Exit Sub
            End If

            Fase = 305
            Dim teVullen As String
            ' Val reads the leading numeric part, 10000 is added and the last three characters are
            ' kept, so the number is padded to three digits: "042" gives 42, then " 10042", then
            ' "042"; "12a" gives "012"; "abc" gives "000".
            teVullen = Microsoft.VisualBasic.Right(Str(10000 + Val(Getal1.Text)), 3)
            ' A padded result of 000 covers both a typed zero and text with no leading digits.
            If Val(teVullen) = 0 Then
                Fase = 9
                MessKop = "Invoercontrole"
                MessBody = "Waarde nul is niet toegestaan."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Getal1.Focus()
                Exit Sub
            End If
            Fase = 315
            Dim gevonden As Integer
            Dim index As Integer
            gevonden = 0
            index = -1
            ' Comparison is numeric via Val, so an existing "42" and a new "042" count as the same
            ' number.
            For Each bestaand As objListWerkGever In listWerkGevers
                index = index + 1
                ' Fase and ErBnaam carry the row index and number, so an error report shows which
                ' cached entry was being checked.
                Fase = index
                ' The full cached list is scanned, not only the items the search leaves visible.
                ErBnaam = bestaand.nummer
                If Val(teVullen) = Val(bestaand.nummer) Then gevonden = 1
            Next
            Fase = 317
            ErBnaam = "nummer bestaat"
            If gevonden = 1 Then
                Fase = 319
                MessKop = "Nummercontrole"
                MessBody = "NUMMER IS NIET UNIEK"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Getal1.Text = ""
                Getal1.Focus()
                Exit Sub
            End If

            Fase = 321
            ' WgNr is the shared current-employer number that the naming form receives.
            WgNr = teVullen
            Dim naamfrm As New FrmNweWg
            ' Shown non-modally; the controls below are reset immediately, not after the new form
            ' closes.
            naamfrm.Show()

            Fase = 323
            ' Puts the picker back in its normal state: the new-number input is hidden and the
            ' sort frame and Open button are restored.
            cmdNwe.Text = "Nieuwe"
            lblNwe.Visible = False
            Getal1.Visible = False
            cmdMaak.Visible = False
            FraWgVolg.Visible = True
            Getal1.Text = ""
            CmdOpen.Enabled = True

        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - CmdMaakClick"
            ErPres()
        End Try
    End Sub

    Private Sub frmWgKies_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Fase = 0
            ErBnaam = ""
            ' Runs whenever the picker closes.
            SluitWerkGever()
        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - frmWgKies_FormClosed"
            ErPres()
        End Try
    End Sub

    Private Sub SetFormHeightControls()
        'hoogte van de lijst aanpassen aan het aantal werkgevers.
        Dim ToAdd As Integer = 12
        Dim setFullScreen As Boolean = False
        Try
            Fase = 0
            ErBnaam = ""
            'set FullScreen
            If lst_WerkGevers.Items.Count < 11 Then
                lst_WerkGevers.Height = 199
                setFullScreen = False
            ElseIf lst_WerkGevers.Items.Count >= 30 Then
                lst_WerkGevers.Height = 400
                setFullScreen = True
            Else
                ' The middle case counts the full cache, not the rows currently shown.
                Dim extra As Integer = listWerkGevers.Count - 9
                lst_WerkGevers.Height = 199 + (ToAdd * extra)
                setFullScreen = False
            End If

            ' The sort frame is placed 20 pixels below the list and the form is sized to end 125
            ' pixels below the frame's top.
            FraWgVolg.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            Me.Height = FraWgVolg.Top + 125

            'set form in middle:
            If setFullScreen Then
                Dim Screen_Info As System.Windows.Forms.Screen = Screen.FromControl(Me)
                ' Only the vertical position changes: the form's top is the working area's top
                ' plus half its height minus half the form height, so it stays centred on its
                ' current screen.
                If setFullScreen Then Me.Location = New Point(Me.Location.X, Screen_Info.WorkingArea.Top + CInt((Screen_Info.WorkingArea.Height / 2) - (Me.Height / 2)))
            End If


        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - SetFormHeightControls"
            ErPres()
        End Try
    End Sub

    Private Sub Rdb_werkgevernummer_Click(sender As Object, e As EventArgs) Handles Rdb_werkgevernummer.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' The chosen order is stored as "0" or "1" for the next start, then the list is
            ' rebuilt from the full cache in that order.
            instellingen.werkGeverVolgorde = If(Rdb_werkgevernummer.Checked, sorteerOpNummer, sorteerOpNaam)
            FillListWerkgevers()

        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - Rdb_werkgevernummer_Click"
            ErPres()
        End Try
    End Sub

    Private Sub Rdb_werkgevernaam_Click(sender As Object, e As EventArgs) Handles Rdb_werkgevernaam.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Mirrors the number button: whichever radio is checked decides the stored value.
            instellingen.werkGeverVolgorde = If(Rdb_werkgevernaam.Checked, sorteerOpNaam, sorteerOpNummer)
            FillListWerkgevers()
        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - Rdb_werkgevernaam_Click"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            ' An empty search box restores the full cached list instead of filtering.
            If txt_Zoek.Text.Length = 0 Then
                FillListWerkgevers()
                Exit Sub
            End If
            ' FindAll applies FindWerkGevers to each cached employer, and only the matches are
            ' passed on to be sorted and shown.
            Dim tobeListed As List(Of objListWerkGever) = listWerkGevers.FindAll(AddressOf FindWerkGevers)
            FillListWerkgevers(tobeListed)
        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    Private Function FindWerkGevers(werkGever As objListWerkGever) As Boolean
        Try
            ' eerst controleren op een lege naam
            Fase = 0
            ErBnaam = ""
            ' In Visual Basic a string equal to Nothing is also true for an empty string, so
            ' employers with no name are never matched.
            If werkGever.naam = Nothing Then
                Return False
            End If

            ' The search text matches when it occurs anywhere in the number or the name, ignoring
            ' case; e.g. "04" matches number 042 and "bak" matches a name containing "Bakker".
            If werkGever.nummer.ToUpper().IndexOf(txt_Zoek.Text.ToUpper()) <> -1 Then
                Return True
            End If

            If werkGever.naam.ToUpper().IndexOf(txt_Zoek.Text.ToUpper()) <> -1 Then
                Return True
            End If


            Return False


        Catch ex As Exception
            ErModule = "WG(dn) - Wgkies - FindWerkgevers"
            ErPres()

            ' On an error the employer is left out of the result, so a failing row hides that
            ' entry but does not stop the search.
            Return False
        End Try

    End Function
End Class
