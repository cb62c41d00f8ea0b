' Builds and shows a print preview of the work-cost report for one employer, and lets the user
' print it, save it as PDF, e-mail it or book the resulting final levy. On load the form picks the
' period count, colours the buttons from the main-menu setting string and calls PrintDoc1.
' PrintDoc1 adds titles and four tables to the CP document in order and then generates it. The
' tables read shared module arrays and totals. PrintTabelTotaalOverzicht fills WerkKostBenL, which
' PrintTabelWerkelijkheid uses to compute OverSchr, and CmdEH_Click later reads OverSchr to append
' a booking line.
Imports C1.C1Preview
Imports C1.Win.C1Preview
Imports SelnoDor
Imports System.IO


Public Class FrmPrint

    ''' <summary>
    ''' Helper instance used to style the preview's buttons, size the preview to the form and apply
    ''' margins and header/footer to CP.
    ''' </summary>
    Dim ReportFunctions As New SelnoDor.ReportFunctions
    ''' <summary>
    ''' Load replaces this with the default layout items. The same items set the margins in Load and
    ''' the header/footer in PrintDoc1, so they must be loaded before PrintDoc1 runs.
    ''' </summary>
    Dim reportItems As New SelnoDor.ReportLayOutItems
    ''' <summary>
    ''' True while Ctrl is held down. KeyDown sets it, KeyUp clears it, and the mouse-wheel handler
    ''' reads it to decide whether to zoom.
    ''' </summary>
    Private CtrlIsIn As Boolean
    ''' <summary>
    ''' Number of periods the report covers, either 12 or 13. It is chosen in Load and bounds the
    ''' period loops in PrintTabelTotaalOverzicht and PrintTabelWerkelijkheid.
    ''' </summary>
    Private AantalPer As Integer
    ''' <summary>
    ''' Sum of the excess already assigned to earlier periods in PrintTabelTotaalOverzicht. Each
    ''' later period then only receives the part of the cumulative that lies above the free space
    ''' plus this sum.
    ''' </summary>
    Private RA As Double
    ''' <summary>
    ''' Sum of pay-code and booking amounts over the reported periods. PrintTabelTotaalOverzicht
    ''' adds to it and PrintTabelWerkelijkheid reads it, so those calls must keep that order.
    ''' Nothing here resets it between builds.
    ''' </summary>
    Private WerkKostBenL As Double = 0

    ''' <summary>
    ''' Form-level key handling. Enter moves focus as Tab would, F1/F2 open help, Ctrl is remembered
    ''' for wheel zoom, PageUp/PageDown scroll the preview, and numpad plus/minus zoom.
    ''' SuppressKeyPress keeps the handled key from also reaching the focused control.
    ''' </summary>
    Private Sub FrmWgPrint_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkkostenregeling")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.PageDown Then
                ' A page key repeats the preview's single scroll step a fixed 113 times rather
                ' than jumping by a page.
                For i = 1 To 113
                    Prev.PreviewPane.DoScrollDown()
                Next
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.PageUp Then
                For i = 1 To 113
                    Prev.PreviewPane.DoScrollUp()
                Next
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Add Then
                Prev.PreviewPane.DoZoomIn()
            ElseIf e.KeyCode = Keys.Subtract Then
                Prev.PreviewPane.DoZoomOut()
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - Frm_KeyDown"
            GeneralFunctions.ErPres()
        End Try
    End Sub

#Region "cmd_buttons  - close - save - check in - place - move"
    ''' <summary>
    ''' The order matters here: the period count and the layout items are set before PrintDoc1
    ''' builds the document that uses them.
    ''' </summary>
    Private Sub FrmWgPrint_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            ' The first character of WG(21) chooses the period count: "0" gives 12 periods and any
            ' other character gives 13.
            If Strings.Left(WG(21), 1) = "0" Then
                AantalPer = 12
            Else
                AantalPer = 13
            End If
            GeneralFunctions.Fase = 3

            Me.Cursor = Cursors.Default
            GeneralFunctions.Fase = 100

            ReportFunctions.SetPreviewControlButtons(Prev)
            GeneralFunctions.GetReportPosition(Me)
            reportItems = ReportFunctions.GetReportDefaultItems()
            ReportFunctions.SetReportMargins(CP, reportItems)

            GeneralFunctions.Fase = 123

            ' Knoppen zelfde kleur als in hoofdmenu
            Dim PosS As Integer, PosE As Integer, Prog As Integer
            Dim Pmenu As String
            ' The button colour is an integer stored in this setting string after "/KNO", ending
            ' at the next "/". InStr is 1-based while Substring is 0-based, so PosS (the 1-based
            ' position of "O") is also the 0-based index of the first digit.
            Pmenu = instellingen.KnoppenHoofdmenu

            ' Fix voor eerder zonder ProgrammaColor 
            PosS = InStr(Pmenu, "/KNO") + 3
            PosE = InStr(PosS + 1, Pmenu, "/")
            ' Example: for "/KNO255/…" InStr finds "/KNO" at 1, so PosS is 4, which is the 0-based
            ' index of "2". The next "/" is at 1-based 8, so the length is 8-4-1 = 3 and the slice
            ' is "255". When a marker is missing, InStr returns 0 and the offsets no longer point
            ' at the number.
            Prog = ConvertToInt32(Pmenu.Substring(PosS, PosE - PosS - 1))
            ' If the value read equals 123456, the number after "/WKR" is read instead. The same
            ' arithmetic works because both markers are four characters long.
            If Prog = 123456 Then
                ' Waarschijnlijk instellingProgramma Is misgegaan in het Hoofdmenu
                PosS = InStr(Pmenu, "/" & "WKR") + 3
                PosE = InStr(PosS + 1, Pmenu, "/")
                Prog = ConvertToInt32(Pmenu.Substring(PosS, PosE - PosS - 1))
            End If
            ' End fix

            cmdPrint.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            ' FromOle reads Prog as an OLE colour value, and the same colour goes to every command
            ' button on the form.
            cmdSetup.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            cmdPDF.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            cmdEmail.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            cmdX.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            cmdTerug.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)
            CmdEH.BackColor = System.Drawing.ColorTranslator.FromOle(Prog)

            GeneralFunctions.Fase = 129

            ' The form and every panel and toolbar strip of the preview control are set to white,
            ' so the preview blends with the form.
            Me.BackColor = Color.White
            Prev.LeftToolStripPanel.BackColor = Color.White
            Prev.PreviewNavigationPanel.BackColor = Color.White
            Prev.PreviewOutlineView.BackColor = Color.White

            Prev.PreviewPane.BackColor = Color.White
            Prev.PreviewStatusText.BackColor = Color.White
            Prev.PreviewStatusBar.BackColor = Color.White
            Prev.PreviewTextSearchPanel.BackColor = Color.White
            Prev.PreviewThumbnailView.BackColor = Color.White
            Prev.RightToolStripPanel.BackColor = Color.White
            Prev.TopToolStripPanel.BackColor = Color.White
            Prev.ToolBars.Navigation.ToolStrip.BackColor = Color.White
            Prev.ToolBars.File.ToolStrip.BackColor = Color.White
            Prev.ToolBars.Page.ToolStrip.BackColor = Color.White
            Prev.ToolBars.Text.ToolStrip.BackColor = Color.White
            Prev.ToolBars.Zoom.ToolStrip.BackColor = Color.White
            Prev.BottomToolStripPanel.BackColor = Color.White
            Prev.ContentPanel.BackColor = Color.White
            GeneralFunctions.Fase = 107
            ' The document is built only now, after margins, layout items and the period count are
            ' in place. Focus then goes to the preview pane so it is active as soon as the form
            ' appears.
            PrintDoc1()
            Prev.PreviewPane.Focus()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - FrmWgPrint_Load"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Pairs with GeneralFunctions.GetReportPosition called in Load.
    ''' </summary>
    Private Sub FrmWgPrint_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            GeneralFunctions.SetReportPosition(Me)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - FrmWgPrint_FormClosed"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the preview control sized to the form each time the form changes size.
    ''' </summary>
    Private Sub FrmWgPrint_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ReportFunctions.SetPreviewControlSize(Prev, Me)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - FrmWgPrint_Resize"
            GeneralFunctions.ErPres()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Builds the whole report in CP. Each element's Y is "prev.bottom + …", so it lands below
    ''' whatever was added just before it, and the order of the Add calls is the order on paper.
    ''' Nothing appears in the preview until Generate runs at the end.
    ''' </summary>
    Private Sub PrintDoc1()
        Dim RT As RenderText, RT2 As RenderText, RT3 As RenderText
        Dim RT4 As RenderText
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0
            ' constants of the document
            CP.DefaultUnit = UnitTypeEnum.Mm

            GeneralFunctions.Fase = 711
            CP.DocumentInfo.Title = "LogiSal "
            CP.DocumentInfo.Subject = "Werkkostenregeling"

            Prev.PreviewPane.PrintOptions.PageScaling = PageScalingEnum.Expand
            CP.PageLayout.PageSettings.Landscape = False
            CP.PageLayout.PageSettings.PaperKind = Printing.PaperKind.A4
            GeneralFunctions.Fase = 3

            ' Header and footer data are fetched into Kop first, then applied together with the
            ' layout items loaded in Load.
            GeneralFunctions.GetHeaderFooterGegevens(Kop, False)
            ReportFunctions.SetHeaderFooter(CP, reportItems, Kop, Nothing)

            ' Leaves 10 mm of space above the first title.
            PrintLegeHoogteMM(10)

            ' titel 1
            RT = New RenderText(CP)
            With RT
                .Y = "prev.bottom + 10mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 10)
                .X = "20mm"
                .Style.FontBold = True
                .Text = "Werkkostenregeling " & ditJaar.ToString & " Werkgever " & WgNr & "  " & WG(1)
            End With
            CP.Body.Children.Add(RT)

            PrintLegeHoogteMM(10)

            ' Titel2
            RT2 = New RenderText(CP)
            With RT2
                .Y = "prev.bottom + 10mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 10)
                .X = "20mm"
                .Style.FontBold = True
                .Text = "Totaaloverzicht WKR per periode: "
            End With
            CP.Body.Children.Add(RT2)

            ' These two calls must stay in this order, because PrintTabelWerkelijkheid uses the
            ' WerkKostBenL total that PrintTabelTotaalOverzicht accumulates.
            PrintTabelTotaalOverzicht()
            PrintTabelWerkelijkheid()
            ' Titel3
            RT3 = New RenderText(CP)
            With RT3
                .Y = "prev.bottom + 10mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 10)
                .X = "20mm"
                .Style.FontBold = True
                .Text = "Bedragen per loonkode per periode: "
            End With
            CP.Body.Children.Add(RT3)

            ' Subtitel3
            Dim RT33 As RenderText
            ' A smaller, non-bold note placed directly under the third title with no gap.
            RT33 = New RenderText(CP)
            With RT33
                .Y = "prev.bottom + 0mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 8)
                .X = "20mm"
                .Style.FontBold = False
                .Text = "(U kunt een specificatie printen via Jaarblok > Loonstaat (meer werkn) > blok 10 door u te kiezen loonkodes."
            End With
            CP.Body.Children.Add(RT33)

            PrintTabelBedragenPerLoonkode()

            ' Titel4
            RT4 = New RenderText(CP)
            With RT4
                .Y = "prev.bottom + 10mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 10)
                .X = "20mm"
                .Style.FontBold = True
                .Text = "Boekingen: "
            End With
            CP.Body.Children.Add(RT4)

            PrintTabelBoekingen()

            CP.Generate()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintDoc1"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' QuitApplication is called rather than closing only this form.
    ''' </summary>
    Private Sub cmdX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdX.Click
        Try
            GeneralFunctions.QuitApplication()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdX-Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Exports the report to a fixed file name in the employer's folder under Pad and records a
    ''' mail entry addressed to the employer with that PDF attached. It then starts a separate mail
    ''' program with the login name as its argument.
    ''' </summary>
    Private Sub cmdEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmail.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            Dim Mailgegevens As New List(Of objMailGegevens)
            Dim Mailgegevens01 As New objMailGegevens
            GeneralFunctions.Fase = 10

            ' opbouwen bestandsnaam om als attachment mee te sturen
            Dim path As String = Pad & WgNr & "\LMail" & WgNr & "wkr.pdf"

            ' pdf aanmaken op locatie
            CP.Export(path, True)

            Mailgegevens01.Email = WG(10) ' e-mail van de werkgever
            'WG10 e-mail werkgever
            'WG11 contactpersoon
            'WG12 tel
            'WG13 fax
            'WG14 cel

            Mailgegevens01.Onderwerp = "Werkkostenregeling"
            Mailgegevens01.BodyTekst = "Bijgaand uw " & Mailgegevens01.Onderwerp.ToLower
            Mailgegevens01.listAttachments.Add(path)

            Mailgegevens.Add(Mailgegevens01)

            ' WriteFile receives the list holding this single record, the eWl option and the
            ' current login name.
            Mailgegevens01.WriteFile(Mailgegevens, SelnoDor.objMailGegevens.eOptie.eWl, gebruiker.loginNaam)

            GeneralFunctions.Fase = 30
            ErBnaam = Pad & "LogiMail.exe"
            ' Process.Start returns as soon as the program is launched; this handler does not wait
            ' for it.
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdEmail-Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' While CP.Print runs, the button is disabled and the wait cursor shown. The Catch restores
    ''' both as well, so a failed print does not leave the button disabled.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            Me.Cursor = Cursors.WaitCursor
            cmdPrint.Enabled = False
            Me.Refresh()
            CP.Print()
            Me.Cursor = Cursors.Default
            cmdPrint.Enabled = True

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdPrint_Click"
            GeneralFunctions.ErPres()
            Me.Cursor = Cursors.Default
            cmdPrint.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Same guard pattern as printing, around the print dialog.
    ''' </summary>
    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetup.Click
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            Me.Cursor = Cursors.WaitCursor
            cmdSetup.Enabled = False
            Me.Refresh()
            CP.PrintDialog()
            Me.Cursor = Cursors.Default
            cmdSetup.Enabled = True

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdSetup_Click"
            GeneralFunctions.ErPres()
            Me.Cursor = Cursors.Default
            cmdSetup.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Suggests a file name containing the employer number. The dialog starts in the folder WG(36)
    ''' when that folder exists, otherwise in the root of C:, and the export happens only when the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub cmdPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPDF.Click
        ' Opslaan in einde-lf
        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Bnaam = "Werkkostenregeling " & WgNr & ".PDF"

            GeneralFunctions.Fase = 3
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.DefaultExt = "PDF"
            SaveFileDialog1.Filter = "(*.pdf)|*.pdf"
            SaveFileDialog1.FileName = GeneralFunctions.Bnaam

            GeneralFunctions.Fase = 4
            If Directory.Exists(WG(36)) Then
                SaveFileDialog1.InitialDirectory = WG(36)
            Else
                SaveFileDialog1.InitialDirectory = "C:\"
            End If

            GeneralFunctions.Fase = 5
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                GeneralFunctions.Fase = 7
                GeneralFunctions.ErBnaam = SaveFileDialog1.FileName
                GeneralFunctions.Fase = 9
                CP.Export(GeneralFunctions.ErBnaam)
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdPDF_Click"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Closes this form and shows FrmWkrHfd again.
    ''' </summary>
    Private Sub cmdTerug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTerug.Click
        Try
            Me.Close()
            FrmWkrHfd.Show()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdTerug_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Adds an empty text line Milm millimetres below the previous element. Since later elements
    ''' are placed relative to prev.bottom, this works as a vertical spacer.
    ''' </summary>
    Private Sub PrintLegeHoogteMM(Milm As Integer)
        Try
            Dim RT As New RenderText(CP)
            With RT
                .Y = "prev.bottom + " & Milm.ToString & "mm"
                .X = "20mm"
                .Text = vbCr
            End With
            CP.Body.Children.Add(RT)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintLegeHoogteMM"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the period table. For each period 1..AantalPer it shows the pay-code amount WkT, the
    ''' booking amount WkB, their sum and a running cumulative, and it records in AanTeGeven how
    ''' much the cumulative newly exceeds the yearly free space.
    ''' </summary>
    Sub PrintTabelTotaalOverzicht()
        Try
            GeneralFunctions.Fase = 201

            Dim RT10 As New RenderTable(CP)

            GeneralFunctions.Fase = 204

            Dim Kol As Integer, Rij As Integer
            Dim Rijen As Integer
            ' The array runs 0..14 by 0..4. Row 0 holds the headings, rows 1..AantalPer the
            ' periods and row 14 the total, so with 12 periods row 13 stays empty.
            Rijen = 14 : Kol = 4

            GeneralFunctions.Fase = 206
            Dim Oms(Rijen, Kol) As String
            Oms(0, 0) = "Periode" : Oms(0, 1) = "Loonkodes" : Oms(0, 2) = "Boekingen"
            Oms(0, 3) = "Beide" : Oms(0, 4) = "Cum"

            GeneralFunctions.Fase = 209
            Dim Cum As Double

            Cum = 0

            For Rij = 1 To AantalPer
                GeneralFunctions.Fase = 214
                Oms(Rij, 0) = Rij.ToString
                Oms(Rij, 1) = SelnoDor.GeneralFunctions.FormatNumber(WkT(Rij), 2, False, False, False, 0)
                Oms(Rij, 2) = SelnoDor.GeneralFunctions.FormatNumber(WkB(Rij), 2, False, False, False, 0)
                Oms(Rij, 3) = SelnoDor.GeneralFunctions.FormatNumber(WkB(Rij) + WkT(Rij), 2, False, False, False, 0)

                GeneralFunctions.Fase = 217
                Cum = Cum + WkT(Rij) + WkB(Rij)
                ' The cumulative column shows Int(Cum), which drops the fraction before
                ' formatting.
                Oms(Rij, 4) = SelnoDor.GeneralFunctions.FormatNumber(Int(Cum), 2, False, False, False, 0)

                ' Adds to the form-level total that PrintTabelWerkelijkheid uses later.
                WerkKostBenL = WerkKostBenL + WkT(Rij) + WkB(Rij)

                GeneralFunctions.Fase = 221
                ' Example: with VrijeRuimteJaar 1000 and RA 0, a cumulative of 1200 in period 3
                ' gives AanTeGeven(3) = 200 and RA = 200. A cumulative of 1250 in period 4 is then
                ' compared with 1200 and gives AanTeGeven(4) = 50.
                If Int(Cum) > VrijeRuimteJaar + RA Then
                    AanTeGeven(Rij) = Int(Cum) - VrijeRuimteJaar - RA
                    If AanTeGeven(Rij) > 0 Then Oude = ""
                    RA = RA + AanTeGeven(Rij)
                End If

                GeneralFunctions.Fase = 251
            Next Rij
            GeneralFunctions.Fase = 261

            Rij = 14
            Oms(Rij, 0) = "Totaal"
            ' The total row takes the shared totals TotLoonn and Totboekn rather than the sums
            ' built in the loop, and it leaves the cumulative cell empty.
            Oms(Rij, 1) = SelnoDor.GeneralFunctions.FormatNumber(TotLoonn, 2, False, False, False, 0)

            Oms(Rij, 2) = SelnoDor.GeneralFunctions.FormatNumber(Totboekn, 2, False, False, False, 0)
            Oms(Rij, 3) = SelnoDor.GeneralFunctions.FormatNumber(TotLoonn + Totboekn, 2, False, False, False, 0)

            GeneralFunctions.Fase = 300

            With RT10
                ' BreakAfter starts the next element on a new page. The page header on row group
                ' (0,1) repeats the heading row on every page the table spans.
                .BreakAfter = BreakEnum.Page
                .X = "20mm"
                .Y = "prev.bottom + 1mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 7)
                .Style.TextAlignVert = AlignVertEnum.Center
                .Style.TextAlignHorz = AlignHorzEnum.Far
                .CellStyle.Padding.All = New C1.C1Preview.Unit("1mm")
                .RowSizingMode = TableSizingModeEnum.AutoSize
                .Width = Unit.Auto
                .Cols(0).Width = "16mm" : .Cols(1).Width = "20mm" : .Cols(2).Width = "20mm"
                .Cols(3).Width = "20mm" : .Cols(4).Width = "20mm"

                .Style.GridLines.All = New LineDef(New C1.C1Preview.Unit("0.5pt"), System.Drawing.Color.Gray)

                .RowGroups(0, 1).Header = TableHeaderEnum.Page

                'print in cells
                For iRij = 0 To Rijen
                    For iKol = 0 To Kol
                        .Cells(iRij, iKol).Text = Oms(iRij, iKol)
                    Next iKol
                Next iRij

            End With

            ' print onderdeel naar cp
            CP.Body.Children.Add(RT10)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintTabelTotaalOverzicht"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the summary table: wage, free space, actual costs, total to declare, already
    ''' declared, still to declare, and the 80% levy. It also sets the shared OverSchr that
    ''' CmdEH_Click reads.
    ''' </summary>
    Sub PrintTabelWerkelijkheid()
        Try
            GeneralFunctions.Fase = 5
            OverSchr = 0

            Dim RT11 As New RenderTable(CP)
            GeneralFunctions.Fase = 7
            Dim Kol As Integer
            Dim Rijen As Integer
            Rijen = 7 : Kol = 1

            Dim Oms(Rijen, Kol) As String
            Oms(0, 0) = "Omschrijving" : Oms(0, 1) = "Bedrag"

            GeneralFunctions.Fase = 9

            Dim LhlDoor As Double = LhlNuWit

            GeneralFunctions.Fase = 15
            Oms(1, 0) = "Werkelijk geboekt loon t/m nu (witte tabel)"
            Oms(1, 1) = SelnoDor.GeneralFunctions.DoubleToString(Int(LhlDoor))

            ' The label is built from AP(24), AP(12) and AP(22) as percentage, threshold and the
            ' amount above it, in that order.
            Oms(2, 0) = "Werkelijke vrije ruimte t/m nu (" & SelnoDor.GeneralFunctions.DoubleToString(AP(24)) & "% over " & SelnoDor.GeneralFunctions.DoubleToString(AP(12)) & " en daarboven " & SelnoDor.GeneralFunctions.DoubleToString(AP(22)) & ")"
            Oms(2, 1) = SelnoDor.GeneralFunctions.DoubleToString(VrijeRuimteNu)

            Oms(3, 0) = "Werkelijke kosten adhv boekingen en loonkodes t/m nu"
            Oms(3, 1) = SelnoDor.GeneralFunctions.DoubleToString(Int(WerkKostBenL))

            GeneralFunctions.Fase = 17

            Dim Afstr As Double

            Getal = 0
            ' Sums EHReeds over periods 1..AantalPer into Getal, and Afstr keeps that sum for the
            ' subtraction below.
            For iRec = 1 To AantalPer
                Getal += EHReeds(iRec)
            Next iRec
            Oude = Str(Getal2)
            Afstr = Getal

            ' The excess is costs minus free space passed through Afkap with 0, and it is set to 0
            ' when negative. Example: costs 5000 and free space 3000 give 2000.
            OverSchr = Afkap(WerkKostBenL - VrijeRuimteNu, 0)
            If OverSchr < 0 Then OverSchr = 0
            GeneralFunctions.Fase = 23
            Oms(4, 0) = "Totaal aan te geven"
            Oms(4, 1) = SelnoDor.GeneralFunctions.DoubleToString(OverSchr)

            Oms(5, 0) = "Reeds aangegeven t/m nu"
            ' The already-declared sum is shown negated.
            Oms(5, 1) = SelnoDor.GeneralFunctions.DoubleToString(Getal * -1)

            ' This subtraction happens after the clamp to 0, so OverSchr can end up negative.
            ' CmdEH_Click refuses both negative and zero values.
            OverSchr = OverSchr - Afstr

            Oms(6, 0) = "Nog aan te geven"
            Oms(6, 1) = SelnoDor.GeneralFunctions.DoubleToString(OverSchr)
            Oms(7, 0) = "De eindheffing 80% hierover bedraagt"
            ' Example: a remaining 2000 gives a levy of 1600.
            Oms(7, 1) = SelnoDor.GeneralFunctions.DoubleToString(SelnoDor.GeneralFunctions.Afkap(OverSchr * 0.8, 0))

            GeneralFunctions.Fase = 112
            With RT11
                .BreakAfter = BreakEnum.Page
                .X = "20mm"
                .Y = "prev.bottom + 7mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 7)

                .Cols(0).Style.TextAlignHorz = AlignHorzEnum.Near
                .Cols(1).Style.TextAlignHorz = AlignHorzEnum.Far
                .CellStyle.Padding.All = New C1.C1Preview.Unit("1mm")
                .RowSizingMode = TableSizingModeEnum.AutoSize
                .Width = Unit.Auto
                .Cols(0).Width = "80mm" : .Cols(1).Width = "20mm"

                .Style.GridLines.All = New LineDef(New C1.C1Preview.Unit("0.5pt"), System.Drawing.Color.Gray)

                .RowGroups(0, 1).Header = TableHeaderEnum.Page

                For iRij = 0 To Rijen
                    For iKol = 0 To Kol
                        .Cells(iRij, iKol).Text = Oms(iRij, iKol)
                    Next iKol
                Next iRij

            End With

            CP.Body.Children.Add(RT11)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintTabelWerkelijkheid"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the pay-code table. Codes 1..100 are rows and periods 1..13 are columns, and each
    ''' cell sums Wk(employee, period, code) over employees 1..EmpLaatste. Only codes with a
    ''' non-zero year total get a row.
    ''' </summary>
    Sub PrintTabelBedragenPerLoonkode()
        Try
            Dim RT12 As New RenderTable(CP)

            Dim Kol As Integer, Rij As Integer
            Dim Cols As Integer, Rijen As Integer

            ' The first pass counts the non-zero codes to size the array. It starts at 2 to make
            ' room for a blank separator row and the total row. Example: 3 such codes give a last
            ' row index of 5, with rows 1–3 for data, row 4 blank and row 5 the total.
            Rijen = 2
            Kol = 0
            For i = 1 To 100
                Getal = 0
                For j = 1 To 13
                    For iRec = 1 To EmpLaatste
                        Getal += Wk(iRec, j, i)
                    Next iRec
                Next j
                If Getal <> 0 Then Rijen = Rijen + 1
            Next i
            ' From here Cols holds the last row index and Rij the last column index (13).
            Cols = Rijen : Rij = 13

            Dim Oms(Cols, Rij) As String
            Oms(0, 0) = "LK" : Oms(0, 1) = "1" : Oms(0, 2) = "2" : Oms(0, 3) = "3"
            Oms(0, 4) = "4" : Oms(0, 5) = "5" : Oms(0, 6) = "6" : Oms(0, 7) = "7"
            Oms(0, 8) = "8" : Oms(0, 9) = "9" : Oms(0, 10) = "10" : Oms(0, 11) = "11"
            Oms(0, 12) = "12" : Oms(0, 13) = "13"

            GeneralFunctions.Fase = 156

            ' The second pass repeats the same sums and fills only the non-zero codes, numbering
            ' them from 1.
            Rijen = 0 ' hier worden nulrijtjes overgeslaan...
            For i = 1 To 100
                Getal = 0
                For j = 1 To 13
                    For iRec = 1 To EmpLaatste
                        Getal += Wk(iRec, j, i)
                    Next iRec
                Next j
                GeneralFunctions.Fase = 172
                If Getal <> 0 Then
                    Rijen = Rijen + 1
                    ErBnaam = "Rij " & Rijen.ToString
                    ' The row label is the code index plus 100, so code 1 shows as 101.
                    Oms(Rijen, 0) = SelnoDor.GeneralFunctions.DoubleToString(CDbl(i + 100))

                    GeneralFunctions.Fase = 176
                    For j = 1 To 13
                        Getal = 0
                        For iRec = 1 To EmpLaatste
                            Getal += Wk(iRec, j, i)
                        Next iRec
                        GeneralFunctions.Fase = 179
                        ' Periods with a zero sum leave their cell empty.
                        If Getal <> 0 Then
                            Oms(Rijen, j) = SelnoDor.GeneralFunctions.FormatNumber(Getal, 2, False, False, False, 0)
                        End If
                    Next j
                End If
            Next i

            ' Skips one blank row and then fills the total row from WkT per period, not from the
            ' rows above.
            Rijen = Rijen + 2
            Oms(Rijen, 0) = "Tot"
            For i = 1 To 13
                Oms(Rijen, i) = SelnoDor.GeneralFunctions.FormatNumber(WkT(i), 2, False, False, False, 0)
            Next i

            With RT12
                .BreakAfter = BreakEnum.Page
                .X = "20mm"
                .Y = "prev.bottom + 1mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 7)
                .Style.TextAlignVert = AlignVertEnum.Center
                .Style.TextAlignHorz = AlignHorzEnum.Far

                .CellStyle.Padding.All = New C1.C1Preview.Unit("1mm")
                .RowSizingMode = TableSizingModeEnum.AutoSize
                .Width = Unit.Auto
                ' One 8 mm label column followed by thirteen 13 mm period columns.
                .Cols(0).Width = "8mm"
                For i = 1 To 13
                    .Cols(i).Width = "13mm"
                Next i

                .Style.GridLines.All = New LineDef(New C1.C1Preview.Unit("0.5pt"), System.Drawing.Color.Gray)

                .RowGroups(0, 1).Header = TableHeaderEnum.Page

                'print in cells
                For Rijen = 0 To Cols
                    For Kol = 0 To Rij
                        .Cells(Rijen, Kol).Text = Oms(Rijen, Kol)
                    Next Kol
                Next Rijen

            End With

            ' print onderdeel naar cp
            CP.Body.Children.Add(RT12)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintTabelBedragenPerLoonkode"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the bookings stored in Boekingen rows 11..BoeT, with date, amount and description,
    ''' followed by a total row.
    ''' </summary>
    Sub PrintTabelBoekingen()
        Dim RT14 As New RenderTable(CP)
        Try
            Dim Kol As Integer, Rij As Integer
            Dim Cols As Integer, Rijen As Integer
            Dim Rec As Integer

            ' Example: BoeT = 14 gives 4 bookings, so rows 1–4 hold data, row 5 is blank and row 6
            ' is the total. When BoeT is below 11 only the heading and a zero total at row 2
            ' appear.
            Rijen = BoeT - 10
            If Rijen < 0 Then Rijen = 0

            Cols = Rijen + 2 : Kol = 2

            Dim Oms(Cols, Kol) As String
            Oms(0, 0) = "Datum" : Oms(0, 1) = "Bedrag" : Oms(0, 2) = "Omschrijving"

            Getal = 0
            Rijen = 0
            For Rec = 11 To BoeT
                Rijen = Rijen + 1
                Oms(Rijen, 0) = Boekingen(Rec, 1)
                Oms(Rijen, 1) = Boekingen(Rec, 2)
                ' Val reads the amount text with a period as decimal separator and stops at the
                ' first character it cannot parse. Text with no leading number adds 0.
                Getal = Getal + Val(Boekingen(Rec, 2))
                Oms(Rijen, 2) = Boekingen(Rec, 3)
            Next Rec
            Rijen = Rijen + 2
            Oms(Rijen, 0) = "Totaal"
            Oms(Rijen, 1) = SelnoDor.GeneralFunctions.FormatNumber(Getal, 2, False, False, False, 0)

            With RT14
                .BreakAfter = BreakEnum.Page
                .X = "20mm"
                .Y = "prev.bottom + 1mm"
                .Style.Font = New Font(CP.Style.Font.FontFamily, 7)
                .Style.TextAlignVert = AlignVertEnum.Center
                .Cols(0).Style.TextAlignHorz = AlignHorzEnum.Near
                .Cols(1).Style.TextAlignHorz = AlignHorzEnum.Far
                .Cols(2).Style.TextAlignHorz = AlignHorzEnum.Far
                .CellStyle.Padding.All = New C1.C1Preview.Unit("1mm")
                .RowSizingMode = TableSizingModeEnum.AutoSize
                .Width = Unit.Auto
                .Cols(0).Width = "15mm"
                .Cols(1).Width = "15mm"
                .Cols(2).Width = "40mm"

                .Style.GridLines.All = New LineDef(New C1.C1Preview.Unit("0.5pt"), System.Drawing.Color.Gray)

                .RowGroups(0, 1).Header = TableHeaderEnum.Page

                'print in cells
                For Rijen = 0 To Cols
                    For Rij = 0 To Kol
                        .Cells(Rijen, Rij).Text = Oms(Rijen, Rij)
                    Next Rij
                Next Rijen

            End With

            ' print onderdeel naar cp
            CP.Body.Children.Add(RT14)
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - PrintTabelBoekingen"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Books the final levy for the amount OverSchr holds after PrintTabelWerkelijkheid. It rejects
    ''' negative and zero amounts, asks for a period, appends one line to the employer's final-levy
    ''' file and returns to employer selection.
    ''' </summary>
    Private Sub CmdEH_Click(sender As System.Object, e As System.EventArgs) Handles CmdEH.Click
        Try
            GeneralFunctions.Fase = 10
            Dim Eind(1000, 15) As String
            If OverSchr < 0 Then
                GeneralFunctions.Fase = 20
                Oude = "Deze opstelling leidt tot een negatief bedrag."
                Oude = Oude & vbCr & "Dit kan LogiSal niet automatisch corrigeren."
                Oude = Oude & vbCr & "Sluit deze module en ga naar Jaarblok > Eindheffing."
                Oude = Oude & vbCr & "Haal 1 of meer boekingen weg."
                Oude = Oude & vbCr & "Doe daarna deze module opnieuw en boek dan ook."
                Oude = Oude & vbCr & "De loonaangifte zal e.e.a automatisch corrigeren."
                MessKop = "Bedrag is negatief"
                MessBody = Oude
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf OverSchr = 0 Then
                GeneralFunctions.Fase = 40
                MessKop = "Bedrag is NUL"
                MessBody = "Bedrag is NUL. Er is niets te boeken."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            GeneralFunctions.Fase = 100
            ' Int drops the fraction of the 80% amount shown in the question.
            Oude = "U wilt deze eindheffing van " & Int(OverSchr * 0.8) & " boeken"
            Oude = Oude & vbCr & "Geef hieronder het nummer van de periode op"
            GeneralFunctions.Fase = 110
            MessKop = "Werkkostenregeling naar Eindheffing"
            MessBody = Oude

            Dim iRec As Integer, InpBox As New SelnoDor.InputBox
            ' The suggested answer is "12". Cancel ends the handler without booking anything.
            If InpBox.ShowDialog(MessKop, MessBody, "12", InpBoxAntw, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            GeneralFunctions.Fase = 120
            ' Any period outside 1..13 stops the booking with a message.
            iRec = ConvertToInt32(InpBoxAntw)
            If iRec < 1 Or iRec > 13 Then
                MsgBox("Periode mag zijn van 1 t/m 13. Er is niets geboekt.")
                Exit Sub
            End If
            GeneralFunctions.Fase = 130

            ' Only row 0 of EHB is filled and written.
            EHBLaatste = 0
            Dim BestandPad As String = Pad & WgNr & "\" & WgNr & "EINDH.DAT"
            Dim Rec As Integer = 0

            GeneralFunctions.Fase = 140
            EHB(Rec, 1) = iRec.ToString 'how    
            ' The date comes from LaTV for the chosen period, which is stored one row lower. When
            ' that date starts with "00", the last day of ditJaar is used instead.
            EHB(Rec, 2) = LaTV(iRec - 1, 1) 'when
            If LaTV(iRec - 1, 1).Substring(0, 2) = "00" Then EHB(Rec, 2) = "31/12/" & ditJaar.ToString

            EHB(Rec, 3) = ""
            Dim DT As DateTime = DateTime.Now
            Dim format As String = "dd-MM-yyyy"
            Oude = ""
            ' For one specific multi-user setting value, the login name is added to the
            ' description.
            If instellingen.multiUser = "199959" Then
                Oude = Oude & gebruiker.loginNaam
            End If
            EHB(Rec, 4) = "Boeking uit Wkr " & "dd " & DT.ToString(format) & " " & Oude
            ' Field 5 holds the whole excess and field 13 the truncated 80% levy. Str puts a
            ' leading space before non-negative numbers.
            EHB(Rec, 5) = Str(ConvertToInt32(OverSchr))
            EHB(Rec, 6) = "2L Werkkostenregeling"
            EHB(Rec, 7) = ""

            EHB(Rec, 8) = ""
            EHB(Rec, 9) = ""
            EHB(Rec, 10) = ""
            EHB(Rec, 11) = ""
            EHB(Rec, 12) = "80" 'percentage
            EHB(Rec, 13) = Str(ConvertToInt32(Afkap(OverSchr * 0.8, 0)))

            EHB(Rec, 14) = ""
            EHB(Rec, 15) = ""

            GeneralFunctions.Fase = 160
            ErBnaam = BestandPad
            FN = FreeFile()
            ' The file is opened in append mode (True). Fields 1–15 are each wrapped in double
            ' quotes and separated by commas, with no comma after the last field.
            Using SWpnext As New StreamWriter(ErBnaam, True)
                Dim S As String = ""
                For iRec = 1 To 14
                    S = S & """" & EHB(Rec, iRec) & ""","
                Next
                S = S & """" & EHB(Rec, 15) & """"
                SWpnext.WriteLine(S)
                SWpnext.Flush()
                SWpnext.Close()
            End Using

            GeneralFunctions.Fase = 170
            MsgBox("Eindheffing geboekt. U gaat terug naar Kiezen Werkgever.")
            GeneralFunctions.Fase = 180
            ' After booking, the related forms and this one are closed and the employer selection
            ' form is shown.
            FrmWkrHfd.Close()
            FrmBoek.Close()

            Me.Close()

            GeneralFunctions.Fase = 190

            frmWgKies.Show()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - CmdEH-Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the Ctrl flag so wheel zoom stops once the key is released.
    ''' </summary>
    Private Sub FrmPrint_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            If e.KeyCode = Keys.ControlKey Then CtrlIsIn = False
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - FrmPrint_KeyUp"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' With Ctrl held, scrolling the wheel toward the user (negative Delta) zooms out and any other
    ''' direction zooms in. Without Ctrl this handler does nothing.
    ''' </summary>
    Private Sub FrmPrint_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            If CtrlIsIn = True Then
                If e.Delta < 0 Then
                    Prev.PreviewPane.DoZoomOut()
                Else
                    Prev.PreviewPane.DoZoomIn()
                End If
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "WKR - FrmPrint - FrmPrint_MouseWheel"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
