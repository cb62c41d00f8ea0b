' Builds and shows a printable per-employee overview of LIV, LKV and youth LIV subsidies, computed
' from wage-return totals held in shared arrays, and offers print, print setup, PDF export and
' mail handoff of that document. On load the form styles its buttons and preview control, clears
' totals and calls PrintCumlaDoc, which fills the C1 preview document CP in a fixed order (header
' text, legend, employee table, optional deviations table) and then generates it. Most body
' objects are placed at "prev.bottom + n", so each one's position depends on the object added just
' before it. Every handler sets Fase and ErBnaam before its work, and its catch sets ErModule and
' calls ErPres.
Imports C1.C1Preview
Imports System.IO
Imports C1.C1Pdf
Imports C1.Win.C1Preview
Imports LogiSal.ReportLayOutItems
Imports SelnoDor
''' <summary>
''' Form around the preview control Prev and the print document CP; the other settings it reads are
''' shared values such as WG, AP and the per-employee arrays.
''' </summary>
Public Class FrmPrLiv

    ''' <summary>
    ''' Supplies the preview toolbar buttons, margins, header/footer and resize handling for this
    ''' form.
    ''' </summary>
    Dim ReportFunctions As New SelnoDor.ReportFunctions
    ''' <summary>
    ''' Replaced during Load by the default report items, which are then used both for the margins
    ''' and for the header/footer.
    ''' </summary>
    Dim reportItems As New ReportLayOutItems
    Dim Lhnrtje As String
    Dim Trijen As Integer                   ' hiermee wisselen we kleuren in tabel af
    Private JeBentInPrintCorr As Boolean
    ''' <summary>
    ''' Set while the Ctrl key is held down, so that the mouse wheel zooms instead of scrolling;
    ''' KeyDown sets it and KeyUp clears it.
    ''' </summary>
    Private CtrlIsIn As Boolean

    Private Sub FrmPrLA_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Resets the shared progress markers so that an error raised here is not reported
            ' under an earlier step.
            Fase = 0 : ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' Enter moves focus to the next control, the same as Tab.
                SendKeys.Send("{TAB}")                              ' tab
                e.SuppressKeyPress = True                           ' stop alert sound
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then  ' help
                ' F1 and F2 both open the same help page.
                System.Windows.Forms.Help.ShowHelp(Me, "https://support.renvofen.example/kennisbank/specificatie-lkv-liv-en-jeugd-liv-logisal")
            ElseIf e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.PageDown Then
                ' A single PageDown key press runs 113 scroll-down steps on the preview pane.
                For I As Integer = 1 To 113
                    Prev.PreviewPane.DoScrollDown()
                Next
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.PageUp Then
                ' PageUp mirrors PageDown with the same number of scroll-up steps.
                For I As Integer = 1 To 113
                    Prev.PreviewPane.DoScrollUp()
                Next
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Add Then
                ' These are the numeric keypad plus and minus keys, which zoom the preview.
                Prev.PreviewPane.DoZoomIn()
            ElseIf e.KeyCode = Keys.Subtract Then
                Prev.PreviewPane.DoZoomOut()
            End If
        Catch ex As Exception
            ErModule = "LA(dn) - Frm6PrLA - Frm_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub FrmPrLA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim Kleur As Integer, PosKnop As Integer, NaarPos As Integer, Ze As String
            ' BringToFront gets its own empty catch, so a failure there does not stop the rest of
            ' the load.
            Try : BringToFront() : Catch : End Try
            ErBnaam = "" : Fase = 0
            Fase = 3 : SetToolTips()
            Fase = 5
            ' The preview buttons, form position, default items and margins are all set up before
            ' the document is built, since PrintCumlaDoc depends on CP's margins and on
            ' reportItems.
            ReportFunctions.SetPreviewControlButtons(Prev)
            GetReportPosition(Me)
            reportItems = ReportFunctions.GetReportDefaultItems()
            ReportFunctions.SetReportMargins(CP, reportItems)
            Fase = 7
            Text = "LIV " + Jaar : Fase = 9
            ' kleuren uit instellingen halen
            Fase = 123 : Ze = instellingen.KnoppenHoofdmenu ' Hier Kleuren uit instellingen halen "/KNO16632013/ .." en "/LOA16632013/"
            ' Cuts the number out of the first "/KNO<number>/" marker. InStr is 1-based but
            ' Substring is 0-based, so for Ze = "/KNO255/x" InStr gives 1, PosKnop = 4, NaarPos =
            ' 8, and Substring(4, 8-4-1) yields "255".
            PosKnop = InStr(Ze, "/KNO", CompareMethod.Binary) + 3 : NaarPos = InStr(PosKnop + 1, Ze, "/", CompareMethod.Binary)
            Kleur = ConvertToInt32(Ze.Substring(PosKnop, NaarPos - PosKnop - 1))
            ' When the KNO value is 123456, the colour is taken from the "/LOA" marker instead,
            ' parsed the same way.
            If Kleur = 123456 Then
                PosKnop = InStr(Ze, "/LOA", CompareMethod.Binary) + 3 : NaarPos = InStr(PosKnop + 1, Ze, "/", CompareMethod.Binary)
                Kleur = ConvertToInt32(Ze.Substring(PosKnop, NaarPos - PosKnop - 1))
            End If
            ' The parsed value is read as an OLE colour, with all five action buttons getting that
            ' same colour.
            cmdPrint.BackColor = ColorTranslator.FromOle(Kleur)
            cmdSetup.BackColor = ColorTranslator.FromOle(Kleur)
            cmdPDF.BackColor = ColorTranslator.FromOle(Kleur)
            cmdEmail.BackColor = ColorTranslator.FromOle(Kleur)
            CmdEinde.BackColor = ColorTranslator.FromOle(Kleur)
            ' Change theme C1PrintPreviewControl
            Fase = 129            ' Set Form back color 
            ' Every panel and toolbar of the preview control is set to white so that it matches
            ' the form.
            Me.BackColor = Color.White
            Me.Prev.LeftToolStripPanel.BackColor = Color.White
            Me.Prev.PreviewNavigationPanel.BackColor = Color.White
            Me.Prev.PreviewOutlineView.BackColor = Color.White
            Me.Prev.PreviewPane.BackColor = Color.White
            Me.Prev.PreviewStatusText.BackColor = Color.White
            Me.Prev.PreviewStatusBar.BackColor = Color.White
            Me.Prev.PreviewTextSearchPanel.BackColor = Color.White
            Me.Prev.PreviewThumbnailView.BackColor = Color.White
            Me.Prev.RightToolStripPanel.BackColor = Color.White
            Me.Prev.TopToolStripPanel.BackColor = Color.White
            Me.Prev.ToolBars.Navigation.ToolStrip.BackColor = Color.White
            Me.Prev.ToolBars.File.ToolStrip.BackColor = Color.White
            Me.Prev.ToolBars.Page.ToolStrip.BackColor = Color.White
            Me.Prev.ToolBars.Text.ToolStrip.BackColor = Color.White
            Me.Prev.ToolBars.Zoom.ToolStrip.BackColor = Color.White
            Me.Prev.BottomToolStripPanel.BackColor = Color.White
            Me.Prev.ContentPanel.BackColor = Color.White
            ' Resets the end-total and employer-total accumulators before the document is built.
            ' An exception anywhere above this point goes to the catch, which means PrintCumlaDoc
            ' is not run and no document is shown.
            Fase = 10 ' Lege Eindtotalen
            ETIngLbPh = 0 : ETPrWaoAof = 0 : ETPrWgaWhk = 0 : ETPrAwf = 0 : ETPrWgf = 0 : ETBijdrZvw = 0
            WgIngLbPh = 0 : WgPrWaoAof = 0 : WgPrWgaWhk = 0 : WgPrAwf = 0 : WgPrWgf = 0 : ETBijdrZvw = 0
            WgWghZvw = 0 : WgBijdrZvw = 0
            ' Builds and generates the document as the last load step, after all styling is
            ' finished.
            PrintCumlaDoc()
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - FormLoad" : ErPres()
        End Try
    End Sub

    Private Sub FrmPrLA_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Try : Fase = 2
            ' Clears any wait cursor that may still be showing when the form is activated.
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - FormActivated"
            ErPres()
        End Try
    End Sub

    Private Sub FrmPrLA_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            Fase = 0 : ErBnaam = ""
            ' Keeps the preview control sized to the form on every resize.
            ReportFunctions.SetPreviewControlSize(Prev, Me)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - FrmPrLA_Resize"
            ErPres()
        End Try
    End Sub

    Private Sub PrintCumlaDoc()
        Try
            ErBnaam = "" : Fase = 0
            Dim RegelNr As Integer = 0

            ' Sets millimetres as the default unit. The positions below also carry explicit "mm"
            ' suffixes.
            CP.DefaultUnit = C1.C1Preview.UnitTypeEnum.Millimeter

            Fase = 5
            CP.DocumentInfo.Title = "Renvofen "
            CP.DocumentInfo.Subject = "Specificatie LIV"
            ' With no page scaling the A4 portrait layout prints at its actual size.
            Prev.PreviewPane.PrintOptions.PageScaling = C1.C1Preview.PageScalingEnum.None
            CP.PageLayout.PageSettings.Landscape = False
            CP.PageLayout.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4

            Fase = 7
            ' Fills Kop with header/footer data, which SetHeaderFooter then applies to CP together
            ' with the default report items.
            GetHeaderFooterGegevens(Kop, False)
            ReportFunctions.SetHeaderFooter(CP, reportItems, Kop, Nothing)

            ' TijdvakSpecs
            If WG(21).Substring(0, 1) <> "0" Then
                ' Only runs when the first character of WG(21) is not "0". It copies vla(0..12)
                ' into tijdVak(1..13), shifting the index up by one for all 13 entries.
                For I As Integer = 0 To 12              ' vanaf ultimo vorig jaar tm t/m huidig of kwartaal
                    tijdVak(I + 1) = vla(I)
                Next
            End If
            ' Order matters here. The header is placed at an absolute 20mm, the employee table
            ' section starts at 40mm, and every later object is positioned relative to the one
            ' before it.
            PrintCumlaKop()
            PrintCumlaTabelCumulatievenPerWerkn()
            Fase = 91
            ' The deviations table is added only when at least one deviation was counted.
            If VerzStatusTlr > 0 Then PrintTabelAfwijkingen()

            ' Generate has to come after every body object is added, or the missing objects do not
            ' appear in the preview or in any print or export.
            CP.Generate()

        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - PrintCumlaDoc"
            ErPres()
        End Try
    End Sub

    Private Sub PrintLegeHoogteMM(Milm As Integer)
        Try
            Dim footy As New C1.C1Preview.RenderText(CP)
            ' Adds an invisible text of one line, vbCr, placed Milm millimetres below the previous
            ' object, so that everything after it moves down by that gap plus one line.
            footy.Y = "prev.bottom + " + Milm.ToString() + "mm" : footy.X = "20mm" : footy.Text = vbCr : CP.Body.Children.Add(footy)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - PrintLegeHoogteMM"
            ErPres()
        End Try
    End Sub


