' Lets the user pick an employer and then one of its employees, and from there open that employee,
' create a new one, copy one, or start exports. On load, one-time startup runs, then
' FormLoadActions fills the employer list from a cached file read. Selecting an employer (by the
' user or by code setting SelectedIndex) loads that employer's employees through
' lst_WerkGevers_SelectedIndexChanged and FillListWerknemers, which also resizes the form. The
' last-opened employer and employee numbers and the sort orders live in the shared instellingen
' object and steer which rows are preselected. Opening or creating an employee shows frm_WerkNemer
' and closes this form, whose FormClosing handler calls SluitWerkNemer.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frm_KiesWerknemer
    ''' <summary>
    ''' Cache of all employers, read from file only the first time FillListWerkgevers runs with an
    ''' empty list; search results are built from it but never replace it.
    ''' </summary>
    Dim listWerkGevers As New List(Of objListWerkGever) 'interne list van werkgevers
    ''' <summary>
    ''' Employees of the currently selected employer, replaced by a fresh ReadFile on each employer
    ''' selection; the search box filters this list.
    ''' </summary>
    Dim listWerkNemers As New List(Of objListWerkNemer) 'interne list van werknemers
    ''' <summary>
    ''' Digits typed into either listbox, collected by the KeyPress handlers and cleared on
    ''' GotFocus; starts as Nothing, so the KeyUp handlers rely on GotFocus having set it to ""
    ''' before any key arrives.
    ''' </summary>
    Private searchFor As String 'string voor zoekfuncties
    ''' <summary>
    ''' Set by the KeyDown handlers before KeyPress and KeyUp run, so KeyUp knows whether the key
    ''' was navigation (no digit search) or something that may extend the search.
    ''' </summary>
    Private useSearch As Boolean = False 'boolean of de lijstbox als zoeklijst gebruikt wordt
    ''' <summary>
    ''' True only while Form_Load is running, so an employer selection made during load keeps the
    ''' remembered last-opened employee instead of resetting it to "0".
    ''' </summary>
    Private fromLoad As Boolean = True

    ''' <summary>
    ''' Stored as text in instellingen.werkGeverVolgorde and werkNemerVolgorde; FormLoadActions maps
    ''' them back to the radio buttons and the radio Click handlers write them.
    ''' </summary>
    Private Const sorteerOpNummer = "0"
    Private Const sorteerOpNaam = "1"

    ''' <summary>
    ''' Records that no file is open for this session via SchrijfOpenBestandenFix(False, False)
    ''' before quitting; this call comes first because QuitApplication ends the program.
    ''' </summary>
    Private Sub cmd_Exit_Click(sender As Object, e As EventArgs) Handles cmd_Exit.Click
        '========================================
        'button om het programma af te sluiten
        '========================================
        Try
            ErBnaam = ""
            Fase = 0
            SchrijfOpenBestandenFix(False, False)

            QuitApplication()

        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - cmd_Exit_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever the form closes, including the Me.Close() after opening or creating an
    ''' employee, so SluitWerkNemer is called on those paths too.
    ''' </summary>
    Private Sub frm_KiesWerknemer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            SluitWerkNemer()

        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - frm_KiesWerknemer_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_KiesWerknemer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown


        Try
            Fase = 0
            ErBnaam = ""

            ' Enter acts like Tab on most controls, so the user can step through the form; in
            ' txt_Zoek and lst_WerkNemers their own KeyDown handlers turn Enter into an Open click
            ' instead.
            If e.KeyCode = Keys.Enter Then
                ' Enter in the search box or the employee list is left to their own KeyDown (open).
                If ActiveControl.Name <> "txt_Zoek" And ActiveControl.Name <> "lst_WerkNemers" Then
                    SendKeys.Send("{TAB}")
                    e.SuppressKeyPress = True
                End If
                Exit Sub
            End If
            ' Key codes 112 and 113 are Keys.F1 and Keys.F2; both open the online help page and
            ' the key is suppressed so the focused control does not also react to it.
            If e.KeyCode = 113 Or e.KeyCode = 112 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werknemer-algemeen-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - frm_KiesWerknemer_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Global startup runs only once per program run: StarterAlGedaan is set after StartAltijd and
    ''' Starter, so reopening this form later (for example after closing frm_WerkNemer) skips it.
    ''' </summary>
    Private Sub frm_KiesWerknemer_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try
            ErBnaam = ""
            Fase = 0

            If Not StarterAlGedaan Then
                StartAltijd()
                Starter()
                StarterAlGedaan = True
            End If
            ' fromLoad is cleared only after FormLoadActions, so any employer selection triggered
            ' while filling the lists keeps the remembered employee number.
            FormLoadActions(sender, e)
            fromLoad = False
        Catch ex As Exception
            ErModule = "Empl-frm_KiesWerknemer-FormLoad"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the employer listbox either from a search result or from the cached full list, sorted
    ''' by number or name depending on the radio button, and preselects the last-opened employer.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        ' =====================================
        ' De listbox met werkgevers vullen
        ' =====================================
        Try
            ErBnaam = ""
            Fase = 0

            lst_WerkGevers.Items.Clear()
            Dim temp As New objListWerkGever
            Dim teller As Integer
            Dim laatste As Integer
            Dim tempList As List(Of objListWerkGever)

            ' With no search list given, the file is read only if the cache is still empty; an
            ' empty search result is a list, not Nothing, so it yields an empty listbox rather
            ' than the full list.
            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = temp.ReadFile(instellingen, gebruiker) ' lees werkgevers.dat
                    tempList = listWerkGevers
                Else
                    tempList = listWerkGevers
                End If
            Else
                tempList = listWerkGeversFromSearch
            End If

            ' Sorting uses the employer-number radio button: True sorts by number, False by name.
            temp.Sorteer(tempList, rdb_WerkGeverNummer.Checked)

            For Each item In tempList
                teller += 1
                ' Each row is "nummer naam"; other handlers take the employer number back out as
                ' the first three characters of this text, so the number must be exactly three
                ' characters wide.
                lst_WerkGevers.Items.Add(item.nummer & " " & item.naam) ' voeg de string toe aan de listbox
                ' laatste holds the zero-based row of the last-opened employer; e.g. a match on
                ' the third row gives teller 3 and laatste 2. With no match it stays 0, so the
                ' first row is selected.
                If item.nummer = instellingen.werkGeverLaatstGeopend Then laatste = teller - 1

            Next

            If lst_WerkGevers.Items.Count > 0 Then
                ' Clearing the items left no selection, so setting SelectedIndex here is a change
                ' and raises lst_WerkGevers_SelectedIndexChanged, which loads that employer's
                ' employees.
                lst_WerkGevers.SelectedIndex = laatste
            End If

            If lst_WerkGevers.SelectedItems.Count >= 1 Then
                WGnaam = lst_WerkGevers.SelectedItem.ToString
            End If

        Catch ex As Exception
            ErModule = "Empl-frm_KiesWerknemer-FillListWerkgevers"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the employee listbox from either the current employer's full list or a search result,
    ''' sorted by number or name, preselects the last-opened employee and then resizes the form to
    ''' fit.
    ''' </summary>
    Private Sub FillListWerknemers(Optional listWerkNemersFromSearch As List(Of objListWerkNemer) = Nothing)
        ' =====================================
        ' De listbox met werknemers vullen
        ' =====================================
        Try
            ErBnaam = ""
            Fase = 0

            lst_WerkNemers.Items.Clear() 'clear de listbox

            Dim temp As New objListWerkNemer
            Dim teller As Integer
            Dim laatste As Integer
            Dim tempList As List(Of objListWerkNemer)

            If listWerkNemersFromSearch Is Nothing Then
                tempList = listWerkNemers
            Else
                tempList = listWerkNemersFromSearch
            End If

            temp.Sorteer(tempList, rdb_WerknemerNummer.Checked)

            For Each item In tempList
                teller += 1
                ' Rows are "nummer naam"; the open, select and copy handlers read the employee
                ' number back as the first four characters, so employee numbers must be four
                ' characters wide.
                lst_WerkNemers.Items.Add(item.nummer & " " & item.naam) ' voeg de string toe aan de listbox
                ' When werkNemerLaatstGeopend is "0" (set after a manual employer change) and no
                ' employee has that number, laatste stays 0 and the first row is selected.
                If item.nummer = instellingen.werkNemerLaatstGeopend Then
                    laatste = teller - 1 'onthoud diegene die als laatste geopend is.
                End If


            Next

            If lst_WerkNemers.Items.Count > 0 Then lst_WerkNemers.SelectedIndex = laatste

            ' Resizing happens on every refill, so the list heights follow both the employer cache
            ' and the current employee list counts.
            SetFormHeightAndControls()

        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - FillListWerknemers"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' GotFocus comes before the first KeyDown in the listbox, so resetting the typed digits here
    ''' starts each focus visit with an empty search.
    ''' </summary>
    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        'aparte procedure want de keydown wordt eerst gedetecteerd voordat de focus wordt verandert
        Try
            Fase = 0
            ErBnaam = ""
            searchFor = ""
        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - lst_WerkGevers_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        'hier checken of er met de pijltjestoetsen in de listbox gezocht wordt of
        ' met "goedem" chars om te zoeken.
        Try
            Fase = 0
            ErBnaam = ""
            ' Navigation keys move through the list normally and must not trigger the digit
            ' search; any other key allows the search on the following KeyUp.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or _
                e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or _
                e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or _
                e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then

                useSearch = False 'geen search/zoeklijst
                Exit Sub
            End If
            useSearch = True 'wel search/zoeklijst
        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        'hier de searchFor string vullen
        Try
            ' Only digits are collected, and Handled stops the listbox's own type-ahead from
            ' jumping on that digit; letters and other keys still reach the listbox.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor &= e.KeyChar
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - lst_WerkGevers_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        'hier de searchFor string filteren
        Try
            Fase = 0
            ErBnaam = ""
            ' The search starts once three digits are typed, matching the three-character employer
            ' number; later digits keep extending searchFor until the list loses and regains
            ' focus.
            If searchFor.Length >= 3 And useSearch Then
                SelectItem(lst_WerkGevers, searchFor, 3) ' kies uit de lijst met werkgevers
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_KiesWerknemer - lst_WerkGevers_KeyUp"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to every change of the employer selection: checks access, stores the chosen employer,
    ''' reloads its employees and then reads its department and wage-code data.
    ''' </summary>
    Private Sub lst_WerkGevers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkGevers.SelectedIndexChanged

        Dim temp As New objListWerkNemer

        Try
            ErBnaam = ""
            Fase = 0

            'veiligheidscheck op het multiuser bestand
            If instellingen.multiUser = "199959" Then
                ' Only when multiUser holds this fixed value are the first three characters of the
                ' chosen row compared with the user's four blocked administration numbers; a match
                ' leaves WgNr and the employee list unchanged.
                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked1 Or _
                    lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked2 Or _
                    lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked3 Or _
                    lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked4 Then

                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If


            ' WgNr and WGnaam are shared values that the open, new and copy actions use later to
            ' build file paths and choose the employer.
            WgNr = lst_WerkGevers.Items(lst_WerkGevers.SelectedIndex).ToString.Substring(0, 3) ' vader = werkgevernummer lstWerkgevers
            WGnaam = lst_WerkGevers.SelectedItem.ToString

            instellingen.werkGeverLaatstGeopend = WgNr 'onthoud deze geopende werkgever 
            ' During form load the remembered employee must survive so it can be preselected; any
            ' later employer change resets it so the new employer's list starts at its first row.
            If Not fromLoad Then ' als FormLoadActions() werft, niet aanpassen
                instellingen.werkNemerLaatstGeopend = "0" 'onthoud als laatst geopend werknemer "0"
            End If

            ' Reads with werkGeverLaatstGeopend, which was set to WgNr just above, so the file
            ' read always matches the chosen employer.
            listWerkNemers = temp.ReadFile(instellingen, instellingen.werkGeverLaatstGeopend) 'vul list met werknemers van gekozen werkgever  

            FillListWerknemers() 'vul de werknemerlijst

            ' These reads run after the employee list is filled and use the WgNr set above, so
            ' they must stay after that assignment.
            LeesWgAfd()
            LeesLoonKode(WgNr)
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Zoek.KeyDown
        'bij enter cmdOpen indrukken
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter in the search box opens the selected employee; if the filter left no rows,
            ' cmd_Openen_Click turns this into a New click.
            If e.KeyCode = Keys.Enter Then
                cmd_Openen.PerformClick()
            End If
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - txt_Zoek_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Filters the current employer's employees on every keystroke; FindWerkNemers matches the text
    ''' anywhere in number or name, ignoring case, so an empty box lists every employee with a
    ''' number and name.
    ''' </summary>
    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged

        ' zoek in de namen list en lijst deze op
        Dim searchResult As List(Of SelnoDor.objListWerkNemer) = listWerkNemers.FindAll(AddressOf FindWerkNemers)

        Try
            ErBnaam = ""
            Fase = 0
            FillListWerknemers(searchResult) 'lijst met searchresultaten in lijst
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected employee: builds its data file name, stops if CheckBestandOpen returns
    ''' True, otherwise calls SchrijfOpenBestandenFix(True, False), stores the choice and hands over
    ''' to frm_WerkNemer.
    ''' </summary>
    Private Sub cmd_Openen_Click(sender As Object, e As EventArgs) Handles cmd_Openen.Click
        ' open een werknemer
        Try
            ErBnaam = ""
            Fase = 0

            ' An empty employee list has nothing to open, so the click is passed on to New.
            If lst_WerkNemers.Items.Count = 0 Then
                cmd_Nieuw.PerformClick()
                Exit Sub
            End If

            ' Clearing these copy settings means a copy started with btnKopieerEmp (answer No) is
            ' dropped if the user opens an existing employee instead of clicking New.
            ArbeidsVerhouding2 = False
            AV2Emp = ""
            AV2Wg = ""
            TabNr = 0


            ' Example: WgNr "001" and row "0042 Jansen" give EmpNr "0042" and Bnaam Pad &
            ' "001\001EM0042.dat".
            EmpNr = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"

            If CheckBestandOpen() Then
                Exit Sub
            End If

            SchrijfOpenBestandenFix(True, False)

            ' The opened employee becomes both the remembered last-opened employee and VolgEmp,
            ' which FormLoadActions compares against on a later load.
            instellingen.werkNemerLaatstGeopend = EmpNr
            VolgEmp = instellingen.werkNemerLaatstGeopend
            LeesEmpDex()

            ' Passes the employee sort order chosen here, so the data read by LeesEmpDex can be
            ' ordered the same way as this list.
            WerkNemerSorteer(rdb_WerknemerNummer.Checked)


            Dim EM_Main As New frm_WerkNemer
            EM_Main.Show()
            ' Closing this form runs FormClosing, which calls SluitWerkNemer after frm_WerkNemer
            ' has been shown.
            Me.Close()
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer-cmd_Open_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_DoubleClick(sender As Object, e As EventArgs) Handles lst_WerkNemers.DoubleClick
        ' dubbelclick op een werknemer 
        Try
            ErBnaam = ""
            Fase = 0
            ' The check is on the employer list: without a selected employer there is no employee
            ' list to open from.
            If lst_WerkGevers.SelectedIndex = -1 Then
                MessageBox.Show("U dient eerst een werknemer te maken of te kiezen.", "invoercontrole")
                Exit Sub
            End If
            cmd_Openen_Click(sender, e)
        Catch ex As Exception
            ErModule = "EmplMut-frmKiesWerknemer-lst_WerkNemers_DoubleClick"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the licence limits against the employee count, works out a proposed next employee
    ''' number, asks for the number in Frm_NweNr and then opens frm_WerkNemer for the new employee.
    ''' </summary>
    Private Sub cmd_Nieuw_Click(sender As Object, e As EventArgs) Handles cmd_Nieuw.Click
        'een nieuwe werknemer
        Dim ErBer As String = ""
        Dim Waarde As Integer
        Dim ErSB As String = ""

        Try
            ' LeesEmpDex refreshes EmpLaatste and EmpDex for the selected employer; every limit
            ' check and the number proposal below depend on it.
            LeesEmpDex()

            ' The licence tier is the digit at position 15 of the key, so the key must be at least
            ' 16 characters long; a "9" at position 5 forces tier 9, which matches none of the
            ' limit checks.
            Waarde = ConvertToInt32(instellingen.sleutel.Substring(15, 1))
            If instellingen.sleutel.Substring(5, 1) = "9" Then Waarde = 9

            ' The first three checks are separate Ifs and apply only when the selected employer
            ' equals instellingen.kleineLicentie; each shows a message and stops creation.
            If (Waarde = 2 Or Waarde = 1) And EmpLaatste >= 1 And WgNr = instellingen.kleineLicentie Then
                ErBer = ("U kunt met deze licentie maximaal 1 werknemer aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Waarde = 3 And EmpLaatste >= 5 And WgNr = instellingen.kleineLicentie Then
                ErBer = ("U kunt met deze licentie maximaal 5 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Waarde = 4 And EmpLaatste >= 50 And WgNr = instellingen.kleineLicentie Then
                ErBer = ("U kunt met deze licentie maximaal 10 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' In tiers 5 to 8, reaching one below the limit only warns and creation continues; at
            ' or above it creation stops. Example: tier 7 with EmpLaatste 99 warns, with 100 it
            ' stops.
            If Waarde = 5 And EmpLaatste = 49 Then
                ErBer = ("U maakt nu werknemer 50" & Microsoft.VisualBasic.Constants.vbCrLf & "U kunt met deze licentie maximaal 50 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade voordat u de 51ste in wilt voeren.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Waarde = 5 And EmpLaatste >= 50 Then
                ErBer = ("U kunt met deze licentie maximaal 50 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf Waarde = 6 And EmpLaatste = 49 Then
                ErBer = ("U maakt nu werknemer 50" & Microsoft.VisualBasic.Constants.vbCrLf & "U kunt met deze licentie maximaal 50 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade voordat u de 51ste in wilt voeren.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Waarde = 6 And EmpLaatste >= 50 Then
                ErBer = ("U kunt met deze licentie maximaal 50 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf Waarde = 7 And EmpLaatste = 99 Then
                ErBer = ("U maakt nu werknemer 100" & Microsoft.VisualBasic.Constants.vbCrLf & "U kunt met deze licentie maximaal 100 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade voordat u de 51ste in wilt voeren.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Waarde = 7 And EmpLaatste >= 100 Then
                ErBer = ("U kunt met deze licentie maximaal 100 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf Waarde = 8 And EmpLaatste = 249 Then
                ErBer = ("U maakt nu werknemer 250" & Microsoft.VisualBasic.Constants.vbCrLf & "U kunt met deze licentie maximaal 250 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade voordat u de 51ste in wilt voeren.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Waarde = 8 And EmpLaatste >= 250 Then
                ErBer = ("U kunt met deze licentie maximaal 250 werknemers aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen voor een upgrade.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf instellingen.multiUser <> "199959" And EmpLaatste = 250 Then
                ErBer = ("U kunt in LogiSal Single User maximaal 250 werknemers per werkgever aanmaken." & Microsoft.VisualBasic.Constants.vbCrLf & "Overleg met Renvofen naar de mogelijkheden.")
                MessageBox.Show(ErBer, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            Fase = 2

            LeesWgStam()


            Fase = 6

            WnHoogsteNieuwe = 0
            ' Proposed number is one higher than the highest of the first four characters of each
            ' EmpDex entry, but never below WG(29). Example: highest "0010" gives 11; with WG(29)
            ' = 20 the proposal becomes 20.
            If EmpLaatste = 0 Then
                WnHoogsteNieuwe = 1
            Else
                ' EmpDex is read from index 1 up to EmpLaatste, so entry 0 is never used here.
                For I As Integer = 1 To EmpLaatste
                    If Val(EmpDex(I).Substring(0, 4)) > WnHoogsteNieuwe Then
                        WnHoogsteNieuwe = ConvertToInt32(Val(EmpDex(I).Substring(0, 4)))
                    End If
                Next
                WnHoogsteNieuwe = WnHoogsteNieuwe + 1

                ' WG(29) is only considered when the employer already has employees; with none,
                ' the proposal is always 1.
                If ConvertToInt32(WG(29)) > WnHoogsteNieuwe Then
                    WnHoogsteNieuwe = ConvertToInt32(WG(29))
                End If
            End If

            Fase = 7

            ' Cancel in the number dialog leaves this form open with nothing created; any other
            ' result proceeds to the employee screen.
            If Frm_NweNr.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Fase = 51


            Dim EM_Main As New frm_WerkNemer
            EM_Main.Show()
            Me.Close()

        Catch ex As Exception
            ErModule = "EmplMut-frmKiesWerknemer-cmd_Nieuw_Click"
            ErPres()
        End Try


    End Sub

    Private Sub cmd_Annuleer_Click(sender As Object, e As EventArgs) Handles cmd_Annuleer.Click
    End Sub

    Private Sub cmd_Aanmaken_Click(sender As Object, e As EventArgs) Handles cmd_Aanmaken.Click
    End Sub

    ''' <summary>
    ''' Exports all employees of the selected employer to VPmeld/Plato after two confirmations, and
    ''' stops early if exporting is not activated in employer setting WG(44).
    ''' </summary>
    Private Sub cmd_Vpm_Click(sender As Object, e As EventArgs) Handles cmd_Vpm.Click
        Dim UWM As String = ""
        Dim Waarde As Integer
        Dim vpper As Boolean = False

        Try
            ' LeesWgStam refreshes the WG array for the selected employer so WG(44) reflects its
            ' current export setting.
            LeesWgStam()
            If Val(WG(44)) = 0 Then
                MessageBox.Show("U dient EERST het exporteren naar VPmeld/Plato te activeren bij WERKGEVER tab EXPORT subtab VPMELD/PLATO", "Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            UWM = ("Met deze opdracht maakt u een importbestand voor VPmeld en/of Plato van ALLE werknemers van de geselecteerde werkgever." & Microsoft.VisualBasic.Constants.vbCrLf & "Als u 1 werknemer wilt klaarzetten dan opent u eerst deze werknemer en kiest dan voor EXPORT VPm." & Microsoft.VisualBasic.Constants.vbCrLf & "Wilt u doorgaan?")

            If MessageBox.Show(UWM, "Export", MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            UWM = ("LogiSal zet ook gelijk de MSV (Melding Sociale Verzekering) over naar VPmeld/Plato." & Microsoft.VisualBasic.Constants.vbCrLf & "Wilt u deze meldingen in VPmeld/Plato gelijk klaarzetten voor verzenden?" & Microsoft.VisualBasic.Constants.vbCrLf & "Als u hiervoor kiest dan wordt de AARD van de melding overal gezet op 1=indiensttreding.")

            ' MessageBox.Show returns a DialogResult; stored as Integer, 2 is Cancel (stop), 6 is
            ' Yes (also prepare the social insurance reports) and 7 is No (export without that).
            Waarde = MessageBox.Show(UWM, "Export", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)

            If Waarde = 2 Then Exit Sub

            If Waarde = 6 Then vpper = True
            ' AllesNaarVPmeld is set before the completion message and before VPmeldExportAlles,
            ' so it is already true when the export runs.
            AllesNaarVPmeld = True

            MessageBox.Show("Alle werknemers zijn klaargezet voor VPmeld/Plato", "Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
            VPmeldExportAlles(True, vpper)

        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - cmd_Vpm_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' One-time global setup: sets defaults, loads nationalities, then sorts and reformats them,
    ''' loads CAO, country and licence data, and in multi-user mode copies the user's own
    ''' preferences into instellingen.
    ''' </summary>
    Private Sub Starter()
        Dim middenN As Integer
        Dim middenT As Integer
        Dim middenA As Integer

        Try

            Fase = 2

            AW = 1000

            NweEmp = False

            Fase = 14
            ZFgrens = AP(10)

            Fase = 18
            LeesNatioosFix()

            Fase = 19

            ' Selection-style sort over Natn(1) to Natn(NatnLaatste), comparing whole strings and
            ' swapping through the shared Oude; it runs before the reformat below, so order
            ' follows the original text.
            For middenT = 1 To (NatnLaatste - 1)
                For middenA = middenT To NatnLaatste
                    If Natn(middenA) < Natn(middenT) Then ' Echt ondergeschikt?

                        Oude = Natn(middenT)
                        Natn(middenT) = Natn(middenA)
                        Natn(middenA) = Oude

                    End If
                Next
            Next
            Fase = 20
            ' Moves the last four characters to the front and drops the character before them.
            ' Example: "Naam 0001" becomes "0001 Naam". Entries shorter than five characters fail
            ' here and go to ErPres.
            For middenN = 1 To NatnLaatste
                Natn(middenN) = Natn(middenN).Substring(Natn(middenN).Length - 4) & " " & Natn(middenN).Substring(0, Natn(middenN).Length - 5)
            Next

            Fase = 21
            LeesCaoFix()

            Fase = 22
            LeesLandenFix()

            Fase = 23
            LeesLicentieGegevens()

            ' Copying these values means the last-opened employer and employee, the sort orders,
            ' the main-menu buttons and the start-screen setting all come from the logged-in user
            ' rather than the shared settings.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

        Catch ex As Exception
            ErModule = "EmplMut-frmKiesWerknemer-Starter"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the sort radio buttons from the stored order, fills the employer list (which selects an
    ''' employer and loads its employees), sets the title to the current year, and may prepare
    ''' opening a handed-over employee.
    ''' </summary>
    Sub FormLoadActions(sender As Object, e As EventArgs)
        ' =================================================================
        ' Formload-acties welke ook gebruikt worden bij FormClose-actions
        ' en (waarschijnlijk) tevens bij een (kleine) wijziging aan een da-
        ' tum of andere wijzigingen.
        ' =================================================================

        Try

            'radiobuttons myopies 
            rdb_WerkGeverNummer.Checked = IIf((instellingen.werkGeverVolgorde = sorteerOpNummer), True, False)
            ' Each button is checked only if the stored text equals its constant, so a value other
            ' than "0" or "1" leaves both buttons of a pair unchecked.
            rdb_WerkgeverNaam.Checked = IIf((instellingen.werkGeverVolgorde = sorteerOpNaam), True, False)
            rdb_WerknemerNummer.Checked = IIf((instellingen.werkNemerVolgorde = sorteerOpNummer), True, False)
            rdb_WerknemerNaam.Checked = IIf((instellingen.werkNemerVolgorde = sorteerOpNaam), True, False)

            ' Must run after the radio buttons are set, because FillListWerkgevers and
            ' FillListWerknemers read them to choose the sort order.
            FillListWerkgevers()
            Me.Text = "Werknemer " & ditJaar.ToString

            'als een overerving vanuit Start.exe/frmStart naar frm_Werknemer.vb dan open werknemer
            If VolgEmp <> instellingen.werkNemerLaatstGeopend And VolgEmp <> "" Then
                ' Runs when VolgEmp is set and differs from the remembered employee; builds the
                ' file name from WgNr and EmpNr, then stops if CheckBestandOpen returns True
                ' before SchrijfOpenBestandenFix(True, False) is called.
                Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"

                If CheckBestandOpen() Then
                    Exit Sub
                End If

                SchrijfOpenBestandenFix(True, False)
                ' Calls the selection handler directly to reload the employee list, even if the
                ' employer selection did not change; fromLoad is still True here, so the
                ' remembered employee is kept.
                lst_WerkGevers_SelectedIndexChanged(sender, e)
            End If
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - FormLoadActions"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to its normal picking state: the create-employer controls and tip labels
    ''' are hidden, the lists and groups shown and the main buttons enabled.
    ''' </summary>
    Private Sub ControlsToDefault()
        '' zet de diverse controls weer op zijn default situatie.

        Try
            lgs_WgNummer.Text = ""
            lgs_WgNummer.Visible = False

            cmd_Aanmaken.Visible = False
            cmd_Annuleer.Visible = False
            lbl_Tip.Visible = False
            lbl_Aanmaken.Visible = False

            lbl_KiesWerkgever.Visible = True
            lst_WerkGevers.Visible = True
            grp_Werkgevers.Visible = True
            grp_Werknemers.Visible = True

            cmd_Openen.Enabled = True
            cmd_Nieuw.Enabled = True
            cmd_Exit.Enabled = True
            cmd_Vpm.Enabled = True
        Catch ex As Exception
            ErModule = "EmplMut - frmKiesWerknemer - ControlsToDefault"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Predicate for List.FindAll: an employee matches when txt_Zoek's text appears anywhere in its
    ''' number or name, ignoring case; employees missing a number or name never match.
    ''' </summary>
    Private Function FindWerkNemers(ByVal werkNemer As SelnoDor.objListWerkNemer) As Boolean
        Try
            'zoek in lijst onder naam en onder nummer naar tekst uit txt_zoek. Deze resultaten in 2e instance List werknemers gebruiken.
            Fase = 0
            ErBnaam = ""
            If werkNemer.nummer Is Nothing Then Return False
            If werkNemer.naam Is Nothing Then Return False

            ' IndexOf with an empty search text returns 0, so an empty box matches every employee
            ' that passed the Nothing checks.
            If werkNemer.nummer.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            ElseIf werkNemer.naam.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            End If

            Return False 'bij geen resultaat

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - FindWerkNemers"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears the typed digits on entering the list, just like the employer list, so a new focus
    ''' visit starts a new number search.
    ''' </summary>
    Private Sub lst_WerkNemers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkNemers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            searchFor = ""
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - lst_WerkNemers_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkNemers.KeyDown
        'hier checken of er met de pijltjestoetsen in de listbox gezocht wordt of
        ' met "goedem" chars om te zoeken.
        ' bij Return cmdOpen indrukken

        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or _
                e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or _
                e.KeyCode = Keys.PageDown Or _
                e.KeyCode = Keys.PageUp Or _
                e.KeyCode = Keys.Home Or _
                e.KeyCode = Keys.End Then

                useSearch = False 'geen search/zoeklijst
            ElseIf e.KeyCode = Keys.Enter Then
                useSearch = False 'geen search/zoeklijst
                cmd_Openen.PerformClick()
            Else
                useSearch = True 'wel search/zoeklijst
            End If
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - lst_WerkNemers_KeyDown"
            ErPres()
        End Try

    End Sub

    Private Sub lst_WerkNemers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkNemers.KeyPress
        'hier de searchFor string vullen
        Try
            Fase = 0
            ErBnaam = ""
            ' Only digits are added to searchFor; Handled keeps the listbox from jumping on that
            ' digit by itself.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor &= e.KeyChar
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - lst_WerkNemers_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkNemers.KeyUp
        'hier de searchFor string filteren

        Try
            Fase = 0
            ErBnaam = ""
            ' Four digits are needed because employee numbers are the four leading characters of
            ' each row.
            If searchFor.Length >= 4 And useSearch Then
                SelectItem(lst_WerkNemers, searchFor, 4)
            End If

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - lst_WerkNemers_KeyUp"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sizes both lists to the larger of the employer-cache and employee-list counts, moves the
    ''' group boxes below them, sets the form height, and centres the form vertically when both
    ''' lists are at full height.
    ''' </summary>
    Private Sub SetFormHeightAndControls()
        Dim bigger As Integer
        Dim height As Integer = 12
        Dim wasResized As Boolean = False

        Try
            Fase = 0
            ErBnaam = ""

            ' Below 11 entries each both lists keep the base height of 121; from 30 entries in
            ' either list both use the fixed height of 374.
            If listWerkGevers.Count < 11 And listWerkNemers.Count < 11 Then
                lst_WerkGevers.Height = 121
                lst_WerkNemers.Height = 121
                wasResized = False
            ElseIf listWerkGevers.Count >= 30 Or listWerkNemers.Count >= 30 Then
                lst_WerkGevers.Height = 374
                lst_WerkNemers.Height = 374
                wasResized = True
            Else
                ' Between these bounds each entry above nine adds 12 pixels. Example: 20 employees
                ' and 5 employers give bigger 11 and a height of 121 + 132 = 253.
                If listWerkGevers.Count > listWerkNemers.Count Then
                    bigger = listWerkGevers.Count - 9
                Else
                    bigger = listWerkNemers.Count - 9
                End If
                lst_WerkGevers.Height = 121 + (height * bigger)
                lst_WerkNemers.Height = 121 + (height * bigger)
            End If

            'formulier moet aangepast worden
            grp_Werkgevers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            grp_Werknemers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            ' The form height follows the group box position, so it always grows and shrinks with
            ' the lists.
            Me.Height = grp_Werkgevers.Top + 125

            If wasResized Then
                Dim currentScreen As Screen = Screen.FromControl(Me)
                ' Only the vertical position changes: the form is centred in the working area of
                ' the screen it is on, and X is kept.
                If wasResized Then Me.Location = New Point(Me.Location.X, currentScreen.WorkingArea.Top + currentScreen.WorkingArea.Height / 2 - ((Me.Height / 2))) 'middenpos
            End If

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - SetFormHeightAndControls"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current user and settings first so the external PrintWerknemerGegevens.exe in Pad
    ''' starts with up-to-date values, then passes the login name and "FromWerknemer" as arguments.
    ''' </summary>
    Private Sub cmd_Export_Click(sender As Object, e As EventArgs) Handles cmd_Export.Click
        Try
            Fase = 0
            ErBnaam = ""
            lcSchrijfGebruikerEnInstellingen()
            ErBnaam = Pad & "PrintWerknemerGegevens.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam & " FromWerknemer")
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - cmd_Export_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Refills the employer list in the new order, which also reselects the last-opened employer
    ''' and so reloads its employees, and then stores the chosen order.
    ''' </summary>
    Private Sub rdb_WerkGeverNummer_Click(sender As Object, e As EventArgs) Handles rdb_WerkGeverNummer.Click
        'sorteren op nummer
        Try
            Fase = 0
            ErBnaam = ""
            FillListWerkgevers()
            instellingen.werkGeverVolgorde = IIf(rdb_WerkGeverNummer.Checked, sorteerOpNummer, sorteerOpNaam)
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - rdb_WerkGeverNummer_Click"
            ErPres()
        End Try


    End Sub

    ''' <summary>
    ''' Same as the number button, but the order stored depends on the name button's state.
    ''' </summary>
    Private Sub rdb_WerkgeverNaam_Click(sender As Object, e As EventArgs) Handles rdb_WerkgeverNaam.Click
        'sorteren op naam.
        Try
            Fase = 0
            ErBnaam = ""
            FillListWerkgevers()
            instellingen.werkGeverVolgorde = IIf(rdb_WerkgeverNaam.Checked, sorteerOpNaam, sorteerOpNummer)
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - rdb_WerkgeverNaam_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Re-sorts only the current employee list; no file is read, and the chosen order is stored
    ''' afterwards.
    ''' </summary>
    Private Sub rdb_WerknemerNummer_Click(sender As Object, e As EventArgs) Handles rdb_WerknemerNummer.Click
        'sorteren op nummer.
        Try
            Fase = 0
            ErBnaam = ""
            FillListWerknemers()
            instellingen.werkNemerVolgorde = IIf(rdb_WerknemerNummer.Checked, sorteerOpNummer, sorteerOpNaam)
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - rdb_WerknemerNummer_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same as the employee-number button, with the stored order taken from the name button.
    ''' </summary>
    Private Sub rdb_WerknemerNaam_Click(sender As Object, e As EventArgs) Handles rdb_WerknemerNaam.Click
        'sorteren op naam.
        Try
            Fase = 0
            ErBnaam = ""
            FillListWerknemers()
            instellingen.werkNemerVolgorde = IIf(rdb_WerknemerNaam.Checked, sorteerOpNaam, sorteerOpNummer)
        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - rdb_WerknemerNaam_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkNemers.SelectedIndexChanged
        'setting onthouden van de laatst geopende werknemer


        Try
            ' Every selection change, also one made by FillListWerknemers, updates the remembered
            ' employee to the first four characters of the row.
            instellingen.werkNemerLaatstGeopend = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - lst_WerkNemers_SelectedIndexChanged"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' An empty box passes Nothing so the full cached list is shown again; any other text filters
    ''' that cache with FindWerkGevers, ignoring case.
    ''' </summary>
    Private Sub txt_ZoekWg_TextChanged(sender As Object, e As EventArgs) Handles txt_ZoekWg.TextChanged
        'zoek in de namen list en lijst deze op
        Try

            If txt_ZoekWg.Text.Length = 0 Then ' lijstbox opnieuw vullen
                FillListWerkgevers(Nothing)
                Exit Sub
            End If

            Dim searchResult As List(Of SelnoDor.objListWerkGever) = listWerkGevers.FindAll(AddressOf FindWerkGevers)
            FillListWerkgevers(searchResult) 'lijst met searchresultaten in lijst

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - txt_ZoekWg_TextChanged"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Predicate for List.FindAll on employers: matches when txt_ZoekWg's text is part of the
    ''' number or name; an employer without a name never matches.
    ''' </summary>
    Private Function FindWerkGevers(ByVal werkGever As SelnoDor.objListWerkGever) As Boolean
        'zoek in lijst onder naam en onder nummer naar tekst uit txt_zoek. Deze resultaten in 2e instance List gebruiken.

        Try
            Fase = 0
            ErBnaam = ""

            If werkGever.naam = Nothing Then Return False

            If werkGever.nummer.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            ElseIf werkGever.naam.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            End If

            Return False 'bij geen resultaat

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - FindWerkGevers"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts copying the selected employee. Yes copies within the current employer and runs New at
    ''' once; No only stores the copy source so New can be clicked after choosing another employer;
    ''' Cancel clears the copy flag.
    ''' </summary>
    Private Sub btnKopieerEmp_Click(sender As Object, e As EventArgs) Handles btnKopieerEmp.Click
        Dim tip As String

        Try
            ErBnaam = ""
            Fase = 0

            'Meldingsscherm
            tip = "Met deze functie start u de procedure om een werknemer te kopieren." & vbNewLine
            tip &= "Dit kan handig zijn als u een nieuwe arbeidsverhouding met dezelfde werknemer aan gaat." & vbNewLine
            tip &= "Of als u deze werknemer wilt kopieren naar een andere werkgever." & vbNewLine
            tip &= "Kies JA voor een kopie binnen dezelfde werkgever en NEE voor een kopie bij een andere werkgever of ANNULEER"
            ' The copy source is taken from lst_WerkNemers.SelectedItem, so an employee must be
            ' selected before this button is used.
            Dim dr As DialogResult = MessageBox.Show(tip, "LogiSal", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)

            ' Source employee and employer are stored in shared values before cmd_Nieuw_Click
            ' runs, so the new-employee path can see which employee to copy and from where.
            If dr = Windows.Forms.DialogResult.Yes Then
                'arbeidsverhouding2 aanzetten. werknemernummer en werkgevernummer onthouden welke gekopieerd moeten worden.
                ArbeidsVerhouding2 = True
                AV2Emp = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)
                AV2Wg = WgNr
                'nu de knop beginnen nieuw.
                'dit moet wel de werkgever zijn welke geselecteerd staat!
                cmd_Nieuw_Click(sender, e)
            ElseIf dr = Windows.Forms.DialogResult.No Then
                ' Clicking OK only sets the copy flags; the copy happens when the user later picks
                ' an employer and clicks New, and opening an existing employee in between clears
                ' the flags again.
                If MessageBox.Show("Selecteer een andere werkgever en klik op NIEUW.", "LogiSal nieuwe werknemer", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                    ArbeidsVerhouding2 = True
                    AV2Emp = lst_WerkNemers.SelectedItem.ToString.Substring(0, 4)
                    AV2Wg = WgNr
                Else
                    ArbeidsVerhouding2 = False
                End If
            Else
                ArbeidsVerhouding2 = False
            End If

        Catch ex As Exception
            ErModule = "Werknemer - frm_KiesWerknemer - btnKopieerEmp_Click"
            ErPres()
        End Try
    End Sub

End Class
