' Shared helpers: a dialog loop that picks how PDF file names are built, conversion of a mapped
' network path to its UNC form through WMI, runtime and OS version strings, reduction of text to a
' limited character set with truncation of the value between the first '>' and the next '<', a
' fixed agreed wage scaled up by a period count, saving user and settings state, and an age on the
' first day of the aangiftetijdvak. Most methods read and write shared state held elsewhere in the
' class, such as the WG, Emp, Wlk, LK, AP and ResStam tables and the Fase, ErBnaam and ErModule
' fields. On an exception most of them set ErModule and then call ErPres.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Management
Imports System.Windows.Forms


Partial Public Class GeneralFunctions

    'Object met de instellingen

    Public Enum StartPosition
        ''' <summary>
        ''' Aliases share values with the three base members: Left, Links and prepend equal ToStart
        ''' (0), Right and rijEnd equal ToEnd (1), and ToUserposition is 2.
        ''' </summary>
        ToStart
        ToEnd
        ToUserposition
        Left = ToStart
        Links = ToStart
        prepend = ToStart
        Right = ToEnd
        rijEnd = ToEnd
    End Enum

    ''' <summary>
    ''' Days, returnTotaalDagen and Gen are aliases of dagen, so all four compare equal (value 2).
    ''' </summary>
    Public Enum returnType
        jaren
        maanden
        dagen
        uren
        minuten
        seconden
        Days = dagen
        returnTotaalDagen = dagen
        Gen = dagen
    End Enum

    ''' <summary>
    ''' Holds one set of codes and flags per value; eOlpInformatie numbers these fields in the same
    ''' order.
    ''' </summary>
    Public Structure sOlpInformatie
        Public caoCode As String
        Public beroepenCode As String
        Public aanleveringsCode As String
        Public olpCode As String
        Public verbijzonderingIkvCode As String
        Public redenEindeIkvCode As String
        Public aardIkvCode As String
        Public meetellen As Boolean
        Public gemoedsBezwaard As Boolean
        Public individueleVrijstelling As Boolean
        Public soortLoonCode As Integer
    End Structure

    ''' <summary>
    ''' All fields are Integer codes; eSociaalInformatie numbers them in the same order.
    ''' </summary>
    Public Structure sSociaalInformatie
        Public invloedVerzekeringsPlicht As Integer
        Public contractDuur As Integer
        Public codeLagerLoon As Integer
        Public arbeidsPatroon As Integer
        Public codeCollandAgrarisch As Integer
        Public gehandicaptenKorting As Integer
        Public nietMeenemenInSepa As Integer
        Public nietMeenemenOlp As Integer
        Public CodeRedenEindeFlexwerker As Integer
        Public Less As Integer
        Public SchriftelijkeAO As Integer
        Public Jaarurennorm As Integer
    End Structure

    ''' <summary>
    ''' Lists the fields of sOlpInformatie in declaration order, numbered 0 (caoCode) to 10
    ''' (soortLoonCode).
    ''' </summary>
    Public Enum eOlpInformatie

        caoCode
        beroepenCode
        aanleveringsCode
        olpCode
        verbijzonderingIkvCode
        redenEindeIkvCode
        aardIkvCode
        meetellen
        gemoedsBezwaard
        individueleVrijstelling
        soortLoonCode

    End Enum

    ''' <summary>
    ''' Lists the fields of sSociaalInformatie in declaration order, numbered 0
    ''' (invloedVerzekeringsPlicht) to 11 (Jaarurennorm).
    ''' </summary>
    Public Enum eSociaalInformatie

        invloedVerzekeringsPlicht
        contractDuur
        codeLagerLoon
        arbeidsPatroon
        codeCollandAgrarisch
        gehandicaptenKorting
        nietMeenemenInSepa
        nietMeenemenOlp
        CodeRedenEindeFlexwerker
        Less
        SchriftelijkeAO
        Jaarurennorm

    End Enum

    'Parameters

    Public Shared Function BepaalOpbouwPdfbestand(ByRef opbouwPdfbestand As String) As Boolean

        ' Asks the user for a naming choice 1, 2 or 3 and returns it zero-based through the ByRef
        ' argument; True means a choice was made, False means Cancel. On an exception the Nothing
        ' return becomes False.
        Dim bepaalOpbouw As New InputBox
        Dim aSpecTekst As String = ""
        Try
            Fase = 0
            ErBnaam = ""

            'Bepaal huidige structuur
            Dim default1 As String
            ' The current choice is kept zero-based at index 10 of WG(40); padding to 11
            ' characters makes Substring safe when the field is shorter.
            With WG(40)
                Dim helpstring As String = .PadRight(11)
                default1 = helpstring.Substring(10, 1)
            End With
            ' A blank position offers "1"; otherwise the stored digit is shifted back to the
            ' one-based menu, so a stored "1" is offered as "2".
            If default1.Trim.Length = 0 Then
                default1 = "1"
            Else
                default1 = (Val(default1) + 1).ToString
            End If

            Dim tekst As String = "Bepaal de naam van de bestanden" & Environment.NewLine _
            & "1 = Werkgever en werknemer nummer en periode" & Environment.NewLine _
            & "2 = BSN en periode" & Environment.NewLine _
            & "3 = Naam, voorletters en voorvoegsel"

            ' Any answer other than exactly "1", "2" or "3" reopens the dialog; only Cancel leaves
            ' the loop without a valid choice.
            While (aSpecTekst <> "1" And aSpecTekst <> "2" And aSpecTekst <> "3")

                bepaalOpbouw.ShowDialog("Pdf opslaan als", tekst, default1, aSpecTekst)

                If bepaalOpbouw.DialogResult = DialogResult.Cancel Then
                    Return False
                End If
            End While

            ' Converts back to the zero-based form used in WG(40): answer "3" gives "2".
            opbouwPdfbestand = (Val(aSpecTekst) - 1).ToString

            Return True

        Catch ex As Exception

            ErModule = "LogiSalClasses - GeneralFunctions - BepaalOpbouwPdfbestand"
            ErPres()

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converteer de lokale pad met eventueel de verwijzing naar de drive naar een UNC-pad
    ''' wanneer het om een netwerkdrive gaat, anders wordt folder onveranderd teruggegeven
    ''' </summary>
    Public Shared Function ConvertToUncPath(ByVal folder As String) As String

        ' Kept so the caller gets the input back when the lookup fails or finds no matching drive.
        Dim savePath As String = folder

        Try
            Dim aName As String = ""

            ' Concatenating with "" turns a Nothing argument into an empty string, so null and
            ' blank input are both returned unchanged without an exception.
            If (String.Concat(folder, "").Trim.Length = 0) Then
                Return folder
            End If

            ' A path that already starts with "\\" is treated as UNC and needs no lookup.
            If ((folder.IndexOf("\\") = 0) = True) Then
                Return folder
            End If

            Dim curDrive As New DriveInfo(folder)
            If curDrive.DriveType <> DriveType.Network Then Return folder

            ' For "Z:\data" the root "Z:\" becomes "Z:", matching the Caption property that WMI
            ' reports for a logical disk.
            Dim pathRoot As String = Path.GetPathRoot(folder).Replace("\", "")

            Dim queryCollection As ManagementObjectCollection
            ' Concatenating the enum yields its numeric value, 4, which is also the
            ' Win32_LogicalDisk code for a network drive, so only mapped drives are listed.
            Dim query = New ObjectQuery("select * from Win32_LogicalDisk where DriveType = " & DriveType.Network)
            Using search As New ManagementObjectSearcher(query)
                queryCollection = search.Get
                For Each oReturn As ManagementObject In queryCollection
                    ' On a match the drive letter is replaced by ProviderName, so "Z:\data" mapped
                    ' to "\\srv\share" becomes "\\srv\share\data"; the first match returns at
                    ' once.
                    If pathRoot = oReturn("Caption").ToString Then
                        aName = oReturn("ProviderName").ToString
                        Return folder.Replace(pathRoot, aName)
                    End If
                Next
            End Using


        Catch ex As Exception

            ErModule = "LogiSalClasses - GeneralFunctions - ConvertToUncPath"
            ErPres()
        End Try

        Return savePath

    End Function

    Public Shared Function GetFrameworkVersion() As String

        Dim retStr As String = ""

        Try

            ' Environment.Version is the version of the running common language runtime; on
            ' failure the empty string is returned.
            retStr = Environment.Version.ToString()

        Catch ex As Exception

            ErModule = "LogiSalClasses - GeneralFunctions - GetFrameworkVersion"
            ErPres()

        End Try

        Return retStr

    End Function

    Public Shared Function GetOSVersion() As String

        Try
            ' On failure Nothing is returned rather than an empty string.
            Dim OSName As String = Environment.OSVersion.ToString()
            Return OSName
        Catch ex As Exception

            ErModule = "LogiSalClasses - GeneralFunctions - GetOSVersion"
            ErPres()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns gX reduced to plain characters: ampersands and apostrophes become spaces, codes in
    ''' the mapped ranges become the base letter shown, anything outside 32 to 125 except tab is
    ''' dropped, and the text between the first '&gt;' and the next '&lt;' is cut to lengte
    ''' characters.
    ''' </summary>
    Public Shared Function TekenCheck(ByVal gX As String, ByVal lengte As Integer) As String

        Dim retStr As String = ""

        Try

            Dim p As Integer
            Dim iP As Integer
            Dim cP As String
            Dim uStr As String
            Dim beginP As Integer
            Dim eindP As Integer
            Dim kopie As String
            Dim i As Integer

            p = 0
            uStr = ""
            ' Keeps the untouched input for the exception path.
            retStr = gX
            gX = gX.Replace("&", " ")
            gX = gX.Replace("'", " ")
            gX = gX.Replace("Ł", "L")

            For i = 1 To gX.Length

                ' Asc gives the code of the character in the system's ANSI code page, so the
                ' ranges below depend on that page; each match passes the position and replacement
                ' letter to VervangDeelString.
                p = Asc(Mid$(gX, i, 1))

                If ((p >= 192) And (p <= 198)) Then

                    gX = VervangDeelString(gX, i, "A")

                ElseIf ((p >= 200) And (p <= 203)) Then

                    gX = VervangDeelString(gX, i, "E")

                ElseIf ((p >= 204) And (p <= 207)) Then

                    gX = VervangDeelString(gX, i, "I")

                ElseIf ((p >= 210) And (p <= 214)) Then

                    gX = VervangDeelString(gX, i, "O")

                ElseIf ((p >= 217) And (p <= 220)) Then

                    gX = VervangDeelString(gX, i, "U")

                ElseIf ((p >= 224) And (p <= 230)) Then

                    gX = VervangDeelString(gX, i, "a")

                ElseIf ((p >= 232) And (p <= 235)) Then

                    gX = VervangDeelString(gX, i, "e")

                ElseIf ((p >= 236) And (p <= 239)) Then

                    gX = VervangDeelString(gX, i, "i")

                ElseIf ((p >= 242) And (p <= 246)) Then

                    gX = VervangDeelString(gX, i, "o")

                ElseIf ((p >= 249) And (p <= 252)) Then

                    gX = VervangDeelString(gX, i, "u")

                ElseIf (p = 138) Then

                    gX = VervangDeelString(gX, i, "S")

                ElseIf (p = 215) Then

                    gX = VervangDeelString(gX, i, "x")

                ElseIf (p = 216) Then

                    gX = VervangDeelString(gX, i, "O")

                ElseIf (p = 142) Then

                    gX = VervangDeelString(gX, i, "Z")

                ElseIf (p = 154) Then

                    gX = VervangDeelString(gX, i, "s")

                ElseIf (p = 156) Then

                    gX = VervangDeelString(gX, i, "e")

                ElseIf (p = 158) Then

                    gX = VervangDeelString(gX, i, "z")

                ElseIf (p = 159) Then

                    gX = VervangDeelString(gX, i, "Y")

                ElseIf (p = 199) Then

                    gX = VervangDeelString(gX, i, "C")

                ElseIf (p = 209) Then

                    gX = VervangDeelString(gX, i, "N")

                ElseIf (p = 216) Then

                    gX = VervangDeelString(gX, i, "O")

                ElseIf (p = 221) Then

                    gX = VervangDeelString(gX, i, "Y")

                ElseIf ((p = 222) Or (p = 254)) Then

                    gX = VervangDeelString(gX, i, "p")

                ElseIf (p = 223) Then

                    gX = VervangDeelString(gX, i, "s")

                ElseIf (p = 231) Then

                    gX = VervangDeelString(gX, i, "c")

                ElseIf (p = 241) Then

                    gX = VervangDeelString(gX, i, "n")

                ElseIf (p = 248) Then

                    gX = VervangDeelString(gX, i, "o")

                ElseIf (p = 240) Then

                    gX = VervangDeelString(gX, i, "o")

                ElseIf ((p = 253) Or (p = 255)) Then

                    gX = VervangDeelString(gX, i, "y")

                End If

                ' Handles characters compared as literals after the numeric check.
                If ((Mid$(gX, i, 1)) = "ȍ") Then

                    gX = VervangDeelString(gX, i, "o")

                ElseIf ((Mid$(gX, i, 1)) = "Č") Then

                    gX = VervangDeelString(gX, i, "C")

                ElseIf ((Mid$(gX, i, 1)) = "ń") Then

                    gX = VervangDeelString(gX, i, "n")

                ElseIf ((Mid$(gX, i, 1)) = "ł") Then

                    gX = VervangDeelString(gX, i, "l")

                ElseIf ((Mid$(gX, i, 1)) = "Ł") Then

                    gX = VervangDeelString(gX, i, "L")

                End If

            Next i

            uStr = ""

            ' Second pass keeps only codes 32 to 125 and tab; a character whose replacement was
            ' not made in the first pass is removed here.
            For iP = 1 To gX.Length

                cP = Mid$(gX, iP, 1)
                p = Asc(cP)

                If (((p >= 32) And (p <= 125)) Or (p = 9)) Then

                    uStr = uStr & cP

                End If

            Next iP

            gX = uStr

            ' Expects a '>' followed later by '<'; without that pair the InStr or Mid call raises,
            ' the message box is shown and the original input is returned.
            beginP = InStr(gX, ">")
            eindP = InStr(beginP, gX, "<")
            kopie = Mid$(gX, beginP + 1, eindP - beginP - 1)

            ' Example: "<a>abcdef</a>" with lengte 3 gives "<a>abc</a>"; Oude is cleared only when
            ' a cut happens.
            If (kopie.Length > lengte) Then

                gX = Left$(gX, beginP) & Left$(kopie, lengte) & Right$(gX, gX.Length - eindP + 1)
                Oude = ""

            End If

            Return (gX)

        Catch ex As Exception

            MessageBox.Show("GeneralFunctions - Tekencheck " & Environment.NewLine & ex.Message)

        End Try

        Return retStr

    End Function

    ''' <summary>
    ''' Builds the fixed agreed wage from Schaalsal plus fixed allowances, scales it by a period
    ''' count, adds moving fixed amounts converted by days and applies the WG(74) percentage; Zorg
    ''' chooses 260 days and rounding up. On an exception Nothing becomes 0.
    ''' </summary>
    Public Shared Function BerekenVastOvereengekomenLoon(ByVal UrenInDeWeek As Double, ByVal Schaalsal As Double, ByVal Zorg As Boolean, ByVal wlkPos As Integer) As Double

        Try

            Dim vastPercentage As Double = 0
            Dim vastBezitBeweeglijk As Double = 0
            Dim pKort As String

            ErBnaam = ""
            Fase = 0
            Dim vastOvereengekomen As Double
            vastOvereengekomen = Schaalsal
            ' Fase is set to a new number at each stage, so the value in place when an exception
            ' occurs shows how far the calculation got.
            Fase = 2
            For p = 1 To 30

                ' Only Wlk entries whose code in row 1 lies from 100 to 199 are considered; code
                ' minus 100 selects the row in LK(4, ...).
                If ((Val(Wlk(1, p)) > 99) And (Val(Wlk(1, p)) < 200)) Then

                    ' With a positive Schaalsal, code 100 is skipped in this loop only; the second
                    ' loop still reads it.
                    If ((Schaalsal > 0) And (Val(Wlk(1, p)) = 100)) Then

                        Continue For

                    End If

                    pKort = LK(4, ConvertToInt32(Val(Wlk(1, p)) - 100))

                    ' Is vast bezit
                    If (pKort.Substring(10, 1) = "J") Then

                        vastPercentage = vastPercentage + ConvertToDouble(Wlk(2, p))

                    End If

                End If

            Next p

            Fase = 4
            ' Allowances are rescaled when WG(18) and Emp(93) differ: 50 with WG(18) 40 and
            ' Emp(93) 32 gives 62.5, rounded to two decimals.
            If ((vastPercentage > 0) AndAlso (Val(WG(18)) <> Val(Emp(93)))) Then
                vastPercentage = AfrondXDec(vastPercentage * Val(WG(18)) / Val(Emp(93)), 2)
            End If

            vastOvereengekomen = vastOvereengekomen + vastPercentage

            Fase = 6
            ' Emp(90) picks the multiplier: 0 gives 12, 1 gives 52, 2 gives 13, 3 gives 4 and 4
            ' gives 260; any other value leaves the amount unscaled. Example: 2500 with Emp(90) 0
            ' becomes 30000.
            If (Val(Emp(90)) = 0) Then
                vastOvereengekomen = vastOvereengekomen * 12
            End If

            If (Val(Emp(90)) = 1) Then
                vastOvereengekomen = vastOvereengekomen * 52
            End If

            If (Val(Emp(90)) = 2) Then
                vastOvereengekomen = vastOvereengekomen * 13
            End If

            If (Val(Emp(90)) = 3) Then
                vastOvereengekomen = vastOvereengekomen * 4
            End If

            If (Val(Emp(90)) = 4) Then
                vastOvereengekomen = vastOvereengekomen * 260
            End If
            Fase = 8
            For p = 1 To 30

                If ((Val(Wlk(1, p)) > 99) And (Val(Wlk(1, p)) < 200)) Then

                    pKort = LK(4, ConvertToInt32(Val(Wlk(1, p)) - 100))

                    ' Is vast bezit beweeglijk
                    If (pKort.Substring(11, 1) = "J") Then

                        ' The amount comes from row wlkPos of Wlk, chosen by the caller, not from
                        ' the row used for fixed allowances.
                        vastBezitBeweeglijk = vastBezitBeweeglijk + Val(Wlk(wlkPos, p))

                    End If

                End If

            Next p

            Fase = 10

            ' Bereken variabele inkomsten
            If (vastBezitBeweeglijk <> 0) Then

                Dim aantalDagen As Double
                aantalDagen = AP(7)

                ' Zorg always uses 260 days; otherwise index 6 of WG(43) gives 261 for "0", 260
                ' for "2" and AP(7) for "1" or any other character.
                If (Zorg = True) Then

                    aantalDagen = 260

                Else

                    If (WG(43).Substring(6, 1) = "0") Then

                        aantalDagen = 261

                    Else

                        If (WG(43).Substring(6, 1) = "1") Then

                            aantalDagen = AP(7)

                        Else

                            If (WG(43).Substring(6, 1) = "2") Then
                                aantalDagen = 260
                            Else
                                aantalDagen = AP(7)
                            End If

                        End If

                    End If

                End If


                ' Divides WG(18) by 5 and multiplies by the day count: 2 with WG(18) 40 and 260
                ' days gives 2 * 8 * 260 = 4160.
                vastBezitBeweeglijk = vastBezitBeweeglijk * Val(WG(18)) / 5 * aantalDagen

                vastOvereengekomen = vastOvereengekomen + vastBezitBeweeglijk

            End If

            Fase = 12

            If (Zorg = True) Then

                ' A positive ResStam(1, 12) is a floor for the irregularity part, and the gap
                ' between WG(74) and the ResStam(1, 10) percentage is added separately.
                If (Val(ResStam(1, 12)) > 0) Then

                    Dim vastOnregelmatigme As Double
                    Dim vastPercentage_2 As Double
                    Dim spaarPercentage As Double
                    Dim verschil As Double

                    Fase = 121
                    vastOnregelmatigme = Val(ResStam(1, 10))
                    verschil = (Val(WG(74))) - vastOnregelmatigme
                    vastPercentage_2 = 0
                    spaarPercentage = 0

                    ' Example: base 30000, ResStam(1, 10) 8 and ResStam(1, 12) 2000 gives
                    ' max(2000, 2400) = 2400; with WG(74) 8.33 the gap 0.33 adds about 99, and the
                    ' ceiling gives 32499.
                    If (Val(ResStam(1, 12)) > (vastOvereengekomen * vastOnregelmatigme / 100)) Then
                        vastPercentage_2 = Val(ResStam(1, 12))
                    Else
                        vastPercentage_2 = vastOvereengekomen * vastOnregelmatigme / 100
                    End If

                    spaarPercentage = vastOvereengekomen * verschil / 100
                    vastOvereengekomen = Math.Ceiling(vastOvereengekomen + vastPercentage_2 + spaarPercentage)

                Else
                    Fase = 125
                    ' The Zorg path rounds up to a whole amount, while the path below rounds to
                    ' two decimals.
                    vastOvereengekomen = Math.Ceiling(vastOvereengekomen * (1 + Val(WG(74)) / 100))
                End If

            Else
                vastOvereengekomen = AfrondXDec(vastOvereengekomen * (1 + Val(WG(74)) / 100), 2)
            End If

            Fase = 14

            Return (vastOvereengekomen)

        Catch ex As Exception

            ErModule = "GeneralFunctions - BerekenVastOvereengekomenLoon"
            ErPres()
            Return ((Nothing))

        End Try

    End Function


    ''' <summary>
    ''' Saves settings, and in the multi-user case first the user state. The user copy must be
    ''' filled before instellingen.WriteFile receives gebruiker.
    ''' </summary>
    Public Shared Sub lcSchrijfGebruikerEnInstellingen()

        Try

            ' Only when multiUser holds this exact value are the last opened employer and
            ' employee, their order and the start screen setting copied into gebruiker and
            ' written.
            If instellingen.multiUser = "199959" Then

                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.werkNemerLaatstGeopend = instellingen.werkNemerLaatstGeopend
                gebruiker.werkNemerVolgorde = instellingen.werkNemerVolgorde
                gebruiker.startschermInstelling = instellingen.StartSchermInstelling

                gebruiker.WriteFile(False)

            End If

            ' Runs in both cases, so settings are written even when the user file is not.
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception

            ErModule = "General functions - lcSchrijfGebruikerEnInstellingen"
            ErPres()

        End Try

    End Sub

    ''' <summary>
    ''' Returns the age on the first day of the aangiftetijdvak that contains ffPerdd, moved later
    ''' to the date in service when that comes after it. The value 1000 is returned when either date
    ''' fails IsDatum or an exception occurs.
    ''' </summary>
    Public Shared Function LeeftijdEersteDagAangiftetijdvak(ByVal ffPerdd As String, ByVal ffGebDd As String, Optional ByVal ffDatInDienst As String = Nothing) As Integer

        Try

            'Bepaal van de werknemer de leeftijd op het moment dat het OLP door hem wordt uitgevoerd
            'De variablen ffPerdd en ffGebDd moeten wel gevuld zijn met een Datum

            Dim olfLeeftijd As Integer = 1000

            Fase = 480

            'Zet de variabelen goed op Datum indien mogelijk
            Dim bOK As Boolean = False
            ' Both dates must pass IsDatum; otherwise the 1000 marker goes back unchanged.
            If (IsDatum(ffPerdd) = True And (IsDatum(ffGebDd) = True)) Then
                bOK = True
            End If

            If (bOK = True) Then

                Fase = 485

                'Bepaal van de werkgever of de tijdvakken berekend moeten worden
                '1 = Voorheen 2 = Nu
                If (WG(21).Length < 10) Then
                    ' WG(21) shorter than 10 characters is taken as not yet loaded, and LeesWgStam
                    ' is called before parsing.
                    LeesWgStam()
                End If

                Fase = 501

                'Bepaal de eerste dag van het begrip aangiftetijdvak
                Dim aAT_1 As String = "01/01/" & ditJaar.ToString
                ' WG(21) holds 14 periods in 10-character blocks: block p starts with a
                ' 5-character start at position 2 + p*10 and a 5-character end at 7 + p*10. For p
                ' = 0 that is positions 2 to 6 and 7 to 11. Each part gets ditJaar appended.
                Dim perioden(13, 1) As String
                Dim p As Integer
                For p = 0 To 13
                    perioden(p, 0) = (Mid(WG(21), 2 + (p * 10), 5)) & "/" & ditJaar.ToString
                    perioden(p, 1) = (Mid(WG(21), 7 + (p * 10), 5)) & "/" & ditJaar.ToString
                Next p

                Fase = 503

                'Bepaal de periode
                Try
                    ' The first period containing ffPerdd wins; when none does, 1 January of
                    ' ditJaar stays. Any parse error inside this block also resets to 1 January.
                    For p = 0 To 13

                        If ((CDatum(ffPerdd, "00/00/0000") >= CDatum(perioden(p, 0), "00/00/0000")) And (CDatum(ffPerdd, "00/00/0000") <= CDatum(perioden(p, 1), "00/00/0000"))) Then
                            aAT_1 = perioden(p, 0)
                            Exit For
                        End If

                    Next p
                Catch ex As Exception
                    Err.Clear()
                    aAT_1 = "01/01/" & ditJaar.ToString
                End Try

                Fase = 510

                'Bepaal van de eerste twee elkaars oponvolgende van de volgende data datgene
                'dat als laatste komt en neem die als 'eerste' eerste datum van aangiftetijdvak
                If ffDatInDienst Is Nothing Then ffDatInDienst = Emp(14)
                ' The later of the period start and the date in service is used, so someone
                ' starting mid-period is aged on the start date.
                If (CDatum(ffDatInDienst, "00/00/0000") > CDatum(aAT_1, "00/00/0000")) Then
                    aAT_1 = ffDatInDienst
                End If

                Fase = 610

                'Bepaal dan de leeftijd van de werknemer op eerste datum aangiftetijdvak
                olfLeeftijd = LeeftijdOpDatum(ffGebDd, aAT_1)

            End If

            'Geef de olpleeftijd terug
            Return olfLeeftijd

        Catch ex As Exception

            Dim olfLeeftijd As Integer = 1000

            ErModule = "General functions - lcSchrijfGebruikerEnInstellingen"
            ErPres()

            Return olfLeeftijd

        End Try

    End Function

End Class
