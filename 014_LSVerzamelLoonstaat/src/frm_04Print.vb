' Builds a print preview of a collective payroll statement for one employer and lets the user
' print it, export it as a PDF (optionally password protected) or send that PDF by mail. The
' caller must hand in the statement data through SetVerzamelLoonstaatPrint before the form loads.
' Load then styles the form, lays out the header texts and the table in PrintActions, fills the
' rows in FillTableRange and attaches the finished document to the preview control. The print, PDF
' and mail buttons all work on that same document. Closing either returns to frm_04KeuzePeriode
' or, through the end button, closes the whole chain of forms. Every handler resets the shared
' globals Fase and ErBnaam, sets Fase to step markers, and on failure sets ErModule and calls
' ErPres instead of rethrowing.
Imports SelnoDor
Imports LogiSal.GeneralFunctions

Public Class frm_04Print
    ''' <summary>
    ''' The one document built during Load; the preview, Print, PrintDialog and both PDF exports all
    ''' read this same instance, so the report is never rebuilt after loading.
    ''' </summary>
    Private report As New C1.C1Preview.C1PrintDocument
    Private rptFunctions As New ReportFunctions
    ''' <summary>
    ''' Set while the Control key is held and cleared on release; the mouse wheel handler zooms only
    ''' while it is True.
    ''' </summary>
    Private CtrlIsIn As Boolean
    ''' <summary>
    ''' Holds the header texts, rows and totals for the report; it stays Nothing until the property
    ''' below is set, and PrintActions and FillTableRange read it without a check.
    ''' </summary>
    Private printData As objVerzamelLoonstaatPrint

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load builds the whole report from this
    ''' data.
    ''' </summary>
    WriteOnly Property SetVerzamelLoonstaatPrint As objVerzamelLoonstaatPrint
        Set(value As objVerzamelLoonstaatPrint)
            Me.printData = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the selection forms and this form for good, instead of stepping back to the period
    ''' choice.
    ''' </summary>
    Private Sub cmdX_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Set before Me.Close so FormClosing skips reshowing frm_04KeuzePeriode, which
            ' CloseForm has just closed; looking it up in OpenForms would then return Nothing.
            quitingApplication = True
            CloseForm("frm_04KeuzePeriode")
            CloseForm("frm_04KiesWerkgever")
            Me.Close()
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmdX_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs for both the back and end buttons; it stores the window position through
    ''' SetReportPosition and, unless the end button set quitingApplication, makes the period form
    ''' visible again.
    ''' </summary>
    Private Sub frm_Print_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            SetReportPosition(Me)
            If quitingApplication = False Then
                Application.OpenForms("frm_04KeuzePeriode").Visible = True
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_FormClosing" : ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Handles form-level keys for the preview: Enter moves focus like Tab, F1 and F2 open the help
    ''' page, PgDn and PgUp scroll, and numeric keypad plus and minus zoom.
    ''' </summary>
    Private Sub frm_Print_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            If e.KeyCode = System.Windows.Forms.Keys.Enter Then
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Or e.KeyCode = System.Windows.Forms.Keys.F1 Then
                Help.ShowHelp(Me, "https://support.payroll.example/kennisbank/verzamelloonstaat")
            ElseIf e.KeyCode = System.Windows.Forms.Keys.ControlKey Then
                ' Marked handled so the Control key press goes no further; the flag is what
                ' MouseWheel later checks.
                CtrlIsIn = True
                e.Handled = True
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Next Then ' PgDwn
                ' One PgDn press calls DoScrollDown 113 times, and PgUp mirrors this with
                ' DoScrollUp.
                For n = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollDown()
                Next
                e.Handled = True
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Prior Then ' PgUp
                For n = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollUp()
                Next
                e.Handled = True
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Add Then
                cpp_PrintPreview.PreviewPane.DoZoomIn()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Subtract Then
                cpp_PrintPreview.PreviewPane.DoZoomOut()
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_KeyDown" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears CtrlIsIn on release, so wheel zoom only works while Control is actually held down.
    ''' </summary>
    Private Sub frm_Print_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Try
            Fase = 0 : ErBnaam = ""
            If e.KeyCode = System.Windows.Forms.Keys.ControlKey Then
                CtrlIsIn = False
            End If
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_KeyUp" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here: the window position is restored first, the preview is styled, and only
    ''' after PrintActions has built the report is it assigned to the preview control and focused.
    ''' </summary>
    Private Sub frm_Print_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor
            GetReportPosition(Me)

            Fase = 711

            report.DocumentInfo.Title = "LogiSal "
            report.DocumentInfo.Subject = "Verzamellooonstaat  "
            cpp_PrintPreview.PreviewPane.PrintOptions.PageScaling = CType(1, C1.C1Preview.PageScalingEnum)
            report.PageLayout.PageSettings.Landscape = False
            report.PageLayout.PageSettings.PaperKind = Printing.PaperKind.A4

            Dim positieOpenAccoladeKnoppenKleur As Integer
            Dim positieCloseAccoladeKnoppenKleur As Integer
            Dim KnoppenHoofdmenu As String
            Dim KnopKleur As Integer

            Fase = 3

            Fase = 123

            ' Reads the button colour from the settings string by taking the digits between the
            ' "/KNO" tag and the next slash.
            KnoppenHoofdmenu = instellingen.KnoppenHoofdmenu
            positieOpenAccoladeKnoppenKleur = InStr(KnoppenHoofdmenu, "/KNO") + 3
            positieCloseAccoladeKnoppenKleur = InStr(positieOpenAccoladeKnoppenKleur + 1, KnoppenHoofdmenu, "/")
            ' Worked example with KnoppenHoofdmenu = "/KNO255/": InStr gives 1, plus 3 is 4, which
            ' as a zero-based index is the first digit; InStr from position 5 finds the closing
            ' slash at position 8, so the length is 8 - 4 - 1 = 3 and the text read is "255".
            KnopKleur = ConvertToInt32(KnoppenHoofdmenu.Substring(positieOpenAccoladeKnoppenKleur, positieCloseAccoladeKnoppenKleur - positieOpenAccoladeKnoppenKleur - 1))
            ' When the KNO value equals 123456, the colour is taken from the "/JOU" entry instead,
            ' parsed the same way.
            If KnopKleur = 123456 Then
                positieOpenAccoladeKnoppenKleur = InStr(KnoppenHoofdmenu, "/JOU") + 3
                positieCloseAccoladeKnoppenKleur = InStr(positieOpenAccoladeKnoppenKleur + 1, KnoppenHoofdmenu, "/")
                KnopKleur = ConvertToInt32(KnoppenHoofdmenu.Substring(positieOpenAccoladeKnoppenKleur, positieCloseAccoladeKnoppenKleur - positieOpenAccoladeKnoppenKleur - 1))
            End If

            ' FromOle reads the integer as an OLE colour, with red in the low byte, so 255 gives
            ' pure red; all six buttons get the same colour.
            cmd_Print.BackColor = ColorTranslator.FromOle(KnopKleur)
            cmd_Setup.BackColor = ColorTranslator.FromOle(KnopKleur)
            cmd_PDF.BackColor = ColorTranslator.FromOle(KnopKleur)
            cmd_Email.BackColor = ColorTranslator.FromOle(KnopKleur)
            cmd_Terug.BackColor = ColorTranslator.FromOle(KnopKleur)
            cmd_Einde.BackColor = ColorTranslator.FromOle(KnopKleur)

            Fase = 129

            ' zet achtergrond van preview naar wit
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

            ' The preview toolbar is set up by the shared ReportFunctions helper; this form only
            ' sets the colours and tooltips itself.
            rptFunctions.SetPreviewControlButtons(cpp_PrintPreview)


            ' Builds the whole document before it is handed to the preview, so the preview opens
            ' on a finished report.
            PrintActions()
            cpp_PrintPreview.Document = report
            cpp_PrintPreview.Focus()

            Me.Cursor = Cursors.Default


        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_Load" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Only zooms while CtrlIsIn is set; a negative Delta (wheel turned towards the user) zooms
    ''' out, and zero or positive zooms in.
    ''' </summary>
    Private Sub frm_Print_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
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
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_MouseWheel" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the shared helper resize the preview control to fit the form each time the form changes
    ''' size.
    ''' </summary>
    Private Sub frm_Print_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            Fase = 0 : ErBnaam = ""
            rptFunctions.SetPreviewControlSize(cpp_PrintPreview, Me)
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - frm_Print_Resize" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Only closes the form; FormClosing then shows the period form again because
    ''' quitingApplication is still False.
    ''' </summary>
    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0 : ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmd_Terug_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the report from top to bottom: margins, header and footer, title with print time,
    ''' employer name, wage tax number, period line, two blank lines, then the data table.
    ''' </summary>
    Private Sub PrintActions()
        Dim layOutItems As New ReportLayOutItems
        Dim tableName As String
        Try
            Fase = 0 : ErBnaam = ""

            ' Starts from the report defaults; the same layOutItems object is then changed between
            ' calls, so each setting carries over until it is changed again.
            layOutItems = rptFunctions.GetReportDefaultItems()
            rptFunctions.SetReportMargins(report, layOutItems)

            GetHeaderFooterGegevens(Kop, False)
            rptFunctions.SetHeaderFooter(report, layOutItems, Kop, Nothing)

            ' Title is bold at left 10, and the print time follows on the same line at left 60;
            ' the later labels use the same pattern, with the value on the same line and further
            ' right.
            layOutItems.positionLeft = 10
            layOutItems.fontBold = True
            rptFunctions.AddText(report, layOutItems, printData.reportTitle)
            layOutItems.positionOnSameLine = True
            layOutItems.positionLeft = 60
            layOutItems.fontBold = False
            rptFunctions.AddText(report, layOutItems, printData.printTijd)

            layOutItems.positionOnSameLine = False
            layOutItems.positionToPreviousControl = True
            layOutItems.positionLeft = 10
            rptFunctions.AddText(report, layOutItems, "Werkgever:")
            layOutItems.positionOnSameLine = True
            layOutItems.positionLeft = 28
            ' Bold is switched on only for the employer name and is switched off again before the
            ' wage tax number label.
            layOutItems.fontBold = True
            rptFunctions.AddText(report, layOutItems, printData.werkGeverNaam)

            layOutItems.positionOnSameLine = False
            layOutItems.positionLeft = 10
            layOutItems.fontBold = False
            rptFunctions.AddText(report, layOutItems, "Loonheffingennummer:")
            layOutItems.positionOnSameLine = True
            layOutItems.positionLeft = 40
            rptFunctions.AddText(report, layOutItems, printData.loonHeffingsNummer)

            layOutItems.positionOnSameLine = False
            layOutItems.positionToPreviousControl = True
            layOutItems.positionLeft = 10
            rptFunctions.AddText(report, layOutItems, printData.periodeRegel)

            rptFunctions.AddLegeRegel(report, layOutItems, 2)

            tableName = "VerzamelLoonStaat"
            layOutItems.tableName = tableName
            layOutItems.fontBold = False
            ' Table settings: 6-point text, header row in bold, and a row background chosen from a
            ' flag in WG(40).
            layOutItems.fontSize = 6
            layOutItems.positionLeft = 10
            layOutItems.positionToPreviousControl = True
            layOutItems.positionTop = 2
            layOutItems.tableHeaderFontBold = True
            ' Reads the 17th character of WG(40) (zero-based index 16); "1" gives white rows and
            ' anything else gives light grey.
            If WG(40).Substring(16, 1) = "1" Then   ' witte tabel
                layOutItems.backColor = Color.White

            Else
                layOutItems.backColor = Color.LightGray ' grijsbalk

            End If

            Dim columnNames() As String
            Dim columnWidth() As String
            Dim columnAlignment() As C1.C1Preview.AlignHorzEnum

            ' Sector "003" gets 13 columns (indices 0 to 12) without the pension column; every
            ' other sector gets 14 columns. FillTableRange makes the same check, so the cells it
            ' writes always match the number of columns built here.
            If SectorID = "003" Then
                ReDim columnNames(12)
                ReDim columnWidth(12)
                ReDim columnAlignment(12)

                columnNames(0) = printData.headerWerknemerNummer
                columnNames(1) = printData.headerWerknemerNaam
                columnNames(2) = printData.headerBsn
                columnNames(3) = printData.headerGeboorteDatum
                columnNames(4) = printData.headerGeslacht
                columnNames(5) = printData.headerPeriodeVan
                columnNames(6) = printData.headerPeriodeTot
                columnNames(7) = printData.headerAantalDagen
                columnNames(8) = printData.headerAantalUren
                columnNames(9) = printData.headerPartTime
                columnNames(10) = printData.headerLoonInGeld
                columnNames(11) = printData.headerSvwLoon
                columnNames(12) = printData.headerHeffingsLoon


                layOutItems.tableColumnHeaders = columnNames


                ' Widths are millimetre strings; the 13 columns add up to 168mm, and the 14-column
                ' variant adds 14mm for pension, which makes 182mm on the A4 portrait page.
                columnWidth(0) = "10mm"
                columnWidth(1) = "28mm"
                columnWidth(2) = "15mm"
                columnWidth(3) = "14mm"
                columnWidth(4) = "6mm"
                columnWidth(5) = "8mm"
                columnWidth(6) = "8mm"
                columnWidth(7) = "9mm"
                columnWidth(8) = "11mm"
                columnWidth(9) = "11mm"
                columnWidth(10) = "16mm"
                columnWidth(11) = "16mm"
                columnWidth(12) = "16mm"

                layOutItems.tableColumnWidths = columnWidth

                columnAlignment(0) = 0 'AlignHorzEnum.Left
                columnAlignment(1) = 0
                ' Every column from index 2 onwards gets the value 2; only the number and name
                ' columns use 0.
                columnAlignment(2) = 2
                columnAlignment(3) = 2
                columnAlignment(4) = 2
                columnAlignment(5) = 2
                columnAlignment(6) = 2
                columnAlignment(7) = 2
                columnAlignment(8) = 2
                columnAlignment(9) = 2
                columnAlignment(10) = 2
                columnAlignment(11) = 2
                columnAlignment(12) = 2

                layOutItems.alignment = columnAlignment
            Else

                ReDim columnNames(13)
                ReDim columnWidth(13)
                ReDim columnAlignment(13)
                columnNames(0) = printData.headerWerknemerNummer
                columnNames(1) = printData.headerWerknemerNaam
                columnNames(2) = printData.headerBsn
                columnNames(3) = printData.headerGeboorteDatum
                columnNames(4) = printData.headerGeslacht
                columnNames(5) = printData.headerPeriodeVan
                columnNames(6) = printData.headerPeriodeTot
                columnNames(7) = printData.headerAantalDagen
                columnNames(8) = printData.headerAantalUren
                columnNames(9) = printData.headerPartTime
                columnNames(10) = printData.headerLoonInGeld
                columnNames(11) = printData.headerSvwLoon
                columnNames(12) = printData.headerHeffingsLoon
                columnNames(13) = printData.headerPensioen

                layOutItems.tableColumnHeaders = columnNames

                columnWidth(0) = "10mm"
                columnWidth(1) = "28mm"
                columnWidth(2) = "15mm"
                columnWidth(3) = "14mm"
                columnWidth(4) = "6mm"
                columnWidth(5) = "8mm"
                columnWidth(6) = "8mm"
                columnWidth(7) = "9mm"
                columnWidth(8) = "11mm"
                columnWidth(9) = "11mm"
                columnWidth(10) = "16mm"
                columnWidth(11) = "16mm"
                columnWidth(12) = "16mm"
                columnWidth(13) = "14mm"
                layOutItems.tableColumnWidths = columnWidth

                columnAlignment(0) = 0 'AlignHorzEnum.Left
                columnAlignment(1) = 0
                columnAlignment(2) = 2
                columnAlignment(3) = 2
                columnAlignment(4) = 2
                columnAlignment(5) = 2
                columnAlignment(6) = 2
                columnAlignment(7) = 2
                columnAlignment(8) = 2
                columnAlignment(9) = 2
                columnAlignment(10) = 2
                columnAlignment(11) = 2
                columnAlignment(12) = 2
                columnAlignment(13) = 2

                layOutItems.alignment = columnAlignment

            End If

            ' Creates the table under the name "VerzamelLoonStaat" from the headers, widths and
            ' alignment set above; FillTableRange finds it again by that name.
            rptFunctions.AddTable(report, layOutItems)

            ' Passes the form's own printData; FillTableRange takes the document and the data as
            ' parameters, which here shadow the fields of the same name.
            FillTableRange(report, tableName, Me.printData)

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - PrintActions" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the already built document straight away, with no dialog.
    ''' </summary>
    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor
            ' The button stays disabled while printing so it cannot be clicked again mid-print;
            ' the catch block enables it again if printing fails.
            cmd_Print.Enabled = False
            report.Print()
            cmd_Print.Enabled = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmd_Print_Click" : ErPres()
            cmd_Print.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens the print dialog for choosing the printer and number of copies, then prints the same
    ''' document.
    ''' </summary>
    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0 : ErBnaam = ""

            Me.Cursor = Cursors.Default
            cmd_Setup.Enabled = False
            report.PrintDialog()
            cmd_Setup.Enabled = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmd_Setup_Click" : ErPres()
            cmd_Setup.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a target file, then decides on a password through the WG(40) flag and the password
    ''' form, and exports the document either encrypted or plain.
    ''' </summary>
    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click

        Try
            Fase = 0 : ErBnaam = ""


            ' Default file name is the employer number followed by "VerzamelLoonstaat.pdf", e.g.
            ' WgNr "12" gives "12VerzamelLoonstaat.pdf"; ErBnaam also keeps the name for error
            ' reporting.
            ErBnaam = WgNr & "VerzamelLoonstaat.pdf"

            sfd_SaveAsPdf.FileName = ErBnaam
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            sfd_SaveAsPdf.FilterIndex = 1
            ' Starts in the folder stored in WG(36) when it exists; otherwise it starts in the
            ' root of drive C.
            If System.IO.Directory.Exists(WG(36)) Then
                sfd_SaveAsPdf.InitialDirectory = WG(36)
            Else
                sfd_SaveAsPdf.InitialDirectory = "c:\"
            End If

            If sfd_SaveAsPdf.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                Dim password As String

                Fase = 10
                Dim password_required As Boolean = False
                password = WG(39)

                ' Pads WG(40) so the 40th character can be read; without padding, Substring(39, 1)
                ' would throw on a shorter string.
                If WG(40).Length < 40 Then
                    WG(40) = WG(40) & Space(40)
                End If
                ' With the flag at "1", no dialog is shown: the stored WG(39) password is used
                ' when it is not blank, and otherwise the export is plain.
                If WG(40).Substring(39, 1) = "1" Then 'wachtwoord altijd vragen
                    If WG(39).Trim() = "" Then
                        password_required = False
                    Else
                        password_required = True
                    End If
                Else
                    Dim isDirty As Boolean
                    Dim frm_GetPdfWachtwoord = New frm_PdfWachtwoord

                    Fase = 12

                    ' Fills the password form with the stored password, so confirming without a
                    ' change reuses it.
                    frm_GetPdfWachtwoord.txtWw.Text = WG(39).Trim
                    frm_GetPdfWachtwoord.ShowDialog()

                    Dim keuze As String
                    isDirty = False
                    keuze = "0"
                    ' The "do not ask" box sets keuze to "1"; the flag in WG(40) is rewritten only
                    ' when it differs from what is stored, so that the next export skips this
                    ' dialog.
                    If frm_GetPdfWachtwoord.ChkNietVragen.Checked Then
                        keuze = "1"
                    End If
                    If WG(40).Substring(39, 1) <> keuze Then
                        WG(40) = VervangDeelString(WG(40), 40, keuze)
                        isDirty = True
                    End If

                    ' Saves the employer record at most once: right away if a changed password
                    ' should be kept, or otherwise only when the flag alone has changed.
                    If frm_GetPdfWachtwoord.txtWw.Text.Trim() <> WG(39).Trim() And frm_GetPdfWachtwoord.chkOpslaan.Checked = True Then
                        WG(39) = frm_GetPdfWachtwoord.txtWw.Text.Trim()
                        SchrijfWgStam()
                    Else
                        If isDirty Then
                            SchrijfWgStam()
                        End If
                    End If
                    ' The typed password is used for this export even when it was not saved; a
                    ' blank entry leaves password_required False, so the file is exported plain.
                    If frm_GetPdfWachtwoord.txtWw.Text.Trim <> "" Then
                        Fase = 16
                        password_required = True
                        password = frm_GetPdfWachtwoord.txtWw.Text.Trim
                    End If
                    frm_GetPdfWachtwoord.Dispose()
                End If

                If password_required Then
                    Fase = 18
                    ' The encrypted export needs an opening password, blocks editing of content
                    ' and annotations, still allows copying, and suppresses the exporter's own
                    ' options dialog.
                    Dim exporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter(), C1.C1Preview.Export.PdfExporter)
                    exporter.Document = report
                    exporter.Security.UserPassword = password
                    exporter.Security.AllowEditContent = False
                    exporter.Security.AllowEditAnnotations = False
                    exporter.Security.AllowCopyContent = True
                    exporter.ShowOptions = False
                    exporter.Export(sfd_SaveAsPdf.FileName)

                Else
                    ' Plain export through the document itself; ErBnaam holds the target path in
                    ' case the export fails.
                    Fase = 27
                    ErBnaam = sfd_SaveAsPdf.FileName
                    Fase = 29
                    report.Export(ErBnaam, True)
                End If

                Pause(2)

                Me.Cursor = Cursors.Default
            End If
            Fase = 99

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmd_PDF_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same password choice as the PDF button, but writes to a fixed path, records the
    ''' mail in a file and starts the separate mail program.
    ''' </summary>
    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim listMailGegevens As New List(Of objMailGegevens)

            Dim itemMailGgevens As New objMailGegevens
            Dim bnaam As String

            Fase = 10

            ' Fixed attachment path below the employer folder, e.g. WgNr "12" gives Pad &
            ' "12\LMail12VerzamelLoonstaat.pdf", so each new mail for that employer overwrites the
            ' previous file.
            bnaam = Pad & WgNr & "\LMail" & WgNr & "VerzamelLoonstaat.pdf"

            Fase = 10
            Dim password_required As Boolean = False
            Dim password As String

            ' From here to the export, the steps match cmd_PDF_Click: check the WG(40) flag,
            ' optionally ask through frm_PdfWachtwoord, save the changes, and then export
            ' encrypted or plain.
            password = WG(39)

            If WG(40).Length < 40 Then
                WG(40) = WG(40) & Space(40)
            End If
            If WG(40).Substring(39, 1) = "1" Then 'wachtwoord altijd vragen
                If WG(39).Trim() = "" Then
                    password_required = False
                Else
                    password_required = True
                End If
            Else
                Dim isDirty As Boolean
                Dim frm_GetPdfWachtwoord = New frm_PdfWachtwoord

                Fase = 12

                frm_GetPdfWachtwoord.txtWw.Text = WG(39).Trim
                frm_GetPdfWachtwoord.ShowDialog()

                Dim keuze As String
                isDirty = False
                keuze = "0"
                If frm_GetPdfWachtwoord.ChkNietVragen.Checked Then
                    keuze = "1"
                End If
                If WG(40).Substring(39, 1) <> keuze Then
                    WG(40) = VervangDeelString(WG(40), 40, keuze)
                    isDirty = True
                End If

                If frm_GetPdfWachtwoord.txtWw.Text.Trim() <> WG(39).Trim() And frm_GetPdfWachtwoord.chkOpslaan.Checked = True Then
                    WG(39) = frm_GetPdfWachtwoord.txtWw.Text.Trim()
                    SchrijfWgStam()
                Else
                    If isDirty Then
                        SchrijfWgStam()
                    End If
                End If
                If frm_GetPdfWachtwoord.txtWw.Text.Trim <> "" Then
                    Fase = 16
                    password_required = True
                    password = frm_GetPdfWachtwoord.txtWw.Text.Trim
                End If
                frm_GetPdfWachtwoord.Dispose()
            End If

            If password_required Then
                Fase = 18
                Dim exporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter(), C1.C1Preview.Export.PdfExporter)
                exporter.Document = report
                exporter.Security.UserPassword = password
                exporter.Security.AllowEditContent = False
                exporter.Security.AllowEditAnnotations = False
                exporter.Security.AllowCopyContent = True
                exporter.ShowOptions = False
                exporter.Export(bnaam)

            Else
                Fase = 27
                ErBnaam = bnaam
                Fase = 29
                report.Export(ErBnaam, True)
            End If

            ' The recipient is the employer address in WG(10); the body text is built from the
            ' subject, giving "Bijgaand uw verzamelloonstaat".
            itemMailGgevens.Email = WG(10)
            itemMailGgevens.Onderwerp = "Verzamelloonstaat"
            itemMailGgevens.BodyTekst = "Bijgaand uw " & itemMailGgevens.Onderwerp.ToLower

            itemMailGgevens.listAttachments.Add(bnaam)
            listMailGegevens.Add(itemMailGgevens)
            ' The mail is only written to a file tagged with the user's login name; the program
            ' started below receives that same login name as its argument.
            itemMailGgevens.WriteFile(listMailGegevens, objMailGegevens.eOptie.Mails, gebruiker.loginNaam)

            Fase = 30
            ErBnaam = Pad & "LogiMail.exe"
            ' Starts the mail program from the Pad folder and does not wait for it to finish.
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - cmd_Email_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A new ToolTip object is made on each call, and Load calls this once.
    ''' </summary>
    Private Sub SetToolTips()
        Dim myToolTip As New System.Windows.Forms.ToolTip
        Try
            Fase = 0 : ErBnaam = ""

            ' In VB a string compared with Nothing is treated as an empty string, so both an empty
            ' name and "0" give the plain "Print" tooltip.
            If instellingen.printerNaam <> Nothing And instellingen.printerNaam <> "0" Then
                myToolTip.SetToolTip(cmd_Print, "Print naar " & instellingen.printerNaam)
            Else
                myToolTip.SetToolTip(cmd_Print, "Print")
            End If
            myToolTip.SetToolTip(cmd_Setup, "Printerkeuze en aantal")
            myToolTip.SetToolTip(cmd_PDF, "Maak pdf-bestand")
            myToolTip.SetToolTip(cmd_Email, "E-mail deze print als pdf-bijlage")
            myToolTip.SetToolTip(cmd_Terug, "Terug")
            myToolTip.SetToolTip(cmd_Einde, "Einde")
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - SetToolTips" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the table built by PrintActions: one row per employee in printData.listData, then a
    ''' blank row and a totals row.
    ''' </summary>
    Private Sub FillTableRange(ByVal report As C1.C1Preview.C1PrintDocument, ByVal tableName As String, ByVal printData As objVerzamelLoonstaatPrint)
        Dim regelNummer As Integer
        Dim table As C1.C1Preview.RenderTable = Nothing
        Try
            Fase = 0 : ErBnaam = ""

            table = Nothing
            ' Data starts at row 1 and row 0 is never written here; e.g. three employees fill rows
            ' 1 to 3, row 4 is blank and row 5 holds the totals.
            regelNummer = 1 ' begin met regel 1
            table = rptFunctions.FindTable(report, tableName)
            ' If the table cannot be found, the method returns without writing anything and
            ' without raising an error.
            If table Is Nothing Then
                Exit Sub
            End If

            For Each gegevens As objVerzamelLoonStaatData In printData.listData
                With table
                    .Cells(regelNummer, 0).Text = gegevens.werkNemerNummer
                    .Cells(regelNummer, 1).Text = gegevens.werknemerNaam
                    ' The 41st character of WG(40) set to "1" blanks the BSN column; the padding
                    ' elsewhere only guarantees 40 characters, and when character 41 is missing
                    ' Mid returns "" and the BSN is shown.
                    If Mid(WG(40), 41, 1) <> "1" Then
                        .Cells(regelNummer, 2).Text = gegevens.bsn
                    Else
                        .Cells(regelNummer, 2).Text = ""
                    End If
                    .Cells(regelNummer, 3).Text = gegevens.geboorteDatum
                    .Cells(regelNummer, 4).Text = gegevens.geslacht
                    .Cells(regelNummer, 5).Text = gegevens.periodeVan
                    .Cells(regelNummer, 6).Text = gegevens.periodeTot
                    ' Days are shown with 0 decimals, hours and amounts with 2, and part-time
                    ' factors with 4.
                    .Cells(regelNummer, 7).Text = GeneralFunctions.FormatNumber(gegevens.aantalDagen, 0, False, False, False, 0)
                    .Cells(regelNummer, 8).Text = GeneralFunctions.FormatNumber(gegevens.aantalUren, 2, False, False, False, 0)
                    ' When VLperiodeKeuze is True, the part-time column stays empty, both in the
                    ' employee rows and in the totals row.
                    If VerzamelLoonstaatGeneral.VLperiodeKeuze = False Then
                        .Cells(regelNummer, 9).Text = GeneralFunctions.FormatNumber(gegevens.partTime, 4, False, False, False, 0)
                    End If
                    .Cells(regelNummer, 10).Text = GeneralFunctions.FormatNumber(gegevens.loonInGeld, 2, False, False, False, 0)
                    .Cells(regelNummer, 11).Text = GeneralFunctions.FormatNumber(gegevens.svwLoon, 2, False, False, False, 0)
                    .Cells(regelNummer, 12).Text = GeneralFunctions.FormatNumber(gegevens.heffingsLoon, 2, False, False, False, 0)

                    ' Column 13 exists only outside sector "003", so pension is written only
                    ' there, matching the column count chosen in PrintActions.
                    If SectorID = "003" Then

                    Else
                        .Cells(regelNummer, 13).Text = GeneralFunctions.FormatNumber(gegevens.pensioen, 2, False, False, False, 0)
                    End If
                End With

                regelNummer = regelNummer + 1
            Next

            ' After the loop, regelNummer already points one row past the last employee; that row
            ' gets a single space to act as a separator, and "Totalen" goes on the row after it.
            ' With an empty list the separator lands in row 1 and the totals in row 2.
            table.Cells(regelNummer, 0).Text = " "
            regelNummer = regelNummer + 1
            table.Cells(regelNummer, 0).Text = "Totalen"
            table.Cells(regelNummer, 7).Text = GeneralFunctions.FormatNumber(printData.aantalDagenTotaal, 0, False, False, False, 0)
            table.Cells(regelNummer, 8).Text = GeneralFunctions.FormatNumber(printData.aantalUrenTotaal, 2, False, False, False, 0)
            If VerzamelLoonstaatGeneral.VLperiodeKeuze = False Then
                table.Cells(regelNummer, 9).Text = GeneralFunctions.FormatNumber(printData.partTimeTotaal, 4, False, False, False, 0)
            End If
            table.Cells(regelNummer, 10).Text = GeneralFunctions.FormatNumber(printData.loonInGeldTotaal, 2, False, False, False, 0)
            table.Cells(regelNummer, 11).Text = GeneralFunctions.FormatNumber(printData.svwLoonTotaal, 2, False, False, False, 0)
            table.Cells(regelNummer, 12).Text = GeneralFunctions.FormatNumber(printData.heffingsLoonTotaal, 2, False, False, False, 0)

            If SectorID = "003" Then

            Else
                table.Cells(regelNummer, 13).Text = GeneralFunctions.FormatNumber(printData.pensioenTotaal, 2, False, False, False, 0)
            End If

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - frm_Print - FillTableRange" : ErPres()
        End Try
    End Sub


End Class
