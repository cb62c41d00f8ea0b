Imports LogiSal.GeneralFunctions
Imports LogiSal.FormulierGeneratorModule
Imports JalleTo.JalleToBas
Imports System.Math
Partial Module ModBereek
    Public Sub BepaalUrenInTijdvak(Optional ByVal HoudtRekeningMetDmid As Boolean = True, _
        Optional ByVal VolTijd As Boolean = False, Optional ByVal tKaldagen As Boolean = False)
        Dim IsDatumNieuw As Boolean
        Dim aantalDagenInMaand As Double, AantalDagen As Double, URoostererPerMaand As Double
        Dim Emp90, sectoriek As String
        Dim loonDagenTL2 As Double : Dim UR As Double

        Try
            Fase = 0 : ErBnaam = ""
            URoostererPerMaand = 0 : AantalDagen = 0
            ' UUvast and UUvari are reset before the early exits, so a skipped period leaves 0
            ' hours.
            loonDagenTL2 = loonDagen : UUvast = 0 : UUvari = 0
            IsDatumNieuw = BepaalTijdvakLoon()
            If Not UniekePeriode And Not IsDatumNieuw Then
                UUvast = 0 : Exit Sub
            End If
            If OntslagenVoorPeriode And loonDagen = 0 And Not IsDatumNieuw Then UUvast = 0 : Exit Sub
            Fase = 612 : UR = Val(Emp(93))
            If VolTijd Then
                UR = Val(WG(18))
                loonDagenTL2 = loonDagenVoorVerandering
            End If

            If DitIsEenUurloner Then
            Else
                If UR = 0 Then
                    UR = Val(WG(18))
                    ' Hourly workers keep UR=0 and skip the schedule block; others default to 40
                    ' hours.
                    If UR = 0 Then UR = 40
                End If
            End If
            'lees de juiste rooster-uren bij emp90 
            'wettelijk loondoorbetalingsplicht
            Fase = 119
            'juiste aantal rooster-uren
            If UR > 0 Then
                Fase = 120 : URoostererPerMaand = 0 : AantalDagen = 0
                If Val(Emp(90)) = 0 Then
                    'Bepaal op basis van aantalDagenInMaand eerst de juiste VOLLE MKH obv het aantal dagen
                    sectoriek = Mid(WG(43) & "       ", 7, 1)
                    ' The overrides run in order, so SectorID "053" wins over PFZW, which wins
                    ' over Bouw.
                    If sectorBouw Then sectoriek = "3"
                    If SectorPFZW Then sectoriek = "2"
                    If SectorID = "053" Then sectoriek = "3"

                    Fase = 128
                    Select Case sectoriek
                        Case "0"
                            ' UR=40 gives 40/5*261/12 = 174 hours.
                            Fase = 10 : URoostererPerMaand = UR / 5 * 261 / 12 ' 5 * 52.25 / 12 '=> 21.75 (21.7500...) maak van de causiteit eerst een jaarcausiteit, deel dan door 12                        
                        Case "1"
                            Fase = 1281 : URoostererPerMaand = UR / 5 * AP(7) / 12
                        Case "2" 'ZORG 
                            Fase = 1282 : URoostererPerMaand = UR / 5 * 260 / 12
                        Case Else
                            Fase = 1283 : URoostererPerMaand = Val(Emp(92))
                            If URoostererPerMaand <> 0 Then
                                aantalDagenInMaand = BepaalDagenInEenTijdvak(CDatum(PerBeginDd, "00/00/0000"), CDatum(PerDatum, "00/00/0000"), 1, 1, 1, 1, 1, 0, 0)
                                URoostererPerMaand = UR / 5 * aantalDagenInMaand
                            Else
                                ' A zero Emp(92) yields a fixed 1 hour instead of a computed
                                ' value.
                                URoostererPerMaand = 1
                            End If
                    End Select
                    '1-3-2010 DIT IS NODIG BIJ COLLEGES, IN PRAKTIJK: ALS HIJ SLECHTS GEDEELTELIJK KUNNEN W'WORDEN GEFAC J/N 
                    If Val(Emp(93)) = 0 And Val(Emp93orig2) = 0 And Not VolTijd Then URoostererPerMaand = 0
                    ' This always uses 261/12, whatever sector was chosen above.
                    OorsprUrenTwee = UR / 5 * 261 / 12 'alleen nodig voor bepaling loongerelateerde bijdrage
                    'EINDE VOLLE MAAND OPERATIE
                    Fase = 654
                ElseIf Val(Emp(90)) = 1 Then
                    URoostererPerMaand = UR
                ElseIf Val(Emp(90)) = 2 Then
                    ' UR=40 gives 160 hours for four weeks.
                    URoostererPerMaand = UR * 4
                ElseIf Val(Emp(90)) = 3 Then
                    'MKH OPERATIE HIER
                    Emp90 = Mid(WG(43) & "       ", 7, 1)
                    If sectorBouw Then Emp90 = "3"
                    If SectorPFZW Then Emp90 = "2"
                    If SectorID = "053" Then Emp90 = "3"
                    Fase = 1282
                    Select Case Emp90
                        Case "0"
                            ' UR=40 gives 40/5*261/4 = 522 hours for the quarter.
                            Fase = 10 : URoostererPerMaand = UR / 5 * 261 / 4 ' (261/ (12*5))=> 5 * 52.25 / 12 '=> 21.75 (21.7500...) maak van de causiteit eerst een jaarcausiteit, deel dan door 12                       
                        Case "1"
                            Fase = 1281 : URoostererPerMaand = UR / 5 * AP(7) / 4
                        Case "2" 'ZORG 
                            Fase = 1282 : URoostererPerMaand = UR / 5 * 260 / 4
                        Case Else
                            Fase = 1283 : URoostererPerMaand = Val(Emp(92))
                            If URoostererPerMaand <> 0 Then
                                ' Emp(92) is non-zero here, so this division cannot be by zero.
                                ' loonDagenTL2 comes from loonDagenVoorVerandering when VolTijd is
                                ' set.
                                URoostererPerMaand = UR / Val(Emp(92)) * loonDagenTL2 ' op basis van rrol arbeidsduur per week
                            Else
                                URoostererPerMaand = 1
                            End If
                    End Select
                    '1-3-2010 DIT IS NODIG BIJ COLLEGES, IN PRAKTIJK: ALS HIJ SLECHTS GEDEELTELIJK KUNNEN W'WORDEN GEFAC J/N 
                    If Val(Emp(93)) = 0 And Val(Emp93orig2) = 0 Then URoostererPerMaand = 0
                    OorsprUrenTwee = UR / 5 * 261 / 4 'alleen nodig voor bepaling loongerelateerde bijdrage
                    'MKH OPERATIE EINDIGT HIER
                ElseIf Val(Emp(90)) = 4 Then 'per dag (zorg)
                    ' UR=40 gives 8 hours per day.
                    URoostererPerMaand = UR / 5
                ElseIf Val(Emp(90)) = 5 Then 'Per periode
                    URoostererPerMaand = UR / 5 * Val(DagenFix(3))
                End If
                UUvast = AfrondXDec(URoostererPerMaand, 2)
            End If 'roosterberekeningen resp. wettelijk loondoorbetalingsplicht
            'rooster per dag uit personeelsbestand
            If Len(Emp(86)) = 28 And Val(Emp(86)) <> 0 And IsDatum(PerBeginDd) And Not VolTijd Then
                Fase = 112
                Dim d1, d2 As Date : Dim BepUr As Double
                d1 = ConvDatum(PerBeginDd) : If Dmid And IsDatum(Emp(14)) Then d1 = ConvDatum(Emp(14))
                d2 = ConvDatum(PerDatum) : If Dmud And IsDatum(Emp(19)) Then d2 = ConvDatum(Emp(19))
                BepUr = BepaalRoosterUren(d1, d2, _
                                          Val(Left(Emp(86), 4)) / 100, Val(Mid(Emp(86), 5, 4)) / 100, _
                                          Val(Mid(Emp(86), 9, 4)) / 100, Val(Mid(Emp(86), 13, 4)) / 100, _
                                          Val(Mid(Emp(86), 17, 4)) / 100, Val(Mid(Emp(86), 21, 4)) / 100,
                                          Val(Mid(Emp(86), 25, 4)) / 100)
                UUvast = BepUr
            End If
            ' This is captured before proration, so it keeps the full-period hours.
            OorsprUren = UUvast + UUvari
            'Loonperioden geheel
            If HoudtRekeningMetDmid Then
                ' kijken of er nog opscheidingomstandigheden zijn
                If (Dmid Or Dmud) And tKaldagen Then
                    'Kaldagen
                    Fase = 812
                    ' BepaalFact leaves Fact unchanged for an Emp(90) outside 0 to 5, so Fact can
                    ' stay 0 and make the formulas below 0.
                    If Fact = 0 Then BepaalFact()
                    Dim Vr1 As String = PerBeginDd, Vr2 As String = PerDatum
                    If Dmid Then Vr1 = Emp(14)
                    If Dmud Then Vr2 = Emp(19)
                    ' All seven weights are 1, so T1/T2 is the share of calendar days in the span,
                    ' with T2 the period before the start-date correction.
                    Dim T1 As Double = BepaalDagenInEenTijdvak(ConvDatum(Vr1), ConvDatum(Vr2), 1, 1, 1, 1, 1, 1, 1)
                    Dim T2 As Double = BepaalDagenInEenTijdvak(ConvDatum(PerBeginDdVoorCorrInDienst), ConvDatum(PerDatum), 1, 1, 1, 1, 1, 1, 1)

                    Fase = 813
                    If VolTijd Then
                        ' WG(18)=40, Fact=1/12 and T1/T2=15/30 give 40*52/12*0.5 = 86.67 hours.
                        UUvast = AfrondXDec(Val(WG(18)) * 52 * Fact * (T1 / T2), 2)
                    Else 'veld arbeidsduur is al omgebogen naar RDUW,bijv weer 73 naar 20.
                        Dim localUR As Double = Val(Emp(93)) 'cau
                        If localUR = 0 Then
                            localUR = 0 : UUvast = 0
                        ElseIf UUvast > 0 And T1 <> 0 And T2 <> 0 Then
                            UUvast = T1 / T2 * UUvast
                        Else
                            UUvast = AfrondXDec(localUR * 52 * Fact * (T1 / T2), 2)
                        End If
                    End If
                ElseIf Dmid Or Dmud Or Dmud2 And PerDatum <> Emp(19) Or Dmud2 And AfwPerBeginDD Then
                    'tl nog gedeeltelijk verschuldigd
                    'Of: rk
                    Fase = 814
                    ' The flag is cleared once consumed, so it triggers this branch only once.
                    AfwPerBeginDD = False
                    Oude = PerBeginDd : If Dmid And IsDatum(Emp(14)) Then Oude = Emp(14)
                    Dim NwDuum As String = PerDatum : If (Dmud Or Dmud2) And IsDatum(Emp(19)) Then NwDuum = Emp(19)
                    'UUvari is voor vervroegd nachtwerk (is inmiddels uitgeschakeld in jalletobas)
                    Dim ProRata As Double = Val(Emp(93)) / 5 'Voltijdfactor, deze is eerst ook gecorrigeerd. Voor bij ziekte beter terug te keren, dus nu cau/5
                    If VolTijd Then ProRata = Val(WG(18)) / 5 'Voltijd
                    ' The same weight slots carry ProRata here, so 32 weekly hours over 10 counted
                    ' days give 6.4*10 = 64 hours.
                    UUvast = BepaalDagenInEenTijdvak(ConvDatum(Oude), ConvDatum(NwDuum), ProRata, ProRata, ProRata, ProRata, ProRata, 0, 0)
                    ' Oude is shared module state and is cleared after use.
                    Oude = ""
                End If
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalUrenInTijdvak"
            ErPres()
        End Try
    End Sub
    Public Sub BepaalFact()
        Try
            Dim Emp90 As Double = Val(Emp(90))
            If Emp90 = 0 Then 'maand
                Fact = 1 / 12
            ElseIf Emp90 = 1 Then 'week
                Fact = 1 / 52
            ElseIf Emp90 = 2 Then '4 weken
                Fact = 1 / 13
            ElseIf Emp90 = 3 Then 'kwartaal
                Fact = 1 / 4
            ElseIf Emp90 = 4 Then 'dag
                Fact = 1 / 260
            ElseIf Emp90 = 5 Then 'per periode
                Fact = 1
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalFact"
            ErPres()
        End Try
    End Sub

    Public Sub BepaalBterUurloon(Optional ByVal InclOU As Boolean = False, Optional ByVal NrGrondslag As Integer = 2)
        Try
            'Nog controleren op aantal uren o.b.v. dagen, dit kan nadat gekeken is of binnen een bepaalde maand meer dan 5 dagen loon
            'verschuldigd is ZOMO ziekte en verlof. ZOMO nog even controleren
            'tevens eerst de andere grondslagen doorrekenen.
            Fase = 0 : ErBnaam = "" : Dim EmpU As Double
            ' Exiting here leaves SL(18,1) as it was.
            If DoeWetAanpakSchijnconstructies Then Exit Sub
            Dim OndaanGrd As Integer : Dim Ing1 As Double : Dim Ing2 As Double
            Dim UBterP As Double = 0
            EmpU = Val(SL(15, 2)) '06-01-2015
            If InclOU Then EmpU = Val(SL(5, 4))
            Fase = 13
            OndaanGrd = NrGrondslag 'wg1,loon
            Ing1 = Val(SL(6, 2)) : Ing2 = Val(SL(8, 2))
            Fase = 15
            ' This tests SL(15,2) even when InclOU took EmpU from SL(5,4).
            If Val(SL(15, 2)) > 0 And EmpU > 0 Then 'vermeerderd met Ploegdienst
                ' Ing1=3000 and EmpU=160 give 18.75.
                UBterP = Ing1 / EmpU : UBterP = AfrondXDec(UBterP, 2)
                'bij deeltijd bijv .8/.875 = 60,8% <31-12-2013 gedeclareerd bedrag binnen pelsalix op volledige FTE maken
                'dit is ook verschilleren bij verblijfskosten
                If Val(LK(7, ConvertToInt32(Wlk(1, 1)) - 100)) > 0 And Val(LK(7, ConvertToInt32(Wlk(1, 1)) - 100)) < 1 Then
                    ' Only a factor strictly between 0 and 1 scales up to full time: 18.75/0.8 =
                    ' 23.4375, rounded to 23.44.
                    UBterP = UBterP / Val(LK(7, ConvertToInt32(Wlk(1, 1)) - 100))
                    UBterP = AfrondXDec(UBterP, 2)
                End If
                ' A non-positive result stores "0" and leaves immediately.
                If UBterP <= 0 Then UBterP = 0 : ByzVerm = "PRIS = 0" : SL(18, 1) = "0" : Exit Sub
                SL(18, 1) = DoubleToString(UBterP)
                ByzVerm = "PRIS = " + Format(UBterP, "##0.00")
            Else
                ' A blank SL(18,1) marks that no hours were available.
                SL(18, 1) = ""
            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalBterUurloon"
            ErPres()
        End Try
    End Sub

End Module
