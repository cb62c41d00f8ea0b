Imports SelnoDor

Public Class frm_Sleutel2
  ''' <summary>
  ''' Set once in frm_Sleutel2_Load from GetBoekJaar and only used to build the window caption.
  ''' </summary>
  Dim boekJaar As String
  ''' <summary>
  ''' Assigned the pair table inside cmd_Ok_Click just before both IndexOf search loops read it.
  ''' </summary>
  Dim key As String
  ''' <summary>
  ''' instelling8Origineel and instelling9Origineel snapshot instellingen.naamKantoor and
  ''' instellingen.sleutel at load, so cmd_Cancel_Click can put back values that cmd_Ok_Click or
  ''' SleutelFout changed in memory.
  ''' </summary>
  Dim instelling8Origineel As String
  Dim instelling9Origineel As String
  ''' <summary>
  ''' Set by the yes/no question in the temporary-key branch of cmd_Ok_Click; cmd_OkKlein_Click
  ''' reads it to decide whether to add the reminder to create the administration.
  ''' </summary>
  Public kleinIsAl As Boolean

  ''' <summary>
  ''' Enter is turned into Tab so the user moves to the next control, and both F1 and F2 open the
  ''' same help page.
  ''' </summary>
  Private Sub frm_Sleutel2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    Try
      ' Every handler resets Fase and ErBnaam on entry, and its catch block sets ErModule to its
      ' own name before calling ErPres.
      Fase = 0 : ErBnaam = ""
      If e.KeyCode = Keys.Enter Then
        SendKeys.Send("{TAB}")
        e.Handled = True
        Exit Sub
      End If
      If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
        Help.ShowHelp(Me, "https://helpdesk.example/kennisbank/sleutel-licentie")
        e.Handled = True
      End If
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - frm_Sleutel2_KeyDown"
      ErPres()
    End Try
  End Sub


  Private Sub frm_Sleutel2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      Fase = 0 : ErBnaam = ""
      Application.EnableVisualStyles()
      SetToolTips()
      ' The originals are captured before any field or setting can change, which is what lets
      ' Cancel restore them.
      instelling8Origineel = instellingen.naamKantoor
      instelling9Origineel = instellingen.sleutel
      Fase = 10
      boekJaar = GetBoekJaar()
      Me.Text = "Gegevens licentiehouder " & boekJaar

      Fase = 20
      txt_LicentieHouder.Text = instellingen.naamKantoor
      ' Only a stored key of exactly 24 characters is shown, the same length CheckSleutel and
      ' cmd_Ok_Click require.
      If instellingen.sleutel.Length = 24 Then txt_Sleutel.Text = instellingen.sleutel
      LeesWgDex()
      ' Sorts WGDexlaatste elements starting at index 1, leaving slot 0 untouched; the loop then
      ' adds indices 1 to WGDexlaatste, so slot 0 is never listed.
      Array.Sort(WGdex, 1, WGDexlaatste)
      For ws = 1 To WGDexlaatste
        cbo_Lijst.Items.Add(WGdex(ws))
      Next
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - frm_Sleutel2_Load"
      ErPres()
    End Try
  End Sub

  Private Sub txt_LicentieHouder_Enter(sender As Object, e As EventArgs) Handles txt_LicentieHouder.Enter
    Try
      Fase = 0 : ErBnaam = ""
      ' BeginInvoke queues SelectAll until the Enter event and its focus handling have finished,
      ' so the selection is applied after them.
      Me.BeginInvoke(New Action(Sub() txt_LicentieHouder.SelectAll()))
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - txt_LicentieHouder_Enter"
      ErPres()
    End Try
  End Sub

  Private Sub txt_LicentieHouder_LostFocus(sender As Object, e As EventArgs) Handles txt_LicentieHouder.LostFocus
    Try
      Fase = 0 : ErBnaam = ""
      ' Trimming comes first, so " demonstratie " also matches the upper-case comparison and is
      ' normalised to DEMONSTRATIE with demoSleutel filled in.
      txt_LicentieHouder.Text = txt_LicentieHouder.Text.Trim
      If txt_LicentieHouder.Text.ToUpper = "DEMONSTRATIE" Then
        txt_LicentieHouder.Text = txt_LicentieHouder.Text.ToUpper
        txt_Sleutel.Text = demoSleutel
        Exit Sub
      End If
      ' An exact match on this code fills a fixed name and a 24-character placeholder key.
      If txt_LicentieHouder.Text = "058058" Then
        txt_LicentieHouder.Text = "VOORBEELDBEDRIJF"
        txt_Sleutel.Text = "XXXX-XXXX-XXXX-XXXX-XXXX"
      End If
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - txt_LicentieHouder_LostFocus"
      ErPres()
    End Try
  End Sub

  Private Sub txt_Sleutel_Enter(sender As Object, e As EventArgs) Handles txt_Sleutel.Enter
    Try
      Fase = 0 : ErBnaam = ""
      Me.BeginInvoke(New Action(Sub() txt_Sleutel.SelectAll()))
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - txt_Sleutel_Enter"
      ErPres()
    End Try
  End Sub
  Private Sub txt_Sleutel_LostFocus(sender As Object, e As EventArgs) Handles txt_Sleutel.LostFocus
    Try
      Fase = 0 : ErBnaam = ""
      ' A trimmed text equal to only the separator pattern counts as an empty field and is not
      ' checked here; cmd_Ok_Click rejects the same pattern as a missing required field.
      If txt_Sleutel.Text.Trim = "-    -    -    -" Then Exit Sub
      ' CheckSleutel has already shown its message, so a failure only clears the box and returns
      ' focus to it.
      If Not (CheckSleutel(txt_Sleutel.Text)) Then
        txt_Sleutel.Text = ""
        txt_Sleutel.Focus()
      End If
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - txt_Sleutel_LostFocus"
      ErPres()
    End Try
  End Sub

  ''' <summary>
  ''' Checks length only: any 24-character text passes. In the five-groups-of-four layout of the
  ''' placeholder key, indices 4, 9, 14 and 19 are the dashes, and cmd_Ok_Click reads none of them.
  ''' </summary>
  Private Function CheckSleutel(ByVal sleutel As String) As Boolean
    Try
      Fase = 0 : ErBnaam = ""
      If sleutel.Length <> 24 Then
        MessageBox.Show("Geen geldige invoer", "LogiSal Hoofdmenu", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
      End If
      Return True
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - CheckSleutel"
      ErPres()
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The optional parameter defaults to an empty string, so calls without an argument clear
  ''' instellingen.sleutel in memory. Calls that pass oudeInstelling9 restore the value that was
  ''' stored before cmd_Ok_Click began its positional checks. Nothing is written to file here.
  ''' </summary>
  Private Sub SleutelFout(Optional oudeInstelling9 As String = "")
    Try
      Fase = 0 : ErBnaam = ""
      MessageBox.Show("Uw sleutel klopt niet. Controleer uw invoer.", "LogiSal Invoercontrole", MessageBoxButtons.OK, MessageBoxIcon.Information)
      instellingen.sleutel = oudeInstelling9
      txt_Sleutel.Focus()
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - SleutelFout"
      ErPres()
    End Try
  End Sub

  Private Sub cmd_Cancel_Click(sender As Object, e As EventArgs) Handles cmd_Cancel.Click
    Try
      Fase = 0 : ErBnaam = ""
      ' Restores both snapshots and writes them, which also undoes in-memory changes left by
      ' SleutelFout or by the temporary-key branch of cmd_Ok_Click.
      instellingen.naamKantoor = instelling8Origineel
      instellingen.sleutel = instelling9Origineel
      instellingen.WriteFile(gebruiker)
      Me.Close()
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - cmd_Cancel_Click"
      ErPres()
    End Try
  End Sub
  Private Sub cmd_Cancel2_Click(sender As Object, e As EventArgs) Handles cmd_Cancel2.Click
    Try
      Fase = 0 : ErBnaam = ""
      ' Leaves the small-licence panel and returns to the Ok/Cancel buttons. cmd_DemoVersie,
      ' hidden when the panel opened, stays hidden, and the name and key set in cmd_Ok_Click stay
      ' in instellingen.
      lbl_Klein.Visible = False : cbo_Lijst.Visible = False : cmd_Cancel2.Visible = False
      cmd_OkKlein.Visible = False : cmd_Ok.Visible = True : cmd_Cancel.Visible = True
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - cmd_Cancel2_Click"
      ErPres()
    End Try
  End Sub

  Private Sub cmd_DemoVersie_Click(sender As Object, e As EventArgs) Handles cmd_DemoVersie.Click
    Try
      Fase = 0 : ErBnaam = ""
      txt_LicentieHouder.Text = "DEMONSTRATIE"
      txt_Sleutel.Text = demoSleutel
      instellingen.naamKantoor = "DEMONSTRATIE"
      instellingen.sleutel = demoSleutel
      instellingen.WriteFile(gebruiker)
      MessageBox.Show("U kunt werken met de Demoversie", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
      ' DemoVersie stays set until cmd_Ok_Click or cmd_OkKlein_Click store a name that no longer
      ' contains DEMONSTRATIE.
      DemoVersie = True
      Me.Close()
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - cmd_DemoVersie_Click"
      ErPres()
    End Try
  End Sub

  Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click
    Dim startPos As Integer, sleutel As String, pos, grootte As Integer
    Dim doorgaan, kleineLicentie, TijdelijkeSleutel As Boolean
    Dim frmLicentiegegevens As frm_LicentieGegevens
    Dim naamLic As String
    Dim oudeInstelling9 As String
    Dim overschWachtwNieJa As Boolean = False
    Dim keuze, lengteTwee, lengteVier, eersteLetterTot As Integer

    keuze = 0 : TijdelijkeSleutel = False : sleutel = ""
    ' Created up front because every successful path shows it modally before this form closes.
    frmLicentiegegevens = New frm_LicentieGegevens

    Try
      Fase = 0 : ErBnaam = ""

      If txt_Sleutel.Text.Trim = "-    -    -    -" Then
        MessageBox.Show("Veld 'sleutel' is verplicht", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        txt_Sleutel.Focus()
        Exit Sub
      End If
      ' These three AP values are offsets subtracted from digit pairs taken out of the key; a
      ' non-numeric value makes Convert.ToInt16 throw into the catch.
      lengteTwee = Convert.ToInt16(AP(30))
      lengteVier = Convert.ToInt16(AP(31))
      eersteLetterTot = Convert.ToInt16(AP(32))
      key = "1122334455667788991526374859617283941829314253647586"

      Dim keyLeverancier As String = "20"
      Dim bedrijfsSleutel As String = txt_Sleutel.Text.ToUpper

      ' Only keys whose first two characters differ from keyLeverancier enter the prefix table. A
      ' text shorter than two characters makes Substring throw into the catch.
      If bedrijfsSleutel.Substring(0, 2) <> keyLeverancier Then
        ' Each listed prefix sets overschWachtwNieJa and a keuze from 3 to 12. keuze is only
        ' tested for being above zero, so every listed prefix takes the same temporary-key path.
        ' Unlisted prefixes fall through and are rejected by the prefix test below.
        Select Case bedrijfsSleutel.Substring(0, 2)
          Case "12"
            overschWachtwNieJa = True
            keuze = 3
          Case "57"
            overschWachtwNieJa = True
            keuze = 3
          Case "27"
            overschWachtwNieJa = True
            keuze = 4
          Case "43"
            overschWachtwNieJa = True
            keuze = 5
          Case "58"
            overschWachtwNieJa = True
            keuze = 6
          Case "62"
            overschWachtwNieJa = True
            keuze = 7
          Case "36"
            overschWachtwNieJa = True
            keuze = 8
          Case "74"
            overschWachtwNieJa = True
            keuze = 9
          Case "87"
            overschWachtwNieJa = True
            keuze = 10
          Case "32"
            overschWachtwNieJa = True
            keuze = 11
          Case "24"
            overschWachtwNieJa = True
            keuze = 12
          Case "71"
            overschWachtwNieJa = True
            keuze = 12
          Case Else
            overschWachtwNieJa = False
            keuze = 0
        End Select
        If overschWachtwNieJa And keuze > 0 Then
          ' A temporary key needs a real company name. Otherwise the name and key are stored as
          ' entered, multiUser is set and written, the details form opens and the positional
          ' checks below are never reached.
          If txt_LicentieHouder.Text = "DEMONSTRATIE" Then
            MessageBox.Show("Dit is een tijdelijke sleutel en u heeft de bedrijfsnaam niet ingevoerd. Doe dat svp wel.",
                        applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
          Else
            MessageBox.Show("Uw sleutel is geaccepteerd als tijdelijke sleutel." & Environment.NewLine &
                        "Welkom en veel succes met LogiSal Salaris." & Environment.NewLine &
                        "U ontvangt van ons een definitieve sleutel." & Environment.NewLine &
                        "U wordt hierna doorgeschakeld naar het formulier voor de overige gegevens van de licentiehouder." & Environment.NewLine &
                        "Vul in ieder geval uw postcode en woonplaats in.",
                        applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            instellingen.naamKantoor = txt_LicentieHouder.Text
            instellingen.sleutel = bedrijfsSleutel
            instellingen.multiUser = "030555"
            instellingen.WriteFile(gebruiker)
            frmLicentiegegevens.ShowDialog()
            Me.Close()
            Exit Sub
          End If
        End If
      End If

      ' Runs before the length test. Substring(23, 1) throws for texts shorter than 24 into the
      ' catch, and the non-short-circuit And evaluates both lookups. Only a text longer than 24
      ' reaches the length test.
      If bedrijfsSleutel.Substring(15, 1) = "9" And bedrijfsSleutel.Substring(23, 1) = "0" Then
        kleineLicentie = True
      End If
      If bedrijfsSleutel.Length <> 24 Then
        SleutelFout()
        Exit Sub
      End If
      If bedrijfsSleutel.Substring(0, 2) <> keyLeverancier Then
        SleutelFout()
        Exit Sub
      End If
      ' Check digit: the character at 23 must be the one at 15 plus one, wrapping 10 to 0. For
      ' example, 7 needs 8, and 9 needs 0, so the small-licence pattern "9…0" always satisfies it.
      Dim ckInvoer As Integer = ConvertToInt32(bedrijfsSleutel.Substring(15, 1))
      Dim ckSleutel As Integer = ConvertToInt32(bedrijfsSleutel.Substring(23, 1))
      ckInvoer += 1
      If ckInvoer = 10 Then ckInvoer = 0
      If ckInvoer <> ckSleutel Then
        SleutelFout()
        Exit Sub
      End If
      ' A digit 2, 3 or 4 at index 15 marks a temporary key, which later opens the small-licence
      ' panel.
      If bedrijfsSleutel.Substring(15, 1) = "2" Or bedrijfsSleutel.Substring(15, 1) = "3" Or bedrijfsSleutel.Substring(15, 1) = "4" Then
        TijdelijkeSleutel = True
      End If
      ' Builds a 10-character string from indices 16-17, 20-21, 7-8, 10-11, 5 and 13. Its pairs at
      ' 0, 2, 4 and 6 and its last two characters (from 5 and 13) drive the checks below.
      sleutel = bedrijfsSleutel.Substring(16, 2) & bedrijfsSleutel.Substring(20, 2) & bedrijfsSleutel.Substring(7, 2) &
                  bedrijfsSleutel.Substring(10, 2) & bedrijfsSleutel.Substring(5, 1) & bedrijfsSleutel.Substring(13, 1)
      oudeInstelling9 = instellingen.sleutel

      naamLic = txt_LicentieHouder.Text.ToUpper
      ' sleutel is always 10 characters long, so this IndexOf only finds a match when sleutel
      ' equals that exact digit run.
      If Not sleutel.IndexOf("0123456789") = -1 Then
        SleutelFout(oudeInstelling9)
        Exit Sub
      End If
      ' The pair minus lengteTwee is a 1-based position in the upper-cased name. For example, "15"
      ' with an offset of 3 gives position 12, which needs a name of at least 12 characters. The
      ' same rule applies to lengteVier below.
      If Val(sleutel.Substring(4, 2)) - lengteTwee > naamLic.Length Then
        SleutelFout(oudeInstelling9)
        Exit Sub
      End If
      If Val(sleutel.Substring(6, 2)) - lengteVier > naamLic.Length Then
        SleutelFout(oudeInstelling9)
        Exit Sub
      End If
      ' The last pair minus eersteLetterTot must equal the name length. For example, "20" with an
      ' offset of 5 requires 15 characters. Names of 50 characters or more skip this test.
      If Val(sleutel.Substring(sleutel.Length - 2)) - eersteLetterTot <> naamLic.Length Then
        If naamLic.Length <= 49 Then
          SleutelFout(oudeInstelling9)
          Exit Sub
        End If
      End If
      ' pos is the 1-based match position, so 0 means not found. An even pos means the match
      ' started at an odd 0-based index. startPos then grows by one, which finds the same match
      ' again until startPos passes it. The loop stops at the first match at an even index. The
      ' parity test works because Convert.ToInt16 rounds a half value such as 3.5 away from it.
      doorgaan = True : startPos = 0
      While doorgaan
        pos = key.IndexOf(sleutel.Substring(0, 2), startPos)
        pos += 1
        If pos = 0 Then
          SleutelFout(oudeInstelling9)
          Exit Sub
        End If
        If pos / 2 = Convert.ToInt16(pos / 2) Then
          startPos += 1
          doorgaan = True
        Else
          doorgaan = False
        End If
      End While
      ' pos is odd here, so (pos + 1) / 2 is exact; for example, pos 5 gives 3 + 64 = 67. That
      ' value is compared with the character code at the position derived from sleutel(4, 2),
      ' where the -1 turns it 0-based.
      pos += 1 : pos = Convert.ToInt16(pos / 2) + 64
      If pos <> Asc(naamLic.Substring(ConvertToInt32(sleutel.Substring(4, 2)) - lengteTwee - 1, 1)) Then
        SleutelFout(oudeInstelling9)
        Exit Sub
      End If

      ' Same search as above, for the second pair of sleutel.
      doorgaan = True : startPos = 0
      While doorgaan
        pos = key.IndexOf(sleutel.Substring(2, 2), startPos)
        pos += 1
        If pos = 0 Then
          SleutelFout(oudeInstelling9)
          Exit Sub
        End If
        If pos / 2 = Convert.ToInt16(pos / 2) Then
          startPos += 1
          doorgaan = True
        Else
          doorgaan = False
        End If
      End While
      pos += 1 : pos = Convert.ToInt16(pos / 2) + 64
      ' This is a 0-based position in the name. Asc of a two-character substring returns the code
      ' of its first character, so both branches compare the character at grootte. The
      ' one-character branch only avoids reading past the last character.
      grootte = ConvertToInt32(sleutel.Substring(6, 2)) - lengteVier - 1
      If grootte = naamLic.Length - 1 Then
        grootte = Asc(naamLic.Substring(grootte, 1))
      Else
        grootte = Asc(naamLic.Substring(grootte, 2))
      End If
      If pos <> grootte Then
        SleutelFout(oudeInstelling9)
        Exit Sub
      End If
      ' The demo name passes with a message only and continues to the common save below.
      If naamLic.ToUpper = "DEMONSTRATIE" Then
        MessageBox.Show("U kunt werken met de demonstratieversie.", "LogiSal Demo", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
        ' A temporary key with no small-licence number stored switches to the panel. The name and
        ' key are set in memory but not written; cmd_OkKlein_Click or a cancel decides what is
        ' saved.
        If TijdelijkeSleutel And Val(instellingen.kleineLicentie) = 0 Then
          instellingen.naamKantoor = txt_LicentieHouder.Text
          instellingen.sleutel = bedrijfsSleutel
          If MessageBox.Show("Uw sleutel is geaccepteerd." & Environment.NewLine &
                             "Welkom en veel succes met LogiSal Salaris" & Environment.NewLine & Environment.NewLine &
                             "U heeft een licentie voor 1 administratie." & Environment.NewLine &
                             "Heeft u uw administratie al aangemaakt cq bestaat deze al?",
                             "Licentie voor 1 administratie", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            kleinIsAl = True
            lbl_Klein.Text = "Kies in de lijst hiernaast uw administratie."
          Else
            kleinIsAl = False
            lbl_Klein.Text = "Geef op de bovenste regel het nummer van de administratie."
            cbo_Lijst.Text = "001"
          End If
          lbl_Klein.Visible = True : cbo_Lijst.Visible = True : cmd_OkKlein.Visible = True : cmd_Cancel2.Visible = True
          cmd_Ok.Visible = False : cmd_Cancel.Visible = False : cmd_DemoVersie.Visible = False
          Exit Sub
        ElseIf kleineLicentie Then
          ' Integer.Parse throws on a non-numeric boekJaar, which lands in the catch before
          ' anything is written.
          Dim boekJaar1 As String = (Integer.Parse(instellingen.boekJaar) - 1).ToString
          MessageBox.Show("Uw sleutel is geaccepteerd." & Environment.NewLine &
                          "LogiSal wordt nu gesloten. Daarna kunt u LogiSal opnieuw starten en inloggen met gebruiker SUP en wachtwoord supervisor (kleine letters)." & Environment.NewLine &
                          "Werkte u al met LogiSal" & boekJaar1 & " dan gaat u eerst minimaal 1 administratie importeren en kiest daarbij voor de optie Stamgegevens mee-importeren. Dan komen de users mee." & Environment.NewLine &
                          "Werkte u nog niet met LogiSal" & boekJaar1 & " dan gaat u eerst gebruikers maken via menu Bestand > Openen > Gebruikers.",
                          applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
          instellingen.WriteFile(gebruiker)
          ' quitingApplication is set before QuitApplication is called.
          quitingApplication = True
          QuitApplication()
        Else
          MessageBox.Show("Uw sleutel is geaccepteerd. Welkom en veel succes met LogiSal Salaris" & Environment.NewLine &
                          "U wordt hierna doorgeschakeld naar het formulier voor de overige gegevens van de licentiehouder." & Environment.NewLine &
                          "Vul in ieder geval uw postcode en woonplaats in.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      End If
      ' Common save: multiUser is "199959" for a small licence and "030555" otherwise.
      ' BepaalKlantnr runs after the write, and DemoVersie is cleared once the stored name lacks
      ' DEMONSTRATIE.
      instellingen.naamKantoor = txt_LicentieHouder.Text
      instellingen.sleutel = bedrijfsSleutel
      If kleineLicentie Then
        instellingen.multiUser = "199959"
      Else
        instellingen.multiUser = "030555"
      End If
      instellingen.WriteFile(gebruiker)
      BepaalKlantnr()
      If DemoVersie And instellingen.naamKantoor.ToUpper.IndexOf("DEMONSTRATIE") = -1 Then
        DemoVersie = False
      End If
      frmLicentiegegevens.ShowDialog()
      Me.Close()
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - cmd_Ok_Click"
      ErPres()
    End Try
  End Sub

  Private Sub cmd_OkKlein_Click(sender As Object, e As EventArgs) Handles cmd_OkKlein.Click
    Dim bericht As String
    Dim frmLicentiegegevens As frm_LicentieGegevens
    Try
      Fase = 0 : ErBnaam = ""
      If cbo_Lijst.Text.Length = 0 Then
        MessageBox.Show("Voer een administatienummer in of selecteer een bestaande administratie", "LogiSal licentie", MessageBoxButtons.OK, MessageBoxIcon.Information)
        cbo_Lijst.Focus()
        Exit Sub
      End If
      ' Takes at most the first three characters of the typed text or chosen list entry. It is
      ' stored before the check, but only the accepted branch writes the file.
      instellingen.kleineLicentie = cbo_Lijst.Text.Substring(0, Math.Min(3, cbo_Lijst.Text.Length))
      ' Accepts exactly three characters with a non-zero Val. For example, "001" passes, while
      ' "000", "12" and "abc" fail and show the message at the end.
      If Not (Val(instellingen.kleineLicentie) = 0) And instellingen.kleineLicentie.Length = 3 Then
        bericht = "Uw sleutel is geaccepteerd. Welkom en veel succes met LogiSal Salaris." & Environment.NewLine &
                  "U wordt hierna doorgeschakeld naar het formulier voor de overige gegevens van de licentiehouder."
        If kleinIsAl = False Then
          bericht = bericht & Environment.NewLine & Environment.NewLine &
                   "Vergeet niet om daarna uw administratie nog aan te maken onder nummer " & instellingen.kleineLicentie & ". Dat doet u via Werkgever > Nieuw"
        End If
        MessageBox.Show(bericht, "Welkom!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Finishes like cmd_Ok_Click, with the name and key it already put in instellingen, so no
        ' further key check happens here.
        instellingen.multiUser = "030555"
        instellingen.WriteFile(gebruiker)
        BepaalKlantnr()
        If DemoVersie And instellingen.naamKantoor.ToUpper.IndexOf("DEMONSTRATIE") = -1 Then
          DemoVersie = False
        End If
        frmLicentiegegevens = New frm_LicentieGegevens
        frmLicentiegegevens.ShowDialog()
        Me.Close()
        Exit Sub
      End If
      MessageBox.Show("Niet gelukt. Maak svp eerst hiernaast een keuze.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - frm_Sleutel2 - cmd_OkKlein_Click"
      ErPres()
    End Try
  End Sub

  Private Sub cbo_Lijst_KeyDown(sender As Object, e As KeyEventArgs) Handles cbo_Lijst.KeyDown
    Try
      ' Gives the combo box the same Enter-to-Tab behaviour as the form's KeyDown handler.
      If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu-frm_Sleutel2-cbo_Lijst_KeyDown"
      ErPres()
    End Try
  End Sub

  Private Function GetBoekJaar() As String
    Try
      ' ErBnaam holds the file path during the read, and inhoud(32) is the 33rd line. A missing
      ' file or one with fewer lines goes to the catch and yields an empty caption year.
      Fase = 0 : ErBnaam = Pad & "algperc.fix"
      Dim inhoud() As String = IO.File.ReadAllLines(ErBnaam)
      Return inhoud(32)
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - instellingenAlgemeen - GetBoekJaar"
      ErPres()
      Return ""
    End Try
  End Function

  Private Sub SetToolTips()
    ' The tooltip points users without a key to the demo name handled in
    ' txt_LicentieHouder_LostFocus.
    Dim tt As New ToolTip
    Try
      Fase = 0 : ErBnaam = ""
      tt.SetToolTip(txt_LicentieHouder, "Voer Demonstratie in als u de sleutel niet heeft.")
    Catch ex As Exception
      ErModule = "LogiSal Hoofdmenu - instellingenAlgemeen - GetBoekJaar"
      ErPres()
    End Try
  End Sub

  Private Sub txt_LicentieHouder_TextChanged(sender As Object, e As EventArgs) Handles txt_LicentieHouder.TextChanged

  End Sub
End Class
