' Edits and removes bookings in an employee's slip data and rolls each booking's slip rows into
' year-to-date totals. The shared SL array holds one booking: rows 1 to 19 carry header fields and
' packed strings, rows 20 onward carry coded lines (codes 100 to 199 looked up in LK, premium
' lines in the 200, 300, 700 and 800 ranges, reserves 951 to 959), and a row whose first column is
' EINDESLIP closes the list. Wijzig1Boeking loads the chosen booking, strips reserve lines and
' recalculates amounts into BW, and through Verwijder1Boeking it rewrites the slip file without
' that booking. NulstellenCum clears the totals, BeginCumulatieven seeds them from the employee
' record, and Cumulatieven adds one booking at a time, parsing the packed strings that
' GrondslagenOpslaanInSl and FranchisesOpslaanInSl write. The remaining routines derive flags and
' factors from the employer array WG and the employee array Emp, and every routine reports
' exceptions by setting ErModule and calling ErPres.
Imports LogiSal.GeneralFunctions
Module ModWijzig
  '
  Public Sub Wijzig1Boeking(ByVal Geselecteerde As String,
                            ByVal GekozenNr As Integer, ByVal Aantalboekingen As Integer, ByVal Serie As Boolean)
    '% Wijzig1Boeking replaces the module "Wijzigen boeking" from the DOS application
    '% It allows the user to change a booking
    Dim Jz As Integer
    Dim NieuweRegel As String
    Dim Wijzigen As Boolean
    Dim Jrgld As Boolean
    Dim NewVal As Double
    Dim NieuwGetal As Double
    Dim Tbl(2, 100) As String
    '
    Wijzigen = False '
    ' Loads booking GekozenNr into SL through LeesBoeking and works on that copy. When Serie is
    ' False it also backs the slip file up to a KA copy, removes the booking from the file, and
    ' backs the result up to a KB copy. Fase is moved forward before each step as a progress
    ' marker, and the Catch only names this routine in ErModule and calls ErPres.
    Try
      Fase = 0
      ErBnaam = ""
      Fase = 5
      Oude = ""
      WensSlip = Geselecteerde
      Fase = 7
      LeesBoeking(GekozenNr)
      Oude = SL(21, 1) 'in oud wordt nu de oude persnr etc. gelezen 
      '
      '!! de gekozen boeking wordt hier verwijderd
      Fase = 8
      '
      '!! Eerst het huidige deel verwijderen
      Dim LokaalSL(150, 15) As String
      ' Compaction step: lines from row 20 onward are copied to LokaalSL unless their code matches
      ' column 15 of a reserve whose ResStam column 1 is "J", so lines generated for active
      ' reserves are dropped before the booking is rebuilt. Kept rows stay in their original
      ' order.
      Dim idxKopie As Integer = 0
      For IdxSL As Integer = 20 To SlLaatste
        Dim ExclRegel As Boolean = False
        For WgHistIdx As Integer = 1 To 9
          If ResStam(WgHistIdx, 1) = "J" Then
            If SL(IdxSL, 1) = ResStam(WgHistIdx, 15) Then
              ExclRegel = True
              Exit For
            End If
          End If
        Next WgHistIdx
        If Not ExclRegel Then
          idxKopie = idxKopie + 1
          For kl As Integer = 1 To 15
            LokaalSL(idxKopie, kl) = SL(IdxSL, kl)
          Next kl
        End If
      Next IdxSL
      '
      For Irow As Integer = 20 To 150
        ' Rows 20 to 150 are blanked before the write-back, so stale lines beyond the shortened
        ' list cannot survive; the kept rows are then written back starting at row 20.
        For Icol As Integer = 1 To 15
          SL(Irow, Icol) = ""
        Next Icol
      Next Irow
      For IdxSL As Integer = 1 To idxKopie
        For Icol As Integer = 1 To 15
          SL(19 + IdxSL, Icol) = LokaalSL(IdxSL, Icol)
        Next Icol
      Next IdxSL
      ' SlLaatste now points at the last kept row; for example, 12 kept lines give 31. If the
      ' EINDESLIP row was not dropped, it is among the kept rows, and the Do loops below rely on
      ' it to stop.
      SlLaatste = 19 + idxKopie
      '
      Fase = 11
      '
      Oude = ""
      ' Scans lines from row 20 up to the EINDESLIP marker. Any code from 100 to 199 whose LK
      ' column 4 text has "J" at position 13, 14 or 16 sets Jrgld, which decides whether the
      ' recalculation block further down runs.
      Jz = 19
      Jrgld = False
      Do
        Jz = Jz + 1
        If Val(SL(Jz, 1)) >= 100 And Val(SL(Jz, 1)) < 200 Then
          NieuweRegel = LK(4, ConvertToInt32(SL(Jz, 1)) - 100)
          If Mid(NieuweRegel, 13, 1) = "J" Or
             Mid(NieuweRegel, 14, 1) = "J" Or
             Mid(NieuweRegel, 16, 1) = "J" Then
            Jrgld = True
          End If
        End If
      Loop Until SL(Jz, 1) = "EINDESLIP"
      '!! We hebben nu eerst de data in de tabellen gezet voor evt. jrgld berekeningen
      ' en vervolgens de oude boeking uit de slip file gehaald.
      Fase = 14
      ' The last line tagged "WNSWE*" in column 15 with "AWFHerzien" in column 12 supplies
      ' AwfHerzienGrondslag from its column 2. With no such line, the flag stays False and the
      ' grondslag keeps its earlier value.
      WasAwfHerzien = False
      For IdxAwfHerzien As Integer = 20 To SlLaatste
        If SL(IdxAwfHerzien, 15) = "WNSWE*" Then
          If SL(IdxAwfHerzien, 12) = "AWFHerzien" Then
            WasAwfHerzien = True
            AwfHerzienGrondslag = Val(SL(IdxAwfHerzien, 2))
          End If
        End If
      Next IdxAwfHerzien
      '!! Hier de save van de oude slipfiles
      Fase = 15
      If Not Serie Then
        ' Before any change, the slip file is copied to the KA file in the same employer folder,
        ' overwriting an earlier copy. A series edit takes no copy.
        BWOrig = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
        BWkopi = Pad & WgNr & "\" & WgNr & "KA" & EmpNr & ".dat"
        FileIO.FileSystem.CopyFile(BWOrig, BWkopi, True)
      End If
      '
      Fase = 16
      DSteller = 1
      Fout = 0
      Fase = 17
      ' BW receives the compacted booking row by row. Rows after SlLaatste up to 99 are blanked,
      ' so nothing from a previous booking remains in BW.
      For Jz = 1 To SlLaatste
        For I As Integer = 1 To 15
          BW(Jz, I) = SL(Jz, I)
        Next I
      Next Jz
      Fase = 19
      For Jz = SlLaatste + 1 To 99
        For I As Integer = 1 To 15
          BW(Jz, I) = ""
        Next I
      Next Jz
      Fase = 21
      ' Period number and period date come from row 1 of the booking and are mirrored into WG(27)
      ' and WG(28). Row 11 column 3 equal to "Uniek" marks a unique period.
      PerDatum = BW(1, 3)
      Periode = BW(1, 2)
      WG(27) = BW(1, 2)
      WG(28) = BW(1, 3)
      If BW(11, 3) = "Uniek" Then
        UniekePeriode = True
      Else
        UniekePeriode = False
      End If
      Fase = 2144
      '
      '!!! we tellen weer op voor de nieuwe boeking
      If Jrgld Then
        ' Recalculates each line with a code from 100 to 199, using the LK column 4 flags in
        ' priority order. Flag 13 with LK column 3 of "20" or "21" multiplies column 2 by column 4
        ' into column 3; flag 13 otherwise moves column 2 into column 3 and clears column 2; flag
        ' 14 multiplies; flag 16 also multiplies by LK column 7. For example, 8 times 12.5 gives
        ' "100" in column 3.
        Jz = 19
        Do
          Jz = Jz + 1
          If Val(SL(Jz, 1)) >= 100 And Val(SL(Jz, 1)) < 200 Then
            NieuweRegel = LK(4, ConvertToInt32(SL(Jz, 1)) - 100)
            If Mid(NieuweRegel, 13, 1) = "J" And (LK(3, ConvertToInt32(SL(Jz, 1)) - 100) = "20" Or LK(3, ConvertToInt32(SL(Jz, 1)) - 100) = "21") Then
              Fase = 2145
              NieuwGetal = Math.Round(Val(BW(Jz, 2)) * Val(BW(Jz, 4)), 2)
              ' Replace turns a culture decimal comma into a point, because Val reads only the
              ' point as a decimal separator; 12.75 written as "12,75" would read back as 12.
              BW(Jz, 3) = NieuwGetal.ToString.Replace(",", ".")
            ElseIf Mid(NieuweRegel, 13, 1) = "J" Then
              Fase = 2147
              BW(Jz, 3) = BW(Jz, 2)
              BW(Jz, 2) = ""
            ElseIf Mid(NieuweRegel, 14, 1) = "J" Then
              Fase = 2149
              NieuwGetal = Math.Round(Val(BW(Jz, 2)) * Val(BW(Jz, 4)), 2)
              BW(Jz, 3) = NieuwGetal.ToString.Replace(",", ".")
            ElseIf Mid(NieuweRegel, 16, 1) = "J" Then
              Fase = 2151
              ' Example for flag 16: column 2 of 10, column 4 of 2.5 and LK column 7 of 1.5 give
              ' Math.Round(37.5, 2) = 37.5.
              NewVal = Val(LK(7, ConvertToInt32(SL(Jz, 1)) - 100))
              NieuwGetal = Math.Round(Val(BW(Jz, 2)) * Val(BW(Jz, 4)) * NewVal, 2)
              BW(Jz, 3) = NieuwGetal.ToString.Replace(",", ".")
            End If
          End If
        Loop Until SL(Jz, 1) = "EINDESLIP"
      End If
      '
      Fase = 1345
      If Not Serie Then
        Fase = 1361
        ' Verwijder1Boeking rewrites the slip file without booking GekozenNr, and the result is
        ' copied to the KB file. KA therefore holds the file before the removal and KB the file
        ' after it.
        Verwijder1Boeking(Geselecteerde, GekozenNr, Aantalboekingen)
        Fase = 1365
        BWOrig = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
        BWkopi2 = Pad & WgNr & "\" & WgNr & "KB" & EmpNr & ".dat"
        FileIO.FileSystem.CopyFile(BWOrig, BWkopi2, True)
      End If
      Fase = 1367
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Wijzig1Boeking"
      ErPres()
    End Try
  End Sub
  '
  Public Sub Verwijder1Boeking(ByVal WensSlip As String, ByVal GekozenNr As Integer, ByVal Aantalboekingen As Integer)
    '% Verwijder1Boeking removes 1 booking from the slip file
    '% It does this by reading all the other bookings and writing them to a new slip file
    Dim Jz As Integer
    '
    Try
      ' Rebuilds the slip file from every booking except GekozenNr. Bookings 1 to Aantalboekingen
      ' are each read into SL by LeesBoeking and appended row by row, header rows included, to
      ' Gbl. Gbl is then copied to lsf, and SchrijfSlipFile writes it for WgNr and EmpNr.
      ErBnaam = "" '
      Fase = 0
      Dim ilaatste As Integer = 0 '
      Dim idx As Integer = 0 '
      Dim Ir As Integer = 0
      ' Gbl has room for 10000 rows of 15 columns across all kept bookings; Ir counts the rows
      ' filled so far.
      Dim Gbl(10000, 15) As String '
      Dim Teller As Integer = 0 '
      BoeknEind = False
      While Not BoeknEind
        ' BoeknEind wordt LeesBoeking op true gezet, na lezen van laatste 

        Teller += 1
        Fase = 5670
        ' Teller counts booking numbers from 1, and the loop ends after Aantalboekingen even if
        ' BoeknEind was never set. With GekozenNr outside 1 to Aantalboekingen, every booking is
        ' kept.
        If Teller > Aantalboekingen Then
          Exit While
        End If
        Fase = 5671
        If Teller <> GekozenNr Then
          ' Because each read refills SL, after the loop SL holds the last booking copied, not the
          ' one removed. A caller that still needs the edited booking cannot take it from SL after
          ' this call.
          LeesBoeking(Teller)
          '!! Nu het huidige deel ervan aan de losse array toevoegen
          For Jz = 1 To SlLaatste
            Ir = Ir + 1
            For idx = 1 To 15
              Gbl(Ir, idx) = SL(Jz, idx)
            Next idx
          Next Jz
        End If
      End While
      '
      '!! het geheel terugkopieren naar de geselecteerde slipfile
      For Jz = 1 To Ir
        For idx = 1 To 15
          lsf(Jz, idx) = Gbl(Jz, idx)
        Next idx
      Next Jz
      ' lsfLaatste tells SchrijfSlipFile how many rows of lsf to write; with no kept bookings it
      ' is 0.
      lsfLaatste = Ir
      SchrijfSlipFile(WgNr, EmpNr)
      '
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub Verwijder1Boeking"
      ErPres()
    End Try
  End Sub
  '
  Public Sub NulstellenCum()
    '% NulstellenCum clears the cumulative values for earnings history
    '
    Try
      '
      UurVerhogingVakDagenGedaan = False
      ' Cumulatieven only adds into these totals, so they keep the previous employee's or year's
      ' sums until this routine clears them. The bounds follow how the arrays are used: Cum rows 1
      ' to 40 with columns 0 to 6, GrIcum and FrIcum indexes 0 to 31, and PtPp and TvPp per period
      ' 1 to 99.
      UurVerhogingUitzendGedaan = False
      For I As Integer = 0 To 10
        UitzendUrenPinh(I) = 0.0
      Next I
      For I As Integer = 1 To 40
        For J As Integer = 0 To 6
          Cum(I, J) = 0.0
        Next J
      Next I
      For I As Integer = 1 To 30
        GrCum(I, 1) = 0.0
        GrCum(I, 2) = 0.0
        GrCum(I, 3) = 0.0
        GrCum(I, 4) = 0.0
      Next I
      For I As Integer = 1 To 7
        GrWnsCum(I) = 0.0
      Next I
      For I As Integer = 1 To 100
        Fp(I) = 0.0
      Next I
      For I As Integer = 1 To 9
        ' ResPay is a string array, so its entries are reset to the text "0" rather than to a
        ' number.
        ResPay(I) = "0"
        ResC(I) = 0.0
      Next I
      For I As Integer = 0 To 31
        GrI(I) = ""
        GrIcum(I) = 0.0
        GrIcumAf8(I) = 0.0
        FrI(I) = 0.0
        FrIcum(I) = 0.0
      Next I
      For I As Integer = 0 To 10
        GrVTcum(I) = 0.0
        GrPrcum(I) = 0.0
      Next I
      For I As Integer = 1 To 99
        PtPp(I) = 0.0
        TvPp(I) = 0.0
      Next I
      ' These are the counters of the TD, TW, T4, TM and TK codes that Cumulatieven reads from row
      ' 19 column 4. FpT is the fill position of Fp.
      VcrCumTtD = 0
      VcrCumTtW = 0
      VcrCumTt4 = 0
      VcrCumTtM = 0
      VcrCumTtK = 0
      PerTel = 0
      HoogstePeriode = 0
      PsHUpt = 0.0 '
      PsHUvt = 0.0
      FpT = 0
      For I As Integer = 0 To 10
        For J As Integer = 0 To 1
          PsHistUren(I, J) = 0.0 '
        Next J
      Next I
      CumTvSpaww = 0.0
      CumLnInGldNorm = 0.0
      CumLnInGldSpaww = 0.0
      CumLkvA = 0.0
      CumLkvD = 0.0
      CumLkvH = 0.0
      CumLkvO = 0.0
      ' This second pass covers PsHistUren indexes up to 30, which Cumulatieven fills for indexes
      ' 21 to 30 as well as 1 to 10.
      For I As Integer = 0 To 30
        PsHistUren(I, 0) = 0.0
        PsHistUren(I, 1) = 0.0
      Next
      ' Cleared so that Cumulatieven records only a T code from the current period.
      VcrReeds1DezePeriode = ""
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub NulstellenCum"
      ErPres()
    End Try
  End Sub
  '
  Public Sub BeginCumulatieven()
    '% BeginCumulatieven read the cumulative amounts from the employee file (the ones to be used at the beginning of the year)
    Dim I As Integer 'counter
    '
    Try
      ' Seeds the totals from the employee record Emp, and Cumulatieven later adds booking amounts
      ' on top. Emp(121..130) and Emp(171..180) give columns 1 and 2 of Cum rows 1 to 10.
      ' Emp(131..150) and Emp(181..200) give columns 3 and 4 of rows 1 to 20.
      Fase = 385
      '
      For I = 1 To 10
        Cum(I, 1) = Val(Emp(120 + I))
        Cum(I, 2) = Val(Emp(170 + I))
      Next I
      For I = 1 To 20
        Cum(I, 3) = Val(Emp(130 + I))
        Cum(I, 4) = Val(Emp(180 + I))
      Next I
      Cum(33, 2) = Val(Emp(107))
      Cum(34, 1) = Val(Emp(165))
      Cum(34, 2) = Val(Emp(166))
      ' Cum(34,3) counts processed periods and starts at 1 here; Cumulatieven adds one per
      ' booking.
      Cum(34, 3) = 1.0
      Cum(34, 0) = Val(Emp(103))
      Cum(33, 0) = Val(Emp(102))
      Cum(35, 1) = 0.0
      Cum(35, 2) = 0.0
      Cum(33, 3) = Val(Emp(110))
      For I = 1 To 9
        If I = 9 Then Oude = ""
        ' Emp(111) to Emp(119) hold amounts in cents with a trailing sign. For example, "0012345-"
        ' gives Right 7 "012345-", Val reads 12345, dividing by 100 gives 123.45, and the minus
        ' makes it -123.45.
        CumSn(I) = Val(Right(Emp(110 + I), 7)) / 100
        If Right(Emp(110 + I), 1) = "-" Then CumSn(I) = CumSn(I) * -1
      Next I
      '
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub BeginCumulatieven"
      ErPres()
    End Try
  End Sub
  '
  '
  Public Sub Cumulatieven(Optional ByVal V2N As Boolean = False)
    '% Cumulatieven adjust the cumulatives that are needed as input for the next busrun, also it keeps track of how this period is processed (e.g. wages used ..) 
    Dim Daf As Boolean
    Dim GDR As Double 'Global Double Return  
    Dim ResGew() As Boolean 'Reserves Res True = gewijzigd 
    Dim IWhd As Integer
    Dim I As Integer
    Dim Jz As Integer
    Dim Ir As Integer
    Dim Ldh As Integer
    Dim Ftv As Integer
    Dim Rn As Double
    Dim ResVoorG As Integer
    Dim ZoekCode As String
    Dim CumGDR As Double
    Dim MinsteIdx As Integer
    Dim jaarDagenLocaal As Double
    Dim SlLaatsteMin1 As Integer
    Dim Iz As Integer
    Dim WS As Integer
    Dim Ft As Integer
    '
    Try
      Fase = 0
      ErBnaam = ""
      CumGDR = 0.0
      ' reserves normaal
      Fase = 2
      ' The line scans stop at SlLaatste - 1, so the last row, the one
      ' ToevoegenLaatsteRegelSlipfile fills with EINDESLIP, is not read as a code.
      SlLaatsteMin1 = SlLaatste - 1
      If V2N Then
        Fase = 2
      End If
      '
      Cum(33, 1) = Cum(33, 1) + Val(SL(8, 5)) + Val(SL(6, 5))
      Cum(33, 2) = Cum(33, 2) + Val(SL(3, 3))
      Cum(40, 4) = Cum(40, 4) + Val(SL(3, 10))
      Cum(36, 1) = Cum(36, 1) + Val(SL(13, 1))
      ' When row 13 column 1 is zero, row 2 column 6 starts with "07" and Emp(40) does not, the
      ' column 3 figure is added in its place. The same substitution repeats for columns 2, 4 and
      ' 5.
      If Val(SL(13, 1)) = 0 And Left(SL(2, 6), 2) = "07" And Not Left(Emp(40), 2) = "07" Then
        Cum(36, 1) += Val(SL(13, 3))
      End If
      Cum(36, 2) = Cum(36, 2) + Val(SL(13, 2))
      If Val(SL(13, 2)) = 0 And Left(SL(2, 6), 2) = "07" And Not Left(Emp(40), 2) = "07" Then
        Cum(36, 2) += Val(SL(13, 3))
      End If
      Cum(36, 3) = Cum(36, 3) + Val(SL(13, 3))
      Cum(36, 4) = Cum(36, 4) + Val(SL(13, 4))
      If Val(SL(13, 4)) = 0 And Left(SL(2, 6), 2) = "07" And Not Left(Emp(40), 2) = "07" Then
        Cum(36, 4) += Val(SL(13, 3))
      End If
      Cum(36, 5) = Cum(36, 5) + Val(SL(13, 5))
      If Val(SL(13, 5)) = 0 And Left(SL(2, 6), 2) = "07" And Not Left(Emp(40), 2) = "07" Then
        Cum(36, 5) += Val(SL(13, 3))
      End If
      Cum(36, 6) = Cum(36, 6) + Val(SL(14, 4))
      Cum(33, 3) = Cum(33, 3) + Val(SL(5, 1))
      Cum(35, 4) = Cum(35, 4) + Val(SL(14, 5))
      Fase = 3
      '
      Daf = False
      Ir = 0
      ' The whole PI block is skipped for tandtechniek combined with PFZW under V2N.
      If SectorTandtechniek And SectorPFZW And V2N Then
      Else
        '
        For Jz = 1 To 10
          Fase = 33
          ' Row 16 column 3 is the packed string written by GrondslagenOpslaanInSl, with entries
          ' such as "PI0=" followed by ten digits in cents. InStr gives the position of the key,
          ' so Ir + 4 is the first digit after "=".
          Oude = "PI" & DoubleToString(Jz - 1) & "="
          Ir = InStr(SL(16, 3), Oude)
          If Ir > 0 Then
            ' In the uitzend sector, index Jz is skipped when both position Jz and position 31 +
            ' Jz of row 2 column 4 are "0".
            If SectorUitzend And
               Mid(SL(2, 4), Jz, 1) = "0" And
               Mid(SL(2, 4), 31 + Jz, 1) = "0" Then
              Oude = ""
            Else
              If SectorZorg And V2N Then
                ' toename loon onderwijs
              Else
                Fase = 339
                ' The matching premium line is searched in the order 20x, 30x, 70x, 80x, and index
                ' 10 uses the three-character codes 210, 310, 710 and 810. For example, Jz = 3
                ' looks for "203", then "303", "703" and "803".
                ZoekCode = "20" & DoubleToString(Jz)
                If ZoekCode = "2010" Then ZoekCode = "210"
                ResVoorG = 0
                For s As Integer = 20 To SlLaatsteMin1
                  If SL(s, 1) = ZoekCode Then
                    ResVoorG = s
                    Exit For
                  End If
                Next
                If ResVoorG = 0 Then
                  ZoekCode = "30" & DoubleToString(Jz)
                  If ZoekCode = "3010" Then ZoekCode = "310"
                  For s2 As Integer = 20 To SlLaatsteMin1
                    If SL(s2, 1) = ZoekCode Then
                      ResVoorG = s2
                      Exit For
                    End If
                  Next
                End If
                If ResVoorG = 0 Then
                  ZoekCode = "70" & DoubleToString(Jz)
                  If ZoekCode = "7010" Then ZoekCode = "710"
                  For s3 As Integer = 20 To SlLaatsteMin1
                    If SL(s3, 1) = ZoekCode Then
                      ResVoorG = s3
                      Exit For
                    End If
                  Next
                End If
                If ResVoorG = 0 Then
                  ZoekCode = "80" & DoubleToString(Jz)
                  If ZoekCode = "8010" Then ZoekCode = "810"
                  For s4 As Integer = 20 To SlLaatsteMin1
                    If SL(s4, 1) = ZoekCode Then
                      ResVoorG = s4
                      Exit For
                    End If
                  Next s4
                End If
                '
                If ResVoorG > 0 Then
                  ' With a matching line, the amount is weighted by that line's column 13;
                  ' "PI2=0000150000" with column 13 of 0.5 adds 1500.00 * 0.5 = 750 to GrIcum(2).
                  ' GrVTcum also divides by row 15 column 3. Without a matching line, the plain
                  ' amount is added and GrVTcum is left unchanged.
                  GrIcum(Jz - 1) = GrIcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 4, 10)) / 100 * Val(SL(ResVoorG, 13))
                  GrVTcum(Jz - 1) = GrVTcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 4, 10)) / 100 / Val(SL(15, 3)) * Val(SL(ResVoorG, 13))
                Else
                  GrIcum(Jz - 1) = GrIcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 4, 10)) / 100
                  Getal = GrIcum(Jz - 1)
                  Fase = 33
                End If
              End If
            End If
          End If
        Next Jz
      End If
      ' 
      Getal = GrIcum(9)
      Fase = 3392
      '
      Fase = 41
      For Jz = 21 To 30
        Fase = 43
        Oude = "SI" & DoubleToString(Jz - 21) & "="
        ' oude is nu bijvoorbeeld SI0
        Ir = InStr(SL(16, 4), Oude)
        If Ir > 0 Then
          Fase = 339
          ZoekCode = DoubleToString(Jz)
          ResVoorG = 0
          For I = 20 To SlLaatsteMin1
            ' Characters 2 and 3 of the line code must equal Jz, so for Jz 23 lines such as 223,
            ' 323 or 723 qualify. The first one found supplies column 13.
            If SL(I, 1).Substring(1, 2) = ZoekCode And Val(SL(I, 1)) > 200 Then
              ResVoorG = I
              Exit For
            End If
          Next
          '
          GrIcum(Jz - 1) = GrIcum(Jz - 1) + Val(Mid(SL(16, 4), Ir + 4, 10)) / 100
          GrVTcum(Jz - 1) = GrVTcum(Jz - 1) + Val(Mid(SL(16, 4), Ir + 4, 10)) / 100 / Val(SL(15, 3)) * Val(SL(ResVoorG, 13))
        End If
      Next Jz
      Fase = 43
      For Jz = 11 To 20
        Fase = 43
        Fase = 43
        ' SpawwGeteld ensures index Jz is added only once, even when both the 2xx and the 3xx line
        ' carry SPAWW in column 15.
        Dim SpawwGeteld As Boolean = False
        ZoekCode = "2" & DoubleToString(Jz)
        ResVoorG = 0
        For Iz = 20 To SlLaatsteMin1
          If SL(Iz, 1) = ZoekCode Then
            ResVoorG = Iz
            Exit For
          End If
        Next Iz
        If SL(ResVoorG, 15).ToUpper = "SPAWW" Then
          Fase = 431
          SpawwGeteld = True
          Oude = Mid(SL(16, 3), ResVoorG + 5, 10)
          Oude = "PI" & DoubleToString(Jz - 1) & "="
          ' oude is nu bijvoorbeeld PI0
          Ir = InStr(SL(16, 3), Oude)
          If Ir > 0 Then
            GrIcum(Jz - 1) = GrIcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 5, 10)) / 100 ' we delen en vermenigvuldigen niet voor spaww
            ' de code lukt niet door # erachter. Als je punten gebruikt wel!!!
            GrVTcum(Jz - 1) = GrVTcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 5, 10)) / 100 / Val(SL(15, 3)) * Val(SL(ResVoorG, 13))
            Fase = 44
          End If
        End If
        Fase = 440
        ' Vervolgens de SI voor SPAAW
        ZoekCode = "3" & DoubleToString(Jz)
        ResVoorG = 0
        For Iz = 20 To SlLaatsteMin1
          If SL(Iz, 1) = ZoekCode Then
            ResVoorG = Iz
            Exit For
          End If
        Next Iz

        If SL(ResVoorG, 15).ToUpper = "SPAWW" And Not SpawwGeteld Then
          Fase = 441
          Oude = Mid(SL(16, 3), ResVoorG + 5, 10)
          Oude = "PI" & DoubleToString(Jz - 1) & "="
          ' oude is nu bijvoorbeeld PI0
          Ir = InStr(SL(16, 3), Oude)
          If Ir > 0 Then
            GrIcum(Jz - 1) = GrIcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 5, 10)) / 100 ' we delen en vermenigvuldigen niet voor spaww
            ' de code lukt niet door # erachter. Als je punten gebruikt wel!!!
            GrVTcum(Jz - 1) = GrVTcum(Jz - 1) + Val(Mid(SL(16, 3), Ir + 5, 10)) / 100 / Val(SL(15, 3)) * Val(SL(ResVoorG, 13))
            Fase = 44
          End If
        End If
        Fase = 451
      Next Jz
      Getal = GrIcum(19)
      '
      Fase = 393
      Fase = 395
      For Jz = 1 To 10
        ' Franchise keys "FR0=" to "FR9=" in row 16 column 7 are written by FranchisesOpslaanInSl,
        ' and the ten digits are cents; "FR1=0000123450" adds 1234.50 to FrIcum(1).
        Oude = "FR" & DoubleToString(Jz - 1) & "="
        Ir = InStr(SL(16, 7), Oude)
        If Ir > 0 Then
          FrIcum(Jz - 1) = FrIcum(Jz - 1) + Val(Mid(SL(16, 7), Ir + 4, 10)) / 100
        End If
      Next Jz
      FrIcum(1) = AfrondXDec(FrIcum(1), 2)
      Getal = FrIcum(1)
      '
      Fase = 33
      ' Row 17 column 5 holds up to seven star-separated values, such as "10*20*30*40*50*60*70*".
      ' The part before the first star goes to GrWnsCum(1). For index n, the inner loop walks to
      ' the n-th star and takes the text between the previous star and that one, so the example
      ' adds 10 to 70 to indexes 1 to 7.
      Oude = SL(17, 5)
      Dim VoorOud As Integer = 0
      Dim VooreVoorOud As Integer = 0
      Dim VooreVooreVoorOud As Integer = 0
      If Oude.Length > 2 Then
        ' er zijn wns!
        VoorOud = InStr(Oude, "*")
        VooreVoorOud = 0
        CumGDR = Val(Left(Oude, VoorOud - 1))
        Fase = 331
        GrWnsCum(1) = GrWnsCum(1) + CumGDR
        For IWhd = 2 To 7
          Fase = 333
          VoorOud = InStr(Oude, "*")
          VooreVoorOud = 0
          For I = 2 To IWhd
            VooreVooreVoorOud = VoorOud
            VoorOud = InStr(VoorOud + 1, Oude, "*")
          Next I
          Fase = 334
          Oude2 = Mid(Oude, VooreVooreVoorOud + 1, VoorOud - VooreVooreVoorOud - 1)
          CumGDR = Val(Oude2)
          GrWnsCum(IWhd) = GrWnsCum(IWhd) + CumGDR
          Fase = 335
        Next IWhd
      End If
      Fase = 35
      ' Student amounts go into quarter columns by the month in characters 4 and 5 of the period
      ' date: months 1 to 3 go to column 0, 4 to 6 to column 1, 7 to 9 to column 2 and 10 to 12 to
      ' column 3. A date starting "15-05" therefore lands in column 1.
      If SL(2, 8) = "Student" Then
        If Val(Mid(SL(1, 3), 4, 2)) < 4 Then
          Cum(39, 0) = Cum(39, 0) + Val(SL(5, 1))
          Cum(40, 0) = Cum(40, 0) + Val(SL(12, 3))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 3 And Val(Mid(SL(1, 3), 4, 2)) < 7 Then
          Cum(39, 1) = Cum(39, 1) + Val(SL(5, 1))
          Cum(40, 1) = Cum(40, 1) + Val(SL(12, 3))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 6 And Val(Mid(SL(1, 3), 4, 2)) < 10 Then
          Cum(39, 2) = Cum(39, 2) + Val(SL(5, 1))
          Cum(40, 2) = Cum(40, 2) + Val(SL(12, 3))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 9 Then
          Cum(39, 3) = Cum(39, 3) + Val(SL(5, 1))
          Cum(40, 3) = Cum(40, 3) + Val(SL(12, 3))
        End If
      End If
      Fase = 36
      Cum(39, 5) = Cum(39, 5) + Val(SL(18, 6))
      Cum(39, 6) = Cum(39, 6) + Val(SL(18, 7))
      Fase = 37
      ' EerstePerdatum keeps the earliest period date seen across calls, compared through
      ' ConvDatum.
      If EerstePerdatum = Nothing Then
        EerstePerdatum = SL(1, 3)
      Else
        If ConvDatum(SL(1, 3)) < ConvDatum(EerstePerdatum) Then
          EerstePerdatum = SL(1, 3)
        End If
      End If
      Fase = 4
      ' tot nu toe alle reserve cumulaties
      ' nu overige cumulaties
      Ir = InStr(SL(19, 4), "TD=")

      ' Each code in row 19 column 4, such as "TD=03", is followed by a two-digit count. Two
      ' spaces are appended so that Mid always has two characters to read, and any code found sets
      ' Daf.
      If Ir > 0 Then
        VcrCumTtD = VcrCumTtD + ConvertToInt32(Mid(SL(19, 4) + "  ", Ir + 3, 2))
        Daf = True
      End If
      Ir = InStr(SL(19, 4), "TW=")
      If Ir > 0 Then
        VcrCumTtW = VcrCumTtW + ConvertToInt32(Mid(SL(19, 4) + "  ", Ir + 3, 2))
        Daf = True
      End If
      Ir = InStr(SL(19, 4), "T4=")
      If Ir > 0 Then
        VcrCumTt4 = VcrCumTt4 + ConvertToInt32(Mid(SL(19, 4) + "  ", Ir + 3, 2))
        Daf = True
      End If
      Ir = InStr(SL(19, 4), "TM=")
      If Ir > 0 Then
        VcrCumTtM = VcrCumTtM + ConvertToInt32(Mid(SL(19, 4) + "  ", Ir + 3, 2))
        Daf = True
      End If
      Ir = InStr(SL(19, 4), "TK=")
      If Ir > 0 Then
        VcrCumTtK = VcrCumTtK + ConvertToInt32(Mid(SL(19, 4) + "  ", Ir + 3, 2))
        Daf = True
      End If
      Ir = InStr(SL(19, 4), "TJ=")
      ' dit geldt niet voor de jaartabel
      Fase = 4001
      ' When a T code was found and Emp(90) equals 5, the message is shown and End stops the whole
      ' application at once, without running the Catch or any later code.
      If Daf And Val(Emp(90)) = 5 Then
        Windows.Forms.MessageBox.Show("Er is al een boeking en u wilt tegen jaartabel boeken. Dat gaat niet. U kunt desgewenst de boeking eerst verwijderen.")
        End
      End If

      Fase = 4002
      ' A T code on a booking of the current period is remembered in DezePerAlEenVcrTv and
      ' VcrReeds1DezePeriode.
      If Val(SL(1, 2)) = Val(Periode) Then
        If SL(19, 4).Length > 0 Then
          If SL(19, 4).Substring(0, 1) = "T" Then
            DezePerAlEenVcrTv = True
            VcrReeds1DezePeriode = SL(19, 4)
          End If
        End If
      End If

      Fase = 4003
      CumTvSpaww = CumTvSpaww + Val(SL(19, 6))
      ' The spaww wage amount in column 8 is added only when the booking has a spaww figure in
      ' column 6.
      If Val(SL(19, 6)) = 0 Then
      Else
        CumLnInGldSpaww = CumLnInGldSpaww + Val(SL(19, 8))
      End If
      CumLnInGldNorm = CumLnInGldNorm + Val(SL(19, 7))
      Fase = 4008
      CumLkvO = CumLkvO + Val(SL(12, 6))
      CumLkvA = CumLkvA + Val(SL(12, 7))
      CumLkvD = CumLkvD + Val(SL(12, 8))
      CumLkvH = CumLkvH + Val(SL(12, 9))
      '
      Fase = 6
      If V2N And SectorPFZW Then
        ' onderwijs
      Else
        ' When Emp(90) is 0 and loonDagen is at least 20, the day count comes from AP(7) / 12. Fp
        ' gets the next slot on every call, but its value is set only when this day count is
        ' positive, so otherwise it stays 0.
        jaarDagenLocaal = loonDagen
        If Val(Emp(90)) = 0 And loonDagen >= 20 Then
          jaarDagenLocaal = AP(7) / 12 'voor jaartabel dagen uit parameters lezen
        End If
        Fase = 65
        FpT = FpT + 1
        If jaarDagenLocaal > 0 Then Fp(FpT) = Val(SL(15, 3))
        Fase = 69
        ' PtPp and TvPp are indexed by the period number in row 1 column 2. TvPp is capped at 1
        ' per period, so 0.6 and 0.7 in one period give 1.
        PtPp(ConvertToInt32(SL(1, 2))) = PtPp(ConvertToInt32(SL(1, 2))) + Val(SL(15, 3))
        TvPp(ConvertToInt32(SL(1, 2))) = TvPp(ConvertToInt32(SL(1, 2))) + Val(SL(19, 1))
        If TvPp(ConvertToInt32(SL(1, 2))) > 1 Then TvPp(ConvertToInt32(SL(1, 2))) = 1
      End If
      Fase = 73
      '!! Nu wordt opgeteld wat wel al af is
      Fase = 101
      For WS = 20 To SlLaatsteMin1
        Fase = 198
        If ConvertToInt32(SL(WS, 1)) >= 100 And ConvertToInt32(SL(WS, 1)) < 200 Then
          Fase = 102
          ' A 100s line whose LK column 7 exceeds 900 feeds Cum row LK7 - 900, so 905 goes to row
          ' 5. It adds to column 4 when LK column 4 has "N" at position 24, and to column 3
          ' otherwise.
          Ldh = ConvertToInt32(LK(7, ConvertToInt32(SL(WS, 1)) - 100))
          If Ldh > 900 Then
            If Mid(LK(4, ConvertToInt32(SL(WS, 1)) - 100), 24, 1) = "N" Then
              Cum(Ldh - 900, 4) = Cum(Ldh - 900, 4) + Val(SL(WS, 3))
            Else
              Cum(Ldh - 900, 3) = Cum(Ldh - 900, 3) + Val(SL(WS, 3))
            End If
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) >= 200 And ConvertToInt32(SL(WS, 1)) < 300 Then
          Fase = 106
          ErBnaam = SL(WS, 1)
          If Not V2N Then
            ' Premium lines use the code minus its hundred as the row index. 2xx adds column 3 to
            ' Cum column 4 and column 2 to GrCum column 1; 3xx also adds to Cum column 5 and GrCum
            ' column 3; 7xx adds to Cum column 3 and GrCum column 2; 8xx also adds to Cum column 6
            ' and GrCum column 4.
            Cum(ConvertToInt32(SL(WS, 1)) - 200, 4) = Cum(ConvertToInt32(SL(WS, 1)) - 200, 4) + Val(SL(WS, 3))
            GrCum(ConvertToInt32(SL(WS, 1)) - 200, 1) = GrCum(ConvertToInt32(SL(WS, 1)) - 200, 1) + Val(SL(WS, 2))
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) >= 300 And ConvertToInt32(SL(WS, 1)) < 400 Then
          Fase = 18
          ErBnaam = SL(WS, 1)
          If Not V2N Then
            Cum(ConvertToInt32(SL(WS, 1)) - 300, 4) = Cum(ConvertToInt32(SL(WS, 1)) - 300, 4) + Val(SL(WS, 3))
            Cum(ConvertToInt32(SL(WS, 1)) - 300, 5) = Cum(ConvertToInt32(SL(WS, 1)) - 300, 5) + Val(SL(WS, 3))
            GrCum(ConvertToInt32(SL(WS, 1)) - 300, 3) = GrCum(ConvertToInt32(SL(WS, 1)) - 300, 3) + Val(SL(WS, 2))
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) >= 700 And ConvertToInt32(SL(WS, 1)) < 800 Then
          Fase = 22
          ' Under V2N, only indexes 11 to 19 of the 700 and 800 lines are still counted.
          If Not V2N _
            Or (Val(SL(WS, 1)) - 700 >= 11 And Val(SL(WS, 1)) - 700 <= 19) Then
            Cum(ConvertToInt32(SL(WS, 1)) - 700, 3) = Cum(ConvertToInt32(SL(WS, 1)) - 700, 3) + Val(SL(WS, 3))
            GrCum(ConvertToInt32(SL(WS, 1)) - 700, 2) = GrCum(ConvertToInt32(SL(WS, 1)) - 700, 2) + Val(SL(WS, 2))
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) >= 800 And ConvertToInt32(SL(WS, 1)) < 900 Then
          Fase = 24
          If Not V2N _
            Or (Val(SL(WS, 1)) - 800 >= 11 And Val(SL(WS, 1)) - 800 <= 19) Then
            Cum(ConvertToInt32(SL(WS, 1)) - 800, 3) = Cum(ConvertToInt32(SL(WS, 1)) - 800, 3) + Val(SL(WS, 3))
            Cum(ConvertToInt32(SL(WS, 1)) - 800, 6) = Cum(ConvertToInt32(SL(WS, 1)) - 800, 6) + Val(SL(WS, 3))
            GrCum(ConvertToInt32(SL(WS, 1)) - 800, 4) = GrCum(ConvertToInt32(SL(WS, 1)) - 800, 4) + Val(SL(WS, 2))
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) = 401 Or ConvertToInt32(SL(WS, 1)) = 402 Then
          Fase = 26
          ' Werknemer bijd. niet vrijgesteld en niet categoria 2
          Cum(34, 0) = Cum(34, 0) + Val(SL(WS, 3))
        ElseIf ConvertToInt32(SL(WS, 1)) = 410 Then
          Fase = 321
          ' Werkgever bijd.
          Cum(33, 0) = Cum(33, 0) + Val(SL(WS, 3))
          ' When Emp(77) is 1, the code 410 amount is also spread into Cum row 37 by the quarter
          ' of the period date, using the same month split as the student amounts.
          If ConvertToInt32(Emp(77)) = 1 Then
            If ConvertToInt32(Mid(SL(1, 3), 4, 2)) < 4 Then
              Cum(37, 0) = Cum(37, 0) + Val(SL(WS, 3))
            ElseIf ConvertToInt32(Mid(SL(1, 3), 4, 2)) > 3 And ConvertToInt32(Mid(SL(1, 3), 4, 2)) < 7 Then
              Cum(37, 1) = Cum(37, 1) + Val(SL(WS, 3))
            ElseIf ConvertToInt32(Mid(SL(1, 3), 4, 2)) > 6 And ConvertToInt32(Mid(SL(1, 3), 4, 2)) < 10 Then
              Cum(37, 2) = Cum(37, 2) + Val(SL(WS, 3))
            ElseIf ConvertToInt32(Mid(SL(1, 3), 4, 2)) > 9 Then
              Cum(37, 3) = Cum(37, 3) + Val(SL(WS, 3))
            End If
          End If
          Oude = ""
        ElseIf ConvertToInt32(SL(WS, 1)) >= 951 And ConvertToInt32(SL(WS, 1)) <= 959 Then
          ' reserves
          Fase = 34
          If Not V2N Then
            Dim IRes As Integer = ConvertToInt32(SL(WS, 1)) - 950
            ResC(IRes) = ResC(IRes) + Val(SL(WS, 3))
            Fase = 35
            Jz = ConvertToInt32(SL(WS, 1)) - 950
            If Val(ResStam(Jz, 9)) >= 16 And Val(ResStam(Jz, 9)) <= 19 Then
              ' uitkeringscumulatie
              CumSn(Jz) = CumSn(Jz) + Val(SL(WS, 2)) + Val(SL(WS, 3)) - Val(SL(WS, 4))
            End If
          End If
        ElseIf ConvertToInt32(SL(WS, 1)) = 143 Then
          Fase = 36
          ' Code 143 feeds reserve 1 directly.
          Dim IRes As Integer = 1
          ResC(IRes) = ResC(IRes) + Val(SL(WS, 3))
        End If
      Next WS
      Fase = 5121
      '!!! opbouw voor_pi (bij huidige verloning)
      Oude = SL(1, 2)
      '!! In de loop wordt zo gevuld: VoorPi(s,0) etc.)
      Dim BerekendeWnsPs(31) As Boolean
      For WS = 20 To SlLaatsteMin1
        If SL(WS, 1).Substring(0, 1) = "2" Or
           SL(WS, 1).Substring(0, 1) = "3" Or
           SL(WS, 1).Substring(0, 1) = "7" Or
           SL(WS, 1).Substring(0, 1) = "8" Then
          ' Characters 2 and 3 of a 2xx, 3xx, 7xx or 8xx code give the index, so "305" gives 5 and
          ' "825" gives 25. Only the first line per index adds its hours from columns 9 and 12.
          Dim psldx As Integer = ConvertToInt32(SL(WS, 1).Substring(1, 2))
          If (psldx > 0 And psldx < 11) Or (psldx > 20 And psldx < 31) Then
            If Not BerekendeWnsPs(psldx) Then
              PsHistUren(psldx, 0) += Val(SL(WS, 9))
              PsHistUren(psldx, 1) += Val(SL(WS, 12))
              BerekendeWnsPs(psldx) = True
            End If
          End If
        End If
      Next WS
      ' in de loop wordt de cumulatieve historie gezet en de huidige voorlopige berekening.
      Fase = 5122
      ' An index with no line in this booking still adds hours from row 5 column 4 and row 3
      ' column 7 when two conditions hold: the WG entry at index times 30 plus 21 is "J", and
      ' position 31 plus index of row 2 column 4 is "1".
      For WS = 1 To 10
        If Not BerekendeWnsPs(WS) And
            WG(WS * 30 + 21) = "J" Then
          Dim xpay = Mid(SL(2, 4), 31 + WS, 1)
          If xpay = "1" Then
            PsHistUren(WS, 0) += Val(SL(5, 4))
            PsHistUren(WS, 1) += Val(SL(3, 7))
          End If
        End If
      Next WS
      For WS = 21 To 30
        If Not BerekendeWnsPs(WS) And
            WG(WS * 30 + 21) = "J" Then
          Dim xpay = Mid(SL(2, 4), 31 + WS, 1)
          If xpay = "1" Then
            PsHistUren(WS, 0) += Val(SL(5, 4))
            PsHistUren(WS, 1) += Val(SL(3, 7))
          End If
        End If
      Next WS
      ' Hier worden ook uren voor perso's bijgeteld
      Fase = 5123
      CumSn(9) = AfrondXDec(CumSn(9), 2)
      Fase = 5130
      ' Lines paid from an active reserve, except reserve types 16 to 19, are tagged in column 5:
      ' the first ten characters stay and "95" plus the reserve number is appended, so reserve 3
      ' gives "...953". The check for "95" near the end keeps an already tagged line from being
      ' tagged again.
      For Jz = 1 To 9
        If ResStam(Jz, 1) = "J" Then
          If Val(ResStam(Jz, 9)) >= 16 And Val(ResStam(Jz, 9)) <= 19 Then
            Oude = ""
          Else
            Rn = ConvertToDouble(ResStam(Jz, 15))
            For Ft = 20 To SlLaatsteMin1
              Oude = Right(SL(Ft, 5), 3)
              Oude = Left(Oude, 2)
              If Val(SL(Ft, 1)) = Rn And Not Oude = "95" Then
                SL(Ft, 5) = Left(SL(Ft, 5), 10) & "95" & DoubleToString(Jz)
                Oude = ""
              End If
            Next Ft
          End If
        End If
      Next Jz
      Fase = 40
      ' Each tagged line's amount is taken back off the reserve balance in ResC. A remainder
      ' within 0.01 of zero is treated as 0, and a reserve with "V" in ResStam column 6 is set to
      ' 0 whatever remains.
      If Not V2N Then
        For Ft = 20 To SlLaatsteMin1
          If Len(SL(Ft, 5)) >= 13 Then
            Oude = Mid(SL(Ft, 5), 11, 3)
            If Val(Oude) >= 951 And Val(Oude) <= 959 Then
              Jz = ConvertToInt32(Oude) - 950
              GDR = ResC(Jz) - Val(SL(Ft, 3))
              If GDR <= 0.01 And GDR >= -0.01 Then GDR = 0
              ResC(Jz) = GDR
              If ResStam(Jz, 6) = "V" Then ResC(Jz) = 0
            End If
          End If
        Next Ft
      End If
      Fase = 50
      ' Cum rows 1 to 10 continue the opening values from BeginCumulatieven: rows 1 to 5 take
      ' booking rows 6 and 8, and rows 6 to 10 take booking rows 7 and 9.
      For Jz = 1 To 5
        Cum(Jz, 1) = Cum(Jz, 1) + Val(SL(6, Jz))
        Cum(Jz, 2) = Cum(Jz, 2) + Val(SL(8, Jz))
        Cum(Jz + 5, 1) = Cum(Jz + 5, 1) + Val(SL(7, Jz))
        Cum(Jz + 5, 2) = Cum(Jz + 5, 2) + Val(SL(9, Jz))
      Next Jz
      ' studentenloon
      If SL(2, 8) = "Student" Then
        If Val(Mid(SL(1, 3), 4, 2)) < 4 Then
          Cum(38, 0) = Cum(38, 0) + Val(SL(6, 5))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 3 And Val(Mid(SL(1, 3), 4, 2)) < 7 Then
          Cum(38, 1) = Cum(38, 1) + Val(SL(6, 5))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 6 And Val(Mid(SL(1, 3), 4, 2)) < 10 Then
          Cum(38, 2) = Cum(38, 2) + Val(SL(6, 5))
        ElseIf Val(Mid(SL(1, 3), 4, 2)) > 9 Then
          Cum(38, 3) = Cum(38, 3) + Val(SL(6, 5))
        End If
      End If
      Cum(35, 1) = Cum(35, 1) + Val(SL(5, 4))
      Cum(35, 2) = Cum(35, 2) + Val(SL(15, 2))
      ' Uitzend hours per PI index are added unless both position flags in row 2 column 4 are "0",
      ' the same test as in the PI block above.
      If SectorUitzend Then
        For WS = 1 To 10
          If Mid(SL(2, 4), WS, 1) = "0" And
             Mid(SL(2, 4), 31 + WS, 1) = "0" Then
          Else
            UitzendUrenPinh(WS) = UitzendUrenPinh(WS) + Val(SL(5, 4))
          End If
        Next WS
      End If
      Fase = 60
      ' Cum row 34 counts bookings: column 1 counts those with a row 11 column 5 value, column 2
      ' those with a row 12 column 5 value, and column 3 all of them.
      If Val(SL(11, 5)) > 0 Then Cum(34, 1) = Cum(34, 1) + 1
      If Val(SL(12, 5)) > 0 Then Cum(34, 2) = Cum(34, 2) + 1
      Cum(34, 3) = Cum(34, 3) + 1
      Fase = 64
      For WS = 20 To SlLaatsteMin1
        If Val(SL(WS, 1)) >= 100 And Val(SL(WS, 1)) < 200 Then
          Oude = LK(3, ConvertToInt32(SL(WS, 1)) - 100)
          If LK(3, ConvertToInt32(SL(WS, 1)) - 100) = "11" Then HistLL = True 'ongebruikt
        End If
        If Val(SL(WS, 1)) >= 951 And Val(SL(WS, 1)) <= 959 Then
          ' Wnsvw
          Ftv = ConvertToInt32(ResStam(ConvertToInt32(SL(WS, 1)) - 950, 14))
          If Ftv > 100 Then
            If Mid(LK(4, Ftv - 100), 22, 1) = "J" Then
              HistLL = True 'ongebruikt
            End If
          End If
        End If
      Next WS
      Fase = 1655
      ' voor weth          
      For WS = 20 To SlLaatsteMin1
        If Right(SL(WS, 5), 8) = "WNSZVWV*" Then
          HistZvwV = True
        ElseIf Right(SL(WS, 5), 7) = "WNSZVW*" Then
          HistZvw = True
        End If
      Next WS
      Fase = 1461
      '!! Nu vooraf even een kleine lus voor het ff goedzetten van de reserves
      '!! Deze lus is uitgevoerd in een GROOT blok van If statements
      ' dit was gedaan omdat er een GOTO uit getrokken werd

      ReDim ResGew(30)
      ' GrPrcum collects column 11 for indexes below 10. A 3xx line is skipped when a 2xx line of
      ' the same index has already been counted earlier in this scan, which ResGew records.
      For WS = 20 To SlLaatsteMin1
        MinsteIdx = 0
        If Val(SL(WS, 1)) >= 200 And Val(SL(WS, 1)) < 300 Then
          MinsteIdx = CInt(SL(WS, 1)) - 200
          If MinsteIdx < 10 Then
            GrPrcum(MinsteIdx) = GrPrcum(MinsteIdx) + Val(SL(WS, 11))
            ResGew(MinsteIdx) = True
          End If
        ElseIf Val(SL(WS, 1)) >= 300 And Val(SL(WS, 1)) < 400 Then
          MinsteIdx = CInt(SL(WS, 1)) - 300
          If Not ResGew(MinsteIdx) AndAlso MinsteIdx < 10 Then
            GrPrcum(MinsteIdx) = GrPrcum(MinsteIdx) + Val(SL(WS, 11))
          End If
        End If
      Next WS
    Catch ex As Exception

      ErModule = "JalleToN - ModWijzig - Cumulatieven"
      ErPres()
    End Try
  End Sub

  Public Sub GrondslagenOpslaanInSl()
    '% Sub GrondslagenOpslaanInSl save the various grondslagen and bedragen (calculated for tijdvak) in the SLfile
    Try
      ' Builds the packed strings that Cumulatieven reads. GrI entries are copied whole, so they
      ' must already carry the key text Cumulatieven looks for, and only entries whose last ten
      ' characters are non-zero are appended. GrI(0) to GrI(9) go to row 16 column 3, and GrI(20)
      ' to GrI(29) go to column 4.
      Fase = 211
      SL(16, 3) = ""
      For Jz As Integer = 0 To 9
        If Val(Right(GrI(Jz), 10)) <> 0 Then
          SL(16, 3) = SL(16, 3) & GrI(Jz)
        End If
      Next Jz
      Fase = 212
      SL(16, 4) = ""
      For Jz As Integer = 20 To 29
        If Val(Right(GrI(Jz), 10)) <> 0 Then
          SL(16, 4) = SL(16, 4) & GrI(Jz)
        End If
      Next Jz
      ' Franchises are written between the two parts, and GrI(10) to GrI(19) are then appended to
      ' column 3 after the first ten entries. InStr lookups do not depend on this order, since
      ' "PI1=" does not occur inside "PI10=".
      FranchisesOpslaanInSl()
      '
      Fase = 260
      For Jz As Integer = 10 To 19
        If Val(Right(GrI(Jz), 10)) <> 0 Then
          SL(16, 3) = SL(16, 3) & GrI(Jz)
        End If
      Next Jz
      '
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub GrondslagenOpslaanInSl"
      ErPres()
    End Try
  End Sub
  '
  Public Sub FranchisesOpslaanInSl()
    '% Subroutine FranchisesOpslaanInSl saves the various franchises in the slip file
    Dim Jz As Integer
    Dim Z2 As String
    Dim Jz2 As Integer
    Dim Z3 As String
    '
    Try
      ' Writes each positive FrI as "FR", the index, "=" and ten digits without a decimal sign;
      ' comparing a Double with Nothing compares it with 0. For example, 1234.5 formats as
      ' "00001234.50", Left 8 and Right 2 give "0000123450", and entry 1 becomes "FR1=0000123450".
      Fase = 214
      SL(16, 7) = ""
      For Jz = 0 To 9
        If FrI(Jz) > Nothing Then
          Z2 = "" '
          Z2 = Format(FrI(Jz), "00000000.00")
          ' Taking eight digits and then two digits skips the separator, whatever the culture puts
          ' there.
          Oude = Left(Z2, 8) & Right(Z2, 2)
          SL(16, 7) = SL(16, 7) & "FR" & Jz & "=" & Oude
        End If
      Next Jz
      ' Indexes 20 to 29 go to row 16 column 8, with keys "FR20=" to "FR29=".
      SL(16, 8) = ""
      For Jz2 = 20 To 29
        If FrI(Jz2) > Nothing Then
          Z3 = "" '
          Z3 = Format(FrI(Jz2), "00000000.00")
          Oude = Left(Z3, 8) & Right(Z3, 2)
          SL(16, 8) = SL(16, 8) & "FR" & Jz2 & "=" & Oude
        End If
      Next Jz2
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub FranchisesOpslaanInSl"
      ErPres()
    End Try
  End Sub
  '
  Public Sub ToevoegenCodeGrondslagen()
    '% Sub ToevoegenCodeGrondslagen adds original grondslap or tarief to the header line (e.g. .19, or 0369)
    Dim Ldh As Integer
    Dim X As Integer
    '
    Dim Jz As Integer
    Try
      ' When NaProforma is set, the call resets it and returns without changes, so the next call
      ' runs normally.
      If NaProforma Then NaProforma = False : Exit Sub
      Ldh = 0
      X = 0
      ' The loop scans 12 employer blocks of 30 entries. Ldh ends as the last block whose WG entry
      ' at offset 43 is 2, and X as the last whose entry is 1; both stay 0 when no block matches.
      For Jz = 1 To 12
        If Val(WG(Jz * 30 + 43)) = 2 Then Ldh = Jz
        If Val(WG(Jz * 30 + 43)) = 1 Then X = Jz
      Next Jz
      Fase = 218
      If DGAboek < 2 Then
        ' Prefixes column 5 of each line with a code. For 1xx lines it is the first ten characters
        ' of LK column 4, plus column 0 when filled; for 2xx and 3xx lines it is the WG entry at
        ' index times 30 plus 39; for 7xx and 8xx lines it is offset 38. Because the prefix goes
        ' in front, running this twice on the same SL adds it twice.
        For Irow As Integer = 20 To SlLaatste '
          If ConvertToInt32(SL(Irow, 1)) >= 100 And ConvertToInt32(SL(Irow, 1)) < 200 Then
            Oude = Left(LK(4, ConvertToInt32(SL(Irow, 1)) - 100), 10)
            SL(Irow, 5) = Oude & SL(Irow, 5)
            If SL(Irow, 0) <> "" Then SL(Irow, 5) = SL(Irow, 5) & SL(Irow, 0)
          ElseIf ConvertToInt32(SL(Irow, 1)) >= 200 And ConvertToInt32(SL(Irow, 1)) < 300 Then
            Oude = WG((ConvertToInt32(SL(Irow, 1)) - 200) * 30 + 39)
            ' When Emp(75) is 1, the line whose index matches Ldh (or X, for 7xx and 8xx lines)
            ' has its code passed through VervangDeelString with position 5 and "0".
            If ConvertToInt32(Emp(75)) = 1 And ConvertToInt32(SL(Irow, 1)) - 200 = Ldh And Not Ldh = 0 Then
              Oude = VervangDeelString(Oude, 5, "0")
            End If
            SL(Irow, 5) = Oude & SL(Irow, 5)
          ElseIf ConvertToInt32(SL(Irow, 1)) >= 300 And ConvertToInt32(SL(Irow, 1)) < 400 Then
            Oude = WG((ConvertToInt32(SL(Irow, 1)) - 300) * 30 + 39)
            If ConvertToInt32(Emp(75)) = 1 And ConvertToInt32(SL(Irow, 1)) - 300 = Ldh And Not Ldh = 0 Then
              Oude = VervangDeelString(Oude, 5, "0")
            End If
            SL(Irow, 5) = Oude & SL(Irow, 5)
          ElseIf ConvertToInt32(SL(Irow, 1)) >= 700 And ConvertToInt32(SL(Irow, 1)) < 800 Then
            Oude = WG((ConvertToInt32(SL(Irow, 1)) - 700) * 30 + 38)
            If ConvertToInt32(Emp(75)) = 1 And ConvertToInt32(SL(Irow, 1)) - 700 = X And Not X = 0 Then
              Oude = VervangDeelString(Oude, 5, "0")
            End If
            SL(Irow, 5) = Oude & SL(Irow, 5)
          ElseIf ConvertToInt32(SL(Irow, 1)) >= 800 And ConvertToInt32(SL(Irow, 1)) < 900 Then
            Oude = WG((ConvertToInt32(SL(Irow, 1)) - 800) * 30 + 38)
            If ConvertToInt32(Emp(75)) = 1 And ConvertToInt32(SL(Irow, 1)) - 800 = X And Not X = 0 Then
              Oude = VervangDeelString(Oude, 5, "0")
            End If
            SL(Irow, 5) = Oude & SL(Irow, 5)
          End If
        Next Irow
      End If
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub ToevoegenCodeGrondslagen"
      ErPres()
    End Try
  End Sub
  '
  Public Sub ToevoegenLaatsteRegelSlipfile()
    '% Sub ToevoegenLaatsteRegelSlipfile makes sure the last row of a slip file is filled with EINDESLIP
    ' toevoegen laatste regel
    Try
      ' Appends the closing row after SlLaatste and moves SlLaatste onto it. The EINDESLIP loops
      ' in Wijzig1Boeking stop on this row, and the scans in Cumulatieven end one row before it;
      ' each call adds another such row.
      SlLaatste = SlLaatste + 1
      SL(SlLaatste, 1) = "EINDESLIP"
      SL(SlLaatste, 2) = ""
      SL(SlLaatste, 3) = ""
      SL(SlLaatste, 4) = ""
      SL(SlLaatste, 5) = ""
      SL(SlLaatste, 6) = ""
      SL(SlLaatste, 7) = ""
      SL(SlLaatste, 8) = ""
      SL(SlLaatste, 9) = ""
      SL(SlLaatste, 10) = ""
      SL(SlLaatste, 11) = ""
      SL(SlLaatste, 12) = ""
      SL(SlLaatste, 13) = ""
      SL(SlLaatste, 14) = ""
      SL(SlLaatste, 15) = ""
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Sub ToevoegenLaatsteRegelSlipfile"
      ErPres()
    End Try
  End Sub
  '
  Public Function WerknemerBijzonderheid() As String
    '% WerknemerBijzonderheid looks at the employee file for extraordinary situations of the employee (e.g. uurloner)
    Dim Tekst As String = ""

    Try
      ' The checks run in sequence and each match overwrites Tekst, so the last matching check
      ' wins; with DitIsEenUurloner set and Emp(75) equal to 1, the result is "Aannemer enz.". An
      ' empty result means no check matched.
      Tekst = ""
      If DitIsEenUurloner Then
        Tekst = "Uurloner"
      End If
      If Val(Emp(72)) = 1 Then Tekst = "Artiest Binnenland"
      If Val(Emp(76)) = 1 Then Tekst = "Artiest Buitenland"
      If Val(Emp(78)) = 1 Then Tekst = "Beroepssporter Binnenland"
      If Val(Emp(79)) = 1 Then Tekst = "Beroepssporter Buitenland"
      If Val(Emp(70)) = 17 Then Tekst = "Directeur Groot Aandeelhouder"
      ' Emp(58) is a flag string, and positions 11, 14, 12 and 15 are checked in that order, so
      ' position 15 outranks the other three.
      If Mid(Emp(58), 11, 1) = "1" Then Tekst = "NedecoRegeling"
      If Mid(Emp(58), 14, 1) = "1" Then Tekst = "ProstitutieRegeling"
      If Mid(Emp(58), 12, 1) = "1" Then Tekst = "Anoniementarief"
      If Mid(Emp(58), 15, 1) = "1" Then Tekst = "tarief 52 afkoop"
      If Val(Emp(71)) <> 0 Then Tekst = "Bijzondere Categorie"
      If Val(Emp(75)) = 1 Then Tekst = "Aannemer enz."
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - Functie WerknemerBijzonderheid"
      ErPres()
    End Try
    Return Tekst
  End Function
  '
  Public Sub BepaalSector()
    '% Sub BepaalSector sets several public variables (sector) to true or false based on which sector is processed now
    Try
      ' Derives the sector flags from SectorID, the code in WG(73) and the prefix of the text in
      ' WG(25). Most flags are set to True or False on each call. However, this routine only sets
      ' SectorSchoonmaak, sectorDetailhandel and sectorHoreca to True, and it assigns SectorGrBlPl
      ' only when ditJaar is 2018 or later or the office name matches.
      Dim SaW As Integer
      If SectorID = "003" Or SectorID = "056" Or SectorID = "057" Or SectorID = "058" _
        Or SectorID = "059" Or SectorID = "060" Or SectorID = "006" _
        Or Val(WG(73)) = 393 Then
        sectorBouw = True
      Else
        sectorBouw = False
        If Left(WG(25), 4) = "10 -" Or Left(WG(25), 4) = "51 -" Then sectorBouw = True
      End If
      If SectorID = "001" Then
        SectorAgra = True
      Else
        SectorAgra = False
      End If
      'eigenlijk nog niet zorg na Awbz, maar iets voor 2009.
      If SectorID = "035" Then
        SectorZorg = True
      Else
        SectorZorg = False
      End If

      SectorPFZW = False
      ' WG(73) to WG(373) are scanned, and any of the six listed codes sets SectorPFZW and ends
      ' the scan.
      For WijzerPFZW As Integer = 50 To 350
        SaW = ConvertToInt32(WG(WijzerPFZW + 23))
        If SaW = 404 Or SaW = 402 Or SaW = 103 Or SaW = 226 Or
          SaW = 228 Or SaW = 297 Then SectorPFZW = True : Exit For
      Next WijzerPFZW
      '!!! of de werknemer uitzendtabellen kent zie WNSUITZ 
      If SectorID = "052" Then
        SectorUitzend = True
      Else
        SectorUitzend = False
      End If
      If WG(73) = "130" Or WG(73) = "141" Then SectorUitzend = True
      ' achtergrond voor de wetswijziging 2001
      If SectorID = "028" Or SectorID = "030" Or SectorID = "031" _
      Or SectorID = "032" Then SectorVervoer = True Else SectorVervoer = False
      If SectorID = "012" Or SectorID = "011" Then SectorMN = True _
      Else SectorMN = False
      If SectorID = "018" Then SectorSchoonmaak = True ' is niet meer nodig
      If SectorID = "017" Or Val(WG(73)) = 39 Then sectorDetailhandel = True
      If SectorID = "033" Or SectorID = "034" Then sectorHoreca = True
      ' verschillende taxi 
      If Left(WG(25), 3) = "679" Then
        SectorTaxi = True
      Else
        SectorTaxi = False
      End If
      '!!! voor reisbureaus
      If Left(WG(25), 3) = "924" Then
        SectorReis = True
      Else
        SectorReis = False
      End If
      Dim IRecreatie As Integer = InStr(WG(25).ToUpper, "RECREATIE")
      If IRecreatie > 0 Then
        SectorRecreatie = True
      Else
        SectorRecreatie = False
      End If
      '!!! voor Schoenendetailhandel
      If Left(WG(25), 3) = "945" Then
        SectorSchoenDetail = True
      Else
        SectorSchoenDetail = False
      End If
      If Left(WG(25), 3) = "405" Or Left(WG(25), 4) = "2571" Then
        SectorKappers = True
      Else
        SectorKappers = False
      End If
      '!!! voor houthandel of woningbouwvereniging
      If Left(WG(25), 3) = "838" Then
        SectorWonen = True
      Else
        SectorWonen = False
      End If
      '!!! grafisch bedrijf blad en plaat
      If ditJaar >= 2018 Or instellingen.naamKantoor = "RENVOFEN" Then
        If Left(WG(25), 4) = "1547" Then
          SectorGrBlPl = True
        Else
          SectorGrBlPl = False
        End If
      End If
      ' Sector 009 counts as grafisch unless WG(25) starts with "848". Any other sector counts as
      ' grafisch when WG(73) to WG(923) holds "605" or "79".
      If SectorID = "009" Then
        SectorGrafisch = True
        If Left(WG(25), 3) = "848" Then
          SectorGrafisch = False
        End If
      Else
        SectorGrafisch = False
        For S As Integer = 50 To 900
          If WG(S + 23) = "605" Or WG(S + 23) = "79" Then SectorGrafisch = True : Exit For
        Next
      End If
      '!!! voor meubelfabrieken
      If SectorID = "007" And (instellingen.naamKantoor.ToUpper = "RENVOFEN" Or
                               ditJaar >= 2021) Then
        ' Meubel and houthandel depend on the sector id plus either ditJaar of 2021 or later or
        ' the office name, which is compared in upper case here.
        SectorMeubel = True
      Else
        SectorMeubel = False
      End If
      '!!! voor houtbedrijf (rechtstreeks reductie)
      If SectorID = "008" And (instellingen.naamKantoor.ToUpper = "RENVOFEN" Or
                               ditJaar >= 2021) Then
        SectorHouthandel = True
      Else
        SectorHouthandel = False
      End If
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - BepaalSector"
      ErPres()
    End Try
  End Sub
  '
  Public Function BepaalDitIsVoller() As Boolean
    '% Function BepaalDitIsVoller looks at the Dagstaten settings in the werkgeversbestand and the enployee file to see if there are extra hours if the dagstaten are filled out
    Dim IRes As Integer
    Dim WijzerResultaat As Boolean = False
    '
    Try
      ' Walks 30 employer blocks of 30 entries, starting at WG(50). Block n qualifies when its
      ' entry 1 is "J" and its entry 17 exceeds 10, and the function returns True at the first
      ' qualifying block for which position n of Emp(94) or Emp(95) is "1". It returns False when
      ' no block matches or on an exception.
      IRes = 0
      For jwg As Integer = 50 To 920 Step 30
        '
        IRes = IRes + 1
        If WG(jwg + 1) = "J" And Val(WG(jwg + 17)) > 10 Then
          If Mid(Emp(94), IRes, 1) = "1" Or Mid(Emp(95), IRes, 1) = "1" Then
            WijzerResultaat = True
            Exit For
          End If
        End If
      Next jwg
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - BepaalDitIsVoller"
      ErPres()
    End Try
    Return WijzerResultaat
  End Function
  '
  Public Function Methode30360() As Double

    Dim WijzerResultaat As Double = 0
    '
    Try
      ' Returns the share of a month worked, dagen divided by maanddagen and rounded to four
      ' decimals. With both Dmid and Dmud set, the day numbers come from the first two characters
      ' of Emp(14) and Emp(19), so 10 to 25 gives 16 days. With Dmid only, a start day of 10 gives
      ' 30 - 10 + 1 = 21; with Dmud only, the result is the end day, 25; with neither, it is 30.
      Dim dagen As Integer
      dagen = 30
      If Dmid And Dmud Then
        dagen = ConvertToInt32(Emp(19).Substring(0, 2)) - ConvertToInt32(Emp(14).Substring(0, 2)) + 1
      ElseIf Dmid Then
        dagen = 30 - ConvertToInt32(Emp(14).Substring(0, 2)) + 1
      ElseIf Dmud Then
        dagen = ConvertToInt32(Emp(19).Substring(0, 2))
      End If

      Dim maanddagen As Integer
      maanddagen = 30
      Dim isFebr As Boolean = False
      ' CHECKEN OF HET EEN PERIODIEKE UITKERING IS
      If InStr(WG(52), "U0119") > 0 Then isFebr = True
      If InStr(WG(InhX + 2), "S0020-1048") > 0 Then isFebr = True
      If InStr(WG(InhX + 2), "S0021-1049") > 0 Then isFebr = True
      If InStr(WG(52), "U0050") > 0 Then isFebr = True
      If Not isFebr Then
        ' Otherwise, a February period date uses 29 days in 2020, 2024 and 2028 and 28 days in
        ' other years. For example, 16 days over 28 gives 0.5714, while 16 over 30 gives 0.5333.
        If PerDatum.Substring(3, 2) = "02" Then
          If ditJaar = 2020 Or ditJaar = 2024 Or ditJaar = 2028 Then
            maanddagen = 29
          Else
            maanddagen = 28
          End If
        End If
      End If
      WijzerResultaat = Math.Round(dagen / maanddagen, 4)
    Catch ex As Exception
      ErModule = "JalleToN - ModWijzig - methode30360"
      ErPres()
    End Try
    Return WijzerResultaat
  End Function

End Module
