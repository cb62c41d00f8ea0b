Imports BririLia

''' <summary>
''' The main program (010, logisal2020.exe): password and multi-user login, the users list, a menu
''' item starting its program and the button settings. Dialogs are answered by a timer.
''' </summary>
Public Class MainProgramTests
    Implements IDisposable
    Private ReadOnly meldingen As New List(Of String)
    ''' <summary>
    ''' antwoord fills any InputBox, and wachtwoord fills frm_Gebruiker when its password box is
    ''' empty. Tests set both before the click that opens the dialog.
    ''' </summary>
    Private antwoord As String = ""
    Private wachtwoord As String = ""
    Private getoond As String = ""
    ''' <summary>
    ''' The timer is enabled when the instance is built. xUnit builds a new instance for each test
    ''' and calls Dispose afterwards, so each test gets its own polling.
    ''' </summary>
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>Message boxes are kept and answered Yes; the InputBox gets antwoord, frm_Gebruiker wachtwoord when empty (getoond keeps what it showed),
    ''' Mono's print dialog OK (its default printer), its colour dialog Cancel.</summary>
    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    ' The message text comes from a private field by reflection. If the field is
                    ' absent, Nothing is recorded.
                    meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles)?.GetValue(f)))
                    f.DialogResult = DialogResult.Yes
                Case "InputBox"
                    Veld(Of TextBox)(f, "txtAntwoord").Text = antwoord
                    f.DialogResult = DialogResult.OK
                Case "frm_Gebruiker"
                    ' getoond keeps what the form showed before it was filled, which lets the
                    ' supervisor test see another user's stored password.
                    getoond = Veld(Of TextBox)(f, "txt_Wachtwoord").Text
                    If getoond = "" Then Veld(Of TextBox)(f, "txt_Wachtwoord").Text = wachtwoord
                    Veld(Of Button)(f, "cmd_Ok").PerformClick()
                Case "DialogForm"
                    ' For the platform's common dialogs, the owner field reaches the CommonDialog,
                    ' and the button is clicked on that dialog: Cancel for a ColorDialog, accept
                    ' for any other.
                    Dim eigenaar = Veld(Of CommonDialog)(f, "owner")
                    Veld(Of Button)(eigenaar, If(TypeOf eigenaar Is ColorDialog, "cancelButton", "accept_button")).PerformClick()
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        beantwoord.Dispose()
        ' Forms left open by a test are closed, so they cannot answer or block dialogs in the next
        ' test.
        For Each f In Application.OpenForms.Cast(Of Form).ToList : f.Close() : Next
    End Sub

    Private Shared Function Start(Of T As {Form, New})() As T
        Dim frm As New T
        frm.Show()
        ' DoEvents lets Load and any queued messages run before the test touches the controls.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Calls a Sub of the start module (LogiSalStartGeneral, Friend in logisal2020.exe).</summary>
    Private Shared Function Startmodule() As Type
        ' The module is Friend, so it is looked up by name. A missing type returns Nothing, and
        ' the GetMethod call on it would then fail.
        Return GetType(frm_HoofdMenu).Assembly.GetType("BririLia.LogiSalStartGeneral")
    End Function

    <Fact>
    Public Sub PasswordIsSetAndLoginRefusesAWrongOne()
        NieuwPad()
        StartAltijd()
        Dim wijzig = Start(Of frm_WijzigWachtwoord)()
        Veld(Of TextBox)(wijzig, "txt_WachtwoordNieuw").Text = "geheim"
        Veld(Of TextBox)(wijzig, "txt_WachtwoordControle").Text = "geheim"
        Veld(Of Button)(wijzig, "cmd_Ok").PerformClick()
        ' Fresh settings are read from the file, so the check sees the stored password, not the
        ' one in memory.
        instellingen = New objInstellingen : instellingen.ReadFile()
        Assert.Equal("geheim", instellingen.wachtWoord)
        ' A second change with only the old password filled must be refused for the empty new
        ' password.
        Dim leeg = Start(Of frm_WijzigWachtwoord)()
        Veld(Of TextBox)(leeg, "txt_WachtWoordOud").Text = "geheim"
        Veld(Of Button)(leeg, "cmd_Ok").PerformClick()
        Assert.Contains("Veld 'wachtwoord nieuw' is verplicht.", meldingen)

        Dim login = Start(Of frm_Login)()
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "fout"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Contains("Wachtwoord is niet juist.", meldingen)
        Assert.NotEqual(DialogResult.OK, login.DialogResult)
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "geheim"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Equal(DialogResult.OK, login.DialogResult)
    End Sub

    <Fact>
    Public Sub UserIsCreatedSavedLoggedInAndDeleted()
        Dim pad = NieuwPad()
        StartAltijd()
        ' multiUser is set and the user list is loaded into the start module before the list form
        ' opens.
        instellingen.multiUser = "199959"
        Startmodule.GetMethod("LeesUserList").Invoke(Nothing, Nothing)
        Dim lijst = Start(Of frm_LijstGebruikers)()
        ' antwoord names the new user in the InputBox, and wachtwoord fills frm_Gebruiker's empty
        ' password box.
        antwoord = "ABC" : wachtwoord = "pw1"
        Veld(Of Button)(lijst, "cmd_Toevoegen").PerformClick()
        Assert.Equal("""ABC""", File.ReadAllLines(Path.Combine(pad, "userlist.kop"))(0))
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "ABC")
        Assert.Equal("ABC", gelezen.loginNaam)
        ' The stored password differs from the plain text. The supervisor test turns it back with
        ' GetWachtWoord.
        Assert.NotEqual("pw1", gelezen.wachtWoord)
        Assert.Contains("ABC", Veld(Of ListBox)(lijst, "lst_Users").Items.Cast(Of String))

        Dim login = Start(Of frm_LoginUser)()
        Veld(Of ComboBox)(login, "cbo_Gebruiker").SelectedItem = "ABC"
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "fout"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Contains("Wachtwoord is niet juist.", meldingen)
        Assert.NotEqual(DialogResult.OK, login.DialogResult)
        Veld(Of TextBox)(login, "txt_Wachtwoord").Text = "pw1"
        Veld(Of Button)(login, "cmd_Ok").PerformClick()
        Assert.Equal(DialogResult.OK, login.DialogResult)
        ' A successful login sets the shared gebruiker to the chosen user.
        Assert.Equal("ABC", gebruiker.loginNaam)

        Veld(Of ListBox)(lijst, "lst_Users").SelectedItem = "ABC"
        Veld(Of Button)(lijst, "cmd_Verwijderen").PerformClick()
        ' Deleting removes both the user's own file and its entry in userlist.kop.
        Assert.False(File.Exists(Path.Combine(pad, "userABC.kop")))
        Assert.DoesNotContain("""ABC""", File.ReadAllLines(Path.Combine(pad, "userlist.kop")))
    End Sub

    <Fact>
    Public Sub SupervisorSeesAndKeepsAnotherUsersPassword()
        NieuwPad()
        StartAltijd()
        ' The current user becomes SUP, the supervisor, before the list opens.
        gebruiker.ReadFile(instellingen, "SUP")
        instellingen.multiUser = "199959"
        Startmodule.GetMethod("LeesUserList").Invoke(Nothing, Nothing)
        Dim lijst = Start(Of frm_LijstGebruikers)()
        antwoord = "ABC" : wachtwoord = "pw1"
        Veld(Of Button)(lijst, "cmd_Toevoegen").PerformClick()
        ' Because the edit form shows the stored password, the tick finds the box filled and does
        ' not type this new one. The old password is kept, as the assertions check.
        wachtwoord = "nieuw"
        Veld(Of ListBox)(lijst, "lst_Users").SelectedItem = "ABC"
        Veld(Of Button)(lijst, "cmd_Bewerken").PerformClick()
        Assert.Equal("pw1", getoond)
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "ABC")
        Assert.Equal("pw1", New frm_Gebruiker().GetWachtWoord(gelezen.wachtWoord))
    End Sub

    <Fact>
    Public Sub SupervisorKeepsItsReturnNameAndEmailWhenSaved()
        NieuwPad()
        StartAltijd()
        Dim sup As New objUser
        sup.ReadFile(instellingen, "SUP")
        ' These fields are saved before the list opens. Confirming the edit form for SUP must
        ' leave them unchanged.
        sup.naamInLoonAangifte = "Piet Jansen" : sup.EmailGebruiker = "piet@example.nl" : sup.WriteFile(False)
        Startmodule.GetMethod("LeesUserList").Invoke(Nothing, Nothing)
        Dim lijst = Start(Of frm_LijstGebruikers)()
        wachtwoord = "pw1"
        Veld(Of Button)(lijst, "cmd_Bewerken").PerformClick()
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "SUP")
        Assert.Equal({"Piet Jansen", "piet@example.nl"}, {gelezen.naamInLoonAangifte, gelezen.EmailGebruiker})
    End Sub

    <Fact>
    Public Sub MenuItemStartsItsProgramWithTheLoginName()
        Dim pad = NieuwPad()
        StartAltijd()
        ' A script under the program's name records how it was started (Mono starts it directly).
        Dim exe = Path.Combine(pad, "betalen.exe")
        ' Lines are joined with LF only, so the shebang line is valid. The script writes its own
        ' path and arguments to gestart.txt.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""$0 $*"" > """ & pad & "/gestart.txt""" & vbLf)
        ' Marked executable so it can be started directly.
        Process.Start("chmod", "+x " & exe).WaitForExit()
        gebruiker.loginNaam = "ABC"
        Dim menu As New frm_HoofdMenu
        Veld(Of ToolStripMenuItem)(menu, "BetalenToolStripMenuItem").PerformClick()
        Dim gestart = Path.Combine(pad, "gestart.txt")
        ' Polls up to 100 times at 50 ms, about five seconds, until the file holds a space, that
        ' is, until the path and the argument have been written.
        For i = 1 To 100
            If File.Exists(gestart) AndAlso File.ReadAllText(gestart).Contains(" ") Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' The program must have been started with the login name as its argument.
        Assert.EndsWith("betalen.exe ABC", File.ReadAllText(gestart).Trim)
    End Sub

    <Fact>
    Public Sub ButtonSettingsAreSaved()
        NieuwPad()
        StartAltijd()
        ' Cleared, so the saved string comes only from the template button and the colour button.
        instellingen.KnoppenHoofdmenu = ""
        Dim knoppen = Start(Of frm_Knoppen)()
        Veld(Of Button)(knoppen, "btn_Sjabloon1").PerformClick()
        Veld(Of Button)(knoppen, "btn_KleurBereken").PerformClick()
        Veld(Of Button)(knoppen, "cmd_Einde").PerformClick()
        instellingen = New objInstellingen : instellingen.ReadFile()
        ' The saved settings hold slash-separated entries, and the asserted ones must come first.
        Assert.StartsWith("H100/B100/BER255/PRI16711680/", instellingen.KnoppenHoofdmenu)
    End Sub

    <Fact>
    Public Sub WrongKeyIsRefusedAndTheDemoLicenceIsSaved()
        NieuwPad()
        StartAltijd()
        ' The office name is saved and the key is emptied, so the key form starts without a
        ' licence.
        instellingen.naamKantoor = "Bakkerij Jansen" : instellingen.sleutel = "" : instellingen.WriteFile(gebruiker)
        Dim sleutel = Start(Of frm_Sleutel2)()
        Veld(Of TextBox)(sleutel, "txt_LicentieHouder").Text = "Bakkerij Jansen"
        Veld(Of MaskedTextBox)(sleutel, "txt_Sleutel").Text = "2012-3456-7890-1234-5678"
        Veld(Of Button)(sleutel, "cmd_Ok").PerformClick()
        Assert.Contains("Uw sleutel klopt niet. Controleer uw invoer.", meldingen)
        Dim opgeslagen As New objInstellingen : opgeslagen.ReadFile()
        ' A refused key leaves the stored key empty.
        Assert.Equal("", opgeslagen.sleutel)
        Veld(Of Button)(sleutel, "cmd_DemoVersie").PerformClick()
        opgeslagen.ReadFile()
        Assert.Equal({"DEMONSTRATIE", demoSleutel}, {opgeslagen.naamKantoor, opgeslagen.sleutel})
    End Sub

    <Fact>
    Public Sub LicenceDataAreSavedAndAWrongTaxNumberIsRefused()
        Dim pad = NieuwPad()
        StartAltijd()
        Dim lic = Start(Of frm_LicentieGegevens)()
        Dim nummer = Veld(Of LogiSalMaskedBox)(lic, "lgs_LoonBelastingNummer")
        Dim verlaat = GetType(frm_LicentieGegevens).GetMethod("lgs_LoonBelastingNummer_Leave", Alles)
        Veld(Of TextBox)(lic, "txt_ContactPersoon").Text = "Piet Jansen"
        ' AddValue fills the masked box. The Leave handler is private and is invoked by reflection
        ' with the box as sender.
        nummer.AddValue("1234.56.789.L.01")
        verlaat.Invoke(lic, {nummer, EventArgs.Empty})
        Assert.Contains("Geen geldig loonbelastingnummer. Voer een bestaand nummer in of 0000.00.000.L.00", meldingen)
        ' A refused number is also cleared from the box.
        Assert.Equal("", nummer.TextNotFormatted)
        nummer.AddValue("1112.22.333.L.01")
        verlaat.Invoke(lic, {nummer, EventArgs.Empty})
        ' The second number passes, so no further message is added.
        Assert.Single(meldingen)
        Veld(Of Button)(lic, "cmd_Einde").PerformClick()
        Dim regels = File.ReadAllLines(Path.Combine(pad, "licgeg.kop"))
        ' licgeg.kop keeps the contact person at index 2 and the tax number at index 10, both
        ' quoted.
        Assert.Equal({"""Piet Jansen""", """1112.22.333.L.01"""}, {regels(2), regels(10)})
        Dim opgeslagen As New objInstellingen : opgeslagen.ReadFile()
        Assert.Equal("1112.22.333.L.01", opgeslagen.loonBelastingNummer)
    End Sub

    <Fact>
    Public Sub ChosenPrinterIsSaved()
        NieuwPad()
        StartAltijd()
        instellingen.printerNaam = "Oude printer"
        Dim frm = Start(Of frm_PrinterInstellingen)()
        Assert.Equal("Standaard printer = Oude printer", Veld(Of Label)(frm, "lbl_Printer").Text)
        ' The tick accepts Mono's print dialog, which chooses the default printer.
        Veld(Of Button)(frm, "cmd_PrinterSelect").PerformClick()
        Veld(Of Button)(frm, "cmd_Einde").PerformClick()
        Dim opgeslagen As New objInstellingen : opgeslagen.ReadFile()
        ' The saved name must equal the default printer that a new PrinterSettings reports.
        Assert.Equal(New Drawing.Printing.PrinterSettings().PrinterName, opgeslagen.printerNaam)
    End Sub

    <Fact>
    Public Sub AboutShowsLessClassWhenItIsThere()
        Dim pad = NieuwPad()
        StartAltijd()
        ' Without LessClass.dll in the data directory, the label must show something other than
        ' its name.
        Assert.NotEqual("LessClass.dll", Veld(Of Label)(Start(Of frm_About)(), "lbl_DllLess").Text)
        ' Copied from the test output folder into the data directory that NieuwPad created.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LessClass.dll"), Path.Combine(pad, "LessClass.dll"))
        Dim about = Start(Of frm_About)()
        Assert.Equal("LessClass.dll", Veld(Of Label)(about, "lbl_DllLess").Text)
        Assert.StartsWith("Versie ", Veld(Of Label)(about, "lbl_LessVersie").Text)
    End Sub

    <Fact>
    Public Sub EindeEndsTheProgramAndClearsTheOpenModuleMarker()
        Dim pad = NieuwPad()
        StartAltijd()
        SchrijfOpenModuleFix(True, "Hoofdmenu")
        Dim menu As New frm_HoofdMenu
        ' Reading Handle creates the window without Show, so Load does not run.
        Dim venster = menu.Handle ' a window without Load's network checks
        Try
            Veld(Of ToolStripMenuItem)(menu, "EindeLogisalToolStripMenuItem").PerformClick()
            Application.DoEvents()
            Assert.True(quitingApplication)
            Assert.True(menu.IsDisposed)
        Finally
            ' The shared quit flag is reset even when an assertion fails, so later tests start
            ' with it cleared.
            quitingApplication = False
        End Try
        ' Ending the program must leave the open-module marker file empty.
        Assert.Equal("", File.ReadAllText(Path.Combine(pad, "openmodu.fix")).Trim)
    End Sub
End Class
