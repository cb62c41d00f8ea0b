' Holds the shared state and helpers of the JaarOpgaaf module: selection flags, the current and
' listed objJaarOpgave records, cumulative and total arrays, logo settings and a help provider.
' Starter and SluitJaaropgaaf bracket a session: Starter copies per-user preferences from
' gebruiker into instellingen, and SluitJaaropgaaf copies them back before writing instellingen.
' PrintLogo adds a logo image to a C1 print document, taking position and size from WG(17) or from
' SV entries. GetBreedteImage supplies a width when none is given. objJaarOpgave carries one
' employee's figures and builds the salutation, display name and leaving date from raw fields.
Imports LogiSal.GeneralFunctions

Module JaarOpgaafGeneral

    Public alleWerkNemers As Boolean = False
    Public alleenZonderEmail As Boolean = False
    Public NulOverslaan As Boolean = False
    Public jaarOpgaveGegevens As New objJaarOpgave
    Public listJaarOpgaveGegevens As New List(Of objJaarOpgave)
    ''' <summary>
    ''' Upper bounds are inclusive in VB, so this array holds 301 by 61 values and totalen holds 61.
    ''' </summary>
    Public cumulatieven(300, 60) As Double
    Public totalen(60) As Double
    Public zfw As Double
    Public WgdSocl As Double
    Public artiestKvr As Double
    Public autoZaak As Double
    Public autoZaakWerknemerBijdrage As Double
    Public myHelpProvider As New System.Windows.Forms.HelpProvider
    Public LogoDoen As String
    Public LogoLeft As String
    Public LogoTop As String
    Public LogoBreed As String
    Public LogoNaam As String
    Public EssAan As Boolean
    Public VlgsModel As Boolean
    Public listWerkNemers As New List(Of SelnoDor.objListWerkNemer)


    ''' <summary>
    ''' Each routine in this module sets Fase and ErBnaam as it goes and names itself in ErModule
    ''' before calling ErPres, so an error report shows how far the routine got.
    ''' </summary>
    Public Sub Starter()
        Try
            Fase = 0
            ErBnaam = ""

            ' Only when multiUser equals this exact code are the user's own last-opened and
            ' ordering preferences copied into instellingen; otherwise the values already in
            ' instellingen stay.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

            Fase = 848
            ' The help file is looked up under Pad, so Pad must already be set when Starter runs.
            myHelpProvider.HelpNamespace = Pad & "lshelp13.chm"
            LeesLayoutSlips()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - JaarOpgaafGeneral - Starter"
            ErPres()
        End Try
    End Sub

    Public Sub SluitJaaropgaaf()
        Try
            Fase = 0
            ErBnaam = ""

            ' Before the preferences go back to gebruiker and instellingen is written,
            ' ModuleUitLijst is called with the module name.
            ModuleUitLijst("JaarOpgaaf")

            If instellingen.multiUser = "199959" Then
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.werkNemerLaatstGeopend = instellingen.werkNemerLaatstGeopend
                gebruiker.werkNemerVolgorde = instellingen.werkNemerVolgorde
                gebruiker.startschermInstelling = instellingen.StartSchermInstelling
            End If

            instellingen.WriteFile(gebruiker)

        Catch ex As Exception
            ErModule = "Jaaropgaaf - JaarOpgaafGeneral - SluitJaaropgaaf"
            ErPres()
        End Try
    End Sub

    Public Sub PrintLogo(ByRef report As C1.C1Preview.C1PrintDocument, ByVal reportItems As SelnoDor.ReportLayOutItems, ByVal item As objJaarOpgave)
        Dim aaOudeLogo As String()
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 3
            ' LogoDoen is a module-level field, so it is reset here; otherwise a previous call's
            ' flag could enable the WG(17) branch when WG(17) is too short to parse.
            LogoDoen = "0"

            If WG(17).Length > 18 Then
                ' Without a semicolon, WG(17) is read as fixed-width text: index 3 is the on/off
                ' flag, 4–8 the left offset, 9–13 the top offset and the file name starts at index
                ' 14. The width is then measured from the image itself.
                If WG(17).IndexOf(";") = -1 Then
                    Fase = 207
                    LogoDoen = WG(17).Substring(3, 1)
                    LogoLeft = WG(17).Substring(4, 5)
                    LogoTop = WG(17).Substring(9, 5)
                    LogoNaam = Pad & WgNr & "\" & WG(17).Substring(14).Trim
                    LogoBreed = GetBreedteImage(LogoNaam)
                Else
                    Fase = 312
                    ' With semicolons, the fields are prefix, flag, left, top, width and file name
                    ' in that order. A string with fewer than six parts makes the index fail,
                    ' which is caught below.
                    aaOudeLogo = WG(17).Split(";"c)
                    Oude = aaOudeLogo(0)
                    LogoDoen = aaOudeLogo(1)
                    LogoLeft = aaOudeLogo(2)
                    LogoTop = aaOudeLogo(3)
                    LogoBreed = aaOudeLogo(4)
                    LogoNaam = Pad & WgNr & "\" & aaOudeLogo(5)
                End If
                If LogoNaam = Nothing Then
                    LogoDoen = "0"
                End If
            End If

            Fase = 103
            Dim LogoImage As New C1.C1Preview.RenderImage
            Fase = 105
            ' The WG(17) logo is used only when it parsed with flag "1". In every other case the
            ' SV(180)–SV(184) settings decide, with SV(180) = "1" turning that logo on.
            If WG(17).Length > 18 And LogoDoen = "1" Then
                Fase = 128
                If LogoDoen = "1" Then
                    If IO.File.Exists(LogoNaam) Then
                        ErBnaam = "Logonaam " & LogoNaam
                        LogoImage.Image = System.Drawing.Image.FromFile(LogoNaam)
                        ' The converted offset is joined with "mm" to form a C1 length string. For
                        ' example, 25 gives "25mm".
                        LogoImage.X = ConvertToInt32(LogoLeft) & "mm"
                        LogoImage.Y = ConvertToInt32(LogoTop) & "mm"
                        LogoImage.Width = LogoBreed & "mm"
                        report.Body.Children.Add(LogoImage)
                    End If
                End If
            Else
                Fase = 126
                If SV(180) = "1" Then
                    If IO.File.Exists(Pad & SV(183)) Then
                        ErBnaam = "Logonaam " & SV(183)
                        LogoImage.Image = System.Drawing.Image.FromFile(Pad & SV(183))
                        LogoImage.X = SV(182).Trim & "mm"
                        LogoImage.Y = SV(181).Trim & "mm"
                        ' Val returns 0 for a blank or non-numeric width, so in that case the
                        ' width is measured from the image file instead.
                        If Val(SV(184)) = 0 Then
                            LogoBreed = GetBreedteImage(Pad & SV(183))
                            LogoImage.Width = LogoBreed & "mm"
                        Else
                            LogoImage.Width = SV(184).Trim & "mm"
                        End If
                        report.Body.Children.Add(LogoImage)
                    End If
                End If
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - General - PrintLogo"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns "0" both when the file does not exist and when loading fails, so callers get "0mm"
    ''' rather than an error.
    ''' </summary>
    Public Function GetBreedteImage(ByVal logoNaam As String) As String
        Dim Locatie As String

        Dim Image As Drawing.Image
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 1
            Locatie = logoNaam
            ErBnaam = logoNaam
            If IO.File.Exists(Locatie) = False Then
                Return "0"
            End If
            Fase = 2

            Image = Drawing.Image.FromFile(Locatie)
            ' Using disposes the image after its width is read, which releases the file lock that
            ' Image.FromFile holds.
            Using Image
                ' For example, a 300-pixel-wide image gives Math.Round(79.38) = 79. Callers append
                ' "mm" to this value.
                Return (Math.Round(Image.Width * 0.2646)).ToString
            End Using

        Catch ex As Exception
            ErModule = "Jaaropgaaf - General - GetBreedteImage"
            ErPres()
            Return "0"
        End Try

    End Function

End Module

Public Class objJaarOpgave
    Public werkGeverNummer As String
    Public werkGeverNaam As String
    Public werkGeverAdres As String
    Public werkGeverPostcodePlaats As String
    Public werkGeverLBNummer As String

    Public werkNemerNummer As String
    Public werkNemerAanhef As String
    Public werkNemerAchterNaam As String
    Public werkNemerTussenVoegsel As String
    Public werkNemerVoorLetters As String
    Public werkNemerVolledigeNaam As String
    Public werkNemerAdres As String
    Public werkNemerPostcodePlaats As String
    Public werkNemerGeboorteDatum As String
    Public werkNemerBsn As String
    Public werkNemerIndienst As String
    Public werkNemerUitdienst As String
    Public werkNemerLoonNummer As String
    Public werkNemerEmail As String
    Public werkNemerTabelKleur As String
    Public werkNemerInDienstHistorisch As String
    Public werkNemerWachtwoord As String

    Public loonVoorloonHeffing As Double
    Public ingehoudenLoonHeffing As Double
    Public arbeidsKorting As Double
    Public levensLoopVerlofKorting As Double
    Public loonVoorZvw As Double
    Public premieZvw As Double
    Public socialeLastenWgDeel As Double
    Public algemeneOnkostenvergoeding As Double
    Public reisKostenVergoeding As Double
    Public kinderOpvangVergoeding As Double
    Public autoZaak As Double
    Public autoEigenBijdrage As Double
    Public loonHeffingskorting1JaNee As String
    Public loonHeffingskorting1Vanaf As String
    Public loonHeffingskorting2JaNee As String
    Public loonHeffingskorting2Vanaf As String
    Public loonHeffingskorting3JaNee As String
    Public loonHeffingskorting3Vanaf As String

    Public Ess As Integer

    Sub GetAanhef(ByVal geslacht As String)
        '
        '   Dit geeft de aanhef van de werknemer naam
        '
        Try
            Fase = 0 : ErBnaam = ""
            ' ToUpper makes the match case-insensitive, so "m" and "M" both give "Dhr. ". A
            ' Nothing geslacht throws, and the error is caught.
            If geslacht.ToUpper = "M" Then
                werkNemerAanhef = "Dhr. "
            ElseIf geslacht.ToUpper = "V" Then
                werkNemerAanhef = "Mevr. "
            Else
                werkNemerAanhef = ""
            End If

        Catch ex As Exception
            ErModule = "DataClasses - objJaarOpgave - GetAanhef"
            ErPres()
        End Try
    End Sub

    Sub GetNaam(ByVal achterNaam As String, ByVal voorNaam As String, ByVal layOutCode As String)
        '
        '   dit geeft de werknemer-naam 
        '
        Dim voorLetters As String
        Dim tussenVoegsel As String

        Try
            Fase = 0 : ErBnaam = ""
            ' voorNaam is extended with spaces to 11 characters so that Substring(0, 10) and
            ' Substring(10) below cannot run past its end.
            If voorNaam.Length < 11 Then
                voorNaam = AddCharToString(voorNaam, " ", 11, StartPosition.rijEnd, 0)
            End If
            ' The first 10 characters hold the initials and the rest holds the prefix. For
            ' example, "J.K." followed by six spaces and "van" gives voorLetters "J.K. " and
            ' tussenVoegsel "van ".
            voorLetters = voorNaam.Substring(0, 10).Trim & " "
            tussenVoegsel = voorNaam.Substring(10).Trim & " "

            werkNemerAchterNaam = achterNaam.Trim
            werkNemerTussenVoegsel = tussenVoegsel.Trim
            werkNemerVoorLetters = voorLetters.Trim


            ' With the example above and achterNaam "Jansen", code 1 gives "Jansen J.K. van " and
            ' code 2 gives "J.K. van Jansen". Codes 3 and 4 prepend werkNemerAanhef, so GetAanhef
            ' must run first or the salutation is left out. Any other code falls back to the
            ' layout of code 1.
            Select Case layOutCode
                Case "1"
                    werkNemerVolledigeNaam = achterNaam.Trim & " " & voorLetters & tussenVoegsel
                Case "2"
                    werkNemerVolledigeNaam = voorLetters & tussenVoegsel & achterNaam.Trim
                Case "3"
                    werkNemerVolledigeNaam = werkNemerAanhef & achterNaam.Trim & " " & voorLetters & tussenVoegsel

                Case "4"
                    werkNemerVolledigeNaam = werkNemerAanhef & voorLetters & tussenVoegsel & achterNaam
                Case Else
                    werkNemerVolledigeNaam = achterNaam.Trim & " " & voorLetters & tussenVoegsel
            End Select

        Catch ex As Exception
            ErModule = "DataClasses - objJaarOpgave - GetNaam"
            ErPres()
        End Try
    End Sub

    Sub GetUitDienst(ByVal uitDienst As String)
        Try
            Fase = 0 : ErBnaam = ""
            ' Both placeholder forms of an empty date become an empty string. Because the second
            ' check trims, an input like "  /  /    " also matches "/  /".
            If uitDienst = "00/00/0000" Then
                werkNemerUitdienst = ""
            ElseIf uitDienst.Trim = "/  /" Then
                werkNemerUitdienst = ""
            Else
                werkNemerUitdienst = uitDienst
            End If

        Catch ex As Exception
            ErModule = "DataClasses - objJaarOpgave - GetUitDienst"
            ErPres()
        End Try
    End Sub
End Class
