Imports C1.C1Preview
Imports LS_JaarOpgaaf
Imports PdfSharp.Pdf.IO

''' <summary>
''' The annual statements (006, jaaropgaaf.exe) for employer 001 with two booked periods per
''' employee: frm_KiesWerknemer totals the slips, frm_Print shows, exports, mails and uploads them.
''' A timer answers the dialogs: message boxes Yes, input boxes and file names from antwoorden, the
''' folder choice OK (it starts in WG(36)), the PDF password form with wachtwoord; on frm_Print it
''' runs bij and closes it.
''' </summary>
Public Class AnnualStatementTests
    Implements IDisposable
    Private Shared ReadOnly Portal As New Lazy(Of Net.HttpListener)(Function() EssPortal.Portal.Start(18766))
    Private ReadOnly meldingen As New List(Of String)
    Private ReadOnly antwoorden As New Queue(Of String)
    Private wachtwoord As String = ""
    Private bijPrint As Action(Of Form)
    Private pad As String
    Private WithEvents klok As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub klok_Tick(sender As Object, e As EventArgs) Handles klok.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If f.IsDisposed OrElse Not f.Visible Then Continue For
            Dim dialoog = f.GetType.GetField("owner", Alles)?.GetValue(f)
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                meldingen.Add(CStr(f.GetType.GetField("msgbox_text", Alles).GetValue(f)))
                f.DialogResult = DialogResult.Yes
            ElseIf TypeOf f Is InputBox AndAlso CStr(f.Tag) <> Veld(Of Label)(f, "lblPrompt").Text Then
                f.Tag = Veld(Of Label)(f, "lblPrompt").Text              ' one answer per question (one box may ask two)
                Veld(Of TextBox)(f, "txtAntwoord").Text = antwoorden.Dequeue
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf dialoog Is FolderBrowserDialog Then
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf dialoog Is FileDialog Then
                Dim velden = Onder(f)
                velden.OfType(Of ComboBox).First(Function(c) c.Text = CType(dialoog, FileDialog).FileName).Text = antwoorden.Dequeue
                velden.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            ElseIf f.Name = "frm_PdfWachtwoord" Then
                Veld(Of TextBox)(f, "txtWw").Text = wachtwoord
                Veld(Of CheckBox)(f, "chkOpslaan").Checked = True
                Veld(Of Button)(f, "cmd_OkKlein").PerformClick()
            ElseIf TypeOf f Is frm_Print AndAlso bijPrint IsNot Nothing Then
                ' Outside this tick, so that the timer also answers the dialogs that bij opens.
                Dim bij = bijPrint
                bijPrint = Nothing
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    bij(f)
                                                    f.Close()
                                                End Sub))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).Reverse.ToList
            If Not f.IsDisposed Then f.Close()
        Next
        klok.Dispose()
        Environment.SetEnvironmentVariable("ESS_URL", Nothing)
    End Sub

    ''' <summary>
    ''' Employer 001 (WG(10) an address, WG(36) its PDF folder, ESS on in WG(40)) with wage codes 101
    ''' travel (J at 20), 102 expenses (J at 19), 103 child care (K at 28), 104 car (A), 105 own car
    ''' contribution (E); 0001 with e-mail, PDF password jan and ESS, 0002 without.
    ''' </summary>
    Private Sub Werkgever()
        pad = NieuwPad()
        StarterAlGedaan = False : quitingApplication = False
        Vlaggen()
        Directory.CreateDirectory(Path.Combine(pad, "pdf"))
        Wijzig("001WG.dat", Sub(r)
                                 r(9) = "loon@demo.nl" : r(35) = Path.Combine(pad, "pdf") & "/"
                                 r(39) = r(39).Substring(0, 34) & "1" & r(39).Substring(35)
                             End Sub)
        Dim kode = Function(nr As Integer, pos As Integer, c As Char) nr & ";Kode;1;" & New String("0"c, pos) & c & New String("0"c, 29 - pos) & ";0;0;0;0"
        Wijzig("001LK.dat", Sub(r)
                                 r(1) = kode(101, 19, "J"c) : r(2) = kode(102, 18, "J"c) : r(3) = kode(103, 27, "K"c)
                                 r(4) = kode(104, 27, "A"c) : r(5) = kode(105, 27, "E"c)
                             End Sub)
        Wijzig("001EM0001.dat", Sub(r)
                                     r(25) = "jan@example.nl" : r(37) = "jan" : r(40) = "0;0;0;0;0;0;0;0;0;1;0"
                                 End Sub)
        WgNr = "001"
    End Sub

    ''' <summary>The choices frm_KiesWerknemer keeps in its module (a new program start has them off).</summary>
    Private Shared Sub Vlaggen()
        For Each vlag In {"NulOverslaan", "alleenZonderEmail", "VlgsModel", "EssAan"}
            GetType(frm_Print).Assembly.GetType("LS_JaarOpgaaf.JaarOpgaafGeneral").GetField(vlag).SetValue(Nothing, False)
        Next
    End Sub

    Private Sub Wijzig(bestand As String, wijziging As Action(Of String()))
        Dim naam = Path.Combine(pad, "001", bestand)
        Dim r = File.ReadAllLines(naam)
        wijziging(r)
        File.WriteAllLines(naam, r)
    End Sub

    ''' <summary>Two periods for each employee, as 013 books them; see Boek.</summary>
    Private Sub Jaar()
        Werkgever()
        Boek("0001", "3000", "1111", "100;;3000", "101;;40", "410;3000;-550.40", "701;3000;201;6.70;WNSZVW*", "702;3000;30.10;1.00;WNSWA*")
        Boek("0001", "3100", "1111", "100;;3100", "101;;40", "410;3100;-580.35", "701;3100;207.70;6.70;WNSZVW*", "702;3100;31;1.00;WNSWA*")
        For i = 1 To 2
            Boek("0002", "2000.50", "1111", "100;;2000.50", "410;2000.50;-300", "701;2000.50;134.05;6.70;WNSZVW*", "702;2000.50;20;1.00;WNSWA*")
        Next
    End Sub

    ''' <summary>
    ''' One slip after those in emp's slip file: rows 1-19 the head (SL(5,1) work credit 250, SL(6,5)
    ''' the wage, SL(19,2) the insurance flags), then the lines and EINDESLIP.
    ''' </summary>
    Private Shared Sub Boek(emp As String, loon As String, vlaggen As String, ParamArray regels As String())
        Dim r = If(LeesSlipFile("001", emp), lsfLaatste, 0)
        Dim kop = {"STARTSLIP;1;31/01/2020;;1", "", "", "", "250", ";;;;" & loon, "", "", "", "", "", "", "", "", "", "", "", "", ";" & vlaggen}
        For Each regel In kop.Concat(regels).Concat({"EINDESLIP"})
            r += 1
            Dim v = regel.Split(";"c)
            For k = 1 To Slipvelden : lsf(r, k) = If(k <= v.Length, v(k - 1), "") : Next
        Next
        lsfLaatste = r
        SchrijfSlipFile("001", emp)
    End Sub

    ''' <summary>The program's own (default) frm_KiesWerknemer, which frm_Print shows again.</summary>
    Private Shared Function Kiezer() As frm_KiesWerknemer
        Dim forms = GetType(frm_Print).Assembly.GetType("LS_JaarOpgaaf.My.MyProject").GetProperty("Forms", Alles).GetValue(Nothing)
        Return CType(forms.GetType.GetProperty("frm_KiesWerknemer").GetValue(forms), frm_KiesWerknemer)
    End Function

    ''' <summary>
    ''' frm_KiesWerknemer: zet, then knop; bij runs on the frm_Print it opens. Returns the amounts
    ''' shown per statement (the rows of each JaarOpgave table) and the statements themselves.
    ''' </summary>
    Private Function Kies(knop As String, Optional zet As Action(Of frm_KiesWerknemer) = Nothing, Optional bij As Action(Of Form) = Nothing) As (getoond As List(Of String), opgaves As List(Of objJaarOpgave))
        Dim keuze = Kiezer()
        keuze.Show()
        GetType(Form).GetMethod("OnActivated", Alles).Invoke(keuze, {EventArgs.Empty})   ' Xvfb has no window manager to activate it
        Application.DoEvents()
        zet?.Invoke(keuze)
        Dim getoond As New List(Of String), opgaves As New List(Of objJaarOpgave)
        bijPrint = Sub(p)
                       For Each tabel In Veld(Of C1PrintDocument)(p, "report").Body.Children.OfType(Of RenderTable).Where(Function(t) t.Name.StartsWith("JaarOpgave"))
                           getoond.Add(String.Join("|", Enumerable.Range(0, 11).Select(Function(i) tabel.Cells(i * 2, 1).Text)))
                       Next
                       Dim een = Veld(Of objJaarOpgave)(p, "jaarOpgave")
                       opgaves.AddRange(If(een IsNot Nothing, {een}, Veld(Of List(Of objJaarOpgave))(p, "listJaarOpgaves")))
                       bij?.Invoke(p)
                   End Sub
        Veld(Of Button)(keuze, knop).PerformClick()
        Assert.Null(bijPrint)
        Return (getoond, opgaves)
    End Function

    Private Shared Sub Klik(frm As Form, knop As String)
        Veld(Of Button)(frm, knop).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Opent(pdf As String, ww As String) As Boolean
        Try
            Using doc = PdfReader.Open(pdf, ww, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                Return doc.PageCount > 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Stands in for LogiMail.exe: a script that notes its arguments in gestart.txt.</summary>
    Private Function LogiMail() As String
        Dim exe = Path.Combine(pad, "LogiMail.exe"), gestart = Path.Combine(pad, "gestart.txt")
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & gestart & """" & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Return gestart
    End Function

    Private Shared Function Gestart(bestand As String) As String
        For i = 1 To 100
            If File.Exists(bestand) AndAlso File.ReadAllText(bestand) <> "" Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return File.ReadAllText(bestand).Trim
    End Function

    ' ---------- job 1: frm_KiesWerknemer ----------

    <Fact>
    Public Sub OneEmployeeAndAllEmployeesShowTheSumsOfTheBookings()
        Jaar()
        ' Wage, withheld tax, work credit, life course, Zvw wage, Zvw premium, employer's social
        ' charges, expenses, travel, car, own contribution.
        Dim jan = "6.100|1.131|500|0|6.100|409|62|0|80|0|0", piet = "4.001|600|500|0|4.001|269|40|0|0|0|0"
        Dim een = Kies("cmd_Print")
        Assert.Equal({jan}, een.getoond)
        Assert.Equal(0, een.opgaves.Single.Ess)                      ' 0001 is on ESS, the option is off at the start
        Dim alle = Kies("cmd_PrintAll")
        Assert.Equal({jan, piet}, alle.getoond)
        Assert.Equal({1, 0}, alle.opgaves.Select(Function(o) o.Ess))   ' frm_Print found ESS on for 001
        Assert.Equal({"001wn0001", "001wn0002"}, alle.opgaves.Select(Function(o) o.werkNemerLoonNummer))
        Assert.Equal({"0002"}, Kies("cmd_Print", Sub(k) Veld(Of ListBox)(k, "lst_WerkNemers").SelectedIndex = 1).opgaves.Select(Function(o) o.werkNemerNummer))
        Assert.Empty(meldingen)
    End Sub

    ' ---------- job 2: frm_Print ----------

    <Fact>
    Public Sub PdfInItsFiveModesCarriesThePasswords()
        Jaar()
        Dim map = Path.Combine(pad, "pdf") & "/"
        wachtwoord = "wg"
        For Each keus In {"4", map & "alle-ww.pdf", "2", "4", "1", "1", "3", "5", "5", map & "alle.pdf"}
            antwoorden.Enqueue(keus)
        Next
        Kies("cmd_PrintAll", bij:=Sub(p)
                                      For i = 1 To 5 : Klik(p, "cmd_PDF") : Next
                                  End Sub)
        Assert.Empty(antwoorden)
        LeesWgStam()
        Assert.Equal("wg", WG(39))                                   ' saved from the password form
        Assert.True(Opent(map & "alle-ww.pdf", "wg") AndAlso Not Opent(map & "alle-ww.pdf", ""))
        Assert.True(Opent(map & "alle.pdf", ""))
        Assert.True(Opent(map & "Jopg2020-0002-Pietersen, P-P.pdf", "wg") AndAlso Not Opent(map & "Jopg2020-0002-Pietersen, P-P.pdf", ""))
        Assert.True(Opent(map & "Jopg2020-W001E0001.pdf", "jan") AndAlso Not Opent(map & "Jopg2020-W001E0001.pdf", ""))
        Assert.True(Opent(map & "Jopg2020-W001E0002.pdf", ""))
        Assert.True(Opent(map & "Jopg2020-0002-111222333.pdf", ""))
        Assert.Equal(8, Directory.GetFiles(map, "*.pdf").Length)
        Assert.Equal(5, meldingen.Count)                             ' one "opgeslagen" per mode
    End Sub

    <Fact>
    Public Sub MailPerEmployeeReachesLogiMailAndTheMailListStartsItAgain()
        Jaar()
        Dim start = LogiMail()
        antwoorden.Enqueue("1") : antwoorden.Enqueue("1")          ' to each employee; names by number
        Kies("cmd_PrintAll", bij:=Sub(p) Klik(p, "cmd_Email"))
        Assert.Equal("SerieJo", Gestart(start))
        Dim lijst As New List(Of objMailGegevens)
        Assert.True(New objMailGegevens().ReadFile(lijst, objMailGegevens.eOptie.SerieJo, gebruiker.loginNaam))
        Assert.Equal({"jan@example.nl", ""}, lijst.Select(Function(m) m.Email))
        Assert.True(Opent(lijst(0).Attachment, "jan") AndAlso Not Opent(lijst(0).Attachment, ""))
        Assert.True(Opent(lijst(1).Attachment, ""))

        Kiezer().Close()
        File.Delete(start)
        Dim keuze = Kiezer()
        keuze.Show()
        Assert.True(Veld(Of Button)(keuze, "cmd_MailLijst").Visible)
        Klik(keuze, "cmd_MailLijst")
        Assert.Equal("SerieJo", Gestart(start))
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub EssUploadTakesTheStatementsOfTheEmployeesOnEss()
        Jaar()
        Assert.True(Portal.Value.IsListening)
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18766/")
        Kies("cmd_PrintAll", bij:=Sub(p) Klik(p, "cmd_Ess"))
        Assert.Contains("naar ESS verstuurd", meldingen.Single)
        Dim api As New LessClass.Helpers.ApiHelpers
        api.GetToken()
        api.CreateCompany(LogiKlantnr & ".001", "Demo BV", "loon@demo.nl")
        api.InfoCompany(LogiKlantnr & ".001")
        Assert.Contains("""documents"":[""" & LogiKlantnr & ".001_123456782_2020_1_01""]", Oude)
        Assert.False(File.Exists(Path.Combine(pad, "001", "EssZipfile.zip")))
    End Sub

    ' ---------- the year totalling rules ----------

    ''' <summary>
    ''' The master record seeds the wage (Emp(125)); the flags of SL(19,2) decide which slips count
    ''' for tax and Zvw; code 401 adds to the Zvw wage; the wage codes route by their LK letters;
    ''' amounts round down, withheld tax and own contribution up.
    ''' </summary>
    <Fact>
    Public Sub YearTotalsFollowTheFlagsCodesAndRounding()
        Werkgever()
        Wijzig("001EM0001.dat", Sub(r)
                                     r(124) = "200" : r(140) = "12.40"           ' Emp(141): master amount of slot 11, WNSWE*
                                 End Sub)
        Boek("0001", "1000.60", "101", "410;1000.60;-100.10", "102;;25.90", "103;;10.50", "104;;300.70", "105;;-50.20")
        Boek("0001", "500.20", "100", "410;500.20;-50.05", "401;;99.99")
        Dim o = Kies("cmd_Print").opgaves.Single
        Assert.Equal({1700.0, 151, 1100, 25, 10, 300, 51, 13}, {o.loonVoorloonHeffing, o.ingehoudenLoonHeffing, o.loonVoorZvw,
                     o.algemeneOnkostenvergoeding, o.kinderOpvangVergoeding, o.autoZaak, o.autoEigenBijdrage, o.socialeLastenWgDeel})
        Assert.Empty(meldingen)
    End Sub

    <Fact>
    Public Sub AllEmployeesCanBeLimitedToThoseWithWageOrWithoutEmail()
        Werkgever()
        Boek("0001", "1000", "111", "410;1000;-100")
        Assert.Equal({"0001"}, Kies("cmd_PrintAll", Sub(k) Veld(Of CheckBox)(k, "chk_NulOverslaan").Checked = True).opgaves.Select(Function(o) o.werkNemerNummer))
        Assert.Equal({"0001", "0002"}, Kies("cmd_PrintAll", Sub(k) Veld(Of CheckBox)(k, "chk_NulOverslaan").Checked = False).opgaves.Select(Function(o) o.werkNemerNummer))
        Kiezer().Close()
        Vlaggen()
        Dim zonder = Kies("cmd_PrintAll", Sub(k) Veld(Of CheckBox)(k, "chk_AlleenZonderEmail").Checked = True).opgaves.Single
        Assert.Equal({"0002", "loon@demo.nl"}, {zonder.werkNemerNummer, zonder.werkNemerEmail})
        Assert.Empty(meldingen)
    End Sub
End Class
