' Drives the helper behaviour of the employer-edit form: tooltips, select-all on entering text
' boxes, field checks, and a few actions. Hover handlers place a tooltip just below the pointer,
' and Enter handlers select the whole field after the focus change has finished. Most handlers
' first clear the shared GeneralFunctions.Fase and ErBnaam values; when they fail, they set
' ErModule and call ErPres. The IBAN Leave handlers fill the matching BIC box through
' GetBicNummer, and several handlers write straight into the ResStam row at ResNr. The layout
' button finds the first booked slip through GetSlipForLayOut and then starts an external
' executable with a command line built from it.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    Private Sub CmdAfd_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAfd.MouseHover

        ' Cursor.Position is in screen coordinates. Moving it down by 1.5 cursor heights (for
        ' example 32 * 1.5 = 48 pixels) keeps the tooltip from sitting under the pointer itself.
        Dim Mouse As Point = Cursor.Position
        Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
        Dim Tekst As String = "Benamingen van de afdelingen cq kostenplaatsen"
        ' ToolTip.Show with a window expects coordinates relative to that window, so the screen
        ' point is converted with PointToClient first. The last argument is the display time in
        ' milliseconds.
        ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

    End Sub
    Private Sub cmdRTB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRTB.MouseHover

        Dim Mouse As Point = Cursor.Position
        Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
        Dim Tekst As String = "Hier kunt u informatie opnemen."
        ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

    End Sub

    Private Sub CmdZoek_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdZoek.MouseHover

        ' Any failure while showing the tooltip is swallowed: Err.Clear resets the legacy Err
        ' object and nothing is reported.
        Try
            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "Geef een woord of een deel van een woord om te zoeken in de CaoLijst. " & "Een leeg zoekveld geeft de hele lijst. "
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub
    Private Sub label15_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles label15.MouseHover

        Try
            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "Geef een woord of een deel van een woord om te zoeken in de CaoLijst. " & "Een leeg zoekveld geeft de hele lijst. "
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtOffNaam_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffNaam.Enter

        Try
            ' Fase and ErBnaam are shared GeneralFunctions state that almost every handler here
            ' resets before doing its own work. Values left by earlier code therefore do not carry
            ' over into this handler.
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' The select-all is posted with BeginInvoke so it runs after the Enter event has been
            ' handled. When the field is entered by a mouse click, the click would otherwise place
            ' the caret and undo the selection.
            BeginInvoke(Sub()
                            txtOffNaam.SelectionStart = 0
                            txtOffNaam.SelectionLength = txtOffNaam.Text.Length
                        End Sub)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every mouse-up inside the name field, so the hint reappears each time the user
    ''' clicks in it, not only on hover.
    ''' </summary>
    Private Sub txtOffNaam_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtOffNaam.MouseUp

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "Geef hier de naam van de inhoudingsplichtige zoals die op de aangiftebrief staat. "
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Shows the same hint as the name field, so hovering the label and clicking in the box give
    ''' the same text.
    ''' </summary>
    Private Sub Label1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseHover

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "Geef hier de naam van de inhoudingsplichtige zoals die op de aangiftebrief staat. "
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtHuisnr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHuisnr.Enter

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            BeginInvoke(Sub()
                            txtHuisnr.SelectionStart = 0
                            txtHuisnr.SelectionLength = txtHuisnr.Text.Length
                        End Sub)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtTelnr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTelnr.Enter

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            txtTelnr.SelectionStart = 0
                            txtTelnr.SelectionLength = txtTelnr.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtBBic_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBic.Enter

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            txtBBic.SelectionStart = 0
                            txtBBic.SelectionLength = txtBBic.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtBoodsch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoodsch.Enter

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            txtBoodsch.SelectionStart = 0
                            txtBoodsch.SelectionLength = txtBoodsch.Text.Length
                        End Sub)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtGBic_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGBic.Enter

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            txtGBic.SelectionStart = 0
                            txtGBic.SelectionLength = txtGBic.Text.Length
                        End Sub)

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Unlike most Enter handlers, this one and the TxtBGCOmschr handler only select the text and
    ''' leave Fase and ErBnaam untouched.
    ''' </summary>
    Private Sub TxtVPplaats_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVPplaats.Enter

        Try
            BeginInvoke(Sub()
                            TxtVPplaats.SelectionStart = 0
                            TxtVPplaats.SelectionLength = TxtVPplaats.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub


    Private Sub TxtBetaalNaam_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBetaalNaam.Enter

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            TxtBetaalNaam.SelectionStart = 0
                            TxtBetaalNaam.SelectionLength = TxtBetaalNaam.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub TxtBGCOmschr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBGCOmschr.Enter

        Try
            BeginInvoke(Sub()
                            TxtBGCOmschr.SelectionStart = 0
                            TxtBGCOmschr.SelectionLength = TxtBGCOmschr.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub TxtCaoZoek_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCaoZoek.Enter

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            BeginInvoke(Sub()
                            TxtCaoZoek.SelectionStart = 0
                            TxtCaoZoek.SelectionLength = TxtCaoZoek.Text.Length
                        End Sub)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub GGroepscode_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles GGroepscode.MouseHover

        ' The catch is empty with no Err.Clear, so a failure here leaves nothing behind and shows
        ' nothing.
        Try
            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "U kunt werkgevers indelen in groepen (01 t/m 99)."
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)
        Catch ex As Exception
        End Try

    End Sub


    Private Sub TxtPC_Enter1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPC.Enter
        ' This handler has no Try block, unlike its neighbours. The deferred select-all still
        ' waits until the focus change completes.
        BeginInvoke(Sub()
                        TxtPC.SelectionStart = 0
                        TxtPC.SelectionLength = TxtPC.Text.Length
                    End Sub)
    End Sub

    Private Sub TxtPC_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPC.LostFocus

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ' Runs every time the postal-code box loses focus. The text is passed through
            ' TekstControle with 7 and the result is upper-cased, so the box always ends up
            ' holding the processed capitalised form.
            TxtPC.Text = TekstControle(TxtPC.Text, 7).ToUpper

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - txtPcLostFocus"
            GeneralFunctions.ErPres()
        End Try

    End Sub
    Private Sub lblGroep_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGroep.MouseHover

        Try
            Dim Mouse As Point = Cursor.Position
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "U kunt werkgevers indelen in groepen (01 t/m 99)."
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 2000)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub GIntPolis_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles GIntPolis.LostFocus

        Try
            Dim BdrTxt As String = GIntPolis.Text
            ' Only the exact two-character strings "01" to "08" pass, and so does a blank or
            ' whitespace-only value because of the Trim check. For example, "1", "09" and " 01"
            ' are all rejected and show the message.
            If BdrTxt <> "01" And BdrTxt <> "02" And BdrTxt <> "03" And BdrTxt <> "04" And BdrTxt <> "05" _
                And BdrTxt <> "06" And BdrTxt <> "07" And BdrTxt <> "08" And Trim(BdrTxt) <> "" Then

                MessKop = "Code Achmea"
                MessBody = "Bedrijfstakcode Achmea moet zijn 01 t/m 08"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    ' The focus is pulled back from inside LostFocus so the user corrects the
                    ' code. Any failure of that Focus call is ignored so it cannot reach the outer
                    ' error report.
                    GIntPolis.Focus()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - txtGIntPolisLostFocus"
            GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Checking the box shows the whole group of related controls and forces OptVpVr0 on each time.
    ''' Unchecking only hides the controls and leaves the option buttons and TxtVPplaats as they
    ''' were.
    ''' </summary>
    Private Sub ChkVPgebruik_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkVPgebruik.CheckedChanged

        If ChkVPgebruik.Checked = True Then
            FraVPvraag.Visible = True
            lblVPplaats.Visible = True
            TxtVPplaats.Visible = True
            CmdVPZA.Visible = True
            CmdVpWg.Visible = True
            OptVpVr0.Checked = True
        Else
            FraVPvraag.Visible = False
            lblVPplaats.Visible = False
            TxtVPplaats.Visible = False
            CmdVPZA.Visible = False
            CmdVpWg.Visible = False
        End If

    End Sub

    Private Sub lgs_Iban_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Iban.Leave

        Try

            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            ' ibanFout is read from the custom IBAN control. When the control flags the IBAN as
            ' faulty, the BIC box is emptied so a BIC from an earlier IBAN does not stay next to a
            ' bad number.
            If lgs_Iban.ibanFout = False Then
                ' The control is cast to TextBox to read the IBAN text that was typed, and the
                ' looked-up BIC goes into txtBBic.
                GetBicNummer(CType(lgs_Iban, TextBox).Text, txtBBic)
            Else
                txtBBic.Text = ""
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - lgs_Iban_Leave"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Shared by all three IBAN Leave handlers; controlTo decides which BIC box receives the
    ''' result. The box is overwritten only when bicNummers.GetBicNummer returns exactly 8
    ''' characters. Any other length, including an empty result, leaves the box's current text
    ''' unchanged.
    ''' </summary>
    Private Sub GetBicNummer(ByVal IbanNummer As String, ByVal controlTo As TextBox)

        Dim BicNummer As String = ""

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            BicNummer = bicNummers.GetBicNummer(IbanNummer)

            If BicNummer.Length = 8 Then
                controlTo.Text = BicNummer
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - GetBicNummer"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the first IBAN handler, but for the second account, with its BIC going into
    ''' txtGBic.
    ''' </summary>
    Private Sub lgs_Grek_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Grek.Leave

        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0


            If lgs_Grek.ibanFout = False Then
                GetBicNummer(CType(lgs_Grek, TextBox).Text, txtGBic)
            Else
                txtGBic.Text = ""
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - lgs_Grek_Leave"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub lgs_BankNrRes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_BankNrRes.Leave

        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0


            ' For the reserve account, a valid IBAN is also stored in column 24 of the ResStam row
            ' at ResNr. With an invalid IBAN only the BIC box is cleared, and ResStam keeps
            ' whatever column 24 held before.
            If lgs_BankNrRes.ibanFout = False Then
                GetBicNummer(CType(lgs_BankNrRes, TextBox).Text, txtBicRes)
                ResStam(ResNr, 24) = CType(lgs_BankNrRes, TextBox).Text
            Else
                txtBicRes.Text = ""
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - lgs_BankNrRes_Leave"
            GeneralFunctions.ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Both parameters are outputs. It loads the employee index, then walks entries 1 to
    ''' EmpLaatste, using the first four characters of each as the employee number. For the first
    ''' employee whose slip file reads successfully and has a booking, it returns True, with slipID
    ''' taken from SL(1, 4). Otherwise it returns False. werkNemerNummer is overwritten on every
    ''' pass, so after a False result it holds the last employee scanned.
    ''' </summary>
    Private Function GetSlipForLayOut(ByRef werkNemerNummer As String, ByRef slipID As String) As Boolean

        Dim teller As Integer
        Dim SlFile As String

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            Call LeesEmpDex()
            For ttt As Integer = 1 To EmpLaatste
                'kijk welk werknemernummer het eerste in het indexbestand staat
                werkNemerNummer = EmpDex(ttt).Substring(0, 4)
                SlFile = Pad & WgNr & "\" & WgNr & "SL" & werkNemerNummer & ".dat"

                If LeesSlipFile(WgNr, werkNemerNummer) Then

                    ' The loop never runs more than one pass. The first booking returns at once,
                    ' and "LEEG" in SL(1, 1) means there are no bookings, which moves on to the
                    ' next employee. BoeknEind and teller are reset first, so each employee's
                    ' bookings are read from the start.
                    BoeknEind = False
                    teller = 0
                    Do Until BoeknEind
                        teller += 1
                        ' LeesBoeking fills the shared SL array for booking number teller, and the
                        ' code reads SL(1, 1) and SL(1, 4) straight after it.
                        Call LeesBoeking(teller)
                        If SL(1, 1) = "LEEG" Then
                            BoeknEind = True
                            Exit Do
                        End If
                        slipID = SL(1, 4)

                        Return True

                    Loop

                End If

            Next ttt

            Return False

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - GetSlipForLayOut"
            GeneralFunctions.ErPres()
            ' On an exception the error is reported and the caller gets False, so cmd_LayOut_Click
            ' shows the "no bookings" message rather than starting anything.
            Return False
        End Try

    End Function

    Private Sub LstLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstLayouts.Click

        Try
            ' The first three characters of the chosen entry become the layout number, for example
            ' "105 …" gives "105". The list is then shrunk back to its small position and size and
            ' hidden.
            BtnLayoutNr.Text = LstLayouts.Text.Substring(0, 3)
            LstLayouts.Top = 222
            LstLayouts.Left = 137
            LstLayouts.Width = 56
            LstLayouts.Height = 109
            LstLayouts.Visible = False
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - lstLayoutClick"
            GeneralFunctions.ErPres()
        End Try

    End Sub
    Private Sub BtnLayoutNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLayoutNr.Click

        Try
            ' Opens the list in its large position. BtnLayoutNr_Click and LstLayouts_Click
            ' together toggle the list between these two sets of bounds.
            LstLayouts.Top = 22
            LstLayouts.Left = 435
            LstLayouts.Width = 210
            LstLayouts.Height = 362
            LstLayouts.Visible = True
            ' The list index is the button number minus 101, so "101" selects entry 0 and "105"
            ' selects entry 4. A non-numeric or out-of-range number raises an exception, which the
            ' catch reports.
            Dim je As Integer = CInt(BtnLayoutNr.Text) - 100 - 1
            LstLayouts.SetSelected(je, True)

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - BtnLayoutNr"
            GeneralFunctions.ErPres()
        End Try

    End Sub
    Private Sub cmd_LayOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_LayOut.Click

        Dim tr As String
        Dim WerkNemerNaar As String = ""
        Dim werkNemerNummer As String = ""

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Starting the layout program needs a real employee and slip. Without any booking in
            ' this administration, only the information message is shown.
            If GetSlipForLayOut(werkNemerNummer, WerkNemerNaar) = True Then

                ' The command line starts with the word Layout, then the last opened employer, the
                ' employee number and the slip ID, each separated by a space.
                tr = "Layout " & instellingen.werkGeverLaatstGeopend & " " & werkNemerNummer & " " & WerkNemerNaar & " "

                ' Val makes a non-numeric button text count as 0. Only numbers 100 to 130 are
                ' passed on, as the number minus 100: for example, 105 adds "5", 100 adds "0", and
                ' 131 or 99 also fall back to "0".
                If Val(BtnLayoutNr.Text) > 99 And Val(BtnLayoutNr.Text) < 131 Then
                    tr = tr & (CInt(BtnLayoutNr.Text) - 100).ToString
                Else
                    tr = tr & "0"
                End If

                ' The login name is appended as an extra argument only when the multiUser setting
                ' equals that exact string.
                If instellingen.multiUser = "199959" Then
                    tr = tr & " " & gebruiker.loginNaam
                End If

                ' ErBnaam is reused to hold the executable path, built from Pad, "logisal" and
                ' ditJaar, so the path is left in that shared field after the call.
                ErBnaam = Pad & "logisal" & ditJaar.ToString & ".exe"

                System.Diagnostics.Process.Start(ErBnaam, tr)

            Else
                MessKop = "Indeling Salarisspecificatie"
                MessBody = "Deze knop werkt alleen als er boekingen in deze administratie zijn."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmd_LayOut_Click"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub cmdGoLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoLogo.Click

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            frmLogo.ShowDialog()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - CmdGoLogo_click"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub FraMeld_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FraMeld.MouseHover

        Dim Mouse As Point = Cursor.Position

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            Mouse.Y = Mouse.Y + CInt(Me.Cursor.Size.Height * 1.5)
            Dim Tekst As String = "Het betreft hier meldingen die in een popup komen bij Bereken. " & Environment.NewLine & "U kunt deze meldingen instellen op de periode die u boekt, de periode daarvoor en/of de periode daarna."
            ToolTip1.Show(Tekst, Me, Me.PointToClient(Mouse), 6000)

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - Frameld_MouseHover"
            GeneralFunctions.ErPres()
        End Try

    End Sub

