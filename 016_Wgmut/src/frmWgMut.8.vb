' Checks the number typed in MebUvi when the field loses focus, and handles the reservation combo
' box, the help button, the digital-return sequence number and the fund percentage update. The
' first three characters of MebUvi select a check routine (UviControleGak, UviControleBV018,
' UviControleBV023 or UviControleGUO), and each routine reads the last 12 characters of the same
' field. Every routine reports a failure with a message box and puts focus back on MebUvi. All
' handlers share the form-wide Fout, Fase, ErBnaam and message fields, and route any exception
' through ErModule and ErPres.
Imports System.Drawing
Imports C1.C1Report
Imports LogiSalDataClasses
Imports LogiSal.GeneralFunctions

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    ' Declaraties voor individueel vaste inhoudingen 
#Region "# Uvi"
    '
    Private Sub MebUvi_LostFocus(sender As Object, e As EventArgs) Handles MebUvi.LostFocus
        'Test inhoudcodes die moeten worden verwerkt
        Try
            ' Fout is cleared here, and the check routines called below never reset it. Each one
            ' relies on this handler having done so.
            Fase = 0 : ErBnaam = ""
            If SectorBouw Then Exit Sub
            ' A prefix of 000 turns the whole field into zeros and skips every other check.
            If Strings.Left(MebUvi.Text, 3) = "000" Then MebUvi.Text = "000-000000000000" : Exit Sub
            Dim j As Integer
            Dim wuvi1 As String, wuvi As String
            Fout = 0
            ' Any '_' in the first 16 characters counts as an unfilled position, so partial input
            ' is rejected before any digit check runs.
            For j = 1 To 16
                If Mid(MebUvi.Text, j, 1) = "_" Then Fout = 1
            Next
            If Fout = 1 Then
                MessKop = "Invoercontrole"
                MessBody = "Vul op elke positie een cijfer in. Gebruik voor- en naloopnullen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
            ' The text is three prefix digits, a separator, then 12 digits: for example
            ' "018-000012345678" gives wuvi1 "018" and wuvi "000012345678".
            wuvi1 = Strings.Left(MebUvi.Text, 3)
            wuvi = Strings.Right(MebUvi.Text, 12)
            '
            ' Annulering van 0xx en 099
            '
            If wuvi1 = "004" Or wuvi1 = "008" Or wuvi1 = "010" Or wuvi1 = "011" Or wuvi1 = "015" Or wuvi1 = "019" Or wuvi1 = "020" Or wuvi1 = "021" Or wuvi1 = "024" Or wuvi1 = "025" Or wuvi1 = "026" Or wuvi1 = "027" Or wuvi1 = "099" Then
                UviControleGak()
                Exit Sub
            End If
            If wuvi1 = "018" Then
                UviControleBV018()
                Exit Sub
            End If
            If wuvi1 = "023" Then
                UviControleBV023()
                Exit Sub
            End If
            If wuvi1 = "016" Or wuvi1 = "028" Or wuvi1 = "001" Then
                UviControleGUO()
                Exit Sub
            End If
            ' These prefixes are accepted with no further check of the 12 digits.
            If wuvi1 = "003" Or wuvi1 = "056" Or wuvi1 = "057" Or wuvi1 = "058" Or wuvi1 = "059" Or wuvi1 = "060" Or wuvi1 = "006" Or wuvi1 = "044" Or wuvi1 = "040" Then Exit Sub
            MessKop = "Invoercontrole"
            MessBody = "Het BVnummer (1ste drie cijfers) komt niet voor in onze lijst. Wilt u dit nummer wijzigen?"
            ' An unknown prefix is still accepted if the user answers No. Only Yes sends focus
            ' back for correction.
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = Windows.Forms.DialogResult.Yes Then MebUvi.Focus() : Exit Sub
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebUvi-lostFocus" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Weighted modulus-11 check on digits 1 to 8 of the 12-digit part, after requiring digits 9-10
    ''' and 11-12 each to be nonzero.
    ''' </summary>
    Public Sub UviControleGak()

        Try
            Fase = 0 : ErBnaam = ""
            Dim wuvi1 As String, wuvi As String
            Dim wproef = 0.0, wrest As Double
            Dim i As Integer
            '
            ' Controle op gaknummer
            '
            wuvi1 = Strings.Left(MebUvi.Text, 3)
            wuvi = Strings.Right(MebUvi.Text, 12)
            ' Val of "00" is 0, so a last pair of 00 or a pair 9-10 of 00 fails, while a single
            ' nonzero digit in a pair passes.
            If Val(Strings.Right(wuvi, 2)) = 0 Then Fout = 1
            If Val(Mid(wuvi, 9, 2)) = 0 Then Fout = 1
            If Fout Then
                MessKop = "Invoercontrole"
                MessBody = "De rechter 4 cijfers kloppen niet. Druk F2 voor help."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
            wuvi = Strings.Left(wuvi, 8)
            ' Digits 1 to 7 get weights 8 down to 2, and the sum is raised by 2. For 1234567:
            ' 8+14+18+20+20+18+14 = 112, plus 2 is 114. 114 mod 11 = 4, so the check digit must be
            ' 11-4 = 7, giving 12345677.
            For i = 1 To 7
                wproef = wproef + Val(Mid(wuvi, i, 1)) * (9 - i)
            Next
            wproef = wproef + 2
            wrest = wproef - (Int(wproef / 11) * 11)
            ' A remainder of 0 becomes 11 so the check digit comes out 0. A remainder of 1 would
            ' need check digit 10, which cannot be written, so it always fails.
            If wrest = 0 Then wrest = 11
            wrest = 11 - wrest
            If wrest = 10 Then Fout = 1
            If Val(Strings.Right(wuvi, 1)) <> wrest Then Fout = 1
            If Fout Then
                MessKop = "Invoercontrole"
                MessBody = "De 11proef op het gaknummer faalt. Druk F2 voor help."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub-UviControleGak" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Requires digits 1 to 4 to be 0000, then checks digits 5 to 12 against a weighted sum that
    ''' must be a multiple of 10.
    ''' </summary>
    Public Sub UviControleBV018()

        Try
            Fase = 0 : ErBnaam = ""
            Dim wuvi1 As String, wuvi As String
            Dim wproef = 0.0
            '
            ' Controle op BV018

            wuvi1 = Strings.Left(MebUvi.Text, 3)
            wuvi = Strings.Right(MebUvi.Text, 12)
            If Strings.Left(wuvi, 4) <> "0000" Then
                MessKop = "Invoercontrole"
                MessBody = "De 4 linker cijfers van BV018 moeten 0000 zijn."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
            ' Weights repeat 3,1,7 across positions 5 to 12. For digits 5-12 of 10000007: 1*3 +
            ' 7*1 = 10, which passes.
            wproef = wproef + Val(Mid(wuvi, 5, 1)) * 3
            wproef = wproef + Val(Mid(wuvi, 6, 1)) * 1
            wproef = wproef + Val(Mid(wuvi, 7, 1)) * 7
            wproef = wproef + Val(Mid(wuvi, 8, 1)) * 3
            wproef = wproef + Val(Mid(wuvi, 9, 1)) * 1
            wproef = wproef + Val(Mid(wuvi, 10, 1)) * 7
            wproef = wproef + Val(Mid(wuvi, 11, 1)) * 3
            wproef = wproef + Val(Mid(wuvi, 12, 1)) * 1
            ' The sum is a whole number, so this test is true exactly when the sum is not
            ' divisible by 10.
            If Int(wproef / 10) <> wproef / 10 Then
                MessKop = "Invoercontrole"
                MessBody = "De proef op het Detamnummer faalt. Druk F2 voor help."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub-UviControleBV018" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Requires the last two digits to be 00, then runs a weighted modulus-11 check on digits 1 to
    ''' 10 that also accepts a remainder of 1.
    ''' </summary>
    Public Sub UviControleBV023()
        Try
            Fase = 0 : ErBnaam = ""
            Dim wuvi1 As String, wuvi As String
            Dim wproef = 0.0
            Dim i As Integer
            '
            ' Controle op BV023
            '
            wuvi1 = Strings.Left(MebUvi.Text, 3)
            wuvi = Strings.Right(MebUvi.Text, 12)
            If Strings.Right(wuvi, 2) <> "00" Then
                MessKop = "Invoercontrole"
                MessBody = "De 2 rechtercijfers van BV023 moeten 00 zijn."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
            ' Weights run 10 down to 1 over digits 1 to 10. For 0000000001 the sum is 1.
            For i = 1 To 10
                wproef = wproef + Val(Mid(wuvi, i, 1)) * (11 - i)
            Next
            Fout = 1
            If wproef / 11 = Int(wproef / 11) Then Fout = 0  'Elfproef mag juist, wantrestverzameling moet vervallen
            ' Digit 11 is always 0 here because the last two digits were required to be 00. In
            ' effect, a sum with remainder 0 or 1 mod 11 passes: the sum 1 plus 10 gives 11, so
            ' 000000000100 is accepted.
            If Val(Mid(wuvi, 11, 1)) = 0 Then
                wproef = wproef + 10
                If wproef / 11 = Int(wproef / 11) Then Fout = 0  'Elfproef mag juist, wantrestverzameling moet toegepast
            End If
            If Fout = 1 Then
                MessKop = "Invoercontrole"
                MessBody = "De proef op het nummer voor BV023 faalt. Druk F2 voor help."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub-UviControleBV023" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Only requires the last four of the 12 digits to be 0000. No checksum is computed.
    ''' </summary>
    Public Sub UviControleGUO()

        Try
            Fase = 0 : ErBnaam = ""
            Dim wuvi1 As String, wuvi As String

            wuvi1 = Strings.Left(MebUvi.Text, 3)
            wuvi = Strings.Right(MebUvi.Text, 12)
            If Strings.Right(wuvi, 4) <> "0000" Then
                MessKop = "Invoercontrole"
                MessBody = "De rechter 4 cijfers van een GUO nummer moeten 0000 zijn. Druk F2 voor help."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MebUvi.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub-UviControleGuo" : ErPres()
        End Try
    End Sub

    Private Sub MebUvi_MouseHover(sender As Object, e As EventArgs) Handles MebUvi.MouseHover
        '
        ' Toont de toelichting onder Invoerveld (Tooltip)
        Dim tPosition As Point
        Dim tText As String
        Try
            Fase = 0 : ErBnaam = ""
            ' Cursor.Position is in screen coordinates, so it is converted with PointToClient
            ' before the tooltip is placed on the form.
            tPosition = Cursor.Position
            tText = "Druk op ? knop rechts voor informatie."
            '
            ' Verschuifing van de tooltip ten opzichte van de muis
            '
            tPosition.Y = tPosition.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim myStringVar As String = tText
            Me.ToolTip1.Show(myStringVar, Me, Me.PointToClient(tPosition), 2000)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebUvi_MouseHover"
            ErPres()
        End Try
    End Sub

#End Region

#Region "# Reserveren"
    Private Sub ComRes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComRes.SelectedIndexChanged
        ' Keuze voor combobox reservering
        '
        Try
            Fase = 0 : ErBnaam = ""
            ' ResNr is 1-based, so the first item gives 1. With no selection, SelectedIndex -1
            ' gives 0.
            ResNr = ComRes.SelectedIndex + 1
            ReserveringDoen()
            ' VorigeResNr is updated only after ReserveringDoen, so during that call it still
            ' holds the previously chosen number.
            VorigeResNr = ResNr
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ComRes-SelectedIndexChanged"
            ErPres()
        End Try
    End Sub
#End Region

#Region "# UVI info"
    Private Sub CmdF1An_Click(sender As Object, e As EventArgs) Handles CmdF1An.Click
        Try
            ' ErBnaam holds the address being opened, so an error report from ErPres shows what
            ' Process.Start was given.
            Fase = 0 : ErBnaam = "https://support.example/kennisbank/aansluitnummer"
            System.Diagnostics.Process.Start(ErBnaam)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdF1An-click"
            ErPres()
        End Try
    End Sub
#End Region

#Region "# DefaultPVF"
    Private Sub CmdPvfDigi_Click(sender As Object, e As EventArgs) Handles CmdPvfDigi.Click
        '
        ' Defaultwaarde 1de inhouding wijzigen i.v.m. digitale loonopgaaf
        '
        Dim DefVal As String
        Try
            Fase = 0 : ErBnaam = ""
            ' The prompt offers the stored value only if it reads as a positive number. Otherwise
            ' it offers 00000.
            If Val(WG(31)) > 0 Then
                DefVal = WG(31)
            Else
                DefVal = "00000"
            End If
            ' Chr(13) breaks the prompt into two lines in the InputBox.
            Oude = "Het laatste volgnummer van het digitale bestand = " & WG(31)

            Oude = Oude & Chr(13)
            Oude = Oude & "Geef hier het eerstvolgende nummer min 1 op: "
            ' Cancel in InputBox returns an empty string, which leaves WG(31) as it was.
            DefVal = InputBox(Oude, "Stipp volgnr digitale loonopgaaf", DefVal)
            If DefVal <> "" Then WG(31) = DefVal
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdPvfDigi-click"
            ErPres()
        End Try
    End Sub

#End Region

#Region "# LVP Fondsen"
    Private Sub CmdLVP_Click(sender As Object, e As EventArgs) Handles CmdLVP.Click
        '
        ' Koppeling met nieuw fondsenbestand
        '
        Try
            Fase = 0 : ErBnaam = ""
            ' Bnaam points to the employer's WG.dat inside a folder named after WgNr. It is copied
            ' to ErBnaam so error reports name this file.
            Bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            ErBnaam = Bnaam
            ' WgUit runs before the user is asked anything, so it has already happened even if the
            ' dialog below is cancelled.
            Call WgUit()
            ' The active tab picks which deduction is meant: tab 2 uses RSO+20, tab 1 uses RSP,
            ' and any other tab uses RSW+10. A zero index is first raised to 1, so tab 0 with RSW
            ' 0 gives InhNr 11.
            If SStab2.SelectedIndex = 2 Then
                If RSO = 0 Then RSO = 1
                InhNr = RSO + 20  'Welke inhouding moet worden bewaard? nieuw
            ElseIf SStab2.SelectedIndex = 1 Then
                If RSP = 0 Then RSP = 1
                InhNr = RSP
            Else
                If RSW = 0 Then RSW = 1
                InhNr = RSW + 10  'Welke inhouding moet worden bewaard? nieuw
            End If
            Oude = "U heeft gekozen voor het bijwerken van de inhoudingen met de percentages uit " &
                   "het JAARBESTAND FONDSEN (dit bestand wordt regelmatig vernieuwd.)" & Chr(13)

            Oude = Oude & "Wilt U de percentages voor ALLE inhoudingen van deze werkgever " &
                   "bijwerken? (kies dan JA)" & Chr(13)
            ' Deduction data sits in WG with a stride of 30 per deduction, and the label is at
            ' offset 20. For InhNr 13 it reads WG(410).
            Oude = Oude & "Kies nee als u alleen inhouding " & Trim((WG(InhNr * 30 + 20))) & " " &
                   "wilt bijwerken."
            MessKop = "Jaarbestand Fondsen"
            MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If Antw = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' No updates only the deduction chosen above through KoppelLVP1, Yes updates all of
            ' them, and Cancel has already returned.
            If Antw = Windows.Forms.DialogResult.No Then
                KoppelLVP1()
            Else
                KoppelLVPalles()
            End If
            '
            ' Inhoudingen scherm opnieuw opbouwen
            '
            VulInhoudingen()
            MessKop = "Fondsen"
            MessBody = "Percentages zijn doorgekoppeld c.q. vernieuwd. Controleert u adhv de opgaaf van UVI?"
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdLVP-click"
            ErPres()
        End Try
    End Sub

#End Region

End Class
