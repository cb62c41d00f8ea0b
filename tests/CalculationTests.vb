Imports JalleTo

''' <summary>
''' Salary calculation (jalleTo): a period of the demo employer 001 through frmEmolu and
''' frmSlipZien as the batch run drives them, booking into &lt;Wg&gt;SL&lt;Emp&gt;.dat, history
''' delete, imported rows, the batch run, and the rules for tax table, part-time and special
''' rewards. Expected figures are worked out by hand from the shipped 2020 tables.
''' </summary>
Public Class CalculationTests

    Private Sub Begin()
        NieuwPad()
        StartAltijd()
        StartDezeModule()
        WgNr = "001"
        LeesWgStam() : LeesLoonKode(WgNr)
        Periode = "01" : PerDatum = WG(28) : EerstePerdatum = PerDatum
        UrenImport = False : UIlaatste = 0 : VBLdoen = False : HoogstePeriode = 0
    End Sub

    ''' <summary>frmEmolu and its Bereken, as FrmBulk drives them; the slip lines by code.</summary>
    Private Function Bereken(nummer As String) As Dictionary(Of String, Double)
        EmpNr = nummer
        LeesReserveringen(WgNr) : LeesLoonKode(WgNr) : BoekingLeeg()
        Array.Clear(Wlk, 0, 155)
        VanForm = "Kies"
        Dim f As New frmEmolu
        f.Show()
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

    <Fact>
    Public Sub BatchBooksBothEmployees()
        Begin()
        VBLdoen = True
        Dim b As New FrmBulk
        b.Show()
        Application.DoEvents()
        VBLdoen = False : quitingApplication = False
        Assert.True(LeesSlipFile("001", "0001"))
        Assert.Equal("-897.08", lsf(Regel("410"), 3))
        Assert.True(LeesSlipFile("001", "0002"))
        Assert.Equal("-111.92", lsf(Regel("410"), 3))
    End Sub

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
End Class
