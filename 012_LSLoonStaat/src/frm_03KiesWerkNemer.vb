' Lets the user pick an employer and then one employee, or all employees, before opening the
' period-choice form that produces a payroll report. On load it runs one-time startup, reads the
' command-line argument to decide which report variant and report blocks are active, restores the
' saved sort orders and fills the employer list. Selecting an employer stores it as last opened,
' reads that employer's employees and refills the employee list. Selecting an employee likewise
' stores its number. Both lists can be filtered through a search box or jumped through by typing
' digits, and the form resizes itself to the list lengths; the chosen action loads employer data
' into shared state, hides this form and shows frm_03KeuzePeriode.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frm_03KiesWerkNemer
    ''' <summary>
    ''' Cached employer records, read from file on the first FillListWerkgevers call while the cache
    ''' is empty and reused afterwards, so re-sorting and searching do not read the file again.
    ''' </summary>
    Private listWerkGevers As List(Of objListWerkGever) = New List(Of objListWerkGever)
    ''' <summary>
    ''' Employees of the currently selected employer, replaced each time the employer selection
    ''' changes; the employee search box filters this list.
    ''' </summary>
    Private listWerkNemers As List(Of objListWerkNemer) = New List(Of objListWerkNemer)

    ''' <summary>
    ''' Digits typed straight into either list box, collected by KeyPress and cleared when a list
    ''' gets focus; KeyUp hands it to SelectItem once it holds at least 3 digits for employers or 4
    ''' for employees.
    ''' </summary>
    Private searchFor As String
    ''' <summary>
    ''' Set by the list KeyDown handlers: False for navigation keys, so arrowing or paging through a
    ''' list does not start a digit search on KeyUp.
    ''' </summary>
    Private useSearch As Boolean = False
    Private fromLoad As Boolean = True

    ''' <summary>
    ''' Stored in instellingen.werkGeverVolgorde and werkNemerVolgorde; on load any value other than
    ''' "0" is treated as sorting by name.
    ''' </summary>
    Private Const sorteerOpNummer As String = "0"
    Private Const sorteerOpNaam As String = "1"

    ''' <summary>
    ''' Sets quitingApplication before calling LoonStaatSluit, so the flag is already in place while
    ''' the shutdown runs. Like every handler here it first resets Fase and ErBnaam, and on an
    ''' exception sets ErModule to its own name before ErPres.
    ''' </summary>
    Private Sub frm_03KiesWerkNemer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""

            quitingApplication = True
            LoonStaatSluit()
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-frm_03KiesWerkNemer_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_03KiesWerkNemer_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' KeyPreview is on, so Return moves focus to the next control anywhere on the form,
            ' except in the employee search box, whose own handler opens the selected employee.
            If e.KeyCode = Keys.Return And Not txt_Zoek.Focused Then
                SendKeys.Send("{TAB}")
                e.Handled = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                ' Both F1 and F2 open the online help page.
                Help.ShowHelp(Me, "https://support.example/kennisbank/loonstaat")
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - frm_Keydown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_03KiesWerkNemer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""

            ' Guards one-time startup so showing this form again does not repeat StartAltijd and
            ' LoonStaatStart; the flag is set only after both return, so if one throws, the next
            ' Load tries again.
            If (Not StarterAlGedaan) Then
                StartAltijd()
                LoonStaatStart()
                StarterAlGedaan = True
            End If

            ' SetParameters must run before the caption line below, because it computes
            ' formCaption from the command-line argument.
            SetToolTips()
            SetParameters()

            Text = formCaption

            ' Sort orders are restored before any list is filled, because FillListWerkgevers and
            ' FillListWerknemers read these radio buttons to choose how to sort.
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

            ' Filling the employers selects the last opened one, which raises
            ' lst_WerkGevers_SelectedIndexChanged and, through it, loads and fills the employee
            ' list.
            FillListWerkgevers()

            fromLoad = False
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-frm_03KiesWerkNemer_Load"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""

            Close()
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_EenWerkNemer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_EenWerkNemer.Click
        Dim frmKeuzePeriode As frm_03KeuzePeriode

        Try
            Fase = 0
            ErBnaam = ""

            ' Without a selected employee there is no number to report on, so the user gets a
            ' message and the form stays open.
            If lst_WerkNemers.SelectedItems.Count = 0 Then
                MessageBox.Show("U dient eerst een werknemer te kiezen.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return
            End If

            ' Employer-level data for WgNr is loaded into shared state before the period form
            ' opens; WgNr was set when the employer was selected.
            LeesWgStam()
            LeesLoonKode(WgNr)
            LeesReserveringen(WgNr)
            LeesGrondslagen()

            alleWerkNemers = False

            EmpNaam = lst_WerkNemers.SelectedItem.ToString()
            ' The employee number is the first four characters of the list text, which
            ' FillListWerknemers builds as number, space, name; for example "0012 Jansen" gives
            ' "0012".
            EmpNr = EmpNaam.Substring(0, 4)

            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()

            ' The form is hidden rather than closed, since closing it runs FormClosing and shuts
            ' the program down.
            Visible = False

            frmKeuzePeriode = New frm_03KeuzePeriode
            frmKeuzePeriode.Show()
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-cmd_EenWerkNemer_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Resets every report-block flag to the default (only the statutory payroll block on), then
    ''' reads the command-line argument to choose the report variant: caption, explanation text and
    ''' which single block is enabled.
    ''' </summary>
    Private Sub SetParameters()
        Dim argOnbekend As String = ""

        Try
            Fase = 0
            ErBnaam = ""

            blokLoonStaatWettelijk = True
            blokLoonStaatLogiSal = False

            blokInhoudingenWn = False
            blokInhoudingenWg = False
            blokDiversen = False
            blokLoonCodes = False

            blokReserveringen = False
            blokGrondSlagen = False
            blokMutaties = False

            alleenTotalenWerkgever = False

            Dim args As String() = System.Environment.GetCommandLineArgs()        'Vergeet args(0), dat is altijd de locatie van de .exe

            If (args.Length = 3) Then     'Dan is meegegeven: .exe .vb parameter, bijv. Loonstaat.exe asdffs 73. 
                argOnbekend = args(2)
            ElseIf (args.Length = 2) Then   'Dan is meegegeven: .exe parameter
                argOnbekend = args(1)
            End If
            ' Kept in OnthoudArgument as well; it stays empty when no argument was given.
            OnthoudArgument = argOnbekend


            ' For example "Loonstaat.exe 74" gives two args, so argOnbekend is "74": the caption
            ' becomes the bookings-per-pay-code title plus the book year, and only blokLoonCodes
            ' is on. A missing or unknown argument falls to Case Else, the full payroll report.
            Select Case argOnbekend


                Case "73"
                    formCaption = "Loonstaat mutatielijst " & instellingen.boekJaar
                    labelTekst = "De mutatielijst vergelijkt boekingen uit verschilende periodes" + Environment.NewLine +
                                 "Hiermee kunt u gemakkelijk afwijkingen constateren en onderzoeken" + Environment.NewLine +
                                 "Standaard neemt LogiSal alle periodes mee maar u kunt de selectie" + Environment.NewLine +
                                 "ook beperken."
                    alleenMutaties = True
                    blokMutaties = True
                    blokLoonStaatWettelijk = False

                Case "74"
                    formCaption = "Loonstaat boekingen per looncode " & instellingen.boekJaar
                    labelTekst = "Hiermee maakt u een lijst van alle gedane boekingen per looncode." + Environment.NewLine +
                                 "Standaard neemt LogiSal alle periodes mee maar u kunt de selectie" + Environment.NewLine +
                                 "ook beperken."
                    alleenBoekingenPerLoonCode = True
                    blokLoonCodes = True
                    blokLoonStaatWettelijk = False

                Case "75"
                    formCaption = "Loonstaat diverse gegevens " & instellingen.boekJaar
                    labelTekst = "Specificaties van diverse gegevens per boeking." + Environment.NewLine +
                                 "Standaard neemt LogiSal alle periodes mee maar u kunt de selectie" + Environment.NewLine +
                                 "ook beperken."
                    alleenDiverseGegevens = True
                    blokDiversen = True
                    blokLoonStaatWettelijk = False

                Case "76"
                    formCaption = "Loonstaat reserveringen " & instellingen.boekJaar
                    labelTekst = "Mutatielijst van reserveringen." + Environment.NewLine +
                                 "Standaard neemt LogiSal alle periodes mee maar u kunt de selectie" + Environment.NewLine +
                                 "ook beperken."
                    alleenReserveringen = True
                    blokReserveringen = True
                    blokLoonStaatWettelijk = False

                Case "77"
                    formCaption = "Looncodes " & instellingen.boekJaar
                    labelTekst = "Hiermee maakt u een lijst van alle looncodes en bijbehorende" + Environment.NewLine +
                                 "bedragen voor de door u geselecteerde periode"
                    ' Unlike the cases above, "77" sets only alleenTotalenAlleLooncodes and leaves
                    ' blokLoonStaatWettelijk True from the defaults.
                    alleenTotalenAlleLooncodes = True

                Case Else
                    formCaption = "Loonstaat " & instellingen.boekJaar
                    labelTekst = "De loonstaat bestaat uit verschillende onderdelen." + Environment.NewLine +
                                 "Kies onderin dit scherm uit de verschillende blokken en " + Environment.NewLine +
                                 "probeer ze minstens elk één keer." + Environment.NewLine +
                                 "Standaard neemt LogiSal alle periodes mee maar u kunt de selectie" + Environment.NewLine +
                                 "ook beperken."
                    blokLoonStaatWettelijk = True


            End Select
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-SetParameters"
            ErPres()

        End Try

    End Sub

    ''' <summary>
    ''' Shows either the cached full employer list or, when given, a search subset, sorted according
    ''' to the radio buttons, and selects the last opened employer, falling back to the first item.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Dim selectedIndex, i As Integer
        Dim theListWerkGevers As List(Of objListWerkGever)
        Dim ListWgsVar As New objListWerkGever
        Dim ListWgVar As objListWerkGever

        Try
            ErBnaam = ""
            Fase = 0

            lst_WerkGevers.Items.Clear()

            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = ListWgsVar.ReadFile(instellingen, gebruiker, "")
                    theListWerkGevers = listWerkGevers
                Else

                    theListWerkGevers = listWerkGevers
                End If
            Else

                theListWerkGevers = listWerkGeversFromSearch
            End If

            ' Sorted by number when that radio button is checked, otherwise by name.
            ListWgsVar.Sorteer(theListWerkGevers, rdb_WerkGeverNummer.Checked)
            For Each ListWgVar In theListWerkGevers
                i += 1
                lst_WerkGevers.Items.Add(ListWgVar.nummer & " " & ListWgVar.naam)
                ' selectedIndex stays 0 when the last opened employer is not in the list, so the
                ' first item is selected; if it is third in the sorted list, i is 3 and
                ' selectedIndex 2.
                If ListWgVar.nummer = instellingen.werkGeverLaatstGeopend Then
                    selectedIndex = i - 1
                End If
            Next

            If lst_WerkGevers.Items.Count > 0 Then
                ' Setting SelectedIndex on the freshly cleared list raises
                ' lst_WerkGevers_SelectedIndexChanged, which reloads the employees for this
                ' employer.
                lst_WerkGevers.SelectedIndex = selectedIndex
            End If

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-FillListWerkgevers"
            ErPres()

        End Try


    End Sub

    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""

            ' Entering the list starts a fresh digit search.
            searchFor = ""
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkGevers_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            ' Digits are collected and marked handled, so the list box's own first-character jump
            ' does not also move the selection; other characters get default handling.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkGevers_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0
            ErBnaam = ""

            ' Three digits are the employer number length, matching the three-character prefix
            ' taken from list entries elsewhere.
            If searchFor.Length >= 3 And useSearch Then
                SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkGevers_KeyUp"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Dim ListWerkNemersVar As New objListWerkNemer

        Try
            Fase = 0
            ErBnaam = ""

            ' When instellingen.multiUser has this particular value, the employer number (first
            ' three characters of the entry) is compared with the user's four blocked
            ' administrations; a match shows a message and returns, leaving WgNr and the employee
            ' list unchanged.
            If (instellingen.multiUser = "199959") Then
                If lst_WerkGevers.SelectedItem.ToString().Substring(0, 3) = gebruiker.administratieBlocked1 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return
                ElseIf lst_WerkGevers.SelectedItem.ToString().Substring(0, 3) = gebruiker.administratieBlocked2 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return
                ElseIf lst_WerkGevers.SelectedItem.ToString().Substring(0, 3) = gebruiker.administratieBlocked3 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return
                ElseIf lst_WerkGevers.SelectedItem.ToString().Substring(0, 3) = gebruiker.administratieBlocked4 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return
                End If
            End If

            ' WgNr is the three-character employer number prefix of the entry, for example "105
            ' Bakker" gives "105".
            WgNr = lst_WerkGevers.Items(lst_WerkGevers.SelectedIndex).ToString().Substring(0, 3)

            ' Saved at once, so the next start and the next refill of the list reselect this
            ' employer.
            instellingen.werkGeverLaatstGeopend = WgNr
            lcSchrijfGebruikerEnInstellingen()

            ' Replaces the employee list that the search box and FillListWerknemers work from.
            listWerkNemers = ListWerkNemersVar.ReadFile(instellingen, instellingen.werkGeverLaatstGeopend)

            FillListWerknemers()


        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the full employee list or a search subset, sorted according to the radio buttons,
    ''' selects the last opened employee or else the first, and then resizes the form to the list
    ''' lengths.
    ''' </summary>
    Private Sub FillListWerknemers(Optional listWerkNemersFromSearch As List(Of objListWerkNemer) = Nothing)
        Dim selectedIndex As Integer
        Dim theListWerkNemers As List(Of objListWerkNemer)
        Dim listWerkNemersVar As New objListWerkNemer
        Dim ListWnVar As objListWerkNemer

        Try
            ErBnaam = ""
            Fase = 0

            If listWerkNemersFromSearch Is Nothing Then
                theListWerkNemers = listWerkNemers
            Else
                theListWerkNemers = listWerkNemersFromSearch
            End If

            lst_WerkNemers.Items.Clear()

            listWerkNemersVar.Sorteer(theListWerkNemers, rdb_WerkNemerNummer.Checked)
            For Each ListWnVar In theListWerkNemers
                selectedIndex += 1
                lst_WerkNemers.Items.Add(ListWnVar.nummer & " " & ListWnVar.naam)

                If ListWnVar.nummer = instellingen.werkNemerLaatstGeopend Then
                    ' Each SelectedIndex assignment raises lst_WerkNemers_SelectedIndexChanged,
                    ' which stores that employee as last opened and as EmpNr again.
                    lst_WerkNemers.SelectedIndex = selectedIndex - 1
                End If

            Next

            ' With no match the first employee is selected, which in turn makes it the last opened
            ' one; an empty list leaves nothing selected.
            If lst_WerkNemers.SelectedItems.Count = 0 And lst_WerkNemers.Items.Count > 0 Then lst_WerkNemers.SelectedIndex = 0


            ' Layout depends on how many employers and employees there are, so it is redone after
            ' every refill.
            SetFormHeightAndControls()

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-FillListWerknemers"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_Zoek.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Return in the search box opens the selected employee directly; the form-level
            ' KeyDown skips its TAB for this box.
            If (e.KeyCode = Keys.Return) Then
                cmd_EenWerkNemer.PerformClick()
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - txt_Zoek_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            ErBnaam = ""
            Fase = 0

            Dim searchStringList As List(Of objListWerkNemer)

            ' Every keystroke filters the full employee list; an empty search text matches every
            ' employee, because IndexOf of an empty string returns 0, so clearing the box restores
            ' the whole list.
            searchStringList = listWerkNemers.FindAll(AddressOf FindWerkNemers)

            FillListWerknemers(searchStringList)
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkNemers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""

            searchFor = ""
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-lst_WerkNemers_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkNemers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-lst_WerkNemers_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkNemers.KeyPress
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If


        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkNemers_KeyPress"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same data loading as cmd_EenWerkNemer, but needs no selected employee, sets alleWerkNemers
    ''' True and stores no employee number.
    ''' </summary>
    Private Sub cmd_MeerWerkNemers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_MeerWerkNemers.Click
        Dim frmKeuzePeriode As frm_03KeuzePeriode

        Try
            Fase = 0
            ErBnaam = ""

            LeesWgStam()
            LeesLoonKode(WgNr)
            LeesReserveringen(WgNr)
            LeesGrondslagen()

            alleWerkNemers = True

            Visible = False

            frmKeuzePeriode = New frm_03KeuzePeriode
            frmKeuzePeriode.Show()
        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KiesWerkNemer-cmd_MeerWerkNemers_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Predicate for FindAll: a case-insensitive substring match on number or name, so "jan"
    ''' matches the name "JANSEN" and "12" matches the number "0012".
    ''' </summary>
    Private Function FindWerkNemers(ByVal werkNemer As objListWerkNemer) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            If werkNemer.nummer.ToUpper().IndexOf(txt_Zoek.Text.ToUpper()) <> -1 Then
                Return True
            End If
            If werkNemer.naam.ToUpper().IndexOf(txt_Zoek.Text.ToUpper()) <> -1 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - FindWerkNemers"
            ErPres()
            Return False
        End Try
    End Function

    Private Sub lst_WerkNemers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkNemers.KeyUp
        Try
            Fase = 0
            ErBnaam = ""

            ' Four digits are the employee number length, matching the four-character prefix taken
            ' from list entries.
            If searchFor.Length >= 4 And useSearch Then
                SelectItem(lst_WerkNemers, searchFor, 4)
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkNemers_KeyUp"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkNemers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkNemers.SelectedIndexChanged
        Try
            Fase = 0
            ErBnaam = ""

            ' Runs on every selection change, including the ones FillListWerknemers makes itself,
            ' so the stored employee always follows the list.
            instellingen.werkNemerLaatstGeopend = lst_WerkNemers.SelectedItem.ToString().Substring(0, 4)

            EmpNr = lst_WerkNemers.SelectedItem.ToString().Substring(0, 4)
            lcSchrijfGebruikerEnInstellingen()


        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - lst_WerkNemers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sizes both lists by the larger item count. Under 11 in both gives base heights 147 and 121;
    ''' 30 or more in either gives 400 and 374 and recentres the form. Otherwise each item above 9
    ''' adds 12 pixels: 8 employers and 20 employees give marginElement 11, heights 279 and 253.
    ''' </summary>
    Private Sub SetFormHeightAndControls()
        Const baseMargin As Integer = 12
        Dim marginElement As Integer
        Dim addMax As Boolean = False
        Dim window As Screen

        Try
            Fase = 0
            ErBnaam = ""

            If listWerkGevers.Count < 11 And listWerkNemers.Count < 11 Then
                lst_WerkGevers.Height = 147
                lst_WerkNemers.Height = 121
                addMax = False

            ElseIf listWerkGevers.Count >= 30 Or listWerkNemers.Count >= 30 Then

                lst_WerkGevers.Height = 400
                lst_WerkNemers.Height = 374
                addMax = True
            Else
                If listWerkGevers.Count > listWerkNemers.Count Then
                    marginElement = listWerkGevers.Count - 9
                Else
                    marginElement = listWerkNemers.Count - 9
                End If

                lst_WerkGevers.Height = 147 + (baseMargin * marginElement)
                lst_WerkNemers.Height = 121 + (baseMargin * marginElement)

                addMax = False
            End If

            ' Both group boxes sit 20 pixels below the employer list, and the form ends 125 pixels
            ' below them.
            grp_Werkgevers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            grp_Werknemers.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20

            Height = grp_Werkgevers.Top + 125

            If addMax Then
                ' The tall form is centred vertically in the screen's working area: a working area
                ' at top 0 with height 1040 and a form height of 545 give Y = CInt(520 - 272.5) =
                ' 248.
                window = Screen.FromControl(Me)
                If addMax Then
                    Me.Location = New Point(Location.X, window.WorkingArea.Top + CInt((window.WorkingArea.Height / 2) - (Me.Height / 2)))
                End If
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - SetFormHeightAndControls"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Tooltips for the two report buttons and the employee search box.
    ''' </summary>
    Private Sub SetToolTips()
        Dim tt As ToolTip = New ToolTip()

        Try
            tt.SetToolTip(cmd_EenWerkNemer, "Print de loonstaat van de geselecteerde werknemer.")
            tt.SetToolTip(cmd_MeerWerkNemers, "Voor een totaaloverzicht van alle werknemers en voor als u van alle werknemers een loonstaat wenst.")

            tt.SetToolTip(txt_Zoek, "Type een naam of nummer")

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - SetToolTips"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerkGeverNummer_Click(ByVal sender As Object, e As EventArgs) Handles rdb_WerkGeverNummer.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' Click fires after the radio button is checked, so this stores "0" and refills the
            ' employer list in number order.
            instellingen.werkGeverVolgorde = IIf(rdb_WerkGeverNummer.Checked = True, sorteerOpNummer, sorteerOpNaam)

            FillListWerkgevers()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - rdb_WerkGeverNummer_Click"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerkgeverNaam_Click(sender As Object, e As EventArgs) Handles rdb_WerkgeverNaam.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' Stores "1" for name order and refills the employer list.
            instellingen.werkGeverVolgorde = IIf(rdb_WerkgeverNaam.Checked = True, sorteerOpNaam, sorteerOpNummer)

            FillListWerkgevers()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - rdb_WerkgeverNaam_Click"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerkNemerNummer_Click(sender As Object, e As EventArgs) Handles rdb_WerkNemerNummer.Click
        Try
            Fase = 0
            ErBnaam = ""

            ' Stores the employee sort order and refills from listWerkNemers, which drops any
            ' filter from the employee search box.
            instellingen.werkNemerVolgorde = IIf(rdb_WerkNemerNummer.Checked = True, sorteerOpNummer, sorteerOpNaam)

            FillListWerknemers()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - rdb_WerkNemerNummer_Click"
            ErPres()
        End Try
    End Sub

    Private Sub rdb_WerkNemerNaam_Click(sender As Object, e As EventArgs) Handles rdb_WerkNemerNaam.Click
        Try
            Fase = 0
            ErBnaam = ""

            instellingen.werkNemerVolgorde = IIf(rdb_WerkNemerNaam.Checked = True, sorteerOpNaam, sorteerOpNummer)

            FillListWerknemers()
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - rdb_WerkNemerNaam_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' An empty search box restores the full cached employer list; otherwise the cache is filtered
    ''' by number or name.
    ''' </summary>
    Private Sub txt_ZoekWg_TextChanged(sender As Object, e As EventArgs) Handles txt_ZoekWg.TextChanged
        Dim searchStringList As List(Of objListWerkGever)
        Try

            If txt_ZoekWg.Text.Length = 0 Then
                FillListWerkgevers()
                Return
            Else
                searchStringList = listWerkGevers.FindAll(AddressOf FindWerkGevers)
                FillListWerkgevers(searchStringList)
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    Private Function FindWerkGevers(ByVal werkGever As objListWerkGever) As Boolean
        Try
            Fase = 0
            ErBnaam = ""


            ' For a String, = Nothing is also True for an empty name, so employers without a name
            ' never match, not even by number; the check comes before naam.ToUpper is used.
            If werkGever.naam = Nothing Then Return False


            If werkGever.nummer.ToUpper().IndexOf(txt_ZoekWg.Text.ToUpper()) <> -1 Then
                Return True
            End If
            If werkGever.naam.ToUpper().IndexOf(txt_ZoekWg.Text.ToUpper()) <> -1 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KiesWerkNemer - FindWerkgevers"
            ErPres()
            Return False
        End Try
    End Function

    Private Sub frm_03KiesWerkNemer_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick

    End Sub
End Class
