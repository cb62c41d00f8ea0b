' Holds the state that the wage calculation shares through public fields, together with start-up,
' shutdown, file-reading and date and number helpers that read and write that state.
' StartDezeModule sets formats and loads fixed tables. PelsalixLeesEmpLK fills Wlk and WlkLaatste
' from an employee's lookup file and derives maandloonMN. ByzPercBepalen then reads Wlk, Emp, LK
' and TabelBB to set ByzP, so the lookup must be read first. DoeEindePelsalix removes the current
' user's line from openmodu.fix before quitting, and most routines record progress in Fase and
' ErBnaam and, on an exception, set ErModule and call ErPres instead of rethrowing.
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports LogiSal.GeneralFunctions

Module JalleToBas
    Public Const SW_HIDE As Int32 = 0
    Public Const SW_NORMAL As Int32 = 1
    Public Const SW_MAXIMIZE As Int32 = 3
    Public Const SW_MINIMIZE As Int32 = 6
    ''' <summary>
    ''' Within this module the constant is only used as a Fase progress value in ByzPercBepalen,
    ''' where it sets Fase to 15.
    ''' </summary>
    Public Const Slipvelden As Int32 = 15
    Public VBLdoen As Boolean
    Public VBLperiode As String
    Public VBLwg As String
    Public Rek As String = ""
    Public Elf As String = ""
    Public UrenVanGuren As Double
    Public FoutSit As String = ""
    Public Periode As String = ""
    Public PerDatum As String = ""
    Public BewaarPerDatum As String = ""
    Public PerBeginDd As String = ""
    Public PerBeginDdVoorCorrInDienst As String = ""
    Public BasisLoon As String = ""
    Public BasisUurL As String = ""
    Public AW As Int32
    Public mAW As Int32
    Public SalAanpasWyzDag As Boolean
    Public PTfactDP As Double
    Public TVfactDP As Double
    Public echteTVfactDP As Double
    Public Ptimer As Boolean
    Public PTfactor As Double
    Public PTfactNauwkeurig As Double
    Public PTfactorOU As Double
    Public PTFactor8dec As Double
    ''' <summary>
    ''' Visual Basic array declarations give upper bounds, so GrCum has 31 by 5 slots (indices 0 to
    ''' 30 and 0 to 4); the same holds for every array declared here.
    ''' </summary>
    Public GrCum(30, 4) As Double
    Public PsHistUren(30, 1) As Double
    Public VeldUren As Double
    Public GrWnsCum(7) As Double
    Public ByzVerm As String = ""
    Public Fp(1000) As Double
    Public KopWlkLaatste As Int32
    Public KopWlk(4, 30) As String
    Public SoortOptie As Integer
    Public PerCum As Int32
    Public ResC(9) As Double
    Public CumSn(9) As Double
    Public QL(10000, 15) As String
    Public NW(30) As Double
    Public UW(30) As Double
    Public Cum(40, 6) As Double
    Public loonDagen As Double
    Public loonDagenVoorVerandering As Double
    Public VoltijdDagen As Double
    Public VoltijdSVDagen As Double
    Public CumVoltijdSVDagen As Double
    Public ZD As Double
    Public UitzendUrenPinh(10) As Double
    Public Qy As Int32
    Public Qlaatste As Int32
    Public Fact As Double
    Public WGwijz As Int32
    Public VcrReeds1DezePeriode As String = ""
    Public VcrCumTtD As Int32
    Public VcrCumTtW As Int32
    Public VcrCumTt4 As Int32
    Public VcrCumTtM As Int32
    Public VcrCumTtK As Int32
    Public GT As Int32
    Public SlipPlek As Int32
    Public LHkorting As Int32
    Public TabelChange As Boolean
    Public ResCRes(9) As Double
    Public ResPay(9) As String
    Public PerTel As Int32
    Public RegelPr As Int32
    Public KPplek As Int32
    Public SUplek As Int32
    Public VrijValAlles(9) As Boolean
    Public VVAlleEmps(9) As Boolean
    Public DezePerGeenByzLoon As Boolean
    Public OPAG As Boolean
    Public OprIGU As Boolean
    Public DezePer2e As Boolean
    Public VakgDezePer As Boolean
    Public FpT As Int32
    Public GekozenAfd As String = ""
    Public DitIsEenUurloner As Boolean
    Public TabTV As Int32
    Public ByzP As Double
    Public EersteJlVByzP As Double
    Public VanPag As Int32
    Public NaarPag As Int32
    Public DagenTeVeel As Boolean
    Public ZonderOntslagenEmps As Boolean
    Public HistLL As Boolean
    Public VertraagdUitbetaaldLoon As Boolean
    Public OorsprUren As Double
    Public PtOorsprUren As Double
    Public VolAanpas As Boolean
    Public EmpUurL As Double
    Public WaInh1 As Int32
    Public WaInh2 As Int32
    Public WaInh3 As Int32
    Public VanBereken As Boolean
    Public Dmid As Boolean
    Public Dmud As Boolean
    Public Dmud2 As Boolean
    Public Emp93origi As String = ""
    Public Emp93orig2 As String = ""
    Public Effe As Integer
    Public SectorAgra As Boolean
    Public SectorZorg As Boolean
    Public SectorUitzend As Boolean
    Public SectorVervoer As Boolean
    Public SectorSchoonmaak As Boolean
    Public SectorMN As Boolean
    Public SectorReis As Boolean
    Public SectorRecreatie As Boolean
    Public SectorTaxi As Boolean
    Public SectorSchoenDetail As Boolean
    Public SectorKappers As Boolean
    Public SectorWonen As Boolean
    Public SectorGrBlPl As Boolean
    Public SectorPFZW As Boolean
    Public SectorTandtechniek As Boolean
    Public SectorGrafisch As Boolean
    Public SectorMeubel As Boolean
    Public SectorHouthandel As Boolean
    Public PtPp(99) As Double
    Public TvPp(99) As Double
    Public GrI(31) As String
    Public FrI(31) As Double
    Public GrIcum(31) As Double
    Public GrIcumAf8(31) As Double
    Public FrIcum(31) As Double
    Public GrVTcum(31) As Double
    Public GrPrcum(10) As Double
    Public SnimL As Int32
    Public Snim(5000, 8) As String
    Public LdWasNul As Boolean
    Public UI(5000, 8) As String
    Public UrenImport As Boolean
    Public UIlaatste As Int32
    Public AvdZmNU As Boolean
    Public BouwUL As String = ""
    Public NetNul As Boolean
    Public RoosterDMUID As Boolean
    Public VorigeEmp As String = ""
    Public MsgIsGekop As Boolean
    Public Ddif As Long
    Public BW(100, 15) As String
    Public BWOrig As String = ""
    Public BWkopi As String = ""
    Public BWkopi2 As String = ""
    Public UrenChanged As Boolean
    Public BcfN As Int32
    Public Bcf(40, 25) As String
    Public CodIncLL As Int32
    Public JLvByzP As Double
    Public HistZvwV As Boolean
    Public HistZvw As Boolean
    Public BoekWyz1 As Boolean
    Public BoekWyz2 As Boolean
    Public BoekWyzSlipfile As Boolean
    Public ScriLa As Int32
    Public Scri(500) As String
    Public ScriptKop(5) As String
    Public LLVKgroen As Boolean
    Public BNNB As Double
    Public VolGeenPremie As Boolean
    Public EmpTel As Int32
    Public UurVerhogingVakDagenGedaan As Boolean
    Public UurVerhogingTsfGedaan As Boolean
    Public UIeven As Boolean
    Public NotitieStatus As Boolean
    Public LftVJ3112 As Int32
    Public DGAboek As Int32
    Public StatusEmolu As Boolean
    Public MessKop As String
    Public MessBody As String
    Public Antw As Windows.Forms.DialogResult
    Public EmoluStoppen As Boolean
    Public InpBoxDefault As String
    Public InpBoxAntw As String
    Public StatusKnoppenAan As Boolean
    Public StatusKnoppenUit As Boolean
    Public UUvast As Double
    Public UUvari As Double
    Public UUover As Double
    Public OorsprUrenTwee As Double
    Public RechtAowPerDatum As Boolean
    Public RechtAowEindMnd As Boolean
    Public RechtAowVorigJaar As Boolean
    Public RechtAowWelVerzekerd As Boolean
    Public RechtAowPerdatumMin2Jaar As Boolean
    Public IsInDezePeriodeAowerGeworden As Boolean
    Public RechtVerlaagWia As Boolean
    Public BulkTerugKoppeling As String
    Public BoodschapTekst As String
    Public was88 As Boolean
    Public Oude2 As String
    Public WensSlip As String
    Public SamenVoegen As Boolean
    Public CumTvSpaww As Double
    Public CumLnInGldNorm As Double
    Public CumLnInGldSpaww As Double
    Public CumLkvO As Double
    Public CumLkvA As Double
    Public CumLkvD As Double
    Public CumLkvH As Double
    Public VanForm As String
    Public WasAwfHerzien As Boolean
    Public AwfHerzienGrondslag As Double
    Public AwfHoudtPmBoekng As Boolean
    Public sectorBouw As Boolean
    Public sectorHoreca As Boolean
    Public sectorDetailhandel As Boolean
    Public ResNr As Int32
    Public LaatstGesorteerdeWgnr As String
    Public DezePeriodeAfwijkendeDagen As Boolean
    Public DezePeriodeAfwijkendeFactor As Double
    Public NaProforma As Boolean
    Public EerstePerdatum As String
    Public UurVerhogingUitzendGedaan As Boolean
    Public DezePerAlEenVcrTv As Boolean
    Public CumWordtPeriodeBereken As Boolean
    Public ZPantwoord As String
    Public LftEindVorigeMnd As Int32
    Public LftEindVolgendeMnd As Int32
    Public DezePeriodeJarig As Boolean
    Public PerJarig As Int32
    Public DoeWetAanpakSchijnconstructies As Boolean
    Public LaatBerekeningNettoMinLoonZien As Boolean
    Public NettoMinLoonNietBoeken As Boolean
    Public Fmaandloon As String
    Public maandloonMN As Double
    Public TWK As Boolean
    Public PfzwZiekProc As Double
    Public OntslagenVoorPeriode As Boolean
    Public ByzP13 As Boolean
    Public Co(200, 4) As String
    Public EmpPremNormLoon(30) As Double
    ''' <summary>
    ''' StartDezeModule sets this shared format to day, month and four-digit year with a slash
    ''' separator. ConvDatum builds its own local instance with the same settings, so it does not
    ''' depend on StartDezeModule having run.
    ''' </summary>
    Public dtfi As New System.Globalization.DateTimeFormatInfo()
    Public Sub StartDezeModule()
        Try
            ' ErBnaam is set to the name of each loader just before it is called, so when one
            ' throws, ErBnaam still names that step when ErPres runs in the Catch.
            Fase = 0
            ErBnaam = ""
            quitingApplication = False

            ' Initializing global values from globals to local values
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

            ' Settings for standard format of bigger values
            FM = "######0.00"

            ' Settings for date
            dtfi.ShortDatePattern = "dd/MM/yyyy"
            dtfi.DateSeparator = "/"

            ErBnaam = "LeesByzPerc2019"
            ' The loaders run in this order and share one Try, so an exception in any of them
            ' skips the remaining loaders and also the resets of DezePerGeenByzLoon, GekozenAfd
            ' and mAW below.
            Module1.LeesByzPerc2019()

            ErBnaam = "LeesDagenFix"
            LeesDagenFix()
            ErBnaam = "LeesMinLoonFix"
            LeesMinLoonFix()
            ErBnaam = "LeesLHpercFix"
            LeesLHpercFix()
            ErBnaam = "LeesFondsen2006"
            LeesFondsen2006(False, "")
            ErBnaam = ""
            DezePerGeenByzLoon = False
            ErBnaam = ""
            GekozenAfd = "0"
            mAW = 10000
        Catch ex As Exception
            ErModule = "JalleToN - PelsalixBas - StartDezeModule"
            ErPres()
        End Try
    End Sub
    Public Sub PelsalixLeesEmpLK()
        Dim lpLin As String
        Dim lp As Int32
        Dim Wi As Int32
        Dim uli As Int32

        Try
            Fase = 0 : ErBnaam = ""
            Wi = 1
            uli = 0
            Dim Loonstaatvoorheffing = 0.0

            ' Array.Clear on a two-dimensional array counts elements in storage order, so this
            ' resets the first 155 stored slots of Wlk. WlkLaatste is reset as well, and the
            ' entries written below start again at row 1.
            Array.Clear(Wlk, 0, 155)
            WlkLaatste = 0
            Dim tellerLookupTable As Integer
            tellerLookupTable = 0
            If Val(Emp(91)) <> 0 Then
                ' When Emp(91) is set, a first entry with code 100 gets Emp(91) times Emp(93)
                ' divided by WG(18), rounded to two decimals; for example 3000 x 32 / 40 gives
                ' 2400.00. A result of zero or less adds no entry, so file entries then start at
                ' row 1.
                Loonstaatvoorheffing = Math.Round(Val(Emp(91)) * Val(Emp(93)) / Val(WG(18)), 2)
                If Loonstaatvoorheffing > 0 Then
                    tellerLookupTable += 1
                    Wlk(1, tellerLookupTable) = "100"
                    Wlk(2, tellerLookupTable) = DoubleToDecs(Loonstaatvoorheffing, 2)
                    ' Row 1 is the same row as tellerLookupTable here, since the counter is always
                    ' 1 at this point; its other columns are emptied.
                    Wlk(0, 1) = ""
                    Wlk(3, 1) = ""
                    Wlk(4, 1) = ""
                End If
            End If

            ' Lees telkens de lookup file
            Fase = 6 : ErBnaam = Pad + WgNr + "\" + WgNr + "LK" + EmpNr + ".dat"

            ' The file holds pairs of lines, a code followed by its amount, both with double
            ' quotes stripped. The loop makes 30 passes, and each pass reads one code line plus
            ' its amount line only when the code line is non-empty, so at most 30 pairs follow the
            ' computed entry. Once the file ends, ReadLine returns Nothing and the remaining
            ' passes add nothing. Without a file, only the computed entry remains, if there is
            ' one.
            If IO.File.Exists(ErBnaam) Then

                Using lpsr As New IO.StreamReader(ErBnaam)

                    For Wi = 1 To 30
                        lpLin = lpsr.ReadLine

                        If Not lpLin Is Nothing Then
                            lpLin = lpLin.Replace(Chr(34), "")

                            ' With Option Strict Off a non-zero length converts to True, so blank
                            ' lines are skipped but still use up one of the 30 passes.
                            If lpLin.Length Then


                                tellerLookupTable = tellerLookupTable + 1


                                Wlk(1, tellerLookupTable) = lpLin

                                ' When a code line is the last line of the file, this ReadLine
                                ' returns Nothing and the Replace call throws. The routine then
                                ' ends in the Catch with maandloonMN not set.
                                Wlk(2, tellerLookupTable) = lpsr.ReadLine.Replace(Chr(34), "")
                            End If
                        End If

                    Next
                End Using
            End If

            WlkLaatste = tellerLookupTable


            Fase = 13 : Fout = 0
            ' When the first two entries carry the same non-zero code, Fout becomes 66 and the
            ' second entry is removed by shifting later rows down one place. For example, codes
            ' 100, 100, 105 become 100, 105 and WlkLaatste drops from 3 to 2, so a file amount
            ' repeating the computed code 100 is discarded and the computed one kept. Otherwise
            ' Fout stays 0.
            If Wlk(1, 1) = Wlk(1, 2) And Val(Wlk(1, 1)) <> 0 Then
                Fout = 66

                For tellerLookupTable = 2 To WlkLaatste
                    Wlk(1, tellerLookupTable) = Wlk(1, tellerLookupTable + 1)
                    Wlk(2, tellerLookupTable) = Wlk(2, tellerLookupTable + 1)
                Next
                WlkLaatste = WlkLaatste - 1
            End If


            ' Fmaandloon keeps the first entry's amount as text, whether it came from the
            ' computation above or from the file.
            Fmaandloon = Wlk(2, 1)


            ' A positive Emp(91) is used as the monthly wage directly; a zero or negative one
            ' falls through to the derivation from the first entry.
            If Val(Emp(91)) > 0 Then
                maandloonMN = Val(Emp(91))
            Else
                ' Without Emp(91) the monthly wage is derived back from the first amount, the
                ' reverse of the formula above. An Emp(93) of zero is taken as full time, so the
                ' first amount itself.
                If Val(Emp(93)) <> 0 Then
                    ' With Wlk(2, 1) = 2400, Emp(93) = 32 and WG(18) = 40 this gives 3000, the
                    ' inverse of the earlier example.
                    maandloonMN = Val(Wlk(2, 1)) / Val(Emp(93)) * Val(WG(18))
                Else
                    maandloonMN = Val(Wlk(2, 1))
                End If
            End If


        Catch ex As Exception
            ErModule = "JalleToN - Bas - PelsalixLeesEmpLk"
            ErPres()
        End Try
    End Sub
    Public Sub DoeEindePelsalix()
        Try
            Dim Azfile As String
            Dim ndex As Integer
            Dim laatste2 As Integer

            Dim krant(1000) As String
            ' ErBnaam holds the line being removed and still holds it if the file handling below
            ' throws.
            ErBnaam = "Pelsalix" + gebruiker.loginNaam
            ' Kept lines are stored in krant from index 1. If openmodu.fix does not exist, the
            ' reader throws and the Catch is reached before QuitApplication, so the application is
            ' not quit here. More than 1000 kept lines overflow krant in the same way, before the
            ' writer opens, so the file is left unchanged.
            Using readOpen As New IO.StreamReader(Pad + "openmodu.fix")
                While readOpen.Peek() >= 0
                    Azfile = readOpen.ReadLine()
                    If Azfile <> "Pelsalix" + gebruiker.loginNaam Then
                        laatste2 += 1
                        krant(laatste2) = Azfile
                    End If
                End While
            End Using
            ' The reader above must be closed before this writer opens the same file, because
            ' opening it truncates it. Every line equal to Pelsalix plus the login name is dropped,
            ' duplicates included. If no other lines remain, the file is left empty.
            Using writeOpen As New IO.StreamWriter(Pad + "openmodu.fix")
                If laatste2 <> 0 Then
                    For ndex = 1 To laatste2
                        writeOpen.WriteLine(krant(ndex))
                    Next ndex
                End If
                writeOpen.Flush()
            End Using
            ' QuitApplication is reached only after the file was read and rewritten without an
            ' exception.
            QuitApplication()

        Catch ex As Exception
            ErModule = "JalleToN - PelsalixBas - DoeEindePelsalix"
            ErPres()
        End Try
    End Sub

    Public CaoFix(10000) As String
    Public Sub LeesCaoFix()
        Fase = 0 : ErBnaam = ""
        Dim caocounter As Integer
        Dim readder As String
        Try
            ErBnaam = Pad + "cao.fix"


            ' Lines go into CaoFix from index 1 with double quotes removed, and index 0 is not
            ' written. Oude is left holding the last raw line read. Entries after the file's last
            ' line are not touched, and a file longer than 10000 lines throws on the array index
            ' and ends in the Catch.
            Using CaoReader As New IO.StreamReader(ErBnaam)
                While Not CaoReader.EndOfStream
                    caocounter += 1
                    Oude = CaoReader.ReadLine()
                    readder = Oude

                    CaoFix(caocounter) = AanhalingstekensWeg(readder)
                End While
            End Using

        Catch ex As Exception
            ErModule = "JalleToN - Bas - LeesCaoFix"
            ErPres()
        End Try
    End Sub

    Public Sub ByzPercBepalen()
        Try
            Fase = 0 : ErBnaam = ""
            Dim GevondenRegel As Int32
            Dim lp As Integer
            Dim Vanaf As Int32
            Dim Tot As Int32
            Dim ZoekPerc As Int32
            Dim DatumString As String
            Dim Lijndex As Int32
            Dim Da As String
            Dim Da4 As String
            Dim Dai As Int32
            Dim BestedingsjaarString As String
            Dim BestedingsEinddatumDag As Double
            Dim aa As Double
            Dim afsndr As Int32
            Dim BepLoonYtd As Double

            DatumString = ""
            Da4 = ""
            BestedingsEinddatumDag = 0
            Fase = 5

            ' The shortcut applies only when Emp(72), Emp(76) and Emp(75) are all zero, Emp(66)
            ' starts with B or b, and the rest of it reads as a non-zero number. For example, B35
            ' sets ByzP to 35 and skips everything below, including the table lookup. The two
            ' appended spaces keep Left from failing on an empty Emp(66).
            If Val(Emp(72)) = 0 And Val(Emp(76)) = 0 And Val(Emp(75)) = 0 Then
                Oude = ""
                If Left(UCase(Emp(66)) & "  ", 1) = "B" AndAlso Len(Emp(66)) > 1 AndAlso Val(Right(Emp(66), (Len(Emp(66)) - 1))) Then
                    Oude = "a"
                End If
                If Oude = "a" Then
                    ByzP = Val(Right(Emp(66), (Len(Emp(66)) - 1)))
                    Exit Sub
                End If
            End If

            ' Runs before any TabelBB read below, and only when the shortcut above did not exit.
            Module1.BepaalTabelBB()

            JLvByzP = 0
            Fase = 7
            If Val(Emp(108)) > 0 Then
                JLvByzP = Val(Emp(108))
                ' The last four characters of Emp(14) are taken as its year. A value from ditJaar
                ' itself, or from more than one year before it, is used as given. Otherwise the
                ' amount is scaled up to a whole year from the days between Emp(14) and 31
                ' December of that year.
                If Val(Right(Emp(14), 4)) = ditJaar Then
                    JLvByzP = Val(Emp(108))
                ElseIf ditJaar - Val(Right(Emp(14), 4)) > 1 Then
                    JLvByzP = Val(Emp(108))
                Else
                    DatumString = "31/12/" & Right(Emp(14), 4)


                    ' An Emp(14) that is not a date leaves the amount as given.
                    If IsDatum(Emp(14)) Then
                        ' DateDiff returns Emp(14) minus the year's end in days, so negating it
                        ' gives the days left in that year. If Emp(14) lies 91 days before the
                        ' year's end, Dai is 91 and an Emp(108) of 10000 becomes 365 / 91 x 10000,
                        ' rounded to 40110. In the year's first days, where 365 - Dai is below 10,
                        ' the amount is left as given. A Dai of 0 becomes 1, so the division never
                        ' divides by zero.
                        Dai = ConvertToInt32(-DateDiff("d", DatumString, Emp(14)))
                        If Dai = 0 Then Dai = 1
                        If 365 - Dai < 10 Then
                            JLvByzP = Val(Emp(108))
                        Else
                            JLvByzP = AfrondXDec(365 / Dai * JLvByzP, 0)
                        End If
                    End If
                End If

            Else
                Fase = 9
                ' With BoekWyz1 set, a non-zero EersteJlVByzP is reused instead of summing the
                ' entries again.
                If BoekWyz1 And EersteJlVByzP <> 0 Then

                    JLvByzP = EersteJlVByzP

                Else

                    For Lijndex = 1 To WlkLaatste


                        ' Each entry's code minus 100 selects a row of LK(4, ...); for example,
                        ' code 105 reads row 5. Only entries whose text there has 1 at position 5
                        ' and J at position 11 add their amount (Mid counts from 1).
                        If Mid(LK(4, ConvertToInt32(Wlk(1, Lijndex)) - 100), 5, 1) = "1" And Mid(LK(4, ConvertToInt32(Wlk(1, Lijndex)) - 100), 11, 1) = "J" Then

                            JLvByzP = JLvByzP + Val(Wlk(2, Lijndex))
                        End If


                    Next

                    ' The sum is multiplied by 12, 52, 13, 4 or 260 for Emp(90) values 0 to 4, and
                    ' any other value leaves it unscaled. For example, a sum of 2000 with Emp(90)
                    ' = 0 becomes 24000, and the factor below makes it 25920. Totals under 100 are
                    ' treated as none.
                    If Val(Emp(90)) = 0 Then JLvByzP = JLvByzP * 12
                    If Val(Emp(90)) = 1 Then JLvByzP = JLvByzP * 52
                    If Val(Emp(90)) = 2 Then JLvByzP = JLvByzP * 13
                    If Val(Emp(90)) = 3 Then JLvByzP = JLvByzP * 4
                    If Val(Emp(90)) = 4 Then JLvByzP = JLvByzP * 260


                    If JLvByzP < 100 Then JLvByzP = 0


                    If JLvByzP > 0 Then
                        aa = 1.08
                        JLvByzP = JLvByzP * aa
                    Else
                        Fase = 11
                        ' When nothing qualified above and Emp(93) is non-zero, a second sum uses
                        ' the entries flagged with J at position 12. Each entry adds its Wlk(2)
                        ' amount, or its Wlk(4) amount when that is positive and larger. The total
                        ' is multiplied by Emp(93) and 52, and again totals under 100 count as
                        ' zero. With Emp(93) = 0 the amount stays zero.
                        If Val(Emp(93)) <> 0 Then
                            For Lijndex = 1 To WlkLaatste
                                Oude = Wlk(1, Lijndex)
                                Oude = Wlk(2, Lijndex)
                                Oude = Wlk(3, Lijndex)
                                Oude = Wlk(4, Lijndex)

                                BepLoonYtd = Val(Wlk(2, Lijndex))
                                If Val(Wlk(4, Lijndex)) > 0 And Val(Wlk(4, Lijndex)) > BepLoonYtd Then
                                    BepLoonYtd = Val(Wlk(4, Lijndex))
                                End If


                                If Mid(LK(4, ConvertToInt32(Wlk(1, Lijndex)) - 100), 5, 1) = "1" And Mid(LK(4, ConvertToInt32(Wlk(1, Lijndex)) - 100), 12, 1) = "J" Then
                                    JLvByzP = JLvByzP + BepLoonYtd
                                End If
                            Next
                            JLvByzP = JLvByzP * Val(Emp(93)) * 52
                            If JLvByzP < 100 Then JLvByzP = 0
                        End If
                    End If
                End If
            End If

            Fase = 13
            ' With no amount found, ByzP defaults to 52. Outside bulk and TWK runs the user is
            ' asked, and only an answer above 0 and below 60 replaces the default; a cancelled box
            ' returns an empty string, which Val reads as 0. Either way the routine ends here. In
            ' bulk or TWK runs it goes on to the table lookup with an amount of zero.
            If JLvByzP = 0 Then
                ByzP = 52
                If Not Bulken And Not TWK Then
                    Oude = "LogiSal kan geen percentage voor een eventuele bijzondere beloning berekenen." & Environment.NewLine & "Dat komt omdat het jaarloon niet berekend kan worden a.d.h.v. de loonkodes. " & Environment.NewLine & "U kunt een geschat jaarloon ingeven bij WERKNEMER > tab FISCAAL." & Environment.NewLine & "Wilt u voor nu een percentage ingeven? "
                    Oude = Interaction.InputBox(Oude, "Bijzondere beloning", "52")
                    If Val(Oude) > 0 And Val(Oude) < 60 Then
                        ByzP = Val(Oude)
                    End If
                    Exit Sub
                End If
            End If


            Fase = Slipvelden


            ' LHkorting starts from Emp(60). Emp(63) and Emp(65) are each joined with ditJaar to
            ' form a date, and when WG(28) lies after that date, Emp(62) or Emp(64) takes over.
            ' The Emp(65) check runs last, so it wins when both dates have passed.
            LHkorting = ConvertToInt32(Emp(60))
            If IsDatum(Emp(63)) Then
                BestedingsEinddatumDag = DateDiff("d", Emp(63) & "/" & ditJaar.ToString, WG(28))
                If BestedingsEinddatumDag > 0 Then LHkorting = ConvertToInt32(Emp(62))
            End If
            Fase = 16
            If IsDatum(Emp(65)) Then
                BestedingsEinddatumDag = DateDiff("d", Emp(65) & "/" & ditJaar.ToString, WG(28))
                If BestedingsEinddatumDag > 0 Then LHkorting = ConvertToInt32(Emp(64))
            End If
            Fase = 17

            ' Nu de juiste percentage zoeken
            Fase = 119
            Dim TabelBBtmp(20) As Double
            Dim Per(20) As Double
            ZoekPerc = 0
            lp = 20
            Fase = 121
            ' Scans down from row 20 to the highest row with a non-zero threshold in column 1. If
            ' rows 20 down to 0 are all zero, lp reaches -1, the index throws and the routine ends
            ' in the Catch.
            While TabelBB(lp, 1) = 0
                lp = lp - 1
            End While
            ZoekPerc = lp
            Fase = 125
            afsndr = ZoekPerc + 1
            Fase = 127
            ' Walks down from that row and stops at the first row whose threshold is at most the
            ' amount. With thresholds 0, 10000 and 20000 in rows 1 to 3 and an amount of 25920, it
            ' stops at row 3. If no row qualifies, GevondenRegel keeps the last row tried, row 1,
            ' and the column choice below reads that row.
            Do
                afsndr = afsndr - 1
                If afsndr < 1 Then
                    ByzP = 0
                    Exit Do
                End If

                ByzP = TabelBB(afsndr, 2)
                GevondenRegel = afsndr
            Loop Until JLvByzP >= TabelBB(afsndr, 1)
            Fase = 161

            ' Unless RechtAowEindMnd is set, the row's value in column 2 or 3 is used, depending
            ' on whether LHkorting is zero. When it is set, the year in the last four characters
            ' of Emp(10) picks columns 4 and 5 for 1945 or earlier, or columns 6 and 7 for later
            ' years. The comparison is on text, which orders four-digit years correctly. This
            ' overwrites the ByzP set inside the loop.
            If Not RechtAowEindMnd Then
                If LHkorting = 0 Then

                    ByzP = TabelBB(GevondenRegel, 2)
                Else

                    ByzP = TabelBB(GevondenRegel, 3)
                End If
            Else
                Da = Right(Emp(10), 4)

                If Da <= "1945" Then
                    If LHkorting = 0 Then

                        ByzP = TabelBB(GevondenRegel, 4)
                    Else

                        ByzP = TabelBB(GevondenRegel, 5)
                    End If
                Else
                    If LHkorting = 0 Then

                        ByzP = TabelBB(GevondenRegel, 6)
                    Else

                        ByzP = TabelBB(GevondenRegel, 7)
                    End If

                End If
            End If


        Catch ex As Exception
            ErModule = "JalleToN - PelsalixBas - ByzPercBepalen"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Lees de scripts in een array Scri
    ''' </summary>
    Public Sub LeesScript(ByVal ScrNr As Int32)
        Fase = 0 : ErBnaam = ""
        Try
            Fase = 0 : ErBnaam = ""
            Dim Di As Int32
            Dim MFind As Integer
            Fase = 2
            Dim laatste As Integer
            laatste = 0

            Dim tmp(500) As String

            ' Reads SCRIPT plus the number plus .KOP from Pad into tmp from index 1, with double
            ' quotes removed. More than 500 lines overflow tmp and end in the Catch.
            Fase = 4 : ErBnaam = Pad + "SCRIPT" + IntegerToString(ScrNr) + ".KOP"
            Using ScriptReader As New IO.StreamReader(ErBnaam)
                While (Not ScriptReader.EndOfStream)
                    laatste = laatste + 1
                    Oude = ScriptReader.ReadLine()
                    tmp(laatste) = AanhalingstekensWeg(Oude)
                End While
            End Using


            Fase = 8
            For Di = 1 To 4
                Scri(Di) = tmp(Di)
                tmp(Di) = ""
            Next Di
            ' ScriptKop is taken here because Scri(1) may be overwritten by the filter below. A
            ' ScrNr above 5 is outside ScriptKop and throws.
            ScriptKop(ScrNr) = Scri(1)

            Fase = 12
            ScriLa = 0
            For Di = 5 To laatste

                For MFind = 1 To WGDexlaatste

                    If WGdex(MFind).Substring(0, 3) = tmp(Di) Then


                        ScriLa = ScriLa + 1


                        Scri(ScriLa) = tmp(Di)

                        Exit For
                    End If

                Next
                tmp(Di) = ""

            Next Di


            Fase = 16
            For Di = laatste To 500 'blank maken
                tmp(Di) = ""
            Next Di

        Catch ex As Exception
            ErModule = "Pelsalix - ModBereek - LeesScript" + ScrNr.ToString
            ErPres()
        End Try
    End Sub

    Public Sub LeesWerknemerBestand()
        Try

            LeesEmpStam()

            ' Both copies start as Emp(93). Only Emp93origi is replaced by 1 when its value reads
            ' as zero, which includes empty or non-numeric text; Emp93orig2 keeps the raw value.
            Emp93origi = Emp(93)
            Emp93orig2 = Emp(93)
            If Val(Emp93origi) = 0 Then Emp93origi = "1"

        Catch ex As Exception
            ErModule = "Pelsalix - ModBereek - LeesWerknemerBestand"
            ErPres()
        End Try
    End Sub

    Public Function DagTel(ByVal DatumBegin As DateTime, ByVal DatumEind As DateTime, ByVal Uma As Double, ByVal Udi As Double, ByVal Uwo As Double, ByVal Udo As Double, ByVal Uvr As Double, ByVal Uza As Double, ByVal Uzo As Double) As Double
        Try
            Fase = 0 : ErBnaam = ""
            Dim Ver As Int32
            Dim AantDagen As Double
            Dim DatumNu As DateTime
            Dim Vandaag As Int32
            DatumNu = DatumBegin

            ' Counts the days from DatumBegin to DatumEind, both included, whose weekday has a
            ' positive hours argument; Weekday returns 1 for Sunday through 7 for Saturday. For
            ' example, a Monday-to-Sunday week with 8 hours on Monday to Friday and 0 at the
            ' weekend gives 5. The end test runs after each day is counted, so DatumBegin is
            ' counted, if its hours are positive, even when it lies after DatumEind. Any exception
            ' returns 0 without calling ErPres.
            Do
                Select Case Weekday(DatumNu)
                    Case 1
                        If Uzo > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 2
                        If Uma > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 3
                        If Udi > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 4
                        If Uwo > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 5
                        If Udo > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 6 : If Uvr > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                    Case 7 : If Uza > 0 Then
                            AantDagen = AantDagen + 1
                        End If
                End Select
                DatumNu = DateAdd("d", 1, DatumNu)
                ' DateDiff becomes positive once DatumNu has passed DatumEind, which ends the
                ' loop.
                Vandaag = ConvertToInt32(DateDiff("d", DatumEind, DatumNu))
            Loop Until Vandaag > 0


            Return AantDagen


        Catch ex As Exception
            Return 0
        End Try
    End Function


    Public Function GetNameWerkgever(ByVal werkGeverNr As String) As String
        Try
            Fase = 0 : ErBnaam = ""
            Dim WgLus As Int32
            For WgLus = 1 To WGDexlaatste

                ' Returns the first WGdex entry whose first three characters equal the number, as
                ' a leading space followed by the text from index 4, so the character at index 3
                ' is skipped. For example, 012 ABC gives a space followed by ABC. No match returns
                ' an empty string.
                If WGdex(WgLus).Substring(0, 3) = werkGeverNr Then

                    Return " " + WGdex(WgLus).Substring(4)
                End If
            Next
            Return ""

        Catch ex As Exception
            ErModule = "JalleToN - PelsalixBas - GetNameWerkgever"
            ErPres()
            Return ""
        End Try
    End Function

    'Verwijderen AANHALINGSTEKEN
    Public Function AanhalingstekensWeg(ByVal Ruw As String) As String
        Dim Mader As String
        Dim Maderlus As Int32
        Try
            Fase = 0 : ErBnaam = ""
            AanhalingstekensWeg = ""

            Dim strTemp As String
            strTemp = ""

            Fase = 41
            ' Every character with code 34, the double quote, is dropped and all others are kept
            ' in order. A Nothing input makes Ruw.Length throw, and the Catch returns Ruw, so
            ' Nothing comes back.
            For Maderlus = 0 To Ruw.Length - 1
                If Asc(Ruw.Chars(Maderlus)) = 34 Then


                Else
                    strTemp = strTemp + Ruw.Chars(Maderlus)


                End If
            Next

            Return (strTemp)
        Catch ex As Exception
            Return (Ruw)
        End Try


    End Function

    Public Sub SluitBereken()
        Try
            Fase = 0 : ErBnaam = ""

            ' The module is taken off the list before the user and settings are written. If the
            ' first call throws, the second is skipped.
            ModuleUitLijst("Bereken")
            lcSchrijfGebruikerEnInstellingen()

        Catch ex As Exception
            ErModule = "Bereken - SluitBereken"
            ErPres()
        End Try
    End Sub


    Public Function ConvDatum(ByVal DatumIn As String) As DateTime
        'Convertie van string naar datetime
        Dim Datum As DateTime
        Try
            ErBnaam = DatumIn
            ' In Visual Basic a string compared with = Nothing is also equal when it is empty, so
            ' an empty string, Nothing or 00/00/0000 all return Nothing, which for DateTime is its
            ' default value.
            If DatumIn = Nothing Or DatumIn = "00/00/0000" Then Return Nothing

            DatumIn = DatumIn.Replace("-", "/")
            ' A five-character day and month input is completed with instellingen.boekJaar.
            If DatumIn.Length = 5 Then
                DatumIn = DatumIn + "/" + instellingen.boekJaar
            End If

            If DatumIn.Length = 10 Then
                ' A 29/02 whose year is not a multiple of 4 becomes 01/03 of that year, so
                ' Convert.ToDateTime gets a date that exists.
                If DatumIn.Substring(0, 5) = "29/02" Then
                    Dim tmp As Double = Val(DatumIn.Substring(6, 4))
                    If tmp Mod 4 Then
                        DatumIn = "01/03/" + DatumIn.Substring(6, 4)
                    End If
                End If
            End If

            Dim dtfi As New System.Globalization.DateTimeFormatInfo()
            dtfi.ShortDatePattern = "dd/MM/yyyy"
            dtfi.DateSeparator = "/"

            Datum = Convert.ToDateTime(DatumIn, dtfi)
        Catch ex As Exception
            ' On failure ErPres runs, and a message box shows Fase and the input as it arrived,
            ' since ErBnaam was set before the replacements. The function then returns Nothing.
            ErModule = "Bereken - JalleToBas - ConvDatum"
            ErPres()
            MsgBox("Fase " & Fase.ToString & ".  Foutmelding ConvDatum  Datum in = " & ErBnaam & ". Programma probeert door te gaan.")
            Return Nothing
        End Try
        Return Datum
    End Function

    Public Function DateNaarLsalString(ByVal DateIn As DateTime) As String
        DateNaarLsalString = ""
        Try
            ErBnaam = DateIn.ToString()
            ' In a .NET custom format a slash stands for the culture's date separator, so the date
            ' is written with literal dashes and these are replaced afterwards. The result always
            ' uses slashes.
            DateNaarLsalString = DateIn.ToString("dd-MM-yyyy")
            DateNaarLsalString = DateNaarLsalString.Replace("-", "/")
        Catch ex As Exception
            ErModule = "Bereken - JalleToBas - DateNaarLsalString"
            ErPres()
        End Try
        Return DateNaarLsalString
    End Function

    Public Function Vermenigvuldig(ByVal vA As String, ByVal vB As String, Optional ByVal vDecs As Int32 = 2) As String
        Vermenigvuldig = ""
        Try
            ErBnaam = "Vermenigvuldig " + vA + " met " + vB
            ' Both texts are converted to Decimal, multiplied and rounded to vDecs places with
            ' halves away from zero, so a product of 2.625 gives 2.63 rather than 2.62. The G
            ' format writes the culture's decimal separator, and any comma is replaced by a dot.
            ' On an exception the result stays empty.
            Vermenigvuldig = Math.Round((ConvertToDecimal(vA) * ConvertToDecimal(vB)), vDecs, MidpointRounding.AwayFromZero).ToString("G").Replace(",", ".")
        Catch ex As Exception
            ErModule = "Bereken - JalleToBas - Vermenigvuldig"
            ErPres()
        End Try
    End Function

End Module
