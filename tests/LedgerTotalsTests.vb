Imports C1.C1Preview

''' <summary>
''' The collective payroll ledger (014, VerzamelLoonStaat.exe) and the bases-and-premiums overview
''' (003, grondies.exe) for employer 001 with two booked periods per employee: the totals are the
''' sums of the bookings. A timer answers the dialogs: message boxes Yes, a file dialog with
''' bestand, the PDF password form with wachtwoord.
''' </summary>
Public Class LedgerTotalsTests
    Implements IDisposable
    ''' <summary>
    ''' Runs the collective ledger and the bases-and-premiums overview from employer choice through
    ''' preview, PDF, mail and CSV, and checks their figures against the slips booked by
    ''' BoekPeriodes. Each test calls BoekPeriodes for a fresh data directory; then
    ''' VerzamelLoonstaat or Grondslagen clicks through the employer choice and the period choice,
    ''' with zet adjusting the period form before Printen. Cel reads a named table of the preview.
    ''' The beantwoord timer answers dialogs that block those clicks, filling in bestand and
    ''' wachtwoord, which a test must set before the click that opens the dialog. Dispose closes the
    ''' open forms, newest first.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    Private bestand As String = ""
    ''' <summary>
    ''' Typed into the PDF password form; the mail run sets it empty.
    ''' </summary>
    Private wachtwoord As String = ""
    Private pad As String
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        ' A snapshot, since answering a dialog changes the set of open forms.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            Dim dialoog = TryCast(f.GetType.GetField("owner", Alles)?.GetValue(f), FileDialog)
            ' A box that already has a result is skipped, so each message is recorded once.
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles)?.GetValue(f)))
                f.DialogResult = DialogResult.Yes
            ElseIf dialoog IsNot Nothing AndAlso f.Visible Then
                ' Mono's save dialog: the file name box holds the proposed name; Save takes it.
                Dim velden = Onder(f)
                velden.OfType(Of ComboBox).First(Function(c) c.Text = dialoog.FileName).Text = bestand
                velden.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            ElseIf f.Name = "frm_PdfWachtwoord" AndAlso f.Visible Then
                Veld(Of TextBox)(f, "txtWw").Text = wachtwoord
                Veld(Of CheckBox)(f, "chkOpslaan").Checked = True
                Veld(Of Button)(f, "cmd_OkKlein").PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Newest first; forms that are already disposed are skipped.
        For Each f In Application.OpenForms.Cast(Of Form).Reverse.ToList
            If Not f.IsDisposed Then f.Close()
        Next
        beantwoord.Dispose()
    End Sub

    ''' <summary>
    ''' Pumps messages after the click, so forms opened or closed by it have settled before the test
    ''' reads them.
    ''' </summary>
    Friend Shared Sub Klik(frm As Form, knop As String)
        Veld(Of Button)(frm, knop).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the newest open form of type T, and throws if none is open.
    ''' </summary>
    Private Shared Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    ''' <summary>Text of a cell of a table in the previewed document.</summary>
    Friend Shared Function Cel(preview As Form, tabel As String, rij As Integer, kolom As Integer) As String
        ' Looks the table up by name in the preview's print document; rij and kolom are 0-based
        ' cell indexes.
        Return New ReportFunctions().FindTable(Veld(Of C1PrintDocument)(preview, "report"), tabel).Cells(rij, kolom).Text
    End Function

    ''' <summary>
    ''' Employer 001 with its two employees as shipped and, as the
    ''' calculation program books them, one slip per period: wage, days, hours, pension basis (PI0 and
    ''' code 201), deduction and employer part (code 801). Code 100 counts as wage in money.
    ''' </summary>
    Private Sub BoekPeriodes()
        ' A fresh data directory; pad also holds this run's output files and the mail script.
        pad = NieuwPad()
        StarterAlGedaan = False
        ' As in the other ledger tests, the first wage-code record becomes code 100 Salaris.
        File.WriteAllLines(Path.Combine(pad, "001", "001LK.dat"), File.ReadAllLines(Path.Combine(pad, "001", "001LK.dat")).Select(Function(r, i) If(i = 0, "100;Salaris;1;000010000100000000000000000000;0;0;0;0", r)))
        ' WgNr and EmpNr are the shared employer and employee numbers that are passed to
        ' SchrijfSlipFile below.
        WgNr = "001"
        ' Per employee: wage and pension basis for period 1, then for period 2. 0001 earns 3000 +
        ' 3100 = 6100 on bases of 2500 + 2600; 0002 earns 2000.5 twice on 1500 each, so wages
        ' total 10101 and bases total 8100.
        For Each boeking In {({"0001", 3000, 2500, 3100, 2600}), ({"0002", 2000.5, 1500, 2000.5, 1500})}
            EmpNr = CStr(boeking(0))
            Array.Clear(lsf, 0, lsf.Length)
            lsfLaatste = 0
            For periode = 1 To 2
                ' Period 1 reads items 1 and 2, and period 2 reads items 3 and 4.
                Dim loon = CDbl(boeking(periode * 2 - 1)), pensioen = CDbl(boeking(periode * 2))
                Dim regel = Sub(r As Integer, k As Integer, w As String) lsf(lsfLaatste + r, k) = w
                ' Period 1 is dated in the first month and period 2 at the end of the second,
                ' which the date-range tests rely on.
                regel(1, 1, "STARTSLIP") : regel(1, 2, periode.ToString) : regel(1, 3, If(periode = 1, "31/01/2020", "29/02/2020")) : regel(1, 5, "0")
                regel(2, 4, "1".PadRight(30, "0"c) & "*" & "1".PadRight(30, "0"c) & "*0")
                ' 20 days per slip and hours = wage / 20, e.g. 3000 gives 150; the four slips give
                ' 80 days and 150 + 155 + 100.025 + 100.025 = 505.05 hours.
                regel(3, 3, "20") : regel(5, 4, DoubleToString(loon / 20)) : regel(8, 5, DoubleToString(loon)) : regel(15, 3, "1")
                ' The basis is stored in cents, padded to ten digits: 2500 becomes 0000250000.
                regel(16, 3, "PI0=" & (pensioen * 100).ToString("0000000000")) : regel(18, 8, DoubleToString(loon)) : regel(19, 2, "1001")
                regel(20, 1, "100") : regel(20, 3, DoubleToString(loon))
                ' Code 201 books 5 % of the basis as a deduction: 2500 gives −125.
                regel(21, 1, "201") : regel(21, 2, DoubleToString(pensioen)) : regel(21, 3, DoubleToString(-pensioen * 0.05))
                ' Code 801 books 10 % of the basis as the employer part: 2500 gives 250.
                regel(22, 1, "801") : regel(22, 2, DoubleToString(pensioen)) : regel(22, 3, DoubleToString(pensioen * 0.1))
                regel(23, 1, "EINDESLIP")
                ' Each slip spans 23 rows, so period 2 starts at row 24 and its hours sit in row
                ' 28.
                lsfLaatste += 23
            Next
            ' One slip file per employee, holding both periods.
            SchrijfSlipFile(WgNr, EmpNr)
        Next
    End Sub

    ' ---------- 014 VerzamelLoonStaat ----------

    ''' <summary>The employer choice, Ok, then Printen in the period choice after zet.</summary>
    Private Function VerzamelLoonstaat(zet As Action(Of LS_VerzamelLoonstaat.frm_04KeuzePeriode)) As Form
        ' The choice flags outlive the period form (as after Terug to the employer choice); a new run starts at all periods.
        For Each vlag In {"VLperiodeKeuze", "keuzePeriode", "keuzeTijdvak"}
            GetType(LS_VerzamelLoonstaat.frm_04Print).Assembly.GetType("LS_VerzamelLoonstaat.VerzamelLoonstaatGeneral").GetField(vlag).SetValue(Nothing, False)
        Next
        Dim kies As New LS_VerzamelLoonstaat.frm_04KiesWerkgever
        kies.Show()
        ' Ok on the employer choice opens the period form that Open then finds.
        Klik(kies, "cmd_Ok")
        Dim keuze = Open(Of LS_VerzamelLoonstaat.frm_04KeuzePeriode)()
        ' zet changes the period form before Printen; Sub(k) Return keeps the defaults.
        zet(keuze)
        Klik(keuze, "cmd_Printen")
        ' Returns Nothing when Printen was refused and no preview opened.
        Return Application.OpenForms.OfType(Of LS_VerzamelLoonstaat.frm_04Print).LastOrDefault
    End Function

    <Fact>
    Public Sub VerzamelLoonstaatEmployerChoiceOpensThePeriodChoice()
        BoekPeriodes()
        Dim kies As New LS_VerzamelLoonstaat.frm_04KiesWerkgever
        kies.Show()
        ' The employer list opens with employer 001 selected.
        Assert.Equal("001 Demo BV", Veld(Of ListBox)(kies, "lst_WerkGevers").SelectedItem)
        Klik(kies, "cmd_Ok")
        ' Ok has loaded both booked employees.
        Assert.Equal(2, EmpLaatste)
        ' The employer choice hides itself when it shows the period choice.
        Assert.False(kies.Visible)
        Assert.True(Open(Of LS_VerzamelLoonstaat.frm_04KeuzePeriode)().Visible)
    End Sub

    <Fact>
    Public Sub VerzamelLoonstaatPreviewAndCsvHoldTheSumsOfTheBookings()
        BoekPeriodes()
        ' Kept under pad, so the file stays with this run's directory.
        bestand = Path.Combine(pad, "VerzLS001.csv")
        ' Ticks the CSV output; its totals line sums the employees' part-time factors: 305 / 2088
        ' + 200.05 / 2088 ≈ 0.1461 + 0.0958 = 0.2419.
        Dim preview = VerzamelLoonstaat(Sub(k) Veld(Of CheckBox)(k, "chk_AsciiExcel").Checked = True)
        ' Rows 1 and 2 the employees, 3 blank, 4 the totals: days, hours, wage, SV wage, taxable wage, pension.
        Assert.Equal("6.100,00", Cel(preview, "VerzamelLoonStaat", 1, 10))
        ' Row 4: 80 days, 505.05 hours, 10101 in each wage column, and the pension basis 8100.
        Assert.Equal({"Totalen", "80", "505,05", "10.101,00", "10.101,00", "10.101,00", "8.100,00"}, {0, 7, 8, 10, 11, 12, 13}.Select(Function(k) Cel(preview, "VerzamelLoonStaat", 4, k)))
        ' Part-time factor: each employee's hours over 261 working days of WG(18) / 5 = 8 hours.
        Assert.Equal("Totaal;;;;;;;80,00;505,05;0,2419;10.101,00;10.101,00;10.101,00;8.100,00;", File.ReadAllLines(bestand).Last)
    End Sub

    ''' <summary>Jansen's 1040 + 1045 = 2085 hours are within 6 of the year's 261 × 8 = 2088: part-time factor 1.</summary>
    <Fact>
    Public Sub VerzamelLoonstaatGivesFactorOneForNearlyTheFullYearsHours()
        BoekPeriodes()
        ' Reads 0001's slip file so that its hours can be overwritten.
        Dim sl = Path.Combine(pad, "001", "001SL0001.dat"), regels = File.ReadAllLines(sl)
        ' File indexes 4 and 27 are slip rows 5 and 28, the hour rows of periods 1 and 2; field
        ' index 3 is column 4, written quoted as the file stores it.
        For Each u In {(4, "1040"), (27, "1045")}
            Dim velden = regels(u.Item1).Split(";"c)
            velden(3) = """" & u.Item2 & """"
            regels(u.Item1) = String.Join(";", velden)
        Next
        File.WriteAllLines(sl, regels)
        ' The default period choice: all periods.
        Dim preview = VerzamelLoonstaat(Sub(k) Return)
        ' Column 8 holds the hours and column 9 the factor.
        Assert.Equal({"2.085,00", "1,0000"}, {8, 9}.Select(Function(k) Cel(preview, "VerzamelLoonStaat", 1, k)))
    End Sub

    <Fact>
    Public Sub VerzamelLoonstaatPdfKeepsItsPasswordAndTheMailGoesToLogiMail()
        BoekPeriodes()
        Dim logiMail = Path.Combine(pad, "LogiMail.exe")
        ' Writes an executable shell script under the mail program's file name in pad; when run,
        ' it records its own path in gestart.txt, so the mail button's launch can be seen.
        File.WriteAllText(logiMail, "#!/bin/sh" & vbLf & "echo ""$0"" > """ & pad & "/gestart.txt""" & vbLf)
        Process.Start("chmod", "+x " & logiMail).WaitForExit()
        Dim preview = VerzamelLoonstaat(Sub(k) Return)
        ' Set before the click, because the timer fills these into the dialogs that the click
        ' opens.
        bestand = Path.Combine(pad, "ledger.pdf")
        wachtwoord = "geheim"
        Klik(preview, "cmd_PDF")
        ' The password makes the PDF carry an encryption entry.
        Assert.Contains("/Encrypt", File.ReadAllText(bestand))
        ' With saving ticked, the password is stored in the employer record; reading that record
        ' again shows it in WG(39).
        LeesWgStam()
        Assert.Equal("geheim", WG(39))

        wachtwoord = ""
        Klik(preview, "cmd_Email")
        ' The mail button writes its own PDF under the employer directory and names it in a
        ' mail-list file in pad.
        Assert.True(File.Exists(Path.Combine(pad, "001", "LMail001VerzamelLoonstaat.pdf")))
        Assert.Contains("LMail001VerzamelLoonstaat.pdf", File.ReadAllText(Directory.GetFiles(pad, "LogiMail*.tmp").Single))
        ' The script runs in its own process, so its output is polled for up to 100 × 50 ms = 5 s.
        For i = 1 To 100
            If File.Exists(Path.Combine(pad, "gestart.txt")) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' $0 is the script's path, which ends in the mail program's name.
        Assert.Contains("LogiMail.exe", File.ReadAllText(Path.Combine(pad, "gestart.txt")))
    End Sub

    <Fact>
    Public Sub VerzamelLoonstaatCountsOnlyTheChosenPeriodsOrDates()
        BoekPeriodes()
        ' Period 2 only: 3100 + 2000.5 = 5100.5.
        Dim perPeriode = VerzamelLoonstaat(Sub(k)
                                               Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                                               Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                                               Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(2)
                                           End Sub)
        Assert.Equal("5.100,50", Cel(perPeriode, "VerzamelLoonStaat", 4, 10))
        ' Dates up to the end of the first month select period 1: 3000 + 2000.5 = 5000.5.
        Dim perDatum = VerzamelLoonstaat(Sub(k)
                                             Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                                             Veld(Of RadioButton)(k, "rdb_Tijdvak").Checked = True
                                             Veld(Of SelnoDor.LogiSalDateBox)(k, "lgs_TijdvakTM").AddValue("31/01")
                                         End Sub)
        Assert.Equal("5.000,50", Cel(perDatum, "VerzamelLoonStaat", 4, 10))
        ' An end before the start is refused: no new preview.
        Dim previews = Application.OpenForms.OfType(Of LS_VerzamelLoonstaat.frm_04Print).Count
        VerzamelLoonstaat(Sub(k)
                              Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                              Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                              Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(1)
                          End Sub)
        Assert.Equal(previews, Application.OpenForms.OfType(Of LS_VerzamelLoonstaat.frm_04Print).Count)
        ' The refusal is a message box that the timer recorded.
        Assert.Contains(meldingen, Function(m) m.Contains("kan niet kleiner zijn"))
    End Sub

    ' ---------- 003 grondies (Grondslagen en premies) ----------

    ''' <summary>A default form instance of grondies.exe (My.Forms), which its forms show and close.</summary>
    Friend Shared Function GrondslagenForm(naam As String) As Form
        ' My.Forms creates a default instance on first read and hands back the same one until it
        ' is disposed, so the test and the program share each form.
        Dim forms = GetType(LS_GrondSlagen.frm_PrintGrondSlag).Assembly.GetType("LS_GrondSlagen.My.MyProject").GetProperty("Forms", Alles).GetValue(Nothing)
        Return CType(forms.GetType.GetProperty(naam, Alles).GetValue(forms), Form)
    End Function

    Private Function Grondslagen(zet As Action(Of Form)) As Form
        ' A default instance: after Ok it hides, and the period form comes from the same My.Forms.
        Dim kies = GrondslagenForm("frm_KiesWerkGever")
        kies.Show()
        Klik(kies, "cmd_Ok")
        ' The period form that Ok showed is fetched as its default instance.
        Dim keuze = GrondslagenForm("frm_KeuzePeriode")
        zet(keuze)
        Klik(keuze, "cmd_Printen")
        ' Returns Nothing when Printen opened no preview.
        Return Application.OpenForms.OfType(Of LS_GrondSlagen.frm_PrintGrondSlag).LastOrDefault
    End Function

    <Fact>
    Public Sub GrondslagenEmployerChoiceOpensThePeriodChoice()
        BoekPeriodes()
        Dim kies = GrondslagenForm("frm_KiesWerkGever")
        kies.Show()
        ' The employer list opens with employer 001 selected.
        Assert.Equal("001 Demo BV", Veld(Of ListBox)(kies, "lst_WerkGevers").SelectedItem)
        Klik(kies, "cmd_Ok")
        ' Both booked employees are loaded.
        Assert.Equal(2, EmpLaatste)
        Assert.False(kies.Visible)
        Assert.True(GrondslagenForm("frm_KeuzePeriode").Visible)
    End Sub

    <Fact>
    Public Sub GrondslagenTablesHoldTheSumsOfTheBookings()
        BoekPeriodes()
        ' Ticks the per-deduction booking tables, which the second and third checks read.
        Dim preview = Grondslagen(Sub(k) Veld(Of CheckBox)(k, "chk_BoekingPerInhouding").Checked = True)
        ' Kind 1 (PI0, codes 201 and 801): basis before, employee basis, deduction, employer basis, employer part, premium total.
        Assert.Equal({"8.100,00", "8.100,00", "405,00", "8.100,00", "810,00", "1.215,00"}, {1, 2, 3, 4, 5, 6}.Select(Function(k) Cel(preview, "TotalenWerkgever", 1, k)))
        ' Deductions per employee at 5 % of the bases: 0.05 × (2500 + 2600) = 255, 0.05 × 3000 =
        ' 150, and the totals row 405.
        Assert.Equal({"255,00", "150,00", "405,00"}, {1, 2, 4}.Select(Function(r) Cel(preview, "InhoudingenWerknemer1", r, 3)))
        ' Period-2 row of 0001: basis 2600, deduction 0.05 × 2600 = 130.
        Assert.Equal({"Periode 2", "2.600,00", "130,00"}, {0, 2, 4}.Select(Function(k) Cel(preview, "InhoudingenWerknemerPeriode1-1", 2, k)))
    End Sub

    <Fact>
    Public Sub GrondslagenPdfAndMailGoToTheirFiles()
        BoekPeriodes()
        Dim logiMail = Path.Combine(pad, "LogiMail.exe")
        File.WriteAllText(logiMail, "#!/bin/sh" & vbLf & "echo ""$0"" > """ & pad & "/gestart.txt""" & vbLf)
        Process.Start("chmod", "+x " & logiMail).WaitForExit()
        ' The default period choice is kept.
        Dim preview = Grondslagen(Sub(k) Return)
        bestand = Path.Combine(pad, "grondslagen.pdf")
        Klik(preview, "cmd_PDF")
        ' The saved file starts with the PDF header.
        Assert.StartsWith("%PDF", File.ReadAllText(bestand))
        Klik(preview, "cmd_Email")
        ' The mail PDF is named after employer 001 and the report.
        Assert.True(File.Exists(Path.Combine(pad, "001", "LMail001GrondslagenPremies.pdf")))
        Assert.Contains("LMail001GrondslagenPremies.pdf", File.ReadAllText(Directory.GetFiles(pad, "LogiMail*.tmp").Single))
        ' Polls for the script's output for up to 5 s.
        For i = 1 To 100
            If File.Exists(Path.Combine(pad, "gestart.txt")) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.Contains("LogiMail.exe", File.ReadAllText(Path.Combine(pad, "gestart.txt")))
    End Sub

    <Fact>
    Public Sub GrondslagenCountOnlyTheChosenPeriodsOrDates()
        BoekPeriodes()
        Dim perPeriode = Grondslagen(Sub(k)
                                         Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                                         Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                                         Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(2)
                                     End Sub)
        ' Period-2 bases: 2600 + 1500 = 4100.
        Assert.Equal("4.100,00", Cel(perPeriode, "TotalenWerkgever", 1, 1))
        ' The date choice with its default dates: the result matches period 1 only, 2500 + 1500 =
        ' 4000.
        Dim perDatum = Grondslagen(Sub(k) Veld(Of RadioButton)(k, "rdb_Tijdvak").Checked = True)
        Assert.Equal("4.000,00", Cel(perDatum, "TotalenWerkgever", 1, 1))
        ' An end before the start is refused: no new preview.
        Dim previews = Application.OpenForms.OfType(Of LS_GrondSlagen.frm_PrintGrondSlag).Count
        Grondslagen(Sub(k)
                        ' Switches the same default period form back from dates to periods.
                        Veld(Of RadioButton)(k, "rdb_Periode").Checked = True
                        Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                        Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(1)
                    End Sub)
        Assert.Equal(previews, Application.OpenForms.OfType(Of LS_GrondSlagen.frm_PrintGrondSlag).Count)
        ' The timer recorded the refusal message.
        Assert.Contains(meldingen, Function(m) m.Contains("Periode t/m is kleiner"))
    End Sub
End Class
