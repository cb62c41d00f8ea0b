' Lets the user pick an employer and one of its employees for printing salary slips, then hands
' the choice to the next print form through shared globals such as WgNr, EmpNr and the
' instellingen settings. Load first checks for a stored print request: a date or a PROFORMA value
' is printed at once by Jumpie, and the lists are never filled. Otherwise the employer list is
' filled, and selecting an employer reads that employer's employees into the second list. Search
' boxes and typed digits narrow or jump within the lists. When VBLdoen is already set, the form
' instead shows a period field and runs a batch for one employer.
Imports SelnoDor
Imports LogiSal.objListWerkGever
Imports LogiSal.objListWerkNemer

Public Class frm_01EmployeeKies
    ''' <summary>
    ''' Cache of all employers, read from file on the first FillListWerkgevers call and reused for
    ''' every re-sort and as the base of the employer search.
    ''' </summary>
    Dim listWerkGevers As New List(Of objListWerkGever)
    ''' <summary>
    ''' Employees of the currently selected employer, replaced on each employer selection change and
    ''' used as the base of the txt_Zoek filter.
    ''' </summary>
    Dim listWerkNemers As New List(Of objListWerkNemer)
    ''' <summary>
    ''' Digits typed into either list since it last got focus; both GotFocus handlers clear it, and
    ''' KeyUp searches on it.
    ''' </summary>
    Dim searchFor As String
    ''' <summary>
    ''' Set by the lists' KeyDown handlers so that KeyUp only searches after a key that is not a
    ''' navigation key.
    ''' </summary>
    Dim useSearch As Boolean = False
    ''' <summary>
    ''' Set in Load when the key check fails; Shown then closes the form once it is visible.
    ''' </summary>
    Dim cancelLoad As Boolean = False
    ''' <summary>
    ''' True until the end of Load. While True, the employer sort handler does not refill the list,
    ''' and a change of employer does not reset the last employee to "0", so the remembered employee
    ''' stays selected on the first fill.
    ''' </summary>
    Dim fromLoad As Boolean = True

    ''' <summary>
    ''' Clears VBLdoen so batch mode does not carry over; Close raises FormClosing and then
    ''' FormClosed.
    ''' </summary>
    Private Sub cmd_Einde_Click(sender As System.Object, e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            VBLdoen = False
            Me.Close()
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-cmd_Einde_Click" : ErPres()
        End Try
    End Sub

    Private Sub frm_01EmployeeKies_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Fase = 9 : ErBnaam = ""
            SluitPrintenSlips()
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-frm_01EmployeeKies_FormClosed" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close route, including cmd_Einde and the Close in Shown.
    ''' </summary>
    Private Sub frm_01EmployeeKies_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            quitingApplication = True
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-frm_01EmployeeKies_FormClosing" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control through a sent TAB key, except in txt_Zoek and
    ''' lst_WerkNemers, whose own KeyDown handlers open the selected employee. F1 and F2 both open
    ''' the help page.
    ''' </summary>
    Private Sub frm_EmployeeKies_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' The empty Then branch leaves Enter to those two controls.
                If Me.ActiveControl.Name = "txt_Zoek" Or Me.ActiveControl.Name = "lst_WerkNemers" Then
                Else
                    SendKeys.Send("{TAB}")
                End If
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me,
                              "https://support.example/kennisbank/printen")
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_EmployeeKies_KeyDown" : ErPres()
        End Try
    End Sub

    Private Sub frm_EmployeeKies_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            Me.Text = "Printen salarisspecificaties " & ditJaar.ToString
            Dim slipIdPrinten As String

            Dim lcTekst As String = ""
            ' VBLdoen is set before this form loads. In that mode the employee list and the other
            ' print buttons are hidden, and the period label, the period field and btn_VBLdoen are
            ' moved next to the employer list.
            If VBLdoen Then
                lcTekst += "U gaat van 1 werkgever doen: "
                lcTekst += Environment.NewLine
                lcTekst += "Berekenen - Printen Slips - Betaalstaat - Journaal en Loonaangifte."
                lcTekst += Environment.NewLine
                lcTekst += "Alle meldingen worden onderdrukt."
                lcTekst += Environment.NewLine
                lcTekst += Environment.NewLine
                lcTekst += "Deze optie is in 2018 experimenteel."
                Me.Text = "Horizontaal serieverwerken"
                lbl_KiesZoek.Visible = False
                txt_Zoek.Visible = False
                lst_WerkNemers.Visible = False
                grp_Werknemers.Visible = False
                cmd_WerknemersOpenen.Visible = False
                cmd_ProductieDatum.Visible = False
                cmd_MailPdf.Visible = False

                lblKop.Text = ""

                LPe.Location = New Point(300, 151)
                LPe.Visible = True

                GPeriode.Location = New Point(383, 148)
                GPeriode.Visible = True

                btn_VBLdoen.Location = New Point(470, 147)
                btn_VBLdoen.Visible = True

                cmd_Einde.Location = New Point(470, 176)
            Else
                lcTekst += "Kies hieronder de werkgever en de werknemer."
                lcTekst += Environment.NewLine
                lcTekst += "Of kies voor meer werknemers tegelijk met de knoppen aan de rechterkant"
                lcTekst += Environment.NewLine
                lcTekst += "Meer werknemers of op productiedatum."
                lcTekst += Environment.NewLine
                lcTekst += Environment.NewLine
                lcTekst += "Onderin kunt u de sorteerwijze instellen."
                lcTekst += Environment.NewLine
            End If
            lblKop.Text = lcTekst

            ' The print request is taken from the user record or from the settings, depending on
            ' instellingen.multiUser.
            If instellingen.multiUser = "199959" Then
                slipIdPrinten = gebruiker.slipIdPrinten
            Else
                slipIdPrinten = instellingen.SlipIDPrinten
            End If
            ' Only an empty request runs the key check; a failed check sets cancelLoad, which
            ' Shown acts on.
            If slipIdPrinten = vbNullString Then
                cancelLoad = Not ControleerSleutel()
            End If
            ' PrintenSlipsStart runs on both paths, before the direct-print shortcut below.
            PrintenSlipsStart()

            SetToolTips()

            ' A request that is a date, or that starts with PROFORMA, is printed by Jumpie, and
            ' Load stops without filling the lists. Any other non-empty value falls through to the
            ' normal selection.
            If slipIdPrinten <> vbNullString Then
                If IsDate(slipIdPrinten) Then
                    Jumpie(slipIdPrinten)
                    Exit Sub
                Else
                    ' The length check is needed because Substring(0, 8) on a shorter string
                    ' throws, which would end in the Catch.
                    If slipIdPrinten.Length >= 8 Then
                        If slipIdPrinten.Substring(0, 8) = "PROFORMA" Then
                            Jumpie(slipIdPrinten)
                            Exit Sub
                        End If
                    End If
                End If
            End If


            ' The radio buttons are set before the first fill so that the stored order is used.
            ' Because fromLoad is still True, the CheckedChanged handler only writes the order
            ' back and does not fill the list a second time.
            If instellingen.werkGeverVolgorde = "0" Then
                rdb_WerkGeverNummer.Checked = True
                rdb_WerkgeverNaam.Checked = False
            Else
                rdb_WerkGeverNummer.Checked = False
                rdb_WerkgeverNaam.Checked = True
            End If
            FillListWerkgevers()
            ' If this changes the check state, rdb_WerknemerNummer_CheckedChanged runs. It has no
            ' fromLoad guard, so it re-sorts and refills the employee list and writes the settings
            ' file.
            If instellingen.werkNemerVolgorde = "0" Then
                rdb_WerknemerNummer.Checked = True
            Else
                rdb_WerknemerNaam.Checked = True
            End If
            fromLoad = False
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-frm_EmployeeKies_Load" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the stored request directly for the last-opened employer and employee, without using
    ''' the lists. The same kostPrijsSpecificatie list object is passed to PrintEen and then to the
    ''' form that shows the result.
    ''' </summary>
    Private Sub Jumpie(slipIdPrinten As String)
        Dim kostPrijsSpecificatie As New List(Of objSalarisSpecificatie)
        Try
            Fase = 0 : ErBnaam = ""
            ' "PROFORMA" fills characters 0 to 7 and the booking's time stamp follows directly
            ' (013 sends "PROFORMA" & SL(1, 4)), so the booking to print starts at index 8.
            If slipIdPrinten.Substring(0, 8) = "PROFORMA" Then
                WensSlip = slipIdPrinten.Substring(8)
                onderdeelKostPrijs = True
            Else
                WensSlip = slipIdPrinten
                onderdeelKostPrijs = False
            End If

            ' Employer and employee come from the settings because the lists are not filled on
            ' this path.
            WgNr = instellingen.werkGeverLaatstGeopend
            EmpNr = instellingen.werkNemerLaatstGeopend

            LeesEmpStam()
            GetAlgemeneGegevens()

            CumulatievenReserveringen()
            PrintEen(kostPrijsSpecificatie)

            ' A PROFORMA request opens the cost price form for booking WensSlip; any other request
            ' opens the slip file form. Both are modal, so the settings are only cleared after the
            ' dialog closes.
            If slipIdPrinten.Substring(0, 8) = "PROFORMA" Then
                Dim kostPrijs As New frm_01PrintKostPrijs With {.SetBoekingToPrint = WensSlip, .SetkostPrijsSpecificatie = kostPrijsSpecificatie}
                kostPrijs.ShowDialog()
            Else
                Dim frmPrintSlipFile As New frm_01PrintSlipFile With {.SetSalarisSpecificatie = kostPrijsSpecificatie}
                frmPrintSlipFile.ShowDialog()
            End If
            ' Clears the request and writes the settings, so that a later Load reading
            ' instellingen.SlipIDPrinten finds it empty.
            instellingen.SlipIDPrinten = ""
            instellingen.WriteFile(gebruiker)
            ' Disposes the form from inside Load; Load then leaves through its Exit Sub.
            Me.Dispose()
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_EmployeeKies-Jumpie" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Checking rdb_WerkgeverNaam clears this button, which raises this handler as well, so both
    ''' directions refill the list and store the order in both instellingen and gebruiker.
    ''' </summary>
    Private Sub rdb_WerkGeverNummer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb_WerkGeverNummer.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            If Not fromLoad Then
                FillListWerkgevers()
            End If
            If rdb_WerkGeverNummer.Checked Then
                instellingen.werkGeverVolgorde = "0"
                gebruiker.werkGeverVolgorde = "0"
            Else
                instellingen.werkGeverVolgorde = "1"
                gebruiker.werkGeverVolgorde = "1"
            End If
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-rdb_WerkGeverNummer_CheckedChanged" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the search result when one is passed, otherwise the cached list, which is read from
    ''' file only while it is empty. Items are built as number, space, name. The row whose number
    ''' equals the last-opened employer is selected. With numbers 001, 005 and 012 and last opened
    ''' 005, tel is 2 at that row, so selectMe is 1. With no match, selectMe stays 0 and the first
    ''' item is selected.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Dim objListWerkgevers As New objListWerkGever
        Try
            ErBnaam = ""
            Fase = 0
            Dim selectMe As Integer : Dim tel As Integer
            lst_WerkGevers.Items.Clear()
            Dim listWerkgever As List(Of objListWerkGever)
            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = objListWerkgevers.ReadFile(instellingen, gebruiker, "")
                    listWerkgever = listWerkGevers
                Else
                    listWerkgever = listWerkGevers
                End If
            Else
                listWerkgever = listWerkGeversFromSearch
            End If
            objListWerkgevers.Sorteer(listWerkgever, rdb_WerkGeverNummer.Checked)
            For Each row In listWerkgever
                tel += 1
                lst_WerkGevers.Items.Add(row.nummer + " " + row.naam)

                If row.nummer = instellingen.werkGeverLaatstGeopend Then
                    selectMe = tel - 1
                End If
            Next
            ' Setting SelectedIndex can raise lst_WerkGevers_SelectedIndexChanged, which sets WgNr
            ' and loads the employees before the licence check below reads WgNr.
            If lst_WerkGevers.Items.Count > 0 Then lst_WerkGevers.SelectedIndex = selectMe
            If instellingen.kleineLicentie IsNot Nothing Then
                If instellingen.kleineLicentie = WgNr Then
                    DemoVersie = False
                Else
                    DemoVersie = True
                End If
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips-frm_EmployeeKies-FillListWerkgevers" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A fresh digit search starts each time the list gets focus.
    ''' </summary>
    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0 : ErBnaam = ""
            searchFor = ""
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkGevers_GotFocus" : ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageDown, Keys.PageUp, Keys.Home, Keys.End
                    useSearch = False

                Case Else
                    useSearch = True
            End Select
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkGevers_KeyDown" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Digits are collected and marked handled so the ListBox does not also jump on them; other
    ''' characters are neither collected nor handled.
    ''' </summary>
    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor += CStr(e.KeyChar)
                e.Handled = True
            End If
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkGevers_KeyPress" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' From three digits on, SelectItem gets the collected digits and the length 3. searchFor is
    ''' not cleared here, so a fourth digit searches on "0125" rather than restarting.
    ''' </summary>
    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0 : ErBnaam = ""
            If searchFor.Length >= 3 And useSearch Then
                SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkGevers_KeyUp" : ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Dim objListWerkNemers As New objListWerkNemer
        Try
            Fase = 0 : ErBnaam = ""

            ' The first three characters of the item text are taken as the employer number,
            ' matching how FillListWerkgevers builds the items: "012 ..." gives "012".
            WgNr = lst_WerkGevers.Items(lst_WerkGevers.SelectedIndex).ToString.Substring(0, 3)
            instellingen.werkGeverLaatstGeopend = WgNr
            ' Only a change by the user resets the last employee to "0". FillListWerknemers then
            ' selects the first employee, unless some row has number "0".
            If fromLoad = False Then
                instellingen.werkNemerLaatstGeopend = "0"
            End If
            lcSchrijfGebruikerEnInstellingen()

            ' The employees are read from file again on every employer change; they are not
            ' cached.
            listWerkNemers = objListWerkNemers.ReadFile(instellingen, instellingen.werkGeverLaatstGeopend)
            FillListWerknemers()
            ' In batch mode the employer master is read, and WG(27) is put into the period field.
            If VBLdoen Then
                LeesWgStam()
                GPeriode.AddValue(WG(27))
            End If
            ' The mail button shows only when maillijst.txt exists in the employer's folder under
            ' Pad.
            cmd_MailPdf.Visible = IO.File.Exists(Pad + WgNr + "\maillijst.txt")

        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-lst_WerkGevers_SelectedIndexChanged" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Works like FillListWerkgevers but never reads files: the full list is listWerkNemers, set by
    ''' the employer selection. The remembered employee is selected, and the form is resized
    ''' afterwards.
    ''' </summary>
    Private Sub FillListWerknemers(Optional ByVal listWerkNemersFromSearch As List(Of objListWerkNemer) = Nothing)

        Dim objListWerkNemers = New objListWerkNemer
        Try
            ErBnaam = ""
            Fase = 0
            Dim selectMe As Integer : Dim tel As Integer

            lst_WerkNemers.Items.Clear()
            Dim listWerknemer As List(Of objListWerkNemer)
            If listWerkNemersFromSearch Is Nothing Then
                listWerknemer = listWerkNemers
            Else
                listWerknemer = listWerkNemersFromSearch
            End If
            objListWerkNemers.Sorteer(listWerknemer, rdb_WerknemerNummer.Checked)

            For Each row In listWerknemer
                tel += 1
                lst_WerkNemers.Items.Add(row.nummer + " " + row.naam)
                If row.nummer = instellingen.werkNemerLaatstGeopend Then
                    selectMe = tel - 1
                End If
            Next
            If lst_WerkNemers.Items.Count > 0 Then lst_WerkNemers.SelectedIndex = selectMe
            SetFormHeightAndControls()

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - FillListWerknemers"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Like the employer sort, this fires on both checking and clearing, so both directions
    ''' re-sort, refill and write the order to the settings file at once.
    ''' </summary>
    Private Sub rdb_WerknemerNummer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdb_WerknemerNummer.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            WerkNemerSorteer(rdb_WerknemerNummer.Checked)
            FillListWerknemers()
            If rdb_WerknemerNummer.Checked Then
                instellingen.werkNemerVolgorde = "0"
            Else
                instellingen.werkNemerVolgorde = "1"
            End If
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-rdb_WerknemerNummer_CheckedChanged" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the search box opens the selected employee, the same as the button.
    ''' </summary>
    Private Sub txt_Zoek_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Zoek.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            If lst_WerkNemers.SelectedItems.Count > 0 And e.KeyCode = Keys.Enter Then
                cmd_WerkNemerOpenen.PerformClick()
            End If
        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-txt_Zoek_KeyDown" : ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Filters the full employee list on every keystroke. An empty text matches every employee,
    ''' because String.IndexOf with an empty string returns 0, so clearing the box restores the
    ''' whole list.
    ''' </summary>
    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            ErBnaam = ""
            Fase = 0
            Dim werkNemer As List(Of objListWerkNemer) = listWerkNemers.FindAll(New Predicate(Of objListWerkNemer)(AddressOf FindWerkNemers))
            FillListWerknemers(werkNemer)

        Catch ex As Exception
            ErModule = "PrintenSlips-frm_EmployeeKies-txt_Zoek_TextChanged" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Needs a selected employee. WgNr is the first three characters of the employer item and EmpNr
    ''' the first four of the employee item, so "0042 ..." gives "0042". The form is hidden instead
    ''' of closed, so FormClosing and FormClosed with SluitPrintenSlips do not run while frm_01Keuze
    ''' is open.
    ''' </summary>
    Private Sub cmd_WerkNemerOpenen_Click(sender As System.Object, e As System.EventArgs) Handles cmd_WerkNemerOpenen.Click
        Try
            printVerschillendeWerkGevers = False
            printVerschillendeWerkNemers = False
            If lst_WerkNemers.SelectedIndex = -1 Then
                MessageBox.Show("U dient eerst een werknemer te kiezen.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                WgNr = lst_WerkGevers.SelectedItem.ToString.Substring(0, 3)
                EmpNr = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)
            End If

            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()
            printVerschillendeWerkNemers = False
            GetAlgemeneGegevens()
            Dim printEen As New frm_01Keuze
            printEen.Show()
            Visible = False


        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-cmd_WerkNemerOpenen_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Needs only a selected employer, whose full item text goes to WgNaamEven. WgNr and EmpNr are
    ''' not read from the lists here; they keep the values set by the selection handler and earlier
    ''' actions.
    ''' </summary>
    Private Sub cmd_WerknemersOpenen_Click(sender As System.Object, e As System.EventArgs) Handles cmd_WerknemersOpenen.Click

        Try
            printVerschillendeWerkGevers = False
            printVerschillendeWerkNemers = False
            If rdb_WerknemerNummer.Checked Then
                instellingen.werkNemerVolgorde = "0"
            Else
                instellingen.werkNemerVolgorde = "1"
            End If
            If lst_WerkGevers.SelectedIndex <> -1 Then
                WgNaamEven = lst_WerkGevers.SelectedItem.ToString
            Else
                MessageBox.Show("Selecteer een werkgever", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()

            ' printVerschillendeWerkNemers is True before GetAlgemeneGegevens and
            ' frm_01WerkgeverOpties run.
            printVerschillendeWerkNemers = True
            GetAlgemeneGegevens()
            Visible = False
            Dim printMeer As New frm_01WerkgeverOpties
            printMeer.Show()

        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-cmd_WerknemersOpenen_Click" : ErPres()
        End Try

    End Sub

    Private Sub cmd_MailPdf_Click(sender As System.Object, e As System.EventArgs) Handles cmd_MailPdf.Click
        Try
            Fase = 0 : ErBnaam = ""

        Catch ex As Exception : ErModule = "PrintenSlips-frm_EmployeeKies-cmd_WerknemersOpenen_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' printVerschillendeWerkNemers ends True before the date form is shown and this form is
    ''' hidden.
    ''' </summary>
    Private Sub cmd_ProductieDatum_Click(sender As System.Object, e As System.EventArgs) Handles cmd_ProductieDatum.Click
        Try
            printVerschillendeWerkNemers = False
            Fase = 0 : ErBnaam = ""
            Visible = False
            printVerschillendeWerkNemers = True
            Dim alleNaarDatum As New frm_01Datum
            frm_01Datum.Show()
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - cmd_ProductieDatum_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive substring match on number or name, so search text "04" matches number
    ''' "0042".
    ''' </summary>
    Private Function FindWerkNemers(werkNemer As objListWerkNemer) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            If werkNemer.nummer.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            End If
            If werkNemer.naam.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - FindWerkNemers" : ErPres()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' A double-click opens the employee only when an employer is selected; cmd_WerkNemerOpenen
    ''' itself checks the employee selection.
    ''' </summary>
    Private Sub lst_WerkNemers_DoubleClick(sender As Object, e As EventArgs) Handles lst_Werknemers.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            If lst_WerkGevers.SelectedIndex <> -1 Then
                cmd_WerkNemerOpenen.PerformClick()
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkNemers_DoubleClick" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Both lists get one height from the full list counts, not the filtered ones. If both counts
    ''' are under 11, the height is 121. If either count is 30 or more, the height is 374 and the
    ''' form is centred vertically on its screen. Otherwise the height is 121 + 12 × (larger count −
    ''' 9). For 20 employees and 5 employers that is 121 + 12 × 11 = 253.
    ''' </summary>
    Private Sub SetFormHeightAndControls()
        Try
            Dim newHeight As Integer = 12 'voor plus of min tussen eerste en laatste regel
            Dim max As Boolean = False  'maximum regels
            Dim miH As Integer = 374 'minimale listboxhoogte
            Dim miT As Integer = 121  'Minumum hoogte eronder

            Dim bewaar As Integer
            Fase = 0 : ErBnaam = ""
            If listWerkGevers.Count < 11 And listWerkNemers.Count < 11 Then
                lst_WerkGevers.Height = miT
                lst_WerkNemers.Height = miT
                max = False
            ElseIf listWerkGevers.Count >= 30 Or listWerkNemers.Count >= 30 Then
                lst_WerkGevers.Height = miH
                lst_WerkNemers.Height = miH
                max = True
            Else
                If listWerkGevers.Count > listWerkNemers.Count Then
                    bewaar = listWerkGevers.Count - 9
                Else
                    bewaar = listWerkNemers.Count - 9
                End If
                lst_WerkGevers.Height = miT + newHeight * bewaar
                lst_WerkNemers.Height = miT + newHeight * bewaar
                max = False
            End If

            ' Both group boxes sit 20 below the employer list, and the form height follows at 125
            ' below them.
            grp_Werkgevers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            grp_Werknemers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            Me.Height = grp_Werkgevers.Top + 125

            If max Then
                Dim currentScreen As Screen = Screen.FromControl(Me)
                If max = True Then
                    Me.Location = New Point(Location.X, currentScreen.WorkingArea.Top + CInt((currentScreen.WorkingArea.Height / 2) - (Me.Height / 2)))
                End If
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - SetFormHeightAndControls" : ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_GotFocus(sender As Object, e As EventArgs) Handles lst_Werknemers.GotFocus
        Try
            Fase = 0 : ErBnaam = ""
            searchFor = ""
        Catch ex As Exception : ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkNemers_GotFocus" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter opens the selected employee and does not start a digit search.
    ''' </summary>
    Private Sub lst_WerkNemers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_Werknemers.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageDown, Keys.PageUp, Keys.Home, Keys.End
                    useSearch = False
                Case Keys.Enter
                    useSearch = False
                    cmd_WerkNemerOpenen.PerformClick()
                Case Else
                    useSearch = True
            End Select
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkNemers_KeyDown" : ErPres()
        End Try

    End Sub

    Private Sub lst_WerkNemers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_Werknemers.KeyPress
        Try
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor += CStr(e.KeyChar)
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkNemers_KeyPress" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Searches from four digits, matching the four-character employee number that
    ''' cmd_WerkNemerOpenen takes with Substring(0, 4).
    ''' </summary>
    Private Sub lst_WerkNemers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_Werknemers.KeyUp
        Try
            Fase = 0 : ErBnaam = ""
            If searchFor.Length >= 4 And useSearch Then
                SelectItem(lst_WerkNemers, searchFor, 4)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - lst_WerkNemers_KeyUp" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Called once from Load; each call creates a new ToolTip component.
    ''' </summary>
    Private Sub SetToolTips()
        Dim newToolTip As New ToolTip
        Try
            Fase = 0 : ErBnaam = ""
            newToolTip.SetToolTip(cmd_WerkNemerOpenen, "Open de geselecteerde werknemer en print 1 of meer slips")
            newToolTip.SetToolTip(cmd_WerknemersOpenen, "Open de geselecteerde werkgever en print alle slips van een (of alle) periode(n).")
            newToolTip.SetToolTip(cmd_ProductieDatum, "Alle slips die op een bepaalde dag door u gemaakt zijn printen.")
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - SetToolTips" : ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Closes the form only after it is shown when the key check in Load failed; closing runs
    ''' FormClosing and FormClosed.
    ''' </summary>
    Private Sub frm_01EmployeeKies_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If cancelLoad Then
                Close()
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_01EmployeeKies_Shown" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' An empty text refills the list from the cache instead of filtering it.
    ''' </summary>
    Private Sub txt_ZoekWg_TextChanged(sender As Object, e As EventArgs) Handles txt_ZoekWg.TextChanged
        Try
            If txt_ZoekWg.Text.Length = 0 Then
                FillListWerkgevers()
            Else
                Dim werkNemer As List(Of objListWerkGever) = listWerkGevers.FindAll(New Predicate(Of objListWerkGever)(AddressOf FindWerkGevers))
                FillListWerkgevers(werkNemer)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - txt_ZoekWg_TextChanged" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Employers with an empty or missing name never match, even when their number contains the
    ''' search text.
    ''' </summary>
    Private Function FindWerkGevers(werkGever As objListWerkGever) As Boolean
        Try
            Fase = 0 : ErBnaam = ""
            If werkGever.naam = vbNullString Then
                Return False
            End If
            If werkGever.nummer.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            End If
            If werkGever.naam.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            End If
            Return False

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - FindWerkGevers" : ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Batch mode for one employer: starts JALLETO.EXE hidden, then prints the slips of every
    ''' employee for the chosen period.
    ''' </summary>
    Private Sub btn_VBLdoen_Click(sender As Object, e As EventArgs) Handles btn_VBLdoen.Click
        Try
            periodeKeuze = GPeriode.GetalAsInteger
            ' A period outside 1 to 99 leaves without a message; GPeriode_LostFocus gives the
            ' message.
            If periodeKeuze < 1 Or periodeKeuze > 99 Then Exit Sub
            VBLdoen = True
            Oude = WgNr
            Dim info = New ProcessStartInfo()
            info.FileName = Pad & "jalleTo.exe"
            ' For period 3 and employer "012" the arguments are "VBLDOEN 3 012".
            info.Arguments = "VBLDOEN " & periodeKeuze.ToString & " " & WgNr
            info.WindowStyle = ProcessWindowStyle.Hidden
            ' The slips are read below only once JALLETO.EXE has booked them.
            Process.Start(info).WaitForExit()

            Dim VBLzitOp As Integer
            LeesLayoutSlips()
            printVerschillendeWerkNemers = True
            GetAlgemeneGegevens()

            ' VBL accoord dus alles printen en alles uitbetalen
            AlleenZonderEmail = False
            AlleenZonderESS = False
            onderdeelKostPrijs = False
            DSteller = 0
            VanForm = "WerkGeverOpties"
            SpecsVanAfd = 0
            Dim specs As New List(Of objSalarisSpecificatie)
            LeesEmpDex()
            Fase = 8
            ' EmpDex is walked from index 1 to EmpLaatste, and the first four characters of each
            ' entry become EmpNr before KiesSlipPer.
            For VBLzitOp = 1 To EmpLaatste
                EmpNr = EmpDex(VBLzitOp).Substring(0, 4)
                KiesSlipPer()
            Next
            ' The same specs list is given to PrintVeel and then to the non-modal slip form, so
            ' "Klaar" appears while that form is still open.
            PrintVeel(specs)
            Dim slipBekijken As New frm_01PrintSlipFile With {.SetSalarisSpecificatie = specs}
            slipBekijken.Show()
            ' VBLdoen is cleared, but the batch layout stays because Load does not run again.
            VBLdoen = False
            MessageBox.Show("Klaar")
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - btn_VBLdoen" : ErPres()
        End Try

    End Sub

    Private Sub GPeriode_LostFocus(sender As Object, e As EventArgs) Handles GPeriode.LostFocus
        Try
            ' Val gives 0 for empty or non-numeric text, which is replaced by "01". A value such
            ' as 150 is kept and focus returns to the field. periodeKeuze is only updated in this
            ' branch; btn_VBLdoen reads the field itself.
            If Val(GPeriode.Text) <= 0 Or Val(GPeriode.Text) > 99 Then
                MessageBox.Show("Periode 1 t/m 99 is geldig.",
                                "Periode invoer geweigerd.",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If Val(GPeriode.Text) = 0 Then
                    GPeriode.Text = "01"
                End If
                GPeriode.Focus()
                periodeKeuze = GPeriode.GetalAsInteger
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - gperiode.lostfocus" : ErPres()
        End Try
    End Sub

    Private Sub GPeriode_TextChanged(sender As Object, e As EventArgs) Handles GPeriode.TextChanged

    End Sub
End Class
