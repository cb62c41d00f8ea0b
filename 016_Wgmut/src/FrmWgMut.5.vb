' Fills the employer edit form from the employer record already held in the WG string array, plus
' the BHP array for the payment-file settings. Most fields are copied straight to controls. Packed
' fields such as WG(11), WG(21), WG(37), WG(40) and WG(43) are cut apart by fixed character
' positions. Sector codes and scans over repeating blocks of WG set the shared flags SectorBouw,
' SectorArchitecten and TochAO, which decide which bank-reserve controls are visible and which
' label text is shown. After that, ReserveringDoen and finally VulInhoudingen are called. Some WG
' entries (20, 22, 33, 40) are normalised in place, so the array is changed as well as displayed.
Imports SelnoDor.GeneralFunctions

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expects WG, WgNr, Sectorid, Oude (holding a sector code on entry), BHP, Cao and CaoLaatste
    ''' to be filled before it is called. Fase is set before each section as a progress marker, and
    ''' any exception jumps to the single Catch at the end.
    ''' </summary>
    Sub WgInvul()
        Try
            '--- Sub voorziet de schermvelden van waarden als een werkgever wordt gewijzigd in het scherm
            Fase = 0
            ErBnaam = ""

            Dim CaoNr As Integer = 0
            Dim Pos As Integer = 0
            Dim Pos2 As Integer = 0
            Dim Ix As Integer = 0
            Dim Iy As Integer = 0

            Fase = 2
            '--- Informatie X / Naam, Adres, Contact
            lblNr.Text = WgNr
            txtNaam.Text = WG(1)
            txtStraat.Text = WG(2)
            txtHuisnr.Text = WG(3)

            TxtPC.Text = WG(4)
            txtPlaats.Text = WG(5)

            txtMelding.Text = WG(6)
            txtContact.Text = WG(7)
            txtTelnr.Text = WG(8)

            txtFaxnr.Text = WG(9)
            txtEmail.Text = Trim(WG(10))
            ' WG(11) packs the account number in its first 34 characters and the BIC in its last
            ' 11, so a 45-character value splits cleanly. A shorter value makes the two slices
            ' overlap.
            lgs_Iban.Text = Trim(Strings.Left(WG(11), 34))
            txtBBic.Text = Trim(Strings.Right(WG(11), 11))

            MebLBnr.Text = WG(12)
            MebUvi.Text = WG(13)

            chkMinloon.Checked = CijferNaarBool(WG(15))

            'WG(17) = layout
            BtnLayoutNr.Text = WG(17).Substring(0, 3)
            ' The first three characters of WG(17) are the layout number, and Substring throws if
            ' the value is shorter than three characters.
            Fase = 5
            ' Two stored formats are handled. Without any ";" the logo info is everything after
            ' the first 3 characters, so "012abc" gives "abc". With a ";" the first 4 characters
            ' are skipped, so "012;abc" also gives "abc".
            If WG(17).IndexOf(";") = -1 Then
                'oude wijze
                LogoInfo = Strings.Right(WG(17), Len(WG(17)) - 3)
            Else
                LogoInfo = WG(17).Substring(4)
            End If
            Fase = 6
            txtWachtwoord.Text = WG(39).Trim

            Fase = 7
            '--- Informatie Y / Bedrijfsgegevens
            GUren.Text = WG(18)

            ' Values of five characters or fewer are treated as empty and not shown.
            If Len(WG(19)) > 5 Then
                txtMeldNweEmp.Text = WG(19)
            Else
                txtMeldNweEmp.Text = ""
            End If

            Fase = 8
            ' Small numbers from 1 to 10 are blanked in the array itself, not only on screen. For
            ' example "7" becomes "", while "12345678" is kept.
            If Val(WG(20)) > 0 And Val(WG(20)) < 11 Then WG(20) = ""
            txtKvk.Text = WG(20)

            Fase = 15
            '--- Informatie w / sector
            lblSector.Text = WG(14)

            Fase = 16
            Pos = 0
            ' InStr is 1-based, so the text before the first hyphen is shown only when at least
            ' three characters precede it. "ABC-x" gives Pos 4 and shows "ABC", while "AB-x" gives
            ' Pos 3 and shows nothing.
            Pos = InStr(WG(52), "-")
            If Pos > 3 Then
                lblPensUitv.Text = WG(52).Substring(0, Pos - 1)
            Else
                lblPensUitv.Text = ""
            End If

            '--- CAO Stro
            Fase = 17
            ' Sector "001" pads WG(22) to four digits in the array. For the sectors tested in the
            ' Else branch, WG(22) is passed as a number to GMaxUurlORT.AddValue instead.
            Select Case Sectorid
                Case "001"
                    'Strovvg
                    If WG(22).Trim = "" Then WG(22) = "0000"   'opvullen crnrcla 0000
' The label and GoTo form a loop that prefixes one zero per pass until the length is 4, so "7"
' becomes "0007". A blank value was already set to "0000" on the line above.
EISCRNR:            If WG(22).Length < 4 Then                  'opvullen crnrcla 0000
                        WG(22) = "0" & WG(22)
                        GoTo EISCRNR
                    End If
                    txtCaoAgra.Text = WG(22)
                Case Else
                    If Sectorid = "035" Or Sectorid = "054" Or PFZW Then GMaxUurlORT.AddValue(Val(WG(22)))
            End Select

            Fase = 19
            '--- Bouwvakre regeling
            Select Case Oude
                ' Oude still holds the caller's sector code here. SectorBouw becomes True either
                ' through this code list or, for other codes, when WG(25) starts with "10 -" or
                ' "51 -".
                Case "003", "056", "057", "058", "059", "060", "006"
                    SectorBouw = True
                Case Else
                    SectorBouw = False

                    '-- TOG Bouw      13 juni 2016 (URENSLIP FD)
                    If Strings.Left(WG(25), 4) = "10 -" Or Strings.Left(WG(25), 4) = "51 -" Then
                        SectorBouw = True
                    End If
            End Select


            Fase = 22
            '--- Architecten
            Ix = 50
            ' Ix takes the values 50, 80 … 320, so ten repeating 30-field blocks are checked at
            ' WG(52), WG(82) … WG(322). SectorArchitecten is only ever set to True here and is
            ' never reset, so a True from an earlier employer stays.
            Do While Ix <= 320
                If WG(Ix + 2) = "APG-PPA-B" Then SectorArchitecten = True '11-04-2012
                Ix = Ix + 30
            Loop


            Fase = 21
            '--- Afdeling AO
            Iy = 50
            ' This uses the same ten 30-field blocks, testing WG(73), WG(103) … WG(343). TochAO is
            ' likewise only ever set to True and never cleared in this method.
            Do While Iy <= 320
                Select Case Val(WG(Iy + 23))
                    '--- 376= 28 juni
                    '--- 377= financiele dienst
                    Case 376, 377
                        TochAO = True
                End Select
                Iy = Iy + 30
            Loop

            Fase = 23
            ' In the building case the reserve-bank controls are shown, and the label depends on
            ' Oude being "056" or "057" or on TochAO. In the architects branch only the label is
            ' set, and the reserve-bank visibility is left as it was.
            Select Case SectorBouw
                Case True
                    Fase = 29
                    '--- Bankgegevens reservering loon Bij Bouw
                    lblBanknrResv.Visible = True
                    lgs_BankNrRes.Visible = True
                    txtBicRes.Visible = True

                    Select Case Oude = "056" Or Oude = "057" Or TochAO = True
                        Case True
                            lblUvi.Text = "Ledennr AO"
                        Case Else
                            lblUvi.Text = "Ledennr APG"
                    End Select
                Case Else
                    If SectorArchitecten = True Then
                        lblUvi.Text = "Ledennr APG"                                 '11-04-2012
                    Else
                        Fase = 31
                        '--- Geen bouwvak reserve
                        lblBanknrResv.Visible = False
                        lgs_BankNrRes.Visible = False
                        txtBicRes.Visible = False

                        ' Only sector "018" gets the member-number label here. Every other sector
                        ' gets the affiliation-number label.
                        Select Case Sectorid
                            '--- standaard is bedrijfstak
                            Case "018"
                                '--- Architect
                                lblUvi.Text = "Ledennr APG"
                            Case Else   '...andere sectoren KPGB UVI  APF etc.etc. 
                                lblUvi.Text = "Aansluitnr UVI"
                        End Select
                    End If
            End Select


            Fase = 33
            '--- Reservering i.v.m. werkgeverwissel
            ReserveringDoen()


            '--- Loontijdvak
            Fase = 35
            ' Oude is set to "vanstart" only for the duration of the selection change and is
            ' cleared right after, which also drops the sector code it held. The first character
            ' of WG(21) must be a digit, or ConvertToInt32 throws into the Catch.
            Oude = "vanstart"
            lstLaTv.SelectedIndex = ConvertToInt32(Strings.Left(WG(21), 1))
            Oude = ""
            ' WG(21) holds 13 periods in 10-character slots after the leading type digit: period k
            ' begins at position 2+10k and ends at 7+10k, each 5 characters. For example, period 3
            ' reads 32–36 and 37–41. Mid returns a short or empty string when WG(21) is shorter
            ' than 131 characters.
            MebLaTvBegin0.Text = Mid(WG(21), 2, 5)
            MebLaTvBegin1.Text = Mid(WG(21), 12, 5)
            MebLaTvBegin2.Text = Mid(WG(21), 22, 5)
            MebLaTvBegin3.Text = Mid(WG(21), 32, 5)
            MebLaTvBegin4.Text = Mid(WG(21), 42, 5)
            MebLaTvBegin5.Text = Mid(WG(21), 52, 5)
            MebLaTvBegin6.Text = Mid(WG(21), 62, 5)
            MebLaTvBegin7.Text = Mid(WG(21), 72, 5)
            MebLaTvBegin8.Text = Mid(WG(21), 82, 5)
            MebLaTvBegin9.Text = Mid(WG(21), 92, 5)
            MebLaTvBegin10.Text = Mid(WG(21), 102, 5)
            MebLaTvBegin11.Text = Mid(WG(21), 112, 5)
            MebLaTvBegin12.Text = Mid(WG(21), 122, 5)

            MebLaTvEind0.Text = Mid(WG(21), 7, 5)
            MebLaTvEind1.Text = Mid(WG(21), 17, 5)
            MebLaTvEind2.Text = Mid(WG(21), 27, 5)
            MebLaTvEind3.Text = Mid(WG(21), 37, 5)
            MebLaTvEind4.Text = Mid(WG(21), 47, 5)
            MebLaTvEind5.Text = Mid(WG(21), 57, 5)
            MebLaTvEind6.Text = Mid(WG(21), 67, 5)
            MebLaTvEind7.Text = Mid(WG(21), 77, 5)
            MebLaTvEind8.Text = Mid(WG(21), 87, 5)
            MebLaTvEind9.Text = Mid(WG(21), 97, 5)
            MebLaTvEind10.Text = Mid(WG(21), 107, 5)
            MebLaTvEind11.Text = Mid(WG(21), 117, 5)
            MebLaTvEind12.Text = Mid(WG(21), 127, 5)


            '--- CAO
            Fase = 37
            ' The CAO code is the text before the first hyphen, including any trailing space, so
            ' "10 - X" gives "10 ". Cao is searched from index 1, and the list index is CaoNr − 1
            ' because LstCao is 0-based. If nothing matches, the previous selection stays.
            Pos2 = InStr(WG(25), "-")
            If Pos2 > 0 Then
                Dim tCao As String
                tCao = Strings.Left(WG(25), Pos2 - 1)
                CaoNr = 0
                Do
                    CaoNr = CaoNr + 1
                    If Strings.Left(Cao(CaoNr), Len(tCao)) = tCao Then
                        LstCao.SelectedIndex = CaoNr - 1
                        Exit Do
                    End If
                Loop Until CaoNr > CaoLaatste
            Else
                LstCao.SelectedIndex = 0
            End If
            txtBoodsch.Text = WG(26)
            ' Only the first five characters of WG(28) are shown in the masked field.
            MebPerDat.Text = Strings.Left(WG(28), 5)
            txtPvfAchmea.Text = WG(30)

            Fase = 10
            ' The digital-form button appears only when WG(30) starts with "950".
            If Strings.Left(WG(30), 3) = "950" Then
                CmdPvfDigi.Visible = True
            Else
                CmdPvfDigi.Visible = False
            End If

            Fase = 15
            txtZoeknaam.Text = WG(32)

            ' Values shorter than two characters are replaced by "00" in the array, and only the
            ' first two characters go to GIntPolis. txt_RelIntPol later shows the full value.
            If Len(WG(33)) < 2 Then WG(33) = "00"
            GIntPolis.Text = Strings.Left(WG(33), 2)

            If WG(33) = "" Then
                If Val(WG(73)) = 176 Then
                    GIntPolis.Text = "01"
                ElseIf Val(WG(73)) = 117 Then
                    GIntPolis.Text = "02"
                ElseIf Val(WG(73)) = 192 Then
                    GIntPolis.Text = "03"
                ElseIf Val(WG(73)) = 199 Then
                    GIntPolis.Text = "04"
                ElseIf Val(WG(73)) = 33 Then
                    GIntPolis.Text = "05"
                ElseIf Val(WG(73)) = 36 Then
                    GIntPolis.Text = "06"
                ElseIf Val(WG(73)) = 44 Then
                    GIntPolis.Text = "07"
                ElseIf Val(WG(73)) = 39 Then
                    GIntPolis.Text = "08"


                Else
                    GIntPolis.Text = "00"
                End If
            End If

            txt_RelIntPol.Text = WG(33)
            txtOffNaam.Text = WG(35).Trim
            'grekstatus
            txtPdfOpslag.Text = WG(36)
            ' WG(37) holds the account number in characters 1–34, the BIC in 35–45, and a further
            ' value in the last 20 characters. Each part is trimmed.
            lgs_Grek.Text = Trim(Strings.Left(WG(37), 34))
            txtGBic.Text = Trim(Mid(WG(37), 35, 11))
            GGrek.Text = Trim(Strings.Right(WG(37), 20))

            '--- Overige
            Fase = 20
            ' Right-padding with "0" to at least 60 characters, stored back into WG(40), makes
            ' every fixed-position Mid below return one character. Flags missing from older,
            ' shorter records therefore read as "0".
            Do While WG(40).Length < 60
                WG(40) = WG(40) & "0"
            Loop

            ChkZD.Checked = CijferNaarBool(Strings.Left(WG(40), 1))
            chkOntOpSl.Checked = CijferNaarBool(Mid(WG(40), 2, 1))
            chkBerOpSl.Checked = CijferNaarBool(Mid(WG(40), 3, 1))
            chkAfdOpSl.Checked = CijferNaarBool(Mid(WG(40), 4, 1))
            chkAKopSl.Checked = CijferNaarBool(Mid(WG(40), 5, 1))
            chkAduur.Checked = CijferNaarBool(Mid(WG(40) & "         ", 9, 1))

            ' Position 6 holds a letter, not a digit. "U", "X" or "Y" pick radio buttons 1 to 3,
            ' and anything else, including the "0" padding, picks OptBasUur0.
            Select Case Mid(WG(40), 6, 1)
                Case "U"
                    OptBasUur1.Checked = True
                Case "X"
                    OptBasUur2.Checked = True
                Case "Y"
                    OptBasUur3.Checked = True
                Case Else
                    OptBasUur0.Checked = True
            End Select

            chkSamVoeg.Checked = CijferNaarBool(Mid(WG(40), 7, 1))
            chkMaandName.Checked = CijferNaarBool(Mid(WG(40), 8, 1))

            chkEngels.Checked = CijferNaarBool(Mid(WG(40) & "0000000000", 10, 1))

            ' Position 11 selects a print option: "1" or "2" pick their buttons, and any other
            ' character falls back to OptPrSl0.
            Oude = Mid(WG(40), 11, 1)
            Select Case Oude
                Case "1"
                    OptPrSl1.Checked = True
                Case "2"
                    OptPrSl2.Checked = True
                Case Else
                    OptPrSl0.Checked = True
            End Select

            Oude = Mid(WG(40), 12, 1)
            ChkNmLicHoud.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 13, 1)
            ChkNLHrest.Checked = CijferNaarBool(Oude)
            Pos = ConvertToInt32(Mid(instellingen.sleutel, 3, 2)) 'licentiecode ophalen

            ' Substring(15, 1) is the 16th character of the licence key. A numeric value above 4
            ' shows these check boxes. A key shorter than 16 characters throws and ends the whole
            ' fill through the Catch.
            If Val(instellingen.sleutel.Substring(15, 1)) > 4 Then '(31 okt 2013) flexibele licentie
                ChkNmLicHoud.Visible = True
                ChkNLHrest.Visible = True
            Else
                ChkNmLicHoud.Visible = False
                ChkNLHrest.Visible = False
            End If


            Pos = ConvertToInt32(Mid(instellingen.sleutel, 3, 2)) 'licentiecode ophalen
            If Val(instellingen.sleutel.Substring(15, 1)) > 4 Then '(6 apr 2016) flexibele licentie
                ChkCheckSalSpec.Visible = True
                ChkCheckRest.Visible = True
            Else
                ChkCheckSalSpec.Visible = False
                ChkCheckRest.Visible = False
            End If


            ' The visibility set above does not depend on these checked states. The boxes are
            ' filled from positions 14 and 15 either way.
            Oude = Mid(WG(40), 14, 1)
            ChkCheckSalSpec.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 15, 1)
            ChkCheckRest.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 17, 1)
            ChkGrijs.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 18, 1)
            ChkPrPtf.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 19, 1)
            ' This flag is inverted compared with the others: only "2" unchecks it, so the "0"
            ' padding leaves it checked.
            If Oude = "2" Then
                ChkLaPrEmps.Checked = False
            Else
                ChkLaPrEmps.Checked = True
            End If

            ' Positions 20 and 21 hold the two-character group code.
            GGroepscode.Text = Mid(WG(40), 20, 2)

            Oude = Mid(WG(40), 35, 1)       'LESS
            Chk_LESS.Checked = CijferNaarBool(Oude)
            ' The three LESS buttons are enabled exactly when position 35 gives a checked box.
            If Chk_LESS.Checked = True Then
                btn_LessUpdate.Enabled = True
                btn_LessEmps.Enabled = True
                btn_LessDelete.Enabled = True
            Else
                btn_LessUpdate.Enabled = False
                btn_LessEmps.Enabled = False
                btn_LessDelete.Enabled = False
            End If

            Oude = Mid(WG(40), 36, 1)       'verhogen uren
            chk_VerhogenUren.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 39, 1)       'officieel netto
            chkOfficieelNetto.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 40, 1)       'wwvragen
            ChkWwVragen.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 41, 1)       'site geen bsn
            chkGeenBSN.Checked = CijferNaarBool(Oude)

            Oude = Mid(WG(40), 44, 1)
            chkUrenSlip.Checked = CijferNaarBool(Oude)

            Try
                ' Substring is 0-based, so this reads positions 48 and 49. The inner Try keeps a
                ' failure here from skipping the remaining fields.
                GStartPeriodeLA.Text = WG(40).Substring(47, 2)
            Catch ex As Exception
                Err.Clear()
            End Try


            '--- ZP-code
            GZD.Text = Strings.Left(WG(41) & "   ", 3)
            ' The first three characters of WG(41), space-padded, go to GZD. Values under six
            ' characters count as old data and get "100". Otherwise the last three characters are
            ' used only when their value is below 100, so "ABC075" gives "075" and "ABC100" gives
            ' "100".
            If Len(WG(41)) < 6 Then
                '--- Oude gegevens
                GZP.Text = "100"
            Else
                If Val(Strings.Right(WG(41), 3)) < 100 Then
                    GZP.Text = Strings.Right(WG(41), 3)
                Else
                    GZP.Text = "100"
                End If
            End If

            '--- TAB Heffingen
            '--- 1 = b  vrstelg   = elke verjaring verblijft toeslag in de tabel over (zolang de werknemer in dienst is)
            '--- 2 = b  vrstelg 0 = elke verjaring verblijft geen toeslag in de tabel over (zelfs a: toeslag verloopt naar een hogere grens)

            Fase = 24
            ' Each WG(43) flag is one character whose Val must equal 1. Padding with spaces or a
            ' too-short string yields "" or " ", Val gives 0, and the box is unchecked.
            If Val(Strings.Left(WG(43) & "        ", 1)) = 1 Then
                ChkPelsalixVerjaar.Checked = True
            Else
                ChkPelsalixVerjaar.Checked = False
            End If

            If Val(Mid(WG(43) & "   ", 2, 1)) = 1 Then
                ChkPelsalixInDienst.Checked = True
            Else
                ChkPelsalixInDienst.Checked = False
            End If

            If Val(Mid(WG(43), 11, 1)) = 1 Then
                ChkPelsalixVerjaarMin.Checked = True
            Else
                ChkPelsalixVerjaarMin.Checked = False
            End If

            If Val(Mid(WG(43), 12, 1)) = 1 Then
                ChkPelsalixIndienstMin.Checked = True
            Else
                ChkPelsalixIndienstMin.Checked = False
            End If

            If Val(Mid(WG(43), 14, 1)) = 1 Then
                ChkPelsalixVerjaarPlus.Checked = True
            Else
                ChkPelsalixVerjaarPlus.Checked = False
            End If

            If Val(Mid(WG(43), 15, 1)) = 1 Then
                ChkPelsalixIndienstPlus.Checked = True
            Else
                ChkPelsalixIndienstPlus.Checked = False
            End If

            ' Digits above 3 are capped to "3", so "7" selects OptSystDag3. A space, letter or "0"
            ' selects OptSystDag0.
            Oude = Mid(WG(43) & "        ", 4, 1)
            If Val(Oude) > 3 Then Oude = "3"
            Select Case Oude
                Case "1"
                    OptSystDag1.Checked = True
                Case "2"
                    OptSystDag2.Checked = True
                Case "3"
                    OptSystDag3.Checked = True
                Case Else
                    OptSystDag0.Checked = True
            End Select


            If Val(Mid(WG(43) & "     ", 5, 1)) = 1 Then
                ChkMeldKopie.Checked = True
            Else
                ChkMeldKopie.Checked = False
            End If

            If Val(Mid(WG(43) & "      ", 6, 1)) = 1 Then
                chkPerDat.Checked = True
            Else
                chkPerDat.Checked = False
            End If

            ' Position 7 follows the same rule as position 4: digits above 3 are capped to "3",
            ' and anything that is not 1–3 selects the 0 option.
            Oude = Mid(WG(43) & "        ", 7, 1)
            If Val(Oude) > 3 Then Oude = "3"
            Select Case Oude
                Case "1"
                    OptSystUur1.Checked = True
                Case "2"
                    OptSystUur2.Checked = True
                Case "3"
                    OptSystUur3.Checked = True
                Case Else
                    OptSystUur0.Checked = True
            End Select

            If Val(Mid(WG(43) & "         ", 8, 1)) = 1 Then  '24-10-2011 lhmagmin v/d 8e positie halen want hokjes reg-brutosal en lhmagmin stonden in elkaar
                chkLHmagMin.Checked = True
            Else
                chkLHmagMin.Checked = False
            End If

            If Val(Mid(WG(43) & "         ", 10, 1)) = 1 Then
                ChkSchijn.Checked = True
            Else
                ChkSchijn.Checked = False
            End If

            'remise bij ontslag
            If Val(Mid(WG(43) & "         ", 17, 1)) = 1 Then
                ChkOntslagen.Checked = True
            Else
                ChkOntslagen.Checked = False
            End If


            Fase = 25
            ' Values 1–3 check the usage box and choose one of the three options. Any other
            ' non-zero value, such as 4, still checks the box and shows the controls below, but
            ' leaves the options as they were.
            If Val(WG(44)) = 1 Then
                ChkVPgebruik.Checked = True
                OptVpVr0.Checked = True
            ElseIf Val(WG(44)) = 2 Then
                ChkVPgebruik.Checked = True
                OptVpVr1.Checked = True
            ElseIf Val(WG(44)) = 3 Then
                ChkVPgebruik.Checked = True
                OptVpVr2.Checked = True
            End If

            'bladeren naar actuele VP-bestand
            If Val(WG(44)) = 0 Then
                FraVPvraag.Visible = False
                lblVPplaats.Visible = False
                TxtVPplaats.Visible = False
                CmdVPZA.Visible = False

                CmdVpWg.Visible = False

                ChkVPgebruik.Checked = False
            Else
                FraVPvraag.Visible = True
                lblVPplaats.Visible = True
                TxtVPplaats.Visible = True
                CmdVPZA.Visible = True
                CmdVpWg.Visible = True

                ChkVPgebruik.Checked = True
            End If

            TxtVPplaats.Text = WG(45)
            ' A blank, single-space or "0" location defaults to the folder Pad & WgNr & "\".
            If TxtVPplaats.Text = "" Or TxtVPplaats.Text = " " Or TxtVPplaats.Text = "0" Then TxtVPplaats.Text = Pad & WgNr & "\"

            Fase = 30
            '--- Betalingsoptie
            Fase = 35
            ' A value shorter than two characters, or one starting with a space, is replaced on
            ' screen by the default text. WG(47) itself is not changed.
            If Len(WG(47)) < 2 Or Strings.Left(WG(47), 1) = " " Then
                TxtBGCOmschr.Text = "NETTO LOON "
            Else
                TxtBGCOmschr.Text = WG(47)
            End If

            TxtBetaalNaam.Text = WG(48)

            Fase = 42
            CaoNr = 0
            Pos = 0
            Oude = "vanstart"
            ' Each item is selected in turn so that LstBP.Text can be compared with BHP(1) without
            ' regard to case, with Oude bracketing the selection changes as above. If no item
            ' matches, index 0 is selected, and on an empty list that assignment throws into the
            ' Catch.
            For CaoNr = 0 To LstBP.Items.Count - 1
                LstBP.SelectedIndex = CaoNr
                If UCase(LstBP.Text) = UCase(BHP(1)) Then
                    Pos = 1
                    Exit For
                End If
            Next
            If Pos = 0 Then LstBP.SelectedIndex = 0
            Oude = ""

            Fase = 44
            txtBestand.Text = BHP(2)
            GGrtPos.Text = BHP(3)
            ' BHP(6) value 2 or 1 picks the matching text option, and anything else, including
            ' non-numeric text, picks option 0. BHP(7) likewise treats only 1 as option 1.
            If Val(BHP(6)) = 2 Then
                OptBRtekst2.Checked = True
            ElseIf Val(BHP(6)) = 1 Then
                OptBRtekst1.Checked = True
            Else
                OptBRtekst0.Checked = True
            End If
            If Val(BHP(7)) = 1 Then
                OptAfd1.Checked = True
            Else
                OptAfd0.Checked = True
            End If

            '--- Heffingskortingen
            Fase = 46
            ' Runs last, after every other screen field has been filled.
            VulInhoudingen()


        Catch ex As Exception
            ' Any exception stops the fill at that point, and controls already set keep their new
            ' values. The location text is stored in ErModule before ErPres is called.
            ErModule = "WG(dn) - FrmWgMut - Sub WgInvul"
            ErPres()
        End Try
    End Sub

End Class
