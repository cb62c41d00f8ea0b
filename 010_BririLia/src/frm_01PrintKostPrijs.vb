' Previews, prints, exports to PDF and emails a set of cost-price specifications. The caller hands
' over the booking text and the list through the two write-only properties before the form loads.
' Load colours the buttons from a settings string, PrintActions renders every specification into
' one C1PrintDocument, and the preview shows that document; the print, PDF and email buttons all
' reuse it. When a slip ID of eight or more characters is pending, closing removes that booking's
' block from the employee's SL file and marks the application as quitting; otherwise it reshows
' the form named in VanForm. Each handler resets Fase and ErBnaam, moves Fase along as a progress
' marker, and on an exception sets ErModule and calls ErPres.
Imports SelnoDor

Public Class frm_01PrintKostPrijs
    ''' <summary>
    ''' SelnoDor helper that sets the preview buttons, margins, header and footer, and adds page
    ''' breaks to the report.
    ''' </summary>
    Private reportFunctions As New SelnoDor.ReportFunctions
    ''' <summary>
    ''' The one document that PrintActions fills during Load; printing, the print dialog, PDF export
    ''' and mailing all reuse it, and nothing in this form rebuilds it afterwards.
    ''' </summary>
    Private report As New C1.C1Preview.C1PrintDocument
    ''' <summary>
    ''' Must be set through SetkostPrijsSpecificatie before Load, because PrintActions iterates it
    ''' and the PDF and email handlers branch on its Count.
    ''' </summary>
    Private kostPrijsSpecificaties As List(Of objSalarisSpecificatie)
    ''' <summary>
    ''' Text that DeleteLaatsteBoeking looks for on a STARTSLIP line to find the block to remove.
    ''' </summary>
    Private boekingToPrint As String
    Private ErIsZvwLaag As Boolean
    Private TweedeKeerDoc As Boolean
    Private ErZijnErMeer As Boolean
    ''' <summary>
    ''' Vertical counter: set to 50 before each specification is printed and reset to 0 after the
    ''' breaks that follow it; PrintActions derives the number of breaks from it.
    ''' </summary>
    Private MMteller As Integer
    ''' <summary>
    ''' True while Control is held. KeyDown sets it and KeyUp clears it, and only while it is set
    ''' does the mouse wheel zoom the preview.
    ''' </summary>
    Private CtrlIsIn As Boolean

    WriteOnly Property SetBoekingToPrint() As String
        Set(ByVal value As String)
            boekingToPrint = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only setter; the list is read only when Load runs PrintActions, so it has to be
    ''' assigned before the form is shown.
    ''' </summary>
    WriteOnly Property SetkostPrijsSpecificatie() As List(Of objSalarisSpecificatie)
        Set(ByVal value As List(Of objSalarisSpecificatie))
            kostPrijsSpecificaties = value
        End Set
    End Property

    Private Sub frm_PrintKostPrijs_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            printVerschillendeWerkGevers = False

            Dim test As String
            ' When multiUser equals "199959" the pending slip ID comes from the user record,
            ' otherwise from the settings; both stores are cleared below when removal happens.
            If instellingen.multiUser = "199959" Then
                test = gebruiker.slipIdPrinten
            Else
                test = instellingen.SlipIDPrinten
            End If
            ' In VB, comparing a String with Nothing treats Nothing and "" alike, so an empty or
            ' missing ID skips this block. Only an ID of eight or more characters removes the last
            ' booking, clears both ID stores and sets quitingApplication, so no earlier form is
            ' reshown.
            If test <> Nothing AndAlso test.Length >= 8 Then
                DeleteLaatsteBoeking()
                instellingen.SlipIDPrinten = ""
                gebruiker.slipIdPrinten = ""
                quitingApplication = True
            End If

            SetReportPosition(Me)

            ' Any VanForm value other than the three checked here leaves no form made visible.
            If quitingApplication = False Then
                If VanForm = "Keuze" Then
                    frm_01Keuze.Visible = True
                ElseIf VanForm = "Datum" Then
                    frm_01Datum.Visible = True
                ElseIf VanForm = "WerkGeverOpties" Then
                    frm_01WerkgeverOpties.Visible = True
                End If
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-frm_PrintKostPrijs_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_PrintKostPrijs_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 0 : ErBnaam = ""
            ' Enter is turned into a Tab so that it moves focus to the next control; Handled stops
            ' the original key from being processed as well.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/printen")
                e.Handled = True
            ElseIf e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = True
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageDown Then
                ' PageDown and PageUp repeat the pane's single scroll step 113 times to move by a
                ' larger block.
                For I = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollDown()
                Next
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageUp Then
                For I = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollUp()
                Next
                e.Handled = True
            ElseIf e.KeyCode = Keys.Add Then
                cpp_PrintPreview.PreviewPane.DoZoomIn()
            ElseIf e.KeyCode = Keys.Subtract Then
                cpp_PrintPreview.PreviewPane.DoZoomOut()
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_PrintKostprijs_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_PrintKostPrijs_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = False
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_PrintKostprijs_KeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_PrintKostPrijs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            ' Title year: ditJaar first, then AP(33) when Val gives 0 (as it does for any
            ' non-numeric text), and blank when both give 0.
            Oude = ditJaar.ToString
            If Val(Oude) = 0 Then
                Oude = AP(33).ToString
            End If
            If Val(Oude) = 0 Then Oude = ""
            Me.Text = "Printen kostprijs " & Oude
            Me.Cursor = Cursors.WaitCursor
            'Kleuren
            Fase = 123
            Dim iPos, jPos, kleurnummer As Integer
            Dim zoekstring As String = instellingen.KnoppenHoofdmenu
            ' InStr is 1-based and Substring 0-based. With "/KNO255/", jPos is 4, the next "/" is
            ' found at 8, and Substring(4, 8-4-1) yields "255". A missing closing "/" gives a
            ' negative length, which throws, and ErPres then skips the rest of Load, including
            ' building the report.
            jPos = InStr(zoekstring, "/KNO") + 3
            iPos = InStr(jPos + 1, zoekstring, "/")
            kleurnummer = ConvertToInt32(zoekstring.Substring(jPos, iPos - jPos - 1))

            ' When the /KNO value equals 123456, the same parse is repeated on the /PRI entry.
            If kleurnummer = 123456 Then
                jPos = InStr(zoekstring, "/PRI") + 3
                iPos = InStr(jPos + 1, zoekstring, "/")
                kleurnummer = ConvertToInt32(zoekstring.Substring(jPos, iPos - jPos - 1))
            End If
            ' FromOle reads the number as an OLE colour with red in the low byte, so "255" gives
            ' red; all six buttons get the same colour.
            cmd_Print.BackColor = ColorTranslator.FromOle(kleurnummer)
            cmd_Setup.BackColor = ColorTranslator.FromOle(kleurnummer)
            cmd_PDF.BackColor = ColorTranslator.FromOle(kleurnummer)
            cmd_Email.BackColor = ColorTranslator.FromOle(kleurnummer)
            cmd_Terug.BackColor = ColorTranslator.FromOle(kleurnummer)
            cmd_Einde.BackColor = ColorTranslator.FromOle(kleurnummer)

            'de form
            Fase = 129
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
            ' GetReportPosition here pairs with the SetReportPosition call in FormClosing.
            GetReportPosition(Me)

            ' The report is filled before it is assigned to the preview, so the preview opens on
            ' the complete document.
            PrintActions()

            cpp_PrintPreview.Document = report
            cpp_PrintPreview.PreviewPane.Focus()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-frm_PrintKostPrijs_Load"
            ErPres()
        End Try
    End Sub

    Private Sub frm_PrintKostPrijs_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        Try
            If CtrlIsIn Then
                If e.Delta < 0 Then
                    cpp_PrintPreview.PreviewPane.DoZoomOut()
                Else
                    cpp_PrintPreview.PreviewPane.DoZoomIn()
                End If
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-frm_PrintKostPrijs_MouseWheel"
            ErPres()
        End Try
    End Sub

    Private Sub frm_PrintKostPrijs_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            ' Keeps the preview 60 pixels narrower and 100 pixels shorter than the form whenever
            ' the form is resized.
            cpp_PrintPreview.Width = Me.Width - 60
            cpp_PrintPreview.Height = Me.Height - 100
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-frm_PrintKostPrijs_Resize"
            ErPres()
        End Try
    End Sub

    Private Sub PrintActions()
        Try
            Fase = 0 : ErBnaam = ""
            report.DocumentInfo.Title = "LogiSal "
            report.DocumentInfo.Subject = "Prints  "
            cpp_PrintPreview.PreviewPane.PrintOptions.PageScaling = CType(1, C1.C1Preview.PageScalingEnum)
            report.PageLayout.PageSettings.Landscape = False
            report.PageLayout.PageSettings.PaperKind = Drawing.Printing.PaperKind.A4

            ' The default layout items returned by reportFunctions replace the new instance and
            ' drive the margins, header and footer for every page.
            Dim RepItem As New ReportLayOutItems
            RepItem = reportFunctions.GetReportDefaultItems()
            reportFunctions.SetReportMargins(report, RepItem)
            GetHeaderFooterGegevens(Kop, False)
            reportFunctions.SetHeaderFooter(report, RepItem, Kop, Nothing)
            Dim firstPage As Boolean = True
            Dim spCount As Integer
            For Each spItem As objSalarisSpecificatie In kostPrijsSpecificaties
                ' For multi-employer batches, each specification reloads its employer's master
                ' data, reservations and departments. It takes the layout code from the first
                ' three characters of WG(17): "115..." gives 115, while a shorter value, or a code
                ' outside 101–130 such as 200, falls back to 101.
                If printVerschillendeWerkGevers Then
                    WgNr = spItem.werkGeverNummer
                    LeesWgStam()
                    LeesReserveringen(WgNr)
                    LeesWgAfd()
                    If WG(17).Length >= 3 Then
                        instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                    Else
                        instellingen.layOutCode = 101
                    End If
                    If instellingen.layOutCode < 101 Or instellingen.layOutCode > 130 Then instellingen.layOutCode = 101
                    GetLayout(instellingen.layOutCode)
                End If

                spCount += 1

                ' A page break comes before every specification except the first, so the document
                ' does not start with an empty page.
                If Not firstPage Then
                    reportFunctions.AddPageBreak(report, False)
                Else
                    firstPage = False
                End If

                PrintBasisGegevensKostPrijs(report, RepItem, spItem)

                ' The counter starts at 50 before PrintKostPrijsGegevens, which receives spCount
                ' as the running number.
                MMteller = 50
                PrintKostPrijsGegevens(report, RepItem, spItem, spCount)

                ' After every specification except the last, MMteller/297 plus one break elements
                ' are appended. With MMteller still at 50 the quotient is about 0.17, and when
                ' ConvertToInt32 turns that into 0, one break is added.
                If spCount < kostPrijsSpecificaties.Count Then
                    Dim test As Double
                    Fase = 44
                    test = ConvertToInt32(MMteller / 297) + 1
                    For h = 1 To test
                        PrintPageBreakAfter()
                    Next
                    MMteller = 0
                End If
            Next

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - PrintActions"
            ErPres()
        End Try
    End Sub

    Private Sub PrintPageBreakAfter()
        ' Appends an empty RenderText with BreakAfter set to the report body; PrintActions calls
        ' this in a loop between specifications.
        Dim BreakString As New C1.C1Preview.RenderText
        Try
            BreakString.BreakAfter = 1
            report.Body.Children.Add(BreakString)
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - PrintPageBreakAfter"
            ErPres()
        End Try
    End Sub

    Private Sub PrintPageBreakVoor()
        ' Same as PrintPageBreakAfter, but the break setting goes on BreakBefore of the empty
        ' element.
        Dim BreakString As New C1.C1Preview.RenderText
        Try
            BreakString.BreakBefore = 1
            report.Body.Children.Add(BreakString)
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - PrintPageBreakVoor"
            ErPres()
        End Try
    End Sub

    Private Sub DeleteLaatsteBoeking()
        'bedoeld om de laatste betaling te verwijderen,
        'indien er mee afgesloten is dan verdwijnt de print uit het tijdelijke sl-bestand!
        Try
            Fase = 0 : ErBnaam = ""
            Dim teVerwijderenRegels As New List(Of String)
            Dim startPositie As Integer = 0
            Dim eindePositie As Integer = 0

            Dim bestandsNaam As String = ""
            ' The path is built from the shared Pad, WgNr and EmpNr values; a missing file makes
            ' ReadAllLines throw, which ErPres reports, and nothing is written.
            bestandsNaam = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
            ErBnaam = bestandsNaam
            Dim allelienen As New List(Of String)(IO.File.ReadAllLines(bestandsNaam))

            For x = 0 To allelienen.Count - 1
                If Not allelienen(x).IndexOf("STARTSLIP") = -1 And Not allelienen(x).IndexOf(boekingToPrint) = -1 Then
                    startPositie = x
                    For y = x To allelienen.Count - 1
                        If allelienen(y).IndexOf("EINDESLIP") <> -1 Then
                            eindePositie = y + 1
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ' For an Integer, Nothing is 0, so the range is removed only when an end marker was
            ' found; the file is rewritten either way.
            If Not eindePositie = Nothing Then
                allelienen.RemoveRange(startPositie, eindePositie - startPositie)
            End If

            System.IO.File.WriteAllLines(bestandsNaam, allelienen.ToArray)

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - DeleteLaatsteBoeking"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim inputBox As New SelnoDor.InputBox
            Dim msg As String = ""
            Dim WhatToDo As String = ""
            Dim UitvoerString As String = ""
            Fase = 3

            '1 slip
            If kostPrijsSpecificaties.Count = 1 Then
                Fase = 11
                ' With one specification, the name comes from MaakNaamPdf and GeenWachtwoord is
                ' False with no password passed, so SaveEenPdf does a plain export.
                Dim pdfnaam As String = MaakNaamPdf(False)

                ' SaveEenPdf only sets Oude when nothing is saved, so Oude is cleared first. A
                ' leftover "Niets opgeslagen" would otherwise be read as nothing saved.
                Oude = ""
                SaveEenPdf(pdfnaam, False)
                ' ErBnaam now holds the path picked in the save dialog, because SaveEenPdf
                ' overwrites it.
                If Not Oude = "Niets opgeslagen" Then
                    msg = "Opgeslagen als " & ErBnaam
                Else
                    msg = Oude
                End If

            Else
                'meerdere slips   
                Fase = 15
                ' For several employers the user picks a folder starting at WG(36); a cancelled
                ' pick or a False result from SaveSalarisSpecificatieAsPdf leaves without showing
                ' any message.
                If printVerschillendeWerkGevers Then
                    Fase = 17
                    If SelectFolder("Pdf(s) opslaan in", UitvoerString, WG(36)) = False Then Exit Sub
                    If SaveSalarisSpecificatieAsPdf(False, kostPrijsSpecificaties, UitvoerString, report, True, False, False, False, "") = False Then Exit Sub
                    msg = "Pdf bestanden opgeslagen in '" & UitvoerString & "'"
                Else
                    Fase = 21
                    msg = "Maak uw keuze:" & Environment.NewLine & "1 = " & "Eén pdf zonder wachtwoord" & Environment.NewLine &
                        "2 = " & "Eén pdf met wachtwoord werkgever (mits ingevuld)" & Environment.NewLine &
                        "3 = " & "Per wn met wachtwoord werkgever (mits ingevuld)" & Environment.NewLine &
                        "4 = " & "Per wn met wachtwoord werknemer (mits ingevuld)" & Environment.NewLine &
                        "5 = " & "Per wn zonder wachtwoord"

                    ' The prompt repeats until one of "1" to "5" is entered; Cancel leaves the
                    ' handler without saving anything.
                    Do Until WhatToDo = "1" Or WhatToDo = "2" Or WhatToDo = "3" Or WhatToDo = "4" Or WhatToDo = "5"
                        Dim nieuwResult As DialogResult = inputBox.ShowDialog("Opslaan als PDF", msg, "1", WhatToDo, False, 0, 0)
                        If nieuwResult = Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    Loop

                    'nu weten we welke PDF gemaakt moet worden.
                    Dim bestandsnaam As String
                    Fase = 23
                    If WhatToDo = "1" Then
                        Fase = 25
                        bestandsnaam = WgNr & "Kostprijsspecificaties.pdf"

                        Oude = ""
                        ' Option 1 passes GeenWachtwoord True, so the combined document is
                        ' exported without a password.
                        SaveEenPdf(bestandsnaam, True)
                        If Not Oude = "Niets opgeslagen" Then
                            msg = "Opgeslagen als " & ErBnaam
                        Else
                            msg = Oude
                        End If
                    ElseIf WhatToDo = "2" Then
                        Fase = 2025
                        bestandsnaam = WgNr & "Kostprijsspecificaties.pdf"

                        'eerst basiscontrole
                        Oude = ""
                        Dim UsePassword As Boolean = False
                        Dim Pword As String = ""
                        Pword = WG(39)
                        ' WG(40) is padded so that Substring(39, 1), its 40th character, always
                        ' exists. When that character is "1", no dialog is shown, and the stored
                        ' WG(39) is used only if it is non-blank.
                        If WG(40).Length < 40 Then WG(40) &= Space(40)
                        If WG(40).Substring(39, 1) = "1" Then
                            If WG(39).Trim = "" Then
                                UsePassword = False
                            Else
                                UsePassword = True
                            End If
                        Else
                            Fase = 2030
                            ' Otherwise the dialog opens prefilled with WG(39). Its don't-ask
                            ' checkbox is written into position 40 of WG(40), and a changed
                            ' password is kept in WG(39) only when chkOpslaan is checked;
                            ' SchrijfWgStam runs once if either value changed.
                            Dim frmWwitem As New frm_PdfWachtwoord
                            Fase = 12
                            frmWwitem.txtWw.Text = WG(39).Trim
                            frmWwitem.ShowDialog()

                            'eerst bepalen of er iets veranderd is, dat moet worden opgeslagen:
                            Fase = 2040
                            Dim Opslaan As Boolean = False
                            Dim NvwCode As String = "0"
                            If frmWwitem.ChkNietVragen.Checked Then NvwCode = "1"
                            If Not WG(40).Substring(39, 1) = NvwCode Then
                                WG(40) = VervangDeelString(WG(40), 40, NvwCode)
                                Opslaan = True
                            End If

                            If Not frmWwitem.txtWw.Text.Trim = WG(39).Trim And frmWwitem.chkOpslaan.Checked Then
                                WG(39) = frmWwitem.txtWw.Text.Trim
                                Opslaan = True
                            End If
                            If Opslaan Then SchrijfWgStam()

                            ' A non-blank dialog entry protects this export even when it was not
                            ' saved to the employer record.
                            If Not frmWwitem.txtWw.Text.Trim = "" Then
                                Fase = 16
                                UsePassword = True
                                Pword = frmWwitem.txtWw.Text.Trim
                            End If
                        End If
                        Fase = 2060
                        ' NewPassword is the inverse of UsePassword and goes into SaveEenPdf as
                        ' GeenWachtwoord, so the file is protected only when UsePassword is True
                        ' and Pword is non-empty.
                        Dim NewPassword As Boolean = False
                        If UsePassword = False Then
                            NewPassword = True
                        Else
                            NewPassword = False
                        End If

                        Fase = 2070
                        SaveEenPdf(bestandsnaam, NewPassword, Pword)
                        If Not Oude = "Niets opgeslagen" Then
                            msg = "Opgeslagen als " & ErBnaam
                        Else
                            msg = Oude
                        End If
                    Else
                        ' Options 3 to 5 write files into a chosen folder. Option 5 passes
                        ' zonderWw True, option 3 passes the employer password WG(39), and option
                        ' 4 passes zonderWw False with an empty password, which is what separates
                        ' it from 5 in this call.
                        Dim zonderWw As Boolean = False
                        Dim wachtwoord As String = ""
                        If WhatToDo = "5" Then
                            zonderWw = True
                        ElseIf WhatToDo = "3" Then
                            wachtwoord = WG(39).Trim
                        End If

                        fbd_FolderPdf.SelectedPath = WG(36)
                        If fbd_FolderPdf.ShowDialog() = DialogResult.Cancel Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        ' A trailing backslash is appended to the selected folder before it is
                        ' handed on; Cancel above restores the cursor and leaves without a
                        ' message.
                        UitvoerString = fbd_FolderPdf.SelectedPath & "\"

                        If SaveSalarisSpecificatieAsPdf(False, kostPrijsSpecificaties, UitvoerString, report, True, False, False, zonderWw, wachtwoord) = False Then Exit Sub
                        msg = "Pdf bestanden opgeslagen in '" & UitvoerString & "'"
                    End If
                End If
            End If
            Fase = 33
            ' Every path that does not exit early ends here with the message built above.
            MessageBox.Show(msg, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostprijs - cmd_PDF_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' A password is applied only when ffWW is non-empty and GeenWachtwoord is False; otherwise
    ''' report.Export writes the file unprotected. On success, ErBnaam holds the chosen path, which
    ''' callers put in their message.
    ''' </summary>
    Private Sub SaveEenPdf(Voorstelnaam As String, Optional ByVal GeenWachtwoord As Boolean = False, Optional ByVal ffWW As String = "")
        Try
            Dim Opgeslagen As Boolean = False
            ErBnaam = Voorstelnaam
            Fase = 3
            sfd_SaveAs.AddExtension = True
            sfd_SaveAs.DefaultExt = "PDF"

            sfd_SaveAs.Filter = "(*.pdf)|*.pdf"
            sfd_SaveAs.FileName = ErBnaam

            Fase = 4
            ' The dialog opens in WG(36) when that folder exists, otherwise in C:\.
            If System.IO.Directory.Exists(WG(36)) Then
                sfd_SaveAs.InitialDirectory = WG(36)
            Else
                sfd_SaveAs.InitialDirectory = "C:\"
            End If

            Fase = 5

            Fase = 7
            If sfd_SaveAs.ShowDialog = DialogResult.OK Then
                Dim fNaam As String = sfd_SaveAs.FileName
                ErBnaam = fNaam
                If Not ffWW = "" And Not GeenWachtwoord Then
                    Fase = 8

                    ' Protected route: a PdfExporter from the C1 export providers receives the
                    ' same report, a user password, blocked content and annotation editing, and
                    ' allowed copying.
                    Dim pdf = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter(), C1.C1Preview.Export.PdfExporter)

                    pdf.Document = report

                    'set the user password
                    pdf.Security.UserPassword = ffWW
                    'permissions
                    pdf.Security.AllowEditContent = False
                    pdf.Security.AllowEditAnnotations = False
                    pdf.Security.AllowCopyContent = True

                    'this is needed to skip showing options dialog
                    pdf.ShowOptions = False

                    'export report to PDF
                    pdf.Export(fNaam)
                    Opgeslagen = True

                Else
                    Fase = 9
                    ' Unprotected route: the document exports itself to the chosen file.
                    report.Export(fNaam)
                    Opgeslagen = True
                End If
            Else
                Oude = "Niets opgeslagen"
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostprijs - SaveEenPdf"
            ErPres()
            ' Setting Oude after ErPres makes a failed export look like a cancelled one to the
            ' caller, so no "Opgeslagen als" message follows.
            Oude = "Niets opgeslagen"
        End Try
    End Sub

    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor

            ' The button stays disabled while report.Print runs, so repeated clicks are ignored;
            ' it is re-enabled on both the normal and the exception path.
            cmd_Print.Enabled = False

            report.Print()
            Me.Cursor = Cursors.Default
            cmd_Print.Enabled = True
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-cmd_Print_Click"
            ErPres()
            cmd_Print.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0 : ErBnaam = ""
            Me.Cursor = Cursors.WaitCursor
            cmd_Setup.Enabled = False

            ' Same guard as the print button, here around the printer-selection dialog.
            report.PrintDialog()
            cmd_Setup.Enabled = True
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-cmd_Print_Click"
            ErPres()
            cmd_Setup.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""

            ' quitingApplication is set before Me.Close so that FormClosing does not make the
            ' calling form visible again; the named screens are closed first.
            quitingApplication = True
            CloseForm("frm_01Datum")
            CloseForm("frm_01Keuze")
            CloseForm("frm_01WerkgeverOpties")
            CloseForm("frm_01EmployeeKies")
            Me.Close()

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim dr As DialogResult
            Dim inputBox As New SelnoDor.InputBox
            Dim Vraag As String = ""
            Dim WhatToDo As String = ""
            Dim tekst As String = ""

            If kostPrijsSpecificaties.Count = 1 Then
                ' The prompt repeats until the answer is "1", "2" or an address that CheckEmail
                ' accepts; VB's Or does not short-circuit, so CheckEmail is evaluated on every
                ' test.
                Do Until WhatToDo = "1" Or WhatToDo = "2" Or CheckEmail(WhatToDo, False)
                    Vraag = "Kostprijsspecificaties mailen naar:" & Environment.NewLine & "1 = Werknemer " & Emp(26).Trim & Environment.NewLine _
                               & "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine & "Kies 1 of 2 of voer een e-mailadres in."
                    dr = inputBox.ShowDialog(applicationTitle, Vraag, "1", WhatToDo, False, 0, 0)
                    If dr = Windows.Forms.DialogResult.Cancel Then Exit Sub
                Loop
                MailActiesEenPdf(False, report, WhatToDo, False)
            Else
                ' From the Datum screen, several specifications cannot be mailed; the handler
                ' stops here before LogiMail is started.
                If VanForm = "Datum" Then
                    MessageBox.Show("Het versturen van kostprijsspecificaties vanuit dit scherm is niet mogelijk.", "Kostprijsspecificaties e-mailen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                'Twee opties:
                '1KP meerdere WN, of KP Pdf's
                If printVerschillendeWerkNemers Then
                    Vraag = "kostprijsspecificatie(s) mailen naar:" & Environment.NewLine & "1 = Werknemer (per stuk)" & Environment.NewLine _
                                   & "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine & "Kies 1 of 2 of voer een e-mailadres in."
                Else
                    Vraag = "Kostprijsspecificatie(s) mailen naar:" & Environment.NewLine & "1 = Werknemer " & Emp(26).Trim & Environment.NewLine _
                                   & "2 = Werkgever " & WG(10).Trim & Environment.NewLine & Environment.NewLine & "Kies 1 of 2 of voer een e-mailadres in."
                End If

                Do Until WhatToDo = "1" Or WhatToDo = "2" Or CheckEmail(WhatToDo, False)
                    dr = inputBox.ShowDialog(applicationTitle, Vraag, "1", WhatToDo, False, 0, 0)
                    If dr = Windows.Forms.DialogResult.Cancel Then Exit Sub
                Loop
                ' Only option 1 sets tekst. Option 2 calls MailActiesEenPdf with True as its last
                ' argument, and a typed address calls it with False.
                If WhatToDo = "1" Then
                    MailActiesMeerdereWerkNemers(False, kostPrijsSpecificaties, report)
                    tekst = "SeriePrintenKostPrijs"
                ElseIf WhatToDo = "2" Then
                    MailActiesEenPdf(False, report, WhatToDo, True)
                Else
                    MailActiesEenPdf(False, report, WhatToDo, False)
                End If
            End If
            ' Trim drops the trailing space when tekst is empty, so the argument is then just the
            ' login name; otherwise LogiMail receives the login name followed by
            ' "SeriePrintenKostPrijs".
            tekst = (gebruiker.loginNaam & " " & tekst).Trim
            Fase = 40
            ' ErBnaam holds the program path so that a failed Process.Start is reported with it.
            ErBnaam = Pad & "LogiMail.exe"
            'Call the email application
            Process.Start(ErBnaam, tekst)

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - cmd_Email_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Because quitingApplication is not set here, FormClosing reshows the form from
            ' VanForm, unless a pending slip ID triggers the deletion.
            Me.Close()
        Catch ex As Exception
            ErModule = "PrintenSlips-frm_PrintKostPrijs-cmd_Terug_Click"
            ErPres()
        End Try
    End Sub

    Private Sub SetToolTips()
        Dim ToolTipBeschrijving As New ToolTip
        Try
            Fase = 0 : ErBnaam = ""
            'Labels
            If Not instellingen.printerNaam = Nothing And Not instellingen.printerNaam = "0" Then
                ToolTipBeschrijving.SetToolTip(cmd_Print, "Print naar " & instellingen.printerNaam)
            Else
                ToolTipBeschrijving.SetToolTip(cmd_Print, "Print")
            End If
            ToolTipBeschrijving.SetToolTip(cmd_Setup, "Printerkeuze en aantal")
            ToolTipBeschrijving.SetToolTip(cmd_PDF, "Maak pdf-bestand")
            ToolTipBeschrijving.SetToolTip(cmd_Email, "E-mail deze print als pdf-bijlage")
            ToolTipBeschrijving.SetToolTip(cmd_Terug, "Terug")
            ToolTipBeschrijving.SetToolTip(cmd_Einde, "Einde")

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintKostPrijs - SetToolTips"
            ErPres()
        End Try
    End Sub

    Private Sub frm_01PrintKostPrijs_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Exceptions here are swallowed without setting ErModule or calling ErPres.
            Me.BringToFront()
            cmd_Print.Focus()
        Catch ex As Exception
        End Try

    End Sub


End Class
