' The period form's helpers turn an objLoonStaatPrint into semicolon-separated text and append it
' to a string the caller owns and passes ByRef. Each helper writes one section: a header row, then
' one row per employee in listLoonStaatWerknemer built from the last entry of that employee's
' list, then a closing Totalen row with the column sums. If data already holds text, a line break
' is added first, so calling both helpers in turn gives two sections divided by a blank line.
' Failures are caught and passed to the shared ErModule and ErPres error handling.
Imports LogiSal.GeneralFunctions
Imports LogiSal.WerkNemers
Imports LogiSal.Klanten
Imports LogiSalDataClasses
Imports Microsoft.Win32

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the deductions section, with thirty inhouding columns per employee. data is both
    ''' input and output: the section is appended after any existing text and never replaces it. If
    ''' an exception occurs, data keeps whatever was appended before it.
    ''' </summary>
    Private Sub InhoudingenWn2Csv(loonStaatPrint As objLoonStaatPrint,
                                  ByRef data As String)
        ' Double values are turned into text with the current culture, so a decimal comma stays
        ' inside its field when the separator is a semicolon.
        Dim cDelimiter As Char = CChar(";")
        Dim inhWn As objInhoudingenWn
        ' These are the running sums for the Totalen row, one per inhouding column. As VB locals
        ' they start at 0, so an empty employee list gives a Totalen row of zeros.
        Dim inhoudingYtd1Wn As Double,
            inhoudingYtd2Wn As Double,
            inhoudingYtd3Wn As Double,
            inhoudingYtd4Wn As Double,
            inhoudingYtd5Wn As Double,
            inhoudingYtd6Wn As Double,
            inhoudingYtd7Wn As Double,
            inhoudingYtd8Wn As Double,
            inhoudingYtd9Wn As Double,
            inhoudingYtd10Wn As Double,
            inhoudingYtd11Wn As Double,
            inhoudingYtd12Wn As Double,
            inhoudingYtd13Wn As Double,
            inhoudingYtd14Wn As Double,
            inhoudingYtd15Wn As Double,
            inhoudingYtd16Wn As Double,
            inhoudingYtd17Wn As Double,
            inhoudingYtd18Wn As Double,
            inhoudingYtd19Wn As Double,
            inhoudingYtd20Wn As Double,
            inhoudingYtd21Wn As Double,
            inhoudingYtd22Wn As Double,
            inhoudingYtd23Wn As Double,
            inhoudingYtd24Wn As Double,
            inhoudingYtd25Wn As Double,
            inhoudingYtd26Wn As Double,
            inhoudingYtd27Wn As Double,
            inhoudingYtd28Wn As Double,
            inhoudingYtd29Wn As Double,
            inhoudingYtd30Wn As Double

        Try
            Fase = 0
            ErBnaam = ""

            ' The previous section already ends with NewLine, so one more NewLine leaves a blank
            ' line between sections. On an empty string the header starts at the very first
            ' character.
            If data.Length <> 0 Then
                data = data & System.Environment.NewLine
            End If

            ' Thirty heading cells follow Werknemer. Each takes WG at an index from 50 to 920 in
            ' steps of 30 (50, 80, 110, …, 920). Their order must match inhouding1Wn to
            ' inhouding30Wn in the employee rows below.
            data = data &
                   "Werknemer" & cDelimiter &
                   WG(50) & cDelimiter &
                   WG(80) & cDelimiter &
                   WG(110) & cDelimiter &
                   WG(140) & cDelimiter &
                   WG(170) & cDelimiter &
                   WG(200) & cDelimiter &
                   WG(230) & cDelimiter &
                   WG(260) & cDelimiter &
                   WG(290) & cDelimiter &
                   WG(320) & cDelimiter &
                   WG(350) & cDelimiter &
                   WG(380) & cDelimiter &
                   WG(410) & cDelimiter &
                   WG(440) & cDelimiter &
                   WG(470) & cDelimiter &
                   WG(500) & cDelimiter &
                   WG(530) & cDelimiter &
                   WG(560) & cDelimiter &
                   WG(590) & cDelimiter &
                   WG(620) & cDelimiter &
                   WG(650) & cDelimiter &
                   WG(680) & cDelimiter &
                   WG(710) & cDelimiter &
                   WG(740) & cDelimiter &
                   WG(770) & cDelimiter &
                   WG(800) & cDelimiter &
                   WG(830) & cDelimiter &
                   WG(860) & cDelimiter &
                   WG(890) & cDelimiter &
                   WG(920) & System.Environment.NewLine

            ' Rows follow the order of listLoonStaatWerknemer. An empty list skips the loop and
            ' goes straight to the Totalen row.
            For Each werknemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' Only the last objInhoudingenWn of each employee is exported, at index Count - 1.
                ' If an employee's list is empty the index becomes -1, which throws. Control then
                ' goes to the Catch, and data is left without this employee's row or a Totalen
                ' row.
                inhWn = werknemer.listInhoudingenWn(werknemer.listInhoudingenWn.Count - 1)

                ' Each row starts with the employee nummer, then lists the thirty deductions in
                ' field order and ends with NewLine. This keeps every column under the heading
                ' written above.
                data = data & werknemer.nummer & cDelimiter &
                       inhWn.inhouding1Wn & cDelimiter &
                       inhWn.inhouding2Wn & cDelimiter &
                       inhWn.inhouding3Wn & cDelimiter &
                       inhWn.inhouding4Wn & cDelimiter &
                       inhWn.inhouding5Wn & cDelimiter &
                       inhWn.inhouding6Wn & cDelimiter &
                       inhWn.inhouding7Wn & cDelimiter &
                       inhWn.inhouding8Wn & cDelimiter &
                       inhWn.inhouding9Wn & cDelimiter &
                       inhWn.inhouding10Wn & cDelimiter &
                       inhWn.inhouding11Wn & cDelimiter &
                       inhWn.inhouding12Wn & cDelimiter &
                       inhWn.inhouding13Wn & cDelimiter &
                       inhWn.inhouding14Wn & cDelimiter &
                       inhWn.inhouding15Wn & cDelimiter &
                       inhWn.inhouding16Wn & cDelimiter &
                       inhWn.inhouding17Wn & cDelimiter &
                       inhWn.inhouding18Wn & cDelimiter &
                       inhWn.inhouding19Wn & cDelimiter &
                       inhWn.inhouding20Wn & cDelimiter &
                       inhWn.inhouding21Wn & cDelimiter &
                       inhWn.inhouding22Wn & cDelimiter &
                       inhWn.inhouding23Wn & cDelimiter &
                       inhWn.inhouding24Wn & cDelimiter &
                       inhWn.inhouding25Wn & cDelimiter &
                       inhWn.inhouding26Wn & cDelimiter &
                       inhWn.inhouding27Wn & cDelimiter &
                       inhWn.inhouding28Wn & cDelimiter &
                       inhWn.inhouding29Wn & cDelimiter &
                       inhWn.inhouding30Wn & System.Environment.NewLine
                ' The same last-entry values are added to the column sums, so Totalen is a sum
                ' across employees. For example, inhouding1Wn of 12.5 and 7.5 for two employees
                ' gives 20 in column one.
                inhoudingYtd1Wn += inhWn.inhouding1Wn
                inhoudingYtd2Wn += inhWn.inhouding2Wn
                inhoudingYtd3Wn += inhWn.inhouding3Wn
                inhoudingYtd4Wn += inhWn.inhouding4Wn
                inhoudingYtd5Wn += inhWn.inhouding5Wn
                inhoudingYtd6Wn += inhWn.inhouding6Wn
                inhoudingYtd7Wn += inhWn.inhouding7Wn
                inhoudingYtd8Wn += inhWn.inhouding8Wn
                inhoudingYtd9Wn += inhWn.inhouding9Wn
                inhoudingYtd10Wn += inhWn.inhouding10Wn
                inhoudingYtd11Wn += inhWn.inhouding11Wn
                inhoudingYtd12Wn += inhWn.inhouding12Wn
                inhoudingYtd13Wn += inhWn.inhouding13Wn
                inhoudingYtd14Wn += inhWn.inhouding14Wn
                inhoudingYtd15Wn += inhWn.inhouding15Wn
                inhoudingYtd16Wn += inhWn.inhouding16Wn
                inhoudingYtd17Wn += inhWn.inhouding17Wn
                inhoudingYtd18Wn += inhWn.inhouding18Wn
                inhoudingYtd19Wn += inhWn.inhouding19Wn
                inhoudingYtd20Wn += inhWn.inhouding20Wn
                inhoudingYtd21Wn += inhWn.inhouding21Wn
                inhoudingYtd22Wn += inhWn.inhouding22Wn
                inhoudingYtd23Wn += inhWn.inhouding23Wn
                inhoudingYtd24Wn += inhWn.inhouding24Wn
                inhoudingYtd25Wn += inhWn.inhouding25Wn
                inhoudingYtd26Wn += inhWn.inhouding26Wn
                inhoudingYtd27Wn += inhWn.inhouding27Wn
                inhoudingYtd28Wn += inhWn.inhouding28Wn
                inhoudingYtd29Wn += inhWn.inhouding29Wn
                inhoudingYtd30Wn += inhWn.inhouding30Wn
            Next

            ' The Totalen label goes in the Werknemer column, and the sums follow in the same
            ' layout as the employee rows, so each sum sits under its own heading.
            data = data &
                   "Totalen" & cDelimiter &
                   inhoudingYtd1Wn & cDelimiter &
                   inhoudingYtd2Wn & cDelimiter &
                   inhoudingYtd3Wn & cDelimiter &
                   inhoudingYtd4Wn & cDelimiter &
                   inhoudingYtd5Wn & cDelimiter &
                   inhoudingYtd6Wn & cDelimiter &
                   inhoudingYtd7Wn & cDelimiter &
                   inhoudingYtd8Wn & cDelimiter &
                   inhoudingYtd9Wn & cDelimiter &
                   inhoudingYtd10Wn & cDelimiter &
                   inhoudingYtd11Wn & cDelimiter &
                   inhoudingYtd12Wn & cDelimiter &
                   inhoudingYtd13Wn & cDelimiter &
                   inhoudingYtd14Wn & cDelimiter &
                   inhoudingYtd15Wn & cDelimiter &
                   inhoudingYtd16Wn & cDelimiter &
                   inhoudingYtd17Wn & cDelimiter &
                   inhoudingYtd18Wn & cDelimiter &
                   inhoudingYtd19Wn & cDelimiter &
                   inhoudingYtd20Wn & cDelimiter &
                   inhoudingYtd21Wn & cDelimiter &
                   inhoudingYtd22Wn & cDelimiter &
                   inhoudingYtd23Wn & cDelimiter &
                   inhoudingYtd24Wn & cDelimiter &
                   inhoudingYtd25Wn & cDelimiter &
                   inhoudingYtd26Wn & cDelimiter &
                   inhoudingYtd27Wn & cDelimiter &
                   inhoudingYtd28Wn & cDelimiter &
                   inhoudingYtd29Wn & cDelimiter &
                   inhoudingYtd30Wn & System.Environment.NewLine
        Catch ex As Exception
            ' This labels the error with the module and method before ErPres is called.
            ErModule = "LoonStaat - frm_03KeuzePeriode - InhoudingenWn2Csv"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the wage-statement section from the last objWettelijkeLoonStaat of each employee:
    ''' eleven figures per employee, plus their sums. It follows the same contract as
    ''' InhoudingenWn2Csv: data is appended to, and partial output stays in data if a step fails.
    ''' </summary>
    Private Sub LoonstaatLogiSal2Csv(loonStaatPrint As objLoonStaatPrint,
                                     ByRef data As String)
        Dim cDelimiter As Char = CChar(";")
        Dim loonStaat As objWettelijkeLoonStaat
        ' These accumulators feed the Totalen row. They are declared in a different order from the
        ' columns, so the order that counts is the one used in the header, row and Totalen
        ' expressions.
        Dim dagenYtd As Double,
            grondSlagLoonYtd As Double,
            loonBijzonderYtd As Double,
            lhLoonYtd As Double,
            loonGewoonYtd As Double,
            inhoudingYtd As Double,
            nettoYtd As Double,
            overigYtd As Double,
            svwLoonYtd As Double,
            loonHeffingYtd As Double,
            arbeidskortingYtd As Double

        Try
            Fase = 0
            ErBnaam = ""

            ' The separator rule matches the deductions section: a blank line comes before this
            ' section only when data already holds text.
            If data.Length <> 0 Then
                data = data & System.Environment.NewLine
            End If

            ' Eleven fixed headings follow Werknemer. GewLoon maps to loonGewoon, Byzloon to
            ' loonBijzonder, LHloon to lhLoon and LH to loonHeffing. Moving a heading needs the
            ' same move in the row block and the Totalen block.
            data = data &
                   "Werknemer" & cDelimiter &
                   "Dagen" & cDelimiter &
                   "GrondslagLoon" & cDelimiter &
                   "GewLoon" & cDelimiter &
                   "Byzloon" & cDelimiter &
                   "Overig" & cDelimiter &
                   "Svwloon" & cDelimiter &
                   "LHloon" & cDelimiter &
                   "LH" & cDelimiter &
                   "Inhouding" & cDelimiter &
                   "Netto" & cDelimiter &
                   "Arbeidskorting" & System.Environment.NewLine

            ' An empty listLoonStaatWerknemer writes only the header and a Totalen row of zeros.
            For Each werknemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' The last entry of listWettelijkeLoonStaat is used. An empty list throws on index
                ' -1, and the section then stops without its remaining rows or totals.
                loonStaat = werknemer.listWettelijkeLoonStaat(werknemer.listWettelijkeLoonStaat.Count - 1)

                ' The values are written in the header's order, from dagen through arbeidsKorting,
                ' with the employee nummer first.
                data = data & werknemer.nummer & cDelimiter &
                       loonStaat.dagen & cDelimiter &
                       loonStaat.grondSlagLoon & cDelimiter &
                       loonStaat.loonGewoon & cDelimiter &
                       loonStaat.loonBijzonder & cDelimiter &
                       loonStaat.overig & cDelimiter &
                       loonStaat.svwLoon & cDelimiter &
                       loonStaat.lhLoon & cDelimiter &
                       loonStaat.loonHeffing & cDelimiter &
                       loonStaat.inhouding & cDelimiter &
                       loonStaat.netto & cDelimiter &
                       loonStaat.arbeidsKorting & System.Environment.NewLine

                ' Each figure adds to its sum. For example, dagen of 20 and 18 for two employees
                ' gives 38 in the Totalen Dagen column.
                dagenYtd += loonStaat.dagen
                grondSlagLoonYtd += loonStaat.grondSlagLoon
                loonGewoonYtd += loonStaat.loonGewoon
                loonBijzonderYtd += loonStaat.loonBijzonder
                overigYtd += loonStaat.overig
                svwLoonYtd += loonStaat.svwLoon
                lhLoonYtd += loonStaat.lhLoon
                loonHeffingYtd += loonStaat.loonHeffing
                inhoudingYtd += loonStaat.inhouding
                nettoYtd += loonStaat.netto
                arbeidskortingYtd += loonStaat.arbeidsKorting
            Next

            ' The Totalen row follows the header's column order, so each sum lines up with the
            ' column it adds up.
            data = data &
                   "Totalen" & cDelimiter &
                   dagenYtd & cDelimiter &
                   grondSlagLoonYtd & cDelimiter &
                   loonGewoonYtd & cDelimiter &
                   loonBijzonderYtd & cDelimiter &
                   overigYtd & cDelimiter &
                   svwLoonYtd & cDelimiter &
                   lhLoonYtd & cDelimiter &
                   loonHeffingYtd & cDelimiter &
                   inhoudingYtd & cDelimiter &
                   nettoYtd & cDelimiter &
                   arbeidskortingYtd & System.Environment.NewLine
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - CreateCsvBestand"
            ErPres()
        End Try
    End Sub

End Class