#Region "PDF Kop Printen Menu"


    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' The button stays disabled with a wait cursor during printing, and the Finally
            ' restores both even when printing fails.
            Cursor = Cursors.WaitCursor : cmdPrint.Enabled = False : Refresh()
            CP.Print()
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - CmdPrint_Click"
            ErPres()
        Finally
            Cursor = Cursors.Default : cmdPrint.Enabled = True
        End Try
    End Sub

    Private Sub cmdSetup_Click(sender As Object, e As EventArgs) Handles cmdSetup.Click
        Try
            Cursor = Cursors.WaitCursor : cmdSetup.Enabled = False : Refresh()
            ' Shows the print dialog for CP, so the user can choose a printer and number of copies
            ' before printing.
            CP.PrintDialog()
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - CmdSetup_Click"
            ErPres()
        Finally
            Cursor = Cursors.Default : cmdSetup.Enabled = True
        End Try
    End Sub

    Private Sub cmdPDF_Click(sender As Object, e As EventArgs) Handles cmdPDF.Click
        Try
            Fase = 0
            ' Suggests a file name made of the employer number, "LIV" and the return period. For
            ' example, WgNr "12" and period "2024" give "12LIV2024.pdf".
            ErBnaam = WgNr + "LIV" + XmlAangTijdvak + ".pdf"
            Fase = 3
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.DefaultExt = "pdf"
            SaveFileDialog1.Filter = "(*.pdf)|*.pdf"
            SaveFileDialog1.FileName = ErBnaam
            Fase = 4
            ' Opens in the folder stored in WG(36) when that folder exists, and falls back to the
            ' root of C: otherwise.
            If IO.Directory.Exists(WG(36)) Then
                SaveFileDialog1.InitialDirectory = WG(36)
            Else
                SaveFileDialog1.InitialDirectory = "C:\"
            End If
            Fase = 5
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Fase = 7
                ErBnaam = SaveFileDialog1.FileName()
                Fase = 9
                ' Exports only after OK is chosen. On cancel nothing is written.
                CP.Export(ErBnaam)
            End If
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - CmdPDF_Click"
            ErPres()
        End Try
    End Sub

