Option Explicit On

Imports LogiSal.GeneralFunctions

Partial Module ModBereek

    Public Sub BepaalEmpUurLoon(Optional ByVal BepaalBasisLoon As Boolean = False)
        Try
            Fase = 0 : ErBnaam = ""
            Dim Deler As Double = 0
            Dim Wrd As Double = 0
            Dim SaveBrutoUurloon As Double = EmpUurL
            Dim Res As Double = 0
            Dim TarVerandertDoor3maandstelsel As Boolean = False              '05-09-2016
            Dim Teller As Integer
            Dim bd As Double
            Fase = 2 : EmpUurL = 0
            Fase = 4
            If Not BepaalBasisLoon Then
                Fase = 6
                ' Emp(97) takes precedence over Emp(98). With BepaalBasisLoon both are ignored,
                ' and the rate comes from pay codes or the tariff.
                If Val(Emp(97)) > 0 Then
                    EmpUurL = Val(Emp(97))
                Else
                    If Val(Emp(98)) > 0 Then
                        EmpUurL = Val(Emp(98))
                    End If
                End If
            End If
            '04-09-2008: 3 maandstelsel (Emp(90) nu ingevuld)
            If SectorID = "053" _
               AndAlso Val(Emp(90)) = 0 And Not Val(Emp(91)) = 0 Then
                ' For sector 053 the yearly amount is divided by the hours per year. Example: 2600
                ' × 12 / ((40 / 5) × 260) = 15.00. This leaves the sub before the minimum-wage
                ' check and the fallbacks at Stap200.
                Getal = ((Val(Emp(91)) * 12) / ((Val(WG(18)) / 5) * AP(7)))
                EmpUurL = AfrondXDec(Getal, 2)
                Exit Sub
            End If
            'Is er op Emp-niveau nog niets gevonden?
            'Dan zoeken op EmpLokaa
            If EmpUurL = 0 Then
                Fase = 8
                ' The first row whose pay code has "J" at position 12 or 14 decides the rate. LK
                ' is indexed by pay code minus 100.
                For Lvert = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 14, 1) = "J" Then    'verlcode met 13e maand of Ipower teruggaaf
                        If Val(Wlk(3, Lvert)) <> 0 Then
                            EmpUurL = Val(Wlk(2, Lvert)) / Val(Wlk(3, Lvert))
                            Exit For
                        Else
                            If Val(Wlk(2, Lvert)) > 0 Then
                                EmpUurL = Val(Wlk(2, Lvert))
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            If EmpUurL = 0 Then  'npg niet gevonden?
                Fase = 10
                'Zoeken op verlcode
                For Lvert = 1 To WlkLaatste
                    If Left(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 1) = "1" Then    'verlcode in reeks 1x
                        ' Only codes in the 1x range with "J" at position 11 or 13 are summed.
                        ' Travel-cost codes (type "3" at position 30, name containing REIS) are
                        ' left out.
                        If Not (Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 14, 1) = "J") Then    'verlcode met 13e maand of Ipower teruggaaf
                            Fase = 14
                            Oude = Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 11, 4)
                            If InStr(Oude, "J") Then
                                Teller = InStr(LK(2, ConvertToInt32(Wlk(1, Lvert)) - 100).ToUpper, "REIS")
                                If Mid(LK(4, ConvertToInt32(Wlk(1, Lvert)) - 100), 30, 1) = "3" And Teller > 0 Then
                                    'reiskosten op verlcode met aanname van 1 op 3 dagen/afdagen; Dus niet optellen
                                    'De uurvergoeding reiskosten was 0,54. 0,54 x 12 / 12 x 7,6 / 0,365 miljard (?)
                                    'dit is alleen bij groeiergelden eigenlijk nl een grondslag. Hierbij is uitgegaan van kalenderdagen. dus / 12 ; / 365. terwijl het aantal werkdagen / 11 maanden = 20,52
                                    'De premies komen uit. Er worden alleen werkdagen geteld tegen 3 (7,6/0.365). Dat moet dan toch 20.52 zijn??????????
                                    'deze reiskosten niet meetellen 03-03-1994
                                Else
                                    EmpUurL += Val(Wlk(2, Lvert))
                                End If
                            End If
                        End If
                    End If
                Next
                Fase = 1033
                'altijd bruto-uurloon delen door uren per week; 04-09-2009
                '02-12-2008: in WG een uur van Wg-uren teruggezet (35 in alle gevallen)
                'dan geldt hier 1 op 3 methodiek. 
                If Not UrenImport AndAlso _
                   Not SectorZorg AndAlso _
                   Not SectorPFZW Then
                    Fase = 18
                    Res = UrenVanGuren
                    If Res > 0 And EmpUurL > 0 Then
                        EmpUurL = AfrondXDec(EmpUurL / Res, 2)
                        DoeMinimumUurloonCheck()                            '16-03-2017
                        Exit Sub
                    End If
                End If
                TarVerandertDoor3maandstelsel = False                           '05-09-2016
                If EmpUurL = 0 And Val(Emp(91)) > 0 Then 'tarief gevuld; niet Emp-uurloon gevonden
                    Fase = 20
                    'hoe verdienen 3-maanders nu? Dit moet gewoon gerekend worden volgens 5 wdg.
                    '12 / aantal wdg in jaar x 5
                    EmpUurL = Val(Emp(91))
                    TarVerandertDoor3maandstelsel = True                        '05-09-2016
                End If
                If EmpUurL <> 0 Then
                    Fase = 30
                    ' WG(43) is padded with zeros, so a value shorter than seven characters reads
                    ' as code "0" (volunteer). A monthly amount becomes a weekly amount here: × 12
                    ' / working days per year × 5. Example: 2600 × 12 / 260 × 5 = 600.
                    If Val(Emp(90)) = 0 Then 'maandhonorair
                        'laatste twee cijfers transgrondsl onderzoeken op 4 weken of 5 weken!
                        'Het moet dus een variabele verig worden vlgs 'WkPerJaar'
                        'vrijwilligers ook 12/261 want dit is het uurloon per 5 dagen per week ==> daarom ook vermenigvuldiging met 5------------------------
                        '26/10/2015: vrijwilligerswerk:
                        '    **   NEEN, INDIEN VW OMGEREKEND WORDT NAAR UURVERGOEDING: ALTIJD DELEN DOOR 5 UREN, VERMENIGVULDIGEN MET 2DA & 61 DAGEN/WK ****
                        '    *U ontvangt een vergoeding van (maandelijks) 70,00 euro voor 1 dagdeel.
                        '    *Uw uurvergoeding, omgerekend per week, op basis van 2 dagdelen (10 uur). Dagdeel = 5 uur = /5: x 2 = /10 x 261/52
                        If Mid(WG(43) & "0000000", 7, 1) = "1" Or SectorID = "053" Then   '15-09-2017 53  'ab jaarl rooster
                            'jaarlooncontract
                            EmpUurL = EmpUurL * 12 / AP(7) * 5
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "0" Then       '15-09-2011
                            'vrijwilliger
                            EmpUurL = EmpUurL * 12 / 261 * 5
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "2" Then       '07-10-2011
                            '80-100%
                            EmpUurL = EmpUurL * 12 / 260 * 5                  '22-03-2013 gewijzigd van / 261 naar /2 60. dit is niet afhankelijk van jaarl rooster
                            'hier: aanpassing vlgs brief vhb pt 4b
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "3" Then       '20-08-2015
                            ' With zero pay days the rate becomes 0, which ends in the fallbacks
                            ' at Stap200 instead of a division by zero.
                            If loonDagen = 0 Then
                                EmpUurL = 0
                            Else
                                BepaalUrenInTijdvak(True, False, False)
                                EmpUurL = EmpUurL / UUvast
                                Fout = 2
                            End If
                        End If
                    ElseIf Val(Emp(90)) = 2 Then '3 maanders
                        EmpUurL = EmpUurL / 4
                    ElseIf Val(Emp(90)) = 3 Then '4 weken
                        If Mid(WG(43) & "0000000", 7, 1) = "0" Then
                            'vrijwilliger
                            EmpUurL = EmpUurL * 4 / 261 * 5
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "1" Then
                            EmpUurL = EmpUurL * 4 / AP(7) * 5
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "2" Then       '07-10-2011
                            '80-100%
                            EmpUurL = EmpUurL * 4 / 260 * 5
                            'hier: aanpassing vlgs brief vhb pt 4b
                        ElseIf Mid(WG(43) & "0000000", 7, 1) = "3" Then  '25-08-2015
                            If loonDagen = 0 Then
                                EmpUurL = 0
                            Else
                                EmpUurL = EmpUurL / loonDagen * 5
                            End If
                        End If
                    ElseIf Val(Emp(90)) = 4 Then '2 weken
                        EmpUurL = EmpUurL * 5
                    End If
                    EmpUurL = AfrondXDec(EmpUurL, 4)
                    Fase = 40 : Deler = Val(Emp(93))
                    If Deler = 0 Or TarVerandertDoor3maandstelsel Then  '05-09-2016
                        Deler = Val(WG(18))
                    End If
                    If Deler = 0 Then Deler = 40
                    ' For contract code "3" the amount was already divided by UUvast, so the
                    ' weekly-hours divisor and the cent correction are skipped. Fout is reset so a
                    ' later pass does not skip them.
                    If Fout = 2 Then Fout = 0 : GoTo Stap200   '13-03-2012
                    If Deler <> 0 Then Wrd = 1000 * EmpUurL / Deler - 1000 * AfrondXDec(EmpUurL / Deler, 2)
                    If Deler = 0 Then 'kan alleen 3maanders zijn en dan minimaal 13 wgr
                        EmpUurL = 0
                    Else
                        bd = EmpUurL / Deler
                        EmpUurL = AfrondXDec(EmpUurL / Deler, 2)
                    End If
                    If Wrd >= 4.9999 Then EmpUurL += 0.01 '16-04-03
                End If
            End If
