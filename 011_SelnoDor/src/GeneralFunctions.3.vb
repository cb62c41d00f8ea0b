' Loads and saves the semicolon- or line-based text files under Pad into the shared arrays of
' GeneralFunctions: the employer record (WG), the employee record (Emp), wage codes, funds,
' percentages, licence lines and index lists. Readers strip double quotes and fill arrays from
' index 1, except LK, which starts at 0. Writers wrap each value in quotes on its own line. Every
' routine sets Fase and ErBnaam before the risky step, so the catch block can set ErModule and
' call ErPres with the failing stage and file. LeesWgStam depends on lvp6 and LvpLaatste from
' LeesFondsen2006, and SchrijfEmpStam rebuilds two Emp slots from the structures that LeesEmpStam
' fills.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Partial Public Class GeneralFunctions

    ''' <summary>
    ''' Reads code/description line pairs into Wlk for up to 30 slots. The slot index i rises once
    ''' per pass, but k counts only filled slots, so gaps are possible: lines "A","dA","","B","dB"
    ''' give slot 1 = A, slot 2 empty, slot 3 = B and WlkLaatste = 2. After end of file ReadLine
    ''' returns Nothing and the remaining passes store nothing.
    ''' </summary>
    Public Shared Sub LeesEmployeeLoonCodes()
        Dim info As String
        Dim i, k As Integer
        Try
            Fase = 0
            ErBnaam = ""
            i = 1
            k = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "LK" & EmpNr & ".dat"
            Array.Clear(Wlk, 0, 155)
            Fase = 6
            If File.Exists(ErBnaam) Then
                Using LKInvoer As New StreamReader(ErBnaam)
                    Do
                        info = LKInvoer.ReadLine
                        If Not info Is Nothing Then
                            info = info.Replace("""", "")
                            ' The Integer length converts to Boolean, so any non-empty line (after
                            ' quote removal) counts as a code and consumes the next line as its
                            ' description.
                            If info.Length Then
                                Wlk(1, i) = info
                                Wlk(2, i) = LKInvoer.ReadLine.Replace("""", "") 'omschrijving
                                k += 1
                            End If
                        End If
                        i += 1
                    Loop Until i > 30
                End Using
                WlkLaatste = k
            Else
                WlkLaatste = 0
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesEmployeeLoonCodes"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears all 211 employee slots first, so a short file leaves the later slots as "" rather
    ''' than values from the previous employee. A missing file throws and is reported with the path
    ''' in ErBnaam.
    ''' </summary>
    Public Shared Sub LeesEmpStam()
        Dim j, k As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 1
            For j = 1 To 211
                Emp(j) = ""
            Next j
            k = 0
            Fase = 3
            ErBnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            Using sr As New StreamReader(ErBnaam)
                While Not sr.EndOfStream
                    k += 1
                    Emp(k) = sr.ReadLine.Replace("""", "") 'halen quotes weg
                End While
            End Using
            'sociale toestand bewaren
            sociaalInformatie = LeesSociaalInfo(Emp(41))
            ' SchrijfEmpStam overwrites Emp(41) and Emp(43) from these two structures before
            ' saving, so any change to those slots has to be made through the structures to
            ' survive a save.
            olpInformatie = LeesOlpInfo(Emp(43))
            While Emp(58).Length < 30
                Emp(58) &= "0"
            End While
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesEmpStam"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Each semicolon record fills row i (from 1) of lvp6, where field n goes to column n+1. A
    ''' record with fewer than 24 fields throws, and the rows read so far stay but LvpLaatste is not
    ''' updated. Row 0 is set to "0" in columns 0 to 24.
    ''' </summary>
    Public Shared Sub LeesFondsen2006(Optional ByVal forImport As Boolean = False, Optional ByVal fileName As String = "")
        Dim record As String
        Dim s() As String
        Dim i As Integer = 0
        Dim j As Integer
        Try
            Fase = 5
            If forImport Then
                ErBnaam = fileName
            Else
                ErBnaam = Pad & "fondsen.fix"
            End If
            For j = 0 To 24
                lvp6(0, j) = "0"
            Next j
            'hoogste aantal fondsen  = 24 : deze moeten ingelezen worden
            Using fir As New StreamReader(ErBnaam)
                While Not fir.EndOfStream
                    record = fir.ReadLine.Replace("""", "")
                    s = record.Split(";")
                    i += 1
                    lvp6(i, 1) = s(0)
                    lvp6(i, 2) = s(1)
                    lvp6(i, 3) = s(2)
                    lvp6(i, 4) = s(3)
                    lvp6(i, 5) = s(4)
                    lvp6(i, 6) = s(5)
                    lvp6(i, 7) = s(6)
                    lvp6(i, 8) = s(7)
                    lvp6(i, 9) = s(8)
                    lvp6(i, 10) = s(9)
                    lvp6(i, 11) = s(10)
                    lvp6(i, 12) = s(11)
                    lvp6(i, 13) = s(12)
                    lvp6(i, 14) = s(13)
                    lvp6(i, 15) = s(14)
                    lvp6(i, 16) = s(15)
                    lvp6(i, 17) = s(16)
                    lvp6(i, 18) = s(17)
                    lvp6(i, 19) = s(18)
                    lvp6(i, 20) = s(19)
                    lvp6(i, 21) = s(20)
                    lvp6(i, 22) = s(21)
                    lvp6(i, 23) = s(22)
                    lvp6(i, 24) = s(23)
                End While
            End Using
            ' The stored count is one less than the records read: a 25-line file gives LvpLaatste
            ' = 24.
            LvpLaatste = i - 1
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesFondsen2006"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' LHPERC.FIX supplies the base values and copies them into LP, lpB and lpC. The optional
    ''' lhpercap.fix and lhpercju.fix then replace only lpB and lpC. Positions beyond a shorter
    ''' override file keep the base value. Val yields 0 for non-numeric lines.
    ''' </summary>
    Public Shared Sub LeesLHpercFix()
        Dim lhNr As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            ErBnaam = Pad & "LHPERC.FIX"
            Using sr As New StreamReader(ErBnaam)
                While Not sr.EndOfStream
                    Fase = 5
                    lhNr += 1
                    ' No more than 100 values are taken from each file; a 101st line ends the
                    ' loop.
                    If lhNr > 100 Then
                        Exit While
                    End If
                    Oude = sr.ReadLine
                    lpA(lhNr) = Val(Oude)
                    LP(lhNr) = lpA(lhNr)
                    lpB(lhNr) = lpA(lhNr)
                    lpC(lhNr) = lpA(lhNr)
                End While
            End Using
            Fase = 75
            ErBnaam = Pad & "lhpercap.fix"
            If File.Exists(ErBnaam) Then
                lhNr = 0
                Using sr As New StreamReader(ErBnaam)
                    While Not sr.EndOfStream
                        lhNr += 1
                        If lhNr > 100 Then
                            Exit While
                        End If
                        Oude = sr.ReadLine
                        lpB(lhNr) = Val(Oude)
                    End While
                End Using
            End If
            Fase = 123
            ErBnaam = Pad & "lhpercju.fix"
            If File.Exists(ErBnaam) Then
                lhNr = 0
                Using sr As New StreamReader(ErBnaam)
                    While Not sr.EndOfStream
                        lhNr += 1
                        If lhNr > 100 Then
                            Exit While
                        End If
                        Oude = sr.ReadLine
                        lpC(lhNr) = Val(Oude)
                    End While
                End Using
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesLHPercFix"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lines are stored from index 1 with quotes removed. SchrijfLicentieGegevens writes exactly
    ''' 100 entries back.
    ''' </summary>
    Public Shared Sub LeesLicentieGegevens()
        Dim j As Integer = 1
        Try
            Fase = 0
            ErBnaam = Pad & "licgeg.kop"
            Fase = 17
            Using LicIn As New StreamReader(ErBnaam)
                While Not LicIn.EndOfStream
                    LicGeg(j) = LicIn.ReadLine.Replace("""", "")
                    j += 1
                End While
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesLicentieGegevens"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' "MAS" selects the master file MASLK.FIX, and any other value selects that employer's own LK
    ''' file. The file is opened twice: once to detect the delimiter from the first line, then to
    ''' read exactly 100 records into LK columns 1 to 8, rows 0 to 99.
    ''' </summary>
    Public Shared Sub LeesLoonKode(ByVal strLocWgNr As String)
        Dim rec, splitter As String
        Dim velden() As String
        splitter = ""
        Dim k As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            If strLocWgNr = "MAS" Then
                ErBnaam = Pad & "MASLK.FIX"
            Else
                ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "LK" & ".dat"
            End If
            Using lklezen As New StreamReader(ErBnaam)
                rec = lklezen.ReadLine.Replace("""", "")
                ' A comma at position 1 or 2 (0-based) picks the comma: "01,X" matches at position
                ' 2. Otherwise ";" is used. A first line shorter than 3 characters throws here.
                If rec.Substring(2, 1) = "," Or rec.Substring(1, 1) = "," Then
                    splitter = ","
                Else
                    splitter = ";"
                End If
            End Using
            Fase = 5
            Using s As New StreamReader(ErBnaam)
                k = 0
                Do
                    ' ErBnaam is reused as a progress marker, so ErPres reports the row number
                    ' and, once read, the row text. A file with fewer than 100 lines or a row with
                    ' fewer than 8 fields fails at that row.
                    ErBnaam = k.ToString
                    rec = s.ReadLine.Replace("""", "")
                    ErBnaam = k.ToString & " " & rec
                    velden = rec.Split(splitter)
                    LK(1, k) = velden(0)
                    LK(2, k) = velden(1)
                    LK(3, k) = velden(2)
                    LK(4, k) = velden(3)
                    LK(5, k) = velden(4)
                    LK(6, k) = velden(5)
                    LK(7, k) = velden(6)
                    LK(8, k) = velden(7)
                    k += 1
                Loop Until k > 99
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesLoonkode"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The counter starts at 0 and values go to MinLoon from index 1. No count variable is kept for
    ''' the caller.
    ''' </summary>
    Public Shared Sub LeesMinLoonFix()
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = ""
            ErBnaam = Pad & "MINLOON.FIX"
            Fase = 61
            Using sr As New StreamReader(ErBnaam)
                While Not sr.EndOfStream
                    j += 1
                    Oude = sr.ReadLine
                    MinLoon(j) = Val(Oude)
                End While
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesMinLoonFix"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The file is decoded as UTF-7. Each line holds a 4-character code, one separator and the name
    ''' from position 5 on. It is stored as name, space, code: "ABCD Name" becomes "Name ABCD". A
    ''' line shorter than 5 characters throws.
    ''' </summary>
    Public Shared Sub LeesNatioosFix()
        Dim info As String
        Dim i As Integer
        Try
            Fase = 0
            ErBnaam = Pad & "natioos.fix"
            Fase = 6
            Using nioos As New StreamReader(ErBnaam, System.Text.Encoding.UTF7)
                While Not nioos.EndOfStream
                    i += 1
                    info = nioos.ReadLine.Replace("""", "")
                    Natn(i) = info.Substring(5, info.Length - 5) & " " & info.Substring(0, 4)
                End While
            End Using
            NatnLaatste = i
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesNatioosFix"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a fixed block of 9 × 30 = 270 lines, filling ResStam row by row. A shorter file makes
    ''' ReadLine return Nothing and the Replace call throws.
    ''' </summary>
    Public Shared Sub LeesReserveringen(ByVal strLocWgNr As String)
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 300
            If strLocWgNr = "MAS" Then
                ErBnaam = Pad & "MASRESER.FIX"
            Else
                ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "RESER.DAT"
            End If
            Fase = 6
            Using sr As New StreamReader(ErBnaam)
                For j = 1 To 9
                    For k As Integer = 1 To 30
                        ResStam(j, k) = sr.ReadLine.Replace("""", "")
                    Next k
                Next j
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesReserveringen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the whole slip file was parsed. A missing file is not treated as an
    ''' error: it leaves the marker "LEEG" in lsf(1,1), sets lsfLaatste to 1 and returns False.
    ''' </summary>
    Public Shared Function LeesSlipFile(ByVal strLocWgNr As String, ByVal strLocEmpnr As String) As Boolean
        Dim j As Integer
        Dim nvelden() As String
        Dim extra, aantalVelden As Integer
        Try
            Fase = 0
            ErBnaam = strLocWgNr
            BoeknEind = False
            Fase = 3
            For j = 0 To 10000
                For k As Integer = 0 To Slipvelden
                    lsf(j, k) = ""
                Next k
            Next j
            Fase = 5
            ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "SL" & strLocEmpnr & ".dat"
            If Not File.Exists(ErBnaam) Then
                lsf(1, 1) = "LEEG"
                lsfLaatste = 1
                Return False
            End If
            ' TextFieldParser honours quoted fields containing ";". Fields go to lsf(row, 1..n)
            ' with rows from 1, and extra is reset after each row so columns restart at 1.
            Using slip As New TextFieldParser(ErBnaam)
                With slip
                    Fase = 6
                    .TextFieldType = FieldType.Delimited
                    .Delimiters = New String() {";"}
                    Try
                        While Not .EndOfData
                            nvelden = .ReadFields
                            aantalVelden += 1
                            For Index As Integer = 0 To nvelden.Length - 1
                                extra += 1
                                ' Keeps "column= row" in ErBnaam so a malformed line or an
                                ' overflow can be located in the report.
                                ErBnaam = extra.ToString & "= " & aantalVelden.ToString
                                lsf(aantalVelden, extra) = nvelden(Index).Replace("""", "")
                            Next
                            extra = 0
                        End While
                        lsfLaatste = aantalVelden
                    Catch ex2 As FileIO.MalformedLineException
                        ErBnaam &= " malformed"
                        ErModule = "GeneralFunctions - LeesSlipFile"
                        ErPres()
                        Return False
                    Catch ex3 As Exception
                        ErModule = "GeneralFunctions - LeesSlipFile"
                        ErPres()
                        Return False
                    End Try
                End With
            End Using
            Return True
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesSlipFile"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores each line trimmed from index 1. BerLaatste ends one past the last filled index: 3
    ''' lines give 4, and an empty file gives 1.
    ''' </summary>
    Public Shared Sub LeesWebImport(ByVal bestand As String)
        Dim singleLine As String
        Dim teller As Integer

        Try
            ErBnaam = bestand
            Fase = 0
            teller = 1
            Fase = 5
            Using webLezen As New StreamReader(bestand)
                Do Until webLezen.EndOfStream
                    singleLine = webLezen.ReadLine
                    Ber(teller) = singleLine.Trim
                    teller += 1
                Loop
                BerLaatste = teller
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesWebImport"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The file holds exactly 100 department lines followed by 50 BHP lines. Fewer than 150 lines
    ''' throws at the first missing one.
    ''' </summary>
    Public Shared Sub LeesWgAfd()
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "afd.dat"
            Using sr As New StreamReader(ErBnaam)
                For j = 1 To 100
                    Afd(j) = sr.ReadLine.Replace("""", "")
                Next j
                Dim teller As Integer
                For teller = 1 To 50
                    BHP(teller) = sr.ReadLine.Replace("""", "")
                Next
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesWgAfd"
            ErPres()
        End Try
    End Sub

    Public Shared Sub LeesWgDex()
        Dim lijn As String
        Dim teller As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            ' Clears slots 0 to 1000. Lines are then stored from index 1, and WGDexlaatste ends
            ' equal to the last filled index.
            Array.Clear(WGdex, 0, 1001) ' dimensie moet 1 hoger zijn dan werkelijk benodigd
            teller = 0
            Fase = 9
            Using dexwgLezen As New StreamReader(Pad & "DEXWG.KOP")
                While Not dexwgLezen.EndOfStream
                    teller += 1
                    lijn = dexwgLezen.ReadLine
                    WGdex(teller) = lijn.Replace("""", "").Trim
                End While
            End Using
            Fase = 13
            WGDexlaatste = teller
            Dim intTemp As Integer
            If instellingen.multiUser = "199959" AndAlso (Not gebruiker.alleenToegangTot.Length = 3 And _
                Integer.TryParse(WGdex(0), intTemp)) Then
                WGdex(0) = gebruiker.alleenToegangTot
                WGDexlaatste = 1
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesWgDex"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the employer record into WG from index 1. It then scans the employee-insurance blocks
    ''' to derive SectorWhk, and takes SectorID from the first three characters of WG(14). It
    ''' depends on lvp6 and LvpLaatste already being loaded.
    ''' </summary>
    Public Shared Sub LeesWgStam()
        Dim k As Integer
        Dim i, WerknemersSectorHK As Integer
        Try
            Fase = 0
            ErBnaam = ""
            k = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            Fase = 14
            Using sr As New StreamReader(ErBnaam)
                While Not sr.EndOfStream
                    k += 1
                    WG(k) = sr.ReadLine.Replace("""", "")
                End While
            End Using
            Fase = 16
            'sector van alle werknemers herkennen
            For i = 352 To 622 Step 30
                If (WG(i) & "          ").Substring(0, 7) = "WNSWHK*" And WG(i - 1) = "J" Then
                    If WG(i + 21).Trim = "" Then
                        SectorWhk = ""
                    Else
                        Try
                            ' The implicit string-to-Integer conversion throws on non-numeric
                            ' text. The inner catch then clears SectorWhk and the scan goes on
                            ' with the next block.
                            WerknemersSectorHK = WG(i + 21)
                            If WerknemersSectorHK > 0 And WerknemersSectorHK <= LvpLaatste Then
                                ' A funds row whose column 15 reads "HK=123…" gives SectorWhk =
                                ' "123", and the scan stops at the first such match.
                                If lvp6(WerknemersSectorHK, 15).Length >= 6 AndAlso lvp6(WerknemersSectorHK, 15).Substring(0, 3) = "HK=" Then
                                    SectorWhk = lvp6(WerknemersSectorHK, 15).Substring(3, 3)
                                    Exit For
                                End If
                            End If
                        Catch ex0 As Exception
                            Err.Clear()
                            SectorWhk = ""
                        End Try
                    End If
                End If
            Next i
            Fase = 18
            If WG(14).Length >= 3 Then
                SectorID = WG(14).Substring(0, 3)
            Else
                SectorID = "000"
            End If
            ' Pads WG(40) with zeros to exactly 60 characters; longer values are left unchanged.
            If WG(40).Length < 60 Then
                Do Until WG(40).Length = 60
                    WG(40) &= "0"
                Loop
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesWgStam"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Sectlaatste is not reset here, so lines are appended after whatever index it holds on entry.
    ''' </summary>
    Public Shared Sub LeesSectoren()
        Try
            Bnaam = "sectoren.fix"
            ErBnaam = Bnaam
            Using sectLij As New StreamReader(Pad & Bnaam)
                While Not sectLij.EndOfStream
                    Sectlaatste += 1
                    Sectoren(Sectlaatste) = sectLij.ReadLine
                End While
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - LeesSectoren"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Converts seconds to milliseconds (1.5 becomes 1500) and blocks the calling thread for that
    ''' long.
    ''' </summary>
    Public Shared Sub Pause(ByVal dblSecs As Double)
        Try
            Fase = 0
            ErBnaam = ""
            System.Threading.Thread.Sleep(dblSecs * 1000)
        Catch ex As Exception
            ErModule = "GeneralFunctions - Pause"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Re-entry guard for QuitApplication; it is true only while Application.Exit is running.
    ''' </summary>
    Private Shared afsluitenBezig As Boolean
    Public Shared Sub QuitApplication()
        Try
            ' Set before the guard, so a nested call during shutdown still marks the application
            ' as quitting.
            quitingApplication = True
            ' Mono's Application.Exit does not guard against a closing form calling it again.
            If afsluitenBezig Then Return
            afsluitenBezig = True
            Try
                Windows.Forms.Application.Exit()
            Finally
                ' Reset in Finally so a later, non-nested call can attempt Exit again, even if the
                ' previous one threw.
                afsluitenBezig = False
            End Try
        Catch ex As Exception
            ErModule = "GeneralFunctions - QuitApplication"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the employee index file with entries 1 to EmpLaatste, each quoted. An EmpLaatste
    ''' of 0 produces an empty file.
    ''' </summary>
    Public Shared Sub SchrijfEmpDex()
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "emdex.dat"
            Fase = 4
            Using SWempdx As New StreamWriter(ErBnaam)
                For j = 1 To EmpLaatste
                    SWempdx.Write("""" & EmpDex(j) & """" & Environment.NewLine)
                Next j
                SWempdx.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfEmpDex"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Serialises the two structures back into Emp(41), with 12 fields, and Emp(43), with 11
    ''' fields, joined by ";". It then writes all 211 slots quoted, matching the 211 slots
    ''' LeesEmpStam clears and reads.
    ''' </summary>
    Public Shared Sub SchrijfEmpStam()
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Emp(41) = sociaalInformatie.invloedVerzekeringsPlicht & ";" & sociaalInformatie.contractDuur & ";" & sociaalInformatie.codeLagerLoon & ";" & sociaalInformatie.arbeidsPatroon & ";" & sociaalInformatie.codeCollandAgrarisch & ";" & sociaalInformatie.gehandicaptenKorting & ";" & sociaalInformatie.nietMeenemenInSepa & ";" & sociaalInformatie.nietMeenemenOlp & ";" & sociaalInformatie.CodeRedenEindeFlexwerker & ";" & sociaalInformatie.Less & ";" & sociaalInformatie.SchriftelijkeAO & ";" & sociaalInformatie.Jaarurennorm
            Emp(43) = olpInformatie.caoCode & ";" & olpInformatie.beroepenCode & ";" & olpInformatie.aanleveringsCode & ";" & olpInformatie.olpCode & ";" & olpInformatie.verbijzonderingIkvCode & ";" & olpInformatie.redenEindeIkvCode & ";" & olpInformatie.aardIkvCode & ";" & olpInformatie.meetellen & ";" & olpInformatie.gemoedsBezwaard & ";" & olpInformatie.individueleVrijstelling & ";" & olpInformatie.soortLoonCode      'extra toegevoegd
            Fase = 3
            ErBnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            Using em As New StreamWriter(ErBnaam)
                For j = 1 To 211
                    em.Write("""" & Emp(j) & """" & Environment.NewLine)
                Next j
                em.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfEmpStam"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Always writes 100 lines, so empty or unset entries become "" lines, which read back as empty
    ''' strings.
    ''' </summary>
    Public Shared Sub SchrijfLicentieGegevens()
        Dim j As Integer
        Try
            Fase = 0
            ErBnaam = Pad & "licgeg.kop"
            Fase = 9
            Using LicUit As New StreamWriter(ErBnaam)
                For j = 1 To 100
                    LicUit.Write("""" & LicGeg(j) & """" & Environment.NewLine)
                Next j
                LicUit.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfLicentieGegevens"
            ErPres()
        End Try
    End Sub

End Class
