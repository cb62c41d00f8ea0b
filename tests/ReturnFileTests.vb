Imports C1.C1Preview

''' <summary>
''' The programs that read payroll-tax returns (tests/data: employer 001, January and February 2020,
''' Jansen 24 h/week with low AWf premium and LKV doelgroep, Pietersen 40 h/week high premium with
''' ZW off): the import into an empty employer (ImpDerden), the WAB 30% check (Wabjaar) and the
''' LKV/LIV overview (LIV). Message boxes are answered and their captions kept.
''' </summary>
Public Class ReturnFileTests

    ''' <summary>
    ''' Captions of the message boxes that Beantwoord answered, in order.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    ''' <summary>
    ''' The data folder beside the test's base directory: one level up, then into data.
    ''' </summary>
    Private Shared ReadOnly Aangiften As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "data")

    ''' <summary>
    ''' The timer runs only while the action runs and is stopped in Finally even when an assertion
    ''' inside fails; only boxes whose DialogResult is still None are answered, so a box that has
    ''' not closed yet is not counted twice on a later tick.
    ''' </summary>
    Private Sub Beantwoord(actie As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.Name.Contains("MessageBox") AndAlso f.DialogResult = DialogResult.None Then meldingen.Add(f.Text) : f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            actie()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>A fresh Pad with the returns in the folder of employer 001.</summary>
    Private Sub PadMetAangiften()
        ' Every return in the data folder is copied into the folder of employer 001 before
        ' StartAltijd, and 001 is made the current employer.
        Dim doel = NieuwPad()
        For Each f In Directory.GetFiles(Aangiften, "*.xml")
            File.Copy(f, Path.Combine(doel, "001", Path.GetFileName(f)))
        Next
        StartAltijd()
        WgNr = "001"
    End Sub

    Private Shared Function Regel(bestand As String, nr As Integer) As String
        ' nr counts from 1, so Regel(bestand, 9) reads index 8; quotes are removed so values
        ' compare bare.
        Return File.ReadAllLines(bestand)(nr - 1).Replace("""", "")
    End Function

    <Fact>
    Public Sub ZoekInXFindsTheValueOfAnElement()
        LeesWebImport(Path.Combine(Aangiften, "001LA123456789L01_2001.xml"))
        ' ZoekInX gives the index in Ber of the line holding the tag and leaves P1 and P2 around
        ' its value, as the Mid calls below use them.
        Dim lh = ZoekInX("<LhNr>", 1, BerLaatste)
        Assert.Equal("123456789L01", Mid(Ber(lh), P1, P2 - P1))
        ' The dotted tax number without its dots equals the bare value in the file.
        Assert.Equal(PuntenWeg("1234.56.789.L.01"), Mid(Ber(lh), P1, P2 - P1))
        ' The search runs from a line on, so the second relation gives the second BSN.
        Dim tweede = ZoekInX("<InkomstenverhoudingInitieel>", ZoekInX("</InkomstenverhoudingInitieel>", 1, BerLaatste), BerLaatste)
        Dim sofi = ZoekInX("<SofiNr>", tweede, BerLaatste)
        Assert.Equal("111222333", Mid(Ber(sofi), P1, P2 - P1))
        ' A tag that is not there gives 0; the next line relies on Ber(0) giving an empty value.
        Assert.Equal(0, ZoekInX("<TijdvakCorrectie>", 1, BerLaatste))
        Assert.Equal("", Mid(Ber(0), P1, P2 - P1))
    End Sub

    <Fact>
    Public Sub ImportMakesTheEmployeesOfTheLastReturnInAnEmptyEmployer()
        NieuwPad()
        StartAltijd()
        ' A unique source folder outside Pad, so the wizard reads the returns from another place
        ' than the employer folders.
        Dim bron = Path.Combine(Path.GetTempPath(), "la-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(bron)
        For Each f In Directory.GetFiles(Aangiften, "*.xml") : File.Copy(f, Path.Combine(bron, Path.GetFileName(f))) : Next
        ' A new empty employer 002, made as WgMut makes it.
        Wgmut.ModWg.StartDezeModule() : WgNr = "002" : Wgmut.FrmNweWg.MaakWerkgever("algemeen.bra")
        ' The whole wizard runs inside one Beantwoord, so every message it raises is answered and
        ' recorded.
        Beantwoord(Sub()
                       ImpDerden.ImpDerdenStart()
                       LeesWgDex()
                       ' An employer that has employees is refused and the wizard goes back.
                       Dim f1 As New ImpDerden.Frm1Wgkies
                       f1.Show() : f1.List1.SelectedIndex = 0 : f1.cmd_Volgende.PerformClick()
                       ' Comparing with a one-item array also checks that the refusal was the only
                       ' message so far.
                       Assert.Equal({"SelnoDor Import"}, meldingen)
                       Dim g1 As New ImpDerden.Frm1Wgkies
                       g1.Show() : g1.List1.SelectedIndex = 1 : g1.cmd_Volgende.PerformClick()
                       Assert.Equal("002", WgNr)
                       ImpDerden.Bron = bron & "\"
                       ' The chosen returns are numbered from 1, LASelectDexLaatste giving how
                       ' many there are, and are listed oldest first.
                       ImpDerden.LASelectDex(1) = "001LA123456789L01_2001.xml" : ImpDerden.LASelectDex(2) = "001LA123456789L01_2002.xml"
                       ImpDerden.LASelectDexLaatste = 2
                       Dim f5 As New ImpDerden.Frm5LAcontr
                       f5.Show()
                       ' Frm5LAcontr checks the chosen returns when shown and enables Volgende
                       ' only when they pass, as the test with another tax number shows.
                       Assert.True(f5.cmd_Volgende.Enabled)
                       Dim f7 As New ImpDerden.Frm7WgEmps
                       f7.Show()
                       Assert.True(f7.cmd_Volgende.Enabled)
                   End Sub)
        ' One EM file per imported employee, numbered in the order of the returns.
        Dim jansen = Pad & "002/002EM0001.dat", pietersen = Pad & "002/002EM0002.dat"
        Assert.Equal({"Jansen", "J.", "1234.56.782", "15/03/1980", "0M0001 Nederlandse", "01/01/2015"},
                     {Regel(jansen, 1), Regel(jansen, 2).Trim, Regel(jansen, 9), Regel(jansen, 10), Regel(jansen, 11), Regel(jansen, 14)})
        Assert.Equal("24", Regel(jansen, 93))
        Assert.Equal({"Pietersen", "1112.22.333", "40"}, {Regel(pietersen, 1), Regel(pietersen, 9), Regel(pietersen, 93)})
        Assert.StartsWith("0V", Regel(pietersen, 11))
        Assert.Equal("1234.56.789.L.01", Regel(Pad & "002/002WG.dat", 12))
        ' EmplMut lists them for employer 002 from its index, with no further message.
        StarterAlGedaan = False
        Dim kies As New WelbeVel.frm_KiesWerknemer
        Beantwoord(Sub()
                       kies.Show() : kies.lst_WerkGevers.SelectedIndex = kies.lst_WerkGevers.FindString("002")
                   End Sub)
        ' Still only the caption from the import, so opening the chooser for 002 raised no
        ' message.
        Assert.Equal({"SelnoDor Import"}, meldingen)
        Assert.Equal({"0001 Jansen", "0002 Pietersen"}, kies.lst_WerkNemers.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ImportedEmployeeWithoutBsnGetsNoBsnOfTheOneBefore()
        NieuwPad()
        StartAltijd()
        Dim bron = Path.Combine(Path.GetTempPath(), "la-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(bron)
        ' Pietersen, the second relation, without a BSN, as for an anonymous employee.
        File.WriteAllText(Path.Combine(bron, "la.xml"), File.ReadAllText(Path.Combine(Aangiften, "001LA123456789L01_2002.xml")).Replace("<SofiNr>111222333</SofiNr>", ""))
        Wgmut.ModWg.StartDezeModule() : WgNr = "002" : Wgmut.FrmNweWg.MaakWerkgever("algemeen.bra")
        Beantwoord(Sub()
                       ImpDerden.ImpDerdenStart()
                       LeesWgDex()
                       Dim f1 As New ImpDerden.Frm1Wgkies
                       f1.Show() : f1.List1.SelectedIndex = 1 : f1.cmd_Volgende.PerformClick()
                       ' Unit4 is a shared setting and another test turns it on, so it is set off
                       ' here.
                       ImpDerden.Bron = bron & "\" : ImpDerden.Unit4 = False
                       ImpDerden.LASelectDex(1) = "la.xml" : ImpDerden.LASelectDexLaatste = 1
                       Dim f5 As New ImpDerden.Frm5LAcontr
                       f5.Show()
                       Dim f7 As New ImpDerden.Frm7WgEmps
                       f7.Show()
                   End Sub)
        Assert.Equal("1234.56.782", Regel(Pad & "002/002EM0001.dat", 9))
        ' The second employee's BSN line is empty, not a copy of the first one's.
        Assert.Equal("", Regel(Pad & "002/002EM0002.dat", 9))
    End Sub

    <Fact>
    Public Sub MonthChosenInTheWizardGivesTheMonthTable()
        NieuwPad()
        StartAltijd()
        ImpDerden.ImpDerdenStart()
        WgNr = "001" : LeesWgStam()
        ' The month table as LeesWgStam read it; choosing index 1 must leave it unchanged.
        Dim maanden = WG(21)
        Dim f2 As New ImpDerden.Frm2Tijdvak
        f2.Show() : f2.lstLaTv.SelectedIndex = 1 : f2.cmd_Volgende.PerformClick()
        Assert.Equal(maanden, WG(21))
        ' Four weeks: 1 to 26 January, then 28 days each, the 13th to 31 December.
        f2.Show() : f2.lstLaTv.SelectedIndex = 2 : f2.cmd_Volgende.PerformClick()
        Assert.Equal("101/0126/0127/0123/0224/0222/0323/0319/0420/0417/0518/0514/0615/0612/0713/0709/0810/0806/0907/0904/1005/1001/1102/1129/1130/1131/12", WG(21))
    End Sub

    <Fact>
    Public Sub ReturnFilesAreListedByName()
        NieuwPad()
        Dim bron = Path.Combine(Path.GetTempPath(), "la-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(bron)
        ' Twelve copies of one return, named by month and created in shuffled order; after Sort
        ' the list is the order the form must show.
        Dim namen = {"08", "06", "05", "12", "01", "11", "03", "10", "02", "09", "04", "07"}.Select(Function(m) "002LA123456789L01_20" & m & ".xml").ToList
        For Each n In namen : File.Copy(Path.Combine(Aangiften, "001LA123456789L01_2001.xml"), Path.Combine(bron, n)) : Next
        namen.Sort()
        ImpDerden.Bron = bron
        Dim f4 As New ImpDerden.Frm4Las
        f4.Show()
        Assert.Equal(namen, f4.LstLas.Items.Cast(Of String))
    End Sub

    ''' <summary>wabjaar's check of employer 001 over all its returns, then its report; messages answered.</summary>
    Private Function WabControle(f3 As Wabjaar.Frm3Log2) As Wabjaar.Frm6PrLA
        ' Set inside the lambda and returned once all messages are answered.
        Dim f6 As Wabjaar.Frm6PrLA = Nothing
        Beantwoord(Sub()
                       ' The shared Wabjaar state is set before Log2Actief, which runs the check
                       ' and writes its log into f3.LL.
                       Wabjaar.wgT = 1 : Wabjaar.wgLst(1) = "001 Demo BV"
                       Wabjaar.bsnL = 0 : Wabjaar.CumulatiefLA = True
                       f3.Log2Actief()
                       f6 = New Wabjaar.Frm6PrLA
                       f6.Show()
                   End Sub)
        Return f6
    End Function

    <Fact>
    Public Sub WabCheckFinishesOnAReturnWithALeaver()
        PadMetAangiften()
        ' January also holds Bakker, who left on 20-01 and is no longer an employee of 001.
        Dim jan = Pad & "001/001LA123456789L01_2001.xml", x = File.ReadAllText(jan)
        ' The last relation in the January return up to the end of the period return is copied,
        ' given another BSN, an end date and personnel number 0003, and inserted before the
        ' closing tag.
        Dim p = x.LastIndexOf("<InkomstenverhoudingInitieel>")
        Dim bakker = x.Substring(p, x.IndexOf("</TijdvakAangifte>") - p).Replace("111222333", "444555666").Replace("<PersNr>0002</PersNr>", "<DatEind>2020-01-20</DatEind>" & vbLf & "<PersNr>0003</PersNr>")
        File.WriteAllText(jan, x.Replace("</TijdvakAangifte>", bakker & "</TijdvakAangifte>"))
        Dim f3 As New Wabjaar.Frm3Log2, f6 = WabControle(f3)
        Assert.Empty(meldingen)
        ' The log notes the relation with no employee file, ends with the finished line, and the
        ' report's rows 1 and 2 hold only the two known BSNs.
        Assert.Contains("GEEN LOGISAL WERKNEMER 0003 GEZET OP 9998", f3.LL.Items.Cast(Of String))
        Assert.Equal("Klaar. Klik op Volgende.", f3.LL.Items(f3.LL.Items.Count - 1))
        Dim tbl = f6.CP.Body.Children.OfType(Of RenderTable).Single
        Assert.Equal({"111222333", "123456782"}, {1, 2}.Select(Function(r) tbl.Cells(r, 0).Text))
    End Sub

    <Fact>
    Public Sub TaxNumberOfAnotherEmployerStopsTheCheck()
        NieuwPad()
        Dim bron = Path.Combine(Path.GetTempPath(), "la-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(bron)
        File.Copy(Path.Combine(Aangiften, "001LA123456789L01_2001.xml"), Path.Combine(bron, "a.xml"))
        ' The second return gets another tax number; the check then keeps Volgende disabled and
        ' logs a fatal line.
        File.WriteAllText(Path.Combine(bron, "b.xml"), File.ReadAllText(Path.Combine(Aangiften, "001LA123456789L01_2002.xml")).Replace("123456789L01", "999999999L01"))
        ImpDerden.Bron = bron & "\" : ImpDerden.Unit4 = False
        ImpDerden.LASelectDex(1) = "a.xml" : ImpDerden.LASelectDex(2) = "b.xml" : ImpDerden.LASelectDexLaatste = 2
        Dim f5 As New ImpDerden.Frm5LAcontr
        f5.Show()
        Assert.False(f5.cmd_Volgende.Enabled)
        Assert.Contains("FATAAL: Dit loonheffingnummer is ongelijk aan die van ander bericht.", f5.LstLog.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub Unit4ReturnWithAnOpeningTagAfterTheLastClosingTagIsChecked()
        NieuwPad()
        Dim bron = Path.Combine(Path.GetTempPath(), "la-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(bron)
        ' Unit4 puts several elements on a line: this line ends in an opening tag.
        File.WriteAllText(Path.Combine(bron, "a.xml"), File.ReadAllText(Path.Combine(Aangiften, "001LA123456789L01_2001.xml")).Replace("</DatEindTv>" & vbLf, "</DatEindTv>"))
        ImpDerden.Bron = bron & "\" : ImpDerden.Unit4 = True
        ImpDerden.LASelectDex(1) = "a.xml" : ImpDerden.LASelectDexLaatste = 1
        Dim f5 As New ImpDerden.Frm5LAcontr
        Try
            Beantwoord(Sub() f5.Show())
        Finally
            ' Reset in Finally so later tests parse with Unit4 off even when Show fails.
            ImpDerden.Unit4 = False
        End Try
        Assert.Empty(meldingen)
        Assert.True(f5.cmd_Volgende.Enabled)
    End Sub

    <Fact>
    Public Sub WabCheckGivesWeeklyHoursAndExcessByHand()
        PadMetAangiften()
        Dim f6 = WabControle(New Wabjaar.Frm3Log2)
        Assert.Empty(meldingen)
        ' Jansen: 24 h × 13/3 a month = 104, two months 208 contract hours over 60 days (8 4/7
        ' weeks): 24,27 rounded up to 25 h/week; paid 150 + 130 = 280, 280/208 = 134,6% so 34% over.
        ' Pietersen pays only the high premium, so no weekly hours or excess.
        Dim tbl = f6.CP.Body.Children.OfType(Of RenderTable).Single
        ' Finds the data row (1 or 2) whose column 0 holds the BSN; Single fails when none or both
        ' match, so the row order does not matter.
        Dim rij = Function(bsn As String) Enumerable.Range(1, 2).Single(Function(r) tbl.Cells(r, 0).Text = bsn)
        Dim j = rij("123456782"), p = rij("111222333")
        Assert.Equal({"Jansen, J.-J.", "208,00", "280,00", "95,00", "60", "25", "34"},
                     {1, 3, 5, 7, 8, 9, 10}.Select(Function(k) tbl.Cells(j, k).Text))
        ' The second employee has a wage in column 5 but no weekly hours or excess in columns 9
        ' and 10.
        Assert.Equal({"1.270,00", "", ""}, {5, 9, 10}.Select(Function(k) tbl.Cells(p, k).Text))
    End Sub

    ''' <summary>
    ''' Jansen without a BSN, returned on the anonymous table 940 (matched by PersNr): his row and
    ''' Pietersen's after it are both in the report, with no error.
    ''' </summary>
    <Fact>
    Public Sub WabCheckKeepsTheEmployeesAfterOneWithoutBsn()
        PadMetAangiften()
        Dim em = Pad & "001/001EM0001.dat"
        ' Index 8 is the ninth line, the BSN, which is blanked in the first employee's file.
        File.WriteAllLines(em, File.ReadAllLines(em).Select(Function(r, i) If(i = 8, "", r)))
        For Each x In Directory.GetFiles(Pad & "001", "*.xml")
            ' The first table code 010 in each return becomes 940; p + 18 skips the 18 characters
            ' of the old element.
            Dim tekst = File.ReadAllText(x), p = tekst.IndexOf("<LbTab>010</LbTab>")
            File.WriteAllText(x, tekst.Substring(0, p) & "<LbTab>940</LbTab>" & tekst.Substring(p + 18))
        Next
        Dim f6 = WabControle(New Wabjaar.Frm3Log2)
        Assert.Empty(meldingen)
        Dim tbl = f6.CP.Body.Children.OfType(Of RenderTable).Single
        ' Names are sorted, as the row order is not fixed.
        Assert.Equal({"Jansen, J.-J.", "Pietersen, P.-P."}, Enumerable.Range(1, 2).Select(Function(r) tbl.Cells(r, 1).Text).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub WabCheckCountsAStarterFromHisFirstDay()
        PadMetAangiften()
        For Each x In Directory.GetFiles(Pad & "001", "*.xml")
            ' Every return gets a later employment start date.
            File.WriteAllText(x, File.ReadAllText(x).Replace("2015-01-01", "2020-01-16"))
        Next
        Dim f6 = WabControle(New Wabjaar.Frm3Log2)
        ' Jansen starts 16-01: January 16 days, 24 × 16/7 = 54,86 h; February the whole month,
        ' 24 × 13/3 = 104 h; 158,86 h over 45 days (6 3/7 weeks) is 24,7, so 25 a week.
        Dim tbl = f6.CP.Body.Children.OfType(Of RenderTable).Single
        ' Row 2 holds the starter.
        Assert.Equal({"123456782", "158,86", "45", "25"}, {0, 3, 8, 9}.Select(Function(k) tbl.Cells(2, k).Text))
    End Sub

    <Fact>
    Public Sub LivOverviewGivesLkvAndLivByHand()
        PadMetAangiften()
        Dim f As LIV.FrmPrLiv = Nothing
        Beantwoord(Sub()
                       LIV.LivStart()
                       LIV.LeesLivAangiften()
                       f = New LIV.FrmPrLiv
                       f.Show()
                   End Sub)
        Assert.Empty(meldingen)
        ' The first table is taken; row 3 column 12 is the total, 282,80 + 647,70 = 930,50.
        Dim tbl = f.CP.Body.Children.OfType(Of RenderTable).First
        ' Jansen (39 on 31-12-2019): 280 h, 3920/280 = 14,00 an hour, too few hours for LIV; LKV
        ' doelgroep 280 × 1,01 = 282,80. Pietersen (29): 1270 h at 13970/1270 = 11,00, within
        ' 10,29-12,87, so LIV 1270 × 0,51 = 647,70.
        Assert.Equal({"39", "1", "3.920,00", "280", "14,00", "280", "1,01", "282,80"},
                     {1, 2, 3, 4, 6, 9, 11, 12}.Select(Function(k) tbl.Cells(1, k).Text))
        Assert.Equal({"29", "13.970,00", "1.270", "11,00", "0,51", "647,70"},
                     {1, 3, 4, 6, 11, 12}.Select(Function(k) tbl.Cells(2, k).Text))
        Assert.Equal("930,50", tbl.Cells(3, 12).Text)
        ' Pietersen has ZW off and WW on in both months.
        Assert.Equal({"0002", "0002"}, {LIV.VerzStatusFout(1, 0), LIV.VerzStatusFout(2, 0)})
        ' Two status errors, one per month, both for employee 0002.
        Assert.Equal(2, LIV.VerzStatusTlr)
    End Sub

    <Fact>
    Public Sub YouthLivTakesTheAgeOnTheLastDayOfTheYearBefore()
        PadMetAangiften()
        ' Born 15-06-2001: 18 on 31-12-2019, though 19 during 2020.
        For Each x In Directory.GetFiles(Pad & "001", "*.xml")
            ' With the birth date moved, the monthly wages 2100 + 1820 = 3920 become 900 + 780 =
            ' 1680.
            File.WriteAllText(x, File.ReadAllText(x).Replace("1980-03-15", "2001-06-15").Replace("2100", "900").Replace("1820", "780"))
        Next
        LIV.LivStart()
        LIV.LeesLivAangiften()
        ' Jlft(1) is the first employee's age as LeesLivAangiften worked it out.
        Assert.Equal(18, LIV.Jlft(1))
        Dim f As New LIV.FrmPrLiv
        Beantwoord(Sub() f.Show())
        ' 1680/280 = 6,00 an hour, within the 18-year band 5,19-6,93: 280 × 0,07 = 19,60.
        Dim tbl = f.CP.Body.Children.OfType(Of RenderTable).First
        Assert.Equal({"18", "6,00", "0,07", "19,60"}, {1, 6, 13, 14}.Select(Function(k) tbl.Cells(1, k).Text))
    End Sub
End Class
