' Holds the program's shared state as module-wide fields and the helpers that start it up and
' report its errors. StartAltijd resolves the data folder, reads the settings, fills AP from
' algperc.fix, sets the year and derives a customer number from the licence key. ControleerSleutel
' then checks that key against the office name, using offsets from AP(30) to AP(32), so
' LeesAlgpercFix must run before it. Most routines set Fase, ErModule and ErBnaam before risky
' steps, and their Catch blocks hand over to ErPres, which shows that context with the error and
' closes the application. Other helpers convert values to Ja/Nee, pad text, round or truncate
' amounts, test the pension date of the current employee in Emp, and find the highest period in
' lsf.
Imports System.IO
Imports System.Management
Imports C1.Win.C1Report
Imports LogiSal.GeneralFunctions

Partial Public Class GeneralFunctions
    Public Const onlineHelpPad As String = "https://support.renvofen.example/kennisbank/"
    ''' <summary>
    ''' Current year, copied from AP(33) in StartAltijd and appended to applicationTitle.
    ''' </summary>
    Public Shared ditJaar As Integer
    Public Shared LftEindMnd As Integer
    Public Shared LftBeginMnd As Integer
    Public Shared SlLaatste As Integer
    Public Shared LvpLaatste As Integer
    Public Shared VPCodeAard As Integer
    Public Shared BerLaatste As Integer
    Public Shared CaoLaatste As Integer
    Public Shared NatnLaatste As Integer
    ''' <summary>
    ''' ErBnaam, ErModule and Fase are diagnostic context: callers overwrite them as they go, and
    ''' ErPres prints whatever values they hold when an error arrives.
    ''' </summary>
    Public Shared ErBnaam As String
    Public Shared Result As DialogResult
    Public Shared Resp As MsgBoxResult
    Public Shared ErModule As String
    Public Shared Fase As Integer
    ''' <summary>
    ''' Data folder prefix, joined directly to file names such as "algperc.fix"; StartAltijd fills
    ''' it only while it is still Nothing.
    ''' </summary>
    Public Shared Pad As String
    Public Shared FN As Integer
    Public Shared TC As String
    Public Shared LI As String
    Public Shared Fout As Integer
    Public Shared Status As String
    Public Shared Getal As Double
    Public Shared Getal2 As Double
    Public Shared DemoVersie As Boolean
    Public Shared emailGemaakt As Boolean
    Public Shared emailTo As String
    Public Shared emailOnderwerp As String
    Public Shared emailBnaam As String
    Public Shared emailStatus As String
    Public Shared WGDexlaatste As Integer
    Public Shared WgNr As String
    Public Shared SectorID As String
    Public Shared SectorWhk As String
    Public Shared EmpLaatste As Integer
    Public Shared EmpNr As String
    Public Shared EmpNaam As String
    Public Shared Leeftijd As Integer
    Public Shared Lft0101 As Integer
    Public Shared verjaard As Integer
    Public Shared lsfLaatste As Integer
    Public Shared V As Integer
    Public Shared H As Integer
    Public Shared BoeknEind As Boolean
    ''' <summary>
    ''' Scratch text: BepaalKlantnr leaves the customer number here and ControleerSleutel then
    ''' overwrites it with the version digits.
    ''' </summary>
    Public Shared Oude As String
    Public Shared UniekePeriode As Boolean
    ''' <summary>
    ''' Result of BepaalHoogstePeriode; it stays 0 when lsf holds fewer than two rows.
    ''' </summary>
    Public Shared HoogstePeriode As Integer
    Public Shared WlkLaatste As Integer
    Public Shared OEDlaatste As Integer
    Public Shared FM As String
    Public Shared Bulken As Boolean
    Public Shared CBO As Integer
    Public Shared Bnaam As String
    Public Shared VorigeWG As String
    Public Shared Kpos As Integer
    Public Shared Lpos As Integer
    Public Shared StarterAlGedaan As Boolean
    Public Const Slipvelden As Integer = 15
    Public Shared LogiKlantnr As String
    Public Shared LessFoutMelding As String
    Public Shared LessFoutnr As Integer
    Public Shared Sectlaatste As Integer
    Public Shared SV(200) As String
    Public Shared quitingApplication As Boolean = False
    Public Shared applicationTitle As String = "LogiSal"
    ''' <summary>
    ''' Key value that ControleerSleutel compares against to switch DemoVersie on; such a key still
    ''' goes through the full check.
    ''' </summary>
    Public Shared demoSleutel As String = "2097-3M68-59W7-848D-11X9"
    Public Shared lvp6(1000, 24) As String
    Public Shared LicGeg(100) As String
    Public Shared InstelKopGelezen As Boolean = False
    Public Shared OriEmp(211) As String
    Public Shared Ber(1500000) As String
    Public Shared Cao(2000) As String
    Public Shared Natn(300) As String
    Public Shared MinLoon(200) As Double
    Public Shared DagenFix(100) As String
    ''' <summary>
    ''' Filled one value per line of algperc.fix starting at index 1, so AP(0) is never written;
    ''' index 33 holds the year and 30 to 32 hold the key offsets.
    ''' </summary>
    Public Shared AP(210) As Double
    Public Shared LP(100) As Double
    Public Shared WGdex(1000) As String
    Public Shared WG(950) As String
    Public Shared Afd(100) As String
    Public Shared BHP(50) As String
    Public Shared ResStam(9, 30) As String
    Public Shared LK(8, 100) As String
    Public Shared EmpDex(10000) As String
    ''' <summary>
    ''' Record of the current employee; this file reads Emp(10) as the birth date and Emp(14) as the
    ''' default comparison date.
    ''' </summary>
    Public Shared Emp(211) As String
    Public Shared sociaalInformatie As sSociaalInformatie
    Public Shared olpInformatie As sOlpInformatie
    ''' <summary>
    ''' Rows of slip records indexed (row, column); BepaalHoogstePeriode treats column 1 as the
    ''' record type and column 2 as the period number.
    ''' </summary>
    Public Shared lsf(10000, 15) As String
    Public Shared SL(150, 15) As String
    Public Shared Wlk(4, 30) As String
    Public Shared OrigEDex(10000) As String
    Public Shared BpBp(1400, 7) As Double
    Public Shared TabelBB(20, 7) As Double
    Public Shared lpC(100) As Double
    Public Shared lpB(100) As Double
    Public Shared lpA(100) As Double
    Public Shared Kop(6) As String
    Public Shared LO(6010) As String
    ''' <summary>
    ''' Read once when the class initialises, so later culture changes in the running application do
    ''' not change it.
    ''' </summary>
    Private Shared decimalSeperator As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public Shared instellingen As New objInstellingen
    Public Shared gebruiker As New objUser
    Public Shared Sectoren(100) As String

    ''' <summary>
    ''' The Boolean overload returns "Ja" only for True.
    ''' </summary>
    Public Shared Function ConvertToJaNee(ByVal value As Boolean) As String
        Try
            If value = True Then Return "Ja"
            Return "Nee"
        Catch ex As Exception
            MessageBox.Show("GeneralFunctions - ConvertToJaNee Boolean " & Environment.NewLine & ex.Message)
        End Try
    End Function
    Public Shared Function ConvertToJaNee(ByVal value As String) As String
        Try
            ' Accepts "j" in either case or "1"; any other text gives "Nee". A Nothing value makes
            ' ToLower throw, so the message box is shown and the function returns Nothing.
            If value.ToLower = "j" Or value = "1" Then Return "Ja"
            Return "Nee"
        Catch ex As Exception
            MessageBox.Show("GeneralFunctions - ConvertToJaNee String " & Environment.NewLine & ex.Message)
        End Try
    End Function
    Public Shared Function ConvertToJaNee(ByVal value As Integer) As String
        Try
            ' Only 1 gives "Ja"; 0, negatives and every other number give "Nee".
            If value = 1 Then Return "Ja"
            If value = 0 Then Return "Nee"
            Return "Nee"
        Catch ex As Exception
            MessageBox.Show("GeneralFunctions - ConvertToJaNee Value " & Environment.NewLine & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Pads WithString with Character up to MaxLength, at the start, at the end or at a 1-based
    ''' Position; Nothing is treated as an empty string.
    ''' </summary>
    Public Shared Function AddCharToString(WithString As String, Character As String, MaxLength As Integer, Optional startPosition As StartPosition = StartPosition.ToEnd, Optional Position As Integer = Nothing) As String
        Try
            ErBnaam = WithString
            Fase = 0
            If WithString = Nothing Then WithString = ""

            Select Case startPosition
                Case StartPosition.ToStart
                    Fase = 3
                    ' A multi-character Character can overshoot MaxLength, which is why the trim
                    ' below follows. Example: "7" padded with "0" to 3 becomes "007".
                    While WithString.Length < MaxLength
                        WithString = Character & WithString
                    End While
                    If WithString.Length > MaxLength Then
                        ' Keeps the rightmost MaxLength characters, so an overlong input loses its
                        ' leading characters.
                        WithString = WithString.Substring(WithString.Length - MaxLength)
                    End If
                Case StartPosition.ToEnd
                    Fase = 6
                    While WithString.Length < MaxLength
                        WithString = WithString & Character
                    End While
                    If WithString.Length > MaxLength Then
                        ' Keeps the leftmost MaxLength characters.
                        WithString = WithString.Substring(0, MaxLength)
                    End If
                Case StartPosition.ToUserposition
                    Fase = 9
                    While WithString.Length < MaxLength
                        ' Inserts before Position and then moves Position past the new text, so
                        ' repeated inserts stack up. Example: "1234", "-", 6, Position 3 gives
                        ' "12-34" and then "12--34". This branch does not trim a string that is
                        ' already MaxLength or longer.
                        WithString = WithString.Substring(0, Position - 1) & Character & WithString.Substring(Position - 1)
                        Position += Character.Length
                    End While
            End Select

            Fase = 13
            AddCharToString = WithString

        Catch ex As Exception
            ErModule = "GeneralFunctions - AddCharToString"
            ErPres()
            ' ErPres has normally closed the application by this point; the empty string only
            ' satisfies the function's return.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Builds a Dutch error report and then exits the whole application, so no caller continues
    ''' after it. VB sets the Err object when a Catch block is entered, so Err.Number and
    ''' Err.Description describe the exception the caller just caught.
    ''' </summary>
    Public Shared Sub ErPres()
        Try
            Dim B As String
            ' Err.Number picks one of several explanatory texts; every other number falls through
            ' to the generic sentence.
            If Err.Number = 7 Or Err.Number = 372 Then
                B = "Err. " & Str(Err.Number) & " .Er zijn onvoldoende systeembronnen beschikbaar om dit programma te starten."
                B = B & vbCr
                B = B & "Sluit de pc en start haar opnieuw op."
            ElseIf Err.Number = 13 Then
                B = "Er is een onverwachte fout opgetreden."
                B = B & vbCr
                B = B & "Deze fout kan betekenen dat uw landinstellingen (country) niet goed staan."
                B = B & vbCr
                B = B & "https://www.logisal.example/html/helpdesk/Uw_instellingen.htm"
                B = B & vbCr
            ElseIf Err.Number = 68 Then
                B = "Er is een onverwachte fout opgetreden."
                B = B & vbCr
                B = B & "Deze fout geeft aan dat de logische eenheid niet beschikbaar is."
                B = B & vbCr
                B = B & "Probeer een andere logische eenheid."
                B = B & vbCr
                B = B & "Dit programma-onderdeel wordt afgesloten. De module is NIET uitgevoerd."
            ElseIf Err.Number = 70 Then
                B = "Er is een onverwachte fout opgetreden."
                B = B & vbCr
                B = B & "Deze fout geeft aan dat geen toegang verkregen wordt."
                B = B & vbCr
                B = B & "Een bestand kan reeds in gebruik zijn of u heeft geen rechten."
                B = B & vbCr
                B = B & "Dit programma-onderdeel wordt afgesloten. De module is NIET uitgevoerd."
            ElseIf Err.Number = 75 Then
                B = "Er is een onverwachte fout opgetreden."
                B = B & vbCr
                B = B & "Deze fout geeft aan dat geen toegang verkregen wordt tot een pad of bestand."
                B = B & vbCr
                B = B & "Sluit uw PC af en start haar opnieuw op. Doe deze module daarna nog eens."
            ElseIf Err.Number = 380 Then
                B = "Er is een onverwachte fout opgetreden. Dit onderdeel wordt afgesloten."
                B = B & vbCr
                B = B & "Dit kan liggen aan een printerinstelling. Ga eerst naar menu Instellingen > Printer (standaard) en stel de printer in. "
                B = B & vbCr
                B = B & "Probeer daarna Beheer > Reorganiseren Bestanden."
            Else
                B = "Er is een onverwachte fout opgetreden."
            End If
            B = B & vbCr
            ' The context lines come from the shared fields ErModule, Fase and ErBnaam, so they
            ' show whatever the failing routine last set.
            B = B & "Fout       : " & Str(Err.Number) & " : " & Err.Description
            B = B & vbCr
            B = B & "Module  : " & ErModule
            B = B & vbCr
            B = B & "Fase      : " & Str(Fase)
            B = B & vbCr
            B = B & "Bestand : " & ErBnaam
            B = B & vbCr
            B = B & "Versie  : " & instellingen.versieNummer
            B = B & vbCr & vbCr
            B = B & "Doe eerst een UPDATE en daarna Beheer > Reorganiseren en probeer het dan nog een keer."
            B = B & vbCr
            B = B & "Als het probleem blijft kijkt u op https://www.renvofen.example/support"
            B = B & vbCr
            MessageBox.Show(B, "LogiSal Foutmelding")
            Application.Exit()
        Catch ex As Exception
            MessageBox.Show("GeneralFunctions - Erpres " & Environment.NewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Startup sequence. The order matters: Pad must be known before files are read, and AP must be
    ''' loaded before ditJaar and the key offsets are used.
    ''' </summary>
    Public Shared Sub StartAltijd()
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 10
            If Pad = Nothing Then
                ' If no start directory can be found the application is quit instead of reading
                ' files from an unknown folder.
                If Not GetStartDirectory() Then
                    QuitApplication()
                End If
            End If
            Fase = 20
            gebruiker.ReadFile(instellingen, "")
            ' Any office name that contains "DEMONSTRATIE", in any case, turns on demo mode.
            If instellingen.naamKantoor.ToUpper.IndexOf("DEMONSTRATIE") <> -1 Then
                DemoVersie = True
            End If
            ' Pads the option string with "0" until it is at least 13 characters, so missing
            ' options read as "0".
            While instellingen.opties.Length < 13
                instellingen.opties &= "0"
            End While
            Fase = 30
            LeesWgDex()
            Fase = 40
            LeesAlgpercFix()
            ' Depends on LeesAlgpercFix having filled AP. The Double is converted implicitly to
            ' Integer, so a fractional value is rounded.
            ditJaar = AP(33)
            Fase = 50
            applicationTitle &= ditJaar.ToString
            Fase = 60
            BepaalKlantnr()

        Catch ex As Exception
            ErModule = "GeneralFunctions - StartAltijd"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Derives LogiKlantnr as "1" followed by up to four digits. Each digit is found from the key
    ''' characters at zero-based indexes 6, 12, 18 and 22.
    ''' </summary>
    Public Shared Sub BepaalKlantnr()
        Try
            Dim VolgNr = "AWBMNFQXYD"
            Dim Foutjes As Boolean = False : Dim xpos = 0 : Dim tekst = ""
            LogiKlantnr = "1"
            tekst = instellingen.sleutel.Substring(6, 1)
            ' InStr is 1-based, so a character at position p of the ten-character table yields
            ' digit p−1; for example, the third character gives 2.
            xpos = InStr(VolgNr, tekst)
            If xpos > 0 Then
                LogiKlantnr &= (xpos - 1).ToString
            Else
                ' A character missing from the table adds no digit and only sets Foutjes, so the
                ' number can come out shorter. A key shorter than 23 characters makes Substring
                ' throw, which leads to ErPres.
                Foutjes = True
            End If
            tekst = instellingen.sleutel.Substring(12, 1)
            xpos = InStr(VolgNr, tekst)
            If xpos > 0 Then
                LogiKlantnr &= (xpos - 1).ToString
            Else
                Foutjes = True
            End If
            tekst = instellingen.sleutel.Substring(18, 1)
            xpos = InStr(VolgNr, tekst)
            If xpos > 0 Then
                LogiKlantnr &= (xpos - 1).ToString
            Else
                Foutjes = True
            End If
            tekst = instellingen.sleutel.Substring(22, 1)
            xpos = InStr(VolgNr, tekst)
            If xpos > 0 Then
                LogiKlantnr &= (xpos - 1).ToString
            Else
                Foutjes = True
            End If
            Oude = LogiKlantnr
            If Foutjes Then
                ' Foutjes has no other effect; it only leaves Fase at 123.
                Fase = 123
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - Bepaalklantnr"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Reads algperc.fix line by line into AP(1), AP(2) and so on. Val takes the leading number on
    ''' each line, always with '.' as the decimal point, and gives 0 for non-numeric lines.
    ''' </summary>
    Public Shared Sub LeesAlgpercFix()
        Try
            Fase = 0
            ErBnaam = Pad & "algperc.fix"
            Dim xTekstregel As String
            Dim xControleTeller As Integer
            Using reader As New StreamReader(ErBnaam)
                While Not reader.EndOfStream
                    xControleTeller += 1
                    xTekstregel = reader.ReadLine()
                    ' More than 210 lines would run past the bounds of AP and end in ErPres.
                    AP(xControleTeller) = Val(xTekstregel)
                End While
            End Using


        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesAlgPercFix"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the pension date derived from the birth date Emp(10) lies strictly
    ''' before Vergelijkdatum, which defaults to Emp(14). "00/00/0000" or a date that does not parse
    ''' gives False.
    ''' </summary>
    Public Shared Function AowerBijInDienst(Optional Vergelijkdatum As String = "") As Boolean
        Dim R As Boolean = False
        Try
            Fase = 2
            If Vergelijkdatum = "" Then Vergelijkdatum = Emp(14)
            If Vergelijkdatum <> "00/00/0000" Then
                If IsDate(Vergelijkdatum) Then
                    Fase = 4
                    Dim DitDag As Date = Date.Parse(Vergelijkdatum)
                    Dim GbDatum As Date = Date.Parse(Emp(10))
                    Dim Overig As Date = Date.Parse(Emp(10))
                    ' The default of 65 years is overwritten in every branch below.
                    Dim AowDatum As Date = Overig.AddYears(65)
                    ' Birth-date bands add 65 or 66 years plus a number of months, and later
                    ' births get 67. Example: born in 1960, the Else branch gives the 67th
                    ' birthday. The three bands between January 1953 and September 1955 all add 66
                    ' years and 4 months.
                    If GbDatum.Year <= 1947 Then
                        AowDatum = Overig.AddYears(65)
                    ElseIf GbDatum >= Date.Parse("01/01/1948") And GbDatum < Date.Parse("01/12/1948") Then
                        AowDatum = Overig.AddYears(65) : AowDatum = AowDatum.AddMonths(1)
                    ElseIf GbDatum >= Date.Parse("01/12/1948") And GbDatum < Date.Parse("01/11/1949") Then
                        AowDatum = Overig.AddYears(65) : AowDatum = AowDatum.AddMonths(2)
                    ElseIf GbDatum >= Date.Parse("01/11/1949") And GbDatum < Date.Parse("01/10/1950") Then
                        AowDatum = Overig.AddYears(65) : AowDatum = AowDatum.AddMonths(3)
                    ElseIf GbDatum >= Date.Parse("01/10/1950") And GbDatum < Date.Parse("01/07/1951") Then
                        AowDatum = Overig.AddYears(65) : AowDatum = AowDatum.AddMonths(6)
                    ElseIf GbDatum >= Date.Parse("01/07/1951") And GbDatum < Date.Parse("01/04/1952") Then
                        AowDatum = Overig.AddYears(65) : AowDatum = AowDatum.AddMonths(9)
                    ElseIf GbDatum >= Date.Parse("01/04/1952") And GbDatum < Date.Parse("01/01/1953") Then
                        AowDatum = Overig.AddYears(66)
                    ElseIf GbDatum >= Date.Parse("01/01/1953") And GbDatum < Date.Parse("01/09/1953") Then
                        AowDatum = Overig.AddYears(66) : AowDatum = AowDatum.AddMonths(4)
                    ElseIf GbDatum >= Date.Parse("01/09/1953") And GbDatum < Date.Parse("01/09/1954") Then
                        AowDatum = Overig.AddYears(66) : AowDatum = AowDatum.AddMonths(4)
                    ElseIf GbDatum >= Date.Parse("01/09/1954") And GbDatum < Date.Parse("01/09/1955") Then
                        AowDatum = Overig.AddYears(66) : AowDatum = AowDatum.AddMonths(4)
                    ElseIf GbDatum >= Date.Parse("01/09/1955") And GbDatum < Date.Parse("01/06/1956") Then
                        AowDatum = Overig.AddYears(66) : AowDatum = AowDatum.AddMonths(7)
                    ElseIf GbDatum >= Date.Parse("01/06/1956") And GbDatum < Date.Parse("01/03/1957") Then
                        AowDatum = Overig.AddYears(66) : AowDatum = AowDatum.AddMonths(10)
                    Else
                        AowDatum = Overig.AddYears(67)
                    End If
                    ' On the pension date itself the result is still False.
                    If AowDatum < DitDag Then
                        R = True
                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "LA(dn) - ModLA - AowerBijInDienst"
            ErPres()
        End Try
        Return R
    End Function
    ''' <summary>
    ''' Validates instellingen.sleutel against the office name. A temporary key passes at once;
    ''' otherwise any failed step jumps to sleutelfout, which shows a message and returns False.
    ''' </summary>
    Public Shared Function ControleerSleutel() As Boolean
        Dim t As String
        Dim xEersteGetal As Integer
        Dim xTweedeGetal As Integer
        Dim xCheckGetal As Integer
        Dim naamKantoor As String
        Dim sleutel As String
        Try
            naamKantoor = instellingen.naamKantoor
            sleutel = instellingen.sleutel
            Dim checksleutel As String = ""
            Dim positiesleutel As String = ""
            ' AP(30) to AP(32) are subtracted from encoded numbers in the key below, so
            ' algperc.fix must already be loaded.
            xEersteGetal = Convert.ToInt16(AP(30))
            xTweedeGetal = Convert.ToInt16(AP(31))
            xCheckGetal = Convert.ToInt16(AP(32))
            Fase = 0 : ErBnaam = ""
            Fase = 3
            naamKantoor = naamKantoor.ToUpper
            checksleutel = "1122334455667788991526374859617283941829314253647586"
            positiesleutel = "AWBMNFQXYD"
            Fase = 8
            t = sleutel

            If CheckIfTijdelijkeSleutel(instellingen.sleutel) = True Then
                Return True
            End If

            ' Rearranges the key into a 10-character string s from 1-based positions 17-18, 21-22,
            ' 8-9, 11-12, 6 and 14. A shorter key gives a shorter s and fails the length check at
            ' Fase 23.
            Dim s As String = Mid(t, 17, 2) & Mid(t, 21, 2) & Mid(t, 8, 2) & Mid(t, 11, 2) &
                        Mid(t, 6, 1) & Mid(t, 14, 1)

            Fase = 12
            DemoVersie = False
            If sleutel = demoSleutel Then DemoVersie = True
            Fase = 16
            'zet versienummer om in GLS-versieverwijzing
            Oude = Microsoft.VisualBasic.Left(instellingen.versieNummer, 4)
            Oude = Microsoft.VisualBasic.Right(Oude, 2)
            ' verhaal vooraf (bevat versienummer), als die in sleutel wijkt dan fout-boodschap
            If Microsoft.VisualBasic.Left(sleutel, 2) <> Oude Then GoTo sleutelfout
            Fase = 18
            ' When key character 16 is 1 to 4, demo mode is turned on unless WgNr matches
            ' kleineLicentie numerically.
            If Mid(sleutel, 16, 1) = "1" Or Mid(sleutel, 16, 1) = "2" Or Mid(sleutel, 16, 1) = "3" _
                    Or Mid(sleutel, 16, 1) = "4" Then
                If Val(WgNr) = Val(instellingen.kleineLicentie) Then
                Else
                    DemoVersie = True
                End If
            End If
            Fase = 23
            If Len(s) = 10 Then
                ' Pairs 5-6 and 7-8 of s, minus their offsets, are positions in the upper-case
                ' office name. Pair 9-10 minus the check offset must equal the name length
                ' exactly.
                If Val(Mid(s, 5, 2)) - xEersteGetal > Len(naamKantoor) Then GoTo sleutelfout
                If Val(Mid(s, 7, 2)) - xTweedeGetal > Len(naamKantoor) Then GoTo sleutelfout
                If Len(naamKantoor) <> Val(Microsoft.VisualBasic.Right(s, 2)) - xCheckGetal Then GoTo sleutelfout

                Dim Positie As Integer = 1, Sleutellengte As Integer
                Fase = 32
                Do
                    ' Looks for pair 1-2 of s in checksleutel. A match at an even position
                    ' straddles two pairs, so the search resumes one character later; only an odd,
                    ' pair-aligned match counts.
                    Sleutellengte = InStr(Positie, checksleutel, Left(s, 2))
                    If Sleutellengte = 0 Then GoTo sleutelfout
                    If Sleutellengte / 2 = Int(Sleutellengte / 2) Then
                        Positie = Sleutellengte + 1
                    Else
                        Exit Do
                    End If
                Loop
                Fase = 41
                ' Turns the match position into a letter code as (pos+1)/2+64. Example: position 5
                ' gives 3+64 = 67, which must equal the character code at the first name position.
                Sleutellengte += 1 : Sleutellengte = Convert.ToInt16(Sleutellengte / 2) : Sleutellengte = Int(Sleutellengte) + 64
                If Sleutellengte = Asc(Mid(naamKantoor, Convert.ToInt16(Val(Mid(s, 5, 2)) - xEersteGetal), 2)) Then
                    Positie = 1
                    Do
                        Fase = 56
                        ' Repeats the search for pair 3-4 of s; its letter must match the name
                        ' character at the second position.
                        Sleutellengte = InStr(Positie, checksleutel, (Mid(s, 3, 2)))
                        If Sleutellengte = 0 Then GoTo sleutelfout
                        If Sleutellengte / 2 = Int(Sleutellengte / 2) Then
                            Positie = Sleutellengte + 1
                        Else
                            Exit Do
                        End If
                    Loop
                    Fase = 64
                    Sleutellengte += 1
                    Sleutellengte = Convert.ToInt16(Sleutellengte / 2)
                    Sleutellengte = Int(Sleutellengte) + 64
                    If Sleutellengte = Asc(Mid(naamKantoor, Convert.ToInt16(Val(Mid(s, 7, 2)) - xTweedeGetal), 2)) Then
                        ' This is the only successful return for a non-temporary key; every
                        ' mismatch falls through to sleutelfout.
                        Return True
                    End If
                End If
            End If
sleutelfout:
            MessageBox.Show("Sleutel en klantnaam passen niet bij elkaar of de tijdelijke sleutel is verlopen. Bel Renvofen b.v. of e-mail naar helpdesk@renvofen.example", "LogiSal Sleutelcontrole", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            ErModule = "GeneralFunctions - Controleer Sleutel" : ErPres() : Return False
        End Try
    End Function
    ''' <summary>
    ''' Rounds half away from zero instead of to even; for example, 2.5 with 0 decimals gives 3 and
    ''' -2.5 gives -3.
    ''' </summary>
    Public Shared Function AfrondXDec(afTRget As Double, Decs As Integer) As Double
        Try
            ErBnaam = afTRget.ToString
            Return Math.Round(afTRget, Decs, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            ErModule = "GeneralFunctions - AfrondXDec"
            ErPres()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Truncates toward zero to Decs decimals by working on the absolute value and restoring the
    ''' sign at the end.
    ''' </summary>
    Public Shared Function Afkap(ByVal KapBedrag As Double, ByVal Decs As Integer) As Double
        Try
            Dim t As Double
            Dim r As Long
            Dim NegatiefB As Boolean
            Fase = 0
            ErBnaam = DoubleToString(KapBedrag)
            Fase = 4
            Fase = 8
            If KapBedrag < 0 Then NegatiefB = True : KapBedrag = KapBedrag * -1
            Fase = 12
            Dim s As String = "1"
            Dim i As Integer
            For i = 1 To Decs
                s &= "0"
            Next i
            ' Builds 10^Decs as the text "1" followed by Decs zeros, then converts it to Long; for
            ' example, Decs 2 gives 100.
            r = s

            t = Int(KapBedrag * r) / r
            Fase = 14
            If Decs = 2 Then
                ' Rounding down on a positive value equals truncation, so this only changes t when
                ' rounding up lands within 0.0001. Example: 0.29*100 evaluates just below 29, so
                ' Int gives 0.28, but the rounded 0.29 is within the margin and is kept. 12.349
                ' still gives 12.34.
                If AfrondXDec(KapBedrag, Decs) - KapBedrag < 0.0001 Then t = AfrondXDec(KapBedrag, Decs)
            End If
            Fase = 16
            If NegatiefB Then t = t * -1
            Return t

        Catch ex As Exception
            ErModule = "GeneralFunctions - Function Afkap"
            ErPres()
            ' Returns the absolute value if a negative amount reached this point, though ErPres
            ' has normally ended the application already.
            Return KapBedrag
        End Try
    End Function
    Public Shared Sub BepaalHoogstePeriode()
        Dim Z As Integer = 0
        ' This local H hides the shared field H inside this routine.
        Dim H As Integer = 0
        Dim S As Integer = 0
        Try
            'bepaal hoogste periode in lsf
            Fase = 0 : ErBnaam = ""
            Fase = 8
            ' With lsfLaatste 0 or 1 no rows are scanned and HoogstePeriode becomes 0.
            If lsfLaatste > 1 Then
                ' Starts from row 1's period even if that row is not a STARTSLIP row. CShort
                ' throws on non-numeric text, which leads to ErPres.
                H = CShort(lsf(1, 2))
                For Z = 1 To lsfLaatste
                    ' Only rows whose type is exactly "STARTSLIP" can raise the maximum.
                    If lsf(Z, 1) = "STARTSLIP" Then
                        If CShort(lsf(Z, 2)) > H Then H = CShort(lsf(Z, 2))
                    End If
                Next
            End If
            HoogstePeriode = H
        Catch ex As Exception
            ErModule = "GeneralFunctions - BepaalHoogstePeriode" : ErPres()
        End Try
    End Sub
End Class
