' Gathers the edits made on the form into the record held in the shared WG array and backs the
' form's buttons for export settings, file and folder choice, an external layout program and
' searching the Cao list. WgUit copies WG(1..49) into a local array and overwrites most slots from
' the controls. Several slots are built as fixed-width or position-coded strings. It then copies
' each differing slot back into WG and sets Changed. The handlers share module state with it (WG,
' BHP, Oude, DoelPad, the Fase and ErBnaam markers), and each sends exceptions to ErPres after
' naming itself in ErModule.
Imports SelnoDor.GeneralFunctions

Partial Public Class frmWgMut
    Inherits Form

    ''' <summary>
    ''' Builds the new record in NieuwWg first and touches WG only in the final comparison, so slots
    ''' no control writes keep their stored value and count as unchanged.
    ''' </summary>
    Sub WgUit()
        Dim Grek As String
        Dim Opties As String
        Dim I As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Dim NieuwWg(50) As String
            ' Copying first matters because slots 16, 23, 24, 27, 29, 34, 38, 42 and 46 are never
            ' assigned below, and slot 25 and (when VP is used) slot 44 are assigned only
            ' conditionally.
            For I = 1 To 49
                NieuwWg(I) = WG(I)
            Next
            NieuwWg(1) = Trim(txtNaam.Text)
            NieuwWg(2) = Trim(txtStraat.Text)
            NieuwWg(3) = Trim(txtHuisnr.Text)
            NieuwWg(4) = TxtPC.Text
            NieuwWg(5) = Trim(txtPlaats.Text)
            NieuwWg(6) = Trim(txtMelding.Text)
            NieuwWg(7) = Trim(txtContact.Text)
            NieuwWg(8) = txtTelnr.Text
            NieuwWg(9) = txtFaxnr.Text
            NieuwWg(10) = Trim(txtEmail.Text)


            ' Oude is shared scratch space. Here it holds a fixed-width bank field: the IBAN is
            ' padded to 34 characters and the BIC then pads the total to 45. Example: an
            ' 18-character IBAN gets 16 spaces, and an 8-character BIC brings it to 42, then 3
            ' more spaces. Longer input is not cut.
            Oude = lgs_Iban.Text

            While Len(Oude) < 34
                Oude = Oude + " "
            End While
            Oude = Oude + txtBBic.Text
            While Len(Oude) < 45
                Oude = Oude + " "
            End While
            NieuwWg(11) = Oude
            NieuwWg(12) = MebLBnr.Text.Replace(",", ".") ' nummer bel' leiding
            NieuwWg(13) = MebUvi.Text
            NieuwWg(14) = lblSector.Text
            NieuwWg(15) = BoolNaarCijfer(chkMinloon.Checked)
            ' The layout number is joined straight onto LogoInfo when LogoInfo has no semicolon;
            ' otherwise a semicolon is put between them.
            If LogoInfo.IndexOf(";") = -1 Then
                NieuwWg(17) = BtnLayoutNr.Text & LogoInfo '1=Tekst,2=broncode, 3=aantal lijnen 4=lijnposities A=logo B=nwe emp
            Else
                NieuwWg(17) = BtnLayoutNr.Text & ";" & LogoInfo '1=Tekst,2=broncode, 3=aantal lijnen 4=lijnpos A=logo B=nwe emp
            End If

            NieuwWg(18) = GUren.Text
            NieuwWg(19) = txtMeldNweEmp.Text
            NieuwWg(20) = txtKvk.Text
            ' Slot 21 is the selected list index followed by thirteen begin/end pairs. The last
            ' Replace turns every dash in the whole string into a slash, including a dash in the
            ' index text.
            NieuwWg(21) = CStr(lstLaTv.SelectedIndex)
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin0.Text + MebLaTvEind0.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin1.Text + MebLaTvEind1.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin2.Text + MebLaTvEind2.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin3.Text + MebLaTvEind3.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin4.Text + MebLaTvEind4.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin5.Text + MebLaTvEind5.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin6.Text + MebLaTvEind6.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin7.Text + MebLaTvEind7.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin8.Text + MebLaTvEind8.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin9.Text + MebLaTvEind9.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin10.Text + MebLaTvEind10.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin11.Text + MebLaTvEind11.Text
            NieuwWg(21) = NieuwWg(21) + MebLaTvBegin12.Text + MebLaTvEind12.Text
            NieuwWg(21) = NieuwWg(21).Replace("-", "/")
            ' Sector 035 or 054, or the PFZW flag, stores the ORT hours field here; all other
            ' cases store the Agra field.
            If SectorID = "035" Or SectorID = "054" Or PFZW Then
                NieuwWg(22) = GMaxUurlORT.Text
            Else
                NieuwWg(22) = txtCaoAgra.Text '035=Draaiboek handmatig
            End If

            ' With no Cao selected, slot 25 keeps its stored value.
            If LstCao.Text <> "" Then NieuwWg(25) = LstCao.Text

            NieuwWg(26) = txtBoodsch.Text
            ' Joins the period date and AP(33) with a slash, then turns every dash into a slash.
            NieuwWg(28) = (MebPerDat.Text & "/" & AP(33).ToString).Replace("-", "/") '#### periodedatum of kenmerk
            NieuwWg(30) = txtPvfAchmea.Text
            NieuwWg(31) = WG(31)
            NieuwWg(32) = txtZoeknaam.Text
            NieuwWg(33) = txt_RelIntPol.Text
            NieuwWg(35) = txtOffNaam.Text

            ' The converted path is kept only if it starts with a letter A–Z (a drive letter) or a
            ' backslash. For example, "D:\pdf" stays, while ".\pdf" becomes an empty string. Fout
            ' is used as the flag for this check.
            NieuwWg(36) = ConvertToUncPath(txtPdfOpslag.Text)

            If Len(NieuwWg(36)) > 0 Then
                Fout = 1
                If Asc(Strings.Left(UCase(NieuwWg(36)), 1)) >= 65 And Asc(Strings.Left(UCase(NieuwWg(36)), 1)) <= 90 Then Fout = 0
                If Strings.Left(NieuwWg(36), 1) = "\" Then Fout = 0
                If Fout = 1 Then NieuwWg(36) = ""
            End If
            Grek = ""
            ' The three parts are padded to the fixed ends of 34, 45 and 65 characters, the same
            ' way as slot 11.
            Grek = lgs_Grek.Text : While Len(Grek) < 34 : Grek = Grek + " " : End While
            Grek = Grek + txtGBic.Text : While Len(Grek) < 45 : Grek = Grek + " " : End While
            Grek = Grek + GGrek.Text : While Len(Grek) < 65 : Grek = Grek + " " : End While
            NieuwWg(37) = Grek
            NieuwWg(39) = txtWachtwoord.Text.Trim
            Opties = ""

            ' Opties is position-coded, and the trailing comments give the intended positions.
            ' Each radio group adds one character, taken from the first checked option.
            Opties = BoolNaarCijfer(ChkZD.Checked) 'Naar zelfde maand van vorig jaar 0
            Opties = Opties & BoolNaarCijfer(chkOntOpSl.Checked) 'Ontwikkelingen op loonstrook 1
            Opties = Opties & BoolNaarCijfer(chkBerOpSl.Checked) 'Berekeningen op loonstrook 2
            Opties = Opties & BoolNaarCijfer(chkAfdOpSl.Checked) 'Afdelingen op loonstrook 3
            Opties = Opties & BoolNaarCijfer(chkAKopSl.Checked) 'AK uur op loonstrook 4
            If OptBasUur1.Checked Then
                Opties = Opties & "U"
            ElseIf OptBasUur2.Checked Then
                Opties = Opties & "X"
            ElseIf OptBasUur3.Checked Then
                Opties = Opties & "Y"
            Else
                Opties = Opties & "B" 'Basis uren op loonstrook 5
            End If
            Opties = Opties & BoolNaarCijfer(chkSamVoeg.Checked) 'Samenvoegen loonstrook 6
            Opties = Opties & BoolNaarCijfer(chkMaandName.Checked) 'maand namen op loonstrook 7
            Opties = Opties & BoolNaarCijfer(chkAduur.Checked) 'duur uren afdeling op loonstrook 8
            Opties = Opties & BoolNaarCijfer(chkEngels.Checked) 'Engels op loonstrook 9

            If OptPrSl1.Checked Then
                Opties = Opties & "1"
            ElseIf OptPrSl2.Checked Then
                Opties = Opties & "2"
            Else : Opties = Opties & "0"
            End If

            ' A demo run writes four zeros in place of the four licence-file flags.
            If DemoVersie Then
                Opties = Opties & "0000"
            Else
                Opties = Opties & BoolNaarCijfer(ChkNmLicHoud.Checked) 'naam licentiehouder in bestand 14
                Opties = Opties & BoolNaarCijfer(ChkNLHrest.Checked) 'en rest van appn in bestand 15
                Opties = Opties & BoolNaarCijfer(ChkCheckSalSpec.Checked) '16 salaris voor specificatie
                Opties = Opties & BoolNaarCijfer(ChkCheckRest.Checked) '17 rest van aangever in bestand
            End If
            Opties = Opties & "0" ' 18
            Opties = Opties & BoolNaarCijfer(ChkGrijs.Checked) '19 grijstinten
            Opties = Opties & BoolNaarCijfer(ChkPrPtf.Checked) '20 preview afdrukken
            If ChkLaPrEmps.Checked = False Then
                Opties = Opties & "2"
            Else : Opties = Opties & "1"
            End If
            ' Forces a two-character group code. An empty value gives "00", "7" gives "07", and a
            ' three-character value gives "00".
            Dim WgCode = GGroepscode.Text.Trim
            If WgCode.Length = 0 Then WgCode = "00"
            If WgCode.Length = 1 Then WgCode = "0" & WgCode
            If WgCode.Length <> 2 Then WgCode = "00"
            Opties = Opties & WgCode


            ' Everything after the group code is taken from index 21 onward of the stored WG(40),
            ' so later positions survive unless set below. A stored value shorter than 21
            ' characters makes Substring throw, and nothing is saved.
            Opties = Opties & WG(40).Substring(21)
            ' VervangDeelString receives the fixed position followed by the new value for it.
            Opties = VervangDeelString(Opties, 35, BoolNaarCijfer(Chk_LESS.Checked))
            Opties = VervangDeelString(Opties, 36, BoolNaarCijfer(chk_VerhogenUren.Checked))
            Opties = VervangDeelString(Opties, 39, BoolNaarCijfer(chkOfficieelNetto.Checked))
            Opties = VervangDeelString(Opties, 40, BoolNaarCijfer(ChkWwVragen.Checked))
            Opties = VervangDeelString(Opties, 41, BoolNaarCijfer(chkGeenBSN.Checked))
            Opties = VervangDeelString(Opties, 44, BoolNaarCijfer(chkUrenSlip.Checked))

            'startperiode lb
            Oude = GStartPeriodeLA.Text
            ' The start period becomes two characters: the first two are kept and a single digit
            ' gets a leading zero. An empty field is passed on as empty.
            If Oude.Length > 2 Then
                Oude = Oude.Substring(0, 2)
            End If
            If Oude.Length = 1 Then Oude = "0" & Oude
            Opties = VervangDeelString(Opties, 48, Oude)
            NieuwWg(40) = Opties
            NieuwWg(41) = GZD.Text
            ' Slot 41 is six characters. GZD must be exactly three characters or it becomes "103".
            ' GZP is left-padded with zeros, and anything longer than three becomes "100".
            ' Example: GZD "" and GZP "5" give "103005".
            If Len(NieuwWg(41)) <> 3 Then NieuwWg(41) = "103"
            Oude = GZP.Text : While Len(Oude) < 3 : Oude = "0" & Oude : End While
            If Len(Oude) > 3 Then Oude = "100"
            NieuwWg(41) = NieuwWg(41) + Oude
            ' Slot 43 is a string of 20 single digits appended in fixed order. Literal zeros
            ' reserve their positions, so the order of the appends below must not change.
            If ChkPelsalixVerjaar.Checked = False Then NieuwWg(43) = "0" Else NieuwWg(43) = "1"
            If ChkPelsalixInDienst.Checked = False Then NieuwWg(43) = NieuwWg(43) + "0" Else NieuwWg(43) = NieuwWg(43) + "1"
            NieuwWg(43) += "0" ' pdf sorteervolgorde
            If OptSystDag1.Checked = True Then
                Oude = "1"
            ElseIf OptSystDag2.Checked = True Then
                Oude = "2"
            ElseIf OptSystDag3.Checked = True Then
                Oude = "3"
            Else
                Oude = "0"
            End If
            NieuwWg(43) = NieuwWg(43) + Oude 'sorteervolgorde bij afdrukken dag
            If ChkMeldKopie.Checked = False Then NieuwWg(43) = NieuwWg(43) + "0" Else NieuwWg(43) = NieuwWg(43) + "1"
            If chkPerDat.Checked = False Then NieuwWg(43) = NieuwWg(43) + "0" Else NieuwWg(43) = NieuwWg(43) + "1" 'Laatste uitval bij perslip afdrukken

            If OptSystUur1.Checked = True Then
                Oude = "1"
            ElseIf OptSystUur2.Checked = True Then
                Oude = "2"
            ElseIf OptSystUur3.Checked = True Then
                Oude = "3"
            Else
                Oude = "0"
            End If
            'Voor uren totalen in los
            NieuwWg(43) = NieuwWg(43) + Oude 'sorteervolgorde afd niveau bij afdrukken uren

            If chkLHmagMin.Checked = False Then NieuwWg(43) = NieuwWg(43) + "0" Else NieuwWg(43) = NieuwWg(43) + "1" '#### Loonheffing mag Minnen

            ' Keeps the ninth character of the stored slot 43. The nine padded zeros guarantee Mid
            ' returns a character even when the stored value is short or empty.
            NieuwWg(43) = NieuwWg(43) + Mid(WG(43) + "000000000", 9, 1) ' in attentie tekst pdf index data
            If ChkSchijn.Checked = False Then NieuwWg(43) = NieuwWg(43) + "0" Else NieuwWg(43) = NieuwWg(43) + "1" 'facturering op jouw naam

            'minuskes / plusjes
            If ChkPelsalixVerjaarMin.Checked Then NieuwWg(43) += "1" Else NieuwWg(43) += "0"
            If ChkPelsalixIndienstMin.Checked Then NieuwWg(43) += "1" Else NieuwWg(43) += "0"
            NieuwWg(43) += "0" ' Emailen naar:
            If ChkPelsalixVerjaarPlus.Checked Then NieuwWg(43) += "1" Else NieuwWg(43) += "0"
            If ChkPelsalixIndienstPlus.Checked Then NieuwWg(43) += "1" Else NieuwWg(43) += "0"
            NieuwWg(43) += "0"
            If ChkOntslagen.Checked Then NieuwWg(43) += "1" Else NieuwWg(43) += "0"
            NieuwWg(43) += "000" '#### Nog in gebruik nemen

            ' Nu VP gegevens
            Fase = 432
            ' Without VP, slot 44 is "0" and the path is empty. With VP and none of the three
            ' options checked, slot 44 keeps its copied value. The folder is stored only if it
            ' exists at save time.
            If ChkVPgebruik.Checked = False Then
                NieuwWg(44) = "0" : NieuwWg(45) = ""
            Else
                If OptVpVr0.Checked = True Then
                    NieuwWg(44) = "1"
                ElseIf OptVpVr1.Checked = True Then
                    NieuwWg(44) = "2"
                ElseIf OptVpVr2.Checked = True Then
                    NieuwWg(44) = "3"
                End If
                If System.IO.Directory.Exists(TxtVPplaats.Text) = True Then NieuwWg(45) = TxtVPplaats.Text Else NieuwWg(45) = ""
            End If
            NieuwWg(47) = TxtBGCOmschr.Text
            NieuwWg(48) = TxtBetaalNaam.Text
            NieuwWg(49) = ""
            'Nu testen op gewijzigd, zo ja update daarin.
            Fase = 96
            ' Changed is only ever set to True here, never reset, so a change found earlier still
            ' stands.
            For I = 1 To 48
                If NieuwWg(I) <> WG(I) Then
                    WG(I) = NieuwWg(I)
                    Changed = True
                End If
            Next
            ' Slot 49 is always written as an empty string outside the comparison, so it never
            ' raises Changed.
            WG(49) = NieuwWg(49)
            ' BHP entries are written without change tracking. BHP(6) and BHP(7) keep their old
            ' value when none of their options is checked.
            BHP(2) = txtBestand.Text
            BHP(3) = GGrtPos.Text
            If OptBRtekst0.Checked = True Then BHP(6) = "0"
            If OptBRtekst1.Checked = True Then BHP(6) = "1"
            If OptBRtekst2.Checked = True Then BHP(6) = "2"
            If OptAfd0.Checked = True Then BHP(7) = "0"
            If OptAfd1.Checked = True Then BHP(7) = "1"
            ' Visits WG(52), WG(82) … WG(322) and then WG(652) … WG(922), ten entries each. An
            ' entry starting with "WNS" becomes "P" or "Ov".
            For I = 50 To 320 Step 30 : If Strings.Left(WG(I + 2), 3) = "WNS" Then WG(I + 2) = "P"
            Next
            For I = 650 To 920 Step 30 : If Strings.Left(WG(I + 2), 3) = "WNS" Then WG(I + 2) = "Ov"
            Next


        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub WgUit"
            ErPres()
        End Try
    End Sub

    Sub VPmeldschrijven()
        MessageBox.Show("vp meldschrijven Moet nog")
    End Sub

    ''' <summary>
    ''' Starts layout.exe with the login name as its argument. ErBnaam holds the program name while
    ''' it starts, and a missing program ends in the Catch.
    ''' </summary>
    Private Sub cmdLOstart_Click(sender As Object, e As EventArgs)
        Try
            Fase = 0
            ErBnaam = "layout.exe"
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdLOstart_click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills BHP from the form before anything else. The "Geen" choice stops with a warning, so
    ''' frmExport is opened only after a package is chosen.
    ''' </summary>
    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        Try
            Fase = 0
            ErBnaam = ""

            BHP(1) = LstBP.Text
            BHP(2) = txtBestand.Text
            BHP(3) = GGrtPos.Text
            If OptBRtekst0.Checked = True Then BHP(6) = "0"
            If OptBRtekst1.Checked = True Then BHP(6) = "1"
            If OptBRtekst2.Checked = True Then BHP(6) = "2"
            If OptAfd0.Checked = True Then BHP(7) = "0"
            If OptAfd1.Checked = True Then BHP(7) = "1"

            If BHP(1) = "Geen" Then
                MessKop = "Export"
                MessBody = "Kies eerst een boekhoudpakket"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            frmExport.ShowDialog()

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdExport_click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the file name "journaal" plus WgNr. It starts in the drive root only when Pad
    ''' begins with a letter. Exact Online gets an XML-only filter, and other packages get four
    ''' filters with All Files first. With nothing selected in LstBP, the index is -1 and the lookup
    ''' throws.
    ''' </summary>
    Private Sub cmdZA_Click(sender As Object, e As EventArgs) Handles cmdZA.Click
        Try
            Fase = 0
            ErBnaam = ""
            CD1.FileName = "journaal" & WgNr
            Oude = UCase(Strings.Left(Pad, 1))
            If Asc(Oude) >= 65 And Asc(Oude) <= 90 Then CD1.InitialDirectory = Strings.Left(Pad, 2) + "\" 'local drive
            If UCase(BHpakketten(LstBP.SelectedIndex)) = "EXACT-ONLINE" Then
                CD1.Filter = "XML Files (*.xml)|*.xml"
            Else
                CD1.Filter = "All Files (*.*)|*.*|Text Files(*.txt)|*.txt|Batch Files (*.bat)|*.bat|XML Files (*.xml)|*.xml"
            End If

            CD1.FilterIndex = 1
            If CD1.ShowDialog() = DialogResult.OK Then txtBestand.Text = CD1.FileName
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdZA_click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The dialog result is not checked. On Cancel, SelectedPath still holds the preset text, so
    ''' the field is written back unchanged.
    ''' </summary>
    Private Sub CmdVPZA_Click(sender As Object, e As EventArgs) Handles CmdVPZA.Click
        Try
            Fase = 0
            ErBnaam = ""
            statusUWV = True
            DoelPad = TxtVPplaats.Text
            FolderBrowserDialog1.SelectedPath = TxtVPplaats.Text
            FolderBrowserDialog1.ShowDialog()
            DoelPad = FolderBrowserDialog1.SelectedPath
            TxtVPplaats.Text = DoelPad
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdVPZA_click"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Calls VPmeldschrijven and then shows NweImp as the prepared import file name.
    ''' </summary>
    Private Sub CmdVpWg_Click(sender As Object, e As EventArgs) Handles CmdVpWg.Click
        Try
            Fase = 0
            ErBnaam = ""
            VPmeldschrijven()
            MessageBox.Show("VPmeld/Plato importbestand " + NweImp + "is klaargezet.")

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdVPZA_click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' An empty PDF folder starts the dialog at Pad's drive root. The chosen path always ends in a
    ''' backslash and is written straight into WG(36), so a later WgUit finds slot 36 unchanged. The
    ''' form then switches to tab 3 and export tab 1.
    ''' </summary>
    Private Sub cmdZA2_Click(sender As Object, e As EventArgs) Handles cmdZA2.Click
        Try
            Fase = 0
            ErBnaam = ""

            statusPDF = True
            DoelPad = txtPdfOpslag.Text
            If Trim(DoelPad) = "" Then
                DoelPad = Strings.Left(Pad, 2) & "\"
            End If
            FolderBrowserDialog1.SelectedPath = DoelPad
            FolderBrowserDialog1.ShowDialog()
            DoelPad = FolderBrowserDialog1.SelectedPath
            If Strings.Right(DoelPad, 1) <> "\" Then DoelPad += "\"

            txtPdfOpslag.Text = DoelPad
            WG(36) = DoelPad


            SStab1.SelectedIndex = 3
            SStabExport.SelectedIndex = 1
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdZA2_click"
            ErPres()
        End Try
    End Sub




    ''' <summary>
    ''' An empty search text lists all entries Cao(1..CaoLaatste). Otherwise it does a
    ''' case-insensitive substring match over those entries. Matches go into NCao from index 1,
    ''' which holds at most 2000; one more would throw and end in the Catch.
    ''' </summary>
    Private Sub CmdZoek_Click(sender As Object, e As EventArgs) Handles CmdZoek.Click
        Try
            Fase = 0
            ErBnaam = ""

            Dim NCao(2000) As String
            Dim I, T As Integer
            Dim CaoN As String
            LstCao.Items.Clear()


            CaoN = TxtCaoZoek.Text
            If CaoN = "" Then
                For I = 1 To CaoLaatste
                    LstCao.Items.Add(Cao(I))
                Next
                Exit Sub
            End If

            T = 0
            For I = 1 To CaoLaatste
                If InStr(UCase(Cao(I)), UCase(CaoN)) > 0 Then
                    T = T + 1
                    NCao(T) = Cao(I)
                End If
            Next
            ' With no match, a single message line is added to the list in place of results.
            If T = 0 Then
                LstCao.Items.Add("Er zijn geen resultaten gevonden. Probeer een ander (deel)woord.")
                Exit Sub
            End If
            For I = 1 To T
                LstCao.Items.Add(NCao(I))
            Next

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - CmdZoek_click"
            ErPres()
        End Try
    End Sub
End Class
