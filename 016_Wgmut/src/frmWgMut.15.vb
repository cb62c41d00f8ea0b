' Handles events on a Windows Forms form. Check boxes and option buttons write "J", "N" or "E"
' flags into the ResStam row at ResNr, two text boxes filter keystrokes, and buttons open a stored
' file, start LogiZip.exe or push a reservation flag into every record listed in EmpDex. Most
' handlers set Fase and clear ErBnaam first, and on an exception they set ErModule and call
' ErPres, so Fase marks how far a handler got. Changing the sector takes two clicks:
' btnSector_Click fills and expands lsbSect, then lsbSect_Click stores the choice in WG(14) and
' relinks the active WNSWHK* block to a matching lvp6 row. WgNaarEssControles is a check that
' returns True only once a name is present and an address in ZendEmail has passed CheckEmail.
Imports LogiSal.GeneralFunctions

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

#Region "Declaratie; LvpCheck"

#End Region

#Region "Form_control"

    ''' <summary>
    ''' Mirrors the box into column 27 of the ResStam row chosen by ResNr, writing "J" when checked
    ''' and "N" otherwise, so ResNr must already point at the row being edited.
    ''' </summary>
    Private Sub ChkUitzend_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUitzend.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If ChkUitzend.Checked Then
                ResStam(ResNr, 27) = "J"
            Else
                ResStam(ResNr, 27) = "N"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ChkUitzend_CheckedChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same J/N mapping as ChkUitzend, but into column 28.
    ''' </summary>
    Private Sub ChkFranUren_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFranUren.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If ChkFranUren.Checked Then
                ResStam(ResNr, 28) = "J"
            Else
                ResStam(ResNr, 28) = "N"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ChkFranUren_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub txtCaoAgra_LostFocus(sender As Object, e As EventArgs) Handles txtCaoAgra.LostFocus
        Try
            Fase = 0
            ErBnaam = ""
            ' Only the length is tested. On any other length, including empty, the warning is
            ' shown and the text stays as typed.
            If Len(txtCaoAgra.Text) = 4 Then
                'Prima
            Else
                MessageBox.Show("Cao code moet bestaan uit 4 cijfers (gebruik voorloopnullen).")
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - txtCaoAgra_LostFocus"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_UwBestand_Click(sender As Object, e As EventArgs) Handles cmd_UwBestand.Click
        Try
            Fase = 0
            ErBnaam = ""

            ofd_Import.Title = "Selecteer bestand"
            ofd_Import.Filter = "Alle bestanden (*.*)|*.*"
            ofd_Import.FilterIndex = 1
            ' When WG(38) holds a path, it is split at the last backslash or slash into folder and
            ' file name. For example, "C:\docs\a.pdf" gives InitialDirectory "C:\docs" and
            ' FileName "a.pdf". A value with no separator makes LastIndexOfAny return -1, so
            ' Substring(0, -1) throws and the handler ends in ErPres before the dialog opens.
            Dim imp As String = WG(38).Trim
            If imp.Length = 0 Then
                ofd_Import.InitialDirectory = Application.StartupPath
                ofd_Import.FileName = ""
            Else
                ofd_Import.InitialDirectory = imp.Substring(0, imp.LastIndexOfAny("\/".ToCharArray))
                ofd_Import.FileName = imp.Substring(imp.LastIndexOfAny("\/".ToCharArray) + 1)
            End If
            ' On Cancel the handler returns here, and WG(38) keeps its previous value.
            If Not (ofd_Import.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then Exit Sub

            ' The path is stored before Process.Start, so it is kept even if starting the file
            ' then fails.
            WG(38) = ofd_Import.FileName

            Process.Start(WG(38))

        Catch ex As Exception
            ErModule = "Emp-frm_WerkNemer-chk_JongereUitUitkering_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_UwBestand_MouseHover(sender As Object, e As EventArgs) Handles cmd_UwBestand.MouseHover
        Dim Info As Point = Cursor.Position
        Try
            Fase = 0
            ErBnaam = ""
            ' Places the tip 1.5 cursor heights below the pointer; a 32-pixel cursor puts it 48
            ' pixels lower. PointToClient turns the screen position into form coordinates, and the
            ' tip shows for 2000 ms.
            Info.Y = Info.Y + CInt(Cursor.Size.Height * 1.5)
            Dim TextTip As String = "U opent een map op uw systeem waarin documenten van deze werkgever/administratie. LogiSal onthoudt de gekozen map."
            ToolTip1.Show(TextTip, Me, PointToClient(Info), 2000)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - cmd_UwBestand_MouseHover"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same J/N mapping, into column 30 of the current ResStam row.
    ''' </summary>
    Private Sub ChkTellerRes_CheckedChanged(sender As Object, e As EventArgs) Handles ChkTellerRes.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If Me.ChkTellerRes.Checked Then
                ResStam(ResNr, 30) = "J"
            Else
                ResStam(ResNr, 30) = "N"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - ChkTellerRes_CheckedChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' OptResWE1 and OptResWe2 share column 13. Unchecking a button also raises CheckedChanged, so
    ''' only the button that became checked writes its letter.
    ''' </summary>
    Private Sub OptResWe2_CheckedChanged(sender As Object, e As EventArgs) Handles OptResWe2.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If OptResWe2.Checked Then
                ResStam(ResNr, 13) = "N"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - OptResWe2_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub OptResWE1_CheckedChanged(sender As Object, e As EventArgs) Handles OptResWE1.CheckedChanged
        Try
            Fase = 0
            ErBnaam = ""
            If OptResWE1.Checked Then
                ResStam(ResNr, 13) = "E"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - OptResWE1_CheckedChanged"
            ErPres()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The result starts as False, so every early exit, and an exception caught before a True is
    ''' set, reports failure. The address is taken from the user record in multi-user mode "199959",
    ''' falls back to LicGeg(9) if CheckEmail rejects it, and is asked for when both fail.
    ''' </summary>
    Private Function WgNaarEssControles() As Boolean
        WgNaarEssControles = False
        Try
            If Trim(txtNaam.Text).Length = 0 Then
                MessKop = "LogiSal-ESS."
                MessBody = "Vul de naam van de werkgever in."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Function
            End If
            If instellingen.multiUser = "199959" Then
                ZendEmail = gebruiker.EmailGebruiker
            End If

            If Not (CheckEmail(ZendEmail, False)) Then ZendEmail = LicGeg(9)
            If CheckEmail(ZendEmail, False) Then
                WgNaarEssControles = True
            Else
                ' Keeps prompting until an answer passes CheckEmail. An empty answer ends the
                ' function with False.
                Do
                    InpBoxDefault = ""
                    MessKop = "E-mail ESS"
                    MessBody = "Voor ESS is een e-mailadres bij Instellingen > Gegevens licentiehouder vereist." & Chr(13) &
                        "Geef e-mail adres voor terugkoppeling of Enter voor cancel."

                    InpBoxAntw = InputBox(MessBody, MessKop, InpBoxDefault)
                    If InpBoxAntw Is "" Then
                        WgNaarEssControles = False
                        Exit Function
                    End If
                    ZendEmail = InpBoxAntw
                Loop While (Not CheckEmail(ZendEmail, False) And Not (ZendEmail.Trim = ""))
                ' Exit Try leaves the function while its result is still False.
                If CheckEmail(ZendEmail, False) = False Then Exit Try
                WgNaarEssControles = True
                ' A valid typed address is written back to the store it was missing from: the user
                ' file in multi-user mode, otherwise the licence data. Later calls can then find
                ' it without prompting.
                If instellingen.multiUser = "199959" Then
                    gebruiker.EmailGebruiker = ZendEmail
                    gebruiker.WriteFile(False)
                Else
                    LicGeg(9) = ZendEmail
                    SchrijfLicentieGegevens()
                End If
                ' A typed address returns here, before the semicolon handling below, so only
                ' addresses taken from stored data are cut.
                Exit Function
            End If

            Fase = 84
            Dim Batch As String = ZendEmail
            Dim temp As Integer = InStr(Batch, ";")
            If temp > 1 Then Batch = Batch.Substring(0, temp - 1)
            ZendEmail = Batch
            WgNaarEssControles = True

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - WgNaarEssControles"
            ErPres()
        End Try
    End Function

    Private Sub Lst_Less_Click(sender As Object, e As EventArgs) Handles Lst_Less.Click
        Try
            ' Clicking the list closes it: the list is hidden, emptied and set back to its
            ' collapsed width of 71.
            Lst_Less.Visible = False
            Lst_Less.Items.Clear()
            Lst_Less.Width = 71
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Lst_Less_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lbl_PC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_PC.Click
        Try
            ' The label toggles the postcode mode. "Postcode NL" switches to free text with an
            ' empty mask; any other caption switches to the mask "#### ??", which is four digit
            ' positions, a space and two letter positions.
            If lbl_PC.Text = "Postcode NL" Then
                lbl_PC.Text = "Postcode"
                TxtPC.Mask = ""
            Else
                lbl_PC.Text = "Postcode NL"
                TxtPC.Mask = "#### ??"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - lbl_pc_click"
            ErPres()
        End Try
    End Sub

    Private Sub LstCao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstCao.SelectedIndexChanged

    End Sub

#Region "Reserveringen uit/aan bij Emps"

    ''' <summary>
    ''' After a Yes, walks EmpDex entries 1 to EmpLaatste and takes the first four characters of
    ''' each as EmpNr. LeesEmpStam loads that record into Emp, the first character of Emp(111 +
    ''' ComRes.SelectedIndex) becomes "N" with the rest kept, and SchrijfEmpStam writes the record
    ''' back. For example, index 2 turns Emp(113) "JX" into "NX". The button caption shows each
    ''' EmpNr as progress.
    ''' </summary>
    Private Sub btn_ZetUitBijEmps_Click(sender As Object, e As EventArgs) Handles btn_ZetUitBijEmps.Click
        Try
            Antw = MessageBox.Show("Met deze handeling zet u deze reservering UIT bij ALLE werknemers. Wilt u dat nu doen?", "Reservering uit", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = DialogResult.Yes Then
                Fase = 12
                btn_ZetUitBijEmps.Text = "Moment aub"
                Oude = WgNr
                LeesEmpDex()
                Fase = 18
                For EmpNummer As Integer = 1 To EmpLaatste
                    Fase = 20
                    EmpNr = Microsoft.VisualBasic.Left(EmpDex(EmpNummer), 4)
                    btn_ZetUitBijEmps.Text = EmpNr

                    LeesEmpStam()
                    ' An empty field makes Substring(1) throw, and the loop stops in ErPres.
                    ' Records handled before it stay written.
                    Emp(111 + ComRes.SelectedIndex) = "N" + Emp(111 + ComRes.SelectedIndex).Substring(1)
                    SchrijfEmpStam()
                Next EmpNummer
                btn_ZetUitBijEmps.Text = "Alle werknemers uit"
                MessageBox.Show("Deze reservering is bij alle werknemers uit gezet", "Reservering")
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_ZetUitBijEmps"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btn_ZetUitBijEmps_Click that puts "J" as the first character of the same Emp field
    ''' for every record.
    ''' </summary>
    Private Sub btn_ZetAanBijEmps_Click(sender As Object, e As EventArgs) Handles btn_ZetAanBijEmps.Click
        Try
            Antw = MessageBox.Show("Met deze handeling zet u deze reservering AAN bij ALLE werknemers. Wilt u dat nu doen?", "Reservering Aan", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = DialogResult.Yes Then
                Fase = 12
                btn_ZetAanBijEmps.Text = "Moment aub"
                Oude = WgNr
                LeesEmpDex()
                Fase = 18
                For EmpNummer As Integer = 1 To EmpLaatste
                    Fase = 20
                    EmpNr = Microsoft.VisualBasic.Left(EmpDex(EmpNummer), 4)
                    btn_ZetAanBijEmps.Text = EmpNr
                    LeesEmpStam()
                    Emp(111 + ComRes.SelectedIndex) = "J" + Emp(111 + ComRes.SelectedIndex).Substring(1)
                    SchrijfEmpStam()
                Next EmpNummer
                btn_ZetAanBijEmps.Text = "Alle werknemers aan"
                MessageBox.Show("Deze reservering is bij alle werknemers aan gezet", "Reservering")
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_ZetAanBijEmps"
            ErPres()
        End Try
    End Sub

#End Region

    Private Sub txtBoodsch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBoodsch.KeyPress

        Try
            ' Replaces double quote, single quote, comma, semicolon, backtick and tilde with
            ' Chr(0), which the text box ignores, so these keys type nothing. Text pasted in does
            ' not pass through KeyPress.
            If e.KeyChar = Chr(34) Or e.KeyChar = Chr(39) Or e.KeyChar = Chr(44) Or e.KeyChar = Chr(59) Or e.KeyChar = Chr(96) Or e.KeyChar = Chr(126) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtKvk_Enter(sender As Object, e As EventArgs) Handles txtKvk.Enter
        Try
            ' BeginInvoke defers SelectAll until after the Enter event has finished, so a mouse
            ' click that moves the caret during the focus change cannot undo the selection.
            BeginInvoke(New Action(Sub() txtKvk.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub txtKvk_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtKvk.KeyPress

        Try
            ' Same character filter as txtBoodsch_KeyPress.
            If e.KeyChar = Chr(34) Or e.KeyChar = Chr(39) Or e.KeyChar = Chr(44) Or e.KeyChar = Chr(59) Or e.KeyChar = Chr(96) Or e.KeyChar = Chr(126) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub btnSector_Click(sender As Object, e As EventArgs) Handles btnSector.Click
        Try
            MessKop = "Let op: Sector wijzigen."
            MessBody = "Als u de complete indeling van de administratie wilt wijzigen inclusief pensioenen enz klik dan op JA." & vbCr
            MessBody += "Als u alleen de sectorindeling en premie WHK wilt aanpassen klik dan op Nee."
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' Yes closes the form with CloseKomtVan set to "SectorWijzigen", for the closing code
            ' to act on. No carries on to the sector list, and Cancel returns.
            If Antw = DialogResult.Yes Then
                quitingApplication = False
                CloseKomtVan = "SectorWijzigen"
                Close()
                Exit Sub
            Else
                If Antw = DialogResult.No Then
                Else
                    Exit Sub
                End If
            End If
            ' The list's width doubles as its open or closed state. A width of 300 means expanded,
            ' so a second click collapses it.
            If lsbSect.Width = 300 Then
                lsbSect.Location = New Point(451, 18)
                lsbSect.Width = 79
                lsbSect.Height = 17
                lsbSect.Visible = False
            Else
                lsbSect.Location = New Point(360, 45)
                lsbSect.Width = 300
                lsbSect.Height = 370
                lsbSect.Visible = True

                ' Sectors are loaded once, on first use. "Annuleer" takes item 0, so list index n
                ' lines up with Sectoren(n).
                If Sectlaatste = 0 Then LeesSectoren()
                lsbSect.Items.Clear()
                Dim Gevonden As Integer = 0
                lsbSect.Items.Add("Annuleer")
                For SectNummer As Integer = 1 To Sectlaatste
                    lsbSect.Items.Add(Sectoren(SectNummer))
                    If Gevonden = 0 Then
                        Try
                            ' Preselects the first sector whose first three characters match
                            ' WG(14). The inner Try ignores the Substring error when either string
                            ' is shorter than three characters.
                            If Sectoren(SectNummer).Substring(0, 3) = WG(14).Substring(0, 3) Then Gevonden = SectNummer
                        Catch ex As Exception
                            Err.Clear()
                        End Try
                    End If
                Next SectNummer
                If Gevonden > 0 Then lsbSect.SelectedIndex = Gevonden
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btn_Sector"
            ErPres()
        End Try
    End Sub

    Private Sub lsbSect_Click(sender As Object, e As EventArgs) Handles lsbSect.Click
        Try
            Fase = 113
            Dim Index As Integer = lsbSect.SelectedIndex
            ' Index 0 is the "Annuleer" entry, so the list only collapses and nothing else
            ' changes.
            If Index = 0 Then
                lsbSect.Location = New Point(451, 18)
                lsbSect.Width = 79
                lsbSect.Height = 17
                lsbSect.Visible = False
                Exit Sub
            End If

            Fase = 115
            SectorID = Sectoren(Index).Substring(0, 3)

            Fase = 123
            Dim SectAfk_Oud As String = ""
            ' The old code is read only when WG(14) is longer than three characters, and WG(14) is
            ' replaced only when the chosen code differs.
            If WG(14).Length > 3 Then SectAfk_Oud = WG(14).Substring(0, 3)

            Fase = 133
            If SectorID <> SectAfk_Oud Then
                WG(14) = Sectoren(Index)
                lblSector.Text = WG(14)
            End If

            Fase = 143
            lsbSect.Location = New Point(451, 18)
            lsbSect.Width = 79
            lsbSect.Height = 17
            lsbSect.Visible = False

            Fase = 153
            Dim GevLvpCode As Integer
            Dim WhkGevonden As Boolean = False
            Dim Teller As Integer = 0
            ' Scans WG in 30-element blocks starting at 50, visiting 50, 80 and so on up to 950,
            ' which is 31 blocks, while Teller counts the block number. Within a block, +1 must be
            ' "J", +2 must be "WNSWHK*", and +23 holds the linked lvp6 number. For example, block
            ' 3 has Index 110 and reads WG(111), WG(112) and WG(133).
            Index = 50
            Do
                Teller = Teller + 1
                If WG(Index + 2) = "WNSWHK*" And WG(Index + 1) = "J" Then
                    GevLvpCode = WG(Index + 23) 'Mem.Lvpcode, kolom 1,(24)
                    WhkGevonden = True
                    Exit Do
                End If
                Index = Index + 30
            Loop Until Index > 950

            Fase = 163
            Dim MetInh As Boolean = False
            ' MetInh records whether the lvp6 row currently linked has "met inhouding" in column
            ' 2, using a case-sensitive search. If no block was found, GevLvpCode stays 0.
            Dim temp As Integer = InStr(lvp6(GevLvpCode, 2), "met inhouding", CompareMethod.Binary)
            If temp > 0 Then MetInh = True

            Fase = 173
            MessBody = "Geen koppeling WHK gedaan. Wilt u dat svp zelf doen?"
            Dim SeKo As String = "HK=" & SectorID
            Dim Lvp_NewNummer As String = ""
            ' Takes the first lvp6 row whose column 15 equals "HK=" plus the sector code and whose
            ' "met inhouding" status matches MetInh. For example, sector "045" looks for "HK=045".
            For LvpNummer As Integer = 1 To LvpLaatste
                If lvp6(LvpNummer, 15) = SeKo Then
                    temp = InStr(lvp6(LvpNummer, 2), "met inhouding", CompareMethod.Binary)
                    If temp > 0 And MetInh = True Then
                        Lvp_NewNummer = LvpNummer.ToString
                        Exit For
                    End If
                    If temp < 1 And MetInh = False Then
                        Lvp_NewNummer = LvpNummer.ToString
                        Exit For
                    End If

                End If
            Next LvpNummer

            Fase = 183
            ' Relinks only when both a WHK block and a matching row were found. WG(Teller * 30 +
            ' 43) is the same +23 slot read in the scan. Otherwise the default MessBody, which
            ' asks the user to link it themselves, is shown.
            If Lvp_NewNummer <> "" And WhkGevonden Then
                Fase = 193
                Fase = 193
                InhNr = Teller
                WG((Teller * 30) + 43) = Lvp_NewNummer
                KoppelLVP1()

                FlexGridWNVVul()
                MessBody = "WHK ook gekoppeld cq aangepast "
                If MetInh = True Then
                    MessBody += "inclusief inhouding werknemersdeel. "
                Else
                    MessBody += "zonder werknemrsdeel. "

                End If

            End If

            Fase = 299
            MessKop = "WHK premie"
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Fase = 399
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - lsbSect-Click"
            ErPres()
        End Try
    End Sub

    Private Sub btnZipHD_MouseHover(sender As Object, e As EventArgs) Handles btnZipHD.MouseHover
        Dim Info As Point = Cursor.Position
        Try
            Fase = 0
            ErBnaam = ""
            Info.Y = Info.Y + CInt(Cursor.Size.Height * 1.5)
            Dim TextTip As String = "LogiSal maakt een zip van deze administratie die u naar de helpdesk kunt sturen. Encrypt en veilig."
            ToolTip1.Show(TextTip, Me, PointToClient(Info), 2000)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btnZipHD_MouseHover"
            ErPres()
        End Try
    End Sub

    Private Sub btnZipHD_Click(sender As Object, e As EventArgs) Handles btnZipHD.Click
        Try
            ' Reloads the settings (the per-user file in mode "199959", otherwise the general
            ' file) and writes keuzeMenu "5" before starting LogiZip.exe from Pad with the login
            ' name and "VanWg" as arguments, so the setting is on file when the program starts.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "5"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad + "LogiZip.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam & " " & "VanWg")
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - btnZipHD"
            ErPres()
        End Try
    End Sub

    Private Sub Chk_LESS_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_LESS.CheckedChanged

    End Sub



End Class
