' Lets the user pick an employer and then an employee, set the period number and period date, and
' from there start a pay calculation for one employee, a bulk run, the history view, notes or an
' hours import. Choosing an employer loads its record into shared globals (WgNr, WG, PerDatum) and
' refills the employee list; choosing an employee sets EmpNr. Much state is shared with other
' forms through module-level globals: handlers reset Fase and ErBnaam and update them as they go
' so ErPres can report where an exception happened, and Oude serves both as scratch text and as
' the "SortEmpAfwijkend" flag read by FillListWerknemer. Period edits are written back into WG(27)
' and WG(28) through SchrijfWgStam. Loading does one-time startup work, handles a bulk mode
' started from the command line, and restores the last opened employer and employee.
Imports System.IO
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports Microsoft.VisualBasic.FileIO

Public Class frmKies
    ''' <summary>
    ''' Cache of all employers. It is read from file on the first fill only, then reused for later
    ''' fills and filtered by txt_ZoekWg searches.
    ''' </summary>
    Private listWerkGevers As New List(Of objListWerkGever)
    Private GetypteNr As String
    ''' <summary>
    ''' Digits typed into either list since that list got focus. Once the buffer holds 3 digits
    ''' (employers) or 4 (employees), each KeyUp passes it to SelectItem.
    ''' </summary>
    Private searchFor As String
    ''' <summary>
    ''' Set by the KeyDown handlers: False after a navigation key, so the following KeyUp does not
    ''' jump back to the typed number; True after any other key.
    ''' </summary>
    Private useSearch As Boolean = False
    ''' <summary>
    ''' True until Load has finished. While it is True, an employer selection keeps the remembered
    ''' last employee, so Load can reselect that employee; afterwards an employer change resets the
    ''' remembered employee to "0".
    ''' </summary>
    Private fromLoad As Boolean = True

    Private Sub frmKies_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The status label is turned on only while a calculation is being launched, so it is
        ' hidden again every time this form comes back into view.
        ToolStripStatusLabel1.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the last employer and employee before closing. DoeEindePelsalix runs unless the form was
    ''' reached from "Slipzien".
    ''' </summary>
    Private Sub FrmKies_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try

            Fase = 0
            ErBnaam = ""
            ' These are stored as "last opened" because FillListWerkgevers and FillListWerknemer
            ' match list entries against them on the next start to reselect the same employer and
            ' employee.
            instellingen.werkNemerLaatstGeopend = EmpNr
            instellingen.werkGeverLaatstGeopend = WgNr
            SluitBereken()
            If VanForm = "Slipzien" Then
            Else
                DoeEindePelsalix()
            End If
        Catch ex As Exception
            ErModule = "Bereken - frmKies - FormClosed"
            ErPres()
        End Try
    End Sub

    Private Sub FrmKies_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter is turned into Tab so it moves to the next field. SuppressKeyPress keeps the
            ' Enter from also reaching the focused control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
                Return
            End If
            ' F1 and F2 both open the online help page, and the key is suppressed.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.renvofen.nl/kennisbank/berekenen-algemeen-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "Bereken - frmKies - FrmKies_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub FrmKies_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim VolgordeTelling, D1, D2 As Integer
        Try
            ErBnaam = ""
            Fase = 0
            ' StarterAlGedaan makes the startup block run only once per process: StartAltijd, the
            ' already-open check against openmodu.fix, adding this user's marker, and
            ' StartDezeModule. A later Load skips straight to normal form setup.
            If StarterAlGedaan = False Then
                Fase = 2
                StartAltijd()
                Dim _ModuleGeopend As Boolean = False
                ' Every line of openmodu.fix is read. ErBnaam holds the line being read, so an
                ' error report shows where reading stopped.
                Using sr As StreamReader = New StreamReader(Pad & "openmodu.fix")
                    Do While sr.Peek() >= 0
                        ErBnaam = sr.ReadLine()
                        ' A line "Pelsalix" plus this login name in openmodu.fix marks this module
                        ' as already open for the user.
                        If ErBnaam = "Pelsalix" & gebruiker.loginNaam Then
                            _ModuleGeopend = True
                        End If
                    Loop
                End Using
                Fase = 4
                ' If the module is already marked open, OK ends the whole process at once with
                ' End. Cancel carries on, and another marker line is appended below.
                If _ModuleGeopend Then
                    Result = MessageBox.Show("LogiSal Bereken staat al open. Klik op OK en activeer Berekenen in uw taakbalk.", "LogiSal Bereken", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                    If Result = DialogResult.OK Then
                        End
                    End If
                End If
                Fase = 6
                ' The file is opened for appending, so the markers of other modules and users stay
                ' in place. Each start that gets this far adds one line.
                Using sw As StreamWriter = New StreamWriter(Pad & "openmodu.fix", True)
                    sw.WriteLine("Pelsalix" & gebruiker.loginNaam)
                    sw.Flush()
                End Using
                Fase = 8
                StartDezeModule()
                Fase = 10
                StarterAlGedaan = True
            End If

            Fase = 20
            ' Arguments are stored from index 1 upward, so ComArg(1) is the first argument and
            ' ComArg(0) stays empty. Example: arguments "VBLDOEN 3 012" give argTeller 3,
            ' VBLperiode "3" and VBLwg "012".
            Dim argTeller As Integer = 0
            Dim ComArg(5) As String
            For Each ComAr As String In My.Application.CommandLineArgs
                argTeller = argTeller + 1
                ComArg(argTeller) = ComAr
            Next

            Fase = 220
            VBLdoen = False
            ' Bulk mode needs at least two arguments, and the first must be "VBLDOEN" in any
            ' letter case.
            If argTeller > 1 Then
                If ComArg(1).ToUpper() = "VBLDOEN" Then
                    Fase = 221
                    VBLdoen = True
                    Fase = 222
                    VBLperiode = ComArg(2)
                    Fase = 223
                    VBLwg = ComArg(3)
                End If
            End If

            Fase = 24
            ' In bulk mode the form never shows its lists. It loads the employer given on the
            ' command line, sets the period and period date, saves the employer record, opens
            ' FrmBulk and closes itself.
            If VBLdoen = True Then
                Fase = 26
                WgNr = VBLwg
                Periode = VBLperiode
                LeesWgStam()
                Fase = 28
                ' When character 6 of WG(43) is "1" and WG(21) is longer than 130 characters, the
                ' period date is looked up in WG(21): period p takes 5 characters starting at
                ' position 7 + (p−1)·10. For example, period 3 reads positions 27–31. A value such
                ' as "31/03" becomes "31/03/" plus the year; a value starting with "00" falls back
                ' to 31/12 of the year.
                If Mid(WG(43), 6, 1) = "1" Then
                    If Len(WG(21)) > 130 Then
                        Dim VBLgetal As Integer
                        VBLgetal = ConvertToInt32(VBLperiode) - 1
                        Oude = Mid(WG(21), 7 + (VBLgetal * 10), 5)
                        If Strings.Left(Oude, 2) <> "00" Then
                            PerDatum = Oude & "/" & ditJaar.ToString
                        Else
                            PerDatum = "31/12" & "/" & ditJaar.ToString
                        End If
                        WG(28) = PerDatum
                    End If
                End If
                ' The chosen period is the employer's current one, as when it is typed in the period field.
                WG(27) = VBLperiode
                SchrijfWgStam()
                Fase = 30
                Dim BULK As New FrmBulk
                BULK.Show()
                ' Closing here raises FormClosed, which saves the last employer and employee and
                ' runs DoeEindePelsalix unless VanForm is "Slipzien".
                Me.Close()
                Exit Sub
            End If

            Fase = 40
            Dim Sbew As String
            Sbew = instellingen.werkGeverVolgorde

            ' This inner Try swallows any copy failure, so a missing or locked instel.kop never
            ' stops the form from loading.
            Try
                Fase = 42
                'Gegevens van het kantoor bewaren voor de volgende versie
                If instellingen.naamKantoor.Length > 3 Then
                    FileCopy(Pad & "instel.kop", Pad & "instel2.kop")
                End If
            Catch ex2 As Exception
            End Try

            '   Beginwaarden voor de dagvariabelen
            Fase = 50
            SetToolTips()
            Fase = 55
            ' The picker is limited to 1 January through 31 December of the book year. ditJaar
            ' holds the same year, and the rest of the form uses it to complete "dd/mm" strings
            ' into full dates.
            DtpPerDatum.MaxDate = New Date(ConvertToInt32(instellingen.boekJaar), 12, 31)
            DtpPerDatum.MinDate = New Date(ConvertToInt32(instellingen.boekJaar), 1, 1)
            ditJaar = ConvertToInt32(instellingen.boekJaar)
            VolgordeTelling = 0
            Fase = 300
            ' Clears the 4×31 Wlk grid before any employee is opened. CmdHistorie_Click clears it
            ' the same way before opening history.
            For D2 = 0 To 30
                For D1 = 0 To 3
                    Wlk(D1, D2) = ""
                Next
            Next

            SalAanpasWyzDag = False
            Fase = 378
            Fase = 381
            ' Oude holds a marker only while the dismissed-employees checkbox and the department
            ' button are given their start values, and is cleared right after.
            Oude = "VanFrmKiesActivate"
            ChkInclOntslagen.Checked = True
            Fase = 382
            btnAfd.Text = GekozenAfd.ToString
            Fase = 383
            Oude = ""
            Fase = 384
            ' A werkGeverVolgorde of "0", or of anything non-numeric (Val gives 0), checks OptNr0;
            ' any other value checks OptNr1. A change in OptNr0's state raises
            ' OptNr0_CheckedChanged, which refills the list and saves the setting.
            If Val(instellingen.werkGeverVolgorde) = 0 Then
                OptNr0.Checked = True
            Else
                OptNr1.Checked = True
            End If
            Fase = 386
            WerkGeverSorteer(OptNr0.Checked)

            Fase = 390
            ' FillListWerkgevers selects the last opened employer. That raises
            ' lst_WerkGevers_SelectedIndexChanged, which loads the employer and fills the employee
            ' list while fromLoad is still True.
            FillListWerkgevers()
            Fase = 389
            ErBnaam = ""   'Verwijder ingestelde waarde. Deze is zinloos geworden
            WensSlip = ""
            Bulken = False
            Me.Text = "Berekenen Salarissen " & ditJaar.ToString

            If gebruiker.loginNaam <> Nothing Then
                If Len(gebruiker.loginNaam) > 1 Then
                    Me.Text = "Berekenen Salarissen " & ditJaar.ToString & "  (" & gebruiker.loginNaam & ")"
                End If
            End If

            ' Reselects the previous employee VorigeEmp when its number is below that of the last
            ' EmpDex entry. The last entry is selected first as a fallback; then EmpDex is scanned
            ' for the first entry whose leading 4 characters have the same numeric value. Example:
            ' VorigeEmp "0007", last entry "0012 …", and "0007 …" at EmpDex(5) gives SelectedIndex
            ' 4. If nothing matches, the last entry stays selected.
            If VorigeEmp <> "" And Val(VorigeEmp) < Val(Strings.Left(EmpDex(EmpLaatste), 4)) Then
                LstEmp.SelectedIndex = EmpLaatste - 1
                GT = 0
                Do
                    GT = GT + 1
                    If GT > EmpLaatste Then
                        fromLoad = False
                        Exit Sub
                    End If
                Loop Until Val(Strings.Left(EmpDex(GT), 4)) = Val(VorigeEmp)
                LstEmp.SelectedIndex = GT - 1
            End If
            ' From here on, an employer change no longer keeps the remembered employee.
            fromLoad = False
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - frmKies-Load "
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the employer list from the search result when one is given, otherwise from the cache,
    ''' reading the file only if the cache is empty. The list is sorted by the OptNr0 choice and
    ''' shown as "nummer naam". The entry matching werkGeverLaatstGeopend is selected; if none
    ''' matches, szetSelectIndex stays 0 and the first entry is selected. Either way this raises
    ''' SelectedIndexChanged, which loads that employer.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional ByVal listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Dim teller As Integer
        Dim szetSelectIndex As Integer
        Dim werkGeversList As New List(Of objListWerkGever)
        Dim objListWerkGever As New objListWerkGever
        Try
            Fase = 0
            ErBnaam = ""
            lst_WerkGevers.Items.Clear()

            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = objListWerkGever.ReadFile(instellingen, gebruiker, "")
                    werkGeversList = listWerkGevers
                Else
                    werkGeversList = listWerkGevers
                End If
            Else
                werkGeversList = listWerkGeversFromSearch
            End If

            objListWerkGever.Sorteer(werkGeversList, OptNr0.Checked)

            For Each WG As objListWerkGever In werkGeversList
                teller += 1
                lst_WerkGevers.Items.Add(WG.nummer & " " & WG.naam)
                If WG.nummer = instellingen.werkGeverLaatstGeopend Then
                    szetSelectIndex = teller - 1
                End If
            Next
            ' An empty list is skipped here, because setting SelectedIndex 0 on a list with no
            ' items would throw.
            If lst_WerkGevers.Items.Count > 0 Then
                lst_WerkGevers.SelectedIndex = szetSelectIndex
            End If
        Catch ex As Exception
            ErModule = "Bereken - frmKies = FillListWerkgevers"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Fills the employee list from EmpDex. Each entry must start with the 4-character employee
    ''' number, which is matched against werkNemerLaatstGeopend to reselect it. If nothing matches,
    ''' the first entry is selected. The form is then resized to fit the list lengths.
    ''' </summary>
    Sub FillListWerknemer()
        Dim VolgordeTeller As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ' The filtered rebuild runs only when Oude carries the "SortEmpAfwijkend" flag and
            ' LaatstGesorteerdeWgnr differs from WgNr; callers blank LaatstGesorteerdeWgnr to
            ' force it. EmpIndexAndersSamenstellen overwrites Oude, so the flag is used up by one
            ' rebuild. The plain path rereads EmpDex and sorts it. Both paths record WgNr as the
            ' last sorted employer.
            If LaatstGesorteerdeWgnr <> WgNr And Oude = "SortEmpAfwijkend" Then
                EmpIndexAndersSamenstellen()
            Else
                LeesEmpDex()
                WerkNemerSorteer(Not OptEV1.Checked)
                LaatstGesorteerdeWgnr = WgNr
            End If
            LstEmp.Items.Clear()
            For VolgordeTeller = 1 To EmpLaatste
                LstEmp.Items.Add(EmpDex(VolgordeTeller))
                If LstEmp.Items.Item(VolgordeTeller - 1).ToString.Substring(0, 4) = instellingen.werkNemerLaatstGeopend Then
                    LstEmp.SelectedIndex = VolgordeTeller - 1
                End If
            Next
            If LstEmp.SelectedItems.Count = 0 And LstEmp.Items.Count > 0 Then
                LstEmp.SelectedIndex = 0
            End If
            SetFormHeightControls()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - FillListWerknemer"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds EmpDex with only the employees that pass the current filters. An employee must be
    ''' in service on the period date; when the checkbox is off, they must not count as dismissed as
    ''' of the window start; and when a department is chosen, they must be in it. Each candidate is
    ''' loaded through LeesWerknemerBestand, which changes EmpNr and Emp(). Kept entries are packed
    ''' into positions 1..em, EmpLaatste becomes em, and the list is re-sorted. EmpDex must hold at
    ''' least 10001 entries for the Array.Clear call.
    ''' </summary>
    Private Sub EmpIndexAndersSamenstellen()
        Dim GestoordeEmpDex(10000) As String
        Dim volgordeTeller As Integer
        Dim empTeller As Integer
        Dim startDatum As Date
        Dim IngevuldeGetal As Boolean
        Dim em As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Oude = WgNr
            LeesEmpDex()
            startDatum = DtpPerDatum.Value
            ' The window start depends on the first character of WG(21). With "1" it is 4 weeks
            ' before the period date plus one day: a period date on the 29th of a month gives a
            ' start on the 2nd, a 28-day window counting both ends. With "0" it is the 1st of the
            ' period month in ditJaar. Otherwise it is the period date itself.
            If WG(21).Substring(0, 1) = "1" Then
                startDatum = DateAdd("ww", -4, DtpPerDatum.Value)
                startDatum = DateAdd("d", 1, startDatum)
            ElseIf WG(21).Substring(0, 1) = "0" Then
                startDatum = (ConvDatum("01" & "-" & DtpPerDatum.Value.Month.ToString & "-" & ditJaar.ToString))

            End If
            Oude = startDatum.ToString
            Oude = ""
            For empTeller = 1 To EmpLaatste

                IngevuldeGetal = True
                ' EmpNr is set to each employee in turn and is left at the last one read. It is
                ' set again when the list selection changes.
                EmpNr = EmpDex(empTeller).Substring(0, 4)
                LeesWerknemerBestand()
                'Is de werknemer in dienst per de dag van invoer?
                IngevuldeGetal = CheckDatumInDienst(DtpPerDatum.Value.ToString)
                If ChkInclOntslagen.Checked = False And (IngevuldeGetal = True) Then
                    IngevuldeGetal = Not CheckIfOntslagen(startDatum.ToString)
                End If
                ' btnAfd.Text holds the department number chosen in lstAfd; "0" means all
                ' departments, so no department filter is applied.
                If btnAfd.Text <> "0" And (IngevuldeGetal = True) Then
                    'Afdeling meegegeven
                    IngevuldeGetal = CheckAfdeling(btnAfd.Text)
                End If
                If IngevuldeGetal = True Then
                    em += 1
                    GestoordeEmpDex(em) = EmpDex(empTeller)
                End If
            Next
            EmpLaatste = em
            Array.Clear(EmpDex, 0, 10001)
            For volgordeTeller = 1 To em
                EmpDex(volgordeTeller) = GestoordeEmpDex(volgordeTeller)
            Next

            WerkNemerSorteer(Not OptEV1.Checked)

            LaatstGesorteerdeWgnr = WgNr
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - EmpIndexAndersSamenstellen"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Clears the digit buffer each time the list gets focus, so digits typed in the other
            ' list do not become the start of a new search.
            searchFor = ""
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - lst_WerkGevers_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Navigation keys switch off the digit search for the following KeyUp; any other key
            ' switches it on. The buffer itself is kept, so more digits typed later extend it.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
                Exit Sub
            End If
            useSearch = True
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            ' Digits go into the buffer and are marked handled, so the ListBox's own type-to-find
            ' does not move the selection as well. Other characters get the default handling.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor += e.KeyChar
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - lst_WerkGevers_KeyPress"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            ' From the third buffered digit on, every KeyUp calls SelectItem with the whole buffer
            ' and a length of 3.
            If searchFor.Length >= 3 And useSearch Then
                SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - lst_WerkGevers_KeyUp"
            ErPres()
        End Try
    End Sub
    Private Sub CmdSortEmp_Click(sender As Object, e As EventArgs) Handles CmdSortEmp.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' A filtered rebuild is needed when dismissed employees are excluded or a department
            ' other than 0 is chosen. Otherwise EmpDex is simply reread and sorted.
            Dim sortEmpAfwijkend As Boolean = False
            If ChkInclOntslagen.Checked = False Then
                sortEmpAfwijkend = True
            End If
            If Val(btnAfd.Text) <> 0 Then sortEmpAfwijkend = True
            If sortEmpAfwijkend = False Then
                LeesEmpDex()
                WerkNemerSorteer(Not OptEV1.Checked)
            Else
                Dim testDate As Date
                testDate = DtpPerDatum.Value
                ' For the filtered path this takes the period date from the picker, stores the
                ' sort direction and the dismissal choice, and then forces FillListWerknemer into
                ' EmpIndexAndersSamenstellen by blanking LaatstGesorteerdeWgnr and setting the
                ' Oude flag.
                PerDatum = ConvertDdtoString(DtpPerDatum.Value)
                EerstePerdatum = PerDatum
                If OptEV0.Checked Then
                    instellingen.werkNemerVolgorde = "0"
                Else
                    instellingen.werkNemerVolgorde = "1"
                End If
                Fase = 88
                If ChkInclOntslagen.Checked Then
                    ZonderOntslagenEmps = False
                Else
                    ZonderOntslagenEmps = True
                End If
                LaatstGesorteerdeWgnr = ""
                Oude = "SortEmpAfwijkend"
            End If
            ' The include-dismissed choice is saved per employer at position 17 of WG(43): "0"
            ' includes dismissed employees, "1" excludes them. lst_WerkGevers_SelectedIndexChanged
            ' reads Substring(16, 1), the same 17th character, to restore the checkbox.
            If ChkInclOntslagen.Checked Then
                WG(43) = VervangDeelString(WG(43), 17, "0")
            Else
                WG(43) = VervangDeelString(WG(43), 17, "1")
            End If
            SchrijfWgStam()
            FillListWerknemer()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - CmdSortEmp_click"
            ErPres()
        End Try
    End Sub

    Private Sub txtZN_Enter(sender As Object, e As EventArgs) Handles txtZN.Enter
        Try
            Fase = 0
            ErBnaam = ""
            'Opgelost dankzij stackoverflow
            'waar zoveel mensen lijden aan het niet selecteren.
            Me.BeginInvoke(New Action(Sub() txtZN.SelectAll()))
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - txtZN_Enter"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the first matching employee as the user types, searching EmpDex and selecting list
    ''' index EmpDex index − 1. An empty box selects the first employee. If there is no match, the
    ''' selection does not change.
    ''' </summary>
    Private Sub txtZN_TextChanged(sender As Object, e As EventArgs) Handles txtZN.TextChanged
        Dim EmplNr As Integer
        Try

            Fase = 0
            ErBnaam = ""
            Fase = 6
            If txtZN.Text.Length = 0 Then
                If LstEmp.Items.Count > 0 Then
                    LstEmp.SelectedIndex = 0
                End If
                Exit Sub
            End If
            Fase = 11
            '   Volgorde Empnr
            EmplNr = 0
            Fase = 17
            ' If the first character is a digit (ASCII 48–57), the text must match the start of an
            ' entry, which is its employee number; "00" finds the first entry starting with "00".
            ' Otherwise the text is searched anywhere in the entry, ignoring case, so "jan" finds
            ' an entry containing "JAN".
            If Asc(txtZN.Text.Substring(0, 1)) >= 48 And Asc(txtZN.Text.Substring(0, 1)) <= 57 Then

                Fase = 21
                Do
                    EmplNr = EmplNr + 1
                    If EmplNr > EmpLaatste Then
                        Exit Sub
                    End If
                Loop Until Strings.Left(EmpDex(EmplNr), Len(txtZN.Text)) = txtZN.Text
            Else
                Fase = 27
                Do
                    EmplNr = EmplNr + 1
                    If EmplNr > EmpLaatste Then
                        Exit Sub
                    End If
                Loop Until EmpDex(EmplNr).ToUpper.IndexOf(txtZN.Text.ToUpper) <> -1
            End If
            Fase = 41

            ' Stops if EmpDex has more filled entries than the list has items, instead of setting
            ' an index the list does not have.
            If EmplNr - 1 >= LstEmp.Items.Count Then Exit Sub
            LstEmp.SelectedIndex = EmplNr - 1
            Fase = 99
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - TxtZN-changed"
            ErPres()
        End Try
    End Sub
    Private Sub LstEmp_GotFocus(sender As Object, e As EventArgs) Handles LstEmp.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Clears the digit buffer shared with the employer list, so digits typed there do not
            ' carry over.
            searchFor = ""
        Catch ex As Exception
            ErModule = "JalleToN - frmKies - LstEmp_GotFocus"
            ErPres()
        End Try
    End Sub

    Private Sub LstEmp_KeyUp(sender As Object, e As KeyEventArgs) Handles LstEmp.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            ' Employee numbers are 4 characters, so the search starts at the fourth buffered
            ' digit.
            If searchFor.Length >= 4 And useSearch Then
                SelectItem(LstEmp, searchFor, 4)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - frmKies - LstEmp_KeyUp"
            ErPres()
        End Try
    End Sub

    Private Sub LstEmp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstEmp.SelectedIndexChanged
        ' Appending "0000" before taking 4 characters makes an empty or short selection text give
        ' a 4-character number; no selection gives "0000". Clearing Oude also drops any
        ' "SortEmpAfwijkend" flag not yet used.
        EmpNr = Strings.Left(LstEmp.Text & "0000", 4)
        Oude = ""
    End Sub

    Private Sub LstEmp_DoubleClick() Handles LstEmp.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            DoeLstEmpDubbelklik()

        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - LstEmp_DoubleClick"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Checks everything needed before opening the calculation form frmEmolu for the selected
    ''' employee: licence key, the required period date, the employer's notice text in WG(6), a
    ''' selected employee, the period date and its confirmation, the period stored in WG(27), key
    ''' check digit, licence size, and whether the employee file is already open. Only when every
    ''' check passes are the controls disabled and the form hidden while frmEmolu opens.
    ''' </summary>
    Public Sub DoeLstEmpDubbelklik()
        Dim VerGetal As String = ""
        Dim LaatsteCijfer As Integer
        Dim LicentieGeblokkeerd As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            LicentieGeblokkeerd = False
            ' A key equal to any of the three listed values shows the blocked-licence message and
            ' stops here.
            If instellingen.sleutel = "<BLOCKED_LICENSE_KEY_1>" Then
                LicentieGeblokkeerd = True
            End If
            If instellingen.sleutel = "<BLOCKED_LICENSE_KEY_2>" Then
                LicentieGeblokkeerd = True
            End If
            If instellingen.sleutel = "<BLOCKED_LICENSE_KEY_3>" Then
                LicentieGeblokkeerd = True
            End If

            If LicentieGeblokkeerd Then
                Dim strLicentieGeblokkeerd As String = "Deze licentiesleutel is geblokkeerd. Bel met Renvofen b.v."
                MessageBox.Show(strLicentieGeblokkeerd, "Licentie LogiSal")
                Exit Sub
            End If

            ' With nothing typed, the masked box's Text trims down to its literal "-" separator,
            ' so this test catches an empty period date.
            If MebPerDatum.Text.Trim() = "-" Then
                MessageBox.Show("Veld 'periodedatum' is verplicht", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                MebPerDatum.Focus()
                Exit Sub
            End If

            Fase = 11
            ' A text in WG(6) longer than one character is shown as a notice each time. It does
            ' not stop the calculation.
            If WG(6).Length > 1 Then
                Me.Refresh()
                Result = MessageBox.Show(WG(6), "Melding van Werkgever tab Algemeen", MessageBoxButtons.OK)
            End If
            TabelChange = False
            If LstEmp.Text = "" Then
                Result = MessageBox.Show("U dient eerst een werknemer te maken of te kiezen.", "Kies Werknemer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' ControleerPeriodeDatum normalises the typed date into WG(28), PerDatum and
            ' EerstePerdatum before the checks below read PerDatum.
            Call ControleerPeriodeDatum()
            ' In every year but one, when the first character of WG(21) is "1" and the period is
            ' 1, a period date of 31/01 asks for confirmation, and No stops here.
            If ditJaar <> 2016 Then
                If WG(21).Substring(0, 1) = "1" And Val(GPeriode.Text) = 1 Then
                    If PerDatum.Substring(0, 5) = "31/01" Then
                        Result = MessageBox.Show("Klopt deze datum wel? 31/01 hoort bij maandloon.", "Datumcontrole", MessageBoxButtons.YesNo)
                        Me.Refresh()

                        If Result = DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
            Periode = GPeriode.Text

            ' The employer record is rewritten only when the period box differs numerically from
            ' the stored period. WG(28) is then also rebuilt as dd/mm/yyyy with two-digit day and
            ' month.
            If Val(WG(27)) <> Val(Periode) Then
                WG(27) = Periode
                If IsDate(MebPerDatum.Text & "/" & ditJaar.ToString) Then
                    Dim Datum As Date
                    Dim PDag, PMaand As String
                    Datum = ConvDatum(MebPerDatum.Text & "/" & ditJaar.ToString)
                    PDag = Format(Datum.Day, "00")
                    PMaand = Format(Datum.Month, "00")
                    WG(28) = PDag & "/" & PMaand & "/" & ditJaar.ToString
                End If
                SchrijfWgStam()
            End If

            ' The last opened employer and employee are saved before reservations and pay codes
            ' are loaded for this employer.
            EmpNr = Strings.Left(LstEmp.Text, 4)
            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()
            LeesReserveringen(WgNr)
            LeesLoonKode(WgNr)
            VorigeWG = WgNr
            ' Check digit: the key's character at index 15, plus 1, with 10 wrapping to 0, must
            ' equal its last character. Example: "4" there requires a last character of "5", and
            ' "9" requires "0".
            LaatsteCijfer = ConvertToInt32(instellingen.sleutel.Substring(15, 1)) + 1
            If LaatsteCijfer = 10 Then LaatsteCijfer = 0
            If Val(instellingen.sleutel.Substring(Len(instellingen.sleutel) - 1, 1)) <> LaatsteCijfer Then
                Oude = "De licentiesleutel klopt niet (yz). Bel Renvofen."
                Result = MessageBox.Show(Oude, "licentie", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Fout = 0
            ' When the key's character at index 15 is 2, 3 or 4 and WgNr numerically equals
            ' kleineLicentie, the employee count EmpLaatste may not exceed 1, 5 or 50. The count
            ' is the current, possibly filtered, employee index. Other employers skip this limit.
            If (instellingen.sleutel.Substring(15, 1) = "2" Or instellingen.sleutel.Substring(15, 1) = "3" Or instellingen.sleutel.Substring(15, 1) = "4") Then
                If Val(WgNr) = Val(instellingen.kleineLicentie) Then
                    If instellingen.sleutel.Substring(15, 1) = "2" And EmpLaatste > 1 Then
                        Fout = 1
                    ElseIf instellingen.sleutel.Substring(15, 1) = "3" And EmpLaatste > 5 Then
                        Fout = 3
                    ElseIf instellingen.sleutel.Substring(15, 1) = "4" And EmpLaatste > 50 Then
                        Fout = 5
                    End If

                End If
            End If
            If Fout > 0 Then
                Oude = "U heeft meer werknemers dan uw licentie toestaat. Bel Renvofen voor een hogere licentie."
                Result = MessageBox.Show(Oude, "Licentie", MessageBoxButtons.OK)
                Me.Refresh()
                Exit Sub
            End If
            CmdBereken.Enabled = False
            Me.Refresh()
            Dim WerknemerSlip As New frmEmolu
            ' Bnaam is the employee's data file, <Pad><WgNr>\<WgNr>EM<EmpNr>.dat; for example,
            ' WgNr "012" and EmpNr "0007" give "012\012EM0007.dat". When CheckBestandOpen returns
            ' True, the button is enabled again and nothing opens.
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            If CheckBestandOpen() Then
                CmdBereken.Enabled = True
                Exit Sub
            End If
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(True, False)

            ' Show is modeless and returns at once, so the controls below are enabled again right
            ' after frmEmolu opens, not after the calculation ends. This form stays hidden until
            ' other code shows it.
            StatusStrip1.Visible = True
            ToolStripStatusLabel1.Visible = True
            CmdB.Enabled = False
            Cmdeind.Enabled = False
            cmdUrenImport.Enabled = False
            CmdHistorie.Enabled = False
            CmdSortEmp.Enabled = False
            btnAfd.Enabled = False
            DtpPerDatum.Enabled = False
            GPeriode.Enabled = False
            MebPerDatum.Enabled = False
            CmdNotitie.Enabled = False
            ChkInclOntslagen.Enabled = False
            OptEV0.Enabled = False
            OptEV1.Enabled = False
            OptNr0.Enabled = False
            OptNr1.Enabled = False
            lst_WerkGevers.Enabled = False
            LstEmp.Enabled = False

            Me.Refresh()
            Me.Visible = False
            ' VanForm records the form frmEmolu was opened from. FormClosed compares VanForm with
            ' "Slipzien" to decide whether DoeEindePelsalix runs.
            VanForm = "Kies"
            WerknemerSlip.Show()

            StatusStrip1.Visible = False
            ToolStripStatusLabel1.Visible = False

            CmdBereken.Enabled = True

            CmdB.Enabled = True
            Cmdeind.Enabled = True
            cmdUrenImport.Enabled = True
            CmdHistorie.Enabled = True
            CmdSortEmp.Enabled = True
            btnAfd.Enabled = True
            DtpPerDatum.Enabled = True
            GPeriode.Enabled = True
            MebPerDatum.Enabled = True
            CmdNotitie.Enabled = True
            ChkInclOntslagen.Enabled = True
            OptEV0.Enabled = True
            OptEV1.Enabled = True
            OptNr0.Enabled = True
            OptNr1.Enabled = True
            lst_WerkGevers.Enabled = True
            LstEmp.Enabled = True

        Catch ex As Exception
            ErModule = "Bereken - frmKies - DoeLstEmpDubbelKlik"
            ErPres()
        End Try
    End Sub
    Private Sub GPeriode_GotFocus(sender As Object, e As EventArgs) Handles GPeriode.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Selecting all text on focus makes a typed period replace the old one.
            GPeriode.SelectAll()
        Catch ex As Exception
            ErModule = "Bereken - frmKies - GPeriode_GotFocus"
            ErPres()
        End Try

    End Sub
    Private Sub LstEmp_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LstEmp.KeyPress
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter in the employee list launches the calculation, the same as a double-click.
            If e.KeyChar = Convert.ToChar(13) Then
                LstEmp_DoubleClick()
            End If
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor += e.KeyChar
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - LstEmp_Keypress"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the history view for the selected employee. It saves the last opened pair, stops if
    ''' the employee file is already open, loads the employee record and pay codes, computes the
    ''' percentage through ByzPercBepalen (EersteJlVByzP starts at 0 and then takes the JLvByzP it
    ''' produced), clears Wlk, resets JLvByzP, reads the slip file, then hides this form and shows
    ''' FrmHistorie.
    ''' </summary>
    Private Sub CmdHistorie_Click(sender As Object, e As EventArgs) Handles CmdHistorie.Click
        Dim FileName As String
        Dim Wl0, Wl1 As Integer
        Try
            ErBnaam = ""
            Fase = 0
            FileName = ""
            If LstEmp.Text = "" Then
                Fase = 1
                MessageBox.Show("Selecteer een medewerker of er zijn geen medewerkers.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Fase = 2
            EmpNr = Strings.Left(LstEmp.Text, 4)
            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()
            EmpNaam = LstEmp.Text
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            If CheckBestandOpen() Then
                Exit Sub
            End If
            LeesEmpStam()
            PelsalixLeesEmpLK()
            EersteJlVByzP = 0
            ByzPercBepalen()
            EersteJlVByzP = JLvByzP
            For Wl1 = 0 To 30
                For Wl0 = 0 To 3
                    Wlk(Wl0, Wl1) = ""
                Next
            Next
            JLvByzP = 0
            LeesSlipFile(WgNr, EmpNr)
            Me.Visible = False
            Dim Historie As New FrmHistorie
            Historie.Show()

        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - CmdHistorie_click"
            ErPres()
        End Try

    End Sub

    Private Sub Cmdeind_Click(sender As Object, e As EventArgs) Handles Cmdeind.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' The flag is set before Close, so code that reacts to the close can tell the user
            ' chose to quit.
            quitingApplication = True
            Me.Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - Cmdeind_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdBereken_Click(sender As Object, e As EventArgs) Handles CmdBereken.Click
        Try
            ErBnaam = ""
            Fase = 0
            ' Requires a selection, clears Status, then takes the same path as a double-click,
            ' including all of DoeLstEmpDubbelklik's checks.
            If LstEmp.SelectedItems.Count = 0 Then
                MessageBox.Show("Selecteer een medewerker waarvoor berekend moet worden.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Fase = 9
            Fase = 11
            Status = ""
            Fase = 15
            DoeLstEmpDubbelklik()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - Bereken_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Starts a bulk run after checking that an employee exists, normalising the period date,
    ''' confirming that the period number matches the date's month, and applying the demo limits. It
    ''' then hides this form and opens FrmBulk.
    ''' </summary>
    Private Sub CmdB_Click_1(sender As Object, e As EventArgs) Handles CmdB.Click
        Try
            Fase = 0
            ErBnaam = ""

            TabelChange = False
            If LstEmp.Text = "" Then
                MessKop = LI
                MessBody = "U dient eerst een werknemer te maken of te kiezen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If
            Call ControleerPeriodeDatum()

            Periode = GPeriode.Text
            ' Characters 4–5 of PerDatum ("dd/mm/yyyy") are the month. Example: PerDatum "30/04/…"
            ' with period 4 passes, while period 5 asks for confirmation and No stops.
            If Val(Mid(PerDatum, 4, 2)) <> Val(Periode) Then
                Oude = "Kloppen periodenummer " & Periode & " en datum " & PerDatum
                MessKop = "Controle"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

                If Antw = DialogResult.No Then
                    Exit Sub
                End If

            End If
            Fase = 137
            ' The demo checks read WG(27), the stored period, which GPeriode_LostFocus updates
            ' from the period box. Periods 7 and 10 are blocked and are checked first. Any other
            ' period above 3 only shows an advice message and the run continues.
            If DemoVersie = True And Val(WG(27)) = 7 Then
                Oude = "U kunt in de DEMONSTRATIE-versie niet Serieverwerken in periode 7."
                Oude = Oude & Environment.NewLine
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Voor een licentie gaat u naar www.loonpakket.example"
                Oude = Oude & Environment.NewLine
                Oude = Oude & "U kunt korting krijgen op de aanschaf van een licentie."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Kijk bij de prijzen."
                MessKop = "LogiSal Demonstratie"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If
            Oude = ""
            If DemoVersie = True And Val(WG(27)) = 10 Then
                Oude = "U kunt in de DEMONSTRATIE-versie niet Serieverwerken in periode 10."
                Oude = Oude & Environment.NewLine
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Voor een licentie gaat u naar www.loonpakket.example"
                Oude = Oude & Environment.NewLine
                Oude = Oude & "U kunt korting krijgen op de aanschaf van een licentie."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Kijk bij de prijzen."
                MessKop = "LogiSal Demonstratie"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Oude = ""
            If DemoVersie = True And Val(WG(27)) > 3 Then
                Oude = ""
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Schaduwdraaien doet u het best vanaf periode 1."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Dan heeft u geen problemen met cumulatieven en de VCR."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Zie ook: https://support.renvofen.nl/kennisbank/schaduwdraaien"
                Oude = Oude & Environment.NewLine
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Deze mededeling wordt alleen getoond als u met een demonstratie-versie werkt."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Voor een licentie gaat u naar www.loonpakket.example"

                MessKop = "LogiSal Demonstratie"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            Oude = ""
            Me.Visible = False
            Dim BegBern As New FrmBulk
            BegBern.Show()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - CmdB_click"
            ErPres()
        End Try

    End Sub

    Private Sub CmdNotitie_Click(sender As Object, e As EventArgs) Handles CmdNotitie.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' NotitieStatus is reset before the notes form opens.
            NotitieStatus = False
            Dim Notitie As New FrmRTB
            Notitie.Show()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - CmdNotitie_click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the typed "dd/mm" plus ditJaar as a date. If it is not valid, focus moves to the
    ''' picker and WG(28), PerDatum and EerstePerdatum keep their old values. If it is valid, the
    ''' date is stored as dd/mm/yyyy with two-digit day and month in WG(28), copied to PerDatum and
    ''' EerstePerdatum, and the employer record is written.
    ''' </summary>
    Private Sub ControleerPeriodeDatum()
        Try
            Fase = 1
            ' ErBnaam holds the full date string being checked, so an error report shows the
            ' tested value.
            ErBnaam = MebPerDatum.Text.Replace("-", "/") & "/" & ditJaar.ToString
            If IsDatum(ErBnaam) Then

            Else
                Try
                    DtpPerDatum.Focus()
                    Exit Sub
                Catch ex1 As Exception
                    Err.Clear()
                    Exit Sub
                End Try

            End If
            Fase = 3
            Dim Datum As Date
            Datum = ConvDatum(MebPerDatum.Text & "/" & ditJaar.ToString)
            Fase = 5
            Dim PDag, PMaand As String
            PDag = Format(Datum.Day, "00")
            PMaand = Format(Datum.Month, "00")
            WG(28) = PDag & "/" & PMaand & "/" & ditJaar.ToString
            Fase = 7

            PerDatum = WG(28)
            EerstePerdatum = PerDatum
            SchrijfWgStam()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - Sub ControleerPeriodeDatum"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Accepts periods 1 to 99. For any other value it shows a message and returns focus without
    ''' saving; 0 or empty is replaced by "01", while "120" stays as typed. A valid period can
    ''' derive the period date from WG(21), and is then stored as WG(27).
    ''' </summary>
    Private Sub GPeriode_LostFocus(sender As Object, e As EventArgs) Handles GPeriode.LostFocus
        Dim PeriodeDatum As DateTime
        Try
            Fase = 0
            ErBnaam = ""
            If Val(GPeriode.Text) <= 0 Or Val(GPeriode.Text) > 99 Then
                MessKop = "Periode invoer geweigerd."
                MessBody = "Periode 1 t/m 99 is geldig."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                If Val(GPeriode.Text) = 0 Then GPeriode.Text = "01"
                GPeriode.Focus()
                Exit Sub
            End If
            Fase = 879
            ' Same table lookup as in bulk mode: period p reads 5 characters at position 7 +
            ' (p−1)·10 of WG(21), so period 3 reads positions 27–31. A readable date fills the
            ' date box, PerDatum and the picker; a value starting with "00", or one ConvertToDate
            ' rejects, becomes 31/12 of ditJaar.
            If Mid(WG(43), 6, 1) = "1" Then
                If Len(WG(21)) > 130 Then
                    Dim PerGetal As Integer
                    PerGetal = ConvertToInt32(GPeriode.Text) - 1
                    Oude = Mid(WG(21), 7 + (PerGetal * 10), 5)
                    If Strings.Left(Oude, 2) <> "00" Then
                        MebPerDatum.Text = Oude
                        PerDatum = Oude & "/" & ditJaar.ToString
                        If ConvertToDate(PerDatum, PeriodeDatum, "00/00/0000", False, "") = True Then
                            Fase = 880
                        Else
                            Fase = 881
                            PerDatum = "31/12" & "/" & ditJaar.ToString
                            PeriodeDatum = ConvDatum("31/12/" & ditJaar.ToString)
                        End If
                        Fase = 882
                    Else
                        Fase = 883
                        PerDatum = "31/12" & "/" & ditJaar.ToString
                        PeriodeDatum = ConvDatum("31/12/" & ditJaar.ToString)
                    End If
                    WG(28) = PerDatum
                    ' Setting the picker raises DtpPerDatum_ValueChanged, which rewrites the date
                    ' box as dd/mm from the picker.
                    Me.DtpPerDatum.Value = PeriodeDatum
                End If
            End If
            EerstePerdatum = PerDatum

            Fase = 381

            ' The period is stored exactly as typed, including a leading zero such as "01".
            WG(27) = GPeriode.Text
            SchrijfWgStam()
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - GPeriode.Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub MebPerDatum_Enter(sender As Object, e As EventArgs) Handles MebPerDatum.Enter
        Try
            ' Selection is posted with BeginInvoke for the same reason as in txtZN_Enter. A
            ' failure here is ignored.
            Me.BeginInvoke(New Action(Sub() MebPerDatum.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub MebPerDatum_LostFocus(sender As Object, e As EventArgs) Handles MebPerDatum.LostFocus
        Try
            ' A valid date goes through ControleerPeriodeDatum. An invalid one is rejected, the
            ' box goes back to the day/month part of WG(28) (its first 5 characters), and focus
            ' returns to it.
            If IsDatum(MebPerDatum.Text.Replace("-", "/") & "/" & ditJaar.ToString) Then
                Call ControleerPeriodeDatum()
            Else
                MsgBox("Datum niet geaccepteerd", , "LogiSal Bereken")
                MebPerDatum.Text = WG(28).Substring(0, 5)
                Try
                    MebPerDatum.Focus()
                Catch ex1 As Exception
                    Err.Clear()
                End Try

            End If
            ' When dismissed employees are excluded, the list depends on the period date, so the
            ' filtered list is rebuilt for the new date.
            If ChkInclOntslagen.Checked = False Then
                Call CmdSortEmp_Click(sender, e)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - MebPerDatum.Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub DtpPerDatum_CloseUp(sender As Object, e As EventArgs) Handles DtpPerDatum.CloseUp
        Try
            ' On close-up, the date box is updated once from the final value, and the handler
            ' removed in DropDown is attached again.
            Call DtpPerDatum_ValueChanged(sender, System.EventArgs.Empty)
            AddHandler DtpPerDatum.ValueChanged, AddressOf DtpPerDatum_ValueChanged
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - DtpPerDatum_CloseUp"
            ErPres()
        End Try
    End Sub


    Private Sub DtpPerDatum_DropDown(sender As Object, e As EventArgs) Handles DtpPerDatum.DropDown
        ' Stop dat de knoppenbalk omloopt.  Gaat dus per ongeluk.
        Try
            ' Detaching ValueChanged while the calendar is open keeps the date box from changing
            ' on every month the user browses.
            RemoveHandler DtpPerDatum.ValueChanged, AddressOf DtpPerDatum_ValueChanged

        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - DtpPerDatum_DropDown"
            ErPres()
        End Try
    End Sub

    Private Sub DtpPerDatum_ValueChanged(sender As Object, e As EventArgs) Handles DtpPerDatum.ValueChanged
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 1
            ' Only the date box text changes here, as dd/mm. WG(28) and PerDatum change later,
            ' through ControleerPeriodeDatum.
            ErBnaam = DtpPerDatum.Text
            Fase = 3
            Dim Datum As Date
            Datum = DtpPerDatum.Value
            Fase = 5
            Dim PDag, PMaand As String
            PDag = Format(Datum.Day, "00")
            PMaand = Format(Datum.Month, "00")
            Oude = PDag & "/" & PMaand
            Fase = 7
            MebPerDatum.Text = Oude


        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - DtpPerDatum.ValueChanged"
            ErPres()
        End Try
    End Sub

    Private Sub FrmKies_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Fase = 0
            ErBnaam = ""
            ' keuzeMenu "88" is a one-time request to open straight into the history view. It is
            ' cleared at once so it does not fire again. The employee is the one Load selected,
            ' EmpNaam comes from Emp(1), and this form hides behind FrmHistorie.
            If instellingen.keuzeMenu = "88" Then
                Fase = 5
                was88 = True
                Fase = 7
                EmpNaam = LstEmp.Text
                Oude = EmpNr
                Oude = WgNr
                LeesWerknemerBestand()
                EmpNaam = Emp(1)
                Fase = 9
                instellingen.keuzeMenu = ""
                Fase = 11
                LeesSlipFile(WgNr, EmpNr)
                Fase = 13
                FrmHistorie.Show()
                Fase = 15
                Me.Hide()
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - FrmKies-Shown"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Only OptNr0 is handled, but checking OptNr1 unchecks OptNr0 and raises this event as well,
    ''' so both choices refill the list in the new order and save the setting.
    ''' </summary>
    Private Sub OptNr0_CheckedChanged(sender As Object, e As EventArgs) Handles OptNr0.CheckedChanged
        Try
            FillListWerkgevers()

            If OptNr0.Checked Then
                instellingen.werkGeverVolgorde = "0"
            Else
                instellingen.werkGeverVolgorde = "1"
            End If
            lcSchrijfGebruikerEnInstellingen()

        Catch ex As Exception
            ErModule = "Empl-frmKiesWerkNemer-rdb_WerkGeverNummer_CheckedChanged"
            ErPres()
        End Try
    End Sub
    Private Sub SetToolTips()
        ' A new ToolTip is created on each call and attaches the hints to the buttons and the
        ' employee-order frame.
        Dim toolTip1 As New ToolTip
        Try
            Fase = 0
            ErBnaam = ""
            toolTip1.SetToolTip(CmdBereken, "Berekenen en eventueel boeken en printen.")
            toolTip1.SetToolTip(CmdB, "Meer werknemers (eventueel volgens een script) tegelijk boeken.")
            toolTip1.SetToolTip(CmdHistorie, "Bekijken, wijzigen, verwijderen van boekingen.")
            toolTip1.SetToolTip(FraEmpVolg, "Maak uw selectie en klik op OK.")
            toolTip1.SetToolTip(CmdNotitie, "Bekijk en schrijf notities voor deze werkgever.")

        Catch ex As Exception
            ErModule = "Bereken - frmKies - SetToolTips"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the lists by their lengths in three bands. If both have fewer than 11 entries, fixed
    ''' small heights are used. If either has 30 or more, fixed large heights are used and the form
    ''' is centred vertically. In between, the lists grow 10 pixels per entry of the longer list: 20
    ''' employers and 8 employees give 130+200=330 and 105+200=305.
    ''' </summary>
    Private Sub SetFormHeightControls()
        Dim marjeHeight As Integer = 10
        Dim richTe As Boolean = False

        Try

            Fase = 0
            ErBnaam = ""

            If LstEmp.Items.Count < 11 And lst_WerkGevers.Items.Count < 11 Then
                lst_WerkGevers.Height = 147
                LstEmp.Height = 121

                LPe.Top = 208
                Lpd.Top = 237

                DtpPerDatum.Top = 237
                MebPerDatum.Top = 237
                CmdNotitie.Top = 367
                richTe = False
            ElseIf LstEmp.Items.Count >= 30 Or lst_WerkGevers.Items.Count >= 30 Then
                lst_WerkGevers.Height = 400
                LstEmp.Height = 374

                LPe.Top = 461
                Lpd.Top = 490

                DtpPerDatum.Top = 490
                MebPerDatum.Top = 490
                CmdNotitie.Top = 620
                richTe = True
            Else
                Dim maxElems As Integer
                If lst_WerkGevers.Items.Count > LstEmp.Items.Count Then
                    maxElems = lst_WerkGevers.Items.Count
                Else
                    maxElems = LstEmp.Items.Count
                End If
                lst_WerkGevers.Height = 130 + (marjeHeight * maxElems)
                LstEmp.Height = 105 + (marjeHeight * maxElems)

                LPe.Top = 208 + (marjeHeight * maxElems)
                Lpd.Top = 237 + (marjeHeight * maxElems)

                DtpPerDatum.Top = 237 + (marjeHeight * maxElems)
                MebPerDatum.Top = 237 + (marjeHeight * maxElems)
                CmdNotitie.Top = 367 + (marjeHeight * maxElems)
                richTe = False
            End If

            ' Whatever the band, the controls below are chained from the employer list's final
            ' bottom edge. The period label sits 15 pixels below it, the date row 7 below the
            ' label, and the order frames 10 below that. The notes button is bottom-aligned with
            ' FraEmpVolg, and the form height is the frame top plus 170.
            LPe.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 15
            GPeriode.Top = LPe.Top

            Lpd.Top = LPe.Top + LPe.Height + 7
            DtpPerDatum.Top = Lpd.Top
            MebPerDatum.Top = Lpd.Top

            FraWgVolg.Top = Lpd.Top + Lpd.Height + 10
            FraEmpVolg.Top = FraWgVolg.Top
            lstAfd.Top = FraEmpVolg.Top
            CmdNotitie.Top = FraEmpVolg.Top + FraEmpVolg.Height - CmdNotitie.Height

            Me.Height = FraWgVolg.Top + 170
            If richTe Then
                Dim CurrentScreen As Screen
                CurrentScreen = Screen.FromControl(Me)
                If richTe Then
                    ' Centres the form vertically in its screen's working area. Example: working
                    ' area top 0 and height 1040 with a form height of 800 gives y = 0 + 520 − 400
                    ' = 120.
                    Me.Location = New Point(Me.Location.X, CurrentScreen.WorkingArea.Top + (CurrentScreen.WorkingArea.Height / 2) - ((Me.Height / 2)))
                End If
            End If

        Catch ex As Exception
            ErModule = "Bereken - frmKies - SetFormHeightControls"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when Emp(18) is numerically 0. When Emp(19) parses as a date, it returns True
    ''' only if DateDifference from Emp(19) to the given date in days is negative. When Emp(19) does
    ''' not parse, or an exception occurs, it returns True, so the employee counts as dismissed and
    ''' is filtered out.
    ''' </summary>
    Private Function CheckIfOntslagen(periodeDatum As String) As Boolean
        Dim ontslagDatum As Date
        Try
            Fase = 0
            ErBnaam = ""
            If EmpNr = "0003" Then
                Oude = ""
            End If
            If Val(Emp(18)) = 0 Then
                Return False
            End If
            If ConvertToDate(Emp(19), ontslagDatum, "00/00/0000", False, "") Then
                If DateDifference(Emp(19), periodeDatum, returnType.Days) < 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            ErModule = "Bereken - frmKies - CheckIfOntslagen"
            ErPres()
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Compares department numbers numerically. A 0 or non-numeric value on either side counts as
    ''' department 1, so an employee with an empty Emp(17) matches a choice of "1". An exception
    ''' returns False, which excludes the employee.
    ''' </summary>
    Private Function CheckAfdeling(afdeling As String) As Boolean
        Try
            Dim afdKeuze As Double

            Fase = 0
            ErBnaam = ""
            afdKeuze = Val(afdeling)
            If afdKeuze = 0 Then
                afdKeuze = 1
            End If
            Dim wns_afd As Double
            wns_afd = Val(Emp(17))
            If wns_afd = 0 Then
                wns_afd = 1
            End If
            If wns_afd = afdKeuze Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            ErModule = "Bereken - frmKies - CheckAfdeling"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Switches the form to the selected employer. It checks access, loads the employer record,
    ''' departments, reservations and pay codes, resets the filters and then restores them from the
    ''' employer's stored choice, clamps the period date into the book year, fills the employee
    ''' list, and points the picker at the stored period date.
    ''' </summary>
    Private Sub lst_WerkGevers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Dim VolgordeTeller As Integer
        Dim RS As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ' Index −1 comes from clearing or refilling the list and is ignored.
            If lst_WerkGevers.SelectedIndex = -1 Then Exit Sub
            ' When multiUser has this value, the first 3 characters of the entry are compared with
            ' the user's four blocked administrations. A match shows a message and stops before
            ' WgNr changes, so the globals keep the previous employer's data.
            If instellingen.multiUser = "199959" Then
                Dim toegang As Boolean
                toegang = True
                Dim wgnexi As String = lst_WerkGevers.Text.Substring(0, 3)
                If gebruiker.administratieBlocked1 = wgnexi _
                    Or gebruiker.administratieBlocked2 = wgnexi _
                    Or gebruiker.administratieBlocked3 = wgnexi _
                    Or gebruiker.administratieBlocked4 = wgnexi Then
                    toegang = False
                End If
                If Not toegang Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie")
                    Exit Sub
                End If
            End If
            Dim dateSelecteerdWg As Date
            Fase = 4
            ' The employer number is the first 3 characters of "nummer naam", so list entries must
            ' start with a 3-character number. EmpDex entries 1 to AW are cleared before the new
            ' employer's index is read.
            WgNr = lst_WerkGevers.Text.Substring(0, 3)
            For VolgordeTeller = 1 To AW
                EmpDex(VolgordeTeller) = ""
            Next
            LstEmp.Items.Clear()
            If Val(instellingen.werkNemerVolgorde) = 0 Then
                OptEV0.Checked = True
            Else
                OptEV1.Checked = True
            End If
            ErBnaam = ""
            Fase = 4

            WgNr = lst_WerkGevers.Text.Substring(0, 3)

            instellingen.werkGeverLaatstGeopend = WgNr
            lcSchrijfGebruikerEnInstellingen()
            ' After Load, a new employer forgets the remembered employee. "0" matches no
            ' 4-character number, so FillListWerknemer selects the first employee.
            If Not fromLoad Then
                instellingen.werkNemerLaatstGeopend = "0"
            End If

            Fase = 6

            Oude = "VanList1Click"

            ' The filters go back to their defaults (dismissed employees included, department 0)
            ' before the employer's own stored choice is applied below.
            ZonderOntslagenEmps = False
            ChkInclOntslagen.Checked = True
            btnAfd.Text = "0"
            Oude = ""
            Fase = 7
            LeesWgStam()

            Fase = 73
            Dim wenukzo As Integer
            ' Checks WG(352), WG(382), … up to WG(622), ten entries 30 apart, for "WNSWA*". If one
            ' is found, a warning is shown and the method stops with the employee list left empty.
            For wenukzo = 352 To 622 Step 30
                If WG(wenukzo) = "WNSWA*" Then
                    MessageBox.Show("Deze administratie is niet juist ingericht. Er zit nog Sectorpremie in. ", "Werkgever", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next

            LeesWgAfd()
            LeesReserveringen(WgNr)
            LeesLoonKode(WgNr)
            CheckVVAAisAan = False
            VorigeWG = WgNr

            Fase = 9

            ' Puts the employer's stored period into the period box.
            GPeriode.AddValue(WG(27))
            Fase = 11
            ' A stored period date before 1 January of ditJaar, such as one from the previous
            ' year, is replaced in memory by 01/01/ditJaar.
            If ConvDatum(WG(28)) < (ConvDatum("01/01/" & ditJaar.ToString)) Then
                WG(28) = "01/01/" & ditJaar.ToString
            End If
            PerDatum = WG(28)
            Oude = WG(43)
            ' If the employer's 17th WG(43) character is "1", dismissed employees are excluded.
            ' The checkbox is cleared and the filtered rebuild is forced by blanking
            ' LaatstGesorteerdeWgnr and setting the Oude flag, which FillListWerknemer uses up.
            If WG(43).Substring(16, 1) = "1" Then
                ChkInclOntslagen.Checked = False
                '  3) Wanneer ZonderOntsl = False staan de ontslagen werknemers er wèl netjes in en wanneer ZonderOntsl = true staan alle ontslagen niet meer in de werknemerindex.
                LaatstGesorteerdeWgnr = ""
                Oude = "SortEmpAfwijkend"
            Else
                ChkInclOntslagen.Checked = True
            End If

            FillListWerknemer()
            Fase = 8
            lstAfd.Items.Clear()
            lstAfd.Items.Add("Alle afdelingen")
            ' Index 0 is "all departments" and Afd(1..100) follow, so a list index equals the
            ' department number. lstAfd_SelectedIndexChanged copies that number into btnAfd.Text,
            ' and CheckAfdeling compares it with Emp(17).
            For RS = 1 To 100
                lstAfd.Items.Add(Afd(RS))
            Next
            If ZonderOntslagenEmps = True Then
                ChkInclOntslagen.Checked = False
            End If
            Fase = 15
            ' When PerDatum parses, the picker follows it. That raises DtpPerDatum_ValueChanged,
            ' which rewrites the date box as dd/mm.
            If ConvertToDate(PerDatum, dateSelecteerdWg, "00/00/0000", False, "") Then
                DtpPerDatum.Value = dateSelecteerdWg
            End If

        Catch ex As Exception
            ErModule = "Bereken - frmKies - lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub LstEmp_KeyDown(sender As Object, e As KeyEventArgs) Handles LstEmp.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Same rule as the employer list: navigation keys turn off the digit search for the
            ' following KeyUp.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
                Exit Sub
            End If
            useSearch = True
        Catch ex As Exception
            ErModule = "Bereken - frmKies - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub btnAfd_Click(sender As Object, e As EventArgs) Handles btnAfd.Click
        Try
            ' Shows the department list over the form and disables most other input controls, so a
            ' department is chosen before anything else happens. lstAfd_SelectedIndexChanged
            ' enables them again.
            lstAfd.Visible = True
            lst_WerkGevers.Enabled = False
            LstEmp.Enabled = False
            txtZN.Enabled = False
            CmdBereken.Enabled = False
            CmdB.Enabled = False
            CmdHistorie.Enabled = False
            cmdUrenImport.Enabled = False
            Cmdeind.Enabled = False
            FraWgVolg.Enabled = False
            GPeriode.Enabled = False
            MebPerDatum.Enabled = False
            txtZN.Enabled = False
            OptNr0.Enabled = False
            OptNr1.Enabled = False
            OptEV0.Enabled = False
            OptEV1.Enabled = False

            ChkInclOntslagen.Enabled = False

        Catch ex As Exception
            ErModule = "Bereken - frmKies - btnAfd_Click"
            ErPres()
        End Try

    End Sub

    Private Sub lstAfd_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAfd.SelectedIndexChanged
        Try
            lstAfd.Visible = False
            lst_WerkGevers.Enabled = True
            LstEmp.Enabled = True
            txtZN.Enabled = True
            CmdBereken.Enabled = True
            CmdB.Enabled = True
            CmdHistorie.Enabled = True
            cmdUrenImport.Enabled = True
            Cmdeind.Enabled = True
            FraWgVolg.Enabled = True
            GPeriode.Enabled = True
            MebPerDatum.Enabled = True
            txtZN.Enabled = True
            OptNr0.Enabled = True
            OptNr1.Enabled = True
            OptEV0.Enabled = True
            OptEV1.Enabled = True
            ChkInclOntslagen.Enabled = True
            ' The chosen index, with 0 meaning all departments, is stored in GekozenAfd and in
            ' btnAfd.Text. The employee list is not filtered here; CmdSortEmp_Click applies the
            ' department when pressed.
            GekozenAfd = lstAfd.SelectedIndex.ToString
            btnAfd.Text = lstAfd.SelectedIndex.ToString
        Catch ex As Exception
            ErModule = "Bereken - frmKies - lstAfd_SelectedIndexChanged"
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Imports a semicolon-separated file into UI rows and then checks them. If the sheet has a
    ''' "*IMP1" marker, columns headed "*IMP4 nnn", "*RESVBIJn" and "*RESVAFn" are unpivoted: each
    ''' non-zero cell becomes one row. Without the marker, the first 7 columns of every line are
    ''' copied as they are. Valid rows with codes below 200 stay in UI, codes 951–959 are appended
    ''' to Snim, and UrenImport is set.
    ''' </summary>
    Private Sub cmdUrenImport_Click(sender As Object, e As EventArgs) Handles cmdUrenImport.Click
        Dim WST As Integer
        Dim kolom As Integer
        Dim ImportTimesl As Integer
        Dim ImportVandatuml As Integer
        Dim ImportTotdatuml As Integer
        Dim foutRegel As Integer

        Dim ImportHours As Boolean

        Dim WSDat(1000) As String
        Dim WSI(5000, 100) As String     ' werksheets matrix
        Dim WSO(5000, 100) As String    ' werksheets matrix output

        Dim Werknemer As String = ""
        Dim regelTotImport As Integer

        Dim Leeswaarde As String = ""

        Dim PA As Integer
        Dim P99 As Integer
        Dim uiTeller As Integer
        Dim RF, PK, RM, RK As Integer
        Try
            Fase = 0
            ErBnaam = ""

            ImportHours = False
            Fout = 0

            ' regels lezen
            Fase = 2
            ' Clears UI rows 1–1000, columns 1–8, so leftovers from an earlier import are not
            ' counted if this one fails.
            For WST = 1 To 1000
                For kolom = 1 To 8
                    UI(WST, kolom) = ""
                Next
            Next

            ' kolommen lezen
            Fase = 4
            CD1.Title = "Uren-import bestand openen"
            ' The file dialog opens in the directory stored in WG(36) when it exists, and in C:\
            ' otherwise.
            If Directory.Exists(WG(36)) Then
                CD1.InitialDirectory = WG(36)
            Else
                CD1.InitialDirectory = "C:\"
            End If

            Fase = 6
            CD1.Filter = "CSV bestanden (*.csv)|*.csv|" & _
                           "Tekst bestanden (*.txt)|*.txt|" & _
                           "Alle bestanden (*.*)|*.*"
            CD1.FilterIndex = 1

            CD1.FileName = "*.CSV"

            If (CD1.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then Exit Sub

            Fase = 13
            ErBnaam = CD1.FileName

            Dim aantalRegels As Integer = 0
            Dim aantalKolommen As Integer = 0
            Dim aantalKolommenMax As Integer = 0

            Using MyReader As New FileIO.TextFieldParser(ErBnaam)
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.Delimiters = New String() {";"}
                Dim currentRow As String()
                While Not MyReader.EndOfData
                    Try
                        Fase = 17
                        aantalRegels += 1
                        If aantalKolommen > aantalKolommenMax Then
                            aantalKolommenMax = aantalKolommen
                        End If
                        aantalKolommen = 0
                        currentRow = MyReader.ReadFields()

                        For Each currentField As String In currentRow
                            Fase = 21
                            aantalKolommen += 1
                            ' Decimal commas become dots in every cell. The first 5 characters,
                            ' padded with spaces and uppercased, are kept in Oude for the marker
                            ' tests.
                            WSO(aantalRegels, aantalKolommen) = currentField

                            WSO(aantalRegels, aantalKolommen) = WSO(aantalRegels, aantalKolommen).Replace(",", ".")
                            Oude = Strings.Left((WSO(aantalRegels, aantalKolommen) & "     ").ToUpper(), 5)

                            ' This test comes before the "*IMP1" test, so the marker cell itself
                            ' is skipped and Werknemer takes the first cell read after it. That
                            ' one value is used for every imported row.
                            If ImportHours = True And Werknemer = "" Then Werknemer = WSO(aantalRegels, aantalKolommen)
                            If Oude = "*IMP1" Then ImportHours = True
                            ' "*IMP2" fixes the column read for UI column 2 and the row where the
                            ' import block starts. "*IMP7" and "*IMP8" give the columns for the
                            ' from and to dates.
                            If ImportHours = True And Oude = "*IMP2" Then
                                ImportTimesl = aantalKolommen
                                regelTotImport = aantalRegels
                            End If
                            If ImportHours = True And Oude = "*IMP7" Then ImportVandatuml = aantalKolommen
                            If ImportHours = True And Oude = "*IMP8" Then ImportTotdatuml = aantalKolommen
                        Next


                    Catch ex As MalformedLineException
                        ' A malformed line is reported and skipped. Its row number has already
                        ' been counted, so that row stays empty in WSO.
                        MsgBox("Line " & ex.Message & " is invalid.  Skipping")
                    End Try

                End While
            End Using

            Fase = 33
            PA = aantalRegels    ' aantal actieve regels

            Fase = 51
            If ImportHours = True Then
                aantalRegels = 0
                ' Rows from the "*IMP2" row down are copied to WSI, so that row becomes WSI row 1,
                ' the header row read below.
                For RF = regelTotImport To PA
                    aantalRegels = aantalRegels + 1
                    For PK = 1 To aantalKolommenMax
                        WSI(aantalRegels, PK) = WSO(RF, PK)
                    Next
                Next
                PA = aantalRegels
                Fase = 35
                UIlaatste = 0
                ' syntax loonkolom: *IMP4 995 (nummer is default loonkode)
                P99 = 0
                For PK = 1 To aantalKolommenMax + 1
                    ' A header "*IMP4 nnn" takes its last 3 characters as the pay code, allowed
                    ' from 100 to 199. Each non-zero cell in that column becomes one UI row. LK is
                    ' indexed by code minus 100, so code 105 reads LK(..., 5).
                    If UCase(Microsoft.VisualBasic.Left(WSI(1, PK), 5)) = "*IMP4" Then
                        For RF = 2 To PA
                            If Val(WSI(RF, PK)) <> 0 Then
                                Fase = 61
                                P99 = P99 + 1
                                UI(P99, 1) = Werknemer
                                UI(P99, 2) = WSI(RF, ImportTimesl)
                                UI(P99, 3) = "X"
                                UI(P99, 4) = Microsoft.VisualBasic.Right(WSI(1, PK), 3)
                                If Val(UI(P99, 4)) < 100 Or Val(UI(P99, 4)) > 199 Then
                                    Fout = 7
                                    Exit For
                                End If

                                Oude = LK(4, CInt(UI(P99, 4)) - 100)
                                If Val(WSI(RF, PK)) = 30 Then Oude = LK(4, CInt(UI(P99, 4)) - 100)
                                ' LK(4) for this code decides where the amount goes. A "J" at
                                ' position 12, 14, 15 or 16, a "D" or "Z" at 30, or an LK(3) value
                                ' of 20 or 21 puts it in UI column 5. Anything else puts it in
                                ' column 6, whether or not there is a "J" at 11 or 13.
                                If Mid(LK(4, CInt(UI(P99, 4)) - 100), 12, 1) = "J" _
                                Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 14, 1) = "J" _
                                Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 15, 1) = "J" _
                                Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 16, 1) = "J" _
                                Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 30, 1) = "D" _
                                Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 30, 1) = "Z" _
                                Or Val(LK(3, CInt(UI(P99, 4)) - 100)) = 20 _
                                Or Val(LK(3, CInt(UI(P99, 4)) - 100)) = 21 Then
                                    UI(P99, 5) = WSI(RF, PK).Replace(",", ".")
                                    UI(P99, 6) = ""
                                ElseIf Mid(LK(4, CInt(UI(P99, 4)) - 100), 11, 1) = "J" _
                                    Or Mid(LK(4, CInt(UI(P99, 4)) - 100), 13, 1) = "J" Then
                                    UI(P99, 5) = ""
                                    UI(P99, 6) = WSI(RF, PK).Replace(",", ".")
                                Else
                                    ' voorlopig, 18-5-2015     variabelen
                                    UI(P99, 6) = WSI(RF, PK).Replace(",", ".")
                                End If
                                Oude = UI(P99, 6)
                                UI(P99, 7) = ""
                                ' The from and to dates are copied only when their cells have a
                                ' numeric value above 0.
                                If Val(WSI(RF, ImportVandatuml)) > 0 Then UI(P99, 7) = WSI(RF, ImportVandatuml).Replace(",", ".")
                                UI(P99, 8) = ""
                                If Val(WSI(RF, ImportTotdatuml)) > 0 Then UI(P99, 8) = WSI(RF, ImportTotdatuml).Replace(",", ".")
                            End If
                        Next
                    ElseIf UCase(Microsoft.VisualBasic.Left(WSI(1, PK), 8)) = "*RESVBIJ" Then
                        Fase = 101
                        ' reservering bijschrijven
                        Leeswaarde = Microsoft.VisualBasic.Right(WSI(1, PK), 1)
                        ' The reservation number is the header's last character and must be 1–9;
                        ' "*RESVBIJ3" gives code "953" with the value in column 5. Other headers
                        ' of this kind are ignored.
                        If Val(Leeswaarde) > 0 And Val(Leeswaarde) < 10 Then
                            For RF = 2 To PA
                                If Val(WSI(RF, PK)) <> 0 Then
                                    P99 = P99 + 1
                                    UI(P99, 1) = Werknemer
                                    UI(P99, 2) = WSI(RF, ImportTimesl)
                                    UI(P99, 3) = "X"
                                    UI(P99, 4) = "95" & Leeswaarde
                                    UI(P99, 5) = WSI(RF, PK).Replace(",", ".")
                                    UI(P99, 6) = ""
                                    UI(P99, 7) = ""
                                End If
                            Next
                        End If
                    ElseIf UCase(Microsoft.VisualBasic.Left(WSI(1, PK), 7)) = "*RESVAF" Then
                        Fase = 201
                        ' reservering afboeken
                        Leeswaarde = Microsoft.VisualBasic.Right(WSI(1, PK), 1)
                        ' As above but for deductions: "*RESVAF3" gives code "953" with the value
                        ' in column 6 instead of column 5.
                        If Val(Leeswaarde) > 0 And Val(Leeswaarde) < 10 Then
                            For RF = 2 To PA
                                If Val(WSI(RF, PK)) <> 0 Then
                                    P99 = P99 + 1
                                    UI(P99, 1) = Werknemer
                                    UI(P99, 2) = WSI(RF, ImportTimesl)
                                    UI(P99, 3) = "X"
                                    UI(P99, 4) = "95" & Leeswaarde
                                    UI(P99, 6) = WSI(RF, PK).Replace(",", ".")
                                    UI(P99, 5) = ""
                                    UI(P99, 7) = ""
                                End If
                            Next
                        End If
                    End If
                Next
                UIlaatste = P99
            Else
                Fase = 220
                For RF = 1 To PA
                    For PK = 1 To 7
                        ' In the plain layout only columns 1–7 are taken; column 8 keeps the value
                        ' cleared at the start.
                        UI(RF, PK) = WSO(RF, PK).Replace(",", ".")
                    Next
                Next
                UIlaatste = PA
            End If

            Fase = 222
            Oude = ""

            Fase = 230
            ' Fout 7 from an out-of-range "*IMP4" code survives this reset. Every other earlier
            ' code is cleared before the row checks.
            If Fout <> 7 Then Fout = 0

            ' Each row is checked: column 1 must be 1–999 (else 1), column 2 must be 1–9999 (else
            ' 2), column 4 must be 100–959 (else 4), and WSO column 6 must not contain two dots
            ' (else 6). foutRegel keeps the first failing row, while Fout keeps the last code set.
            For RF = 1 To UIlaatste
                If Val(UI(RF, 1)) = 0 Then
                    Fout = 1
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 1)) > 999 Then
                    Fout = 1
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 2)) = 0 Then
                    Fout = 2
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 2)) > 9999 Then
                    Fout = 2
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 4)) = 0 Then
                    Fout = 4
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 4)) < 100 Then
                    Fout = 4
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If

                If Val(UI(RF, 4)) > 959 Then
                    Fout = 4
                    If foutRegel = 0 Then
                        foutRegel = RF
                    End If
                End If
                Fase = 1810
                ErBnaam = WSO(RF, 6)
                If InStr(WSO(RF, 6), ".", CompareMethod.Binary) > 0 Then
                    Fase = 1811
                    If WSO(RF, 6).IndexOf(".") = WSO(RF, 6).LastIndexOf(".") Then
                    Else
                        Fout = 6
                    End If
                End If
            Next

            If Fout = 0 Then
                Fase = 90
                ' Two rows with the same columns 1, 2 and 4 give Fout 5, except for codes 956–959,
                ' which may repeat. Both loops stop at the first pair, and RF and RM keep its row
                ' numbers for the message.
                For RF = 1 To UIlaatste - 1
                    For RM = RF + 1 To UIlaatste
                        If UI(RM, 1) = UI(RF, 1) And UI(RM, 2) = UI(RF, 2) And UI(RM, 4) = UI(RF, 4) _
                        And UI(RM, 4) <> "959" _
                        And UI(RM, 4) <> "958" _
                        And UI(RM, 4) <> "957" _
                        And UI(RM, 4) <> "956" Then
                            Fout = 5
                            Exit For
                        End If
                    Next
                    If Fout = 5 Then Exit For
                Next
            End If
            If Fout = 0 Then
                Fase = 80
                ' Rows are split by code. Codes below 200 are packed through WSO back into UI
                ' after UI is fully cleared. Codes 951–959 are appended to Snim after its current
                ' SnimL entries. Codes 200–950 are not kept. Example: codes 105, 952 and 300 leave
                ' 105 in UI and 952 in Snim.
                For RF = 1 To UIlaatste
                    If Val(UI(RF, 4)) < 200 Then
                        uiTeller = uiTeller + 1
                        For RK = 1 To 8
                            WSO(uiTeller, RK) = UI(RF, RK)
                        Next
                    ElseIf Val(UI(RF, 4)) >= 951 And Val(UI(RF, 4)) <= 959 Then
                        SnimL = SnimL + 1
                        For RK = 1 To 7
                            Snim(SnimL, RK) = UI(RF, RK)
                        Next
                    End If
                Next
                For RF = 0 To 5000
                    For RK = 0 To 8
                        UI(RF, RK) = ""
                    Next
                Next
                For RF = 1 To uiTeller
                    For RK = 1 To 8
                        UI(RF, RK) = WSO(RF, RK)
                    Next
                Next
                UIlaatste = uiTeller
            End If

            If Fout = 0 Then
                Fase = 200
                UrenImport = True
                Oude = "Import uren gelukt"
                If ImportHours = True Then
                    Oude = Oude & Chr(13)
                    Oude = Oude & "Met deze import mag u niet meer van werkgever veranderen tot u klaar bent."
                End If
                MsgBox(Oude, , "LogiSal Import Uren")
                Me.Refresh()
                Exit Sub
            End If

            ' The message names the first duplicate pair found, by its UI row numbers RF and RM.
            If Fout = 5 Then
                Fase = 210
                Oude = "Import uren NIET AKKOORD."
                Oude = Oude & Chr(13)
                Oude = Oude & "Voor werknemer " & UI(RF, 2) & " kan niet 2 x dezelfde loonkode " & UI(RF, 4) & "  worden geimporteerd."
                Oude = Oude & Chr(13)
                Oude = Oude & "Dit kan ook betekenen dat deze werknemer 2 x in het sheet staat."
                Oude = Oude & Chr(13)
                Oude = Oude & "Regel " & RF & " is gelijk aan regel " & RM & " (regelnr gebaseerd op verticaal bestand)."
                Resp = MsgBox(Oude, , "LogiSal Import Uren")
                Me.Refresh()
                Exit Sub
            End If

            If Fout = 6 Then
                Fase = 211
                Oude = "Import uren NIET AKKOORD."
                Oude = Oude & Chr(13)
                Oude = Oude & "Er zijn bedragen gedetecteerd met 2 punten."
                Resp = MsgBox(Oude, , "LogiSal Import Uren")
                Me.Refresh()
                Exit Sub
            End If

            ' Every other failure is reported with the first failing row and the last error code.
            Resp = MsgBox("Import niet goed. Foute waarde op regel " & foutRegel & " Veld " & Fout & ".", , "LogiSal Import Uren")
            Me.Refresh()

            Exit Sub


        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - CmdUrenImport_click"
            ErPres()
        End Try

    End Sub

    Private Sub GPeriode_TextChanged(sender As Object, e As EventArgs) Handles GPeriode.TextChanged

    End Sub

    Private Sub MebPerDatum_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles MebPerDatum.MaskInputRejected

    End Sub

    Private Sub txt_ZoekWg_TextChanged(sender As Object, e As EventArgs) Handles txt_ZoekWg.TextChanged
        Try
            ' An empty search restores the full employer list. Otherwise the cached list is
            ' filtered with FindWerkGevers. Either way, FillListWerkgevers then selects the last
            ' opened employer, or the first entry, which loads that employer.
            If txt_ZoekWg.Text.Length = 0 Then
                FillListWerkgevers()
                Exit Sub
            End If
            Dim wgLst As List(Of objListWerkGever)

            wgLst = listWerkGevers.FindAll(AddressOf FindWerkGevers)
            FillListWerkgevers(wgLst)

        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - txt_ZoekWg_TextChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Matches the search text anywhere in the number or the name, ignoring case, so "12" matches
    ''' number "012" and any name containing "12". An entry with no name never matches, even when
    ''' its number would. An exception returns False.
    ''' </summary>
    Private Function FindWerkGevers(werkGever As objListWerkGever) As Boolean

        Try
            Fase = 0
            ErBnaam = ""
            If werkGever.naam = Nothing Then
                Return False
            End If
            If werkGever.nummer.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            ElseIf werkGever.naam.ToUpper.IndexOf(txt_ZoekWg.Text.ToUpper) <> -1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmKies - FindWerkGevers"
            ErPres()
            Return False
        End Try
    End Function
End Class
