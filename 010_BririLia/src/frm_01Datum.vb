' Lists payroll slips whose production date falls within a chosen date range and prints the
' selected ones as salary specifications or cost-price overviews. cmd_Selecteer_Click walks every
' employer and employee and calls KiesSlip, which adds each matching slip to the list view and to
' the shared DS table. The print buttons call PrintActions, which backs up DS into RE, narrows DS
' to the selection, loads employer data and prints. It then opens the result form. ResetSettings
' copies RE back into DS afterwards, so the list rows and DS rows line up again.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frm_01Datum
    ''' <summary>
    ''' Never read in the code shown here.
    ''' </summary>
    Private startZoeken As Boolean = False
    ''' <summary>
    ''' Row i holds the three DS columns of the slip shown at list index i-1; rows start at 1, like
    ''' DS.
    ''' </summary>
    Private RE(3000, 2) As String  ' Voor het resetten van PrintenSlipsGeneral.DS
    ''' <summary>
    ''' Set after each search to the list item count and used as the upper bound when copying
    ''' between DS and RE.
    ''' </summary>
    Private totaalSlipsGevonden As Integer = 0

    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Setting this before Close stops the FormClosing handler from showing the employee
            ' selection form again.
            quitingApplication = True
            Me.Close()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Closes only this form; FormClosing then makes the employee selection form visible again.
    ''' </summary>
    Private Sub cmd_Terug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - cmd_Terug_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Prints a salary specification for each selected slip; the cost-price button follows the same
    ''' path with onderdeelKostPrijs set to True.
    ''' </summary>
    Private Sub cmd_SalarisSpecificatie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SalarisSpecificatie.Click
        Try
            Fase = 0
            ErBnaam = ""
            If lvw_Slips.SelectedItems.Count = 0 Then
                MessageBox.Show("Selecteer eerst één of meerdere regels (c.q. salarisspecificaties)", "Geen selectie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            ' The shared accumulator arrays are cleared before each print run so totals from an
            ' earlier run do not carry over.
            Array.Clear(Cum, 0, 41)
            Array.Clear(ResC, 0, 10)
            Array.Clear(PR, 0, 408)
            onderdeelKostPrijs = False
            VanForm = "Datum"
            PrintActions()
            ' Must follow PrintActions, because PrintActions leaves DS holding only the selected
            ' slips.
            ResetSettings()
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            ErModule = "PrintenSlips-frm_Datum-cmd_SalarisSpecificatie_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills SalarisSpecificatie through PrintEen or PrintVeel and hands the list to the result
    ''' form. onderdeelKostPrijs chooses that form. Callers must call ResetSettings afterwards to
    ''' restore DS from RE.
    ''' </summary>
    Private Sub PrintActions()
        Dim SalarisSpecificatie As New List(Of objSalarisSpecificatie)
        Try
            Fase = 0
            ErBnaam = ""
            If lvw_Slips.SelectedItems.Count = 1 Then
                Dim SlipNaam, WerkgNaam, SlipDatum As String
                Fase = 14
                ' DS is backed up before it is overwritten so that ResetSettings can restore the
                ' full search result.
                For i As Integer = 1 To totaalSlipsGevonden
                    RE(i, 0) = DS(i, 0)
                    RE(i, 1) = DS(i, 1)
                    RE(i, 2) = DS(i, 2)
                Next
                Fase = 7
                ' List indices start at 0 and DS rows at 1, hence the +1. This works because
                ' KiesSlip adds the list item and the DS row in the same step.
                SlipNaam = DS(lvw_Slips.SelectedIndices.Item(0) + 1, 0)
                WerkgNaam = DS(lvw_Slips.SelectedIndices.Item(0) + 1, 1)
                SlipDatum = DS(lvw_Slips.SelectedIndices.Item(0) + 1, 2)
                ' Array.Clear on a two-dimensional array counts elements row by row, so this
                ' clears the first 9003 elements across all three columns.
                Array.Clear(DS, 0, 9003)
                DS(1, 0) = SlipNaam
                DS(1, 1) = WerkgNaam
                DS(1, 2) = SlipDatum
                Fase = 10
                WensSlip = DS(1, 2)
                ' Column 0 holds the employer number followed by the employee number. "0120345"
                ' gives WgNr "012" and EmpNr "0345".
                WgNr = DS(1, 0).Substring(0, 3)
                EmpNr = DS(1, 0).Substring(3)
                LeesWgStam()
                LeesReserveringen(WgNr)
                LeesWgAfd()
                Dim myLayout As Integer
                ' The first three characters of WG(17) select the layout, and the String is
                ' converted to Integer implicitly. "115..." gives 115, and a shorter value gives
                ' the default 101.
                If WG(17).Length >= 3 Then
                    myLayout = WG(17).Substring(0, 3)
                Else
                    myLayout = 101
                End If
                ' Values outside 101 to 130 fall back to 101. For example, "250" becomes 101.
                If myLayout < 101 Or myLayout > 130 Then myLayout = 101
                GetLayout(myLayout)
                LeesEmpStam()
                Fase = 20
                LeesLoonKode(WgNr)
                CumulatievenReserveringen()
                PrintEen(SalarisSpecificatie)
            Else
                Dim werkgever As String
                Fase = 14
                ' Same backup as in the single-selection branch.
                For i As Integer = 1 To totaalSlipsGevonden
                    RE(i, 0) = DS(i, 0)
                    RE(i, 1) = DS(i, 1)
                    RE(i, 2) = DS(i, 2)
                Next
                Fase = 16
                Array.Clear(DS, 0, 9003)
                Fase = 18
                DSteller = 0
                ' Only columns 1 and 2 are copied, packed into DS rows 1 to DSteller in the order
                ' of the selected indices.
                For Each Select_Index As Integer In lvw_Slips.SelectedIndices
                    DSteller += 1
                    DS(DSteller, 1) = RE(Select_Index + 1, 1)
                    DS(DSteller, 2) = RE(Select_Index + 1, 2)
                Next
                Fase = 20
                printVerschillendeWerkGevers = False
                ' The employer number is read from the slip file path, which ends in WgNr & "SL" &
                ' EmpNr & ".dat". For "...\012\012SL0345.dat" the last 13 characters are
                ' "012SL0345.dat" and the first three are "012". This relies on EmpNr having four
                ' characters, as cmd_Selecteer_Click guarantees.
                werkgever = DS(1, 1).Substring(DS(1, 1).Length - 13, 3)
                Fase = 22
                ' Stops at the first slip whose employer differs from the first slip's employer.
                For z As Integer = 2 To DSteller
                    If werkgever <> DS(z, 1).Substring(DS(z, 1).Length - 13, 3) Then
                        printVerschillendeWerkGevers = True
                        Exit For
                    End If
                Next z
                ' Employer data and the layout are loaded once only when all selected slips share
                ' one employer; otherwise this step is skipped before PrintVeel.
                If printVerschillendeWerkGevers = False Then
                    WgNr = DS(1, 1).Substring(DS(1, 1).Length - 13, 3)
                    LeesWgStam()
                    LeesReserveringen(WgNr)
                    LeesWgAfd()
                    Dim myLayout As Integer
                    If WG(17).Length >= 3 Then
                        myLayout = WG(17).Substring(0, 3)
                    Else
                        myLayout = 101
                    End If
                    If myLayout < 101 Or myLayout > 130 Then myLayout = 101
                    GetLayout(myLayout)
                End If
                Fase = 30
                VanForm = "Datum"
                PrintVeel(SalarisSpecificatie)
            End If
            ' The form is hidden, not closed, so the DS and RE data stay available while the
            ' result form is open.
            Me.Visible = False
            If onderdeelKostPrijs Then
                Dim KostPrijs As New frm_01PrintKostPrijs
                KostPrijs.SetkostPrijsSpecificatie = SalarisSpecificatie
                KostPrijs.Show()
            Else
                Dim SalarisSpecificatie_obj As New frm_01PrintSlipFile
                SalarisSpecificatie_obj.SetSalarisSpecificatie = SalarisSpecificatie
                SalarisSpecificatie_obj.Show()
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_Datum-PrintActions"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same as the salary specification button, except it clears Co and sets onderdeelKostPrijs so
    ''' that PrintActions opens the cost-price form.
    ''' </summary>
    Private Sub cmd_KostPrijs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_KostPrijs.Click
        Try
            Fase = 0
            ErBnaam = ""
            If lvw_Slips.SelectedItems.Count = 0 Then
                MessageBox.Show("Selecteer eerst één of meerdere regels (c.q. salarisspecificaties)", "Geen selectie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            Array.Clear(Cum, 1, 40)
            Array.Clear(ResC, 0, 10)
            Array.Clear(Co, 0, 1005)
            onderdeelKostPrijs = True
            VanForm = "Datum"
            PrintActions()
            ResetSettings()
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_Datum-cmd_KostPrijs_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frm_01Datum_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            ' When the user goes back, the earlier employee selection form is shown again; when
            ' quitting the application it stays hidden.
            If quitingApplication = False Then
                Application.OpenForms.Item("frm_01EmployeeKies").Visible = True
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - frm_01Datum_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_Datum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter moves focus like Tab, F1 and F2 open the online help page, and Ctrl+A selects
            ' every row in the list.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/printen-logisal")
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
                SelectAll(lvw_Slips)
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_Datum_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the window title with the current year, sets the explanatory header and fills both date
    ''' fields with today's date.
    ''' </summary>
    Private Sub frm_Datum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""
            Text = "Printen salarisspecificaties " & ditJaar.ToString
            SetToolTips()
            Dim BovenregelTitel As String
            ' With this multiUser setting, the header adds a note that slips of all users are
            ' shown.
            If instellingen.multiUser = "199959" Then
                BovenregelTitel = "Het programma bewaart van alle slips de productiedatum (datum waarop u de slip gemaakt heeft). " &
                    "U kunt hier alle slips van een bepaald productietijdvak printen. Dit is met name handig als u wat correcties op een periode gemaakt heeft." & Environment.NewLine &
                    "U kunt nader selecteren met Click en Ctrl-Click en Shift-Click" & Environment.NewLine &
                    "Let op: In de multi-user versie worden hier de slips van alle gebruikers getoond."
            Else
                BovenregelTitel = "Het programma bewaart van alle slips de productiedatum (datum waarop u de slip gemaakt heeft). " &
                    "U kunt hier alle slips van een bepaald productietijdvak printen. Dit is met name handig als u wat correcties op een periode gemaakt heeft." & Environment.NewLine &
                    "U kunt nader selecteren met Click en Ctrl-Click en Shift-Click"
            End If
            lbl_FormTitle.Text = BovenregelTitel
            lgs_ProductieDatum.AddValue(Date.Today, False)
            lgs_ProductieDdTm.AddValue(Date.Today, False)
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_Datum-cmd_KostPrijs_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Scans the bookings of the current WgNr and EmpNr and adds each slip whose production date is
    ''' within the range to the list view and DS. DSteller is not reset here, so rows pile up across
    ''' calls until cmd_Selecteer_Click resets it.
    ''' </summary>
    Private Sub KiesSlip()
        Try
            Fase = 0
            ErBnaam = ""
            Dim ProductieDatum As String
            Dim boekingsTeller As Integer
            Dim slipGekozen As Boolean
            slipGekozen = False
            Dim datumVan As String = lgs_ProductieDatum.Text
            Dim datumTm As String = lgs_ProductieDdTm.Text
            BoeknEind = False
            ' Nummer en naam werkgever is voor alleen naam en nummer, niets aan te passen!
            LeesSlipFile(WgNr, EmpNr)
            ' The loop ends at the first booking whose SL(1,1) is "LEEG", which marks the end of
            ' the slip file.
            Do Until BoeknEind = True
                boekingsTeller += 1
                LeesBoeking(boekingsTeller)
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                Else
                    Try
                        ' The production date is the text before the first space in SL(1,4). If
                        ' there is no space, IndexOf returns -1, Substring throws, and the inner
                        ' Catch skips that booking.
                        ProductieDatum = SL(1, 4).Substring(0, SL(1, 4).IndexOf(" "))
                        If IsDate(ProductieDatum) And IsDate(datumVan) And IsDate(datumTm) Then
                            ' Both range ends are inclusive, so a date range of 01-03 to 01-03
                            ' still matches slips made on that day.
                            If CDate(ProductieDatum) >= CDate(datumVan) And CDate(ProductieDatum) <= CDate(datumTm) Then
                                Dim PrintItem As New ListViewItem(WgNr)
                                PrintItem.SubItems.Add(EmpNr)
                                PrintItem.SubItems.Add(AddCharToString(SL(1, 2), "0", 3, GeneralFunctions.StartPosition.Left, 0))
                                PrintItem.SubItems.Add(SL(1, 3))
                                PrintItem.SubItems.Add(FormatNumber(SL(3, 5), 2, False, False, False, 0))
                                PrintItem.SubItems.Add(SL(20, 1))
                                PrintItem.SubItems.Add(FormatNumber(SL(20, 3), 2, False, False, False, 0))
                                PrintItem.SubItems.Add(SL(1, 4))
                                lvw_Slips.Items.Add(PrintItem)
                                DSteller += 1
                                DS(DSteller, 0) = WgNr & EmpNr
                                ' PrintActions later takes the employer number back from the end
                                ' of this path.
                                DS(DSteller, 1) = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
                                DS(DSteller, 2) = SL(1, 4)
                            End If
                        End If
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                End If
            Loop
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_Datum-KiesSlip"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch: DS, DSteller and the list items are reset before any
    ''' employer is scanned.
    ''' </summary>
    Private Sub cmd_Selecteer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Selecteer.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Both dates are required, and focus goes to the first empty field.
            If lgs_ProductieDatum.IsEmpty = True Or lgs_ProductieDdTm.IsEmpty = True Then
                MessageBox.Show("Geef datum van en datum t/m.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                If lgs_ProductieDatum.IsEmpty = True Then
                    lgs_ProductieDatum.Focus()
                Else
                    lgs_ProductieDdTm.Focus()
                End If
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            ' Dit levert de WGDex array op
            LeesWgDex()
            DSteller = 0
            Array.Clear(DS, 0, 9003) 'DatumSelect array
            lvw_Slips.Items.Clear()

            If instellingen.multiUser = "199959" Then
                ' A user limited to one employer only has that employer scanned; LeesWgDex still
                ' runs first.
                If gebruiker.alleenToegangTot <> Nothing Then
                    WgNr = gebruiker.alleenToegangTot
                    LeesEmpDex()
                    ' A werkNemerVolgorde of 0 gives CBool False, so True is passed, and any other
                    ' number passes False.
                    WerkNemerSorteer(Not CBool(ConvertToInt32(instellingen.werkNemerVolgorde)))
                    For i As Integer = 1 To EmpLaatste
                        EmpNr = EmpDex(i).Substring(0, 4)
                        KiesSlip()
                    Next i
                Else
                    ' Every employer is scanned except those in the user's four blocked slots.
                    For j As Integer = 1 To WGDexlaatste
                        WgNr = WGdex(j).Substring(0, 3)
                        If gebruiker.administratieBlocked1 <> WgNr And
                                    gebruiker.administratieBlocked2 <> WgNr And
                                    gebruiker.administratieBlocked3 <> WgNr And
                                    gebruiker.administratieBlocked4 <> WgNr Then
                            LeesEmpDex()
                            WerkNemerSorteer(Not CBool(ConvertToInt32(instellingen.werkNemerVolgorde)))
                            For i As Integer = 1 To EmpLaatste
                                EmpNr = EmpDex(i).Substring(0, 4)
                                KiesSlip()
                            Next i
                        End If
                    Next j
                End If
            Else
                For j As Integer = 1 To WGDexlaatste
                    WgNr = WGdex(j).Substring(0, 3)
                    LeesEmpDex()
                    WerkNemerSorteer(Not CBool(ConvertToInt32(instellingen.werkNemerVolgorde)))
                    For i As Integer = 1 To EmpLaatste
                        EmpNr = EmpDex(i).Substring(0, 4)
                        KiesSlip()
                    Next i
                Next j
            End If
            ' If nothing matched, both date fields are reset and focus returns to the start date.
            If DSteller = 0 Then
                MessageBox.Show("Geen slips gevonden die dan gemaakt zijn.", "LogiSal Printen Slips", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lgs_ProductieDatum.Reset(False)
                lgs_ProductieDdTm.Reset(False)
                lgs_ProductieDatum.Focus()
            Else
                totaalSlipsGevonden = lvw_Slips.Items.Count
            End If
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_Datum-cmd_Selecteer_Click"
            ErPres()
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a row does the same as the salary specification button.
    ''' </summary>
    Private Sub lvw_Slips_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvw_Slips.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            If lvw_Slips.SelectedItems.Count = 0 Then Exit Sub
            cmd_SalarisSpecificatie.PerformClick()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - lvw_Slips_DoubleClick"
            ErPres()
        End Try
    End Sub

#Region "Overige Private Procedures"

    Private Sub SetToolTips()
        Dim T As New ToolTip
        Try
            Fase = 0
            ErBnaam = ""
            T.SetToolTip(cmd_SalarisSpecificatie, "Print de geselecteerde slipfiles")
            T.SetToolTip(cmd_KostPrijs, "Print de geselecteerde slipfiles")
            T.SetToolTip(lvw_Slips, "Meervoudige selectie met Ctrl of Shift Click")
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - SetToolTips"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection and copies the RE backup back into DS rows 1 to totaalSlipsGevonden, so
    ''' that list index i again matches DS row i+1.
    ''' </summary>
    Private Sub ResetSettings()
        Try
            Fase = 0
            ErBnaam = ""
            lvw_Slips.SelectedItems.Clear()
            For i As Integer = 1 To totaalSlipsGevonden
                DS(i, 0) = RE(i, 0)
                DS(i, 1) = RE(i, 1)
                DS(i, 2) = RE(i, 2)
            Next
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_Datum - ResetSettings"
            ErPres()
        End Try
    End Sub

#End Region

End Class
