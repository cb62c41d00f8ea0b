' These routines turn the booking currently loaded in the shared table GeneralFunctions.SL into
' objects for a payroll statement print. Rows 1 to 19 of SL hold fixed header fields, and rows
' from 20 up to SlLaatste hold wage lines, with the code in column 1 and the amount in column 3.
' The per-employee methods append one record to lists on the objWerkNemer they receive, so the
' caller must load the wanted booking into SL first. The helper functions return strings or
' amounts derived from the same SL cells. GetTotalenAlleLooncodes reads the slip files itself,
' sums codes 100-199 over the chosen employees and periods, and then opens frm_03PrintLoonStaat.
' On an exception, each method sets ErModule and calls ErPres instead of rethrowing, so callers
' get partial or default data.
Imports SelnoDor

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one deductions record from the loaded booking, filling columns 1 to 30 from two
    ''' sources. In the first, codes 200-299 and 300-399 map directly by subtracting the base, so
    ''' code 305 adds to column 5. In the second, codes 100-199 map through the wage code table LK,
    ''' as explained below. Amounts accumulate, so several lines for the same column add up. A line
    ''' whose column falls outside 1-30 changes nothing. The record is appended even when no line
    ''' matched.
    ''' </summary>
    Private Sub GetGegevensInhoudingenWerkNemer(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim lk_loonStaatKolom As Integer = 1
        Dim lk_SLBedrag As Double
        Dim verloningsDeelstaat As Integer
        Dim sl_loonKode As Integer
        Dim sl_item As Integer
        Dim InhoudingWn As New objInhoudingenWn

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Parsing and converting back strips leading zeros, so "03" becomes "3". A non-numeric
            ' period throws into the Catch, and then no record is appended for this booking.
            InhoudingWn.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString

            ' The Do loop runs exactly twice, with bases 200 and 300. After the second pass the
            ' base becomes 400, which fails the While test.
            sl_loonKode = 200
            Do
                For sl_item = 20 To GeneralFunctions.SlLaatste
                    ' Only codes from base to base+99 qualify. Code 200 or 300 gives column 0, and
                    ' code 250 gives column 50, and neither matches any Case, so both are ignored.
                    If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) >= sl_loonKode _
                    And GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) < sl_loonKode + 100 Then

                        ' The column is the offset inside the hundred, for example 317 - 300 = 17
                        ' → inhouding17Wn.
                        lk_loonStaatKolom = GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) - sl_loonKode
                        lk_SLBedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(sl_item, 3))

                        Select Case lk_loonStaatKolom
                            Case 1
                                InhoudingWn.inhouding1Wn += lk_SLBedrag
                            Case 2
                                InhoudingWn.inhouding2Wn += lk_SLBedrag
                            Case 3
                                InhoudingWn.inhouding3Wn += lk_SLBedrag
                            Case 4
                                InhoudingWn.inhouding4Wn += lk_SLBedrag
                            Case 5
                                InhoudingWn.inhouding5Wn += lk_SLBedrag
                            Case 6
                                InhoudingWn.inhouding6Wn += lk_SLBedrag
                            Case 7
                                InhoudingWn.inhouding7Wn += lk_SLBedrag
                            Case 8
                                InhoudingWn.inhouding8Wn += lk_SLBedrag
                            Case 9
                                InhoudingWn.inhouding9Wn += lk_SLBedrag
                            Case 10
                                InhoudingWn.inhouding10Wn += lk_SLBedrag
                            Case 11
                                InhoudingWn.inhouding11Wn += lk_SLBedrag
                            Case 12
                                InhoudingWn.inhouding12Wn += lk_SLBedrag
                            Case 13
                                InhoudingWn.inhouding13Wn += lk_SLBedrag
                            Case 14
                                InhoudingWn.inhouding14Wn += lk_SLBedrag
                            Case 15
                                InhoudingWn.inhouding15Wn += lk_SLBedrag
                            Case 16
                                InhoudingWn.inhouding16Wn += lk_SLBedrag
                            Case 17
                                InhoudingWn.inhouding17Wn += lk_SLBedrag
                            Case 18
                                InhoudingWn.inhouding18Wn += lk_SLBedrag
                            Case 19
                                InhoudingWn.inhouding19Wn += lk_SLBedrag
                            Case 20
                                InhoudingWn.inhouding20Wn += lk_SLBedrag
                            Case 21
                                InhoudingWn.inhouding21Wn += lk_SLBedrag
                            Case 22
                                InhoudingWn.inhouding22Wn += lk_SLBedrag
                            Case 23
                                InhoudingWn.inhouding23Wn += lk_SLBedrag
                            Case 24
                                InhoudingWn.inhouding24Wn += lk_SLBedrag
                            Case 25
                                InhoudingWn.inhouding25Wn += lk_SLBedrag
                            Case 26
                                InhoudingWn.inhouding26Wn += lk_SLBedrag
                            Case 27
                                InhoudingWn.inhouding27Wn += lk_SLBedrag
                            Case 28
                                InhoudingWn.inhouding28Wn += lk_SLBedrag
                            Case 29
                                InhoudingWn.inhouding29Wn += lk_SLBedrag
                            Case 30
                                InhoudingWn.inhouding30Wn += lk_SLBedrag
                        End Select
                    End If
                Next
                ' The base is raised only after all rows have been scanned, so each row is
                ' examined once per base.
                sl_loonKode += 100
            Loop While sl_loonKode <= 300

            ' Loop voor looncodes 100 t/m 199
            For sl_item = 20 To GeneralFunctions.SlLaatste
                If GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) >= 100 _
                      And GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) < 200 Then

                    ' LK is indexed by code minus 100, so code 115 reads its column-7 value from
                    ' LK(7, 15).
                    verloningsDeelstaat = GeneralFunctions.ConvertToInt32(GeneralFunctions.LK(7, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) - 100))

                    ' AndAlso means the LK(4, ...) text is inspected only for values above 900.
                    ' Mid is 1-based and returns an empty string when the text is shorter than 24
                    ' characters, so a short entry fails the test rather than throwing.
                    If verloningsDeelstaat > 900 AndAlso Mid(GeneralFunctions.LK(4, GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1)) - 100), 24, 1) = "N" Then
                        ' An LK value of 903 lands in column 3. Values above 930 give columns past
                        ' 30 and are dropped by the Select Case.
                        lk_loonStaatKolom = verloningsDeelstaat - 900
                        lk_SLBedrag = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(sl_item, 3))
                        Select Case lk_loonStaatKolom
                            Case 1
                                InhoudingWn.inhouding1Wn += lk_SLBedrag
                            Case 2
                                InhoudingWn.inhouding2Wn += lk_SLBedrag
                            Case 3
                                InhoudingWn.inhouding3Wn += lk_SLBedrag
                            Case 4
                                InhoudingWn.inhouding4Wn += lk_SLBedrag
                            Case 5
                                InhoudingWn.inhouding5Wn += lk_SLBedrag
                            Case 6
                                InhoudingWn.inhouding6Wn += lk_SLBedrag
                            Case 7
                                InhoudingWn.inhouding7Wn += lk_SLBedrag
                            Case 8
                                InhoudingWn.inhouding8Wn += lk_SLBedrag
                            Case 9
                                InhoudingWn.inhouding9Wn += lk_SLBedrag
                            Case 10
                                InhoudingWn.inhouding10Wn += lk_SLBedrag
                            Case 11
                                InhoudingWn.inhouding11Wn += lk_SLBedrag
                            Case 12
                                InhoudingWn.inhouding12Wn += lk_SLBedrag
                            Case 13
                                InhoudingWn.inhouding13Wn += lk_SLBedrag
                            Case 14
                                InhoudingWn.inhouding14Wn += lk_SLBedrag
                            Case 15
                                InhoudingWn.inhouding15Wn += lk_SLBedrag
                            Case 16
                                InhoudingWn.inhouding16Wn += lk_SLBedrag
                            Case 17
                                InhoudingWn.inhouding17Wn += lk_SLBedrag
                            Case 18
                                InhoudingWn.inhouding18Wn += lk_SLBedrag
                            Case 19
                                InhoudingWn.inhouding19Wn += lk_SLBedrag
                            Case 20
                                InhoudingWn.inhouding20Wn += lk_SLBedrag
                            Case 21
                                InhoudingWn.inhouding21Wn += lk_SLBedrag
                            Case 22
                                InhoudingWn.inhouding22Wn += lk_SLBedrag
                            Case 23
                                InhoudingWn.inhouding23Wn += lk_SLBedrag
                            Case 24
                                InhoudingWn.inhouding24Wn += lk_SLBedrag
                            Case 25
                                InhoudingWn.inhouding25Wn += lk_SLBedrag
                            Case 26
                                InhoudingWn.inhouding26Wn += lk_SLBedrag
                            Case 27
                                InhoudingWn.inhouding27Wn += lk_SLBedrag
                            Case 28
                                InhoudingWn.inhouding28Wn += lk_SLBedrag
                            Case 29
                                InhoudingWn.inhouding29Wn += lk_SLBedrag
                            Case 30
                                InhoudingWn.inhouding30Wn += lk_SLBedrag
                        End Select
                    End If
                End If
            Next
            ' Only the list on the ByRef employee is changed, and it receives one record per call.
            loonStaatWerkNemer.listInhoudingenWn.Add(InhoudingWn)
        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensInhoudingenWerkNemer"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the statutory record, first from fixed header cells of SL and then by sending each
    ''' wage line to a helper for its code range. After that it derives betaald and, where
    ''' applicable, lhLoon from the accumulated fields. The flag string SL(19,2) steers the wage
    ''' bases: character 0 controls lhLoon, character 2 controls zvwLoon and character 3 controls
    ''' svwLoon. SL(15,5) &gt; 0 switches between two ways of computing betaald and lhLoon.
    ''' </summary>
    Private Sub GetGegevensLoonStaatWettelijk(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim sl_loonKode As Integer
        Dim sl_item As Integer
        Dim wettelijkeLoonStaat As New objWettelijkeLoonStaat

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            wettelijkeLoonStaat.periode = Integer.Parse(GeneralFunctions.SL(1, 2)).ToString
            wettelijkeLoonStaat.datum = GeneralFunctions.SL(1, 3)
            wettelijkeLoonStaat.numIV = GeneralFunctions.SL(5, 2)
            wettelijkeLoonStaat.dagen = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(3, 3))
            wettelijkeLoonStaat.arbeidsKorting = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(5, 1))
            wettelijkeLoonStaat.llVerlofKorting = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(14, 5))
            wettelijkeLoonStaat.tijdelijkeLoonHeffingsKorting = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(18, 4))
            ' Substring(3,1) is the fourth character. If SL(17,4) is shorter than four characters
            ' it throws, the Catch runs, and no record is appended.
            wettelijkeLoonStaat.jongGehandicapteKorting = GeneralFunctions.ConvertToJaNee(GeneralFunctions.SL(17, 4).Substring(3, 1))
            wettelijkeLoonStaat.rechtTHK = GeneralFunctions.ConvertToJaNee(GeneralFunctions.SL(17, 4).Substring(3, 1))
            wettelijkeLoonStaat.tijdelijkeLoonHeffingsKorting = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(18, 4))
            wettelijkeLoonStaat.werkBonus = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(12, 4))
            wettelijkeLoonStaat.netto = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(3, 5))
            ' Both wage bases use the same sum, SL(8,5) + SL(6,5). With SL(19,2) = "1011",
            ' characters 2 and 3 are both "1", so svwLoon and zvwLoon each receive that sum and
            ' lhLoon is also set below.
            wettelijkeLoonStaat.svwLoon = If(GeneralFunctions.SL(19, 2).Substring(3, 1) = "1", _
                GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(8, 5)) + GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(6, 5)), 0)
            wettelijkeLoonStaat.zvwLoon = If(GeneralFunctions.SL(19, 2).Substring(2, 1) = "1", _
                GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(8, 5)) + GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(6, 5)), 0)

            ' aftrekPosten is filled only when the employee field Emp(72) is "1". Otherwise this
            ' method leaves it untouched, and it still enters the betaald and lhLoon sums below.
            If GeneralFunctions.Emp(72) = "1" Then
                wettelijkeLoonStaat.aftrekPosten = BerekenAftrekPostenArtiest()
            End If

            ' When SL(15,5) > 0 the column-1 amounts are used instead of the column-5 amounts. In
            ' that same case, lhLoon is replaced again after the wage lines have been processed.
            If GeneralFunctions.SL(19, 2).Substring(0, 1) = "1" Then
                If GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(15, 5)) > 0 Then
                    wettelijkeLoonStaat.lhLoon = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(8, 1)) + GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(6, 1))
                Else
                    wettelijkeLoonStaat.lhLoon = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(8, 5)) + GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(6, 5))
                End If
            End If

            Dim loonKode As Integer
            ' The scan stops one row before SlLaatste.
            For sl_item = 20 To GeneralFunctions.SlLaatste - 1
                loonKode = GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(sl_item, 1))
                ' Each helper receives the record, the row and the code. Codes 400-699 and codes
                ' of 900 and above reach no helper, except 410 and 411, which add their amount
                ' straight into loonHeffing.
                If loonKode >= 100 And loonKode < 200 Then
                    GetWettelijkeLoonstaat100to200(wettelijkeLoonStaat, sl_item, loonKode)
                ElseIf loonKode >= 200 And loonKode < 300 Then
                    GetWettelijkeLoonstaat200to300(wettelijkeLoonStaat, sl_item, loonKode)
                ElseIf loonKode >= 300 And loonKode < 400 Then
                    GetWettelijkeLoonstaat300to400(wettelijkeLoonStaat, sl_item, loonKode)
                ElseIf loonKode >= 700 And loonKode < 800 Then
                    GetWettelijkeLoonstaat700to800(wettelijkeLoonStaat, sl_item, loonKode)
                ElseIf loonKode >= 800 And loonKode < 900 Then
                    GetWettelijkeLoonstaat800to900(wettelijkeLoonStaat, sl_item, loonKode)
                ElseIf loonKode = 410 Or loonKode = 411 Then
                    wettelijkeLoonStaat.loonHeffing += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(sl_item, 3))
                End If
            Next

            ' With loonInGeld 1000, aftrekPosten 50, loonHeffing 200 and bijdrageZvw 30, betaald
            ' is 1230 in the Else branch and 1230 - 50 = 1180 when SL(15,5) > 0.
            If GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(15, 5)) > 0 Then
                wettelijkeLoonStaat.betaald = wettelijkeLoonStaat.loonInGeld + wettelijkeLoonStaat.loonHeffing + wettelijkeLoonStaat.bijdrageZvw
            Else
                wettelijkeLoonStaat.betaald = wettelijkeLoonStaat.loonInGeld + wettelijkeLoonStaat.aftrekPosten + wettelijkeLoonStaat.loonHeffing + wettelijkeLoonStaat.bijdrageZvw
            End If

            ' This runs after the loop so that loonInGeld and loonAnders are complete. It replaces
            ' any lhLoon set above, and it sets lhLoon even when the first character of SL(19,2)
            ' is not "1".
            If GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(15, 5)) > 0 Then
                wettelijkeLoonStaat.lhLoon = wettelijkeLoonStaat.loonInGeld + wettelijkeLoonStaat.loonAnders - wettelijkeLoonStaat.aftrekPosten
            End If

            loonStaatWerkNemer.listWettelijkeLoonStaat.Add(wettelijkeLoonStaat)

        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensLoonStaatWettelijk"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Composes a text label from the characters of SL(2,1) in a fixed order, then appends ". " and
    ''' SL(19,4). Character 3 picks the colour and character 0 picks Ja or Nee. Characters 2-4
    ''' select a suffix, and characters 5-6 are appended when nonzero. For example, "10220" gives
    ''' "Groen/Ja art. " followed by SL(19,4): the 5-6 step throws on the short string but is caught
    ''' locally. The Fase values mark progress for the error report.
    ''' </summary>
    Private Function GetTabelLoonheffingKorting() As String
        Dim searchString As String
        Dim tabelArraySoort As String
        Dim getal As Integer
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Tab. Korting = SL(2,1): Sub 1-2-3 t/m 6 = Artiest  - Sub 1 = AG - Sub 5 = BH - Sub 7 = DJ
            ' Sub 1-2-3 t/m 6 = Artiest  - Sub 1 = AG - Sub 5 = BH - Sub 7 = DJ
            ' Deze andere komen uit de lk.PersGeg

            ' Belasting voor het meerdere = SL(19,2)=1----- AOW NW 1 ----- AWBZ 2 ------ WIA 3
            ' SV = 0 of 3 Netto; SV = 1 of 2 Nihiil; SV = 4 t/m 8 = Brutto; SV = 9 Nihiil
            GeneralFunctions.Fase = 10
            If GeneralFunctions.SL(2, 1).Substring(3, 1) = "2" Then
                tabelArraySoort = "Groen"
            Else
                tabelArraySoort = "Wit"
            End If

            GeneralFunctions.Fase = 20
            If GeneralFunctions.SL(2, 1).Substring(0, 1) = "1" Then
                tabelArraySoort &= "/Ja"
            Else
                tabelArraySoort &= "/Nee"
            End If

            GeneralFunctions.Fase = 30
            ' This needs at least five characters. A shorter SL(2,1) throws to the outer Catch,
            ' and the function returns "".
            searchString = GeneralFunctions.SL(2, 1).Substring(2, 3)

            Select Case searchString
                Case "220"
                    tabelArraySoort &= " art"
                Case "210"
                    tabelArraySoort &= " aan"
                Case "221"
                    tabelArraySoort &= " artb"
                Case "226"
                    tabelArraySoort &= " F"
                Case "228"
                    tabelArraySoort &= " E"
                Case "227"
                    tabelArraySoort &= " I"
                Case "226"
                    tabelArraySoort &= " L"
                Case "227"
                    tabelArraySoort &= " K"
                Case "940"
                    tabelArraySoort &= " Ano"
                Case Else
                    ' Only character 2 decides here: 5, 3, 7 and 6 add their suffix, and any other
                    ' digit adds nothing. A non-digit makes Convert.ToInt32 throw, and the
                    ' function returns "".
                    getal = Convert.ToInt32((GeneralFunctions.SL(2, 1).Substring(2, 1)))
                    If getal > 0 Then
                        Select Case getal
                            Case 5
                                tabelArraySoort &= " BH"
                            Case 3
                                tabelArraySoort &= " AG"
                            Case 7
                                tabelArraySoort &= " DJ"
                            Case 6
                                tabelArraySoort &= " C"
                        End Select
                    End If
            End Select

            GeneralFunctions.Fase = 50
            Try
                ' Val reads the leading digits, so "00" adds nothing while "05" adds " 05". The
                ' inner Try swallows the exception when SL(2,1) is shorter than seven characters,
                ' so the label is still finished.
                If Val(GeneralFunctions.SL(2, 1).Substring(5, 2)) <> 0 Then
                    tabelArraySoort = tabelArraySoort & " " & GeneralFunctions.SL(2, 1).Substring(5, 2)
                End If
            Catch ex As Exception
                ' This resets the legacy Err object so the swallowed failure leaves no error state
                ' behind.
                Err.Clear()
            End Try

            GeneralFunctions.Fase = 60
            tabelArraySoort = tabelArraySoort & ". " & GeneralFunctions.SL(19, 4)
            GetTabelLoonheffingKorting = tabelArraySoort

        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetTabelLoonheffingKorting"
            GeneralFunctions.ErPres()
            ' Any failure outside the inner Try returns an empty label after the error report.
            GetTabelLoonheffingKorting = ""
        End Try
    End Function

    ''' <summary>
    ''' Scans the wage lines for a column-5 text containing "SRCODE=". For a match, it returns that
    ''' text's last five characters, then " /", then column 4. A later match overwrites an earlier
    ''' one, so the last matching row wins. The result is "" when no row matches.
    ''' </summary>
    Private Function GetSectorPercentage() As String
        Dim tmpSectorPercentage As String
        Dim sl_item As Integer

        tmpSectorPercentage = ""

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Zoek de loonkodes van de sector premies voor de werknemer
            For sl_item = 20 To GeneralFunctions.SlLaatste
                If GeneralFunctions.SL(sl_item, 5).IndexOf("SRCODE=") <> -1 Then
                    ' A matching text holds at least the seven characters of "SRCODE=", so taking
                    ' the last five cannot fail. For example, "SRCODE=12345" gives "12345 /"
                    ' followed by column 4.
                    tmpSectorPercentage = GeneralFunctions.SL(sl_item, 5).Substring(GeneralFunctions.SL(sl_item, 5).Length - 5) & " /" & GeneralFunctions.SL(sl_item, 4)
                End If
            Next

            GetSectorPercentage = tmpSectorPercentage

        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetSectorPercentage"
            GeneralFunctions.ErPres()
            GetSectorPercentage = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns SL(4,1) as a Double, or 0 after an error report. Unlike the other helpers, it leaves
    ''' Fase and ErBnaam as they were.
    ''' </summary>
    Private Function KostprijsWerkgeversDelen() As Double
        Try
            Dim tmpKostprijsWerkgeversDelen As Double
            tmpKostprijsWerkgeversDelen = GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(4, 1))
            KostprijsWerkgeversDelen = tmpKostprijsWerkgeversDelen
        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - KostprijsWerkgeversDelen"
            GeneralFunctions.ErPres()
            KostprijsWerkgeversDelen = 0
        End Try
    End Function

    ''' <summary>
    ''' Totals codes 100-199 over the slip files of one employee or all employees, keeping only
    ''' bookings that pass the period choice. It then adds one line per described entry in the code
    ''' table to loonStaatPrint and hands the object to a new print form. The code table must be
    ''' read first, because the final loop reads LK. After a successful run this form is hidden and
    ''' the print form is shown without blocking.
    ''' </summary>
    Private Sub GetTotalenAlleLooncodes(ByRef loonStaatPrint As objLoonStaatPrint)
        Try
            'lees Loon kodes tabel
            GeneralFunctions.LeesLoonKode(GeneralFunctions.WgNr)

            ' bedragTotaal: per wage code 100 to 199 the amounts booked in the chosen periods, on
            ' the slips of the chosen employee or of all employees.
            Dim bedragen(99) As Double
            ' Employee numbers come from the first four characters of each EmpDex entry, or from
            ' the current EmpNr when not all employees are selected.
            Dim empNrs As New List(Of String)
            If alleWerkNemers Then
                For m As Integer = 1 To GeneralFunctions.EmpLaatste
                    empNrs.Add(GeneralFunctions.EmpDex(m).Substring(0, 4))
                Next
            Else
                empNrs.Add(GeneralFunctions.EmpNr)
            End If
            For Each nr As String In empNrs
                ' The booking index restarts for each employee, so the bookings of each slip file
                ' are read from 1.
                Dim ix As Integer = 0
                ' An employee whose slip file cannot be read is skipped without an error.
                If GeneralFunctions.LeesSlipFile(GeneralFunctions.WgNr, nr) Then
                    ' The loop ends only when BoeknEind becomes true, which happens here when the
                    ' "LEEG" marker is reached.
                    Do Until GeneralFunctions.BoeknEind
                        ix += 1
                        GeneralFunctions.LeesBoeking(ix)
                        If GeneralFunctions.SL(1, 1) = "LEEG" Then
                            GeneralFunctions.BoeknEind = True
                        ElseIf Not LSperiodeKeuze OrElse PeriodeCheck() Then
                            For i As Integer = 20 To GeneralFunctions.SlLaatste - 1
                                Dim lc As Integer = GeneralFunctions.ConvertToInt32(GeneralFunctions.SL(i, 1))
                                ' Code 137 adds its amount to bedragen(37). Other codes are
                                ' ignored.
                                If lc >= 100 And lc < 200 Then bedragen(lc - 100) += GeneralFunctions.ConvertToDouble(GeneralFunctions.SL(i, 3))
                            Next
                        End If
                    Loop
                End If
            Next

            Dim alleLooncodesTotalen As objAlleLoonCodesTotalen
            For lk_nr As Integer = 0 To 99
                ' Only table entries with a description are printed. Such an entry appears even
                ' when its total is 0, while amounts on codes without a description are dropped.
                If GeneralFunctions.LK(2, lk_nr).Trim.Length <> 0 Then
                    alleLooncodesTotalen = New objAlleLoonCodesTotalen
                    ' The table entry is shifted back into the 100-199 range of the wage codes.
                    alleLooncodesTotalen.code = GeneralFunctions.LK(1, lk_nr) + 100
                    alleLooncodesTotalen.omschrijving = GeneralFunctions.LK(2, lk_nr).Trim
                    alleLooncodesTotalen.bedragTotaal = bedragen(lk_nr)
                    loonStaatPrint.listAlleLoonCodesTotalen.Add(alleLooncodesTotalen)
                End If
            Next

            Dim formPrint As New frm_03PrintLoonStaat
            formPrint.SetLoonStaatPrint = loonStaatPrint

            ' The progress bar is filled before the print form opens. Then the cursor and button
            ' text are reset, and this form and its bar are hidden.
            ProgressBar1.Value = ProgressBar1.Maximum
            formPrint.Show()

            Me.Cursor = Cursors.Default
            cmd_Printen.Text = "Printen"
            Me.Visible = False
            ProgressBar1.Visible = False

        Catch ex As Exception
            'Vangnet
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetTotalenAlleLooncodes"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the reservation column headers: a fixed "Per" for the period column, then column 2 of
    ''' ResStam rows 1 to 9 in order. Only members of the passed object are set.
    ''' </summary>
    Private Sub GetReserveringHeaders(ByRef headers As objReserveringHeaders)
        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            headers.periodeHeader = "Per"
            headers.reserveringHeader1 = GeneralFunctions.ResStam(1, 2)
            headers.reserveringHeader2 = GeneralFunctions.ResStam(2, 2)
            headers.reserveringHeader3 = GeneralFunctions.ResStam(3, 2)
            headers.reserveringHeader4 = GeneralFunctions.ResStam(4, 2)
            headers.reserveringHeader5 = GeneralFunctions.ResStam(5, 2)
            headers.reserveringHeader6 = GeneralFunctions.ResStam(6, 2)
            headers.reserveringHeader7 = GeneralFunctions.ResStam(7, 2)
            headers.reserveringHeader8 = GeneralFunctions.ResStam(8, 2)
            headers.reserveringHeader9 = GeneralFunctions.ResStam(9, 2)

        Catch ex As Exception
            GeneralFunctions.ErModule = "LoonStaat - frm_03KeuzePeriode - GetReserveringHeaders"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
