' Prepares the inputs for the wage calculation and decides how often A2Bereekschema runs and in
' which cumulative or period mode. TelNettoBrutoLK and BepaalOfErBrutoLoonIs both walk the Wlk
' rows, where column 1 holds a wage component code, and test single character positions of that
' code's flag string in LK(4, code - 100) for "J". A1VoorBereekSchema fills NW and UW through
' TelNettoBrutoLK and then, by sector and flags, runs A2Bereekschema once or twice, sometimes
' around a temporarily rewritten Wlk row. Afterwards it post-processes the SL rows. Each routine
' catches its own exceptions, sets ErModule to its name and calls ErPres.
Imports SelnoDor.GeneralFunctions

Partial Module ModBereek
    Public Xfact(99) As Double
    Public SK(200) As String, DS(100, 100) As String
    Public NormUren, Grondslag, wgGrondslag, GrondslagPemp, GrondslagPwg, ByzGrSlag, wgByzGrslag, WgDeel, WGByz, EmpDeel,
            EmpByz, WgPercDP, EmpPercDP, Perc1Wg, Perc1Em, VcrMaxDg, VcrMaxWk, VcrMaxVier, VcrMaxMnd, VcrMaxKw, VcrFrDg, VcrFrWk,
             VcrFrVier, VcrFrMnd, VcrFrKw, VcrMaxJaar, VcrFrJaar, MaxGrSl, Fran, MaxGrSlVT, FranVT, QxCum, XFcum, TmWe, TmWa, TmZvw,
             TmZvwV, TmAof, TmAok, TmUfo, SubXfactor, AfdrVermUren As Double
    Public InhX As Integer
    Public SalSplitLknr As Integer, DemoStop, OntdubbelVraag, OntdubbelVast, CheckVVAAisAan As Boolean
    Public SKteller, DSteller, SerieWijzKomtVan As Integer
    Public VcrDagen As Integer
    '-----------------------------------------------locals---------------------------------------------------------
    Private VOLloon, InhGrondslagVoor, InhGrondslagNa As Double
    Private SysteemPt012 As Integer = 0, Jaardagen As Integer = 999
    Private RekenSoort As String = "", Deeltijdsysteem As String = "", InhProdCode, InhDdAanvang, InhDdEind As String, SysteemBreukIU As String = ""
    ''' <summary>
    ''' Filled only by A1VoorBereekSchema after its extra cleaning-sector pass: copies of columns 1
    ''' to 15 of SL rows 201, 701 and 721, with columns 3 and 9 multiplied by Koeff.
    ''' </summary>
    Private Schoon201(15), Schoon701(15), Schoon721(15) As String
    Private InhUren, InhVTUren, InhDagen As Double, Jaaruren As Double = 9999, VcrMaxGrsl As Double = 0, VcrMinGrsl As Double = 0, VcrFran As Double = 0
    Private InhFondsnr As Integer, InhFran As Double, DmPi As Integer
    Private PtObvContracturen As Boolean = False, volloonGedaan As Boolean = False
    Public EssNr As Integer = 1, VTparam As Integer = 2, SysteemPT As Integer = 2, PsHUvt As Double, PsHUpt As Double,
            Emp92wasnul As Boolean, MinimumUurloon As Double, AfwijkendBrutoUurloon As Double, CumTvFact As Double,
            NettoVolNaarVcr, AfwPerBeginDD, AwfJongere, AwfJongOnderGrens As Boolean


    ''' <summary>
    ''' Copies the amounts of the selected Wlk rows into NW and UW at the same row index, and sums
    ''' column 2 of those rows into NW(0).
    ''' </summary>
    Public Sub TelNettoBrutoLK()
        Try


            Dim I, Mm As Integer '(Gebruikte tellers)
            'Initialiseren
            Fase = 249
            Dim teller1 As Integer
            teller1 = 0
            ' Clears slots 0 to 30, so unselected rows read as zero and NW(0) starts its running
            ' total at zero.
            For I = 0 To 30
                NW(I) = 0
                UW(I) = 0
            Next
            For I = 1 To WlkLaatste
                Fase = 269
                ' Wlk codes start at 100, so subtracting 100 gives the LK column; for example code
                ' 105 reads LK(4, 5).
                ErBnaam = I.ToString & " - " & LK(4, ConvertToInt32(Wlk(1, I)) - 100)
                ' Mid is 1-based: the row is taken if character 13, 14 or 16 of the flag string is
                ' "J".
                If Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 13, 1) = "J" Or
                        Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 14, 1) = "J" Or
                        Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 16, 1) = "J" Then   'Of Bruto-InhGrSlg of BVV of Verrekenen
                    NW(I) = Val(Wlk(2, I))
                    UW(I) = Val(Wlk(3, I))
                    ' If no row qualifies, NW(0) stays 0, and A1VoorBereekSchema tests for exactly
                    ' that.
                    NW(0) = NW(0) + Val(Wlk(2, I))
                End If
            Next
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - TelNettoBrutoLK"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as one Wlk row has "J" at flag position 11, 12, 15 or 17, or has LK(3)
    ''' equal to "08". Otherwise it returns False, which is also the result when an exception occurs
    ''' before any match.
    ''' </summary>
    Public Function BepaalOfErBrutoLoonIs() As Boolean
        BepaalOfErBrutoLoonIs = False
        Try
            Dim I As Integer
            For I = 1 To WlkLaatste
                Fase = 267
                If Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 11, 1) = "J" Or
                            Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 12, 1) = "J" Or
                            Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 15, 1) = "J" Or
                            LK(3, ConvertToInt32(Wlk(1, I)) - 100) = "08" Or Mid(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 17, 1) = "J" Then
                    BepaalOfErBrutoLoonIs = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - Function BepaalOfErBrutoLoonIs"
            ErPres()
        End Try
    End Function

    Public Sub A1VoorBereekSchema()
        Try
            Fase = 3

            '----------------------------------- Code verschoond blok 3064 vergeleken met blok 123 ---------------
            Dim wgmetVerzf As Boolean
            Dim k As Integer
            ' Steps through ten WG slots with k = 50, 80, …, 320, so the tested entries are
            ' WG(62), WG(92), …, WG(332). One "C" is enough.
            For k = 50 To 320 Step 30
                If WG(k + 12) = "C" Then wgmetVerzf = True : Exit For
            Next
            '----------------------------- eind Blok 3064 --------------------------------------------------
            Fase = 5  'Invâlpercentage voor schoonmaakploeg bepalen
            Dim WlkJmaal As Boolean
            Dim I As Integer, Y As Integer
            If wgmetVerzf = True Then
                For I = 1 To WlkLaatste
                    ' Only codes 100 to 199 are considered, and the last character "1" of the flag
                    ' string marks the row.
                    If Val(Wlk(1, I)) > 99 And Val(Wlk(1, I)) < 200 Then
                        If Right(LK(4, ConvertToInt32(Wlk(1, I)) - 100), 1) = "1" Then
                            WlkJmaal = True
                            Exit For
                        End If
                    End If
                Next
            End If


            'RaadpleegReserv aleen als er geen jmaal in WLK
            Fase = 5891
            ' ResStam rows 1 to 9 are searched only when Wlk gave no match, and this search runs
            ' even when wgmetVerzf is False.
            If WlkJmaal = False Then
                For I = 1 To 9
                    If ResStam(I, 1) = "J" Then
                        If ConvertToInt32(ResStam(I, 9)) < 16 Then
                            Fase = 69
                            ' A row counts when its column 23 equals the current Periode, or when
                            ' VrijValAlles(I) is True.
                            If Val(ResStam(I, 23)) = Val(Periode) Or VrijValAlles(I) Then
                                Fase = 68
                                ErBnaam = I.ToString
                                ' The code in column 15 must be above 100 before 100 is subtracted
                                ' to index LK.
                                If ConvertToInt32(ResStam(I, 15)) > 100 Then
                                    If Right(LK(4, ConvertToInt32(ResStam(I, 15)) - 100), 1) = "1" Then
                                        Fase = 67
                                        WlkJmaal = True
                                        Exit For
                                    End If
                                End If
                                Fase = 66
                            End If
                        End If
                    End If
                Next
            End If
            Fase = 5892
            Oude = Wlk(1, 1)
            ' Must run before the branch below, because the third case tests NW(0).
            TelNettoBrutoLK()
            Fase = 5893
            Dim itWasArbo As Boolean = False
            Dim Bewaar(4) As String
            Dim Invali, wrTeBewRow As Integer
            Dim Koeff As Double
            Dim Xp As Integer
            Fase = 3461
            If SectorSchoonmaak AndAlso (olpInformatie.verbijzonderingIkvCode = "ZKG" Or sociaalInformatie.codeLagerLoon = 3) Then  'Op koeff. Productiewaarde berekenen
                For wrTeBewRow = 1 To WlkLaatste
                    If Val(Wlk(1, wrTeBewRow)) >= 100 And Val(Wlk(1, wrTeBewRow)) < 200 Then
                        ' Substring is 0-based, so indexes 14 and 15 are the same 15th and 16th
                        ' characters that Mid(…, 15) and Mid(…, 16) would read.
                        If LK(4, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100).Substring(14, 1) = "J" Or
                            LK(4, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100).Substring(15, 1) = "J" Then
                            ' The coefficient in LK(7) must be positive and not exactly 1.
                            If Val(LK(7, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100)) > 0 And Not Val(LK(7, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100)) = 1 Then
                                ' The text is upper-cased first, so "ZIEK" is found in any letter
                                ' case.
                                Invali = InStr(LK(2, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100).ToUpper, "ZIEK")
                                If Invali > 0 Then
                                    If Not Mid(LK(4, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100), 30, 1) = "3" Then
                                        Koeff = Val(LK(7, ConvertToInt32(Wlk(1, wrTeBewRow)) - 100))
                                        If Koeff <> 1 Then
                                            Xp = wrTeBewRow
                                            itWasArbo = True
                                            ' Only the first qualifying row is used. With "ZKG"
                                            ' the row's coefficient is kept; otherwise Koeff
                                            ' becomes 1, so the scaling further down leaves the
                                            ' copied amounts unchanged.
                                            If olpInformatie.verbijzonderingIkvCode = "ZKG" Then Exit For
                                            Koeff = 1 'Als Koeff 1 of 0 gaat dit als was het gewoon een arbo-uitval
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next wrTeBewRow
            End If 'Sector Schoonmaak
            ''--------------- blok van 4-11 verschoond versus Blok 123 ------------------------
            Fase = 5893
            If itWasArbo Then
                For Y = 1 To 4
                    ' Columns 1 to 4 of row Xp are saved so the row can be put back before the
                    ' second pass.
                    Bewaar(Y) = Wlk(Y, Xp)
                Next
                'door period 9 (of 8) mal 100% wordt basis voor productie
                Wlk(2, Xp) = DoubleToDecs(Val(Wlk(3, Xp)) * Val(Wlk(4, Xp)), 2)
                A2Bereekschema()
                '---------snel AWF berekenen voor Schoonmaak ------------------
                Dim restoreAwf(4) As String, j As Integer
                Dim wasClickedAfwWW As Integer = 0, restoreAfwWW As Boolean = False
                ' Twenty slots are checked with j = 52, 82, …, 622, and the counter gives the
                ' 1-based slot number. Without a match the counter still ends at 20, but
                ' restoreAfwWW stays False, so nothing is restored.
                For j = 52 To 622 Step 30 'procedure Schermen.NMplBereek
                    wasClickedAfwWW += 1
                    If WG(j) = "SPAWW" And WG(j - 1) = "J" Then restoreAfwWW = True : Exit For
                Next
                If wasClickedAfwWW > 0 And restoreAfwWW Then
                    For Y = 20 To SlLaatste
                        ' The SL row code is 200 plus the slot number, so slot 3 gives 203. When
                        ' several rows match, the last one wins.
                        If Val(SL(Y, 1)) = (200 + wasClickedAfwWW) Then
                            restoreAwf(1) = SL(Y, 1) : restoreAwf(2) = SL(Y, 2) : restoreAwf(3) = SL(Y, 3) : restoreAwf(4) = SL(Y, 4)
                        End If
                    Next Y
                End If
                For Y = 20 To SlLaatste
                    If Val(SL(Y, 1)) = 201 Then
                        For I = 1 To 15
                            Schoon201(I) = SL(Y, I)
                        Next
                        ' Amounts are scaled by Koeff; for example a grondslag of 1000 with Koeff
                        ' 0.8 is stored as "800.00".
                        Schoon201(9) = DoubleToDecs(Val(SL(Y, 9)) * Koeff, 2)           'Bruto Loon
                        Schoon201(3) = DoubleToDecs(Val(SL(Y, 3)) * Koeff, 2)           'Grondslag
                    End If
                    If Val(SL(Y, 1)) = 701 Then
                        For I = 1 To 15
                            Schoon701(I) = SL(Y, I)
                        Next
                        Schoon701(9) = DoubleToDecs(Val(SL(Y, 9)) * Koeff, 2)           'Bruto Loon
                        Schoon701(3) = DoubleToDecs(Val(SL(Y, 3)) * Koeff, 2)           'Grondslag
                    End If                  '-------------------------- Bijdrag van prod 721
                    If Val(SL(Y, 1)) = 721 Then
                        For I = 1 To 15
                            Schoon721(I) = SL(Y, I)
                        Next
                        Schoon721(9) = DoubleToDecs(Val(SL(Y, 9)) * Koeff, 2)           'Bruto Loon
                        Schoon721(3) = DoubleToDecs(Val(SL(Y, 3)) * Koeff, 2)      'Grondslag
                    End If '------------------------------------------------------------------
                Next
                ' The original row is put back, so the second A2Bereekschema pass works on the
                ' real amounts.
                For Y = 1 To 4
                    Wlk(Y, Xp) = Bewaar(Y)
                Next
                A2Bereekschema()
                If restoreAfwWW Then
                    For Y = 20 To SlLaatste
                        ' After the second pass, columns 2 to 4 of the saved row are overwritten
                        ' with the values from the first pass. The empty check stops the restore
                        ' from matching rows whose code is empty.
                        If SL(Y, 1) = restoreAwf(1) And Not restoreAwf(1) = "" Then 'restore whatever
                            SL(Y, 2) = restoreAwf(2) : SL(Y, 3) = restoreAwf(3) : SL(Y, 4) = restoreAwf(4)
                        End If
                    Next Y
                End If
                '------------------------------------------------------------
            ElseIf sectorDetailhandel And wgmetVerzf And Dmid Then
                CumWordtPeriodeBereken = True
                A2Bereekschema()
            ElseIf wgmetVerzf And WlkJmaal And NW(0) = 0 Then  'was WlkJmaal() : Wordt gebruikt bij zwangere werknemer  of proefperiode
                Fase = 5894
                CumWordtPeriodeBereken = True
                A2Bereekschema()
                For I = 20 To SlLaatste   'combineer cumul en periode bedrag arbeider werknemersverzekeringen
                    If Val(SL(I, 1)) > 200 And Val(SL(I, 1)) < 211 Then
                        ' The negated column 3 goes into EmpPremNormLoon(1 to 10); for example row
                        ' 203 with 150 stores -150 at index 3.
                        EmpPremNormLoon(ConvertToInt32(SL(I, 1)) - 200) = Val(SL(I, 3)) * -1
                    End If
                Next I
                CumWordtPeriodeBereken = False
                A2Bereekschema()
            Else
                Fase = 5895
                CumWordtPeriodeBereken = False
                A2Bereekschema()
            End If
            If WasAwfHerzien Then
                    For I = 20 To SlLaatste
                        If SL(I, 15) = "WNSWE*" Then
                            Dim PpGs As Double = 0
                            PpGs = Val(SL(I, 2)) - AwfHerzienGrondslag
                            ' The booked grondslag counts as unchanged when it differs by less
                            ' than 3 cents; for example 1000.00 against 1000.02 gives 2, which is
                            ' marked "AWFHerzien".
                            If Math.Abs(PpGs) * 100 < 3 Then
                                SL(I, 12) = "AWFHerzien"
                            Else
                                SL(I, 12) = "AWfFlex"   'weg als berekend bedrag (EmpSch) klopt met geboekt bedrag
                                ' geboekt bedrag mag niet 100% 3.24 zijn;  bruto AWf bereken
                                MessBody = "Een boeking met AWf-herzien waarvan de grondslag wijzigt dient u te verwijderen en opnieuw te boeken. Dan moeten ook de parameters bij Werknemer " &
                            "tab Sociaal goed staan. "
                                MessKop = "AWf herzien"
                                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Fase = 695
                                ' BWOrig is overwritten with BWkopi, both work copies are deleted
                                ' and Oude is set to "leaveBereken". The routine then exits
                                ' without examining the remaining SL rows.
                                FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                                BoekWyzSlipfile = False
                                Fase = 801 : Kill(BWkopi)
                                Fase = 806 : Kill(BWkopi2) ' BWkopi wordt nog als workfile gebruikt
                                Fase = 700
                                Oude = "leaveBereken"
                                Exit Sub
                            End If
                        End If
                    Next
                End If
        Catch ex As Exception
            ' The error name here differs from the "JalleToN - ModBereek" prefix that the other
            ' two routines use.
            ErModule = "JalleToN - FrmEmolModBereek - A1voorBereekSchema"
            ErPres()
        End Try
    End Sub
End Module
