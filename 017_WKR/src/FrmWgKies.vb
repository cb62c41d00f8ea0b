Imports LogiSal.GeneralFunctions

''' <summary>
''' Lets the user pick an employer from a list and open it; the full list is read once into
''' listWerkGevers and then reused for reordering and for filtering by the search box.
''' </summary>
Public Class frmWgKies
    ''' <summary>
    ''' Cache of every employer, filled on the first FillListWerkgevers call with no search list.
    ''' Searches filter this cache without changing it, and SetFormHeightControls sizes the form
    ''' from its full count.
    ''' </summary>
    Private listWerkGevers As System.Collections.Generic.List(Of SelnoDor.objListWerkGever) = New Generic.List(Of SelnoDor.objListWerkGever)
    ''' <summary>
    ''' Digits typed while the list has focus, built up by KeyPress and cleared only when the list
    ''' gets focus again.
    ''' </summary>
    Private searchFor As String
    ''' <summary>
    ''' Set on each KeyDown: False for navigation keys, True for any other key, so KeyUp only runs
    ''' the number search after a typing key.
    ''' </summary>
    Private useSearch As Boolean = False
    ''' <summary>
    ''' Stays True until Load has filled the list, so the radio-button handler skips refilling while
    ''' Load sets the initial ordering.
    ''' </summary>
    Private formLoad As Boolean = True

    Private Sub frmWgKies_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Fase = 0
            ErBnaam = ""
            ' The user-specific settings are copied into gebruiker only when multiUser holds this
            ' exact value. WriteFile is called either way.
            If instellingen.multiUser = "199959" Then
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.startschermInstelling = instellingen.StartSchermInstelling
            End If
            instellingen.WriteFile(gebruiker)
        Catch ex As Exception
            ErModule = "Wkr - frmWgkies - frmWgKies_FormClosed"
            ErPres()
        End Try
    End Sub
    Private Sub frmWgKies_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""
            ' The shared startup runs once per application. This form can be loaded again after
            ' the flag is set, and the startup is then skipped.
            If Not StarterAlGedaan Then
                StartAltijd()
                WkrMod.StartDezeModule()
                StarterAlGedaan = True
            End If

            Me.Text = "Werkkostenregeling " & ditJaar.ToString
            myHelpProvider.SetShowHelp(Me, True)

            ' lst_WerkGevers WERKGEVERLIJST Vullen 
            If Val(instellingen.werkGeverVolgorde) = 0 Then Rdb_werkgevernummer.Checked = True Else Rdb_werkgevernaam.Checked = True
            FillListWerkgevers()

            SetFormHeightControls()

            formLoad = False
        Catch ex As Exception
            ErModule = "Wkr - frmWgkies - frmWgKies_Load"
            ErPres()
        End Try
    End Sub
    Private Sub FillListWerkgevers(Optional listWerkGeversFromSearch As System.Collections.Generic.List(Of SelnoDor.objListWerkGever) = Nothing)
        Dim scrollto As Integer, t As Integer
        Dim listWerkGeversToFill As System.Collections.Generic.List(Of SelnoDor.objListWerkGever)

        Dim x As New SelnoDor.objListWerkGever
        Try
            Fase = 0
            ErBnaam = ""
            lst_WerkGevers.Items.Clear()
            ' With no search result passed, the cached list is used and the file is read only
            ' while the cache is empty. An empty read result is therefore read again on the next
            ' call.
            If listWerkGeversFromSearch Is Nothing Then
                If listWerkGevers.Count = 0 Then
                    listWerkGevers = x.ReadFile(instellingen, gebruiker, "")
                    listWerkGeversToFill = listWerkGevers
                Else
                    listWerkGeversToFill = listWerkGevers
                End If
            Else
                listWerkGeversToFill = listWerkGeversFromSearch
            End If
            ' Sorteer receives the ordering flag: True orders by number, otherwise by name.
            x.Sorteer(listWerkGeversToFill, Rdb_werkgevernummer.Checked)
            For Each i As SelnoDor.objListWerkGever In listWerkGeversToFill
                t += 1
                lst_WerkGevers.Items.Add(i.nummer & " " & i.naam)
                ' Remembers the position of the last-opened employer. Example: if the third entry
                ' matches, t is 3 and scrollto is 2. With no match scrollto stays 0, so the first
                ' entry is selected.
                If i.nummer = instellingen.werkGeverLaatstGeopend Then
                    scrollto = t - 1
                End If
            Next
            ' Setting SelectedIndex raises SelectedIndexChanged, which writes the selected number
            ' back into WgNr and werkGeverLaatstGeopend.
            If lst_WerkGevers.Items.Count > 0 Then lst_WerkGevers.SelectedIndex = scrollto
        Catch ex As Exception
            ErModule = "Wkr - frmWgkies - FillListWerkgevers"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_WerkGevers.DoubleClick
        Try
            CmdOpen_Click(sender, e)
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_DoubleClick"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_GotFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles lst_WerkGevers.GotFocus
        Try
            Fase = 0
            ErBnaam = ""
            searchFor = ""
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_GotFocus"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkGevers.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' The list box raises KeyDown, then KeyPress, then KeyUp for a key, so this flag is
            ' already set when KeyUp decides whether to search.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                    e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                useSearch = False
            Else
                useSearch = True
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lst_WerkGevers.KeyPress
        Try
            ' Only digits are collected, and Handled stops the list box from also using them for
            ' its own item lookup. Letters pass through unchanged.
            If e.KeyChar >= "0" And e.KeyChar <= "9" Then
                searchFor = searchFor & e.KeyChar
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_keyPress"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lst_WerkGevers.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            ' The search starts once three digits are collected. Example: typing 1, 2, 3 gives
            ' "123" and searches on the third KeyUp. A fourth digit makes "1234", which still
            ' passes the length test and searches again.
            If searchFor.Length >= 3 And useSearch Then
                SelectItem(lst_WerkGevers, searchFor, 3)
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_keyUp"
            ErPres()
        End Try
    End Sub
    Private Sub lst_WerkGevers_SelectedIndexChanged() Handles lst_WerkGevers.SelectedIndexChanged
        Try
            If lst_WerkGevers.SelectedIndex = -1 Then Exit Sub
            ' The employer number is taken as the first three characters of the item text "nummer
            ' naam". Text shorter than three characters raises an exception, which is handled by
            ' the catch below.
            WgNr = lst_WerkGevers.Text.Substring(0, 3)
            instellingen.werkGeverLaatstGeopend = WgNr
        Catch ex As Exception
            ErModule = "WKR - frmWgKies - lst_WerkGevers_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub
    Private Sub FrmKies_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Fase = 0
        ErBnaam = ""
        Try
            ' Enter is turned into Tab to move focus. SuppressKeyPress stops the Enter from also
            ' reaching the focused control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.renvofen.nl/kennisbank/werkkostenregeling-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgkies - FrmKies_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub Rdb_werkgevernummer_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdb_werkgevernummer.CheckedChanged
        Try
            ' Only this button's event is handled. The stored setting is "0" when it is checked
            ' and "1" otherwise, which is what Load tests with Val.
            WerkGeverSorteer(Rdb_werkgevernummer.Checked)
            If Not formLoad Then FillListWerkgevers()
            If Rdb_werkgevernummer.Checked Then
                instellingen.werkGeverVolgorde = "0"
            Else
                instellingen.werkGeverVolgorde = "1"
            End If
        Catch ex As Exception
            ErModule = "Wkr - frmWgKies - Rdb_werkgevernummer_CheckedChanged_1"
            ErPres()
        End Try
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Try
            instellingen.WriteFile(gebruiker)
            QuitApplication()
        Catch ex As Exception
            ErModule = "WKR - FrmWgKies - CmdExit_click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOpen.Click
        Try
            ' Fase is raised before each step, so the value current when an exception reaches the
            ' handler marks the last step started.
            Fase = 3
            If instellingen.multiUser = "199959" Then
                Dim allowed As Boolean = True
                ' In the multi-user case, the selected number is checked against four blocked
                ' entries. Any match shows the message and leaves this form open without resetting
                ' state.
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked1 _
                            Then allowed = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked2 _
                            Then allowed = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked3 _
                            Then allowed = False
                If lst_WerkGevers.Text.Substring(0, 3) = gebruiker.administratieBlocked4 _
                            Then allowed = False
                If allowed = False Then
                    MessageBox.Show("U heeft geen toegang tot deze administratie")
                    Me.Refresh()
                    Exit Sub
                End If
            End If
            Fase = 4
            Nulstellen()

            Fase = 5
            ' Left returns the whole text when it is shorter than three characters, whereas
            ' Substring above would throw.
            WgNr = Strings.Left(lst_WerkGevers.Text, 3)
            ErIsGewijzigd = False

            Fase = 9
            instellingen.werkGeverLaatstGeopend = WgNr



            Fase = 11
            FrmWkrHfd.Show()
            ' The form is hidden, not closed, so FormClosed does not run when an employer is
            ' opened.
            Me.Hide()
        Catch ex As Exception
            ErModule = "WKR - frmWgkies - CmdOpen_Click"
            ErPres()
        End Try
    End Sub

    Private Sub SetFormHeightControls()
        Try
            Dim verhoging As Integer = 12
            Dim scherm40 As Boolean = False
            Fase = 0
            ErBnaam = ""
            ' The height depends on the full cached count, not on a filtered list. Fewer than 11
            ' entries give 147. From 30 entries it is 400 and the form is centred vertically. In
            ' between it grows by 12 per entry above 9; for example 20 entries give 147 + 12 × 11
            ' = 279, and 29 give 387.
            If listWerkGevers.Count < 11 Then
                lst_WerkGevers.Height = 147
                scherm40 = False
            ElseIf listWerkGevers.Count >= 30 Then
                lst_WerkGevers.Height = 400
                scherm40 = True
            Else
                Dim verhoog As Integer = listWerkGevers.Count - 9
                lst_WerkGevers.Height = 147 + verhoging * verhoog
                scherm40 = False
            End If
            FraWgVolg.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            FraWgVolg.Top = lst_WerkGevers.Top + lst_WerkGevers.Height + 20
            ' The order frame is placed 20 pixels below the list, and the form ends 125 pixels
            ' below the frame's top.
            Me.Height = FraWgVolg.Top + 125

            If scherm40 Then
                Dim screen4 As Screen = Screen.FromControl(CType(Me, Control))
                ' Keeps the current X position and sets Y so the form's middle lines up with the
                ' middle of the working area of the screen that holds it.
                If scherm40 Then Me.Location = New Point((Me.Location.X), screen4.WorkingArea.Top + CInt(screen4.WorkingArea.Height / 2 - Me.Height / 2))
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgkies - SetFormHeightControls"
            ErPres()
        End Try
    End Sub

    Private Sub txt_Zoek_TextChanged(sender As Object, e As EventArgs) Handles txt_Zoek.TextChanged
        Try
            ' Clearing the box shows the cached list again. Any other text shows only the entries
            ' that FindWerkGevers accepts.
            If txt_Zoek.Text.Length = 0 Then
                FillListWerkgevers()
            Else
                Dim foundwerkgevers = listWerkGevers.FindAll(AddressOf FindWerkGevers)
                FillListWerkgevers(foundwerkgevers)
            End If
        Catch ex As Exception
            ErModule = "WKR - frmWgkies - txt_Zoek_TextChanged"
            ErPres()
        End Try
    End Sub
    Private Function FindWerkGevers(werkGever As SelnoDor.objListWerkGever) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            ' In VB, comparing a String with Nothing by = is also True for an empty string.
            ' Entries without a name are therefore excluded even when their number would match.
            If werkGever.naam = Nothing Then
                Return False
            End If
            ' The match is a case-insensitive substring test on number or name. For example, "12"
            ' matches number 312 or any name containing "12".
            If werkGever.nummer.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            End If
            If werkGever.naam.ToUpper.IndexOf(txt_Zoek.Text.ToUpper) <> -1 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "WKR - frmWgkies - FindWerkgevers"
            ErPres()
            Return False
        End Try
    End Function
End Class
