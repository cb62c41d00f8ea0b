Imports System.Reflection
Imports WelbeVel

''' <summary>
''' Employee maintenance (002, EmplMut.exe): the new number, the new employee's files, the record
''' through frm_WerkNemer, the cumulatives and the schedule. Dialogs are answered by a timer.
''' </summary>
Public Class EmployeeTests
    Implements IDisposable
    ''' <summary>
    ''' Started once, on the first read of Value, and shared by every instance of the class, since
    ''' xUnit builds a new instance for each test; later tests reuse the running listener.
    ''' </summary>
    Private Shared ReadOnly Portal As New Lazy(Of Net.HttpListener)(Function() EssPortal.Portal.Start(18770))
    ''' <summary>
    ''' Texts of every message box the timer answered, in the order seen; tests assert on them and
    ''' Dispose checks them after each test.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    ''' <summary>
    ''' Enabled from construction, so each test's dialogs are answered every 50 ms; ticks also
    ''' arrive while a modal dialog or message box blocks the test, because that dialog runs its own
    ''' message loop.
    ''' </summary>
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>Message boxes are kept and answered Yes; the number dialog makes its proposed number.</summary>
    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        ' A snapshot list, so forms that close or open while the loop runs do not disturb the
        ' enumeration.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                ' The text sits in the non-public field msgbox_text and is read by reflection; if
                ' that field is absent the ?. yields Nothing and Nothing is stored.
                meldingen.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                ' Setting DialogResult ends the box's modal loop, which then returns Yes to its
                ' caller.
                f.DialogResult = DialogResult.Yes
            ElseIf TypeOf f Is Frm_NweNr AndAlso f.Modal Then
                ' Only a modal number dialog is clicked, so a test that opens Frm_NweNr with Show
                ' drives its button itself.
                CType(f, Frm_NweNr).cmdMaak.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after each test: the timer goes first so nothing more is answered, then every open form
    ''' is closed so the next test's Open finds only its own forms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        beantwoord.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form).ToList : f.Close() : Next
        ' Fails the test if any message seen mentioned an unexpected error, even when the test's
        ' own assertions passed.
        Assert.DoesNotContain(meldingen, Function(m) m.Contains("onverwachte fout"))
    End Sub

    ''' <summary>The chooser on a fresh data copy, employer 001 selected.</summary>
    Private Function Kiezer(Optional werknemer As String = Nothing) As frm_KiesWerknemer
        ' Both statements after Then belong to the single-line If: only a call without an employee
        ' takes a new data copy and resets StarterAlGedaan; with an employee the current copy is
        ' kept, so a test can reopen what it just saved.
        If werknemer Is Nothing Then NieuwPad() : StarterAlGedaan = False
        Dim kies As New frm_KiesWerknemer
        kies.Show()
        ' FindString returns the first item starting with the text, or -1 when none does, which
        ' leaves nothing selected.
        If werknemer IsNot Nothing Then kies.lst_WerkNemers.SelectedIndex = kies.lst_WerkNemers.FindString(werknemer)
        Return kies
    End Function

    Private Shared Function Open(Of T As Form)() As T
        ' Lets pending messages run so a form opened by the preceding click is listed.
        Application.DoEvents()
        ' Single throws when none or several forms of the type are open, which is why the tests
        ' close frm_WerkNemer before opening it again.
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    Private Shared Function Regels(bestand As String) As String()
        ' Every double quote is removed, so a stored line holding 12   AB in quotes compares as
        ' plain 12   AB.
        Return File.ReadAllLines(Path.Combine(Pad, "001", bestand)).Select(Function(r) r.Replace("""", "")).ToArray
    End Function

    <Fact>
    Public Sub NewNumberIsCheckedAgainstTheHighestAndTheIndex()
        NieuwPad()
        ' Employer 001 with its master record and employee index is loaded before the number
        ' dialog is shown.
        WgNr = "001" : LeesWgStam() : LeesEmpDex()
        ArbeidsVerhouding2 = False
        WnHoogsteNieuwe = 10000
        Dim nr As New Frm_NweNr
        nr.Show()
        nr.lgs_WgNummer.AddValue(2)
        ' 2 is expected to collide with an existing entry, so the dialog reports it and stays
        ' open.
        nr.cmdMaak.PerformClick()
        Assert.Contains("Nummer niet uniek!", meldingen)
        Assert.NotEqual(DialogResult.OK, nr.DialogResult)

        ' Lower than the highest number ever used: answered Yes, the highest is taken.
        WnHoogsteNieuwe = 7
        nr.lgs_WgNummer.AddValue(3)
        nr.cmdMaak.PerformClick()
        Assert.Equal(DialogResult.OK, nr.DialogResult)
        ' The number is kept as four digits: 7 becomes 0007.
        Assert.Equal("0007", EmpNr)
    End Sub

    <Fact>
    Public Sub NewEmployeeGetsTheMasterFilesOrTheCopiedOnes()
        ' A fresh data copy; the number dialog raised by the new button is answered by the timer
        ' with its proposed number, which here is 0003.
        Dim kies = Kiezer()
        kies.cmd_Nieuw.PerformClick()
        Assert.Equal("Werknemer 0003", Open(Of frm_WerkNemer).lbl_WerkNemerNummer.Text)
        ' Without a birth date the age shows 0.
        Assert.Equal("0", Open(Of frm_WerkNemer).lblLeeftijd.Text)
        Assert.Empty(meldingen)     ' no birth date yet is no error
        ' The new employee's record and text files start as exact copies of the two master files,
        ' and its wage-code file is empty.
        Assert.Equal(File.ReadAllText(Path.Combine(Pad, "masEmp.fix")), File.ReadAllText(Path.Combine(Pad, "001", "001EM0003.dat")))
        Assert.Equal(File.ReadAllText(Path.Combine(Pad, "masRTB.fix")), File.ReadAllText(Path.Combine(Pad, "001", "001TE0003.dat")))
        Assert.Equal(0L, New FileInfo(Path.Combine(Pad, "001", "001LK0003.dat")).Length)
        Assert.Equal("0003", Regels("001emdex.dat").Last)
        Dim wg = Regels("001WG.dat")
        ' The employer file keeps its 950 lines, and its element 28 now holds the number just
        ' issued.
        Assert.Equal(950, wg.Length)
        Assert.Equal("0003", wg(28))
        Open(Of frm_WerkNemer).Close()

        ' Kopieren (Yes: same employer): the source employee's files under the next number.
        kies = Kiezer("0001")
        kies.btnKopieerEmp.PerformClick()
        Open(Of frm_WerkNemer).Close()
        Assert.Equal(Regels("001EM0001.dat")(0), Regels("001EM0004.dat")(0))
        ' Only the first four characters are compared, so the index line may carry more after the
        ' number.
        Assert.Equal("0004", Regels("001emdex.dat").Last.Substring(0, 4))
    End Sub

    <Fact>
    Public Sub RecordIsShownEditedAndSavedOnEveryTab()
        NieuwPad()
        Dim em = Path.Combine(Pad, "001", "001EM0001.dat")
        Dim bron = File.ReadAllLines(em)
        ' Values are stored in quotes; the short form 12 AB is written so the test sees it shown,
        ' and saved, as 12   AB.
        bron(4) = """12 AB"""
        File.WriteAllLines(em, bron)
        ' Kiezer with an employee does not reset this, so it is done here after the file was
        ' changed.
        StarterAlGedaan = False
        Kiezer("0001").cmd_Openen.PerformClick()
        Dim wn = Open(Of frm_WerkNemer)()
        Assert.Equal("12   AB", wn.txt_Postcode.Text)
        wn.txt_AchterNaam.Text = "Visser"
        wn.lgs_Netto1RekNr.Text = "NL91ABNA0417164300"
        wn.cbo_SchoonmaakCao.Text = "S12"
        wn.cboContractDuur.SelectedIndex = 1
        wn.lst_BijzondereCategorien.SelectedIndex = 2
        wn.chkLkvOuderen.Checked = True
        wn.chk_PensioenWnDeel1.Checked = True
        ' Reservation 1 is edited, then reservation 0 is selected again; after reopening,
        ' selecting 1 shows its checkbox and -12.5 again, so each reservation keeps its own
        ' values.
        wn.lst_Reserveringen.SelectedIndex = 1
        wn.chk_ReserveringToepassen.Checked = True
        wn.lgs_ReserveringBegin.AddValue(-12.5)
        wn.lst_Reserveringen.SelectedIndex = 0
        wn.txt_Boodschap.Text = "Welkom"
        wn.lst_TabelPeriode.SelectedIndex = 1
        wn.lgs_UrenWeek.AddValue(38.5)
        ' The wage code is added on the LoonED tab: first code chosen, amount 2500, then
        ' confirmed; cmd_Einde then saves the record and the wage-code file.
        wn.tbc_WerkNemer.SelectedTab = wn.tpg_LoonED
        wn.cmd_LoonCodeToevoegen.PerformClick()
        wn.lst_LoonCodes.SelectedIndex = 0
        wn.lgs_LoonCodeBedrag.AddValue(2500)
        wn.cmd_LoonCodeUitvoeren.PerformClick()
        wn.cmd_Einde.PerformClick()

        Dim rec = Regels("001EM0001.dat")
        Assert.Equal({"Visser", "12   AB"}, {rec(0), rec(4)})
        Assert.StartsWith("NL91ABNA0417164300", rec(15))
        ' Written through cbo_SchoonmaakCao, the value is the first ;-part of element 42, and
        ' after reopening it is read back through cbo_BouwCao.
        Assert.Equal("S12", rec(42).Split(";"c)(0))
        ' Numbers are saved with a point: 38.5 stays 38.5.
        Assert.Equal({"2", "1", "38.5"}, {rec(70), rec(86), rec(92)})
        Assert.Equal("00/00/0000", rec(18))      ' the empty out-of-service date, as its readers test it
        ' The reservation begin value -12.5 appears at the end as 001250 followed by the minus
        ' sign.
        Assert.Equal("JNN0000000       001250-", rec(111))
        ' The wage-code file holds the code on its first line and the amount with two decimals on
        ' its second.
        Assert.Equal({"100", "2500.00"}, Regels("001LK0001.dat").Take(2).ToArray)

        ' Reopening reads everything back from the files just written.
        Kiezer("0001").cmd_Openen.PerformClick()
        wn = Open(Of frm_WerkNemer)()
        Assert.Equal("Visser", wn.txt_AchterNaam.Text)
        Assert.NotEqual("0", wn.lblLeeftijd.Text)     ' born 15/03/1980
        Assert.Equal("S12", wn.cbo_BouwCao.Text)
        Assert.Equal(1, wn.cboContractDuur.SelectedIndex)
        Assert.Equal(2, wn.lst_BijzondereCategorien.SelectedIndex)
        Assert.True(wn.chkLkvOuderen.Checked And wn.chk_PensioenWnDeel1.Checked)
        wn.lst_Reserveringen.SelectedIndex = 1
        Assert.True(wn.chk_ReserveringToepassen.Checked)
        Assert.Equal(-12.5, wn.lgs_ReserveringBegin.GetalAsDouble)
        Assert.Equal("Welkom", wn.txt_Boodschap.Text)
        Assert.Equal(1, wn.lst_TabelPeriode.SelectedIndex)
        Assert.Equal(38.5, wn.lgs_UrenWeek.GetalAsDouble)
        ' Column 2 of the grid shows the amount as text with two decimals.
        Assert.Equal("2500.00", wn.dgv_LoonCodes.Rows(0).Cells(2).Value)
    End Sub

    ''' <summary>A wage code added, then selected in the grid, changed and deleted; the LK file follows each save.</summary>
    <Fact>
    Public Sub WageCodeIsAddedChangedAndDeleted()
        NieuwPad() : StarterAlGedaan = False
        ' Each step reopens employee 0001 on the kept data copy, goes to the wage-code tab,
        ' optionally puts the cursor on the first row, runs its action, saves with cmd_Einde and
        ' returns the first two lines of the wage-code file.
        Dim stap = Function(kies As Boolean, actie As Action(Of frm_WerkNemer))
                       Kiezer("0001").cmd_Openen.PerformClick()
                       Dim wn = Open(Of frm_WerkNemer)()
                       wn.tbc_WerkNemer.SelectedTab = wn.tpg_LoonED
                       If kies Then wn.dgv_LoonCodes.CurrentCell = wn.dgv_LoonCodes.Rows(0).Cells(0)
                       ' Change and delete are enabled exactly when a row is selected; And
                       ' evaluates both sides.
                       Assert.Equal(kies, wn.cmd_LoonCodeWijzigen.Enabled And wn.cmd_LoonCodeVerwijderen.Enabled)
                       actie(wn)
                       wn.cmd_Einde.PerformClick()
                       Return Regels("001LK0001.dat").Take(2).ToArray
                   End Function
        ' Enters an amount and confirms it; 2750.5 is saved as 2750.50.
        Dim bedrag = Sub(wn As frm_WerkNemer, b As Double)
                         wn.lgs_LoonCodeBedrag.AddValue(b)
                         wn.cmd_LoonCodeUitvoeren.PerformClick()
                     End Sub
        Assert.Equal({"100", "2500.00"}, stap(False, Sub(wn)
                                                         wn.cmd_LoonCodeToevoegen.PerformClick()
                                                         wn.lst_LoonCodes.SelectedIndex = 0
                                                         bedrag(wn, 2500)
                                                     End Sub))
        Assert.Equal({"100", "2750.50"}, stap(True, Sub(wn)
                                                        wn.cmd_LoonCodeWijzigen.PerformClick()
                                                        bedrag(wn, 2750.5)
                                                    End Sub))
        ' After the delete the file still has at least two lines, both empty, since Take(2) on a
        ' shorter file would give fewer than two elements.
        Assert.Equal({"", ""}, stap(True, Sub(wn) wn.cmd_LoonCodeVerwijderen.PerformClick()))
    End Sub

    <Fact>
    Public Sub CumulativesShowAndKeepTheirOwnFields()
        NieuwPad()
        ' The assertions look only at the in-memory Emp array, not at the file.
        WgNr = "001" : EmpNr = "0001" : LeesWgStam() : LeesEmpStam()
        ' Two different values, so a mix-up between the two base fields would show.
        Emp(128) = "100" : Emp(178) = "200"
        Dim cum As New frm_Cumulatieven
        cum.Show()
        Assert.Equal({100.0, 200.0}, {cum.lgs_Grondslag8AG.GetalAsDouble, cum.lgs_Grondslag8AB.GetalAsDouble})
        cum.lgs_Grondslag8AB.AddValue(300)
        cum.lgs_LoonDagen.AddValue(50)
        cum.cmd_Einde.PerformClick()
        ' Element 128 keeps 100 while 178 takes the 300 typed in, and the wage days go to element
        ' 107, so each field writes only its own element.
        Assert.Equal({100.0, 300.0, 50.0}, {ConvertToDouble(Emp(128)), ConvertToDouble(Emp(178)), ConvertToDouble(Emp(107))})
    End Sub

    <Fact>
    Public Sub ScheduleGivesHoursAndDaysAndIsKeptInEmp86()
        NieuwPad()
        ' Four digits per day, hours times 100, as the asserted values show: five days of 0800 and
        ' one of 0400 give 8×5+4 = 44 hours.
        Emp(86) = "0800080008000800080004000000"
        Dim rooster As New frm_Rooster
        rooster.Show()
        ' Six days with hours still count as five.
        Assert.Equal({44.0, 5.0}, {roosterUren, CDbl(roosterDagen)})
        ' 6.5 hours for the first day are stored as 0650, the other days unchanged.
        rooster.lgs_UrenMaandag.AddValue(6.5)
        rooster.cmd_Einde.PerformClick()
        Assert.Equal("0650080008000800080004000000", Emp(86))
    End Sub

    ''' <summary>"Update ESS" sends the employee on ESS (Less 1) to the stand-in portal (port 18770).</summary>
    <Fact>
    Public Sub UpdateEssSendsTheEmployee()
        NieuwPad()
        ' Element 25 gets the e-mail address and the tenth ;-part of element 40 is set to 1,
        ' putting the employee on ESS.
        Dim em = Path.Combine(Pad, "001", "001EM0001.dat"), r = File.ReadAllLines(em)
        r(25) = "jan@example.nl" : r(40) = "0;0;0;0;0;0;0;0;0;1;0"
        File.WriteAllLines(em, r)
        ' Reading Value starts the listener if no earlier test did.
        Assert.True(Portal.Value.IsListening)
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18770/")
        StarterAlGedaan = False
        Kiezer("0001").cmd_Openen.PerformClick()
        Dim wn = Open(Of frm_WerkNemer)()
        Dim api As New LessClass.Helpers.ApiHelpers
        ' Any company left by an earlier test is deleted before it is created again, so the check
        ' sees only what this test sends.
        api.GetToken() : api.DeleteCompanyHard(LogiKlantnr & ".001", "")      ' one store for all tests of this run
        api.CreateCompany(LogiKlantnr & ".001", "Demo BV", "loon@demo.nl")
        wn.txt_AchterNaam.Text = "Visser"
        ' The click handler is private, so it is called by reflection with the form as sender.
        GetType(frm_WerkNemer).GetMethod("btn_UpdateLess_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wn, {wn, EventArgs.Empty})
        ' Exactly one message, the success text, and no error box.
        Assert.Equal({"Werknemer is bijgewerkt in SelnoDor-ESS"}, meldingen)
        api.InfoCompany(LogiKlantnr & ".001")
        ' InfoCompany leaves its answer in Oude; the optional dots let the nine digits match with
        ' or without separators.
        Assert.Matches("""employees"":\[""1234\.?56\.?782 J\. Visser jan@example\.nl 2015-01-01", Oude)
        api.DeleteCompanyHard(LogiKlantnr & ".001", "")
        Environment.SetEnvironmentVariable("ESS_URL", Nothing)
    End Sub
End Class
