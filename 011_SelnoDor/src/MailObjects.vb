Imports System.IO

''' <summary>
''' One mail that a printing program hands to LogiMail.exe (008, frm_Mail), or one item of a series.
''' The list goes through BestandsNaam(optie, login) in Pad: the header line (employer), then per mail
''' "[mail]" and "name=value" lines. A text of several lines (BodyTekst) repeats its name on each
''' line; each attachment is a "listAttachments=" line.
''' </summary>
Public Class objMailGegevens
    ''' <summary>
    ''' What the writers and LogiMail name a job; one job's names meet in one file (BestandsNaam).
    ''' </summary>
    Public Enum eOptie
        Overig
        Batch
        JaarOpgaaf
        pdf
        eWl
        Mails
        DirectMails
        MailVoorSlipFilesAanmaken
        SeriePrintenSlips
        Slips
        MailVoorKosPrijsBespaarOpmaak
        Kostprijs
        MassaMail
        SerieJo
        JO
        SerieLa
        Labels
    End Enum

    Public Email As String = ""
    Public Onderwerp As String = ""
    Public BodyTekst As String = ""
    Public Attachment As String = ""
    Public WerkNemerNaam As String = ""
    Public WerkgeverNummer As String = ""
    Public Bedrag As String = ""
    Public BetaalKenmerk As String = ""
    Public NaamTijdvak As String = ""
    Public OntvangstBetalingUiterlijk As String = ""
    Public MailVerzonden As Boolean
    Public listAttachments As New List(Of String)

    ''' <summary>
    ''' Pad &amp; "LogiMail" &amp; job &amp; login &amp; ".tmp". The writer's name and LogiMail's name of one job give
    ''' one file: Slips (SeriePrintenSlips), Kp (SeriePrintenKostPrijs), Jo (SerieJo: 006 looks for
    ''' LogiMailJo.tmp), La (SerieLa), and Overig for a single mail (LogiMail started without keyword).
    ''' </summary>
    Public Shared Function BestandsNaam(optie As eOptie, login As String) As String
        Return Pad & "LogiMail" & Job(optie) & login & ".tmp"
    End Function

    Private Shared Function Job(optie As eOptie) As String
        Select Case optie
            Case eOptie.MailVoorSlipFilesAanmaken, eOptie.SeriePrintenSlips, eOptie.Slips : Return "Slips"
            Case eOptie.MailVoorKosPrijsBespaarOpmaak, eOptie.Kostprijs : Return "Kp"
            Case eOptie.MassaMail, eOptie.SerieJo, eOptie.JO : Return "Jo"
            Case eOptie.SerieLa, eOptie.Labels : Return "La"
            Case Else : Return "Overig"
        End Select
    End Function

    ''' <summary>
    ''' Fills list from the job's file. False when there is no file or no mail in it; a single mail
    ''' (Overig) then still gets one empty item, because LogiMail works on list(0).
    ''' </summary>
    Public Function ReadFile(list As List(Of objMailGegevens), optie As eOptie, login As String) As Boolean
        Try
            Fase = 0
            ErBnaam = BestandsNaam(optie, login)
            list.Clear()
            If File.Exists(ErBnaam) Then
                Dim m As objMailGegevens = Nothing, vorige As String = ""
                For Each regel In File.ReadAllLines(ErBnaam)
                    Dim p = regel.IndexOf("="c)
                    If regel = "[mail]" Then
                        m = New objMailGegevens : list.Add(m) : vorige = ""
                    ElseIf m IsNot Nothing AndAlso p > 0 Then
                        Dim naam = regel.Substring(0, p), waarde = regel.Substring(p + 1)
                        Dim veld = GetType(objMailGegevens).GetField(naam)
                        If naam = "listAttachments" Then
                            m.listAttachments.Add(waarde)
                        ElseIf naam = "MailVerzonden" Then
                            m.MailVerzonden = (waarde = "1")
                        ElseIf veld IsNot Nothing AndAlso veld.FieldType Is GetType(String) Then
                            ' The same name on the next line continues the text on a new line.
                            veld.SetValue(m, If(naam = vorige, CStr(veld.GetValue(m)) & Environment.NewLine, "") & waarde)
                        End If
                        vorige = naam
                    End If
                Next
            End If
            Dim gelezen = list.Count > 0
            If Not gelezen AndAlso Job(optie) = "Overig" Then list.Add(New objMailGegevens)
            Return gelezen
        Catch ex As Exception
            ErModule = "SelnoDor - objMailGegevens - ReadFile" : ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes list as the job's file (overwriting it). The first line names the employer (WgNr and
    ''' WG(1)); without WgNr, as in LogiMail writing a series back, the old first line is kept.
    ''' </summary>
    Public Sub WriteFile(list As List(Of objMailGegevens), optie As eOptie, login As String)
        Try
            Fase = 0
            ErBnaam = BestandsNaam(optie, login)
            Dim kop = Trim(WgNr & " " & Trim(WG(1)))
            If WgNr = "" AndAlso File.Exists(ErBnaam) Then kop = File.ReadLines(ErBnaam).FirstOrDefault
            Dim regels As New List(Of String) From {kop}
            For Each m In list
                regels.Add("[mail]")
                For Each veld In GetType(objMailGegevens).GetFields
                    If veld.FieldType Is GetType(String) AndAlso CStr(veld.GetValue(m)) <> "" Then
                        For Each deel In CStr(veld.GetValue(m)).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
                            regels.Add(veld.Name & "=" & deel)
                        Next
                    End If
                Next
                For Each bijlage In m.listAttachments
                    regels.Add("listAttachments=" & bijlage)
                Next
                regels.Add("MailVerzonden=" & If(m.MailVerzonden, "1", "0"))
            Next
            Fase = 10
            File.WriteAllLines(ErBnaam, regels)
        Catch ex As Exception
            ErModule = "SelnoDor - objMailGegevens - WriteFile" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Drops attachments whose file is not there (LogiMail cannot attach them); False when one was
    ''' dropped, with its name in ErBnaam.
    ''' </summary>
    Public Function CheckBijlages() As Boolean
        Dim weg = listAttachments.Where(Function(b) Not File.Exists(b)).ToList
        For Each bijlage In weg
            ErBnaam = bijlage
            listAttachments.Remove(bijlage)
        Next
        Return weg.Count = 0
    End Function
End Class

''' <summary>
''' The SMTP settings of the sender shown in LogiMail (frm_Mail keeps the senders in MailAfzs.kop
''' itself). poortIndex holds the port as typed (GPoort.Text).
''' </summary>
Public Class objMailInstellingen
    Public smtpServer As String = ""
    Public smtpGebruikersNaam As String = ""
    Public smtpWachtWoord As String = ""
    Public afzender As String = ""
    Public afzenderDisplayName As String = ""
    Public poortIndex As String = ""
    Public authenticatie As Boolean
    Public tlsStart As Boolean
    Public bcc As String = ""
    Public cc As String = ""
End Class

''' <summary>
''' The BIC of a Dutch IBAN from its bank code (characters 5-8), "" for an unknown bank or a foreign
''' IBAN. Shared, so that a caller's field that was never set (016 bicNummers) still answers.
''' </summary>
Public Class objBicNummer
    Private Shared ReadOnly banken As New Dictionary(Of String, String) From {
        {"ABNA", "ABNANL2A"}, {"ASNB", "ASNBNL21"}, {"BNGH", "BNGHNL2G"}, {"BUNQ", "BUNQNL2A"},
        {"DEUT", "DEUTNL2A"}, {"FVLB", "FVLBNL22"}, {"HAND", "HANDNL2A"}, {"INGB", "INGBNL2A"},
        {"KNAB", "KNABNL2H"}, {"NWAB", "NWABNL2G"}, {"RABO", "RABONL2U"}, {"RBRB", "RBRBNL21"},
        {"SNSB", "SNSBNL2A"}, {"TRIO", "TRIONL2U"}}

    Public Shared Function GetBicNummer(iban As String) As String
        Dim nr = (iban & "").Replace(" ", "").ToUpper
        If nr.Length < 8 OrElse Not nr.StartsWith("NL") OrElse Not banken.ContainsKey(nr.Substring(4, 4)) Then Return ""
        Return banken(nr.Substring(4, 4))
    End Function
End Class
