' Lets the user choose which report blocks and which period or date range to include, and gathers
' the booking data for that selection. SetParameters and GetParameters copy the block checkboxes
' to and from the shared blok* fields, and PeriodeChecks validates the period or date input before
' storing it. VoorElkeSlip walks one employee's bookings, keeps those that PeriodeCheck accepts,
' and calls a collector for each selected block. VerwijderLegeWerknemers then drops employees that
' received no data in any block. Every method clears the SelnoDor error state on entry and, on an
' exception, records its module name and calls ErPres.
Imports SelnoDor
Imports LogiSal_DataClassDefinities
Partial Public Class frm_03KeuzePeriode
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "lbl_GrondslagenOpbouw_Click"

    ''' <summary>
    ''' Clicking the label flips the checkbox, so the label works like the box itself; the change
    ''' also raises the checkbox's own CheckedChanged event, if it has a handler.
    ''' </summary>
    Private Sub lbl_GrondslagenOpbouw_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Const cMod As String = "-lbl_GrondslagenOpbouw_Click"

        ' Fase and ErBnaam are reset before the work, so ErPres in the Catch reports this handler
        ' and not a stale earlier step.
        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            chk_GrondslagenOpbouw.Checked = Not chk_GrondslagenOpbouw.Checked

        Catch ex As Exception
            ' The module name is built from sModule, the form name and cMod, which tells ErPres
            ' where the exception happened.
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "lbl_MutatieLijsten_Click"

    ''' <summary>
    ''' Works the same way as the grondslagen label: the click inverts the mutaties checkbox.
    ''' </summary>
    Private Sub lbl_MutatieLijsten_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Const cMod As String = "-lbl_MutatieLijsten_Click"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            chk_MutatieLijsten.Checked = Not chk_MutatieLijsten.Checked

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "chk_TotaalLijst_CheckedChanged"

    Private Sub chk_TotaalLijst_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_TotaalLijst.CheckedChanged
        Const cMod As String = "-chk_TotaalLijst_CheckedChanged"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            ' Keeps the shared flag in step with the box; SetMutatiesGrondslagenOnOf then adjusts
            ' the related block controls. GetParameters also ends up here whenever it changes this
            ' box's Checked value.
            alleenTotalenWerkgever = chk_TotaalLijst.Checked

            SetMutatiesGrondslagenOnOf()

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "SetParameters"

    ''' <summary>
    ''' Copies every block checkbox into its shared field and returns True. With includeCheck set,
    ''' it shows a message and returns False when no block is ticked; with includeCheck False, an
    ''' empty selection is accepted. An exception also returns False.
    ''' </summary>
    Private Function SetParameters(includeCheck As Boolean) As Boolean
        Const cMod As String = "-SetParameters"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            blokLoonStaatWettelijk = chk_LoonstaatWettelijk.Checked
            blokLoonStaatLogiSal = chk_LoonstaatLogiSal.Checked

            blokInhoudingenWn = chk_SpecificatieInhoudingen.Checked
            blokInhoudingenWg = chk_SpecificatiePremiesWg.Checked

            blokDiversen = chk_Diversen.Checked
            blokLoonCodes = chk_LoonCodes.Checked

            blokReserveringen = chk_Reserveringen.Checked
            blokGrondSlagen = chk_GrondslagenOpbouw.Checked
            blokMutaties = chk_MutatieLijsten.Checked

            alleenTotalenWerkgever = chk_TotaalLijst.Checked

            If includeCheck Then
                ' All nine block flags must be False to block the run; the total-list flag is not
                ' counted as a block.
                If blokLoonStaatWettelijk = False And blokLoonStaatLogiSal = False And blokInhoudingenWn = False And blokInhoudingenWg = False And blokDiversen = False And blokLoonCodes = False And blokReserveringen = False And blokGrondSlagen = False And blokMutaties = False Then
                    MessageBox.Show("U dient minimaal 1 van de blokken te selecteren.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    SetParameters = False
                    Exit Function
                End If
            End If

            SetParameters = True

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
            SetParameters = False
        End Try
    End Function

#End Region

#Region "PeriodeChecks"

    ''' <summary>
    ''' Validates whichever range option is selected and stores the result in the shared fields. A
    ''' failed check shows a message, moves focus to the faulty field and returns False. If neither
    ''' radio button is checked, nothing is stored and the function returns True.
    ''' </summary>
    Private Function PeriodeChecks() As Boolean
        Const cMod As String = "-PeriodeChecks"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            If rdb_Periode.Checked Then

                If lgs_PeriodeVan.IsEmpty Then
                    MessageBox.Show("Veld 'Periode van' mag niet leeg zijn.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_PeriodeVan.Focus()
                    PeriodeChecks = False
                    Exit Function
                ElseIf lgs_PeriodeTM.IsEmpty Then
                    MessageBox.Show("Veld 'Periode t/m' mag niet leeg zijn.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_PeriodeTM.Focus()
                    PeriodeChecks = False
                    Exit Function
                ElseIf lgs_PeriodeVan.GetalAsInteger > lgs_PeriodeTM.GetalAsInteger Then
                    MessageBox.Show("Veld 'Periode t/m' is kleiner dan veld 'Periode van'.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_PeriodeTM.Reset()
                    lgs_PeriodeTM.Focus()
                    PeriodeChecks = False
                    Exit Function
                End If

                periodeVan = lgs_PeriodeVan.GetalAsInteger
                periodeTM = lgs_PeriodeTM.GetalAsInteger

            ElseIf rdb_Tijdvak.Checked Then

                If lgs_TijdvakVan.IsEmpty Then
                    MessageBox.Show("Veld 'Datum van' mag niet leeg zijn.", "LogiSal DN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakVan.Focus()
                    PeriodeChecks = False
                    Exit Function
                ElseIf lgs_TijdvakTM.IsEmpty Then
                    MessageBox.Show("Veld 'Datum tot en met' mag niet leeg zijn.", "LogiSal DN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakTM.Focus()
                    PeriodeChecks = False
                    Exit Function
                ElseIf lgs_TijdvakVan.ControleOpDatum(lgs_TijdvakTM.DatumAsDagMaand) Then
                    MessageBox.Show("Veld 'Datum tot en met' is kleiner dan veld 'Datum van'.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakTM.Reset(False)
                    lgs_TijdvakTM.Focus()
                    PeriodeChecks = False
                    Exit Function

                End If

                ' The day-month entry is joined with "/" and ditJaar into a full date. Entries
                ' that pass the checks above can still fail here, for example a day that does not
                ' exist in that year, and are rejected.
                If Not SelnoDor.GeneralFunctions.ConvertToDate(lgs_TijdvakVan.DatumAsDagMaand & "/" & ditJaar, tijdvakVan, "00/00/0000") Then
                    MessageBox.Show("Veld 'Datum van' is geen geldige datum.", "LogiSal DN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakVan.Focus()
                    PeriodeChecks = False
                    Exit Function
                End If
                If Not SelnoDor.GeneralFunctions.ConvertToDate(lgs_TijdvakTM.DatumAsDagMaand & "/" & ditJaar, tijdvakTM, "00/00/0000") Then
                    MessageBox.Show("Veld 'Datum tot en met' is geen geldige datum.", "LogiSal DN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_TijdvakTM.Focus()
                    PeriodeChecks = False
                    Exit Function
                End If

            End If

            PeriodeChecks = True

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
            PeriodeChecks = False
        End Try
    End Function

#End Region

#Region "GetParameters"

    ''' <summary>
    ''' Does the reverse of SetParameters, pushing the shared fields into the checkboxes, and then
    ''' adjusts the layout to the report mode.
    ''' </summary>
    Private Sub GetParameters()
        Const cMod As String = "-GetParameters"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            chk_LoonstaatWettelijk.Checked = blokLoonStaatWettelijk
            chk_LoonstaatLogiSal.Checked = blokLoonStaatLogiSal

            chk_SpecificatieInhoudingen.Checked = blokInhoudingenWn
            chk_SpecificatiePremiesWg.Checked = blokInhoudingenWg

            chk_Diversen.Checked = blokDiversen
            chk_LoonCodes.Checked = blokLoonCodes

            chk_Reserveringen.Checked = blokReserveringen
            chk_GrondslagenOpbouw.Checked = blokGrondSlagen
            chk_MutatieLijsten.Checked = blokMutaties

            ' Setting Checked here raises chk_TotaalLijst_CheckedChanged when the value changes,
            ' which writes the flag back and calls SetMutatiesGrondslagenOnOf.
            chk_TotaalLijst.Checked = alleenTotalenWerkgever

            ' In any single-list mode the block group and the total and ASCII options are hidden
            ' and unticked, and the form is shrunk to height 375. Unticking the total box also
            ' sets alleenTotalenWerkgever to False through its handler.
            If alleenMutaties Or alleenBoekingenPerLoonCode Or alleenDiverseGegevens Or alleenReserveringen Or alleenTotalenAlleLooncodes Then

                chk_TotaalLijst.Visible = False
                chk_AsciiBestand.Visible = False

                chk_TotaalLijst.Checked = False
                chk_AsciiBestand.Checked = False

                grp_Blokken.Visible = False
                chk_TotaalLijst.Visible = False

                Me.Height = 375

            Else

                ' Otherwise the total-list and ASCII options are offered only when all employees
                ' are selected.
                chk_TotaalLijst.Visible = alleWerkNemers
                chk_AsciiBestand.Visible = alleWerkNemers

            End If

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "VerwijderLegeWerknemers"

    ''' <summary>
    ''' Removes each employee entry whose nine data lists are all empty.
    ''' </summary>
    Private Sub VerwijderLegeWerknemers(ByRef loonStaatPrint As objLoonStaatPrint)
        Const cMod As String = "-VerwijderLegeWerknemers"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            ' The loop runs backwards so RemoveAt does not shift entries that have not been
            ' visited yet. Example: with three employees and index 1 empty, index 1 is removed and
            ' index 0 is checked next, unaffected.
            For w = loonStaatPrint.listLoonStaatWerknemer.Count - 1 To 0 Step -1
                If loonStaatPrint.listLoonStaatWerknemer(w).listWettelijkeLoonStaat.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listInhoudingenWn.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listDiversen.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listLoonCodes.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listReserveringenOpbouw.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listReserveringenVrijval.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listGrondSlagen.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listMutaties.Count = 0 And loonStaatPrint.listLoonStaatWerknemer(w).listInhoudingenWg.Count = 0 Then
                    loonStaatPrint.listLoonStaatWerknemer.RemoveAt(w)
                End If
            Next

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "GetGegevensEenWerkNemer"

    ''' <summary>
    ''' Reads the current employee's master data and builds a single entry from it. The entry is
    ''' added to the print list and then passed to VoorElkeSlip together with the print object's
    ''' loon code headers.
    ''' </summary>
    Private Sub GetGegevensEenWerkNemer(ByRef loonStaatPrint As objLoonStaatPrint)
        Const cMod As String = "-GetGegevensEenWerkNemers"

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            SelnoDor.GeneralFunctions.LeesEmpStam()
            Dim loonStaatWerkNemer As New objWerkNemer

            loonStaatWerkNemer.nummer = EmpNr
            loonStaatWerkNemer.volledigeNaam = EmpNaam

            loonStaatWerkNemer.nummer = EmpNr
            loonStaatWerkNemer.volledigeNaam = EmpNaam

            ' The code field combines the fixed prefix "NumIV " with element 37 of Emp, trimmed.
            loonStaatWerkNemer.code = "NumIV " & Emp(37).Trim
            loonStaatPrint.listLoonStaatWerknemer.Add(loonStaatWerkNemer)

            VoorElkeSlip(loonStaatWerkNemer, loonStaatPrint.loonCodeHeaders)


        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "VoorElkeSlip"

    ''' <summary>
    ''' Loads opening cumulatives when needed, runs through the employee's bookings, and fills the
    ''' selected blocks for each booking in range. After the loop it adds the closing cumulatives.
    ''' </summary>
    Private Sub VoorElkeSlip(ByRef loonStaatWerkNemer As objWerkNemer, ByVal loonCodeHeaders As obj10LoonCodesHeaders)
        Const cMod As String = "-VoorElkeSlipNew"

        Dim ix As Integer
        Dim dateCheck As Boolean
        Dim boekingsteller As Integer = 1

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            ' Opening cumulatives are loaded when no period selection is used, or when the range
            ' starts at the beginning of the year. That means a tijdvakVan equal to 01-01 of the
            ' boekJaar, or a periodeVan of 0 or 1. Example: periodeVan 1 loads them, periodeVan 3
            ' does not.
            If LSperiodeKeuze = False Then
                GetCumulatievenBegin(loonStaatWerkNemer)
            Else

                If rdb_Tijdvak.Checked Then
                    If DateDifference(tijdvakVan.ToString, "01-01-" & instellingen.boekJaar, SelnoDor.GeneralFunctions.returnType.Days) = 0 Then
                        GetCumulatievenBegin(loonStaatWerkNemer)
                    End If
                Else
                    If periodeVan = 0 Or periodeVan = 1 Then
                        GetCumulatievenBegin(loonStaatWerkNemer)
                    End If
                End If
            End If

            ' BoeknEind is cleared before reading, because it is the only exit condition of the
            ' loop below.
            SelnoDor.GeneralFunctions.BoeknEind = False

            If SelnoDor.GeneralFunctions.LeesSlipFile(SelnoDor.GeneralFunctions.WgNr, SelnoDor.GeneralFunctions.EmpNr) = False Then
                ' A missing slip file stops the run only for a single employee outside
                ' reserveringen mode. In that case geenSlips is set and the closing cumulatives
                ' are skipped; in all other cases processing continues.
                If alleWerkNemers = False And alleenReserveringen = False Then
                    MessageBox.Show("Voor deze werknemer zijn geen slips.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    geenSlips = True
                    Exit Sub
                End If
            End If

            ' Bookings are read by an index starting at 1. A booking whose SL(1,1) is "LEEG" marks
            ' the end: it ends the loop after this pass and is itself never processed.
            Do Until SelnoDor.GeneralFunctions.BoeknEind
                ix = ix + 1
                SelnoDor.GeneralFunctions.LeesBoeking(ix)

                If SelnoDor.GeneralFunctions.SL(1, 1) = "LEEG" Then
                    SelnoDor.GeneralFunctions.BoeknEind = True
                End If

                If LSperiodeKeuze = True Then
                    'Check van de periode
                    dateCheck = PeriodeCheck()
                Else
                    dateCheck = True
                End If


                ' Only a booking that is in range and is not the end marker is passed to the
                ' collectors; each collector runs only when its block flag is set.
                If dateCheck = True And Not SelnoDor.GeneralFunctions.SL(1, 1) = "LEEG" Then

                    boekingsteller = boekingsteller + 1

                    ' The wettelijke data is gathered when either loonstaat variant is selected.
                    If blokLoonStaatWettelijk = True Or blokLoonStaatLogiSal = True Then GetGegevensLoonStaatWettelijk(loonStaatWerkNemer)
                    If blokInhoudingenWn = True Then GetGegevensInhoudingenWerkNemer(loonStaatWerkNemer)
                    If blokInhoudingenWg = True Then GetGegevensInhoudingenWerkGever(loonStaatWerkNemer)
                    If blokDiversen = True Then GetGegevensDiversen(loonStaatWerkNemer)

                    If blokLoonCodes = True Then GetGegevensLoonCodes(loonStaatWerkNemer, loonCodeHeaders)

                    If blokReserveringen = True Then
                        GetGegevensReserveringenOpbouw(loonStaatWerkNemer)
                        GetGegevensReserveringenVrijval(loonStaatWerkNemer)
                    End If

                    If blokGrondSlagen = True Then
                        GetGegevensGrondSlagen(loonStaatWerkNemer)
                        GetGegevensGrondSlagenTotalen(loonStaatWerkNemer)
                    End If

                    If blokMutaties = True Then GetGegevensMutaties(loonStaatWerkNemer)

                End If
            Loop

            GetCumulatievenEind(loonStaatWerkNemer)

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
        End Try
    End Sub

#End Region

#Region "PeriodeCheck"

    ''' <summary>
    ''' Decides whether the booking just read falls inside the range held in LoonStaatGeneral, with
    ''' both bounds inclusive. An exception counts as out of range.
    ''' </summary>
    Private Function PeriodeCheck() As Boolean
        Const cMod As String = "-PeriodeCheck"

        Dim SlipDatum As Date

        Try
            SelnoDor.GeneralFunctions.Fase = 0 : SelnoDor.GeneralFunctions.ErBnaam = ""

            If LS_LoonStaat.LoonStaatGeneral.keuzePeriode = True Then
                ' The booking's period field goes through Val. Example: with a range of 3 to 5, a
                ' period "4" is accepted and "6" is not.
                If Val(SelnoDor.GeneralFunctions.SL(1, 2)) >= LS_LoonStaat.LoonStaatGeneral.periodeVan And Val(SelnoDor.GeneralFunctions.SL(1, 2)) <= LS_LoonStaat.LoonStaatGeneral.periodeTM Then
                    PeriodeCheck = True
                    Exit Function
                End If
            Else
                ' In date mode, a booking whose date field cannot be converted is treated as out
                ' of range.
                If SelnoDor.GeneralFunctions.ConvertToDate(SelnoDor.GeneralFunctions.SL(1, 3), SlipDatum) Then
                    If LS_LoonStaat.LoonStaatGeneral.tijdvakVan <= SlipDatum And LS_LoonStaat.LoonStaatGeneral.tijdvakTM >= SlipDatum Then
                        PeriodeCheck = True
                        Exit Function
                    End If
                End If
            End If

            PeriodeCheck = False

        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = sModule & "-frm_03KeuzePeriode" & cMod
            SelnoDor.GeneralFunctions.ErPres()
            PeriodeCheck = False
        End Try
    End Function

#End Region

End Class
