' Turns one objLoonStaatPrint into semicolon-separated text for three sections (Grondslagen,
' Reserveringen and LoonCodes), each appended to the same ByRef string by its own method. Each
' method adds a line break first if the string already holds text, then writes a header line from
' the print object's header object, then one line per employee in listLoonStaatWerknemer. The
' Reserveringen and LoonCodes sections end with a Totalen line of column sums; the Grondslagen
' section writes no totals. The methods can be called in any order on one string. Each one resets
' the shared Fase and ErBnaam, and on an exception it sets ErModule and calls ErPres instead of
' rethrowing.
Imports SelnoDor.GeneralFunctions
Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one line per Grondslag record of every employee: six fixed columns (Emp, Naam, P, Lk,
    ''' omschrijving, kostprijs) followed by ten Grondslag columns. The ten column titles come from
    ''' loonStaatPrint.GrondSlagHeaders.
    ''' </summary>
    Private Sub Grondslagen2Csv(ByVal loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Try
            Dim delimChar As Char
            ' The semicolon keeps the columns apart from numbers converted by the current culture.
            ' Under a comma-decimal culture, 12.5 is written as "12,5", so a comma delimiter would
            ' split it.
            delimChar = ";"
            ' Fase and ErBnaam are shared with the other export methods and the error handler, so
            ' each method resets them before it starts.
            Fase = 0
            ErBnaam = ""

            ' The Integer Length is implicitly converted to Boolean, so any non-zero length is
            ' True. On an empty string no line break is added. After an earlier section, this
            ' starts the new header on its own line.
            If data.Length Then data = data & Environment.NewLine
            Dim grondSlagHeaders As objGrondSlagHeaders
            Dim listGrondSlagenTotalen As List(Of objGrondSlagTotaalPeriodes)
            Dim intCtr As Integer
            Dim werkNemer As objWerkNemer
            ' The header object must be present: reading its fields below on Nothing raises an
            ' exception, which the Catch reports, and nothing more is appended.
            grondSlagHeaders = loonStaatPrint.GrondSlagHeaders

            ' The ten header values are written in the same order as grondSlag1 to grondSlag10 in
            ' the rows, so column N of the header matches column N of every data line.
            data _
                = data _
                & "Emp" _
                & delimChar _
                & "Naam" _
                & delimChar _
                & "P" _
                & delimChar _
                & "Lk" _
                & delimChar _
                & "omschrijving" _
                & delimChar _
                & "kostprijs" _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader1 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader2 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader3 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader4 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader5 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader6 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader7 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader8 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader9 _
                & delimChar _
                & grondSlagHeaders.grondSlagHeader10 _
                & Environment.NewLine

            ' Employees are written in list order, and each employee's records are written in the
            ' order of listGrondSlagen. An employee with an empty list adds no lines.
            For Each werkNemer In loonStaatPrint.listLoonStaatWerknemer
                intCtr = 0
                listGrondSlagenTotalen = werkNemer.listGrondSlagenTotaal
                For Each grondSlag As objGrondSlagen In werkNemer.listGrondSlagen
                    ' Records whose omschrijving is exactly "Totaal deze periode" are skipped, so
                    ' only the individual lines reach the file. The match is case-sensitive and
                    ' must be exact; a record spelled differently is written like any other.
                    If grondSlag.omschrijving = "Totaal deze periode" Then Continue For

                    ' Each value is turned into text by the & operator, which uses the current
                    ' culture for numbers. No quoting is done, so an omschrijving or Naam that
                    ' contains a semicolon would shift later columns.
                    data _
                        = data _
                        & grondSlag.Emp _
                        & delimChar _
                        & grondSlag.Naam _
                        & delimChar _
                        & grondSlag.periode _
                        & delimChar _
                        & grondSlag.loonCode _
                        & delimChar _
                        & grondSlag.omschrijving _
                        & delimChar _
                        & grondSlag.kostPrijs _
                        & delimChar _
                        & grondSlag.grondSlag1 _
                        & delimChar _
                        & grondSlag.grondSlag2 _
                        & delimChar _
                        & grondSlag.grondSlag3 _
                        & delimChar _
                        & grondSlag.grondSlag4 _
                        & delimChar _
                        & grondSlag.grondSlag5 _
                        & delimChar _
                        & grondSlag.grondSlag6 _
                        & delimChar _
                        & grondSlag.grondSlag7 _
                        & delimChar _
                        & grondSlag.grondSlag8 _
                        & delimChar _
                        & grondSlag.grondSlag9 _
                        & delimChar _
                        & grondSlag.grondSlag10 _
                        & Environment.NewLine
                Next
            Next

        Catch ex As Exception
            ' Data already appended before the failure stays in the ByRef string, because it is
            ' built up step by step. The caller therefore receives a partial section rather than
            ' the original text.
            ErModule = "LoonStaat - frm_03KeuzePeriode - Grondslagen2Csv"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Writes one line per employee with the nine reservering values of that employee's last
    ''' listReserveringenVrijval entry, then a Totalen line that sums each column over the employees
    ''' written.
    ''' </summary>
    Private Sub Reserveringen2Csv(ByVal loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Try
            Dim delimChar As Char
            delimChar = ";"
            Fase = 0
            ErBnaam = ""

            ' Same rule as in the other sections: a line break is added only when data already has
            ' text.
            If data.Length Then data = data & Environment.NewLine
            Dim ReserveringHeaders As objReserveringHeaders
            Dim reserveringenVrijval As objReserveringenVrijval
            ' The nine sums start at 0, the default for a Double local, and only grow inside the
            ' loop. With no employees written, the Totalen line shows nine zeros.
            Dim som1 As Double
            Dim som2 As Double
            Dim som3 As Double
            Dim som4 As Double
            Dim som5 As Double
            Dim som6 As Double
            Dim som7 As Double
            Dim som8 As Double
            Dim som9 As Double

            '*** Header

            ReserveringHeaders = loonStaatPrint.reserveringHeaders

            ' The first column is titled Werknemer, and each row fills it with werkNemer.nummer.
            data _
                = data _
                & "Werknemer" _
                & delimChar _
                & ReserveringHeaders.reserveringHeader1 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader2 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader3 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader4 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader5 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader6 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader7 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader8 _
                & delimChar _
                & ReserveringHeaders.reserveringHeader9 _
                & Environment.NewLine

            ' Only employees that are actually written add to the sums. The Continue For below
            ' therefore also keeps skipped employees out of the totals.
            For Each werkNemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' Only the last entry of listReserveringenVrijval is used as the end balance. An
                ' employee with an empty list is passed over, as the printed table does.
                If werkNemer.listReserveringenVrijval.Count = 0 Then Continue For
                reserveringenVrijval = werkNemer.listReserveringenVrijval(werkNemer.listReserveringenVrijval.Count - 1)
                data = data _
                       & werkNemer.nummer _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal1 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal2 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal3 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal4 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal5 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal6 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal7 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal8 _
                       & delimChar _
                       & reserveringenVrijval.ReserveringVrijVal9 _
                       & Environment.NewLine
                ' Example: two employees with ReserveringVrijVal1 of 100.5 and 20 give som1 =
                ' 120.5, written as "120,5" under a comma-decimal culture.
                som1 = som1 + reserveringenVrijval.ReserveringVrijVal1
                som2 = som2 + reserveringenVrijval.ReserveringVrijVal2
                som3 = som3 + reserveringenVrijval.ReserveringVrijVal3
                som4 = som4 + reserveringenVrijval.ReserveringVrijVal4
                som5 = som5 + reserveringenVrijval.ReserveringVrijVal5
                som6 = som6 + reserveringenVrijval.ReserveringVrijVal6
                som7 = som7 + reserveringenVrijval.ReserveringVrijVal7
                som8 = som8 + reserveringenVrijval.ReserveringVrijVal8
                som9 = som9 + reserveringenVrijval.ReserveringVrijVal9
            Next
            ' The Totalen line ends without a line break. Any section appended after it gets one
            ' from that method's own Length check.
            data _
                = data _
                & "Totalen" _
                & delimChar _
                & som1 _
                & delimChar _
                & som2 _
                & delimChar _
                & som3 _
                & delimChar _
                & som4 _
                & delimChar _
                & som5 _
                & delimChar _
                & som6 _
                & delimChar _
                & som7 _
                & delimChar _
                & som8 _
                & delimChar _
                & som9

        Catch ex As Exception
            ' As in Grondslagen2Csv, ErModule names this method so that ErPres can report where
            ' the failure happened.
            ErModule = "LoonStaat - frm_03KeuzePeriode - Reserveringen2Csv"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the LoonCodes section from the last listLoonCodes entry of each employee: ten amounts
    ''' per row, plus ten lcAant values when InclAant is True. It ends with a Totalen line in the
    ''' same layout.
    ''' </summary>
    Private Sub LoonCodes2Csv(ByVal loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Dim delimChar As Char
        Dim loonCodes As obj10LoonCodes
        Dim loonCodeHeaders As obj10LoonCodesHeaders

        delimChar = ";"

        ' The amount sums and the Aant sums are kept separately. The Aant sums are always
        ' accumulated but written only when InclAant is True.
        Dim SumloonCodes1 As Double
        Dim SumloonCodes2 As Double
        Dim SumloonCodes3 As Double
        Dim SumloonCodes4 As Double
        Dim SumloonCodes5 As Double
        Dim SumloonCodes6 As Double
        Dim SumloonCodes7 As Double
        Dim SumloonCodes8 As Double
        Dim SumloonCodes9 As Double
        Dim SumloonCodes10 As Double
        Dim SumloonCodesAant1 As Double = 0
        Dim SumloonCodesAant2 As Double = 0
        Dim SumloonCodesAant3 As Double = 0
        Dim SumloonCodesAant4 As Double = 0
        Dim SumloonCodesAant5 As Double = 0
        Dim SumloonCodesAant6 As Double = 0
        Dim SumloonCodesAant7 As Double = 0
        Dim SumloonCodesAant8 As Double = 0
        Dim SumloonCodesAant9 As Double = 0
        Dim SumloonCodesAant10 As Double = 0

        Try
            Fase = 0
            ErBnaam = ""

            ' Separates this section from earlier text already in data; an empty string gets no
            ' leading break.
            If data.Length Then data = data & Environment.NewLine

            '*** Header
            Fase = 675
            ' The header line ends with a delimiter before the line break, just as each row ends
            ' with a delimiter after loonCode10.
            loonCodeHeaders = loonStaatPrint.loonCodeHeaders
            data _
                = data _
                & "Werknemer" _
                & delimChar _
                & loonCodeHeaders.loonCode1Header _
                & delimChar _
                & loonCodeHeaders.loonCode2Header _
                & delimChar _
                & loonCodeHeaders.loonCode3Header _
                & delimChar _
                & loonCodeHeaders.loonCode4Header _
                & delimChar _
                & loonCodeHeaders.loonCode5Header _
                & delimChar _
                & loonCodeHeaders.loonCode6Header _
                & delimChar _
                & loonCodeHeaders.loonCode7Header _
                & delimChar _
                & loonCodeHeaders.loonCode8Header _
                & delimChar _
                & loonCodeHeaders.loonCode9Header _
                & delimChar _
                & loonCodeHeaders.loonCode10Header _
                & delimChar _
                & Environment.NewLine

            Fase = 677
            ' Unlike Reserveringen2Csv, this loop has no check for an empty list. An employee with
            ' no listLoonCodes entries makes the index Count - 1 equal -1, which throws and sends
            ' control to the Catch.
            For Each werkNemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' Only the last listLoonCodes entry is used. Earlier entries for the same employee
                ' are neither written nor summed.
                loonCodes = werkNemer.listLoonCodes(werkNemer.listLoonCodes.Count - 1)
                data _
                    = data _
                    & werkNemer.nummer _
                    & delimChar _
                    & loonCodes.loonCode1 _
                    & delimChar _
                    & loonCodes.loonCode2 _
                    & delimChar _
                    & loonCodes.loonCode3 _
                    & delimChar _
                    & loonCodes.loonCode4 _
                    & delimChar _
                    & loonCodes.loonCode5 _
                    & delimChar _
                    & loonCodes.loonCode6 _
                    & delimChar _
                    & loonCodes.loonCode7 _
                    & delimChar _
                    & loonCodes.loonCode8 _
                    & delimChar _
                    & loonCodes.loonCode9 _
                    & delimChar _
                    & loonCodes.loonCode10 _
                    & delimChar

                ' When InclAant is True, ten more values follow, each ending with a delimiter. The
                ' row then has 1 + 10 + 10 fields plus a trailing delimiter.
                If InclAant Then
                    data = data & loonCodes.lcAant1 & delimChar
                    data = data & loonCodes.lcAant2 & delimChar
                    data = data & loonCodes.lcAant3 & delimChar
                    data = data & loonCodes.lcAant4 & delimChar
                    data = data & loonCodes.lcAant5 & delimChar
                    data = data & loonCodes.lcAant6 & delimChar
                    data = data & loonCodes.lcAant7 & delimChar
                    data = data & loonCodes.lcAant8 & delimChar
                    data = data & loonCodes.lcAant9 & delimChar
                    data = data & loonCodes.lcAant10 & delimChar
                End If

                ' The line break is added only after the optional Aant values, so a row stays on
                ' one line either way.
                data = data & Environment.NewLine

                ' Example: loonCode1 values of 250 and 175.25 for two employees give SumloonCodes1
                ' = 425.25.
                SumloonCodes1 = SumloonCodes1 + loonCodes.loonCode1
                SumloonCodes2 = SumloonCodes2 + loonCodes.loonCode2
                SumloonCodes3 = SumloonCodes3 + loonCodes.loonCode3
                SumloonCodes4 = SumloonCodes4 + loonCodes.loonCode4
                SumloonCodes5 = SumloonCodes5 + loonCodes.loonCode5
                SumloonCodes6 = SumloonCodes6 + loonCodes.loonCode6
                SumloonCodes7 = SumloonCodes7 + loonCodes.loonCode7
                SumloonCodes8 = SumloonCodes8 + loonCodes.loonCode8
                SumloonCodes9 = SumloonCodes9 + loonCodes.loonCode9
                SumloonCodes10 = SumloonCodes10 + loonCodes.loonCode10
                SumloonCodesAant1 = SumloonCodesAant1 + loonCodes.lcAant1
                SumloonCodesAant2 = SumloonCodesAant2 + loonCodes.lcAant2
                SumloonCodesAant3 = SumloonCodesAant3 + loonCodes.lcAant3
                SumloonCodesAant4 = SumloonCodesAant4 + loonCodes.lcAant4
                SumloonCodesAant5 = SumloonCodesAant5 + loonCodes.lcAant5
                SumloonCodesAant6 = SumloonCodesAant6 + loonCodes.lcAant6
                SumloonCodesAant7 = SumloonCodesAant7 + loonCodes.lcAant7
                SumloonCodesAant8 = SumloonCodesAant8 + loonCodes.lcAant8
                SumloonCodesAant9 = SumloonCodesAant9 + loonCodes.lcAant9
                SumloonCodesAant10 = SumloonCodesAant10 + loonCodes.lcAant10
            Next

            Fase = 681
            ' Fase 681 marks the totals step, so a failure here leaves a different Fase than one
            ' in the rows (677) or the header (675).
            data _
                = data _
                & "Totalen" _
                & delimChar _
                & SumloonCodes1 _
                & delimChar _
                & SumloonCodes2 _
                & delimChar _
                & SumloonCodes3 _
                & delimChar _
                & SumloonCodes4 _
                & delimChar _
                & SumloonCodes5 _
                & delimChar _
                & SumloonCodes6 _
                & delimChar _
                & SumloonCodes7 _
                & delimChar _
                & SumloonCodes8 _
                & delimChar _
                & SumloonCodes9 _
                & delimChar _
                & SumloonCodes10 _
                & delimChar

            ' The Aant totals follow the same InclAant check as the rows, so the Totalen line has
            ' the same number of fields as each employee line.
            If InclAant Then
                data = data & SumloonCodesAant1 & delimChar
                data = data & SumloonCodesAant2 & delimChar
                data = data & SumloonCodesAant3 & delimChar
                data = data & SumloonCodesAant4 & delimChar
                data = data & SumloonCodesAant5 & delimChar
                data = data & SumloonCodesAant6 & delimChar
                data = data & SumloonCodesAant7 & delimChar
                data = data & SumloonCodesAant8 & delimChar
                data = data & SumloonCodesAant9 & delimChar
                data = data & SumloonCodesAant10 & delimChar
            End If
            ' Unlike the Reserveringen section, this Totalen line ends with a line break. A
            ' section appended afterwards therefore adds a second break, leaving an empty line
            ' between sections.
            data = data & Environment.NewLine

        Catch ex As Exception
            ' The partial text built before the exception stays in data. ErPres is called with
            ' ErModule naming this method.
            ErModule = "LoonStaat - frm_03KeuzePeriode - LoonCodes2Csv"
            ErPres()
        End Try
    End Sub

End Class
