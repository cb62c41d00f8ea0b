Imports SelnoDor
''' <summary>
''' Form that runs the year count over payroll returns. For each chosen employer it loads the master
''' data and the kept return files, reads every income relation into arrays per employee and period,
''' totals these per employee and appends one row per employee to the shared Bsn matrix. After the
''' last employer the matrix is sorted and merged per BSN into Tot, with a weekly average of
''' contract hours and an excess percentage. All work runs on the UI thread from Shown, and LL and
''' PB1 are the only progress the user sees.
''' </summary>
Public Class Frm3Log2
    Dim Act2Gedaan As Boolean
    ''' <summary>
    ''' Line index of the PersNr element found during the first BSN match pass in DoeAangiften. It
    ''' is read straight after it is set and carries no meaning from one call to the next.
    ''' </summary>
    Dim z6 As Integer
    ''' <summary>
    ''' Closing happens from cmdOK and CmdTerug. With JaarCorr set, AangifteTijdvak drops by one
    ''' here. BasisActiesWg assigns 12 or 13 afresh for every employer it loads, so a new run starts
    ''' from that value and not from the lowered one.
    ''' </summary>
    Private Sub FrmLog2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Fase = 0
            ErBnaam = ""
            If JaarCorr = True Then
                AangifteTijdvak = AangifteTijdvak - 1
            End If
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - FrmLog2_FormClosed"
            ErPres()
        End Try
    End Sub

    Private Sub FrmLog2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Fase = 0
        ErBnaam = ""
        Try
            ' KeyPreview lets the form see the key first. Enter moves focus like Tab, and
            ' SuppressKeyPress stops the focused control from also handling it.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                ' F1 and F2 both open the help in Helplink with this form as owner; any other key
                ' passes through to the focused control.
                Help.ShowHelp(Me, Helplink)
            End If
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - FrmLog2_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub FrmLog2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' BringToFront has its own Try so a failure there does not stop the label and log
            ' setup.
            Try : Me.BringToFront() : Catch ex As Exception : End Try
            Try
                ' PB1 is shown at load and hidden again by cmdOK. Log2Actief drives its Value in
                ' between, and its own Try keeps a failure here from skipping the texts below.
                PB1.Visible = True
            Catch exc As Exception
            End Try
            ' The shared Oude string is used as a scratch buffer here and in most methods below,
            ' so nothing should rely on its value after another method has run.
            Me.Text = "WAB controle 30% overschrijding "
            Oude = "Alle loonaangiften worden ingelezen en geteld."
            Oude = Oude & vbCr
            Oude = Oude & "Als dit klaar is klikt u op Volgende."
            label3.Text = Oude
            ' First LL entry. Nothing more happens until Shown starts Log2Actief, which appends
            ' every later progress line.
            LL.Items.Add("Initialiseren. Moment a.u.b. ")
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - FrmLog2_load"
            ErPres()
        End Try


    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            PB1.Visible = False
            ToolStripStatusLabel1.Visible = True
            Me.Cursor = Cursors.WaitCursor

            ' With CumulatiefLA the next form Frm6PrLA opens. The buttons are disabled and the
            ' form repainted first, so the "Moment a.u.b." text is on screen while Show runs.
            If CumulatiefLA = True Then
                cmdOK.Text = "Moment a.u.b."
                cmdOK.Enabled = False
                CmdTerug.Enabled = False
                cmdX.Enabled = False
                Me.Refresh()
                ' Show returns without waiting, so the buttons come back and this form closes
                ' while Frm6PrLA stays open.
                Frm6PrLA.Show()
                cmdOK.Enabled = True
                cmdOK.Text = "Volgende"
                CmdTerug.Enabled = True
                cmdX.Enabled = True
                Me.Close()
            Else
                ' Without CumulatiefLA the form only closes; the FormClosed handler still runs and
                ' resets Fase and ErBnaam.
                Me.Close()
            End If
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - CmdOK_click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole count for every employer in wgLst, then sorts and merges the Bsn matrix.
    ''' Every method it calls has its own Try, so an exception inside one of them is reported there
    ''' and this loop carries on with the next step or employer. Only an exception in this method's
    ''' own lines ends the run at the Catch, and then the buttons stay as they were. The many
    ''' Refresh calls are what keep LL and PB1 painted while the UI thread is busy.
    ''' </summary>
    Public Sub Log2Actief()

        Try

            Me.Refresh()

            Dim geenaangiften(100) As String
            Dim XLHsTemp(100) As String
            Dim Jokken(13) As Boolean

            ' wgT is the number of chosen employers; wgLst holds their entries from index 1.
            For WgTel As Integer = 1 To wgT
                Fase = 102
                ' Only the first three characters are the employer number. An entry shorter than
                ' three throws, and the Catch then ends the whole run.
                WgNr = wgLst(WgTel).Substring(0, 3)
                ' BasisActiesWg clears all variables with AlleVarLeeg before loading the employer,
                ' so everything this loop needs from an earlier employer must already be in
                ' MasLstAangiften or the Bsn rows.
                BasisActiesWg(WgNr)
                Fase = 106
                PB1.Minimum = 0
                ' Example: five kept files give Maximum 9. The start value 1, one step per file in
                ' DoeAangiften, and the steps before TellenNaarTotalen, inside it and before
                ' NaarMatrix reach exactly 9.
                PB1.Maximum = XLHlaatste + 4
                PB1.Value = 1

                LL.Items.Add("Inlezen gedane aangiften van wg " & WgNr)

                Fase = 110
                ' MasLstAangiften collects the kept file names of all chosen employers; MLAlaatste
                ' is not reset here.
                For Xnr As Integer = 1 To XLHlaatste
                    ' Lists the file names SelecteerAangiften kept, in the sorted order in which
                    ' DoeAangiften will read them.
                    LL.Items.Add(XLHs(Xnr))
                    MLAlaatste = MLAlaatste + 1
                    MasLstAangiften(MLAlaatste) = XLHs(Xnr)
                Next Xnr
                LL.Items.Add("")
                Me.Refresh()

                Fase = 120
                ' Reads the kept files into the per-period arrays of this employer and marks every
                ' matched employee in EmpsDone.
                DoeAangiften()
                LL.Items.Add("")
                LL.Items.Add("Werknemers tellen")
                LL.SelectedIndex = LL.Items.Count - 1
                ' Each guarded step raises PB1 by one without ever passing Maximum, so a miscount
                ' of steps cannot make the assignment throw.
                If PB1.Value < PB1.Maximum Then PB1.Value = PB1.Value + 1
                ' Adds periods 0 to 12 into the year slots. It must run after DoeAangiften and
                ' before NaarMatrix, which copies only those year slots.
                TellenNaarTotalen()

                LL.Items.Add("BSN index opbouwen")
                LL.SelectedIndex = LL.Items.Count - 1
                If PB1.Value < PB1.Maximum Then PB1.Value = PB1.Value + 1
                ' NaarMatrix appends after bsnL, so rows from all chosen employers pile up in Bsn
                ' for the merge by BSN after the loop.
                NaarMatrix()

                LL.Items.Add("")
                LL.SelectedIndex = LL.Items.Count - 1
                Me.Refresh()
                Fase = 199
            Next WgTel
            Fase = 210

            PB1.Minimum = 0
            ' From here PB1 counts the four closing steps instead of files.
            PB1.Maximum = 4
            PB1.Value = 1

            LL.Items.Add("Sorteren")
            LL.SelectedIndex = LL.Items.Count - 1
            Me.Refresh()
            Me.Refresh()
            ' Sorting and merging run once, after every employer is in the matrix, so one BSN at
            ' several employers is totalled together.
            SorteerMatrix()
            PB1.Value = 2
            Me.Refresh()

            Fase = 220
            LL.Items.Add("Tellen en overschrijding berekenen")
            LL.SelectedIndex = LL.Items.Count - 1
            Me.Refresh()
            ' Runs once over every row from every employer, giving each distinct BSN one Tot row.
            TelAlleBsn()
            PB1.Value = 3
            Me.Refresh()

            Fase = 230

            PB1.Value = 4

            Fase = 240
            LTe = "Klaar. Klik op Volgende."
            LL.Items.Add(LTe)
            LL.SelectedIndex = LL.Items.Count - 1
            Me.Refresh()
            ' The three buttons are enabled only here, after every step has run. An exception
            ' earlier in this method leaves them as they were.
            cmdOK.Enabled = True
            CmdTerug.Enabled = True
            cmdX.Enabled = True

            PB1.Value = PB1.Maximum

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - Sub Log2Actief"
            ErPres()
        End Try
    End Sub



    ''' <summary>
    ''' Stores NumIV, SofiNr and PersNr of a withdrawn relation at index IntrekTeller(PerX). The
    ''' caller raises IntrekTeller first; a missing tag leaves that field as it was.
    ''' </summary>
    Private Sub IntrekRubs()
        Try
            ErBnaam = IntrekTeller(PerX).ToString
            ' Each field is read as Mid(Ber(Z3), P1, P2 - P1) right after its own ZoekInX call.
            ' The search moves P1 and P2, as the saving of both into Bp1 and Bp2 in DoeAangiften
            ' shows, so no other search may come between the call and the read.
            Z3 = ZoekInX("<NumIV>", Z1, Z2)
            If Z3 > 0 Then
                IntrekN(PerX, IntrekTeller(PerX)) = Mid(Ber(Z3), P1, P2 - P1)
            End If
            Z3 = ZoekInX("<SofiNr>", Z1, Z2)
            If Z3 > 0 Then
                IntrekS(PerX, IntrekTeller(PerX)) = Mid(Ber(Z3), P1, P2 - P1)
            End If
            Z3 = ZoekInX("<PersNr>", Z1, Z2)
            If Z3 > 0 Then
                IntrekP(PerX, IntrekTeller(PerX)) = Mid(Ber(Z3), P1, P2 - P1)
            End If
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - SubIntrekRubs"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Reads one income relation between Z1 and Z2 into the slot of EmpX and PerX. The caller sets
    ''' these four first. Index 0 of the first dimension holds period values; TellenNaarTotalen adds
    ''' them into index 1.
    ''' </summary>
    Public Sub Histtellen()
        Try
            Fase = 25
            ' EmpAgg is set before any field is read, so it stays True for this employee and
            ' period even when a later read throws.
            EmpAgg(EmpX, PerX) = True
            Dim Inkper As Boolean = False
            Dim I1 As Integer = 0
            ' The relation's Inkomstenperiode element decides whether hours are counted. Without
            ' it Inkper stays False, and only the dates, Kaldagen and premiums are stored.
            I1 = ZoekInX("<Inkomstenperiode>", Z1, Z2)
            If I1 > 0 Then
                Fase = 35
                ' Hours and day spreads are only counted when SrtIV, within three lines after
                ' Inkomstenperiode, is 11, 13 or 15. Other kinds still record dates and premiums.
                Z3 = ZoekInX("<SrtIV>", I1, I1 + 3)
                If Z3 > 0 Then
                    Dim SrtIV As String = Mid(Ber(Z3), P1, P2 - P1)
                    If SrtIV = "11" Or SrtIV = "13" Or SrtIV = "15" Then
                        Inkper = True
                    End If
                End If
            End If

            Fase = 45
            ' GebdatAgg, DIDAgg and DUDAgg are per employee and period, so a later relation for
            ' the same slot overwrites them.
            Z3 = ZoekInX("<Gebdat>", Z1, Z2)
            If Z3 <> 0 Then
                GebdatAgg(EmpX, PerX) = ConvDdNaarDdMmJjjj(Mid(Ber(Z3), P1, P2 - P1))
            End If

            Fase = 55
            Z3 = ZoekInX("<DatAanv>", Z1, Z2)
            If Z3 <> 0 Then
                DIDAgg(EmpX, PerX) = ConvDdNaarDdMmJjjj(Mid(Ber(Z3), P1, P2 - P1))
            End If

            Fase = 65
            Dim DatEind As Boolean = False
            ' DatEind is only looked for in the first six lines of the relation, Z1 to Z1 + 5,
            ' while DatAanv above is searched over the whole relation.
            Z3 = ZoekInX("<DatEind>", Z1, Z1 + 5)
            If Z3 <> 0 Then
                DUDAgg(EmpX, PerX) = ConvDdNaarDdMmJjjj(Mid(Ber(Z3), P1, P2 - P1))
                DatEind = True
            Else
                ' Without a DatEind the slot's end date is cleared, so the IsDate tests below fail
                ' and the period end is used instead.
                DUDAgg(EmpX, PerX) = ""
                DatEind = False
                If EmpX = 10 Then Fase = 66
            End If

            Fase = 75
            Z3 = ZoekInX("<CdAard>", Z1, Z2)
            ' CdAardDex is per employee, not per period, so the last relation read decides the
            ' code used by the AantUitzU rule and written into the Bsn row.
            If Z3 <> 0 Then CdAardDex(EmpX) = Mid(Ber(Z3), P1, P2 - P1)

            Fase = 105
            ' The start of the first period of the year and the end of this period are the
            ' defaults. This first block works out the span kept in DatAanvDex and DatEindDex; the
            ' second block further down recomputes both dates for the day count.
            Dim MemDatiAanv As String = LaTV(0, 0)
            Dim MemDatiEind As String = LaTV(PerX, 1)

            ' Here DatAanv must lie within the first four lines of the relation, Z1 to Z1 + 3.
            ' When it lies further down, the default start stays.
            Z3 = ZoekInX("<DatAanv>", Z1, Z1 + 3)
            If Z3 > 0 Then
                Fase = 112
                Dim DiD As String = Mid(Ber(Z3), P1, P2 - P1)
                ' Turns yyyy-mm-dd into dd-mm-yyyy for CDatum.
                DiD = DiD.Substring(8, 2) & "-" & DiD.Substring(5, 2) & "-" & DiD.Substring(0, 4)
                ' The in-service date replaces the start of the first period only when it is
                ' later.
                Dim TestDif As Long = DateDiff(DateInterval.Day, CDatum(LaTV(0, 0), "00/00/0000"), CDatum(DiD, "00/00/0000"))
                If TestDif > 0 Then
                    MemDatiAanv = DiD
                End If
                ' A difference from the master record's in-service date is only logged; the date
                ' from the return is used.
                If DiD <> DidDex(EmpX).Replace("/", "-") Then
                    Fase = 123
                    LL.Items.Add("LET OP: Emp " & EmpX.ToString & " Per " & PerX.ToString & " datum in dienst in aangifte wijkt af = " & DiD)
                End If

            End If



            Fase = 125

            ' An end date only shortens the period when it lies strictly inside it.
            If IsDate(DUDAgg(EmpX, PerX)) Then
                If CDatum(DUDAgg(EmpX, PerX), "00/00/0000") < CDatum(LaTV(PerX, 1), "00/00/0000") Then
                    If CDatum(DUDAgg(EmpX, PerX), "00/00/0000") > CDatum(LaTV(PerX, 0), "00/00/0000") Then
                        MemDatiEind = DUDAgg(EmpX, PerX)
                    End If
                End If
            End If

            ' DatAanvDex is overwritten by every relation read for the employee, so the last
            ' relation processed sets it.
            DatAanvDex(EmpX) = MemDatiAanv.Replace("/", "-")

            ' An end date in the record always wins. Without one, DatEindDex keeps the latest
            ' period end seen for the employee.
            If DatEind = True Then
                DatEindDex(EmpX) = DUDAgg(EmpX, PerX).Replace("/", "-")
            Else
                Dim DatEindUpDate As Boolean = False
                If DatEindDex(EmpX) = "" Then
                    DatEindUpDate = True
                Else
                    Dim TestDif As Long
                    ' Days from the stored end to this period's end. Only a later period end moves
                    ' DatEindDex forward; an earlier or equal one leaves it.
                    TestDif = DateDiff(DateInterval.Day, CDatum(DatEindDex(EmpX), "00/00/0000"), CDatum(MemDatiEind, "00/00/0000"))
                    If TestDif > 0 Then
                        DatEindUpDate = True
                    End If
                End If
                If DatEindUpDate = True Then
                    DatEindDex(EmpX) = MemDatiEind.Replace("/", "-")
                    If PerX = 1 Then Fase = 126
                End If
            End If
            If EmpX = 10 Then Fase = 126
            Fase = 205
            ' For the day count, the start is taken again from the DatAanv inside Inkomstenperiode
            ' when it lies inside this period, and the end from this period.
            MemDatiAanv = LaTV(PerX, 0)
            MemDatiEind = LaTV(PerX, 1)
            Dim I2 As Integer = 0
            I2 = ZoekInX("<Inkomstenperiode>", Z1, Z2)
            If I2 > 0 Then
                Fase = 215
                ' Only a DatAanv within four lines of the Inkomstenperiode tag counts here. A date
                ' on or before the period start is ignored, because TestDif is then not above 0.
                Z3 = ZoekInX("<DatAanv>", I2, I2 + 3)
                If Z3 > 0 Then
                    Dim DiD As String = Mid(Ber(Z3), P1, P2 - P1)
                    DiD = DiD.Substring(8, 2) & "-" & DiD.Substring(5, 2) & "-" & DiD.Substring(0, 4)
                    Dim TestDif As Long
                    TestDif = DateDiff(DateInterval.Day, CDatum(LaTV(PerX, 0), "00/00/0000"), CDatum(DiD, "00/00/0000"))
                    If TestDif > 0 Then
                        MemDatiAanv = DiD
                    End If
                End If
            End If
            Fase = 225

            ' Same rule as in the first block. Only an end strictly after the period start and
            ' strictly before its end shortens MemDatiEind; an end on the last day of the period
            ' leaves it as it is.
            If IsDate(DUDAgg(EmpX, PerX)) Then
                If CDatum(DUDAgg(EmpX, PerX), "00/00/0000") < CDatum(LaTV(PerX, 1), "00/00/0000") Then
                    If CDatum(DUDAgg(EmpX, PerX), "00/00/0000") > CDatum(LaTV(PerX, 0), "00/00/0000") Then
                        MemDatiEind = DUDAgg(EmpX, PerX)
                    End If
                End If
            End If

            ' Counts both ends: start and end on the same day gives 1.
            Kaldagen(EmpX, PerX) = ConvertToInt32(DateDiff(DateInterval.Day, CDatum(MemDatiAanv, "00/00/0000"), CDatum(MemDatiEind, "00/00/0000")) + 1)

            Fase = 235
            ' The three premium fields are assigned, not added. A second relation for the same
            ' employee and period replaces the first one's premium, and a missing tag sets 0.
            Z3 = ZoekInX("<PrAwfLg>", Z1, Z2)
            If Z3 <> 0 Then
                ' Val reads the number at the start of the text with a point as decimal separator
                ' and gives 0 for empty text, so a decimal comma would cut the fraction off.
                PrAWfV(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
            Else
                PrAWfV(0, EmpX, PerX) = 0
            End If
            Fase = 245
            Z3 = ZoekInX("<PrAwfHg>", Z1, Z2)
            If Z3 <> 0 Then
                PrAWfFl(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
            Else
                PrAWfFl(0, EmpX, PerX) = 0
            End If
            Fase = 255
            Z3 = ZoekInX("<PrAwfHz>", Z1, Z2)
            If Z3 <> 0 Then
                PrAWfHz(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
            Else
                PrAWfHz(0, EmpX, PerX) = 0
            End If


            If Inkper = True Then

                Fase = 265
                ' AantVerlU is only read when Inkper is set. For other kinds of relation the slot
                ' keeps whatever value it already held.
                Z3 = ZoekInX("<AantVerlU>", Z1, Z2)
                If Z3 <> 0 Then
                    Fase = 275
                    ' When none of the three rules below applies, AantUitzU keeps its earlier
                    ' value for this slot.
                    AantVerlU(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
                    ' AantUitzU takes the full AantVerlU value when CdAard is 83, when the
                    ' employee is under 21 on the first day of the period, or when WgBetDex is
                    ' "1".
                    If CdAardDex(EmpX) = "83" Then AantUitzU(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
                    If LeeftijdEersteDagAangiftetijdvak(LaTV(PerX, 0), GebDatDex(EmpX), DidDex(EmpX)) < 21 Then
                        AantUitzU(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
                    End If
                    If WgBetDex(EmpX) = "1" Then
                        AantUitzU(0, EmpX, PerX) = Val(Mid(Ber(Z3), P1, P2 - P1))
                    End If
                End If
                Fase = 275
                Z3 = ZoekInX("<AantCtrcturenPWk>", Z1, Z2)
                ' AantCtrcturenPWk is the weekly contract hours. A missing tag or a value of 0
                ' adds nothing to Weging or to the contract-hour arrays.
                If Z3 <> 0 Then

                    Dim AantUrGvPerDag As Double = Val(Mid(Ber(Z3), P1, P2 - P1))
                    If AantUrGvPerDag > 0 Then
                        ' A relation covering only part of the period is prorated by days: 24
                        ' hours a week over 14 days gives 48 hours and adds 2 to Weging. A full
                        ' period uses CUfactor: 24 hours in a Maand gives 24 × 13/3 = 104.
                        If Kaldagen(EmpX, PerX) <> AtvKaldagen Then
                            ' Weging adds the weeks each relation covers: Kaldagen / 7 here, or
                            ' CUfactor weeks for a full period, summed over every relation of the
                            ' employee across all periods.
                            Weging(EmpX) += Kaldagen(EmpX, PerX) / 7
                            CtrctUrenPWkAll(0, EmpX, PerX) = AantUrGvPerDag * Kaldagen(EmpX, PerX) / 7
                            ' CtrctUrenPWkAll counts every relation; CtrctUrenPWkLg only those
                            ' with a PrAwfLg premium above 0.
                            If PrAWfV(0, EmpX, PerX) > 0 Then
                                CtrctUrenPWkLg(0, EmpX, PerX) = AantUrGvPerDag * Kaldagen(EmpX, PerX) / 7
                            End If
                        Else
                            ' A full period adds CUfactor weeks: a 4W period adds 4, a Maand
                            ' period about 4.33 and a Jaar period 52.
                            Weging(EmpX) += CUfactor
                            CtrctUrenPWkAll(0, EmpX, PerX) = AantUrGvPerDag * CUfactor
                            If PrAWfV(0, EmpX, PerX) > 0 Then
                                CtrctUrenPWkLg(0, EmpX, PerX) = AantUrGvPerDag * CUfactor
                            End If
                        End If
                    End If
                End If

                Fase = 285
                Z3 = ZoekInX("<AantCtrcturenPWk>", Z1, Z2)
                If Z3 <> 0 Then
                    ' The day spread below is only made for relations with a PrAwfLg premium above
                    ' 0, while CtrctUrenPWkAll above counts every relation.
                    If PrAWfV(0, EmpX, PerX) > 0 Then
                        Dim AantUrgvPerWk As Double = Val(Mid(Ber(Z3), P1, P2 - P1))
                        If EmpX = 4 Then
                            Fase = 286
                        End If
                        If AantUrgvPerWk > 0 Then
                            Dim DatumDd As Date
                            Dim DatumIt As Date
                            Dim DoDoy As Integer
                            ' The spread uses the dates from the second block, which stay inside
                            ' this period, so days outside it are never touched.
                            DatumDd = CDatum(MemDatiAanv, "00/00/0000")
                            DatumIt = CDatum(MemDatiEind, "00/00/0000")
                            Dim DatumDo As Date = DatumDd
                            ' Spreads the weekly hours over each day from MemDatiAanv to
                            ' MemDatiEind, indexed by DayOfYear 1 to 366. Example: 35 hours gives
                            ' 5 per day. Values are assigned, not added, so a second record for
                            ' the same employee and period overwrites those days.
                            Do While DatumDo <= DatumIt
                                Fase = 305
                                ' DayOfYear indexes the 366-day arrays. In a leap year every day
                                ' after February gets an index one higher than the same calendar
                                ' day in another year.
                                DoDoy = DatumDo.DayOfYear
                                If EmpX = 7 Then
                                    Fase = 305
                                End If
                                GCtel(EmpX, DoDoy, PerX) = AantUrgvPerWk / 7
                                ' GCNoe marks the day as covered. TelAlleBsn counts the days with
                                ' any mark to get the number of contract days.
                                GCNoe(EmpX, DoDoy, PerX) = 1
                                DatumDo = DatumDo.AddDays(1)
                            Loop

                        End If
                    End If
                End If
            End If
            Fase = 999
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - Sub HistTellen"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Clears the figures of EmpX for period ffIP when a relation is withdrawn. Weging is reset for
    ''' the employee as a whole, not only for that period.
    ''' </summary>
    Public Sub IntrekTellen(ffIP As Integer)
        Try
            Dim IP As Integer = ffIP

            DIDAgg(EmpX, IP) = ""
            DUDAgg(EmpX, IP) = ""
            GebdatAgg(EmpX, IP) = ""
            PrAWfV(0, EmpX, IP) = 0
            PrAWfFl(0, EmpX, IP) = 0
            PrAWfHz(0, EmpX, IP) = 0
            AantVerlU(0, EmpX, IP) = 0
            AantUitzU(0, EmpX, IP) = 0
            Kaldagen(EmpX, IP) = 0
            Weging(EmpX) = 0
            CtrctUrenPWkLg(0, EmpX, IP) = 0
            CtrctUrenPWkAll(0, EmpX, IP) = 0

            ' All 366 days of the period slot are cleared, not only the days that fall inside that
            ' period.
            For Dt As Integer = 1 To 366
                GCtel(EmpX, Dt, IP) = 0
                GCNoe(EmpX, Dt, IP) = 0
            Next

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - Sub Intrektellen"
            ErPres()
        End Try
    End Sub
    Private Sub cmdX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdX.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' SchrijfOpenModuleFix runs with False and the key "Wabjaar" plus the login name
            ' before QuitApplication, so its write is done before the quit starts.
            SchrijfOpenModuleFix(False, "Wabjaar" & gebruiker.loginNaam)
            QuitApplication()

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - CmdX_Click"
            ErPres()
        End Try

    End Sub

    Private Sub CmdTerug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTerug.Click

        Try
            Fase = 0
            ErBnaam = ""
            ' Clears all variables before the employer choice opens again, so a new run starts
            ' from empty arrays.
            AlleVarLeeg()
            ' The employer choice is shown before this form closes; FormClosed then still resets
            ' Fase and ErBnaam.
            Frm0WgKies.Show()
            Me.Close()

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - CmdTerug_Click"
            ErPres()
        End Try


    End Sub

    ''' <summary>
    ''' The long run starts on Shown, after the form is on screen. Refresh paints it first, because
    ''' all the work runs on the UI thread.
    ''' </summary>
    Private Sub Frm3Log2_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Refresh()
            Log2Actief()
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - FrmLog2_Shown"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Loads one employer in a fixed order: clear all shared arrays, read the employer master, set
    ''' the number of periods, build the per-employee index arrays, then run VulTijdvakken and
    ''' Indexeer and select the return files. DoeAangiften reads everything this stage fills, so it
    ''' must run after this method.
    ''' </summary>
    Private Sub BasisActiesWg(ByVal sWgnr As String)
        Try

            Fase = 2
            ' AlleVarLeeg clears everything loaded for the previous employer, so it must come
            ' before any read for the new one.
            AlleVarLeeg()
            WgNr = sWgnr
            Fase = 10
            LeesWgStam()
            AangifteTijdvak = 12
            ' AangifteTijdvak is 12, or 13 when WG(21) starts with "1". DoeAangiften only reads
            ' periods with an index below it.
            If WG(21).Substring(0, 1) = "1" Then AangifteTijdvak = 13
            Fase = 20
            LeesEmpDex()
            ' The full EmpDex line is kept in NaamDex before EmpDex is cut to its first four
            ' characters, the employee number.
            For EmpI As Integer = 1 To EmpLaatste
                NaamDex(EmpI) = EmpDex(EmpI)
                EmpDex(EmpI) = Strings.Left(EmpDex(EmpI), 4)
            Next EmpI
            Fase = 30
            ' Each employee master is read in turn. All steps share one Try, so an exception for
            ' any employee ends this loop and also skips VulTijdvakken, Indexeer and
            ' SelecteerAangiften.
            For EmpT = 1 To EmpLaatste


                EmpNr = Strings.Left(EmpDex(EmpT), 4)
                ' Per-employee arrays are indexed by this number, not by list position. EmpDex
                ' "0042" gives EN 42, so SofiDex(42) belongs to employee 42, and DoeAangiften can
                ' find it with a loop from 1 to 9999.
                EN = ConvertToInt32(EmpNr)
                LeesEmpStam()
                ' SofiDex layout is the number without dots, " E", then the four-digit employee
                ' number. Example: nnnnnnnnn E0042. DoeAangiften compares its first nine
                ' characters with SofiNr and its last four with PersNr.
                SofiDex(EN) = PuntenWeg(Emp(9)) & " E" & EmpDex(EmpT)
                ' NumIvDex comes from Emp(37) and goes unchanged into column 5 of the Bsn row.
                NumIvDex(EN) = Emp(37)
                ' The padding with ten spaces keeps Substring(0, 10) from throwing on a first name
                ' shorter than ten characters.
                NaamDex(EN) = Emp(1).Trim & "-" & (Emp(2) & "          ").Substring(0, 10).Trim
                GebDatDex(EN) = Emp(10)
                ' DidDex holds the master in-service date. Histtellen compares it with the return,
                ' and the correction part uses it to decide on a withdrawal entry.
                DidDex(EN) = Emp(14)
                ' Takes the single character at index 23 of Emp(58). Histtellen treats "1" as
                ' meaning all paid hours are also exempt hours.
                WgBetDex(EN) = Emp(58).Substring(23, 1)
            Next EmpT
            Fase = 40
            VulTijdvakken()
            Fase = 50
            Indexeer()
            Fase = 60
            ' Must run after VulTijdvakken and Indexeer, since it trims the XLHs list that
            ' Log2Actief and DoeAangiften then loop over.
            SelecteerAangiften()

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - BasisActiesWg"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Keeps one return file per slot. The two digits at positions 21-22 of the file name are
    ''' mapped to a slot. Walking from the last listed name back to the first, only the first name
    ''' seen for a slot is kept, so a later-listed file replaces earlier ones for the same slot.
    ''' Names whose code maps to no slot (-1) are always kept.
    ''' </summary>
    Private Sub SelecteerAangiften()
        Try
            ' XLHsTemp keeps the listed names while XLHs is rebuilt, and XLHsNieuw collects the
            ' kept names newest first. All three use indexes 1 to 100.
            Dim XLHsTemp(100) As String
            Dim XLHsNieuw(100) As String
            Dim Jokken(13) As Boolean
            Dim XnrL As Integer
            Dim XnrT As Integer
            Dim MojVal As Integer
            Dim ZL As Integer
            Fase = 21
            For XnrL = 1 To XLHlaatste
                XLHsTemp(XnrL) = XLHs(XnrL)
            Next XnrL
            Fase = 23
            ' All 100 entries are cleared so names dropped by the selection do not linger beyond
            ' the new XLHlaatste.
            For XnrL = 1 To 100
                XLHs(XnrL) = ""
            Next XnrL
            Fase = 25
            If XLHlaatste > 0 Then

                ' The last listed name is always kept, since no slot is marked yet.
                XnrT = 1
                Fase = 27
                XLHsNieuw(XnrT) = XLHsTemp(XLHlaatste)
                ' Mapping: below 13 is used as is, below 60 has 40 taken off, 90 and 91 go to slot
                ' 0, 92 to slot 1, anything else gives -1. Example: codes 05 and 45 both land on
                ' slot 5, so only the later-listed of the two files is kept.
                If Val(Mid(XLHsTemp(XLHlaatste), 21, 2)) < 13 Then
                    MojVal = ConvertToInt32(Mid(XLHsTemp(XLHlaatste), 21, 2))
                ElseIf Val(Mid(XLHsTemp(XLHlaatste), 21, 2)) < 60 Then
                    MojVal = ConvertToInt32(Mid(XLHsTemp(XLHlaatste), 21, 2)) - 40
                ElseIf Val(Mid(XLHsTemp(XLHlaatste), 21, 2)) = 90 Then
                    MojVal = 0
                ElseIf Val(Mid(XLHsTemp(XLHlaatste), 21, 2)) = 91 Then
                    MojVal = 0
                ElseIf Val(Mid(XLHsTemp(XLHlaatste), 21, 2)) = 92 Then
                    MojVal = 1
                Else
                    MojVal = -1
                End If
                ' The slot of the last name is marked, so any earlier-listed file with the same
                ' slot is dropped in the walk below.
                If MojVal <> -1 Then Jokken(MojVal) = True
                If XLHlaatste > 1 Then
                    Fase = 29
                    For Xnr = XLHlaatste - 1 To 1 Step -1
                        If Val(Mid(XLHsTemp(Xnr), 21, 2)) < 13 Then
                            MojVal = ConvertToInt32(Mid(XLHsTemp(Xnr), 21, 2))
                        ElseIf Val(Mid(XLHsTemp(Xnr), 21, 2)) < 60 Then
                            MojVal = ConvertToInt32(Mid(XLHsTemp(Xnr), 21, 2)) - 40
                        ElseIf Val(Mid(XLHsTemp(Xnr), 21, 2)) = 90 Then
                            MojVal = 0
                        ElseIf Val(Mid(XLHsTemp(Xnr), 21, 2)) = 91 Then
                            MojVal = 0
                        ElseIf Val(Mid(XLHsTemp(Xnr), 21, 2)) = 92 Then
                            MojVal = 1
                        Else
                            MojVal = -1
                        End If
                        If MojVal = -1 Then
                            Fase = 2912
                            XnrT += 1
                            XLHsNieuw(XnrT) = XLHsTemp(Xnr)
                        Else
                            ' The first time a slot is seen while walking backwards, the name is
                            ' kept and the slot marked. Example: codes listed 03, 07, 43 keep 43
                            ' (slot 3, listed last) and 07, and drop 03.
                            If Jokken(MojVal) = False Then
                                Fase = 291
                                XnrT += 1
                                XLHsNieuw(XnrT) = XLHsTemp(Xnr)
                                Jokken(MojVal) = True
                            End If
                        End If
                    Next Xnr
                End If
                ' ZL is the number of kept names, the last-listed one included.
                ZL = XnrT
            Else
                ZL = 0
            End If
            Fase = 293
            XnrL = 0
            XnrT = 0
            ' XLHsNieuw holds the kept names newest first; copying it back from ZL down to 1
            ' restores listing order.
            For XnrL = ZL To 1 Step -1
                XnrT += 1
                XLHs(XnrT) = XLHsNieuw(XnrL)
            Next XnrL
            ' XLHlaatste now counts only the kept names, which Log2Actief and DoeAangiften then
            ' loop over.
            XLHlaatste = ZL
            Fase = 301
            ' Sorts the kept names ascending by plain string compare, so DoeAangiften reads the
            ' files in name order, whatever order they were listed in.
            For SortI As Integer = 1 To XLHlaatste - 1
                For SortJ As Integer = SortI To XLHlaatste
                    If XLHs(SortJ) < XLHs(SortI) Then
                        Oude = XLHs(SortI)
                        XLHs(SortI) = XLHs(SortJ)
                        XLHs(SortJ) = Oude
                    End If
                Next SortJ
            Next SortI
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - SelecteerAangiften"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Reads each kept return file of the current employer into Ber and walks its XML line by line.
    ''' It checks the payroll tax number, finds the period, reads the collective part and each
    ''' initial income relation, and then every correction block with its relations and withdrawals.
    ''' Each relation is tied to an employee slot EmpX and handed to Histtellen with Z1 and Z2
    ''' bounding it, so those shared values must be set right before each call.
    ''' </summary>
    Private Sub DoeAangiften()
        Try
            Dim Bp1 As Integer
            Dim Bp2 As Integer
            Dim PerT As Integer
            Dim EmpT As Integer
            Dim Bo1 As Boolean
            Dim Bo2 As Integer
            Dim Bo3 As Integer
            Dim Bs1 As Integer
            Dim EmpTT As Integer
            Bo1 = False
            Bo2 = 0
            Bo3 = 0
            Bs1 = 0
            Bp1 = 0
            Bp2 = 0
            PerT = 0
            EmpT = 0
            Fase = 10
            For Xnr = 1 To XLHlaatste
                FN = FreeFile()
                ' ErBnaam holds the full file path while the file is read: Pad, the employer
                ' folder WgNr and the file name.
                ErBnaam = Pad & WgNr & "\" & XLHs(Xnr)
                If PB1.Value < PB1.Maximum Then PB1.Value = PB1.Value + 1
                LeesWebImport(ErBnaam)

                Fase = 15
                Bo1 = False
                ' Loonaangifte must appear in the first three lines. Without it Bo1 flags the
                ' file, which is then only reported once the LhNr check has passed.
                Bp1 = ZoekInX("Loonaangifte", 1, 3)
                If Bp1 = 0 Then
                    Bo1 = True
                End If

                Fase = 16
                Bp1 = ZoekInX("<LhNr>", 1, BerLaatste)
                ' A file without LhNr ends the For, so the remaining files of this employer are
                ' not read either.
                If Bp1 = 0 Then Exit For
                ' Oude holds the LhNr text from the file for the comparison below.
                Oude = Mid(Ber(Bp1), P1, P2 - P1)
                ' The payroll tax number in the file must equal the employer's WG(12) with dots
                ' removed; otherwise the file is skipped.
                If Oude <> PuntenWeg(WG(12)) Then
                    ' LaSerie False is the condition for writing to LL throughout; with it set,
                    ' skipped files and odd records pass without a message.
                    If LaSerie = False Then
                        LTe = "ONJUIST LBNR. " & Ber(Bp1) & " WORDT OVERGESLAGEN."
                        LL.Items.Add(LTe)
                    End If
                Else
                    If Bo1 = True Then
                        If LaSerie = False Then
                            LTe = "Ramp: Geen loonaangifte in xml bestand."
                            LL.Items.Add(LTe)
                        End If
                    Else

                        Fase = 20
                        ' All period data of the initial part lies between TijdvakAangifte and its
                        ' closing tag, and TA1 and TA2 bound every search of that part.
                        TA1 = ZoekInX("<TijdvakAangifte>", 1, BerLaatste)
                        TA2 = ZoekInX("</TijdvakAangifte>", TA1, BerLaatste)
                        If TA1 = 0 Or TA2 = 0 Then
                            If LaSerie = False Then
                                If CumulatiefLA = False Then
                                    LTe = "GEEN ELEMENT TIJDVAKAANGIFTE GEVONDEN."
                                    LL.Items.Add(LTe)
                                End If
                            End If
                        Else

                            Fase = 28
                            Z1 = ZoekInX("<DatAanvTv>", TA1, TA2)
                            If Z1 = 0 Then
                                ' A return without DatAanvTv or DatEindTv ends the file loop, so
                                ' later files of this employer are not read either.
                                Exit For
                            End If
                            Z2 = ZoekInX("<DatEindTv>", TA1, TA2)
                            If Z2 = 0 Then
                                Exit For
                            End If
                            ' JaarKlaar is set when the period starts on the last day of ditJaar.
                            If Mid(Ber(Z1), P1, P2 - P1) = ditJaar.ToString & "-12-31" Then
                                JaarKlaar = True
                            End If
                            ' 99 marks that no period has been found yet.
                            PerX = 99
                            Fase = 29
                            ' The first period, from 0 up, whose LaTV start is on or before
                            ' DatAanvTv and whose end is on or after DatEindTv is chosen. Example:
                            ' a return covering exactly the third month fits LaTV(2), so PerX is 2
                            ' and the log shows Periode 3.
                            For PerT = 0 To 12
                                Fase = 901
                                ' Periods whose two bounds are not both dates are passed over.
                                If IsDatum(LaTV(PerT, 0)) = True And IsDatum(LaTV(PerT, 1)) = True Then


                                    Bp1 = ConvertToInt32(DateDiff("d", CDatum(LaTV(PerT, 0), "00/00/0000"), CDatum(Mid(Ber(Z1), P1, P2 - P1), "00/00/0000")))
                                    Fase = 902
                                    If DateDiff("d", CDatum(LaTV(PerT, 0), "00/00/0000"), CDatum(Mid(Ber(Z1), P1, P2 - P1), "00/00/0000")) >= 0 Then
                                        Fase = 903
                                        Bp1 = ConvertToInt32(DateDiff("d", CDatum(Mid(Ber(Z2), P1, P2 - P1), "00/00/0000"), CDatum(LaTV(PerT, 1), "00/00/0000")))
                                        Fase = 904
                                        If DateDiff("d", CDatum(Mid(Ber(Z2), P1, P2 - P1), "00/00/0000"), CDatum(LaTV(PerT, 1), "00/00/0000")) >= 0 Then
                                            Fase = 905
                                            PerX = PerT
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next PerT
                            Fase = 97
                            If PerX = 99 Then
                                LTe = "FATAAL: PERIODE KLOPT NIET:  Van " & Mid(Ber(Z1), P1, P2 - P1) & " tot " & Mid(Ber(Z2), P1, P2 - P1)
                                If LaSerie = False Then LL.Items.Add(LTe)
                                ' FataalFout is set and the Exit For below leaves the file loop,
                                ' so no later file of this employer is read.
                                FataalFout = True
                                Exit For
                            End If

                            Fase = 99
                            LTe = "Periode " & DoubleToString(PerX + 1) & " Van " & LaTV(PerX, 0) & " tot " & LaTV(PerX, 1)
                            If LaSerie = False Then
                                LL.Items.Add(LTe)
                            End If
                            Fase = 991
                            ' AtvKaldagen counts both ends, so a 31-day month gives 31. Over 300
                            ' days is Jaar with CUfactor 52; over 50 is HalfJaar with 26; over 28
                            ' is Maand with 13/3, about 4.33; otherwise 4W with 4. UrenGrens
                            ' becomes 624, 312, 52 or 48.
                            AtvKaldagen = ConvertToInt32(DateDiff(DateInterval.Day, CDatum(LaTV(PerX, 0), "00/00/0000"), CDatum(LaTV(PerX, 1), "00/00/0000")) + 1)
                            ' AtvKaldagen and CUfactor are shared with Histtellen, which compares
                            ' each relation's Kaldagen with AtvKaldagen to choose between
                            ' proration by days and CUfactor. So both must be set before any
                            ' relation of this period is read.
                            If AtvKaldagen > 300 Then
                                AangifteLengte = "Jaar" : CUfactor = 52 : UrenGrens = 52 * 12
                            ElseIf AtvKaldagen > 50 Then
                                AangifteLengte = "HalfJaar" : CUfactor = 52 / 2 : UrenGrens = 52 / 2 * 12
                            ElseIf AtvKaldagen > 28 Then
                                AangifteLengte = "Maand" : CUfactor = 13 / 3 : UrenGrens = 52
                            Else
                                AangifteLengte = "4W" : CUfactor = 4 : UrenGrens = 48
                            End If
                            Fase = 80
                            '  DEEL VOOR CORRECTIES VOORGAANDE TIJDVAK
                            If PerX < AangifteTijdvak Then

                                ' The collective part is searched from the DatEindTv line to the
                                ' end of TijdvakAangifte. Z1 and Z2 are reused for its bounds, and
                                ' Z2 is afterwards where the relation search starts.
                                Z1 = ZoekInX("<CollectieveAangifte>", Z2, TA2)
                                If Z1 > 0 Then
                                    Z2 = ZoekInX("</CollectieveAangifte>", Z1, TA2)
                                    If Z2 > 0 Then
                                        Fase = 112
                                        If CumulatiefLA = True Then
                                            Z3 = ZoekInX("<TotTeBet>", Z1, Z2)
                                            If Z3 <> 0 Then
                                                ' These totals add up over files, so two files for
                                                ' the same period both count.
                                                ATotTeBet(PerX) = ATotTeBet(PerX) + Val(Mid(Ber(Z3), P1, P2 - P1))
                                                ' BetaaldPP(PerX, PerX) is the payment for the
                                                ' period itself; corrections for earlier periods go
                                                ' to BetaaldPP(PerX, Bs1) below.
                                                BetaaldPP(PerX, PerX) = BetaaldPP(PerX, PerX) + Val(Mid(Ber(Z3), P1, P2 - P1))
                                            End If
                                            Z3 = ZoekInX("<TotGen>", Z1, Z2)
                                            If Z3 <> 0 Then
                                                ATotGen(PerX) = ATotGen(PerX) + Val(Mid(Ber(Z3), P1, P2 - P1))
                                            End If

                                            ' Each pass looks for the next
                                            ' SaldoCorrectiesVoorgaandTijdvak block from the
                                            ' previous closing tag, and the loop stops when either
                                            ' tag is missing.
                                            Co2 = Z1
                                            Do
                                                Co1 = ZoekInX("<SaldoCorrectiesVoorgaandTijdvak>", Co2, Z2)
                                                Co2 = ZoekInX("</SaldoCorrectiesVoorgaandTijdvak>", Co1, Z2)
                                                If Co1 <> 0 And Co2 <> 0 Then
                                                    Z3 = ZoekInX("<Saldo>", Co1, Co2)
                                                    If Z3 <> 0 Then
                                                        ' Acorr adds every correction saldo found for the
                                                        ' return's own period.
                                                        Acorr(PerX) = Acorr(PerX) + Val(Mid(Ber(Z3), P1, P2 - P1))

                                                        Bp1 = P1 ' gereserveerd
                                                        Bp2 = P2


                                                        Fase = 228
                                                        Bo2 = ZoekInX("<DatAanvTv>", Co1, Co2)
                                                        Bo3 = ZoekInX("<DatEindTv>", Co1, Co2)
                                                        Bs1 = 99
                                                        Fase = 229

                                                        ' Bs1 becomes the first period whose bounds contain
                                                        ' the corrected span, found the same way as PerX
                                                        ' above.
                                                        For PerT = 0 To 12
                                                            Fase = 901
                                                            If IsDate(LaTV(PerT, 0)) = True And IsDate(LaTV(PerT, 1)) = True Then
                                                                Fase = 902
                                                                If DateDiff("d", LaTV(PerT, 0), Mid(Ber(Bo2), P1, P2 - P1)) >= 0 Then
                                                                    Fase = 903
                                                                    Fase = 904
                                                                    If DateDiff("d", Mid(Ber(Bo3), P1, P2 - P1), LaTV(PerT, 1)) >= 0 Then
                                                                        Fase = 905
                                                                        Bs1 = PerT
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            End If
                                                        Next PerT

                                                        ' Uses the saved Bp1 and Bp2 to read the Saldo value
                                                        ' again from line Z3, since the two searches above
                                                        ' moved P1 and P2.
                                                        BetaaldPP(PerX, Bs1) = BetaaldPP(PerX, Bs1) + Val(Mid(Ber(Z3), Bp1, Bp2 - Bp1))
                                                    End If

                                                End If
                                            Loop Until Co1 = 0 Or Co2 = 0
                                        End If
                                    End If
                                End If
                                Fase = 320
                                Do
                                    ' Each pass starts after the previous relation's closing tag.
                                    ' The first pass starts after the collective block, or after
                                    ' DatEindTv when there is none.
                                    Z1 = ZoekInX("<InkomstenverhoudingInitieel>", Z2, TA2)
                                    If Z1 > 0 Then
                                        Z2 = ZoekInX("</InkomstenverhoudingInitieel>", Z1, TA2)
                                        If Z2 = 0 Then Exit Do
                                        If Z2 > 0 Then
                                            ' LbTab decides how the relation is tied to an
                                            ' employee: 940 by PersNr, anything else by SofiNr.
                                            Z3 = ZoekInX("<LbTab>", Z1, Z2)
                                            If Z3 > 0 Then
                                                Fase = 2001
                                                ' LbTab 940 records are matched by the last four
                                                ' characters of PersNr, not by BSN.
                                                If Mid(Ber(Z3), P1, P2 - P1) = "940" Then
                                                    Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                    If Z3 > 0 Then
                                                        Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                        Oude = Strings.Right(Oude, 4)
                                                        ' The last four characters give the employee number
                                                        ' directly. A non-numeric value throws and, through
                                                        ' the Catch, ends this method for the rest of this
                                                        ' employer's files.
                                                        EmpX = ConvertToInt32(Oude)
                                                        ' EmpsDone is set before Histtellen, so the employee
                                                        ' gets a Bsn row even when Histtellen stops early.
                                                        EmpsDone(EmpX) = True
                                                        Histtellen()
                                                        Fase = 321
                                                        Bp1 = 0 ' doubletejager
                                                        ' Bp1 is reused as a flag that is 1 when EmpX is in
                                                        ' this employer's EmpDex list. Only when it is not
                                                        ' is the record counted and stored as a withdrawal
                                                        ' entry.
                                                        For Bp2 = 1 To EmpLaatste
                                                            If Val(EmpDex(Bp2)) = EmpX Then Bp1 = 1
                                                        Next
                                                        If Bp1 = 0 Then
                                                            IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                            IntrekRubs()
                                                        End If
                                                    Else
                                                        ' Slot 9998 gathers records that cannot be tied to
                                                        ' an employee number, so they are still counted
                                                        ' rather than dropped.
                                                        EmpX = 9998
                                                        Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                        If LaSerie = False Then LL.Items.Add(Oude)
                                                        Histtellen()
                                                        Fase = 323
                                                        IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                        IntrekRubs()
                                                    End If
                                                Else
                                                    Fase = 2011
                                                    Z3 = ZoekInX("<SofiNr>", Z1, Z2)
                                                    ZoekSofi = Mid(Ber(Z3), P1, P2 - P1)
                                                    If Z3 > 0 Then
                                                        EmpX = 0
                                                        EmpY = 0
                                                        EmpZ = 0
                                                        ' Slots are walked from 1 to 9999 in order. The
                                                        ' padding makes an empty SofiDex slot compare as
                                                        ' nine spaces rather than as a shorter text.
                                                        For EmpT = 1 To 9999
                                                            ' Only the first nine characters of SofiDex take
                                                            ' part, the BSN part built in BasisActiesWg. On this
                                                            ' first pass the last four digits of PersNr must
                                                            ' also equal the employee number, so with a shared
                                                            ' BSN the matching employee wins.
                                                            If Strings.Left(SofiDex(EmpT) & "          ", 9) = Mid(Ber(Z3), P1, P2 - P1) Then
                                                                ' PersNr is searched only from Z1 up to the SofiNr
                                                                ' line, so it must come before SofiNr in the record.
                                                                z6 = ZoekInX("<PersNr>", Z1, Z3)
                                                                Oude = Mid(Ber(z6), P1, P2 - P1)
                                                                If Val(Strings.Right(Oude, 4)) = Val(EmpT) Then
                                                                    EmpX = EmpT
                                                                    Exit For
                                                                End If
                                                            End If
                                                        Next EmpT
                                                        ' Fallback when no PersNr agreed: collects up to
                                                        ' three employees with this BSN, in index order.
                                                        If EmpX = 0 Then
                                                            For EmpT = 1 To 9999
                                                                If Strings.Left(SofiDex(EmpT) & "          ", 9) = Mid(Ber(Z3), P1, P2 - P1) Then
                                                                    If EmpX = 0 Then
                                                                        EmpX = EmpT
                                                                    Else
                                                                        If EmpY = 0 Then
                                                                            EmpY = EmpT
                                                                        Else
                                                                            EmpZ = EmpT
                                                                            Exit For
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next EmpT
                                                        End If

                                                        ' No slot has this BSN. The record is still counted,
                                                        ' under the PersNr employee number when PersNr
                                                        ' carries EM and under 9998 otherwise, and it is
                                                        ' stored as a withdrawal entry.
                                                        If EmpX = 0 Then
                                                            Oude = "BSN " & Mid(Ber(Z3), P1, P2 - P1) & " niet gevonden bij huidige werknemers."
                                                            If LaSerie = False Then LL.Items.Add(Oude)
                                                            ' The counter is raised before IntrekRubs, which
                                                            ' writes at the new index.
                                                            IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                            Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                            If Z3 > 0 Then
                                                                Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                                ' "EM" as the fourth and fifth characters of PersNr
                                                                ' marks a PersNr whose last four characters are an
                                                                ' employee number.
                                                                If Mid(Oude, 4, 2) = "EM" Then
                                                                    EmpX = ConvertToInt32(Strings.Right(Oude, 4))
                                                                    If LaSerie = False Then LL.Items.Add(Oude)
                                                                    Histtellen()
                                                                    Fase = 325
                                                                Else
                                                                    EmpX = 9998
                                                                    Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                                    If LaSerie = False Then LL.Items.Add(Oude)
                                                                    Histtellen()
                                                                    Fase = 363
                                                                End If
                                                            End If
                                                            IntrekRubs()
                                                        Else
                                                            Fase = 2015
                                                            ' Of several matches, the one whose last four
                                                            ' SofiDex characters equal those of PersNr replaces
                                                            ' EmpX. EmpY is checked after EmpZ, so EmpY wins
                                                            ' when both agree. When none agree, EmpX stays the
                                                            ' first hit.
                                                            If EmpZ > 0 Then
                                                                Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                If Z3 > 0 Then
                                                                    If Strings.Right(SofiDex(EmpZ), 4) = Strings.Right(Mid(Ber(Z3), P1, P2 - P1), 4) Then
                                                                        EmpX = EmpZ
                                                                    End If
                                                                End If
                                                            End If
                                                            If EmpY > 0 Then
                                                                Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                If Z3 > 0 Then
                                                                    If Strings.Right(SofiDex(EmpY), 4) = Strings.Right(Mid(Ber(Z3), P1, P2 - P1), 4) Then
                                                                        EmpX = EmpY
                                                                    End If
                                                                End If
                                                            End If
                                                            Fase = 2022
                                                            ' EmpX is now the chosen slot, and marking it gives
                                                            ' it a Bsn row in NaarMatrix.
                                                            EmpsDone(EmpX) = True
                                                            LTe = ZoekSofi & " = " & SofiDex(EmpX) & " = " & Strings.Right(DoubleToString(10000 + EmpX), 4)
                                                            Fase = 22
                                                            Histtellen()
                                                            Fase = 371
                                                        End If
                                                    Else
                                                        ' No SofiNr: the counter is raised first and lowered
                                                        ' again when PersNr carries EM, so only the 9998
                                                        ' path keeps a withdrawal entry.
                                                        IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                        Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                        If Z3 > 0 Then
                                                            Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                            If Mid(Oude, 4, 2) = "EM" Then
                                                                EmpX = ConvertToInt32(Strings.Right(Oude, 4))
                                                                If LaSerie = False Then LL.Items.Add(Oude)
                                                                EmpsDone(EmpX) = True
                                                                IntrekTeller(PerX) = IntrekTeller(PerX) - 1
                                                                Histtellen()
                                                                Fase = 376
                                                            Else
                                                                EmpX = 9998
                                                                Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                                If LaSerie = False Then LL.Items.Add(Oude)
                                                                Histtellen()
                                                                Fase = 381
                                                                IntrekRubs()
                                                                Fase = 382
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Loop Until Z1 = 0
                            End If
                            ' LL scrolls to its last line after each file's initial part.
                            LL.SelectedIndex = LL.Items.Count - 1
                        End If
                        ' HIER KOMEN DE CORRECTIES

                        If PerX < AangifteTijdvak Then
                            ' The correction part is only read when the last period found is below
                            ' AangifteTijdvak.
                            Fase = 730   '  DEEL VOOR CORRECTIES VOORGAANDE TIJDVAK BEGINT NIET BIJ DEZE

                            ' CorrX counts the TijdvakCorrectie blocks after the initial part and
                            ' is reset for every file.
                            CorrX = 0
                            Fase = 732
                            ' Counts the TijdvakCorrectie blocks. Each hit moves the start one
                            ' line past it, and CorrX then drives the For below, one block per
                            ' pass.
                            Do
                                Z1 = ZoekInX("<TijdvakCorrectie>", TA2, BerLaatste)
                                If Z1 > 0 Then
                                    CorrX = CorrX + 1
                                End If
                                TA2 = Z1 + 1
                            Loop Until Z1 <= 0
                            Fase = 734
                            ' The counting loop above only stops when Z1 is 0, which leaves TA2 at
                            ' 1. So this walk over the correction blocks starts from the first
                            ' line of the file.
                            Co2 = TA2
                            ' One pass per counted block. Co2 moves to each closing tag, so the
                            ' next search starts past the block just handled.
                            For Ct = 1 To CorrX
                                Co1 = ZoekInX("<TijdvakCorrectie>", Co2, BerLaatste)
                                Co2 = ZoekInX("</TijdvakCorrectie>", Co1, BerLaatste)
                                ' A missing tag is only logged, and the next pass searches again
                                ' from Co2.
                                If Co1 = 0 Or Co2 = 0 Then
                                    Fase = 736
                                    LTe = "Geen element TijdvakCorrectie gevonden."
                                    If LaSerie = False Then
                                        LL.Items.Add(LTe)
                                    End If
                                Else
                                    Fase = 738
                                    If LaSerie = False And CumulatiefLA = False Then
                                        LTe = "Begin Tijdvakcorrectie op " & IntegerToString(Co1)
                                        LL.Items.Add(LTe)
                                        LTe = "Eind Tijdvakcorrectie op " & IntegerToString(Co2)
                                        LL.Items.Add(LTe)
                                    End If
                                    Fase = 740
                                    Z1 = ZoekInX("<DatAanvTv>", Co1, Co2)
                                    If Z1 = 0 Then
                                        ' This Exit For leaves only the loop over this file's
                                        ' correction blocks; the file loop goes on.
                                        Exit For
                                    End If
                                    Z2 = ZoekInX("<DatEindTv>", Co1, Co2)
                                    If Z2 = 0 Then
                                        Exit For
                                    End If

                                    PerX = 99

                                    Fase = 742

                                    ' Same period rule as in the initial part, applied to the
                                    ' correction block's own DatAanvTv and DatEindTv.
                                    For PerT = 0 To 12
                                        If IsDatum(LaTV(PerT, 0)) = True And IsDatum(LaTV(PerT, 1)) = True Then
                                            Bp1 = ConvertToInt32(DateDiff("d", CDatum(LaTV(PerT, 0), "00/00/0000"), CDatum(Mid(Ber(Z1), P1, P2 - P1), "00/00/0000")))
                                            If DateDiff("d", CDatum(LaTV(PerT, 0), "00/00/0000"), CDatum(Mid(Ber(Z1), P1, P2 - P1), "00/00/0000")) >= 0 Then
                                                Bp1 = ConvertToInt32(DateDiff("d", CDatum(Mid(Ber(Z2), P1, P2 - P1), "00/00/0000"), CDatum(LaTV(PerT, 1), "00/00/0000")))
                                                If DateDiff("d", CDatum(Mid(Ber(Z2), P1, P2 - P1), "00/00/0000"), CDatum(LaTV(PerT, 1), "00/00/0000")) >= 0 Then
                                                    PerX = PerT
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next PerT
                                    Fase = 744
                                    If PerX = 99 Then
                                        LTe = "FATAAL: PERIODE KLOPT NIET:  Van " & Mid(Ber(Z1), P1, P2 - P1) & " tot " & Mid(Ber(Z2), P1, P2 - P1)
                                        If LaSerie = False Then LL.Items.Add(LTe)
                                        ' Unlike in the initial part, the Exit For below leaves
                                        ' only this file's correction blocks, so the next file is
                                        ' still read.
                                        FataalFout = True
                                        Exit For
                                    End If
                                    Fase = 746
                                    LTe = "Periode " & DoubleToString(PerX + 1) & " Van " & LaTV(PerX, 0) & " tot " & LaTV(PerX, 1)
                                    If LaSerie = False And CumulatiefLA = False Then
                                        LL.Items.Add(LTe)
                                    End If
                                    ' AtvKaldagen and CUfactor are set again for the corrected
                                    ' period, since Histtellen reads them for every relation
                                    ' below.
                                    AtvKaldagen = ConvertToInt32(DateDiff(DateInterval.Day, CDatum(LaTV(PerX, 0), "00/00/0000"), CDatum(LaTV(PerX, 1), "00/00/0000")) + 1)
                                    If AtvKaldagen > 300 Then
                                        AangifteLengte = "Jaar" : CUfactor = 52 : UrenGrens = 52 * 12
                                    ElseIf AtvKaldagen > 50 Then
                                        AangifteLengte = "HalfJaar" : CUfactor = 52 / 2 : UrenGrens = 52 / 2 * 12
                                    ElseIf AtvKaldagen > 28 Then
                                        AangifteLengte = "Maand" : CUfactor = 13 / 3 : UrenGrens = 52
                                    Else
                                        AangifteLengte = "4W" : CUfactor = 4 : UrenGrens = 48
                                    End If
                                    Fase = 748
                                    ' The first search starts at the block's DatEindTv line, later
                                    ' ones after each relation's closing tag, and Co2 keeps them
                                    ' inside this block.
                                    Do

                                        Fase = 481
                                        ' The tag has no closing ">" so it matches every element
                                        ' whose name starts with Inkomstenverhouding, Initieel and
                                        ' Intrekking alike.
                                        Z1 = ZoekInX("<Inkomstenverhouding", Z2, Co2)
                                        If Z1 > 0 Then
                                            Fase = 482
                                            Z2 = ZoekInX("</Inkomstenverhouding", Z1, Co2)
                                            If Z2 = 0 Then Exit Do
                                            ' ------------------------------ Intrekking in inkomstenverhouding inplaats
                                            If InStr(Ber(Z2), "intrekking") > 0 Then
                                                Fase = 1234

                                            Else
                                                Fase = 483
                                                If Z2 > 0 Then
                                                    Z3 = ZoekInX("<LbTab>", Z1, Z2)
                                                    Fase = 484
                                                    ErBnaam = Z3.ToString
                                                    If Z3 > 0 Then
                                                        If Mid(Ber(Z3), P1, P2 - P1) = "940" Then
                                                            Fase = 485
                                                            Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                            If Z3 > 0 Then
                                                                Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                                ' In the correction part the employee number is
                                                                ' taken from characters 6 to 9 of PersNr, not from
                                                                ' its last four.
                                                                Oude = Mid(Oude, 6, 4)
                                                                ' Only employees in this employer's EmpDex list can
                                                                ' match, so a PersNr with no match is not counted at
                                                                ' all.
                                                                For EmpT = 1 To EmpLaatste
                                                                    If Val(EmpDex(EmpT)) = Val(Oude) Then
                                                                        EmpX = ConvertToInt32(EmpDex(EmpT))
                                                                        EmpsDone(EmpX) = True
                                                                        If LaSerie = False Then
                                                                            LTe = "Anoniem " & EmpDex(EmpT)
                                                                            LL.Items.Add(LTe)
                                                                        End If
                                                                        Fase = 22
                                                                        ' HistTelCorr is True only for the length of the
                                                                        ' Histtellen call, marking it as a call from the
                                                                        ' correction part.
                                                                        HistTelCorr = True
                                                                        Histtellen()
                                                                        Fase = 319
                                                                        HistTelCorr = False
                                                                        Exit For
                                                                    End If
                                                                Next EmpT
                                                            Else
                                                                EmpX = 9998 ' anonieme PersNrLogisal
                                                                Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                                If LaSerie = False Then LL.Items.Add(Oude)
                                                                HistTelCorr = True
                                                                Histtellen()
                                                                Fase = 318
                                                                HistTelCorr = False
                                                            End If
                                                        Else
                                                            Z3 = ZoekInX("<SofiNr>", Z1, Z2)
                                                            ZoekSofi = Mid(Ber(Z3), P1, P2 - P1)

                                                            Fase = 50
                                                            If Z3 > 0 Then
                                                                LTe = IntegerToString(Z3) & " <SofiNr> In correctiedeel "
                                                                If LaSerie = False And CumulatiefLA = False Then
                                                                    LL.Items.Add(LTe)
                                                                    LL.Items.Add(Mid(Ber(Z3), P1, P2 - P1))
                                                                End If
                                                                EmpX = 0
                                                                EmpY = 0
                                                                EmpZ = 0
                                                                ' Unlike the initial part, there is no first pass by
                                                                ' PersNr. Up to three BSN matches are collected in
                                                                ' slot order, and PersNr only picks among them
                                                                ' below.
                                                                For EmpT = 1 To 9999
                                                                    If Strings.Left(SofiDex(EmpT) & "          ", 9) = Mid(Ber(Z3), P1, P2 - P1) Then
                                                                        If EmpX = 0 Then
                                                                            EmpX = EmpT
                                                                        Else
                                                                            If EmpY = 0 Then
                                                                                EmpY = EmpT
                                                                            Else
                                                                                EmpZ = EmpT
                                                                                Exit For
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Next EmpT
                                                                If EmpX = 0 Then
                                                                    Oude = "UIt Correctiedeel: Sofinr " & Mid(Ber(Z3), P1, P2 - P1) & " niet gevonden bij huidige werknemers."
                                                                    If LaSerie = False Then LL.Items.Add(Oude)
                                                                    IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                                    Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                    If Z3 > 0 Then
                                                                        Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                                        If Mid(Oude, 4, 2) = "EM" Then
                                                                            EmpX = ConvertToInt32(Strings.Right(Oude, 4))
                                                                            Oude = "Gevonden PersNr = " & Oude
                                                                            If LaSerie = False Then LL.Items.Add(Oude)
                                                                            HistTelCorr = True
                                                                            Histtellen()
                                                                            Fase = 333
                                                                            HistTelCorr = False
                                                                        Else
                                                                            EmpX = 9998 ' anonieme PersNrLogisal
                                                                            If LaSerie = False Then
                                                                                Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                                                LL.Items.Add(Oude)
                                                                            End If
                                                                            HistTelCorr = True
                                                                            Histtellen()
                                                                            Fase = 334
                                                                            HistTelCorr = False
                                                                        End If
                                                                    End If
                                                                    IntrekRubs()
                                                                Else
                                                                    ' As in the initial part, EmpZ and then EmpY replace
                                                                    ' EmpX when the last four characters of SofiDex
                                                                    ' equal those of PersNr.
                                                                    If EmpZ > 0 Then
                                                                        Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                        If Z3 > 0 Then
                                                                            If Strings.Right(SofiDex(EmpZ), 4) = Strings.Right(Mid(Ber(Z3), P1, P2 - P1), 4) Then
                                                                                EmpX = EmpZ
                                                                            End If
                                                                        End If
                                                                    End If
                                                                    If EmpY > 0 Then
                                                                        Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                        If Z3 > 0 Then
                                                                            If Strings.Right(SofiDex(EmpY), 4) = Strings.Right(Mid(Ber(Z3), P1, P2 - P1), 4) Then
                                                                                EmpX = EmpY
                                                                            End If
                                                                        End If
                                                                    End If
                                                                    Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                    If Z3 > 0 Then
                                                                        If Mid(Mid(Ber(Z3), P1, P2 - P1), 4, 2) = "EM" Then
                                                                            Oude = Strings.Right(Mid(Ber(Z3), P1, P2 - P1), 4)
                                                                            ' If the employee number in PersNr differs from the
                                                                            ' BSN match, PersNr wins and the record is also
                                                                            ' stored as a withdrawal entry. If the numbers agree
                                                                            ' but the in-service date lies after the period end,
                                                                            ' it is stored as a withdrawal entry too. Histtellen
                                                                            ' still runs for EmpX in every case.
                                                                            If Val(Oude) <> EmpX Then
                                                                                If LaSerie = False And CumulatiefLA = False Then
                                                                                    LTe = "BSN " & SofiDex(EmpX) & " hoort bij " & IntegerToString(EmpX) & " en opgaaf hoort bij " & Oude
                                                                                    LL.Items.Add(LTe)
                                                                                End If

                                                                                ' EmpX switches to the PersNr employee, so both the
                                                                                ' withdrawal entry and the Histtellen call below use
                                                                                ' that employee.
                                                                                EmpX = ConvertToInt32(Oude)
                                                                                IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                                                IntrekRubs()
                                                                            Else
                                                                                ' The master in-service date is compared with the
                                                                                ' end of the corrected period; a start after that
                                                                                ' end means the employee was not yet in service
                                                                                ' then.
                                                                                If CDatum(DidDex(EmpX), "00/00/0000") > CDatum(LaTV(PerX, 1), "00/00/0000") Then
                                                                                    If LaSerie = False And CumulatiefLA = False Then
                                                                                        LTe = "Emp " & EmpX.ToString & " wel in aangifte per " & (PerX + 1).ToString & " maar niet in dienst: wordt ingetrokken."
                                                                                        LL.Items.Add(LTe)
                                                                                    End If
                                                                                    IntrekTeller(PerX) = IntrekTeller(PerX) + 1
                                                                                    IntrekRubs()
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                    Fase = 52
                                                                    If LaSerie = False And CumulatiefLA = False Then
                                                                        LTe = ZoekSofi & " = " & SofiDex(EmpX) & Strings.Right(DoubleToString(10000 + EmpX), 4)
                                                                        LL.Items.Add(LTe)
                                                                    End If
                                                                    Fase = 54
                                                                    HistTelCorr = True
                                                                    ' Histtellen runs after all the checks, for the
                                                                    ' final EmpX, whether or not a withdrawal entry was
                                                                    ' stored.
                                                                    Histtellen()
                                                                    Fase = 3231
                                                                    EmpsDone(EmpX) = True
                                                                    HistTelCorr = False
                                                                End If
                                                            Else
                                                                ' Without a SofiNr the employee number is taken from
                                                                ' PersNr as in the LbTab 940 case, and only EmpDex
                                                                ' employees can match.
                                                                Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                                If Z3 > 0 Then
                                                                    Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                                    Oude = Mid(Oude, 6, 4)
                                                                    For EmpT = 1 To EmpLaatste
                                                                        If Val(EmpDex(EmpT)) = Val(Oude) Then
                                                                            EmpX = ConvertToInt32(EmpDex(EmpT))
                                                                            EmpsDone(EmpX) = True
                                                                            If LaSerie = False Then
                                                                                LTe = "Anoniem " & EmpDex(EmpT)
                                                                                LL.Items.Add(LTe)
                                                                            End If
                                                                            Fase = 22
                                                                            HistTelCorr = True
                                                                            Histtellen()
                                                                            Fase = 324
                                                                            HistTelCorr = False
                                                                            Exit For
                                                                        End If
                                                                    Next EmpT
                                                                End If
                                                            End If
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        End If
                                        LL.SelectedIndex = LL.Items.Count - 1
                                    Loop Until Z1 = 0

                                    Fase = 704
                                    ' The withdrawal walk starts at the correction block's opening
                                    ' line, apart from the relation loop above, and each pass
                                    ' resumes from the previous closing tag.
                                    Z2 = Co1
                                    ' Z1 is set to 1 only so that the Do While loop runs at least
                                    ' once.
                                    Z1 = 1
                                    Do While Z1 > 0
                                        J1 = Z2
                                        Fase = 706
                                        ErBnaam = J1.ToString & "    " & Co2.ToString
                                        Z1 = ZoekInX("<InkomstenverhoudingIntrekking>", J1, Co2)
                                        If Z1 > 0 Then
                                            Fase = 708
                                            ErBnaam = J1.ToString & "    " & Co2.ToString
                                            Z2 = ZoekInX("</InkomstenverhoudingIntrekking>", Z1, Co2)
                                            If Z2 > 0 Then
                                                Fase = 74
                                                Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                                ' A withdrawal without a PersNr is passed over.
                                                If Z3 <> 0 Then
                                                    Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                    Do
                                                        Fout = 0
                                                        ' Removes every stored withdrawal entry with this
                                                        ' PersNr, repeating until a full pass finds none.
                                                        ' The shift reads slot IntrekTeller + 1, so the
                                                        ' Intrek arrays need one spare slot beyond the
                                                        ' count.
                                                        For EmpT = 1 To IntrekTeller(PerX)
                                                            ' PersNr is compared with the stored entries as
                                                            ' exact text.
                                                            If Oude = IntrekP(PerX, EmpT) Then
                                                                For EmpTT = EmpT To IntrekTeller(PerX)
                                                                    IntrekP(PerX, EmpTT) = IntrekP(PerX, EmpTT + 1)
                                                                    IntrekS(PerX, EmpTT) = IntrekS(PerX, EmpTT + 1)
                                                                    IntrekN(PerX, EmpTT) = IntrekN(PerX, EmpTT + 1)
                                                                Next EmpTT
                                                                IntrekTeller(PerX) = IntrekTeller(PerX) - 1
                                                                Fout = 1
                                                                Exit For
                                                            End If
                                                        Next EmpT
                                                    Loop Until Fout = 0
                                                    Oude = Mid(Ber(Z3), P1, P2 - P1)
                                                    If Mid(Oude, 4, 2) = "EM" Then
                                                        EmpT = 0
                                                        ' Looks for the last five characters of PersNr
                                                        ' between the start of this correction block and
                                                        ' this withdrawal element. If they occur there, the
                                                        ' period's figures for the employee stay. Otherwise
                                                        ' IntrekTellen clears them.
                                                        EmpT = ZoekInX(Strings.Right(Oude, 5), Co1, Z1)
                                                        ' EmpX comes from the last four characters;
                                                        ' IntrekTellen below then clears this employee's
                                                        ' figures for PerX.
                                                        EmpX = ConvertToInt32(Strings.Right(Oude, 4))
                                                        Oude = "Intrekking gevonden PersNr = " & Oude
                                                        If LaSerie = False Then LL.Items.Add(Oude)
                                                        If EmpT > 0 And EmpT <= Z3 Then

                                                        Else
                                                            IntrekTellen(PerX)
                                                        End If
                                                    Else
                                                        EmpX = 9998
                                                        Oude = "GEEN LOGISAL WERKNEMER " & Oude & " GEZET OP 9998"
                                                        ' Records without an EM number always have their
                                                        ' period figures cleared in slot 9998.
                                                        IntrekTellen(PerX)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Loop
                                End If
                            Next Ct
                        End If
                    End If
                End If
            Next Xnr


            LL.SelectedIndex = LL.Items.Count - 1
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - DoeAangiften"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Adds every period into the year total: index 1 at period 0 for the premium and hour arrays,
    ''' period slot 14 for Kaldagen and the day arrays. It adds rather than assigns, so running it
    ''' twice for one employer doubles the totals.
    ''' </summary>
    Private Sub TellenNaarTotalen()
        Try
            Fase = 709
            If PB1.Value < PB1.Maximum Then PB1.Value = PB1.Value + 1
            Fase = 72
            ' Every slot is visited, used or not: 9999 × 13 × 366 makes 47,575,242 day additions
            ' per employer.
            For EmpT As Integer = 1 To 9999
                For PerT As Integer = 0 To 12

                    ' Index 1 at period 0 is the year total, while index 0 holds the values per
                    ' period. Period 0 of index 0 is read too, since the total sits under a
                    ' different first index.
                    PrAWfV(1, EmpT, 0) = PrAWfV(1, EmpT, 0) + PrAWfV(0, EmpT, PerT)
                    PrAWfFl(1, EmpT, 0) = PrAWfFl(1, EmpT, 0) + PrAWfFl(0, EmpT, PerT)
                    PrAWfHz(1, EmpT, 0) = PrAWfHz(1, EmpT, 0) + PrAWfHz(0, EmpT, PerT)
                    AantVerlU(1, EmpT, 0) = AantVerlU(1, EmpT, 0) + AantVerlU(0, EmpT, PerT)
                    AantUitzU(1, EmpT, 0) = AantUitzU(1, EmpT, 0) + AantUitzU(0, EmpT, PerT)
                    ' Kaldagen and the day arrays keep their total in slot 14, outside periods 0
                    ' to 12, so the additions never read their own total.
                    Kaldagen(EmpT, 14) = Kaldagen(EmpT, 14) + Kaldagen(EmpT, PerT) ' Kaldagen is per werknemer per periode
                    CtrctUrenPWkLg(1, EmpT, 0) = CtrctUrenPWkLg(1, EmpT, 0) + CtrctUrenPWkLg(0, EmpT, PerT)
                    CtrctUrenPWkAll(1, EmpT, 0) = CtrctUrenPWkAll(1, EmpT, 0) + CtrctUrenPWkAll(0, EmpT, PerT)

                    For DoG As Integer = 1 To 366
                        GCtel(EmpT, DoG, 14) = GCtel(EmpT, DoG, 14) + GCtel(EmpT, DoG, PerT)
                        GCNoe(EmpT, DoG, 14) = GCNoe(EmpT, DoG, 14) + GCNoe(EmpT, DoG, PerT)
                    Next DoG

                Next PerT
            Next EmpT
            Getal = GCtel(7, 1, 14)
            Getal = GCtel(7, 31, 14)
            Getal = GCtel(7, 32, 14)
            Getal = GCtel(7, 60, 14)
            Getal = GCtel(7, 61, 14)
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - TellenNaarTotalen"
            ErPres()
        End Try


    End Sub

    ''' <summary>
    ''' Writes one row per employee marked in EmpsDone, appended after bsnL. Columns: 1 BSN, 2
    ''' employer, 3 employee number, 4 name, 5 NumIV, 6 contract hours with premium, 7 paid hours, 8
    ''' premium, 10 days, 13 to 16 dates and CdAard, 17 exempt hours, 18 Weging, 19 all contract
    ''' hours.
    ''' </summary>
    Private Sub NaarMatrix()
        Try
            ' Werknemers naar indexmatrix
            Fase = 555
            ' Rows come in employee number order, slot 9998 included when it is marked. Bsn, BsnT
            ' and BsnN rows share the index bsnL.
            For EmpT As Integer = 1 To 9999
                If EmpsDone(EmpT) = True Then
                    bsnL += 1
                    ' The first ten characters of SofiDex, trimmed, leave only the BSN part.
                    Bsn(bsnL, 1) = (SofiDex(EmpT) & "          ").Substring(0, 10).Trim
                    Bsn(bsnL, 2) = WgNr
                    Bsn(bsnL, 3) = EmpT.ToString
                    Bsn(bsnL, 4) = NaamDex(EmpT)
                    Bsn(bsnL, 5) = NumIvDex(EmpT)
                    ' Figures are stored as FormatNumber text. TelAlleBsn turns commas into points
                    ' before Val, since Val only reads a point as decimal separator.
                    Bsn(bsnL, 6) = FormatNumber(CtrctUrenPWkLg(1, EmpT, 0), 2)
                    Bsn(bsnL, 7) = FormatNumber(AantVerlU(1, EmpT, 0), 2)
                    Bsn(bsnL, 8) = FormatNumber(PrAWfV(1, EmpT, 0), 2)
                    Bsn(bsnL, 9) = "0"
                    ' The day total is plain integer text, while the hour and premium columns use
                    ' FormatNumber with two decimals.
                    Bsn(bsnL, 10) = Kaldagen(EmpT, 14).ToString
                    Bsn(bsnL, 11) = ""
                    Bsn(bsnL, 12) = ""
                    Bsn(bsnL, 13) = GebDatDex(EmpT)
                    Bsn(bsnL, 14) = DatAanvDex(EmpT)
                    Bsn(bsnL, 15) = DatEindDex(EmpT)
                    Bsn(bsnL, 16) = CdAardDex(EmpT)
                    Bsn(bsnL, 17) = FormatNumber(AantUitzU(1, EmpT, 0), 2)
                    Bsn(bsnL, 18) = FormatNumber(Weging(EmpT), 2)
                    Bsn(bsnL, 19) = FormatNumber(CtrctUrenPWkAll(1, EmpT, 0), 2)
                    For Dt As Integer = 1 To 366
                        ' Only the year slot 14 of the day arrays is copied.
                        BsnT(bsnL, Dt) = GCtel(EmpT, Dt, 14)
                        BsnN(bsnL, Dt) = GCNoe(EmpT, Dt, 14)
                    Next

                    Getal = BsnT(bsnL, 31)
                    Getal = BsnT(bsnL, 33)

                End If
                Fase = 559
            Next EmpT
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - NaarMatrix"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Exchange sort on the BSN text in column 1, repeated until a full pass makes no swap. All 20
    ''' text columns and both 366-day rows move together so each row stays whole. Rows with the same
    ''' BSN end up next to each other in no set order.
    ''' </summary>
    Private Sub SorteerMatrix()

        Try
            Fase = 10
            Dim SWb(20) As String
            Dim SWbt(366) As Double
            Dim Sortlp As Boolean = True
            ' Each pass compares every pair, i before j, and swaps when row j's BSN sorts lower.
            ' So after the first pass the order is already ascending, and the second pass only
            ' confirms it. Example: 200 rows make 19,900 comparisons per pass.
            Do While Sortlp = True
                Sortlp = False
                For EmpT As Integer = 1 To bsnL - 1
                    For EmpTT As Integer = EmpT + 1 To bsnL
                        ' Plain text comparison: BSNs of equal length sort as numbers, and an
                        ' empty BSN sorts first.
                        If Bsn(EmpTT, 1) < Bsn(EmpT, 1) Then
                            For SWt As Integer = 1 To 20
                                SWb(SWt) = Bsn(EmpT, SWt)
                                Bsn(EmpT, SWt) = Bsn(EmpTT, SWt)
                                Bsn(EmpTT, SWt) = SWb(SWt)
                            Next SWt
                            For DoG As Integer = 1 To 366
                                SWbt(DoG) = BsnT(EmpT, DoG)
                                BsnT(EmpT, DoG) = BsnT(EmpTT, DoG)
                                BsnT(EmpTT, DoG) = SWbt(DoG)
                            Next DoG
                            For DoG As Integer = 1 To 366
                                SWbt(DoG) = BsnN(EmpT, DoG)
                                BsnN(EmpT, DoG) = BsnN(EmpTT, DoG)
                                BsnN(EmpTT, DoG) = SWbt(DoG)
                            Next DoG
                            Sortlp = True
                        End If
                    Next EmpTT
                Next EmpT
            Loop
        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - SorteerMatrix"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Merges the sorted Bsn rows per BSN into Tot. Each distinct BSN gets one row with summed
    ''' hours, premium and day spreads, and from these the weekly average of contract hours and the
    ''' percentage by which paid hours exceed contract hours.
    ''' </summary>
    Private Sub TelAlleBsn()
        Try
            Fase = 20

            Dim SoortBsn() As String
            ' totL starts at 0, so each run rebuilds Tot from its first row.
            totL = 0
            For TotT As Integer = 0 To 9000
                For kol As Integer = 1 To 8
                    Tot(TotT, kol) = ""
                Next kol
            Next TotT
            Fase = 300
            Dim ZL As Integer
            ' SoortBsn collects each distinct BSN once, in order of first appearance in the sorted
            ' matrix.
            ReDim SoortBsn(9000)
            ' ZL counts the distinct BSNs; the first row is taken without a check.
            ZL += 1
            SoortBsn(ZL) = Bsn(1, 1)
            ' Each row is checked against every BSN seen so far. Equal BSNs are adjacent after
            ' sorting, but this search does not depend on that.
            For EmpT As Integer = 2 To bsnL
                Dim BsnBestaat As Boolean = False
                For EmpTT As Integer = 1 To ZL
                    If SoortBsn(EmpTT) = Bsn(EmpT, 1) Then
                        BsnBestaat = True
                        Exit For
                    End If
                Next EmpTT
                If BsnBestaat = False Then
                    ZL += 1
                    SoortBsn(ZL) = Bsn(EmpT, 1)
                End If
            Next EmpT

            Fase = 30
            ' For each distinct BSN, sums all rows with that BSN, across employers and employee
            ' numbers.
            For EmpT As Integer = 1 To ZL
                totL += 1
                Tot(totL, 1) = SoortBsn(EmpT)
                Dim Loondtot As Double = 0
                Dim PrAwgTot As Double = 0
                Dim UrenTot As Double = 0
                Dim LgwUrentot As Double = 0
                Dim JaaruruTot As Double = 0
                Dim CFactTot As Double = 0
                Dim VerlUrenTot As Double = 0
                Dim UitzeUrentot As Double = 0
                Dim PrAwzvTot As Double = 0
                Dim NoeTot(366) As Double
                Dim NoeDDtot(366) As Double
                Dim mdnr As Boolean = False
                Dim PercTot As Double = 0
                Dim BaseWgTot As Double = 0
                Fase = 40
                ' Every row is scanned for each distinct BSN, so the merge makes ZL × bsnL row
                ' checks.
                For EmpTT As Integer = 1 To bsnL
                    Fase = 50
                    If Bsn(EmpTT, 1) = SoortBsn(EmpT) Then
                        Fase = 60
                        ' This is written for text with points as thousands separators and a comma
                        ' as decimal separator: 1.234,50 becomes 1234,50, then 1234.50, and Val
                        ' reads 1234.5.
                        UrenTot += Val(Bsn(EmpTT, 6).Replace(".", "").Replace(",", "."))
                        LgwUrentot += Val(Bsn(EmpTT, 19).Replace(".", "").Replace(",", "."))
                        PrAwgTot += Val(Bsn(EmpTT, 18).Replace(".", "").Replace(",", "."))
                        VerlUrenTot += Val(Bsn(EmpTT, 7).Replace(".", "").Replace(",", "."))
                        UitzeUrentot += Val(Bsn(EmpTT, 17).Replace(".", "").Replace(",", "."))
                        PrAwzvTot += Val(Bsn(EmpTT, 8).Replace(".", "").Replace(",", "."))
                        For DoG As Integer = 1 To 366
                            NoeTot(DoG) += BsnT(EmpTT, DoG)
                            NoeDDtot(DoG) += BsnN(EmpTT, DoG)
                        Next DoG
                    End If
                    Fase = 99
                Next EmpTT
                Fase = 210
                ' Tot columns: 1 BSN, 2 and 8 contract hours with premium, 3 paid hours, 4 exempt
                ' hours, 5 premium, 6 weekly average, 7 excess percentage, 9 all contract hours,
                ' 10 counted days.
                Tot(totL, 8) = FormatNumber(UrenTot, 2)
                Tot(totL, 9) = FormatNumber(LgwUrentot, 2)
                Tot(totL, 3) = FormatNumber(VerlUrenTot, 2)
                Tot(totL, 4) = FormatNumber(UitzeUrentot, 2)
                Tot(totL, 5) = FormatNumber(PrAwzvTot, 2)
                Fase = 220
                If Tot(totL, 1) = "111222333" Then
                    Fase = 211
                End If
                ' The weekly average and the percentage are only worked out when there is premium
                ' and paid hours exceed exempt hours.
                If PrAwzvTot > 0 And VerlUrenTot > UitzeUrentot Then
                    Dim DagenTot As Double = 0
                    Dim WekentoT As Double = 0
                    Dim WekenTtot As Double = 0
                    ' Counts days on which any relation spread contract hours, not the hours
                    ' themselves.
                    For DoG As Integer = 1 To 366
                        If NoeDDtot(DoG) > 0 Then
                            WekenTtot += 1
                        End If
                    Next DoG
                    ' Column 10 holds the number of days with any contract hours, summed over
                    ' every employer of this BSN.
                    Tot(totL, 10) = FormatNumber(WekenTtot, 0)
                    ' Turns days into weeks: 182 days gives 26 weeks.
                    DagenTot = WekenTtot / 7
                    JaaruruTot = UrenTot
                    Tot(totL, 2) = FormatNumber(JaaruruTot, 2)
                    If DagenTot > 0 Then
                        Fase = 220
                        ' Average contract hours a week, rounded up unless the fraction is at most
                        ' 0.01. Example: 900 / 26 = 34.62 becomes 35; 1040.2 / 26 = 40.008 becomes
                        ' 40.
                        WekentoT = JaaruruTot / DagenTot
                        'De urenbasis is afgerond. Dit kan een verschil opleveren. Ook worden er wat vreemde getallen meegenomen in WEKENTOT
                        If WekentoT - Math.Floor(WekentoT) > 0.01 Then
                            WekentoT = Math.Ceiling(WekentoT)
                        Else
                            WekentoT = Math.Floor(WekentoT)
                        End If
                    End If
                    Fase = 310
                    If WekentoT < 35 And WekentoT > 0 Then
                        ' Percentage by which paid hours exceed all contract hours, rounded down.
                        ' Example: 1304 paid over 1000 contract gives 130.4 − 100 = 30. This is
                        ' set only when the weekly average is above 0 and below 35.
                        Dim BaseWGV As Double = Math.Floor((VerlUrenTot / LgwUrentot * 100) - 100)
                        Tot(totL, 7) = FormatNumber(BaseWGV, 0)
                    End If
                    Fase = 320
                    If WekentoT > 0 Then
                        ' WekentoT stays 0 when no day was counted, so columns 6 and 7 then stay
                        ' empty.
                        Tot(totL, 6) = FormatNumber(WekentoT, 0)
                    End If


                End If

            Next EmpT

        Catch ex As Exception
            ErModule = "WabJaar - FrmLog2 - TelAlleBsn"
            ErPres()
        End Try
    End Sub

End Class
