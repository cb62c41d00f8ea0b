Option Strict Off
Option Explicit On

Imports SelnoDor

Partial Module ModBereek

    ' wijzig inhX ook in uitkeringsmodulemiddeling
	

    ''' <summary>
    ''' Works out the contribution base for one deduction and splits it into employee and employer
    ''' shares with their special-wage parts. It reads and writes module-level state: the bases, the
    ''' four shares, XFcum, InhFran and Xfact.
    ''' </summary>
    Public Sub A73dBerekenenVCR()

        Try
            'Prestatietoeslag factor
            Dim Pot3 As Double
            Dim Dgn As Integer
            Dim k As Integer
            Dim d As Double
            Dim SammelFactor As Boolean
            Dim NormPtVoor As Double
            Dim i As Integer
            Dim d1 As Double
            Dim NormTvVoor As Double
            Dim NormTvNa As Double
            Dim y As Integer
            Dim z As String
            Dim dif As Long
            Dim EDate, EindBerek As String
            Dim DagenInBerekenenTijdvak As Double
            Dim NormalSalary, NormalDotation As Double
            Dim K303 As Double
            Dim BegerkenPerBdd As String
            Dim DaysPerWeek As Double
            Dim NormalWorkingDaysPerWeek As Double
            Dim facNormalSalaryForFullTime As Double
            Dim MaxVal As Double

            ' Fase is set before each step, so at the Catch it holds the last step entered.
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            z = ""

            Dgn = 0
            Dim lees As String = ""

            Pot3 = BerekenVcrPtfact()

            Dgn = GeneralFunctions.ConvertToInt32(loonDagen)
            If Dgn <> loonDagen Then
                Dgn = Dgn + 1
            End If

            GeneralFunctions.Fase = 4
            ' All Wg(InhX2 + n) reads in this routine use this copy of InhX.
            Dim InhX2 As Integer = InhX
            GeneralFunctions.Fase = 5

            EmpPercDP = Perc1Em
            WgPercDP = Perc1Wg

            GeneralFunctions.Fase = 10

            ' These outputs are module-level. Resetting them means a side whose flag in Emp(95) or
            ' Emp(94) is not "1" reports zero instead of an earlier deduction's value.
            EmpDeel = 0
            EmpByz = 0
            WgDeel = 0
            WGByz = 0

            SammelFactor = False
            ' Vroeg pensioen bij doorwerken
            If InStr(InhProdCode, "U0117-1144") > 0 Then
                SammelFactor = True
            End If
            ' Vroeg pensioen bij volledige uittreding
            If InStr(InhProdCode, "U0117-1094") > 0 Then
                SammelFactor = True
            End If
            If SammelFactor Then
                GeneralFunctions.Fase = 2001
                If Not GeneralFunctions.UniekePeriode Then
                    ' Outside a unique period, zero pay days and zero hours end the calculation
                    ' with a zero base. The four shares are already zero, but GrondslagPemp,
                    ' GrondslagPwg, wgGrondslag and ByzGrSlag keep what an earlier call left.
                    If loonDagen = 0 And InhUren = 0 Then
                        Grondslag = 0
                        Exit Sub
                    End If
                End If

                GeneralFunctions.Fase = 2002
                'Bepalen volledige maandsalaris in de relevante categorie van het tewerkstellingsstelsel.
                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Emp(57). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                DaysPerWeek = Val(GeneralFunctions.Emp(57)) 'daysperweek kan ook nog voltijdds zijn
                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                NormalWorkingDaysPerWeek = Val(GeneralFunctions.Wg(18)) / 5 * GeneralFunctions.AP(7)
                ' This is Double division: a zero Wg(18) or AP(7) gives Infinity or NaN, not an
                ' exception. Example: Emp(57) 1600, Wg(18) 40 and AP(7) 4 give 40 / 5 * 4 = 32 and
                ' a factor of 50.
                facNormalSalaryForFullTime = DaysPerWeek / NormalWorkingDaysPerWeek

                'Bepalen maandsalaris per gewerkte dag in geval van VTO of voltijds.
                Grondslag = GeneralFunctions.AfrondXDec(facNormalSalaryForFullTime * InhUren, 2)

                GeneralFunctions.Fase = 2010
                'Bepalen gewerkte dagen voor RVP
                'Data over dienstverband inlezen.
                BegerkenPerBdd = PerBeginDd
                If Dmid Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Emp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    BegerkenPerBdd = GeneralFunctions.Emp(14)
                End If
                EDate = PerDatum
                If Dmud Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Emp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    EDate = GeneralFunctions.Emp(19)
                End If
                'EDate is Datum uiterst bij werkelijke gewerkte dagen; Dit kan ook in de toekomst liggen. Als het LowDate verandert.
                DagenInBerekenenTijdvak = BepaalDagenInEenTijdvak(GeneralFunctions.CDatum(BegerkenPerBdd, "00/00/0000"), GeneralFunctions.CDatum(EDate, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)
                ' Example: Wg(18) 38 and 20 days give 38 / 5 * 20 = 152.00.
                InhVTUren = GeneralFunctions.AfrondXDec(Val(GeneralFunctions.Wg(18)) / 5 * DagenInBerekenenTijdvak, 2)
                If OntslagenVoorPeriode Then InhVTUren = 0

                GeneralFunctions.Fase = 2011
                'Bepalen gewerkte dagen na leeftijd 60.
                'Begindatum : 1 januari van Ditjaar
                BegerkenPerBdd = "01/01/" & GeneralFunctions.ditJaar.ToString
                ' The start is the later of 1 January of this year and Emp(14).
                dif = DateDiff(DateInterval.Day, ConvDatum(GeneralFunctions.Emp(14)), ConvDatum(BegerkenPerBdd))
                If dif < 0 Then BegerkenPerBdd = GeneralFunctions.Emp(14)

                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If GeneralFunctions.verjaard > 0 And GeneralFunctions.Leeftijd = Val(Left(GeneralFunctions.Wg(InhX2 + 13), 2)) Then
                    ' Mid(Emp(10), 4, 3) takes "mm/" from a dd/mm/yyyy date. When verjaard > 0 and
                    ' Leeftijd matches the first two characters of Wg(InhX2 + 13), the start moves
                    ' to the first of that month if that is later.
                    dif = DateDiff(DateInterval.Day, ConvDatum("01/" & Mid(GeneralFunctions.Emp(10), 4, 3) & GeneralFunctions.ditJaar.ToString), ConvDatum(BegerkenPerBdd))
                    If dif < 0 Then BegerkenPerBdd = "01/" & Mid(GeneralFunctions.Emp(10), 4, 3) & GeneralFunctions.ditJaar.ToString
                End If

                GeneralFunctions.Fase = 2121
                'Bepalen gewerkte dagen na leeftijd 60.
                'Einddatum berekenen : nu huidige datum
                EindBerek = PerDatum
                ' The end is the earlier of PerDatum and Emp(19), the latter only when it parses
                ' as a date.
                If IsDate(GeneralFunctions.Emp(19)) Then
                    dif = DateDiff(DateInterval.Day, ConvDatum(PerDatum), ConvDatum(GeneralFunctions.Emp(19)))
                    If dif < 0 Then
                        EindBerek = GeneralFunctions.Emp(19)
                    End If
                End If

                GeneralFunctions.Fase = 2012
                'Bepalen gewerkte dagen na leeftijd 60.
                DagenInBerekenenTijdvak = BepaalDagenInEenTijdvak(GeneralFunctions.CDatum(BegerkenPerBdd, "00/00/0000"), GeneralFunctions.CDatum(EindBerek, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)
                ' InhUren is overwritten only after Grondslag used the earlier value, so moving
                ' this line above the base calculation changes the base.
                InhUren = Val(GeneralFunctions.SL(5, 4))

                'Bepalen MaxBdr voor RVP.
                'Eerst prestatietoeslagfactor bepalen.
                Pot3 = BerekenVcrPtfact()
                ' Both amounts are prorated as characters 3 to 12 of the Wg field / AP(7) * days *
                ' Pot3. Example: 3000 / 20 * 10 * 1 = 1500.00.
                VcrMaxGrsl = GeneralFunctions.AfrondXDec(Val(Mid(GeneralFunctions.Wg(InhX2 + 4), 3, 10)) / GeneralFunctions.AP(7) * DagenInBerekenenTijdvak * Pot3, 2)
                VcrFran = GeneralFunctions.AfrondXDec(Val(Mid(GeneralFunctions.Wg(InhX2 + 3), 3, 10)) / GeneralFunctions.AP(7) * DagenInBerekenenTijdvak * Pot3, 2)
                ' This branch sets no floor, so the floor step further down does nothing.
                VcrMinGrsl = 0

                GeneralFunctions.Fase = 2999
            Else
                'Sectorgrafische nijverheid:
                '--------------------------
                'In geval van SectorGrafischeNijverheid zijn de gewerkte uren per week niet meer afhankelijk
                'van tewerkstellingsgraad of tewerkstellingsstelsel
                If SectorGrafisch And Val(GeneralFunctions.Wg(InhX2 + 17)) > 10 Then
                    GeneralFunctions.Fase = 171
                    'Grondslag wordt normaal maandloon (in deeltijds = voorbij uurloon van 38 urige werkweek) * Fact.
                    Dim manFact As Double = Val(GeneralFunctions.SL(15, 9))
                    ' The factor from SL(15, 9) is capped at 1 but not floored.
                    If manFact > 1 Then manFact = 1
                    Grondslag = Val(GeneralFunctions.Emp(57)) * Fact * manFact * TVfactDP
                    GeneralFunctions.Fase = 172
                    'Aanvullende  meerwerkvergoeding
                    Dim MeerWerkDoetOrig As Double = 0
                    ' Rows from 20 to SlLaatste count when their code in column 1 lies in 100 to
                    ' 199 and character 23 of LK(4, code - 100) is "T". A shorter LK entry makes
                    ' Substring throw into the outer Catch, which ends the whole calculation.
                    For y = 20 To GeneralFunctions.SlLaatste
                        'Optellen van de meerwerkvergoeding
                        If Val(GeneralFunctions.SL(y, 1)) >= 100 And Val(GeneralFunctions.SL(y, 1)) < 200 _
                                                    AndAlso GeneralFunctions.LK(4, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(y, 1)) - 100).Substring(22, 1) = "T" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.SL(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            MeerWerkDoetOrig = MeerWerkDoetOrig + Val(GeneralFunctions.SL(y, 3))
                        End If
                    Next y
                    MeerWerkDoetOrig = GeneralFunctions.AfrondXDec(MeerWerkDoetOrig, 2)
                    Grondslag = Grondslag + MeerWerkDoetOrig

                    GeneralFunctions.Fase = 173
                    If Not DoeWetAanpakSchijnconstructies Then 'zodat voorheen in PelsalixInd.tmp geplaatste waarde zo kan blijven
                        'In RSZ loonfiche
                        GeneralFunctions.SL(18, 6) = GeneralFunctions.DoubleToDecs(MeerWerkDoetOrig, 2)
                    End If

                    GeneralFunctions.Fase = 174
                    'Voor grafische nijverheid's
                    Pot3 = BerekenVcrPtfact()

                    GeneralFunctions.Fase = 175
                    BerekenMaxMinFranVoorVCR(InhX, Pot3)
                ElseIf SectorMeubel Or SectorHouthandel Then
                    ' Uitzondering voor de sector Hout en Aanverwante Nijverheden en Meubelindustrie

                    'Grondslag wordt voltijds maandloon pro-rato van de effectief gepresteerde dagen in de periode
                    GeneralFunctions.Fase = 1791
                    Grondslag = Val(GeneralFunctions.Emp(57)) / GeneralFunctions.AP(7) * VoltijdSVDagen * Val(GeneralFunctions.SL(15, 3))
                    ' The age is compared with the last two characters of Wg(InhX2 + 13), while
                    ' the other age checks use the first two.
                    If Left(GeneralFunctions.Wg(21), 1) = "1" And GeneralFunctions.verjaard > 0 _
                    And GeneralFunctions.LeeftijdEindVolgendeMaand(GeneralFunctions.Emp(10), PerDatum) = Val(Right(GeneralFunctions.Wg(InhX2 + 13), 2)) Then
                        GeneralFunctions.Fase = 1792
                        ' PerBeginDd is read as dd/mm/yyyy; Substring(2, 8) keeps "/mm/yyyy",
                        ' giving the first of its month, and the next two steps make it the last
                        ' day of that same month. Example: begin on the 10th of a 31-day month
                        ' gives 31 - 10 + 1 = 22 days.
                        Dim DateEndPreviousMonth As Date = ConvDatum("01" & PerBeginDd.Substring(2, 8))
                        DateEndPreviousMonth = DateEndPreviousMonth.AddMonths(1)
                        DateEndPreviousMonth = DateEndPreviousMonth.AddDays(-1)
                        Dim DaysInPreviousMonth As Long = DateDiff(DateInterval.Day, ConvDatum(PerBeginDd), DateEndPreviousMonth) + 1

                        GeneralFunctions.Fase = 1793
                        Grondslag = Val(GeneralFunctions.Emp(57)) / GeneralFunctions.AP(7) * DaysInPreviousMonth * Val(GeneralFunctions.SL(15, 3))
                        ' Hours scale by days over 20: 22 days gives InhUren * 1.1.
                        InhUren = InhUren * DaysInPreviousMonth / 20
                    End If
                    BerekenMaxMinFranVoorVCR(InhX, Pot3)
                    GeneralFunctions.Oude = VcrFran.ToString
                Else
                    GeneralFunctions.Fase = 18
                    ' k must end in 1 to 10: 1 to 5 read rows 6 and 8 at column k, 6 to 10 read
                    ' rows 7 and 9 at column k - 5.
                    k = GeneralFunctions.ConvertToInt32(GeneralFunctions.Wg(InhX2 + 17))
                    'Voor LK-arbeiders wordt DeeltijdsRegime = 10 bij invoer van WG
                    If k > 10 Then k = k - 10
                    GeneralFunctions.Fase = 20
                    If k < 6 Then
                        Grondslag = Val(GeneralFunctions.SL(6, k))
                        NormalSalary = Val(GeneralFunctions.SL(6, k))
                        NormalDotation = 0
                        'UPGRADE_WARNING: Couldn't resolve default property of object Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Val(GeneralFunctions.Wg(InhX2 + 21)) = 1 Then
                            ' NormalDotation is set only in this branch; elsewhere it stays 0, so
                            ' the special-wage split further down happens only here.
                            Grondslag = Grondslag + Val(GeneralFunctions.SL(8, k))
                            NormalDotation = Val(GeneralFunctions.SL(8, k))
                        End If
                    Else
                        Grondslag = Val(GeneralFunctions.SL(7, k - 5))
                        NormalSalary = Val(GeneralFunctions.SL(7, k - 5))
                        NormalDotation = 0
                        'UPGRADE_WARNING: Couldn't resolve default property of object Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Val(GeneralFunctions.Wg(InhX2 + 21)) = 1 Then
                            Grondslag = Grondslag + Val(GeneralFunctions.SL(9, k - 5))
                            NormalDotation = Val(GeneralFunctions.SL(9, k - 5))
                        End If
                    End If

                    BerekenMaxMinFranVoorVCR(InhX, Pot3)

                End If
            End If

            GeneralFunctions.Fase = 50
            'uurloon wordt gekoppeld aan stamdata, gewijzigd 081021
            If Val(GeneralFunctions.WG(InhX2 + 17)) < 10 AndAlso (Val(GeneralFunctions.WG(InhX2 + 20)) = 1 And GeneralFunctions.SectorID <> "053") Then
                Grondslag = Grondslag * (1 + Val(GeneralFunctions.ResStam(1, 10)) / 100)
                Grondslag = GeneralFunctions.AfrondXDec(Grondslag, 2)
            End If

            GeneralFunctions.Fase = 3124
            Try
                ' opdrachtgeversfactor toepassen
                If Val(GeneralFunctions.WG(InhX2 + 29)) > 0 Then
                    ' The field holds the digits after "1.": "15" gives 1.15, "05" gives 1.05 and
                    ' "5" gives 1.5. Val always reads the period as decimal point. Any exception
                    ' here is swallowed and the base stays as it was.
                    Dim Opdr As Double = Val("1." & GeneralFunctions.WG(InhX2 + 29).Trim)
                    Grondslag = Grondslag * Opdr
                    Grondslag = GeneralFunctions.AfrondXDec(Grondslag, 2)
                End If
            Catch ex As Exception

            End Try

            ' einde opdrachtgeversfactor

            ' Premies vermindering (verhoging) verzuim
            '-----------------------------------------
            ' Bij paritair comité 15 (Apobel werknemers) wordt bij toekenning RVP op 60 jaar de grondslag verhoogd met 10%
            ' maar wordt er niets afgehouden. Deze verhoging wordt enkel gebruikt voor de berekening van de SBWG. 
            If GeneralFunctions.Emp(58).Substring(22, 1) = "1" And GeneralFunctions.SectorID = "015" And GeneralFunctions.Leeftijd >= 60 Then
                If InStr(InhProdCode, "U0162-1157") > 0 _
                Or InStr(InhProdCode, "U0162-1199") > 0 Or InStr(InhProdCode, "U0162-1186") > 0 Then
                    ' Dividing by 0.9 raises 900 to 1000.00; PTfactDP is raised the same way at 4
                    ' decimals.
                    Grondslag = GeneralFunctions.AfrondXDec(Grondslag * 100 / 90, 2)
                    'UPGRADE_WARNING: Couldn't resolve default property of object PTfactDP. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    PTfactDP = GeneralFunctions.AfrondXDec(PTfactDP * 100 / 90, 4)
                End If
            End If
            ' InhGrondslagVoor and SL row 16 are updated only when DoeWetAanpakSchijnconstructies
            ' is off.
            If Not DoeWetAanpakSchijnconstructies Then
                InhGrondslagVoor = Grondslag
                Dim tessenGrondslag As Double = InhGrondslagVoor
                GrondslagVOORnaarSL16(InhGrondslagVoor, InhX2)
            End If
            GeneralFunctions.Fase = 40

            'Grondslag wordt afgetoetst op cummulatieve periodieke en eindstortigen, die al reeds uitgekeerd zijn.
            'Grondslag wordt ook gecorrigeerd voor de uurlonen van het ogenblik, als deze hoger of lager zijn
            'dan in de referte periode.
            If SammelFactor Then
                GeneralFunctions.Fase = 4011
                'Bepalen gewerkte dagen na leeftijd 65.
                'Begindatum : 1 januari van Ditjaar
                BegerkenPerBdd = "01/01/" & GeneralFunctions.ditJaar.ToString
                dif = DateDiff(DateInterval.Day, ConvDatum(GeneralFunctions.Emp(14)), ConvDatum(BegerkenPerBdd))
                If dif < 0 Then
                    BegerkenPerBdd = GeneralFunctions.Emp(14)
                End If

                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If GeneralFunctions.verjaard > 0 And GeneralFunctions.Leeftijd = Val(Left(GeneralFunctions.Wg(InhX2 + 13), 2)) Then
                    'Indien verjaarsdag: krijgt verjaardag moet meegerekend worden.
                    dif = DateDiff(DateInterval.Day, ConvDatum("01/" & Mid(GeneralFunctions.Emp(10), 4, 3) & GeneralFunctions.ditJaar.ToString), ConvDatum(BegerkenPerBdd))
                    If dif < 0 Then BegerkenPerBdd = "01/" & Mid(GeneralFunctions.Emp(10), 4, 3) & GeneralFunctions.ditJaar.ToString
                End If

                GeneralFunctions.Fase = 4012
                'Bepalen gewerkte dagen na leeftijd 65.
                'Einddatum berekenen : nu huidige datum
                EindBerek = PerDatum
                If IsDate(GeneralFunctions.Emp(19)) Then
                    dif = DateDiff(DateInterval.Day, ConvDatum(PerDatum), ConvDatum(GeneralFunctions.Emp(19)))
                    If dif < 0 Then EindBerek = GeneralFunctions.Emp(19)
                End If

                GeneralFunctions.Fase = 4012
                'Bepalen gewerkte dagen na leeftijd 60.
                DagenInBerekenenTijdvak = BepaalDagenInEenTijdvak(GeneralFunctions.CDatum(BegerkenPerBdd, "00/00/0000"), GeneralFunctions.CDatum(EindBerek, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)

                'Bepalen volledige maandsalaris in de relevante categorie van het tewerkstellingsstelsel.
                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Emp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                DaysPerWeek = Val(GeneralFunctions.Emp(57))
                'UPGRADE_WARNING: Couldn't resolve default property of object GeneralFunctions.Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                NormalWorkingDaysPerWeek = Val(GeneralFunctions.Wg(18)) / 5 * GeneralFunctions.AP(7)
                facNormalSalaryForFullTime = DaysPerWeek / NormalWorkingDaysPerWeek

                'Bepalen premieloon van huidige periode, dat pro-rata is van het aantal gewerkte dagen.
                'Voor VTO ook omgerekend.
                K303 = facNormalSalaryForFullTime * (DagenInBerekenenTijdvak * (Val(GeneralFunctions.Wg(18)) / 5))
                K303 = GeneralFunctions.AfrondXDec(K303, 2)

                GeneralFunctions.Fase = 4014
                'Grondslag in deze berekenperiode voorafgaand aan deze berekening, waarbij
                'uurloon gekoppeld is aan loon van het ogenblik: 
                '---------------------------------------------
                k = GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30)

                'Bepalen potentiële grondslag (na aftoetsing met periodieke cummulaties) deze
                'periode artikel 16; 
                '-----------------------------------------------
                d = Grondslag + GrIcum(k - 1)
                d = GeneralFunctions.AfrondXDec(d, 2)

                GeneralFunctions.Fase = 4015
                ' Under SammelFactor the running base never exceeds K303.
                If d > K303 Then
                    'Afttoestten met premieloon.
                    d = K303
                End If

            Else
                GeneralFunctions.Fase = 4020
                k = GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30)

                'Bepalen potentiële grondslag (na aftoetsing met periodieke cummulaties) deze
                'periode; 
                '-----------------------------------------------
                d = Grondslag + GrIcum(k - 1)
                d = GeneralFunctions.AfrondXDec(d, 2)
            End If

            GeneralFunctions.Fase = 512
            'Huidige prestatiefactor toevoegen om totaalfactor in de periode te bepalen. In deze module dus
            '1 bij voltijds werknemers en in deeltijds de huidige gewerkte deeltijdse fractie X 5/N
            'UPGRADE_WARNING: Couldn't resolve default property of object Periode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            i = GeneralFunctions.ConvertToInt32(Periode)
            'UPGRADE_WARNING: Couldn't resolve default property of object PtPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NormPtVoor = PtPp(i)
            'UPGRADE_WARNING: Couldn't resolve default property of object PtPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object PTfactDP. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PtPp(i) = PtPp(i) + PTfactDP

            GeneralFunctions.Fase = 52
            If PtPp(i) > 1 And Not CheckOfPpPfzw(InhX2) Then
                PtPp(i) = 1
            End If

            GeneralFunctions.Fase = 53
            'UPGRADE_WARNING: Couldn't resolve default property of object TvPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NormTvVoor = TvPp(i)
            'UPGRADE_WARNING: Couldn't resolve default property of object TvPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object TVfactDP. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            TvPp(i) = TvPp(i) + TVfactDP
            If TvPp(i) > 1 Then TvPp(i) = 1
            'UPGRADE_WARNING: Couldn't resolve default property of object Wg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object Deeltijdsysteem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Val(GeneralFunctions.Wg(InhX2 + 23)) = 29 Or Deeltijdsysteem = "C" Then
                For k = 1 To i
                    'UPGRADE_WARNING: Couldn't resolve default property of object TvPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    TvPp(k) = 1
                Next k
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object TvPp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NormTvNa = TvPp(i)
            GeneralFunctions.Fase = 54
            'Bepalen per periode als tussenstap
            'Voorafgaande periodes aftoetsing als JaarFactor 18.2.1
            'UPGRADE_WARNING: Couldn't resolve default property of object Xfact(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GeneralFunctions.Fase = 5422
            ' Xfact, PtPp and TvPp must all have an index i.
            For k = 1 To i
                Xfact(k) = PtPp(k) * TvPp(k)
            Next k

            d1 = Xfact(i)
            d1 = PtPp(1)
            d1 = TvPp(1)
            GeneralFunctions.Fase = 55
            XFcum = 0
            For k = 1 To i
                XFcum = XFcum + Xfact(k)
            Next k
            GeneralFunctions.Fase = 56
            'Bepalen jaarfactor
            If XFcum <> 0 And PerTel <> 0 Then
                XFcum = XFcum / PerTel
            End If
            GeneralFunctions.Fase = 57

            'Terugstorten naar oorspronkelijke
            'UPGRADE_WARNING: Couldn't resolve default property of object NormPtVoor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            PtPp(i) = NormPtVoor
            TvPp(i) = NormTvVoor

            GeneralFunctions.Fase = 100
            'Aftoetsing met prorateerbare grondslag
            '---------------------------------------
            k = GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30)
            GeneralFunctions.Fase = 101

            ' With no cap, no year factor and all four GrCum amounts zero, the base is forced to 0
            ' whatever d held.
            If VcrMaxGrsl = 0 And XFcum = 0 And GrCum(k, 1) = 0 And GrCum(k, 2) = 0 And GrCum(k, 3) = 0 And GrCum(k, 4) = 0 Then
                'Sommige nieuwe agv's kunnen 0-verdiensten krijgen (bvb. werkonderbrekingen voor sequest. intareislemaatr.) waardoor
                'GrByz en Betwyz via deel=.. ook 0 kunnen worden. Grslag MOET = 0 ook indien 1 LK per maand in 1 periode gebruikt kan worden. 
                d = 0
            ElseIf VcrMaxGrsl <> 0 Then

                GeneralFunctions.Fase = 109
                ' A Wg(InhX2 + 4) starting with "N" skips only the prorated cap; the absolute cap
                ' below still applies.
                If UCase(Left(GeneralFunctions.Wg(InhX2 + 4), 1)) <> "N" Then
                    If d > VcrMaxGrsl Then
                        d = VcrMaxGrsl
                    End If
                End If
                GeneralFunctions.Fase = 111

                ' The last 10 characters are an amount in hundredths: "0000450000" gives 4500.00.
                ' Only amounts above 10000 act as this second cap, after scaling by
                ' BepaalFactorDagenIndienstDitjaar; smaller values are ignored.
                MaxVal = Val(Right(GeneralFunctions.Wg(InhX2 + 4), 10)) / 100
                If MaxVal > 10000 Then
                    'Sammelfactor
                    MaxVal = GeneralFunctions.AfrondXDec(MaxVal * BepaalFactorDagenIndienstDitjaar(), 2)
                    If d > MaxVal Then
                        d = MaxVal
                    End If
                End If

            End If
            GeneralFunctions.Fase = 120
            ' The floor applies only when set, and also after d was forced to 0.
            If VcrMinGrsl <> 0 And d < VcrMinGrsl Then d = VcrMinGrsl

            GeneralFunctions.Fase = 130
            'Effectief nog af te houden franchise deze periode.
            If VcrFran > 0 Then
                ' The franchise is capped by the last 10 characters of Wg(InhX2 + 3), in
                ' hundredths, when that amount is not zero; d never drops below 0 here.
                MaxVal = Val(Right(GeneralFunctions.Wg(InhX2 + 3), 10)) / 100
                If VcrFran > MaxVal And MaxVal <> 0 Then VcrFran = MaxVal
                d = d - VcrFran
                If d < 0 Then d = 0
            End If
            'InhFran is nodig om over de volgende periodes met franchise terug rekening mee te houden
            InhFran = VcrFran

            Grondslag = 0
            ByzGrSlag = 0
            wgGrondslag = 0
            wgByzGrslag = 0

            GeneralFunctions.Fase = 200
            'Opsplisten in percentage van deelloon en percentage byzonder loon en terug bijvoegen van
            'artikel 76,21.
            '----------------------------------------------------------------------------------------
            ' rekening houden met franchise in eerste en laatste periode.
            k = GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30)
            If k = 5 Then GeneralFunctions.Oude = "k"
            'Misschien veralgemeenbaar naar alle categorieen
            GrondslagPemp = d - GrCum(k, 1) - GrCum(k, 3)
            GrondslagPwg = d - GrCum(k, 2) - GrCum(k, 4)
            GrondslagPemp = GeneralFunctions.AfrondXDec(GrondslagPemp, 2)
            GrondslagPwg = GeneralFunctions.AfrondXDec(GrondslagPwg, 2)
            If SectorHouthandel Or SectorMeubel Then
                If GrondslagPemp < 0 Then GrondslagPemp = 0
                If GrondslagPwg < 0 Then GrondslagPwg = 0
            End If
            Grondslag = GrondslagPemp
            wgGrondslag = GrondslagPwg
            InhGrondslagNa = GrondslagPwg

            GeneralFunctions.Fase = 35

            GeneralFunctions.Fase = 280
            ' Character k of Emp(95) switches the employee share on. Mid needs k of at least 1, or
            ' it throws into the outer Catch.
            If Mid(GeneralFunctions.Emp(95), GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30), 1) = "1" Then
                GeneralFunctions.Fase = 284
                EmpDeel = EmpPercDP * GrondslagPemp
                If DezePeriodeAfwijkendeDagen Then
                    If Not CheckOfPpPfzw(InhX2) Then
                        ' The employee side skips this scaling when CheckOfPpPfzw holds; the
                        ' employer side below scales regardless.
                        Grondslag = Math.Round(Grondslag * DezePeriodeAfwijkendeFactor, 2)
                        EmpDeel = Math.Round(EmpDeel * DezePeriodeAfwijkendeFactor, 2)
                    End If
                End If
                GeneralFunctions.Fase = 2841
                If NW(0) = 0 Then
                    If NormalDotation > 0 Then
                        ' The part above EmpPremNormLoon(k) becomes the special share, never
                        ' negative, and EmpDeel is set to EmpPremNormLoon(k).
                        EmpByz = EmpDeel - EmpPremNormLoon(GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30))
                        EmpByz = GeneralFunctions.AfrondXDec(EmpByz, 2)
                        If EmpByz < 0 Then EmpByz = 0
                        EmpDeel = EmpPremNormLoon(GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30))
                        EmpDeel = GeneralFunctions.AfrondXDec(EmpDeel, 2)
                    End If
                End If
                GeneralFunctions.Fase = 2842
                ' Employee shares are returned as negative amounts; employer shares stay positive.
                EmpDeel = EmpDeel * (-1)
                If EmpByz <> 0 Then EmpByz = EmpByz * (-1)
                ' When the normal employee share is at most 0.01 but a special share exists, the
                ' whole employee base is reported as ByzGrSlag.
                If Math.Abs(EmpDeel) <= 0.01 And EmpByz <> 0 Then
                    ByzGrSlag = GrondslagPemp
                    EmpDeel = 0
                End If
            End If
            GeneralFunctions.Fase = 290
            If Mid(GeneralFunctions.Emp(94), GeneralFunctions.ConvertToInt32((InhX2 - 20) / 30), 1) = "1" Then
                GeneralFunctions.Fase = 300
                WgDeel = WgPercDP * GrondslagPwg
                WgDeel = GeneralFunctions.AfrondXDec(WgDeel, 2)
                If DezePeriodeAfwijkendeDagen Then
                    wgGrondslag = Math.Round(wgGrondslag * DezePeriodeAfwijkendeFactor, 2)
                    WgDeel = Math.Round(WgDeel * DezePeriodeAfwijkendeFactor, 2)
                End If

                If NW(0) = 0 Then
                    If NormalDotation > 0 Then
                        ' The employer special share is in proportion to the dotation: salary
                        ' 2000, dotation 500 and WgDeel 100 give 20.00 special and 80.00 normal.
                        WGByz = NormalDotation / (NormalSalary + NormalDotation) * WgDeel
                        WGByz = GeneralFunctions.AfrondXDec(WGByz, 2)
                        WgDeel = WgDeel - WGByz
                    End If
                End If
                'Toevoeging: tesamen moeten werknemersdeel + werkgeversdeel gelijk zijn aan werkgeversgrondslag
                If WgDeel = 0 And WGByz <> 0 Then
                    wgByzGrslag = GrondslagPwg
                End If
            End If
        Catch ex As Exception
            ' Every exception, including those from Substring or Mid on short fields, lands here;
            ' outputs set before the failing step keep their values.
            GeneralFunctions.ErModule = "JalleToN - ModBereek - A73dBerekenenVcr"
            GeneralFunctions.ErPres()

        End Try
    End Sub
End Module