#End Region

    Private Sub FrmPrLA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Settings are written for the user only when the application as a whole is quitting,
            ' not when just this form closes.
            If quitingApplication Then instellingen.WriteFile(gebruiker)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - FormClosed"
            ErPres()
        End Try
    End Sub

    Private Sub cmdEmail_Click(sender As Object, e As EventArgs) Handles cmdEmail.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim listMail As New List(Of objMailGegevens)
            Dim objMail As New objMailGegevens

            Fase = 10
            ' pdf aanmaken
            Dim pdfNaam As String = Pad & WgNr & "\LMail" & WgNr & "LIV.pdf"
            CP.Export(pdfNaam, True)

            objMail.Email = WG(10)             ' email adres
            objMail.Onderwerp = "LIV "
            ' Lower-casing the subject "LIV " gives the body text "Bijgaand uw liv ".
            objMail.BodyTekst = "Bijgaand uw " & objMail.Onderwerp.ToLower
            objMail.listAttachments.Add(pdfNaam)
            objMail.CheckBijlages()
            listMail.Add(objMail)
            ' The mail details are written to a file under the user's login name before the mail
            ' program is started with that same login name as its argument.
            objMail.WriteFile(listMail, objMailGegevens.eOptie.pdf, gebruiker.loginNaam)
            Fase = 30
            ErBnaam = Pad & "LogiMail.exe"
            ' Starts the mail program found in Pad. The form does not wait for it to finish.
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "Specificatie LIV-frm_6PrLA-cmd_Email_Click"
            ErPres()
        End Try
    End Sub

    Private Sub PrintCumlaKop()
        Try
            ErBnaam = "" : Fase = 0
            Dim koptext As New RenderText(CP)
            ' Employer name and report title are placed at a fixed 20mm from the top of the body,
            ' as the first two lines.
            With koptext : .Y = "20mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = True : .Text = "Werkgever " & WgNaam : End With : CP.Body.Children.Add(koptext)
            Dim wat As New RenderText(CP)
            With wat : .Y = "prev.bottom + 2mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = True : .Text = "LKV en LIV opstelling subsidie via de gemaakte loonaangiften." : End With : CP.Body.Children.Add(wat)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - PrintCumLaKop"
            ErPres()
        End Try
    End Sub

    Private Sub PrintCumlaTabelCumulatievenPerWerkn()
        Try : ErBnaam = "" : Fase = 10
            Dim KopTotaal As Integer, RijTotaal As Integer, TT As Double
            Dim Uren As Double, Extra As Double, Extra1 As Double, SubsTot As Double
            Dim Info As New C1.C1Preview.RenderText(CP)
            ' The legend begins at a fixed 40mm, and every following line is stacked 1mm or 3mm
            ' under the previous one.
            With Info : .Y = "40mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Deze specificatie is alleen zinvol als u alle loonaangiften gemaakt heeft." : End With
            CP.Body.Children.Add(Info)

            Dim ha As New C1.C1Preview.RenderText(CP)
            With ha : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Uren komen uit de loonaangiften en kunnen door afronding (behoorlijk) afwijken van de loonstaat." : End With
            CP.Body.Children.Add(ha)

            Fase = 20
            Dim Info03 As New C1.C1Preview.RenderText(CP)
            With Info03 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Meerdere dienstverbanden worden samengeteld. Zie kolom IKV (= aantal inkomstenverhoudingen)." : End With
            CP.Body.Children.Add(Info03)
            Fase = 25
            Dim ii As New C1.C1Preview.RenderText(CP)
            With ii : .Y = "prev.bottom + 3mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False
                .Text = "LIV (Lage InkomensVoordeel):"
            End With
            CP.Body.Children.Add(ii)
            Fase = 30 ' grenzen mooi laten zijn
            Dim Info04 As New C1.C1Preview.RenderText(CP)
            ' Shows the shared LIV bounds (GrensHoogOnder, GrensHoogBoven), the hourly rate
            ' SubsHoog and the cap MaxHoog, which are the same values the calculation below uses.
            With Info04 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "LIV: Uurloongrenzen " & Mooigetal(GrensHoogOnder) & " t/m " & Mooigetal(GrensHoogBoven) & " = " & Mooigetal(SubsHoog) & " Max " & Mooigetal(MaxHoog) & "." : End With
            CP.Body.Children.Add(Info04)

            Fase = 40
            Dim Info05 As New C1.C1Preview.RenderText(CP)
            With Info05 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Minimaal " & Jaaruren.ToString & " uren. Uren kolom AOW zijn na AOW gerechtigde leeftijd." : End With
            CP.Body.Children.Add(Info05)
            Fase = 50
            Dim Inf05 As New C1.C1Preview.RenderText(CP)
            With Inf05 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Aow in loop van het jaar: dan tellen uren hele jaar maar subsidie alleen over niet-aow uren." : End With
            CP.Body.Children.Add(Inf05)

            Fase = 55
            Dim iii As New C1.C1Preview.RenderText(CP)
            With iii : .Y = "prev.bottom + 3mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False
                .Text = "LKV (LoonKostenVoordeel):"
            End With
            CP.Body.Children.Add(iii)
            Fase = 60
            Dim Info06 As New C1.C1Preview.RenderText(CP)
            With Info06 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "LKVO=Oudere LKVA=Arbeidsgehandicapte LKVH=Herplaatst: Subs per uur " & Mooigetal(AP(120)) & " Max " & Mooigetal(AP(121)) & "." : End With
            CP.Body.Children.Add(Info06)
            Fase = 70
            Dim Info07 As New C1.C1Preview.RenderText(CP)
            With Info07 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "LKVD=Doelgroep: Subs per uur " & Mooigetal(AP(124)) & " Max " & Mooigetal(AP(125)) & "." : End With
            CP.Body.Children.Add(Info07)

            Fase = 80
            Dim pa As New C1.C1Preview.RenderText(CP)
            With pa : .Y = "prev.bottom + 3mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Jeugd LIV:" : End With
            CP.Body.Children.Add(pa)
            Fase = 84
            Dim Inf033 As New C1.C1Preview.RenderText(CP)
            With Inf033 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Leeftijd op 31 december vorig jaar: zie kolom Lft VJ." : End With
            CP.Body.Children.Add(Inf033)

            Fase = 86

            Fase = 88
            Dim Pax As New C1.C1Preview.RenderText(CP)
            ' AP(135) to AP(138) are the lower bound, upper bound, hourly rate and cap for age 20.
            ' The same four-value pattern is used at 140–143 for age 19 and at 145–148 for age 18,
            ' matching the table calculation.
            With Pax : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "20 jaar uurloongrenzen: " & Mooigetal(AP(135)) & " t/m " & Mooigetal(AP(136)) & ". Subsidie/uur " & Mooigetal(AP(137)) & ". Max " & Mooigetal(AP(138)) & "." : End With
            CP.Body.Children.Add(Pax)
            Fase = 90
            Dim Pax209 As New C1.C1Preview.RenderText(CP)
            With Pax209 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "19 jaar uurloongrenzen: " & Mooigetal(AP(140)) & " t/m " & Mooigetal(AP(141)) & ". Subsidie/uur " & Mooigetal(AP(142)) & ". Max " & Mooigetal(AP(143)) & "." : End With
            CP.Body.Children.Add(Pax209)

            Fase = 86
            Dim Pax2 As New C1.C1Preview.RenderText(CP)
            With Pax2 : .Y = "prev.bottom + 1mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "18 jaar uurloongrenzen: " & Mooigetal(AP(145)) & " t/m " & Mooigetal(AP(146)) & ". Subsidie/uur " & Mooigetal(AP(147)) & ". Max " & Mooigetal(AP(148)) & "." : End With
            CP.Body.Children.Add(Pax2)


            Fase = 170
            Dim Infou As New C1.C1Preview.RenderText(CP)
            With Infou : .Y = "prev.bottom + 3mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .X = "20mm" : .Style.FontBold = False : .Text = "Deze bedragen worden door LogiSal niet in een journaal verwerkt. " : End With
            CP.Body.Children.Add(Infou)

            Fase = 190 ' Tabel per werknemer (met gelijkblijven grenzen)
            Dim Tbl As New C1.C1Preview.RenderTable(CP)
            Dim NometenMax As Integer = 1
            Dim TabelBreedte As Integer = 14 ' agh 16 , inh uren spaak
            ' Welke werknemers moeten worden geprint
            For A As Integer = 1 To 9999
                If EmpsDone(A) = True Then RijTotaal += 1   ' minder tel
            Next
            ' For example, 3 marked employees give NometenMax = 4. Rows 0..4 then hold the header,
            ' employees in rows 1–3 and the total in row 4.
            NometenMax += RijTotaal
            RijTotaal = 0

            Fase = 91 ' Totaal per Nomaal
            ' VB array bounds are inclusive, so this gives rows 0..NometenMax and columns 0..14.
            Dim Nomt(NometenMax, TabelBreedte) As String
            Fase = 92 ' invullen kop
            Nomt(0, 0) = "Naam"
            Nomt(0, 1) = "Lft VJ"
            Nomt(0, 2) = "ikv"
            Nomt(0, 3) = "SV-loon"
            Nomt(0, 4) = "Uren"
            Nomt(0, 5) = "Uren AOW"
            Nomt(0, 6) = "Gem Uurl"
            Nomt(0, 7) = "uren LKVO"
            Nomt(0, 8) = "uren LKVA"
            Nomt(0, 9) = "uren LKVD"
            Nomt(0, 10) = "uren LKVH"
            Nomt(0, 11) = "Subs uur"
            Nomt(0, 12) = "Subs tot"
            Nomt(0, 13) = "Jeugd Liv uur"
            Nomt(0, 14) = "Jeugd Liv subs"

            Fase = 172
            TT = 0
            For W As Integer = 1 To 9999
                If EmpsDone(W) = True Then

                    RijTotaal += 1
                    ' Finds the display name whose EmpDex value equals employee number W. If none
                    ' matches, the name stays empty.
                    Oude = "" : For E As Integer = 1 To EmpLaatste
                        If ConvertToInt32(EmpDex(E)) = W Then
                            ' Names longer than 33 characters are cut to their first 32.
                            Oude = Naamdex(E).Trim : If Oude.Length > 33 Then Oude = Oude.Substring(0, 32)
                            Exit For
                        End If
                    Next
                    Fase = 173

                    Nomt(RijTotaal, 0) = Oude                              ' Naam
                    Nomt(RijTotaal, 1) = FormatNumber(Jlft(W), 0, False, False, False, 0)          ' lft vorig jaar
                    Nomt(RijTotaal, 2) = FormatNumber(AantIKV(W), 0, False, False, False, 0)       ' ikv
                    Nomt(RijTotaal, 3) = FormatNumber(LnSV(1, W, 0), 2, False, False, False, 0)    ' loon
                    Nomt(RijTotaal, 4) = FormatNumber(AantVerlUGew(1, W, 0), 0, False, False, False, 0) ' gemiddelde uren
                    Nomt(RijTotaal, 5) = FormatNumber(AantVerlUAow(1, W, 0), 0, False, False, False, 0) ' gemiddelde uren
                    ' Index 14 of the LKV hour arrays is the value shown and used for each LKV
                    ' category.
                    Nomt(RijTotaal, 7) = FormatNumber(UrenLkvOud(W, 14), 0, False, False, False, 0) ' LKV UREN
                    Nomt(RijTotaal, 8) = FormatNumber(UrenLkvAgh(W, 14), 0, False, False, False, 0) ' LKV UREN
                    Nomt(RijTotaal, 9) = FormatNumber(UrenLkvDgr(W, 14), 0, False, False, False, 0) ' LKV UREN
                    Nomt(RijTotaal, 10) = FormatNumber(UrenLkvHer(W, 14), 0, False, False, False, 0) ' LKV UREN
                    Uren = 0
                    ' Average hourly wage is SV wage divided by regular plus AOW hours, rounded to
                    ' 2 decimals, for example 30000 / 2000 = 15.00. The guard keeps Uren at 0 when
                    ' either wage or hours are missing, so there is no division by zero.
                    If LnSV(1, W, 0) > 0 And (AantVerlUGew(1, W, 0) + AantVerlUAow(1, W, 0)) > 0 Then
                        Fase = 762
                        Uren = AfrondXDec(LnSV(1, W, 0) / (AantVerlUGew(1, W, 0) + AantVerlUAow(1, W, 0)), 2) ' gem uurloon
                    End If
                    Nomt(RijTotaal, 6) = FormatNumber(Uren, 2, False, False, False, 0)             ' gemiddeld uurloon
                    Extra = 0 : Extra1 = 0
                    ' subsidieberekening hoog
                    If AantVerlUGew(1, W, 0) + AantVerlUAow(1, W, 0) >= Jaaruren Then
                        ' LIV needs total hours at or above Jaaruren and an average wage inside
                        ' the bounds. The amount counts only the non-AOW hours, for example 1800
                        ' hours at a rate of 0.50 gives 900, capped at MaxHoog. A wage outside the
                        ' bounds gives 0.
                        If Uren >= GrensHoogOnder And Uren <= GrensHoogBoven Then
                            Extra = SubsHoog
                            Getal = AantVerlUGew(1, W, 0) * SubsHoog : If Getal > MaxHoog Then Getal = MaxHoog
                        Else
                            Getal = 0
                        End If
                        Extra1 = Getal
                    End If

                    If W = 9 Then Fase = 123
                    ' lft 17-21 jaar
                    Dim ExtraAOW As Double = 0, ExtraAJ As Double = 0
                    ' Youth LIV applies only when the age is exactly 18, 19 or 20. Each age uses
                    ' its own bounds, rate and cap, and ExtraAJ keeps the hourly rate for column
                    ' 13.
                    If Jlft(W) = 20 Then
                        If Uren >= AP(135) And Uren <= AP(136) Then
                            ExtraAOW = AantVerlUGew(1, W, 0) * AP(137)
                            ExtraAJ = AP(137)
                            If ExtraAOW > AP(138) Then ExtraAOW = AP(138)
                        End If
                    ElseIf Jlft(W) = 19 Then
                        If Uren >= AP(140) And Uren <= AP(141) Then
                            ExtraAOW = AantVerlUGew(1, W, 0) * AP(142)
                            ExtraAJ = AP(142)
                            If ExtraAOW > AP(143) Then ExtraAOW = AP(143)
                        End If
                    ElseIf Jlft(W) = 18 Then
                        If Uren >= AP(145) And Uren <= AP(146) Then
                            ExtraAOW = AantVerlUGew(1, W, 0) * AP(147)
                            ExtraAJ = AP(147)
                            If ExtraAOW > AP(148) Then ExtraAOW = AP(148)
                        End If
                    End If
                    ' Youth LIV is added only to the grand total TT, not to SubsTot, so the total
                    ' row includes it while the per-employee subsidy column does not.
                    If ExtraAOW <> 0 Then
                        Nomt(RijTotaal, 14) = FormatNumber(ExtraAOW, 2, False, False, False, 0)
                        Nomt(RijTotaal, 13) = FormatNumber(ExtraAJ, 2, False, False, False, 0)
                        TT = TT + ExtraAOW
                    End If

                    ' These are single-line Ifs, so the cap is applied only when the category has
                    ' hours. An amount is computed as hours times rate, rounded, for example 100
                    ' hours at a rate of 2.00 gives 200.00, and then capped.
                    If UrenLkvOud(W, 14) > 0 Then SubsLkvOud = AfrondXDec(UrenLkvOud(W, 14) * AP(120), 2) : If SubsLkvOud > AP(121) Then SubsLkvOud = AP(121)
                    If UrenLkvAgh(W, 14) > 0 Then SubsLkvAgh = AfrondXDec(UrenLkvAgh(W, 14) * AP(122), 2) : If SubsLkvAgh > AP(123) Then SubsLkvAgh = AP(123)
                    If UrenLkvHer(W, 14) > 0 Then SubsLkvHer = AfrondXDec(UrenLkvHer(W, 14) * AP(126), 2) : If SubsLkvHer > AP(127) Then SubsLkvHer = AP(127)
                    If UrenLkvDgr(W, 14) > 0 Then SubsLkvDgr = AfrondXDec(UrenLkvDgr(W, 14) * AP(124), 2) : If SubsLkvDgr > AP(125) Then SubsLkvDgr = AP(125)

                    If EN = 3 Then Fase = 123

                    ' SubsTot ends up as the largest of LIV and the four LKV amounts, not their
                    ' sum. Each single-line If sets both the amount and its hourly rate in Extra,
                    ' and on a tie LKVO wins over LIV because of the >=.
                    SubsTot = Extra1 : If SubsLkvOud >= SubsTot Then SubsTot = SubsLkvOud : Extra = AP(120)
                    If SubsLkvDgr > SubsTot Then Extra = AP(124) : SubsTot = SubsLkvDgr
                    If SubsLkvAgh > SubsTot Then SubsTot = SubsLkvAgh : Extra = AP(122)
                    If SubsLkvHer > SubsTot Then Extra = AP(126) : SubsTot = SubsLkvHer
                    Nomt(RijTotaal, 12) = FormatNumber(SubsTot, 2, False, False, False, 0) : TT += SubsTot
                    ' The rate column stays empty when no subsidy applies, even though Extra may
                    ' still hold the LKVO rate from the tie rule above.
                    If SubsTot = 0 Then
                        Nomt(RijTotaal, 11) = ""
                    Else
                        Nomt(RijTotaal, 11) = Mooigetal(Extra)
                    End If
                    ' The LKV amounts are shared fields, so they must be cleared here. Otherwise
                    ' an employee with no hours in a category would carry over the previous
                    ' employee's amount.
                    SubsLkvHer = 0 : SubsLkvOud = 0 : SubsLkvDgr = 0 : SubsLkvAgh = 0
                End If
            Next

            ' The total row comes right after the last employee row, which equals NometenMax.
            RijTotaal += 1
            Nomt(RijTotaal, 12) = FormatNumber(TT, 2, False, False, False, 0)
            Nomt(RijTotaal, 0) = "Totaal alle subsidies dus incl jeugdliv"

            With Tbl
                ' The page break after the table sends anything added later, such as the
                ' deviations table, to a new page.
                .BreakAfter = BreakEnum.Page : .X = "20mm" : .Y = "prev.bottom + 10mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .Style.TextAlignVert = AlignVertEnum.Center : .Style.TextAlignHorz = AlignHorzEnum.Right
                ' kopregels een paar kleuren
                If Mid(WG(40), 17, 1) <> "1" Then
                    ' The header row is shaded grey unless character 17 of WG(40) is "1". Mid is
                    ' 1-based.
                    .Rows(0).Style.BackColor = Color.LightGray
                End If
                .Width = Unit.Auto
                ' The widths add up to 174mm (30+5+5+16, nine columns at 10mm and two at 14mm),
                ' which fits A4 portrait after the 20mm left offset.
                .Cols(0).Width = "30mm"
                .Cols(1).Width = "5mm"
                .Cols(2).Width = "5mm"
                .Cols(3).Width = "16mm"
                For A As Integer = 4 To 14
                    .Cols(A).Width = "10mm"
                Next
                .Cols(12).Width = "14mm"
                .Cols(14).Width = "14mm"
                .CellStyle.Padding.All = "1mm"
                .RowSizingMode = TableSizingModeEnum.GrowOnly ' dit geeft een rare afronding
                .Cols(0).Style.TextAlignHorz = AlignHorzEnum.Left
                .Style.GridLines.All = New LineDef("0.5pt", Color.Gray)
                ' Copies the array into the table cell by cell, reusing RijTotaal as the row
                ' index. Cells left unset, such as the youth LIV columns for other ages, stay
                ' blank.
                For RijTotaal = 0 To NometenMax
                    For KopTotaal = 0 To TabelBreedte
                        .Cells(RijTotaal, KopTotaal).Text = Nomt(RijTotaal, KopTotaal)
                    Next
                Next
            End With

            CP.Body.Children.Add(Tbl)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - Sub PrintCumlaTabelCumulatievenPerWerkn" : ErPres()
        End Try
    End Sub

    Private Sub PrintTabelAfwijkingen()
        Try
            Dim KopTotaal As Integer, RijTotaal As Integer
            Fase = 20
            Dim Info1 As New C1.C1Preview.RenderText(CP) : Info1.Y = "prev.bottom + 20mm" : Info1.Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : Info1.X = "20mm" : Info1.Style.FontBold = False : Info1.Text = "Controleer hierop: Boekingen uit LA waarbij ZW uit staat en 1 van de andere werknemersverzekeringen AAN staat." : CP.Body.Children.Add(Info1)
            Dim Tbl As New C1.C1Preview.RenderTable(CP)

            ' One header row plus VerzStatusTlr data rows, with three columns (0..2).
            Dim TabelBreedte As Integer = 2, Rijen As Integer = VerzStatusTlr
            Dim Nomt(Rijen, TabelBreedte) As String
            RijTotaal = 0

            Fase = 91 : Nomt(0, 0) = "WnNr" : Nomt(0, 2) = "Inzake Periode" : Nomt(0, 1) = "Aangiftetijdvak"
            Fase = 76 ' invullen matrix
            For TijdIdx As Integer = 1 To VerzStatusTlr
                ' Columns 1 and 2 take VerzStatusFout indices 2 and 1 in that swapped order, so
                ' that the period of the return appears under "Aangiftetijdvak" and the period it
                ' concerns under "Inzake Periode".
                Nomt(TijdIdx, 0) = VerzStatusFout(TijdIdx, 0) : Nomt(TijdIdx, 1) = VerzStatusFout(TijdIdx, 2) : Nomt(TijdIdx, 2) = VerzStatusFout(TijdIdx, 1)
            Next
            With Tbl : .BreakAfter = BreakEnum.Page : .X = "20mm" : .Y = "prev.bottom + 10mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F) : .Style.TextAlignVert = AlignVertEnum.Center : .Style.TextAlignHorz = AlignHorzEnum.Left
                ' Uses the same grey-header rule as the employee table, based on character 17 of
                ' WG(40).
                If Mid(WG(40), 17, 1) <> "1" Then .Rows(0).Style.BackColor = Color.LightGray
                .Width = Unit.Auto
                .Cols(0).Width = "20mm" : .Cols(1).Width = "20mm" : .Cols(2).Width = "20mm"
                .CellStyle.Padding.All = "1mm"
                .RowSizingMode = TableSizingModeEnum.GrowOnly ' dit geeft een rare afronding
                .Style.GridLines.All = New LineDef("0.5pt", Color.Gray)
                For RijTotaal = 0 To Rijen
                    For KopTotaal = 0 To TabelBreedte
                        .Cells(RijTotaal, KopTotaal).Text = Nomt(RijTotaal, KopTotaal)
                    Next
                Next
            End With
            CP.Body.Children.Add(Tbl)
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - Sub PrintTabelAfwijkingen" : ErPres()
        End Try
    End Sub

    Private Sub CmdEinde_Click(sender As Object, e As EventArgs) Handles CmdEinde.Click
        Try
            ' Closing through this button quits the whole application, which also sets up the
            ' settings write in FormClosed.
            QuitApplication()
        Catch ex As Exception
            ErModule = "Liv - FrmPrLiv - CmdEinde_Click"
            ErPres()
        End Try
    End Sub