#Region "Pers en werkgeverstaal"

    ''' <summary>
    ''' All three values are reset to 1 together here, while each grid's GotFocus handler below
    ''' resets only its own value: FGsf sets RSO, FgP sets RSP and FGW sets RSW.
    ''' </summary>
    Private Sub SStab2_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SStab2.TabIndexChanged

        Try
            RSP = 1
            RSW = 1
            RSO = 1
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - SStab2_TabIndexChanged"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub FGsf_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGsf.GotFocus

        Try
            RSO = 1
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - FGsf_GotFocus"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub FgP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FgP.GotFocus

        Try
            RSP = 1
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - FGP_GotFocus"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub FGW_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGW.GotFocus

        Try
            RSW = 1
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - FGW_GotFocus"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the option becomes checked and when it becomes unchecked.
    ''' Column 13 of the ResStam row at ResNr is written only in the checked case.
    ''' </summary>
    Private Sub OptResWE0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptResWE0.CheckedChanged

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If OptResWE0.Checked = True Then
                ResStam(ResNr, 13) = "W"
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - OptResWE0_CheckedChanged"
            GeneralFunctions.ErPres()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The checkbox state is mirrored straight into column 29 of the ResStam row at ResNr, as "J"
    ''' when checked and "N" when unchecked. The row therefore follows every toggle immediately.
    ''' </summary>
    Private Sub ChkAutoVrijval_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkAutoVrijval.CheckedChanged

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If ChkAutoVrijval.Checked = True Then
                ResStam(ResNr, 29) = "J"
            Else
                ResStam(ResNr, 29) = "N"
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ChkAutoVrijval_CheckedChanged"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
