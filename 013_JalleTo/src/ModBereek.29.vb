' Turns the employee's worked-hours lines into fixed, variable and overtime hour totals, counts
' scheduled hours over a date range, and merges a finished pay slip into the slip file.
' BepaalUrenAdhvWLK reads each hours line in Wlk and looks up its wage-component record in LK,
' whose single-character flags decide which total the hours go to. It writes the totals into the
' SL slip rows. Boekschijf later checks SL against the day limits and negative hours, and assigns
' the next sequence number. It then inserts the SL rows into the lsf slip list in slip-number
' order and writes the list with SchrijfSlipFile.
Imports System.IO
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports LogiSalClasses.ModNaw
Imports LogiSalDataClasses

Partial Module ModBereek
    '-----------------------------------------------------------------------------
    '--- Uren van het loon fase 1 bepalen
    '-----------------------------------------------------------------------------
    Sub BepaalUrenAdhvWLK()
        ' Each hours line j carries a component code in Wlk(1, j) and hours in Wlk(3, j). The code
        ' minus 100 indexes LK(4, …), whose characters 11–16, 30 and 31 act as flags.
        Try
            Fase = 0
            ErBnaam = ""
            Dim Tmp1 As Double = 0.0
            If EmpNr = "0011" Then Oude = ""
            Fase = 3
            UUvast = 0
            UUvari = 0 : UUover = 0
            Fase = 5
            ' Set only by a line flagged "J" at character 11 or 13, with character 30 other than
            ' "2" or "3" and character 31 other than "1". Only then is fixed (period) hours pay
            ' counted.
            Dim ScheepvaartMarker As Boolean = False
            For j = 1 To WlkLaatste
                Fase = 51
                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 11, 1) = "J" _
                    Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 13, 1) = "J" Then
                    If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "3" _
                        Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "2" Then
                    Else
                        Fase = 57
                        If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 31, 1) = "1" Then
                        Else
                            ScheepvaartMarker = True
                        End If
                    End If
                End If
            Next j
            Fase = 65
            If ScheepvaartMarker = False Then
                UUvast = 0
            Else
                ' In bulk runs, fixed hours are left at 0 here. They may still come from
                ' BepaalUrenInTijdvak or the hours import further down.
                If Not Bulken Then
                    Fase = 67
                    UUvast = Val(UrenVanGuren)
                Else
                    Oude = ""
                End If
            End If
            Fase = 108
            For j = 1 To WlkLaatste
                Fase = 12
                ' Lines flagged at character 15 or 16 are only counted when their hours are
                ' non-zero. Character 30 decides the total: "1" goes to variable hours, "2" and
                ' any other value go to overtime, and "3" is not counted.
                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 15, 1) = "J" _
                    Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 16, 1) = "J" Then
                    Fase = 14
                    Oude = LK(4, ConvertToInt32(Wlk(1, j)) - 100)
                    If Val(Wlk(3, j)) <> 0 Then
                        If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "1" Then
                            Fase = 16
                            UUvari += Val(Wlk(3, j))
                            UrenChanged = True
                        Else
                            If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "2" Then
                                Fase = 18
                                UUover += Val(Wlk(3, j))
                            Else
                                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "3" Then
                                Else
                                    Fase = 22
                                    UUover += Val(Wlk(3, j))
                                End If
                            End If
                        End If
                    End If
                End If
            Next j
            Fase = 209
            For j = 1 To WlkLaatste
                Fase = 12
                ' Same routing by character 30 for lines flagged at 12 or 14, except that an
                ' unrecognised value adds to variable hours instead of overtime.
                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 12, 1) = "J" _
                    Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 14, 1) = "J" Then
                    Fase = 14
                    If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "1" Then
                        Fase = 16
                        UUvari += Val(Wlk(3, j))
                        UrenChanged = True
                    Else
                        If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "2" Then
                            Fase = 18
                            UUover += Val(Wlk(3, j))
                        Else
                            If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "3" Then
                                Oude = ""
                            Else
                                Fase = 22
                                UUvari += Val(Wlk(3, j))
                            End If
                        End If
                    End If
                End If
            Next j
            Fase = 303
            ' The marker is rebuilt with the same test as the first loop before fixed hours are
            ' derived from the pay period.
            ScheepvaartMarker = False
            For j = 1 To WlkLaatste
                Fase = 3
                If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 11, 1) = "J" _
                    Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 13, 1) = "J" Then
                    If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "3" _
                        Or Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 30, 1) = "2" Then
                    Else
                        Fase = 5
                        If Mid(LK(4, ConvertToInt32(Wlk(1, j)) - 100), 31, 1) = "1" Then
                        Else
                            ScheepvaartMarker = True
                        End If
                    End If
                End If
            Next j
            Fase = 404
            If ScheepvaartMarker = False Then
                UUvast = 0
            Else
                ' Fixed hours are only derived from the pay period when none came from
                ' UrenVanGuren and there are pay days. The variable total is saved and put back,
                ' so the call only adds its UUvast result.
                If (UUvast = 0) And (loonDagen <> 0) Then
                    Dim UUvarTmp As Double = UUvari
                    BepaalUrenInTijdvak(True, False, False)
                    UUvari = UUvarTmp
                    Tmp1 = UUvast
                End If
            End If

            Fase = 601
            Fase = 611
            If Bulken Then
                Fase = 611
                ' Near-equal means within one hour. For example, UUvast 38 and UUvari 37.5 fall in
                ' the range 37–39, so the fixed hours are dropped and the same hours are not
                ' counted twice.
                If UUvast > 1 And (UUvari >= (UUvast - 1)) And (UUvari <= (UUvast + 1)) Then
                    UUvast = 0
                End If
            Else
                If UUvast > 1 And (UUvari >= (UUvast - 1)) And (UUvari <= (UUvast + 1)) Then
                    ' The question is asked only once while OntdubbelVraag is False. Later calls
                    ' reuse the stored answer in OntdubbelVast without asking again.
                    If Not OntdubbelVraag Then
                        MessBody = "LogiSal constateert dat het aantal uren van het tijdvakloon bijna gelijk is aan het aantal uren bij het uurloon."
                        MessBody &= vbCr
                        MessBody &= "Wilt u dat alleen de uren van het uurloon geteld worden = " & UUvari & " ?. Kies Ja."
                        MessBody &= vbCr
                        MessBody &= "Wilt u dat de uren opgeteld worden = " & (UUvari + UUvast) & " ? Kies Nee."
                        MessKop = "Gewerkte normale uren"
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If Antw = DialogResult.Yes Then
                            UUvast = 0
                            OntdubbelVast = True
                        Else
                            OntdubbelVast = False
                        End If
                    Else
                        If OntdubbelVast Then UUvast = 0
                    End If
                    OntdubbelVraag = True
                End If
            End If
            Fase = 623
            If Bulken Then
                If UrenImport Then
                    Dim j As Integer = 0
                    ' Rows are compared through Val, so "0011" and "11" match. Every matching row
                    ' with a non-zero column 8 overwrites UUvast, so the last match wins.
                    Do While j < UIlaatste And UIlaatste <> 0
                        j += 1
                        If Val(UI(j, 2)) = Val(EmpNr) Then
                            If Val(WgNr) = Val(UI(j, 1)) Then
                                If Val(UI(j, 8)) <> 0.0 Then UUvast = Val(UI(j, 8))
                            End If
                        End If
                    Loop
                End If
            End If
            Fase = 630
            ' If no hours were counted at all, a positive UrenVanGuren is used as variable hours
            ' so the slip is not left at zero.
            If UUvari + UUvast + UUover = 0 Then
                If Val(UrenVanGuren) > 0 Then UUvari = Val(UrenVanGuren)
            End If
            Fase = 675
            ' Rounded to two decimals, e.g. 37.5 + 0 + 2.255 gives 39.76 (up to binary rounding).
            ' The rows below keep the unrounded parts.
            SL(5, 4) = DoubleToString(AfrondXDec(UUvari + UUvast + UUover, 2))
            ' SL teller van de salarisregel is altijd het totaal.
            SL(15, 2) = DoubleToString(UUvari + UUvast) ' Op de Jalletoregel
            SL(15, 4) = DoubleToString(UUover) ' Op de jalleto regel
            SL(18, 3) = DoubleToString(UUvast) ' Op de loonbijlage in hele uren
            SL(10, 5) = DoubleToString(UUvari) ' Op de cumulatierij ,  aantal.

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BepaalUrenAdhvWlk"
            ErPres()
        End Try
    End Sub
    '-----------------------------------------------------------------------------
    '--- Roosteruren over een periode bepalen
    '-----------------------------------------------------------------------------
    Function BepaalRoosterUren(DatumBegin As Date, DatumEind As Date, Uma As Double, Udi As Double, Uwo As Double, Udo As Double, Uvr As Double, Uza As Double, Uzo As Double) As Double
        ' Walks day by day from DatumBegin and adds the hours given for that weekday. Weekday with
        ' Sunday as first day numbers Sunday 1 through Saturday 7. Monday to Wednesday returns Uma
        ' + Udi + Uwo. Any exception returns 0.
        Try
            Fase = 0
            ErBnaam = ""
            Dim t As Date
            Dim Urent As Double, j As Integer
            t = DatumBegin
            Do
                Select Case Weekday(t, FirstDayOfWeek.Sunday)
                    Case 1 : Urent += Uzo
                    Case 2 : Urent += Uma
                    Case 3 : Urent += Udi
                    Case 4 : Urent += Uwo
                    Case 5 : Urent += Udo
                    Case 6 : Urent += Uvr
                    Case 7 : Urent += Uza

                End Select
                t = DateAdd("d", 1, t)
                ' DateDiff gives t minus DatumEind in days, so the loop stops once t has passed
                ' the end date and the end date is counted. Because the test comes after the body,
                ' an end date before the start still counts the start day once.
                j = ConvertToInt32(DateDiff("d", DatumEind, t, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            Loop Until j > 0
            BepaalRoosterUren = Urent
            Exit Function
        Catch ex As Exception
        End Try
        BepaalRoosterUren = 0
    End Function
    '-----------------------------------------------------------------------------
    '--- Boekschrijf naar orig . tmp
    '-----------------------------------------------------------------------------
    Sub Boekschijf()
        Try
            Fase = 0
            ErBnaam = ""
            Dim i As Integer, Eindloon As Integer, p As Integer, j As Integer, jj As Integer
            Dim TmpSlipFile(,) As String
            Dim InsertedMarker As Boolean, TeVeel As Double
            Dim DubbeleSlipMarker As Boolean = False
            ErBnaam = ""
            ' A slip being changed through the edit path: its two working copies are removed, and
            ' the marker makes the code below keep the slip's existing sequence number instead of
            ' issuing a new one.
            If BoekWyzSlipfile = True Then
                Fase = 807
                Kill(BWkopi)
                Fase = 815
                Kill(BWkopi2)
                Fase = 700
                DubbeleSlipMarker = True
            End If
            BoekWyzSlipfile = False ' outputbestand gaat nu naar Slipfile.

            Fase = 2
            If Bulken = False Then
                Fase = 4
                ' Cumulative pay days plus this slip's days, rounded half up. For example, 259.5
                ' becomes 260, which is then compared with the yearly maximum in AP(7).
                TeVeel = Cum(33, 2) + Val(SL(3, 3))
                Dim v As Double = TeVeel - Int(TeVeel) ' Is er een afronding nodig indien meer dan 0.5  ? 
                TeVeel = Int(TeVeel) : If v >= 0.5 Then TeVeel = TeVeel + 1 ' Dan 1 optellen na int (Afronden dus).
                If TeVeel > AP(7) Then
                    Oude = "Het maximaal aantal loondagen in " & ditJaar.ToString & " = " & DoubleToString(AP(7))
                    Oude &= System.Environment.NewLine
                    Oude &= "Na deze boeking heeft u er cumulatief en afgerond " & DoubleToString(TeVeel)
                    Oude &= System.Environment.NewLine
                    Oude &= "Wilt u toch boeken? "
                    MessKop = "Overschrijding DAGEN"
                    MessBody = Oude
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Answering No sets DagenTeVeel and leaves before anything is written or
                    ' numbered.
                    If Antw = DialogResult.No Then
                        DagenTeVeel = True
                        Exit Sub
                    End If
                End If
                Fase = 741
            End If
            If Bulken = False Then
                ' Negative hours are only questioned for the PFZW sector, and only outside bulk
                ' runs.
                If SectorPFZW Then
                    If Val(SL(5, 4)) < 0 Then
                        Oude = "U verloont negatieve uren " & SL(5, 4)
                        Oude &= System.Environment.NewLine
                        Oude &= "Dat kan in LogiSal in 1 boeking wel maar in de UPA wordt vervolgens wel afgekeurd als het saldo op periodeniveau nog steeds negatief is."
                        Oude &= System.Environment.NewLine
                        Oude &= "Wilt u toch boeken? "
                        MessKop = "Negatieve uren "
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If Antw = DialogResult.No Then
                            DagenTeVeel = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' ESSVolgnr uitlezen en updaten. Wordt nu op bedrijfsniveau gevolgd.
            Fase = 356
            ' The sequence number is kept per employer in EssVolgnr.kop. If the file is missing,
            ' EssNr keeps its current value without the increment, and that value is then written
            ' to the file.
            If DubbeleSlipMarker = False Then
                Dim FileNm As String = Pad & WgNr & "\" & "EssVolgnr.kop"
                Dim NewEssVolgNR As String = ""
                Dim filecontent As String
                ErBnaam = FileNm
                Fase = 367
                If File.Exists(FileNm) Then
                    filecontent = My.Computer.FileSystem.ReadAllText(FileNm)
                    EssNr = ConvertToInt32(filecontent) + 1
                End If
                Fase = 368
                SL(1, 9) = EssNr.ToString
                Pause(0.5)
                Fase = 369
                My.Computer.FileSystem.WriteAllText(FileNm, SL(1, 9), False)
            Else
                ' An edited slip takes its stored number from BW(1, 9) unless that is blank. In
                ' that case SL(1, 9) stays as it is.
                If BW(1, 9).Trim <> "" Then SL(1, 9) = BW(1, 9)
            End If
            Fase = 291
            ModWijzig.ToevoegenCodeGrondslagen()
            Fase = 301
            ' Slip number of the new slip. Used to find where it belongs among the existing slips.
            Eindloon = ConvertToInt32(SL(1, 2))
            ' The merge buffer holds 10000 data rows (index 0 stays unused). A larger slip list
            ' goes out of range, and the exception is reported by the handler below.
            ReDim TmpSlipFile(10000, 15)
            i = 0 : j = 0 : jj = 0
            InsertedMarker = False
            Fase = 302
            ModWijzig.ToevoegenLaatsteRegelSlipfile()
            Fase = 303
            ' When the first row of lsf reads "LEEG" (in any case), the current slip list is
            ' treated as empty and the new slip becomes the whole file.
            If UCase(lsf(1, 1)) <> "LEEG" Then ' Als leeg kun je het SLipfile helemaal overschrijven.
                Fase = 305
                Do While i < lsfLaatste
                    i += 1
                    ' The new slip's SlLaatste rows are copied in just before the first STARTSLIP
                    ' row whose number is higher than Eindloon. InsertedMarker keeps this to a
                    ' single insertion, so slips stay ordered by number.
                    If lsf(i, 1) = "STARTSLIP" And Val(lsf(i, 2)) > Eindloon And InsertedMarker = False Then
                        Fase = 307
                        For p = 1 To SlLaatste
                            jj += 1
                            For j = 1 To 15
                                TmpSlipFile(jj, j) = SL(p, j)
                            Next j
                        Next p
                        InsertedMarker = True
                    End If
                    Fase = 309
                    jj += 1
                    For j = 1 To 15
                        TmpSlipFile(jj, j) = lsf(i, j)
                    Next j
                Loop
            End If
            ' Eindstand opslaan 
            Fase = 311
            ' No later slip was found, or the list was empty, so the new slip is appended after
            ' the existing rows.
            If InsertedMarker = False Then
                Fase = 313
                For p = 1 To SlLaatste
                    jj += 1
                    For j = 1 To 15
                        TmpSlipFile(jj, j) = SL(p, j)
                    Next j
                Next p
            End If
            Fase = 315
            ' jj now counts the copied rows and becomes the new end of the slip list.
            lsfLaatste = jj
            Fase = 327
            ' The whole buffer, all 10001 rows by 16 columns, is copied back. This needs lsf to be
            ' at least that size, and it replaces any old rows after jj.
            For j = 0 To 15
                For i = 0 To 10000
                    lsf(i, j) = TmpSlipFile(i, j)
                Next i
            Next j
            Fase = 329
            For j = 0 To 15
                For i = 0 To 10000
                    TmpSlipFile(i, j) = ""
                Next i
            Next j
            ' Written only after lsf holds the merged list with the new slip.
            SchrijfSlipFile(WgNr, EmpNr)
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BoekSchijf"
            ErPres()
        End Try
    End Sub

End Module
