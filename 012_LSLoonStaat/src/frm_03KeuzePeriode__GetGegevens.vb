' Turns the current payslip grid SL into report objects attached to one employee: header cells sit
' in the low rows, and detail lines run from row 20 up to SlLaatste - 1. The objects are
' reservation releases and build-up for reservation slots 1 to 9, wage-base rows per line with
' period totals, and a block of miscellaneous header values. The reservation methods read each
' slot's settings from ResStam, using column 1 as a J flag, column 9 as a numeric type and column
' 15 as a wage code. Each method resets the shared Fase and ErBnaam fields and appends to a list
' on the employee object; on an exception it sets ErModule to its own name and calls ErPres
' instead of rethrowing, so only what was appended before the failure remains.
' GetGegevensGrondSlagenTotalen sums rows already in listGrondSlagen, so this period's rows are
' included only when GetGegevensGrondSlagen has run first.
Imports SelnoDor.GeneralFunctions

Partial Public Class frm_03KeuzePeriode
    Inherits Form

    ''' <summary>
    ''' Collects released reservation amounts for slots 1 to 9 in two passes over the detail lines
    ''' and adds one entry for the period only when some slot ends up nonzero.
    ''' </summary>
    Private Sub GetGegevensReserveringenVrijval(ByRef loonStaatWerkNemer As objWerkNemer)
        ' Created before the Try, so if any step throws, the partly filled object is dropped and
        ' never added to the employee.
        Dim objReserveringenVrijval As New objReserveringenVrijval
        Try
            Dim regelNummer As Integer
            Dim bedrag As Double

            Fase = 0 : ErBnaam = ""

            ' Parsing and reformatting normalises the period text, so "03" is stored as "3"; text
            ' that is not numeric throws and ends up in the Catch.
            objReserveringenVrijval.periode = Integer.Parse(SL(1, 2)).ToString

            ' First pass: a line whose column 1 code lies in 950 to 959 belongs to slot code -
            ' 950. Val yields 0 for text that is not numeric, so such lines fail the range test
            ' instead of throwing.
            For T As Integer = 20 To SlLaatste - 1
                If Val(SL(T, 1)) >= 950 And Val(SL(T, 1)) < 960 Then
                    ' Code 950 gives slot 0, which matches no Case below, so that line changes
                    ' nothing even though ResStam(0, 9) is still read.
                    regelNummer = ConvertToInt32(SL(T, 1)) - 950
                    ' Only slots whose type is 16 or higher take their column 4 amount in this
                    ' pass. For example, code "953" with column 4 "12.50" and ResStam(3, 9) = "16"
                    ' leaves ReserveringVrijVal3 at -12.5.
                    If Val(ResStam(regelNummer, 9)) >= 16 Then
                        Select Case regelNummer
                            Case 1
                                objReserveringenVrijval.ReserveringVrijVal1 -= Val(SL(T, 4))
                            Case 2
                                objReserveringenVrijval.ReserveringVrijVal2 -= Val(SL(T, 4))
                            Case 3
                                objReserveringenVrijval.ReserveringVrijVal3 -= Val(SL(T, 4))
                            Case 4
                                objReserveringenVrijval.ReserveringVrijVal4 -= Val(SL(T, 4))
                            Case 5
                                objReserveringenVrijval.ReserveringVrijVal5 -= Val(SL(T, 4))
                            Case 6
                                objReserveringenVrijval.ReserveringVrijVal6 -= Val(SL(T, 4))
                            Case 7
                                objReserveringenVrijval.ReserveringVrijVal7 -= Val(SL(T, 4))
                            Case 8
                                objReserveringenVrijval.ReserveringVrijVal8 -= Val(SL(T, 4))
                            Case 9
                                objReserveringenVrijval.ReserveringVrijVal9 -= Val(SL(T, 4))
                        End Select
                    End If
                End If
            Next

            ' Second pass over the same lines. It matches on the last three characters of column 5
            ' and also on each slot's configured wage code.
            For t As Integer = 20 To SlLaatste - 1
                ' Lines whose column 5 is shorter than three characters skip both the 95x match
                ' and the wage-code match below.
                If SL(t, 5).Length >= 3 Then
                    ' This is a string comparison of the last three characters; for three-digit
                    ' text it orders the same way as the numbers. For example, "AB952" gives
                    ' "952", which falls inside the range and selects slot 2.
                    If SL(t, 5).Substring(SL(t, 5).Length - 3) >= "950" And SL(t, 5).Substring(SL(t, 5).Length - 3) <= "959" Then
                        regelNummer = ConvertToInt32(SL(t, 5).Substring(SL(t, 5).Length - 3)) - 950
                        ' Here the amount comes from column 3, not column 4 as in the first pass.
                        bedrag = ConvertToDouble(SL(t, 3))
                        ' Type "11" flips the sign, so the subtraction below raises the slot. With
                        ' column 3 = "40", slot 2 becomes +40 for type 11 and -40 for any other
                        ' type.
                        If ResStam(regelNummer, 9) = "11" Then bedrag *= -1
                        Select Case regelNummer
                            Case 1
                                objReserveringenVrijval.ReserveringVrijVal1 -= bedrag
                            Case 2
                                objReserveringenVrijval.ReserveringVrijVal2 -= bedrag
                            Case 3
                                objReserveringenVrijval.ReserveringVrijVal3 -= bedrag
                            Case 4
                                objReserveringenVrijval.ReserveringVrijVal4 -= bedrag
                            Case 5
                                objReserveringenVrijval.ReserveringVrijVal5 -= bedrag
                            Case 6
                                objReserveringenVrijval.ReserveringVrijVal6 -= bedrag
                            Case 7
                                objReserveringenVrijval.ReserveringVrijVal7 -= bedrag
                            Case 8
                                objReserveringenVrijval.ReserveringVrijVal8 -= bedrag
                            Case 9
                                objReserveringenVrijval.ReserveringVrijVal9 -= bedrag
                        End Select
                    End If
                    ' Runs for every line that passed the length check, whether or not it matched
                    ' 95x above. Each slot flagged J, except types 16 to 19, also takes lines
                    ' whose column 1 code equals the wage code in its ResStam column 15.
                    For T1 As Integer = 1 To 9
                        If ResStam(T1, 1) = "J" Then
                            If Val(ResStam(T1, 9)) >= 16 And Val(ResStam(T1, 9)) <= 19 Then Continue For
                            If Val(SL(t, 1)) = Val(ResStam(T1, 15)) Then
                                ' Oude is a shared field, overwritten here with the first two
                                ' characters of the column 5 tail. Lines whose tail starts with
                                ' "95" are left out, which covers the lines the 95x block above
                                ' already counted, so an amount is not taken twice.
                                Oude = SL(t, 5).Substring(SL(t, 5).Length - 3, 2)
                                If Not Oude = "95" Then
                                    Select Case T1
                                        Case 1
                                            ' Adding the negated column 3 amount has the same
                                            ' effect as the subtractions in the other blocks, so
                                            ' every source lowers the slot the same way.
                                            objReserveringenVrijval.ReserveringVrijVal1 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 2
                                            objReserveringenVrijval.ReserveringVrijVal2 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 3
                                            objReserveringenVrijval.ReserveringVrijVal3 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 4
                                            objReserveringenVrijval.ReserveringVrijVal4 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 5
                                            objReserveringenVrijval.ReserveringVrijVal5 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 6
                                            objReserveringenVrijval.ReserveringVrijVal6 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 7
                                            objReserveringenVrijval.ReserveringVrijVal7 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 8
                                            objReserveringenVrijval.ReserveringVrijVal8 += ConvertToDouble(SL(t, 3)) * -1
                                        Case 9
                                            objReserveringenVrijval.ReserveringVrijVal9 += ConvertToDouble(SL(t, 3)) * -1
                                    End Select
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ' If all nine slots are zero, no release entry is added for this period at all.
            If Not objReserveringenVrijval.ReserveringVrijVal1 = 0 Or Not objReserveringenVrijval.ReserveringVrijVal2 = 0 _
                  Or Not objReserveringenVrijval.ReserveringVrijVal3 = 0 Or Not objReserveringenVrijval.ReserveringVrijVal4 = 0 _
                  Or Not objReserveringenVrijval.ReserveringVrijVal5 = 0 Or Not objReserveringenVrijval.ReserveringVrijVal6 = 0 _
                  Or Not objReserveringenVrijval.ReserveringVrijVal7 = 0 Or Not objReserveringenVrijval.ReserveringVrijVal8 = 0 _
                  Or Not objReserveringenVrijval.ReserveringVrijVal9 = 0 Then
                loonStaatWerkNemer.listReserveringenVrijval.Add(objReserveringenVrijval)
            End If

        Catch ex As Exception
            ErModule = "LoonStaat-frm_03KeuzePeriode-GetGegevensReserveringenVrijval"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sums reservation build-up per slot from detail lines whose column 1 code lies in 950 to 959,
    ''' and adds the entry only when some slot is nonzero.
    ''' </summary>
    Private Sub GetGegevensReserveringenOpbouw(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim objReserveringenOpbouw As New objReserveringenOpbouw
        Try
            Dim regelNummer As Integer

            Fase = 0 : ErBnaam = ""

            objReserveringenOpbouw.periode = Integer.Parse(SL(1, 2)).ToString

            For t As Integer = 20 To SlLaatste - 1
                ' Convert.ToInt16 throws on text that is not numeric or is outside the Int16
                ' range, unlike the Val test in the release method, so one bad code ends the whole
                ' method through the Catch.
                If Convert.ToInt16(SL(t, 1)) >= 950 And Convert.ToInt16(SL(t, 1)) < 960 Then
                    regelNummer = ConvertToInt32(SL(t, 1)) - 950 ' ReserveringenRegel
                    ' Code 950 gives 0, which no Case handles, so that line is ignored.
                    Select Case regelNummer
                        Case 1
                            ' The slot type decides which columns count. For code 954 with column
                            ' 2 = "100" and column 3 = "5", slot 4 grows by 5 when ResStam(4, 9)
                            ' is below 16 and by 105 when it is 16 or higher.
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw1 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw1 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 2
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw2 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw2 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 3
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw3 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw3 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 4
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw4 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw4 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 5
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw5 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw5 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 6
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw6 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw6 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 7
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw7 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw7 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 8
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw8 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw8 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                        Case 9
                            If Not ConvertToInt32(ResStam(regelNummer, 9)) >= 16 Then
                                objReserveringenOpbouw.ReserveringOpbouw9 += ConvertToDouble(SL(t, 3))
                            Else
                                objReserveringenOpbouw.ReserveringOpbouw9 += ConvertToDouble(SL(t, 2)) + ConvertToDouble(SL(t, 3))
                            End If
                    End Select
                End If
            Next
            ' Same rule as for releases: an all-zero build-up produces no entry for the period.
            If Not objReserveringenOpbouw.ReserveringOpbouw1 = 0 Or Not objReserveringenOpbouw.ReserveringOpbouw2 = 0 _
               Or Not objReserveringenOpbouw.ReserveringOpbouw3 = 0 Or Not objReserveringenOpbouw.ReserveringOpbouw4 = 0 _
               Or Not objReserveringenOpbouw.ReserveringOpbouw5 = 0 Or Not objReserveringenOpbouw.ReserveringOpbouw6 = 0 _
               Or Not objReserveringenOpbouw.ReserveringOpbouw7 = 0 Or Not objReserveringenOpbouw.ReserveringOpbouw8 = 0 _
               Or Not objReserveringenOpbouw.ReserveringOpbouw9 = 0 Then
                loonStaatWerkNemer.listReserveringenOpbouw.Add(objReserveringenOpbouw)
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensReserveringenOpbouw"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Adds up cost price and bases 1 to 10 over the wage-base rows that FindPeriodeTotaal selects,
    ''' and appends the sums as one cumulative total row.
    ''' </summary>
    Private Sub GetGegevensGrondSlagenTotalen(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim grondSlagTotaalPeriodes As objGrondSlagTotaalPeriodes
        Dim grondSlagFindPeriodeTotaal As List(Of objGrondSlagen)
        Dim grondSlag As objGrondSlagen
        Try
            Fase = 0 : ErBnaam = ""
            grondSlagTotaalPeriodes = New objGrondSlagTotaalPeriodes
            grondSlagTotaalPeriodes.omschrijving = "Totaal t/m deze periode"
            ' FindAll returns a new list. When nothing matches, the loop does not run and a total
            ' row is still appended with whatever initial values the new object holds.
            grondSlagFindPeriodeTotaal = loonStaatWerkNemer.listGrondSlagen.FindAll(AddressOf FindPeriodeTotaal)
            For Each grondSlag In grondSlagFindPeriodeTotaal
                grondSlagTotaalPeriodes.kostPrijsTotaal += grondSlag.kostPrijs
                grondSlagTotaalPeriodes.grondSlagTotaal1 += grondSlag.grondSlag1
                grondSlagTotaalPeriodes.grondSlagTotaal2 += grondSlag.grondSlag2
                grondSlagTotaalPeriodes.grondSlagTotaal3 += grondSlag.grondSlag3
                grondSlagTotaalPeriodes.grondSlagTotaal4 += grondSlag.grondSlag4
                grondSlagTotaalPeriodes.grondSlagTotaal5 += grondSlag.grondSlag5
                grondSlagTotaalPeriodes.grondSlagTotaal6 += grondSlag.grondSlag6
                grondSlagTotaalPeriodes.grondSlagTotaal7 += grondSlag.grondSlag7
                grondSlagTotaalPeriodes.grondSlagTotaal8 += grondSlag.grondSlag8
                grondSlagTotaalPeriodes.grondSlagTotaal9 += grondSlag.grondSlag9
                grondSlagTotaalPeriodes.grondSlagTotaal10 += grondSlag.grondSlag10
            Next
            ' Appended unconditionally, unlike the reservation entries, so each call adds exactly
            ' one total row.
            loonStaatWerkNemer.listGrondSlagenTotaal.Add(grondSlagTotaalPeriodes)
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensGrondSlagenTotalen"
            ErPres()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds one wage-base row per detail line through range-specific helpers, then adds an
    ''' optional subsidy row and a "Totaal deze periode" row holding the summed values.
    ''' </summary>
    Private Sub GetGegevensGrondSlagen(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim loonCode As Integer
        ' Running sums across all appended lines; they are copied into the period total row at the
        ' end.
        Dim GrondSlagTotaal1 As Double = 0.0 'df
        Dim GrondSlagTotaal2 As Double = 0.0 'pnw
        Dim GrondSlagTotaal3 As Double = 0.0 'aow
        Dim GrondSlagTotaal4 As Double = 0.0 'wao
        Dim GrondSlagTotaal5 As Double = 0.0 'ziektewet
        Dim KostPrijsTotaal As Double = 0.0
        Dim Tot6 As Double = 0.0
        Dim Tot7 As Double = 0.0
        Dim Tot8 As Double = 0.0
        Dim Tot9 As Double = 0.0
        Dim Tot10 As Double = 0.0
        Dim grondSlag As objGrondSlagen
        Dim grondSlagSub As objGrondSlagen
        Try
            ' Fase is reset and then set to 100; it is advanced to 300 and 400 at the later steps
            ' below, so it records which step was reached.
            Fase = 0 : ErBnaam = "" : Fase = 100
            For t As Integer = 20 To SlLaatste - 1
                ' A fresh object is made for every line, including lines with codes 410 and 411,
                ' which are then simply discarded.
                grondSlag = New objGrondSlagen
                grondSlag.periode = Integer.Parse(SL(1, 2)).ToString
                ' Lines with codes 410 and 411 appear neither as rows nor in the totals.
                If Not SL(t, 1) = "410" And Not SL(t, 1) = "411" Then
                    grondSlag.loonCode = SL(t, 1)
                    ' Convert.ToInt16 throws on a code that is not numeric. Rows appended for
                    ' earlier lines stay in the list, but no total row is added.
                    loonCode = Convert.ToInt16(SL(t, 1))
                    ' Each helper fills the row from detail line t. Codes below 100 or in 400 to
                    ' 699, 900 to 949 or 960 and up match no branch, yet are still appended
                    ' carrying only the period and the code.
                    If loonCode >= 100 And loonCode < 200 Then
                        GetGrondSlagen100to200(grondSlag, t)
                    ElseIf loonCode >= 200 And loonCode < 300 Then
                        GetGrondSlagen200to300(grondSlag, t)
                    ElseIf loonCode >= 300 And loonCode < 400 Then
                        GetGrondSlagen300to400(grondSlag, t)
                    ElseIf loonCode >= 700 And loonCode < 800 Then
                        GetGrondSlagen700to800(grondSlag, t)
                    ElseIf loonCode >= 800 And loonCode < 900 Then
                        GetGrondSlagen800to900(grondSlag, t)
                    ElseIf loonCode >= 950 And loonCode < 960 Then
                        GetGrondSlagen950to960(grondSlag, t)
                    End If
                    ' The row is appended before it is added to the totals, so the list order
                    ' follows the grid order.
                    loonStaatWerkNemer.listGrondSlagen.Add(grondSlag)
                    KostPrijsTotaal += grondSlag.kostPrijs
                    GrondSlagTotaal1 += grondSlag.grondSlag1
                    GrondSlagTotaal2 += grondSlag.grondSlag2
                    GrondSlagTotaal3 += grondSlag.grondSlag3
                    GrondSlagTotaal4 += grondSlag.grondSlag4
                    GrondSlagTotaal5 += grondSlag.grondSlag5
                    Tot6 += grondSlag.grondSlag6
                    Tot7 += grondSlag.grondSlag7
                    Tot8 += grondSlag.grondSlag8
                    Tot9 += grondSlag.grondSlag9
                    Tot10 += grondSlag.grondSlag10
                End If
            Next
            ' Subsidie's - Bijdrage op de soc.kart.
            Fase = 300
            grondSlagSub = New objGrondSlagen
            ' The subsidy row is filled with a row argument of 0 rather than a detail line, and it
            ' gets no period here.
            GetKostprijsSubsidies(grondSlagSub, 0)
            ' The row is kept only when it has a cost. Its cost is subtracted from the period cost
            ' total while its bases are not summed, so lines costing 1000 with a subsidy of 150
            ' give a total of 850.
            If Not grondSlagSub.kostPrijs = 0 Then
                loonStaatWerkNemer.listGrondSlagen.Add(grondSlagSub)
                KostPrijsTotaal -= grondSlagSub.kostPrijs
            End If

            Fase = 400
            grondSlag = New objGrondSlagen
            ' This total row gets a description but no period or wage code, which sets it apart
            ' from the line rows.
            grondSlag.omschrijving = "Totaal deze periode"
            With grondSlag
                ' The += works on a freshly created object, so each field ends up as its initial
                ' value plus the running sum.
                .kostPrijs += KostPrijsTotaal
                .grondSlag1 += GrondSlagTotaal1
                .grondSlag2 += GrondSlagTotaal2
                .grondSlag3 += GrondSlagTotaal3
                .grondSlag4 += GrondSlagTotaal4
                .grondSlag5 += GrondSlagTotaal5
                .grondSlag6 += Tot6
                .grondSlag7 += Tot7
                .grondSlag8 += Tot8
                .grondSlag9 += Tot9
                .grondSlag10 += Tot10
                loonStaatWerkNemer.listGrondSlagen.Add(grondSlag)
            End With
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensGrondSlagen"
            ErPres()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Copies fixed header cells of the grid into one miscellaneous entry for the period, together
    ''' with three values computed by other methods of this form.
    ''' </summary>
    Private Sub GetGegevensDiversen(ByRef loonStaatWerkNemer As objWerkNemer)
        Dim IngehoudenPNW As Double
        Dim loonStaatDiversen As New objLoonStaatDiversen
        Try
            Fase = 0 : ErBnaam = "" : IngehoudenPNW = 0
            loonStaatDiversen.periode = Integer.Parse(SL(1, 2)).ToString
            ' The department comes from SL(1, 5) as raw text, while the other header cells go
            ' through numeric conversion.
            loonStaatDiversen.afdeling = SL(1, 5)
            ' Header cells are read by fixed position: row 3 gives the cumulative period and sick
            ' days, row 4 the age and contract hours, row 5 the hours, row 14 the leave discount,
            ' and row 15 the norm hours, part-time factor and overtime.
            loonStaatDiversen.PeriodeCum = ConvertToDouble(SL(3, 2))
            loonStaatDiversen.ziekteDagen = ConvertToDouble(SL(3, 4))
            ' The cost price comes from KostprijsWerkgeversDelen rather than from a grid cell.
            ' Like the two lookups below, it is computed before the entry is added.
            loonStaatDiversen.kostPrijs = KostprijsWerkgeversDelen()
            loonStaatDiversen.leefijd = ConvertToInt32(SL(4, 3))
            loonStaatDiversen.uren = ConvertToDouble(SL(5, 4))
            loonStaatDiversen.normUren = ConvertToDouble(SL(15, 2))
            loonStaatDiversen.overUren = ConvertToDouble(SL(15, 4))
            loonStaatDiversen.Contracturen = ConvertToDouble(SL(4, 6))
            loonStaatDiversen.partTimeFactor = ConvertToDouble(SL(15, 3))
            loonStaatDiversen.llverlofKorting = ConvertToDouble(SL(14, 5))
            loonStaatDiversen.tabelLhKortingTijdvak = GetTabelLoonheffingKorting()
            loonStaatDiversen.sectorPercentage = GetSectorPercentage()
            With loonStaatDiversen
                ' One entry is appended per call, so calling this again for the same period adds a
                ' second entry.
                loonStaatWerkNemer.listDiversen.Add(loonStaatDiversen)
            End With
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGegevensDiversen"
            ErPres()
        End Try
    End Sub

End Class
