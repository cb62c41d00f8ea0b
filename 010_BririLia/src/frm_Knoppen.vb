' Lets the user edit the size and colours of the main-menu buttons, which are stored as one
' slash-separated string such as "H100/B100/BER255/.../KNO42495/". Load reads that string from
' instellingen and keeps a copy of it. Vulscherm parses the string into the form fields and paints
' each colour button, and every preset button replaces the string and calls Vulscherm again. Each
' colour button passes its own field through KiesKleur by way of the shared GekozenKleur field.
' Nothing is stored until cmd_Einde rebuilds the string from the fields and writes it; btn_Cancel
' writes the original copy back instead.
Imports LogiSal.GeneralFunctions

Public Class frm_Knoppen

    ''' <summary>
    ''' Hand-off between a colour button handler and KiesKleur. The handler loads its own colour
    ''' into it, KiesKleur may overwrite it, and the handler reads it back. Colours are kept as OLE
    ''' colour numbers in text form.
    ''' </summary>
    Private GekozenKleur As String
    ''' <summary>
    ''' The encoded settings: H for height and B for width, then one tag and number for each colour
    ''' (BER, PRI, EUR, WKR, LOA, JOU, WGE, EMP, LCO, DEL, HLP, END, KNO). Each value is closed by a
    ''' slash. Vulscherm reads this string; cmd_Einde and the presets write it.
    ''' </summary>
    Dim strKnopGeg As String
    ''' <summary>
    ''' Sizes are kept as text, just as parsed. They are only checked as numbers in cmd_Einde.
    ''' </summary>
    Dim knopHoogte As String
    Dim knopBreedte As String
    Dim kleurBereken As String
    Dim kleurPrintenSlips As String
    Dim kleurBetalen As String
    Dim kleurWkr As String
    Dim kleurJournaal As String
    Dim kleurLA As String
    Dim kleurWg As String
    Dim kleurEmp As String
    Dim kleurLooncode As String
    Dim kleurVerwijderen As String
    Dim kleurHelp As String
    Dim kleurEinde As String
    ''' <summary>
    ''' Holds either a colour number or the marker "123456". Vulscherm and KiesAchtergrond treat the
    ''' marker as the first radio option, with the colour button hidden.
    ''' </summary>
    Dim kleurKnoppen As String
    ''' <summary>
    ''' Copy of the settings string as it was at load, written back by btn_Cancel.
    ''' </summary>
    Dim Oorspronkelijk As String


    ''' <summary>
    ''' F1 or F2 opens the help page for this form. Setting Handled stops the key from being
    ''' processed further.
    ''' </summary>
    Private Sub frm_Knoppen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 858 : ErBnaam = ""
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.renvofen.example/kennisbank/knoppen-hoofdmenu")
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - FormKeydown" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current main-menu button size and then loads the settings string. Oorspronkelijk
    ''' must be captured before any preset or colour pick changes strKnopGeg.
    ''' </summary>
    Private Sub frm_01Knoppen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMeld3 As String
        Dim strMaat As String
        Dim strTitle As String
        Try
            Me.Text = "Aanpassen knoppen hoofdmenu " & ditJaar.ToString

            ' strMeld3 holds the height and strMaat the width, so the label reads width x height.
            ' For example, width 100 and height 120 show as "100x120".
            strMeld3 = frm_HoofdMenu.btnBereken.Height.ToString
            strMaat = frm_HoofdMenu.btnBereken.Width.ToString
            strTitle = "U kunt de maten en de kleuren van de knoppen in het hoofdmenu aanpassen. "
            strTitle = strTitle & "Er zijn een aantal sjablonen waaruit u kunt kiezen." & Environment.NewLine
            strTitle = strTitle & "Onderaan kunt u ook de printscherm-knoppen qua kleur instellen." & Environment.NewLine
            strTitle = strTitle & "De huidige maat is " & strMaat & "x" & strMeld3 & Environment.NewLine
            strTitle = strTitle & "Klik op een knop om de kleur aan te passen. " & Environment.NewLine & Environment.NewLine
            lbl_FormTitle.Text = strTitle
            SetToolTips()
            ' Vulscherm parses strKnopGeg, so the string has to be loaded before the call below.
            strKnopGeg = instellingen.KnoppenHoofdmenu
            Oorspronkelijk = strKnopGeg
            Vulscherm()

        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - Load" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Parses strKnopGeg into the fields and controls. Each step finds a tag with the 1-based
    ''' InStr, then the next slash, and cuts out the value with the 0-based Substring. The +1 or +3
    ''' offsets and the -1 in the length bridge those two bases. A missing tag or closing slash
    ''' makes the length wrong, so Substring throws and the Catch is reached with only the earlier
    ''' fields set.
    ''' </summary>
    Public Sub Vulscherm()
        Try
            ' Fase takes a different value before each field is parsed.
            Fase = 10
            Dim intLocatieOd As Integer = 1
            ' The height value starts at 0-based index 1, right after "H". For "H100/B100/...",
            ' InStr from position 2 finds the slash at 5, so the length is 5-1-1 = 3 and the text
            ' is "100".
            Dim intLocatieTm As Integer = InStr(intLocatieOd + 1, strKnopGeg, "/")
            knopHoogte = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            lgs_Hoogte.Text = knopHoogte

            Fase = 20
            ' "/B" finds the width tag only because that tag comes before "/BER" in the string,
            ' and InStr returns the first hit. With "H100/B100/", "/B" is at 5, so the value
            ' starts at index 6. The next slash is at 10, which gives a length of 10-6-1 = 3.
            intLocatieOd = InStr(strKnopGeg, "/B") + 1
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            knopBreedte = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            lgs_Breedte.Text = knopBreedte

            Fase = 30
            ' For the three-letter tags, InStr gives the slash position p, and p+3 as a 0-based
            ' index is the first character after the tag. The next slash at position q then gives
            ' a length of q-p-4.
            intLocatieOd = InStr(strKnopGeg, "/BER") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurBereken = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            ' The text is converted with ConvertToInt32 from the imported module, and FromOle
            ' turns the OLE number back into a colour.
            btn_KleurBereken.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurBereken))

            Fase = 40
            intLocatieOd = InStr(strKnopGeg, "/PRI") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurPrintenSlips = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurPrintenSlips.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurPrintenSlips))

            Fase = 50
            intLocatieOd = InStr(strKnopGeg, "/EUR") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurBetalen = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurBetalen.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurBetalen))

            Fase = 60
            intLocatieOd = InStr(strKnopGeg, "/WKR") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurWkr = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurWkr.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurWkr))

            Fase = 70
            intLocatieOd = InStr(strKnopGeg, "/LOA") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurLA = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurLA.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurLA))

            Fase = 80
            intLocatieOd = InStr(strKnopGeg, "/JOU") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurJournaal = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurJournaal.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurJournaal))

            Fase = 90
            intLocatieOd = InStr(strKnopGeg, "/WGE") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurWg = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurWg.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurWg))

            Fase = 100
            intLocatieOd = InStr(strKnopGeg, "/EMP") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurEmp = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurEmp.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurEmp))

            Fase = 110
            intLocatieOd = InStr(strKnopGeg, "/LCO") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurLooncode = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurLooncode.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurLooncode))

            Fase = 120
            intLocatieOd = InStr(strKnopGeg, "/DEL") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurVerwijderen = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurVerwijder.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurVerwijderen))

            Fase = 130
            intLocatieOd = InStr(strKnopGeg, "/HLP") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurHelp = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurHelp.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurHelp))

            Fase = 140
            intLocatieOd = InStr(strKnopGeg, "/END") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurEinde = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            btn_KleurEinde.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurEinde))

            'nog iets voor de knopkleur
            Fase = 160
            ' KNO is the last tag, so its value needs the closing slash at the end of the string
            ' for the length to come out right.
            intLocatieOd = InStr(strKnopGeg, "/KNO") + 3
            intLocatieTm = InStr(intLocatieOd + 1, strKnopGeg, "/")
            kleurKnoppen = strKnopGeg.Substring(intLocatieOd, intLocatieTm - intLocatieOd - 1)
            ' The marker selects the first radio option and hides the colour button; any other
            ' value selects the second option and paints the button. Setting Checked raises
            ' CheckedChanged, so KiesAchtergrond also runs from here.
            If kleurKnoppen = "123456" Then
                rad_1.Checked = True
                btn_KleurKnoppen.Visible = False
                btn_KleurKnoppen.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurKnoppen))
            Else
                rad_2.Checked = True
                btn_KleurKnoppen.BackColor = ColorTranslator.FromOle(ConvertToInt32(kleurKnoppen))
                btn_KleurKnoppen.Visible = True
            End If

        Catch ex As Exception : ErModule = "LogiSalStart - FrmKnoppen - VulScherm" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Pattern shared by every colour button: seed GekozenKleur with this button's field, let
    ''' KiesKleur possibly replace it, store it back and repaint. cmd_Einde saves this field after
    ''' /BER.
    ''' </summary>
    Private Sub btn_KleurBereken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_KleurBereken.Click
        Try
            GekozenKleur = kleurBereken : KiesKleur()
            kleurBereken = GekozenKleur
            btn_KleurBereken.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurBereken" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Works only through GekozenKleur. It returns nothing and does not repaint any button itself.
    ''' </summary>
    Private Sub KiesKleur()
        Try
            If clr_KiesKleur.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Cancel or white leaves GekozenKleur unchanged. Each caller sets it to its own
                ' field first, so the button keeps its colour. The colour buttons draw their text
                ' in white.
                If clr_KiesKleur.Color <> Color.White Then
                    ' ToOle gives the colour as an OLE integer. Kept as decimal text, it drops
                    ' straight into the settings string and parses back in Vulscherm.
                    GekozenKleur = ColorTranslator.ToOle(clr_KiesKleur.Color).ToString
                End If
            End If
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - KiesKleur" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the settings. It reads both size boxes and rejects a height outside 50 to 500 or a
    ''' width outside 50 to 300 with a message, leaving the form open. Only then does it rebuild the
    ''' string and write it. Val gives 0 for text that does not start with a number, so "abc" fails
    ''' the height check.
    ''' </summary>
    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            knopHoogte = lgs_Hoogte.Text
            knopBreedte = lgs_Breedte.Text
            If Val(knopHoogte) < 50 Or Val(knopHoogte) > 500 Then
                MsgBox("Hoogte valt niet binnen de normen.")
                Exit Sub
            End If
            If Val(knopBreedte) < 50 Or Val(knopBreedte) > 300 Then
                MsgBox("Breedte valt niet binnen de normen.")
                Exit Sub
            End If

            ' Tags are written in the same order in which Vulscherm reads them, with width before
            ' "/BER" and a closing slash after KNO. Vulscherm needs both of these to parse the
            ' string again.
            strKnopGeg = "H" & knopHoogte & "/B" & knopBreedte & "/BER" & kleurBereken & "/PRI" & kleurPrintenSlips
            strKnopGeg = strKnopGeg & "/EUR" & kleurBetalen & "/WKR" & kleurWkr & "/LOA" & kleurLA & "/JOU" & kleurJournaal
            strKnopGeg = strKnopGeg & "/WGE" & kleurWg & "/EMP" & kleurEmp & "/LCO" & kleurLooncode & "/DEL" & kleurVerwijderen
            strKnopGeg = strKnopGeg & "/HLP" & kleurHelp & "/END" & kleurEinde & "/KNO" & kleurKnoppen & "/"
            instellingen.KnoppenHoofdmenu = strKnopGeg
            ' When multiUser equals "199959", the string is also copied into gebruiker before
            ' WriteFile runs.
            If instellingen.multiUser = "199959" Then gebruiker.knoppenHoofdmenu = strKnopGeg
            instellingen.WriteFile(gebruiker)
            Me.Close()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - cmd_Einde Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the string captured at load back to instellingen and to the file. Presets and colour
    ''' picks lived only in strKnopGeg and the fields, so they are dropped.
    ''' </summary>
    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Try
            instellingen.KnoppenHoofdmenu = Oorspronkelijk
            If instellingen.multiUser = "199959" Then gebruiker.knoppenHoofdmenu = Oorspronkelijk
            instellingen.WriteFile(gebruiker)
            Me.Close()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_cancel Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as btn_KleurBereken; this colour is saved after /PRI.
    ''' </summary>
    Private Sub btn_KleurPrintenSlips_Click(sender As Object, e As EventArgs) Handles btn_KleurPrintenSlips.Click
        Try
            GekozenKleur = kleurPrintenSlips : KiesKleur()
            kleurPrintenSlips = GekozenKleur
            btn_KleurPrintenSlips.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Kleurprintenslips" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /EUR.
    ''' </summary>
    Private Sub btn_KleurBetalen_Click(sender As Object, e As EventArgs) Handles btn_KleurBetalen.Click
        Try
            GekozenKleur = kleurBetalen : KiesKleur()
            kleurBetalen = GekozenKleur
            btn_KleurBetalen.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurBetalen" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /WKR.
    ''' </summary>
    Private Sub btn_KleurWkr_Click(sender As Object, e As EventArgs) Handles btn_KleurWkr.Click
        Try
            GekozenKleur = kleurWkr : KiesKleur()
            kleurWkr = GekozenKleur
            btn_KleurWkr.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurWkr" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /LOA.
    ''' </summary>
    Private Sub btn_KleurLA_Click(sender As Object, e As EventArgs) Handles btn_KleurLA.Click
        Try
            GekozenKleur = kleurLA : KiesKleur()
            kleurLA = GekozenKleur
            btn_KleurLA.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurLA" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /JOU.
    ''' </summary>
    Private Sub btn_KleurJournaal_Click(sender As Object, e As EventArgs) Handles btn_KleurJournaal.Click
        Try
            GekozenKleur = kleurJournaal : KiesKleur()
            kleurJournaal = GekozenKleur
            btn_KleurJournaal.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurJournaal" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /WGE.
    ''' </summary>
    Private Sub btn_KleurWg_Click(sender As Object, e As EventArgs) Handles btn_KleurWg.Click
        Try
            GekozenKleur = kleurWg : KiesKleur()
            kleurWg = GekozenKleur
            btn_KleurWg.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurWg" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /EMP.
    ''' </summary>
    Private Sub btn_KleurEmp_Click(sender As Object, e As EventArgs) Handles btn_KleurEmp.Click
        Try
            GekozenKleur = kleurEmp : KiesKleur()
            kleurEmp = GekozenKleur
            btn_KleurEmp.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurEmp" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /LCO.
    ''' </summary>
    Private Sub btn_KleurLooncode_Click(sender As Object, e As EventArgs) Handles btn_KleurLooncode.Click
        Try
            GekozenKleur = kleurLooncode : KiesKleur()
            kleurLooncode = GekozenKleur
            btn_KleurLooncode.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurLooncode" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /DEL.
    ''' </summary>
    Private Sub btn_KleurVerwijder_Click(sender As Object, e As EventArgs) Handles btn_KleurVerwijder.Click
        Try
            GekozenKleur = kleurVerwijderen : KiesKleur()
            kleurVerwijderen = GekozenKleur
            btn_KleurVerwijder.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurVerwijder" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /HLP.
    ''' </summary>
    Private Sub btn_KleurHelp_Click(sender As Object, e As EventArgs) Handles btn_KleurHelp.Click
        Try
            GekozenKleur = kleurHelp : KiesKleur()
            kleurHelp = GekozenKleur
            btn_KleurHelp.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurHelp" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern; saved after /END.
    ''' </summary>
    Private Sub btn_KleurEinde_Click(sender As Object, e As EventArgs) Handles btn_KleurEinde.Click
        Try
            GekozenKleur = kleurEinde : KiesKleur()
            kleurEinde = GekozenKleur
            btn_KleurEinde.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurEinde" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Presets only rewrite strKnopGeg and refill the screen through Vulscherm; nothing is stored
    ''' until cmd_Einde. This preset uses the same colours as Sjabloon2 and Sjabloon4, but at 100 by
    ''' 100 and with its own KNO value.
    ''' </summary>
    Private Sub btn_Default_Click(sender As Object, e As EventArgs) Handles btn_Default.Click
        Try
            strKnopGeg = "H100/B100/BER255/PRI42495/EUR8894686/WKR3329434" &
           "/LOA15453831/JOU11829830/WGE13382297/EMP2330219/LCO2237106/DEL9470064" &
           "/HLP9157775/END17919/KNO42495/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Default" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Puts kleurBereken on all twelve colour tags from BER to END and keeps kleurKnoppen. The size
    ''' comes from knopHoogte and knopBreedte, which hold the last parsed values, so Vulscherm
    ''' resets both size boxes to those values.
    ''' </summary>
    Private Sub btn_AlsBereken_Click(sender As Object, e As EventArgs) Handles btn_AlsBereken.Click
        Try
            strKnopGeg = "H" & knopHoogte & "/B" & knopBreedte & "/BER" & kleurBereken & "/PRI" & kleurBereken
            strKnopGeg = strKnopGeg & "/EUR" & kleurBereken & "/WKR" & kleurBereken & "/LOA" & kleurBereken & "/JOU" & kleurBereken
            strKnopGeg = strKnopGeg & "/WGE" & kleurBereken & "/EMP" & kleurBereken & "/LCO" & kleurBereken & "/DEL" & kleurBereken
            strKnopGeg = strKnopGeg & "/HLP" & kleurBereken & "/END" & kleurBereken & "/KNO" & kleurKnoppen & "/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_AlsBereken" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Like btn_AlsBereken, it keeps the current size fields. It sets one fixed number on every
    ''' colour tag, including KNO, so the second radio option ends up selected.
    ''' </summary>
    Private Sub btn_blauw_Click(sender As Object, e As EventArgs) Handles btn_blauw.Click
        Try
            strKnopGeg = "H" & knopHoogte & "/B" & knopBreedte & "/BER7667712/PRI7667712"
            strKnopGeg = strKnopGeg & "/EUR7667712/WKR7667712/LOA7667712/JOU7667712"
            strKnopGeg = strKnopGeg & "/WGE7667712/EMP7667712/LCO7667712/DEL7667712"
            strKnopGeg = strKnopGeg & "/HLP7667712/END7667712/KNO7667712/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Blauw" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Alternates two colour numbers over the twelve tags from BER to END, at 100 by 100.
    ''' </summary>
    Private Sub btn_Sjabloon1_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon1.Click
        Try
            strKnopGeg = "H100/B100/BER255/PRI16711680/EUR255/WKR16711680" &
           "/LOA255/JOU16711680/WGE255/EMP16711680/LCO255/DEL16711680" &
           "/HLP255/END16711680/KNO7667712/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon1" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets a height of 180 and a width of 90; the colours match btn_Default.
    ''' </summary>
    Private Sub btn_Sjabloon2_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon2.Click
        Try
            strKnopGeg = "H180/B90/BER255/PRI42495/EUR8894686/WKR3329434" &
           "/LOA15453831/JOU11829830/WGE13382297/EMP2330219/LCO2237106/DEL9470064" &
           "/HLP9157775/END17919/KNO7667712/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon2" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fixed preset at 100 by 100 whose KNO value equals its BER value.
    ''' </summary>
    Private Sub btn_sjabloon3_Click(sender As Object, e As EventArgs) Handles btn_sjabloon3.Click
        Try
            strKnopGeg = "H100/B100/BER11008/PRI20736/EUR32768/WKR58880" &
           "/LOA458502/JOU7012202/WGE16744576/EMP16731983/LCO16711680/DEL11141120" &
           "/HLP7929856/END3932160/KNO11008/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon3" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same colours as btn_Default, at 150 by 150.
    ''' </summary>
    Private Sub btn_Sjabloon4_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon4.Click
        Try
            strKnopGeg = "H150/B150/BER255/PRI42495/EUR8894686/WKR3329434" &
           "/LOA15453831/JOU11829830/WGE13382297/EMP2330219/LCO2237106/DEL9470064" &
           "/HLP9157775/END17919/KNO7667712/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon4" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Groups the tags from BER to END into four runs of three equal numbers.
    ''' </summary>
    Private Sub btn_Sjabloon5_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon5.Click
        Try
            strKnopGeg = "H100/B100/BER32768/PRI32768/EUR32768/WKR8421440" &
           "/LOA8421440/JOU8421440/WGE12615680/EMP12615680/LCO12615680/DEL64" &
           "/HLP64/END64/KNO7667712/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon3" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Raises a height below 50 to 50, including empty or non-numeric text, because Val gives 0 for
    ''' those. The upper limit is only checked in cmd_Einde.
    ''' </summary>
    Private Sub lgs_Hoogte_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Hoogte.LostFocus
        If Val(lgs_Hoogte.Text) < 50 Then
            lgs_Hoogte.Text = "50"
        End If
    End Sub

    Private Sub lgs_Hoogte_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Hoogte.TextChanged
    End Sub

    ''' <summary>
    ''' Same lower bound of 50 for the width. The upper limit of 300 is only checked in cmd_Einde.
    ''' </summary>
    Private Sub lgs_Breedte_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Breedte.LostFocus
        If Val(lgs_Breedte.Text) < 50 Then
            lgs_Breedte.Text = "50"
        End If
    End Sub

    Private Sub lgs_Breedte_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_Breedte.TextChanged
    End Sub

    ''' <summary>
    ''' The button is visible, and so clickable, only with the second radio option. Otherwise it
    ''' follows the same pattern as the other colour buttons and is saved after /KNO.
    ''' </summary>
    Private Sub btn_KleurKnoppen_Click(sender As Object, e As EventArgs) Handles btn_KleurKnoppen.Click
        Try
            GekozenKleur = kleurKnoppen : KiesKleur()
            kleurKnoppen = GekozenKleur
            btn_KleurKnoppen.BackColor = ColorTranslator.FromOle(ConvertToInt32(GekozenKleur))
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_KleurKnoppen" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when a radio is checked and when it is unchecked, so each switch
    ''' runs KiesAchtergrond from both handlers. It reads the current state each time, so the second
    ''' run gives the same result.
    ''' </summary>
    Private Sub rad_1_CheckedChanged(sender As Object, e As EventArgs) Handles rad_1.CheckedChanged
        Try
            KiesAchtergrond()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub rad_2_CheckedChanged(sender As Object, e As EventArgs) Handles rad_2.CheckedChanged
        KiesAchtergrond()
    End Sub

    ''' <summary>
    ''' Choosing the first option writes the marker into kleurKnoppen. Choosing the second only
    ''' shows the colour button and leaves kleurKnoppen unchanged, so it stays the marker until a
    ''' colour is picked.
    ''' </summary>
    Private Sub KiesAchtergrond()
        Try
            If rad_1.Checked = True Then
                btn_KleurKnoppen.Visible = False
                kleurKnoppen = "123456"
            Else
                btn_KleurKnoppen.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fixed preset at 100 by 100; KNO repeats the BER value.
    ''' </summary>
    Private Sub btn_sjabloon6_Click(sender As Object, e As EventArgs) Handles btn_sjabloon6.Click
        Try
            strKnopGeg = "H100/B100/BER1381653/PRI2565927/EUR3881787/WKR4868682" &
           "/LOA5923417/JOU6976617/WGE8292989/EMP9805460/LCO10857636/DEL12238777" &
           "/HLP13488332/END14474715/KNO1381653/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon6" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fixed preset at 100 by 100; KNO repeats the END value.
    ''' </summary>
    Private Sub btn_Sjabloon7_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon7.Click
        Try
            strKnopGeg = "H100/B100/BER16761281/PRI16755370/EUR16747146/WKR16739436" &
           "/LOA16733011/JOU16725815/WGE15990784/EMP14614528/LCO12124160/DEL10420224" &
           "/HLP8388608/END5832704/KNO5832704/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon7" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fixed preset at 100 by 100; KNO repeats the BER value.
    ''' </summary>
    Private Sub btn_Sjabloon8_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon8.Click
        Try
            strKnopGeg = "H100/B100/BER79/PRI111/EUR138/WKR170" &
           "/LOA202/JOU236/WGE1118719/EMP3487231/LCO5460991/DEL7303167" &
           "/HLP10329599/END12566527/KNO79/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon8" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fixed preset at 100 by 100; KNO repeats the BER value.
    ''' </summary>
    Private Sub btn_Sjabloon9_Click(sender As Object, e As EventArgs) Handles btn_Sjabloon9.Click
        Try
            strKnopGeg = "H100/B100/BER10425121/PRI13787155/EUR14459658/WKR11909385" &
                "/LOA14213635/JOU16121182/WGE10740344/EMP15922569/LCO14405920/DEL10980436" &
                "/HLP9923684/END9073020/KNO10425121/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Sjabloon9" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new ToolTip on each call and attaches the preset descriptions to it. Load calls
    ''' this once.
    ''' </summary>
    Private Sub SetToolTips()
        Dim toolTip1 As New ToolTip()

        Try
            Fase = 0 : ErBnaam = ""

            toolTip1.SetToolTip(Me.btn_Sjabloon9, "Kleuren als die van de zee/oceaan")
            toolTip1.SetToolTip(Me.btn_blauw, "Alle knoppen donkerblauw")
            toolTip1.SetToolTip(Me.btn_sjabloon6, "Kleuren in shades of grey")
            toolTip1.SetToolTip(Me.btn_Sjabloon7, "Kleuren van lichtblauw naar donkerblauw")
            toolTip1.SetToolTip(Me.btn_Sjabloon8, "Kleuren van donkerrood naar lichtrood")
            toolTip1.SetToolTip(Me.btn_Sjabloon1, "Rood en blauw om en om")
            toolTip1.SetToolTip(Me.btn_Sjabloon5, "4 blokken van 4 verschilende kleuren")
            toolTip1.SetToolTip(Me.btn_sjabloon3, "Van donkergroen naar lichtgroen naar lichtblauw naar donkerblauw")
            toolTip1.SetToolTip(Me.btn_Sjabloon2, "Kleuren van de regenboog. Maten 180 x 90")
            toolTip1.SetToolTip(Me.btn_Sjabloon4, "Kleuren van de regenboog. Grotere knopen 150 x 150")
            toolTip1.SetToolTip(Me.btn_Default, "Kleuren van de regenboog")
            toolTip1.SetToolTip(Me.btn_AlsBereken, "Alle kleuren van alle knoppen krijgen dezelfde kleur als die van knop 1 Bereken")
            toolTip1.SetToolTip(Me.btn_Zeegroen, "Alle knoppen dezelfde kleur zeegroen")

        Catch ex As Exception : ErModule = "PrintenSlips - frm_Datum - SetToolTips" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' One number on every tag, including KNO, at 100 by 100.
    ''' </summary>
    Private Sub btn_Zeegroen_Click(sender As Object, e As EventArgs) Handles btn_Zeegroen.Click
        Try
            strKnopGeg = "H100/B100/BER8421440/PRI8421440/EUR8421440/WKR8421440" &
           "/LOA8421440/JOU8421440/WGE8421440/EMP8421440/LCO8421440/DEL8421440" &
           "/HLP8421440/END8421440/KNO8421440/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_zeegroen" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' KNO is the marker "123456", so Vulscherm selects the first radio option and hides the colour
    ''' button. The twelve colour tags cycle through four numbers at 120 by 120.
    ''' </summary>
    Private Sub btn_Website_Click(sender As Object, e As EventArgs) Handles btn_Website.Click
        Try
            strKnopGeg = "H120/B120/BER255/PRI33023/EUR13526784/WKR52736" &
           "/LOA255/JOU33023/WGE13526784/EMP52736/LCO255/DEL33023" &
           "/HLP13526784/END52736/KNO123456/"
            Vulscherm()
        Catch ex As Exception
            ErModule = "LogiSalStart - FrmKnoppen - btn_Website" : ErPres()
        End Try
    End Sub
End Class
