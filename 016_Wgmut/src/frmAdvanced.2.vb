' Validates the form's entries when it closes, then either cancels the close with a warning or
' saves through Vastleggen, and makes Enter act like Tab while F1 or F2 opens help. Each entry's
' data sits in WG in blocks of 30 slots, offset by InhNr times 30. The shared flag MagUnload
' decides whether the save runs. Errors set ErModule and go to ErPres.
Imports LogiSal.GeneralFunctions

Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    Private Sub frmAdvanced_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""


            ' A period field of "00/00" resets its WG slot to a fixed default string; with InhNr 2
            ' this writes WG(137).
            If MebPrDd3.Text = "00/00" Then
                WG(77 + InhNr * 30) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
            End If

            ' Space(3) pads the value so Left always returns three characters. The close is
            ' cancelled only if the entry is "WNS", active and has no list choice.
            If Strings.Left(WG(52 + InhNr * 30) & Space(3), 3) = "WNS" And LstWnsSrt.SelectedIndex = -1 And
                ChkAktief.Checked Then
                Oude = "U dient op tab Behoort Tot een soort Werknemersverzekering te kiezen."
                Oude = Oude & Chr(13)
                Oude = Oude &
                       "Als dit geen werknemersverzekering is dan dient u deze inhouding te de-aktiveren en bijvoorbeeld op de tab Pensioenachtigen te maken."
                MessageBox.Show(Oude, "Werknemersverzekering", MessageBoxButtons.OK)
                MagUnload = False
                e.Cancel = True
            Else
                MagUnload = True
            End If

            If e.Cancel = False Then
                MagUnload = True
                ' Val of empty or non-numeric text is 0, so such a price becomes "0.0000", but
                ' only when the period plus BoekJaar forms a valid date.
                If MebPrDD2.Text = "00/00" Then
                    WG(76 + InhNr * 30) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                Else
                    If IsDatum(MebPrDD2.Text & "/" & BoekJaar) Then
                        If Val(GPrWg2.Text) = 0 Then GPrWg2.Text = "0.0000"
                        If Val(GPrEmp2.Text) = 0 Then GPrEmp2.Text = "0.0000"
                    End If
                End If
            End If

            If e.Cancel = False Then
                MagUnload = True
                ' Only the length is checked, so both fields need four characters or both must be
                ' empty; "1960" with "" fails.
                If (Len(GGebJVan.Text) = 4 And Len(GGebJtm.Text) = 4) Then
                    GoTo Go_On_F_Closing
                Else
                    If (Len(GGebJVan.Text) = 0 And Len(GGebJtm.Text) = 0) Then GoTo Go_On_F_Closing
                End If
                Oude = "Op de tab Leeftijd is selectie op geboortejaar niet goed ingevuld."
                Oude = Oude & Chr(13)
                Oude = Oude & "Zowel Jaar van als Jaar t/m dient ingevuld te zijn met een jaartal van 4 cijfers."
                Oude = Oude & Chr(13)
                Oude = Oude & "Of beide velden moeten leeg zijn."
                MessKop = "LogiSal geboortejaar"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Oude = ""
                MagUnload = False
                e.Cancel = True
            End If
' An earlier cancel skips the year check and leaves MagUnload False, so nothing is saved.
Go_On_F_Closing:
            If MagUnload Then Vastleggen()
        Catch ex As Exception
            ErModule = "WgMut - frmAdvanced - Formclosing"
            ErPres()
        End Try
    End Sub

    Private Sub frmAdvanced_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            ' SuppressKeyPress keeps Enter from reaching the control after the Tab is sent.
            If (e.KeyCode = Keys.Enter) Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            End If
            If (e.KeyCode = Keys.F2) Or (e.KeyCode = Keys.F1) Then
                System.Windows.Forms.Help.ShowHelp(Me, "https://support.vendor.example/kennisbank/werkgever-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try
    End Sub
End Class
