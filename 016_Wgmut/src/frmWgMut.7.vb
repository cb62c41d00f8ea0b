' Fills two grids on the payroll mutation form from the shared string array WG and handles the
' form's buttons and several input fields. Each grid row is read from a 30-slot block of WG that
' begins at row number times 30. Period-dependent values from later slots of that block can
' replace the default columns 5 and 6. KnoppenUit and KnoppenAan bracket slow actions by disabling
' and then re-enabling the same set of buttons. Each handler reports failures through ErModule and
' ErPres or swallows them with Err.Clear.
Option Explicit On
Imports SelnoDor
Imports System
Imports System.Drawing
Imports System.IO.StringReader
Imports System.Data.SqlClient
Imports SelnoDor.GeneralFunctions
Imports SelnoDorDataClasses.SettingsManager
Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

#Region "Flexgrid"


    ''' <summary>
    ''' Builds rows 21 to 30 into FGsf with six columns each. Row n reads WG(20 + n*30) onward, so
    ''' row 21 starts at WG(650) and shows as grid row 0. The values are collected into fsvAntal
    ''' first and added to the grid only after the whole loop, so an exception part-way through
    ''' leaves the existing grid rows in place.
    ''' </summary>
    Public Sub FlexGridSociaalVul()
        Try
            Fase = 0 : ErBnaam = ""
            Dim FGLng As Integer
            Dim fsvAntal(30, 6) As String
            Dim Ga As String
            Dim Gb As String
            Dim stredatum As String

            Oude = ""
            For FGLng = 21 To 30
                fsvAntal(FGLng, 1) = WG(20 + FGLng * 30)
                fsvAntal(FGLng, 2) = WG(21 + FGLng * 30)
                ' Column 3 becomes "0" when the slot starts with "N" or its ten characters from
                ' position 3 give no positive Val. Otherwise those ten characters are used with
                ' their leading zeros stripped, so "J 0000012500" shows as "12500".
                If (Strings.Left(WG(23 + FGLng * 30), 1)) = "N" Then
                    Oude = "0"
                ElseIf Val(Mid(WG(23 + FGLng * 30), 3, 10)) > 0 Then
                    Oude = Mid(WG(23 + FGLng * 30), 3, 10)
                    Do While Strings.Left(Oude, 1) = "0"
                        Oude = Strings.Right(Oude, Len(Oude) - 1)
                    Loop
                Else
                    Oude = "0"
                End If
                fsvAntal(FGLng, 3) = Oude
                If (Strings.Left(WG(24 + FGLng * 30), 1)) = "N" Then
                    Oude = "0"
                ElseIf Val(Mid(WG(24 + FGLng * 30), 3, 10)) > 0 Then
                    Oude = Mid(WG(24 + FGLng * 30), 3, 10)
                    Do While Strings.Left(Oude, 1) = "0"
                        Oude = Strings.Right(Oude, Len(Oude) - 1)
                    Loop
                Else
                    Oude = "0"
                End If
                fsvAntal(FGLng, 4) = Oude

                ' Gb and Ga default to the plain slots 25 and 26 and become grid columns 5 and 6.
                Gb = WG(25 + FGLng * 30)
                Ga = WG(26 + FGLng * 30)
                ' A slot longer than 50 characters holds a dated override. Its first five
                ' characters plus "/" and BoekJaar form a date, and the override applies only when
                ' that date is on or before WG(28), because DateDiff returns a value of zero or
                ' less in that case.
                If Len(WG(46 + FGLng * 30)) > 50 Then
                    Oude = Strings.Left(WG(46 + FGLng * 30), 5) & "/" & ModWg.BoekJaar
                    If IsDatum(Oude) Then
                        If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                            ' Reads a 7-character field at position 9. If it starts with "0", the
                            ' 6 characters from position 10 are taken instead, so a single leading
                            ' zero is dropped. Position 19 gives Ga the same way.
                            Oude = Mid(WG(46 + FGLng * 30), 9, 7)
                            If Strings.Left(Oude, 1) = "0" Then
                                Oude = Mid(WG(46 + FGLng * 30), 10, 6)
                            End If
                            Gb = Oude
                            Oude = Mid(WG(46 + FGLng * 30), 19, 7)
                            If Strings.Left(Oude, 1) = "0" Then
                                Oude = Mid(WG(46 + FGLng * 30), 20, 6)
                            End If
                            Ga = Oude
                            ' The second override slot (47) is only examined once slot 46 has
                            ' applied, and it replaces Gb and Ga again when its own date is also
                            ' on or before WG(28).
                            If Len(WG(47 + FGLng * 30)) > 50 Then
                                Oude = Strings.Left(WG(47 + FGLng * 30), 5) & "/" & ModWg.BoekJaar
                                If IsDatum(Oude) Then
                                    If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                                        Oude = Mid(WG(47 + FGLng * 30), 9, 7)
                                        If Strings.Left(Oude, 1) = "0" Then
                                            Oude = Mid(WG(47 + FGLng * 30), 10, 6)
                                        End If
                                        Gb = Oude
                                        Oude = Mid(WG(47 + FGLng * 30), 19, 7)
                                        If Strings.Left(Oude, 1) = "0" Then
                                            Oude = Mid(WG(47 + FGLng * 30), 20, 6)
                                        End If
                                        Ga = Oude

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                fsvAntal(FGLng, 5) = Gb
                fsvAntal(FGLng, 6) = Ga
            Next
            FGsf.Rows.Clear()
            For FGLng = 21 To 30
                FGsf.Rows.Add(fsvAntal(FGLng, 1), fsvAntal(FGLng, 2), fsvAntal(FGLng, 3), fsvAntal(FGLng, 4), fsvAntal(FGLng, 5), fsvAntal(FGLng, 6))
            Next
            ' Greys every row whose slot 21 is exactly "N". Rows were added in order, so grid row
            ' FGLng - 21 matches block FGLng.
            For FGLng = 21 To 30
                If WG(21 + FGLng * 30) = "N" Then
                    FGsf.Rows(FGLng - 21).DefaultCellStyle.ForeColor = Color.LightGray
                End If
            Next
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub FlexGridSociaalVul"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills FGW from blocks 11 to 20 (row 11 starts at WG(350)) using the same two-pass approach
    ''' and the same slot 46/47 override for columns 5 and 6. Column 4 is chosen by code rather than
    ''' read from the block.
    ''' </summary>
    Public Sub FlexGridWNVVul()
        Try
            Fase = 0 : ErBnaam = ""
            Dim FGLng As Integer
            Dim FACnt As Integer
            Dim fwaAntal(20, 6) As String
            Dim Ga As String
            Dim Gb As String
            Dim stredatum As String

            For FGLng = 11 To 20
                fwaAntal(FGLng, 1) = WG(20 + FGLng * 30)
                fwaAntal(FGLng, 2) = WG(21 + FGLng * 30)
                ' The code slot is padded before its first seven characters are compared, so only
                ' a value beginning with "WNSWHK*" matches. In that case the last three characters
                ' of lvp6's 15-character result for slot 43 are appended to the name.
                If Strings.Left(WG(22 + FGLng * 30) & "     ", 7) = "WNSWHK*" Then
                    fwaAntal(FGLng, 1) = WG(20 + FGLng * 30) & " " & Strings.Right(lvp6(ConvertToInt32(WG(43 + FGLng * 30)), 15), 3)
                End If
                ' "WNSZVW*" and "WNSZVWV*" must match exactly and take AP(81). Every other code
                ' takes AP(80).
                If WG(FGLng * 30 + 22) = "WNSZVW*" Then
                    fwaAntal(FGLng, 4) = AP(81).ToString
                ElseIf WG(FGLng * 30 + 22) = "WNSZVWV*" Then
                    fwaAntal(FGLng, 4) = AP(81).ToString
                Else
                    fwaAntal(FGLng, 4) = AP(80).ToString
                End If
                Gb = WG(25 + FGLng * 30)
                Ga = WG(26 + FGLng * 30)
                If Len(WG(46 + FGLng * 30)) > 50 Then
                    Oude = Strings.Left(WG(46 + FGLng * 30), 5) & "/" & ModWg.BoekJaar
                    If IsDatum(Oude) Then
                        If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                            Oude = Mid(WG(46 + FGLng * 30), 9, 7)
                            If Strings.Left(Oude, 1) = "0" Then
                                Oude = Mid(WG(46 + FGLng * 30), 10, 6)
                            End If
                            Gb = Oude
                            Oude = Mid(WG(46 + FGLng * 30), 19, 7)
                            If Strings.Left(Oude, 1) = "0" Then
                                Oude = Mid(WG(46 + FGLng * 30), 20, 6)
                            End If
                            Ga = Oude
                            If Len(WG(47 + FGLng * 30)) > 50 Then
                                Oude = Strings.Left(WG(47 + FGLng * 30), 5) & "/" & ModWg.BoekJaar
                                If IsDatum(Oude) Then
                                    If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                                        Oude = Mid(WG(47 + FGLng * 30), 9, 7)
                                        If Strings.Left(Oude, 1) = "0" Then
                                            Oude = Mid(WG(47 + FGLng * 30), 10, 6)
                                        End If
                                        Gb = Oude
                                        Oude = Mid(WG(47 + FGLng * 30), 19, 7)
                                        If Strings.Left(Oude, 1) = "0" Then
                                            Oude = Mid(WG(47 + FGLng * 30), 20, 6)
                                        End If
                                        Ga = Oude
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                fwaAntal(FGLng, 5) = Gb
                fwaAntal(FGLng, 6) = Ga
            Next
            FGW.Rows.Clear()
            For FGLng = 11 To 20
                FGW.Rows.Add(fwaAntal(FGLng, 1), fwaAntal(FGLng, 2), fwaAntal(FGLng, 3), fwaAntal(FGLng, 4), fwaAntal(FGLng, 5), fwaAntal(FGLng, 6))
            Next
            ' Greying uses FGLng - 11 here because this grid's first block is 11.
            For FGLng = 11 To 20
                If WG(21 + FGLng * 30) = "N" Then
                    FGW.Rows(FGLng - 11).DefaultCellStyle.ForeColor = Color.LightGray
                End If
            Next
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub FlexGrid-WNV-vul"
            ErPres()
        End Try
    End Sub

#End Region

#Region "WG-ROUTINES"
    ''' <summary>
    ''' Sets quitingApplication to True and CloseKomtVan to "Exit" before Close. The flags are
    ''' therefore already set when the form's closing events run.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Try
            quitingApplication = True
            CloseKomtVan = "Exit"
            Me.Close()
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - cmdExit_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors cmdExit_Click but marks the close as "Andere" with quitingApplication False, so the
    ''' form closes without the quit flag set.
    ''' </summary>
    Private Sub CmdAndere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAndere.Click
        Try
            Fase = 0 : ErBnaam = ""
            quitingApplication = False
            CloseKomtVan = "Andere"
            Me.Close()
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - cmdAndere_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Disables the buttons while the print form opens. Show is non-modal and returns at once, so
    ''' KnoppenAan re-enables them straight afterwards rather than when printing ends. The Catch
    ''' also re-enables them so a failure does not leave the form locked.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            Fase = 0 : ErBnaam = ""
            KnoppenUit()
            FrmWgPrint.Show() '08-12-2016
            KnoppenAan()
        Catch er As Exception
            KnoppenAan()
            ErModule = "WG(dn) - FrmWgMut - cmdPrint_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses KnoppenUit for the same ten buttons and restores the "&amp;Print" caption, whose
    ''' ampersand makes Alt+P the shortcut, along with the default cursor.
    ''' </summary>
    Public Sub KnoppenAan() 'ff enkele aanzetten
        Try
            cmdPrint.Text = "&Print"
            cmdExit.Enabled = True
            CmdAndere.Enabled = True
            cmdPrint.Enabled = True
            cmdRTB.Enabled = True
            CmdAfd.Enabled = True
            cmdGrootboek.Enabled = True
            cmdGrondies.Enabled = True
            CmdVorige.Enabled = True
            CmdVolgnr.Enabled = True
            cmd_UwBestand.Enabled = True
            Me.Cursor = Cursors.Default
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - KnoppenAan"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Disables the same ten buttons that KnoppenAan enables and shows a wait message and cursor.
    ''' Refresh repaints at once so the change is visible before any slow work blocks the message
    ''' loop.
    ''' </summary>
    Public Sub KnoppenUit() 'ff enkele uitzetten
        Try
            cmdPrint.Text = "Moment a.u.b."
            cmdExit.Enabled = False
            CmdAndere.Enabled = False
            cmdPrint.Enabled = False
            cmdRTB.Enabled = False
            CmdAfd.Enabled = False
            cmdGrootboek.Enabled = False
            cmdGrondies.Enabled = False
            CmdVorige.Enabled = False
            CmdVolgnr.Enabled = False
            cmd_UwBestand.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - KnoppenUit"
            ErPres()
        End Try
    End Sub
    Private Sub txtMeldNweEmp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMeldNweEmp.Enter
        Try
            Fase = 0 : ErBnaam = "" '   03-05-2023
            ' BeginInvoke posts the call, so txtMeldNweEmp_Gfs runs after the Enter event has
            ' finished rather than inside it. Any error here is silently cleared.
            Me.BeginInvoke(DirectCast(Sub() txtMeldNweEmp_Gfs(), Action))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtMeldNweEmp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMeldNweEmp.KeyPress
        Try
            ' Blocks double quote, apostrophe, comma, semicolon, backtick and tilde by replacing
            ' the typed character with Chr(0), so these characters are not entered from the
            ' keyboard.
            If e.KeyChar = Chr(34) Or e.KeyChar = Chr(39) Or e.KeyChar = Chr(44) Or e.KeyChar = Chr(59) Or e.KeyChar = Chr(96) Or e.KeyChar = Chr(126) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtMeldNweEmp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMeldNweEmp.MouseHover
        Dim p = Cursor.Position
        Dim strTekst As String
        Try
            Fase = 0 : ErBnaam = "" '   28-06-2018
            ' Moves the tooltip one and a half cursor heights below the pointer. PointToClient is
            ' needed because ToolTip.Show takes a point relative to the form, while
            ' Cursor.Position is in screen coordinates. The tip stays for 2000 ms.
            p.Y += CInt(Me.Cursor.Size.Height * 1.5)
            strTekst = "De ingevoerde melding wordt aan u getoond als u een nieuwe werknemer maakt."
            ToolTip1.Show(strTekst, Me, Me.PointToClient(p), 2000)
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - txtMeldNweEmp_MouseHover"
            ErPres()
        End Try
    End Sub
    Private Sub txtMelding_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMelding.Enter
        Try
            Fase = 0 : ErBnaam = ""     '   28-06-2018
            ' Defers txtMelding_Gfs until the Enter event completes, in the same way as
            ' txtMeldNweEmp_Enter.
            Me.BeginInvoke(DirectCast(Sub() txtMelding_Gfs(), Action))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same six-character keystroke filter as txtMeldNweEmp_KeyPress.
    ''' </summary>
    Private Sub txtMelding_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMelding.KeyPress
        Try
            If e.KeyChar = Chr(34) Or e.KeyChar = Chr(39) Or e.KeyChar = Chr(44) Or e.KeyChar = Chr(59) Or e.KeyChar = Chr(96) Or e.KeyChar = Chr(126) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtMelding_MouseHover(sender As Object, e As EventArgs) Handles txtMelding.MouseHover
        Dim p = Cursor.Position
        Dim strTekst As String
        Try
            Fase = 0 : ErBnaam = "" '   28-06-2018
            p.Y += CInt(Me.Cursor.Size.Height * 1.5)
            strTekst = "De ingevoerde melding wordt aan u getoond als u een berekening gaat maken."
            ToolTip1.Show(strTekst, Me, Me.PointToClient(p), 2000)
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - txtMelding_MouseHover-lostFocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Resets Fout to 0 on every exit from the field. An empty field is accepted without checks.
    ''' For sectors 035 and 054 or when PFZW is set, a value longer than nine characters shows a
    ''' warning and puts focus back on the field. Other sectors get no length check here.
    ''' </summary>
    Private Sub txt_RelIntPol_LostFocus(sender As Object, e As EventArgs) Handles txt_RelIntPol.LostFocus
        Try
            Fase = 0 : ErBnaam = ""                                                                     ';14-07-2019
            Fout = 0
            If txt_RelIntPol.Text = "" Then Fout = 0 : Exit Sub                                         ';10-09-2019
            If SectorID = "035" Or SectorID = "054" Or PFZW Then
                If Len(txt_RelIntPol.Text) > 9 Then                                                     ';10-09-2019
                    MessKop = "Zorg Welzijn"
                    MessBody = "Nummer leverancier is maximaal 9 cijfers."
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txt_RelIntPol.Focus()
                    Exit Sub
                End If
            End If
        Catch er As Exception
            ErModule = "WG(dn) - FrmWgMut - txt_relintpol-lostFocus"
            ErPres()
        End Try
    End Sub
    Private Sub txt_RelIntPol_MouseHover(sender As Object, e As EventArgs) Handles txt_RelIntPol.MouseHover
        Dim p = Cursor.Position
        Dim strTekst As String                                                                          ';16-01-2018
        Dim xDis As Integer
        p.Y += CInt(Me.Cursor.Size.Height * 1.5)
        strTekst = "Relatienummer pensioenuitvoerder kan qua formaat per uitvoerder verschillen."
        ' Picks the hover text by sector. Sectors 018, 003, 058, 059, 060 and 006 get the
        ' seven-digit sender text, sectors 035 and 054 or PFZW get the institution text, and any
        ' other sector keeps the generic message. This handler has no Try block, unlike the other
        ' hover handlers.
        If SectorID = "018" Or SectorID = "003" Or SectorID = "058" Or SectorID = "059" Or
            SectorID = "060" Or SectorID = "006" Then                                                   ';16-01-2018
            strTekst = "APG inzender-nummer formaat is 7 cijfers (volgens ons beginnend met 99)"
        ElseIf SectorID = "035" Or SectorID = "054" Or PFZW Then                                                                                   ';10-09-2019
            strTekst = "Pensioenfonds Zorg Welzijn Nummer Instelling 6 cijfers"
        End If
        ToolTip1.Show(strTekst, Me, Me.PointToClient(p), 2000)
    End Sub
    Private Sub MebUvi_Enter(sender As Object, e As EventArgs) Handles MebUvi.Enter                     ';22-05-2019
        Try
            Fase = 0 : ErBnaam = ""                                                                     ';14-07-2019
            ' Defers MebUvi_Gfs until after the Enter event, as the other Enter handlers do, and
            ' clears any error.
            Me.BeginInvoke(DirectCast(Sub() MebUvi_Gfs(), Action))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
#End Region
End Class
