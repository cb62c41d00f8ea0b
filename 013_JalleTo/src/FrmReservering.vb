' Lets the user choose, per reservation, how much to pay out or release, and records those choices
' in shared arrays that other modules use after the form closes. On load, FlexGridVul fills the
' grid with the qualifying reservations. A click on a row stores the chosen reservation in RS and
' opens a context menu. The menu items either mark a full payout with "*" or open an input panel
' whose amount CmdUitv writes into ResPay. Every handler sets Fase and ErBnaam and sends
' exceptions to ErPres together with a module label.
Imports LogiSal.GeneralFunctions
Imports SelnoDor
Public Class FrmReservering
    ''' <summary>
    ''' Reservation number (1 to 9) that the menu actions act on. It starts at 1 on load and is
    ''' replaced by the value in column 0 of the clicked row.
    ''' </summary>
    Dim RS As Integer
    ''' <summary>
    ''' 1-based grid row of the last click. This can differ from RS, because rows exist only for
    ''' reservations that qualify.
    ''' </summary>
    Dim FgResNr As Integer
    Dim SelRow As Integer

    ''' <summary>
    ''' Status marks that this form was the one just closed. Oude receives the payout value of
    ''' reservation 1 for use elsewhere.
    ''' </summary>
    Private Sub FrmReservering_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyClass.FormClosed
        Status = "VanFrmReservering"
        Dim AntC As Boolean = VrijValAlles(1)
        Oude = ResPay(1)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the shared reservation arrays. It is called again after every payout
    ''' change so that the last column shows the current ResPay value.
    ''' </summary>
    Sub FlexGridVul()
        Try
            ' Fase is a shared step marker. Because it is updated as the method advances, a
            ' failure leaves the last step reached in it.
            Fase = 0
            ErBnaam = ""
            FG4.Rows.Clear()
            Fase = 4
            Dim tR As Integer
            Dim nCount As Integer = 0
            For tR = 1 To 9                                               ' vul alleen de actieve reserveringen in
                If tR = 9 Then
                    Oude = ""
                End If
                ' Oude is used as a J/N flag. A reservation is shown only if it is not "N" in
                ' ResStam(tR,1), the matching Emp(110+tR) entry starts with "J", and
                ' ResStam(tR,15) lies between 100 and 200 inclusive. For example, "150" passes,
                ' while "250" or an empty value (Val gives 0) fails.
                Oude = "J"
                If ResStam(tR, 1) = "N" Then Oude = "N"      'niet actief
                If Emp(110 + tR).Substring(0, 1) <> "J" Then Oude = "N"
                If Val(ResStam(tR, 15)) < 100 Or Val(ResStam(tR, 15)) > 200 Then Oude = "N"
                Fase = 6
                If Oude = "J" Then                          ' vul het reserveringsscherm
                    ' Types 16, 17 and 18 are hour-based, so the amount column shows CumSn. All
                    ' other types show ResC. Both are formatted to 2 decimals.
                    If Val(ResStam(tR, 9)) = 16 Or Val(ResStam(tR, 9)) = 17 Or Val(ResStam(tR, 9)) = 18 Then
                        ' Six values per row, matching the six columns set up in
                        ' FrmReservering_Load. Column 0 holds the reservation number, which
                        ' FG4_Click reads back.
                        FG4.Rows.Add(IntegerToString(tR), ResStam(tR, 2), "E", DoubleToDecs(CumSn(tR), 2), ResStam(tR, 15), ResPay(tR))
                    Else
                        FG4.Rows.Add(IntegerToString(tR), ResStam(tR, 2), "E", DoubleToDecs(ResC(tR), 2), ResStam(tR, 15), ResPay(tR))
                    End If
                End If
            Next tR
            Fase = 8
            Fase = 11
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "FlexGridVul"
            ErPres()
            Exit Sub
        End Try
    End Sub
    Private Sub FG4_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles FG4.CellClick
    End Sub
    Private Sub FG4_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles FG4.CellContentClick
    End Sub
    ''' <summary>
    ''' Opens the input panel for a partial payout of reservation RS. The prompt asks for hours for
    ''' types 16–18 and for an amount otherwise. OK stays disabled until CmdUitv or CmdCancel closes
    ''' the panel.
    ''' </summary>
    Private Sub VrijvaluitkeringInvoerenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VrijvaluitkeringInvoerenToolStripMenuItem.Click
        Try
            Fase = 0
            ErBnaam = ""
            If Val(ResStam(RS, 9)) = 16 Or Val(ResStam(RS, 9)) = 17 Or Val(ResStam(RS, 9)) = 18 Then
                lblVrijval.Text = "Geef het aantal uren dat afgeboekt moet worden"
            Else
                lblVrijval.Text = "Geef het bedrag dat uitgekeerd moet worden"
            End If
            GVrijval.Visible = True
            lblVrijval.Visible = True
            cmdUitv.Visible = True
            cmdCancel.Visible = True
            cmdOK.Enabled = False
            GVrijval.Focus()
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "VrijvaluitkeringInvoerenToolStripMenuItem_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Marks all nine reservations for full payout, including those not shown in the grid. It then
    ''' reveals ChkVVAA so the choice can be carried into VVAlleEmps.
    ''' </summary>
    Private Sub AlleReserveringenUitkerenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleReserveringenUitkerenToolStripMenuItem.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim tR As Integer
            For tR = 1 To 9
                VrijValAlles(tR) = True
                ResPay(tR) = "*"             ' zet een asterix in de zetbestand
            Next tR
            ChkVVAA.Visible = True
            FlexGridVul()
            cmdOK.Focus()
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "AlleReserveringenUitkerenToolStripMenuItem_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Marks only the selected reservation RS for full payout, with the same "*" marker and flag as
    ''' the all-reservations action.
    ''' </summary>
    Private Sub DeHeleReserveringUitkereninclusiefDeOpbouwVanDezePeriodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeHeleReserveringUitkereninclusiefDeOpbouwVanDezePeriodeToolStripMenuItem.Click
        Try
            Fase = 0
            ErBnaam = ""
            ResPay(RS) = "*"             ' zet een asterix in de zetbestand
            VrijValAlles(RS) = True
            ChkVVAA.Visible = True
            FlexGridVul()
            cmdOK.Focus()
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "DeHeleReserveringUitkereninclusiefDeOpbouwVanDezePeriodeToolStripMenuItem_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    Private Sub FG4_CellErrorTextNeeded(sender As Object, e As DataGridViewCellErrorTextNeededEventArgs) Handles FG4.CellErrorTextNeeded
    End Sub
    ''' <summary>
    ''' Row selection. Any open input panel is hidden and OK is re-enabled before the context menu
    ''' is shown for the clicked row.
    ''' </summary>
    Private Sub FG4_Click(sender As Object, e As EventArgs) Handles FG4.Click
        Try
            'reservering invoeren
            Fase = 0
            ErBnaam = ""
            Dim MenuLeft As Integer
            Dim MenuTop As Integer
            ErBnaam = ""
            Fase = 0
            If FG4.CurrentCell IsNot Nothing AndAlso FG4.CurrentCell.RowIndex > -1 Then
                Fase = 0
                lblVrijval.Visible = False                                                                     ' toon dit pas bij reserveringen
                GVrijval.Visible = False
                cmdUitv.Visible = False
                cmdCancel.Visible = False
                cmdOK.Enabled = True
                Fase = 2
                RS = FG4.CurrentCell.RowIndex + 1
                SelRow = RS
                ' CurrentCellAddress.X is the column index and Y the row index. For example,
                ' column 1 of row index 2 gives SelRow 3, MenuLeft 81 and MenuTop 2+50+60 = 112.
                MenuLeft = FG4.CurrentCellAddress.X + 80
                MenuTop = FG4.CurrentCellAddress.Y + 50 + (SelRow * 20)
                FgResNr = RS
                ' Grid rows skip reservations that do not qualify, so the row index cannot serve
                ' as the reservation number. If only reservations 1 and 3 qualify, the second row
                ' yields RS = 3.
                RS = ConvertToInt32(FG4.Rows(RS - 1).Cells(0).Value.ToString)                 ' welke reservering
                ' The menu opens only when the flag is exactly "J". FlexGridVul shows any value
                ' other than "N", so a row can appear in the grid and still be refused here.
                If ResStam(RS, 1) = "J" Then
                    MnuReserveringen.Show(FG4, MenuLeft, MenuTop)                    ' toon het menu
                Else
                    Fase = 26
                    Oude = "Kies een rij met een actieve reservering."
                    MessageBox.Show(Oude, "")
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "FG4_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    Private Sub FrmReservering_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter is turned into Tab so that it moves focus instead of triggering the default
            ' button. SuppressKeyPress stops the original Enter from being handled further.
            If e.KeyCode = Keys.Enter Then                                'opheffen return als toets default gaat de return onder een error uit 
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
                Exit Sub
            End If
            ' F1 and F2 both open the help page for this screen.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://help.example/kennisbank/reserveringen-toepassen")
                e.SuppressKeyPress = True
            End If
            Exit Sub
        Catch ex As Exception
            ErModule = "PelsalixW dn" & " Keydown"
            ErPres()
            Exit Sub
        End Try
    End Sub
    Private Sub FrmReservering_Load(sender As Object, e As EventArgs) Handles MyClass.Load
        Try
            Fase = 0
            ErBnaam = ""
            ErBnaam = ""
            Dim kol As Integer
            Dim DGCol() As String
            Dim Kop As String = "Klik op een rij om te selecteren. Daarna krijgt u verschillende mogelijkheden."
            Kop = Kop & Environment.NewLine
            Kop = Kop & "Als u hier tijd laat vrijvallen (zoals snipperuren) dan zal LogiSal ze uitkeren in geld"
            Kop = Kop & " en afboeken in aantallen. Dit mits er een looncode voor de uitkering is."
            Kop = Kop & Environment.NewLine
            Kop = Kop & "Wilt u alleen aantallen afboeken dan kan dat in het volgende scherm als de berekening klaar is."
            Kop = Kop & Environment.NewLine
            LblXP.Text = Kop
            Fase = 300
            'dit is de array voor DGCol, deze mag geen lengte meegeven
            DGCol = {"", "", "", "", "", ""}
            Fase = 410
            Fase = 420
            ' Expects the grid to already have six columns (0–5). Columns 0 and 1 are left-aligned
            ' text, and columns 2–5 have right-aligned values.
            With FG4
                .EditMode = DataGridViewEditMode.EditOnEnter
                .Name = "dataGridView1"
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment =
                  DataGridViewContentAlignment.MiddleRight
                .Columns(0).HeaderCell.Style.Alignment =
                 DataGridViewContentAlignment.MiddleLeft
                .Columns(1).HeaderCell.Style.Alignment =
                 DataGridViewContentAlignment.MiddleLeft

                For kol = 2 To 5
                    .Columns(kol).DefaultCellStyle.Alignment =
                      DataGridViewContentAlignment.MiddleRight
                Next
            End With
            FlexGridVul()
            ' Default selection until the user clicks a row, so the menu actions always have an
            ' index in the range 1 to 9.
            RS = 1
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "Form_load"
            ErPres()
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Checked: copies the per-reservation payout flags into VVAlleEmps and sets CheckVVAAisAan.
    ''' Unchecked: clears all nine entries and turns CheckVVAAisAan off.
    ''' </summary>
    Private Sub ChkVVAA_Click(sender As Object, e As EventArgs) Handles ChkVVAA.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim tR As Integer
            If ChkVVAA.Checked Then
                CheckVVAAisAan = True
                For tR = 1 To 9                                               ' vul alleen de actieve reserveringen in
                    If VrijValAlles(tR) = True Then VVAlleEmps(tR) = True
                    If VrijValAlles(tR) = False Then VVAlleEmps(tR) = False
                Next
            Else
                CheckVVAAisAan = False       'uitzetten van verdere vrijvallen
                For tR = 1 To 9                                               ' vul alleen de actieve reserveringen in
                    VVAlleEmps(tR) = False
                Next
            End If
            Dim AntC As Boolean = VVAlleEmps(1)
            Fase = 99
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "ChkVVAA_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim AntC As Boolean = VVAlleEmps(1)
        ' Closing runs FrmReservering_FormClosed, which sets Status for the caller.
        Me.Close()
    End Sub
    Private Sub CmdUitv_Click(sender As Object, e As EventArgs) Handles cmdUitv.Click
        'geef een prompt om alle naar een andere looncode te herleiden
        Try
            Fase = 0
            ErBnaam = ""
            ' "*" requests the full reservation. Any other input is read as a number, negated and
            ' stored with 2 decimals, so entering 12.5 passes -12.5 to DoubleToDecs. It also
            ' clears the full-payout flag for RS.
            If GVrijval.Text = "*" Then
                ResPay(RS) = "*"             ' zet een asterix in de zetbestand 
                VrijValAlles(RS) = True
            Else
                ResPay(RS) = DoubleToDecs(GVrijval.GetalAsDouble * (-1), 2)
                VrijValAlles(RS) = False
            End If

            FlexGridVul()
            lblVrijval.Visible = False
            GVrijval.Visible = False
            cmdUitv.Visible = False
            cmdCancel.Visible = False
            cmdOK.Enabled = True

            cmdOK.Focus()
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "CmdUitv_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Discards the input and hides the panel without changing ResPay or VrijValAlles.
    ''' </summary>
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            Fase = 0
            ErBnaam = ""
            GVrijval.Text = ""
            lblVrijval.Visible = False
            GVrijval.Visible = False
            cmdUitv.Visible = False
            cmdCancel.Visible = False
            cmdOK.Enabled = True
            cmdOK.Focus()
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - " & "FrmReservering" & " - " & "CmdCancel_Click"
            ErPres()
            Exit Sub
        End Try
    End Sub
End Class
