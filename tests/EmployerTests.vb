Imports System.Reflection
Imports Wgmut

''' <summary>
''' Employer maintenance (WgMut): a new employer from the branch template, its record through
''' frmWgMut, a deduction slot in frmAdvanced, a reset in frmHerstel, departments, and the
''' tax-number and UVI checks, the ESS tab. Message boxes are answered Yes (captions and texts kept), input boxes from antwoorden.
''' </summary>
Public Class EmployerTests

    ''' <summary>
    ''' Being Shared and Lazy, the listener starts only once per test run, on the first read of
    ''' Portal.Value in the ESS test, and every later read reuses that listener.
    ''' </summary>
    Private Shared ReadOnly Portal As New Lazy(Of Net.HttpListener)(Function() EssPortal.Portal.Start(18767))
    ''' <summary>
    ''' meldingen collects the captions of answered message boxes and teksten their message texts,
    ''' so tests can assert on both after Beantwoord returns.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String), teksten As New List(Of String)
    Private ReadOnly antwoorden As New Queue(Of String)     ' for InputBox: a plain Form with one TextBox

    ''' <summary>
    ''' Runs actie while a WinForms timer checks the open forms every 50 ms. The timer ticks only
    ''' while a message loop pumps, and a modal MessageBox or ShowDialog runs its own loop, so a
    ''' dialog opened by actie is answered from inside that loop. That lets the call that opened it
    ''' return.
    ''' </summary>
    Private Sub Beantwoord(actie As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' ToList takes a snapshot of OpenForms, because answering a dialog
                               ' closes it and would change the collection while it is being
                               ' enumerated.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' A message box still on screen at the next tick already has
                                   ' DialogResult Yes, so each box is recorded in meldingen only
                                   ' once.
                                   If f.GetType.Name.Contains("MessageBox") AndAlso f.DialogResult <> DialogResult.Yes Then
                                       meldingen.Add(f.Text) : f.DialogResult = DialogResult.Yes
                                       ' The text comes from a private field read by reflection.
                                       ' If the field is absent, ?. yields Nothing, and Nothing is
                                       ' added to teksten.
                                       teksten.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                                   ElseIf f.GetType Is GetType(Form) AndAlso f.Modal AndAlso f.DialogResult = DialogResult.None Then
                                       ' Each modal plain Form takes one queued answer. Tests
                                       ' therefore enqueue exactly as many answers as input boxes
                                       ' they expect, in the order the boxes appear.
                                       Dim a = antwoorden.Dequeue     ' Nothing: Cancel
                                       ' Single requires exactly one TextBox on the form. A queued
                                       ' Nothing also blanks the box before the form is cancelled.
                                       f.Controls.OfType(Of TextBox).Single.Text = a : f.DialogResult = If(a Is Nothing, DialogResult.Cancel, DialogResult.OK)
                                   End If
                               Next
                           End Sub
        ' The timer starts before actie, so a dialog that actie opens synchronously is already
        ' being polled.
        t.Start()
        Try
            actie()
        Finally
            ' The Finally block stops polling even when an assertion inside actie fails, so no
            ' timer keeps answering dialogs for a later test.
            t.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh data directory and creates employer 005 from the branch template
    ''' algemeen.bra. Tests that need existing employees use employer 001 instead.
    ''' </summary>
    Private Sub NieuweWerkgever()
        NieuwPad()
        StartAltijd()
        ModWg.StartDezeModule()
        ' WgNr selects the employer that MaakWerkgever creates and that later reads and writes of
        ' WG refer to.
        WgNr = "005"
        FrmNweWg.MaakWerkgever("algemeen.bra")
    End Sub

    <Fact>
    Public Sub EmployerRecordRoundTripThroughTheForm()
        NieuweWerkgever()
        ' The employer header file must list the new number followed by a space.
        Assert.Contains("005 ", File.ReadAllText(Pad & "DEXWG.KOP"))
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       ' A new employer shows 40 hours, taken from the template.
                       Assert.Equal("40", f.GUren.Text)
                       f.txtNaam.Text = "Bakkerij De Korf"
                       f.txtPlaats.Text = "Utrecht"
                       ' The first click of the digital pension button is answered 00012 and the
                       ' second is cancelled. WG(31) must still read 00012 afterwards, so the
                       ' cancel must not overwrite it.
                       antwoorden.Enqueue("00012") : antwoorden.Enqueue(Nothing)
                       Dim pvfDigi = GetType(frmWgMut).GetMethod("CmdPvfDigi_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
                       ' The click handler is private, so it is invoked by reflection with the
                       ' form as sender.
                       pvfDigi.Invoke(f, {f, EventArgs.Empty}) : pvfDigi.Invoke(f, {f, EventArgs.Empty})
                       f.Close()
                       ' Blanking the name and place in memory means the second form can only show
                       ' them if they were saved when the first form closed.
                       WG(1) = "" : WG(5) = ""
                       Dim g As New frmWgMut
                       g.Show()
                       Assert.Equal("Bakkerij De Korf", g.txtNaam.Text)
                       Assert.Equal("Utrecht", g.txtPlaats.Text)
                       Assert.Equal("00012", WG(31))
                       g.Close()
                   End Sub)
        ' The whole round trip must pass without a single message box.
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub DeductionSlotIsSetInFrmAdvanced()
        NieuweWerkgever()
        LeesWgStam()
        ' InhNr chooses the deduction slot that frmAdvanced edits. For slot 10 the assertion below
        ' expects the fields in WG(351), WG(352) and WG(355).
        ModWg.InhNr = 10
        Beantwoord(Sub()
                       Dim f As New frmAdvanced
                       f.Show()
                       f.ChkAktief.Checked = True
                       ' The value is entered with a decimal comma and is expected back as 2.6400,
                       ' with a point and four decimals.
                       f.GPrWg1.Text = "2,64"
                       f.LstWnsSrt.SelectedIndex = 0
                       f.Close()
                   End Sub)
        Assert.Equal({"J", "WNSWE*", "2.6400"}, {WG(351), WG(352), WG(355)})
    End Sub

    <Fact>
    Public Sub EmployerIsResetFromTheTemplate()
        NieuweWerkgever()
        ' These values differ from the template so the reset shows. The name in WG(1) is expected
        ' to survive the reset.
        WG(351) = "J" : WG(380) = "Eigen fonds" : WG(1) = "Bakkerij"
        ' Written to disk, because the reset is checked by reading the stored record back
        ' afterwards.
        SchrijfWgStam()
        Beantwoord(Sub()
                       Dim f As New frmHerstel
                       f.Show()
                       f.chkInh.Checked = True
                       f.LstBra.SelectedIndex = 0
                       f.CmdDoeHerstel.PerformClick()
                   End Sub)
        ' The record is reread from disk. Slot 351 is expected back at N and field 380 back at the
        ' template text, while the name is kept.
        WgNr = "005" : LeesWgStam()
        Assert.Equal({"N", "Werkhervattingskas", "Bakkerij"}, {WG(351), WG(380), WG(1)})
        ' The reset is expected to raise exactly two message boxes, both answered Yes.
        Assert.Equal(2, meldingen.Count)
    End Sub

    <Fact>
    Public Sub DepartmentsAreSavedAllHundred()
        NieuweWerkgever()
        ' 100 is the last department index. Writing it before the form saves and reading it back
        ' afterwards checks that saving keeps the whole range, not only the edited entry.
        Afd(100) = "Magazijn" : SchrijfAfd()
        LeesWgAfd()
        Dim f As New frmAfds
        f.Show()
        f.LstAfd.SelectedIndex = 0
        f.TxtAfd.Text = "Bakkerij"
        ' PerformClick only clicks a button that can be selected, so the hidden OK button is shown
        ' first.
        f.CmdAfdOk.Visible = True
        f.CmdAfdOk.PerformClick()
        f.cmdExit.PerformClick()
        ' Both entries are blanked so the assertion sees only what LeesWgAfd reads back from the
        ' file.
        Afd(1) = "" : Afd(100) = ""
        LeesWgAfd()
        Assert.Equal({"Bakkerij", "Magazijn"}, {Afd(1), Afd(100)})
    End Sub

    <Fact>
    Public Sub TaxNumberAndUviAreChecked()
        NieuweWerkgever()
        Dim f As New frmWgMut
        Beantwoord(Sub()
                       f.Show()
                       Dim lbNrCheck = GetType(frmWgMut).GetMethod("MebLBnr_LostFocus", BindingFlags.NonPublic Or BindingFlags.Instance)
                       ' The two tax numbers differ in one digit. The first must leave Fout at 0
                       ' and the second must set it to 1.
                       f.MebLBnr.Text = "123456782L01"
                       lbNrCheck.Invoke(f, {f, EventArgs.Empty})
                       Assert.Equal(0, Fout)
                       f.MebLBnr.Text = "123456789L01"
                       lbNrCheck.Invoke(f, {f, EventArgs.Empty})
                       Assert.Equal(1, Fout)
                       f.MebUvi.Text = "004-123456770101"
                       ' Fout still holds 1 from the failed tax-number check, so it is cleared
                       ' before the first UVI check.
                       Fout = 0 : f.UviControleGak()
                       Assert.Equal(0, Fout)
                       f.MebUvi.Text = "004-123456780101"
                       f.UviControleGak()
                       Assert.Equal(1, Fout)
                       f.MebUvi.Text = "018-000000000056"
                       ' The LostFocus handler reports its failure in a message box, whose text
                       ' Beantwoord stores in teksten.
                       GetType(frmWgMut).GetMethod("MebUvi_LostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
                       Assert.Contains("De proef op het Detamnummer faalt. Druk F2 voor help.", teksten)
                       f.Close()
                   End Sub)
        ' Distinct removes repeated captions, leaving the order in which each caption first
        ' appeared.
        Assert.Equal({"Controle", "Invoercontrole"}, meldingen.Distinct)
    End Sub

    ''' <summary>
    ''' The ESS tab against the stand-in portal (port 18767), behind its gate: position 8 of opties
    ''' is the ESS status the menu fetches (1 in service; 0 and 2 keep the group disabled).
    ''' </summary>
    <Fact>
    Public Sub EssTabPutsTheEmployerAndItsEmployeesInThePortalAndRemovesThem()
        NieuwPad() : StartAltijd() : ModWg.StartDezeModule()
        instellingen.opties = "0000000100000"
        ' Index 25 of employee 0001's record gets an e-mail address so that this employee can be
        ' sent to the portal. Employee 0002 is then reported with the e-mail error asserted below.
        Dim em = Path.Combine(Pad, "001", "001EM0001.dat"), r = File.ReadAllLines(em)
        r(25) = "jan@example.nl" : File.WriteAllLines(em, r)
        Assert.True(Portal.Value.IsListening)
        ' ESS_URL points the API helpers at the local listener. The variable is cleared again at
        ' the end of the test.
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18767/")
        ' The portal company key is the customer number followed by the employer number 001.
        Dim bedrijf = LogiKlantnr & ".001"
        ' Each call gets a new token, asks for the company and returns Oude, which the assertions
        ' read as the portal's reply.
        Dim info = Function()
                       Dim api As New LessClass.Helpers.ApiHelpers
                       api.GetToken() : api.InfoCompany(bedrijf)
                       Return Oude
                   End Function
        Dim schoon As New LessClass.Helpers.ApiHelpers    ' the stand-in keeps one store for all tests of this run
        ' A hard delete first, so the company is absent however earlier tests or runs left the
        ' portal.
        schoon.GetToken() : schoon.DeleteCompanyHard(bedrijf, "")
        ' Answers in the order the input boxes appear: the company e-mail, a confirmation and the
        ' employer number. The test checks at the end that all three were used.
        For Each a In {"loon@demo.nl", "Doorgaan", "001"} : antwoorden.Enqueue(a) : Next
        WgNr = "001"
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       ' The group is enabled because the eighth character of opties is 1.
                       Assert.True(f.Grp_Less.Enabled)
                       Dim klik = Sub(naam As String) GetType(frmWgMut).GetMethod(naam, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
                       klik("Chk_LESS_Click")
                       Assert.Contains("""name"":""Demo BV"",""email"":""loon@demo.nl"",""status"":""actief""", info())
                       f.txtNaam.Text = "Demo BV Utrecht"
                       klik("btn_LessUpdate_Click")
                       Assert.Contains("""name"":""Demo BV Utrecht""", info())
                       klik("btn_LessEmps_Click")
                       Assert.Contains("0002 FOUT. E-mailadres niet goed.", f.Lst_Less.Items.Cast(Of String))
                       f.SStab1.SelectedTab = f.TabExport : f.SStabExport.SelectedTab = f.SubTabEss
                       Assert.True(f.Lst_Less.Visible)
                       ' OnClick is protected on Control, so it is invoked by reflection to click
                       ' into the log list.
                       GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.Lst_Less, {EventArgs.Empty})
                       Assert.False(f.Lst_Less.Visible)      ' a click in the log closes it
                       ' Employee 0001 must be listed with the address written into the record
                       ' above, while the number 111222333 must appear nowhere in the reply.
                       Assert.Contains("""employees"":[""123456782 J. Jansen, J. jan@example.nl 2015-01-01", info())
                       Assert.DoesNotContain("111222333", info())
                       klik("btnInfoESS_Click")
                       Assert.Contains("name:Demo BV Utrecht", teksten.Last)
                       klik("btn_LessDelete_Click")
                       f.Close()
                   End Sub)
        ' After the delete, the portal reports an empty list for the company.
        Assert.Equal("[]", info())
        Assert.Empty(antwoorden)
        Assert.DoesNotContain("LogiSal Foutmelding", meldingen)
        Environment.SetEnvironmentVariable("ESS_URL", Nothing)
    End Sub

    ''' <summary>Acts once on the dialog named naam as soon as it shows (ShowDialog holds the caller).</summary>
    Private Sub BijDialoog(naam As String, actie As Action(Of Form))
        ' The timer stops itself before acting, so actie runs only once even if it opens another
        ' dialog. It must be armed before the click that opens the dialog, because ShowDialog
        ' holds the caller until the dialog closes.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' The dialog is looked up by form name. It is skipped while absent
                               ' or not yet visible, so actie never sees a dialog that is still
                               ' loading.
                               Dim d = Application.OpenForms(naam)
                               If d Is Nothing OrElse Not d.Visible Then Exit Sub
                               t.Stop()
                               actie(d)
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub SlipTabLayoutOptionAndLogoAreSavedAndReopened()
        NieuweWerkgever()
        ' An empty file is enough. The first entry of the logo list is expected to be this file,
        ' stored upper-case as LOGO.JPG.
        File.WriteAllBytes(Pad & "005\logo.jpg", {})
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       f.SStab1.SelectedIndex = 2
                       f.BtnLayoutNr.Text = "103"
                       f.chkEngels.Checked = True
                       BijDialoog("frmLogo", Sub(l)
                                                 DirectCast(l, frmLogo).List1.SelectedIndex = 0
                                                 l.Close()
                                             End Sub)
                       f.cmdGoLogo.PerformClick()
                       f.Close()
                       Dim g As New frmWgMut
                       g.Show()
                       Assert.Equal("103", g.BtnLayoutNr.Text)
                       Assert.True(g.chkEngels.Checked)
                       g.Close()
                   End Sub)
        ' WG(17) packs the layout number, the option flag and the logo name into one
        ' semicolon-separated field.
        Assert.Equal("103;0;;;;LOGO.JPG", WG(17))
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub ExportSettingsOfFrmExportGoToAfdDat()
        NieuweWerkgever()
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       f.SStab1.SelectedIndex = 3
                       f.LstBP.SelectedItem = "Exact"
                       BijDialoog("frmExport", Sub(d)
                                                   DirectCast(d, frmExport).txt1.Text = "70"
                                                   d.Close()
                                               End Sub)
                       f.CmdExport.PerformClick()
                       f.Close()
                   End Sub)
        Dim afd = File.ReadAllLines(Pad & "005\005afd.dat")
        ' Indices 100 and 109 of afd.dat hold the accounting package chosen in LstBP and the value
        ' entered in frmExport, both in quotes.
        Assert.Equal({"""Exact""", """70"""}, {afd(100), afd(109)})
        ' A second, fresh frmExport: with the package named here and BHP(15) set, the box must
        ' show checked, and unchecking it must clear BHP(15) when the form closes.
        BHP(1) = "AccountView" : BHP(15) = "9"
        Dim av As New frmExport
        av.Show()
        Assert.True(av.KpOnderdruk.Checked)
        av.KpOnderdruk.Checked = False
        av.Close()
        Assert.Equal("", BHP(15))
    End Sub

    <Fact>
    Public Sub BasesAndNotesAreSavedFromTheirButtons()
        NieuweWerkgever()
        ' terug is filled on the second visit to frmRTB, which reads back the note saved on the
        ' first visit.
        Dim terug As String = ""
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       BijDialoog("frmGrondies", Sub(d)
                                                     DirectCast(d, frmGrondies).TxtNmGr6.Text = "Pensioengrondslag"
                                                     DirectCast(d, frmGrondies).CmdExit.PerformClick()
                                                 End Sub)
                       f.cmdGrondies.PerformClick()
                       BijDialoog("frmRTB", Sub(d)
                                                DirectCast(d, frmRTB).RTB.Text = "Bakker belt elke maandag"
                                                d.Close()
                                            End Sub)
                       f.cmdRTB.PerformClick()
                       BijDialoog("frmRTB", Sub(d)
                                                terug = DirectCast(d, frmRTB).RTB.Text
                                                d.Close()
                                            End Sub)
                       f.cmdRTB.PerformClick()
                       f.Close()
                   End Sub)
        ' Index 6 of GRSL.DAT holds the basis name entered in TxtNmGr6, in quotes.
        Assert.Equal("""Pensioengrondslag""", File.ReadAllLines(Pad & "005\005GRSL.DAT")(6))
        ' The note is compared after Trim, so surrounding whitespace in the rich text box does not
        ' count.
        Assert.Equal("Bakker belt elke maandag", terug.Trim)
    End Sub

    <Fact>
    Public Sub CaoCodeGoesToAllEmployees()
        ' Employer 001 from the standard data has employees 0001 and 0002, which both must receive
        ' the code.
        NieuwPad() : StartAltijd() : ModWg.StartDezeModule()
        WgNr = "001"
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       f.LstCao.SelectedIndex = 0
                       ' Shown first, because PerformClick ignores a hidden button.
                       f.cmdCaoEmps.Visible = True
                       f.cmdCaoEmps.PerformClick()
                       f.Close()
                   End Sub)
        For Each nr In {"0001", "0002"}
            ' Index 44 of each employee file holds the CAO code. Choosing the first list entry
            ' stores 0.
            Assert.Equal("""0""", File.ReadAllLines(Pad & "001\001EM" & nr & ".dat")(44))
        Next
        ' Exactly one message box must appear, captioned Code Cao.
        Assert.Equal({"Code Cao"}, meldingen)
    End Sub

    <Fact>
    Public Sub LayoutButtonOfANewEmployerSaysThereAreNoBookings()
        NieuweWerkgever()
        Beantwoord(Sub()
                       Dim f As New frmWgMut
                       f.Show()
                       f.SStab1.SelectedIndex = 2
                       ' A new employer has no bookings, so the layout button only shows the
                       ' message with the asserted caption.
                       f.cmd_LayOut.PerformClick()
                       f.Close()
                   End Sub)
        Assert.Equal({"Indeling Salarisspecificatie"}, meldingen)
    End Sub
End Class
