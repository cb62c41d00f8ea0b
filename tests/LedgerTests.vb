Imports C1.C1Preview
Imports LS_LoonStaat

''' <summary>
''' The payroll ledger (012, loonstaat.exe) for employer 001: Jansen booked periods 1-3 (salary
''' 3000, 3000, 3200), Pietersen periods 1-2 (2000, 2100); each slip also books a deduction (201,
''' -100), wage tax (410, -20%), a holiday reserve (951, 8%) and an employer premium (701, 10%).
''' The ledger's totals must be the sums of these bookings. A timer answers the dialogs.
''' </summary>
Public Class LedgerTests
    Implements IDisposable
    ''' <summary>
    ''' Drives the payroll-ledger forms end to end and checks the printed figures against sums of
    ''' the bookings made here. Each test calls Loonstaat, which makes a fresh data directory,
    ''' writes slip files through Boek, walks the employee choice and the period choice, and returns
    ''' the preview form. Tabellen and Cel then read cells from the preview's print document. While
    ''' a click blocks in a modal dialog, the beantwoord timer answers it on the UI thread: message
    ''' boxes get Yes and their text goes into meldingen, the save dialog gets bestand, and the
    ''' wage-code picker gets its first code. Dispose closes the open forms before the next test
    ''' starts.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    ''' <summary>
    ''' Path the save dialog is given; a CSV test sets it before the run and reads the file
    ''' afterwards.
    ''' </summary>
    Private bestand As String = ""
    ''' <summary>
    ''' Data directory of the current run, set by Loonstaat; the reservations CSV test reaches the
    ''' slip file of 0002 through it.
    ''' </summary>
    Private pad As String
    ''' <summary>
    ''' Ticks every 50 ms from construction on, so dialogs opened inside a blocking click are
    ''' answered by the message loop they run in.
    ''' </summary>
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        ' ToList takes a snapshot, because clicking Save or Ok opens and closes forms while the
        ' loop runs.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            ' A file dialog form is recognised by a private owner field that holds a FileDialog;
            ' for other forms this yields Nothing.
            Dim dialoog = TryCast(f.GetType.GetField("owner", Alles)?.GetValue(f), FileDialog)
            ' Checking DialogResult keeps a box that is answered but not yet closed from being
            ' recorded a second time on the next tick.
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles)?.GetValue(f)))
                f.DialogResult = DialogResult.Yes
            ElseIf dialoog IsNot Nothing AndAlso f.Visible Then
                Dim velden = Onder(f)
                ' The file-name box is the combo box whose text equals the dialog's proposed name;
                ' First throws if none matches.
                velden.OfType(Of ComboBox).First(Function(c) c.Text = dialoog.FileName).Text = bestand
                velden.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            ElseIf TypeOf f Is frm_03LoonCodes AndAlso f.Visible Then
                ' Picks the first wage code, enables and clicks add, then Ok, so a run that asks
                ' for wage codes gets exactly that one.
                Veld(Of ListBox)(f, "lst_LoonCodes").SetSelected(0, True)
                Veld(Of Button)(f, "cmd_VoegToe").Enabled = True
                Veld(Of Button)(f, "cmd_VoegToe").PerformClick()
                Veld(Of Button)(f, "cmd_Ok").PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Set before the forms close; Loonstaat clears it again at the start of the next run.
        quitingApplication = True
        ' Closes the newest forms first and skips any that are already disposed.
        For Each f In Application.OpenForms.Cast(Of Form).Reverse.ToList
            If Not f.IsDisposed Then f.Close()
        Next
        beantwoord.Dispose()
    End Sub

    ''' <summary>The slips of one employee, as the calculation program books them, written by SchrijfSlipFile.</summary>
    Private Shared Sub Boek(emp As String, ParamArray salaris As Double())
        ' The invariant culture gives a decimal point whatever the current culture, so 2400
        ' becomes "2400.00".
        Dim tekst = Function(d As Double) d.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        ' lsf is shared slip storage, and earlier calls leave their slips in it; clearing it and
        ' lsfLaatste starts this employee's file empty.
        Array.Clear(lsf, 0, lsf.Length)
        lsfLaatste = 0
        For p = 1 To salaris.Length
            Dim s = salaris(p - 1)
            ' regel writes relative to the current lsfLaatste, which the booking loop moves, so
            ' rows written after the bookings shift down by their count.
            Dim regel = Sub(r As Integer, k As Integer, w As String) lsf(lsfLaatste + r, k) = w
            ' Period p is also the month of the slip date, so period 2 falls in the second month
            ' that the date-range test selects.
            regel(1, 1, "STARTSLIP") : regel(1, 2, p.ToString) : regel(1, 3, "28-0" & p & "-2020") : regel(1, 5, "Kantoor")
            ' Row 3 holds 0.8 × s − 100, e.g. 2300 for 3000, which the second Datum table and the
            ' mutations test total; row 4 holds 1.1 × s, the cost the mode-75 test sums.
            regel(2, 1, "1/11000") : regel(3, 3, "21") : regel(3, 5, tekst(0.8 * s - 100)) : regel(4, 1, tekst(1.1 * s))
            regel(5, 4, "160") : regel(8, 5, tekst(s)) : regel(17, 4, "0000000000") : regel(19, 2, "1111")
            ' Each booking is code, amount and flag text: salary s, deduction −100, wage tax −20
            ' %, holiday reserve 8 % and employer premium 10 % of s.
            For Each b In {({"100", s, "1100000000"}), ({"201", -100.0, "110000000"}), ({"410", -0.2 * s, ""}), ({"951", 0.08 * s, ""}), ({"701", 0.1 * s, "000000000"})}
                lsfLaatste += 1
                ' With a slip starting at base L, the five bookings land on rows L+20 to L+24,
                ' after the 19 header rows.
                lsf(lsfLaatste + 19, 1) = CStr(b(0)) : lsf(lsfLaatste + 19, 3) = tekst(CDbl(b(1))) : lsf(lsfLaatste + 19, 5) = CStr(b(2))
            Next
            regel(20, 1, "EINDESLIP")
            ' EINDESLIP went to L+25 because lsfLaatste was already L+5; adding 20 makes it L+25,
            ' so each slip spans 25 rows and the next one starts at L+26.
            lsfLaatste += 20
        Next
        ' Writes every slip now held in lsf for employer 001 and this employee.
        SchrijfSlipFile("001", emp)
    End Sub

    ''' <summary>
    ''' Employee choice (one or all), the report type as SetParameters sets it for the start
    ''' argument (zetModus), the period form set by zet, Printen: the preview.
    ''' </summary>
    Private Function Loonstaat(alle As Boolean, Optional zet As Action(Of Form) = Nothing, Optional zetModus As Action = Nothing) As Form
        ' A fresh data directory per run keeps slip files from other tests out of the totals.
        pad = NieuwPad()
        ' Both are shared flags; the previous test's Dispose leaves quitingApplication True, so it
        ' must be cleared before the forms run again.
        StarterAlGedaan = False : quitingApplication = False
        ' Replaces the first record of the employer's wage-code file with a code-100 Salaris
        ' record, the code Boek books the salary under; the other records stay as they are.
        File.WriteAllLines(Path.Combine(pad, "001", "001LK.dat"), File.ReadAllLines(Path.Combine(pad, "001", "001LK.dat")).Select(Function(r, i) If(i = 0, "100;Salaris;1;000010000100000000000000000000;0;0;0;0", r)))
        ' Salary sums: 0001 has 9200 and 0002 has 4100, together 13300; every expected total below
        ' derives from these.
        Boek("0001", 3000, 3000, 3200)
        Boek("0002", 2000, 2100)
        ' The chosen wage codes and the mode flags are shared state; clearing them here stops one
        ' test's selection or mode from leaking into the next.
        listLoonCodesSelected.Clear()
        alleenMutaties = False : alleenBoekingenPerLoonCode = False : alleenDiverseGegevens = False : alleenReserveringen = False : alleenTotalenAlleLooncodes = False
        Dim kies As New frm_03KiesWerkNemer
        kies.Show()
        ' Called after Show and before an employee is chosen, so the flags it sets are in place
        ' when the period choice and the report are built.
        If zetModus IsNot Nothing Then zetModus()
        Veld(Of ListBox)(kies, "lst_WerkNemers").SelectedIndex = 0
        ' With alle False, only the first listed employee, 0001, is printed.
        Veld(Of Button)(kies, If(alle, "cmd_MeerWerkNemers", "cmd_EenWerkNemer")).PerformClick()
        ' Last takes the period form this click opened, and throws if none opened.
        Dim keuze = Application.OpenForms.OfType(Of frm_03KeuzePeriode).Last
        If zet IsNot Nothing Then zet(keuze)
        Veld(Of Button)(keuze, "cmd_Printen").PerformClick()
        ' Lets pending messages run so the preview has opened before it is looked up.
        Application.DoEvents()
        ' Returns Nothing when no preview opened, as when the period form refuses the choice.
        Return Application.OpenForms.OfType(Of frm_03PrintLoonStaat).LastOrDefault
    End Function

    ''' <summary>The previewed tables whose column 1 is headed kop, in document order.</summary>
    Private Shared Function Tabellen(preview As Form, kop As String) As List(Of RenderTable)
        ' Only direct children of the body that are tables are searched, in document order, so
        ' index 0 is the first matching table.
        Return Veld(Of C1PrintDocument)(preview, "report").Body.Children.OfType(Of RenderTable).Where(Function(t) t.Cells(0, 1).Text = kop).ToList
    End Function

    ''' <summary>Column k of the row of table t whose first cell is rij (e.g. "Totaal").</summary>
    Private Shared Function Cel(t As RenderTable, rij As String, k As Integer) As String
        ' Searches rows 1 to Rows.Count of column 0; Single throws if the label is missing or
        ' repeated, so a duplicated Totaal row fails the test.
        Return Enumerable.Range(1, t.Rows.Count).Where(Function(r) t.Cells(r, 0).Text = rij).Select(Function(r) t.Cells(r, k).Text).Single
    End Function

    Private Shared Sub Vink(keuze As Form, ParamArray namen As String())
        ' Only sets boxes to checked; boxes that are not named keep their default state.
        For Each naam In namen : Veld(Of CheckBox)(keuze, naam).Checked = True : Next
    End Sub

    <Fact>
    Public Sub OneEmployeeLedgerTotalsItsBookings()
        ' One employee with the LogiSal block ticked, so the first Datum table is the statutory
        ' ledger of 0001.
        Dim preview = Loonstaat(False, Sub(k) Vink(k, "chk_LoonstaatLogiSal"))
        Dim wettelijk = Tabellen(preview, "Datum").First
        ' Columns 3 and 6 total the salary 3000 + 3000 + 3200 = 9200; column 9 is the wage tax,
        ' −0.2 × 9200 = −1840.
        Assert.Equal({"9.200,00", "9.200,00", "-1.840,00"}, {3, 6, 9}.Select(Function(k) Cel(wettelijk, "Totaal", k)))
        ' Second Datum table: 0.8 × 9200 − 3 × 100 = 7060.
        Assert.Equal("7.060,00", Cel(Tabellen(preview, "Datum")(1), "Totaal", 3))
        ' A single employee gives no employer totals table.
        Assert.Empty(Tabellen(preview, "Loon in geld"))
    End Sub

    <Fact>
    Public Sub AllEmployeesLedgerGivesTheEmployerTotals()
        Dim preview = Loonstaat(True, Sub(k) Vink(k, "chk_SpecificatieInhoudingen", "chk_SpecificatiePremiesWg"))
        Dim totalen = Tabellen(preview, "Loon in geld").Single
        ' Employer totals: 9200 + 4100 = 13300.
        Assert.Equal({"9.200,00", "4.100,00", "13.300,00"}, {"0001 Jansen, J.", "0002 Pietersen, P.", "Totaal"}.Select(Function(r) Cel(totalen, r, 1)))
        ' Wage tax over all five slips: −0.2 × 13300 = −2660.
        Assert.Equal("-2.660,00", Cel(totalen, "Totaal", 7))
        ' Specification tables have an empty column-1 heading and are told apart by column 0:
        ' deductions 5 × −100 = −500, and the employer premium 0.1 × 13300 = 1330.
        Assert.Equal({"-500,00", "1.330,00"}, {"Inhoudingen wn", "Premies wg"}.Select(Function(kop) Cel(Tabellen(preview, "").First(Function(t) t.Cells(0, 0).Text = kop), "Totaal", 1)))
    End Sub

    <Fact>
    Public Sub PeriodRangeCountsOnlyThoseSlips()
        Dim preview = Loonstaat(True, Sub(k)
                                          Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                                          Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                                          Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(3)
                                      End Sub)
        ' Periods 2 to 3: 0001 has 3000 + 3200 and 0002 only 2100, a total of 8300; period 1 drops
        ' out.
        Assert.Equal("8.300,00", Cel(Tabellen(preview, "Loon in geld").Single, "Totaal", 1))
        ' The first table of 0001 lists only periods 2 and 3, then its totals row.
        Assert.Equal({"2", "3", "Totaal"}, Enumerable.Range(1, 3).Select(Function(r) Tabellen(preview, "Datum")(0).Cells(r, 0).Text))
    End Sub

    <Fact>
    Public Sub DateRangeTakesTheSlipsDatedInIt()
        Dim preview = Loonstaat(True, Sub(k)
                                          Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                                          Veld(Of RadioButton)(k, "rdb_Tijdvak").Checked = True
                                          Veld(Of SelnoDor.LogiSalDateBox)(k, "lgs_TijdvakVan").AddValue("01/02", False)
                                          Veld(Of SelnoDor.LogiSalDateBox)(k, "lgs_TijdvakTM").AddValue("28/02", False)
                                      End Sub)
        ' Only the period-2 slips carry a second-month date, so each employee counts that one
        ' slip.
        Assert.Equal({"3.000,00", "2.100,00"}, {"0001 Jansen, J.", "0002 Pietersen, P."}.Select(Function(r) Cel(Tabellen(preview, "Loon in geld").Single, r, 1)))
    End Sub

    <Fact>
    Public Sub NoBlockChosenPrintsNothing()
        ' Unticking the one block ticked by default leaves no block chosen.
        Dim preview = Loonstaat(True, Sub(k) Veld(Of CheckBox)(k, "chk_LoonstaatWettelijk").Checked = False)
        Assert.Null(preview)
        ' The refusal comes as a message box, which the timer records.
        Assert.Contains("U dient minimaal 1 van de blokken te selecteren.", meldingen)
    End Sub

    <Fact>
    Public Sub TotalsOnlyLeavesOutTheEmployeeTablesAndTheLongBlocks()
        Dim grondslagen As CheckBox = Nothing
        Dim preview = Loonstaat(True, Sub(k)
                                          grondslagen = Veld(Of CheckBox)(k, "chk_GrondslagenOpbouw")
                                          grondslagen.Checked = True
                                          Veld(Of CheckBox)(k, "chk_TotaalLijst").Checked = True
                                      End Sub)
        ' Choosing the totals list both unticks and disables the bases block, even though it was
        ' ticked first.
        Assert.False(grondslagen.Checked Or grondslagen.Enabled)
        ' No per-employee tables are printed, only the employer totals.
        Assert.Empty(Tabellen(preview, "Datum"))
        Assert.Equal("13.300,00", Cel(Tabellen(preview, "Loon in geld").Single, "Totaal", 1))
    End Sub

    <Fact>
    Public Sub CsvFileHoldsTheTotals()
        ' A unique name in the temp directory, so repeated or parallel runs do not read each
        ' other's file.
        bestand = Path.Combine(Path.GetTempPath(), "Loonstaat" & Guid.NewGuid.ToString("N") & ".csv")
        Loonstaat(True, Sub(k) Vink(k, "chk_AsciiBestand"))
        Dim regels = File.ReadAllLines(bestand)
        ' The row of 0001: salary 9200, tax −1840, 9200 − 1840 = 7360, and 7360 − 300 in
        ' deductions = 7060.
        Assert.Equal("0001;9200;0;0;9200;9200;9200;-1840;0;7360;7060;0;0", regels(1))
        ' The totals row: 13300, −2660, 13300 − 2660 = 10640, and 10640 − 500 = 10140.
        Assert.Equal("Totalen;13300;0;0;13300;13300;13300;-2660;0;10640;10140;0;0", regels(3))
        File.Delete(bestand)
    End Sub

    ''' <summary>
    ''' Periods 2-3, all employees, reservations block and CSV: Pietersen (0002) builds up no
    ''' reservation, so he has no reservation rows; the CSV goes on with the totals row (Jansen's
    ''' 8 % of 3000 + 3200 = 496) after the statutory rows of both employees.
    ''' </summary>
    <Fact>
    Public Sub ReservationsCsvGoesOnPastAnEmployeeWithoutReservations()
        bestand = Path.Combine(Path.GetTempPath(), "Loonstaat" & Guid.NewGuid.ToString("N") & ".csv")
        Loonstaat(True, Sub(k)
                            ' Runs inside zet, after Boek has written the slip files, so the
                            ' rewritten file is what the ledger reads.
                            Dim sl = Path.Combine(pad, "001", "001SL0002.dat")
                            ' Fields in the slip file are quoted, so the match is on the quoted
                            ' code.
                            File.WriteAllLines(sl, File.ReadAllLines(sl).Where(Function(r) Not r.StartsWith("""951""")))
                            Veld(Of CheckBox)(k, "chk_AllePeriodes").Checked = False
                            Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeVan").AddValue(2)
                            Veld(Of SelnoDor.LogiSalNumberBox)(k, "lgs_PeriodeTM").AddValue(3)
                            Vink(k, "chk_Reserveringen", "chk_AsciiBestand")
                        End Sub)
        Dim regels = File.ReadAllLines(bestand)
        ' The statutory row of 0002 still appears, with its period-2 salary.
        Assert.Contains(regels, Function(r) r.StartsWith("0002;2100;"))
        ' Both end lines carry the same 496, since 0002 adds nothing to the reservations.
        Assert.Equal({"0001;496;0;0;0;0;0;0;0;0", "Totalen;496;0;0;0;0;0;0;0;0"}, regels.Skip(regels.Length - 2))
        ' No message box was raised along the way.
        Assert.Empty(meldingen)
        File.Delete(bestand)
    End Sub

    <Fact>
    Public Sub Mode73ListsTheMutations()
        Dim preview = Loonstaat(True, zetModus:=Sub()
                                                    ' Sets the mode flag and its block, and switches the
                                                    ' statutory block off.
                                                    alleenMutaties = True : blokMutaties = True : blokLoonStaatWettelijk = False
                                                End Sub)
        Dim mutaties = Tabellen(preview, "Datum")(0)
        ' First mutation rows of 0001's period 1: salary 3000 and net pay 0.8 × 3000 − 100 = 2300.
        Assert.Equal({"Salaris", "3.000,00", "Netto loon", "2.300,00"}, {mutaties.Cells(1, 3).Text, mutaties.Cells(1, 4).Text, mutaties.Cells(2, 3).Text, mutaties.Cells(2, 4).Text})
        Assert.Empty(Tabellen(preview, "Loon in geld"))
    End Sub

    <Fact>
    Public Sub Mode74TotalsTheChosenWageCode()
        Dim preview = Loonstaat(True, zetModus:=Sub()
                                                    alleenBoekingenPerLoonCode = True : blokLoonCodes = True : blokLoonStaatWettelijk = False
                                                End Sub)
        ' The last table for code 100 carries the overall total, 9200 + 4100.
        Assert.Equal("13.300,00", Cel(Tabellen(preview, "100 Salaris").Last, "Totaal", 1))
    End Sub

    <Fact>
    Public Sub Mode75TotalsTheHoursAndCost()
        Dim preview = Loonstaat(True, zetModus:=Sub()
                                                    alleenDiverseGegevens = True : blokDiversen = True : blokLoonStaatWettelijk = False
                                                End Sub)
        Dim totalen = Tabellen(preview, "Afdeling").Last
        ' Column 5 totals the hours, 5 slips × 160 = 800; column 4 totals the cost, 1.1 × 13300 =
        ' 14630.
        Assert.Equal({"800,00", "14.630,00"}, {5, 4}.Select(Function(k) Cel(totalen, "Totaal", k)))
    End Sub

    <Fact>
    Public Sub Mode76TotalsTheReservations()
        Dim preview = Loonstaat(True, zetModus:=Sub()
                                                    alleenReserveringen = True : blokReserveringen = True : blokLoonStaatWettelijk = False
                                                End Sub)
        ' The first table is 0001's: 0.08 × 9200 = 736.
        Assert.Equal("736,00", Cel(Tabellen(preview, "Vakantiegeld")(0), "Totaal", 1))
        ' The last table covers all employees: 0.08 × 13300 = 1064.
        Assert.Equal("1.064,00", Cel(Tabellen(preview, "Vakantiegeld").Last, "Totaal", 1))
    End Sub

    <Fact>
    Public Sub Mode77ListsEveryWageCodeWithItsBookedAmount()
        Dim preview = Loonstaat(False, zetModus:=Sub() alleenTotalenAlleLooncodes = True)
        Dim codes = Tabellen(preview, "Omschrijving").Single
        ' Code 100 for the one employee: 9200, shown with the euro sign.
        Assert.Equal({"Salaris", "€ 9.200,00"}, {1, 2}.Select(Function(k) codes.Cells(1, k).Text))
    End Sub
End Class
