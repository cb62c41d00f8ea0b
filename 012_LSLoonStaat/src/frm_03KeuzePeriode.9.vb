' Builds a semicolon-separated text export of the loonStaatPrint data and writes it to a file the
' user chooses. CreateCsvBestand asks for the target path first. It then passes one growing string
' by reference through each block writer whose blok flag is set, in a fixed order, and writes the
' finished string in one go. InhoudingenWg2Csv is one such writer: it appends a header row, one
' row per employee built from that employee's last listInhoudingenWg entry, and a totals row.
' Errors are reported through ErModule and ErPres, and the block writer rethrows so that the
' export method returns False.
Imports C1.Win.C1Report
Imports SelnoDor.GeneralFunctions

Partial Public Class frm_03KeuzePeriode
    Inherits Form

#Region "create csv bestand"
    ''' <summary>
    ''' Returns True only after the file has been written, and False when the dialog is cancelled or
    ''' any step throws. The dialog comes before any block is built, so cancelling does no export
    ''' work at all.
    ''' </summary>
    Private Function CreateCsvBestand(ByVal loonStaatPrint As objLoonStaatPrint) As Boolean
        Dim bestand As String
        Dim saveDialog As New SaveFileDialog
        Dim data As String = ""
        Try
            'gegevens klaarzetten
            Fase = 0
            ErBnaam = ""
            With saveDialog
                .Title = "Exporteer gegevens"
                .Filter = "csv files (*.csv)|*.csv"
                .FilterIndex = 1
                ' The suggested name is "Loonstaat" followed by WgNr, so WgNr 12 gives
                ' Loonstaat12, and the dialog adds the .csv extension from the filter.
                .FileName = "Loonstaat" & WgNr
            End With
            If saveDialog.ShowDialog() = DialogResult.OK Then
                bestand = saveDialog.FileName
            Else
                Return False
            End If
            ' Each writer receives data ByRef, so later blocks land after earlier ones in this
            ' fixed order. With every flag off, data stays empty, an empty file is still written
            ' and True is returned.
            If blokLoonStaatWettelijk = True Then
                LoonstaatWettelijk2Csv(loonStaatPrint, data)
            End If
            If blokLoonStaatLogiSal = True Then
                LoonstaatLogiSal2Csv(loonStaatPrint, data)
            End If
            If blokInhoudingenWn = True Then
                InhoudingenWn2Csv(loonStaatPrint, data)
            End If
            If blokInhoudingenWg = True Then
                InhoudingenWg2Csv(loonStaatPrint, data)
            End If
            If blokDiversen = True Then
                Diversen2Csv(loonStaatPrint, data)
            End If
            If blokLoonCodes = True Then
                LoonCodes2Csv(loonStaatPrint, data)
            End If
            If blokReserveringen = True Then
                Reserveringen2Csv(loonStaatPrint, data)
            End If
            If blokGrondSlagen = True Then
                Grondslagen2Csv(loonStaatPrint, data)
            End If

            ' A StreamWriter opened with only a path replaces an existing file rather than
            ' appending to it, and Using closes it even if Write throws.
            Using StreamWriter As New IO.StreamWriter(bestand)
                StreamWriter.Write(data)
            End Using
            Return True
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - CreateCsvBestand"
            ErPres()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Appends a header row, one row per employee and a Totalen row to the shared data string,
    ''' which must not be Nothing because its Length is read.
    ''' </summary>
    Private Sub InhoudingenWg2Csv(loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Dim splitChar As Char = ";"c
        Try
            Fase = 0
            ErBnaam = ""
            ' The first block written gets no leading line break, and every later block starts on
            ' a fresh line after what earlier writers appended.
            If data.Length > 0 Then
                data &= Environment.NewLine
            End If
            ' The 30 column titles come from WG at 50 + 30*(k-1) for column k, so column 1 uses 50
            ' and column 30 uses 920. This count must stay equal to the 30 values written per row
            ' and in the totals.
            data &= "Werknemer" & splitChar &
                WG(50) & splitChar &
                WG(80) & splitChar &
                WG(110) & splitChar &
                WG(140) & splitChar &
                WG(170) & splitChar &
                WG(200) & splitChar &
                WG(230) & splitChar &
                WG(260) & splitChar &
                WG(290) & splitChar &
                WG(320) & splitChar &
                WG(350) & splitChar &
                WG(380) & splitChar &
                WG(410) & splitChar &
                WG(440) & splitChar &
                WG(470) & splitChar &
                WG(500) & splitChar &
                WG(530) & splitChar &
                WG(560) & splitChar &
                WG(590) & splitChar &
                WG(620) & splitChar &
                WG(650) & splitChar &
                WG(680) & splitChar &
                WG(710) & splitChar &
                WG(740) & splitChar &
                WG(770) & splitChar &
                WG(800) & splitChar &
                WG(830) & splitChar &
                WG(860) & splitChar &
                WG(890) & splitChar &
                WG(920) & Environment.NewLine
            Dim lastInhoudingenWg As objInhoudingenWg
            ' Each total starts at 0 and holds one column; with no employees in the list the
            ' Totalen row is all zeros.
            Dim total01Wg As Double
            Dim total02Wg As Double
            Dim total03Wg As Double
            Dim total04Wg As Double
            Dim total05Wg As Double
            Dim total06Wg As Double
            Dim total07Wg As Double
            Dim total08Wg As Double
            Dim total09Wg As Double
            Dim total10Wg As Double
            Dim total11Wg As Double
            Dim total12Wg As Double
            Dim total13Wg As Double
            Dim total14Wg As Double
            Dim total15Wg As Double
            Dim total16Wg As Double
            Dim total17Wg As Double
            Dim total18Wg As Double
            Dim total19Wg As Double
            Dim total20Wg As Double
            Dim total21Wg As Double
            Dim total22Wg As Double
            Dim total23Wg As Double
            Dim total24Wg As Double
            Dim total25Wg As Double
            Dim total26Wg As Double
            Dim total27Wg As Double
            Dim total28Wg As Double
            Dim total29Wg As Double
            Dim total30Wg As Double

            ' Rows follow the order of listLoonStaatWerknemer, and only the last entry of each
            ' employee's listInhoudingenWg is exported, so any earlier entries are ignored.
            For Each werknemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' An employee whose listInhoudingenWg is empty makes this index -1 and throws. The
                ' catch below reports it and passes it on, so the caller writes no file.
                lastInhoudingenWg = werknemer.listInhoudingenWg(werknemer.listInhoudingenWg.Count - 1)
                ' The row is the employee number followed by inhouding1Wg to inhouding30Wg in
                ' header order. The & operator converts the numbers with the current culture, so
                ' the decimal separator may be a comma, which does not clash with ';'.
                data &= werknemer.nummer & splitChar &
                    lastInhoudingenWg.inhouding1Wg & splitChar &
                    lastInhoudingenWg.inhouding2Wg & splitChar &
                    lastInhoudingenWg.inhouding3Wg & splitChar &
                    lastInhoudingenWg.inhouding4Wg & splitChar &
                    lastInhoudingenWg.inhouding5Wg & splitChar &
                    lastInhoudingenWg.inhouding6Wg & splitChar &
                    lastInhoudingenWg.inhouding7Wg & splitChar &
                    lastInhoudingenWg.inhouding8Wg & splitChar &
                    lastInhoudingenWg.inhouding9Wg & splitChar &
                    lastInhoudingenWg.inhouding10Wg & splitChar &
                    lastInhoudingenWg.inhouding11Wg & splitChar &
                    lastInhoudingenWg.inhouding12Wg & splitChar &
                    lastInhoudingenWg.inhouding13Wg & splitChar &
                    lastInhoudingenWg.inhouding14Wg & splitChar &
                    lastInhoudingenWg.inhouding15Wg & splitChar &
                    lastInhoudingenWg.inhouding16Wg & splitChar &
                    lastInhoudingenWg.inhouding17Wg & splitChar &
                    lastInhoudingenWg.inhouding18Wg & splitChar &
                    lastInhoudingenWg.inhouding19Wg & splitChar &
                    lastInhoudingenWg.inhouding20Wg & splitChar &
                    lastInhoudingenWg.inhouding21Wg & splitChar &
                    lastInhoudingenWg.inhouding22Wg & splitChar &
                    lastInhoudingenWg.inhouding23Wg & splitChar &
                    lastInhoudingenWg.inhouding24Wg & splitChar &
                    lastInhoudingenWg.inhouding25Wg & splitChar &
                    lastInhoudingenWg.inhouding26Wg & splitChar &
                    lastInhoudingenWg.inhouding27Wg & splitChar &
                    lastInhoudingenWg.inhouding28Wg & splitChar &
                    lastInhoudingenWg.inhouding29Wg & splitChar &
                    lastInhoudingenWg.inhouding30Wg & Environment.NewLine
                ' The totals are summed from the same last entries written in the rows, so each
                ' Totalen value equals the sum of its column above. For example, two employees
                ' with inhouding1Wg of 10 and 2.5 give a total01Wg of 12.5.
                total01Wg += lastInhoudingenWg.inhouding1Wg
                total02Wg += lastInhoudingenWg.inhouding2Wg
                total03Wg += lastInhoudingenWg.inhouding3Wg
                total04Wg += lastInhoudingenWg.inhouding4Wg
                total05Wg += lastInhoudingenWg.inhouding5Wg
                total06Wg += lastInhoudingenWg.inhouding6Wg
                total07Wg += lastInhoudingenWg.inhouding7Wg
                total08Wg += lastInhoudingenWg.inhouding8Wg
                total09Wg += lastInhoudingenWg.inhouding9Wg
                total10Wg += lastInhoudingenWg.inhouding10Wg
                total11Wg += lastInhoudingenWg.inhouding11Wg
                total12Wg += lastInhoudingenWg.inhouding12Wg
                total13Wg += lastInhoudingenWg.inhouding13Wg
                total14Wg += lastInhoudingenWg.inhouding14Wg
                total15Wg += lastInhoudingenWg.inhouding15Wg
                total16Wg += lastInhoudingenWg.inhouding16Wg
                total17Wg += lastInhoudingenWg.inhouding17Wg
                total18Wg += lastInhoudingenWg.inhouding18Wg
                total19Wg += lastInhoudingenWg.inhouding19Wg
                total20Wg += lastInhoudingenWg.inhouding20Wg
                total21Wg += lastInhoudingenWg.inhouding21Wg
                total22Wg += lastInhoudingenWg.inhouding22Wg
                total23Wg += lastInhoudingenWg.inhouding23Wg
                total24Wg += lastInhoudingenWg.inhouding24Wg
                total25Wg += lastInhoudingenWg.inhouding25Wg
                total26Wg += lastInhoudingenWg.inhouding26Wg
                total27Wg += lastInhoudingenWg.inhouding27Wg
                total28Wg += lastInhoudingenWg.inhouding28Wg
                total29Wg += lastInhoudingenWg.inhouding29Wg
                total30Wg += lastInhoudingenWg.inhouding30Wg
            Next
            ' The totals row ends with a line break like the other rows, so a following block's
            ' leading NewLine leaves a blank line between blocks.
            data &= "Totalen" & splitChar &
                total01Wg & splitChar &
                total02Wg & splitChar &
                total03Wg & splitChar &
                total04Wg & splitChar &
                total05Wg & splitChar &
                total06Wg & splitChar &
                total07Wg & splitChar &
                total08Wg & splitChar &
                total09Wg & splitChar &
                total10Wg & splitChar &
                total11Wg & splitChar &
                total12Wg & splitChar &
                total13Wg & splitChar &
                total14Wg & splitChar &
                total15Wg & splitChar &
                total16Wg & splitChar &
                total17Wg & splitChar &
                total18Wg & splitChar &
                total19Wg & splitChar &
                total20Wg & splitChar &
                total21Wg & splitChar &
                total22Wg & splitChar &
                total23Wg & splitChar &
                total24Wg & splitChar &
                total25Wg & splitChar &
                total26Wg & splitChar &
                total27Wg & splitChar &
                total28Wg & splitChar &
                total29Wg & splitChar &
                total30Wg & Environment.NewLine

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - InhoudingenWg2Csv"
            ErPres()
            ' Throw without an argument rethrows the original exception with its stack trace, so
            ' the caller's catch runs and CreateCsvBestand returns False before writing.
            Throw
        End Try
    End Sub
#End Region

End Class
