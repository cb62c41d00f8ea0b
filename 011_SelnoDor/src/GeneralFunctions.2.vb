' Shared helpers that compute ages at several reference dates, validate BSN numbers and e-mail
' addresses, fill report header texts, restore a form's saved window position and load fixed text
' files into shared arrays. Many results go into shared module state rather than return values:
' SL, Kop, Cao, DagenFix, EmpDex, Emp and their "original" copies are filled here for other code
' to read. Most routines record their step in Fase and a context string in ErBnaam, and on an
' exception set ErModule, call ErPres and return a fallback such as 0 or False. File paths are
' built from the shared Pad, with per-employer files in a folder named after WgNr.
Imports System.IO
Imports System.Globalization
Imports System.Math
Imports Microsoft.SqlServer
Imports Microsoft.VisualBasic.FileIO
Imports C1.C1Preview

Imports LogiSalDataClasses

Partial Public Class GeneralFunctions

    ''' <summary>
    ''' Returns the age in whole years on the comparison date. Both strings are parsed with the
    ''' nl-NL culture, so "05/06/1980" is read day first as 5 June. An unparsable date shows a
    ''' message and returns 0.
    ''' </summary>
    Public Shared Function BepaalLeeftijd(ByVal blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Dim ci As CultureInfo = CultureInfo.CreateSpecificCulture("nl-NL")
        Dim dtFormat As New DateTimeFormatInfo
        Dim dtGeb As DateTime
        Dim dtComp As DateTime
        Try
            Fase = 0
            ErBnaam = blGebDat
            dtFormat.ShortDatePattern = "dd/MM/yyyy"
            dtFormat.DateSeparator = "/"
            Fase = 1
            If Not DateTime.TryParse(blGebDat, ci, DateTimeStyles.None, dtGeb) Then
                MessageBox.Show("Geen geldige geboortedatum", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If
            Fase = 2
            If Not DateTime.TryParse(blCompare, ci, DateTimeStyles.None, dtComp) Then
                MessageBox.Show("Geen geldige vergelijkingsdatum", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            Fase = 3
            Leeftijd = dtComp.Year - dtGeb.Year
            ' Month and zero-padded day are joined into one number, for example 615 for 15 June
            ' and 1231 for 31 December, so a numeric comparison orders calendar days. Born
            ' 15/06/1980 and compared on 10/06/2020: 2020 - 1980 = 40, and 615 > 610 gives 39.
            Dim nGeb As Integer = dtGeb.Month & dtGeb.Day.ToString.PadLeft(2, "0")
            Dim nComp As Integer = dtComp.Month & dtComp.Day.ToString.PadLeft(2, "0")
            If nGeb > nComp Then
                Leeftijd = Leeftijd - 1
            End If

            Return Leeftijd

        Catch ex As Exception
            ErModule = "GeneralFunctions - Function BepaalLeeftijd"
            ErBnaam = blGebDat
            ErPres()
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Empties rows 0 to 149 of the shared slip array SL, across columns 0 to Slipvelden, so a new
    ''' booking starts from blank fields.
    ''' </summary>
    Public Shared Sub BoekingLeeg()
        Try
            Fase = 0
            ErBnaam = ""
            For I As Integer = 0 To 149
                For j As Integer = 0 To Slipvelden
                    SL(I, j) = ""
                Next
            Next
        Catch ex As Exception
            ErModule = "GeneralFunctions - BoekingLeeg"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the caller should stop: Bnaam is listed in openbest.fix as already open
    ''' and the user answers No, or the check itself failed. It returns False in bulk mode, when the
    ''' file is not listed, or when the user chooses to continue.
    ''' </summary>
    Public Shared Function CheckBestandOpen() As Boolean
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ' In bulk mode no file is read and no dialog is shown.
            If Bulken Then Return False
            CBO = 0
            Fase = 23
            Using fl As New StreamReader(Pad & "openbest.fix")
                Do While Not fl.EndOfStream
                    j = j + 1
                    Oude = fl.ReadLine.Replace(Chr(34), "")
                    ' Quotes are stripped and case is ignored, so "Test.dat" in the list matches
                    ' test.dat. Oude is left holding the last line read.
                    If UCase(Oude) = UCase(Bnaam) Then CBO = 1
                Loop
            End Using

            Dim mes2 As String
            If CBO = 1 Then
                mes2 = "Bestand " & Bnaam & " is al geopend." & Environment.NewLine & "Wilt u toch doorgaan?"
                If MessageBox.Show(mes2, applicationTitle, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Return False
                Else
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            ErModule = "GeneralFunctions-CheckBestandOpen"
            ErPres()
            Return True
        End Try


    End Function

    ''' <summary>
    ''' Check op geldig BSN-Nummer
    ''' </summary>
    ''' <param name="acceptDummy">Indien dummynummer is toegestaan via True</param>
    ''' <returns>Geeft True als bsn-nummer klopt.</returns>
    Public Shared Function CheckBSNNummer(ByVal bsnNummer As String, acceptDummy As Boolean) As Boolean
        Dim factor As Integer = 9
        Dim bsnQuotioent As Integer
        Dim totaalOnderdeel As Integer
        Try
            ErBnaam = "WG " & WgNr & " emp " & EmpNr & " bsn " & bsnNummer
            ' Dots and commas are removed first, so "1234.56.782" becomes "123456782". A number
            ' with 8 digits then gets a leading zero before the length check.
            bsnNummer = bsnNummer.Replace(".", "")
            bsnNummer = bsnNummer.Replace(",", "")
            bsnNummer = bsnNummer.Trim

            ' 2020.11 er komen steeds meer postings binnen dat een buitenlander bsn zonder 0 binnen. Nu niet meer melden maar verbeteren
            If bsnNummer.Length = 8 Then
                bsnNummer = "0" & bsnNummer
            End If

            If acceptDummy And bsnNummer = "000000000" Then Return True ' Dummynummer is OK ( dit is toegestaan op 18-80 jarige voor buitenl )
            ' Without this check an all-zero number would pass the eleven-test below, because its
            ' weighted sum and remainder are both 0.
            If Not acceptDummy And bsnNummer = "000000000" Then Return False ' Dummynummer is Niet_OK

            '   2020.01.13 bsn-nummers met niet 9 cijfers mogen niet 
            If Not bsnNummer.Length = 9 Then Return False

            ' Eleven-test: the first eight digits are weighted 9 down to 2, and the sum modulo 11
            ' must equal the ninth digit. For "111222333" the sum is 9+8+7+12+10+8+9+6 = 69, and
            ' 69 Mod 11 = 3 matches the last digit 3.
            Dim controleGetal = Convert.ToInt16(bsnNummer.Substring(bsnNummer.Length - 1, 1))
            For i As Integer = 0 To bsnNummer.Length - 2
                ' A non-digit character makes Convert.ToInt16 throw. The Catch then returns False
                ' after reporting.
                totaalOnderdeel = totaalOnderdeel + Convert.ToInt16((Convert.ToInt16(bsnNummer.Substring(i, 1)) * factor))
                factor -= 1
            Next

            bsnQuotioent = totaalOnderdeel Mod 11

            Return bsnQuotioent = controleGetal

        Catch ex As Exception
            ErModule = "GeneralFunctions-CheckBSNNummer"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts one or more addresses separated by semicolons and applies simple rules to each in
    ''' turn. The first rule broken stops the check, and its reason is shown when showMessage is
    ''' True.
    ''' </summary>
    Public Shared Function CheckEmail(Email As String, Optional ByVal showMessage As Boolean = True) As Boolean
        Dim vuileDeve As String
        Dim WarenErFout As Boolean
        Try
            vuileDeve = ""
            ErBnaam = Email
            WarenErFout = False
            Dim ipos As Integer
            ' Each part is trimmed before testing. An empty part, such as one after a trailing
            ' ";", has no @ and fails the first rule.
            Dim spltst() As String = Email.Split(";"c)
            For ipos = 0 To spltst.Count - 1
                spltst(ipos) = spltst(ipos).Trim
                If Not spltst(ipos).IndexOf("@") > -1 Then
                    vuileDeve = "Geen @ gevonden."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).IndexOf(".") = -1 Then
                    vuileDeve = "Geen punt gevonden."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).IndexOf("@") > 0 And spltst(ipos).IndexOf("@") <> spltst(ipos).LastIndexOf("@") Then
                    vuileDeve = "2 x @ is niet toegestaan"
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).LastIndexOf("@") = spltst(ipos).Length - 1 Then
                    vuileDeve = "Kan niet eindigen met @."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).LastIndexOf(".") = spltst(ipos).Length - 1 Then
                    vuileDeve = "Kan niet eindigen met punt."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).IndexOf("@") = 0 Then
                    vuileDeve = "Kan niet beginnen met @."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).IndexOf(".") = 0 Then
                    vuileDeve = "Kan niet beginnen met punt."
                    WarenErFout = True
                    Exit For
                End If
                If spltst(ipos).IndexOf(" ") <> -1 Then
                    vuileDeve = "Spatie gevonden"
                    WarenErFout = True
                    Exit For
                End If

            Next


            ' Only the reason for the first failing address is reported, even when later parts
            ' would also fail.
            If WarenErFout Then
                If showMessage Then
                    MessageBox.Show("Geen geldig E-mail adres:  " & vuileDeve, "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return False
            End If

            Return True

        Catch ex As Exception
            ErModule = "GeneralFunctions-CheckEmail"
            ErPres()
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Fills header slots 1 to 6 of Kop. Lpos and Kpos record which slots hold the program line and
    ''' the office name.
    ''' </summary>
    Public Shared Sub DoeKopVoet()

        Dim iKoLi As Integer
        Try
            For iKoLi = 1 To 6
                Kop(iKoLi) = " "
            Next

            ' In demo mode every slot first gets the demo text. Slots 2, 4 and 6 are then
            ' overwritten, so the text remains visible in slots 1, 3 and 5.
            If DemoVersie Then
                For iKoLi = 1 To 6
                    Kop(iKoLi) = "DEMONSTRATIE"
                Next
            End If

            Kop(4) = "LogiSal® Salaris"
            Lpos = 4

            Kop(2) = instellingen.naamKantoor
            Kpos = 2

            ' The current date and time are formatted with the current culture.
            Kop(6) = Now.ToString

        Catch ex As Exception
            ErModule = "GeneralFunctions - DoeKopVoet"
            ErPres()
        End Try
    End Sub
    Public Shared Sub GetReportPosition(ByVal frm As Form)
        Dim lengte As Integer
        Dim seleccion As String = ""
        Dim ny As Integer = 0
        Dim nx As Integer = 0
        Dim tpos As Integer = 0
        Dim linksPos As Integer = 0
        Dim hpos As Integer = 0
        Dim bpos As Integer = 0
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 3

            ' #### Opm 2018.07 de multisettings lijken hier aan de tegenkant geantwoord (mit staat is 199959) toch te blijven bestaan
            ' #### Dit omdat mijn poging andere in te laden mislukte.
            seleccion = instellingen.schermInstelling
            ' When multiUser holds this value, the user's own screen setting is used if present.
            ' Otherwise the general setting applies.
            If instellingen.multiUser = "199959" Then
                If String.IsNullOrEmpty(gebruiker.schermInstelling) Then
                    seleccion = instellingen.schermInstelling 'geen user info dus algemene gebruiken.
                Else
                    seleccion = gebruiker.schermInstelling
                End If
            End If
            ' #### Opm 2018.07-einde


            Fase = 5
            lengte = seleccion.Length
            ' A setting shorter than 10 characters is treated as absent, and the form keeps its
            ' current position and size.
            If lengte < 10 Then
                Exit Sub
            End If
            Fase = 7
            ' Setting window to maximum size
            ny = seleccion.IndexOf("@W")
            If ny <> -1 Then
                ' Only the single digit after "@W" is read. The value 2 maximizes the form and
                ' returns, so the stored sizes are not applied. Any other digit makes the form
                ' normal and continues.
                Dim windState As Integer = Convert.ToInt16(seleccion.Substring(ny + 2, 1))
                If windState = 2 Then
                    frm.WindowState = FormWindowState.Maximized
                    Exit Sub
                End If
                ' Setting window to normal
                frm.WindowState = FormWindowState.Normal
            End If

            Fase = 9
            ' Set top position of window
            ny = seleccion.IndexOf("@T", ny + 1)
            If ny <> -1 Then
                nx = seleccion.IndexOf("@", ny + 1)
                ' For "@T50@L..." with ny at the "@T", nx is the next "@" three characters later,
                ' and Substring(ny + 2, 2) yields "50".
                tpos = Convert.ToInt16(seleccion.Substring((ny + 2), (nx - ny - 2)))
                If tpos > 0 Then
                    frm.Top = tpos
                Else
                    frm.Top = 100
                End If
            End If
            Fase = 11
            ' Set left position of window
            ny = seleccion.IndexOf("@L", ny + 1)
            If ny <> -1 Then
                nx = seleccion.IndexOf("@", ny + 1)
                linksPos = Convert.ToInt16(seleccion.Substring((ny + 2), (nx - ny - 2)))

                'Aanpassen als het dual screen is
                If Screen.AllScreens.Count <> 2 Then
                    If linksPos > Screen.PrimaryScreen.Bounds.Width Then linksPos = 100
                End If
                If linksPos > 0 Then
                    frm.Left = linksPos
                Else
                    frm.Left = 100
                End If

            End If
            Fase = 13
            'Set height of window
            ny = seleccion.IndexOf("@H", ny + 1)
            If ny <> -1 Then
                nx = seleccion.IndexOf("@", ny + 1)
                hpos = Convert.ToInt16(seleccion.Substring((ny + 2), (nx - ny - 2)))
                ' Height and width are applied as stored. Unlike top and left, they have no
                ' fallback for zero.
                frm.Height = hpos
            End If

            Fase = 15
            'Set width of window
            ny = seleccion.IndexOf("@B", ny + 1)
            If ny <> -1 Then
                nx = seleccion.IndexOf("@", ny + 1)
                bpos = Convert.ToInt16(seleccion.Substring((ny + 2), (nx - ny - 2)))
                frm.Width = bpos
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - GetReportPosition"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the age on 1 January of the year held in AP(33). Both dates go through
    ''' ConvertToDate, and a failure returns 0.
    ''' </summary>
    Public Shared Function Leeftijd0101(EmpGebDat As String) As Integer
        Dim LLeeftijd As Integer = 0
        Dim dtProces As Date
        Dim dtGeb As Date


        Try
            Fase = 0
            ErBnaam = EmpGebDat
            Fase = 4
            If Not ConvertToDate(EmpGebDat, dtGeb, "00/00/0000", False, "") Then
                Return 0
            End If
            Fase = 5
            ' LLeeftijd is still 0 here, so an invalid year in AP(33) also yields 0.
            If Not ConvertToDate("01/01/" & AP(33), dtProces, "00/00/0000", False, "") Then Return LLeeftijd

            Fase = 7
            LLeeftijd = dtProces.Year - dtGeb.Year
            ' One year is subtracted unless the birthday is 1 January. This gives the age on 1 January of year AP(33):
            ' born 15/06/1980 with AP(33) = 2020 gives 39. Someone
            ' born on 1 January gets 40, the age reached that day.
            If Not (dtGeb.Month = 1 And dtGeb.Day = 1) Then LLeeftijd = LLeeftijd - 1 ' vanwege de geboorteverjaaring en d
            Return LLeeftijd

        Catch ex As Exception
            ErModule = "GeneralFunctions - Leeftijd0101"
            ErPres()
            Return 0

        End Try
    End Function
    ''' <summary>
    ''' Returns the age on the first day of the comparison date's month. Both strings are converted
    ''' implicitly with the current culture, and a conversion failure lands in the Catch, which
    ''' leaves the result 0.
    ''' </summary>
    Public Shared Function LeeftijdBeginMaand(blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Try
            Fase = 0
            ErBnaam = blGebDat
            Dim geboortedatum As Date = blGebDat
            Dim refDate As Date = blCompare
            ' Born 15/03/1990 and compared on 20/03/2020: the reference becomes 01/03/2020, the
            ' birthday 15/03/2020 is later, so the age is 29. Someone born 01/03/1990 gets 30,
            ' because equal dates are not later.
            refDate = DateSerial(Year(refDate), Month(refDate), 1)
            Dim years As Integer
            years = 0

            Fase = 56
            years = refDate.Year - geboortedatum.Year
            Fase = 34
            Dim compareDay As Integer = geboortedatum.Day
            ' A 29 February birthday is compared as 28 February. This avoids building an invalid
            ' date in a non-leap reference year and counts the birthday as reached on 28 February.
            If compareDay = 29 And geboortedatum.Month = 2 Then compareDay = 28
            Fase = 35
            Dim compareDate As New System.DateTime(refDate.Year, geboortedatum.Month, compareDay)
            If compareDate > refDate Then
                years -= 1
            End If

            Leeftijd = years
        Catch ex As Exception
            ErModule = "GeneralFunctions - Function LeeftijdBeginMaand"
            ErBnaam = blGebDat
            ErPres()
        End Try
        Return Leeftijd
    End Function
    ''' <summary>
    ''' Same calculation as LeeftijdBeginMaand, but the reference is the last day of the month
    ''' before the comparison date.
    ''' </summary>
    Public Shared Function LeeftijdEindVorigeMaand(blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Try
            Fase = 0
            ErBnaam = blGebDat
            Dim geboortedatum As Date = blGebDat
            Dim refDate As Date = blCompare
            ' Day 0 of a month is the last day of the previous month: 15/03/2020 gives 29/02/2020,
            ' and any January date gives 31 December of the year before. Adding 0 months leaves
            ' that date unchanged.
            refDate = DateAdd("m", 0, DateSerial(refDate.Year, refDate.Month, 0))
            Dim years As Integer
            years = 0

            Fase = 56
            years = refDate.Year - geboortedatum.Year
            Fase = 34
            Dim compareDay As Integer = geboortedatum.Day
            If compareDay = 29 And geboortedatum.Month = 2 Then compareDay = 28
            Fase = 35
            Dim compareDate As New System.DateTime(refDate.Year, geboortedatum.Month, compareDay)
            If compareDate > refDate Then
                years -= 1
            End If

            Leeftijd = years
        Catch ex As Exception
            ErModule = "GeneralFunctions - Function LeeftijdEindVorigeMaand"
            ErBnaam = blGebDat
            ErPres()
        End Try
        Return Leeftijd
    End Function
    ''' <summary>
    ''' Same calculation, with the reference moved to the last day of the comparison date's own
    ''' month.
    ''' </summary>
    Public Shared Function LeeftijdEindMaand(ByVal blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Try
            Fase = 0
            ErBnaam = blGebDat
            Fase = 4
            Dim geboortedatum As DateTime = blGebDat
            Dim refDate As DateTime = blCompare
            ' Month + 1 with day 0 is the last day of the current month. For 10/12/2020, month 13
            ' rolls into January 2021, and day 0 gives 31/12/2020.
            refDate = DateSerial(refDate.Year, refDate.Month + 1, 0)

            Dim years As Integer
            years = 0

            years = refDate.Year - geboortedatum.Year
            Fase = 34
            Dim compareDay As Integer = geboortedatum.Day
            If compareDay = 29 And geboortedatum.Month = 2 Then compareDay = 28
            Fase = 35
            Dim compareDate As New System.DateTime(refDate.Year, geboortedatum.Month, compareDay)
            If compareDate > refDate Then
                years -= 1
            End If

            Leeftijd = years
        Catch ex As Exception
            ErModule = "GeneralFunctions - Function LeeftijdEindMaand"
            ErBnaam = blGebDat
            ErPres()
        End Try
        Return Leeftijd
    End Function
    ''' <summary>
    ''' Deze functie bepaald de leeftijd op het laatste moment van de komende maand.
    ''' </summary>
    ''' <param name="blGebDat">Geboortedatum van de medewerker.</param>
    ''' <param name="blCompare">Peildatum.</param>
    Public Shared Function LeeftijdEindVolgendeMaand(blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Try
            Fase = 0
            ErBnaam = blGebDat
            Fase = 4
            Dim geboortedatum As DateTime = blGebDat
            Dim refDate As DateTime = blCompare
            ' Month + 2 with day 0 is the last day of the following month. 15/12/2020 becomes
            ' month 14, which is February 2021, and day 0 gives 31/01/2021.
            refDate = DateSerial(refDate.Year, refDate.Month + 2, 0)

            Dim years As Integer
            years = 0

            years = refDate.Year - geboortedatum.Year
            Fase = 34
            Dim compareDay As Integer = geboortedatum.Day
            If compareDay = 29 And geboortedatum.Month = 2 Then compareDay = 28
            Fase = 35
            Dim compareDate As New System.DateTime(refDate.Year, geboortedatum.Month, compareDay)
            If compareDate > refDate Then
                years -= 1
            End If

            Leeftijd = years
        Catch ex As Exception
            ErModule = "GeneralFunctions - Function LeeftijdEindMaand"
            ErBnaam = blGebDat
            ErPres()
        End Try
        Return Leeftijd
    End Function

    ''' <summary>
    ''' Deze functie bepaald de leeftijd van iemand met geboortedatum.
    ''' </summary>
    ''' <param name="geboorteDatum">Geboorte datum van de medewerker.</param>
    ''' <returns>Geeft de leeftijd van de medewerker met de peildatum indien geboortedatum klopt.</returns>    
    Public Shared Function BerekenLeefTijd(ByVal geboorteDatum As String, peilDatum As Date, ByRef returnValue As Integer) As Boolean
        ' Returns True with the age in returnValue, or False when the birth date cannot be used. A
        ' False from Date2RegionalSettings returns without a message and leaves returnValue
        ' unchanged.
        Dim geboorteDatumParsed As DateTime
        Try
            Fase = 0
            ErBnaam = geboorteDatum
            ' A string that is not exactly 10 characters is first passed to FixDatum with the
            ' "00/00/0000" pattern before the regional conversion.
            If geboorteDatum.Length <> 10 Then
                FixDatum(geboorteDatum, "00/00/0000")
            End If
            If Not Date2RegionalSettings(geboorteDatum) Then Return False

            ' This parse uses the current culture, unlike the nl-NL parsing in BepaalLeeftijd and
            ' LeeftijdOpDatum.
            If Not DateTime.TryParse(geboorteDatum, geboorteDatumParsed) Then
                MessageBox.Show("Geen geldige geboortedatum", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                returnValue = 0
                Return False
            End If
            Dim years As Integer
            years = peilDatum.Year - geboorteDatumParsed.Year
            ' Same month-and-padded-day numbering as BepaalLeeftijd: a birthday later in the year
            ' than the reference date lowers the year difference by one.
            Dim nGeb As Integer = geboorteDatumParsed.Month & geboorteDatumParsed.Day.ToString.PadLeft(2, "0")
            Dim nComp As Integer = peilDatum.Month & peilDatum.Day.ToString.PadLeft(2, "0")
            If nGeb > nComp Then
                years = years - 1
            End If
            returnValue = years
            Return True
        Catch ex As Exception
            ErModule = "GeneralFunctions - BerekenLeefTijd"
            ErPres()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the age in whole years on the comparison date, with the same nl-NL parsing as
    ''' BepaalLeeftijd. Any exception returns 0 through iRet.
    ''' </summary>
    Public Shared Function LeeftijdOpDatum(ByVal blGebDat As String, blCompare As String) As Integer
        Dim Leeftijd As Integer = 0
        Dim ci As CultureInfo = CultureInfo.CreateSpecificCulture("nl-NL")
        Dim dtFormat As New DateTimeFormatInfo
        Dim iRet As Integer = 0
        Dim nLeeft As Integer = 0
        Dim dtGeb As DateTime
        Dim dtComp As DateTime
        Try
            Fase = 0
            ErBnaam = blGebDat

            dtFormat.ShortDatePattern = "dd/MM/yyyy"
            dtFormat.DateSeparator = "/"
            Fase = 1
            If Not DateTime.TryParse(blGebDat, ci, DateTimeStyles.None, dtGeb) Then
                MessageBox.Show("Geen geldige geboortedatum", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If
            Fase = 2
            If Not DateTime.TryParse(blCompare, ci, DateTimeStyles.None, dtComp) Then
                MessageBox.Show("Geen geldige vergelijkingsdatum", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            Fase = 3
            nLeeft = dtComp.Year - dtGeb.Year
            ' Born 29/02/2000: on 28/02/2021 the numbers are 229 > 228, giving 20, and on
            ' 01/03/2021 they are 229 < 301, giving 21.
            Dim nGeb As Integer = dtGeb.Month & dtGeb.Day.ToString.PadLeft(2, "0")
            Dim nComp As Integer = dtComp.Month & dtComp.Day.ToString.PadLeft(2, "0")
            If nGeb > nComp Then
                nLeeft = nLeeft - 1
            End If

            iRet = nLeeft

        Catch ex As Exception
            ErModule = "GeneralFunctions - Function LeeftijdPerDatum"
            ErBnaam = blGebDat
            ErPres()
        End Try
        Return iRet
    End Function
    ''' <summary>
    ''' Copies booking slip number Bnr (counted from 1) from lsf into SL rows starting at 1. In lsf,
    ''' each slip ends with a row whose first field is "EINDESLIP". SlLaatste ends on the last row
    ''' copied.
    ''' </summary>
    Public Shared Sub LeesBoeking(Bnr As Integer)
        Try
            Fase = 0
            ErBnaam = ""

            Dim l As Integer = 0
            Dim j As Integer = 0
            V = 0
            SlLaatste = 0
            For I As Integer = 0 To 150
                For k As Integer = 0 To Slipvelden
                    SL(I, k) = ""
                Next
            Next
            Fase = 3


            ' A source of one row or fewer is treated as empty, and SL(1, 1) is marked "LEEG"
            ' instead.
            If lsfLaatste > 1 Then
                While l < lsfLaatste
                    V = V + 1
                    SlLaatste = V
                    l = l + 1
                    For k As Integer = 1 To Slipvelden
                        ' Only fields 1 to Slipvelden are copied, so field 0 stays empty from the
                        ' clearing loop above.
                        SL(V, k) = lsf(l, k)
                    Next

                    If SL(V, 1) = "EINDESLIP" Then
                        Fase = 15
                        j = j + 1
                        If j >= Bnr Then Exit While
                        ' Earlier slips are overwritten by resetting V. With lsf rows A,
                        ' EINDESLIP, B, C, EINDESLIP and Bnr = 2, SL ends with B, C, EINDESLIP in
                        ' rows 1 to 3, and SlLaatste is 3.
                        V = 0
                    End If
                End While


                ' This is set when every source row has been consumed, which covers both the
                ' requested slip being the last one and Bnr exceeding the number of slips. It is
                ' only ever set to True here.
                If l >= lsfLaatste Then
                    BoeknEind = True
                End If
            Else
                SL(1, 1) = "LEEG"
            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesBoeking"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Loads each line of cao.fix into Cao starting at index 1. CaoLaatste holds the number of
    ''' lines read, and Oude holds the first entry.
    ''' </summary>
    Public Shared Sub LeesCaoFix()
        Dim sm As String
        Dim sm1 As String
        Dim ifl As Integer
        Try
            Fase = 0
            ifl = 1
            ErBnaam = Pad & "cao.fix"
            Fase = 7
            Using ImpSern As New StreamReader(ErBnaam)
                Do While Not ImpSern.EndOfStream
                    sm = ImpSern.ReadLine()
                    ' Semicolon-separated fields are joined with " - ", so each entry reads as one
                    ' display text.
                    sm1 = sm.Replace(";", " - ")
                    Cao(ifl) = sm1
                    ifl = ifl + 1
                Loop
            End Using
            Fase = 11
            CaoLaatste = ifl - 1
            Oude = Cao(1)
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesCaoFix"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' Loads DAGEN.FIX into DagenFix starting at index 1, with quotes stripped. No line count is
    ''' kept.
    ''' </summary>
    Public Shared Sub LeesDagenFix()
        Dim sm As String
        Dim sm1 As String
        Dim ifl As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ErBnaam = Pad & "DAGEN.FIX"
            Fase = 21
            Using ImpSern As New StreamReader(ErBnaam)
                Do While Not ImpSern.EndOfStream
                    sm = ImpSern.ReadLine()
                    ' ifl starts at the Integer default of 0 and is raised before storing, so the
                    ' first line lands at index 1.
                    ifl = ifl + 1
                    sm1 = sm.Replace(Chr(34), "")
                    DagenFix(ifl) = sm1
                Loop
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesDagenFix"
            ErPres()

        End Try
    End Sub
    ''' <summary>
    ''' deze functie leest de naam van de emp
    ''' </summary>
    Public Shared Sub LeesEmpDex()
        ' Loads the employee index file of employer WgNr into EmpDex from index 1, keeping an
        ' identical copy in OrigEDex. Both counts are set to the number of lines read.
        Dim jl As Integer
        Dim sm As String
        Dim sm1 As String

        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            ' The first 10000 entries of both arrays are cleared first, so entries from a
            ' previously loaded employer do not remain past the new count.
            For jl = 1 To 10000
                EmpDex(jl) = ""
                OrigEDex(jl) = ""
            Next
            jl = 0
            Fase = 5
            ErBnaam = Pad & WgNr & "\" & WgNr & "emdex.dat"
            Using IEmp As New StreamReader(ErBnaam)
                Do While Not IEmp.EndOfStream
                    jl = jl + 1
                    sm = IEmp.ReadLine()
                    sm1 = sm.Replace(Chr(34), "")
                    EmpDex(jl) = sm1
                    OrigEDex(jl) = EmpDex(jl)
                Loop
            End Using

            EmpLaatste = jl
            OEDlaatste = jl
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesEmpDex"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the employee file of EmpNr into Emp from index 1, with an identical copy in OriEmp.
    ''' Fields 7 and 44 of the working copy are then adjusted, while OriEmp keeps the values as
    ''' read.
    ''' </summary>
    Private Shared Sub LeesEmployeeForVPmeld()
        Dim jl As Integer
        Dim sm As String
        Dim sm1 As String
        Try
            Fase = 0
            jl = 1
            ErBnaam = Pad + WgNr + "\" + WgNr + "EM" + EmpNr + ".dat"

            Fase = 3
            Using IEmp As New StreamReader(ErBnaam)
                Do While Not IEmp.EndOfStream
                    sm = IEmp.ReadLine()
                    sm1 = sm.Replace(Chr(34), "")
                    Emp(jl) = sm1
                    OriEmp(jl) = Emp(jl)
                    jl = jl + 1
                Loop
            End Using

            Fase = 8
            ' A field 7 shorter than two characters is left as it is.
            If Emp(7).StartsWith("AN", StringComparison.Ordinal) Then
                Emp(7) = "BQ - Caribisch gebied"
            End If

            ' A birth-date field 44 shorter than 10 characters is replaced by the "00/00/0000"
            ' pattern used elsewhere for date strings.
            If Emp(44).Length < 10 Then
                Emp(44) = "00/00/0000"
            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesEmployeeForVPmeld"
            ErPres()
        End Try
    End Sub

End Class
