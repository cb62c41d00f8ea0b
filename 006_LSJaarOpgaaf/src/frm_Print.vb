' Builds a printable year statement (jaaropgaaf) preview for one employee or for a whole list.
' From that same C1PrintDocument it prints, writes PDF files with optional passwords, hands files
' to an external mail program, or uploads them through the LessClass API. The caller assigns the
' data and print options through the write-only properties before the form loads. Load then calls
' PrintActions, which lays out one page per statement into the report field and only afterwards
' gives it to the preview control. Every later action reuses that finished report, and the
' per-employee exports take page N for the N-th list entry.
Imports C1.C1Preview
Imports System.IO
Imports LS_JaarOpgaaf.frm_KiesWerknemer
Imports SelnoDor


Public Class frm_Print

    ''' <summary>
    ''' The one document that the preview, printing, every PDF export, the mailings and the upload
    ''' all share; it is filled once in PrintActions during Load, so any layout change has to happen
    ''' before cpp_PrintPreview.Document is assigned.
    ''' </summary>
    Private report As New C1PrintDocument
    Private rapportFuncties As New ReportFunctions
    ''' <summary>
    ''' Statement used when alleWerkNemers is False: PrintActions lays out only this one, and
    ''' exportNaarEenPDF takes its file name and employee password from it.
    ''' </summary>
    Private jaarOpgave As objJaarOpgave
    ''' <summary>
    ''' Statements used when alleWerkNemers is True; the list order fixes the page order, and every
    ''' per-employee export or mailing maps the N-th entry to page N.
    ''' </summary>
    Private listJaarOpgaves As New List(Of objJaarOpgave)
    ''' <summary>
    ''' Stays True until the first statement is laid out, so PrintEenJaarOpgave puts a page break
    ''' before every statement except the first.
    ''' </summary>
    Private firstTime As Boolean = True
    ''' <summary>
    ''' Read by PrintEenJaarOpgave for the optional rows and lines; it has to be assigned through
    ''' SetPrintOpties before the form loads, otherwise the first access throws and the statement
    ''' layout ends in ErPres.
    ''' </summary>
    Private printOpties As objPrintOpties
    WriteOnly Property SetPrintOpties As objPrintOpties
        Set(value As objPrintOpties)
            printOpties = value
        End Set
    End Property
#Region "Properties"
    ''' <summary>
    ''' Has to be set before Load in single-employee mode, because Load builds the report straight
    ''' away from this value.
    ''' </summary>
    WriteOnly Property JaarOpgaveForPrint As objJaarOpgave
        Set(value As objJaarOpgave)
            jaarOpgave = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces the empty list created with the field; set it before Load when alleWerkNemers is
    ''' True.
    ''' </summary>
    WriteOnly Property ListJaarOpgaveForPrint As List(Of objJaarOpgave)
        Set(value As List(Of objJaarOpgave))
            listJaarOpgaves = value
        End Set
    End Property

#End Region

#Region "Knoppen"

    ''' <summary>
    ''' Closes the form as a full quit: quitingApplication makes FormClosing call SluitJaaropgaaf
    ''' instead of showing frm_KiesWerknemer again.
    ''' </summary>
    Private Sub cmdX_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""


            quitingApplication = True
            Me.Close()
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmdX_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Goes back to the start of the program. It closes the related forms, launches jaaropgaaf.exe
    ''' from pad again with the login name as argument, and then closes this form.
    ''' </summary>
    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Set before Me.Close so that FormClosing shuts this instance down rather than making
            ' the employee choice visible again.
            quitingApplication = True
            frm_KiesWerknemer.Close()
            frm_PdfWachtwoord.Close()
            ErBnaam = pad & "jaaropgaaf.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

            Me.Close()

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmd_Terug_Click"
            ErPres()
        End Try
    End Sub

#End Region
#Region "Form"
    ''' <summary>
    ''' Saves the window position, which GetReportPosition in Load reads back, and then either ends
    ''' the program or, on a plain close, makes frm_KiesWerknemer visible again so another employee
    ''' can be picked.
    ''' </summary>
    Private Sub frm_Print_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            ' Stored on every close, including a full quit, so the next Load restores the same
            ' size and place.
            GeneralFunctions.SetReportPosition(Me)
            If quitingApplication Then
                JaarOpgaafGeneral.SluitJaaropgaaf()
                ' Shown with ShowDialog, frm_KiesWerknemer quits after it: under Mono a quit from
                ' inside the dialog ends only the dialog's loop (and raises this event again).
                If Not Modal Then GeneralFunctions.QuitApplication()
            Else
                frm_KiesWerknemer.Visible = True
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_FormClosing"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Keyboard handling for the whole form. Enter moves focus on as Tab would, F1 and F2 open the
    ''' online help, and Ctrl is tracked for Ctrl+wheel zoom. PageUp and PageDown scroll the preview
    ''' in large jumps, and the keypad plus and minus keys zoom.
    ''' </summary>
    Private Sub frm_Print_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' SendKeys injects a Tab keystroke, so Enter advances focus to the next control.
                SendKeys.Send("{TAB}")
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.helpdesk.example/kennisbank/jaaropgaven-werknemers-logisal")
            ElseIf e.KeyCode = Keys.ControlKey Then
                ' ctrlIsIn here and the CtrlIsIn field declared below are the same member, since
                ' VB names are case-insensitive; KeyUp clears it and MouseWheel reads it.
                ctrlIsIn = True
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageDown Then
                ' One key press calls DoScrollDown 113 times, so a single PageDown moves the
                ' preview far more than one scroll step; the counter starts at 0 and the loop
                ' stops when it reaches 113.
                Dim ZoekTeller As Integer = 0
                Do
                    ZoekTeller = ZoekTeller + 1
                    cpp_PrintPreview.PreviewPane.DoScrollDown()

                Loop Until ZoekTeller = 113

                ' Marking the key as handled stops it from being processed further after the
                ' custom scroll.
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageUp Then
                ' Mirror of the PageDown branch: 113 DoScrollUp calls per key press.
                Dim ZoekTeller As Integer = 0
                Do
                    ZoekTeller = ZoekTeller + 1
                    cpp_PrintPreview.PreviewPane.DoScrollUp()

                Loop Until ZoekTeller = 113

                e.Handled = True

            ElseIf e.KeyCode = Keys.Add Then
                cpp_PrintPreview.PreviewPane.DoZoomIn()

            ElseIf e.KeyCode = Keys.Subtract Then
                cpp_PrintPreview.PreviewPane.DoZoomOut()
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_KeyDown"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Clears the Ctrl flag when Ctrl is released, so later wheel movement no longer zooms.
    ''' </summary>
    Private Sub frm_Print_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.ControlKey Then
                ctrlIsIn = False
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_KeyUp"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' True only while Ctrl is held down; it is set in KeyDown, cleared in KeyUp and read by
    ''' MouseWheel to turn the wheel into zoom.
    ''' </summary>
    Dim CtrlIsIn As Boolean
    ''' <summary>
    ''' Prepares the form in a fixed order: button colours, white preview panels, tooltips and
    ''' title, then the cmd_Ess state and the restored window position. After that come the preview
    ''' buttons, and the report is built before it is given to the preview.
    ''' </summary>
    Private Sub frm_Print_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""
            Cursor = Cursors.WaitCursor
            Fase = 123
            ' KnoppenHoofdmenu holds tagged entries such as "/KNO" followed by a number and a
            ' closing "/"; that number is read as an OLE colour value for the buttons.
            Dim InString As String = instellingen.KnoppenHoofdmenu
            Dim OpslagKleur As Integer

            ' InStr is 1-based and Substring is 0-based, so the tag position + 3 lands on the
            ' first character after the four-letter tag. Example: for "/KNO255/" the tag is at 1,
            ' Startto = 4 (the "2") and the next "/" is at 8. The length 8 - 4 - 1 = 3 then takes
            ' "255".
            Dim Startto As Integer = InStr(InString, "/KNO", CompareMethod.Binary) + 3
            Dim Lengt As Integer = InStr(Startto + 1, InString, "/", CompareMethod.Binary)
            OpslagKleur = GeneralFunctions.ConvertToInt32(InString.Substring(Startto, Lengt - Startto - 1))

            ' When the /KNO entry holds 123456, the number after the "/JOU" tag is used instead,
            ' parsed in the same way.
            If OpslagKleur = 123456 Then
                Startto = InStr(InString, "/JOU", CompareMethod.Binary) + 3
                Lengt = InStr(Startto + 1, InString, "/", CompareMethod.Binary)
                OpslagKleur = GeneralFunctions.ConvertToInt32(InString.Substring(Startto, Lengt - Startto - 1))
            End If

            ' All seven buttons get the same colour; ColorTranslator.FromOle interprets the
            ' integer as an OLE colour.
            cmd_Print.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_Setup.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_PDF.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_Email.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_Terug.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_Einde.BackColor = ColorTranslator.FromOle(OpslagKleur)
            cmd_Ess.BackColor = ColorTranslator.FromOle(OpslagKleur)

            Fase = 129
            ' The form and every panel and toolbar of the preview control are painted white, so no
            ' part keeps its default colour.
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
            Me.Text = applicationTitle & " Print jaaropgave."

            Fase = 200
            Fase = 209
            ErBnaam = "Less"
            EssAan = False
            ' opties is padded with "0" to at least eight characters, so that Substring(7, 1)
            ' below always has an eighth character to read. For example, "12" becomes "12000000".
            ' The padding changes instellingen.opties itself.
            If instellingen.opties.Length < 8 Then
                Do
                    instellingen.opties = instellingen.opties & "0"
                Loop Until instellingen.opties.Length >= 8
            End If

            Fase = 211
            ' The eighth option digit decides the cmd_Ess state. A 2 switches it off, and a 3
            ' switches it off unless naamKantoor is "RENVOFEN". Any other value leaves the choice
            ' to character 35 of WG(40), which must be "1" to switch it on. A WG(40) shorter than
            ' 35 characters leaves it off.
            If Val(instellingen.opties.Substring(7, 1)) = 2 Then
                EssAan = False
            ElseIf Val(instellingen.opties.Substring(7, 1)) = 3 And instellingen.naamKantoor <> "RENVOFEN" Then
                EssAan = False

            Else
                Fase = 213
                If WG(40).Length >= 35 Then
                    If WG(40).Substring(34, 1) = "1" Then
                        EssAan = True

                    End If
                End If
            End If
            ' Applies the decision to both the Enabled state and the button image.
            ZetEssAanOfUit(EssAan)
            Fase = 299
            ErBnaam = "LessKlaar"
            ' Restores the window position saved by SetReportPosition in FormClosing.
            GeneralFunctions.GetReportPosition(Me)
            rapportFuncties.SetPreviewControlButtons(cpp_PrintPreview)
            ' PrintActions fills the report completely; the preview is bound to it only
            ' afterwards, so it shows the finished pages.
            PrintActions()
            cpp_PrintPreview.Document = report
            cpp_PrintPreview.PreviewPane.Focus()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_Load"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Enables or disables cmd_Ess and swaps its image for the matching resource, so the picture
    ''' always follows the state.
    ''' </summary>
    Private Sub ZetEssAanOfUit(Waarde As Boolean)
        Try

            cmd_Ess.Enabled = Waarde
            If Waarde Then
                cmd_Ess.Image = My.Resources.ESS501
            Else
                cmd_Ess.Image = My.Resources.ESS50_Disabled
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - ZetEssAanOfUit"
            ErPres()
        End Try
    End Sub
