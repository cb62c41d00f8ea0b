' Collects payroll statement data for the chosen period. GetGegevensAlleWerkNemers walks the
' employee index, loads each employee's master record, and adds a new objWerkNemer to the print
' object. It then hands that employee to VoorElkeSlip and adds the per-employee arrays into
' per-employee and employer-wide totals. GetCumulatievenBegin turns opening cumulative amounts
' from the loaded Emp record into "Begin" rows for each enabled block. All methods share
' module-level state: Fase and ErBnaam, the total arrays, the block flags and kolomTotalenGeteld.
' Errors are caught, named in ErModule and passed to ErPres rather than rethrown.
Option Explicit On

Imports SelnoDor

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to zero for each employee just before VoorElkeSlip runs. If it is still zero
    ''' afterwards, column 36 of that employee is left out of both the employee and employer totals.
    ''' </summary>
    Public partTimeFactorTeller As Integer

    ''' <summary>
    ''' Appends one row with periode "Begin" to each list whose block flag is set, reading the
    ''' amounts from Emp, so Emp must already hold this employee's data. The passed object is never
    ''' replaced; only its lists grow.
    ''' </summary>
    Private Sub GetCumulatievenBegin(ByRef loonStaatWerkNemer As LS_LoonStaat.objWerkNemer)
        Dim wettelijkeLoonStaat As objWettelijkeLoonStaat
        Dim inhoudingenWg As objInhoudingenWg
        Dim inhoudingenWn As objInhoudingenWn
        Dim diversen As objLoonStaatDiversen
        Dim loonCodes As obj10LoonCodes
        Dim indexZvwNummer As Integer
        Try

            Fase = 0
            ErBnaam = ""

            ' GetZvwNummer gives the 1-based number of the first matching contribution block in
            ' WG, or 0 when none matches.
            indexZvwNummer = GetZvwNummer()

            'wettelijke loonstaat
            If blokLoonStaatWettelijk Or blokLoonStaatLogiSal Then
                wettelijkeLoonStaat = New objWettelijkeLoonStaat

                wettelijkeLoonStaat.periode = "Begin"
                wettelijkeLoonStaat.dagen = ConvertToDouble(Emp(107))
                wettelijkeLoonStaat.loonInGeld = ConvertToDouble(Emp(121))
                wettelijkeLoonStaat.loonGewoon = ConvertToDouble(Emp(121))
                wettelijkeLoonStaat.loonAnders = ConvertToDouble(Emp(171))
                ' The SV and loonheffing wages each add two Emp fields together, while zvwLoon
                ' comes from a single field.
                wettelijkeLoonStaat.svwLoon = ConvertToDouble(Emp(127)) + ConvertToDouble(Emp(177))
                wettelijkeLoonStaat.zvwLoon = ConvertToDouble(Emp(126))
                wettelijkeLoonStaat.lhLoon = ConvertToDouble(Emp(125)) + ConvertToDouble(Emp(175))
                wettelijkeLoonStaat.arbeidsKorting = ConvertToDouble(Emp(110))
                wettelijkeLoonStaat.grondSlagLoon = ConvertToDouble(Emp(121))
                wettelijkeLoonStaat.loonHeffing = ConvertToDouble(Emp(102))
                wettelijkeLoonStaat.netto = ConvertToDouble(Emp(130))
                wettelijkeLoonStaat.arbeidsKorting = ConvertToDouble(Emp(110))

                ' Fase records the stage reached; it is reset to 0 on entry to each method in this
                ' class.
                Fase = 655

                'use for values in lines bottom of table loonstaat
                'betaalde bedragen
                If Val(Emp(72)) = 1 Then
                    wettelijkeLoonStaat.betaald = wettelijkeLoonStaat.loonInGeld + wettelijkeLoonStaat.loonHeffing + wettelijkeLoonStaat.bijdrageZvw


                Else
                    wettelijkeLoonStaat.betaald = wettelijkeLoonStaat.loonInGeld + wettelijkeLoonStaat.aftrekPosten + wettelijkeLoonStaat.loonHeffing + wettelijkeLoonStaat.bijdrageZvw

                End If

                loonStaatWerkNemer.listWettelijkeLoonStaat.Add(wettelijkeLoonStaat)
            End If

            'werknemers inhoudingen
            If blokInhoudingenWg Then
                inhoudingenWg = New objInhoudingenWg

                inhoudingenWg.periode = "Begin"
                ' Deduction n of this block comes from Emp(130 + n), so the 30 deductions occupy
                ' Emp(131) to Emp(160).
                inhoudingenWg.inhouding1Wg = ConvertToDouble(Emp(131))
                inhoudingenWg.inhouding2Wg = ConvertToDouble(Emp(132))
                inhoudingenWg.inhouding3Wg = ConvertToDouble(Emp(133))
                inhoudingenWg.inhouding4Wg = ConvertToDouble(Emp(134))
                inhoudingenWg.inhouding5Wg = ConvertToDouble(Emp(135))
                inhoudingenWg.inhouding6Wg = ConvertToDouble(Emp(136))
                inhoudingenWg.inhouding7Wg = ConvertToDouble(Emp(137))
                inhoudingenWg.inhouding8Wg = ConvertToDouble(Emp(138))
                inhoudingenWg.inhouding9Wg = ConvertToDouble(Emp(139))
                inhoudingenWg.inhouding10Wg = ConvertToDouble(Emp(140))
                inhoudingenWg.inhouding11Wg = ConvertToDouble(Emp(141))
                inhoudingenWg.inhouding12Wg = ConvertToDouble(Emp(142))
                inhoudingenWg.inhouding13Wg = ConvertToDouble(Emp(143))
                inhoudingenWg.inhouding14Wg = ConvertToDouble(Emp(144))
                inhoudingenWg.inhouding15Wg = ConvertToDouble(Emp(145))
                inhoudingenWg.inhouding16Wg = ConvertToDouble(Emp(146))
                inhoudingenWg.inhouding17Wg = ConvertToDouble(Emp(147))
                inhoudingenWg.inhouding18Wg = ConvertToDouble(Emp(148))
                inhoudingenWg.inhouding19Wg = ConvertToDouble(Emp(149))
                inhoudingenWg.inhouding20Wg = ConvertToDouble(Emp(150))
                inhoudingenWg.inhouding21Wg = ConvertToDouble(Emp(151))
                inhoudingenWg.inhouding22Wg = ConvertToDouble(Emp(152))
                inhoudingenWg.inhouding23Wg = ConvertToDouble(Emp(153))
                inhoudingenWg.inhouding24Wg = ConvertToDouble(Emp(154))
                inhoudingenWg.inhouding25Wg = ConvertToDouble(Emp(155))
                inhoudingenWg.inhouding26Wg = ConvertToDouble(Emp(156))
                inhoudingenWg.inhouding27Wg = ConvertToDouble(Emp(157))
                inhoudingenWg.inhouding28Wg = ConvertToDouble(Emp(158))
                inhoudingenWg.inhouding29Wg = ConvertToDouble(Emp(159))
                inhoudingenWg.inhouding30Wg = ConvertToDouble(Emp(160))

                loonStaatWerkNemer.listInhoudingenWg.Add(inhoudingenWg)
            End If

            'werkgever inhoudingen
            If blokInhoudingenWn Then
                inhoudingenWn = New objInhoudingenWn

                inhoudingenWn.periode = "Begin"

                ' Deduction n of this block comes from Emp(180 + n), covering Emp(181) to
                ' Emp(210).
                inhoudingenWn.inhouding1Wn = ConvertToDouble(Emp(181))
                inhoudingenWn.inhouding2Wn = ConvertToDouble(Emp(182))
                inhoudingenWn.inhouding3Wn = ConvertToDouble(Emp(183))
                inhoudingenWn.inhouding4Wn = ConvertToDouble(Emp(184))
                inhoudingenWn.inhouding5Wn = ConvertToDouble(Emp(185))
                inhoudingenWn.inhouding6Wn = ConvertToDouble(Emp(186))
                inhoudingenWn.inhouding7Wn = ConvertToDouble(Emp(187))
                inhoudingenWn.inhouding8Wn = ConvertToDouble(Emp(188))
                inhoudingenWn.inhouding9Wn = ConvertToDouble(Emp(189))
                inhoudingenWn.inhouding10Wn = ConvertToDouble(Emp(190))
                inhoudingenWn.inhouding11Wn = ConvertToDouble(Emp(191))
                inhoudingenWn.inhouding12Wn = ConvertToDouble(Emp(192))
                inhoudingenWn.inhouding13Wn = ConvertToDouble(Emp(193))
                inhoudingenWn.inhouding14Wn = ConvertToDouble(Emp(194))
                inhoudingenWn.inhouding15Wn = ConvertToDouble(Emp(195))
                inhoudingenWn.inhouding16Wn = ConvertToDouble(Emp(196))
                inhoudingenWn.inhouding17Wn = ConvertToDouble(Emp(197))
                inhoudingenWn.inhouding18Wn = ConvertToDouble(Emp(198))
                inhoudingenWn.inhouding19Wn = ConvertToDouble(Emp(199))
                inhoudingenWn.inhouding20Wn = ConvertToDouble(Emp(200))
                inhoudingenWn.inhouding21Wn = ConvertToDouble(Emp(201))
                inhoudingenWn.inhouding22Wn = ConvertToDouble(Emp(202))
                inhoudingenWn.inhouding23Wn = ConvertToDouble(Emp(203))
                inhoudingenWn.inhouding24Wn = ConvertToDouble(Emp(204))
                inhoudingenWn.inhouding25Wn = ConvertToDouble(Emp(205))
                inhoudingenWn.inhouding26Wn = ConvertToDouble(Emp(206))
                inhoudingenWn.inhouding27Wn = ConvertToDouble(Emp(207))
                inhoudingenWn.inhouding28Wn = ConvertToDouble(Emp(208))
                inhoudingenWn.inhouding29Wn = ConvertToDouble(Emp(209))
                inhoudingenWn.inhouding30Wn = ConvertToDouble(Emp(210))

                loonStaatWerkNemer.listInhoudingenWn.Add(inhoudingenWn)
            End If

            'diversen
            If blokDiversen Then
                ' The diversen and looncodes "Begin" rows carry only their periode; no amounts are
                ' set on them here.
                diversen = New objLoonStaatDiversen

                diversen.periode = "Begin"

                loonStaatWerkNemer.listDiversen.Add(diversen)
            End If

            'LoonCodes
            If blokLoonCodes Then
                loonCodes = New obj10LoonCodes
                loonCodes.periode = "Begin"
                loonStaatWerkNemer.listLoonCodes.Add(loonCodes)
            End If

            'Reserveringen
            If blokReserveringen Then
                ' Reservations are built by GetCumulatievenReserveringenOpbouw on the same
                ' employee object instead of a row filled here.
                GetCumulatievenReserveringenOpbouw(loonStaatWerkNemer)
            End If
        Catch ex As Exception
            ' Rows added before an exception stay in the lists, because the error is reported and
            ' not rethrown.
            ErModule = "LoonStaat-frm_03KeuzePeriode-GetCumulatievenBegin"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Grand totals are cleared once before the loop and per-employee buffers once per employee.
    ''' kolomTotalen and the reservation grand totals are not cleared here; kolomTotalenGeteld keeps
    ''' them from being counted twice on a later call.
    ''' </summary>
    Private Sub GetGegevensAlleWerkNemers(ByRef loonStaatPrint As LS_LoonStaat.objLoonStaatPrint)
        Dim loonStaatWerkNemer As LS_LoonStaat.objWerkNemer
        Dim m As Integer
        Dim w As Integer

        Dim intI As Integer
        Dim intJ As Integer
        Dim intK As Integer
        Dim intL As Integer
        Dim intM As Integer
        Dim intN As Integer
        Dim intO As Integer

        Try
            Fase = 0
            ErBnaam = ""

            Array.Clear(werknemersTotalen, 0, 710071)
            Array.Clear(InhoudingenTotalen, 0, 710071)
            Array.Clear(looncodesWerkNemersTotalen, 0, looncodesWerkNemersTotalen.Length)

            'netto naar werknemer en werkgever, waarbij werkgever als alternatief
            Array.Clear(werkgeverEindTotalen, 0, 11)
            'loonstaat Werkgever
            Array.Clear(werkgeverTotalen, 0, 71)
            Array.Clear(inhoudingWgTotalen, 0, 71)

            ' EmpDex is read from index 1. When EmpLaatste is below 1 the loop is skipped, but the
            ' column totals below still run.
            For m = 1 To EmpLaatste

                ' Capped at Maximum because setting a WinForms ProgressBar Value above Maximum
                ' throws.
                If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1

                'loonstaat Werknemer
                Array.Clear(werknemerTotalen, 0, 71)

                'invullen nummer en naam in loonstaat

                Array.Clear(inhoudingTotalen, 0, 71)

                Array.Clear(looncodesWerkNemerTotalen, 0, 11)

                ' The reservation buffers and their counts are per employee, so they are emptied
                ' before each employee's slips are processed.
                Array.Clear(reserveringenIn, 0, 1010)
                Array.Clear(reserveringenUit, 0, 1010)
                reserveringenInAantal = 0
                reserveringenUitAantal = 0

                partTimeFactorTeller = 0


                Fase = 4

                'werknemer Key
                EmpNr = EmpDex(m).Substring(0, 4)
                ' EmpNr is the first four characters of the index entry, and EmpNaam is the whole
                ' entry. Example: "0012 Jansen" gives nummer "0012", and Substring(5) skips the
                ' separator to give achterNaam "Jansen". An entry of exactly four characters gets
                ' an empty achterNaam.
                EmpNaam = EmpDex(m)
                ' Runs after EmpNr is set and before Emp(37) is read for the employee code below.
                LeesEmpStam()

                loonStaatWerkNemer = New LS_LoonStaat.objWerkNemer
                loonStaatWerkNemer.nummer = EmpNr
                loonStaatWerkNemer.volledigeNaam = EmpNaam
                loonStaatWerkNemer.achterNaam = If(EmpNaam.Length = 4,
                                                   "",
                                                   EmpNaam.Substring(5))
                ' The code is the fixed prefix "NumIV " followed by Emp(37) with surrounding
                ' spaces removed.
                loonStaatWerkNemer.code = "NumIV " & Emp(37).Trim()
                loonStaatPrint.listLoonStaatWerknemer.Add(loonStaatWerkNemer)

                Fase = 6
                ' Everything after this call adds werknemerTotalen, inhoudingTotalen and
                ' looncodesWerkNemerTotalen into totals for this employee.
                VoorElkeSlip(loonStaatWerkNemer, loonStaatPrint.loonCodeHeaders)

                Fase = 10

                For w = 1 To 70
                    ' The numeric employee number is the row index, so "0012" lands in row 12. A
                    ' non-numeric number throws, and the catch then ends the whole employee loop.
                    ' Deductions use indexes 1 to 70; index 0 is never added.
                    InhoudingenTotalen(Convert.ToInt32(EmpNr), w) += inhoudingTotalen(w)
                    inhoudingWgTotalen(w) += inhoudingTotalen(w)
                Next

                Fase = 101
                ' Columns 0 to 35 and 37 to 70 are added unchanged; column 36 is handled on its
                ' own below.
                For intI = 0 To 35
                    werknemersTotalen(Convert.ToInt32(EmpNr), intI) += werknemerTotalen(intI)
                    werkgeverTotalen(intI) += werknemerTotalen(intI)
                Next

                'dit om de werknemers uren te corrigeren voor part time
                Fase = 102
                ' Column 36 is averaged over the part-time counter. Example: 480 with a counter of
                ' 3 adds 160 to both the employee and employer totals.
                If partTimeFactorTeller > 0 Then
                    werknemersTotalen(Convert.ToInt32(EmpNr), 36) += werknemerTotalen(36) / partTimeFactorTeller
                    werkgeverTotalen(36) += werknemerTotalen(36) / partTimeFactorTeller
                End If


                Fase = 103
                For intJ = 37 To 70
                    werknemersTotalen(Convert.ToInt32(EmpNr), intJ) += werknemerTotalen(intJ)
                    werkgeverTotalen(intJ) += werknemerTotalen(intJ)
                Next


                ' Per-employee statement columns are added only on the first run, before the grand
                ' totals are marked as counted.
                If Not kolomTotalenGeteld Then
                    Fase = 11
                    'loonstaat wettelijke loonstaat (beter zou zijn aparte tabel)
                    If blokLoonStaatWettelijk Then
                        For intK = 1 To 20    'kolommen
                            ' kolomTotalen is indexed column first, employee number second. Row 0
                            ' is kept for the grand total built after the loop.
                            kolomTotalen(intK, Convert.ToInt32(EmpNr)) += Kolom(intK, 0)
                        Next
                    End If

                End If

                Fase = 12
                'loonstaat looncodes (10 looncodes)
                If blokLoonCodes Then
                    ' Only the 10 wage codes, indexes 1 to 10, feed both the employee rows and the
                    ' employer end totals.
                    For intK = 1 To 10    'looncodes
                        looncodesWerkNemersTotalen(Convert.ToInt32(EmpNr), intK) += looncodesWerkNemerTotalen(intK)
                        werkgeverEindTotalen(intK) += looncodesWerkNemerTotalen(intK)
                    Next
                End If
            Next

            ' Runs once per kolomTotalenGeteld state. Row 0 of each of the 20 columns receives the
            ' sum of rows 1 to 10000, so only employee numbers in that range reach the grand
            ' total.
            If Not kolomTotalenGeteld Then
                'cumulatieve totalen
                For intL = 1 To 10000
                    For intM = 1 To 20
                        kolomTotalen(intM, 0) += kolomTotalen(intM, intL)
                    Next
                Next

                'Reserveringen
                'blokken
                If blokReserveringen Then
                    For intN = 1 To 9  '9 reserveringctypes (getal 9 nog invoerbaar maken)
                        For intO = 1 To 10000
                            ' Each of the 9 reservation types gathers its employer amounts over
                            ' employee rows 1 to 10000.
                            reserveringenTotalenWg(intN) += reserveringenWgTotaal(intO, intN)

                        Next

                    Next
                End If

                ' Setting the flag stops both the per-employee column adds and these sums on later
                ' calls, since none of these arrays is cleared here.
                kolomTotalenGeteld = True

            End If

        Catch ex As Exception
            ' Totals already added before the failure are kept as they stand.
            ErModule = "LoonStaat-frm_03KeuzePeriode-GetGegevensAlleWerkNemers"
            ErPres()

        End Try

    End Sub

    'Zoek het Zvwnummer om alleen eerste slip te rapporteren
    Private Function GetZvwNummer() As Integer
        ' result counts the 30-field blocks in WG from 1 upward, so the returned number identifies
        ' the block, not a WG index.
        Dim result As Integer
        Dim Teller As Integer
        Try
            Fase = 0
            ErBnaam = ""

            ' Blocks start at WG(50), WG(80) and so on up to WG(920), which is 30 blocks. A block
            ' matches when its second field is "J" and its third contains "WNSZVW*". Example: the
            ' first match at Teller = 110 returns 3.
            For Teller = 50 To 920 Step 30
                result += 1
                If WG(Teller + 2).IndexOf("WNSZVW*") <> -1 And WG(Teller + 1) = "J" Then
                    Return result
                End If
            Next

            Return 0

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-GetZvwNummer"
            ErPres()
            ' An exception is reported and then treated like no match, returning 0.
            Return 0

        End Try


    End Function

End Class
