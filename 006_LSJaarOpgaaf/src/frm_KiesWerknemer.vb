' Lets the user pick an employer and one or all of its employees, then builds annual wage
' statements from their payslip records and shows them in frm_Print. Choosing an employer sets
' WgNr and reloads listWerkNemers, and choosing an employee sets EmpNr. Printing loads the
' employer record, layout and wage codes in that order. VoorElkeSlip then resets the running
' totals, reads the employee record and every slip, and rounds the sums into an objJaarOpgave. The
' batch path, driven by alleWerkNemers, filters a copy of the employee list and collects one
' statement per remaining employee in listJaarOpgaveGegevens; nearly every handler resets Fase and
' ErBnaam on entry and, on an exception, sets ErModule and calls ErPres.
Imports System.IO
Imports System.Drawing.Printing
Imports SelnoDor
Imports C1.C1Report


Public Class frm_KiesWerknemer

#Region "Variables"
    ''' <summary>
    ''' Read from file by FillListWerkgevers only while empty; later fills and the employer search
    ''' reuse it, and SetFormHeightControls sizes both lists from its full count, not from a
    ''' filtered one.
    ''' </summary>
    Private listWerkGevers As New List(Of SelnoDor.objListWerkGever)
    ''' <summary>
    ''' Kept in step with the print option check boxes by their CheckedChanged handlers;
    ''' objPrintOpties is a Structure, so handing it to frm_Print passes a copy of its values at
    ''' that moment.
    ''' </summary>
    Public printOpties As New objPrintOpties
    ''' <summary>
    ''' Digits typed into either list box for type-ahead; each list clears it when it gains focus,
    ''' so digits typed in one list don't carry over to the other.
    ''' </summary>
    Private searchFor As String
    ''' <summary>
    ''' Set on each KeyDown: False for navigation keys, so the following KeyUp doesn't jump back to
    ''' the typed number, and True for any other key.
    ''' </summary>
    Private useSearch As Boolean = False
    ''' <summary>
    ''' Stays True until Load has finished, so the employer selection made while loading keeps the
    ''' remembered employee instead of resetting it to "0".
    ''' </summary>
    Private fromLoad As Boolean = True

    ''' <summary>
    ''' Values stored in the settings for the sort order; Load treats "0" as by number and any other
    ''' value as by name.
    ''' </summary>
    Const sorteerOpNummer As String = "0"
    Const sorteerOpNaam As String = "1"
#End Region

#Region "Voorrang"
    ''' <summary>
    ''' Runs whenever the form becomes active again, for example after the print dialog closes, so
    ''' statements collected by an earlier batch are dropped before the next one.
    ''' </summary>
    Private Sub frm_KiesWerknemer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            Fase = 0
            ErBnaam = ""
            listJaarOpgaveGegevens.Clear()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - frm_KiesWerknemer_Activated"
            ErPres()

        End Try
    End Sub
    Private Sub frm_KiesWerknemer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Fase = 0
            ErBnaam = ""
            ' Closing goes through SluitJaaropgaaf after the error state has been reset.
            SluitJaaropgaaf()
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - frm_KiesWerknemer_FormClosing"
            ErPres()

        End Try
    End Sub

    Private Sub frm_KiesWerknemer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter is turned into Tab, so it moves focus to the next control instead of acting on
            ' the current one.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                Exit Sub
            End If

            ' F1 and F2 both open the help page.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then

                Help.ShowHelp(Me, "https://support.example/kennisbank/jaaropgaven-werknemers")
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - frm_KiesWerknemer_KeyDown"
            ErPres()
        End Try

    End Sub

    Private Sub frm_KiesWerknemer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim werkGever As New SelnoDor.objListWerkGever
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            Me.Text = applicationTitle & " Print jaaropgave"
            ' StartAltijd and Starter run once per process; StarterAlGedaan stops a second run if
            ' the form is loaded again.
            If Not StarterAlGedaan Then
                StartAltijd()
                Starter()
                StarterAlGedaan = True
            End If
            ' The radio buttons take the stored sort order before the lists are filled, because
            ' both fill routines read the radio state to choose the sort.
            If instellingen.werkGeverVolgorde = sorteerOpNummer Then
                rdb_WerkGeverNummer.Checked = True
                rdb_WerkgeverNaam.Checked = False
            Else
                rdb_WerkGeverNummer.Checked = False
                rdb_WerkgeverNaam.Checked = True
            End If
            If instellingen.werkNemerVolgorde = sorteerOpNummer Then
                rdb_WerkNemerNummer.Checked = True
                rdb_WerkNemerNaam.Checked = False
            Else
                rdb_WerkNemerNummer.Checked = False
                rdb_WerkNemerNaam.Checked = True
            End If

            ' Filling the employer list selects a row, which fires
            ' lst_WerkGevers_SelectedIndexChanged and loads that employer's employees while
            ' fromLoad is still True.
            FillListWerkgevers()

            ' The mailing list button is shown only when the temporary file exists in Pad.
            If IO.File.Exists(Pad & "LogiMailJo.tmp") Then cmd_MailLijst.Visible = True Else cmd_MailLijst.Visible = False


            ' Setting these fires their CheckedChanged handlers, which copy the defaults into
            ' printOpties.
            chk_PrintOnkosten.Checked = True
            chk_PrintReisKosten.Checked = True
            chk_PrintKinderopvang.Checked = True
            chk_PrintAutoZaak.Checked = True
            chkVlgsModel.Checked = False
            fromLoad = False

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - frm_KiesWerknemer_Load"
            ErPres()

        End Try

    End Sub

#End Region

