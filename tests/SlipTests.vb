Imports BririLia
Imports PdfSharp.Pdf.IO

''' <summary>
''' Salary slips and cost-price specifications (010 print part): the slip record built from booked
''' slip files, the preview, the PDF with its password, the mail list for LogiMail and the command
''' line of 013's booking buttons. Dialogs are answered by a timer.
''' </summary>
Public Class SlipTests
    Implements IDisposable
    ''' <summary>
    ''' The portal is shared by all test instances and is started only when a test first reads
    ''' Value. Tests that never touch ESS therefore never open the port. Nothing here stops the
    ''' listener, so it stays up for the rest of the run.
    ''' </summary>
    Private Shared ReadOnly Portal As New Lazy(Of Net.HttpListener)(Function() EssPortal.Portal.Start(18768))
    ''' <summary>
    ''' Collects the text of every message box the timer answered. Most tests assert it is empty, so
    ''' any unexpected question or error box makes them fail.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    ''' <summary>
    ''' Typed into every InputBox the timer meets. Tests set it before a click that asks for a
    ''' choice, such as "1" for one PDF per employee or "4" for one PDF with the employer password.
    ''' </summary>
    Private antwoord As String = "1"
    ''' <summary>
    ''' Typed as the file name into any save dialog the timer meets, replacing the name the dialog
    ''' proposed.
    ''' </summary>
    Private bestand As String = ""
    ''' <summary>
    ''' Holds the specifications read from the last modal preview the timer closed. The command-line
    ''' tests read it after BoekenEnPrinten returns, because that call blocks until the timer has
    ''' closed the preview.
    ''' </summary>
    Private getoond As List(Of objSalarisSpecificatie)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and modal loops keep pumping messages. Ticks
    ''' therefore still arrive while a test is blocked in ShowDialog or MessageBox.Show, and that is
    ''' how every dialog gets its answer.
    ''' </summary>
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>Message boxes are kept and answered; InputBox gets antwoord; a modal preview is read and closed.</summary>
    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        ' ToList takes a snapshot, because answering or closing a form changes
        ' Application.OpenForms during the loop.
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            Select Case f.GetType.Name
                Case "MessageBoxForm"
                    ' The box's text is read from a private field found by reflection. If the
                    ' field is absent, the null-conditional stores Nothing. Setting DialogResult
                    ' ends the modal box, so every box is answered Yes, whatever it asks.
                    meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles)?.GetValue(f)))
                    f.DialogResult = DialogResult.Yes
                Case "InputBox"
                    Veld(Of TextBox)(f, "txtAntwoord").Text = antwoord
                    f.DialogResult = DialogResult.OK
                Case "frm_01PrintSlipFile", "frm_01PrintKostPrijs"
                    ' Only modal previews are read and closed. A preview opened with Show stays
                    ' open, so a test can find it in OpenForms and press its buttons.
                    If f.Modal Then getoond = Specificaties(f) : f.Close()
                Case "frm_PdfWachtwoord"
                    ' The employer password "wgww" is entered and kept, and then OK is pressed.
                    ' OnePdfGetsTheEmployerPasswordAskedFor checks for this value both in the PDF
                    ' and in the WG file.
                    Veld(Of TextBox)(f, "txtWw").Text = "wgww"
                    Veld(Of CheckBox)(f, "chkOpslaan").Checked = True
                    Veld(Of Button)(f, "cmd_OkKlein").PerformClick()
                Case Else
                    ' Any other form counts as a file dialog's window when its private "owner"
                    ' field holds a FileDialog. Forms that are not yet visible are skipped until a
                    ' later tick.
                    Dim dialoog = TryCast(f.GetType.GetField("owner", Alles)?.GetValue(f), FileDialog)
                    If dialoog Is Nothing OrElse Not f.Visible Then Continue For
                    Dim velden = Onder(f)
                    ' The name box is the combo box whose text equals the dialog's proposed
                    ' FileName. It gets bestand instead, and First throws if no such combo exists.
                    velden.OfType(Of ComboBox).First(Function(c) c.Text = dialoog.FileName).Text = bestand
                    velden.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so this runs after
    ''' every test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is raised only while the remaining forms close and is lowered again afterwards,
        ' so their closing code runs as it does when the program quits.
        quitingApplication = True
        For Each f In Application.OpenForms.Cast(Of Form).ToList : f.Close() : Next
        quitingApplication = False
        ' Restores the working directory, which BatchStartsTheCalculationAndThenMakesThePdfs moves
        ' into the test folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' Stopping the timer keeps this instance from answering dialogs that belong to the next
        ' test.
        beantwoord.Dispose()
    End Sub

    ''' <summary>
    ''' The list is chosen by the form's type. The slip preview holds salarisSpecificaties, and any
    ''' other form passed here is read as the cost-price preview's kostPrijsSpecificaties.
    ''' </summary>
    Private Shared Function Specificaties(f As Form) As List(Of objSalarisSpecificatie)
        Return Veld(Of List(Of objSalarisSpecificatie))(f, If(TypeOf f Is frm_01PrintSlipFile, "salarisSpecificaties", "kostPrijsSpecificaties"))
    End Function

    ''' <summary>Employer 001 with its employees; 0001 gets two bookings, 0002 one (period 2).</summary>
    Private Function Werkgever(Optional wachtwoord As String = "") As String
        ' NieuwPad gives a fresh data copy and a new Pad, settings and user before StartAltijd
        ' runs, so no test sees another test's files.
        Dim pad = NieuwPad()
        StartAltijd()
        Werknemer(pad, "0001", "jan@example.nl", wachtwoord)
        Werknemer(pad, "0002", "piet@example.nl", "")
        ' Boek appends after the last slip, so 0001's file holds period 1 and then period 2. The
        ' picker lists 0001's bookings in that order, and tests select Items(1) for period 2.
        ' Cumulative wages are 3000 + 3100 = 6100 and tax is 550 + 580 = 1130.
        Boek("0001", "1", "31-01-2020 10:00:00", "3000.00", "550.00", "2450.00")
        Boek("0001", "2", "29-02-2020 10:00:00", "3100.00", "580.00", "2520.00")
        Boek("0002", "2", "29-02-2020 11:00:00", "2000.00", "300.00", "1700.00")
        WgNr = "001" : EmpNr = "0001"
        Printen("PrintenSlipsStart")                     ' what the picker's Load does after the key check
        ' Single-employee mode is set here. Periode2, the production-date test and the ESS test
        ' switch it to True.
        Printen("printVerschillendeWerkNemers", False)
        Return pad
    End Function

    ''' <summary>The employee's e-mail address and PDF password (Emp(26), Emp(38)).</summary>
    Private Shared Sub Werknemer(pad As String, nr As String, email As String, wachtwoord As String)
        Dim bestand = Path.Combine(pad, "001", "001EM" & nr & ".dat")
        Dim r = File.ReadAllLines(bestand)
        ' The indexes are zero-based, so 25 and 37 are the summary's one-based Emp(26) and
        ' Emp(38).
        r(25) = email : r(37) = wachtwoord
        File.WriteAllLines(bestand, r)
    End Sub

    ''' <summary>Books one slip after those in the slip file, written as 013 writes it.</summary>
    Private Shared Sub Boek(emp As String, periode As String, stempel As String, bruto As String, lh As String, netto As String)
        ' When LeesSlipFile fails, for example because there is no slip file yet, counting starts
        ' at row 0, and the first line lands in row 1.
        Dim r = If(LeesSlipFile("001", emp), lsfLaatste, 0)
        ' Each booking is 22 rows, from STARTSLIP to EINDESLIP. Row 1 has the period, the date
        ' (the first 10 characters of the stamp) and the full stamp. Net pay is field 5 of row 3,
        ' and gross pay appears in rows 4, 6, 20 and 21. Row 21 also carries the wage tax as a
        ' negative amount.
        Dim regels = {"STARTSLIP;" & periode & ";" & stempel.Substring(0, 10) & ";" & stempel & ";1", "10112", "2000;;21.75;0;" & netto,
                      ";40;;;" & bruto, "250;;;173.33;17.31;;;;;;;;Onbepaalde tijd", ";;;;" & bruto, "", "", "", "", "", "", "", "",
                      ";;1", "", "", ";15/03/1980", "", "100;;" & bruto & ";;0000100001", "410;" & bruto & ";-" & lh, "EINDESLIP"}
        For Each regel In regels
            r += 1
            Dim v = regel.Split(";"c)
            ' Each field from 1 to Slipvelden is set, and absent fields become "". For example,
            ' "410;3100.00;-580.00" fills fields 1 to 3 and clears the rest, so nothing left over
            ' from an earlier read survives. Fields beyond Slipvelden are dropped.
            For k = 1 To Slipvelden : lsf(r, k) = If(k <= v.Length, v(k - 1), "") : Next
        Next
        lsfLaatste = r
        SchrijfSlipFile("001", emp)
    End Sub

    Private Shared Function Regels(spec As objSalarisSpecificatie) As String
        ' Builds "description=amount" pairs joined by "|", with trimmed descriptions. Tests match
        ' whole entries by surrounding them with bars, as in "|Salaris=3.100,00|". Amounts come
        ' out in Dutch notation.
        Return String.Join("|", spec.slipGegevens.Select(Function(s) s.omschrijving.Trim & "=" & s.brutoNetto))
    End Function

    ''' <summary>The print module (PrintenSlipsGeneral, Friend in logisal2020.exe): calls a Sub or sets a field.</summary>
    Private Shared Function Printen(naam As String, ParamArray args() As Object) As Object
        ' The module is looked up by name because it is Friend in the program assembly and cannot
        ' be referenced directly.
        Dim m = GetType(frm_HoofdMenu).Assembly.GetType("BririLia.PrintenSlipsGeneral")
        Dim veld = m.GetField(naam, Alles)
        ' A field wins over a method of the same name. args(0) is assigned and Nothing is
        ' returned, so Printen("printVerschillendeWerkNemers", True) only sets a flag.
        If veld IsNot Nothing Then veld.SetValue(Nothing, args(0)) : Return Nothing
        ' Takes the first method with this name that has at least as many parameters as args.
        ' Missing trailing ones get Type.Missing so that optional parameters take their defaults.
        ' A 5-parameter method called with 2 arguments gets 3 Type.Missing values.
        Dim methode = m.GetMethods(Alles).First(Function(x) x.Name = naam AndAlso x.GetParameters.Length >= args.Length)
        Return methode.Invoke(Nothing, args.Concat(Enumerable.Repeat(Type.Missing, methode.GetParameters.Length - args.Length)).ToArray)
    End Function

    ''' <summary>
    ''' Show is used instead of ShowDialog so the test keeps control. DoEvents lets Load and pending
    ''' messages run before controls are read.
    ''' </summary>
    Private Shared Function Start(Of T As {Form, New})() As T
        Dim frm As New T
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub OneEmployeesBookingGivesItsSlipInThePreview()
        Werkgever()
        Printen("GetAlgemeneGegevens")
        Dim keuze = Start(Of frm_01Keuze)()
        Dim lijst = Veld(Of ListView)(keuze, "lvw_Slips")
        ' Werkgever booked two slips for 0001 and one for 0002. The picker lists 2 items, which
        ' matches only 0001's bookings.
        Assert.Equal(2, lijst.Items.Count)
        lijst.Items(1).Selected = True
        Veld(Of Button)(keuze, "cmd_SalarisSpecificatie").PerformClick()

        ' The preview must be open non-modally here, since the timer would have closed a modal
        ' one. Single fails when none or more than one is open.
        Dim voorbeeld = Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single
        Dim spec = Specificaties(voorbeeld).Single
        Assert.Equal("2", spec.periodeNummer)
        Assert.Contains("|Salaris=3.100,00|Loonheffing tabel=-580,00|", Regels(spec))
        Assert.EndsWith("Netto NL91ABNA0417164300=2.520,00", Regels(spec))
        ' The cumulative totals cover both of 0001's periods: 3000 + 3100 = 6.100,00 and 550 + 580
        ' = 1.130,00.
        Assert.Equal("6.100,00", spec.heffingsLoonCum)
        Assert.Equal("1.130,00", spec.loonHeffingCum)
        Assert.Contains("Jansen, J.", spec.werkNemerNaam)
        Assert.NotNull(Veld(Of C1.Win.C1Preview.C1PrintPreviewControl)(voorbeeld, "cpp_PrintPreview").Document)
        Assert.Empty(meldingen)
    End Sub

    ''' <summary>Bank saving (slip row 17) under a short savings name in Emp(12) gets its row.</summary>
    <Fact>
    Public Sub BankSavingUnderAShortNameIsOnTheSlip()
        Dim pad = Werkgever()
        Dim em = Path.Combine(pad, "001", "001EM0001.dat")
        ' Index 11 is Emp(12), which holds the savings name.
        Dim r = File.ReadAllLines(em) : r(11) = "Spaarrekening" : File.WriteAllLines(em, r)
        ' Each Boek writes 22 rows, so rows 23 to 44 are 0001's period-2 booking. Row 22 + 17 = 39
        ' is its row 17, which was empty and now gets 150.00 in field 1.
        LeesSlipFile("001", "0001") : lsf(22 + 17, 1) = "150.00" : SchrijfSlipFile("001", "0001")
        Printen("GetAlgemeneGegevens")
        Dim keuze = Start(Of frm_01Keuze)()
        Veld(Of ListView)(keuze, "lvw_Slips").Items(1).Selected = True
        Veld(Of Button)(keuze, "cmd_SalarisSpecificatie").PerformClick()
        Dim spec = Specificaties(Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single).Single
        Assert.Contains("|Netto Spaarrekening=150,00", Regels(spec))
        Assert.Empty(meldingen)
    End Sub

    ''' <summary>
    ''' The preview's Print button on the default printer: the PDF printer of the README (cups-pdf) writes
    ''' the slip to its Out folder (cups-pdf.conf; ${HOME} is the job owner's home in /etc/passwd, not $HOME).
    ''' </summary>
    <Fact>
    Public Sub PrintButtonPrintsTheSlip()
        Assert.True(Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0, "No printer installed: add the PDF printer as the README says (cups, cups-pdf, lpadmin)")
        ' Takes the last "Out" line of the PDF printer's configuration. Without one, the folder
        ' defaults to ${HOME}/PDF.
        Dim uit = File.ReadLines("/etc/cups/cups-pdf.conf").LastOrDefault(Function(r) r.StartsWith("Out "))
        ' ${HOME} is resolved from field 6 (index 5) of the current user's passwd entry.
        Dim thuis = File.ReadLines("/etc/passwd").Select(Function(r) r.Split(":"c)).First(Function(v) v(0) = Environment.UserName)(5)
        Dim map = If(uit?.Substring(4).Trim, "${HOME}/PDF").Replace("${HOME}", thuis).Replace("${USER}", Environment.UserName)
        ' Files already in the folder are remembered, so only PDFs that appear later are read.
        Dim eerder = If(Directory.Exists(map), Directory.GetFiles(map), {})
        Werkgever()
        Printen("GetAlgemeneGegevens")
        Dim keuze = Start(Of frm_01Keuze)()
        Veld(Of ListView)(keuze, "lvw_Slips").Items(1).Selected = True
        Veld(Of Button)(keuze, "cmd_SalarisSpecificatie").PerformClick()
        Veld(Of Button)(Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single, "cmd_Print").PerformClick()
        Assert.Empty(meldingen)
        Dim tekst = ""
        ' Printing is asynchronous, so the folder is polled up to 120 times at 500 ms, about a
        ' minute. Each new PDF is turned into text by pdftotext on standard output, and polling
        ' stops once the net amount appears.
        For i = 1 To 120
            For Each pdf In If(Directory.Exists(map), Directory.GetFiles(map, "*.pdf").Except(eerder), {})
                Using p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    tekst = p.StandardOutput.ReadToEnd
                End Using
            Next
            If tekst.Contains("2.520,00") Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(tekst.Contains("3.100,00") AndAlso tekst.Contains("2.520,00"), "No printed slip in " & map & ": " & tekst)
    End Sub

    <Fact>
    Public Sub PdfPerEmployeeIsLockedWithTheEmployeesPassword()
        ' "geheim" becomes Emp(38) for 0001 only.
        Dim pad = Werkgever("geheim")
        Printen("GetAlgemeneGegevens")
        LeesEmpStam()
        Printen("CumulatievenReserveringen")
        Printen("onderdeelKostPrijs", False)
        ' Chooses 0001's booking by its stamp, which is the period-2 booking of 29-02-2020
        ' 10:00:00.
        Printen("WensSlip", "29-02-2020 10:00:00")
        Dim specs As New List(Of objSalarisSpecificatie)
        Printen("PrintEen", specs)
        Dim map = Path.Combine(pad, "pdf") & "/"
        Directory.CreateDirectory(map)
        antwoord = "1"                                   ' file names from employer and employee number
        ' The file is named from W + employer, E + employee and P + period, which gives
        ' W001E0001P2.pdf.
        Assert.True(Printen("SaveSalarisSpecificatieAsPdf", True, specs, map, New C1.C1Preview.C1PrintDocument, True))
        Dim pdf = map & "W001E0001P2.pdf"
        ' Opening without a password must fail, while opening with "geheim" must show the one-page
        ' slip.
        Assert.ThrowsAny(Of Exception)(Sub() PdfReader.Open(pdf, PdfDocumentOpenMode.Import).Dispose())
        Using doc = PdfReader.Open(pdf, "geheim", PdfDocumentOpenMode.Import)
            Assert.Equal(1, doc.PageCount)
        End Using
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub PeriodForAllEmployeesIsMailedThroughLogiMail()
        Dim pad = Werkgever()
        Dim exe = Path.Combine(pad, "LogiMail.exe")
        ' The shell script writes the arguments it was started with to gestart.txt, so the test
        ' sees how the mailer is launched. chmod makes it executable.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & pad & "/gestart.txt""" & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Dim voorbeeld = Periode2()
        ' Period 2 has a booking for both employees, and they appear in employee-number order.
        Assert.Equal({"0001", "0002"}, Specificaties(voorbeeld).Select(Function(s) s.werkNemerNummer))

        antwoord = "1"                                   ' to each employee; names by number
        Veld(Of Button)(voorbeeld, "cmd_Email").PerformClick()
        Dim lijst As New List(Of objMailGegevens)
        ' Reads back the mail list written for the series option and the login. Each entry must
        ' carry the employee's address and an attachment that exists.
        Assert.True(New objMailGegevens().ReadFile(lijst, objMailGegevens.eOptie.SeriePrintenSlips, gebruiker.loginNaam))
        Assert.Equal({"jan@example.nl", "piet@example.nl"}, lijst.Select(Function(m) m.Email))
        Assert.All(lijst, Sub(m) Assert.True(File.Exists(m.Attachment), m.Attachment))
        ' The mailer starts asynchronously, so the test waits up to 100 × 50 ms = 5 s for its
        ' file.
        For i = 1 To 100
            If File.Exists(Path.Combine(pad, "gestart.txt")) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.Equal("SeriePrintenSlips", File.ReadAllText(Path.Combine(pad, "gestart.txt")).Trim)
        Assert.Empty(meldingen)
    End Sub

    ''' <summary>"Meer werkn.": period 2 for all employees, in the preview.</summary>
    Private Shared Function Periode2() As frm_01PrintSlipFile
        ' Sets multi-employee mode, then chooses one period, 2, on the employer options form. The
        ' timer leaves the resulting non-modal preview open.
        Printen("printVerschillendeWerkNemers", True)
        Printen("GetAlgemeneGegevens")
        Dim opties = Start(Of frm_01WerkgeverOpties)()
        Veld(Of RadioButton)(opties, "rdb_EenPeriode").Checked = True
        Veld(Of LogiSalNumberBox)(opties, "lgs_Periode").Text = "2"
        Veld(Of Button)(opties, "cmd_SalarisSpecificatie").PerformClick()
        Return Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single
    End Function

    <Fact>
    Public Sub OnePdfGetsTheEmployerPasswordAskedFor()
        Dim pad = Werkgever()
        Dim voorbeeld = Periode2()
        antwoord = "4"                                   ' one PDF with the employer's password
        ' This path is entered into the save dialog by the timer.
        bestand = Path.Combine(pad, "001Salspecs.pdf")
        Veld(Of Button)(voorbeeld, "cmd_PDF").PerformClick()
        Assert.ThrowsAny(Of Exception)(Sub() PdfReader.Open(bestand, PdfDocumentOpenMode.Import).Dispose())
        Using doc = PdfReader.Open(bestand, "wgww", PdfDocumentOpenMode.Import)
            ' Two pages, one for each employee booked in period 2.
            Assert.Equal(2, doc.PageCount)
        End Using
        ' Index 38 is the 39th line of the WG file, where the kept password is stored in quotes.
        Assert.Equal("""wgww""", File.ReadAllLines(Path.Combine(pad, "001", "001WG.dat"))(38))   ' kept: "Bewaren?"
        ' The only box is the save confirmation, and it names the password.
        Assert.StartsWith("Opgeslagen (met wachtwoord = wgww )", meldingen.Single)
    End Sub

    ''' <summary>logisal2020.exe BoekenEnPrinten wg wn date time layout login, as 013's buttons start it.</summary>
    Private Sub BoekenEnPrinten(datum As String, tijd As String)
        Printen("VanForm", "")                           ' a new process: no form to return to
        Dim start = GetType(frm_HoofdMenu).Assembly.GetType("BririLia.LogiSalStartGeneral")
        ' The argument array mirrors the command line: the exe, the action, employer 001, employee
        ' 0001, date, time, layout "101" and login "sup".
        start.GetMethod("BoekenEnPrintenActies", Alles).Invoke(Nothing, {New String() {"logisal2020.exe", "BoekenEnPrinten", "001", "0001", datum, tijd, "101", "sup"}})
        ' The picker disposes itself inside its own ShowDialog (Jumpie); Mono then keeps it as the
        ' thread's main form, which later forms' tool strips would use. The program ends here.
        Dim draad = GetType(Application).GetNestedType("MWFThread", Alles)
        draad.GetProperty("Context", Alles).SetValue(draad.GetProperty("Current", Alles).GetValue(Nothing), Nothing)
    End Sub

    <Fact>
    Public Sub CommandLineShowsTheBookedSlip()
        Werkgever()
        ' Date and time match 0001's period-1 booking. This preview is modal, so the timer
        ' captures it in getoond.
        BoekenEnPrinten("31-01-2020", "10:00:00")
        Dim spec = getoond.Single
        Assert.Equal("1", spec.periodeNummer)
        Assert.EndsWith("Netto NL91ABNA0417164300=2.450,00", Regels(spec))
        Assert.Equal("", instellingen.SlipIDPrinten)
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub ProformaShowsItsCostPriceAndRemovesTheBooking()
        Dim pad = Werkgever()
        ' The "PROFORMA" prefix before the date gives a cost-price preview. The period-1 booking
        ' is then removed from the slip file, while period 2 stays.
        BoekenEnPrinten("PROFORMA31-01-2020", "10:00:00")
        Dim spec = getoond.Single
        Assert.Equal("1", spec.periodeNummer)
        ' 2.450,00 is the net amount of the period-1 booking.
        Assert.Contains(spec.kostPrijsGegevens, Function(k) k.bedrag = "2.450,00")
        Dim slips = File.ReadAllText(Path.Combine(pad, "001", "001SL0001.dat"))
        Assert.DoesNotContain("31-01-2020 10:00:00", slips)
        Assert.Contains("29-02-2020 10:00:00", slips)
        Assert.Empty(meldingen)
    End Sub
    <Fact>
    Public Sub ProductionDatesGiveTheSlipsMadeThenAcrossEmployees()
        Werkgever()
        Printen("printVerschillendeWerkNemers", True)   ' what the picker's "Productiedatum" sets
        Dim datum = Start(Of frm_01Datum)()
        ' The dates 1 to 29 February 2020 cover the period-2 bookings of both employees, made on
        ' 29-02-2020. 0001's booking of 31-01-2020 is outside this range.
        Veld(Of LogiSalDateBox)(datum, "lgs_ProductieDatum").AddValue(New Date(2020, 2, 1), False)
        Veld(Of LogiSalDateBox)(datum, "lgs_ProductieDdTm").AddValue(New Date(2020, 2, 29), False)
        Veld(Of Button)(datum, "cmd_Selecteer").PerformClick()
        Dim lijst = Veld(Of ListView)(datum, "lvw_Slips")
        ' SubItems(1) holds the employee number, so one row is expected for each employee.
        Assert.Equal({"0001", "0002"}, lijst.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        For Each regel As ListViewItem In lijst.Items : regel.Selected = True : Next
        Veld(Of Button)(datum, "cmd_SalarisSpecificatie").PerformClick()
        Dim specs = Specificaties(Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single)
        Assert.Equal({"0001 2", "0002 2"}, specs.Select(Function(s) s.werkNemerNummer & " " & s.periodeNummer))
        ' specs(1) is 0002, whose only booking has a net amount of 1700.00.
        Assert.EndsWith("Netto NL20INGB0001234567=1.700,00", Regels(specs(1)))
        Assert.Empty(meldingen)
    End Sub

    ''' <summary>
    ''' ESS (stand-in portal on 18768) for a period of all employees: WG(40) position 35 puts the
    ''' employer on ESS, Less (Emp(41) field 10) 0001 only; their slips go zipped, the files go.
    ''' </summary>
    <Fact>
    Public Sub EssSendsTheSlipsOfTheEmployeesOnEssAndRemovesTheFiles()
        Dim pad = Werkgever()
        Dim wgBestand = Path.Combine(pad, "001", "001WG.dat"), em = Path.Combine(pad, "001", "001EM0001.dat")
        ' Index 39 is WG(40). Remove and Insert at zero-based 34 set its 35th character to "1".
        Dim r = File.ReadAllLines(wgBestand) : r(39) = r(39).Remove(34, 1).Insert(34, "1") : File.WriteAllLines(wgBestand, r)
        ' Index 40 is Emp(41), and its tenth of eleven fields is set to 1 for 0001 only.
        r = File.ReadAllLines(em) : r(40) = "0;0;0;0;0;0;0;0;0;1;0" : File.WriteAllLines(em, r)
        Assert.True(Portal.Value.IsListening)
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18768/")
        Dim api As New LessClass.Helpers.ApiHelpers
        ' The portal's store lives for the whole run, so the company is removed first and the test
        ' starts empty.
        api.GetToken() : api.DeleteCompanyHard(LogiKlantnr & ".001", "")      ' one store for all tests of this run
        Printen("printVerschillendeWerkNemers", True)      ' as the picker's "Werkgever" button sets it
        Printen("GetAlgemeneGegevens")
        Dim opties = Start(Of frm_01WerkgeverOpties)()
        Veld(Of RadioButton)(opties, "rdb_EenPeriode").Checked = True
        Veld(Of LogiSalNumberBox)(opties, "lgs_Periode").Text = "2"
        Veld(Of Button)(opties, "cmd_SalarisSpecificatie").PerformClick()
        Veld(Of Button)(Application.OpenForms.OfType(Of frm_01PrintSlipFile).Single, "cmd_Ess").PerformClick()
        Assert.Equal({"De salarisspecificaties van aangemelde werknemers zijn naar ESS verstuurd."}, meldingen)
        api.CreateCompany(LogiKlantnr & ".001", "Demo BV", "loon@demo.nl")
        api.InfoCompany(LogiKlantnr & ".001")
        ' Exactly one document must be listed, for period 2 of 2020, because only 0001 is on Less.
        Assert.Contains("""documents"":[""" & LogiKlantnr & ".001_123456782_2020_2_""]", Oude)
        ' After sending, both the temporary folder and the zip must be gone.
        Assert.False(Directory.Exists(Path.Combine(pad, "001", "ESStemp")))
        Assert.False(File.Exists(Path.Combine(pad, "001", "EssZipfile.zip")))
        api.DeleteCompanyHard(LogiKlantnr & ".001", "")
        ' Clearing the variable stops later tests from reaching this portal.
        Environment.SetEnvironmentVariable("ESS_URL", Nothing)
    End Sub
    <Fact>
    Public Sub BatchStartsTheCalculationAndThenMakesThePdfs()
        Dim pad = Werkgever()
        Dim wg = Path.Combine(pad, "001", "001WG.dat")
        Dim r = File.ReadAllLines(wg)
        ' Index 35 is WG(36), the employer's PDF folder.
        r(35) = Path.Combine(pad, "pdf") & "/"           ' WG(36): the employer's PDF folder
        File.WriteAllLines(wg, r)
        Directory.CreateDirectory(r(35))
        ' The calculation (a stand-in) books 0002's slip after a second: the PDFs wait for it.
        Dim sl = Path.Combine(pad, "001", "001SL0002.dat")
        ' 0002's slip file is hidden until the script moves it back after a second. PDFs made
        ' before that would miss 0002.
        File.Move(sl, sl & ".nieuw")
        Dim exe = Path.Combine(pad, "jalleTo.exe")
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "sleep 1; echo ""$*"" > """ & pad & "/gestart.txt""; mv """ & sl & ".nieuw"" """ & sl & """" & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Environment.CurrentDirectory = pad               ' where the preview's own export lands
        Dim kies As New frm_01EmployeeKies               ' "Start" of the picker in VBLdoen mode
        Veld(Of LogiSalNumberBox)(kies, "GPeriode").Text = "2"
        ' The private click handler is invoked directly. Its run must cover the script's start and
        ' both PDFs, because the assertions follow at once.
        GetType(frm_01EmployeeKies).GetMethod("btn_VBLdoen_Click", Alles).Invoke(kies, {Nothing, EventArgs.Empty})
        ' The script recorded that it was started with "VBLDOEN 2 001".
        Assert.Equal("VBLDOEN 2 001", File.ReadAllText(Path.Combine(pad, "gestart.txt")).Trim)
        Assert.Equal({"W001E0001P2.pdf", "W001E0002P2.pdf"}, Directory.GetFiles(r(35)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        ' The only message box is the closing "Klaar".
        Assert.Equal({"Klaar"}, meldingen)
    End Sub
End Class
