' Helpers of the period-selection form that turn raw payroll data into report objects. The
' GetWettelijkeLoonstaat methods read one SL row (column 1 a code, column 3 an amount, column 5 a
' flag string) plus the LK table row at that code minus 100, and add the amount into totals on a
' shared objWettelijkeLoonStaat. Each of these methods handles one code range.
' GetGrondSlagen100to200 fills one objGrondSlagen per row, and the reservation method reads
' Emp(111) to Emp(119). Every method first sets the shared Fase and ErBnaam fields; its catch
' block sets ErModule to the method's name, calls ErPres and does not rethrow.
Imports LogiSal.GeneralFunctions

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

#Region " Methods "

    ''' <summary>
    ''' Builds one "Begin" reservation record from the nine Emp entries 111 to 119 and appends it to
    ''' the employee's list, with entry 110 + i feeding ReserveringOpbouw i.
    ''' </summary>
    Private Sub GetCumulatievenReserveringenOpbouw(ByRef loonStaatWerkNemer As objWerkNemer)

        ' The record is created up front but reaches the list only after all nine entries parse; a
        ' conversion error skips the Add entirely.
        Dim objResOpbouw As New objReserveringenOpbouw

        Try
            Fase = 0
            ErBnaam = ""
            objResOpbouw.periode = "Begin"
            Dim strTempBedrag As String
            ' Entries shorter than 24 characters are skipped, so their ReserveringOpbouw field
            ' keeps whatever value the new object starts with.
            For i As Integer = 1 To 9
                If Emp(110 + i).Length >= 24 Then
                    Select Case i
                        Case 1
                            ' A trailing "-" marks a negative amount stored in cents; for a
                            ' 24-character entry ending "00012345-", characters 15 to 22 give
                            ' "00012345", which becomes 12345 / 100 * -1 = -123.45.
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw1 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                ' Without a sign the last seven characters hold the amount in
                                ' cents, so "0001999" gives 19.99.
                                objResOpbouw.ReserveringOpbouw1 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 2
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw2 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw2 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 3
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw3 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw3 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 4
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw4 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw4 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 5
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw5 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw5 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 6
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw6 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw6 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 7
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw7 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw7 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 8
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw8 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw8 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                        Case 9
                            If Emp(110 + i).Substring(Emp(110 + i).Length - 1) = "-" Then
                                strTempBedrag = Emp(110 + i).Substring(15, 8)
                                objResOpbouw.ReserveringOpbouw9 = ConvertToDouble(strTempBedrag) / 100 * -1
                            Else
                                objResOpbouw.ReserveringOpbouw9 = ConvertToDouble(Emp(110 + i).Substring(Emp(110 + i).Length - 7)) / 100
                            End If
                    End Select
                End If

            Next

            loonStaatWerkNemer.listReserveringenOpbouw.Add(objResOpbouw)

        Catch ex As Exception
            ' On failure nothing is appended, so the caller's list lacks the "Begin" record for
            ' this employee.
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetCumulatievenReserveringenOpbouw"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' The signature fits Predicate(Of objGrondSlagen), and the test is an exact, case-sensitive
    ''' match on the description text.
    ''' </summary>
    Private Function FindPeriodeTotaal(ByVal grondSlag As objGrondSlagen) As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            If grondSlag.omschrijving = "Totaal deze periode" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - FindPeriodeTotaal"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the row's column-3 amount to inhouding when code - 760 is 30 or less, that is for codes
    ''' up to 790; for example, code 785 gives 25 and is added.
    ''' </summary>
    Private Sub GetWettelijkeLoonstaat800to900(ByRef loonStaatWettelijk As objWettelijkeLoonStaat,
                                                ByVal teller As Integer, ByVal code As Integer)
        Try
            Fase = teller
            ErBnaam = ""
            If code - 800 + 40 <= 30 Then
                loonStaatWettelijk.inhouding += ConvertToDouble(SL(teller, 3))
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetWettelijkeLoonstaat800to900"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same test as the 800 variant shifted down by 100: codes up to 690 add the column-3 amount to
    ''' inhouding.
    ''' </summary>
    Private Sub GetWettelijkeLoonstaat700to800(ByRef loonStaatWettelijk As objWettelijkeLoonStaat,
                                                ByVal teller As Integer, ByVal code As Integer)
        Try
            Fase = teller
            ErBnaam = ""
            If code - 700 + 40 <= 30 Then
                loonStaatWettelijk.inhouding += ConvertToDouble(SL(teller, 3))
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetWettelijkeLoonstaat700to800"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The three tests are independent, so one amount can count toward inhouding, aftrekPosten and
    ''' bijdrageZvw at once.
    ''' </summary>
    Private Sub GetWettelijkeLoonstaat300to400(ByRef loonStaatWettelijk As objWettelijkeLoonStaat,
                                                   ByVal teller As Integer, ByVal code As Integer)
        Try
            Fase = teller
            ErBnaam = ""

            ' Codes 300 to 330 count as inhouding; for example, 315 gives 15.
            If code - 300 <= 30 Then
                loonStaatWettelijk.inhouding += ConvertToDouble(SL(teller, 3))
            End If
            ' PadRight keeps Substring from throwing on short flag strings; padding spaces never
            ' equal "1", so a short string fails the test. "0000100001" has "1" at positions 4 and
            ' 9 and is added.
            If SL(teller, 5).PadRight(5).Substring(4, 1) = "1" And SL(teller, 5).PadRight(10).Substring(9, 1) = "1" Then

                loonStaatWettelijk.aftrekPosten += ConvertToDouble(SL(teller, 3))
            End If

            ' Any occurrence of "WNSZVW" anywhere in the flag string qualifies the amount for the
            ' Zvw contribution total.
            If SL(teller, 5).IndexOf("WNSZVW") <> -1 Then
                loonStaatWettelijk.bijdrageZvw += ConvertToDouble(SL(teller, 3))
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetWettelijkeLoonstaat300to400"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same three independent tests as the 300 range, with the inhouding limit at code
    ''' 230.
    ''' </summary>
    Private Sub GetWettelijkeLoonstaat200to300(ByRef loonStaatWettelijk As objWettelijkeLoonStaat,
                                                   ByVal teller As Integer, ByVal code As Integer)
        Try
            Fase = teller
            ErBnaam = ""
            If SL(teller, 5).IndexOf("WNSZVW") <> -1 Then
                loonStaatWettelijk.bijdrageZvw += ConvertToDouble(SL(teller, 3))

            End If

            If SL(teller, 5).PadRight(5).Substring(4, 1) = "1" And SL(teller, 5).PadRight(10).Substring(9, 1) = "1" Then

                loonStaatWettelijk.aftrekPosten += ConvertToDouble(SL(teller, 3))
            End If

            If code - 200 <= 30 Then
                loonStaatWettelijk.inhouding += ConvertToDouble(SL(teller, 3))
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetWettelijkeLoonstaat200to300"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Classifies one wage-code row, using the LK row at code minus 100, so code 105 reads row 5.
    ''' The amount can land in several totals; for example, 50 with "J" at position 10, "1" at 4 and
    ''' 9 and "W" at 27 adds 50 to loonGewoon, loonInGeld and loonAnders.
    ''' </summary>
    Private Sub GetWettelijkeLoonstaat100to200(ByRef loonStaatWettelijk As objWettelijkeLoonStaat,
                                                   ByVal teller As Integer, ByVal code As Integer)
        Dim strLk As String
        Dim iPtr As Integer

        Try
            Fase = teller
            ErBnaam = ""
            ' The length check guards Substring against an empty flag string; a leading "1" counts
            ' the amount toward grondSlagLoon before any other test.
            If SL(teller, 5).Length > 0 Then
                If SL(teller, 5).Substring(0, 1) = "1" Then
                    loonStaatWettelijk.grondSlagLoon += ConvertToDouble(SL(teller, 3))
                End If
            End If

            iPtr = ConvertToInt32(LK(7, ConvertToInt32(SL(teller, 1)) - 100))
            ' Padding to 31 characters lets the flag reads below at positions up to 30 run without
            ' throwing on a shorter LK entry.
            strLk = LK(4, ConvertToInt32(SL(teller, 1)) - 100).PadRight(31)
            ' Rows with LK column 7 above 900 get only the inhouding and deduction tests; the
            ' wage-type classification in the Else branch is skipped.
            If iPtr > 900 Then ' is loonsoort
                If strLk.Substring(23, 1) = "N" Then
                    If code - 100 <= 30 Then
                        loonStaatWettelijk.inhouding += ConvertToDouble(SL(teller, 3))
                    End If
                End If
                ' Exit Sub here only ends processing early; no statement follows this If in the
                ' branch.
                If strLk.Substring(4, 1) = "1" And strLk.Substring(9, 1) = "1" Then

                    loonStaatWettelijk.aftrekPosten += ConvertToDouble(SL(teller, 3))
                    Exit Sub
                End If
            Else
                ' An LK column-3 value of 15 makes the whole amount a deduction and returns before
                ' the wage classification, so such rows never reach loonGewoon, netto or the later
                ' tests.
                If (ConvertToInt32(LK(3, ConvertToInt32(SL(teller, 1)) - 100)) = 15) Then
                    loonStaatWettelijk.aftrekPosten += ConvertToDouble(SL(teller, 3))
                    Exit Sub

                End If
                ' The ElseIf chain puts the amount in exactly one of loonGewoon, loonBijzonder,
                ' netto or overig; a "J" in positions 10 to 13 wins over every later flag.
                If strLk.Substring(10, 1) = "J" Or strLk.Substring(11, 1) = "J" Or strLk.Substring(12, 1) = "J" Or strLk.Substring(13, 1) = "J" Then
                    loonStaatWettelijk.loonGewoon += ConvertToDouble(SL(teller, 3))
                ElseIf strLk.Substring(30, 1) = "1" Then
                    loonStaatWettelijk.loonBijzonder += ConvertToDouble(SL(teller, 3))
                ElseIf strLk.Substring(14, 1) = "J" And strLk.Substring(30, 1) = "0" Then
                    loonStaatWettelijk.loonGewoon += ConvertToDouble(SL(teller, 3))
                ElseIf strLk.Substring(25, 1) = "2" Then

                    ' Flag "2" or "3" at position 25 adds the negated amount to netto, so an
                    ' amount of 20 lowers netto by 20.
                    loonStaatWettelijk.netto += ConvertToDouble(SL(teller, 3)) * -1
                ElseIf strLk.Substring(25, 1) = "3" Then
                    loonStaatWettelijk.netto += ConvertToDouble(SL(teller, 3)) * -1
                Else
                    loonStaatWettelijk.overig += ConvertToDouble(SL(teller, 3))
                End If
                ' A "1" at positions 4 and 9 counts the amount as loonInGeld unless position 27 is
                ' "E" or "F"; an "F" adds it separately just below.
                If strLk.Substring(4, 1) = "1" And strLk.Substring(9, 1) = "1" And strLk.Substring(27, 1) <> "E" And strLk.Substring(27, 1) <> "F" And ConvertToDouble(LK(3, ConvertToInt32(SL(teller, 1)) - 100)) <> 15 Then
                    loonStaatWettelijk.loonInGeld += ConvertToDouble(SL(teller, 3))

                End If
                If strLk.Substring(27, 1) = "F" Then
                    loonStaatWettelijk.loonInGeld += ConvertToDouble(SL(teller, 3))
                End If


                ' For codes W, A, E and V the sign decides the bucket: a positive amount goes to
                ' loonAnders, and zero or negative goes to aftrekPosten.
                If strLk.Substring(27, 1) = "W" Or strLk.Substring(27, 1) = "A" Or strLk.Substring(27, 1) = "E" Or strLk.Substring(27, 1) = "V" Then
                    If ConvertToDouble(SL(teller, 3)) > 0 Then
                        loonStaatWettelijk.loonAnders += ConvertToDouble(SL(teller, 3))
                    Else
                        loonStaatWettelijk.aftrekPosten += ConvertToDouble(SL(teller, 3))
                    End If
                End If
            End If

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetWettelijkeLoonstaat100to200"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills one objGrondSlagen from SL row teller, using the employee number and name, the LK
    ''' description, a cost price and ten base amounts.
    ''' </summary>
    Private Sub GetGrondSlagen100to200(ByRef loonStaatGrondSlagen As objGrondSlagen, ByVal teller As Integer)
        Dim bedrag As Double

        Try
            Fase = 0
            ErBnaam = ""
            loonStaatGrondSlagen.Emp = EmpNr
            ' Commas are removed before the first five characters are dropped, so "12345,ABC"
            ' becomes "12345ABC" and then "ABC"; a name shorter than five characters after removal
            ' raises an error here.
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            loonStaatGrondSlagen.omschrijving = LK(2, ConvertToInt32(SL(teller, 1)) - 100)
            bedrag = ConvertToDouble(SL(teller, 3))
            ' "T" at LK position 27 stores the cost price negated, and otherwise "J" at position
            ' 17 stores it as is. With neither flag, kostPrijs is left unchanged.
            If LK(4, ConvertToInt32(SL(teller, 1)) - 100).Substring(27, 1) = "T" Then
                loonStaatGrondSlagen.kostPrijs = bedrag * -1
            ElseIf LK(4, ConvertToInt32(SL(teller, 1)) - 100).Substring(17, 1) = "J" Then
                loonStaatGrondSlagen.kostPrijs = bedrag
            End If

            ' Flag positions 0 to 9 map to grondSlag1 to grondSlag10, and each holds the full
            ' amount or 0. The flag string is not padded, so it needs at least ten characters; if
            ' it is shorter, the fields set before the failing read keep their values and the
            ' error goes to ErPres.
            loonStaatGrondSlagen.grondSlag1 = If(SL(teller, 5).Substring(0, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag2 = If(SL(teller, 5).Substring(1, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag3 = If(SL(teller, 5).Substring(2, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag4 = If(SL(teller, 5).Substring(3, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag5 = If(SL(teller, 5).Substring(4, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag6 = If(SL(teller, 5).Substring(5, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag7 = If(SL(teller, 5).Substring(6, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag8 = If(SL(teller, 5).Substring(7, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag9 = If(SL(teller, 5).Substring(8, 1) = "1", bedrag, 0)
            loonStaatGrondSlagen.grondSlag10 = If(SL(teller, 5).Substring(9, 1) = "1", bedrag, 0)

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen100to200"
            ErPres()
        End Try
    End Sub

#End Region

End Class