Stap200:
            ' When nothing produced a rate, AfwijkendBrutoUurloon is used first and then the rate
            ' held on entry.
            If EmpUurL = 0 Then
                'AfwijkendBrutoUurLoon kan ook géén afwijkend brutoloon zijn, maar het brutoloon,
                'dat eerdere gegevens bevat
                EmpUurL = AfwijkendBrutoUurloon
                If EmpUurL = 0 Then
                    EmpUurL = SaveBrutoUurloon      '13-12-2012
                End If
            End If
            DoeMinimumUurloonCheck()
            EmpUurL = AfrondXDec(EmpUurL, 2)
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalEmpUurloon" : ErPres()
        End Try
    End Sub

    Public Sub DoeMinimumUurloonCheck()
        Try
            BerekenMinimumUurloon()
            ' Only a shortfall of exactly one cent is raised to the minimum, e.g. 9.51 against a
            ' minimum of 9.52. A rate of 9.50 or lower is left as it is.
            If Math.Abs(EmpUurL - (MinimumUurloon - 0.01)) < 0.000001 Then
                EmpUurL = MinimumUurloon
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - DoeMinimumUurloonCheck" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sorts rows 1 to WlkLaatste in ascending order of the numeric pay code in column 1. Columns 0
    ''' to 4 move together, so a column added to Wlk must also be added to the swap. Row 0 is not
    ''' touched.
    ''' </summary>
    Public Sub SorteerWlk()
        Try
            Dim Verwisseld As Boolean = False
            If WlkLaatste > 1 Then
                Do
                    Verwisseld = False
                    For Lvert = 1 To WlkLaatste - 1
                        For Lvert2 = Lvert To WlkLaatste
                            If Val(Wlk(1, Lvert2)) < Val(Wlk(1, Lvert)) Then
                                Oude = Wlk(0, Lvert) : Wlk(0, Lvert) = Wlk(0, Lvert2) : Wlk(0, Lvert2) = Oude
                                Oude = Wlk(1, Lvert) : Wlk(1, Lvert) = Wlk(1, Lvert2) : Wlk(1, Lvert2) = Oude
                                Oude = Wlk(2, Lvert) : Wlk(2, Lvert) = Wlk(2, Lvert2) : Wlk(2, Lvert2) = Oude
                                Oude = Wlk(3, Lvert) : Wlk(3, Lvert) = Wlk(3, Lvert2) : Wlk(3, Lvert2) = Oude
                                Oude = Wlk(4, Lvert) : Wlk(4, Lvert) = Wlk(4, Lvert2) : Wlk(4, Lvert2) = Oude
                                Verwisseld = True
                            End If
                        Next
                    Next
                Loop Until Not (Verwisseld = True)
            End If
        Catch Ex As Exception
            ErModule = "JalleToN - ModBereek - SorteerWLK" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads reserve balances 1 to 9 from Emp(111) to Emp(119), stored as cents in the last
    ''' characters. A trailing "-" marks a negative with 6 digits before it; otherwise 7 digits are
    ''' read. Example: "...0012345-" gives -123.45. Fields shorter than 24 characters leave ResC
    ''' unchanged.
    ''' </summary>
    Public Sub ResBeginJaar()
        Try
            Fase = 0 : ErBnaam = ""
            For Teller = 1 To 9
                If Len(Emp(110 + Teller)) >= 24 Then
                    If Right(Emp(110 + Teller), 1) = "-" Then
                        Oude = Left(Emp(110 + Teller), Len(Emp(110 + Teller)) - 1)
                        '06-01-137  Pemiesaldo's gaan altijd van +wg naar -wg; of anders min haakjes
                        ResC(Teller) = AfrondXDec(Val(Right(Oude, 6)) / 100 * -1, 2)
                        Fase = 3334
                    Else
                        ResC(Teller) = AfrondXDec(Val(Right(Emp(110 + Teller), 7)) / 100, 2)
                    End If
                    ' Reserves of kind 11 are stored with the opposite sign.
                    If Val(ResStam(Teller, 9)) = 11 Then ResC(Teller) *= -1
                End If
            Next
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - ResBeginJaar" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for an hours import. It copies imported values onto the SL rows of this employee's
    ''' reserves of kind 16 to 19 that are flagged "J".
    ''' </summary>
    Public Sub ReserveringenTijdBijImport()
        '20-06-2017 toegevoegd. betreft een aangepaste voorziening kinderopvang
        '11-01-2017: wij gaan ervan uit dat de jaarreserve wel eens in een eindcontract kan worden opgenomen
        '            als men reeds vanuit zijn salaris het-zijne heft bijgedragen. Het één slaat op het ander terug
        Dim Teller As Integer
        Dim Lvert As Integer
        Dim Res As String
        Dim Wrd, LvertSl, Gevonden As Integer
        Try
            Fase = 0 : ErBnaam = ""
            Res = ""
            If Not UrenImport Then Exit Sub
            If SnimL = 0 Then Exit Sub
            'scan vh bestand
            For Lvert = 1 To SnimL
                If Val(Snim(Lvert, 1)) = Val(WgNr) And
                   Val(Snim(Lvert, 2)) = Val(EmpNr) Then
                    'naam vh programma zoeken
                    Wrd = ConvertToInt32(Right(Snim(Lvert, 4), 1))
                    If UCase(ResStam(Wrd, 1)) = "J" And
                       Val(ResStam(Wrd, 9)) >= 16 And Val(ResStam(Wrd, 9)) <= 19 Then 'Kqz
                        Res = Snim(Lvert, 4)
                        Teller = 0
                        ' The search of SL starts at row 20. Every row with the same name is
                        ' updated, and a zero import value keeps the existing value.
                        For LvertSl = 20 To SlLaatste
                            If SL(LvertSl, 1) = Res Then
                                If Val(Snim(Lvert, 5)) <> 0 Then SL(LvertSl, 3) = Snim(Lvert, 5)
                                If Val(Snim(Lvert, 6)) <> 0 Then SL(LvertSl, 4) = Snim(Lvert, 6)
                                Teller = 1
                            End If
                        Next
                        ' When no row was found, a new one is appended, and zero values are copied
                        ' as well.
                        If Teller = 0 Then    'niet 'geopend'? Toevoegen dan
                            SlLaatste += 1
                            Gevonden = SlLaatste
                            Oude = "95" & IntegerToString(Wrd)
                            SL(Gevonden, 1) = Snim(Lvert, 4)
                            SL(Gevonden, 3) = Snim(Lvert, 5)
                            SL(Gevonden, 4) = Snim(Lvert, 6)
                            SL(Gevonden, 5) = ResStam(Wrd, 9)    'soort
                        End If
                    End If
                End If
            Next
            Oude = ""
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - ReserveringenTijdBijImport" : ErPres()
        End Try
    End Sub

End Module