#End Region

#Region "PrintAfdruk"
    ''' <summary>
    ''' Sets the document up as a portrait A4 page with the default margins, header and footer. It
    ''' then lays out either every statement in listJaarOpgaves or only jaarOpgave, depending on the
    ''' shared alleWerkNemers flag.
    ''' </summary>
    Private Sub PrintActions()
        Dim reportItems As New ReportLayOutItems
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 711


            report.DocumentInfo.Title = "LogiSal Jaaropgaaf"
            report.DocumentInfo.Subject = "Jaaropgaaf  "
            ' FitToPage makes printing from the preview pane scale each page to the paper.
            cpp_PrintPreview.PreviewPane.PrintOptions.PageScaling = PageScalingEnum.FitToPage
            report.PageLayout.PageSettings.Landscape = False
            report.PageLayout.PageSettings.PaperKind = Drawing.Printing.PaperKind.A4

            Fase = 3
            ' GetReportDefaultItems supplies the layout settings that SetReportMargins,
            ' SetHeaderFooter and all later layout calls read.
            reportItems = rapportFuncties.GetReportDefaultItems()

            rapportFuncties.SetReportMargins(report, reportItems)

            ' GetHeaderFooterGegevens fills Kop from the trimmed SV(10) and SV(20) together with a
            ' fixed title, and SetHeaderFooter then places Kop and SV in the document.
            GeneralFunctions.GetHeaderFooterGegevens(Kop, Trim(SV(10)) & Trim(SV(20)), "LogiSal® Jaaropgaaf", True)
            rapportFuncties.SetHeaderFooter(report, reportItems, Kop, SV)
            ' Both paths use the same reportItems, so the statement layout starts from the
            ' settings made above.
            If alleWerkNemers Then
                PrintAlleJaarOpgaves(reportItems)
            Else
                PrintEenJaarOpgave(reportItems, jaarOpgave)
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - PrintActions"
            ErPres()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Ctrl plus wheel zooms the preview. A negative Delta (wheel turned towards the user) zooms
    ''' out, and any other value zooms in. Without Ctrl the handler does nothing.
    ''' </summary>
    Private Sub frm_Print_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Try
            Fase = 0
            ErBnaam = ""
            If ctrlIsIn Then
                If e.Delta < 0 Then
                    cpp_PrintPreview.PreviewPane.DoZoomOut()
                Else
                    cpp_PrintPreview.PreviewPane.DoZoomIn()
                End If

            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_MouseWheel"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Fits the preview control to the form again each time the form size changes.
    ''' </summary>
    Private Sub frm_Print_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            Fase = 0
            ErBnaam = ""
            rapportFuncties.SetPreviewControlSize(cpp_PrintPreview, Me)
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - frm_Print_Resize"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the statements in list order with one PrintEenJaarOpgave call each, so statement N
    ''' ends up on page N; an empty list gives a report with header and footer settings but no
    ''' statement pages.
    ''' </summary>
    Private Sub PrintAlleJaarOpgaves(reportItems As ReportLayOutItems)
        Try
            Fase = 0
            ErBnaam = ""
            Dim total As Double
            ' An exception inside one statement is caught in PrintEenJaarOpgave itself, so the
            ' loop still goes on to the next entry.
            For Each opgave As objJaarOpgave In listJaarOpgaves
                total = 0
                total = total + opgave.algemeneOnkostenvergoeding + opgave.autoZaak + opgave.loonVoorloonHeffing + opgave.ingehoudenLoonHeffing + opgave.loonVoorZvw
                PrintEenJaarOpgave(reportItems, opgave)
            Next

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - PrintAlleJaarOpgaves"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Counter shared by both tables of every statement, so each table in the one report gets its
    ''' own name. The order is "JaarOpgave1", "Tariefgroep2", "JaarOpgave3" and so on, and the fill
    ''' calls find a table by that name.
    ''' </summary>
    Dim tableTeller As Integer
    ''' <summary>
    ''' Lays out one statement as a page: logo and heading, the employee name and address block,
    ''' employer and employee detail lines, and a two-column amounts table. Unless vlgsModel is set,
    ''' a table with up to three Loonheffingskorting rows follows. vlgsModel leaves out addresses,
    ''' most detail lines and that second table.
    ''' </summary>
    Private Sub PrintEenJaarOpgave(reportItems As ReportLayOutItems, item As objJaarOpgave)


        Try
            Fase = 0
            ErBnaam = ""
            ' Skipping the break for the first statement keeps the report from starting with an
            ' empty page, and every later statement starts on its own page, which the single-page
            ' exports depend on.
            If Not firstTime Then
                rapportFuncties.AddPageBreak(report, False)
            End If

            JaarOpgaafGeneral.PrintLogo(report, reportItems, item)
            reportItems.positionLeft = 90
            reportItems.positionTop = 30
            reportItems.fontBold = True
            ' The heading year is the first four characters of instellingen.versieNummer;
            ' firstTime is cleared right after the heading is placed.
            rapportFuncties.AddText(report, reportItems, "Jaaropgaaf " & instellingen.versieNummer.Substring(0, 4))
            reportItems.fontBold = False
            firstTime = False
            ' When SV(60) is "1" an address frame is added, and further down three blank lines
            ' follow the address block instead of two.
            If SV(60) = "1" Then
                rapportFuncties.AddKader(report, ReportFunctions.Onderdeel.Adres, True, Nothing)
            End If
            ' The name starts at the position read from SV(50) and SV(51);
            ' positionToPreviousControl then stacks each following line under the previous one.
            reportItems.positionLeft = ConvertToInt32(SV(50))
            reportItems.positionTop = ConvertToInt32(SV(51))
            rapportFuncties.AddText(report, reportItems, item.werkNemerVolledigeNaam)
            reportItems.positionToPreviousControl = True
            If Not vlgsModel Then
                rapportFuncties.AddText(report, reportItems, item.werkNemerAdres)
                rapportFuncties.AddText(report, reportItems, item.werkNemerPostcodePlaats)
            Else
                ' Two blank lines take the place of the two address lines, so the blocks below
                ' stay at the same height.
                rapportFuncties.AddLegeRegel(report, reportItems, 2)
            End If

            ' The extra blank line with the frame keeps the employer block clear of the frame.
            If SV(60) = "1" Then
                rapportFuncties.AddLegeRegel(report, reportItems, 3)
            Else
                rapportFuncties.AddLegeRegel(report, reportItems, 2)
            End If

            reportItems.positionLeft = 40
            reportItems.fontBold = True
            rapportFuncties.AddText(report, reportItems, "Werkgever")
            reportItems.fontBold = False
            reportItems.positionToPreviousControl = True
            ' Each detail line is a label at left 40 with its value at left 100;
            ' positionOnSameLine is set again before every value, so the value shares the label's
            ' line.
            rapportFuncties.AddText(report, reportItems, "Naam")
            reportItems.positionOnSameLine = True
            reportItems.positionLeft = 100
            rapportFuncties.AddText(report, reportItems, item.werkGeverNaam)
            If Not vlgsModel Then
                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Adres")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkGeverAdres)

                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Plaats")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkGeverPostcodePlaats)

                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "LB nummer")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkGeverLBNummer)
            End If

            rapportFuncties.AddLegeRegel(report, reportItems, 1)
            reportItems.positionLeft = 40
            reportItems.fontBold = True
            rapportFuncties.AddText(report, reportItems, "Werknemer")
            reportItems.fontBold = False
            rapportFuncties.AddText(report, reportItems, "BSN")
            reportItems.positionOnSameLine = True
            reportItems.positionLeft = 100
            rapportFuncties.AddText(report, reportItems, item.werkNemerBsn)
            If Not vlgsModel Then
                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Geboortedatum")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkNemerGeboorteDatum)
                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "In dienst")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkNemerIndienst)
                ' The historical start date line is added only when the print option asks for it.
                If printOpties.datumInDienstHistorisch Then
                    reportItems.positionLeft = 40
                    rapportFuncties.AddText(report, reportItems, "In dienst historisch")
                    reportItems.positionOnSameLine = True
                    reportItems.positionLeft = 100
                    rapportFuncties.AddText(report, reportItems, item.werkNemerInDienstHistorisch)
                End If

                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Uit dienst")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkNemerUitdienst)

                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Loonnummer")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkNemerLoonNummer)

                reportItems.positionLeft = 40
                rapportFuncties.AddText(report, reportItems, "Tabelkleur")
                reportItems.positionOnSameLine = True
                reportItems.positionLeft = 100
                rapportFuncties.AddText(report, reportItems, item.werkNemerTabelKleur)
            End If

            rapportFuncties.AddLegeRegel(report, reportItems, 2)
            ' tableTeller is raised before each table is named, so names never repeat in the
            ' report, even across statements.
            tableTeller += 1
            Dim tableName As String = "JaarOpgave" & tableTeller
            reportItems.tableName = tableName

            reportItems.positionLeft = 40

            ' Two 60 mm columns, with labels aligned left and amounts aligned right.
            reportItems.tableColumnWidths = {"60mm", "60mm"}
            reportItems.alignment = {AlignHorzEnum.Left, AlignHorzEnum.Right}


            rapportFuncties.AddTable(report, reportItems)

            ' Labels and formatted amounts alternate, seven pairs giving 14 entries; every amount
            ' goes through GeneralFunctions.FormatNumber with the same arguments.
            Dim items As String() = {"Loon voor de loonheffing", GeneralFunctions.FormatNumber(item.loonVoorloonHeffing, 0, False, False, False, 0), "Ingehouden loonheffing", GeneralFunctions.FormatNumber(item.ingehoudenLoonHeffing, 0, False, False, False, 0),
                                    "Arbeidskorting", GeneralFunctions.FormatNumber(item.arbeidsKorting, 0, False, False, False, 0),
                "Levensloopverlofkorting", GeneralFunctions.FormatNumber(item.levensLoopVerlofKorting, 0, False, False, False, 0),
                "Loon voor Zvw", GeneralFunctions.FormatNumber(item.loonVoorZvw, 0, False, False, False, 0),
                "Zvw-premie", GeneralFunctions.FormatNumber(item.premieZvw, 0, False, False, False, 0),
                "Werkgeversdeel soc. lasten", GeneralFunctions.FormatNumber(item.socialeLastenWgDeel, 0, False, False, False, 0)}
            ' Each option appends its label and value pairs at the end, so the optional rows
            ' always follow the fixed seven in this order.
            If printOpties.onkosten Then
                ' ReDim takes the new upper bound, so Length + 1 adds exactly two slots. The 14
                ' entries (bounds 0 to 13) become 16, and Length - 2 and Length - 1 address the
                ' new 14 and 15. Preserve keeps the earlier pairs.
                ReDim Preserve items(items.Length + 1)
                items(items.Length - 2) = "Algemene onkostenvergoeding"
                items(items.Length - 1) = GeneralFunctions.FormatNumber(item.algemeneOnkostenvergoeding, 0, False, False, False, 0)
            End If
            If printOpties.reisKosten Then
                ReDim Preserve items(items.Length + 1)
                items(items.Length - 2) = "Reiskostenvergoeding"
                items(items.Length - 1) = GeneralFunctions.FormatNumber(item.reisKostenVergoeding, 0, False, False, False, 0)
            End If
            If printOpties.autoVanDeZaak Then
                ' Length + 3 adds four slots for two pairs: after both earlier options, 18 entries
                ' become 22, with the new values at 18 to 21.
                ReDim Preserve items(items.Length + 3)
                items(items.Length - 4) = "Auto van de zaak"
                items(items.Length - 3) = GeneralFunctions.FormatNumber(item.autoZaak, 0, False, False, False, 0)
                items(items.Length - 2) = "Eigen bijdrage auto"
                items(items.Length - 1) = GeneralFunctions.FormatNumber(item.autoEigenBijdrage, 0, False, False, False, 0)
            End If

            ' The table is found again by the name just given to AddTable and receives the whole
            ' array in one call.
            rapportFuncties.FillTableRangeJaarOpgaves(report, tableName, items)

            If Not vlgsModel Then
                tableTeller += 1
                tableName = "Tariefgroep" & tableTeller
                reportItems.tableName = tableName
                ' The second table is placed below the first, with a line spacing of 5, no grid
                ' lines, a white background and a plain header row.
                reportItems.positionToPreviousControl = True
                reportItems.lineSpacing = 5
                reportItems.alignToTop = False
                reportItems.tableHeaderFontBold = False
                reportItems.tableGridLines = False
                reportItems.backColor = Color.White

                reportItems.tableColumnWidths = {"60mm", "60mm"}
                reportItems.tableColumnHeaders = {"Loonheffingskorting", "Vanaf"}
                reportItems.alignment = {AlignHorzEnum.Right, AlignHorzEnum.Left}
                rapportFuncties.AddTable(report, reportItems)

                ' Rows are filled from 1 on, below the column headers set through
                ' tableColumnHeaders, with the yes/no text in column 0 and the start value in
                ' column 1.
                rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting1JaNee, 1, 0, False)
                rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting1Vanaf, 1, 1, False)

                ' Rows 2 and 3 are filled only when their JaNee value is present.
                If item.loonHeffingskorting2JaNee <> Nothing Then
                    rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting2JaNee, 2, 0, False)
                    rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting2Vanaf, 2, 1, False)
                End If
                If item.loonHeffingskorting3JaNee <> Nothing Then
                    rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting3JaNee, 3, 0, False)
                    rapportFuncties.FillTableCell(report, tableName, item.loonHeffingskorting3Vanaf, 3, 1, False)
                End If
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - PrintEenJaarOpgave"
            ErPres()
        End Try
    End Sub


