' Lets the user pick one or more payslip bookings of one employee and hand them to a print form,
' either as a salary specification or as a cost-price overview. On load, employee data is read and
' bookings are fetched one by one until a "LEEG" marker, filling the list view and the shared
' arrays SK and DS at matching positions. Both print buttons rebuild DS from the selection, clear
' shared totals, let PrintEen or PrintVeel fill a list of objSalarisSpecificatie, then hide this
' form and open a print form with that list. Most handlers reset Fase and ErBnaam first and, on an
' exception, set ErModule and call ErPres.
Option Explicit On

Imports SelnoDor

Public Class frm_01Keuze

    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0 : ErBnaam = ""

            ' The user settings are written only on this path; closing then runs FormClosing,
            ' which shows the employee selection form again.
            ErBnaam = gebruiker.loginNaam
            instellingen.WriteFile(gebruiker)
            Me.Close()

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - cmd_Terug_Click"
            Call ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Unlike cmd_Terug, this exit path writes no user settings and hands the employee
            ' selection form's name to CloseForm before closing itself.
            Call CloseForm("frm_01EmployeeKies")
            Me.Close()

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - cmd_Einde_Click"
            Call ErPres()
        End Try
    End Sub

    Private Sub frm_01Keuze_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '--------------------------------------------------------------
        Try
            Fase = 0 : ErBnaam = ""
            ' FormClosing runs for every way this form closes, so the hidden employee selection
            ' form comes back unless the whole application is quitting.
            If Not quitingApplication Then
                Application.OpenForms.Item("frm_01EmployeeKies").Visible = True
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - frm_01Keuze_FormClosing"
            Call ErPres()
        End Try
    End Sub

    Private Sub frm_01Keuze_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0 : ErBnaam = ""

            ' ENTER as TAB
            If e.KeyCode = Keys.Enter Then
                ' Enter is turned into a Tab keystroke so focus moves to the next control.
                SendKeys.Send("{TAB}")

            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/printen-logisal")

            ElseIf (e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A) Then
                ' Ctrl+A selects every row of the slip list, which the print buttons then treat as
                ' a multiple selection.
                Call SelectAll(lvw_Slips)
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_01Keuze_KeyDown"
            Call ErPres()
        End Try
    End Sub

    Private Sub frm_01Keuze_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '---------------------------------------------------------------

        Try
            Fase = 0 : ErBnaam = ""

            ' The window title carries ditJaar, so it shows which year's slips are listed.
            Me.Text = "Printen salarisspecificaties " + ditJaar.ToString

            Call SetToolTips()

            ' KiesSlip fills lvw_Slips, SK and DS from the slip file of WgNr and EmpNr; the labels
            ' below read WG and Emp afterwards.
            Call LeesEmpStam()
            Call KiesSlip()

            lbl_Werkgever1.Text = WG(1)
            lbl_Werknemer1.Text = Emp(1)
            ' Values 100 to 130 are kept; anything else falls back to 101, also when WG(17) is
            ' shorter than three characters.
            If Val(Mid(WG(17), 1, 3)) >= 100 And Val(Mid(WG(17), 1, 3)) <= 130 Then
                txt_Layout.Text = WG(17).Substring(0, 3)
            Else
                txt_Layout.Text = "101"
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - frm_01Keuze_Load"
            Call ErPres()
        End Try
    End Sub

    Private Sub cmd_WijzigLayout_Click(sender As Object, e As EventArgs) Handles cmd_WijzigLayout.Click
        '-------------------------------------------------------------------
        Dim InputBox As InputBox
        Dim List As Integer
        Dim Input As String
        Dim prompt As String
        Dim waarde As String = ""

        ' List starts at 0, outside 101 to 130, so the loop below always asks at least once.
        InputBox = New InputBox()
        Try
            Fase = 0 : ErBnaam = ""

            prompt = "Uw keuze staat nu op lay-out " + txt_Layout.Text + Environment.NewLine _
                & "Uw wijziging hier geldt slechts voor één slip." & Environment.NewLine _
                & "Als u definitief wilt wijzigen dan verwijzen wij u naar" & Environment.NewLine _
                & "werkgever." & Environment.NewLine _
                & "Geef een nummer van 101 tot 130:"

            ' call the InputBox.ShowDialog method and use
            ' the Return enumeration to show the correct
            ' icon determined by the DialogResult returned.
            Do While (List < 101 Or List > 130)
                If InputBox.ShowDialog(applicationTitle, prompt, "", waarde, False, 0, 0) = DialogResult.Cancel Then
                    Exit Sub
                Else
                    ' A failed parse leaves List at 0, so the question is repeated: "abc" asks
                    ' again, "125" ends the loop, and Cancel leaves the layout unchanged.
                    Integer.TryParse(waarde, List)
                End If
            Loop

            txt_Layout.Text = List.ToString
            ' The chosen number also replaces WG(17) in memory before GetLayout applies it to the
            ' slips.
            WG(17) = List.ToString
            Call GetLayout(ConvertToInt32(txt_Layout.Text))               ' Geef slips de juiste lay-out

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - cmd_WijzigLayout_Click"
            Call ErPres()
        End Try

    End Sub

    Private Sub cmd_SalarisSpecificatie_Click(sender As Object, e As EventArgs) Handles cmd_SalarisSpecificatie.Click
        '------------------------------------------------------------------------   
        Dim SalarisSpecificatie As New List(Of objSalarisSpecificatie)
        Dim DSPrevious(3000, 2) As String
        Dim frmPrintenSlipsFile As frm_01PrintSlipFile


        Try
            Fase = 0 : ErBnaam = ""

            ' Without a selected row there is nothing to print, so the user is told and nothing is
            ' cleared.
            If lvw_Slips.SelectedItems.Count = 0 Then
                Dim vraag = MessageBox.Show("Selecteer eerst een regel (c.q. een salarisspecificatie)", "Geen selectie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Wensslips vormen
            Me.Cursor = Cursors.WaitCursor

            ' Array.Clear counts elements across all dimensions, so 9003 is the full size of a
            ' (3000, 2) array like DSPrevious; Cum, ResC and PR are cleared so that no totals from
            ' an earlier print remain.
            Array.Clear(DS, 0, 9003)
            Array.Clear(Cum, 0, 41)
            Array.Clear(ResC, 0, 10)
            Array.Clear(PR, 0, 408)

            ' DS is refilled from row 1 with only the selected slips: column 1 is the same slip
            ' file for every row, column 2 is the slip name from list column 5, which FillListView
            ' fills with SL(1, 4). Selecting two rows gives DSteller = 2.
            DSteller = 0
            For Each idx As Integer In lvw_Slips.SelectedIndices
                DSteller += 1
                DS(DSteller, 1) = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"        ' dir\wgnrsl####.DAT
                DS(DSteller, 2) = lvw_Slips.Items(idx).SubItems(5).Text                 ' Neem de slipnamen uit de listview
            Next

            ' de eventuele oude cumulatieven en reserveringen proberen terug te halen
            Fase = 20
            ' onderdeelKostPrijs is False here and True in cmd_KostPrijs, which marks the kind of
            ' print for the routines called next.
            printVerschillendeWerkGevers = False
            onderdeelKostPrijs = False
            Call CumulatievenReserveringen()
            If lvw_Slips.SelectedItems.Count = 1 Then        ' 1 regel
                ' SK is filled from index 1 in KiesSlip in the same order as the list rows, so
                ' list index 0 maps to SK(1).
                WensSlip = SK(lvw_Slips.SelectedIndices(0) + 1)
                Call PrintEen(SalarisSpecificatie) ' een regel
            Else
                Call PrintVeel(SalarisSpecificatie) ' veel regels
            End If
            ' The form is only hidden; VanForm records that the print form was opened from here.
            Me.Visible = False
            VanForm = "Keuze"

            frmPrintenSlipsFile = New frm_01PrintSlipFile
            ' Doorgeven SalarisSpecificatie object
            frmPrintenSlipsFile.SetSalarisSpecificatie = SalarisSpecificatie
            frmPrintenSlipsFile.Show()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - cmd_SalarisSpecificatie_Click"
            ' The wait cursor is reset here too, because an exception skips the reset after Show.
            Me.Cursor = Cursors.Default
            Call ErPres()
        End Try

    End Sub

    Private Sub cmd_KostPrijs_Click(sender As Object, e As EventArgs) Handles cmd_KostPrijs.Click
        Dim kostPrijsSpecificatie As New List(Of objSalarisSpecificatie)

        Dim frmKostPrijsFile As frm_01PrintKostPrijs

        Try
            Fase = 0 : ErBnaam = ""

            If lvw_Slips.SelectedItems.Count = 0 Then
                Dim vraag = MessageBox.Show("Selecteer eerst een regel (c.q. een salarisspecificatie)", "Geen selectie", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Fase = 16
            ' Only DS is cleared at this point; the totals are cleared further down, just before
            ' printing.
            Array.Clear(DS, 0, 9003)                                    ' DS wordt opnieuw gevuld met alleen de uitgezochte slips

            ' Selectie
            ' Neem nu in DS alleen de slips op < let nog op de 3 substrings >
            Fase = 18
            DSteller = 0
            For Each idx As Integer In lvw_Slips.SelectedIndices
                DSteller += 1
                ' Selected list index idx takes the file name and the slip name from that list
                ' entry.
                DS(DSteller, 1) = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"            ' Neem alleen de gevraagde filenamen op
                DS(DSteller, 2) = lvw_Slips.Items(idx).SubItems(5).Text            ' Neem de slipnamen uit de listview
            Next
            ' product=kostprijs en salaris bruto nodig
            Fase = 20
            printVerschillendeWerkGevers = False
            ' Unlike the salary specification path, this one clears Co instead of PR and does not
            ' call CumulatievenReserveringen.
            onderdeelKostPrijs = True
            Array.Clear(Cum, 0, 41)
            Array.Clear(ResC, 0, 10)
            Array.Clear(Co, 0, 1005)
            If lvw_Slips.SelectedItems.Count = 1 Then        ' 1 regel                       
                ' Same mapping as for the salary specification: list index 0 takes SK(1).
                WensSlip = SK(lvw_Slips.SelectedIndices(0) + 1)
                Call PrintEen(kostPrijsSpecificatie) ' een regel
            Else
                Call PrintVeel(kostPrijsSpecificatie) ' veel regels
            End If
            Me.Visible = False
            VanForm = "Keuze"

            frmKostPrijsFile = New frm_01PrintKostPrijs
            ' Doorgeven SalarisSpecificatie object
            frmKostPrijsFile.SetkostPrijsSpecificatie = kostPrijsSpecificatie
            frmKostPrijsFile.Show()

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - cmd_KostPrijs_Click"
            Me.Cursor = Cursors.Default
            Call ErPres()
        End Try

    End Sub

    Private Sub KiesSlip()
        '-----------------------------------------------------------
        Dim slipNummer As Integer = 0
        Dim boekn As Integer
        Dim AlgheelGelezen As Boolean
        Dim Laatste As Integer

        Try
            Fase = 0 : ErBnaam = ""

            BoeknEind = False
            ' The slip file is opened before bookings are read one by one from it.
            AlgheelGelezen = LeesSlipFile(WgNr, EmpNr)
            Laatste = lsfLaatste
            Oude = ErBnaam
            ' Bookings are numbered from 1; LeesBoeking loads booking boekn into SL and the "LEEG"
            ' marker in SL(1, 1) ends the loop. With three bookings, boekn reaches 4, SK(1) to
            ' SK(3) are filled and DSteller ends at 3.
            While Not BoeknEind
                boekn += 1
                Call LeesBoeking(boekn)
                If SL(1, 1) = "LEEG" Then            ' EOF-sl+wgnrempnr
                    BoeknEind = True
                Else                                ' Neem alle slips mee 
                    ' The list row is added in the same pass that fills SK and DS, which keeps row
                    ' index + 1 equal to the SK and DS index.
                    Call FillListView()
                    slipNummer += 1
                    ' SL(1, 4) is the slip name; it goes into SK, into DS column 2 and into list
                    ' column 5.
                    SK(slipNummer) = SL(1, 4)
                    DS(slipNummer, 1) = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
                    DS(slipNummer, 2) = SL(1, 4)
                    DSteller = slipNummer
                End If
            End While

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - KiesSlip"
            Call ErPres()
        End Try
    End Sub
    Private Sub FillListView()
        Dim NewLvwItem As ListViewItem
        '--------------------------------------
        Try
            Fase = 0 : ErBnaam = ""

            ' The first column shows SL(1, 2), passed to AddCharToString with "0", a length of 3
            ' and the prepend option.
            NewLvwItem = New ListViewItem(AddCharToString(SL(1, 2), "0", 3, GeneralFunctions.StartPosition.prepend, 0))
            lvw_Slips.Items.Add(NewLvwItem)
            ' SubItems
            NewLvwItem.SubItems.Add(SL(1, 3))
            NewLvwItem.SubItems.Add(GeneralFunctions.FormatNumber(SL(3, 5), 2, False, False, False, 0))
            NewLvwItem.SubItems.Add(SL(20, 1))                      ' Aantal
            NewLvwItem.SubItems.Add(GeneralFunctions.FormatNumber(SL(20, 3), 2, False, False, False, 0))        ' Tijdsbesteding
            ' This is subitem index 5, the column both print buttons read the slip name from.
            NewLvwItem.SubItems.Add(SL(1, 4))
            ' Substring(9, 4) throws when SL(2, 5) is shorter than 13 characters; the inner catch
            ' swallows it, so the row simply lacks its last column instead of reaching ErPres.
            Try
                NewLvwItem.SubItems.Add(SL(2, 5).Substring(9, 4))
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - FillListView"
            Call ErPres()
        End Try
    End Sub

    Private Sub lvw_Slips_DoubleClick(sender As Object, e As EventArgs) Handles lvw_Slips.DoubleClick
        '-----------------------------------------------------------------------------------------

        Try
            Fase = 0 : ErBnaam = ""
            ' A double click on empty space selects nothing and is ignored, so no "select a row
            ' first" message appears.
            If lvw_Slips.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            ' A double click prints through the salary specification button, with the same
            ' clearing and form switch.
            cmd_SalarisSpecificatie.PerformClick()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - lvw_Slips_DoubleClick"
            Call ErPres()
        End Try
    End Sub

    Private Sub SetToolTips()
        Dim toolTipheader As ToolTip

        ' One ToolTip instance serves all three controls.
        toolTipheader = New ToolTip()

        Try
            toolTipheader.SetToolTip(cmd_SalarisSpecificatie, "Printen salarisspecificatie (eerst op scherm) of pdf of e-mailen")
            toolTipheader.SetToolTip(cmd_KostPrijs, "Printen Bruto/Netto en Kostprijs en Subsidies (eerst op scherm)")
            toolTipheader.SetToolTip(lvw_Slips, "Meervoudige selectie met Ctrl of Shift Click")
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_01Keuze - SetToolTips"
            Call ErPres()
        End Try
    End Sub

    Private Sub lvw_Slips_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvw_Slips.SelectedIndexChanged

    End Sub
End Class
