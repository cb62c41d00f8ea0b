' Prepares the pay calculation form for one employee and period. It warns about dates such as
' leaving, AOW age, birthdays, service anniversaries and contract end, and when the employee joins
' or leaves in the period it adjusts loondagen, hours and basic wage and offers to pay out
' reserves. It then clears all yearly cumulatives and rebuilds them from the master record Emp and
' from every earlier booking in the slip file, read through LeesBoeking and Cumulatieven,
' optionally adding the bookings of a linked second employee. Last come the Zvw consistency
' checks, a check for a second booking in the period, the SectorPFZW period gap check and the
' title labels. Module state such as Emp, WG, SL, Cum, BoekWyz1 and Fase carries data between
' these steps and the routines they call, and GaTerug followed by Exit Sub is the abort path.
Imports LogiSal.GeneralFunctions
Imports JalleTo.JalleToBas
Imports JalleTo.ModBereek
Imports JalleTo.ModWijzig

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each step sets Fase before it runs, so when the outer handler is reached Fase holds the
    ''' number of the last step started. The dialogs come in a fixed order, and several of them can
    ''' end the method early through GaTerug.
    ''' </summary>
    Public Sub AlleenEersteKeer(sender As Object, e As System.EventArgs)
        Try
            Dim uren As Double = 0
            Dim basloon As Double = 0
            ' BLDuren is reused. It first holds the stored hours of an edited booking, then the
            ' scaled roster wage, then 9999 as the end-of-file marker, and it is set back to 0
            ' near the end.
            Dim BLDuren As Double
            Dim AantalDagen As Double
            ' slipteller is reused further down as a 0/1 flag for the Zvw checks, and c then holds
            ' InStr results.
            Dim c, slipteller As Integer
            Dim i, k, l As Integer
            ErBnaam = "" : Fase = 0

            'ook functie 16-10-2018 bij bouw en bij schoonmaak
            ' datum mag op einddatum worden gesteld
            Fase = 1439
            ' For construction and cleaning employees with Dmud set, the user is offered to move
            ' the period date to the leaving date Emp(19). The old period date is kept in
            ' BewaarPerDatum only when the answer is Yes.
            If (sectorBouw = True Or SectorSchoonmaak = True) AndAlso Dmud = True Then
                If Emp(19) <> PerDatum Then
                    Oude = "Bij bouw en schoonmaak moet de periodedatum uiterlijk zijn de datum uit dienst "
                    Oude = Oude & System.Environment.NewLine()
                    Oude = Oude & "Wilt u de periodedatum aanpassen naar de ontslagdatum = " & Emp(19)
                    Antw = MessageBox.Show(Oude, "LogiSal Waarschuwing", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Antw = Windows.Forms.DialogResult.Yes Then
                        BewaarPerDatum = PerDatum
                        PerDatum = Emp(19)
                    End If
                    Refresh()
                    Try
                        BringToFront()
                    Catch Ex As Exception
                        'Eerste keer kan fout optreden
                    End Try
                End If
            End If

            ' The flag tested next is read right after this call. The routine is called again
            ' further down, before RechtAowPerDatum is tested.
            VraagAowGerechtigd()
            If IsInDezePeriodeAowerGeworden Then
                Fase = 1437
                ' PerDatum and Emp(10) are read as dd-mm-yyyy text. Substring(3,2) gives the month
                ' here, and Substring(6) gives the year further down.
                Dim maand1 As Integer = ConvertToInt32(PerDatum.Substring(3, 2))
                Dim maand2 As Integer = ConvertToInt32(Emp(10).Substring(3, 2))
                ' For example, birth month 6 gives maand2 = 5, so a period in month 6 differs and
                ' the warning appears. Birth month 1 gives 0, which never warns.
                maand2 = maand2 - 1 ' tm vorige maand
                ' The warning needs the month of Emp(10), minus 1, to be above zero
                ' and to differ from the month of PerDatum.
                If maand2 > 0 AndAlso maand1 <> maand2 Then
                    Fase = 1438
                    Dim datumVorigeMaand As String = maand2.ToString & PerDatum.Substring(2, 8)
                    MessBody = "Werknemer wordt in deze periode of maand AOW-gerechtigd. Dan zijn vanaf de eerste van de maand geen premies meer verschuldigd."
                    MessBody &= System.Environment.NewLine()
                    MessBody &= "Afhankelijk van het verloningstijdvak moet u de verloning splitsen in 2 of 3 boekingen."
                    MessBody &= System.Environment.NewLine()
                    MessBody &= "De dagen na de AOW-datum mag u niet op dezelfde werknemer (inkomstenverhouding) verlonen. "
                    MessBody &= "Maak een 2e contract aan indien de werknemer blijft werken na de AOW-datum."
                    MessBody &= System.Environment.NewLine()
                    MessBody &= "Belangrijk: Druk op Help voor meer informatie over dit onderwerp."
                    MessBody &= System.Environment.NewLine()
                    MessBody &= "Wilt u terug? "
                    MessKop = "LogiSal Waarschuwing"
                    ' Yes returns to the previous screen through GaTerug and ends the method, so
                    ' nothing below runs. No only redraws the form and brings it forward. The last
                    ' argument is the help path used by the dialog's Help button.
                    Antw = MessageBox.Show(Me, MessBody, MessKop,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions),
                               "https://support.example/kennisbank/aow-gerechtigde-leeftijd-logisal")
                    If Antw = Windows.Forms.DialogResult.Yes Then
                        GaTerug()
                        Exit Sub
                    Else
                        Me.Refresh()
                        Try
                            Me.BringToFront()
                        Catch Ex As Exception
                        End Try

                    End If

                End If
            End If

            Fase = 1436
            ' ZD is 0 for a new booking. When BoekWyz1 is set it comes from BW(3,4) of the booking
            ' being changed.
            If Not boekWyz1 Then
                ZD = 0
            Else
                ZD = Val(BW(3, 4))
            End If

            Fase = 110
            ' UCase makes the "DAG" test case-insensitive. TabelChange is cleared and recomputed
            ' further down, so this early value only lasts until then.
            If BoekWyz1 And UCase(BW(2, 3)) = "DAG" Then
                TabelChange = True
            End If
            Fase = 200
            ' With imported hours this whole block is skipped, so the hours field, the
            ' original-hours values and the focus are left alone.
            If Not UrenImport Then
                ' 23-8-2007 excepties voor boekingswijzigingen; 
                If Not BoekWyz1 Then
                    ' For a new booking the hours field starts at fixed plus variable hours. The
                    ' same sum becomes the starting reference in the got-focus trackers and in
                    ' OudeUren.
                    Guren.AddValue(DoubleToString(UUvast + UUvari))
                    AantalUrenGotFocus = Guren.GetalAsDouble
                    UrenGotFocus = Guren.GetalAsDouble
                    OudeUren = Guren.GetalAsDouble
                    OudeUren = UUvast + UUvari
                    ' 15-04-2021 het is niet meer nodig de 162 uur te overschrijven.
                    ' vermoedelijk was de eerste car max 23 uur en de tweede max 120 uur en de derde max 40 uur
                    ' zo rekenen ze al 3 maal.
                    If UCase(instellingen.naamKantoor) = "TAXIBEDRIJF VOORBEELD B.V." Then
                        ' BLDuren takes Emp(93) only for this one office name with a zero Emp(92).
                        ' For every other new booking it stays at its default of 0.
                        If Val(Emp(92)) = 0 Then
                            BLDuren = Val(Emp(93))
                        End If
                    End If
                Else
                    ' When a booking is being changed, BLDuren holds the stored hours from BW(5,4)
                    ' so they can be compared with the hours field.
                    BLDuren = Val(BW(5, 4))
                End If
                UrenChanged = False
                ' UrenChanged becomes True only for an edited booking whose field differs from the
                ' stored hours. In every other case the original hours are recorded, rounded to
                ' two decimals, and a positive OorsprUrenTwee replaces the rounded value.
                If BoekWyz1 And (Guren.GetalAsDouble <> BLDuren) Then 'INVOER UREN IS GEAENDERD
                    UrenChanged = True
                Else
                    OorsprUren = UUvast + UUvari
                    PtOorsprUren = AfrondXDec(UUvast + UUvari, 2) 'om -0.004 probleem op te lossen
                    If OorsprUrenTwee > 0 Then
                        PtOorsprUren = AfrondXDec(OorsprUrenTwee, 2)
                    End If
                End If
                Fase = 210
                ' Hourly workers on a new booking get the hours field shown and focused. Everyone
                ' else gets the focus on the calculate button. A failing Focus call is swallowed
                ' so the setup continues.
                If DitIsEenUurloner And Not BoekWyz1 Then
                    lblPijl.Visible = True
                    Guren.Visible = True
                    lblUren.Visible = True
                    UrenGotFocus = Guren.GetalAsDouble
                    Try
                        Guren.Focus()
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Else
                    Try
                        CmdBereken.Focus()
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                End If
            End If
            Fase = 239
            ' This runs before the birthday and age messages below, which read Leeftijd.
            BepaalDezePeriodeJarig()

            Fase = 240
            Fout = 0

            ' For SectorAgra this is a notice only and nothing is changed. It fires when the birth
            ' month equals the period month and the period year minus the birth year is exactly
            ' 21.
            If SectorAgra AndAlso
                (Mid(Emp(10), 4, 2) = Mid(PerDatum, 4, 2) And Val(PerDatum.Substring(6)) - Val(Emp(10).Substring(6)) = 21) Then
                Oude = "Werknemer wordt 21 in de maand waarin de periodedatum valt en werkt in de AGRA"
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Geboortedatum = " & Emp(10)
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "U dient een nieuwe inkomstenverhouding (2e contract) te maken."
                '3e reg werknemer 1e & 2e reg einddatum
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Verloon het loon tm de laatste dag van de maand voorafgaand aan de verjaarmaand in deze inkomstenverhouding."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Verloon vervolgens vanaf de eerste van de maand waarin de verjaardag in de nieuwe werknemer en ga daar ook verder."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Dit ivm de premieberekening."
                MessageBox.Show(Oude, "Agra en 21", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Refresh()
            End If

            '17-1-2012
            If IsDatum(Emp(15)) AndAlso
               Now < DateAdd(DateInterval.Month, -1, ConvDatum(Emp(15))) AndAlso
               Now > DateAdd(DateInterval.Month, -2, ConvDatum(Emp(15))) Then
                ' The window uses the clock time Now, not the period date. The message shows while
                ' Now lies between two months and one month before the contract end date in
                ' Emp(15). For a contract ending on the last day of June, that is roughly from the
                ' end of April to the end of May.
                MessKop = "Datum einde contract"
                MessBody = "Datum einde contract is " & Emp(15) & System.Environment.NewLine()
                MessBody = MessBody & "De wet schrijft in veel gevallen een aanzegtermijn van 1 maand voor. "
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If

            Fase = 250

            ' BPer1 to BPer2 is the previous period and EPer1 to EPer2 is the next one. Both are
            ' found by shifting PerBeginDd and PerDatum back or forward by one period length,
            ' chosen by Emp(90).
            Dim BPer1, BPer2, EPer1, EPer2 As Date
            Dim GePer1, GePer2 As Date

            Fase = 2499
            ' For a monthly period from 1 to 31 March, the previous period becomes 1 to 28 or 29
            ' February, because AddMonths clamps to the last valid day, and the next period
            ' becomes 1 to 30 April. An Emp(90) outside 0 to 5 leaves all four dates at the
            ' default Date value.
            Select Case ConvertToInt32(Emp(90))
                Case 0 'maand
                    Fase = 2500
                    BPer1 = ConvDatum(PerBeginDd).AddMonths(-1)
                    BPer2 = ConvDatum(PerDatum).AddMonths(-1)
                    EPer1 = ConvDatum(PerBeginDd).AddMonths(1)
                    EPer2 = ConvDatum(PerDatum).AddMonths(1)
                Case 1 'week
                    Fase = 2501
                    BPer1 = ConvDatum(PerBeginDd).AddDays(-7)
                    BPer2 = ConvDatum(PerDatum).AddDays(-7)
                    EPer1 = ConvDatum(PerBeginDd).AddDays(7)
                    EPer2 = ConvDatum(PerDatum).AddDays(7)
                Case 2 '4weken
                    Fase = 2502
                    BPer1 = ConvDatum(PerBeginDd).AddDays(-28)
                    BPer2 = ConvDatum(PerDatum).AddDays(-28)
                    EPer1 = ConvDatum(PerBeginDd).AddDays(28)
                    EPer2 = ConvDatum(PerDatum).AddDays(28)
                Case 3 'kwartaal
                    Fase = 2503
                    BPer1 = ConvDatum(PerBeginDd).AddMonths(-3)
                    BPer2 = ConvDatum(PerDatum).AddMonths(-3)
                    EPer1 = ConvDatum(PerBeginDd).AddMonths(3)
                    EPer2 = ConvDatum(PerDatum).AddMonths(3)
                Case 4 'dag
                    Fase = 2504
                    BPer1 = ConvDatum(PerBeginDd).AddDays(-1)
                    BPer2 = ConvDatum(PerDatum).AddDays(-1)
                    EPer1 = ConvDatum(PerBeginDd).AddDays(1)
                    EPer2 = ConvDatum(PerDatum).AddDays(1)
                Case 5 'jaar
                    Fase = 2505
                    BPer1 = ConvDatum(PerBeginDd).AddMonths(-12)
                    BPer2 = ConvDatum(PerDatum).AddMonths(-12)
                    EPer1 = ConvDatum(PerBeginDd).AddMonths(12)
                    EPer2 = ConvDatum(PerDatum).AddMonths(12)
            End Select

            Fase = 2510
            ' GePer1 is this year's birthday and GePer2 this year's service anniversary. Each is
            ' built from the first six characters (dd-mm-) of Emp(10) or Emp(14), followed by
            ' ditJaar.
            GePer1 = ConvDatum(Emp(10).Substring(0, 6) & ditJaar.ToString)
            GePer2 = ConvDatum(Emp(14).Substring(0, 6) & ditJaar.ToString)

            Fase = 2520
            Dim trouwdatumErgJarig As Boolean = False
            ' The "birthday in this period" message needs character 1 of WG(43) to be "1". Without
            ' that flag it still appears for four-weekly (Emp(90) = 2) cleaning employees aged 21
            ' or 67, and for four-weekly construction employees aged 67. The appended space keeps
            ' Left safe on an empty WG(43).
            If GePer1 >= ConvDatum(PerBeginDd) And GePer1 <= ConvDatum(PerDatum) Then
                If Strings.Left(WG(43) & " ", 1) = "1" Then
                    trouwdatumErgJarig = True
                ElseIf Val(Emp(90)) = 2 And (Leeftijd = 21 Or Leeftijd = 67) And SectorSchoonmaak Then
                    trouwdatumErgJarig = True
                ElseIf Val(Emp(90)) = 2 And Leeftijd = 67 And sectorBouw Then
                    trouwdatumErgJarig = True
                End If
                Fase = 2521
                If trouwdatumErgJarig Then
                    ' The message shows LftEindMnd. The extra sector text is added when Leeftijd
                    ' or LftEindMnd is 67, or Leeftijd is 21 for cleaning, in the same four-weekly
                    ' sector cases.
                    LftEindMnd = LeeftijdEindMaand(Emp(10), PerDatum)
                    MessKop = "Gefeliciteerd"
                    MessBody = "Werknemer is jarig in deze periode en wordt " & LftEindMnd.ToString & "." &
                               System.Environment.NewLine() &
                               "Deze melding kunt u beheren bij Werkgever > Diversen."
                    If Val(Emp(90)) = 2 And
                        (Leeftijd = 21 Or Leeftijd = 67 Or LftEindMnd = 67) And SectorSchoonmaak Then
                        MessBody = MessBody & System.Environment.NewLine() & System.Environment.NewLine() & "Voor schoonmaak/4weken gelden bij 21 en 67 speciale instructies. De boeking moet voor APG gesplitst in een deel vorige maand en een deel deze maand."
                    End If
                    If Val(Emp(90)) = 2 And
                        (Leeftijd = 67 Or LftEindMnd = 67) And sectorBouw Then
                        MessBody = MessBody & System.Environment.NewLine() & System.Environment.NewLine() & "Voor bouw/4weken gelden bij 67 speciale instructies. De boeking moet voor APG gesplitst in een deel vorige maand en een deel deze maand."
                    End If
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        BringToFront()
                    Catch ex As Exception
                        'Eerste keer kan fout optreden
                    End Try
                End If
            End If
            Fase = 2530

            ' No anniversary message is given in the year of joining itself. Otherwise it needs
            ' GePer2 inside the current period and character 2 of WG(43) set to "1".
            If GePer2.Year <> ConvDatum(Emp(14)).Year AndAlso
                (GePer2 >= ConvDatum(PerBeginDd) And
                GePer2 <= ConvDatum(PerDatum)) AndAlso
                Mid(WG(43) & "   ", 2, 1) = "1" Then
                MessKop = "Melding dienstjaren"
                MessBody = "Werknemer is deze periode in dienst getreden. " & System.Environment.NewLine() &
                    "Datum is " & Emp(14) & "." &
                System.Environment.NewLine() &
                "Deze melding kunt u beheren bij Werkgever > Diversen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If
            Fase = 2540
            ' A contract end date inside the current period gives a message when character 3 of
            ' WG(43) is "1".
            If IsDatum(Emp(15)) Then
                Dim datEindeContract = ConvDatum(Emp(15))
                If ConvDatum(Emp(15)) >= ConvDatum(PerBeginDd) And
                    ConvDatum(Emp(15)) <= ConvDatum(PerDatum) AndAlso
                    Mid(WG(43) & "   ", 3, 1) = "1" Then
                    MessKop = "Melding datum einde contract"
                    MessBody = "Datum einde contract ligt in deze periode en is " & Emp(15) & "." &
                    System.Environment.NewLine() &
                    "Deze melding kunt u beheren bij Werkgever > Diversen."
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        BringToFront()
                    Catch ex As Exception
                        'Eerste keer kan fout optreden
                    End Try
                End If
            End If

            Fase = 2550

            ' The next-period birthday uses character 11 of WG(43). The Space padding makes sure
            ' position 11 exists even for a short flag string. The age shown is Leeftijd + 1,
            ' because the birthday is still to come.
            If GePer1 >= EPer1 And GePer1 <= EPer2 AndAlso
                Mid(WG(43) & Space(11), 11, 1) = "1" Then
                MessKop = "Jarig geweest"
                MessBody = "Werknemer wordt jarig in de volgende periode en wordt " & (Leeftijd + 1).ToString & "." &
                System.Environment.NewLine() &
                "Deze melding kunt u beheren bij Werkgever > Diversen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If

            Fase = 2560
            ' The next-period anniversary uses character 12 of WG(43) and the EPer range. As
            ' above, the year of joining is excluded.
            If GePer2.Year <> ConvDatum(Emp(14)).Year AndAlso
                            (GePer2 >= EPer1 And GePer2 <= EPer2) AndAlso Mid(WG(43) & Space(11), 12, 1) = "1" Then
                MessKop = "Melding dienstjaren"
                MessBody = "Werknemer is volgende periode in dienst getreden. " & System.Environment.NewLine() &
                    "Datum is " & Emp(14) & "." &
                System.Environment.NewLine() &
                "Deze melding kunt u beheren bij Werkgever > Diversen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If

            Fase = 2570

            Fase = 2580
            ' The previous-period birthday uses character 14 of WG(43) and the BPer range. It
            ' shows Leeftijd unchanged, because the birthday has already passed.
            If GePer1 >= BPer1 And GePer1 <= BPer2 AndAlso
                Mid(WG(43) & Space(14), 14, 1) = "1" Then
                MessKop = "Jarig geweest"
                MessBody = "Werknemer was jarig in de vorige periode en werd " & Leeftijd.ToString & "." &
                System.Environment.NewLine() &
                "Deze melding kunt u beheren bij Werkgever > Diversen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If
            Fase = 2590
            ' The previous-period anniversary uses character 15 of WG(43) and the BPer range.
            If GePer2.Year <> ConvDatum(Emp(14)).Year AndAlso
                            (GePer2 >= BPer1 And GePer2 <= BPer2) AndAlso Mid(WG(43) & Space(15), 15, 1) = "1" Then
                MessKop = "Melding dienstjaren"
                MessBody = "Werknemer is vorige periode in dienst getreden." & System.Environment.NewLine() &
                    "Datum is " & Emp(14) & "." &
                    System.Environment.NewLine() &
                    "Deze melding kunt u beheren bij Werkgever > Diversen."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
            End If

            Fase = 2600
            ' TabelChange is cleared and set again for a day-based booking when BoekWyz1 or TWK is
            ' set. This replaces the value set near the top.
            TabelChange = False
            If BoekWyz1 And UCase(BW(2, 3)) = "DAG" Then
                TabelChange = True
            End If
            If TWK And UCase(BW(2, 3)) = "DAG" Then
                TabelChange = True
            End If

            Fase = 260
            ' The check only runs for a non-zero Emp(14). A positive DateDifference result is
            ' treated as a join date after the period date WG(28), and only a warning is shown.
            If Val(Emp(14)) <> 0 Then
                Ddif = ConvertToInt32(DateDifference(Emp(14), WG(28), returnType.days))
                If Ddif > 0 Then
                    Oude = "Datum in dienst ligt na periodedatum " & Emp(14)
                    Oude = Oude & System.Environment.NewLine()
                    Oude = Oude & "Dit leidt tot afkeuring in de loonaangifte."
                    MessageBox.Show(Oude, "LogiSal Waarschuwing", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        BringToFront()
                        Refresh()
                    Catch ex As Exception
                        'Eerste keer kan fout optreden
                    End Try
                End If
            End If

            'iemmand is bijvoorbeeld van een vorige periode nog uit dienst gegaan

            OntslagenVoorPeriode = False 'false is gevaarlijk.
            Fase = 273
            ' Leaving checks are skipped when Emp(90) is 4. DateDiff("d", a, b) gives b minus a in
            ' days, so a negative result means Emp(19) lies before the reference date. Only the
            ' branch with a valid PerBeginDd sets OntslagenVoorPeriode. Without one, WG(28) is the
            ' reference and only a message is given.
            If Val(Emp(90)) <> 4 Then
                If IsDatum(PerBeginDd) Then
                    If Val(Emp(19)) <> 0 Then
                        Ddif = DateDiff("d", PerBeginDd, Emp(19))
                        If Ddif < 0 Then
                            Oude = "Datum ontslag (" & Emp(19) & ") ligt voor de begindatum van de periode. "

                            Antw = MessageBox.Show(Oude, "LogiSal Waarschuwing", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            OntslagenVoorPeriode = True
                            Try
                                BringToFront()
                            Catch ex As Exception
                                'Eerste keer kan fout optreden
                            End Try
                            Refresh()
                        End If
                    End If
                Else
                    Fase = 275
                    If Val(Emp(19)) <> 0 Then
                        Ddif = DateDiff("d", WG(28), Emp(19))
                        If Ddif < 0 Then
                            Oude = "Datum ontslag ligt voor periodedatum " & Emp(19)
                            MessageBox.Show(Oude, "LogiSal Waarschuwing", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Refresh()
                        End If
                    End If
                End If
            End If

            Fase = 1320
            ' ByzPercBepalen sets ByzP, which is written to lblByzPerc further down.
            ByzPercBepalen()
            Dim ByzP1 As Double = ByzP
            ' VRAAG
            Fase = 1330
            Dim LdWasNul As Boolean = False
            ' The in/out-of-service adjustment of days, hours and wage is skipped entirely when
            ' VanForm is "Historie".
            If VanForm <> "Historie" Then
                ' AantalDagen starts at the current loondagen field value and is replaced only
                ' when a join or leave falls in the period.
                AantalDagen = GLD.GetalAsDouble
                Dim bericht = "Deze maand in en/of uit dienst getreden. U dient zelf het aantal loondagen aan te passen."
                ' 14:30 al op voorvoorhand controleren op 35/36 uur 
                ' en of het met dagen moet.
                If Len(Emp(86)) = 28 And Val(Emp(86)) <> 0 Then
                    If Wlk(1, 1) = "100" Then
                        ' And binds tighter than Or in VB, so this reads Dmid Or Dmud Or (Dmud2
                        ' And PerDatum = Emp(19)). The identical test a few lines down groups the
                        ' same way.
                        If Dmid Or Dmud Or Dmud2 And PerDatum = Emp(19) Then
                            ' RVRUren counts roster hours over the full period, from
                            ' PerBeginDdVoorCorrInDienst to PerDatum. totRoosterUren counts from
                            ' the join date (when Dmid is set) or the period start, up to the
                            ' leaving date (when Dmud is set) or the period date.
                            Dim RVRUren As Double = BepaalRoosterUren(ConvDatum(PerBeginDdVoorCorrInDienst),
                                                        ConvDatum(PerDatum),
                                                        Val(Strings.Left(Emp(86), 4)) / 100,
                                                        Val(Mid(Emp(86), 5, 4)) / 100,
                                                        Val(Mid(Emp(86), 9, 4)) / 100,
                                                        Val(Mid(Emp(86), 13, 4)) / 100,
                                                        Val(Mid(Emp(86), 17, 4)) / 100,
                                                        Val(Mid(Emp(86), 21, 4)) / 100,
                                                        Val(Mid(Emp(86), 25, 4)) / 100)
                            Oude = PerBeginDd
                            If Dmid And IsDatum(Emp(14)) Then
                                Oude = Emp(14)
                            End If
                            Dim pDuringDateEnd As String = PerDatum

                            If Dmud And IsDatum(Emp(19)) Then
                                pDuringDateEnd = Emp(19)
                            End If

                            Dim totRoosterUren As Double = BepaalRoosterUren(ConvDatum(Oude),
                                                        ConvDatum(pDuringDateEnd),
                                                        Val(Strings.Left(Emp(86), 4)) / 100,
                                                        Val(Mid(Emp(86), 5, 4)) / 100,
                                                        Val(Mid(Emp(86), 9, 4)) / 100,
                                                        Val(Mid(Emp(86), 13, 4)) / 100,
                                                        Val(Mid(Emp(86), 17, 4)) / 100,
                                                        Val(Mid(Emp(86), 21, 4)) / 100,
                                                        Val(Mid(Emp(86), 25, 4)) / 100)


                            ' The wage in Wlk(2,1) is scaled by the share of roster hours actually
                            ' in service. For example, 80 of 160 roster hours with a wage of 3000
                            ' gives 1500.00, which is written back to Wlk before FlexGridVul
                            ' redraws the grid.
                            BLDuren = AfrondXDec((totRoosterUren / RVRUren) * Val(Wlk(2, 1)), 2)
                            Wlk(2, 1) = DoubleToDecs(BLDuren, 2)

                            FlexGridVul()
                        End If
                    End If
                    If Dmid Or Dmud Or Dmud2 And PerDatum = Emp(19) Then
                        bericht = "Deze maand in en/of uit dienst getreden. " &
                        "Dagen en uren en loon zijn aangepast op basis van rooster."
                        Antw = MessageBox.Show(bericht, "Rooster in/uit dienst", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' TabelVraagGesteld makes sure the day-table question is asked at most
                        ' once, and a positive answer sets TabelChange.
                        If TabelVraagGesteld = False Then
                            If StelDeDagtabelVraag() Then
                                TabelChange = True
                            End If
                            TabelVraagGesteld = True
                        End If
                    End If
                    Oude = "" '14:00
                Else


                    ' Without a roster, days are counted by BepaalDagenInEenTijdvak, passing 1 for
                    ' the first five day arguments and 0 for the last two. The span is join to
                    ' leave, join to period date, or period start to leave. Oude = "niets" marks
                    ' that none of these applied.
                    If Dmid And Dmud Then
                        'nu weer verder met ontslag, verloon dagen tm ontslagdatum
                        AantalDagen = BepaalDagenInEenTijdvak(ConvDatum(Emp(14)), ConvDatum(Emp(19)), 1, 1, 1, 1, 1, 0, 0)
                    ElseIf Dmid And Not Dmud Then
                        AantalDagen = BepaalDagenInEenTijdvak(ConvDatum(Emp(14)), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 0, 0)
                    ElseIf Not Dmid And Dmud Or (Dmud2 = True And PerDatum = Emp(19)) Then
                        AantalDagen = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDd),
                                                                  ConvDatum(Emp(19)), 1, 1, 1, 1, 1, 0, 0)
                    Else
                        Oude = "niets"
                    End If

                    If Oude <> "niets" Then
                        ' Emp(92) scales the counted days. A value of 5 keeps them, 0 gives
                        ' exactly one day, and any other value scales proportionally: Emp(92) = 3
                        ' with 10 counted days gives 6.
                        If Val(Emp(92)) = 5 Then ' 23-3-2011
                            ' ga door
                        ElseIf Val(Emp(92)) = 0 Then
                            AantalDagen = 1
                        Else
                            AantalDagen = Val(Emp(92)) / 5 * AantalDagen
                        End If
                    Else 'Elke boeking van een bijzonder tijdvak pakt deze tak !
                        ' A special period (ByzP13) gets no automatic change. The user is told to
                        ' adjust hours, days and wage by hand and to answer Yes to the day-table
                        ' question.
                        If ByzP13 Then '23-3-2011
                            Fase = 123
                            Oude = "Let op: U verloont een bijzonder tijdvak van " & PerBeginDd & " tm " & PerDatum
                            Oude = Oude & System.Environment.NewLine()
                            Oude = Oude & "U moet nu zelf uren/dagen/loon enz. aanpassen."
                            Oude = Oude & System.Environment.NewLine()
                            Oude = Oude & "Op de vraag of de dagtabel moet worden toegepast moet u Ja antwoorden."
                            MessageBox.Show(Oude, "Bijzonder tijdvak", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Oude = ""
                        End If
                    End If
                    bericht = bericht & AantalDagen.ToString
                End If

                Dim VerloonRegel As Boolean = True
                '20:00 4-5-2011 
                If Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Or Val(Emp(78)) = 1 Or Val(Emp(79)) = 1 Then
                    VerloonRegel = False
                Else
                    If Emp92wasnul = True And Val(Emp(93)) = 0 Then
                        VerloonRegel = False
                        LdWasNul = True
                    End If
                End If


                If VerloonRegel Then 'in dienst getreden

                    Fase = 280
                    ' DatumDitJaar starts as the last day of the year and is replaced by the end
                    ' of the current period taken from WG(21). Slot Periode starts at position 7 +
                    ' (Periode - 1) * 10, so period 3 reads five characters from position 27. A
                    ' failing conversion of Periode keeps the default.
                    Dim DatumDitJaar As String = "31-12-" & ditJaar.ToString
                    Try 'bij 4wkn is in 2013 periode 12 31-4-2014
                        DatumDitJaar = Mid(WG(21), 7 + ((ConvertToInt32(Periode) - 1) * 10), 5) & "/" & ditJaar.ToString

                    Catch ex As Exception
                    End Try

                    ' With VB precedence this is Dmid Or Dmud Or (Dmud2 And PerDatum = Emp(19) And
                    ' PerDatum <> DatumDitJaar). The year-end test therefore only limits the Dmud2
                    ' case.
                    If Dmid Or Dmud Or Dmud2 And PerDatum = Emp(19) _
                            And PerDatum <> DatumDitJaar Then '2015SAL 
                        ' With a roster and a valid period start, the recalculation is left to
                        ' GLD_LostFocus, the same handler the loondagen field runs.
                        If Len(Emp(86)) = 28 And Val(Emp(86)) <> 0 And
                           IsDatum(PerBeginDd) Then
                            Oude = ""
                            Me.GLD_LostFocus(sender, e)

                        Else
                            Try
                                If DitIsEenUurloner Then
                                    ' For hourly workers, BepaalUrenInTijdvak sets UUvast and
                                    ' UUvari for the part period, and a zero total becomes 1 hour.
                                    ' OK writes the days and hours into the fields and runs both
                                    ' LostFocus handlers, so the wage follows hours times rate.
                                    ' Cancel leaves the fields as they were.
                                    BepaalUrenInTijdvak(True, False, False)
                                    uren = UUvast + UUvari
                                    If uren = 0 Then uren = 1
                                    bericht = "Deze maand in en/of uit dienst getreden. " & System.Environment.NewLine() &
                                           "Loondagen worden aangepast naar " &
                                           DoubleToString(AantalDagen) & System.Environment.NewLine() &
                                           "Uren worden aangepast naar " &
                                           DoubleToString(uren) & System.Environment.NewLine() &
                                           "Loon wordt navenant aangepast (uren x uurloon). "
                                    Antw = MessageBox.Show(bericht, "Uurloner in/uit dienst", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                                    Try
                                        BringToFront()
                                    Catch ex As Exception
                                    End Try
                                    If Antw = System.Windows.Forms.DialogResult.OK Then
                                        GLD.AddValue(AantalDagen)
                                        DagenGotFocus = AantalDagen
                                        Guren.AddValue(uren)
                                        Guren_LostFocus(sender, e)
                                        SalAanpasWyzDag = True
                                        GLD_LostFocus(sender, e)
                                        Exit Try

                                    End If

                                Else
                                    ' dit is niet voor een uurloner, dus sommige personeelsleden kunnen wel correctie krijgen
                                    Dim doorloopDezeCorrectie As Boolean = False
                                    ' WG holds 30-slot records at indexes 50, 80 and so on up to
                                    ' 920. The first record with "J" in slot i+1 for which
                                    ' CheckKaldagenVereist(i) holds switches on the correction
                                    ' passed to BepaalUrenInTijdvak and BerekenLoonBijInUitDienst.
                                    For i = 50 To 920 Step 30
                                        If WG(i + 1) = "J" AndAlso CheckKaldagenVereist(i) Then
                                            doorloopDezeCorrectie = True
                                            Exit For
                                        End If
                                    Next i
                                    ' The current fixed and variable hours are saved because
                                    ' BepaalUrenInTijdvak replaces UUvast and UUvari. They are put
                                    ' back only when the user cancels.
                                    Dim uren2 As Double = UUvast
                                    Dim uren3 As Double = UUvari

                                    BepaalUrenInTijdvak(True, False, doorloopDezeCorrectie)
                                    ' uren is still 0 in this branch, so it takes the recalculated
                                    ' total whenever that total is positive, rounded to two
                                    ' decimals.
                                    If uren < UUvast + UUvari Then uren = UUvast + UUvari
                                    uren = AfrondXDec(uren, 2)
                                    basloon = BerekenLoonBijInUitDienst(AantalDagen, doorloopDezeCorrectie)
                                    ' When basloon is 0 and uren is not below the new hours,
                                    ' nothing is shown. The recalculated UUvast and UUvari then
                                    ' stay in place.
                                    If basloon = 0 And uren >= UUvast + UUvari Then
                                        ' dit geval komt wel vaker voor !!!!

                                    Else

                                        bericht = "Deze maand in en/of uit dienst getreden. " & System.Environment.NewLine() &
                                               "Loondagen worden aangepast naar " & DoubleToString(AantalDagen) &
                                               System.Environment.NewLine() &
                                               "Uren worden aangepast naar " & DoubleToString(uren) &
                                               System.Environment.NewLine() &
                                               "Loon wordt aangepast naar " & DoubleToString(basloon) & System.Environment.NewLine()

                                        Antw = MessageBox.Show(bericht, "Werknemer in/uit dienst", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                                        Try
                                            BringToFront()
                                        Catch ex As Exception
                                        End Try
                                        If Antw = System.Windows.Forms.DialogResult.OK Then
                                            ' On OK, the previous loondagen is kept in
                                            ' loonDagenVoorVerandering. The new days and hours go
                                            ' into the fields, and the wage goes into the Wlk slot
                                            ' at bldiudPlek before the grid is redrawn.
                                            loonDagenVoorVerandering = loonDagen
                                            loonDagen = AantalDagen
                                            UrenVanGuren = uren
                                            GLD.AddValue(AantalDagen)
                                            Guren.AddValue(uren)
                                            'defaultdag
                                            Wlk(2, bldiudPlek) = DoubleToString(basloon)
                                            FlexGridVul()
                                            DagenGotFocus = AantalDagen
                                            SalAanpasWyzDag = True
                                            If TabelVraagGesteld = False Then
                                                Fase = 171
                                                Dim isTWKwerknemer As Boolean = False
                                                ' The day-table question is skipped for employees
                                                ' marked isTWKwerknemer: none of the four flags set,
                                                ' invloedVerzekeringsPlicht not 4, and Emp(92)
                                                ' neither 5 nor 0. TabelVraagGesteld is still set,
                                                ' so the question is not asked later in this run.
                                                If Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Or Val(Emp(78)) = 1 Or Val(Emp(79)) = 1 Then

                                                Else
                                                    If sociaalInformatie.invloedVerzekeringsPlicht <> 4 AndAlso (Val(Emp(92)) <> 5 And Val(Emp(92)) <> 0) Then 'niet tk en niet jeugd
                                                        isTWKwerknemer = True
                                                    End If
                                                End If
                                                If Not isTWKwerknemer Then
                                                    If StelDeDagtabelVraag() Then
                                                        TabelChange = True
                                                    End If

                                                End If
                                                TabelVraagGesteld = True 'omdat voor de eerste keer is
                                            End If
                                            Try
                                                BringToFront()
                                            Catch ex As Exception
                                            End Try
                                        Else
                                            'er zijn 2 afhaakmomenten we stellen ze weer terug - nu stellen we ze terug als de gebruiker toch
                                            'niets wil veranderen

                                            UUvari = uren3
                                            ' Together with the line above, this puts back the
                                            ' hours saved before the recalculation.
                                            UUvast = uren2
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' Any exception inside the adjustment ends up here. The user is
                                ' only told to adjust loondagen by hand, and processing continues.
                                Oude = "Dit tijdvak in/uit dienst getreden. "
                                Oude = Oude & System.Environment.NewLine()
                                Oude = Oude & "U dient zelf eventueel de loondagen aan te passen."
                                MessageBox.Show(Oude, "Werknemer in dienst", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Try
                        End If
                    End If

                End If
            End If

            ' The question appears for Dmud2, or for Dmud when LdWasNul was set above.
            If Dmud2 Or (Dmud And LdWasNul) Then
                'NETTO AANGEPAST !!!
                Oude = "Dit tijdvak uit dienst getreden. "
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "De vraag is: "
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Wilt u alle reserveringen nu uitkeren?"
                Antw = MessageBox.Show(Oude, "Werknemer uit dienst", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Me.Refresh()
                Try
                    BringToFront()
                Catch Ex As Exception
                End Try

                If Antw = Windows.Forms.DialogResult.Yes Then
                    ' Yes marks every reserve 1 to 9 whose ResStam(i,1) is "J" with "*" in ResPay
                    ' and sets its VrijValAlles entry.
                    For i = 1 To 9
                        If ResStam(i, 1) = "J" Then
                            ResPay(i) = "*"
                            VrijValAlles(i) = True
                        End If
                    Next i
                End If
            End If

            Fout = 0
            Fase = 319

            VraagAowGerechtigd()
            Fase = 3191
            ' RechtAowPerDatum only ever shows the lblByz label with "Aower". The label is never
            ' hidden here.
            If RechtAowPerDatum Then
                lblByz.Text = "Aower"
                lblByz.Visible = True
            End If

            Fase = 320
            Fase = 3201
            Refresh()

            lblByzPerc.Text = DoubleToString(ByzP)

            Fase = 330
            ' Both arrays are indexed by period number, from 0 to 100. sector053PerTel counts
            ' every booking for SectorID "053", and otherwise only bookings with non-zero SL(3,3)
            ' and SL(15,2). uniekePeriodes counts every booking. Together they feed PerTel,
            ' DezePer2e and the gap check.
            Dim sector053PerTel(100) As Integer
            Dim uniekePeriodes(100) As Integer
            UniekePeriode = True
            ' FoutSit stays "cumtel" while the cumulatives are cleared and rebuilt, and it is
            ' cleared after UniekePeriodeJaNee.
            FoutSit = "cumtel"
            Fase = 340
            ' Everything accumulated for the year is reset first, so the rebuild from the master
            ' record and the slip file never adds to values left by an earlier run.
            UurVerhogingVakDagenGedaan = False
            UurVerhogingUitzendGedaan = False
            For i = 0 To 10
                UitzendUrenPinh(i) = 0
            Next i
            For i = 0 To 30
                EmpPremNormLoon(i) = 0
            Next i

            For k = 1 To 40
                For l = 0 To 6
                    Cum(k, l) = 0
                Next l
            Next k
            For k = 1 To 30
                GrCum(k, 1) = 0
                GrCum(k, 2) = 0
                GrCum(k, 3) = 0
                GrCum(k, 4) = 0
            Next k

            For k = 1 To 7
                GrWnsCum(k) = 0
            Next k
            For k = 1 To 100
                Fp(k) = 0
            Next k

            For k = 1 To 9
                ' The reserve payout markers for reserves 1 to 9 are set to "0".
                ResPay(k) = "0"
            Next k

            For k = 0 To 31
                GrI(k) = "" : GrIcum(k) = 0 : FrI(k) = 0 : GrIcumAf8(k) = 0 : FrIcum(k) = 0
            Next k
            For k = 0 To 10
                GrVTcum(k) = 0
                GrPrcum(k) = 0
            Next k

            For k = 1 To 99
                PtPp(k) = 0
                TvPp(k) = 0
            Next k

            VcrCumTtD = 0
            VcrCumTtW = 0
            VcrCumTt4 = 0
            VcrCumTtM = 0
            VcrCumTtK = 0
            CumTvSpaww = 0
            CumLnInGldNorm = 0
            CumLnInGldSpaww = 0
            CumLkvO = 0
            CumLkvA = 0
            CumLkvD = 0
            CumLkvH = 0

            HoogstePeriode = 0
            FpT = 0

            'STAMGEGEVENS priv. gaan

            Fase = 360
            ' The master record seeds the cumulatives. Emp(121..130) and Emp(171..180) fill
            ' columns 1 and 2 of rows 1 to 10, and Emp(131..150) and Emp(181..200) fill columns 3
            ' and 4 of rows 1 to 20.
            For k = 1 To 10
                Cum(k, 1) = Val(Emp(120 + k)) 'vasten loon
                Cum(k, 2) = Val(Emp(170 + k)) 'vasten fp
            Next k
            For k = 1 To 20
                Cum(k, 3) = Val(Emp(130 + k)) 'polis
                Cum(k, 4) = Val(Emp(180 + k)) 'polis fp
            Next k
            'VCR
            Cum(33, 2) = Val(Emp(107)) 'FPcum voordelen controle
            'vasten verlofuren
            Cum(34, 1) = Val(Emp(165)) 'CumUiVak
            Cum(34, 2) = Val(Emp(166)) 'CumUiFp
            Cum(34, 3) = 1 'Kleur punt in stamgegevens (zwart/rood)
            Cum(34, 0) = Val(Emp(103)) 'VcrStamGldV
            'VCR
            Cum(33, 0) = Val(Emp(102)) 'VcrStamGldN
            'cumIn, cumUit, CumBijz
            Cum(35, 1) = 0 'Cumin
            Cum(35, 2) = 0 'CumUit
            Cum(33, 3) = Val(Emp(110)) 'cumZelf
            ' CumSn(i) comes from the last seven characters of Emp(111..119), read as hundredths
            ' and negated when the text ends in "-". "0012345" gives 123.45, and "001234-" gives
            ' -12.34 because Val stops at the minus sign.
            For i = 1 To 9
                If i = 9 Then Oude = ""
                CumSn(i) = Val(Strings.Right(Emp(110 + i), 7)) / 100
                If Strings.Right(Emp(110 + i), 1) = "-" Then CumSn(i) = CumSn(i) * -1
            Next i

            ' ResBeginJaar runs only after the master-record cumulatives are in place.
            ResBeginJaar()

            '17 maart 2015 zetten van tijdvakken en andere letters

            Fase = 5620
            PerTel = 0 'de slipfile gaat van begin tot einde, en wordt hier niet verwerkt.
            slipteller = 0 : c = 0
            SlipPlek = 1

            Fase = 5621
            ' File klaarzetten voor mutaties tijdens de berekening
            LeesSlipFile(WgNr, EmpNr) 'hierna blijft de variabele slipnaam wel gevuld 12/07/2010
            ' All 10000 rows of 15 columns are copied from lsf into QL, whatever number of
            ' bookings was actually read.
            For k = 1 To 10000 'de file kan 10000 boekingen bevatten.
                For l = 1 To 15
                    QL(k, l) = lsf(k, l)
                Next l
            Next k

            Fase = 5630
            ' HoogstePeriode, cleared above, is compared with WG(27) after the booking loop.
            BepaalHoogstePeriode()

            Fase = 5640
            UniekePeriodeJaNee(CShort(Periode))
            Fase = 5650
            ' After UniekePeriodeJaNee, UniekePeriode is forced back to True when it is False and
            ' three things hold: one of the four Emp flags is 1, Emp(90) is not 4, and SL(19,4)
            ' contains "TD".
            If Not UniekePeriode AndAlso (Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Or Val(Emp(78)) = 1 Or Val(Emp(79)) = 1) AndAlso
                                (Not Val(Emp(90)) = 4 And InStr(SL(19, 4), "TD") > 0) Then
                UniekePeriode = True
            End If
            FoutSit = ""
            Fase = 5660
            'SYS P 5-1-2012 nog beter controleren
            ' we houden bij of een keer dezelfde vcrtv komt, dat is zo en gebeurt sinds 17-11-2011.
            ' toch een correctie in lonen: dat gaan we via vcrin oplossen. in de dvdr komt die werknemer
            ' dan in vrin en in de dvdr wordt de vcrtv gewist.
            DezePerAlEenVcrTv = False

            Dim BoeknummerX As Integer = 0
            BoeknEind = False
            Qy = 0
            ' Bookings are read by number, starting at 1, until LeesBoeking leaves SL(1,1) =
            ' "LEEG". Only bookings whose period SL(1,2) is at or before WG(27) are counted and
            ' added through Cumulatieven(False). A period number above 100 fails on the array
            ' index and lands in the outer handler.
            While BoeknEind = False
                BoeknummerX = BoeknummerX + 1
                Fase = 5670
                LeesBoeking(BoeknummerX)
                Fase = 5680
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    BLDuren = 9999
                ElseIf Val(SL(1, 2)) <= Val(WG(27)) Then
                    If SectorID = "053" Then
                        sector053PerTel(ConvertToInt32(SL(1, 2))) = sector053PerTel(ConvertToInt32(SL(1, 2))) + 1
                    Else
                        If Val(SL(3, 3)) <> 0 And Val(SL(15, 2)) <> 0 Then 'uitzend/vaste boeking
                            sector053PerTel(ConvertToInt32(SL(1, 2))) = sector053PerTel(ConvertToInt32(SL(1, 2))) + 1
                        End If
                    End If

                    uniekePeriodes(ConvertToInt32(SL(1, 2))) += 1
                    Try
                        ' A booking whose SL(10,2) date lies before SL(11,1) and whose SL(3,3) is
                        ' zero is taken back out of uniekePeriodes. Dates that fail to convert are
                        ' ignored by the inner Try.
                        If IsDate(SL(10, 2)) AndAlso IsDate(SL(11, 1)) Then 'halfwerknemer
                            If ConvDatum(SL(10, 2)) < ConvDatum(SL(11, 1)) _
                                            AndAlso (Val(SL(3, 3)) = 0) Then 'is eerder een uitbetaling gedaan voor de halve werknemer in qdat
                                'SL(11, 1) halfwerknemer, SL(3, 3) is voor de uitgekeerde tv
                                uniekePeriodes(ConvertToInt32(SL(1, 2))) -= 1 'wordt al eerder uitgekeerd

                            End If
                        End If
                    Catch ex As Exception
                        'Soms is qdat=leeg, en foutje weggevangen
                    End Try

                    Fase = 5685
                    If Val(SL(18, 8)) > 0 Then HistorieVoller = True 'terug naar start frmemolu
                    Fase = 5690
                    Cumulatieven(False)
                    Fase = 5700
                    BoekingLeeg()
                    Fase = 5705
                    ' Qy sums SlLaatste over the counted bookings and is kept in Qlaatste after
                    ' the loop. SlipPlek advances once per counted booking.
                    Qy += SlLaatste
                    Fase = 5710
                    SlipPlek += 1 '16-5-2008 (hier ging het niet goed - aankondiging volgende periode. dat bleek typefout, verkeerde variabele en gebruikte max aantal loonproduktrijen (volgorde per betaalsoort, niet dat de volgorde bijv. FP - FL - FB altijd gehouden is.

                End If
                slipteller = 0
            End While

            Qlaatste = Qy
            slipteller = 0

            'voor de deeltijdfactor
            Fase = 5720
            ' This walks the same 30-slot WG records, with tel numbering them from 1. The tel-th
            ' character of Emp(94) switches a record on for this employee; for example, the record
            ' at k = 80 is number 2 and reads character 2.
            Dim tel As Integer = 0
            k = 50
            Do
                tel = tel + 1
                ' InStr only finds "WNSZVW*" where the asterisk follows directly, so a "WNSZVWV*"
                ' code is not matched here. The second loop looks for that code.
                c = ConvertToInt32(InStr(WG(k + 2), "WNSZVW*"))
                If c > 0 And WG(k + 1) = "J" Then
                    If Mid(Emp(94), tel, 1) = "1" Then
                        slipteller = 1 : Exit Do
                    End If
                End If
                k = k + 30
            Loop Until k > 920
            ' When this employee has an active WNSZVW* record and HistZvwV is set, the message is
            ' shown and the method ends through GaTerug. The next loop does the mirror check with
            ' WNSZVWV* and HistZvw.
            If slipteller = 1 And HistZvwV Then
                Oude = "Bij deze werknemer staat Zvw hoog (wg-heffing) aan en is eerder dit jaar Zvw laag (wn-bijdrage) geboekt."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Dat mag niet in 1 inkomstenverhouding."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "U dient 2 inkomstenverhoudingen te maken."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Deze berekening wordt stopgezet."
                MessageBox.Show(Oude, "LogiSal Zvw controle",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                GaTerug()
                Exit Sub
            End If
            slipteller = 0 : tel = 0
            k = 50
            Do
                tel = tel + 1
                c = InStr(WG(k + 2), "WNSZVWV*")
                If c > 0 And WG(k + 1) = "J" Then

                    If Mid(Emp(94), tel, 1) = "1" Then
                        slipteller = 1
                        Exit Do
                    End If
                End If
                k = k + 30
            Loop Until k > 920
            If slipteller = 1 And HistZvw Then
                Oude = "Bij deze werknemer staat Zvw laag (wn-bijdrage) aan en is eerder dit jaar Zvw hoog (wg-heffing) geboekt."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Dat mag niet in 1 inkomstenverhouding."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "U dient 2 inkomstenverhoudingen te maken."
                Oude = Oude & System.Environment.NewLine()
                Oude = Oude & "Deze berekening wordt stopgezet."
                MessageBox.Show(Oude, "LogiSal Zvw controle",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                GaTerug()
                Exit Sub
            End If

            Fase = 5630
            If BLDuren <> 9999 Then SlipPlek = 9999

            ' A new booking in a period at or before the highest booked period offers three
            ' answers. Yes sets loondagen and hours to zero. Cancel returns through GaTerug. No
            ' continues with the values unchanged.
            If HoogstePeriode >= Val(WG(27)) AndAlso Not BoekWyz1 Then

                Oude = "U wilt gaan berekenen/boeken in periode " & DoubleToString(Val(WG(27))) & "," & System.Environment.NewLine() &
                "maar periode " & DoubleToString(CDbl(HoogstePeriode)) & " is reeds geboekt." & System.Environment.NewLine() &
                System.Environment.NewLine() &
                "Als u in een bepaalde periode een tweede boeking maakt:" & System.Environment.NewLine() &
                "Franchises en max(dag)lonen zijn in de eerste boeking (gedeeltelijk) verwerkt." & System.Environment.NewLine() &
                  System.Environment.NewLine() &
                  "Wilt u dat loondagen op 0 wordt gesteld? " & System.Environment.NewLine() &
                  "Als u vakantiegeld of bijzondere beloning apart wilt boeken dan: JA."
                'geit fout bij eerste keer, omdat Openmenu nog niet te zien is.
                MessKop = "LogiSal Periodecontrole"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop,
                                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
                If Antw = Windows.Forms.DialogResult.Yes Then
                    GLD.Text = "0.00" : loonDagen = 0 : Guren.Text = "0.00"
                ElseIf Antw = Windows.Forms.DialogResult.Cancel Then
                    ' Form aanpassen = opnieuw laden
                    GaTerug()
                    Exit Sub
                Else
                    'tijdvak 4 en 8 annuleren is gevaarlijk
                    Oude = "pekop"
                End If
            End If
            ' The edit flag is used up here. BoekWyz1 is copied to BoekWyz2 and cleared, so the
            ' BoekWyz1 checks above only see it on this pass.
            If BoekWyz1 Then
                BoekWyz2 = True
            End If
            BoekWyz1 = False

            Dim Cumb As String = "" 'voor HLD

            Fase = 6601
            ' When Emp(59) starts with "v2n", its last four characters name a second employee.
            ' Their bookings up to WG(27) are added through Cumulatieven(True), and any booking of
            ' theirs in the current period clears UniekePeriode.
            If Strings.Left(Emp(59) & "   ", 3) = "v2n" Then
                Cumb = Strings.Right(Emp(59), 4)
                If Val(Cumb) <> 0 Then
                    'WIJZIGEN HIER IS ONTZETTEND GEVAARLIJK


                    Fout = 0 'type mismatch bij gemalen groot loon
                    LeesSlipFile(WgNr, Cumb) 'sysF 18-12-2007
                    BoeknummerX = 0 'voor het geval BoeknummerX gebruikt in de berekening.
                    BoeknEind = False
                    While BoeknEind = False
                        BoeknummerX = BoeknummerX + 1

                        LeesBoeking(BoeknummerX)
                        If SL(1, 1) <> "LEEG" Then
                            If Val(SL(1, 2)) <= Val(WG(27)) Then 'BEGIN AL1
                                ' ********************************************************
                                ' Alle cumulatieven worden bijgewerkt (op het gewenste formaat)
                                Cumulatieven(True)
                                ' ********************************************************
                                Fase = 6606
                                If Val(SL(1, 2)) = Val(Periode) Then UniekePeriode = False 'wij1 periode is al geboekt
                                Fase = 6607
                                BoekingLeeg() : Fase = 6609
                                SlipPlek += 1
                            End If
                        Else
                            BoeknEind = True
                            BLDuren = 9999
                        End If

                    End While
                    ' This employee's slip file is read again, because reading the second
                    ' employee's file replaced it.
                    LeesSlipFile(WgNr, EmpNr)
                End If
            End If

            Fase = 5650
            ' The booking being made now is counted for period WG(27) in both arrays.
            sector053PerTel(ConvertToInt32(WG(27))) = sector053PerTel(ConvertToInt32(WG(27))) + 1
            uniekePeriodes(ConvertToInt32(WG(27))) += 1

            ' PerTel counts the periods 1 to 100 with at least one booking, using uniekePeriodes
            ' when SectorPFZW is set and sector053PerTel otherwise. DezePer2e is set when the
            ' current period has more than one booking: one earlier booking in the same period
            ' plus the current one gives 2.
            If SectorPFZW Then '3-12-2010
                For k = 1 To 100
                    If uniekePeriodes(k) <> 0 Then PerTel = PerTel + 1
                Next k
            Else
                For k = 1 To 100
                    If sector053PerTel(k) <> 0 Then PerTel = PerTel + 1
                Next k
            End If
            DezePer2e = False
            If sector053PerTel(ConvertToInt32(WG(27))) > 1 Then
                Oude = DoubleToString(sector053PerTel(6))
                DezePer2e = True
            End If

            If SectorPFZW Then '800781
                ' 9-12-2015
                ' Pfzw mag alleen in de eerste gat-periode en op een 01-0 periode gepakt worden
                ' 9-1-xxxx is geen gat-periode
                ' parttime is niets aan de hand
                ' maand 1 is ook geen gat, want Eerste wordt er wel verloond (periode 1 wordt weggehaald)
                ' dan 2=gat; begin periode 3 = 1-3-, waarin geen zvw boeking staat. Periode 4 wordt het nieuwe Eerste.
                ' Daarom wordt de zoekterm (1e periode van het jaar ipv 1-4 )

                Dim eersteGatPeriode As Integer = 0
                ' The year part of Emp(14) is compared with ditJaar as text. For an employee who
                ' joined before this year, the gap is the first period from 1 up to the previous
                ' one that has no booking.
                If Emp(14).Substring(6, 4) < ditJaar.ToString Then
                    Fase = 1020
                    For i = 1 To ConvertToInt32(Periode) - 1
                        If uniekePeriodes(i) = 0 Then
                            eersteGatPeriode = i
                            Exit For
                        End If
                    Next i
                Else
                    PerTel = 0 'de slipfile gaat van begin tot einde, en wordt hier niet verwerkt.
                    ' For weekly payroll in the year of joining, PerTel becomes the day count from
                    ' Emp(14) to PerDatum divided by 7, converted by ConvertToInt32, plus one. No
                    ' gap is searched in this case.
                    If Val(Emp(90)) = 1 Then 'week
                        Dim periodeAantalDagen As Long = DateDiff(DateInterval.Day, ConvDatum(Emp(14)), ConvDatum(PerDatum))
                        'per 7 dagen * aantal dagen in periode, niet netjes Periode * periode verkorting
                        Dim PerTel1 As Double = ConvertToDouble(periodeAantalDagen.ToString) / 7
                        Dim perTel2 As Integer = ConvertToInt32(PerTel1)
                        PerTel = perTel2 + 1

                    Else
                        Dim strPerDatum As String = ""
                        Dim BovenGrens = 117
                        If Val(Emp(90)) = 2 Then
                            BovenGrens = 127
                        End If
                        ' WG(21) holds period end dates in 10-character slots, starting at
                        ' position 7. Each slot's first five characters are read. The bound of 117
                        ' covers slots 1 to 12, and 127 (type 2) covers slots 1 to 13. A slot of
                        ' "00/00" is treated as 31/12 of this year.
                        For i = 7 To BovenGrens Step 10
                            strPerDatum = WG(21).Substring(i - 1, 5) & "/" & ditJaar.ToString
                            If strPerDatum.Substring(0, 5) = "00/00" Then
                                strPerDatum = "31/12/" & ditJaar.ToString
                            End If

                            ' The scan stops at the first period end after WG(28). Each earlier
                            ' period ending after the join date adds to PerTel, and a period with
                            ' no booking becomes eersteGatPeriode. Later matches overwrite it, so
                            ' it ends holding the highest such period.
                            If (ConvDatum(strPerDatum) > ConvDatum(WG(28))) Then
                                Fase = 4563
                                Exit For
                            End If
                            If (ConvDatum(Emp(14)) < ConvDatum(strPerDatum)) Then
                                PerTel += 1
                                Fase = 1021
                                ' Slot start i maps to period number (i + 3) / 10: 7 gives 1, 17
                                ' gives 2 and 127 gives 13.
                                Dim periodeX = ConvertToInt32((i + 3) / 10.0)
                                If uniekePeriodes(periodeX) = 0 Then
                                    eersteGatPeriode = periodeX

                                End If
                            End If
                        Next
                    End If

                End If
                ' klaar met logica INstroom Maand 01-01-04-5
                Fase = 1022
                ' When invloedVerzekeringsPlicht is 4 or 5, the gap warning is skipped and control
                ' goes straight to the title step.
                If (sociaalInformatie.invloedVerzekeringsPlicht = 4 Or sociaalInformatie.invloedVerzekeringsPlicht = 5) Then
                    GoTo EINDENODIG1
                End If
                ' Totnogtoe niets aan de hand
                If eersteGatPeriode > 0 Then
                    ' When a gap was found, OK continues and Cancel returns through GaTerug. The
                    ' last argument gives the dialog's Help button its page.
                    Fase = 1023
                    Oude = "U wilt gaan berekenen/boeken in periode " & Periode & System.Environment.NewLine()
                    Oude = Oude & "LogiSal vindt geen boeking met loondagen van (oa) periode " & eersteGatPeriode.ToString & System.Environment.NewLine()
                    Oude = Oude & "In de Zorg is het van groot belang dat er voor elke periode een boeking is. Ook bij onbetaald verlof. " & System.Environment.NewLine()
                    Oude = Oude & "Anders zal de berekening van de pensioenpremie verkeerd gaan. "
                    MessKop = "LogiSal Periodedichtheid Zorg"
                    MessBody = Oude
                    'Werkgever> tabel Zorg> veld Pensioen
                    Antw = MessageBox.Show(Me, MessBody, MessKop,
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1,
                                CType(0, MessageBoxOptions),
                                "https://support.example/kennisbank/ouderschapsverlof-logisal")
                    Try
                        BringToFront()
                    Catch ex As Exception
                        'Eerste keer kan fout optreden
                    End Try
                    If Antw = Windows.Forms.DialogResult.Cancel Then
                        GaTerug()
                        Exit Sub
                    End If

                End If
            End If
' The title shows WG(27), PerTel in brackets and HoogstePeriode in brackets. When BoekWyzSlipfile
' is set, only Periode is shown.
EINDENODIG1:
            'titel
            lblNaam.Text = WG(27) & " (" & DoubleToString(CDbl(PerTel)) & ")" &
                           " (" & HoogstePeriode.ToString & ")"
            If BoekWyzSlipfile Then lblNaam.Text = Periode

            ' BLDuren is reset after its use as the end-of-file marker.
            BLDuren = 0

            lblPdat.Text = PerDatum 'WG(35)
            Fase = 5652
            ' A non-blank note in Emp(20) is shown, with No as the default button. Yes clears the
            ' note and writes the master record back through SchrijfEmpStam.
            If Emp(20).Trim() <> "" Then
                MessBody = Emp(20)
                MessBody = MessBody & System.Environment.NewLine()
                MessBody = MessBody & System.Environment.NewLine()
                MessBody = MessBody & "Wilt u deze melding nu verwijderen?"
                Antw = MessageBox.Show(MessBody, "Melding",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2)
                If Antw = Windows.Forms.DialogResult.Yes Then
                    Emp(20) = ""
                    ' JalleToBas.LdWasNul is the module field, not the local LdWasNul above.
                    ' Emp(92) is set to "0" only for the SchrijfEmpStam write. When Emp92wasnul is
                    ' set, the in-memory value is put back to "1" afterwards.
                    If JalleToBas.LdWasNul Then Emp(92) = "0"
                    If Emp92wasnul Then Emp(92) = "0"
                    SchrijfEmpStam()
                    If Emp92wasnul Then Emp(92) = "1"
                End If
                Try
                    BringToFront()
                Catch ex As Exception
                    'Eerste keer kan fout optreden
                End Try
                Refresh()
            End If

        Catch ex As Exception
            ' ErModule names this routine before ErPres is called. Fase still holds the number of
            ' the last step started.
            ErModule = "JalleToN - FrmEmolu - AlleenEersteKeer" : ErPres()
        End Try
    End Sub

End Class
