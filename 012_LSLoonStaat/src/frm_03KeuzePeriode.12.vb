' Builds semicolon-separated CSV text from an objLoonStaatPrint and manages the form's option
' checkboxes, tooltips and period caption. Both export routines walk listLoonStaatWerknemer and
' write one row per employee from the last entry of a per-employee list. They add each numeric
' column into a running total and end with a "Totalen" row. The text comes back through the ByRef
' data argument: Diversen2Csv appends to it, while LoonstaatWettelijk2Csv replaces it. Most
' methods reset Fase and ErBnaam first, and on an exception they set ErModule and call ErPres
' instead of rethrowing.
Imports LogiSal.GeneralFunctions
Imports LogiSalClasses
Imports LogiSalDataClasses
Imports LogiSalCustomControls

Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

#Region "Methoden"

    ''' <summary>
    ''' Afdeling and leeftijd come from the last listDiversen entry whose afdeling is not Nothing,
    ''' while every numeric column comes from the very last entry. For entries [afdeling "A",
    ''' afdeling Nothing], the row shows "A" with the second entry's figures. Employees with an
    ''' empty listDiversen get no row and add nothing to the totals.
    ''' </summary>
    Private Sub Diversen2Csv(loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Dim c As Char = ";"
        Dim diversen As objLoonStaatDiversen
        Dim kostPrijsTotaal As Double
        Dim normUrenTotaal As Double
        Dim overUrenTotaal As Double
        Dim partTimeFactorTotaal As Double
        Dim uren As Double
        Dim ziekteDagenTotaal As Double

        Try
            Dim afdeling As String = ""
            Dim leefTijd As String = ""
            Fase = 0
            ErBnaam = ""

            ' A newline is added only when earlier text exists, so this block starts on its own
            ' line; with empty data the header becomes the first line.
            If data.Length <> 0 Then
                data += Environment.NewLine
            End If
            data += "Werknemer" & c &
                    "Afd" & c &
                    "Leeftijd" & c &
                    "Per=0/Cum=1" & c &
                    "Ziektedagen" & c &
                    "Kostprijs" & c &
                    "Uren" & c &
                    "normUren" & c &
                    "Overuren" & c &
                    "ContractU" & c &
                    "Parttime" & Environment.NewLine

            For Each werknemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                If werknemer.listDiversen.Count <> 0 Then
                    afdeling = ""
                    leefTijd = ""
                    For i As Integer = 0 To werknemer.listDiversen.Count - 1
                        diversen = werknemer.listDiversen(i)
                        ' A String compared with Nothing in VB is treated like an empty string, so
                        ' entries whose afdeling is "" are skipped as well.
                        If diversen.afdeling <> Nothing Then
                            afdeling = diversen.afdeling
                            leefTijd = diversen.leefijd
                        End If
                    Next
                    diversen = werknemer.listDiversen(werknemer.listDiversen.Count - 1)
                    ' Doubles joined with & are converted using the current culture, so the
                    ' decimal separator follows the machine's regional settings.
                    data += werknemer.nummer & c
                    data += afdeling & c
                    data += leefTijd & c
                    data += diversen.PeriodeCum & c
                    data += diversen.ziekteDagen & c
                    data += diversen.kostPrijs & c
                    data += diversen.uren & c
                    data += diversen.normUren & c
                    data += diversen.overUren & c
                    data += diversen.Contracturen & c
                    data += diversen.partTimeFactor & Environment.NewLine
                    ziekteDagenTotaal += diversen.ziekteDagen
                    kostPrijsTotaal += diversen.kostPrijs
                    uren += diversen.uren
                    normUrenTotaal += diversen.normUren
                    overUrenTotaal += diversen.overUren
                    partTimeFactorTotaal += diversen.partTimeFactor
                End If
            Next
            ' The three empty fields after "Totalen" leave Afd, Leeftijd and Per/Cum blank. The
            ' ContractU column is written as a fixed 0 rather than a sum, and the row ends with
            ' one extra separator.
            data += "Totalen" & c & c & c & c & ziekteDagenTotaal & c & kostPrijsTotaal & c & uren & c & normUrenTotaal & c & overUrenTotaal & c & 0 & c & partTimeFactorTotaal & c & Environment.NewLine

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - Diversen2Csv"
            ErPres()
        End Try
    End Sub

    Private Sub LoonstaatWettelijk2Csv(loonStaatPrint As objLoonStaatPrint, ByRef data As String)
        Dim c As Char = ";"
        Dim loonStaat As objWettelijkeLoonStaat
        Dim betaaldTotaal As Double
        Dim aftrekPostenTotaal As Double
        Dim arbeidsKortingTotaal As Double
        Dim bijdrageZvwTotaal As Double
        Dim lhLoonTotaal As Double
        Dim loonAndersTotaal As Double
        Dim loonHeffingTotaal As Double
        Dim loonInGeldTotaal As Double
        Dim LLVerlofKortingTotaal As Double
        Dim nettoTotaal As Double
        Dim svwLoonTotaal As Double
        Dim zvwLoonTotaal As Double

        Try
            Fase = 0
            ErBnaam = ""
            ' This assigns rather than appends, so anything already in data is overwritten by this
            ' header.
            data = "Werknemer" & c &
                    "Loon in geld" & c &
                    "Loon anders" & c &
                    "Aftrekposten" & c &
                    "SvwLoon" & c &
                    "ZvwLoon" & c &
                    "LH loon" & c &
                    "Loonheffing" & c &
                    "Bijdrage Zvw" & c &
                    "Betaald" & c &
                    "Netto" & c &
                    "Arbeidskorting" & c &
                    "LLverlofkorting" & Environment.NewLine
            For Each werknemer As objWerkNemer In loonStaatPrint.listLoonStaatWerknemer
                ' Only the last wettelijke loonstaat entry is used per employee. An empty list
                ' gives index -1, which raises an exception that is caught below and leaves data
                ' holding only the rows built so far.
                loonStaat = werknemer.listWettelijkeLoonStaat(werknemer.listWettelijkeLoonStaat.Count - 1)
                data += werknemer.nummer & c &
                        loonStaat.loonInGeld & c &
                        loonStaat.loonAnders & c &
                        loonStaat.aftrekPosten & c &
                        loonStaat.svwLoon & c &
                        loonStaat.zvwLoon & c &
                        loonStaat.lhLoon & c &
                        loonStaat.loonHeffing & c &
                        loonStaat.bijdrageZvw & c &
                        loonStaat.betaald & c &
                        loonStaat.netto & c &
                        loonStaat.arbeidsKorting & c &
                        loonStaat.llVerlofKorting & Environment.NewLine
                loonInGeldTotaal += loonStaat.loonInGeld
                loonAndersTotaal += loonStaat.loonAnders
                aftrekPostenTotaal += loonStaat.aftrekPosten
                svwLoonTotaal += loonStaat.svwLoon
                zvwLoonTotaal += loonStaat.zvwLoon
                lhLoonTotaal += loonStaat.lhLoon
                loonHeffingTotaal += loonStaat.loonHeffing
                bijdrageZvwTotaal += loonStaat.bijdrageZvw
                betaaldTotaal += loonStaat.betaald
                nettoTotaal += loonStaat.netto
                arbeidsKortingTotaal += loonStaat.arbeidsKorting
                LLVerlofKortingTotaal += loonStaat.llVerlofKorting
            Next
            ' The totals row has the same column order as the header, with "Totalen" in the
            ' Werknemer column.
            data += "Totalen" & c &
                    loonInGeldTotaal & c &
                    loonAndersTotaal & c &
                    aftrekPostenTotaal & c &
                    svwLoonTotaal & c &
                    zvwLoonTotaal & c &
                    lhLoonTotaal & c &
                    loonHeffingTotaal & c &
                    bijdrageZvwTotaal & c &
                    betaaldTotaal & c &
                    nettoTotaal & c &
                    arbeidsKortingTotaal & c &
                    LLVerlofKortingTotaal & Environment.NewLine

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - LoonstaatWettelijkToCsv"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' When the total list is chosen, the grondslagen and mutatie options are disabled. They are
    ''' also unchecked, so a greyed-out box cannot stay selected.
    ''' </summary>
    Private Sub SetMutatiesGrondslagenOnOf()
        Try
            Fase = 0
            ErBnaam = ""

            Dim b As Boolean

            If chk_TotaalLijst.Checked = True Then
                b = True
            Else
                b = False
            End If

            chk_GrondslagenOpbouw.Enabled = Not b
            chk_MutatieLijsten.Enabled = Not b

            ' The enabled check runs after the assignment above, so clearing chk_TotaalLijst
            ' re-enables both boxes but leaves them unchecked.
            If chk_GrondslagenOpbouw.Enabled = False Then chk_GrondslagenOpbouw.Checked = False
            If chk_MutatieLijsten.Enabled = False Then chk_MutatieLijsten.Checked = False

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - SetMutatiesGrondslagenOnOf"
            ErPres()
        End Try
    End Sub

    Private Sub SetToolTips()
        ' A new ToolTip component is created on each call and the texts are attached to it.
        Dim tip As ToolTip = New ToolTip()

        Try
            Fase = 0
            ErBnaam = ""

            tip.SetToolTip(cmd_Printen, "Direct printen")
            tip.SetToolTip(chk_SpecificatieInhoudingen, "Handig aan het eind van het jaar.")
            tip.SetToolTip(chk_SpecificatiePremiesWg, "Handig aan het eind van het jaar.")
            tip.SetToolTip(chk_Diversen, "Advies: Doen!")
            tip.SetToolTip(chk_LoonCodes, "U kunt zelf 10 loonkodes kiezen.")
            tip.SetToolTip(chk_GrondslagenOpbouw, "Tellingen kostprijs/svwloon/lhloon per loonmutatie.")
            tip.SetToolTip(chk_MutatieLijsten, "Tellingen kostprijs/svwloon/lhloon per loonmutatie.")

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - SetToolTips"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when LSperiodeKeuze is off. Otherwise keuzePeriode chooses between a numeric
    ''' period range, such as periods 3 and 5 giving "Periode van 3 t/m 5", and a date range with
    ''' instellingen.boekJaar appended after each formatted date.
    ''' </summary>
    Private Function CreatePeriodeString() As String
        Dim r As String

        Try
            Fase = 0
            ErBnaam = ""

            If LSperiodeKeuze Then
                If keuzePeriode Then
                    r = "Periode van " & lgs_PeriodeVan.GetalAsInteger & " t/m " & lgs_PeriodeTM.GetalAsInteger
                Else
                    r = "Tijdvak van " & lgs_TijdvakVan.DatumAsFormatted & "-" & instellingen.boekJaar & " t/m " & lgs_TijdvakTM.DatumAsFormatted & "-" & instellingen.boekJaar
                End If
            Else
                Return Nothing
            End If

            Return r

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - CreatePeriodeString"
            ErPres()
            ' Callers get Nothing both when no period choice applies and after an error, so the
            ' two cases look the same to them.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns SL(15, 5) capped at the sum of SL(8, 1) and SL(6, 1). With 500 and a sum of 300 the
    ''' result is 300; with 200 and 300 it stays 200.
    ''' </summary>
    Private Function BerekenAftrekPostenArtiest() As Double
        Try
            Dim aP As Double = ConvertToDouble(SL(15, 5))
            ' Val reads only the leading numeric part of its argument and yields 0 when there is
            ' none, so unparsable cells count as zero in the cap.
            If Val(SL(8, 1)) + Val(SL(6, 1)) < aP Then aP = Val(SL(8, 1)) + Val(SL(6, 1))
            Return aP

        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - BerekenAftrekPostenArtiest"
            ErPres()
            ' Return Nothing from a Double function yields 0, so after an error the caller
            ' receives 0.
            Return Nothing
        End Try
    End Function

#End Region

End Class
