' Shows a print preview of bases and premiums for one employer and lets the user print it, choose
' a printer, save it as PDF or pass it to an external mail program. Load colours the buttons from
' a settings string and restores the form position. It then applies default margins to the single
' C1PrintDocument held in report, and PrintActions fills that document from the shared grondslagen
' array before giving it to the preview control. The print, PDF and e-mail buttons all reuse that
' one built document. Every handler resets the shared Fase/ErBnaam progress markers, and on an
' exception it sets ErModule and calls ErPres.
Imports SelnoDor
Imports C1.C1Preview
Public Class frm_PrintGrondSlag
    ''' <summary>
    ''' Helper that adds text, tables and cells to report; the same instance also sets up the
    ''' preview control's buttons and size.
    ''' </summary>
    Private reportFunctions As ReportFunctions = New ReportFunctions
    ''' <summary>
    ''' Built once in Load through PrintActions and then shared by preview, print, printer setup,
    ''' PDF export and e-mail export. No handler here rebuilds it, so every output shows the data as
    ''' it was at load.
    ''' </summary>
    Private report As New C1PrintDocument
    ''' <summary>
    ''' True while Ctrl is held: set on KeyDown, cleared on KeyUp, and read by MouseWheel to turn
    ''' the wheel into zoom.
    ''' </summary>
    Private CtrlIsIn As Boolean
    Private Sub cmd_Terug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Terug.Click
        Try
            ' Going back only closes this form; FormClosing then decides, through
            ' quitingApplication, whether to return to the employer selection form.
            Fase = 0 : ErBnaam = ""
            Close()
        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - cmd_Terug_Click"
            ErPres()
        End Try
    End Sub
    Private Sub frm_PrintGrondSlag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            ' Counterpart of GetReportPosition in Load, called before the branch so it happens on
            ' both paths.
            SetReportPosition(Me)
            ' A close that is part of quitting writes the user's settings instead of reopening the
            ' employer form.
            If quitingApplication Then
                instellingen.WriteFile(gebruiker)
            Else
                ' Returning: the period choice form is closed and the employer selection form is
                ' made visible again, so the user continues from choosing an employer.
                frm_KeuzePeriode.Close()
                frm_KiesWerkGever.Visible = True
            End If

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - frm_PrintGrondSlag_FormClosing"
            ErPres()
        End Try
    End Sub
    Private Sub frm_PrintGrondSlag_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            ' Enter acts like Tab by sending a Tab keystroke, moving focus to the next control.
            If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
            ' F1 and F2 both open the same help page.
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then Help.ShowHelp(Me, "https://support.example/kennisbank/grondslagen") : Exit Sub
            ' Ctrl only records state here; the zoom itself happens in MouseWheel while CtrlIsIn
            ' stays True.
            If e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = True : e.Handled = True : Exit Sub
            End If
            ' Page Down scrolls the preview by repeating the single scroll step 113 times; Page Up
            ' below mirrors it, and both mark the key as handled.
            If e.KeyCode = Keys.Next Then
                For j = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollDown()
                Next
                e.Handled = True : Exit Sub
            End If
            If e.KeyCode = Keys.Prior Then
                For j = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollUp()
                Next
                e.Handled = True : Exit Sub
            End If
            ' The keypad plus and minus keys zoom the preview pane in and out.
            If e.KeyCode = Keys.Add Then
                cpp_PrintPreview.PreviewPane.DoZoomIn() : Exit Sub
            End If
            If e.KeyCode = Keys.Subtract Then
                cpp_PrintPreview.PreviewPane.DoZoomOut()
            End If

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - frm_PrintGrondSlag_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub frm_PrintGrondSlag_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            Fase = 0 : ErBnaam = ""
            ' Releasing Ctrl ends wheel zoom; other keys are ignored here.
            If e.KeyCode = Keys.ControlKey Then CtrlIsIn = False : Exit Sub
        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - frm_PrintGrondSlag_KeyUp"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: the margins are applied to report before PrintActions adds any content, and
    ''' the preview pane gets focus only after the document is assigned.
    ''' </summary>
    Private Sub frm_PrintGrondSlag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim reportItems As New ReportLayOutItems
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 123
            Dim KleurCode As Integer, StartK As Integer, EindK As Integer
            Fase = 124
            ' Settings string holding tagged button colours; each value is read from just after
            ' its tag up to the next slash.
            Dim Knoppen As String = instellingen.KnoppenHoofdmenu
            ' Knoppenbalk kleur zetten
            ' /KNO/blauw/JOU/groen/PRE/rood/
            StartK = InStr(Knoppen, "/KNO") + 3
            ' InStr is 1-based and Substring 0-based: with "/KNO255/JOU..." the tag starts at 1,
            ' StartK is 4, the next slash searched from position 5 is at 8, and Substring(4,
            ' 8-4-1) yields "255", the characters right after the tag.
            EindK = InStr(StartK + 1, Knoppen, "/")
            Fase = 125
            KleurCode = ConvertToInt32(Knoppen.Substring(StartK, EindK - StartK - 1))
            ' When the /KNO value is 123456, the same parse is repeated on the /JOU tag and that
            ' value is used instead.
            If KleurCode = 123456 Then
                Fase = 126
                StartK = InStr(Knoppen, "/JOU") + 3
                EindK = InStr(StartK + 1, Knoppen, "/")
                KleurCode = ConvertToInt32(Knoppen.Substring(StartK, EindK - StartK - 1))
            End If
            Fase = 127
            ' FromOle reads the integer as an OLE colour with red in the low byte, so 255 gives
            ' red; all six buttons get the same colour.
            cmd_Print.BackColor = ColorTranslator.FromOle(KleurCode)
            cmd_Setup.BackColor = ColorTranslator.FromOle(KleurCode)
            cmd_PDF.BackColor = ColorTranslator.FromOle(KleurCode)
            cmd_Email.BackColor = ColorTranslator.FromOle(KleurCode)
            cmd_Terug.BackColor = ColorTranslator.FromOle(KleurCode)
            cmd_Einde.BackColor = ColorTranslator.FromOle(KleurCode)
            Fase = 129
            ' The form and every part of the preview control are forced to white, independent of
            ' the button colour.
            Me.BackColor = Color.White
            cpp_PrintPreview.LeftToolStripPanel.BackColor = Color.White
            cpp_PrintPreview.PreviewNavigationPanel.BackColor = Color.White

            cpp_PrintPreview.PreviewOutlineView.BackColor = Color.White
            cpp_PrintPreview.PreviewPane.BackColor = Color.White
            cpp_PrintPreview.PreviewStatusText.BackColor = Color.White
            cpp_PrintPreview.PreviewStatusBar.BackColor = Color.White
            cpp_PrintPreview.PreviewTextSearchPanel.BackColor = Color.White
            cpp_PrintPreview.PreviewThumbnailView.BackColor = Color.White
            cpp_PrintPreview.RightToolStripPanel.BackColor = Color.White
            cpp_PrintPreview.TopToolStripPanel.BackColor = Color.White
            cpp_PrintPreview.ToolBars.Navigation.ToolStrip.BackColor = Color.White
            cpp_PrintPreview.ToolBars.File.ToolStrip.BackColor = Color.White
            cpp_PrintPreview.ToolBars.Page.ToolStrip.BackColor = Color.White
            cpp_PrintPreview.ToolBars.Text.ToolStrip.BackColor = Color.White
            cpp_PrintPreview.ToolBars.Zoom.ToolStrip.BackColor = Color.White
            cpp_PrintPreview.BottomToolStripPanel.BackColor = Color.White
            cpp_PrintPreview.ContentPanel.BackColor = Color.White
            SetToolTips()
            reportFunctions.SetPreviewControlButtons(cpp_PrintPreview)
            GetReportPosition(Me)
            ' Default layout settings. PrintActions then changes this same reportItems object, so
            ' every setting changed there stays in force for later AddText/AddTable calls until it
            ' is changed again.
            reportItems = reportFunctions.GetReportDefaultItems()
            reportFunctions.SetReportMargins(report, reportItems)
            PrintActions(reportItems)
            cpp_PrintPreview.PreviewPane.Focus()

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - frm_PrintGrondSlag_Load"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole report in up to four optional blocks, each switched by a flag. These are
    ''' the WN base table and later one table per deduction with a row per employee (both
    ''' blokCumulatievenWn), the employer totals per deduction (blokCumulatievenWg), and one table
    ''' per deduction per employee with a row per period (blokBoekingPerInhouding). Figures come
    ''' from grondslagen(j, i, k, s): j is the deduction 1 to 40, i the employee with 0 for the
    ''' employer total, and k the period with 0 for all periods. The tables map s 0 to Grondslag
    ''' Voor, 1 to Grondslag Emp, 2 to Inhouding, 3 to Werkgeversdeel and 4 to Grondslag Wg.
    ''' </summary>
    Private Sub PrintActions(ByVal reportItems As ReportLayOutItems)
        Dim i As Integer, j As Integer, k As Integer
        ' Row counter for the period tables; only periods with figures get a row.
        Dim vanaf As Integer = 0
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 711
            ' report instellingen
            report.DocumentInfo.Title = "LogiSal Grondslagen"
            report.DocumentInfo.Subject = "Grondslagen"
            ' Printing shrinks pages to the margins; the document itself is portrait A4.
            cpp_PrintPreview.PreviewPane.PrintOptions.PageScaling = PageScalingEnum.ShrinkToMargins
            report.PageLayout.PageSettings.Landscape = False
            report.PageLayout.PageSettings.PaperKind = Printing.PaperKind.A4
            Fase = 3
            ' Koptekst en titel en heeft ook Kop tabel nodig
            GetHeaderFooterGegevens(Kop)
            ' Kop en Voettekst
            reportFunctions.SetHeaderFooter(report, reportItems, Kop)

            ' titel
            reportItems.fontBold = False
            reportItems.positionLeft = 10
            reportFunctions.AddText(report, reportItems, "Grondslagen en Premies " & ditJaar)
            ' positionOnSameLine puts the print date on the title's line at left 60; it is
            ' switched off again before the employer line.
            reportItems.positionOnSameLine = True
            reportItems.positionLeft = 60
            reportItems.fontBold = False
            reportFunctions.AddText(report, reportItems, "geprint: " & Now.ToShortDateString & " " & Now.ToShortTimeString)
            ' Never set back to False in this method, so it applies to every later AddText and
            ' AddTable.
            reportItems.positionToPreviousControl = True

            reportItems.positionOnSameLine = False
            reportItems.positionLeft = 10
            reportFunctions.AddText(report, reportItems, "Werkgever")
            reportItems.positionOnSameLine = True
            reportItems.positionLeft = 35
            reportItems.fontBold = False
            reportFunctions.AddText(report, reportItems, WgNr & " " & WG(1))
            reportItems.positionOnSameLine = False

            reportFunctions.AddLegeRegel(report, reportItems)
            reportItems.positionLeft = 10
            reportItems.fontBold = False
            Dim periodeTekst As String
            ' Example: with periodeKeuze and keuzePeriode True and periods 1 to 3, the line reads
            ' "Periodes van 1 t/m 3". With keuzePeriode False the tijdvak range is shown instead,
            ' and without periodeKeuze the text covers all booked periods.
            If periodeKeuze = True Then
                If keuzePeriode Then
                    periodeTekst = "Periodes van " & periodeVan & " t/m " & periodeTM
                Else
                    periodeTekst = "Tijdvak van " & tijdvakVan & " t/m " & tijdvakTM
                End If
            Else
                periodeTekst = "Cijfers over alle geboekte periodes"
            End If
            reportFunctions.AddText(report, reportItems, periodeTekst)
            reportFunctions.AddLegeRegel(report, reportItems, 2)
            If blokCumulatievenWn Then
                reportItems.fontBold = False
                reportFunctions.AddText(report, reportItems, "Grondslagen WNverz. na Max/Fran/Premievrijstelling")
                reportItems.fontBold = False
                reportItems.tableName = "Grondslagen"
                reportItems.fontSize = 6
                reportItems.positionLeft = 10
                ' Top offset for this first table; later blocks set smaller offsets together with
                ' positionToPreviousControl.
                reportItems.positionTop = 65
                reportItems.tableHeaderFontBold = False
                ' Character 16 (0-based) of WG(40) switches table backgrounds between white ("1")
                ' and light gray, and the same test is repeated for every table. WG(40) must be at
                ' least 17 characters, or Substring throws and the catch ends the build.
                If WG(40).Substring(16, 1) = "1" Then
                    reportItems.backColor = Color.White
                Else
                    reportItems.backColor = Color.LightGray
                End If
                ' Columns 1 to 10 are deductions 11 to 20, named from WG(20 + k*30): k = 11 gives
                ' WG(350) and k = 20 gives WG(620), the same formula used for headers later.
                reportItems.tableColumnHeaders = {"Werknemer", WG(350), WG(380), WG(410), WG(440), WG(470), WG(500), WG(530), WG(560), WG(590), WG(620)}
                reportItems.tableColumnWidths = {"25mm", "15mm", "15mm", "15mm", "15mm", "15mm", "15mm", "15mm", "15mm", "15mm", "15mm"}
                reportItems.alignment = {AlignHorzEnum.Left, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right}
                reportFunctions.AddTable(report, reportItems)

                ' One row per employee, with the row number equal to the employee index. With
                ' EmpLaatste 0 the loop is skipped and only the blank and total rows are written.
                For i = 1 To EmpLaatste
                    ' PadRight(18) then Substring(0, 18) fixes the label at exactly 18 characters:
                    ' shorter names are padded, longer ones are cut.
                    reportFunctions.FillTableCell(report, "Grondslagen", EmpDex(i).PadRight(18).Substring(0, 18), i)
                    ' Column k - 10 maps deduction 11 to column 1 and 20 to column 10. For
                    ' zvwvIndex and SpawwIndex the Grondslag Emp figure (index 1) is shown; for
                    ' the rest it is Grondslag Wg (index 4).
                    For k = 11 To 20
                        If zvwvIndex = k Then
                            reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, i, 0, 1).ToString(), 2), i, k - 10) ' Cumulatief SpecZiektekosten wel ingehouden Wn
                        ElseIf SpawwIndex = k Then
                            reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, i, 0, 1).ToString(), 2), i, k - 10)
                        Else
                            reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, i, 0, 4).ToString(), 2), i, k - 10)
                        End If
                    Next
                Next
                ' Row EmpLaatste + 1 is a blank spacer. The totals, taken from employee index 0,
                ' go in row EmpLaatste + 2, using the same column choice as the rows above.
                reportFunctions.FillTableCell(report, "Grondslagen", " ", EmpLaatste + 1, 0)
                reportFunctions.FillTableCell(report, "Grondslagen", "Totalen", EmpLaatste + 2, 0)
                For k = 11 To 20
                    If zvwvIndex = k Then
                        reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, 0, 0, 1).ToString(), 2), EmpLaatste + 2, k - 10)
                    ElseIf SpawwIndex = k Then
                        reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, 0, 0, 1).ToString(), 2), EmpLaatste + 2, k - 10)
                    Else
                        reportFunctions.FillTableCell(report, "Grondslagen", FormatNumber(grondslagen(k, 0, 0, 4).ToString(), 2), EmpLaatste + 2, k - 10)
                    End If
                Next
                reportFunctions.AddLegeRegel(report, reportItems)
            End If

            If blokCumulatievenWg Then
                reportItems.fontBold = False
                reportItems.fontSize = 8
                reportFunctions.AddText(report, reportItems, "Per inhouding totalen per werkgever")
                reportItems.fontBold = False
                Dim tableName As String = "TotalenWerkgever"
                reportItems.tableName = tableName
                reportItems.fontSize = 6
                reportItems.positionLeft = 10
                reportItems.tableHeaderFontBold = False
                If WG(40).Substring(16, 1) = "1" Then
                    reportItems.backColor = Color.White
                Else
                    reportItems.backColor = Color.LightGray
                End If
                ' Seven columns; the figure shown in each is fixed by the FillTableCell calls
                ' below, with Premietotaal computed as Inhouding plus Werkgeversdeel.
                reportItems.tableColumnHeaders = {"Naam inhouding", "Grondslag Voor", "Grondslag Emp", "Inhouding", "Grondslag Wg", "Werkgeversdeel", "Premietotaal"}
                reportItems.tableColumnWidths = {"40mm", "20mm", "20mm", "20mm", "20mm", "20mm", "20mm"}
                reportItems.alignment = {AlignHorzEnum.Left, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right}
                reportItems.positionToPreviousControl = True
                reportItems.positionTop = 2
                reportFunctions.AddTable(report, reportItems)
                ' Only deductions 1 to 30 and 38 to 40 are listed, and only when figures 0 to 3 of
                ' the employer total sum to non-zero; 31 to 37 never appear. The row number is j
                ' itself, not a running count, so each listed deduction keeps its own row index.
                For j = 1 To 40
                    If (j < 31 Or j = 38 Or j = 39 Or j = 40) AndAlso grondslagen(j, 0, 0, 0) + grondslagen(j, 0, 0, 1) + grondslagen(j, 0, 0, 2) + grondslagen(j, 0, 0, 3) <> 0 Then
                        ' Getal is only set when deduction 20 passes the filter above.
                        If j = 20 Then Getal = grondslagen(20, 0, 0, 0) ' WW grondslagen voor splitsing ep en wg deel
                        Dim headerTekst As String = ""
                        If j < 31 Then
                            ' The name comes from the settings array: j = 1 reads WG(50) and j =
                            ' 30 reads WG(920), while 38 to 40 use fixed AWf labels.
                            headerTekst = WG(20 + j * 30).Trim
                        ElseIf j = 38 Then
                            headerTekst = "AWf-Vast"
                        ElseIf j = 39 Then
                            headerTekst = "AWf-Flex"
                        ElseIf j = 40 Then
                            headerTekst = "AWf-Herzien"
                        End If
                        reportFunctions.FillTableCell(report, tableName, headerTekst, j)

                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 2), 2), j, 3)

                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 3), 2), j, 5)

                        ' Totaal
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 3) + grondslagen(j, 0, 0, 2), 2), j, 6)
                        ' In the building sector, deductions outside 11 to 20 stop here.
                        ' Inhouding, Werkgeversdeel and their total are already filled, and the
                        ' three base columns stay empty.
                        If sectorBouw And (j < 11 Or j > 20) Then Continue For

                        ' Grondslag emp
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 1), 2), j, 2)

                        ' Grondslag wg
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 4), 2), j, 4)

                        ' Grondslag voor
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 0), 2), j, 1)
                    End If
                Next
                reportFunctions.AddLegeRegel(report, reportItems)
            End If

            ' Totalen per inhouding per Werknemer - default
            If blokCumulatievenWn Then
                ' This block reuses blokCumulatievenWn, so it always appears together with the
                ' first base table.
                reportItems.positionTop = 30
                reportItems.fontBold = False
                reportItems.fontSize = 8
                reportFunctions.AddText(report, reportItems, "Per inhouding totalen per werknemer " & ditJaar)
                reportItems.fontBold = False
                For j = 1 To 40
                    Fase = 351
                    If (j < 31 Or j = 38 Or j = 39 Or j = 40) AndAlso grondslagen(j, 0, 0, 0) + grondslagen(j, 0, 0, 1) + grondslagen(j, 0, 0, 2) + grondslagen(j, 0, 0, 3) <> 0 Then
                        ' The table name carries j, so each deduction's table is distinct for the
                        ' FillTableCell calls that address it by name.
                        Dim tableName As String = "InhoudingenWerknemer" & j
                        reportItems.tableName = tableName
                        reportItems.fontSize = 6
                        reportItems.positionLeft = 10
                        reportItems.tableHeaderFontBold = False
                        If WG(40).Substring(16, 1) = "1" Then
                            reportItems.backColor = Color.White
                        Else
                            reportItems.backColor = Color.LightGray
                        End If
                        Dim headerTekst As String = ""
                        If j < 31 Then
                            headerTekst = WG(20 + j * 30).Trim
                        ElseIf j = 38 Then
                            headerTekst = "AWf-Vast"
                        ElseIf j = 39 Then
                            headerTekst = "AWf-Flex"
                        ElseIf j = 40 Then
                            headerTekst = "AWf-Herzien"
                        End If
                        reportItems.tableColumnHeaders = {headerTekst, "Grondslag Voor", "Grondslag Emp", "Inhouding", "Grondslag Wg", "Werkgeversdeel", "Totaal"}
                        reportItems.tableColumnWidths = {"40mm", "20mm", "20mm", "20mm", "20mm", "20mm", "20mm"}
                        reportItems.alignment = {AlignHorzEnum.Left, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right}
                        reportFunctions.AddTable(report, reportItems)
                        For i = 1 To EmpLaatste
                            ' Same 18-character employee label as above, built with
                            ' AddCharToString and cut by Substring(0, 18).
                            reportFunctions.FillTableCell(report, tableName, AddCharToString(EmpDex(i), " ", 18, 1, 0).Substring(0, 18), i, 0) ' Werknemer nummer

                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 2), 2), i, 3)

                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 3), 2), i, 5)

                            ' Totaal
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 2) + grondslagen(j, i, 0, 3), 2), i, 6)
                            ' Continue For here skips to the next employee, leaving the three base
                            ' columns empty for that row.
                            If sectorBouw And (j < 11 Or j > 20) Then Continue For

                            ' Grondslag voor
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 0), 2), i, 1)

                            ' Grondslag emp
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 1), 2), i, 2)

                            ' Grondslag wg
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 4), 2), i, 4)
                        Next
                        ' Totaal per werknemer per inhouding
                        reportFunctions.FillTableCell(report, tableName, " ", EmpLaatste + 1, 0)
                        ' The totals row is labelled with the deduction name and filled from
                        ' employee index 0.
                        reportFunctions.FillTableCell(report, tableName, headerTekst, EmpLaatste + 2, 0)
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 2), 2), EmpLaatste + 2, 3)
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 3), 2), EmpLaatste + 2, 5)
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 2) + grondslagen(j, 0, 0, 3), 2), EmpLaatste + 2, 6)

                        ' Here Continue For moves to the next deduction. Since it is the last step
                        ' of the body, only the base columns of the totals row are skipped.
                        If sectorBouw And (j < 11 Or j > 20) Then Continue For
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 0), 2), EmpLaatste + 2, 1)
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 1), 2), EmpLaatste + 2, 2)
                        reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, 0, 0, 4), 2), EmpLaatste + 2, 4)
                    End If
                Next
                Fase = 356
                reportFunctions.AddLegeRegel(report, reportItems)
            End If
            ' Can produce many tables: one per listed deduction per employee, each listing only
            ' the periods that have figures.
            If blokBoekingPerInhouding Then
                reportItems.positionToPreviousControl = True
                reportItems.fontBold = False
                reportItems.fontSize = 8
                reportFunctions.AddText(report, reportItems, "Per inhouding per werknemer per periode")
                reportItems.fontBold = False
                reportItems.positionToPreviousControl = True
                Dim kolomTekst As String
                For j = 1 To 40
                    If (j < 31 Or j = 38 Or j = 39 Or j = 40) AndAlso grondslagen(j, 0, 0, 0) + grondslagen(j, 0, 0, 1) + grondslagen(j, 0, 0, 2) + grondslagen(j, 0, 0, 3) <> 0 Then
                        For i = 1 To EmpLaatste
                            ' Reset for each employee so every table starts at row 1.
                            vanaf = 0
                            ' Example: deduction 5 for employee 3 gives
                            ' "InhoudingenWerknemerPeriode5-3", unique per pair.
                            Dim tableName As String = "InhoudingenWerknemerPeriode" & j & "-" & i
                            reportItems.tableName = tableName
                            reportItems.fontSize = 6
                            reportItems.positionLeft = 10
                            reportItems.fontBold = False
                            reportItems.tableHeaderFontBold = False
                            If WG(40).Substring(16, 1) = "1" Then
                                reportItems.backColor = Color.White
                            Else
                                reportItems.backColor = Color.LightGray
                            End If
                            ' The second column header is VOL normally and Regelingloon when
                            ' SectorZorg is set; that column is filled only for deduction 1.
                            kolomTekst = "VOL"
                            If SectorZorg Then kolomTekst = "Regelingloon"
                            Dim headerTekst As String = ""
                            If j < 31 Then
                                headerTekst = WG(20 + j * 30).Trim
                            ElseIf j = 38 Then
                                headerTekst = "AWf-Vast"
                            ElseIf j = 39 Then
                                headerTekst = "AWf-Flex"
                            ElseIf j = 40 Then
                                headerTekst = "AWf-Herzien"
                            End If
                            reportItems.tableColumnHeaders = {headerTekst & " " & AddCharToString(EmpDex(i), " ", 18, 1, 0).Substring(0, 18), kolomTekst, "Grondslag Voor", "Grondslag Emp", "Inhouding", "Grondslag Wg", "Werkgeversdeel"}

                            reportItems.tableColumnWidths = {"50mm", "20mm", "20mm", "20mm", "20mm", "20mm", "20mm"}
                            reportItems.alignment = {AlignHorzEnum.Left, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right, AlignHorzEnum.Right}
                            reportItems.positionToPreviousControl = True
                            reportItems.positionTop = 4
                            reportFunctions.AddTable(report, reportItems)
                            reportItems.fontBold = False
                            ' Periods 1 to 99 are scanned, and a period gets a row only when
                            ' figures 0 to 3 sum to non-zero, so rows are packed. Example: figures
                            ' in periods 1 and 3 give rows 1 and 2, and the totals row lands at
                            ' vanaf + 2 = 4, leaving row 3 blank.
                            For k = 1 To 99
                                If grondslagen(j, i, k, 0) + grondslagen(j, i, k, 1) + grondslagen(j, i, k, 2) + grondslagen(j, i, k, 3) <> 0 Then
                                    vanaf += 1
                                    reportFunctions.FillTableCell(report, tableName, "Periode " & k, vanaf, 0, True)
                                    ' Vols(i, k) is shown without decimals and only in the tables
                                    ' for deduction 1.
                                    If j = 1 Then reportFunctions.FillTableCell(report, tableName, FormatNumber(Vols(i, k), 0), vanaf, 1)

                                    ' Grondslag voor
                                    reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, k, 0), 2), vanaf, 2)

                                    ' Grondslag emp
                                    reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, k, 1), 2), vanaf, 3)

                                    reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, k, 2), 2), vanaf, 4)

                                    ' Grondslag wg
                                    reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, k, 4), 2), vanaf, 5)

                                    reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, k, 3), 2), vanaf, 6)
                                End If
                            Next
                            ' With no period rows vanaf is still 0, so the totals row is row 2.
                            ' Columns here sit one place further right than in the totals tables,
                            ' because column 1 holds the VOL figure.
                            reportFunctions.FillTableCell(report, tableName, "Totaal alle periodes", vanaf + 2, 0, True)

                            ' Grondslag voor
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 0), 2), vanaf + 2, 2)

                            ' Grondslag emp
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 1), 2), vanaf + 2, 3)

                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 2), 2), vanaf + 2, 4)

                            ' Grondslag wg
                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 4), 2), vanaf + 2, 5)

                            reportFunctions.FillTableCell(report, tableName, FormatNumber(grondslagen(j, i, 0, 3), 2), vanaf + 2, 6)
                        Next
                    End If
                Next
            End If
            ' The preview receives the document only after all blocks are added; if an exception
            ' stops the build, this assignment does not happen.
            cpp_PrintPreview.Document = report

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondslag - PrintActions"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Wheel zoom works only while Ctrl is held: a negative Delta (scrolling down) zooms out and a
    ''' positive one zooms in. Without Ctrl the wheel does nothing here.
    ''' </summary>
    Private Sub frm_PrintGrondSlag_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Try
            Fase = 0 : ErBnaam = ""
            If CtrlIsIn Then
                If e.Delta < 0 Then
                    cpp_PrintPreview.PreviewPane.DoZoomOut()
                Else
                    cpp_PrintPreview.PreviewPane.DoZoomIn()
                End If
            End If
        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondslag - frm_PrintGrondSlag_MouseWheel"
            ErPres()
        End Try
    End Sub
    Private Sub frm_PrintGrondSlag_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Fase = 0 : ErBnaam = ""
            ' The preview control is sized to the form again on every resize.
            reportFunctions.SetPreviewControlSize(cpp_PrintPreview, Me)
        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondslag - frm_PrintGrondSlag_Resize"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Exports the built report to a fixed PDF in the employer's folder under Pad, queues one mail
    ''' to WG(10) with that file attached, and starts the mail program with the login name as
    ''' argument. Example: WgNr 12 gives Pad &amp; "12\LMail12GrondslagenPremies.pdf".
    ''' </summary>
    Private Sub cmd_Email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Email.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim pdfbestand As String
            Dim lMails As New List(Of objMailGegevens)
            Dim mail As New objMailGegevens
            Fase = 30
            pdfbestand = Pad & WgNr & "\LMail" & WgNr & "GrondslagenPremies.pdf"
            ' The export must finish before the file is added as an attachment and the mail list
            ' is written.
            report.Export(pdfbestand, True)
            mail.Email = WG(10)
            mail.Onderwerp = "Grondslagen en Premies"
            ' The body becomes "Bijgaand uw grondslagen en premies", using the subject in lower
            ' case.
            mail.BodyTekst = "Bijgaand uw " & mail.Onderwerp.ToLower
            mail.listAttachments.Add(pdfbestand)
            lMails.Add(mail)
            ' The list is written before the external program starts, with the DirectMails option
            ' and the same login name that is passed to that program.
            mail.WriteFile(lMails, objMailGegevens.eOptie.DirectMails, gebruiker.loginNaam)
            Fase = 40
            ' ErBnaam holds the program path while Process.Start runs, so it is already set if
            ' starting the program throws.
            ErBnaam = Pad & "LogiMail.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "Grondslagen - Frm_KiesWerkgever - cmd_Email_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_PDF.Click
        Try
            Fase = 0 : ErBnaam = "Grondslagen.pdf"
            ' The default name is the employer number plus Grondslagen.pdf. The dialog opens in
            ' the folder from WG(36) when it exists, otherwise in C:\.
            sfd_SaveAsPdf.FileName = WgNr & "Grondslagen.pdf"
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            sfd_SaveAsPdf.FilterIndex = 1
            If IO.Directory.Exists(WG(36)) Then
                sfd_SaveAsPdf.InitialDirectory = WG(36)
            Else
                sfd_SaveAsPdf.InitialDirectory = "C:\"
            End If
            Dim bestandNaam As String
            If sfd_SaveAsPdf.ShowDialog = Windows.Forms.DialogResult.OK Then
                bestandNaam = sfd_SaveAsPdf.FileName
            Else
                ' Cancelling the dialog leaves without exporting.
                Exit Sub
            End If
            Fase = 30
            report.Export(bestandNaam, True)
        Catch ex As Exception
            ErModule = "Grondslagen - Frm_KiesWerkgever - cmd_PDF_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Wait cursor during printing; the catch also restores the default cursor, so a failed
            ' print does not leave it on.
            Cursor = Cursors.WaitCursor
            report.Print()
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "Grondslagen - Frm_KiesWerkgever - cmd_Print_Click"
            ErPres()
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmd_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0 : ErBnaam = ""
            Cursor = Cursors.WaitCursor
            ' Opens the print dialog for choosing printer and copies, using the same built
            ' document.
            report.PrintDialog()
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "Grondslagen - Frm_KiesWerkgever - cmd_Setup_Click"
            ErPres()
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Read by FormClosing, so it must be set before QuitApplication runs.
            GrondSlagenGeneral.quitingApplication = True
            QuitApplication()

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
    Private Sub SetToolTips()
        ' A new ToolTip is created on each call; Load calls this once.
        Dim toolTipInfo As ToolTip = New ToolTip
        Try
            Fase = 0 : ErBnaam = ""
            ' In VB a string compared with Nothing treats Nothing as empty, so an empty name or
            ' "0" both count as no printer and the tooltip just says Print.
            If instellingen.printerNaam <> Nothing And instellingen.printerNaam <> "0" Then
                toolTipInfo.SetToolTip(cmd_Print, "Print naar " & instellingen.printerNaam)
            Else
                toolTipInfo.SetToolTip(cmd_Print, "Print")
            End If

            toolTipInfo.SetToolTip(cmd_Setup, "Printerkeuze en aantal")
            toolTipInfo.SetToolTip(cmd_PDF, "Maak pdf-bestand")
            toolTipInfo.SetToolTip(cmd_Email, "E-mail deze print als pdf-bijlage")
            toolTipInfo.SetToolTip(cmd_Terug, "Terug")
            toolTipInfo.SetToolTip(cmd_Einde, "Einde")

        Catch ex As Exception
            ErModule = "Grondslagen - frm_PrintGrondSlag - SetToolTips"
            ErPres()
        End Try
    End Sub
End Class
