' Lets the user pick an employer from a searchable list before moving on to the period form. On
' load the employer list is read once into listWerkGevers, sorted by number or name, and shown
' with the last-opened employer preselected. Choosing an item sets the global WgNr and enables OK,
' unless the number is blocked for the user. OK then loads that employer's data and employee index
' before opening frm_04KeuzePeriode. Closing the form shuts down the run.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frm_04KiesWerkgever
    ''' <summary>
    ''' Cache of every employer read from file; filtered searches build subsets of it instead of
    ''' reading the file again.
    ''' </summary>
    Dim listWerkGevers As New List(Of objListWerkGever)
    ''' <summary>
    ''' Digits typed into the list since it last got focus; used for jump-to-number search.
    ''' </summary>
    Dim searchFor As String
    ''' <summary>
    ''' False when the last key in the list was a navigation key, so KeyUp does not override arrow
    ''' or page movement with a search.
    ''' </summary>
    Dim useSearch As Boolean = False
    ''' <summary>
    ''' Stays True until Load finishes, so setting the radio buttons during Load does not refill the
    ''' list early.
    ''' </summary>
    Dim fromLoad As Boolean = True

    ''' <summary>
    ''' Close raises FormClosing, which ends the run through VerzamelLoonStaatSluit.
    ''' </summary>
    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Relies on WgNr, which lst_WerkGevers_SelectedIndexChanged has already set; the employer
    ''' master, wage codes and employee index are then loaded in that order.
    ''' </summary>
    Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 7
            LeesWgStam()
            LeesLoonKode(WgNr)
            ' Clears elements 0 to 10000 so no entries from an earlier employer remain before
            ' LeesEmpDex fills the index again.
            Array.Clear(EmpDex, 0, 10001)
            LeesEmpDex()
            WerkNemerSorteer(rdb_WerknemerPrintNummer.Checked)

            ' The form is hidden, not closed, so FormClosing and its shutdown do not run while the
            ' period form is open.
            Me.Visible = False
            Dim nx As frm_04KeuzePeriode = New frm_04KeuzePeriode
            nx.Show()
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KiesWerkgever-cmd_Ok_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frm_04KiesWerkgever_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            quitingApplication = True
            VerzamelLoonStaatSluit()
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - frm_04KiesWerkgever_FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter (key code 13) is turned into Tab to move focus to the next control; F1 and F2 open the
    ''' help page.
    ''' </summary>
    Private Sub frm_04KiesWerkgever_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = 13 Then
                SendKeys.Send("{TAB}")
                Exit Sub
            End If
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/verzamelloonstaat")
                Exit Sub
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - frm_04KiesWerkgever_KeyDown"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' The start routines are guarded by StarterAlGedaan, so they run only once even if this form
    ''' is loaded again.
    ''' </summary>
    Private Sub frm_04KiesWerkgever_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""
            If StarterAlGedaan = False Then
                StartAltijd()
                VerzamelLoonstaatStart()
                StarterAlGedaan = True
            End If

            ' A stored order of "0" means sort by number; any other value means sort by name.
            If instellingen.werkGeverVolgorde = "0" Then
                rdb_WerkGeverNummer.Checked = True
                rdb_WerkgeverNaam.Checked = False
            Else
                rdb_WerkGeverNummer.Checked = False
                rdb_WerkgeverNaam.Checked = True
            End If

            FillListWerkgevers()
            SetFormHeightControls()

            rdb_WerknemerPrintNummer.Checked = True
            ' From here on, a change of sort button refills the list.
            fromLoad = False
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - frm_04KiesWerkgever_Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' With no argument the cached full list is shown, and it is read from file only when the cache
    ''' is empty; a search passes a filtered subset. The item text starts with the employer number,
    ''' which other handlers read back as its first three characters.
    ''' </summary>
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As List(Of objListWerkGever) = Nothing)
        Try
            ErBnaam = ""
            Fase = 0
            lst_WerkGevers.Items.Clear()
            Dim ind As Integer
            Dim indCount As Integer
            Dim werkGevers As List(Of objListWerkGever)
            Dim wg As New objListWerkGever
            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = wg.ReadFile(instellingen, gebruiker, "")
                    werkGevers = listWerkGevers
                Else
                    werkGevers = listWerkGevers
                End If

            Else
                werkGevers = listWerkGeversFromSearch
            End If

            ' The list is sorted before display so the listbox order follows the chosen radio
            ' button.
            wg.Sorteer(werkGevers, rdb_WerkGeverNummer.Checked)
            For Each wg In werkGevers
                indCount += 1
                lst_WerkGevers.Items.Add(wg.nummer & " " & wg.naam)
                ' ind starts at 0, so if the last-opened employer is not in the list, such as
                ' after a search, the first item is selected instead.
                If wg.nummer = instellingen.werkGeverLaatstGeopend Then
                    ind = indCount - 1
                End If
            Next
            ' Setting SelectedIndex raises SelectedIndexChanged, which sets WgNr and the OK button
            ' state.
            If lst_WerkGevers.Items.Count > 0 Then
                lst_WerkGevers.SelectedIndex = ind
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - FillListWerkgevers"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Only this button's Checked value decides the order, and it is written back to the settings
    ''' even during Load.
    ''' </summary>
    Private Sub rdb_WerkGeverNummer_CheckedChanged(sender As Object, e As EventArgs) Handles rdb_WerkGeverNummer.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If fromLoad = False Then
                FillListWerkgevers()
            End If
            If rdb_WerkGeverNummer.Checked Then
                instellingen.werkGeverVolgorde = "0"
            Else
                instellingen.werkGeverVolgorde = "1"
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - rdb_WerkGeverNummer_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub lst_WerkGevers_DoubleClick(sender As Object, e As EventArgs) Handles lst_WerkGevers.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            If cmd_Ok.Enabled Then
                cmd_Ok_Click(sender, e)
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KiesWerkgever-lst_WerkGevers_DoubleClick"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Each new focus starts a fresh digit search.
    ''' </summary>
    Private Sub lst_WerkGevers_GotFocus(sender As Object, e As EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            searchFor = ""
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - lst_WerkGevers_GotFocus"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs before KeyPress and KeyUp and decides whether KeyUp may search.
    ''' </summary>
    Private Sub lst_WerkGevers_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Digits are collected and marked handled so the listbox's own first-character search does not
    ''' move the selection; other keys pass through.
    ''' </summary>
    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - lst_WerkGevers_KeyPress"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Searches only once at least three digits are typed, for example "0","4","2" gives "042".
    ''' </summary>
    Private Sub lst_WerkGevers_KeyUp(sender As Object, e As KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            If searchFor.Length >= 3 And useSearch = True Then
                SelnoDor.GeneralFunctions.SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - lst_WerkGevers_KeyUp"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A blocked employer leaves OK disabled and keeps the previous WgNr and last-opened value.
    ''' </summary>
    Private Sub lst_WerkGevers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_WerkGevers.SelectedIndexChanged
        Try
            Fase = 0
            ErBnaam = ""


            If lst_WerkGevers.SelectedIndex < 0 Then
                cmd_Ok.Enabled = False
                Exit Sub
            End If
            ' The blocked-administration check is applied only when the multiUser setting equals
            ' this value, and it compares the first three characters of the item with the user's
            ' four blocked entries.
            If instellingen.multiUser = "199959" Then
                If lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked1 Or lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked2 Or lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked3 Or lst_WerkGevers.SelectedItem.ToString.Substring(0, 3) = gebruiker.administratieBlocked4 Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cmd_Ok.Enabled = False
                    Exit Sub
                End If
            End If
            ' Saving the number as last opened makes the next fill of the list reselect it.
            WgNr = lst_WerkGevers.SelectedItem.ToString.Substring(0, 3)
            instellingen.werkGeverLaatstGeopend = WgNr
            If lst_WerkGevers.SelectedIndex >= 0 Then
                cmd_Ok.Enabled = True
            Else
                cmd_Ok.Enabled = False
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-frm_04KiesWerkgever-lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fewer than 11 items give a height of 147 and 30 or more give 400; in between the height
    ''' grows 12 pixels per entry.
    ''' </summary>
    Private Sub SetFormHeightControls()
        Dim tt As Integer = 12
        Dim setToBottom As Boolean = False
        Dim ind As Integer
        Try
            Fase = 0
            ErBnaam = ""

            If lst_WerkGevers.Items.Count < 11 Then
                lst_WerkGevers.Height = 147
                setToBottom = False
            ElseIf lst_WerkGevers.Items.Count >= 30 Then
                lst_WerkGevers.Height = 400
                setToBottom = True
            Else
                ' Counts the full cached list, not the displayed items; for example 20 employers
                ' give 20 - 9 = 11 and a height of 147 + 12 * 11 = 279.
                ind = listWerkGevers.Count - 9
                lst_WerkGevers.Height = 147 + (tt * ind)
                setToBottom = False
            End If
            grp_Werkgevers.Top = (lst_WerkGevers.Top + lst_WerkGevers.Height + 20)
            grp_WerknemersPrint.Top = (lst_WerkGevers.Top + lst_WerkGevers.Height + 20)
            Me.Height = grp_Werkgevers.Top + 125
            ' Only the tallest layout recenters the form vertically in the screen's working area,
            ' so it stays on screen.
            If setToBottom Then
                With Screen.FromControl(Me)
                    If setToBottom = True Then
                        Me.Location = New Point(Me.Location.X, .WorkingArea.Top + CInt((.WorkingArea.Height / 2) - (Me.Height / 2)))

                    End If
                End With
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - SetControlSize"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' An empty search box shows the full cached list again.
    ''' </summary>
    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            If txt_Zoek.Text.Length = 0 Then
                FillListWerkgevers()
                Exit Sub
            End If
            Dim werkGevers = listWerkGevers.FindAll(AddressOf FindWerkGevers)
            FillListWerkgevers(werkGevers)
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Match test for List.FindAll: a case-insensitive substring match of the search text on number
    ''' or name.
    ''' </summary>
    Private Function FindWerkGevers(ByVal werkGever As objListWerkGever) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            ' Entries without a name are never matched, even if their number contains the search
            ' text.
            If werkGever.naam = Nothing Then Return False
            If werkGever.nummer.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then Return True
            If werkGever.naam.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then Return True
            Return False
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_04KiesWerkgever - FindWerkgevers"
            ErPres()
            Return False
        End Try
    End Function

End Class