#Region "Routines & functions en sub's"

    ''' <summary>
    ''' Shows the search result when one is passed, otherwise the cached employer list, which is
    ''' read from file the first time; the rows are sorted by the employer radio choice.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)

        Dim i As Integer
        Dim position As Integer
        Dim werkGever As New objListWerkGever
        Dim werkGeverToFill As objListWerkGever
        Dim thisListWerkGever As List(Of objListWerkGever)
        Try
            Fase = 0
            ErBnaam = ""

            lst_WerkGevers.Items.Clear()
            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = werkGever.ReadFile(instellingen, gebruiker, "")
                    thisListWerkGever = listWerkGevers
                Else
                    thisListWerkGever = listWerkGevers
                End If
            Else
                thisListWerkGever = listWerkGeversFromSearch
            End If

            ' True asks Sorteer for number order and False for name order.
            werkGever.Sorteer(thisListWerkGever, rdb_WerkGeverNummer.Checked)

            For Each werkGeverToFill In thisListWerkGever
                i += 1
                ' Each row reads "nummer naam"; the selection handler later takes the employer
                ' number back out as the first three characters of this text.
                lst_WerkGevers.Items.Add(werkGeverToFill.nummer & " " & werkGeverToFill.naam)

                ' Picks the row of the last opened employer: if the third row matches, i is 3 and
                ' position becomes 2. With no match, position stays 0 and the first row is
                ' selected.
                If werkGeverToFill.nummer = instellingen.werkGeverLaatstGeopend Then position = i - 1
            Next

            ' Setting SelectedIndex fires SelectedIndexChanged, which loads the employees; when
            ' the list is empty nothing is selected and the employee list keeps its old contents.
            If lst_WerkGevers.Items.Count > 0 Then lst_WerkGevers.SelectedIndex = position

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - FillListWerkgevers"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As System.EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Starts a fresh type-ahead each time the employer list gains focus.
            searchFor = ""
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkGevers_GotFocus"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Navigation keys turn type-ahead off for the KeyUp that follows; any other key, such
            ' as a digit, turns it back on.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkGevers_KeyDown"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            ' Digits are collected and marked handled, so the list box's own first-character
            ' search doesn't move the selection as well.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkGevers_KeyPress"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Employer numbers are the first three characters of each row, so the jump starts once
            ' three digits have been typed; each further digit calls SelectItem again with the
            ' longer string.
            If searchFor.Length >= 3 And useSearch = True Then
                SelnoDor.GeneralFunctions.SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkGevers_KeyUp"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkGevers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Dim werkNemer As New objListWerkNemer
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' The access check runs only for one particular multiUser setting. The first three
            ' characters of the row are compared with the user's four blocked administrations, and
            ' a match exits before WgNr or the employee list change.
            If instellingen.multiUser = "199959" Then
                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked1 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked2 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked3 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked4 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

            End If

            ' The employer number relies on the three-character prefix that FillListWerkgevers
            ' writes into each row.
            SelnoDor.GeneralFunctions.WgNr = lst_WerkGevers.Items(lst_WerkGevers.SelectedIndex).ToString.Substring(0, 3)
            instellingen.werkGeverLaatstGeopend = SelnoDor.GeneralFunctions.WgNr
            ' After loading, a change of employer resets the remembered employee to "0", so
            ' FillListWerknemers selects the first row unless an employee is numbered "0".
            If Not fromLoad Then instellingen.werkNemerLaatstGeopend = "0"
            ' listWerkNemers is shared with the batch print, whose filters work on a copy of it.
            listWerkNemers = werkNemer.ReadFile(instellingen, instellingen.werkGeverLaatstGeopend)

            ' The list just read replaces the previous employer's employees before it is shown.
            FillListWerknemers()


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - rdb_WerkGeverNummer_CheckedChanged"
            ErPres()

        End Try

    End Sub
    ''' <summary>
    ''' Shows the search result when one is passed, otherwise listWerkNemers, sorted by the employee
    ''' radio choice; the row whose number equals werkNemerLaatstGeopend is selected, otherwise the
    ''' first row.
    ''' </summary>
    Private Sub FillListWerknemers(Optional listWerkNemersFromSearch As List(Of objListWerkNemer) = Nothing)

        Dim i As Integer
        Dim position As Integer
        Dim werkNemer As New objListWerkNemer
        Dim werkNemerToFill As objListWerkNemer
        Dim thisListWerkNemer As List(Of objListWerkNemer)
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            If listWerkNemersFromSearch Is Nothing Then
                thisListWerkNemer = listWerkNemers
            Else
                thisListWerkNemer = listWerkNemersFromSearch
            End If


            lst_WerkNemers.Items.Clear()
            werkNemer.Sorteer(thisListWerkNemer, rdb_WerkNemerNummer.Checked)

            For Each werkNemerToFill In thisListWerkNemer
                i += 1
                lst_WerkNemers.Items.Add(werkNemerToFill.nummer & " " & werkNemerToFill.naam)
                If werkNemerToFill.nummer = instellingen.werkNemerLaatstGeopend Then position = i - 1
            Next

            ' Selecting fires lst_WerkNemers_SelectedIndexChanged, which stores EmpNr; the form is
            ' then resized for the current list sizes.
            If lst_WerkNemers.Items.Count > 0 Then lst_WerkNemers.SelectedIndex = position
            SetFormHeightControls()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - FillListWerknemers"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' Predicate for List.FindAll: a case-insensitive substring match of the search text against
    ''' the number or the name. Entries missing either are never matched, and an empty search text
    ''' matches every complete entry, because IndexOf of an empty string returns 0.
    ''' </summary>
    Private Function FindWerkNemers(werkNemer As SelnoDor.objListWerkNemer) As Boolean

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            If werkNemer.nummer Is Nothing Then Return False
            If werkNemer.naam Is Nothing Then Return False

            If werkNemer.nummer.ToUpper.IndexOf(Me.txt_Zoek.Text.ToUpper) <> -1 Then Return True
            If werkNemer.naam.ToUpper.IndexOf(Me.txt_Zoek.Text.ToUpper) <> -1 Then Return True


            Return False

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - FindWerkNemers"
            ErPres()
            Return False

        End Try

    End Function
    Private Sub txt_Zoek_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_Zoek.KeyDown
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Enter in the search box prints the selected employee at once, but only when the
            ' filtered list has a selection.
            If e.KeyCode = Keys.Enter And Not lst_WerkNemers.SelectedItems.Count = 0 Then
                cmd_Print_Click(Me, e)
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - txt_Zoek_KeyDown"
            ErPres()

        End Try
    End Sub
    Private Sub txt_Zoek_TextChanged(sender As Object, e As System.EventArgs) Handles txt_Zoek.TextChanged

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' FindAll returns a new list, so the filter never shrinks listWerkNemers, and clearing
            ' the box shows every employee again through the same path.
            Dim list As List(Of objListWerkNemer) = listWerkNemers.FindAll(AddressOf FindWerkNemers)


            FillListWerknemers(list)

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - txt_Zoek_TextChanged"
            ErPres()

        End Try

    End Sub
    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Ending the program goes through QuitApplication and not by just closing this form.
            SelnoDor.GeneralFunctions.QuitApplication()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - cmd_Einde_Click"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkNemers_DoubleClick(sender As Object, e As System.EventArgs) Handles lst_WerkNemers.DoubleClick

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' A double click with nothing selected does nothing, instead of reaching the selection
            ' message in cmd_Print_Click.
            If lst_WerkNemers.SelectedItems.Count = 0 Then Exit Sub
            cmd_Print_Click(Me, e)


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_DoubleClick"
            ErPres()

        End Try
    End Sub
    Private Sub chk_PrintOnkosten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PrintOnkosten.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Each print option box copies its state into the matching printOpties field, which is
            ' handed to frm_Print when printing starts.
            printOpties.onkosten = chk_PrintOnkosten.Checked


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_PrintOnkosten_CheckedChanged"
            ErPres()

        End Try
    End Sub
    Private Sub chk_PrintReisKosten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PrintReisKosten.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            printOpties.reisKosten = chk_PrintReisKosten.Checked

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_PrintReisKosten_CheckedChanged"
            ErPres()

        End Try
    End Sub

    Private Sub chk_PrintKinderopvang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PrintKinderopvang.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            printOpties.kinderOpvang = chk_PrintKinderopvang.Checked

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_PrintKinderopvang_CheckedChanged"
            ErPres()

        End Try
    End Sub
    Private Sub chk_PrintAutoZaak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PrintAutoZaak.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            printOpties.autoVanDeZaak = chk_PrintAutoZaak.Checked


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_PrintAutoZaak_CheckedChanged"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' Shows a wait cursor and disables the action buttons while printing runs; KnoppenAan undoes
    ''' exactly these changes.
    ''' </summary>
    Private Sub KnoppenUit()
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor
            cmd_Einde.Enabled = False

            cmd_MailLijst.Enabled = False
            cmd_PrintAll.Enabled = False
            cmd_Print.Enabled = False


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - KnoppenUit"
            ErPres()

        End Try
    End Sub
    Private Sub KnoppenAan()
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            Me.Cursor = Cursors.Default
            cmd_Einde.Enabled = True

            cmd_MailLijst.Enabled = True
            cmd_PrintAll.Enabled = True
            cmd_Print.Enabled = True


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - KnoppenAan"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' Single and batch printing share this path, told apart by alleWerkNemers. The statement data
    ''' is gathered first, and then frm_Print is shown modally while this form is hidden.
    ''' </summary>
    Private Sub cmd_Print_Click(sender As Object, e As System.EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            KnoppenUit()
            ' SetChecks runs first so that VlgsModel and the option boxes match chkVlgsModel
            ' before any data is gathered.
            SetChecks()
            ' A single print needs a selected employee; the batch path skips this check through
            ' alleWerkNemers.
            If lst_WerkNemers.SelectedItems.Count = 0 And Not alleWerkNemers Then
                MessageBox.Show("Selecteer eerst een werknemer.", SelnoDor.GeneralFunctions.applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                KnoppenAan()
                Exit Sub
            End If
            ' The order matters: LeesLayout reads the layout code from WG(17), which LeesWgStam
            ' fills, and the gathering routines use WG, SV and LK loaded by these three calls.
            LeesWgStam()
            LeesLayout(WG(17))
            LeesLoonKode(WgNr)

            If alleWerkNemers Then GetGegevensAlleWerknemers() Else GetGegevensEenWerkNemer()


            ToolStripStatusLabel1.Text = "Gegevens doorsturen naar printen op scherm. Moment a.u.b."
            PB1.Visible = False
            PB1.Value = 0
            Me.Refresh()
            ' In a batch sorted by name, the statements are reordered by surname; otherwise they
            ' keep the order of the employee list.
            If alleWerkNemers And rdb_WerkNemerNaam.Checked Then
                listJaarOpgaveGegevens = listJaarOpgaveGegevens.OrderBy(Function(x) x.werkNemerAchterNaam).ToList
            End If
            Dim prettyPrint As New frm_Print
            ' The batch hands over the whole list, while a single print hands over only the one
            ' statement that VoorElkeSlip stored.
            prettyPrint.SetPrintOpties = printOpties
            If alleWerkNemers Then
                prettyPrint.ListJaarOpgaveForPrint = listJaarOpgaveGegevens
            Else
                prettyPrint.JaarOpgaveForPrint = jaarOpgaveGegevens
            End If
            Me.Visible = False
            cmd_Print.Text = "Moment aub"
            cmd_Print.Enabled = False
            prettyPrint.ShowDialog()
            ' Einde and Terug in frm_Print set quitingApplication; the quit is done here, outside the dialog.
            If quitingApplication Then QuitApplication() : Exit Sub
            ' Restores the caption, including its Alt+W accelerator, after the dialog has closed.
            cmd_Print.Text = "1 &Werknemer"
            cmd_Print.Enabled = True


            KnoppenAan()


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - cmd_Print_Click"
            ErPres()

        End Try

    End Sub
    Private Sub lst_WerkNemers_GotFocus(sender As Object, e As System.EventArgs) Handles lst_WerkNemers.GotFocus
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Starts a fresh type-ahead each time the employee list gains focus.
            searchFor = ""
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_GotFocus"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkNemers_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkNemers.KeyDown
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_KeyDown"
            ErPres()

        End Try
    End Sub
    Private Sub lst_WerkNemers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lst_WerkNemers.KeyPress
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Digits are collected and marked handled, so the list box's own first-character
            ' search doesn't move the selection as well.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_KeyPress"
            ErPres()

        End Try

    End Sub
    Private Sub lst_WerkNemers_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkNemers.KeyUp
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Employee numbers are four characters long, so the jump starts after the fourth
            ' digit, one more than the employer list needs.
            If searchFor.Length >= 4 And useSearch = True Then
                SelnoDor.GeneralFunctions.SelectItem(lst_WerkNemers, searchFor, 4)

            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_KeyUp"
            ErPres()

        End Try
    End Sub

    Private Sub lst_WerkNemers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_WerkNemers.SelectedIndexChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' The first four characters of the row are stored both as the remembered employee and
            ' as EmpNr, which the single print reads.
            instellingen.werkNemerLaatstGeopend = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)
            EmpNr = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - lst_WerkNemers_SelectedIndexChanged"
            ErPres()

        End Try

    End Sub

    ''' <summary>
    ''' Runs the single print path with alleWerkNemers set and then clears the flag. cmd_Print_Click
    ''' catches its own errors, so the flag and the caption are restored even when printing fails.
    ''' </summary>
    Private Sub cmd_PrintAll_Click(sender As Object, e As System.EventArgs) Handles cmd_PrintAll.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            KnoppenUit()
            SetChecks()
            cmd_PrintAll.Text = "Moment aub"
            cmd_PrintAll.Enabled = False
            alleWerkNemers = True
            cmd_Print_Click(Me, e)


            alleWerkNemers = False
            cmd_PrintAll.Text = "&Alle werknemers"
            cmd_PrintAll.Enabled = True

            KnoppenAan()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - cmd_PrintAll_Click"
            ErPres()
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub GetGegevensEenWerkNemer()
        'Versie 2020

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""

            ' Uses the EmpNr set by the last employee selection; VoorElkeSlip leaves its result in
            ' JaarOpgaafGeneral.jaarOpgaveGegevens.
            VoorElkeSlip()
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - GetGegevensEenWerkNemer"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Applies the optional filters by removing entries from a copy of the shared listWerkNemers
    ''' (the local of the same name shadows it), then builds a statement per remaining employee.
    ''' </summary>
    Private Sub GetGegevensAlleWerknemers()
        'Versie 2020
        Dim listWerkNemers As New List(Of objListWerkNemer)(JaarOpgaafGeneral.listWerkNemers)
        Dim x As Integer
        Dim uurSom As Double
        Dim i As Integer
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            PB1.Visible = True
            ToolStripStatusLabel1.Visible = True
            StatusStrip1.Visible = True
            ' Fase is set to 111 for the e-mail filter, 222 for the zero-pay filter, 333 for
            ' gathering and 999 when done, so it shows which stage was running.
            Fase = 111
            If alleenZonderEmail Then
                ToolStripStatusLabel1.Text = "Alleen werknemers zonder e-mailadres selecteren "
                PB1.Value = 1
                PB1.Visible = True
                ' Max is Count + 1 and Value starts at 1, so after one step per employee Value
                ' ends exactly at Max.
                PB1.Maximum = listWerkNemers.Count + 1

                Me.Refresh()
                ' The loop walks backwards so that RemoveAt(i) only shifts entries already
                ' visited; with 5 entries, removing index 2 moves indices 3 and 4, which were
                ' handled earlier.
                For i = listWerkNemers.Count - 1 To 0 Step -1
                    PB1.Value += 1
                    Me.Refresh()
                    ' LeesEmpStam takes no argument, so EmpNr is set first to read this employee's
                    ' record.
                    EmpNr = listWerkNemers.Item(i).nummer
                    LeesEmpStam()
                    ' Employees whose address in Emp(26) passes CheckEmail are dropped, which
                    ' leaves only those without a usable address.
                    If CheckEmail(Emp(26).Trim, False) Then
                        listWerkNemers.RemoveAt(i)
                    End If
                Next

            End If

            Fase = 222
            ' Drops employees whose slips add up to 0. The sum takes SL(15,5), SL(6,5) plus
            ' SL(8,5), and the amounts of wage codes 100 to 199 whose code record has "A" at
            ' position 28.
            If NulOverslaan Then
                ToolStripStatusLabel1.Text = "Alleen werknemers met loon selecteren "
                PB1.Value = 1
                PB1.Visible = True
                PB1.Maximum = listWerkNemers.Count + 1

                Me.Refresh()
                Dim slipTeller As Integer = 1
                For i = listWerkNemers.Count - 1 To 0 Step -1
                    PB1.Value += 1
                    Me.Refresh()
                    uurSom = 0
                    EmpNr = listWerkNemers.Item(i).nummer

                    LeesEmpStam()
                    slipTeller = 0
                    BoeknEind = False
                    ' Loads this employee's slips; LeesBoeking then reads them one by one until it
                    ' reports "LEEG".
                    LeesSlipFile(WgNr, EmpNr)
                    Do Until BoeknEind
                        LeesBoeking(slipTeller)
                        If SL(1, 1) = "LEEG" Then BoeknEind = True
                        If SL(1, 1) <> "LEEG" Then
                            uurSom = uurSom + Val(SL(15, 5))
                            For x = 20 To SlLaatste - 1
                                uurSom = uurSom + Val(SL(6, 5)) + Val(SL(8, 5))
                                If ConvertToInt32(SL(x, 1)) >= 100 And ConvertToInt32(SL(x, 1)) < 200 Then
                                    If LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(27, 1) = "A" Then
                                        uurSom = uurSom + ConvertToDouble(SL(x, 3))
                                    End If
                                End If
                            Next
                        End If
                        slipTeller += 1
                    Loop
                    If uurSom = 0 Then listWerkNemers.RemoveAt(i)
                Next
            End If

            ToolStripStatusLabel1.Text = "Gegevens ophalen en optellen van alle werknemers "
            ' Max is Count + 2 and Value starts at 1, so the one step per employee never passes
            ' Max.
            PB1.Maximum = listWerkNemers.Count + 2
            PB1.Value = 1
            Me.Refresh()
            Fase = 333

            Dim thisWerkNemer As objListWerkNemer
            For Each thisWerkNemer In listWerkNemers
                ' EmpNr and EmpNaam are set before each call because VoorElkeSlip reads the
                ' employee through them.
                EmpNr = thisWerkNemer.nummer
                EmpNaam = thisWerkNemer.naam
                PB1.Value += 1
                VoorElkeSlip()

            Next
            Fase = 999
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - GetGegevensAlleWerknemers"
            ErPres()

        End Try

    End Sub

    'Versie 2020
    Private Sub VoorElkeSlip()
        ' Builds one statement for EmpNr. It seeds row 1 of cumulatieven from the employee record,
        ' adds each slip's amounts into its own row, adds every row into totalen, and rounds those
        ' totals into the objJaarOpgave fields. The result goes to listJaarOpgaveGegevens in a
        ' batch, otherwise to JaarOpgaafGeneral.jaarOpgaveGegevens.
        Dim jaarOpgaveGegevens As New objJaarOpgave
        Dim slipTeller As Integer = 1
        Dim x As Integer
        Dim total As Double
        Dim n As Integer

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Resets the running arrays and sums, because they are module-level and would
            ' otherwise carry one employee's amounts into the next statement of a batch.
            Array.Clear(cumulatieven, 0, 18001)
            Array.Clear(totalen, 0, 61)
            zfw = 0
            artiestKvr = 0.0
            autoZaak = 0.0
            autoZaakWerknemerBijdrage = 0.0
            WgdSocl = 0

            ' LeesEmpStam must come before GetCumulatieven, which reads Emp, and before the slips
            ' are read.
            LeesEmpStam()
            GetCumulatieven(slipTeller)
            BoeknEind = False
            LeesSlipFile(WgNr, EmpNr)

            ' BoeknEind is set once LeesBoeking returns "LEEG" in SL(1,1); that last read adds
            ' nothing and ends the loop.
            Do Until BoeknEind
                LeesBoeking(slipTeller)
                If SL(1, 1) = "LEEG" Then BoeknEind = True
                If SL(1, 1) <> "LEEG" Then

                    cumulatieven(slipTeller, 43) = ConvertToDouble(SL(1, 2))

                    If ConvertToInt32(SL(15, 5)) > 0 Then
                        ' The value is capped at SL(8,1) plus SL(6,1): with 500 and a sum of 300,
                        ' artiestKvr becomes 300.
                        artiestKvr = ConvertToDouble(SL(15, 5))
                        If ConvertToDouble(SL(8, 1)) + ConvertToDouble(SL(6, 1)) < artiestKvr Then
                            artiestKvr = ConvertToDouble(SL(8, 1)) + ConvertToDouble(SL(6, 1))
                        End If
                    End If

                    ' The three characters of SL(19,2) each switch one total on or off: the first
                    ' adds SL(8,5) plus SL(6,5) plus artiestKvr to column 48, the second adds the
                    ' pair to 47, and the third adds it to 49.
                    If SL(19, 2).Substring(0, 1) = "1" Then cumulatieven(slipTeller, 48) = cumulatieven(slipTeller, 48) + ConvertToDouble(SL(8, 5)) + ConvertToDouble(SL(6, 5)) + artiestKvr
                    If SL(19, 2).Substring(1, 1) = "1" Then cumulatieven(slipTeller, 47) = cumulatieven(slipTeller, 47) + ConvertToDouble(SL(8, 5)) + ConvertToDouble(SL(6, 5))
                    If SL(19, 2).Substring(2, 1) = "1" Then cumulatieven(slipTeller, 49) = cumulatieven(slipTeller, 49) + ConvertToDouble(SL(8, 5)) + ConvertToDouble(SL(6, 5))
                    cumulatieven(slipTeller, 52) = cumulatieven(slipTeller, 52) + ConvertToDouble(SL(3, 3))

                    cumulatieven(slipTeller, 54) = cumulatieven(slipTeller, 54) + ConvertToDouble(SL(5, 1))
                    cumulatieven(slipTeller, 57) = cumulatieven(slipTeller, 57) + ConvertToDouble(SL(14, 5))
                    ' Rows from 20 up to SlLaatste - 1 hold the slip's entries; codes 100 to 199
                    ' look up wage code record code - 100, so code 123 reads LK(7,23) and
                    ' LK(4,23).
                    For x = 20 To SlLaatste - 1
                        If ConvertToDouble(SL(x, 1)) >= 100 And ConvertToDouble(SL(x, 1)) < 200 Then
                            n = ConvertToInt32(LK(7, ConvertToInt32(SL(x, 1)) - 100))
                            ' A column number above 900 sends the amount to cumulative column n -
                            ' 900 (905 goes to column 5), but only when position 24 of the code
                            ' record is "N". Otherwise the flags at positions 19, 28 and 20 send
                            ' it to column 44, 55 or 45, or else to 46.
                            If n > 900 Then
                                If LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(23, 1) = "N" Then cumulatieven(slipTeller, n - 900) = cumulatieven(slipTeller, n - 900) + ConvertToDouble(SL(x, 3))
                            ElseIf LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(18, 1) = "J" Then
                                cumulatieven(slipTeller, 44) = cumulatieven(slipTeller, 44) + ConvertToDouble(SL(x, 3))
                            ElseIf LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(27, 1) = "K" Then
                                cumulatieven(slipTeller, 55) = cumulatieven(slipTeller, 55) + ConvertToDouble(SL(x, 3))
                            ElseIf LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(19, 1) = "J" Then
                                cumulatieven(slipTeller, 45) = cumulatieven(slipTeller, 45) + ConvertToDouble(SL(x, 3))
                            Else
                                cumulatieven(slipTeller, 46) = cumulatieven(slipTeller, 46) + ConvertToDouble(SL(x, 3))
                            End If

                        ElseIf SL(x, 5).ToUpper.IndexOf("ZVWV*") <> -1 Then
                            ' Markers in column 5 of the row choose the total, and the first
                            ' matching branch wins, so a row adds to at most one total; ZVWV
                            ' amounts add to zfw and ZVW amounts are subtracted.
                            zfw = zfw + ConvertToDouble(SL(x, 3))
                        ElseIf SL(x, 5).ToUpper.IndexOf("ZVW*") <> -1 Then
                            zfw = zfw + (ConvertToDouble(SL(x, 3)) * -1)
                        ElseIf SL(x, 15).ToUpper.IndexOf("WNSWE*") <> -1 Then
                            ' The WNSWE marker is looked for in column 15; the other employer
                            ' charge markers are looked for in column 5.
                            WgdSocl += ConvertToDouble(SL(x, 3))
                        ElseIf SL(x, 5).ToUpper.IndexOf("WA*") <> -1 Then
                            WgdSocl += ConvertToDouble(SL(x, 3))
                        ElseIf SL(x, 5).ToUpper.IndexOf("WAOBASIS*") <> -1 Then
                            WgdSocl += ConvertToDouble(SL(x, 3))
                        ElseIf SL(x, 5).ToUpper.IndexOf("WHK*") <> -1 Then
                            If SL(x, 1) >= "700" And SL(x, 1) < "900" Then WgdSocl += ConvertToDouble(SL(x, 3))
                        ElseIf SL(x, 5).ToUpper.IndexOf("WAODIFF*") <> -1 Then
                            If ConvertToDouble(SL(x, 1)) >= 700 And ConvertToDouble(SL(x, 1)) < 900 Then WgdSocl += ConvertToDouble(SL(x, 3))

                        ElseIf ConvertToInt32(SL(x, 1)) = 401 Or ConvertToInt32(SL(x, 1)) = 402 Then
                            ' Codes 401 and 402 add to column 49, which becomes loonVoorZvw; 410
                            ' and 411 add to column 50, which becomes ingehoudenLoonHeffing.
                            cumulatieven(slipTeller, 49) = cumulatieven(slipTeller, 49) + ConvertToDouble(SL(x, 3))
                        ElseIf ConvertToInt32(SL(x, 1)) = 410 Or ConvertToInt32(SL(x, 1)) = 411 Then
                            cumulatieven(slipTeller, 50) = cumulatieven(slipTeller, 50) + ConvertToDouble(SL(x, 3))
                        End If
                    Next

                    ' The scan starts at row 20, because x is raised before each check, and runs
                    ' up to and including the row marked EINDESLIP. Code records with "A" at
                    ' position 28 add to autoZaak, and those with "E" add, negated, to the
                    ' employee contribution.
                    x = 19
                    Do Until SL(x, 1).ToUpper = "EINDESLIP"
                        x += 1
                        If ConvertToInt32(SL(x, 1)) >= 100 And ConvertToInt32(SL(x, 1)) < 200 Then
                            If LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(27, 1) = "A" Then
                                autoZaak = autoZaak + ConvertToDouble(SL(x, 3))
                            ElseIf LK(4, ConvertToInt32(SL(x, 1)) - 100).Substring(27, 1) = "E" Then
                                autoZaakWerknemerBijdrage += ConvertToDouble(SL(x, 3)) * -1
                            End If
                        End If
                    Loop

                    ' Column 53 holds the rounded sum of columns 1 to 30, the same figure
                    ' GetCumulatieven computes for the seeded row.
                    x = 1
                    Do Until x > 30
                        total = total + cumulatieven(slipTeller, x)
                        x = x + 1
                    Loop
                    cumulatieven(slipTeller, 53) = Math.Round(total, 2)

                    ' Every column from 1 to 60 of this slip's row is added into totalen, which
                    ' Array.Clear sized to indices 0 to 60.
                    x = 1
                    Do Until x > 60
                        totalen(x) = totalen(x) + cumulatieven(slipTeller, x)
                        x = x + 1
                    Loop

                End If
                slipTeller = slipTeller + 1
            Loop

            ' Floors and negates: a zfw of -250.40 becomes -251 and then 251.
            zfw = Math.Floor(zfw) * -1
            Dim oldWgdSocl = WgdSocl
            ' Rounds up any fraction, the same as Math.Ceiling: 12.3 floors to 12, differs from
            ' the old value and becomes 13, while 12.0 stays 12.
            WgdSocl = Math.Floor(WgdSocl)
            If Not WgdSocl = oldWgdSocl Then WgdSocl += 1

            ' The 0.001 margin lets totals just under a whole number round up: 1234.9995 floors to
            ' 1235 with the margin and to 1234 without, so 1235 is used, while 1234.50 gives 1234
            ' both ways.
            If Not Math.Floor(totalen(48) + 0.001) = Math.Floor(totalen(48)) Then
                jaarOpgaveGegevens.loonVoorloonHeffing = Math.Floor(totalen(48) + 0.001)
            Else
                jaarOpgaveGegevens.loonVoorloonHeffing = Math.Floor(totalen(48))
            End If
            ' The withheld tax is summed as a negative: -3210.40 becomes 3210.40 and then 3211
            ' after Math.Ceiling.
            jaarOpgaveGegevens.ingehoudenLoonHeffing = Math.Ceiling(totalen(50) * -1)
            jaarOpgaveGegevens.arbeidsKorting = Math.Ceiling(totalen(54))
            jaarOpgaveGegevens.levensLoopVerlofKorting = Math.Ceiling(totalen(57))

            If Not Math.Floor(totalen(49) + 0.001) = Math.Floor(totalen(49)) Then
                jaarOpgaveGegevens.loonVoorZvw = Math.Floor(totalen(49) + 0.001)
            Else
                jaarOpgaveGegevens.loonVoorZvw = Math.Floor(totalen(49))
            End If
            jaarOpgaveGegevens.premieZvw = Math.Ceiling(zfw)
            jaarOpgaveGegevens.socialeLastenWgDeel = WgdSocl

            ' Columns 44, 45 and 55 come from the wage code flags in the slip loop, and the
            ' allowances are rounded down.
            jaarOpgaveGegevens.algemeneOnkostenvergoeding = Math.Floor(totalen(44))
            jaarOpgaveGegevens.reisKostenVergoeding = Math.Floor(totalen(45))
            jaarOpgaveGegevens.kinderOpvangVergoeding = Math.Floor(totalen(55))
            jaarOpgaveGegevens.autoZaak = Math.Floor(autoZaak)
            ' autoZaakWerknemerBijdrage was summed negated, so it is positive here and is rounded
            ' up.
            jaarOpgaveGegevens.autoEigenBijdrage = Math.Ceiling(autoZaakWerknemerBijdrage)


            jaarOpgaveGegevens.werkNemerNummer = EmpNr

            ' With EssAan off, Ess is 0 whatever sociaalInformatie holds.
            If EssAan Then
                jaarOpgaveGegevens.Ess = sociaalInformatie.Less
            Else
                jaarOpgaveGegevens.Ess = 0
            End If

            ' The second character of Emp(11) chooses the salutation.
            jaarOpgaveGegevens.GetAanhef(Emp(11).Substring(1, 1))
            jaarOpgaveGegevens.GetNaam(Emp(1), Emp(2), SV(23))
            jaarOpgaveGegevens.werkNemerAdres = Emp(3).Trim & " " & Emp(4)
            jaarOpgaveGegevens.werkNemerPostcodePlaats = Emp(5).Trim & " " & Emp(6).Trim
            jaarOpgaveGegevens.werkNemerIndienst = Emp(14)
            jaarOpgaveGegevens.GetUitDienst(Emp(19))
            ' The payroll number joins the employer and employee numbers around "wn", for example
            ' "012" and "0034" give "012wn0034".
            jaarOpgaveGegevens.werkNemerLoonNummer = WgNr & "wn" & EmpNr
            jaarOpgaveGegevens.werkNemerGeboorteDatum = Emp(10).Trim
            Dim bsn = Emp(9).Trim
            ' Mid is 1-based, so the BSN is blanked when the 41st character of WG(40) is "1", and
            ' kept otherwise.
            If Not Mid(WG(40), 41, 1) = "1" Then
            Else
                bsn = ""
            End If
            jaarOpgaveGegevens.werkNemerBsn = bsn
            ' In the without e-mail batch, the remaining employees were kept because their own
            ' address failed CheckEmail, so field 10 of the employer record is used instead of
            ' Emp(26).
            If alleenZonderEmail Then jaarOpgaveGegevens.werkNemerEmail = WG(10).Trim Else jaarOpgaveGegevens.werkNemerEmail = Emp(26).Trim

            ' Emp(68) of "0" gives "Wit"; any other value gives "Groen".
            jaarOpgaveGegevens.werkNemerTabelKleur = If(Emp(68) = "0", "Wit", "Groen")
            jaarOpgaveGegevens.werkGeverNaam = WG(1).Trim
            jaarOpgaveGegevens.werkGeverAdres = WG(2).Trim & " " & WG(3).Trim
            jaarOpgaveGegevens.werkGeverPostcodePlaats = WG(4).Trim & " " & WG(5).Trim
            jaarOpgaveGegevens.werkGeverLBNummer = WG(12).Trim
            jaarOpgaveGegevens.werkGeverNummer = WgNr
            jaarOpgaveGegevens.werkNemerInDienstHistorisch = Emp(44)
            jaarOpgaveGegevens.werkNemerWachtwoord = Emp(38).Trim

            ' Only the first tax credit entry is always filled; the second and third are set only
            ' when Emp(62) or Emp(64) is not empty.
            If ConvertToInt32(Emp(60)) = 1 Then jaarOpgaveGegevens.loonHeffingskorting1JaNee = "Ja" Else jaarOpgaveGegevens.loonHeffingskorting1JaNee = "Nee"
            jaarOpgaveGegevens.loonHeffingskorting1Vanaf = Emp(61)
            If Emp(62).Length > 0 Then
                If ConvertToInt32(Emp(62)) = 1 Then jaarOpgaveGegevens.loonHeffingskorting2JaNee = "Ja" Else jaarOpgaveGegevens.loonHeffingskorting2JaNee = "Nee"
                jaarOpgaveGegevens.loonHeffingskorting2Vanaf = Emp(63)
            End If
            If Emp(64).Length > 0 Then
                If ConvertToInt32(Emp(64)) = 1 Then jaarOpgaveGegevens.loonHeffingskorting3JaNee = "Ja" Else jaarOpgaveGegevens.loonHeffingskorting3JaNee = "Nee"
                jaarOpgaveGegevens.loonHeffingskorting3Vanaf = Emp(65)
            End If

            ' In a batch the statement is added to listJaarOpgaveGegevens; otherwise it replaces
            ' the single statement that cmd_Print_Click passes to frm_Print.
            If alleWerkNemers Then
                listJaarOpgaveGegevens.Add(jaarOpgaveGegevens)
            Else
                JaarOpgaafGeneral.jaarOpgaveGegevens = jaarOpgaveGegevens
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - VoorElkeSlip"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Each layout takes a block of 200 entries in LO, chosen by the first three characters of code
    ''' minus 100. Code "103" gives block 3, so SV(1) to SV(190) come from LO(411) to LO(600).
    ''' </summary>
    Private Sub LeesLayout(code As String)

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            Dim leesTeller As Integer
            Dim r As Integer
            leesTeller = (ConvertToInt32(code.Substring(0, 3)) - 100)

            For r = 1 To 190
                SV(r) = LO((((leesTeller - 1) * 200)) + 10 + r)
            Next r

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - LeesLayout"
            ErPres()

        End Try

    End Sub
    ''' <summary>
    ''' Seeds row slipTeller of cumulatieven from the employee record and adds the employee's ZVW
    ''' and employer charge amounts to zfw and WgdSocl. VoorElkeSlip calls it with row 1 right after
    ''' the reset, before any slip is read.
    ''' </summary>
    Private Sub GetCumulatieven(ByVal slipTeller As Integer)
        Dim x As Integer
        Dim total As Double = 0
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""

            ' 999 stands in column 43 until the first slip read overwrites it with SL(1,2).
            cumulatieven(slipTeller, 43) = 999
            cumulatieven(slipTeller, 48) = ConvertToDouble(Emp(125)) + ConvertToDouble(Emp(175))
            cumulatieven(slipTeller, 49) = ConvertToDouble(Emp(126)) + ConvertToDouble(Emp(176))
            cumulatieven(slipTeller, 50) = ConvertToDouble(Emp(102))
            cumulatieven(slipTeller, 52) = ConvertToDouble(Emp(107))
            cumulatieven(slipTeller, 55) = 0
            cumulatieven(slipTeller, 54) = ConvertToDouble(Emp(110))

            ' Columns 1 to 30 come from Emp(145) to Emp(174).
            x = 1
            Do Until x > 30
                cumulatieven(slipTeller, x) = ConvertToDouble(Emp(x + 144))
                x = x + 1
            Loop

            x = 1
            Do Until x > 30
                total = total + cumulatieven(slipTeller, x)
                x = x + 1
            Loop

            cumulatieven(slipTeller, 53) = Math.Round(total, 2)

            ' Searches the 30 employer slots WG(52), WG(82) up to WG(922) for a marker; for slot x
            ' the amounts sit in Emp(x+180) and Emp(x+130). Exit Do keeps only the first matching
            ' slot.
            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSZVW*" Then
                    zfw = ConvertToDouble(Emp(x + 180))
                    zfw = zfw + (ConvertToDouble(Emp(x + 130)) * -1)
                    Exit Do
                End If
                x = x + 1
            Loop

            'Versie 2020
            Fase = 120
            x = 1
            Do Until x > 30
                ' zfw - (v * -1) equals zfw + v, so both fields add here, while the WNSZVW slot
                ' above adds Emp(x+180) and subtracts Emp(x+130).
                If WG(x * 30 + 22) = "WNSZVWV*" Then
                    zfw = zfw + ConvertToDouble(Emp(x + 180))
                    zfw = zfw - (ConvertToDouble(Emp(x + 130)) * -1)
                    Exit Do
                End If
                x = x + 1
            Loop

            ' Each employer charge marker adds its slot's Emp(x+130) amount to WgdSocl;
            ' VoorElkeSlip reset WgdSocl to 0 before this call.
            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSWE*" Then
                    WgdSocl = WgdSocl + ConvertToDouble(Emp(x + 130))
                    Exit Do
                End If
                x = x + 1
            Loop

            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSWAOBASIS*" Then
                    WgdSocl = WgdSocl + ConvertToDouble(Emp(x + 130))
                    Exit Do
                End If
                x = x + 1
            Loop

            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSWAODIFF*" Then
                    WgdSocl = WgdSocl + ConvertToDouble(Emp(x + 130))
                    Exit Do
                End If
                x = x + 1
            Loop

            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSWHK*" Then
                    WgdSocl = WgdSocl + ConvertToDouble(Emp(x + 130))
                    Exit Do
                End If
                x = x + 1
            Loop

            x = 1
            Do Until x > 30
                If WG(x * 30 + 22) = "WNSWA*" Then
                    WgdSocl = WgdSocl + ConvertToDouble(Emp(x + 130))
                    Exit Do
                End If
                x = x + 1
            Loop


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - GetCumulatieven"
            ErPres()

        End Try

    End Sub

    Private Sub cmd_MailLijst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_MailLijst.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' ErBnaam holds the executable path, so it is set while Process.Start runs.
            SelnoDor.GeneralFunctions.ErBnaam = SelnoDor.GeneralFunctions.Pad & "LogiMail.exe"

            ' Starts the mailing program from Pad, passing the login name and "SerieJo" as
            ' command-line arguments.
            Process.Start(SelnoDor.GeneralFunctions.ErBnaam, gebruiker.loginNaam & " SerieJo")


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - cmd_MailLijst_Click"
            ErPres()


        End Try
    End Sub
    ''' <summary>
    ''' Grows both list boxes with the longer of the two lists and moves the option groups and the
    ''' form bottom with them; the form is centred vertically only at the largest size.
    ''' </summary>
    Private Sub SetFormHeightControls()

        Dim fullScreen As Boolean = False


        Dim lists As Integer = 12

        Dim max As Integer
        Dim S As System.Windows.Forms.Screen
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' Below 11 entries in both lists, the height is 121. At 30 or more in either list, it
            ' is 374. Otherwise it grows by 12 per entry above 9 in the longer list: 15 employers
            ' and 20 employees give 121 + 12 * 11 = 253.
            If listWerkGevers.Count < 11 And listWerkNemers.Count < 11 Then
                lst_WerkGevers.Height = 121
                lst_WerkNemers.Height = 121
                fullScreen = False
            ElseIf listWerkGevers.Count >= 30 Or listWerkNemers.Count >= 30 Then
                lst_WerkGevers.Height = 374
                lst_WerkNemers.Height = 374
                fullScreen = True
            Else

                If listWerkGevers.Count > listWerkNemers.Count Then
                    max = listWerkGevers.Count - 9
                Else
                    max = listWerkNemers.Count - 9
                End If
                lst_WerkGevers.Height = 121 + (lists * max)
                lst_WerkNemers.Height = 121 + (lists * max)
                fullScreen = False
            End If
            ' Both groups sit 20 below the employer list, and the form ends 125 below them.
            grp_Werkgevers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            grp_Werknemers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            Me.Height = grp_Werkgevers.Top + 125

            If fullScreen Then

                S = Screen.FromControl(Me)

                If fullScreen Then
                    ' The Y position is the working area top plus half its height minus half the
                    ' form height, and X is kept.
                    Me.Location = New System.Drawing.Point(Location.X, S.WorkingArea.Top + (S.WorkingArea.Height / 2) - (Me.Height / 2))
                End If

            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - SetFormHeightControls"
            ErPres()


        End Try
    End Sub

    Private Sub chk_AlleenZonderEmail_CheckedChanged(sender As Object, e As System.EventArgs) Handles chk_AlleenZonderEmail.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            JaarOpgaafGeneral.alleenZonderEmail = chk_AlleenZonderEmail.Checked

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_AlleenZonderEmail_CheckedChanged"
            ErPres()

        End Try
    End Sub
    Private Sub rdb_WerkGeverNummer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_WerkGeverNummer.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' These handlers use Click rather than CheckedChanged, so setting Checked in Load
            ' doesn't refill the lists; a click stores the chosen order and refills.
            instellingen.werkGeverVolgorde = If(rdb_WerkGeverNummer.Checked, sorteerOpNummer, sorteerOpNaam)
            FillListWerkgevers()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - rdb_WerkGeverNummer_Click"
            ErPres()

        End Try
    End Sub
    Private Sub rdb_WerkgeverNaam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_WerkgeverNaam.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            instellingen.werkGeverVolgorde = If(rdb_WerkgeverNaam.Checked, sorteerOpNaam, sorteerOpNummer)
            FillListWerkgevers()


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - rdb_WerkgeverNaam_Click"
            ErPres()

        End Try
    End Sub
    Private Sub rdb_WerkNemerNaam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_WerkNemerNaam.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            instellingen.werkNemerVolgorde = If(rdb_WerkNemerNaam.Checked, sorteerOpNaam, sorteerOpNummer)
            FillListWerknemers()


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - rdb_WerkNemerNaam_Click"
            ErPres()

        End Try
    End Sub
    Private Sub rdb_WerkNemerNummer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdb_WerkNemerNummer.Click
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            instellingen.werkNemerVolgorde = If(rdb_WerkNemerNummer.Checked, sorteerOpNummer, sorteerOpNaam)
            FillListWerknemers()


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - rdb_WerkNemerNummer_Click"
            ErPres()

        End Try
    End Sub
    Private Sub chk_DatumInDienstHistorisch_CheckedChanged(sender As Object, e As EventArgs) Handles chk_DatumInDienstHistorisch.CheckedChanged
        Try

            printOpties.datumInDienstHistorisch = chk_DatumInDienstHistorisch.Checked


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_DatumInDienstHistorisch_CheckedChanged"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' An empty search box restores the full cached list instead of filtering.
    ''' </summary>
    Private Sub txt_ZoekWg_TextChanged(sender As Object, e As System.EventArgs) Handles txt_ZoekWg.TextChanged
        Try
            If Me.txt_ZoekWg.Text.Length = 0 Then
                FillListWerkgevers()
                Exit Sub
            End If

            Dim list As List(Of objListWerkGever) = listWerkGevers.FindAll(AddressOf FindWerkGevers)


            FillListWerkgevers(list)

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - txt_ZoekWg_TextChanged"
            ErPres()

        End Try
    End Sub
    Private Function FindWerkGevers(werkGever As SelnoDor.objListWerkGever) As Boolean

        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            ' In Visual Basic, = Nothing is also True for an empty string, so employers with an
            ' empty name never match.
            If werkGever.naam = Nothing Then Return False
            If werkGever.nummer.ToUpper.IndexOf(Me.txt_ZoekWg.Text.ToUpper) <> -1 Then Return True
            If werkGever.naam.ToUpper.IndexOf(Me.txt_ZoekWg.Text.ToUpper) <> -1 Then Return True


            Return False

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - FindWerkGevers"
            ErPres()
            Return False

        End Try

    End Function

    Private Sub chk_NulOverslaan_CheckedChanged(sender As Object, e As EventArgs) Handles chk_NulOverslaan.CheckedChanged
        Try
            Fase = 0
            SelnoDor.GeneralFunctions.ErBnaam = ""
            JaarOpgaafGeneral.NulOverslaan = chk_NulOverslaan.Checked


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - chk_NulOverslaan_CheckedChanged"
            ErPres()

        End Try
    End Sub

#End Region

#Region "Structures"
    ''' <summary>
    ''' Print choices handed to frm_Print; as a Structure it is copied on assignment, not shared.
    ''' </summary>
    Structure objPrintOpties
        Dim onkosten As Boolean
        Dim reisKosten As Boolean
        Dim kinderOpvang As Boolean
        Dim autoVanDeZaak As Boolean
        Dim datumInDienstHistorisch As Boolean


    End Structure
