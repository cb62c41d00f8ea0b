Imports SelnoDor

Public Class frm_Gebruiker
  Dim gebruikersNaam As String  'moet ingevuld worden
  ''' <summary>
  ''' The one user record this form works on. Load fills it through ReadFile,
  ''' VulAdministratiesEnAangifte shows its administration and payroll-return fields, and
  ''' cmd_Ok_Click overwrites its fields from the controls before WriteFile.
  ''' </summary>
  Dim gebruikerToEdit As New SelnoDor.objUser

  ''' <summary>
  ''' The only way to give the form its login name. It must be set before the form loads, because
  ''' Load passes gebruikersNaam to ReadFile and cmd_Ok_Click saves the record under that same name.
  ''' </summary>
  Public WriteOnly Property SetGebruikersNaam() As String
    Set(ByVal value As String)
      gebruikersNaam = value
    End Set
  End Property

  Private Sub frm_Gebruiker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    Try
      ' Each handler first clears the shared Fase and ErBnaam. Its catch puts a procedure name in
      ' ErModule and hands the error to ErPres.
      Fase = 0
      ErBnaam = ""
      ' F1 and F2 open the same help page, and the key is marked handled.
      If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
        Help.ShowHelp(Me, "https://support.helpdesk.example/categorie/logisal")
        e.Handled = True
      End If
    Catch ex As Exception
      ErModule = "Hoofdmenu - FormKeyDown" : ErPres()
    End Try
  End Sub

  Private Sub frm_Gebruiker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - frm_Gebruiker_Load"
    Try
      Fase = 0
      ErBnaam = ""
      ' A provisional title with the year, replaced below by the login name when the record has
      ' one.
      Me.Text = "Muteren gebruiker " & ditJaar.ToString
      'Lees gegevens van gebruiker
      gebruikerToEdit.ReadFile(instellingen, gebruikersNaam)
      Fase = 3
      ' Every field shown from here on comes from the record that ReadFile has just filled.
      Me.lbl_FormTitle.Text = "Laatste datum actief = " & gebruikerToEdit.ingelogdLaatst
      Me.txt_VolledigeNaam.Text = gebruikerToEdit.volledigeNaam
      ' An empty stored value leaves the password box blank. Otherwise GetWachtWoord turns the
      ' stored digit string back into text, so it can be edited and saved again.
      If gebruikerToEdit.wachtWoord.Length <> 0 Then
        Me.txt_Wachtwoord.Text = GetWachtWoord(gebruikerToEdit.wachtWoord)
      End If
      Fase = 5
      ' Meegegeven wordt een LogisalLoginNaam
      If gebruikerToEdit.loginNaam <> vbNullString Then
        Me.Text = "Muteren gebruiker " & gebruikerToEdit.loginNaam.ToUpper
        ' The comparison is in upper case, so "sup" and "Sup" are handled the same way. The name,
        ' rights buttons and access group are locked. SetCheckBoxen(True, True) ticks every box
        ' and, with enabledValue left at False, disables them all. The stored rights string is
        ' never read for this user.
        If gebruikerToEdit.loginNaam.ToUpper = "SUP" Then
          Me.txt_VolledigeNaam.Enabled = False
          Me.cmd_RechtenAan.Enabled = False
          Me.cmd_RechtenUit.Enabled = False
          Me.cmd_Assistent.Enabled = False
          Me.grp_Toegangen.Enabled = False
          SetCheckBoxen(True, True)
          VulAdministratiesEnAangifte()
          ' Leaves before the rights checkboxes are read; the administrations and return fields
          ' were filled just above.
          Exit Sub
        End If
      End If
      Fase = 7
      ' Padding to 50 with "0" keeps every Substring below in range for short or empty stored
      ' strings, and a missing position reads as an unticked box. Example: a stored "01" becomes
      ' "01" plus 48 zeros, so only Berekenen at position 1 is ticked.
      Dim gebruikerRechten As String = gebruikerToEdit.rechten.PadRight(50, "0"c)
      ' vul checkboxen.
      Fase = 9
      ' The indexes must match the order in which cmd_Ok_Click builds the string. Position 0 is
      ' never read, and the reserve positions 15-17, 21, 25-27, 30, 33, 35-36, 41, 44 and 47-49
      ' are skipped. The integer is converted to Boolean, so nonzero means ticked.
      Me.chk_Berekenen.Checked = ConvertToInt32(gebruikerRechten.Substring(1, 1))
      Me.chk_PrintenSlips.Checked = ConvertToInt32(gebruikerRechten.Substring(2, 1))
      Me.chk_Betalen.Checked = ConvertToInt32(gebruikerRechten.Substring(3, 1))
      Me.chk_LoonAangifte.Checked = ConvertToInt32(gebruikerRechten.Substring(4, 1))
      Me.chk_Journaal.Checked = ConvertToInt32(gebruikerRechten.Substring(5, 1))
      Me.chk_Werkgever.Checked = ConvertToInt32(gebruikerRechten.Substring(6, 1))
      Me.chk_Werknemer.Checked = ConvertToInt32(gebruikerRechten.Substring(7, 1))
      Me.chk_Looncode.Checked = ConvertToInt32(gebruikerRechten.Substring(8, 1))
      Me.chk_GrootBoek.Checked = ConvertToInt32(gebruikerRechten.Substring(9, 1))
      Me.chk_Premies.Checked = ConvertToInt32(gebruikerRechten.Substring(10, 1))
      Me.chk_EindHeffing.Checked = ConvertToInt32(gebruikerRechten.Substring(11, 1))
      Me.chk_AfdrachtsVermindering.Checked = ConvertToInt32(gebruikerRechten.Substring(12, 1))
      Me.chk_Berichtenverkeer.Checked = ConvertToInt32(gebruikerRechten.Substring(13, 1))
      Me.chkPaww.Checked = ConvertToInt32(gebruikerRechten.Substring(14, 1))
      Me.chk_LoonStaat.Checked = ConvertToInt32(gebruikerRechten.Substring(18, 1))
      Me.chk_Grondslagen.Checked = ConvertToInt32(gebruikerRechten.Substring(19, 1))
      Me.chk_VerzamelLoonstaat.Checked = ConvertToInt32(gebruikerRechten.Substring(20, 1))
      Me.chk_SocialeLasten.Checked = ConvertToInt32(gebruikerRechten.Substring(22, 1))
      Me.chk_Wkr.Checked = ConvertToInt32(gebruikerRechten.Substring(23, 1))
      Me.chk_JaarOpgaveWN.Checked = ConvertToInt32(gebruikerRechten.Substring(24, 1))
      Me.chk_FondsenControle.Checked = ConvertToInt32(gebruikerRechten.Substring(28, 1))
      Me.chk_FondsenKoppelen.Checked = ConvertToInt32(gebruikerRechten.Substring(29, 1))
      Me.chk_LayOut.Checked = ConvertToInt32(gebruikerRechten.Substring(31, 1))
      Me.chk_LicentieHouder.Checked = ConvertToInt32(gebruikerRechten.Substring(32, 1))
      Me.chk_Copieren.Checked = ConvertToInt32(gebruikerRechten.Substring(34, 1))
      Me.chk_Reorganiseren.Checked = ConvertToInt32(gebruikerRechten.Substring(37, 1))
      Me.chk_Printer.Checked = ConvertToInt32(gebruikerRechten.Substring(38, 1))
      Me.chk_VerwijderenSlips.Checked = ConvertToInt32(gebruikerRechten.Substring(39, 1))
      Me.chk_VerwijderenWgWn.Checked = ConvertToInt32(gebruikerRechten.Substring(40, 1))
      Me.chk_Export.Checked = ConvertToInt32(gebruikerRechten.Substring(42, 1))
      Me.chk_Import.Checked = ConvertToInt32(gebruikerRechten.Substring(43, 1))
      ' CheckList is read from position 45, the second of the two positions cmd_Ok_Click writes it
      ' to.
      Me.chk_CheckList.Checked = ConvertToInt32(gebruikerRechten.Substring(45, 1))
      Me.chk_Opslag.Checked = ConvertToInt32(gebruikerRechten.Substring(46, 1))
      VulAdministratiesEnAangifte()
    Catch ex As Exception
      ErModule = procName : ErPres()
    End Try
  End Sub

  ' The blocked administrations, the payroll-return name and phone and the email, for SUP too.
  Private Sub VulAdministratiesEnAangifte()
    ' There is no Try here apart from the e-mail part, so an exception in the AddValue calls goes
    ' to the catch of Load, which calls this in both of its paths.
    Fase = 27
    Me.lgs_Administratie1.AddValue(gebruikerToEdit.administratieBlocked1)
    Fase = 271
    Me.lgs_Administratie2.AddValue(gebruikerToEdit.administratieBlocked2)
    Fase = 272
    Me.lgs_Administratie3.AddValue(gebruikerToEdit.administratieBlocked3)
    Fase = 273
    Me.lgs_Administratie4.AddValue(gebruikerToEdit.administratieBlocked4)
    Fase = 29
    Me.lgs_AdministratieToegang.AddValue(gebruikerToEdit.alleenToegangTot)
    Fase = 31
    Me.txt_LoonAangifteNaam.Text = gebruikerToEdit.naamInLoonAangifte
    Me.txt_LoonAangifteTelNr.Text = gebruikerToEdit.telInLoonAangifte
    ' Only the e-mail read is guarded. If reading EmailGebruiker throws, the box stays empty and
    ' loading carries on.
    Try
      txt_Email.Text = gebruikerToEdit.EmailGebruiker
    Catch ex As Exception
      txt_Email.Text = ""
    End Try
  End Sub

  Private Sub cmd_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Ok.Click
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - cmd_Ok_Click"
    Try
      Fase = 0
      ErBnaam = ""
      ' Controles
      If Not Controles() Then Exit Sub

      ' Rights become a 50-character string of "0" and "1", one position per right, starting with
      ' an unused "0" at position 0. Convert.ToInt16 of a Boolean gives 1 or 0. The reserve
      ' positions stay "0" so that every later index stays where Load reads it.
      Dim Rechten As String = "0"
      Rechten += Convert.ToInt16(chk_Berekenen.Checked).ToString
      Rechten += Convert.ToInt16(chk_PrintenSlips.Checked).ToString
      Rechten += Convert.ToInt16(chk_Betalen.Checked).ToString
      Rechten += Convert.ToInt16(chk_LoonAangifte.Checked).ToString
      Rechten += Convert.ToInt16(chk_Journaal.Checked).ToString
      Rechten += Convert.ToInt16(chk_Werkgever.Checked).ToString
      Rechten += Convert.ToInt16(chk_Werknemer.Checked).ToString
      Rechten += Convert.ToInt16(chk_Looncode.Checked).ToString
      Rechten += Convert.ToInt16(chk_GrootBoek.Checked).ToString
      Rechten += Convert.ToInt16(chk_Premies.Checked).ToString
      Rechten += Convert.ToInt16(chk_EindHeffing.Checked).ToString
      Rechten += Convert.ToInt16(chk_AfdrachtsVermindering.Checked).ToString
      Rechten += Convert.ToInt16(chk_Berichtenverkeer.Checked).ToString
      Rechten += Convert.ToInt16(chkPaww.Checked).ToString
      ' Positions 15 to 17.
      Rechten += "000" 'Reserve
      Rechten += Convert.ToInt16(chk_LoonStaat.Checked).ToString
      Rechten += Convert.ToInt16(chk_Grondslagen.Checked).ToString
      Rechten += Convert.ToInt16(chk_VerzamelLoonstaat.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_SocialeLasten.Checked).ToString
      Rechten += Convert.ToInt16(chk_Wkr.Checked).ToString
      Rechten += Convert.ToInt16(chk_JaarOpgaveWN.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += "0" 'Reserve
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_FondsenControle.Checked).ToString
      Rechten += Convert.ToInt16(chk_FondsenKoppelen.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_LayOut.Checked).ToString
      Rechten += Convert.ToInt16(chk_LicentieHouder.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_Copieren.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_Reorganiseren.Checked).ToString
      Rechten += Convert.ToInt16(chk_Printer.Checked).ToString
      Rechten += Convert.ToInt16(chk_VerwijderenSlips.Checked).ToString
      Rechten += Convert.ToInt16(chk_VerwijderenWgWn.Checked).ToString
      Rechten += "0" 'Reserve
      Rechten += Convert.ToInt16(chk_Export.Checked).ToString
      Rechten += Convert.ToInt16(chk_Import.Checked).ToString
      ' Positions 44 and 45 both take CheckList. Load reads position 45, and Opslag follows at 46.
      Rechten += Convert.ToInt16(chk_CheckList.Checked).ToString
      Rechten += Convert.ToInt16(chk_CheckList.Checked).ToString
      Rechten += Convert.ToInt16(chk_Opslag.Checked).ToString
      ' Positions 47 to 49 end the string at 50 characters, the length Load pads to.
      Rechten += "0" 'Reserve
      Rechten += "0" 'Reserve
      Rechten += "0" 'Reserve
      gebruikerToEdit.volledigeNaam = txt_VolledigeNaam.Text
      ' The record is saved under the name passed in through SetGebruikersNaam, not the login name
      ' that was loaded.
      gebruikerToEdit.loginNaam = gebruikersNaam
      ' The password is trimmed before encoding. VersleutelWachtwoord takes at most ten
      ' characters; on an eleventh it reports the error and returns an empty string, and that
      ' empty string is what gets stored.
      gebruikerToEdit.wachtWoord = VersleutelWachtwoord(txt_Wachtwoord.Text.Trim)
      gebruikerToEdit.rechten = Rechten
      ' A zero in an administration box is stored as an empty string, so an unused slot holds ""
      ' rather than a formatted zero.
      gebruikerToEdit.administratieBlocked1 = If(lgs_Administratie1.GetalAsInteger = 0, "", lgs_Administratie1.GetalAsFormatted)
      gebruikerToEdit.administratieBlocked2 = If(lgs_Administratie2.GetalAsInteger = 0, "", lgs_Administratie2.GetalAsFormatted)
      gebruikerToEdit.administratieBlocked3 = If(lgs_Administratie3.GetalAsInteger = 0, "", lgs_Administratie3.GetalAsFormatted)
      gebruikerToEdit.administratieBlocked4 = If(lgs_Administratie4.GetalAsInteger = 0, "", lgs_Administratie4.GetalAsFormatted)
      gebruikerToEdit.alleenToegangTot = If(lgs_AdministratieToegang.GetalAsInteger = 0, "", lgs_AdministratieToegang.GetalAsFormatted)
      gebruikerToEdit.naamInLoonAangifte = txt_LoonAangifteNaam.Text
      gebruikerToEdit.telInLoonAangifte = txt_LoonAangifteTelNr.Text
      gebruikerToEdit.EmailGebruiker = txt_Email.Text

      ' Called only after every field above is set, so all changes reach storage in this one call.
      gebruikerToEdit.WriteFile(False)

      ' Closed before it is disposed: disposed first, Mono leaves the forms under this dialog disabled.
      Close()
      Dispose()

    Catch ex As Exception
      ' On failure the form stays open with its input intact, so the user can correct it and press
      ' Ok again.
      ErModule = procName : ErPres() : Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' The first character is the password length. Sixty random digits follow. The three-digit
  ''' decimal code of character k then overwrites the three digits starting at index (k-1)*3+1.
  ''' Example "ab": "2" plus 60 digits, then "097" at indexes 1-3 and "098" at 4-6, giving
  ''' "2097098…", 61 characters long.
  ''' </summary>
  Private Function VersleutelWachtwoord(ByVal wachtWoord As String) As String
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - VersleutelWachtwoord"
    Try
      Fase = 0
      ErBnaam = ""
      Dim eenVolgNr As Integer
      Dim num As String
      Dim key(10) As Integer
      Dim k As Integer = 0
      Dim wachtwoordGecodeerd As String
      Dim lengte As String

      ' key(k) picks the slot for character k. Every entry equals its own index, so slot k starts
      ' at (k-1)*3+1. GetWachtWoord holds the same table, and the two must change together.
      key(1) = 1
      key(2) = 2
      key(3) = 3
      key(4) = 4
      key(5) = 5
      key(6) = 6
      key(7) = 7
      key(8) = 8
      key(9) = 9
      key(10) = 10

      ' Only one digit is kept for the length, so the two-digit length 10 is written as "0";
      ' GetWachtWoord reads "0" back as 10.
      lengte = If(wachtWoord.Length = 10, "0", wachtWoord.Length.ToString)
      wachtwoordGecodeerd = lengte
      wachtwoordGecodeerd += GenerateRandomString(60)

      For Each c As Char In wachtWoord.ToCharArray
        ' k counts from 1. An eleventh character would index past key(10) and end in the catch.
        k += 1
        ' Convert.ToInt32 of a Char gives its character code, padded to three digits: "a" gives
        ' 97, written as "097".
        num = Convert.ToInt32(c).ToString.PadLeft(3, "0"c)
        ' NIEUW EEN VOLGNUMMER
        eenVolgNr = (key(k) - 1) * 3 + 1
        ' vervang
        wachtwoordGecodeerd = wachtwoordGecodeerd.Substring(0, eenVolgNr) +
          num +
          wachtwoordGecodeerd.Substring(eenVolgNr + 3)
      Next

      Return wachtwoordGecodeerd

    Catch ex As Exception
      ErModule = procName : ErPres() : Return ""
    End Try
  End Function

  ''' <summary>
  ''' A new Random is created on each call. The digits only fill the slots that password characters
  ''' do not overwrite. For a lengte of 0 or less the loop never runs and "" is returned.
  ''' </summary>
  Private Function GenerateRandomString(ByVal lengte As Integer) As String
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - GenerateRandomString"
    Try
      Dim random As New Random
      Dim chars() As Char = "0123456789".ToCharArray()
      Dim builder As String = ""
      For i As Integer = 0 To lengte - 1
        builder += chars(random.Next(chars.Length))
      Next

      Return builder

    Catch ex As Exception
      ErModule = procName : ErPres() : Return ""
    End Try
  End Function

  ''' <summary>
  ''' The only check is that the password is not blank. True lets cmd_Ok_Click go on to build and
  ''' save the record.
  ''' </summary>
  Private Function Controles() As Boolean
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - Controles"
    Try
      Fase = 0
      ErBnaam = ""
      ' Wachtwoord verplicht
      If txt_Wachtwoord.Text.Trim.Length = 0 Then
        MessageBox.Show("Wachtwoord is verplicht.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        txt_Wachtwoord.Focus()
        Return False
      End If

      Return True

    Catch ex As Exception
      ErModule = procName : ErPres() : Return False
    End Try
  End Function

  ''' <summary>
  ''' Reverses VersleutelWachtwoord. It reads the length digit (0 meaning 10), then for each index
  ''' takes the three digits at (index-1)*3+1 and applies Chr to that number. Example: "2097098…"
  ''' gives a length of 2, then "097" gives "a" and "098" gives "b", so the result is "ab".
  ''' </summary>
  Public Function GetWachtWoord(ByVal wachtwoordGecodeerd As String) As String
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - GetWachtWoord"
    Try
      Fase = 0
      ErBnaam = ""
      Dim eenVolgNr As Integer
      Dim lengte As Integer
      Dim key(10) As Integer
      Dim wachtWoord As String = ""

      key(1) = 1
      key(2) = 2
      key(3) = 3
      key(4) = 4
      key(5) = 5
      key(6) = 6
      key(7) = 7
      key(8) = 8
      key(9) = 9
      key(10) = 10

      ' Empty input returns "" before Substring(0, 1) is tried.
      If wachtwoordGecodeerd.Length = 0 Then
        Return ""
      End If
      ' A stored string shorter than 1 + 3 × lengte makes Substring throw, and the catch then
      ' returns "".
      lengte = ConvertToInt32(wachtwoordGecodeerd.Substring(0, 1))
      If lengte = 0 Then lengte = 10
      For index As Integer = 1 To lengte
        eenVolgNr = (key(index) - 1) * 3 + 1
        wachtWoord = wachtWoord + Chr(ConvertToInt32(wachtwoordGecodeerd.Substring(eenVolgNr, 3)))
      Next

      Return wachtWoord

    Catch ex As Exception
      ErModule = procName : ErPres() : Return ""
    End Try
  End Function

  ''' <summary>
  ''' Sets Checked on every rights box to value. Enabled is changed only when setEnabled is True, so
  ''' the Rechten and Assistent buttons change the ticks without locking the boxes.
  ''' </summary>
  Private Sub SetCheckBoxen(ByVal value As Boolean,
                            Optional ByVal setEnabled As Boolean = False,
                            Optional ByVal enabledValue As Boolean = False)
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - SetCheckBoxen"
    Try
      Fase = 0
      ErBnaam = ""

      chk_Berekenen.Checked = value
      chk_PrintenSlips.Checked = value
      chk_Betalen.Checked = value
      chk_LoonAangifte.Checked = value
      chk_Journaal.Checked = value
      chk_Werkgever.Checked = value
      chk_Werknemer.Checked = value
      chk_Looncode.Checked = value
      chk_GrootBoek.Checked = value
      chk_Premies.Checked = value
      chk_EindHeffing.Checked = value
      chk_AfdrachtsVermindering.Checked = value
      chk_Berichtenverkeer.Checked = value
      chk_LoonStaat.Checked = value
      chk_Grondslagen.Checked = value
      chkPaww.Checked = value
      chk_Berichtenverkeer.Checked = value
      chk_VerzamelLoonstaat.Checked = value
      chk_SocialeLasten.Checked = value
      chk_Wkr.Checked = value
      chk_JaarOpgaveWN.Checked = value
      chk_FondsenControle.Checked = value
      chk_FondsenKoppelen.Checked = value
      chk_LayOut.Checked = value
      chk_LicentieHouder.Checked = value
      chk_Copieren.Checked = value
      chk_Reorganiseren.Checked = value
      chk_Printer.Checked = value
      chk_VerwijderenSlips.Checked = value
      chk_VerwijderenWgWn.Checked = value
      chk_Export.Checked = value
      chk_Import.Checked = value
      chk_CheckList.Checked = value
      chk_Opslag.Checked = value

      ' The SUP path passes setEnabled True and leaves enabledValue at its default of False, which
      ' disables every box.
      If setEnabled = True Then
        chk_Berekenen.Enabled = enabledValue
        chk_PrintenSlips.Enabled = enabledValue
        chk_Betalen.Enabled = enabledValue
        chk_LoonAangifte.Enabled = enabledValue
        chk_Journaal.Enabled = enabledValue
        chk_Werkgever.Enabled = enabledValue
        chk_Werknemer.Enabled = enabledValue
        chk_Looncode.Enabled = enabledValue
        chk_GrootBoek.Enabled = enabledValue
        chk_Premies.Enabled = enabledValue
        chk_EindHeffing.Enabled = enabledValue
        chk_AfdrachtsVermindering.Enabled = enabledValue
        chk_Berichtenverkeer.Enabled = enabledValue
        chk_LoonStaat.Enabled = enabledValue
        chk_Grondslagen.Enabled = enabledValue
        chkPaww.Enabled = enabledValue
        chk_Berichtenverkeer.Enabled = enabledValue
        chk_VerzamelLoonstaat.Enabled = enabledValue
        chk_SocialeLasten.Enabled = enabledValue
        chk_Wkr.Enabled = enabledValue
        chk_JaarOpgaveWN.Enabled = enabledValue
        chk_FondsenControle.Enabled = enabledValue
        chk_FondsenKoppelen.Enabled = enabledValue
        chk_LayOut.Enabled = enabledValue
        chk_LicentieHouder.Enabled = enabledValue
        chk_Copieren.Enabled = enabledValue
        chk_Reorganiseren.Enabled = enabledValue
        chk_Printer.Enabled = enabledValue
        chk_VerwijderenSlips.Enabled = enabledValue
        chk_VerwijderenWgWn.Enabled = enabledValue
        chk_Export.Enabled = enabledValue
        chk_Import.Enabled = enabledValue
        chk_CheckList.Enabled = enabledValue
        chk_Opslag.Enabled = enabledValue
      End If

    Catch ex As Exception
      ErModule = procName : ErPres()
    End Try
  End Sub

  ''' <summary>
  ''' Ticks every right and leaves Enabled as it is. Nothing is stored until Ok is pressed.
  ''' </summary>
  Private Sub cmd_RechtenAan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_RechtenAan.Click
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - cmd_RechtenAan_Click"
    Try
      Fase = 0
      ErBnaam = ""
      SetCheckBoxen(True)

    Catch ex As Exception
      ErModule = procName : ErPres()
    End Try
  End Sub

  ''' <summary>
  ''' Clears every right and leaves Enabled as it is. Nothing is stored until Ok is pressed.
  ''' </summary>
  Private Sub cmd_RechtenUit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_RechtenUit.Click
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - cmd_RechtenUit_Click"
    Try
      Fase = 0
      ErBnaam = ""
      SetCheckBoxen(False)

    Catch ex As Exception
      ErModule = procName : ErPres()
    End Try
  End Sub

  Private Sub cmd_Assistent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Assistent.Click
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - cmd_Assistent_Click"
    Try
      Fase = 0
      ErBnaam = ""
      ' Starts from all rights and then clears eight: Looncode, GrootBoek, FondsenKoppelen,
      ' LayOut, LicentieHouder, both delete rights and Opslag. The user can still adjust the boxes
      ' before saving.
      SetCheckBoxen(True)
      chk_Looncode.Checked = False
      chk_GrootBoek.Checked = False
      chk_FondsenKoppelen.Checked = False
      chk_LayOut.Checked = False
      chk_LicentieHouder.Checked = False
      chk_VerwijderenSlips.Checked = False
      chk_VerwijderenWgWn.Checked = False
      chk_Opslag.Checked = False

    Catch ex As Exception
      ErModule = procName : ErPres()
    End Try
  End Sub

  Private Sub txt_Email_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Email.LostFocus
    Const procName As String = "LS_LogiSalStart - frm_Gebruiker - txt_Email_LostFocus"

    Try

      ' An empty e-mail is accepted. Only non-empty text that CheckEmail rejects shows the
      ' message; the text is then selected and focus returned, and a failure there is ignored by
      ' the empty inner catch.
      If Not CheckEmail(txt_Email.Text.Trim, False) AndAlso txt_Email.Text.Trim <> "" Then
        ' Foute email
        MessageBox.Show("Geen geldig e-mailadres")
        Try
          txt_Email.SelectAll()
          txt_Email.Focus()
        Catch ex As Exception
        End Try
      End If

    Catch ex As Exception : ErModule = procName : ErPres()
    End Try

  End Sub

  Private Sub txt_Email_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Email.TextChanged

  End Sub

End Class
