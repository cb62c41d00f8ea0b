Imports System.Reflection
Imports QuareNia

''' <summary>
''' LogiMail (008): the sender profile, a single mail and a series sent to a loopback SMTP listener,
''' the mail list per mode and the settings checks. Message boxes are answered (closed) and kept.
''' </summary>
Public Class MailTests
    Implements IDisposable
    ''' <summary>
    ''' Exercises the mail form in its start modes against mail-list and sender files written by the
    ''' tests, and sends to an in-process SMTP listener on the loopback interface. Start sets the
    ''' private command-line field before showing the form, and Pomp runs the message loop so that
    ''' loading, sending and the listener thread can proceed. Profiel writes the sender file that
    ''' the form reads on start. The timer closes every message box and keeps its text in meldingen
    ''' for the assertions. Dispose stops the timer, then closes all forms.
    ''' </summary>
    Private ReadOnly meldingen As New List(Of String)
    Private WithEvents beantwoord As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub beantwoord_Tick(sender As Object, e As EventArgs) Handles beantwoord.Tick
        ' Message boxes are found by type name and closed rather than answered.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
            meldingen.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
            f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        beantwoord.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form).ToList : f.Close() : Next
    End Sub

    ''' <summary>
    ''' Keeps the UI thread processing messages for ms milliseconds, waking every 10 ms; sleeping
    ''' alone would stall the form and the timer.
    ''' </summary>
    Private Shared Sub Pomp(ms As Integer)
        Dim eind = Now.AddMilliseconds(ms)
        Do While Now < eind : Application.DoEvents() : Threading.Thread.Sleep(10) : Loop
    End Sub

    ''' <summary>Opens frm_Mail as LogiMail.exe does when started with keyword modus.</summary>
    Private Shared Function Start(modus As String) As frm_Mail
        StarterAlGedaan = False
        Dim frm As New frm_Mail
        ' The mode is set before Show, because the form reads it while loading.
        GetType(frm_Mail).GetField("cmdLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, modus)
        frm.Show()
        ' Allows 300 ms for the form to load and raise its start-up messages.
        Pomp(300)
        Return frm
    End Function

    Private Shared Sub Profiel(poort As Integer, Optional server As String = "127.0.0.1", Optional afzender As String = "loon@bureau.nl", Optional auth As String = "0")
        ' A single sender line; the settings test shows the server in field 2, the sender address
        ' in field 5, authentication in field 7 and the port in field 8.
        File.WriteAllText(Pad & "MailAfzs.kop", $"Lokaal,{server},,,{afzender},Bureau,{auth},{poort},0,,,0" & vbCrLf)
    End Sub

    Private Shared Function Mail(email As String, bijlage As String) As objMailGegevens
        Return New objMailGegevens With {.Email = email, .Onderwerp = "Loonstrook", .BodyTekst = "Zie bijlage.", .Attachment = bijlage, .WerkNemerNaam = email, .WerkgeverNummer = "001"}
    End Function

    ''' <summary>A minimal SMTP server on 127.0.0.1 that keeps the DATA of each mail.</summary>
    Private Class SmtpLuisteraar
        ''' <summary>
        ''' Filled by the listener thread and read by the test; additions go under a lock on this
        ''' list.
        ''' </summary>
        Public ReadOnly Mails As New List(Of String)
        ''' <summary>
        ''' Port 0 lets the system pick a free port, which Poort reads back.
        ''' </summary>
        Private ReadOnly luister As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Public ReadOnly Property Poort As Integer
            Get
                Return CType(luister.LocalEndpoint, Net.IPEndPoint).Port
            End Get
        End Property
        Public Sub New()
            luister.Start()
            ' A background thread, so a listener still blocked in accept does not keep the test
            ' process alive.
            Dim t As New Threading.Thread(AddressOf Ontvang) With {.IsBackground = True}
            t.Start()
        End Sub
        Private Sub Ontvang()
            Do
                ' Serves one client at a time; the connection is closed when it quits or
                ' disconnects.
                Using c = luister.AcceptTcpClient(), s = c.GetStream(), r As New StreamReader(s), w As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                    w.WriteLine("220 test")
                    Dim regel = r.ReadLine
                    Do While regel IsNot Nothing AndAlso Not regel.StartsWith("QUIT")
                        ' After DATA, lines are kept until the lone dot that ends the message.
                        If regel = "DATA" Then
                            w.WriteLine("354 ga door")
                            Dim data As New Text.StringBuilder
                            regel = r.ReadLine
                            Do Until regel = "." : data.AppendLine(regel) : regel = r.ReadLine : Loop
                            SyncLock Mails : Mails.Add(data.ToString) : End SyncLock
                        End If
                        ' Acknowledges every other command, and the end of DATA, with 250.
                        w.WriteLine("250 ok")
                        regel = r.ReadLine
                    Loop
                    w.WriteLine("221 tot ziens")
                End Using
            Loop
        End Sub
    End Class

    <Fact>
    Public Sub ProfielWordtBewaardEnTeruggelezen()
        NieuwPad()
        Dim frm = Start("INSTELLINGEN")
        ' With no sender file yet, starting the settings mode announces that the first sender is
        ' being created.
        Assert.Contains("U dient uw eerste afzender aan te maken. Dat start nu.", meldingen)
        frm.LstServers.SelectedIndex = frm.LstServers.Items.IndexOf("Lokale server")
        ' Setting SelectedIndex raises no Click, so the handler is invoked by reflection to fill
        ' in the server fields.
        GetType(frm_Mail).GetMethod("LstServers_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty})
        frm.GPoort.Text = "2525"
        frm.txt_AfzEmail.Text = "loon@bureau.nl"
        ' Closing the form writes the sender file.
        frm.Close()
        Assert.StartsWith("Lokale server,127.0.0.1,,,loon@bureau.nl,,0,2525,0,", File.ReadAllText(Pad & "MailAfzs.kop"))

        ' A second start reads the saved profile back into the fields.
        frm = Start("INSTELLINGEN")
        Assert.Equal({"127.0.0.1", "2525", "loon@bureau.nl"}, {frm.txt_MailServer.Text, frm.GPoort.Text, frm.txt_AfzEmail.Text})
        frm.Close()
    End Sub

    <Fact>
    Public Sub EnkeleMailMetBijlageKomtAanEnBestandenVerdwijnen()
        NieuwPad()
        Dim smtp As New SmtpLuisteraar
        Profiel(smtp.Poort)
        Dim bijlage = Pad & "slip.pdf"
        File.WriteAllText(bijlage, "%PDF slip")
        Dim m = Mail("jan@klant.nl", "")
        m.listAttachments.Add(bijlage)
        ' The list holds one mail, which the start without a keyword reads.
        m.WriteFile(New List(Of objMailGegevens) From {m}, objMailGegevens.eOptie.pdf, gebruiker.loginNaam)
        Dim frm = Start("")
        frm.cmd_SmtpSend.PerformClick()
        Pomp(300)
        Assert.Contains("E-mail(s) is/zijn verstuurd.", meldingen)
        Dim ontvangen = Assert.Single(smtp.Mails)
        Assert.Contains("Subject: Loonstrook", ontvangen)
        Assert.Contains("To: jan@klant.nl", ontvangen)
        Assert.Contains("Zie bijlage.", ontvangen)
        Assert.Contains("filename=slip.pdf", ontvangen)
        ' After sending, both the attachment and the mail-list file are gone.
        Assert.False(File.Exists(bijlage))
        Assert.False(File.Exists(objMailGegevens.BestandsNaam(objMailGegevens.eOptie.Overig, gebruiker.loginNaam)))
    End Sub

    <Fact>
    Public Sub SerieVanDrieWordtVerstuurdEnGemarkeerd()
        NieuwPad()
        Dim smtp As New SmtpLuisteraar
        Profiel(smtp.Poort)
        Dim lijst As New List(Of objMailGegevens)
        For Each naam In {"jan", "piet", "kees"}
            File.WriteAllText(Pad & naam & ".pdf", "%PDF " & naam)
            lijst.Add(Mail(naam & "@klant.nl", Pad & naam & ".pdf"))
        Next
        ' Written under the mass-mail option, which the SERIEJO keyword reads; the subject then
        ' becomes one built from the attachment name.
        lijst(0).WriteFile(lijst, objMailGegevens.eOptie.MassaMail, gebruiker.loginNaam)
        Dim frm = Start("SERIEJO")
        ' No pause between mails, so all three arrive within the pump below.
        frm.lgs_PauzeTussenMails.Text = "0"
        frm.cmd_SmtpSend.PerformClick()
        Pomp(300)
        Assert.Equal(3, smtp.Mails.Count)
        Assert.Contains("Subject: Jaaropgaaf piet.pdf", smtp.Mails(1))
        Assert.Contains("To: piet@klant.nl", smtp.Mails(1))
        Assert.Contains("filename=piet.pdf", smtp.Mails(1))
        Dim terug As New List(Of objMailGegevens)
        ' Reading the list back shows every entry marked as sent.
        lijst(0).ReadFile(terug, objMailGegevens.eOptie.SerieJo, gebruiker.loginNaam)
        Assert.True(terug.Count = 3 AndAlso terug.All(Function(x) x.MailVerzonden))
    End Sub

    ''' <summary>What each print program writes is what LogiMail lists for its keyword.</summary>
    <Fact>
    Public Sub MaillijstWordtPerModusGelezen()
        NieuwPad()
        Profiel(25)
        ' Each keyword is paired with the option under which its list is written.
        For Each modus In {("SERIELA", objMailGegevens.eOptie.Labels), ("SERIEJO", objMailGegevens.eOptie.JO),
                           ("SERIEPRINTENSLIPS", objMailGegevens.eOptie.MailVoorSlipFilesAanmaken),
                           ("SERIEPRINTENKOSTPRIJS", objMailGegevens.eOptie.MailVoorKosPrijsBespaarOpmaak)}
            Dim lijst As New List(Of objMailGegevens) From {Mail("a@klant.nl", Pad & "a.pdf"), Mail("b@klant.nl", Pad & "b.pdf")}
            lijst(0).WriteFile(lijst, modus.Item2, gebruiker.loginNaam)
            Dim frm = Start(modus.Item1)
            ' A series shows both attachments and a list summary in the To box.
            Assert.Equal(2, frm.lsv_Bijlages.Items.Count)
            Assert.StartsWith("Lijst van", frm.txt_Aan.Text)
            frm.Close()
        Next
        Dim enkel = Mail("c@klant.nl", "")
        enkel.listAttachments.Add(Pad & "c.pdf")
        ' The Batch option is what the start without a keyword shows as one mail, with its fields
        ' filled in.
        enkel.WriteFile(New List(Of objMailGegevens) From {enkel}, objMailGegevens.eOptie.Batch, gebruiker.loginNaam)
        Dim frm1 = Start("")
        Assert.Equal({"c@klant.nl", "Loonstrook", Pad & "c.pdf"}, {frm1.txt_Aan.Text, frm1.txt_Onderwerp.Text, frm1.lsv_Bijlages.Items(0).Text})
        frm1.Close()
    End Sub

    <Fact>
    Public Sub OnvolledigeAfzenderWordtNietVerstuurd()
        NieuwPad()
        Dim smtp As New SmtpLuisteraar
        ' Each case breaks one setting: a blank server, a sender without an @, or authentication
        ' switched on with no user name.
        For Each geval In {(" ", "loon@bureau.nl", "0", "Vul de mailserver in."),
                           ("127.0.0.1", "loon", "0", "Vul een geldig e-mailadres van de afzender in."),
                           ("127.0.0.1", "loon@bureau.nl", "1", "Vul bij authenticatie de gebruikersnaam in.")}
            Profiel(smtp.Poort, geval.Item1, geval.Item2, geval.Item3)
            Dim frm = Start("")
            frm.cmd_SmtpSend.PerformClick()
            Assert.Contains(geval.Item4, meldingen)
            frm.Close()
        Next
        ' None of the refused sends reached the listener.
        Assert.Empty(smtp.Mails)
    End Sub
End Class
