' Event handlers of the mutation form that check, normalise and store field values when the user
' enters or leaves input controls. Each Enter handler resets Fase and ErBnaam and queues a
' selection routine with BeginInvoke, so it runs only after the focus change has finished. Each
' LostFocus handler writes the cleaned value back into the control or into the shared arrays WG
' and ResStam, with ResNr as the selected row. Errors are routed to ErPres after ErModule is set,
' while Enter handlers silently clear them. Hover handlers on the previous and next buttons walk
' WGdex to show the neighbouring entry as a tooltip.
Imports System.Threading.Thread

Imports SelnoDor.GeneralFunctions


Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    Private Sub MebLBnr_Enter(sender As Object, e As System.EventArgs) Handles MebLBnr.Enter
        Try
            ' Fase and ErBnaam are reset at the start of every handler here, before any other
            ' work, so that values left by an earlier handler are not kept.
            Fase = 0
            ErBnaam = ""

            ' BeginInvoke posts the call to the message queue, so it runs after this Enter event
            ' and the focus change have finished rather than inside them.
            Me.BeginInvoke(New Action(AddressOf SelMaskenterLbnr))
        Catch ex As Exception
            ' A failure while queueing is cleared and ignored: entering the field must never show
            ' an error.
            Err.Clear()
        End Try

    End Sub

    Private Sub MebLBnr_LostFocus(sender As Object, e As System.EventArgs) Handles MebLBnr.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 5
            ' The all-zero placeholder number is accepted as it is, with no normalisation and no
            ' check.
            If Me.MebLBnr.Text = "0000.00.000.L.00" Then Exit Sub
            Fase = 10

            Dim tLbnr = Me.MebLBnr.Text
            ' A 14-character entry is padded with two spaces, and the replacements below turn
            ' those spaces into zeros, so the two-digit tail becomes "00".
            If tLbnr.Length = 14 Then tLbnr = tLbnr & "  "
            tLbnr = tLbnr.Replace(" ", "0")
            tLbnr = tLbnr.Replace("_", "0")
            ' The character at index 12 is forced to "L" and the rest is kept. For example,
            ' "1234.56.789.L.01" has "." at index 13, so it is rebuilt from its first 12
            ' characters, "L" and ".01", which gives the same text.
            If tLbnr.Substring(13, 1) <> "L" Then tLbnr = tLbnr.Substring(0, 12) & "L" & tLbnr.Substring(13, 3)
            Me.MebLBnr.Text = tLbnr
            Fase = 18

            Fase = 20
            ' The dots are removed and the first nine characters are checked, e.g.
            ' "1234.56.789.L.01" becomes "123456789L01" and then "123456789".
            Dim tLB9 As String = Me.MebLBnr.Text.Replace(".", "")
            tLB9 = tLB9.Substring(0, 9)
            Fout = 1                                ' CheckSoFi
            ' Fout stays 1 unless CheckBSNNummer returns True, so any other result shows the
            ' message and puts the focus back in the field.
            If CheckBSNNummer(tLB9, True) = True Then Fout = 0
            If Fout <> 0 Then
                MessageBox.Show("Controle op Loonheffingenummer faalt. Voer een bestaand nummer in of 0000.00.000.L.00 ", "Controle")
                Me.MebLBnr.Focus()
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebLbNr_Lostfocus"
            ErPres()
        End Try


    End Sub

    Private Sub MebPerDat_LostFocus(sender As Object, e As System.EventArgs) Handles MebPerDat.LostFocus
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 8
            ' WG(28) is built from the entered text, a slash and BoekJaar. The three grid fill
            ' routines below then run in this order on the new value.
            WG(28) = Me.MebPerDat.Text & "/" & BoekJaar
            Fase = 9
            FlexGridPensioenVul()
            FlexGridWNVVul()
            FlexGridSociaalVul()


        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - MebPerDat_Lostfocus"
            ErPres()
        End Try

    End Sub

    Private Sub MebPerDat_MaskInputRejected(sender As Object, e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MebPerDat.MaskInputRejected

    End Sub

    Private Sub MebUvi_MaskInputRejected(sender As Object, e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MebUvi.MaskInputRejected

    End Sub

    Private Sub txtBicRes_LostFocus(sender As Object, e As System.EventArgs) Handles txtBicRes.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' The BIC is stored in upper case in column 26 of the selected ResStam row. The
            ' control itself keeps the text as the user typed it.
            ResStam(ResNr, 26) = UCase(Me.txtBicRes.Text)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtBicRes_Lostfocus"
            ErPres()
        End Try
    End Sub


    Private Sub txtBestand_Enter(sender As Object, e As System.EventArgs) Handles txtBestand.Enter
        Try
            Fase = 0
            ErBnaam = ""

            ' As in the other Enter handlers, the selection routine is deferred until focus
            ' handling is complete.
            Me.BeginInvoke(New Action(AddressOf SelMaskenterbestand))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtBestand_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles txtBestand.Layout

    End Sub

    Private Sub txtBestand_LostFocus(sender As Object, e As System.EventArgs) Handles txtBestand.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' A blank field skips both checks below.
            If txtBestand.Text.Trim() = "" Then Exit Sub
            ' The XML rule applies only when the package selected in LstBP, compared in upper
            ' case, is "EXACT-ONLINE" and the text is longer than three characters. Because And is
            ' used rather than AndAlso, both conditions are evaluated.
            If UCase(BHpakketten(LstBP.SelectedIndex)) = "EXACT-ONLINE" And Me.txtBestand.Text.Length > 3 Then
                ' The extension check ignores case: "loon.xml" passes, while "loon.csv" shows the
                ' message and puts the focus back.
                If Strings.Right(Me.txtBestand.Text.ToUpper, 4) <> ".XML" Then
                    MessageBox.Show("Exact online heeft een XML bestand nodig. ", "Exact Online")
                    Me.txtBestand.Focus()
                End If
            End If

            ' This check runs independently of the XML check, so a path ending in "\" can trigger
            ' both messages one after the other.
            If Strings.Right(Me.txtBestand.Text, 1) = "\" Then
                MessageBox.Show("Uw opgave moet zijn INCLUSIEF naam van het bestand met volledige extensie (en mag niet eindigen op \).")
                Me.txtBestand.Focus()
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtBestand_Lostfocus"
            ErPres()
        End Try
    End Sub


    Private Sub txtPdfOpslag_Enter(sender As Object, e As System.EventArgs) Handles txtPdfOpslag.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskenterPdfOpslag))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtPdfOpslag_LostFocus(sender As Object, e As System.EventArgs) Handles txtPdfOpslag.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            txtPdfOpslag.Text = Trim(txtPdfOpslag.Text)
            ' A folder path gets a trailing "\", e.g. "C:\Pdf" becomes "C:\Pdf\". A single
            ' character is left as it is. WG(36) is set even when the field is empty.
            If Len(txtPdfOpslag.Text) > 1 Then
                If Strings.Right(txtPdfOpslag.Text, 1) <> "\" Then
                    txtPdfOpslag.Text = txtPdfOpslag.Text & "\"
                End If
            End If
            ' WG(36) receives the trimmed text and, where one was added, the trailing backslash.
            WG(36) = txtPdfOpslag.Text
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtPDFopslag_Lostfocus"
            ErPres()
        End Try
    End Sub
    Private Sub TxtProdCodePA_Enter(sender As Object, e As System.EventArgs) Handles TxtProdCodePA.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskenterProdCodePA))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub TxtProdCodePA_LostFocus(sender As Object, e As System.EventArgs) Handles TxtProdCodePA.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' The product code is stored unchanged in column 25 of the selected ResStam row.
            ResStam(ResNr, 25) = TxtProdCodePA.Text

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtProdCodePA_Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub TxtProdCodePA_TextChanged(sender As Object, e As EventArgs) Handles TxtProdCodePA.TextChanged

    End Sub

    Private Sub txtPvfAchmea_Enter(sender As Object, e As System.EventArgs) Handles txtPvfAchmea.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskenterPvfAchmea))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtPvfAchmea_LostFocus(sender As Object, e As System.EventArgs) Handles txtPvfAchmea.LostFocus
        Try
            Fase = 0
            ErBnaam = ""

            ' Only a value whose first three characters are "950" shows CmdPvfDigi. A shorter
            ' value such as "95" does not match, so the button is hidden.
            If Strings.Left(txtPvfAchmea.Text, 3) = "950" Then
                Me.CmdPvfDigi.Visible = True
            Else
                Me.CmdPvfDigi.Visible = False
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtPvfAchmea_Lostfocus"
            ErPres()
        End Try
    End Sub

    Private Sub txtPvfAchmea_TextChanged(sender As Object, e As EventArgs) Handles txtPvfAchmea.TextChanged
    End Sub

    Private Sub txtResNaam_Enter(sender As Object, e As EventArgs) Handles txtResNaam.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskResNaam))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtResNaam_LostFocus(sender As Object, e As System.EventArgs) Handles txtResNaam.LostFocus

        Try
            Fase = 0
            ErBnaam = ""
            ' The name is stored in column 2 of row ResNr. ComRes is then rebuilt from rows 1 to
            ' 9, so the changed name appears in the list at once.
            ResStam(ResNr, 2) = txtResNaam.Text
            ComRes.Items.Clear()
            For RR = 1 To 9
                ' Each item is the row number, a space and the name, e.g. "3 " followed by the
                ' name stored in row 3.
                ComRes.Items.Add(CStr(RR) & " " & ResStam(RR, 2))
            Next
            ' The items start at row 1 while the list index starts at 0, so ResNr must lie from 1
            ' to 9 for this selection to be valid.
            ComRes.SelectedIndex = ResNr - 1

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtResNaam_Lostfocus"
            ErPres()
        End Try

    End Sub

    Private Sub txtResNaam_TextChanged(sender As Object, e As EventArgs) Handles txtResNaam.TextChanged

    End Sub

    Private Sub txtContact_Enter(sender As Object, e As EventArgs) Handles txtContact.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskContact))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtContact_LostFocus(sender As Object, e As System.EventArgs) Handles txtContact.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' TekstControle receives the field text and a length of 35. The fax, place and street
            ' fields below use 11, 30 and 30.
            txtContact.Text = TekstControle(txtContact.Text, 35)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtContact_Lostfocus"
            ErPres()
        End Try


    End Sub

    Private Sub txtContact_TextChanged(sender As Object, e As EventArgs) Handles txtContact.TextChanged

    End Sub


    Private Sub txtEmail_Enter(sender As Object, e As System.EventArgs) Handles txtEmail.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskEmail))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' This check uses Leave rather than LostFocus, unlike the other fields.
    ''' </summary>
    Private Sub txtEmail_Leave(sender As Object, e As System.EventArgs) Handles txtEmail.Leave
        Try
            Fase = 0
            ErBnaam = ""
            ' Surrounding spaces are removed from the control itself before the check, so the
            ' stored text is the trimmed form.
            If txtEmail.Text.Trim() <> txtEmail.Text Then txtEmail.Text = txtEmail.Text.Trim
            If txtEmail.Text.Trim.Length = 0 Then Exit Sub
            ' CheckEmail receives the trimmed address. When it returns False, the focus goes back
            ' to the field.
            If Not CheckEmail(txtEmail.Text.Trim, True) Then txtEmail.Focus()

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtEmail_Leave"
            ErPres()
        End Try


    End Sub

    Private Sub txtFaxnr_Enter(sender As Object, e As System.EventArgs) Handles txtFaxnr.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskFaxnr))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub txtFaxnr_LostFocus(sender As Object, e As System.EventArgs) Handles txtFaxnr.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            txtFaxnr.Text = TekstControle(txtFaxnr.Text, 11)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtfaxnr_Lostfocus"
            ErPres()
        End Try


    End Sub

    Private Sub txtPlaats_Enter(sender As Object, e As EventArgs) Handles txtPlaats.Enter
        ' Unlike the other Enter handlers, this one has no Try block and does not reset Fase or
        ' ErBnaam.
        Me.BeginInvoke(New Action(AddressOf SelMaskPlaats))
    End Sub
    Private Sub txtPlaats_GotFocus(sender As Object, e As System.EventArgs) Handles txtPlaats.GotFocus
    End Sub

    Private Sub txtPlaats_LostFocus(sender As Object, e As System.EventArgs) Handles txtPlaats.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            txtPlaats.Text = TekstControle(txtPlaats.Text, 30)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtPlaats_Lostfocus"
            ErPres()
        End Try
    End Sub
    Private Sub txtPlaats_TextChanged(sender As Object, e As EventArgs) Handles txtPlaats.TextChanged

    End Sub

    Private Sub txtStraat_Enter(sender As Object, e As System.EventArgs) Handles txtStraat.Enter
        Try
            Fase = 0
            ErBnaam = ""

            Me.BeginInvoke(New Action(AddressOf SelMaskStraat))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtStraat_LostFocus(sender As Object, e As System.EventArgs) Handles txtStraat.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            txtStraat.Text = TekstControle(txtStraat.Text, 30)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtStraat_Lostfocus"
            ErPres()
        End Try

    End Sub
    Private Sub CmdVorige_MouseHover(sender As Object, e As System.EventArgs) Handles CmdVorige.MouseHover
        Dim LocPunt As Point
        Dim mTxt As String
        Dim XDex As Integer
        Dim mDex As String
        Try
            Fase = 0
            ErBnaam = ""
            LocPunt = System.Windows.Forms.Cursor.Position

            XDex = 0
            ' The loop increments first, so the search starts at WGdex(1) and stops at the first
            ' entry whose leading three characters have the numeric value of WgNr. If no entry
            ' matches, XDex ends at WGDexlaatste + 1.
            Do
                XDex = XDex + 1
            Loop While XDex <= WGDexlaatste AndAlso Val(Strings.Left(WGdex(XDex), 3)) <> Val(WgNr)
            ' The previous entry wraps around: a match at position 1 gives the last entry. When no
            ' match is found, XDex - 1 also points to the last entry. Example: entries "003",
            ' "005" and "010" with WgNr 5 give XDex 2, so mDex is WGdex(1).
            If XDex <= 1 Then
                mDex = WGdex(WGDexlaatste)
            Else
                mDex = WGdex(XDex - 1)
            End If
            ' Oude keeps this text so that the next-button hover can show it as well.
            Oude = "Naar " & mDex
            ' The tooltip is placed one and a half cursor heights below the pointer, converted to
            ' form coordinates, and stays for 2000 ms.
            LocPunt.Y += CInt(Me.Cursor.Size.Height * 1.5)
            mTxt = "Naar " & mDex
            ToolTip1.Show(mTxt, Me, Me.PointToClient(LocPunt), 2000)

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdVorige-MouseHover"
            ErPres()
        End Try


    End Sub
    Private Sub CmdVolgnr_MouseHover(sender As Object, e As System.EventArgs) Handles CmdVolgnr.MouseHover
        Dim LocPunt As Point
        Dim mTxt As String
        Dim XDex As Integer
        Dim mDex As String

        Try
            Fase = 0
            ErBnaam = ""
            LocPunt = System.Windows.Forms.Cursor.Position
            XDex = 0
            Do
                XDex = XDex + 1
            Loop While XDex <= WGDexlaatste AndAlso Val(Strings.Left(WGdex(XDex), 3)) <> Val(WgNr)
            ' The next entry wraps to WGdex(1) when the match is the last entry, and also when
            ' nothing matched. Example: with three entries and WgNr matching the second, mDex is
            ' WGdex(3).
            If XDex >= WGDexlaatste Then
                mDex = WGdex(1)
            Else
                mDex = WGdex(XDex + 1)
            End If
            ' The text kept in Oude by the last previous-button hover is shown at the mouse
            ' position for 3000 ms. The same ToolTip1 is then shown again below the pointer with
            ' the next target.
            ToolTip1.Show(Oude, Me, Me.PointToClient(MousePosition), 3000)

            LocPunt.Y += CInt(Me.Cursor.Size.Height * 1.5)
            mTxt = "Naar " & mDex
            ToolTip1.Show(mTxt, Me, Me.PointToClient(LocPunt), 2000)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdVolgnr-MouseHover"
            ErPres()
        End Try

    End Sub

End Class
