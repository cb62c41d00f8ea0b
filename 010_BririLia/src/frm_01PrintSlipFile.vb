' Builds one print document from a list of salary specifications, shows it in a preview control,
' and lets the user print it, save it as PDF, mail it or upload it. SetSalarisSpecificatie must be
' called before the form loads, because the Load handler runs PrintActions over that list.
' PrintActions sorts the list, loads a layout, and appends each specification's sections to the
' shared report. The print, setup, PDF, e-mail and ESS buttons all reuse that same report. Most
' state lives in shared globals such as instellingen, gebruiker, WG, Emp, SV and SL, and Fase and
' ErBnaam are set before steps as progress markers next to the ErModule and ErPres calls in each
' Catch.
Imports C1.C1Preview
Imports C1.C1Preview.RenderTable
Imports LogiSal.GeneralFunctions
Imports LogiSalStart01
Imports LogiSalStartGeneral

Public Class frm_01PrintSlipFile
    ''' <summary>
    ''' The single document that PrintActions fills. The preview control, printing, the print
    ''' dialog, the PDF exports, the mail actions and the ESS upload all work on this one instance.
    ''' </summary>
    Dim report As New C1PrintDocument
    ''' <summary>
    ''' Helper that sets header and footer, adds page breaks and frames, styles the preview buttons
    ''' and resizes the preview control in Resize.
    ''' </summary>
    Dim reportFuncties As New SelnoDor.ReportFunctions

    ''' <summary>
    ''' Supplied through SetSalarisSpecificatie. PrintActions replaces it with a sorted copy,
    ''' because SorteerPrintGegevens takes it ByRef. Its Count decides between the single and
    ''' multiple branches in the e-mail and ESS handlers.
    ''' </summary>
    Private salarisSpecificaties As List(Of objSalarisSpecificatie)

    Dim maand(12) As String
    ''' <summary>
    ''' True while a Ctrl key is held down. KeyDown sets it, KeyUp clears it, and MouseWheel reads
    ''' it to turn wheel movement into zooming.
    ''' </summary>
    Private CtrlIsIn As Boolean
    ''' <summary>
    ''' Full path the user picked in the SaveEenPdf17 dialog. cmd_PDF_Click reads it afterwards to
    ''' show where the file went.
    ''' </summary>
    Private PdfOpslagNaam As String

    ''' <summary>
    ''' Write-only input. It stores the caller's list reference as it is, and the form reads it only
    ''' from Load onwards.
    ''' </summary>
    Public WriteOnly Property SetSalarisSpecificatie() As List(Of objSalarisSpecificatie)
        Set(ByVal value As List(Of objSalarisSpecificatie))
            Me.salarisSpecificaties = value
        End Set
    End Property

    Private Sub frm_01PrintSlipFile_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub SetSchermInstellingen()
        ' de schermInstellingen
        ' voor al de wijzigingen uitvoeren eerst de hoogte en breedte
        Try
            Fase = 862  ' oude: 91
            ErBnaam = ""

            Dim regKey As Microsoft.Win32.RegistryKey
            Dim gbrSettings As Microsoft.Win32.RegistryKey
            gbrSettings = My.Computer.Registry.CurrentUser
            If Me.Visible = True And Me.WindowState <> FormWindowState.Minimized Then
                regKey = gbrSettings
                regKey = regKey.OpenSubKey("LogiSal2019", True)
                regKey = regKey.OpenSubKey("Settings", True)
                regKey.SetValue("WindowState", Me.WindowState.ToString)
                If Me.WindowState = FormWindowState.Normal Then
                    regKey.SetValue("Hoogte", Me.Height)
                    regKey.SetValue("Breedte", Me.Width)
                    regKey.SetValue("Top", Me.Top)
                    regKey.SetValue("Links", Me.Left)
                End If
            End If

            Dim gevonden As Integer = 0
            gevonden = InStr(instellingen.schermInstelling, "@H")
            Oude = instellingen.schermInstelling.Substring(0, gevonden - 1)
            Oude = Oude & "@H" & Me.Height.ToString
            Oude = Oude & "@B" & Me.Width.ToString & "@"
            instellingen.schermInstelling = Oude
            ' in de JaarInstellingen plaatsen in de database
            instellingen.WriteFile(gebruiker)
            If instellingen.multiUser = "199959" Then
                gebruiker.schermInstelling = instellingen.schermInstelling
                gebruiker.WriteFile(False)
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_PrintenSlipfile - SetSchermInstellingen"
            Err.Clear()
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' On close, the pending slip ID is cleared on the per-user object or on the general settings,
    ''' whichever the multiUser value selects. The form then either ends the application or shows
    ''' the form named in VanForm again. Handlers that set quitingApplication before calling Close
    ''' skip the return to the calling form.
    ''' </summary>
    Private Sub frm_01PrintSlipFile_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""

            ' verwijder de alternatieven
            Fase = 3
            ' The same multiUser comparison appears in cmdTerug_Click, cmd_Einde_Click and
            ' PrintActions, so the slip ID and layout code are read and cleared on the same
            ' object.
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = ""
            Else
                instellingen.SlipIDPrinten = ""
            End If

            Fase = 5
            ' de quitingApplication is gevuld als er layout is gewijzigd in frmPrintSlipFile
            If layOutFromWerkgever And quitingApplication = False Then
                QuitApplication()
                Exit Sub
            End If

            Fase = 7
            ' VanForm names the form that opened this one, and only the three listed values bring
            ' a form back. Any other value just closes this form.
            If quitingApplication = False Then
                If VanForm = "Keuze" Then
                    My.Forms.frm_01Keuze.Show()
                ElseIf VanForm = "Datum" Then
                    Application.OpenForms("frm_01Datum").Visible = True
                ElseIf VanForm = "WerkGeverOpties" Then
                    Application.OpenForms("frm_01WerkgeverOpties").Show()
                End If
            End If

        Catch ex As Exception
            ErModule = "PrintenSlips-frmPrintSlipfile-frm_01PrintSlipFile_FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Form-level key handling for the preview. Enter moves focus like Tab, F1 or F2 opens the
    ''' online help page, Ctrl arms wheel zoom, PageUp and PageDown scroll, and numeric plus and
    ''' minus zoom.
    ''' </summary>
    Private Sub frm_PrintSlipFile_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' make that it scrolls to next 
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                Exit Sub
            End If

            ' F1 and F2 are handled alike, and the handler exits so no other key branch runs.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.renvofen.nl/kennisbank/printen-logisal")
                Exit Sub
            End If

            ' e.Handled stops the Ctrl press from reaching the focused control. The flag stays set
            ' until KeyUp clears it.
            If e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = True
                e.Handled = True
                Exit Sub
            End If

            ' The pane scrolls one step per DoScrollDown, so the loop repeats it 113 times for a
            ' single key press. PageUp mirrors this with the same count.
            If e.KeyCode = Keys.PageDown Then
                Dim I As Integer
                For I = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollDown()
                Next
                e.Handled = True
                Exit Sub
            End If
            If e.KeyCode = Keys.PageUp Then
                Dim I As Integer
                For I = 1 To 113
                    cpp_PrintPreview.PreviewPane.DoScrollUp()
                Next
                e.Handled = True
                Exit Sub
            End If
            If e.KeyCode = Keys.Add Then
                cpp_PrintPreview.PreviewPane.DoZoomIn()
                Exit Sub
            End If
            If e.KeyCode = Keys.Subtract Then
                cpp_PrintPreview.PreviewPane.DoZoomOut()
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_PrintSlipFile_KeyDown"
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Clears the Ctrl flag so that later wheel movement scrolls again instead of zooming.
    ''' </summary>
    Private Sub frm_PrintSlipFile_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ControlKey Then
                CtrlIsIn = False
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_EmployeeKies - frm_PrintSlipFile_KeyUp"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report and prepares the form. In the VBLdoen mode it only builds the report and
    ''' runs the PDF export, without styling or binding the preview. Otherwise it sets the title and
    ''' button colours, whitens the preview panels, builds the report, binds it, and decides whether
    ''' the ESS button is enabled.
    ''' </summary>
    Private Sub frm_PrintSlipFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim LesOnderdeel As Boolean
            Fase = 0
            ErBnaam = ""
            ' Batch mode: the report is built and cmd_PDF_Click's VBLdoen branch exports it and
            ' may close the form, so everything after this point is skipped.
            If VBLdoen Then
                ' hier de pdf maken
                PrintActions()
                cmd_PDF_Click(sender, e)
                Exit Sub
            End If

            ' Geef aanduiding van gevraagd jaar in tab : instellingen
            Oude = DitJaar.ToString
            ' The title year comes from DitJaar, then falls back to AP(33). If both are zero or
            ' non-numeric, the title has no year.
            If Val(Oude) = 0 Then
                Oude = AP(33).ToString
            End If
            If Val(Oude) = 0 Then Oude = ""
            Me.Text = "LogiSal salarisspecificatie " & Oude

            Me.Cursor = Cursors.WaitCursor
            ' Both exit buttons stay disabled while the report is built, and the Catch block
            ' re-enables them so the form can still be left after an error.
            cmd_Terug.Enabled = False
            cmd_Einde.Enabled = False

            GebruikerNaarInstelling()

            Dim gevonden, StaBeneden As Integer
            Dim KnKleur As Integer
            Dim tmpStr As String

            ErBnaam = "KnopKleur " & instellingen.KnoppenHoofdmenu
            Fase = 123
            Fase = 124

            tmpStr = instellingen.KnoppenHoofdmenu
            ' KnoppenHoofdmenu holds segments such as "/KNO255/". InStr is 1-based and Substring
            ' is 0-based, so "/KNO" at 1 gives gevonden 4 (just past "KNO"), the next "/" at 8
            ' gives length 8-4-1 = 3, and Substring returns "255".
            gevonden = InStr(tmpStr, "/KNO") + 3
            StaBeneden = InStr(gevonden + 1, tmpStr, "/")
            KnKleur = ConvertToInt32(tmpStr.Substring(gevonden, StaBeneden - gevonden - 1))
            Fase = 125
            ' When the /KNO value equals 123456, the colour is read from the /PRI segment instead,
            ' using the same parsing.
            If KnKleur = 123456 Then
                gevonden = InStr(tmpStr, "/PRI") + 3
                StaBeneden = InStr(gevonden + 1, tmpStr, "/")
                KnKleur = ConvertToInt32(tmpStr.Substring(gevonden, StaBeneden - gevonden - 1))
            End If
            Fase = 126
            ' FromOle reads the stored integer as an OLE colour value, and every action button
            ' gets the same colour.
            cmd_Print.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_Setup.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_PDF.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_Ess.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_Email.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_Terug.BackColor = ColorTranslator.FromOle(KnKleur)
            cmd_Einde.BackColor = ColorTranslator.FromOle(KnKleur)

            Fase = 129
            Me.BackColor = Color.White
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
            ' Styles the preview toolbar buttons through the shared helper, after the panels have
            ' been set to white.
            reportFuncties.SetPreviewControlButtons(cpp_PrintPreview)

            ' Restores the form's stored position. cmd_Einde_Click stores it again with
            ' SetReportPosition.
            GetReportPosition(Me)

            ' When AlleenZonderEmail is set, mailing is turned off for this run.
            If AlleenZonderEmail Then
                cmd_Email.Enabled = False
            End If

            ErBnaam = "Naar PrintActions"
            ' The report must be fully built before it is assigned to the preview, because the
            ' preview paginates whatever document it is given.
            PrintActions()

            ErBnaam = "PrintActions klaar"
            cpp_PrintPreview.Document = report
            cpp_PrintPreview.PreviewPane.Focus()
            Me.Cursor = Cursors.Default
            cmd_Terug.Enabled = True
            cmd_Einde.Enabled = True

            Fase = 209
            ErBnaam = "Less"
            LesOnderdeel = False
            ' stel apart instellingen in waar moet het logo en andere. 
            If instellingen.opties.Length < 8 Then
                Do While instellingen.opties.Length < 8
                    instellingen.opties = instellingen.opties & "0"
                Loop
            End If
            Fase = 211

            ' The 8th opties character controls ESS. "2" turns it off. "3" turns it off except for
            ' the office name tested here. Any other value enables it only when WG(40) has at
            ' least 35 characters and its 35th character (index 34) is "1".
            If Val(instellingen.opties.Substring(7, 1)) = 2 Then
                LesOnderdeel = False
            ElseIf Val(instellingen.opties.Substring(7, 1)) = 3 And instellingen.naamKantoor <> "RENVOFEN" Then
                ' op jaarwiesel altijd op 3 Zetten
                ' zie Change_Jaar form load
                ' eenmalig op 2 Zetten
                LesOnderdeel = False
            Else
                Fase = 213
                If WG(40).Length >= 35 Then
                    If WG(40).Substring(34, 1) = "1" Then
                        LesOnderdeel = True

                    End If
                End If
            End If
            ' When a single employee is printed, ESS is also turned off unless that employee's
            ' sociaalInformatie.Less equals 1. The last ZetEssAanOfUit call applies the final
            ' decision.
            If Not printVerschillendeWerkNemers Then
                If sociaalInformatie.Less <> 1 Then
                    LesOnderdeel = False
                    ZetEssAanOfUit(LesOnderdeel)
                End If
            End If
            ZetEssAanOfUit(LesOnderdeel)
            Fase = 299
            ErBnaam = "LessKlaar"

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - frm_PrintSlipFile_Load"
            cmd_Terug.Enabled = True
            cmd_Einde.Enabled = True
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Back button. From the employer layout route it ends the application. Otherwise it may shut
    ''' down the slip-printing run and then closes the form, which lets FormClosing decide whether
    ''' the calling form returns.
    ''' </summary>
    Private Sub cmdTerug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""

            If layOutFromWerkgever Then
                quitingApplication = True
                QuitApplication()
            Else
                Dim VanId As String
                If instellingen.multiUser = "199959" Then
                    VanId = gebruiker.slipIdPrinten
                Else
                    VanId = instellingen.SlipIDPrinten
                End If

                ' A slip ID that parses as a date marks a run that is shut down through
                ' SluitPrintenSlips. Both copies of the ID are cleared, and quitingApplication is
                ' set so that FormClosing does not reopen the calling form. With any other ID,
                ' quitingApplication stays False and the caller is shown again.
                If IsDate(VanId) Then
                    quitingApplication = True

                    instellingen.SlipIDPrinten = ""
                    gebruiker.slipIdPrinten = ""

                    SluitPrintenSlips()
                End If
                Me.Close()
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmdTerug_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Zooms only while Ctrl is held, as tracked by CtrlIsIn. A negative Delta (wheel turned toward
    ''' the user) zooms out, and any other value, including zero, zooms in.
    ''' </summary>
    Private Sub frm_PrintSlipFile_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        Try
            If CtrlIsIn Then
                If e.Delta < 0 Then
                    cpp_PrintPreview.PreviewPane.DoZoomOut()
                Else
                    cpp_PrintPreview.PreviewPane.DoZoomIn()
                End If
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - frm_PrintSlipFile_MouseWheel"
            ErPres()
        End Try
    End Sub

    Private Sub frm_01PrintSlipFile_QueryAccessibilityHelp(
        sender As Object, e As QueryAccessibilityHelpEventArgs) Handles Me.QueryAccessibilityHelp

    End Sub

    ''' <summary>
    ''' Leaves the sizing of the preview control to the shared helper so it follows the form's new
    ''' size.
    ''' </summary>
    Private Sub frm_PrintSlipFile_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            Fase = 0
            ErBnaam = ""
            reportFuncties.SetPreviewControlSize(cpp_PrintPreview, Me)

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - frm_PrintSlipFile_Resize"
            ErPres()
        End Try
    End Sub

    Private Sub SetAlignment(table As C1.C1Preview.RenderTable, section As TableSection, alignment As AlignHorzEnum, _
                             index As Integer, Optional count As Integer = 1)

        Dim I As Integer

        Try
            Fase = 0
            ErBnaam = ""

            Select Case section
                Case frm_01PrintSlipFile.TableSection.column
                    If count = 1 Then
                        table.Cols(index).Style.TextAlignHorz = alignment
                    Else
                        For I = index To count + index - 1
                            table.Cols(I).Style.TextAlignHorz = alignment
                        Next I
                    End If
                Case frm_01PrintSlipFile.TableSection.row
                    If count = 1 Then
                        table.Rows(index).Style.TextAlignHorz = alignment
                    Else
                        For I = index To count + index - 1
                            table.Rows(I).Style.TextAlignHorz = alignment
                        Next I
                    End If
            End Select
            Exit Sub
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SetAlignment"
            ErPres()
        End Try

    End Sub

    Private Sub SetBorders(table As C1.C1Preview.RenderTable, lineColor As String, section As TableSection, index As Integer, _
                           Optional count As Integer = 1)

        Try
            Fase = 0
            ErBnaam = ""

            If lineColor = "XX" Then
                lineColor = ColorTranslator.ToOle(Color.Gray).ToString
            End If
            Select Case section
                Case frm_01PrintSlipFile.TableSection.cell
                Case frm_01PrintSlipFile.TableSection.column
                Case frm_01PrintSlipFile.TableSection.row
                    If count = 1 Then
                        table.CellStyle.GridLines.All = LineDef.Default
                        table.CellStyle.GridLines.All = New C1.C1Preview.LineDef(ColorTranslator.FromOle(ConvertToInt32(lineColor)))
                    End If

            End Select
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SetBorders"
            ErPres()
        End Try

    End Sub

    Private Sub SetCellSpacing(table As C1.C1Preview.RenderTable, Optional ByVal left As String = Nothing, Optional ByVal top As String = Nothing, _
                               Optional ByVal right As String = Nothing, Optional ByVal bottom As String = Nothing)

        Try
            Fase = 0
            ErBnaam = ""
            If left = Nothing Then
                table.CellStyle.Spacing.Left = "1mm"
                table.CellStyle.Spacing.Top = "0.5mm"
                table.CellStyle.Spacing.Right = "1mm"
                table.CellStyle.Spacing.Bottom = "0.5mm"
            Else
                table.CellStyle.Spacing.Left = left & "mm"
                table.CellStyle.Spacing.Top = top & "mm"
                table.CellStyle.Spacing.Right = right & "mm"
                table.CellStyle.Spacing.Bottom = bottom & "mm"
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SetCellSpacing"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the print dialog for the whole report. The button is disabled while the dialog is open
    ''' so it cannot be opened twice, and both the normal path and the Catch block restore the
    ''' button and the cursor.
    ''' </summary>
    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            ' de hele print gaat als een document naar de printer

            Fase = 0
            ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor
            cmd_Setup.Enabled = False
            report.PrintDialog()
            Me.Cursor = Cursors.Default
            cmd_Setup.Enabled = True

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmd_Setup_Click"
            Me.Cursor = Cursors.Default
            cmd_Setup.Enabled = True
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Chooses who receives the report as PDF, has the shared mail routines prepare it, and then
    ''' starts the external mail program with the login name and, for per-employee mailing, a run
    ''' keyword. Cancelling any prompt restores the cursor and exits before anything is mailed.
    ''' </summary>
    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Dim MyInputBox As New SelnoDor.InputBox
        Dim Aanhef As String = ""
        Dim Keus As String = ""
        Dim Msg As String = ""

        Try
            Fase = 0
            ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor

            ' The settings are written before any mail action or the external program starts.
            instellingen.WriteFile(gebruiker)

            ' For a single specification, the prompt shows the employee name from Emp(26) and the
            ' employer name from WG(10), with "1" as the default answer.
            If salarisSpecificaties.Count = 1 Then

                ' The prompt repeats until the answer is "1", "2", or a text that CheckEmail
                ' accepts as an address. Cancel restores the cursor and leaves without mailing.
                Do While Aanhef <> "1" And Aanhef <> "2" And Not CheckEmail(Aanhef, False)

                    Msg = "Salarisspecificatie mailen naar:" & System.Environment.NewLine & "1 = Werknemer " & Emp(26).Trim & System.Environment.NewLine _
                    & "2 = Werkgever " & WG(10).Trim & System.Environment.NewLine & System.Environment.NewLine _
                    & "Kies 1 of 2 of voer een e-mailadres in."
                    If MyInputBox.ShowDialog(applicationTitle, Msg, "1", Aanhef, False, 0, 0) = DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Loop

                Dim PrintNaarWG As Boolean = False
                ' Answer "2" sends the PDF to the employer. For answer "1" or a typed address the
                ' flag stays False, and the address itself goes through Aanhef.
                If Aanhef = "2" Then
                    PrintNaarWG = True
                End If
                PrintenSlipsGeneral.MailActiesEenPdf(True, report, Aanhef, PrintNaarWG)
            Else
                ' When the form was opened from the date selection, only per-employee mailing is
                ' offered. Aanhef is preset to "1", so the prompt loop below does not run, and the
                ' user only confirms with OK or Cancel.
                If VanForm = "Datum" Then
                    ' er is maar een email mogelijk naar werknemer
                    Aanhef = "1"
                    Dim pq As DialogResult
                    pq = MessageBox.Show("Er wordt per werknemer een mail gestuurd met een salarisspecificatie PDF. Dit kan even duren",
                                  "Salarisspecificaties e-mailen", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                    If pq = DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Else
                    ' The wording depends on whether the specifications belong to several
                    ' employees ("per stuk") or to one named employee. Either way the default
                    ' answer here is "2".
                    If printVerschillendeWerkNemers Then
                        Msg = "Salarisspecificatie(s) mailen naar:" & System.Environment.NewLine & "1 = Werknemer (per stuk)" & System.Environment.NewLine _
                        & "2 = Werkgever " & WG(10).Trim & System.Environment.NewLine & System.Environment.NewLine _
                        & "Kies 1 of 2 of voer een e-mailadres in."

                    Else
                        Msg = "Salarisspecificatie(s) mailen naar:" & System.Environment.NewLine & "1 = Werknemer " & Emp(26).Trim & System.Environment.NewLine _
                        & "2 = Werkgever " & WG(10).Trim & System.Environment.NewLine & System.Environment.NewLine _
                        & "Kies 1 of 2 of voer een e-mailadres in."

                    End If
                End If
                Do While Aanhef <> "1" And Aanhef <> "2" And Not CheckEmail(Aanhef, False)
                    If MyInputBox.ShowDialog(applicationTitle, Msg, "2", Aanhef, False, 0, 0) = DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Loop
                ' Answer "1" mails each employee separately and adds a run keyword to the mail
                ' program's arguments. Answer "2" sends one PDF to the employer, and any other
                ' accepted text is used as the address for one PDF.
                If Aanhef = "1" Then
                    PrintenSlipsGeneral.MailActiesMeerdereWerkNemers(True, salarisSpecificaties, report)

                    ' deze actie wordt straks gedaan
                    Keus = "SeriePrintenSlips"
                ElseIf Aanhef = "2" Then
                    PrintenSlipsGeneral.MailActiesEenPdf(True, report, Aanhef, True)
                Else
                    PrintenSlipsGeneral.MailActiesEenPdf(True, report, Aanhef, False)
                End If
            End If

            ' The arguments are the login name followed by the keyword. With login "abc" this
            ' gives "abc SeriePrintenSlips" or, without a keyword, just "abc" once Trim removes
            ' the trailing space.
            Keus = gebruiker.loginNaam & " " & Keus
            Keus = Keus.Trim

            Me.Cursor = Cursors.Default

            Fase = 40
            ' begin met logimail 
            ErBnaam = Pad & "LogiMail.exe"
            ' The mail program is started from the folder in Pad. ErBnaam holds its full path so
            ' an error report can name it.
            Process.Start(ErBnaam, Keus)
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmd_Email_Click"
            ErPres()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Saves the report as PDF. Batch mode exports without asking. A single specification goes into
    ''' one file with the employee password. Several employers get one file each in a chosen folder.
    ''' Several employees can get per-employee files or one combined file, with or without a
    ''' password. The result message appears only when a branch reaches the end, because early exits
    ''' skip it.
    ''' </summary>
    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click
        Try
            ' verstuur een pdf file 
            Dim MyInputBox As New SelnoDor.InputBox
            Dim Bericht As String = ""
            Dim Keuze As String = ""
            Dim pdfMap As String = ""
            Dim nietVragen As Boolean
            Dim usePassword As Boolean
            Dim passWord As String
            Dim keuze2 As String
            Dim frmPdfWW As frm_PdfWachtwoord
            Dim nieuwNietVragen As Boolean
            Dim nieuwWW As String
            Dim MaakNaam As String
            Dim EmpNaammetpad As String
            Dim noPassword2 As Boolean
            Dim nw As String


            Fase = 0
            ErBnaam = ""
            Fase = 2
            ' Batch mode writes a file named from the employer, employee and SL(1, 2) values. With
            ' WgNr 12, EmpNr 5 and SL(1, 2) "03" the name is "W12E5P03.pdf", a relative path
            ' resolved against the process working directory. It then saves through
            ' SaveSalarisSpecificatieAsPdf into WG(36) and closes the form only when that
            ' succeeds.
            If VBLdoen = True Then
                pdfMap = WG(36)
                report.Export("W" & WgNr & "E" & EmpNr & "P" & SL(1, 2) & ".pdf")
                If SaveSalarisSpecificatieAsPdf(True, salarisSpecificaties, pdfMap, report, True, False, False, False, "") Then
                    quitingApplication = True

                    Me.Close()
                End If
                Exit Sub
            End If

            ' One salary specification: the proposed name comes from MaakNaamPdf, and SaveEenPdf17
            ' receives no password, so it falls back to the employee password in Emp(38).
            If printVerschillendeWerkNemers = False And printVerschillendeWerkGevers = False Then
                ' dan is het een file van 1 salaris uit te printen
                ' maak de filenaam 
                Fase = 3010
                EmpNaammetpad = PrintenSlipsGeneral.MaakNaamPdf(True)
                If printVerschillendeWerkNemers = True Or printVerschillendeWerkGevers = True Then
                    EmpNaammetpad = WgNr & "Salspecs.pdf"
                End If
                Fase = 3015
                ErBnaam = EmpNaammetpad
                If SaveEenPdf17(EmpNaammetpad, False, "") Then
                    ' neem de opgeslagen filenaam af
                    If Emp(38).Trim <> "" Then
                        Bericht = "Opgeslagen (met wachtwoord) als " & PdfOpslagNaam
                    Else
                        Bericht = "Opgeslagen (zonder wachtwoord) als " & PdfOpslagNaam
                    End If
                Else
                    Bericht = "Niet opgeslagen."
                End If
            Else
                ' Several employers: the user picks a folder, which defaults to WG(36), and the
                ' shared routine writes the files there. A cancelled folder choice or a failed
                ' save leaves without a message.
                If printVerschillendeWerkGevers Then
                    ' Hier worden de salarisslips van verschillende werkgevers uitgeprint
                    Fase = 3500
                    If SelectFolder("Pdf(s) opslaan in", pdfMap, WG(36)) = False Then
                        Exit Sub
                    End If
                    ' maak voor elke werkgever een pdf
                    If SaveSalarisSpecificatieAsPdf(True, salarisSpecificaties, pdfMap,
                                                     report, True, False, False, False, "") = False Then
                        Exit Sub
                    End If

                    Bericht = "Pdf bestanden opgeslagen in '" & pdfMap & "'"
                Else
                    Fase = 2010
                    ' de default waarde is zonder wachtwoord
                    keuze2 = "5"
                    ' The 42nd character of WG(40) (index 41) remembers the last choice and
                    ' becomes the prompt's default. Any value other than "1" to "5", or a string
                    ' too short to hold it, falls back to "5".
                    If WG(40).Length >= 42 Then
                        ' ga uit van een goede keuze
                        keuze2 = WG(40).Substring(41, 1)
                        If keuze2 <> "1" And keuze2 <> "2" And keuze2 <> "3" And keuze2 <> "4" And keuze2 <> "5" Then
                            keuze2 = "5"
                        End If
                    End If

                    Bericht = "Maak uw keuze:" & System.Environment.NewLine _
                            & "1 = Per wn met wachtwoord werknemer (mits ingevuld)" & System.Environment.NewLine _
                            & "2 = Per wn met wachtwoord werkgever (mits ingevuld)" & System.Environment.NewLine _
                            & "3 = Per wn zonder wachtwoord" & System.Environment.NewLine _
                            & "4 = Eén pdf met wachtwoord werkgever " & System.Environment.NewLine _
                            & "5 = Eén pdf zonder wachtwoord "
                    ' The prompt repeats until the answer is one of the five choices. Cancel
                    ' leaves immediately.
                    Do While Keuze <> "1" And Keuze <> "2" And Keuze <> "3" And Keuze <> "4" And Keuze <> "5"
                        If MyInputBox.ShowDialog("Opslaan als PDF", Bericht, keuze2, Keuze, False, 0, 0) = DialogResult.Cancel Then Exit Sub
                    Loop
                    ' Pads WG(40) to 42 characters so that index 41 exists, then stores the new
                    ' choice at 1-based position 42 and writes the employer record only when the
                    ' choice changed. For example, a 30-character value is padded with spaces, the
                    ' space at index 41 differs from "4", so "4" is written and saved.
                    If WG(40).Length < 42 Then WG(40) = WG(40).PadRight(42)
                    If Keuze <> WG(40).Substring(41, 1) Then
                        WG(40) = VervangDeelString(WG(40), 42, Keuze)
                        SchrijfWgStam()
                    End If
                    ' Choices 4 and 5 produce one combined file named after the employer number,
                    ' such as "12Salspecs.pdf" for WgNr 12.
                    If Keuze = "4" Or Keuze = "5" Then
                        Fase = 2020
                        ' dit is een pdf met 1 password voor alle werkgevers 
                        MaakNaam = WgNr & "Salspecs.pdf"
                        ErBnaam = MaakNaam
                        usePassword = False
                        passWord = WG(39)
                        If Keuze = "4" Then
                            Fase = 2025
                            ' met wachtwoord
                            If WG(40).Length < 40 Then WG(40) = WG(40) & Space(40)
                            ' The 40th WG(40) character (index 39) set to "1" means "don't ask
                            ' again". In that case the stored employer password in WG(39) is used
                            ' without a dialog, and a blank one means no protection.
                            If WG(40).Substring(39, 1) = "1" Then
                                If WG(39).Trim = "" Then
                                    ' geen pw
                                    usePassword = False
                                Else
                                    usePassword = True
                                    ' bestaand pass 
                                End If
                            Else
                                Fase = 2030
                                ' er is wel een wachtwoord mogelijk
                                frmPdfWW = New frm_PdfWachtwoord
                                Fase = 12
                                frmPdfWW.txtWw.Text = WG(39).Trim
                                frmPdfWW.ShowDialog()
                                Fase = 2040
                                nieuwNietVragen = False
                                nieuwWW = "0"
                                If frmPdfWW.ChkNietVragen.Checked Then
                                    nieuwWW = "1"
                                End If
                                If WG(40).Substring(39, 1) <> nieuwWW Then
                                    WG(40) = VervangDeelString(WG(40), 40, nieuwWW)
                                    nieuwNietVragen = True
                                End If
                                ' A changed password is stored only when the save checkbox is
                                ' ticked, and that write also saves the flag. Otherwise the record
                                ' is written only if the flag alone changed.
                                If frmPdfWW.txtWw.Text.Trim <> WG(39).Trim And frmPdfWW.chkOpslaan.Checked Then
                                    WG(39) = frmPdfWW.txtWw.Text.Trim
                                    SchrijfWgStam()
                                Else
                                    If nieuwNietVragen = True Then
                                        SchrijfWgStam()
                                    End If
                                End If
                                ' Any non-blank text in the dialog is used for this export, even
                                ' when it was not saved to the employer record.
                                If frmPdfWW.txtWw.Text.Trim <> "" Then
                                    Fase = 16
                                    ' exporteer dit met het wachtwoord
                                    usePassword = True
                                    passWord = frmPdfWW.txtWw.Text.Trim
                                End If
                            End If

                        Else
                            Fase = 2050
                            usePassword = False
                            passWord = ""
                        End If

                        ' nietVragen ends up as the inverse of usePassword and is passed as
                        ' GeenWachtwoord. So when no password applies, SaveEenPdf17 exports
                        ' without protection, even though an empty passWord would otherwise make
                        ' it fall back to Emp(38).
                        Fase = 2060
                        nietVragen = True
                        If usePassword = False Then
                            nietVragen = True
                        Else
                            nietVragen = False
                        End If

                        Fase = 2070
                        If SaveEenPdf17(MaakNaam, nietVragen, passWord) Then
                            ' neem de opgeslagen filenaam af
                            If usePassword Then
                                Bericht = "Opgeslagen (met wachtwoord = " & passWord & " ) als " & PdfOpslagNaam
                            Else
                                Bericht = "Opgeslagen (zonder wachtwoord) als " & PdfOpslagNaam
                            End If
                        Else
                            Bericht = "Niet opgeslagen."
                        End If

                    Else
                        Fase = 2080
                        noPassword2 = False
                        nw = ""

                        ' Choice 3 asks for no password, choice 2 passes the employer password,
                        ' and choice 1 leaves both defaults, so the shared routine decides the
                        ' per-employee protection.
                        If Keuze = "3" Then
                            noPassword2 = True
                        ElseIf Keuze = "2" Then
                            nw = WG(39).Trim
                        End If
                        ' vraag waar naartoe
                        fbd_FolderPdf.SelectedPath = WG(36)
                        If fbd_FolderPdf.ShowDialog() = DialogResult.Cancel Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If

                        ' The selected path gets a trailing backslash because the shared routine
                        ' receives it as a folder prefix.
                        pdfMap = fbd_FolderPdf.SelectedPath & "\"
                        Fase = 2090
                        If SaveSalarisSpecificatieAsPdf(True, salarisSpecificaties, pdfMap,
                                                     report, True, False, False, noPassword2, nw) = False Then
                            Exit Sub
                        End If

                        Bericht = "Pdf bestanden opgeslagen in '" & pdfMap & "'"
                        Fase = 2099
                    End If

                End If

            End If
            Fase = 3

            Fase = 33
            ' Every branch that reaches this point has set Bericht, either as a success text with
            ' the path or as "Niet opgeslagen.".
            MessageBox.Show(Bericht, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Fase = 99

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - Cmd_PDF_Click"
            ErPres()
        End Try

    End Sub

    Private Sub btn_ESS_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows a save dialog and exports the report to the chosen file. It returns True only when the
    ''' user confirmed and the export finished without an exception. Cancelling returns False, and
    ''' an exception is reported through ErPres before False is returned.
    ''' </summary>
    Private Function SaveEenPdf17(ByVal voorstelnaam As String, Optional GeenWachtwoord As Boolean = False, Optional ffWW As String = "") As Boolean
        ' haal uit werkgever album het wachtwoord en uit werknemer album werknemernummer

        Dim found As Boolean = False
        Try
            ErBnaam = voorstelnaam

            Fase = 1
            ' An empty ffWW means "use the employee's own password" from Emp(38). Callers that
            ' want no protection pass GeenWachtwoord True instead.
            If ffWW = "" Then
                ' normal password use
                ffWW = Emp(38)
            End If

            Fase = 3
            sfd_SaveAs.AddExtension = True
            sfd_SaveAs.DefaultExt = "PDF"
            sfd_SaveAs.Filter = "(*.pdf)|*.pdf"

            sfd_SaveAs.FileName = ErBnaam
            Fase = 4
            ' save as Pdf
            If IO.Directory.Exists(WG(36)) Then
                sfd_SaveAs.InitialDirectory = WG(36)
            Else
                sfd_SaveAs.InitialDirectory = "C:\"
            End If

            Fase = 7
            If sfd_SaveAs.ShowDialog() = DialogResult.OK Then
                ' The chosen path is stored before exporting, so cmd_PDF_Click can name the file
                ' in its message.
                PdfOpslagNaam = sfd_SaveAs.FileName
                ErBnaam = PdfOpslagNaam
                ' sets the security before exporting
                If ffWW <> "" And Not GeenWachtwoord Then
                    Fase = 8
                    Dim myExporter As C1.C1Preview.Export.PdfExporter
                    ' The PDF exporter carries the security settings: the user password must be
                    ' entered to open the file, content and annotation editing are disallowed,
                    ' copying stays allowed, and ShowOptions False suppresses the exporter's own
                    ' options dialog.
                    myExporter = TryCast(C1.C1Preview.Export.ExportProviders.PdfExportProvider.NewExporter(), C1.C1Preview.Export.PdfExporter)
                    myExporter.Document = report
                    myExporter.Security.UserPassword = ffWW
                    myExporter.Security.AllowEditContent = False
                    myExporter.Security.AllowEditAnnotations = False
                    myExporter.Security.AllowCopyContent = True
                    myExporter.ShowOptions = False
                    myExporter.Export(PdfOpslagNaam)
                    found = True
                Else
                    Fase = 9
                    report.Export(PdfOpslagNaam)
                    found = True

                End If

            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SaveEenPdf17"
            ErPres()
        End Try
        Return found
    End Function

    ''' <summary>
    ''' Fills report with every specification in the list. It sorts the list, loads a layout once or
    ''' per employer, and appends each specification's header, optional frame and content sections,
    ''' with a page break before every specification after the first.
    ''' </summary>
    Private Sub PrintActions()
        Dim ReportLayOutItems As New SelnoDor.ReportLayOutItems
        ' Acts as a first-item flag, so the first specification starts on the first page and each
        ' later one starts after a page break.
        Dim unikeSlipID As Boolean = True
        ' 1-based running number passed to PrintSlipGegevens. It increases by one per
        ' specification, after all of that item's sections have been appended.
        Dim SlipVolgnummer As Integer = 1
        Dim gesorteerd As Boolean
        Dim werkNemerVolgorde As Boolean
        Try
            Fase = 0
            ErBnaam = Kop(1)

            ' Shrink scaling lets pages larger than the paper be scaled down when printed from the
            ' preview.
            cpp_PrintPreview.PreviewPane.PrintOptions.PageScaling = PageScalingEnum.Shrink

            ' hier voert hij alles uit. 
            SetGeneralSettingReport(report, ReportLayOutItems)

            ' hier kan er gekozen worden voor de wijze van sorteren als aangegeven is vanuit de datumSelectie
            If VanForm = "Datum" Then
                ' When the form was opened from the date selection, the sort order follows the two
                ' settings: "0" sorts by number and "1" by name, first for the employer and then
                ' for the employee. A combination outside "0" and "1" leaves the list in its
                ' incoming order.
                If instellingen.werkGeverVolgorde = "0" And instellingen.werkNemerVolgorde = "0" Then
                    SorteerPrintGegevens(salarisSpecificaties, True, True)
                ElseIf instellingen.werkGeverVolgorde = "0" And instellingen.werkNemerVolgorde = "1" Then
                    SorteerPrintGegevens(salarisSpecificaties, True, False)
                ElseIf instellingen.werkGeverVolgorde = "1" And instellingen.werkNemerVolgorde = "0" Then
                    SorteerPrintGegevens(salarisSpecificaties, False, True)
                ElseIf instellingen.werkGeverVolgorde = "1" And instellingen.werkNemerVolgorde = "1" Then
                    SorteerPrintGegevens(salarisSpecificaties, False, False)
                End If
            Else
                ' On other routes, the employer order still comes from the settings, while
                ' EmpsOpNaam chooses sorting employees by surname instead of number.
                gesorteerd = True
                If instellingen.werkGeverVolgorde = "1" Then
                    gesorteerd = False
                End If
                werkNemerVolgorde = True
                If EmpsOpNaam Then
                    werkNemerVolgorde = False
                End If
                SorteerPrintGegevens(salarisSpecificaties, gesorteerd, werkNemerVolgorde)
            End If

            ' A layout chosen from the employer screen, the layout options or batch mode is loaded
            ' once for the whole run, from the per-user or general layout code depending on
            ' multiUser. The language texts are applied after it.
            If layOutFromWerkgever Or layOutFromLayoutOptions Or VBLdoen Then
                If instellingen.multiUser = "199959" Then
                    GetLayout(gebruiker.layOutCode)
                Else
                    GetLayout(instellingen.layOutCode)
                End If
                TaalActies()
            End If

            Fase = 11
            ' Each specification reads the shared SV layout values and the global employer and
            ' employee data at the time it is appended, so the order of the calls inside this loop
            ' matters.
            For Each item In salarisSpecificaties
                ' lees de werknemer in de builder in 
                ' lees de WG in voor de werknemer

                If printVerschillendeWerkGevers Then
                    ' lees de werkgever
                    WgNr = item.werkGeverNummer
                    ' With several employers, each item reloads its employer record and
                    ' reservations, so WG and the reservation data match that item before anything
                    ' is appended.
                    LeesWgStam()

                    ' lees de reservering
                    LeesReserveringen(WgNr)
                    ' The layout code comes from the first three characters of WG(17) and is
                    ' clamped to the range 101 to 130, with 101 as the default. For example,
                    ' "115..." gives 115, "099..." gives 101, and a value shorter than three
                    ' characters gives 101.
                    If WG(17).Length >= 3 Then
                        instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                        If Val(instellingen.layOutCode) < 101 Or Val(instellingen.layOutCode) > 130 Then
                            instellingen.layOutCode = 101
                        End If

                    Else
                        instellingen.layOutCode = 101
                    End If

                    GetLayout(instellingen.layOutCode)
                    TaalActies()
                End If

                Fase = 3
                ' pas de header en footer waardes aan. Achternaam . Voorletter
                ' dit gaan we ook doen voor de WG naam.
                ' vermijd dat een niet bestaande naam eindigt op . 
                GetHeaderFooterGegevens(Kop, Trim(SV(10)) & Trim(SV(20)), "LogiSal® Salarisspecificatie", True)

                reportFuncties.SetHeaderFooter(report, ReportLayOutItems, Kop, SV)

                ' indien alles in een keer wordt geprint alleen een pagebreak
                Fase = 14
                If Not unikeSlipID Then
                    reportFuncties.AddPageBreak(report, False)
                Else
                    unikeSlipID = False
                End If

                Fase = 17
                ' Stel de standaardlayout in
                reportFuncties.SlipFileLayout = SV
                Fase = 171
                ' SV(1) equal to 1 asks for the standard frame around the page.
                If Val(SV(1)) = 1 Then
                    Fase = 172
                    ' print het standaard kader
                    reportFuncties.AddKader(report, SelnoDor.ReportFunctions.Onderdeel.VelShrink, True, Nothing)
                End If

                Fase = 173
                ' The sections are appended in a fixed order: logo, basic data, cumulative totals,
                ' employer, employee, slip lines, reservations, leave hours and the employer
                ' message.
                PrintenSlipsGeneral.PrintLogo(report, ReportLayOutItems, item)

                Fase = 18
                ' Algemene gegevens
                PrintenSlipsGeneral.PrintBasisGegevensSlipFiles(report, ReportLayOutItems, item)

                ' Algemene cumulatieve gegevens
                PrintenSlipsGeneral.PrintBasisGegevensCumulatievenSlipFiles(report, ReportLayOutItems, item)

                ' Print Werkgevergegevens
                PrintenSlipsGeneral.PrintWerkGeverGegevens(report, ReportLayOutItems, item)

                ' Print Werknemergegevens
                PrintenSlipsGeneral.PrintWerkNemerGegevens(report, ReportLayOutItems, item)

                PrintenSlipsGeneral.PrintSlipGegevens(report, ReportLayOutItems, item, SlipVolgnummer)

                ' deze moet alleen maar toegevoegd worden als een reservering betaald wordt.
                PrintenSlipsGeneral.PrintReserveringsGegevens(report, ReportLayOutItems, item)

                PrintenSlipsGeneral.PrintSnipperUrenGegevens(report, ReportLayOutItems, item)

                PrintenSlipsGeneral.PrintWgBoodschapOpSlip(report, ReportLayOutItems, item)


                SlipVolgnummer = SlipVolgnummer + 1
            Next

            Exit Sub
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - PrintActions"
            ErPres()
        End Try
    End Sub

    Private Sub PageKader(ByRef report As C1PrintDocument)
        ' doe hier het kader per A4pagina
        Try
            Fase = 1
            ErBnaam = ""
            Dim kaderTable As RenderTable
            Dim h As Double
            Dim w As Double
            If Val(SV(1)) = 1 Then
                Fase = 5
                kaderTable = New RenderTable(report)
                w = report.PageLayout.PageSettings.Width.ConvertUnit(UnitTypeEnum.Inch)
                w = w - SV(5) - SV(6)
                h = report.PageLayout.PageSettings.Height.ConvertUnit(UnitTypeEnum.Inch)
                h = h - SV(7) - SV(8)
                Fase = 11
                With kaderTable
                    Fase = 13
                    .X = Trim(SV(5)) & "mm"
                    Fase = 15
                    .Y = Trim(SV(7)) & "mm"
                    ' Hoogte en breedte
                    Fase = 17
                    .Cols(0).Width = "160mm"
                    Fase = 19
                    .Rows(0).Height = "230mm"
                    Fase = 21
                    .Style.GridLines.All = New C1.C1Preview.LineDef("0.5pt", Color.Black)

                End With
                ' Voeg de tabel toe aan het rapport
                Fase = 33
                report.Body.Children.Add(kaderTable)
            End If

            Fase = 99
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - PageKader"
            ErPres()
        End Try
    End Sub

    Enum TableSection
        cell
        row
        column
        table
        range
    End Enum

    Private Enum formatBestandNaam
        nummer = 1
        naam = 2
        bsn = 3
    End Enum

    Private Sub PrintMarginHeaderFooter()
        ' stel alle settings in die we in de header en footer nodig hebben
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 5
            ' geef de marges
            report.PageLayout.PageSettings.TopMargin = "15mm"
            report.PageLayout.PageSettings.BottomMargin = "10mm"

            Fase = 21
            ' We will now work with a longer header with three colums. 
            ' One in the left, one in the middle and one in the right, 
            ' each of them with its own alignment
            ' PageHeader
            Dim randLettertype As Integer
            Dim pageFooter As RenderTable
            Dim pageHeader As New RenderTable()
            ' Font size
            randLettertype = 9
            pageHeader.Cells(0, 0).Style.TextAlignHorz = AlignHorzEnum.Left
            pageHeader.Cells(0, 1).Style.TextAlignHorz = AlignHorzEnum.Center
            pageHeader.Cells(0, 2).Style.TextAlignHorz = AlignHorzEnum.Right
            pageHeader.CellStyle.Font = New Font(report.Style.Font.FontFamily, randLettertype)

            pageHeader.Cells(0, 0).Text = Kop(1)
            pageHeader.Cells(0, 1).Text = Kop(2)
            pageHeader.Cells(0, 2).Text = Kop(3)
            pageHeader.Cells(0, 0).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)
            pageHeader.Cells(0, 1).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)
            pageHeader.Cells(0, 2).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)

            pageHeader.Cells(1, 0).Text = "   "
            pageHeader.Cells(2, 0).Text = "   "
            report.PageLayout.PageHeader = pageHeader

            Fase = 45
            'PageFooter
            pageFooter = New RenderTable()
            pageFooter.Cells(0, 0).Text = "   "
            pageFooter.Cells(1, 0).Style.TextAlignHorz = AlignHorzEnum.Left
            pageFooter.Cells(1, 1).Style.TextAlignHorz = AlignHorzEnum.Center
            pageFooter.Cells(1, 2).Style.TextAlignHorz = AlignHorzEnum.Right
            pageFooter.CellStyle.Font = New Font(report.Style.Font.FontFamily, randLettertype)

            pageFooter.Cells(1, 0).Text = Kop(4)
            pageFooter.Cells(1, 1).Text = Kop(5)
            pageFooter.Cells(1, 2).Text = Kop(6)
            pageFooter.Cells(1, 0).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)
            pageFooter.Cells(1, 1).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)
            pageFooter.Cells(1, 2).Style.Font = New Font(report.Style.Font.FontFamily, randLettertype, FontStyle.Bold)
            report.PageLayout.PageFooter = pageFooter

        Catch ex As Exception
            ErModule = "PrintenSlips - FrmPrintSlipsFile - PrintMarginHeaderFooter"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the whole report directly. The button is disabled during printing so it cannot be
    ''' pressed twice, and both the normal path and the Catch block restore the button and the
    ''' cursor.
    ''' </summary>
    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0
            ErBnaam = ""

            Me.Cursor = Cursors.WaitCursor
            cmd_Print.Enabled = False
            report.Print()
            Me.Cursor = Cursors.Default
            cmd_Print.Enabled = True
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmd_Print_Click"
            Me.Cursor = Cursors.Default
            cmd_Print.Enabled = True
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' End button. It stores the form position, then either ends the application or closes the
    ''' printing run. quitingApplication is always set first, so FormClosing does not bring back a
    ''' calling form.
    ''' </summary>
    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            ' kom dan netjes uit deze Sub
            Fase = 0
            ErBnaam = ""

            SetReportPosition(Me)

            If layOutFromWerkgever Then
                quitingApplication = True
                QuitApplication()
            Else
                quitingApplication = True

                Dim SlipID As String
                If instellingen.multiUser = "199959" Then
                    SlipID = gebruiker.slipIdPrinten
                Else
                    SlipID = instellingen.SlipIDPrinten
                End If

                ' A slip ID that parses as a date ends the run through SluitPrintenSlips, after
                ' both copies of the ID are cleared. Otherwise the four selection forms are closed
                ' by name before this form closes.
                If IsDate(SlipID) Then
                    instellingen.SlipIDPrinten = ""
                    gebruiker.slipIdPrinten = ""

                    SluitPrintenSlips()
                Else
                    CloseForm("frm_01Datum")
                    CloseForm("frm_01Keuze")
                    CloseForm("frm_01WerkgeverOpties")
                    CloseForm("frm_01EmployeeKies")

                End If
                Me.Close()

            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub SetToolTips()

        Dim tipPrint As New ToolTip
        Try
            Fase = 0
            ErBnaam = ""

            ' A printer name that is empty or "0" means no fixed printer, so the tooltip stays
            ' generic. Otherwise the tooltip names the printer.
            If instellingen.printerNaam = "" Or instellingen.printerNaam = "0" Then
                tipPrint.SetToolTip(cmd_Print, "Print")
            Else
                tipPrint.SetToolTip(cmd_Print, "Print naar " & instellingen.printerNaam)
            End If
            tipPrint.SetToolTip(cmd_Setup, "Printerkeuze en aantal")
            tipPrint.SetToolTip(cmd_PDF, "Maak pdf-bestand")
            tipPrint.SetToolTip(cmd_Email, "E-mail deze print als pdf-bijlage")
            tipPrint.SetToolTip(cmd_Terug, "Terug")
            tipPrint.SetToolTip(cmd_Einde, "Einde")
            tipPrint.SetToolTip(cmd_Ess, "Verstuur naar LogiSal-ESS")
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SetToolTips"
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Replaces the caller's list with a new list sorted first by employer and then by employee.
    ''' Each flag picks number when True and name when False. OrderBy and ThenBy are stable, so
    ''' items with equal keys keep their earlier order. A list is reassigned only for the four flag
    ''' combinations handled here.
    ''' </summary>
    Private Sub SorteerPrintGegevens(ByRef salarisSpecificaties As List(Of objSalarisSpecificatie), ByVal werkGeverOpNummer As Boolean, ByVal werkNemerOpNummer As Boolean)

        Try
            Fase = 0
            ErBnaam = ""
            ' de salaris specificaties zijn hier samengevoegd
            If werkGeverOpNummer = True And werkNemerOpNummer = True Then
                ' eerst op WG en daarna op WN 
                salarisSpecificaties = salarisSpecificaties.OrderBy(Function(GetItem) GetItem.werkGeverNummer).ThenBy(Function(GetItem) GetItem.werkNemerNummer).ToList

            ElseIf werkGeverOpNummer = True And werkNemerOpNummer = False Then
                salarisSpecificaties = salarisSpecificaties.OrderBy(Function(GetItem) GetItem.werkGeverNummer).ThenBy(Function(GetItem) GetItem.werkNemerAchterNaam).ToList

            ElseIf werkGeverOpNummer = False And werkNemerOpNummer = True Then
                salarisSpecificaties = salarisSpecificaties.OrderBy(Function(GetItem) GetItem.werkGeversNaam).ThenBy(Function(GetItem) GetItem.werkNemerNummer).ToList

            ElseIf werkGeverOpNummer = False And werkNemerOpNummer = False Then
                salarisSpecificaties = salarisSpecificaties.OrderBy(Function(GetItem) GetItem.werkGeversNaam).ThenBy(Function(GetItem) GetItem.werkNemerAchterNaam).ToList
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - SorteerPrintGegevens"
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' Brings the form in front of the forms that opened it and puts focus on the print button once
    ''' the form is first displayed.
    ''' </summary>
    Private Sub frm_01PrintSlipFile_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.BringToFront()
            cmd_Print.Focus()
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - frm_01PrintSlipFile_Shown"
            ErPres()
        End Try
    End Sub

    Private Function CheckIfMeerdereWerknemers(ByVal list As List(Of objSalarisSpecificatie)) As Boolean

        Try
            Dim oldNummer As String = Nothing
            For Each item As objSalarisSpecificatie In list
                If Not item.werkNemerNummer = oldNummer And Not oldNummer = Nothing Then
                    Return True
                Else
                    oldNummer = item.werkNemerNummer
                End If
            Next
            Return False
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - CheckIfMeerdereWerknemers"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends salary specifications to the ESS service through the LessClass helpers. A single
    ''' specification is exported to a named PDF, uploaded and deleted. Several are saved into a
    ''' temporary folder, zipped, uploaded only when EenPdfVoorEss is set, and then cleaned up. The
    ''' button stays disabled for the duration and lblLess shows progress.
    ''' </summary>
    Private Sub cmd_Ess_Click(sender As Object, e As EventArgs) Handles cmd_Ess.Click
        ' format wg-nummer, klantnummer, naam werkgever, naam werkgever, j
        ' jaartal, maand, klantnummer, wgnummer, naam werknemer, jaartal periode, periode
        Dim LessHelper As LessClass.Helpers.ApiHelpers
        Dim documentPath As String
        Dim singleDocment As LessClass.Helpers.IDocuments
        Dim zipFilePath As String
        Dim destinationPath As String
        Dim errDescription As String

        Try
            Fase = 0
            ErBnaam = ""

            cmd_Ess.Enabled = False
            Me.Refresh()

            LessHelper = New LessClass.Helpers.ApiHelpers
            ' A token is requested before either branch, so both uploads can use the same helper
            ' instance.
            LessHelper.GetToken()

            If salarisSpecificaties.Count = 1 Then

                ' A single specification is sent only when ESS is switched on for that employee
                ' (Less equal to 1).
                If sociaalInformatie.Less <> 1 Then
                    MessageBox.Show("LogiSal-ESS staat voor deze werknemer niet aan. Zie Werknemer tab Instelling",
                                    "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If DitJaar = 0 Then
                        DitJaar = ConvertToInt32(instellingen.boekJaar)
                    End If
                    ErBnaam = instellingen.sleutel
                    Fase = 1111
                    ' The customer number must be at least 1000. BepaalKlantnr is tried once, and
                    ' if the number is still too low the upload stops with a message and the
                    ' button is re-enabled.
                    If Val(LogiKlantnr) < 1000 Then
                        Fase = 1112
                        BepaalKlantnr()
                    End If
                    If Val(LogiKlantnr) < 1000 Then
                        MessageBox.Show("Kan klantnummer niet bepalen = " & LogiKlantnr,
                                        "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        cmd_Ess.Enabled = True
                        Exit Sub
                    End If
                    ' pdf path and name
                    ' haal het klantnummer op, wgnummer
                    Fase = 1113
                    ' The file name joins customer number, employer, employee and period fields.
                    ' For example, with WgNr 12, customer 1500, Emp(9) 7, SL(1, 2) 3 and SL(1, 9)
                    ' 1 it becomes Pad & "12\1500.12_7_P_" & the year & "_3_1.pdf".
                    documentPath = Pad & WgNr & "\" & LogiKlantnr & "." & WgNr & "_" & Emp(9).Trim & "_P_" & DitJaar.ToString & "_" & SL(1, 2) & "_" & SL(1, 9) & ".pdf"

                    ErBnaam = documentPath
                    ' maak de Pdf en sla op in WG-lokatie
                    Fase = 1115
                    Fase = 1116
                    ' The PDF is exported into the employer folder, uploaded with the same
                    ' employee, customer, year and period values used in the name, and then
                    ' deleted. The short pauses sit between writing, uploading and deleting the
                    ' file.
                    report.Export(documentPath)
                    Pause(0.5)
                    ' stuur dit als document
                    singleDocment = New LessClass.Helpers.IDocuments(documentPath, Emp(9).Trim, LogiKlantnr & "." & WgNr, DitJaar,
                                                                     ConvertToInt32(SL(1, 2)), SL(1, 9), LessClass.EnumDocType.Salaris)
                    LessHelper.UploadDoc(singleDocment)
                    Pause(0.5)

                    Kill(documentPath)
                    MessageBox.Show("Deze salarisspecificatie is naar ESS verstuurd.",
                                    "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Fase = 201
                ' Several specifications are first saved as separate PDFs in an ESStemp subfolder
                ' of the employer folder. The folder is created when missing.
                destinationPath = Pad & WgNr & "\ESStemp\"

                ErBnaam = destinationPath
                lblLess.Visible = True
                Fase = 212
                If Not IO.Directory.Exists(destinationPath) Then
                    lblLess.Text = "Maak map " & destinationPath
                    Me.Refresh()

                    IO.Directory.CreateDirectory(destinationPath)
                End If

                ' verwijder eerst de bestaande zip
                Fase = 216
                ' Any earlier zip is removed before saving, so the zip built below holds only this
                ' run's files.
                ErBnaam = Pad & WgNr & "\EssZipfile.zip"
                If System.IO.File.Exists(ErBnaam) Then
                    System.IO.File.Delete(ErBnaam)
                End If

                Fase = 223
                ' sla salarisspecificaties op in tijdelijke map
                lblLess.Text = "Sla salspecs op "
                Me.Refresh()

                If Not SaveSalarisSpecificatieAsPdf(True, salarisSpecificaties, destinationPath,
                                                     report, True, False, True, False, "") Then
                    lblLess.Visible = False
                    cmd_Ess.Enabled = True
                    Exit Sub
                End If

                Fase = 235
                ' zipBestand maken 
                lblLess.Text = "Maak Zip"
                Me.Refresh()

                zipFilePath = Pad & WgNr & "\EssZipfile.zip"
                ' The zip is built from the temporary folder, and the folder is then deleted with
                ' its contents.
                LessClass.zipper.MergePdfToZipNew(zipFilePath, destinationPath)
                Fase = 246
                ' Verwijder tijdelijke map
                lblLess.Text = "Verwijder tijdelijke map"
                Me.Refresh()

                System.IO.Directory.Delete(destinationPath, True)
                Fase = 257
                ' The zip is uploaded only when EenPdfVoorEss is set. It is deleted in both cases,
                ' and the final message tells the user whether anything was sent.
                If EenPdfVoorEss Then
                    lblLess.Text = "Upload Zip naar ESS"
                    Me.Refresh()
                    LessHelper.UploadDocZip(zipFilePath)
                Else
                    lblLess.Text = "Geen specs naar ESS"
                End If
                Fase = 268
                Pause(0.5)
                lblLess.Text = "Verwijder Zip"
                Me.Refresh()

                System.IO.File.Delete(zipFilePath)

                lblLess.Visible = False
                If EenPdfVoorEss Then
                    MessageBox.Show("De salarisspecificaties van aangemelde werknemers zijn naar ESS verstuurd.",
                                "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Er is niet 1 salarisspecificatie naar ESS verstuurd." & Chr(13) &
                                    "Blijkbaar zijn de werknemers niet aangemeld. ",
                                "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

            cmd_Ess.Enabled = True

        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - cmd_ESS_Click"
            ' Error number 5 is reported as a possibly temporary server failure that the user can
            ' continue past. If Fase has passed 1113, documentPath has been built, so a leftover
            ' single PDF is removed. The label and button are then reset. Any other error goes to
            ' ErPres, and the button stays disabled.
            If Err.Number = 5 Then
                errDescription = ""
                errDescription = errDescription & Chr(13)
                errDescription = errDescription & "Fout       : " & Str(Err.Number) & " : " & Err.Description
                errDescription = errDescription & Chr(13)
                errDescription = errDescription & "Deze fout komt van de server van ESS en dat kan tijdelijk zijn. Levering van deze specificatie aan ESS is niet gelukt. U kunt wel doorwerken. "
                MessageBox.Show(errDescription, "Server ESS melding")
                If Fase > 1113 AndAlso IO.File.Exists(documentPath) Then Kill(documentPath)
                lblLess.Visible = False
                cmd_Ess.Enabled = True
            Else
                ErPres()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the ESS button's enabled state and its image in step: the active image when enabled,
    ''' the greyed-out image when disabled.
    ''' </summary>
    Private Sub ZetEssAanOfUit(ByVal Waarde As Boolean)
        Try
            cmd_Ess.Enabled = Waarde
            If Waarde Then
                cmd_Ess.Image = My.Resources.ESS501
            Else
                cmd_Ess.Image = My.Resources.ESS50_Disabled
            End If
        Catch ex As Exception
            ErModule = "PrintenSlips - frm_PrintSlipFile - ZetEssAan"
            ErPres()
        End Try
    End Sub
End Class
