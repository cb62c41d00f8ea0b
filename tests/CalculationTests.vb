Imports JalleTo

''' <summary>
''' Salary calculation (jalleTo): a period of the demo employer 001 through frmEmolu and
''' frmSlipZien as the batch run drives them, booking into &lt;Wg&gt;SL&lt;Emp&gt;.dat, history
''' delete, imported rows, the batch run, and the rules for tax table, part-time and special
''' rewards. Expected figures are worked out by hand from the shipped 2020 tables.
''' </summary>
Public Class CalculationTests
    Private Shared ReadOnly Portal As New Lazy(Of Net.HttpListener)(Function() EssPortal.Portal.Start(18769))

    Private Sub Begin(Optional nieuw As Boolean = True)
        If nieuw Then NieuwPad()
        StartAltijd()
        StartDezeModule()
        WgNr = "001"
        LeesWgStam() : LeesLoonKode(WgNr)
        Periode = "01" : PerDatum = WG(28) : EerstePerdatum = PerDatum
        UrenImport = False : UIlaatste = 0 : VBLdoen = False : HoogstePeriode = 0
    End Sub

    ''' <summary>frmEmolu and its Bereken, as FrmBulk drives them; the slip lines by code.</summary>
    Private Function Bereken(nummer As String, Optional voor As Action = Nothing) As Dictionary(Of String, Double)
        EmpNr = nummer
        LeesReserveringen(WgNr) : LeesLoonKode(WgNr) : BoekingLeeg()
        Array.Clear(Wlk, 0, 155)
        VanForm = "Kies"
        Dim f As New frmEmolu
        f.Show()
        voor?.Invoke()
        f.CmdBereken.PerformClick()
        Application.DoEvents()
        Assert.NotNull(Application.OpenForms("frmSlipZien"))
        Dim regels As New Dictionary(Of String, Double) From {{"netto", Val(SL(3, 5))}}
        For i = 20 To SlLaatste
            regels(SL(i, 1)) = Val(SL(i, 3))
        Next
        Return regels
    End Function

    Private Sub Sluit()
        VanForm = "Slipzien"
        CloseForm("frmSlipZien") : CloseForm("frmEmolu")
        VanForm = ""
    End Sub

    Private Function Regel(code As String) As Integer
        For r = 1 To lsfLaatste
            If lsf(r, 1) = code Then Return r
        Next
        Return 0
    End Function

    <Fact>
    Public Sub CalculatesGrossTaxAndNet()
        ' 3500 a month: annual 42000 -> 41958 (multiple of 54); tax (41958-34712)*37.35% + 12964 =
        ' 15670; general credit 2711 - (41958-20711)*5.672% = 1506 (up); labour credit 3819 -
        ' (41958-34954)*6% = 3399 (up); (15670-1506-3399)/12 = 897.08.
        Begin()
        Dim s = Bereken("0001")
        Sluit()
        Assert.Equal(3500.0, s("100"))
        Assert.Equal(-897.08, s("410"))
        Assert.Equal(2602.92, s("netto"))
    End Sub

    <Fact>
    Public Sub BookingWritesTheSlipFile()
        Begin()
        Bereken("0001")
        Boekschijf()
        Sluit()
        Assert.True(LeesSlipFile("001", "0001"))
        Assert.Equal({"STARTSLIP", "01", "31/01/2020"}, {lsf(1, 1), lsf(1, 2), lsf(1, 3)})
        Assert.Equal("-897.08", lsf(Regel("410"), 3))
        Assert.Equal("EINDESLIP", lsf(lsfLaatste, 1))
    End Sub

    <Fact>
    Public Sub HistoryDeletesOneBooking()
        Begin()
        Bereken("0001") : Boekschijf() : Sluit()
        Periode = "02" : WG(27) = "2" : PerDatum = "29/02/2020" : WG(28) = PerDatum
        Bereken("0001") : Boekschijf() : Sluit()
        LeesSlipFile(WgNr, EmpNr)
        Dim h As New FrmHistorie
        h.Show()
        Assert.Equal(2, h.LstSL.Items.Count)
        h.LstSL.SelectedIndex = 0
        h.Verwijder()
        h.Hide()
        LeesSlipFile(WgNr, EmpNr)
        Assert.Equal("02", lsf(1, 2))
        Assert.Equal(1, Enumerable.Range(1, lsfLaatste).Count(Function(r) lsf(r, 1) = "STARTSLIP"))
    End Sub

    <Fact>
    Public Sub ImportedRowEntersTheCalculation()
        ' A row as both import layouts leave it in UI: employer, employee, X, code, number, amount.
        Begin()
        UI(1, 1) = "1" : UI(1, 2) = "2" : UI(1, 3) = "X" : UI(1, 4) = "110" : UI(1, 5) = "" : UI(1, 6) = "500.00"
        UIlaatste = 1 : UrenImport = True
        Dim s = Bereken("0002")
        Sluit()
        UrenImport = False
        ' Bonus 500 at the special rate 8.54% = 42.70; table wage 1440 gives 111.92.
        Assert.Equal(500.0, s("110"))
        Assert.Equal(-42.7, s("411"))
        Assert.Equal(1440 + 500 - 111.92 - 42.7, s("netto"), 2)
    End Sub

    ''' <summary>The batch books both employees; their ESS numbers go on from the counter file 001\EssVolgnr.kop, which keeps the last.</summary>
    <Fact>
    Public Sub BatchBooksBothEmployees()
        Begin()
        Dim teller = Path.Combine(Pad, "001", "EssVolgnr.kop")
        File.WriteAllText(teller, "41")
        VBLdoen = True
        Dim b As New FrmBulk
        b.Show()
        Application.DoEvents()
        VBLdoen = False : quitingApplication = False
        Assert.True(LeesSlipFile("001", "0001"))
        Assert.Equal({"-897.08", "42"}, {lsf(Regel("410"), 3), lsf(1, 9)})
        Assert.True(LeesSlipFile("001", "0002"))
        Assert.Equal({"-111.92", "43"}, {lsf(Regel("410"), 3), lsf(1, 9)})
        Assert.Equal("43", File.ReadAllText(teller))
    End Sub

    ''' <summary>
    ''' jalleTo VBLDOEN 02 001 after period 1 was booked by hand: frmKies starts the batch in
    ''' period 2, which books both employees there and shows nothing.
    ''' </summary>
    <Fact>
    Public Sub BatchStartBooksTheGivenPeriodUnasked()
        Begin()
        Bereken("0001") : Boekschijf() : Sluit()
        Bereken("0002") : Boekschijf() : Sluit()
        Opdrachtregel("VBLDOEN", "02", "001")
        Dim meldingen As New List(Of String), ja = Beantwoord(DialogResult.Yes, meldingen)
        StarterAlGedaan = True
        Dim kies As New frmKies
        kies.Show()
        Application.DoEvents()
        ja.Dispose() : kies.Dispose() : Opdrachtregel()
        StarterAlGedaan = False : VBLdoen = False : quitingApplication = False
        Assert.Empty(meldingen)
        For Each nummer In {"0001", "0002"}
            LeesSlipFile("001", nummer)
            Dim slips = Enumerable.Range(1, lsfLaatste).Where(Function(r) lsf(r, 1) = "STARTSLIP").Select(Function(r) lsf(r, 2) & " " & lsf(r, 3))
            Assert.Equal({"01 31/01/2020", "02 29/02/2020"}, slips)
        Next
    End Sub

    ''' <summary>
    ''' A batch from the hidden frmKies in period 4, which the demo refuses: the refusal is shown
    ''' and no slip is booked.
    ''' </summary>
    <Fact>
    Public Sub BatchInARefusedPeriodBooksNothing()
        Begin()
        Opdrachtregel()
        StarterAlGedaan = True
        Dim kies = JalleTo.My.MyProject.Forms.frmKies
        kies.Show() : kies.Hide()
        Periode = "04" : WG(27) = "4" : PerDatum = "30/04/2020" : WG(28) = PerDatum
        Dim meldingen As New List(Of String), ok = Beantwoord(DialogResult.OK, meldingen)
        VBLdoen = True
        Dim b As New FrmBulk
        b.Show()
        Application.DoEvents()
        ok.Dispose() : kies.Dispose()
        VBLdoen = False : quitingApplication = False : StarterAlGedaan = False
        Assert.Equal({"LogiSal Demonstratie", "LogiSal Demonstratie"}, meldingen)
        Assert.False(File.Exists(Path.Combine(Pad, "001", "001SL0001.dat")))
        Assert.False(File.Exists(Path.Combine(Pad, "001", "001SL0002.dat")))
    End Sub

    ''' <summary>The command line frmKies reads (My.Application.CommandLineArgs) in place of the test runner's.</summary>
    Private Shared Sub Opdrachtregel(ParamArray delen As String())
        Dim regel = GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        regel.SetValue(JalleTo.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(delen))
    End Sub

    ''' <summary>A timer that answers each message box with antwoord and notes its title.</summary>
    Private Shared Function Beantwoord(antwoord As DialogResult, koppen As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm" AndAlso x.DialogResult = DialogResult.None).ToList
                                   koppen.Add(f.Text) : f.DialogResult = antwoord
                               Next
                           End Sub
        Return t
    End Function

    <Fact>
    Public Sub TaxTableFollowsThePayDate()
        Begin()
        Bereken("0001")
        Sluit()
        For Each geval In {("31/03/2020", 0), ("01/04/2020", 1), ("30/06/2020", 1), ("01/07/2020", 2)}
            SL(1, 3) = geval.Item1
            LHWijzigTabel()
            Assert.Equal(geval.Item2, TabTV)
        Next
    End Sub

    <Fact>
    Public Sub PartTimeFactorScalesTheScaleSalary()
        ' Scale salary 2400 for 40 hours, 24 hours a week: 1440.
        Begin()
        EmpNr = "0002"
        LeesEmpStam()
        PelsalixLeesEmpLK()
        Assert.Equal({"100", "1440.00"}, {Wlk(1, 1), Wlk(2, 1)})
    End Sub

    <Fact>
    Public Sub SpecialRewardRateComesFromTheAnnualWage()
        ' Annual wage 12 x 1.08 x salary: 18662 (row 10715: 8.54%), 45360 (row 34955: 49.02%).
        Begin()
        For Each geval In {("0002", 8.54), ("0001", 49.02)}
            EmpNr = geval.Item1
            LeesEmpStam()
            PelsalixLeesEmpLK()
            ByzPercBepalen()
            Assert.Equal(geval.Item2, ByzP)
        Next
    End Sub

    ''' <summary>
    ''' Deleting a booking of an employee on ESS (WG(40) position 35, Less in Emp(41) field 10)
    ''' deletes its slip in the stand-in portal (port 18769); messages are answered Yes.
    ''' </summary>
    <Fact>
    Public Sub HistoryDeleteRemovesTheSlipFromEss()
        Begin()
        WG(40) = WG(40).Remove(34, 1).Insert(34, "1")
        Dim em = Path.Combine(Pad, "001", "001EM0001.dat"), r = File.ReadAllLines(em)
        r(40) = "0;0;0;0;0;0;0;0;0;1;0" : File.WriteAllLines(em, r)
        Bereken("0001") : Boekschijf() : Sluit()
        LeesSlipFile(WgNr, EmpNr)
        Dim bestand = Path.Combine(Pad, "slip.pdf"), bedrijf = LogiKlantnr & ".001"
        File.WriteAllText(bestand, "%PDF-1.4")
        Assert.True(Portal.Value.IsListening)
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18769/")
        Dim api As New LessClass.Helpers.ApiHelpers
        api.GetToken() : api.DeleteCompanyHard(bedrijf, "")      ' one store for all tests of this run
        api.CreateCompany(bedrijf, "Demo BV", "loon@demo.nl")
        api.UploadDoc(New LessClass.Helpers.IDocuments(bestand, "123456782", bedrijf, 2020, 1, lsf(1, 9), LessClass.EnumDocType.Salaris))
        api.InfoCompany(bedrijf)
        Assert.Contains("""documents"":[""" & bedrijf & "_123456782_2020_1_" & lsf(1, 9) & """]", Oude)
        Dim koppen As New List(Of String), ja = Beantwoord(DialogResult.Yes, koppen)
        Dim h As New FrmHistorie
        h.Show()
        h.LstSL.SelectedIndex = 0
        GetType(FrmHistorie).GetMethod("cmdDel_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(h, {h, EventArgs.Empty})
        ja.Dispose()
        h.Hide()
        api.InfoCompany(bedrijf)
        Assert.Contains("""documents"":[]", Oude)
        Assert.Equal({"Verwijderen", "LogiSal-Ess"}, koppen)
        api.DeleteCompanyHard(bedrijf, "")
        Environment.SetEnvironmentVariable("ESS_URL", Nothing)
    End Sub

    ''' <summary>
    ''' The cost price (SL(4,1), which PROFORMA's specification shows) counts the wage codes flagged
    ''' for it, the employer's reservation and premiums: 3500 + 8 % 280 + 277.90 + 234.50 + 234.50.
    ''' </summary>
    <Fact>
    Public Sub ProformaCostPriceCountsTheSalary()
        Begin()
        Bereken("0001")
        Sluit()
        Assert.Equal("4526.9", SL(4, 1))
    End Sub

    ''' <summary>
    ''' Employer 001's 2020 premium blocks (11 AWf, 12 Aof, 13 Zvw), both employees taking part:
    ''' 3500 at AWf 7.94 % (the high rate: no written contract) = 277.90, Aof and Zvw 6.70 % = 234.50.
    ''' </summary>
    <Fact>
    Public Sub SlipCarriesTheEmployerPremiums()
        Begin()
        Dim s = Bereken("0001")
        Sluit()
        Assert.Equal({277.9, 234.5, 234.5}, {s("711"), s("712"), s("713")})
    End Sub

    ''' <summary>
    ''' The bases and premiums overview (grondies) after periods 1 and 2 booked for both employees:
    ''' the AWf, Aof and Zvw bases of the slips (2 x 3500, 2 x 1440) and the employer premiums,
    ''' AWf 2 x (277.90 + 114.33) = 784.46, Aof and Zvw 2 x (234.50 + 96.48) = 661.96.
    ''' </summary>
    <Fact>
    Public Sub BasesOverviewShowsTheBookedPremiums()
        Begin()
        For Each p In {"1", "2"}
            Periode = "0" & p : WG(27) = p : PerDatum = If(p = "1", "31/01/2020", "29/02/2020") : WG(28) = PerDatum
            For Each nr In {"0001", "0002"}
                Bereken(nr) : Boekschijf() : Sluit()
            Next
        Next
        StarterAlGedaan = False
        Dim kies = LedgerTotalsTests.GrondslagenForm("frm_KiesWerkGever")
        kies.Show()
        LedgerTotalsTests.Klik(kies, "cmd_Ok")
        LedgerTotalsTests.Klik(LedgerTotalsTests.GrondslagenForm("frm_KeuzePeriode"), "cmd_Printen")
        Dim preview = Application.OpenForms.OfType(Of LS_GrondSlagen.frm_PrintGrondSlag).Last
        Dim cel = Function(tabel As String, r As Integer, k As Integer) LedgerTotalsTests.Cel(preview, tabel, r, k)
        Assert.Equal({"7.000,00", "7.000,00", "7.000,00", "2.880,00", "2.880,00", "2.880,00"}, {1, 2}.SelectMany(Function(r) {1, 2, 3}.Select(Function(k) cel("Grondslagen", r, k))))
        Assert.Equal({"784,46", "661,96", "661,96"}, {11, 12, 13}.Select(Function(j) cel("TotalenWerkgever", j, 5)))
    End Sub

    ''' <summary>Hours shown with a decimal comma ("104,40") reach the calculation whole.</summary>
    <Fact>
    Public Sub HoursWithADecimalCommaReachTheSlip()
        Begin()
        Bereken("0002")
        Sluit()
        Assert.Equal(104.4, UrenVanGuren)
    End Sub

    ''' <summary>
    ''' A quarterly employee's 3500 as a day rate over 261 days a year (WG(43) position 4 "0"):
    ''' 3500 x 4 / 261 = 53.64 a day; 30 days in service 1609.20, 65 wage days 3486.59, 5 sick
    ''' days 268.20 off. Days set to 0 with only a bonus line: zeroing the salary leaves the bonus.
    ''' </summary>
    <Fact>
    Public Sub QuarterlySalaryScalesByTheDay()
        Begin()
        Dim ja = Beantwoord(DialogResult.Yes, New List(Of String))
        For Each stap In {"dienst", "ziek", "nul"}
            EmpNr = "0001" : BoekingLeeg() : Array.Clear(Wlk, 0, 155) : VanForm = "Kies"
            Dim f As New frmEmolu
            f.Show()
            Dim roep = Function(naam As String, a As Object()) GetType(frmEmolu).GetMethod(naam, Alles).Invoke(f, a)
            Emp(90) = "3" : WG(43) = "0000"
            If stap = "dienst" Then
                Assert.Equal(1609.2, roep("BerekenLoonBijInUitDienst", {30.0, False}))
                f.GLD.Text = "65" : roep("GLD_LostFocus", {f.GLD, EventArgs.Empty})
                Assert.Equal(3486.59, Val(Wlk(2, 1)))
            ElseIf stap = "nul" Then
                Wlk(1, 1) = "110" : Wlk(2, 1) = "500"
                f.GLD.Text = "0" : roep("GLD_LostFocus", {f.GLD, EventArgs.Empty})
                Assert.Equal({"1", "110"}, {CStr(WlkLaatste), Wlk(1, 1)})
            Else
                ZD = 5 : loonDagenVoorVerandering = loonDagen : f.GZiekProcent.Text = "100"
                roep("BtnZiekProcentOK_Click", {f, EventArgs.Empty})
                Assert.Equal({268.2, 3231.8}, {Val(Wlk(2, 1)), Val(Wlk(2, 2))})
            End If
            f.Dispose()
        Next
        ja.Dispose() : VanForm = ""
    End Sub

    ''' <summary>Book then another: the booking is written and the choice screen comes back.</summary>
    <Fact>
    Public Sub BookThenAnotherReturnsToTheChoice()
        Begin()
        StarterAlGedaan = True
        Dim kies = JalleTo.My.MyProject.Forms.frmKies
        kies.Show() : kies.Hide()
        Bereken("0001")
        CType(Application.OpenForms("frmSlipZien"), FrmSlipZien).CmdBenA.PerformClick()
        Assert.True(LeesSlipFile("001", "0001"))
        Assert.True(kies.Visible)
        Assert.Null(Application.OpenForms("frmSlipZien"))
        kies.Dispose() : StarterAlGedaan = False
    End Sub

    ''' <summary>Changing a booking from the history works on the KA/KB copies; going back restores it.</summary>
    <Fact>
    Public Sub ChangingABookingAndGoingBackRestoresIt()
        Begin()
        Bereken("0001") : Boekschijf() : Sluit()
        Dim sl = Path.Combine(Pad, "001", "001SL0001.dat"), geboekt = File.ReadAllText(sl)
        LeesSlipFile(WgNr, EmpNr)
        Dim ok As New Timer With {.Interval = 50, .Enabled = True}, meldingen As New List(Of String)
        AddHandler ok.Tick, Sub()
                                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is frmBoodschap OrElse x.GetType.Name = "MessageBoxForm").ToList
                                    meldingen.Add(f.GetType.Name) : f.DialogResult = DialogResult.OK
                                Next
                            End Sub
        Dim h As New FrmHistorie
        h.Show()
        h.LstSL.SelectedIndex = 0
        h.CmdBoekWijz.PerformClick()
        Assert.True(File.Exists(Path.Combine(Pad, "001", "001KA0001.dat")))
        Assert.DoesNotContain("STARTSLIP", File.ReadAllText(sl))
        CType(Application.OpenForms("frmEmolu"), frmEmolu).CmdTerug.PerformClick()
        Assert.Equal(geboekt, File.ReadAllText(sl))
        Assert.False(File.Exists(Path.Combine(Pad, "001", "001KA0001.dat")))
        ok.Dispose()
        Assert.Equal({"frmBoodschap"}, meldingen)
        Assert.True(h.Visible)
        h.Dispose() : VanForm = ""
    End Sub

    ''' <summary>Reservation 1 (Vakantiegeld, 8 % of the gross wage) builds up on 951; FrmReservering pays the balance out on 120.</summary>
    <Fact>
    Public Sub ReservationBuildsUpAndIsPaidOut()
        Begin()
        Dim s = Bereken("0001")
        Boekschijf() : Sluit()
        Assert.Equal(280.0, s("951"))
        Periode = "02" : WG(27) = "2" : PerDatum = "29/02/2020" : WG(28) = PerDatum
        Dim saldo As Object = Nothing
        s = Bereken("0001", Sub()
                                Dim r As New FrmReservering
                                r.Show()
                                saldo = r.FG4.Rows(0).Cells(3).Value
                                r.DeHeleReserveringUitkereninclusiefDeOpbouwVanDezePeriodeToolStripMenuItem.PerformClick()
                                r.cmdOK.PerformClick()
                            End Sub)
        Sluit()
        Assert.Equal(280.0, Val(saldo.ToString.Replace(",", ".")))
        Assert.Equal(560.0, s("120"))
    End Sub

    ''' <summary>A balance cap of 1000 (ResStam(1, 19)) above the 280 accrued leaves the accrual at 280.</summary>
    <Fact>
    Public Sub ReservationCapAboveTheAccrualKeepsTheAccrual()
        Begin()
        Dim s = Bereken("0001", Sub() ResStam(1, 19) = "1000")
        Sluit()
        Assert.Equal(280.0, s("951"))
    End Sub

    ''' <summary>
    ''' Deduction slot 1 of employer 001 filled by vul in WgMut's frmAdvanced and saved, 0001 taking
    ''' part; what lees reads from the reopened slot comes back, and the calculation is begun.
    ''' </summary>
    Private Function InhoudingInWgMut(vul As Action(Of Wgmut.frmAdvanced), lees As Func(Of Wgmut.frmAdvanced, String())) As String()
        NieuwPad() : StartAltijd() : Wgmut.ModWg.StartDezeModule()
        WgNr = "001" : LeesWgStam()
        Wgmut.ModWg.InhNr = 0
        Dim inh As New Wgmut.frmAdvanced
        inh.Show()
        inh.txtInhNaam.Text = "Pensioen" : inh.ChkAktief.Checked = True
        inh.lstGrondslag.SelectedIndex = 1
        vul(inh)
        inh.Close()
        SchrijfWgStam()
        Dim em = Path.Combine(Pad, "001", "001EM0001.dat"), r = File.ReadAllLines(em)
        r(93) = "1".PadRight(30, "0"c) : r(94) = r(93) : File.WriteAllLines(em, r)
        inh = New Wgmut.frmAdvanced
        inh.Show()
        Dim getoond = lees(inh)
        inh.Close()
        Begin(False)
        Return getoond
    End Function

    ''' <summary>
    ''' A deduction slot set in WgMut as 2,94 (employer) / 1,5 (employee) reaches the calculation and
    ''' is shown again as typed: on the gross wage 3500, 1.5 % = 52.50 withheld (201), 2.94 % = 102.90
    ''' employer part (701).
    ''' </summary>
    <Fact>
    Public Sub DeductionPercentageSetInWgMutIsCalculated()
        Dim koppen As New List(Of String), ja = Beantwoord(DialogResult.Yes, koppen)
        Dim getoond = InhoudingInWgMut(Sub(f)
                                           f.GPrWg1.Text = "2,94" : f.GPrEmp1.Text = "1,5"
                                       End Sub, Function(f) {f.GPrWg1.Text, f.GPrEmp1.Text})
        Dim s = Bereken("0001")
        Sluit()
        ja.Dispose()
        Assert.Empty(koppen)
        Assert.Equal({"2,94", "1,5"}, getoond)
        Assert.Equal({-52.5, 102.9}, {s("201"), s("701")})
    End Sub

    ''' <summary>
    ''' A rate change typed with a decimal comma, 3,5 / 1,5 from 01/02 after 2 / 1, is shown again
    ''' as typed; on 3500 period 1 books 70.00 / 35.00 withheld and period 2 122.50 / 52.50.
    ''' </summary>
    <Fact>
    Public Sub DeductionRateChangeWithinTheYearIsCalculated()
        Dim ja = Beantwoord(DialogResult.Yes, New List(Of String))
        Dim getoond = InhoudingInWgMut(Sub(f)
                                           f.GPrWg1.Text = "2" : f.GPrEmp1.Text = "1"
                                           f.MebPrDD2.Text = "01/02" : f.GPrWg2.Text = "3,5" : f.GPrEmp2.Text = "1,5"
                                       End Sub, Function(f) {f.GPrWg2.Text, f.GPrEmp2.Text})
        Dim s1 = Bereken("0001")
        Sluit()
        Periode = "02" : WG(27) = "2" : PerDatum = "29/02/2020" : WG(28) = PerDatum
        Dim s2 = Bereken("0001")
        Sluit()
        ja.Dispose()
        Assert.Equal({"3,5", "1,5"}, getoond)
        Assert.Equal({-35.0, 70.0, -52.5, 122.5}, {s1("201"), s1("701"), s2("201"), s2("701")})
    End Sub

    ''' <summary>An amount per time typed with a decimal comma, 12,50 / 7,25, is booked whole and shown again as typed.</summary>
    <Fact>
    Public Sub DeductionAmountPerTimeIsCalculatedWhole()
        Dim ja = Beantwoord(DialogResult.Yes, New List(Of String))
        Dim getoond = InhoudingInWgMut(Sub(f)
                                           f.LstBP.SelectedIndex = 1
                                           f.GInhBedragWg.Text = "12,50" : f.GInhBedragEmp.Text = "7,25"
                                       End Sub, Function(f) {f.GInhBedragWg.Text, f.GInhBedragEmp.Text})
        Dim s = Bereken("0001")
        Sluit()
        ja.Dispose()
        Assert.Equal({"12,50", "7,25"}, getoond)
        Assert.Equal({-7.25, 12.5}, {s("201"), s("701")})
    End Sub
End Class
