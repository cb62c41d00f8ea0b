' Appends a summary row to each payroll block list of one employee by adding up every numeric
' field over the period rows already in that list. Each block runs only when its flag on
' LoonStaatGeneral is set and its list is not empty. The reservations block adds three rows: an
' opbouw total, a vrijval total labelled "Tot1", and a "Tot2" row that combines the two. The loops
' sum every item in a list, so this must run once, after the period rows are filled; a second call
' would count the earlier total rows into the new ones. Any exception is caught and reported
' through ErPres, with ErModule naming this method.
Imports SelnoDor
Imports SelnoDor.GeneralFunctions
Imports SelnoDor.SharedSubs
Imports SelnoDor.DataTypes
Imports SelnoDor.Enums
Imports SelnoDor.ReportsLoon

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

#Region " Funtions to calculate TOTALS"

    ''' <summary>
    ''' Works on the lists held by the passed employee object and extends them in place; nothing is
    ''' returned. Each block's total row is appended as the new last element, after the period rows.
    ''' </summary>
    Private Sub GetCumulatievenEind(ByRef LoonStaatWerkNemer As objWerkNemer)
        Try
            ' If an exception escapes a block, Fase still holds the last value set. That value is
            ' 0 unless the loon-code loop was reached, where it becomes 671.
            Fase = 0
            ErBnaam = ""

            'Berekening: totalen Blok: Wettelijk or Business objLoonstaat en objLoonstaat trappen 
            If (LoonStaatGeneral.blokLoonStaatWettelijk = True Or LoonStaatGeneral.blokLoonStaatLogiSal = True) And Not LoonStaatWerkNemer.listWettelijkeLoonStaat.Count = 0 Then
                ' The new object is the accumulator: each field starts from its initial value and
                ' gains every period row's value in turn.
                Dim objPeriodiekTOT As New objWettelijkeLoonStaat
                Dim objLsCurrent As objWettelijkeLoonStaat

                ' The label sets the summary row apart from the period rows, which carry their own
                ' periode text.
                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren
                For Each objLsCurrent In LoonStaatWerkNemer.listWettelijkeLoonStaat
                    ' Each field is summed on its own. For example, loonInGeld values of 1000,
                    ' 1000 and 1200 over three periods give 3200 on the total row.
                    objPeriodiekTOT.loonInGeld += objLsCurrent.loonInGeld
                    objPeriodiekTOT.loonAnders += objLsCurrent.loonAnders
                    objPeriodiekTOT.loonGewoon += objLsCurrent.loonGewoon
                    objPeriodiekTOT.loonBijzonder += objLsCurrent.loonBijzonder
                    objPeriodiekTOT.aftrekPosten += objLsCurrent.aftrekPosten
                    objPeriodiekTOT.svwLoon += objLsCurrent.svwLoon
                    objPeriodiekTOT.zvwLoon += objLsCurrent.zvwLoon
                    objPeriodiekTOT.lhLoon += objLsCurrent.lhLoon
                    objPeriodiekTOT.loonHeffing += objLsCurrent.loonHeffing
                    objPeriodiekTOT.bijdrageZvw += objLsCurrent.bijdrageZvw
                    objPeriodiekTOT.betaald += objLsCurrent.betaald
                    objPeriodiekTOT.netto += objLsCurrent.netto
                    objPeriodiekTOT.arbeidsKorting += objLsCurrent.arbeidsKorting
                    objPeriodiekTOT.llVerlofKorting += objLsCurrent.llVerlofKorting
                    objPeriodiekTOT.tijdelijkeLoonHeffingsKorting += objLsCurrent.tijdelijkeLoonHeffingsKorting
                    objPeriodiekTOT.werkBonus += objLsCurrent.werkBonus
                    ' Days are summed over all periods as well, so the total row shows the
                    ' combined day count rather than a single period's days.
                    objPeriodiekTOT.dagen += objLsCurrent.dagen
                    objPeriodiekTOT.grondSlagLoon += objLsCurrent.grondSlagLoon

                    'Met inhouding
                    objPeriodiekTOT.overig += objLsCurrent.overig

                    ' inhouding is accumulated in the same pass, next to overig, so both reach the
                    ' total row.
                    objPeriodiekTOT.inhouding += objLsCurrent.inhouding
                Next
                ' The row is added only after the loop has finished, so the new total is never
                ' counted into its own sum.
                LoonStaatWerkNemer.listWettelijkeLoonStaat.Add(objPeriodiekTOT)
            End If

            'Berekening: totalen Blok: Inhoudingen Wg
            If LoonStaatGeneral.blokInhoudingenWg = True And Not LoonStaatWerkNemer.listInhoudingenWg.Count = 0 Then
                ' Same pattern for the employer deductions block: thirty numbered fields, each
                ' summed over all period rows into a fresh "Totaal" object.
                Dim objPeriodiekTOT As New objInhoudingenWg
                Dim objInhWgCurrent As objInhoudingenWg

                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren
                For Each objInhWgCurrent In LoonStaatWerkNemer.listInhoudingenWg
                    ' Field N of the total is the sum of field N over every row. For example,
                    ' inhouding1Wg values of 10 and 15 give 25; the numbered fields never mix.
                    objPeriodiekTOT.inhouding1Wg += objInhWgCurrent.inhouding1Wg
                    objPeriodiekTOT.inhouding2Wg += objInhWgCurrent.inhouding2Wg
                    objPeriodiekTOT.inhouding3Wg += objInhWgCurrent.inhouding3Wg
                    objPeriodiekTOT.inhouding4Wg += objInhWgCurrent.inhouding4Wg
                    objPeriodiekTOT.inhouding5Wg += objInhWgCurrent.inhouding5Wg
                    objPeriodiekTOT.inhouding6Wg += objInhWgCurrent.inhouding6Wg
                    objPeriodiekTOT.inhouding7Wg += objInhWgCurrent.inhouding7Wg
                    objPeriodiekTOT.inhouding8Wg += objInhWgCurrent.inhouding8Wg
                    objPeriodiekTOT.inhouding9Wg += objInhWgCurrent.inhouding9Wg
                    objPeriodiekTOT.inhouding10Wg += objInhWgCurrent.inhouding10Wg
                    objPeriodiekTOT.inhouding11Wg += objInhWgCurrent.inhouding11Wg
                    objPeriodiekTOT.inhouding12Wg += objInhWgCurrent.inhouding12Wg
                    objPeriodiekTOT.inhouding13Wg += objInhWgCurrent.inhouding13Wg
                    objPeriodiekTOT.inhouding14Wg += objInhWgCurrent.inhouding14Wg
                    objPeriodiekTOT.inhouding15Wg += objInhWgCurrent.inhouding15Wg
                    objPeriodiekTOT.inhouding16Wg += objInhWgCurrent.inhouding16Wg
                    objPeriodiekTOT.inhouding17Wg += objInhWgCurrent.inhouding17Wg
                    objPeriodiekTOT.inhouding18Wg += objInhWgCurrent.inhouding18Wg
                    objPeriodiekTOT.inhouding19Wg += objInhWgCurrent.inhouding19Wg
                    objPeriodiekTOT.inhouding20Wg += objInhWgCurrent.inhouding20Wg
                    objPeriodiekTOT.inhouding21Wg += objInhWgCurrent.inhouding21Wg
                    objPeriodiekTOT.inhouding22Wg += objInhWgCurrent.inhouding22Wg
                    objPeriodiekTOT.inhouding23Wg += objInhWgCurrent.inhouding23Wg
                    objPeriodiekTOT.inhouding24Wg += objInhWgCurrent.inhouding24Wg
                    objPeriodiekTOT.inhouding25Wg += objInhWgCurrent.inhouding25Wg
                    objPeriodiekTOT.inhouding26Wg += objInhWgCurrent.inhouding26Wg
                    objPeriodiekTOT.inhouding27Wg += objInhWgCurrent.inhouding27Wg
                    objPeriodiekTOT.inhouding28Wg += objInhWgCurrent.inhouding28Wg
                    objPeriodiekTOT.inhouding29Wg += objInhWgCurrent.inhouding29Wg
                    objPeriodiekTOT.inhouding30Wg += objInhWgCurrent.inhouding30Wg
                Next
                ' Appended after its loop, so the Wg total becomes the last row of
                ' listInhoudingenWg.
                LoonStaatWerkNemer.listInhoudingenWg.Add(objPeriodiekTOT)
            End If

            'Berekening: totalen Blok: Inhoudingen Wn
            If LoonStaatGeneral.blokInhoudingenWn = True And Not LoonStaatWerkNemer.listInhoudingenWn.Count = 0 Then
                ' Mirror of the Wg block for the employee deductions, with the same thirty
                ' numbered fields and the same empty-list guard.
                Dim objPeriodiekTOT As New objInhoudingenWn
                Dim objInhWnCurrent As objInhoudingenWn

                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren
                For Each objInhWnCurrent In LoonStaatWerkNemer.listInhoudingenWn
                    ' Summed position by position exactly like the Wg fields, so a maintainer
                    ' changing one block should keep the other in step.
                    objPeriodiekTOT.inhouding1Wn += objInhWnCurrent.inhouding1Wn
                    objPeriodiekTOT.inhouding2Wn += objInhWnCurrent.inhouding2Wn
                    objPeriodiekTOT.inhouding3Wn += objInhWnCurrent.inhouding3Wn
                    objPeriodiekTOT.inhouding4Wn += objInhWnCurrent.inhouding4Wn
                    objPeriodiekTOT.inhouding5Wn += objInhWnCurrent.inhouding5Wn
                    objPeriodiekTOT.inhouding6Wn += objInhWnCurrent.inhouding6Wn
                    objPeriodiekTOT.inhouding7Wn += objInhWnCurrent.inhouding7Wn
                    objPeriodiekTOT.inhouding8Wn += objInhWnCurrent.inhouding8Wn
                    objPeriodiekTOT.inhouding9Wn += objInhWnCurrent.inhouding9Wn
                    objPeriodiekTOT.inhouding10Wn += objInhWnCurrent.inhouding10Wn
                    objPeriodiekTOT.inhouding11Wn += objInhWnCurrent.inhouding11Wn
                    objPeriodiekTOT.inhouding12Wn += objInhWnCurrent.inhouding12Wn
                    objPeriodiekTOT.inhouding13Wn += objInhWnCurrent.inhouding13Wn
                    objPeriodiekTOT.inhouding14Wn += objInhWnCurrent.inhouding14Wn
                    objPeriodiekTOT.inhouding15Wn += objInhWnCurrent.inhouding15Wn
                    objPeriodiekTOT.inhouding16Wn += objInhWnCurrent.inhouding16Wn
                    objPeriodiekTOT.inhouding17Wn += objInhWnCurrent.inhouding17Wn
                    objPeriodiekTOT.inhouding18Wn += objInhWnCurrent.inhouding18Wn
                    objPeriodiekTOT.inhouding19Wn += objInhWnCurrent.inhouding19Wn
                    objPeriodiekTOT.inhouding20Wn += objInhWnCurrent.inhouding20Wn
                    objPeriodiekTOT.inhouding21Wn += objInhWnCurrent.inhouding21Wn
                    objPeriodiekTOT.inhouding22Wn += objInhWnCurrent.inhouding22Wn
                    objPeriodiekTOT.inhouding23Wn += objInhWnCurrent.inhouding23Wn
                    objPeriodiekTOT.inhouding24Wn += objInhWnCurrent.inhouding24Wn
                    objPeriodiekTOT.inhouding25Wn += objInhWnCurrent.inhouding25Wn
                    objPeriodiekTOT.inhouding26Wn += objInhWnCurrent.inhouding26Wn
                    objPeriodiekTOT.inhouding27Wn += objInhWnCurrent.inhouding27Wn
                    objPeriodiekTOT.inhouding28Wn += objInhWnCurrent.inhouding28Wn
                    objPeriodiekTOT.inhouding29Wn += objInhWnCurrent.inhouding29Wn
                    objPeriodiekTOT.inhouding30Wn += objInhWnCurrent.inhouding30Wn
                Next
                ' The Wn total is appended as the last row, after the loop ends.
                LoonStaatWerkNemer.listInhoudingenWn.Add(objPeriodiekTOT)
            End If

            'Berekening: totalen Blok: Diversen
            If LoonStaatGeneral.blokDiversen = True And Not LoonStaatWerkNemer.listDiversen.Count = 0 Then
                ' The diversen block totals six fields: sick days, cost price, hours, norm hours,
                ' overtime and llverlofKorting.
                Dim objPeriodiekTOT As New objLoonStaatDiversen
                Dim objDiversCurrent As objLoonStaatDiversen

                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren
                For Each objDiversCurrent In LoonStaatWerkNemer.listDiversen
                    ' Hours and days are summed plainly. For example, ziekteDagen of 2 and 3 in
                    ' two periods give 5 on the total row.
                    objPeriodiekTOT.ziekteDagen += objDiversCurrent.ziekteDagen
                    objPeriodiekTOT.kostPrijs += objDiversCurrent.kostPrijs
                    objPeriodiekTOT.uren += objDiversCurrent.uren
                    objPeriodiekTOT.normUren += objDiversCurrent.normUren
                    objPeriodiekTOT.overUren += objDiversCurrent.overUren
                    ' This field is spelled llverlofKorting, a separate member from
                    ' llVerlofKorting in the statutory block, and it is summed only within the
                    ' diversen rows.
                    objPeriodiekTOT.llverlofKorting += objDiversCurrent.llverlofKorting
                Next
                LoonStaatWerkNemer.listDiversen.Add(objPeriodiekTOT)
            End If

            'Berekening: totalen Blok: Loon Codes
            If LoonStaatGeneral.blokLoonCodes = True And Not LoonStaatWerkNemer.listLoonCodes.Count = 0 Then
                ' The loon-codes total holds two groups of ten fields: the loonCode amounts and
                ' the lcAant counts, both summed per code number.
                Dim objPeriodiekTOT As New obj10LoonCodes
                Dim objLoonCodesCurrent As obj10LoonCodes

                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren
                For Each objLoonCodesCurrent In LoonStaatWerkNemer.listLoonCodes
                    ' Amounts are summed per code position. For example, loonCode1 of 50 and 70
                    ' give 120.
                    objPeriodiekTOT.loonCode1 += objLoonCodesCurrent.loonCode1
                    objPeriodiekTOT.loonCode2 += objLoonCodesCurrent.loonCode2
                    objPeriodiekTOT.loonCode3 += objLoonCodesCurrent.loonCode3
                    objPeriodiekTOT.loonCode4 += objLoonCodesCurrent.loonCode4
                    objPeriodiekTOT.loonCode5 += objLoonCodesCurrent.loonCode5
                    objPeriodiekTOT.loonCode6 += objLoonCodesCurrent.loonCode6
                    objPeriodiekTOT.loonCode7 += objLoonCodesCurrent.loonCode7
                    objPeriodiekTOT.loonCode8 += objLoonCodesCurrent.loonCode8
                    objPeriodiekTOT.loonCode9 += objLoonCodesCurrent.loonCode9
                    objPeriodiekTOT.loonCode10 += objLoonCodesCurrent.loonCode10

                    ' Fase is set on every iteration before the counts are added. A failure from
                    ' here onward, in this loop or any later block, leaves 671 in Fase.
                    Fase = 671
                    ' The counts use the same per-position summing as the amounts, so lcAant1
                    ' totals the counts belonging to loonCode1's column.
                    objPeriodiekTOT.lcAant1 += objLoonCodesCurrent.lcAant1
                    objPeriodiekTOT.lcAant2 += objLoonCodesCurrent.lcAant2
                    objPeriodiekTOT.lcAant3 += objLoonCodesCurrent.lcAant3
                    objPeriodiekTOT.lcAant4 += objLoonCodesCurrent.lcAant4
                    objPeriodiekTOT.lcAant5 += objLoonCodesCurrent.lcAant5
                    objPeriodiekTOT.lcAant6 += objLoonCodesCurrent.lcAant6
                    objPeriodiekTOT.lcAant7 += objLoonCodesCurrent.lcAant7
                    objPeriodiekTOT.lcAant8 += objLoonCodesCurrent.lcAant8
                    objPeriodiekTOT.lcAant9 += objLoonCodesCurrent.lcAant9
                    objPeriodiekTOT.lcAant10 += objLoonCodesCurrent.lcAant10

                Next
                LoonStaatWerkNemer.listLoonCodes.Add(objPeriodiekTOT)
            End If

            'Berekening: totalen Blok:  Reserveringen
            If LoonStaatGeneral.blokReserveringen = True And Not LoonStaatWerkNemer.listReserveringenOpbouw.Count = 0 Then
                Dim objPeriodiekTOT As New objReserveringenOpbouw
                Dim objReserveringenOpbouwCurrent As objReserveringenOpbouw

                Dim objReserveringenVrijvalCurrent As objReserveringenVrijval

                ' These hold the last index of each list. They are read only after both total rows
                ' have been appended.
                Dim intOpbouwMax As Integer
                Dim intVrijvalMax As Integer

                ' The opbouw total goes into the opbouw list itself, labelled "Totaal" like the
                ' other blocks.
                objPeriodiekTOT.periode = "Totaal"

                'Totaliseren van RESERVERINGEN OPBOUW
                For Each objReserveringenOpbouwCurrent In LoonStaatWerkNemer.listReserveringenOpbouw

                    ' Nine reservation fields are summed per position over the opbouw period rows.
                    objPeriodiekTOT.ReserveringOpbouw1 += objReserveringenOpbouwCurrent.ReserveringOpbouw1
                    objPeriodiekTOT.ReserveringOpbouw2 += objReserveringenOpbouwCurrent.ReserveringOpbouw2
                    objPeriodiekTOT.ReserveringOpbouw3 += objReserveringenOpbouwCurrent.ReserveringOpbouw3
                    objPeriodiekTOT.ReserveringOpbouw4 += objReserveringenOpbouwCurrent.ReserveringOpbouw4
                    objPeriodiekTOT.ReserveringOpbouw5 += objReserveringenOpbouwCurrent.ReserveringOpbouw5
                    objPeriodiekTOT.ReserveringOpbouw6 += objReserveringenOpbouwCurrent.ReserveringOpbouw6
                    objPeriodiekTOT.ReserveringOpbouw7 += objReserveringenOpbouwCurrent.ReserveringOpbouw7
                    objPeriodiekTOT.ReserveringOpbouw8 += objReserveringenOpbouwCurrent.ReserveringOpbouw8
                    objPeriodiekTOT.ReserveringOpbouw9 += objReserveringenOpbouwCurrent.ReserveringOpbouw9
                Next
                ' After this Add, the opbouw list's last element is the opbouw total.
                LoonStaatWerkNemer.listReserveringenOpbouw.Add(objPeriodiekTOT)

                ' The vrijval total is a separate object type, labelled "Tot1", and is stored in
                ' the vrijval list rather than the opbouw list.
                Dim objPeriodiekTOT1 As New objReserveringenVrijval
                objPeriodiekTOT1.periode = "Tot1"

                'Totaliseren van RESERVERINGEN VRIJVAL
                For Each objReserveringenVrijvalCurrent In LoonStaatWerkNemer.listReserveringenVrijval
                    ' Summed per position like the opbouw fields. For example, ReserveringVrijVal1
                    ' of 40 and 60 give 100.
                    objPeriodiekTOT1.ReserveringVrijVal1 += objReserveringenVrijvalCurrent.ReserveringVrijVal1
                    objPeriodiekTOT1.ReserveringVrijVal2 += objReserveringenVrijvalCurrent.ReserveringVrijVal2
                    objPeriodiekTOT1.ReserveringVrijVal3 += objReserveringenVrijvalCurrent.ReserveringVrijVal3
                    objPeriodiekTOT1.ReserveringVrijVal4 += objReserveringenVrijvalCurrent.ReserveringVrijVal4
                    objPeriodiekTOT1.ReserveringVrijVal5 += objReserveringenVrijvalCurrent.ReserveringVrijVal5
                    objPeriodiekTOT1.ReserveringVrijVal6 += objReserveringenVrijvalCurrent.ReserveringVrijVal6
                    objPeriodiekTOT1.ReserveringVrijVal7 += objReserveringenVrijvalCurrent.ReserveringVrijVal7
                    objPeriodiekTOT1.ReserveringVrijVal8 += objReserveringenVrijvalCurrent.ReserveringVrijVal8
                    objPeriodiekTOT1.ReserveringVrijVal9 += objReserveringenVrijvalCurrent.ReserveringVrijVal9
                Next
                ' After this Add, the vrijval list's last element is Tot1.
                LoonStaatWerkNemer.listReserveringenVrijval.Add(objPeriodiekTOT1)

                'Analyse van RESERVERINGEN sub-totaal - subTotaal - totaal van totalen
                intOpbouwMax = LoonStaatWerkNemer.listReserveringenOpbouw.Count - 1
                intVrijvalMax = LoonStaatWerkNemer.listReserveringenVrijval.Count - 1

                'Totaal (Tot2) = opbouw (TOT) + vrijval (TOT1)
                Dim objPeriodiekTOT2 As New objReserveringenVrijval
                objPeriodiekTOT2.periode = "Tot2"
                'RESERVERINGEN
                objPeriodiekTOT2.ReserveringVrijVal1 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw1 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal1
                objPeriodiekTOT2.ReserveringVrijVal2 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw2 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal2
                objPeriodiekTOT2.ReserveringVrijVal3 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw3 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal3
                objPeriodiekTOT2.ReserveringVrijVal4 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw4 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal4
                objPeriodiekTOT2.ReserveringVrijVal5 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw5 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal5
                objPeriodiekTOT2.ReserveringVrijVal6 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw6 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal6
                objPeriodiekTOT2.ReserveringVrijVal7 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw7 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal7
                objPeriodiekTOT2.ReserveringVrijVal8 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw8 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal8
                objPeriodiekTOT2.ReserveringVrijVal9 = LoonStaatWerkNemer.listReserveringenOpbouw(intOpbouwMax).ReserveringOpbouw9 + LoonStaatWerkNemer.listReserveringenVrijval(intVrijvalMax).ReserveringVrijVal9
                ' Tot2 is appended after Tot1, so the vrijval list ends with Tot1 followed by
                ' Tot2. The indices above were taken before this Add, so they still point at the
                ' two totals.
                LoonStaatWerkNemer.listReserveringenVrijval.Add(objPeriodiekTOT2)
            End If

        Catch ex As Exception
            ' ErModule is set only once an exception is caught, naming this method for the report
            ' that follows.
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetCumulatievenEind"
            ' The exception is not rethrown, so the caller continues. Blocks processed before the
            ' failure keep their appended totals, and later blocks get none.
            ErPres()
        End Try
    End Sub

#End Region

End Class