#Region "Print"
    ''' <summary>
    ''' Prints without a dialog. The button is disabled during the call, so a second click cannot
    ''' start another print, and both the normal path and the Catch restore the cursor and the
    ''' button.
    ''' </summary>
    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0
            ErBnaam = ""

            Cursor = Cursors.WaitCursor
            ' Disabled before Print, which blocks until the job is handed over.
            cmd_Print.Enabled = False
            report.Print()
            Cursor = Cursors.Default

            cmd_Print.Enabled = True
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmd_Print_Click"
            ErPres()
            Cursor = Cursors.Default
            cmd_Print.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Same guard as cmd_Print, but PrintDialog first lets the user pick the printer and the number
    ''' of copies.
    ''' </summary>
    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0
            ErBnaam = ""
            Cursor = Cursors.WaitCursor
            cmd_Setup.Enabled = False
            report.PrintDialog()
            Cursor = Cursors.Default

            cmd_Setup.Enabled = True
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmd_Setup_Click"
            ErPres()
            Cursor = Cursors.Default
            cmd_Setup.Enabled = True
        End Try
    End Sub

#End Region

#Region "Pdf"
    ''' <summary>
    ''' Routes by alleWerkNemers: all statements go through the choice menus of
    ''' exportAlleJaarOpgaves, and a single statement goes straight to a save dialog.
    ''' </summary>
    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click
        Try
            Fase = 0
            ErBnaam = ""
            If alleWerkNemers Then
                exportAlleJaarOpgaves()
                Exit Sub
            Else
                exportNaarEenPDF()
            End If
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmd_PDF_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the single statement to a file chosen in a save dialog. With an employee password the
    ''' PDF is written through a PdfExporter that opens only with that password and blocks editing
    ''' and annotations while allowing copying. Otherwise the whole report is exported without
    ''' protection.
    ''' </summary>
    Private Sub exportNaarEenPDF()
        Dim bestandsNaam As String
        Try
            Fase = 0
            ErBnaam = ""

            ' Default name: "Jopg-W", employer number, "E", employee number, e.g.
            ' "Jopg-W12E345.pdf" for employer 12 and employee 345.
            bestandsNaam = "Jopg-W" & jaarOpgave.werkGeverNummer & "E" & jaarOpgave.werkNemerNummer & ".pdf"
            ErBnaam = bestandsNaam
            sfd_SaveAsPdf.FileName = bestandsNaam
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            sfd_SaveAsPdf.FilterIndex = 1

            ' The dialog starts in the folder named by WG(36) when it exists, and in pad
            ' otherwise.
            If Directory.Exists(WG(36)) Then
                sfd_SaveAsPdf.InitialDirectory = WG(36)
            Else
                sfd_SaveAsPdf.InitialDirectory = pad
            End If
            If sfd_SaveAsPdf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                bestandsNaam = sfd_SaveAsPdf.FileName
            Else
                ' Cancel leaves before anything is written.
                Exit Sub
            End If
            Fase = 30


            If jaarOpgave.werkNemerWachtwoord <> "" Then
                ' NewExporter is cast to PdfExporter so that its Security settings can be set, and
                ' ShowOptions False keeps the library from showing its own options dialog before
                ' writing.
                Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)

                exporter.Document = report

                exporter.Security.UserPassword = jaarOpgave.werkNemerWachtwoord 'Set user password
                exporter.Security.AllowEditContent = False
                exporter.Security.AllowEditAnnotations = False
                exporter.Security.AllowCopyContent = True

                exporter.ShowOptions = False

                exporter.Export(bestandsNaam)

            Else
                report.Export(bestandsNaam, True)
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - exportEenJaarOpgave"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Saves the report for all employees in one of five ways chosen by number: one file per
    ''' employee with the employee password (1), with the employer password WG(39) (2) or without
    ''' password (3), or one file for everyone with (4) or without (5) password. For 1 to 3 it also
    ''' asks for a naming scheme and a target folder, then exports page N for the N-th statement.
    ''' Cancel in any prompt ends before any file is written.
    ''' </summary>
    Private Sub exportAlleJaarOpgaves()
        Dim InputBox As New InputBox
        Dim belangrijk As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            Dim bestandsNaam As String = ""
            Dim extraNaamOptie As String = ""
            Dim msg As String
            Dim PdfNaamKeus As String = ""
            Dim bestandsLoc As String = ""
            Dim uitvoer As String = "LogiSal PDF Jaaropgaaf"

            Fase = 5
            Dim allesInEenBestand As Boolean
            Fase = 6
            ' The prompt repeats until the trimmed answer is exactly one of "1" to "5".
            Do
                msg = "Maak uw keuze:" & Environment.NewLine
                msg &= "1 = Per wn met wachtwoord werknemer (mits ingevuld)" & Environment.NewLine
                msg &= "2 = Per wn met wachtwoord werkgever (mits ingevuld)" & Environment.NewLine
                msg &= "3 = Per wn zonder wachtwoord" & Environment.NewLine
                msg &= "4 = Eén pdf met wachtwoord werkgever " & Environment.NewLine
                msg &= "5 = Eén pdf zonder wachtwoord "
                If InputBox.ShowDialog("Opslaan als PDF", msg, "1", PdfNaamKeus, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                PdfNaamKeus = PdfNaamKeus.Trim
            Loop Until PdfNaamKeus = "1" Or PdfNaamKeus = "2" Or PdfNaamKeus = "3" Or PdfNaamKeus = "4" Or PdfNaamKeus = "5"

            Fase = 8
            ' Choices 5 and 4 each open their own save dialog; choice 4 also handles its password
            ' and shows its own message.
            If PdfNaamKeus = "5" Then
                AlleJopgNaarPDFzonderWW()
                belangrijk = "Jaaropgaven opgeslagen in één PDF zonder wachtwoord. "

            ElseIf PdfNaamKeus = "4" Then
                AlleJopgNaarPDFmetWW()

            Else
                ' Choices 1 to 3 share the naming prompt, the folder choice and the page counter
                ' below and differ only in the password used.
                Fase = 17
                extraNaamOptie = ""
                ' From here on the prompt accepts only digits.
                InputBox.OnlyNumbers = True
                ' Names built from the name or the BSN can coincide, and the message warns that a
                ' second file with the same name overwrites the first.
                msg = "Bepaal de naam van de bestanden  " & Environment.NewLine
                msg &= "(* 2 x dezelfde wordt overschreven)" & Environment.NewLine & Environment.NewLine
                msg &= "1 = Nummer" & Environment.NewLine
                msg &= "2 = Naam (*)" & Environment.NewLine
                msg &= "3 = Bsn (*)" & Environment.NewLine
                msg &= "4 = Nummer + Naam" & Environment.NewLine
                msg &= "5 = Nummer + Bsn" & Environment.NewLine
                Do

                    If InputBox.ShowDialog("PDF bestandsnaam jaaropgaaf", msg, "1", extraNaamOptie, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If
                    extraNaamOptie = extraNaamOptie.Trim
                Loop Until extraNaamOptie = "1" Or extraNaamOptie = "2" Or extraNaamOptie = "3" Or extraNaamOptie = "4" Or extraNaamOptie = "5"

                ' VolgNummer is the 1-based page of the current statement; it rises once per list
                ' entry, whether or not a password is used.
                Dim VolgNummer As Integer = 1
                fbd_FolderPdf.SelectedPath = WG(36)
                Fase = 205
                If fbd_FolderPdf.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
                ' A backslash is added because MaakBestandsNaam returns a bare file name.
                bestandsLoc = fbd_FolderPdf.SelectedPath & "\"
                Cursor = Cursors.WaitCursor
                If PdfNaamKeus = "3" Then

                    For Each opgave As objJaarOpgave In listJaarOpgaves
                        Fase = 220

                        ' OutputRange(N, N) limits the export to the single page N, which holds
                        ' the N-th statement.
                        Dim pageRange As New OutputRange(VolgNummer, VolgNummer)
                        bestandsNaam = bestandsLoc & MaakBestandsNaam(extraNaamOptie, opgave)
                        ErBnaam = bestandsNaam
                        report.Export(bestandsNaam, pageRange, False)
                        VolgNummer += 1
                    Next
                    belangrijk = "Jaaropgaven opgeslagen naar PDF per werknemer apart zonder wachtwoord."

                ElseIf PdfNaamKeus = "2" Then
                    For Each jaarOpgave As objJaarOpgave In listJaarOpgaves
                        Fase = 220

                        Dim pageRange As New OutputRange(VolgNummer, VolgNummer)
                        bestandsNaam = bestandsLoc & MaakBestandsNaam(extraNaamOptie, jaarOpgave)
                        ErBnaam = bestandsNaam
                        ' A blank employer password falls back to a plain single-page export for
                        ' that file.
                        If WG(39).Trim <> "" Then
                            Fase = 220
                            Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                            ' Setting exporter.Range limits the protected export to the same
                            ' single page as the plain branch.
                            Dim rangeVanWerkgever As New OutputRange(VolgNummer, VolgNummer)
                            exporter.Document = report

                            exporter.Security.UserPassword = WG(39).Trim 'Set user password
                            exporter.Security.AllowEditContent = False
                            exporter.Security.AllowEditAnnotations = False
                            exporter.Security.AllowCopyContent = True

                            exporter.ShowOptions = False
                            exporter.Range = rangeVanWerkgever
                            exporter.Export(bestandsNaam)
                        Else
                            Fase = 230
                            report.Export(bestandsNaam, pageRange, False)
                        End If
                        VolgNummer += 1

                    Next
                    belangrijk = "Jaaropgaven opgeslagen naar PDF per werknemer apart met wachtwoord van de werkgever (mits ingevuld)."
                Else
                    For Each jaarOpgave As objJaarOpgave In listJaarOpgaves
                        Fase = 220
                        Dim pageRange As New OutputRange(VolgNummer, VolgNummer)
                        bestandsNaam = bestandsLoc & MaakBestandsNaam(extraNaamOptie, jaarOpgave)
                        ErBnaam = bestandsNaam

                        ' The choice is made per employee, so employees without their own password
                        ' get an unprotected file in the same run.
                        If jaarOpgave.werkNemerWachtwoord <> "" Then

                            Fase = 220
                            Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                            Dim rangeVanWerknemer As New OutputRange(VolgNummer, VolgNummer)
                            exporter.Document = report

                            exporter.Security.UserPassword = jaarOpgave.werkNemerWachtwoord  'Set user password
                            exporter.Security.AllowEditContent = False
                            exporter.Security.AllowEditAnnotations = False
                            exporter.Security.AllowCopyContent = True

                            exporter.ShowOptions = False
                            exporter.Range = rangeVanWerknemer
                            exporter.Export(bestandsNaam)

                        Else
                            Fase = 230

                            report.Export(bestandsNaam, pageRange, False)
                        End If
                        VolgNummer += 1
                    Next
                    belangrijk = "Jaaropgaven opgeslagen naar PDF per werknemer apart met wachtwoord van de werknemer (mits ingevuld)."

                End If
                Cursor = Cursors.Default
                If Not PdfNaamKeus = "4" Then
                    MessageBox.Show(belangrijk, uitvoer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Fase = 200
            End If

            Fase = 99
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - exportAlleJaarOpgaves"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the whole report to one PDF, protected when a password is available. If character 40
    ''' of WG(40) is "1", the stored WG(39) is used without asking, provided it is not blank.
    ''' Otherwise frm_PdfWachtwoord asks for it, prefilled with the stored value. Cancel in the save
    ''' dialog ends before any export.
    ''' </summary>
    Private Sub AlleJopgNaarPDFmetWW()
        Dim wwControle As Boolean
        Dim bestandsNaam As String
        Try
            Fase = 100
            sfd_SaveAsPdf.Title = "Geef naam Pdf-bestand"
            ' Default name: "Jopg", boekJaar, "-", WgNr, "-", trimmed WG(1), ".pdf".
            bestandsNaam = "Jopg" & instellingen.boekJaar & "-" & WgNr & "-" & WG(1).Trim & ".pdf"
            ErBnaam = bestandsNaam
            sfd_SaveAsPdf.FileName = ErBnaam
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            sfd_SaveAsPdf.FilterIndex = 1
            ' The dialog starts in the folder named by WG(36) when it exists, otherwise in "c:\".
            If Directory.Exists(WG(36)) Then
                sfd_SaveAsPdf.InitialDirectory = WG(36)
            Else
                sfd_SaveAsPdf.InitialDirectory = "c:\"
            End If

            If sfd_SaveAsPdf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                bestandsNaam = sfd_SaveAsPdf.FileName
                ErBnaam = bestandsNaam
            Else
                Exit Sub
            End If

            Fase = 2025
            wwControle = False

            Dim passwordToSet As String = WG(39)
            ' Padding with 40 spaces makes sure Substring(39, 1), the 40th character, exists.
            If WG(40).Length < 40 Then WG(40) = WG(40) & Space(40)
            ' A "1" skips the dialog, and the stored password protects the file only when it is
            ' not blank.
            If WG(40).Substring(39, 1) = "1" Then
                If WG(39).Trim = "" Then

                    wwControle = False
                Else
                    wwControle = True
                End If
            Else

                Fase = 2030
                ' The dialog is prefilled with the stored password, so confirming it unchanged
                ' reuses that value.
                Dim fmwachtwoord As New frm_PdfWachtwoord
                Fase = 12

                fmwachtwoord.txtWw.Text = WG(39).Trim
                fmwachtwoord.ShowDialog()
                Fase = 2040
                Dim teSchrijven As Boolean = False
                Dim antCheck As String = "0"
                ' The "don't ask again" box becomes "1" or "0" at position 40 of WG(40);
                ' VervangDeelString writes it only when it differs, and teSchrijven records that
                ' change.
                If fmwachtwoord.ChkNietVragen.Checked = True Then antCheck = "1"
                If WG(40).Substring(39, 1) <> antCheck Then
                    WG(40) = VervangDeelString(WG(40), 40, antCheck)
                    teSchrijven = True
                End If

                ' A new password is stored in WG(39) only when it differs and chkOpslaan is
                ' ticked. SchrijfWgStam runs at most once and then covers both changes.
                If fmwachtwoord.txtWw.Text.Trim <> WG(39).Trim And fmwachtwoord.chkOpslaan.Checked = True Then
                    WG(39) = fmwachtwoord.txtWw.Text.Trim
                    SchrijfWgStam()
                Else
                    If teSchrijven = True Then SchrijfWgStam()
                End If
                ' Any non-blank entry protects this export, even when it was not saved.
                If fmwachtwoord.txtWw.Text.Trim <> "" Then
                    Fase = 16
                    wwControle = True

                    passwordToSet = fmwachtwoord.txtWw.Text.Trim

                End If

            End If


            ' wwControle picks between the protected exporter and a plain export, and both paths
            ' confirm with a message that names the file.
            If wwControle Then
                Fase = 18
                Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                exporter.Document = report

                exporter.Security.UserPassword = passwordToSet  'Set user password
                exporter.Security.AllowEditContent = False
                exporter.Security.AllowEditAnnotations = False
                exporter.Security.AllowCopyContent = True

                exporter.ShowOptions = False
                exporter.Export(bestandsNaam)
                MessageBox.Show("Jaaropgaven opgeslagen in PDF met wachtwoord." & Environment.NewLine & bestandsNaam, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else

                report.Export(bestandsNaam)
                MessageBox.Show("Jaaropgaven opgeslagen in PDF zonder wachtwoord." & Environment.NewLine & bestandsNaam, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)


            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - AlleJopgNaarPDFmetWW"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same save dialog and default name as AlleJopgNaarPDFmetWW, but always writes the
    ''' whole report without password.
    ''' </summary>
    Private Sub AlleJopgNaarPDFzonderWW()
        Dim bestandsNaam As String
        Try
            Fase = 100
            sfd_SaveAsPdf.Title = "Geef naam Pdf-bestand"
            bestandsNaam = "Jopg" & instellingen.boekJaar & "-" & WgNr & "-" & WG(1).Trim & ".pdf"
            ErBnaam = bestandsNaam
            sfd_SaveAsPdf.FileName = ErBnaam
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            sfd_SaveAsPdf.FilterIndex = 1
            If Directory.Exists(WG(36)) Then
                sfd_SaveAsPdf.InitialDirectory = WG(36)
            Else
                sfd_SaveAsPdf.InitialDirectory = "c:\"
            End If

            If sfd_SaveAsPdf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                bestandsNaam = sfd_SaveAsPdf.FileName
                ErBnaam = bestandsNaam
            Else
                Exit Sub
            End If

            ' Exports all pages into the one file chosen above.
            report.Export(bestandsNaam)
            MessageBox.Show("Jaaropgaven opgeslagen in één PDF zonder wachtwoord." & Environment.NewLine & bestandsNaam, "LogiSal PDF Jaaropgaaf", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - AlleJopgNaarPDFzonderWW"
            ErPres()
        End Try
    End Sub

#End Region

#Region "E-Mail"
    ''' <summary>
    ''' Asks where to mail the statements. For one employee the answer can be 1 (the werknemer
    ''' address from Emp(26)), 2 (the werkgever address from WG(10)) or any address that CheckEmail
    ''' accepts, and mailActiesEenWerkNemer handles it. For all employees, 1 sends each employee
    ''' their own page through MailActiesAlleWerknemers. A 2 or an address sends the whole report as
    ''' one file through mailActiesEenWerkNemer with VanWg True.
    ''' </summary>
    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Dim InputBox As New InputBox
        Dim msg As String
        Dim Antwoord As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor
            If Not alleWerkNemers Then
                ' The prompt repeats until the answer is "1" or "2" or passes CheckEmail; Cancel
                ' restores the cursor and leaves.
                Do Until Antwoord = "1" Or Antwoord = "2" Or CheckEmail(Antwoord, False) = True
                    msg = "Jaaropgave mailen naar:" & Environment.NewLine
                    msg &= "1 = Werknemer " & Emp(26).Trim & Environment.NewLine
                    msg &= "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine
                    msg &= "Kies 1 of 2 of voer een e-mailadres in."

                    If InputBox.ShowDialog(applicationTitle, msg, "1", Antwoord, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Loop
                Call mailActiesEenWerkNemer(Antwoord)


            Else
                If alleWerkNemers Then
                    msg = "Jaaropgave(s) mailen naar:" & Environment.NewLine
                    msg &= "1 = Werknemer (per stuk)" & Environment.NewLine
                    msg &= "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine
                    msg &= "Kies 1 of 2 of voer een e-mailadres in."
                Else
                    msg = "Jaaropgave(s) mailen naar:" & Environment.NewLine
                    msg &= "1 = Werknemer " & Emp(26).Trim & Environment.NewLine
                    msg &= "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine
                    msg &= "Kies 1 of 2 of voer een e-mailadres in."

                End If
                ' Same acceptance rule as the single-employee prompt, but with the message built
                ' for all employees.
                Do Until Antwoord = "1" Or Antwoord = "2" Or CheckEmail(Antwoord, False) = True
                    If InputBox.ShowDialog(applicationTitle, msg, "2", Antwoord, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Loop
                ' Only "1" goes to the per-employee mailing; "2" and a typed address both send the
                ' combined report.
                If Antwoord = "1" Then
                    MailActiesAlleWerknemers(Antwoord)
                Else
                    Call mailActiesEenWerkNemer(Antwoord, True)

                End If
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErModule = "Jaaropgaaf - frm_Print - cmd_Email_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the per-employee file name for naming options "1" to "5". With WgNr 12 and employee
    ''' number 345, "1" gives "Jopg" + boekJaar + "-W12E345.pdf", and "4" gives "Jopg" + boekJaar +
    ''' "-345-" + name part + ".pdf". Dots are removed from the name part and the BSN. The name is
    ''' built in the shared ErBnaam, so any other option returns the empty string set at the start,
    ''' and an exception also returns "".
    ''' </summary>
    Private Function MaakBestandsNaam(optie As String, werkNemer As objJaarOpgave) As String
        Dim bestandsNaam As String
        Dim NaamKaal As String
        Try
            Fase = 0
            ErBnaam = ""
            Select Case optie
                Case "1"
                    ErBnaam = "Jopg" & instellingen.boekJaar & "-W" & WgNr & "E" & werkNemer.werkNemerNummer & ".pdf"

                Case "2"
                    ' The name part is the surname, "-", initials and tussenvoegsel, without dots:
                    ' "Berg", "A.B." and "vd" give "Berg-ABvd".
                    NaamKaal = (werkNemer.werkNemerAchterNaam & "-" & werkNemer.werkNemerVoorLetters & werkNemer.werkNemerTussenVoegsel).Replace(".", "")
                    ErBnaam = "Jopg" & instellingen.boekJaar & "-" & NaamKaal & ".pdf"

                Case "3"
                    bestandsNaam = werkNemer.werkNemerBsn.Replace(".", "")
                    ErBnaam = "Jopg" & instellingen.boekJaar & "-" & bestandsNaam & ".pdf"

                Case "4"
                    NaamKaal = (werkNemer.werkNemerAchterNaam & "-" & werkNemer.werkNemerVoorLetters & werkNemer.werkNemerTussenVoegsel).Replace(".", "")
                    ErBnaam = "Jopg" & instellingen.boekJaar & "-" & werkNemer.werkNemerNummer & "-" & NaamKaal & ".pdf"

                Case "5"
                    bestandsNaam = werkNemer.werkNemerBsn.Replace(".", "")
                    ErBnaam = "Jopg" & instellingen.boekJaar & "-" & werkNemer.werkNemerNummer & "-" & bestandsNaam & ".pdf"

            End Select
            ' Returns ErBnaam, which the Select Case has just set; callers prefix it with their
            ' folder.
            MaakBestandsNaam = ErBnaam

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - MaakBestandsNaam"
            ErPres()
            MaakBestandsNaam = ""
        End Try
    End Function

    ''' <summary>
    ''' Exports the current report to one PDF and queues it for one recipient. Response "2" mails to
    ''' WG(10) through the employer password flow, "1" mails to Emp(26) with Emp(38) as password,
    ''' and anything else is taken as the address. The file goes under pad, the mail data is written
    ''' by WriteFile with eOptie.JaarOpgaaf, and the mail program in pad is started with the login
    ''' name.
    ''' </summary>
    Private Sub mailActiesEenWerkNemer(response As String, Optional ByVal VanWg As Boolean = False)
        Try
            Fase = 0
            ErBnaam = ""
            Dim wwControle As Boolean
            Dim list As New List(Of objMailGegevens)
            Dim mailGegevens As New objMailGegevens
            Dim programma As String
            Dim wachtwoord As String = ""
            Dim bestandsNaam As String
            ' The name part joins Emp(1) and Emp(2) with "-", or becomes "Werknemers" when the
            ' combined report is sent for the employer.
            Dim tab As String = Emp(1).Trim
            tab = tab & "-" & Emp(2).Trim
            If VanWg Then
                tab = "Werknemers"
            End If
            Fase = 30
            wwControle = False
            ' Example: "\Jopg" + ditJaar + "-Werknemers" for the employer's combined mailing.
            Dim attachment As String = "\Jopg" & ditJaar.ToString & "-" & tab
            ' This employer branch repeats the password dialog and storage steps of
            ' AlleJopgNaarPDFmetWW, including the write-back through SchrijfWgStam.
            If response = "2" Then
                mailGegevens.Email = WG(10).Trim

                If WG(40).Length < 40 Then WG(40) = WG(40) & Space(40)
                If WG(40).Substring(39, 1) = "1" Then
                    If WG(39).Trim = "" Then
                        wwControle = False
                    Else
                        wwControle = True
                    End If
                Else

                    Fase = 2030
                    Dim fmwachtwoord As New frm_PdfWachtwoord
                    Fase = 12

                    fmwachtwoord.txtWw.Text = WG(39).Trim
                    fmwachtwoord.ShowDialog()
                    Fase = 2040
                    Dim teSchrijven As Boolean = False
                    Dim antCheck As String = "0"
                    If fmwachtwoord.ChkNietVragen.Checked = True Then antCheck = "1"
                    If WG(40).Substring(39, 1) <> antCheck Then
                        WG(40) = VervangDeelString(WG(40), 40, antCheck)
                        teSchrijven = True
                    End If

                    If fmwachtwoord.txtWw.Text.Trim <> WG(39).Trim And fmwachtwoord.chkOpslaan.Checked = True Then
                        WG(39) = fmwachtwoord.txtWw.Text.Trim
                        SchrijfWgStam()
                    Else
                        If teSchrijven = True Then SchrijfWgStam()
                    End If
                    If fmwachtwoord.txtWw.Text.Trim <> "" Then
                        Fase = 16
                        wwControle = True
                        wachtwoord = fmwachtwoord.txtWw.Text.Trim

                    End If

                End If

            ElseIf response = "1" Then
                ' The werknemer branch takes the password from Emp(38) directly, without a dialog.
                mailGegevens.Email = Emp(26).Trim
                wachtwoord = Emp(38)
            Else
                mailGegevens.Email = response
            End If
            ' The name part is cut to 45 characters, and a trailing dot left by the cut or by the
            ' data is dropped, so the file does not end in "..pdf". A 50-character name keeps its
            ' first 45, or 44 if the 45th is a dot.
            If attachment.Length > 45 Then
                attachment = attachment.Substring(0, 45)
            End If
            If attachment.Substring(attachment.Length - 1, 1) = "." Then
                attachment = attachment.Substring(0, attachment.Length - 1)
            End If
            ' The file lands in a subfolder of pad named by WgNr, because attachment starts with a
            ' backslash: pad + "12" + "\Jopg...pdf" for employer 12.
            bestandsNaam = Pad & WgNr & attachment & ".pdf"
            ErBnaam = bestandsNaam
            ' The export is protected whenever wachtwoord is non-blank; a typed address leaves it
            ' empty, so that file is plain.
            If wachtwoord.Trim <> "" Then
                Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)

                exporter.Document = report

                exporter.Security.UserPassword = wachtwoord  'Set user password
                exporter.Security.AllowEditContent = False
                exporter.Security.AllowEditAnnotations = False
                exporter.Security.AllowCopyContent = True

                exporter.ShowOptions = False

                exporter.Export(bestandsNaam)

            Else
                report.Export(bestandsNaam, True)
            End If

            ' The subject is "Jaaropgave " + boekJaar, or the plural form for the employer's
            ' combined mailing; the body repeats the subject in lower case.
            mailGegevens.Onderwerp = "Jaaropgave " & instellingen.boekJaar
            If VanWg Then mailGegevens.Onderwerp = "Jaaropgaven " & instellingen.boekJaar

            mailGegevens.BodyTekst = "Bijgaand uw " & mailGegevens.Onderwerp.ToLower
            mailGegevens.listAttachments.Add(bestandsNaam)

            list.Add(mailGegevens)
            ' The single-entry list is written before the mail program starts, and the login name
            ' is passed to both.
            mailGegevens.WriteFile(list, objMailGegevens.eOptie.JaarOpgaaf, gebruiker.loginNaam)
            Fase = 40
            programma = pad & "LogiMail.exe"
            ErBnaam = programma
            Process.Start(programma, gebruiker.loginNaam)


        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - mailActiesEenWerkNemer"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Mails the statements for all employees. With response "2" the whole report goes to the
    ''' employer as one file, protected by the same employer password flow as the combined PDF.
    ''' Otherwise every statement is exported as its own page file to dirNaam, protected by the
    ''' employee's password when set. Those files are collected into a list written with
    ''' eOptie.MassaMail, and the mail program is started with the login name plus " SerieJo".
    ''' </summary>
    Private Sub MailActiesAlleWerknemers(response As String)
        Dim InputBox As New InputBox
        Dim programma As String
        Dim bestandsNaam As String
        Dim dirNaam As String
        Try
            Fase = 0
            ErBnaam = ""

            ' Files go to the folder named by the trimmed WG(36) when it exists, and to a
            ' subfolder of pad named by WgNr otherwise.
            If Directory.Exists(WG(36).Trim) Then
                dirNaam = WG(36).Trim
            Else
                dirNaam = pad & WgNr & "\"
            End If
            ' The employer branch writes one file with all pages and one mail entry; the else
            ' branch writes one file and one entry per employee.
            If response = "2" Then

                Fase = 30
                ' Same name pattern as the combined PDF: "Jopg", boekJaar, "-", WgNr, "-", trimmed
                ' WG(1), ".pdf", placed in dirNaam.
                bestandsNaam = dirNaam & "Jopg" & instellingen.boekJaar & "-" & WgNr & "-" & WG(1).Trim & ".pdf"
                Dim wwControle As Boolean

                Fase = 2025
                wwControle = False

                ' Starts from the stored WG(39); a typed non-blank password in the dialog replaces
                ' it for this file.
                Dim passwordToSet As String = WG(39)
                If WG(40).Length < 40 Then WG(40) = WG(40) & Space(40)
                ' Character 40 of WG(40) set to "1" skips the dialog and uses the stored password
                ' when it is not blank.
                If WG(40).Substring(39, 1) = "1" Then
                    If WG(39).Trim = "" Then

                        wwControle = False
                    Else
                        wwControle = True
                    End If
                Else

                    Fase = 2030
                    Dim fmwachtwoord As New frm_PdfWachtwoord
                    Fase = 12

                    fmwachtwoord.txtWw.Text = WG(39).Trim
                    fmwachtwoord.ShowDialog()
                    Fase = 2040
                    Dim teSchrijven As Boolean = False
                    Dim antCheck As String = "0"
                    If fmwachtwoord.ChkNietVragen.Checked = True Then antCheck = "1"
                    If WG(40).Substring(39, 1) <> antCheck Then
                        WG(40) = VervangDeelString(WG(40), 40, antCheck)
                        teSchrijven = True
                    End If

                    If fmwachtwoord.txtWw.Text.Trim <> WG(39).Trim And fmwachtwoord.chkOpslaan.Checked = True Then
                        WG(39) = fmwachtwoord.txtWw.Text.Trim
                        SchrijfWgStam()
                    Else
                        If teSchrijven = True Then SchrijfWgStam()
                    End If
                    If fmwachtwoord.txtWw.Text.Trim <> "" Then
                        Fase = 16
                        wwControle = True
                        passwordToSet = fmwachtwoord.txtWw.Text.Trim

                    End If

                End If


                ' wwControle decides between the protected exporter and the plain export of all
                ' pages.
                If wwControle Then

                    Fase = 18
                    Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                    exporter.Document = report

                    exporter.Security.UserPassword = passwordToSet   'Set user password
                    exporter.Security.AllowEditContent = False
                    exporter.Security.AllowEditAnnotations = False
                    exporter.Security.AllowCopyContent = True

                    exporter.ShowOptions = False
                    exporter.Export(bestandsNaam)

                Else

                    report.Export(bestandsNaam, True)
                End If


                ' The list holds a single entry addressed to WG(10), with subject "Jaaropgaves"
                ' and the body built from it.
                Dim list As New List(Of objMailGegevens)
                Dim mailGegevens As New objMailGegevens
                mailGegevens.Email = WG(10)

                mailGegevens.Onderwerp = "Jaaropgaves"
                mailGegevens.BodyTekst = "Bijgaand uw " & mailGegevens.Onderwerp.ToLower
                mailGegevens.listAttachments.Add(bestandsNaam)
                list.Add(mailGegevens)
                mailGegevens.WriteFile(list, objMailGegevens.eOptie.JaarOpgaaf, gebruiker.loginNaam)
                Fase = 40
                programma = pad & "LogiMail.exe"
                ErBnaam = programma
                Process.Start(programma, gebruiker.loginNaam)


            Else


                Dim bestandsNaamMail As String = ""
                ' In multi-user mode the list file name carries the login name. Both are the file
                ' that objMailGegevens.WriteFile writes for eOptie.MassaMail, in pad.
                If instellingen.multiUser = "199959" Then
                    bestandsNaamMail = pad & "LogiMailJo" & gebruiker.loginNaam & ".tmp"
                Else
                    bestandsNaamMail = pad & "LogiMailJo.tmp"
                End If

                ErBnaam = bestandsNaamMail
                Dim rNm As String = ""
                Fase = 17

                Dim antw As String = ""
                Dim msg As String
                InputBox.OnlyNumbers = True
                msg = "Bepaal de naam van de bestanden  " & Environment.NewLine
                msg &= "(* 2 x dezelfde wordt overschreven)" & Environment.NewLine & Environment.NewLine
                msg &= "1 = Nummer" & Environment.NewLine
                msg &= "2 = Naam (*)" & Environment.NewLine
                msg &= "3 = Bsn (*)" & Environment.NewLine
                msg &= "4 = Nummer + Naam" & Environment.NewLine
                msg &= "5 = Nummer + Bsn" & Environment.NewLine
                ' The naming prompt accepts only digits and repeats until "1" to "5"; Cancel ends
                ' before anything is exported.
                Do

                    If InputBox.ShowDialog(applicationTitle, msg, "1", antw, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If

                Loop Until antw = "1" Or antw = "2" Or antw = "3" Or antw = "4" Or antw = "5"
                rNm = antw
                ErBnaam = bestandsNaamMail

                ' The first line of an existing list file is shown in the overwrite question, and
                ' answering No leaves that old list untouched.
                If File.Exists(bestandsNaamMail) Then
                    Dim tr As StreamReader = New StreamReader(bestandsNaamMail)
                    Dim mailNaam As String
                    Using (tr)
                        mailNaam = tr.ReadLine

                    End Using

                    If MessageBox.Show("Er bestaat al een mail-lijst-bestand van werkgever " & mailNaam & ". Deze wordt overschreven. Wilt u doorgaan?", applicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
                ' In this mode a second confirmation asks the user to make sure no other user is
                ' mailing statements at the same time.
                If instellingen.multiUser = "199959" Then
                    If MessageBox.Show("Let op, u werkt met de Multi User versie." & Environment.NewLine _
                                     & "Zorg ervoor dat er geen andere gebruikers bezig zijn met het mailen van jaaropgaves." & Environment.NewLine _
                                     & "Wilt u doorgaan?", applicationTitle, MessageBoxButtons.YesNo,
                               MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
                ' Every question is answered before the first export, so leaving early writes no
                ' PDF and no list.
                Me.Cursor = Cursors.WaitCursor

                ' volgNummer starts at 1 and ties the N-th list entry to page N.
                Dim volgNummer As Integer = 1
                Dim list As New List(Of objMailGegevens)

                For Each jaarOpgave As objJaarOpgave In listJaarOpgaves
                    Dim pageRange As New OutputRange(volgNummer, volgNummer)

                    bestandsNaam = dirNaam & MaakBestandsNaam(rNm, jaarOpgave)

                    ErBnaam = bestandsNaam
                    ' Employees without their own password get a plain single-page file, and the
                    ' choice is made per employee.
                    If jaarOpgave.werkNemerWachtwoord <> "" Then

                        Dim exporter As C1.C1Preview.Export.PdfExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter, C1.C1Preview.Export.PdfExporter)
                        Dim rangeVanWerknemer As New OutputRange(volgNummer, volgNummer)
                        exporter.Document = report

                        exporter.Security.UserPassword = jaarOpgave.werkNemerWachtwoord   'Set user password
                        exporter.Security.AllowEditContent = False
                        exporter.Security.AllowEditAnnotations = False
                        exporter.Security.AllowCopyContent = True

                        exporter.ShowOptions = False
                        exporter.Range = rangeVanWerknemer
                        exporter.Export(bestandsNaam)

                    Else

                        report.Export(bestandsNaam, pageRange, False)
                    End If

                    ' Each entry starts unsent and carries the employee number and surname joined
                    ' by a space and trimmed, the file path and the employee's email address.
                    Dim mailGegevens As New objMailGegevens
                    mailGegevens.MailVerzonden = False
                    mailGegevens.WerkNemerNaam = (jaarOpgave.werkNemerNummer & " " & jaarOpgave.werkNemerAchterNaam).Trim
                    mailGegevens.Attachment = bestandsNaam
                    mailGegevens.Email = jaarOpgave.werkNemerEmail
                    list.Add(mailGegevens)

                    volgNummer += 1
                Next
                ' WriteFile is called once, after the loop, with the whole list.
                Dim mailGegevensLijst = New objMailGegevens
                mailGegevensLijst.WriteFile(list, objMailGegevens.eOptie.MassaMail, gebruiker.loginNaam)
                Me.Cursor = Cursors.Default
                Fase = 40
                programma = pad & "LogiMail.exe"
                ErBnaam = programma
                ' The extra " SerieJo" argument is what separates this start from the single
                ' mailings, which pass only the login name.
                Process.Start(programma, gebruiker.loginNaam & " SerieJo")
            End If

        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - MailActiesAlleWerknemers"
            ErPres()
        End Try

    End Sub


#End Region
    ''' <summary>
    ''' Sets the button tooltips; the print button names the configured printer unless printerNaam
    ''' is empty or "0".
    ''' </summary>
    Private Sub SetToolTips()
        Dim toolTip1 As New System.Windows.Forms.ToolTip()

        Try
            Fase = 0
            ErBnaam = ""

            ' For strings, VB treats Nothing and "" alike in this comparison, so an empty printer
            ' name falls to the plain "Print" text.
            If instellingen.printerNaam <> Nothing And instellingen.printerNaam <> "0" Then
                toolTip1.SetToolTip(cmd_Print, "Print naar " & instellingen.printerNaam)
            Else
                toolTip1.SetToolTip(cmd_Print, "Print")
            End If
            toolTip1.SetToolTip(cmd_Setup, "Printerkeuze en aantal")
            toolTip1.SetToolTip(cmd_PDF, "Maak pdf-bestand")
            toolTip1.SetToolTip(cmd_Email, "E-mail deze print als pdf-bijlage")
            toolTip1.SetToolTip(cmd_Terug, "Terug")
            toolTip1.SetToolTip(cmd_Einde, "Einde")
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - SetToolTips"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Uploads statements through the LessClass API. For all employees it exports each page to a
    ''' temporary folder under a name built from LogiKlantnr, WgNr, the BSN and ditJaar, and deletes
    ''' the files of employees whose Less setting is 0 or 2. It then zips the rest, uploads the zip
    ''' and removes both folder and zip. For one employee it uploads the whole report only when
    ''' sociaalInformatie.Less is 1.
    ''' </summary>
    Private Sub cmd_Ess_Click(sender As Object, e As EventArgs) Handles cmd_Ess.Click
        Dim LESSapi As LessClass.Helpers.ApiHelpers
        Dim tijdelijkeBestanden(9999) As String
        Dim index As Integer
        Dim pdfBestand As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            cmd_Ess.Enabled = False
            ' Refresh repaints the form, so the disabled button and the changing label texts show
            ' during the blocking work.
            Refresh()
            Fase = 1111
            ' When LogiKlantnr holds less than 1000 it is rebuilt as "1" followed by the single
            ' characters of instellingen.sleutel at positions 6, 12, 18 and 22, giving five
            ' characters.
            If Val(LogiKlantnr) < 1000 Then
                Fase = 1112
                LogiKlantnr = "1" & instellingen.sleutel.Substring(6, 1) & instellingen.sleutel.Substring(12, 1) & instellingen.sleutel.Substring(18, 1) & instellingen.sleutel.Substring(22, 1)

            End If

            LESSapi = New LessClass.Helpers.ApiHelpers
            ' A token is fetched before any export, so both branches upload with it.
            LESSapi.GetToken()
            ' The all-employee branch works on list pages; the single branch exports the whole
            ' current report.
            If alleWerkNemers Then
                Fase = 201
                ' The temporary folder sits under pad in the WgNr subfolder and is created only
                ' when it is missing.
                Dim dirNaam As String = pad & WgNr & "\ESStemp\"
                ErBnaam = dirNaam
                lblLess.Visible = True
                Fase = 212
                If Not Directory.Exists(dirNaam) Then
                    lblLess.Text = "Maak map " & dirNaam
                    Refresh()
                    Directory.CreateDirectory(dirNaam)
                End If
                Fase = 216
                ' A zip left from an earlier run is deleted first, so the new one starts empty.
                Bnaam = pad & WgNr & "\EssZipfile.zip"
                ErBnaam = Bnaam
                If File.Exists(Bnaam) Then
                    File.Delete(Bnaam)
                End If
                Fase = 223
                lblLess.Text = "Sla salspecs op "
                Refresh()
                Fase = 224
                Fase = 230
                Dim TijdelijkeMap As String = dirNaam


                Fase = 232
                ' One file per list entry, in list order; each name carries the trimmed BSN of
                ' that statement.
                For Each opgave As objJaarOpgave In listJaarOpgaves
                    ' index starts at 0, so the first statement is page 1. File names are stored
                    ' from tijdelijkeBestanden(1) on, and the array has room for 9999 names.
                    Dim pageRange As New OutputRange(index + 1, index + 1)
                    '-------------Opmaak Bnaam
                    Dim rBnaam As String = pad & WgNr & "\ESStemp\" & LogiKlantnr & "." & WgNr & "_" & opgave.werkNemerBsn.Trim & "_A_" & ditJaar.ToString & "_01_01.pdf"
                    ErBnaam = rBnaam
                    report.Export(rBnaam, pageRange, False)
                    index += 1
                    tijdelijkeBestanden(index) = rBnaam
                Next

                Fase = 240
                ' Every employee in EmpDex is read in turn. For Less 0 or 2, the first temporary
                ' file whose name contains that employee's Emp(9) is deleted, so only the other
                ' employees stay in the zip.
                LeesEmpDex()
                For i = 1 To EmpLaatste
                    ' The first four characters of each EmpDex entry give the EmpNr that
                    ' LeesEmpStam reads.
                    EmpNr = EmpDex(i).Substring(0, 4)
                    LeesEmpStam()
                    ' The inner search stops at the first match, so at most one file is deleted
                    ' per employee.
                    If sociaalInformatie.Less = 0 Or sociaalInformatie.Less = 2 Then

                        For t = 1 To index
                            Dim pos = InStr(tijdelijkeBestanden(t), Emp(9))
                            If pos > 0 Then
                                File.Delete(tijdelijkeBestanden(t))
                                Exit For
                            End If
                        Next
                    End If

                Next
                Fase = 235
                lblLess.Text = "Maak Zip"
                Refresh()
                Dim zipBestand As String = pad & WgNr & "\EssZipfile.zip"
                ' MergePdfToZipNew packs what is left in the folder, and the folder is then
                ' removed with its contents.
                LessClass.zipper.MergePdfToZipNew(zipBestand, dirNaam)
                Fase = 246
                lblLess.Text = "Verwijder tijdelijke map"
                Refresh()
                ' The recursive delete also removes any file that was not packed.
                Directory.Delete(dirNaam, True)

                Fase = 257
                lblLess.Text = "Upload Zip naar ESS"
                Refresh()

                ' The upload uses the token fetched at the start; the zip is deleted after a short
                ' pause.
                LESSapi.UploadDocZip(zipBestand)
                Fase = 268
                Pause(0.5)
                lblLess.Text = "Verwijder Zip"
                Refresh()
                File.Delete(zipBestand)
                lblLess.Visible = False
                MessageBox.Show("De jaaropgaven van de bij ESS aangemelde werknemers zijn naar ESS verstuurd." & Chr(13) &
                                "Ze zijn vanaf morgenochtend beschikbaar voor de werknemers.", "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                ' The single statement is sent only for Less = 1; any other value shows a message
                ' and sends nothing.
                If sociaalInformatie.Less = 1 Then


                    Fase = 1113
                    ' The name has the same parts as the batch files but sits directly in the WgNr
                    ' folder under pad and uses Emp(9) for the BSN.
                    pdfBestand = pad & WgNr & "\" & LogiKlantnr & "." & WgNr & "_" & Emp(9).Trim & "_A_" & ditJaar.ToString & "_01_01.pdf"
                    ErBnaam = pdfBestand
                    Fase = 1115
                    Fase = 1116
                    report.Export(pdfBestand)
                    Pause(0.5)
                    ' IDocuments gets the file, the BSN from Emp(9), the key LogiKlantnr + "." +
                    ' WgNr, ditJaar, 1, "01" and the PDF type, matching the parts of the file
                    ' name.
                    Dim Document As New LessClass.Helpers.IDocuments(pdfBestand, Emp(9).Trim, LogiKlantnr & "." & WgNr, ditJaar, 1, "01", LessClass.EnumDocType.PDF)
                    LESSapi.UploadDoc(Document)

                    Pause(0.5)
                    ' The local PDF is removed after the upload, following a short pause.
                    Kill(pdfBestand)
                    MessageBox.Show("Deze jaaropgaaf is naar ESS verstuurd.", "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("LogiSal-ESS staat voor deze werknemer niet aan. Zie Werknemer tab Instelling", "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            End If

            cmd_Ess.Enabled = True
        Catch ex As Exception
            ErModule = "Jaaropgaaf - frm_Print - cmd_ESS_Click"
            ' Err.Number 5 is treated as a server-side failure: the user is told they can keep
            ' working, the label is hidden and the button is enabled again. Other errors go to
            ' ErPres.
            If Err.Number = 5 Then
                Dim msgS As String = ""
                msgS &= Chr(13)
                msgS &= "Fout       : " & Str(Err.Number) & " : " & Err.Description
                msgS &= Chr(13)
                msgS &= "Deze fout komt van de server van ESS en dat kan tijdelijk zijn. Levering van deze specificatie aan ESS is niet gelukt. U kunt wel doorwerken. "
                MessageBox.Show(msgS, "Server ESS melding")
                ' The single-employee PDF is deleted only when its name was already set, which
                ' Fase beyond 1113 shows, and the file exists.
                If Fase > 1113 AndAlso pdfBestand <> "" AndAlso File.Exists(pdfBestand) Then File.Delete(pdfBestand)
                lblLess.Visible = False
                cmd_Ess.Enabled = True
            Else
                ErPres()
            End If
        End Try
    End Sub

End Class