#End Region

    Private Sub chkVlgsModel_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkVlgsModel.CheckedChanged
        'Versie 3.4d 11-02-2021

        SetChecks()

    End Sub
    ''' <summary>
    ''' Model mode clears and disables the five option boxes, and the clearing fires their handlers,
    ''' which set the printOpties fields to False; leaving model mode re-enables the boxes but
    ''' doesn't restore their earlier checks.
    ''' </summary>
    Private Sub SetChecks()
        Try
            If chkVlgsModel.Checked Then
                chk_PrintOnkosten.Checked = False
                chk_PrintReisKosten.Checked = False
                chk_PrintKinderopvang.Checked = False
                chk_PrintAutoZaak.Checked = False
                chk_DatumInDienstHistorisch.Checked = False

                chk_PrintOnkosten.Enabled = False
                chk_PrintReisKosten.Enabled = False
                chk_PrintKinderopvang.Enabled = False
                chk_PrintAutoZaak.Enabled = False
                chk_DatumInDienstHistorisch.Enabled = False
                JaarOpgaafGeneral.VlgsModel = True
            Else
                JaarOpgaafGeneral.VlgsModel = False
                chk_PrintOnkosten.Enabled = True
                chk_PrintReisKosten.Enabled = True
                chk_PrintKinderopvang.Enabled = True
                chk_PrintAutoZaak.Enabled = True
                chk_DatumInDienstHistorisch.Enabled = True


            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frmKiesWerknemer - SetChecks"
            ErPres()

        End Try
    End Sub

End Class