#Region "MouseWheel Ctrl+"

    Private Sub Frm6PrLA_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Releasing Ctrl turns off wheel zooming again.
        If e.KeyCode = Keys.ControlKey Then CtrlIsIn = False
    End Sub

    Private Sub Frm6PrLA_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If CtrlIsIn Then
            ' Only zooms while Ctrl is held down. A negative delta, from scrolling towards the
            ' user, zooms out and any other value zooms in.
            If e.Delta < 0 Then Prev.PreviewPane.DoZoomOut() Else Prev.PreviewPane.DoZoomIn()
        End If
    End Sub

#End Region

    Private Sub SetToolTips()
        Try
            Dim tooltip As New ToolTip
            ' In VB a string compared with Nothing counts as empty, so the printer name appears in
            ' the tooltip only when it is non-empty and not "0".
            If instellingen.printerNaam <> Nothing And instellingen.printerNaam <> "0" Then
                tooltip.SetToolTip(cmdPrint, "Print naar " + instellingen.printerNaam)
            Else
                tooltip.SetToolTip(cmdPrint, "Print")
            End If
            tooltip.SetToolTip(cmdEmail, "Email naar derden ")
            tooltip.SetToolTip(cmdSetup, "Print na instellen keuze en aantallen ")
            tooltip.SetToolTip(cmdPDF, "Maak een pdf ")
            tooltip.SetToolTip(CmdEinde, "Sluit deze module ")
        Catch ex As Exception
            ErModule = "LA(dn) - Frm6PrLa - SetToolTips"
            ErPres()
        End Try
    End Sub

End Class
