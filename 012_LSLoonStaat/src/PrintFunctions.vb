' Fills the named tables of a C1PrintDocument payroll report with formatted figures, one public
' routine per table layout. Each routine looks up its table through the shared reportFunctions
' helper and returns quietly when the table is absent. It then writes cells from row 1 downward,
' passing numbers through SelnoDor.GeneralFunctions.FormatNumber. The per-period routines print
' one row per list item. The routines ending in Totalen print one row per employee, taken from the
' last entry of that employee's list, add those figures to running sums, and usually close with a
' blank spacer row and a "Totaal" row. Most routines add 6 to the shared MMteller for each row
' they account for. Every routine catches exceptions by setting ErModule and calling ErPres, so a
' failure stops that table where it was and leaves the rows already written.
Imports LogiSal.GeneralFunctions

Module PrintFunctions
    ''' <summary>
    ''' One helper instance shared by every routine in the module. Only its FindTable is used here:
    ''' it takes the document and a table name and returns the matching RenderTable, or Nothing when
    ''' the document has no such table.
    ''' </summary>
    Private reportFunctions As New SelnoDor.ReportFunctions()
    ''' <summary>
    ''' Prints the period entries of one employee into a thirteen-column table. Column 0 holds
    ''' periode and column 1 holds datum, both as given. Columns 2 to 12 hold the eleven formatted
    ''' amounts, in the same order that FillTableRangeLogiSalLoonStaatTotalen uses for its columns 1
    ''' to 11. No totals row is written, so N entries fill exactly rows 1 to N.
    ''' </summary>
    Public Sub FillTableRangeLogiSalLoonStaat(ByVal report As C1.C1Preview.C1PrintDocument, _
                                              ByVal tableName As String, _
                                              ByVal list As List(Of objWettelijkeLoonStaat))

        Dim table As C1.C1Preview.RenderTable = Nothing
        ' Writing starts at row 1 and row 0 is never touched by this routine. Each list item takes
        ' the next row, so the third entry lands in row 3.
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            ' A table name missing from the document is not treated as an error. The routine
            ' leaves before it changes any cell, MMteller or the error globals.
            If table Is Nothing Then Exit Sub

            For Each obj As objWettelijkeLoonStaat In list
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.datum
                    ' Day counts are the only column here that passes a second argument of 0 to
                    ' FormatNumber. The amount columns use the one-argument form.
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.dagen, 0)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlagLoon)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonGewoon)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonBijzonder)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.overig)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.svwLoon)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lhLoon)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonHeffing)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding)
                    .Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.netto)
                    .Cells(rij, 12).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.arbeidsKorting)

                End With
                rij += 1
                ' MMteller is shared state outside this module and is never reset here. Each
                ' printed row adds 6 to it, so its value keeps growing across every routine called
                ' for the same report, in call order.
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ' The label names the failing routine before ErPres runs. Rows already written stay in
            ' the table, and the remaining list entries are skipped.
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLogiSalLoonStaat"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Prints one row per employee holding ten of that employee's thirty employer deduction values,
    ''' taken from the last entry of listInhoudingenWg. It then prints a blank spacer row and a
    ''' "Totaal" row with the sums of the same ten values. inhoudingTeller chooses which group of
    ''' ten is used, so one table layout can be filled three times with different groups.
    ''' </summary>
    Public Sub FillTableRangeInhoudingenWgTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                    ByVal tableName As String, _
                                                    ByVal list As List(Of objWerkNemer), _
                                                    ByVal inhoudingTeller As Integer)

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim lastIndex As Integer
        Dim rij As Integer = 1

        ' These thirty sums are locals that start at zero on every call. Only the ten that belong
        ' to the chosen inhoudingTeller group are ever added to. The other twenty stay zero and
        ' are never printed.
        Dim inhouding1WgTotaal As Double
        Dim inhouding2WgTotaal As Double
        Dim inhouding3WgTotaal As Double
        Dim inhouding4WgTotaal As Double
        Dim inhouding5WgTotaal As Double
        Dim inhouding6WgTotaal As Double
        Dim inhouding7WgTotaal As Double
        Dim inhouding8WgTotaal As Double
        Dim inhouding9WgTotaal As Double
        Dim inhouding10WgTotaal As Double
        Dim inhouding11WgTotaal As Double
        Dim inhouding12WgTotaal As Double
        Dim inhouding13WgTotaal As Double
        Dim inhouding14WgTotaal As Double
        Dim inhouding15WgTotaal As Double
        Dim inhouding16WgTotaal As Double
        Dim inhouding17WgTotaal As Double
        Dim inhouding18WgTotaal As Double
        Dim inhouding19WgTotaal As Double
        Dim inhouding20WgTotaal As Double
        Dim inhouding21WgTotaal As Double
        Dim inhouding22WgTotaal As Double
        Dim inhouding23WgTotaal As Double
        Dim inhouding24WgTotaal As Double
        Dim inhouding25WgTotaal As Double
        Dim inhouding26WgTotaal As Double
        Dim inhouding27WgTotaal As Double
        Dim inhouding28WgTotaal As Double
        Dim inhouding29WgTotaal As Double
        Dim inhouding30WgTotaal As Double

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each werknemer As objWerkNemer In list
                ' Only the last entry of each employee's list is read. With an empty list
                ' lastIndex is -1, so the indexed read in cases 0 to 2 throws and the Catch ends
                ' the whole table after that employee's name was written. When inhoudingTeller is
                ' outside 0 to 2, no entry is read and the row shows just the name.
                lastIndex = werknemer.listInhoudingenWg.Count - 1
                With table
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    ' The selector maps groups to columns 1 to 10: 0 takes values 1 to 10, 1 takes
                    ' values 11 to 20, and 2 takes values 21 to 30. For example, with
                    ' inhoudingTeller = 1, inhouding14Wg goes to column 4. Any other value fills
                    ' no value columns.
                    Select Case inhoudingTeller
                        Case 0
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding1Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding2Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding3Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding4Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding5Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding6Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding7Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding8Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding9Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding10Wg)
                            ' Each sum adds the exact value just printed from the same last entry,
                            ' so the totals row always equals the column sum of the employee rows
                            ' above it.
                            inhouding1WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding1Wg
                            inhouding2WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding2Wg
                            inhouding3WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding3Wg
                            inhouding4WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding4Wg
                            inhouding5WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding5Wg
                            inhouding6WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding6Wg
                            inhouding7WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding7Wg
                            inhouding8WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding8Wg
                            inhouding9WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding9Wg
                            inhouding10WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding10Wg

                        ' Same pattern as case 0, shifted by ten: values 11 to 20 go into columns
                        ' 1 to 10 and feed sums 11 to 20.
                        Case 1
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding11Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding12Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding13Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding14Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding15Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding16Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding17Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding18Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding19Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding20Wg)
                            inhouding11WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding11Wg
                            inhouding12WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding12Wg
                            inhouding13WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding13Wg
                            inhouding14WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding14Wg
                            inhouding15WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding15Wg
                            inhouding16WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding16Wg
                            inhouding17WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding17Wg
                            inhouding18WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding18Wg
                            inhouding19WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding19Wg
                            inhouding20WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding20Wg


                        ' Same pattern, shifted by twenty: values 21 to 30 go into columns 1 to 10
                        ' and feed sums 21 to 30.
                        Case 2
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding21Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding22Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding23Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding24Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding25Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding26Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding27Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding28Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding29Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWg(lastIndex).inhouding30Wg)
                            inhouding21WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding21Wg
                            inhouding22WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding22Wg
                            inhouding23WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding23Wg
                            inhouding24WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding24Wg
                            inhouding25WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding25Wg
                            inhouding26WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding26Wg
                            inhouding27WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding27Wg
                            inhouding28WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding28Wg
                            inhouding29WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding29Wg
                            inhouding30WgTotaal += werknemer.listInhoudingenWg(lastIndex).inhouding30Wg
                    End Select
                End With
                ' rij and MMteller advance once per employee, also when inhoudingTeller selected
                ' no group and only the name was written.
                rij += 1
                MMteller = MMteller + 6
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            table.Cells(rij, 0).Text = " "
            rij += 1
            ' The spacer row counts toward MMteller just like a data row.
            MMteller = MMteller + 6
            table.Cells(rij, 0).Text = "Totaal"
            ' The same inhoudingTeller selection must be used here as in the loop, or the totals
            ' would not line up under the columns they sum. Any value outside 0 to 2 leaves the
            ' totals row with only its label.
            Select Case inhoudingTeller
                Case 0
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding1WgTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding2WgTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding3WgTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding4WgTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding5WgTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding6WgTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding7WgTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding8WgTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding9WgTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding10WgTotaal)
                Case 1
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding11WgTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding12WgTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding13WgTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding14WgTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding15WgTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding16WgTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding17WgTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding18WgTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding19WgTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding20WgTotaal)
                Case 2
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding21WgTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding22WgTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding23WgTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding24WgTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding25WgTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding26WgTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding27WgTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding28WgTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding29WgTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding30WgTotaal)
            End Select
            ' This adds 6 for the "Totaal" row itself, so the method adds 6 per employee plus 12
            ' in all for the spacer and totals rows.
            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeInhoudingenWgTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Employee-deduction counterpart of FillTableRangeInhoudingenWgTotalen. It reads
    ''' listInhoudingenWn instead of listInhoudingenWg and uses the same inhoudingTeller grouping
    ''' and row layout. It also sets SelnoDor.GeneralFunctions.Fase to rising step numbers and
    ''' stores a per-employee marker in ErBnaam. After an exception, those two values show how far
    ''' the routine got and which list size it was working on.
    ''' </summary>
    Public Sub FillTableRangeInhoudingenWnTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                   ByVal tableName As String, _
                                                   ByVal list As List(Of objWerkNemer), _
                                                   ByVal inhoudingTeller As Integer)

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1
        Dim lastIndex As Integer = 0

        ' As in the employer variant, only the ten sums of the chosen group are filled. All thirty
        ' start at zero on every call.
        Dim inhouding1WnTotaal As Double
        Dim inhouding2WnTotaal As Double
        Dim inhouding3WnTotaal As Double
        Dim inhouding4WnTotaal As Double
        Dim inhouding5WnTotaal As Double
        Dim inhouding6WnTotaal As Double
        Dim inhouding7WnTotaal As Double
        Dim inhouding8WnTotaal As Double
        Dim inhouding9WnTotaal As Double
        Dim inhouding10WnTotaal As Double
        Dim inhouding11WnTotaal As Double
        Dim inhouding12WnTotaal As Double
        Dim inhouding13WnTotaal As Double
        Dim inhouding14WnTotaal As Double
        Dim inhouding15WnTotaal As Double
        Dim inhouding16WnTotaal As Double
        Dim inhouding17WnTotaal As Double
        Dim inhouding18WnTotaal As Double
        Dim inhouding19WnTotaal As Double
        Dim inhouding20WnTotaal As Double
        Dim inhouding21WnTotaal As Double
        Dim inhouding22WnTotaal As Double
        Dim inhouding23WnTotaal As Double
        Dim inhouding24WnTotaal As Double
        Dim inhouding25WnTotaal As Double
        Dim inhouding26WnTotaal As Double
        Dim inhouding27WnTotaal As Double
        Dim inhouding28WnTotaal As Double
        Dim inhouding29WnTotaal As Double
        Dim inhouding30WnTotaal As Double

        Dim errorbericht As String

        Try
            ' Fase is set before each stage with rising numbers (3, 6, 9, 12 and so on). Its value
            ' at the moment of an exception therefore names the last stage that was reached.
            SelnoDor.GeneralFunctions.Fase = 3
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            SelnoDor.GeneralFunctions.Fase = 6

            For Each werknemer As objWerkNemer In list
                SelnoDor.GeneralFunctions.Fase = 9
                ' With an empty listInhoudingenWn this is -1. The read in cases 0 to 2 then
                ' throws, and the handler sees Fase 15, 18 or 21.
                lastIndex = werknemer.listInhoudingenWn.Count - 1
                SelnoDor.GeneralFunctions.Fase = 12
                ' The marker is 10000 plus the last index, so an employee with 12 entries gives
                ' "10011" and an empty list gives "9999". The offset keeps the marker at four or
                ' five digits across these sizes.
                errorbericht = "" & (10000 + lastIndex).ToString & ""
                ' ErBnaam is overwritten for every employee, so after a failure it holds the
                ' marker of the employee that was being processed.
                SelnoDor.GeneralFunctions.ErBnaam = errorbericht

                With table
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    ' Same group selection as the employer variant: 0 takes values 1 to 10, 1
                    ' takes 11 to 20, 2 takes 21 to 30, all into columns 1 to 10. The Fase values
                    ' 15, 18 and 21 record which branch ran.
                    Select Case inhoudingTeller
                        Case 0
                            SelnoDor.GeneralFunctions.Fase = 15
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding1Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding2Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding3Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding4Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding5Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding6Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding7Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding8Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding9Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding10Wn)
                            inhouding1WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding1Wn
                            inhouding2WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding2Wn
                            inhouding3WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding3Wn
                            inhouding4WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding4Wn
                            inhouding5WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding5Wn
                            inhouding6WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding6Wn
                            inhouding7WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding7Wn
                            inhouding8WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding8Wn
                            inhouding9WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding9Wn
                            inhouding10WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding10Wn

                        Case 1
                            SelnoDor.GeneralFunctions.Fase = 18
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding11Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding12Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding13Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding14Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding15Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding16Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding17Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding18Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding19Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding20Wn)
                            inhouding11WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding11Wn
                            inhouding12WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding12Wn
                            inhouding13WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding13Wn
                            inhouding14WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding14Wn
                            inhouding15WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding15Wn
                            inhouding16WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding16Wn
                            inhouding17WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding17Wn
                            inhouding18WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding18Wn
                            inhouding19WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding19Wn
                            inhouding20WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding20Wn


                        Case 2
                            SelnoDor.GeneralFunctions.Fase = 21
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding21Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding22Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding23Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding24Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding25Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding26Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding27Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding28Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding29Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listInhoudingenWn(lastIndex).inhouding30Wn)
                            inhouding21WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding21Wn
                            inhouding22WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding22Wn
                            inhouding23WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding23Wn
                            inhouding24WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding24Wn
                            inhouding25WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding25Wn
                            inhouding26WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding26Wn
                            inhouding27WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding27Wn
                            inhouding28WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding28Wn
                            inhouding29WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding29Wn
                            inhouding30WnTotaal += werknemer.listInhoudingenWn(lastIndex).inhouding30Wn
                    End Select
                End With
                ' Fase 31 means the current employee's row was finished without error.
                SelnoDor.GeneralFunctions.Fase = 31
                rij += 1
                MMteller = MMteller + 6
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            SelnoDor.GeneralFunctions.Fase = 41
            ' This spacer row has no MMteller step, unlike FillTableRangeInhoudingenWgTotalen. So
            ' this routine adds 6 per employee plus only 6 for the spacer and totals rows
            ' together.
            table.Cells(rij, 0).Text = " "
            rij += 1
            SelnoDor.GeneralFunctions.Fase = 43
            table.Cells(rij, 0).Text = "Totaal"
            ' The totals must follow the same inhoudingTeller as the employee rows. Fase 46, 49 or
            ' 52 marks which group's totals were being written.
            Select Case inhoudingTeller
                Case 0
                    SelnoDor.GeneralFunctions.Fase = 46
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding1WnTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding2WnTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding3WnTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding4WnTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding5WnTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding6WnTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding7WnTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding8WnTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding9WnTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding10WnTotaal)
                Case 1
                    SelnoDor.GeneralFunctions.Fase = 49
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding11WnTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding12WnTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding13WnTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding14WnTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding15WnTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding16WnTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding17WnTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding18WnTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding19WnTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding20WnTotaal)
                Case 2
                    SelnoDor.GeneralFunctions.Fase = 52
                    table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding21WnTotaal)
                    table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding22WnTotaal)
                    table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding23WnTotaal)
                    table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding24WnTotaal)
                    table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding25WnTotaal)
                    table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding26WnTotaal)
                    table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding27WnTotaal)
                    table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding28WnTotaal)
                    table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding29WnTotaal)
                    table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(inhouding30WnTotaal)
            End Select
            SelnoDor.GeneralFunctions.Fase = 55
            MMteller = MMteller + 6
            ' Fase ends at 99 only when every row including the totals row was written. An
            ' exception leaves it at the last stage number instead.
            SelnoDor.GeneralFunctions.Fase = 99
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeInhoudingenWnTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per employee from listDiversen and then a spacer row and a "Totaal" row. The
    ''' department shown is taken from the last entry that has one. The numeric figures come from
    ''' the last entry alone. Six figures are summed for the totals row. Column 2 is cleared to an
    ''' empty string and column 8 is never written, in both the employee and totals rows.
    ''' </summary>
    Public Sub FillTableRangeDiversenTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1
        Dim lastIndex As Integer

        ' afdeling and leefijd are declared once for the whole call and are reset per
        ' employee. An employee whose entries all have an empty afdeling shows an empty
        ' department.
        Dim afdeling As String = ""
        Dim leefijd As String = ""

        ' The six running sums start at zero on each call and match the six numeric columns 3 to 7
        ' and 9.
        Dim ziekteDagenTotaal, kostPrijsTotaal, urenTotaal, normurenTotaal, overurenTotaal, partTimeFactorTotaal As Double
        Dim ss As Integer
        Dim ld As objLoonStaatDiversen

        Try
            ' Fase and ErBnaam are reset at the start, so values left by an earlier routine do not
            ' show up if this one fails before setting its own.
            Fase = 0
            ErBnaam = ""
            Fase = 3
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            Fase = 6
            For Each werknemer As objWerkNemer In list
                Fase = 9
                ' ErBnaam names the employee being processed, for example "Werknemer 42", so a
                ' failure can be traced to one row.
                ErBnaam = "Werknemer " & werknemer.nummer
                afdeling = ""
                leefijd = ""

                ' Every entry is scanned and later entries overwrite earlier ones. For example,
                ' entries with afdeling "A", "" and "B" give "B", and leefijd comes from that same
                ' entry.
                For ss = 0 To werknemer.listDiversen.Count - 1

                    ld = werknemer.listDiversen(ss)
                    ' In VB, comparing a String with Nothing using <> treats Nothing as an empty
                    ' string. So entries whose afdeling is Nothing and entries whose afdeling is
                    ' "" are both skipped.
                    If ld.afdeling <> Nothing Then
                        afdeling = ld.afdeling
                        leefijd = ld.leefijd
                    End If


                Next ss
                Fase = 21
                ' An empty listDiversen skips the scan loop and gives -1 here. The read in column
                ' 3 then throws after the name, department and blank column 2 are already written,
                ' and the Catch ends the table.
                lastIndex = werknemer.listDiversen.Count - 1

                With table
                    Fase = 24
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    .Cells(rij, 1).Text = afdeling
                    ' Column 2 is explicitly emptied for every employee. Column 8 is left as the
                    ' table had it.
                    .Cells(rij, 2).Text = ""
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).ziekteDagen)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).kostPrijs)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).uren)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).normUren)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).overUren)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listDiversen(lastIndex).partTimeFactor)
                End With

                Fase = 27
                ' The sums read the same last entry that was just printed, so each total equals
                ' its printed column.
                ziekteDagenTotaal += werknemer.listDiversen(lastIndex).ziekteDagen
                kostPrijsTotaal += werknemer.listDiversen(lastIndex).kostPrijs
                urenTotaal += werknemer.listDiversen(lastIndex).uren
                normurenTotaal += werknemer.listDiversen(lastIndex).normUren
                overurenTotaal += werknemer.listDiversen(lastIndex).overUren
                partTimeFactorTotaal += werknemer.listDiversen(lastIndex).partTimeFactor
                rij += 1
                MMteller = MMteller + 6

            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            Fase = 31
            ' Blank spacer row followed by the "Totaal" row. Two employees give rows 1 and 2,
            ' spacer row 3 and totals row 4.
            table.Cells(rij, 0).Text = " "
            rij += 1
            MMteller = MMteller + 6
            Fase = 34
            table.Cells(rij, 0).Text = "Totaal"
            table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(ziekteDagenTotaal)
            table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(kostPrijsTotaal)
            table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(urenTotaal)
            table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(normurenTotaal)
            table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(overurenTotaal)
            table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(partTimeFactorTotaal)

            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeDiversenTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per employee from the last entry of listReserveringenVrijval, with nine
    ''' release amounts and a short label made of the employee number and part of the surname. The
    ''' routine then prints a "Totaal" row directly after the last employee row, with no spacer.
    ''' Employees without entries still use up an empty row. MMteller is advanced only once, for the
    ''' totals row.
    ''' </summary>
    Public Sub FillTableRangeReserveringenTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                ByVal tableName As String, _
                                                ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1

        ' Nine sums, one per release column, reset to zero on each call.
        Dim reserveringenVrijVal1Totaal, reserveringenVrijVal2Totaal, reserveringenVrijVal3Totaal As Double
        Dim reserveringenVrijVal4Totaal, reserveringenVrijVal5Totaal, reserveringenVrijVal6Totaal As Double
        Dim reserveringenVrijVal7Totaal, reserveringenVrijVal8Totaal, reserveringenVrijVal9Totaal As Double
        Dim achternaam As String

        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            Fase = 5
            For Each werknemer As objWerkNemer In list
                achternaam = werknemer.achterNaam
                ' The surname is cut to its first four characters. A name of four characters or
                ' fewer is kept as it is. A Nothing surname makes .Length throw, which ends the
                ' table through the Catch.
                If achternaam.Length > 4 Then
                    achternaam = achternaam.Substring(0, 4)
                End If
                ' Commas are removed after the cut, so the label can end up shorter than four
                ' characters. For example, "Ab,cdef" becomes "Ab,c" and then "Abc".
                achternaam = achternaam.Replace(",", "")
                ' Number and surname part are joined without a separator, so employee 7 with "Abc"
                ' gives "Werknemer 7Abc".
                ErBnaam = "Werknemer " & werknemer.nummer & achternaam

                With table
                    Fase = 8
                    ' Only employees with at least one entry get text. The values come from the
                    ' last entry, index Count - 1, which is read anew for each column.
                    If werknemer.listReserveringenVrijval.Count > 0 Then
                        ' The first column shows number, a space and the shortened surname, for
                        ' example "7 Abc". This differs from the other totals tables, which show
                        ' volledigeNaam.
                        .Cells(rij, 0).Text = werknemer.nummer & " " & achternaam
                        .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal1)
                        .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal2)
                        .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal3)
                        .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal4)
                        .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal5)
                        .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal6)
                        .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal7)
                        .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal8)
                        .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal9)
                        Fase = 11
                        ' The sums take the same last-entry values that were just printed, so each
                        ' total matches its column.
                        reserveringenVrijVal1Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal1
                        reserveringenVrijVal2Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal2
                        reserveringenVrijVal3Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal3
                        reserveringenVrijVal4Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal4
                        reserveringenVrijVal5Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal5
                        reserveringenVrijVal6Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal6
                        reserveringenVrijVal7Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal7
                        reserveringenVrijVal8Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal8
                        reserveringenVrijVal9Totaal += werknemer.listReserveringenVrijval(werknemer.listReserveringenVrijval.Count - 1).ReserveringVrijVal9
                    Else
                        ' Fase 44 marks an employee who was skipped because the list was empty.
                        ' That row is left empty.
                        Fase = 44
                    End If
                End With
                ' rij advances for every employee, also a skipped one, so an empty list leaves a
                ' blank row in place. No MMteller step is taken per employee in this routine.
                rij += 1
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            With table
                Fase = 21
                ' The totals row directly follows the last employee row. With two employees it
                ' lands in row 3. With an empty employee list it lands in row 1.
                .Cells(rij, 0).Text = "Totaal"
                .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal1Totaal)
                .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal2Totaal)
                .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal3Totaal)
                .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal4Totaal)
                .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal5Totaal)
                .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal6Totaal)
                .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal7Totaal)
                .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal8Totaal)
                .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(reserveringenVrijVal9Totaal)
                ' This is the only MMteller step in the routine, for the totals row.
                MMteller = MMteller + 6
            End With
            ' Fase 99 is reached only after the totals row has been written.
            Fase = 99
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeReserveringenTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per employee with ten pay-code amounts from the last entry of listLoonCodes,
    ''' then a spacer row and a "Totaal" row of the amount sums. When the shared InclAant flag is
    ''' set, each employee also gets a row of the matching counts (lcAant1 to lcAant10) under the
    ''' amounts. Names in column 0 are limited to 20 characters.
    ''' </summary>
    Public Sub FillTableRangeLoonCodesTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                ByVal tableName As String, _
                                                ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1
        Dim lastIndex As Integer

        ' Amount sums and count sums live side by side. Only the amount sums reach the totals row.
        Dim loonCodes1Totaal, laAant1Totaal As Double
        Dim loonCodes2Totaal, laAant2Totaal As Double
        Dim loonCodes3Totaal, laAant3Totaal As Double
        Dim loonCodes4Totaal, laAant4Totaal As Double
        Dim loonCodes5Totaal, laAant5Totaal As Double
        Dim loonCodes6Totaal, laAant6Totaal As Double
        Dim loonCodes7Totaal, laAant7Totaal As Double
        Dim loonCodes8Totaal, laAant8Totaal As Double
        Dim loonCodes9Totaal, laAant9Totaal As Double
        Dim loonCodes10Totaal, laAant10Totaal As Double
        Dim naam As String

        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each werknemer As objWerkNemer In list
                ' Last entry only. An empty listLoonCodes gives -1 and the amount reads throw,
                ' which ends the table through the Catch.
                lastIndex = werknemer.listLoonCodes.Count - 1
                With table
                    naam = werknemer.volledigeNaam
                    ' Substring(0, 20) throws for names shorter than 20 characters. The empty
                    ' inner Catch swallows that, and naam keeps the full name. A 12-character name
                    ' is therefore shown whole and a 25-character name is cut to its first 20
                    ' characters.
                    Try
                        naam = naam.Substring(0, 20)
                    Catch ex As Exception

                    End Try
                    .Cells(rij, 0).Text = naam
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode1)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode2)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode3)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode4)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode5)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode6)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode7)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode8)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode9)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).loonCode10)
                    ' With InclAant set, the counts go on the next row, under the same columns 1
                    ' to 10, with column 0 left empty. That row gets its own MMteller step here.
                    If InclAant Then
                        rij += 1
                        MMteller = MMteller + 6
                        .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant1)
                        .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant2)
                        .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant3)
                        .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant4)
                        .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant5)
                        .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant6)
                        .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant7)
                        .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant8)
                        .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant9)
                        .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listLoonCodes(lastIndex).lcAant10)
                    End If

                End With
                ' The amount sums are always taken from the same last entry as the printed
                ' amounts, whatever InclAant is.
                loonCodes1Totaal += werknemer.listLoonCodes(lastIndex).loonCode1
                loonCodes2Totaal += werknemer.listLoonCodes(lastIndex).loonCode2
                loonCodes3Totaal += werknemer.listLoonCodes(lastIndex).loonCode3
                loonCodes4Totaal += werknemer.listLoonCodes(lastIndex).loonCode4
                loonCodes5Totaal += werknemer.listLoonCodes(lastIndex).loonCode5
                loonCodes6Totaal += werknemer.listLoonCodes(lastIndex).loonCode6
                loonCodes7Totaal += werknemer.listLoonCodes(lastIndex).loonCode7
                loonCodes8Totaal += werknemer.listLoonCodes(lastIndex).loonCode8
                loonCodes9Totaal += werknemer.listLoonCodes(lastIndex).loonCode9
                loonCodes10Totaal += werknemer.listLoonCodes(lastIndex).loonCode10
                ' Without InclAant each employee takes one row. With it, rij is advanced once
                ' inside the With block and twice here. So an employee starting at row r uses r
                ' for amounts and r+1 for counts, r+2 stays empty, and the next employee starts at
                ' r+3, with 18 added to MMteller.
                rij += 1
                MMteller = MMteller + 6
                If InclAant Then
                    laAant1Totaal += werknemer.listLoonCodes(lastIndex).lcAant1
                    laAant2Totaal += werknemer.listLoonCodes(lastIndex).lcAant2
                    laAant3Totaal += werknemer.listLoonCodes(lastIndex).lcAant3
                    laAant4Totaal += werknemer.listLoonCodes(lastIndex).lcAant4
                    laAant5Totaal += werknemer.listLoonCodes(lastIndex).lcAant5
                    laAant6Totaal += werknemer.listLoonCodes(lastIndex).lcAant6
                    laAant7Totaal += werknemer.listLoonCodes(lastIndex).lcAant7
                    laAant8Totaal += werknemer.listLoonCodes(lastIndex).lcAant8
                    laAant9Totaal += werknemer.listLoonCodes(lastIndex).lcAant9
                    laAant10Totaal += werknemer.listLoonCodes(lastIndex).lcAant10
                    rij += 1
                    MMteller = MMteller + 6
                End If
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            table.Cells(rij, 0).Text = " "
            rij += 1
            MMteller = MMteller + 6
            ' Only the ten amount sums are printed, in columns 1 to 10.
            table.Cells(rij, 0).Text = "Totaal"
            table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes1Totaal)
            table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes2Totaal)
            table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes3Totaal)
            table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes4Totaal)
            table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes5Totaal)
            table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes6Totaal)
            table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes7Totaal)
            table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes8Totaal)
            table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes9Totaal)
            table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(loonCodes10Totaal)
            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonCodesTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints a plain list of pay-code totals: code, description and amount, one row per item. rij
    ''' starts at the Integer default of 0 and is advanced before each write, so the first item
    ''' still lands in row 1. No totals row is added and MMteller is not changed. The amount goes
    ''' through FormatCurrency with 2 rather than the module's usual FormatNumber.
    ''' </summary>
    Public Sub FillTableRangeAlleenTotalenAlleLoonCodes(ByVal report As C1.C1Preview.C1PrintDocument, _
                                            ByVal tableName As String, _
                                            ByVal list As List(Of objAlleLoonCodesTotalen))

        Dim rij As Integer
        Dim table As C1.C1Preview.RenderTable

        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As objAlleLoonCodesTotalen In list
                ' Incrementing before writing keeps row 0 untouched, which matches the other
                ' routines that start at 1 and increment after writing.
                rij += 1
                With table
                    .Cells(rij, 0).Text = obj.code
                    .Cells(rij, 1).Text = obj.omschrijving
                    .Cells(rij, 2).Text = FormatCurrency(obj.bedragTotaal, 2)
                End With
            Next obj
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeAlleenTotalenAlleLoonCodes"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Totals version of FillTableRangeLogiSalLoonStaat. Each employee's row shows volledigeNaam
    ''' and the eleven figures from the last entry of listWettelijkeLoonStaat in columns 1 to 11,
    ''' one column to the left of the per-period layout because the name replaces periode and datum.
    ''' A spacer row and a "Totaal" row with all eleven sums follow.
    ''' </summary>
    Public Sub FillTableRangeLogiSalLoonStaatTotalen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1
        Dim lastIndex As Integer

        Dim dagenTotaal, grondSLagloonTotaal, loonGewoonTotaal, loonBijzonderTotaal As Double
        Dim overigTotaal, svwLoonTotaal As Double
        Dim lhLoonTotaal, loonHeffingTotaal, inhoudingTotaal, nettoTotaal, arbeidsKortingTotaal As Double
        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each werknemer As objWerkNemer In list
                ' Last entry only. An empty list gives -1, so the first read throws after the name
                ' is written and the Catch ends the table.
                lastIndex = werknemer.listWettelijkeLoonStaat.Count - 1
                With table
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    ' Days keep FormatNumber with 0 in both the employee rows and the totals row,
                    ' matching the per-period table.
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).dagen, 0)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).grondSlagLoon)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonGewoon)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonBijzonder)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).overig)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).svwLoon)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).lhLoon)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonHeffing)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).inhouding)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).netto)
                    .Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).arbeidsKorting)


                End With
                ' Days are summed as a Double and printed with the same 0 argument as the employee
                ' rows.
                dagenTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).dagen
                grondSLagloonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).grondSlagLoon
                loonGewoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonGewoon
                loonBijzonderTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonBijzonder
                overigTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).overig
                svwLoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).svwLoon
                lhLoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).lhLoon
                loonHeffingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonHeffing
                inhoudingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).inhouding
                nettoTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).netto
                arbeidsKortingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).arbeidsKorting

                rij += 1
                MMteller = MMteller + 6
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            table.Cells(rij, 0).Text = " "
            rij += 1
            MMteller = MMteller + 6
            table.Cells(rij, 0).Text = "Totaal"
            table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(dagenTotaal, 0)
            table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(grondSLagloonTotaal)
            table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(loonGewoonTotaal)
            table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(loonBijzonderTotaal)
            table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(overigTotaal)
            table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(svwLoonTotaal)
            table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(lhLoonTotaal)
            table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(loonHeffingTotaal)
            table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(inhoudingTotaal)
            table.Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(nettoTotaal)
            table.Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(arbeidsKortingTotaal)
            ' The final step covers the totals row. The spacer row was counted just before it.
            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLogiSalLoonStaatTotalen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Per-employee totals for the second statutory layout: betaald, netto, arbeidsKorting and
    ''' llVerlofKorting from the last entry of listWettelijkeLoonStaat in columns 1 to 4. A spacer
    ''' row and a "Totaal" row with the four sums follow. The columns match the first four value
    ''' columns of FillTableRangeWettelijkeLoonStaat2, without its text and bonus columns.
    ''' </summary>
    Public Sub FillTableRangeWettelijkeLoonStaatTotalen2(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1
        Dim lastIndex As Integer

        Dim betaaldTotaal, nettoTotaal, arbeidsKortingTotaal, lLVerlofKortingTotaal As Double

        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each werknemer As objWerkNemer In list
                ' An empty list gives -1 and the first amount read throws, ending the table
                ' through the Catch.
                lastIndex = werknemer.listWettelijkeLoonStaat.Count - 1
                With table
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).betaald)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).netto)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).arbeidsKorting)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).llVerlofKorting)

                End With
                ' Sums read the same last entry as the printed values, so each total equals its
                ' column.
                betaaldTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).betaald
                nettoTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).netto
                arbeidsKortingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).arbeidsKorting
                lLVerlofKortingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).llVerlofKorting

                rij += 1
                MMteller = MMteller + 6
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            table.Cells(rij, 0).Text = " "
            rij += 1
            MMteller = MMteller + 6
            table.Cells(rij, 0).Text = "Totaal"
            table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(betaaldTotaal)
            table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(nettoTotaal)
            table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(arbeidsKortingTotaal)
            table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(lLVerlofKortingTotaal)
            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeWettelijkeLoonStaatTotalen2"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Per-employee totals for the first statutory layout: nine figures, from loonInGeld to
    ''' betaald, taken from the last entry of listWettelijkeLoonStaat in columns 1 to 9. A spacer
    ''' row and a "Totaal" row follow. Compared with FillTableRangeWettelijkeLoonStaat1, periode,
    ''' datum and numIV are replaced by the name, and betaald is added as the last column.
    ''' </summary>
    Public Sub FillTableRangeWettelijkeLoonStaatTotalen1(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objWerkNemer))

        Dim table As C1.C1Preview.RenderTable
        Dim rij As Integer = 1
        Dim lastIndex As Integer

        Dim loonInGeldTotaal, loonAndersTotaal, aftrekPostenTotaal As Double
        Dim svwLoonTotaal, zvwLoonTotaal As Double
        Dim lhLoonTotaal, loonHeffingTotaal, bijdrageZvwTotaal, betaaldTotaal As Double
        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each werknemer As objWerkNemer In list
                ' Last entry only. An empty list makes the read in column 1 throw, which ends the
                ' table through the Catch.
                lastIndex = werknemer.listWettelijkeLoonStaat.Count - 1
                With table
                    .Cells(rij, 0).Text = werknemer.volledigeNaam
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonInGeld)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonAnders)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).aftrekPosten)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).svwLoon)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).zvwLoon)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).lhLoon)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).loonHeffing)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).bijdrageZvw)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(werknemer.listWettelijkeLoonStaat(lastIndex).betaald)
                End With
                ' Each sum matches the printed column directly above it in the totals row.
                loonInGeldTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonInGeld
                loonAndersTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonAnders
                aftrekPostenTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).aftrekPosten
                svwLoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).svwLoon
                zvwLoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).zvwLoon
                lhLoonTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).lhLoon
                loonHeffingTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).loonHeffing
                bijdrageZvwTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).bijdrageZvw
                betaaldTotaal += werknemer.listWettelijkeLoonStaat(lastIndex).betaald

                rij += 1
                MMteller = MMteller + 6
            Next werknemer
            ' Nu moeten we de lijnen voor de totalen invullen
            table.Cells(rij, 0).Text = " "
            rij += 1
            MMteller = MMteller + 6
            table.Cells(rij, 0).Text = "Totaal"
            table.Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(loonInGeldTotaal)
            table.Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(loonAndersTotaal)
            table.Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(aftrekPostenTotaal)
            table.Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(svwLoonTotaal)
            table.Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(zvwLoonTotaal)
            table.Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(lhLoonTotaal)
            table.Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(loonHeffingTotaal)
            table.Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(bijdrageZvwTotaal)
            table.Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(betaaldTotaal)
            MMteller = MMteller + 6
        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeWettelijkeLoonStaatTotalen1"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per period for the first statutory layout. Column 0 holds periode, column 1
    ''' datum and column 2 numIV, all as plain text. Columns 3 to 10 hold eight formatted amounts.
    ''' There is no totals row. FillTableRangeWettelijkeLoonStaatTotalen1 prints the per-employee
    ''' equivalent.
    ''' </summary>
    Public Sub FillTableRangeWettelijkeLoonStaat1(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objWettelijkeLoonStaat))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1


        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As objWettelijkeLoonStaat In list
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.datum
                    ' numIV is placed as text and does not go through FormatNumber.
                    .Cells(rij, 2).Text = obj.numIV
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonInGeld)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonAnders)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.aftrekPosten)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.svwLoon)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.zvwLoon)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lhLoon)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonHeffing)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.bijdrageZvw)
                End With
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeWettelijkeLoonStaat1"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per period of miscellaneous data. Several columns use an explicit second
    ''' argument to FormatNumber: PeriodeCum with 2, leefijd with 0 and partTimeFactor with 4. The
    ''' other numbers use the one-argument form. afdeling and tabelLhKortingTijdvak are placed as
    ''' plain text. Unlike FillTableRangeDiversenTotalen, every entry is printed with its own
    ''' department.
    ''' </summary>
    Public Sub FillTableRangeLoonstaatDiversen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                ByVal tableName As String, _
                                                ByVal listDiversen As List(Of objLoonStaatDiversen))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As objLoonStaatDiversen In listDiversen
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.afdeling
                    ' PeriodeCum, leefijd and partTimeFactor each get their own explicit second
                    ' argument, unlike the surrounding amount columns.
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.PeriodeCum, 2)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.ziekteDagen)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.kostPrijs)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.leefijd, 0)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.uren)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.normUren)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.overUren)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.Contracturen)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.partTimeFactor, 4)
                    .Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.llverlofKorting)
                    ' tabelLhKortingTijdvak goes in unformatted as the last column.
                    .Cells(rij, 12).Text = obj.tabelLhKortingTijdvak

                End With
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonstaatDiversen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per period for the second statutory layout. periode and datum go in as text,
    ''' then four amounts. rechtTHK and jongGehandicapteKorting are placed as plain text, and
    ''' tijdelijkeLoonHeffingsKorting and werkBonus are formatted numbers. No totals row is written.
    ''' </summary>
    Public Sub FillTableRangeWettelijkeLoonStaat2(ByVal report As C1.C1Preview.C1PrintDocument, _
                                                   ByVal tableName As String, _
                                                   ByVal list As List(Of objWettelijkeLoonStaat))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1


        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As objWettelijkeLoonStaat In list
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.datum
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.betaald)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.netto)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.arbeidsKorting)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.llVerlofKorting)
                    ' rechtTHK and jongGehandicapteKorting (column 8) are written as given,
                    ' without FormatNumber.
                    .Cells(rij, 6).Text = obj.rechtTHK
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.tijdelijkeLoonHeffingsKorting)
                    .Cells(rij, 8).Text = obj.jongGehandicapteKorting
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.werkBonus)
                End With
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeWettelijkeLoonStaat2"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints the ten pay-code amounts per period and, when the shared InclAant flag is set, the
    ''' ten matching counts on the row below. Every period uses two rows whatever InclAant is,
    ''' because rij is advanced once inside the With block and once after it. No totals row is
    ''' written.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatLoonCodes(ByVal report As C1.C1Preview.C1PrintDocument, _
                                            ByVal tableName As String, _
                                            ByVal list As List(Of obj10LoonCodes))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As obj10LoonCodes In list
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode1)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode2)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode3)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode4)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode5)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode6)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode7)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode8)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode9)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.loonCode10)
                    ' This advance happens before the InclAant test. With InclAant off, the second
                    ' row of each period stays empty. A list of three periods therefore fills rows
                    ' 1, 3 and 5, and MMteller grows by 12 per period.
                    rij += 1
                    MMteller = MMteller + 6
                    ' The counts go under the amounts in columns 1 to 10, leaving column 0 of that
                    ' row empty.
                    If InclAant Then
                        .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant1)
                        .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant2)
                        .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant3)
                        .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant4)
                        .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant5)
                        .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant6)
                        .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant7)
                        .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant8)
                        .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant9)
                        .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.lcAant10)
                    End If
                End With
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatLoonCodes"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per change entry: periode, datum, loonCode and omschrijving as text, then the
    ''' amount and the quantity or percentage. An entry whose description is exactly "Netto loon" is
    ''' followed by a blank row.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatMutaties(ByVal report As C1.C1Preview.C1PrintDocument, _
                                           ByVal tableName As String, _
                                           ByVal list As List(Of objMutaties))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each obj As objMutaties In list
                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.datum
                    .Cells(rij, 2).Text = obj.loonCode
                    .Cells(rij, 3).Text = obj.omschrijving
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.bedrag)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.aantalPercentage)
                    ' The comparison is exact and case-sensitive under the default Option Compare
                    ' Binary. Only then is an extra row with a single space inserted. That extra
                    ' row gets no MMteller step, so MMteller stays at 6 per entry.
                    If obj.omschrijving = "Netto loon" Then
                        rij += 1
                        .Cells(rij, 0).Text = " "
                    End If
                End With
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatMutaties"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Prints one row per basis entry: periode, loonCode, omschrijving, kostPrijs and ten basis
    ''' amounts in columns 3 to 13. listTotalen is read in order alongside: each entry whose
    ''' omschrijving is exactly "Totaal deze periode" is followed by a row for the next item of
    ''' listTotalen and then a blank row. The two lists must be built in matching order.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatGrondSlagen(ByVal report As C1.C1Preview.C1PrintDocument, _
                                          ByVal tableName As String, _
                                          ByVal listGrondSlagen As List(Of objGrondSlagen), _
                                          ByVal listTotalen As List(Of objGrondSlagTotaalPeriodes))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1
        ' i counts how many "Totaal deze periode" rows have been handled so far. It is the
        ' position of the next listTotalen item to print.
        Dim i As Integer = 0

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            For Each obj As objGrondSlagen In listGrondSlagen

                With table
                    .Cells(rij, 0).Text = obj.periode
                    .Cells(rij, 1).Text = obj.loonCode
                    .Cells(rij, 2).Text = obj.omschrijving
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.kostPrijs)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag1)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag2)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag3)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag4)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag5)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag6)
                    .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag7)
                    .Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag8)
                    .Cells(rij, 12).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag9)
                    .Cells(rij, 13).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.grondSlag10)
                    ' Every basis row counts 6 toward MMteller, including the ones that trigger a
                    ' totals row.
                    MMteller += 6
                    ' When listTotalen has fewer items than there are such rows, listTotalen(i)
                    ' throws. The Catch then ends the table after the basis row that triggered it.
                    If obj.omschrijving = "Totaal deze periode" Then
                        rij += 1
                        ' The totals row leaves columns 0 and 1 empty and starts with the
                        ' description from listTotalen in column 2, under the basis descriptions.
                        .Cells(rij, 2).Text = listTotalen(i).omschrijving
                        .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).kostPrijsTotaal)
                        .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal1)
                        .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal2)
                        .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal3)
                        .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal4)
                        .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal5)
                        .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal6)
                        .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal7)
                        .Cells(rij, 11).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal8)
                        .Cells(rij, 12).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal9)
                        .Cells(rij, 13).Text = SelnoDor.GeneralFunctions.FormatNumber(listTotalen(i).grondSlagTotaal10)
                        ' Advancing i right after use pairs the first "Totaal deze periode" row
                        ' with listTotalen(0), the second with listTotalen(1), and so on.
                        i += 1
                        rij += 1
                        MMteller += 6
                        ' The blank row ends the period block. Together with the totals row, each
                        ' block end uses three rows (basis, totals, blank) and adds 12 to
                        ' MMteller, because the blank row gets no step of its own.
                        .Cells(rij, 0).Text = " "
                    End If
                End With
                ' rij moves past the last row written, whether that is a basis row or the blank
                ' row of a block end.
                rij += 1
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatGrondSlagen"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per period with periode and the nine reserve-release amounts in columns 1 to
    ''' 9, the same columns that FillTableRangeReserveringenTotalen uses for its per-employee
    ''' figures. Fase and ErBnaam are cleared first, so a failure here does not show context left by
    ''' an earlier routine.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatReserveringenVrijval(ByVal report As C1.C1Preview.C1PrintDocument, _
                                               ByVal tableName As String, _
                                               ByVal list As List(Of objReserveringenVrijval))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            Fase = 0
            ErBnaam = ""
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each Obj As objReserveringenVrijval In list
                With table
                    .Cells(rij, 0).Text = Obj.periode
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal1)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal2)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal3)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal4)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal5)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal6)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal7)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal8)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringVrijVal9)
                End With
                ' One row and one MMteller step per period. No totals row follows.
                rij += 1
                MMteller = MMteller + 6
            Next Obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatReserveringenVrijval"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Prints one row per period with periode and the nine reserve build-up amounts in columns 1 to
    ''' 9. Unlike the release variant, it does not reset Fase or ErBnaam.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatReserveringenOpbouw(ByVal report As C1.C1Preview.C1PrintDocument, _
                                             ByVal tableName As String, _
                                             ByVal list As List(Of objReserveringenOpbouw))

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub

            For Each Obj As objReserveringenOpbouw In list
                With table
                    .Cells(rij, 0).Text = Obj.periode
                    .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw1)
                    .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw2)
                    .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw3)
                    .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw4)
                    .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw5)
                    .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw6)
                    .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw7)
                    .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw8)
                    .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(Obj.ReserveringOpbouw9)
                End With
                ' One row and one MMteller step per period. No totals row follows.
                rij += 1
                MMteller = MMteller + 6
            Next Obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatReserveringenOpbouw"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Prints one row per period of employee deductions, showing the group of ten chosen by
    ''' inhoudingTeller: 0 for values 1 to 10, 1 for 11 to 20, 2 for 21 to 30, always in columns 1
    ''' to 10. FillTableRangeInhoudingenWnTotalen uses the same grouping for its per-employee
    ''' totals.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatInhoudingenWn(ByVal report As C1.C1Preview.C1PrintDocument, _
                                             ByVal tableName As String, _
                                             ByVal list As List(Of objInhoudingenWn), _
                                             ByVal inhoudingTeller As Integer)

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try
            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            For Each obj As objInhoudingenWn In list
                With table
                    ' periode is written inside each case. With inhoudingTeller outside 0 to 2, a
                    ' row gets no text at all, yet rij and MMteller still advance, so the table
                    ' shows one empty row per period.
                    Select Case inhoudingTeller
                        Case 0
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding1Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding2Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding3Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding4Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding5Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding6Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding7Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding8Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding9Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding10Wn)
                        Case 1
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding11Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding12Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding13Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding14Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding15Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding16Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding17Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding18Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding19Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding20Wn)
                        Case 2
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding21Wn)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding22Wn)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding23Wn)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding24Wn)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding25Wn)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding26Wn)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding27Wn)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding28Wn)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding29Wn)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding30Wn)
                    End Select
                End With
                ' One row and one MMteller step per period, whichever group was printed.
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatInhoudingenWn"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Employer counterpart of FillTableRangeLoonStaatInhoudingenWn. It prints the chosen group of
    ''' ten employer deduction values per period in columns 1 to 10, with periode in column 0, using
    ''' the same inhoudingTeller mapping as FillTableRangeInhoudingenWgTotalen.
    ''' </summary>
    Public Sub FillTableRangeLoonStaatInhoudingenWG(ByVal report As C1.C1Preview.C1PrintDocument, _
                                             ByVal tableName As String, _
                                             ByVal list As List(Of objInhoudingenWg), _
                                             ByVal inhoudingTeller As Integer)

        Dim table As C1.C1Preview.RenderTable = Nothing
        Dim rij As Integer = 1

        Try

            table = reportFunctions.FindTable(report, tableName)
            If table Is Nothing Then Exit Sub
            For Each obj As objInhoudingenWg In list
                With table
                    ' As in the employee variant, a value outside 0 to 2 leaves each row
                    ' completely empty while the rows and MMteller still advance.
                    Select Case inhoudingTeller
                        Case 0
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding1Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding2Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding3Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding4Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding5Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding6Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding7Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding8Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding9Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding10Wg)
                        Case 1
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding11Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding12Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding13Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding14Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding15Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding16Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding17Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding18Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding19Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding20Wg)
                        Case 2
                            .Cells(rij, 0).Text = obj.periode
                            .Cells(rij, 1).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding21Wg)
                            .Cells(rij, 2).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding22Wg)
                            .Cells(rij, 3).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding23Wg)
                            .Cells(rij, 4).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding24Wg)
                            .Cells(rij, 5).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding25Wg)
                            .Cells(rij, 6).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding26Wg)
                            .Cells(rij, 7).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding27Wg)
                            .Cells(rij, 8).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding28Wg)
                            .Cells(rij, 9).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding29Wg)
                            .Cells(rij, 10).Text = SelnoDor.GeneralFunctions.FormatNumber(obj.inhouding30Wg)
                    End Select
                End With
                ' One row and 6 MMteller units per period. This routine adds no totals row.
                rij += 1
                MMteller = MMteller + 6
            Next obj

        Catch ex As Exception
            ErModule = "LoonStaat - PrintFunctions - FillTableRangeLoonStaatInhoudingenWG"
            ErPres()
        End Try
    End Sub
End Module
