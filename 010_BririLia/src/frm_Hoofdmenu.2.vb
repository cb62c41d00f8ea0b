' Runs the main menu window from start to close. On load it lays out the menu and restores the
' saved window geometry. It then checks the open-module marker for a second running copy, checks
' that the data files' year matches the configured year, tests the date format once, and on first
' use shows the button setup. On close it clears the marker, saves the geometry and quits.
' Geometry is kept as one string in instellingen.StartSchermInstelling, shaped
' "SM=x/SH=h/SB=w/ST=t/SL=l/", which SetSchermInstellingen writes and GetSchermInstellingen
' parses.
Imports System.IO
Imports LogiSal.GeneralFunctions

Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the open-module marker first, then saves the window geometry while the form's size
    ''' and position can still be read, and only then quits.
    ''' </summary>
    Private Sub frm_HoofdMenu_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Fase is set to a step number before each step, and on an exception the Catch sets
            ' ErModule and calls ErPres.
            Fase = 857
            ErBnaam = ""   'eventueel een Fix/bestand
            SchrijfOpenModuleFix(False, "Hoofdmenu")
            SetSchermInstellingen()
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - frm_HoofdMenu_FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_HoofdMenu_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 858
            ErBnaam = ""   'eventueel een Fix/bestand
            ' F1 and F2 both open the online help, and marking the key handled stops it from being
            ' processed further.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                System.Windows.Forms.Help.ShowHelp(Me, "https://support.renvofen.nl/categorie/logisal")
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - Hoofdmenu - FormKeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_HoofdMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LeesOpenModule fills OpenApp: a non-Nothing OpenApp(0) means an open module is recorded,
        ' and OpenApp(1) = "L" makes this form write its own marker.
        Dim OpenApp(2) As String
        Dim d1 As Date
        Dim ex1 As Exception
        Dim L As Integer
        Dim t As Integer

        Try
            Fase = 459
            ErBnaam = ""   'eventueel een Fix/bestand
            ' Oude is the shared field here; GetSchermInstellingen declares its own local Oude,
            ' which does not touch this one.
            Oude = Pad

            '''''' Begin van lay-out regels van Hoofdmenu
            Fase = 461
            mnu_HoofdMenu.BackColor = Color.White
            mnu_HoofdMenu.ForeColor = Color.Black
            Fase = 463
            StatusStrip1.BackColor = Color.White
            '''''' Einde van lay-out regels van Hoofdmenu

            Fase = 481
            ' Buttons are set up before the saved size is applied, so the restored geometry wins
            ' over any size the button setup leaves behind.
            InstellenKnoppenHoofdmenu()

            Fase = 483
            GetSchermInstellingen()

            Fase = 486
            tsmPaCentric.Visible = False
            PensioenaangifteTKPdetailhandelToolStripMenuItem.Visible = False

            Fase = 893
            LeesOpenModule(OpenApp)
            Fase = 895
            If OpenApp(1) = "L" Then SchrijfOpenModuleFix(True, "Hoofdmenu")

            Fase = 897
            ' In the multi-user mode tested here this check is skipped. Otherwise, answering Yes
            ' recreates openmodu.fix as an empty file, and No quits.
            If Not OpenApp(0) Is Nothing And instellingen.multiUser <> "199959" Then
                If MessageBox.Show("Er staat volgens een controle (nog) programma-modules open." & Environment.NewLine &
                   "U start mogelijk voor de tweede keer LogiSal. Controleer dit " & Environment.NewLine & "in uw taakbalk. " &
                   Environment.NewLine & "Ga alleen door als u zeker weet dat er geen programma-onderdelen" & Environment.NewLine &
                    "van LogiSal in de taakbalk openstaan." & Environment.NewLine &
                    "Wilt u doorgaan?", "LogiSal",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    File.Create(Pad & "openmodu.fix").Close()
                Else
                    QuitApplication()
                End If
            End If

            Fase = 332
            SetFormCaptionAndPicture()

            Oude = Pad

            '     T.B.V. AANGEPASTE BOEKJAAR ROUTINE
            'controleer of Boekjaar van bestanden verschilt met de geselecteerde boekjaar)
            Fase = 337 ' algperc.fix
            ' AP(33) holds the year stored in the data files. A mismatch with the configured year
            ' ends the process at once with End, so no other startup step runs.
            If AP(33) <> ConvertToInt32(instellingen.boekJaar) Then
                MessageBox.Show("Dit programma is voor " & instellingen.boekJaar & " (zie in balk boven) maar de bestanden zijn van " & AP(33).ToString & "." &
                                Environment.NewLine & "Het programma wordt beëindigd. Bel Renvofen voor hulp.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            Fase = 339
            Try
                ' DatumGecontroleerd makes this check run once. CDate parses a fixed day-first
                ' date string with the current culture, and only a parse failure reaches the Catch
                ' that tells the user to change the regional settings.
                If Not DatumGecontroleerd Then
                    DatumGecontroleerd = True
                    d1 = CDate("31/12/2017")
                End If
            Catch ex1
                Call MsgBox("Uw datum-instellingen staan niet goed. Deze moeten staan op DD/MM/JJJJ." &
                            Environment.NewLine & "Pas dat svp EERST aan anders krijgt u foutmeldingen." &
                            Environment.NewLine &
                            "Sluit LogiSal en ga naar Configuratiescherm > Land en Taal (Region)")
            End Try

            Fase = 340 'controleer naam van Server (Multiuser)
            ' Only the multi-user mode calls SetControls.
            If instellingen.multiUser = "199959" Then
                SetControls()
            End If

            Fase = 341
            HaalStatusLess()

            Fase = 342
            ' The value "NIEUW" marks a first run; it is replaced by "0" and written back at the
            ' end of this block, so the setup dialog appears only once.
            If instellingen.printerNaam = "NIEUW" Then
                Fase = 3421
                Fase = 3422
                Dim frm_k As New frm_Knoppen
                ' Places the dialog 40 pixels below and 20 right of the menu. For example, with
                ' Top = 100, a dialog height of 500 and a screen height of 1080, t = 140 and 640
                ' fits, so it opens at (Left+20, 140). With Top = 700, 740+500 > 1080 gives t = 0,
                ' and the dialog keeps its default start position.
                t = Me.Top + 40
                If t + frm_k.Height > My.Computer.Screen.Bounds.Height Then
                    t = 0
                End If

                L = Me.Left + 20
                If t <> 0 Then
                    frm_k.StartPosition = FormStartPosition.Manual
                    frm_k.Top = t
                    frm_k.Left = L
                End If
                Fase = 3423
                frm_k.ShowDialog()
                Fase = 3424
                ' The current size is saved here because InstellenKnoppenHoofdmenu runs again. It
                ' is restored afterwards, before RichtHetFormulierIn lays out the form.
                t = Me.Height
                L = Me.Width
                InstellenKnoppenHoofdmenu()
                Me.Width = L
                Me.Height = t
                RichtHetFormulierIn()
                Fase = 3426
                Call MessageBox.Show("Welkom bij LogiSal." & Environment.NewLine &
                                     "Nieuwe klanten: wij adviseren u eerst te gaan naar menu Instellingen > Printer." &
                                     Environment.NewLine & "Kies daar een bestaande printer d.m.v. de knop Printer.", "LogiSal",
                                     MessageBoxButtons.OK, MessageBoxIcon.Information)

                Fase = 3427
                instellingen.printerNaam = "0"
                instellingen.WriteFile(gebruiker)
            End If

            Fase = 343 'kijk of er een nieuwere versie van LogiSal staat op server
            CheckForUpdates()

            Fase = 344

            Fase = 345
            ' quitingApplication may be set during the update check. The marker is then cleared
            ' before quitting, as it is in FormClosed.
            If quitingApplication Then
                SchrijfOpenModuleFix(False, "Hoofdmenu")
                QuitApplication()
                'sluit de applicatie af en geef terug aan Sub Main wanneer het laatste window is gesloten
                Me.BeginInvoke(New MethodInvoker(AddressOf Close))
                End
            End If


        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - frm_HoofdMenu_Load"
            ErPres()
        End Try
    End Sub

    Private Sub EindeLogisalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EindeLogisalToolStripMenuItem.Click
        Try
            Fase = 860
            ErBnaam = ""   'eventueel een Fix/bestand
            ' Closing runs FormClosed (marker cleared, then QuitApplication); Mono's Application.Exit skips it.
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - EindeLogisalToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the geometry string. Character index 3 is the maximize flag, because "SM=" takes
    ''' indexes 0 to 2, so "SM=1/..." maximizes and skips the rest.
    ''' </summary>
    Private Sub GetSchermInstellingen()
        Dim Oude As String
        Dim beginSchermInstelling As Integer
        Dim KommaPos As Integer
        Dim werkstring As String
        Dim schermInst As String = instellingen.StartSchermInstelling

        Try
            ' Starts from Normal so that a later maximize or size is applied from a known state.
            Me.WindowState = FormWindowState.Normal 'initieel gebruiker kan returnen naar normaal scherm
            If schermInst.Substring(3, 1) = "1" Then 'maximaliseren
                Fase = 5
                Me.WindowState = FormWindowState.Maximized
                Exit Sub
            Else
                'haal hoogte op
                Fase = 10
                ' InStr is 1-based, so adding 3 gives the 0-based Substring index just after "=".
                ' For "SM=0/SH=600/SB=800/ST=10/SL=20/", InStr gives 5 and the start is 8. The
                ' next "/" is found at 1-based 12, and the length 12-8-1 = 3 yields "600".
                beginSchermInstelling = InStr(schermInst, "/SH=") + 3
                KommaPos = InStr(beginSchermInstelling + 1, schermInst, "/")
                Oude = schermInst.Substring(beginSchermInstelling, KommaPos - beginSchermInstelling - 1)
                'de Substr kan een negatieve waarde geven dus eerst testen
                KommaPos = InStr(Oude, "-")
                ' A minus sign makes the height 0, which then falls into the below-100 case and
                ' maximizes the window.
                If KommaPos > 0 Then
                    SchermHoogte = 0
                Else
                    SchermHoogte = ConvertToInt32(Oude.Trim)
                End If

                'haal breedte op
                Fase = 20
                beginSchermInstelling = InStr(schermInst, "/SB=") + 3
                KommaPos = InStr(beginSchermInstelling + 1, schermInst, "/")
                werkstring = schermInst.Substring(beginSchermInstelling, KommaPos - beginSchermInstelling - 1)
                'verwijder eventuele - (negatieve) tekens
                Oude = werkstring.Replace("-", "")
                KommaPos = InStr(Oude, "-")
                If KommaPos > 0 Then
                    SchermBreedte = 0
                Else
                    SchermBreedte = ConvertToInt32(Oude.Trim)
                End If
                ' A height or width under 100 is treated as unusable and the window is maximized,
                ' without restoring Top or Left.
                If SchermHoogte < 100 Or SchermBreedte < 100 Then
                    Me.WindowState = FormWindowState.Maximized
                    Exit Sub
                Else
                    If Me.WindowState = FormWindowState.Minimized Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.Height = SchermHoogte
                        Me.Width = SchermBreedte
                    End If

                End If

                'haal top-waarde op
                Fase = 30
                beginSchermInstelling = InStr(schermInst, "/ST=") + 3
                KommaPos = InStr(beginSchermInstelling + 1, schermInst, "/")
                werkstring = schermInst.Substring(beginSchermInstelling, KommaPos - beginSchermInstelling - 1)
                ' Top and Left are parsed the same way as the height, without the minus check, so
                ' negative positions are kept.
                Me.Top = ConvertToInt32(werkstring)

                'haal left-waarde op
                Fase = 40
                beginSchermInstelling = InStr(schermInst, "/SL=") + 3
                KommaPos = InStr(beginSchermInstelling + 1, schermInst, "/")
                werkstring = schermInst.Substring(beginSchermInstelling, KommaPos - beginSchermInstelling - 1)
                Me.Left = ConvertToInt32(werkstring)

            End If

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GetSchermInstellingen"
            ErPres()
        End Try
    End Sub


    Private Sub SetSchermInstellingen()
        Dim werkstring As String
        Try

            Fase = 0
            ' A minimized window is not saved, so the last normal or maximized geometry stays
            ' stored.
            If Me.WindowState = FormWindowState.Minimized Then Exit Sub

            werkstring = "SM="
            Fase = 5
            If Me.WindowState = FormWindowState.Maximized Then
                werkstring = werkstring & "1"
            Else
                werkstring = werkstring & "0"
            End If

            Fase = 7
            werkstring = werkstring & "/SH=" & Me.Height.ToString
            werkstring = werkstring & "/SB=" & Me.Width.ToString
            werkstring = werkstring & "/ST=" & Me.Top.ToString
            werkstring = werkstring & "/SL=" & Me.Left.ToString
            werkstring = werkstring & "/"
            ' The settings file is written only when the new string differs. Settings are re-read
            ' first, per user in multi-user mode, so the write starts from the file's current
            ' contents and not from an older in-memory copy.
            If instellingen.StartSchermInstelling <> werkstring Then
                Fase = 9
                ErBnaam = ""   'eventueel een Fix/bestand
                If instellingen.multiUser = "199959" Then
                    gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
                Else
                    instellingen.ReadFile()
                End If
                instellingen.StartSchermInstelling = werkstring
                Pause(1)
                If instellingen.multiUser = "199959" Then
                    gebruiker.startschermInstelling = werkstring
                End If
                instellingen.WriteFile(gebruiker)
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SetSchermInstellingen"
            ' Errors here are cleared rather than shown through ErPres, so closing goes on even if
            ' saving fails.
            Err.Clear()
        End Try
    End Sub

    Private Sub GebruikersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GebruikersToolStripMenuItem.Click
        Try
            Fase = 863
            ErBnaam = ""   'eventueel een Fix/bestand
            Dim frm_gebrs As New frm_LijstGebruikers

            ' Uses the same placement rule as the first-run dialog: offset from the menu unless it
            ' would run past the screen bottom.
            Dim t As Integer = Me.Top + 40
            If t + frm_gebrs.Height > My.Computer.Screen.Bounds.Height Then
                t = 0
            End If

            Dim L As Integer = Me.Left + 20
            If t <> 0 Then
                frm_gebrs.StartPosition = FormStartPosition.Manual
                frm_gebrs.Top = t
                frm_gebrs.Left = L
            End If

            frm_gebrs.ShowDialog()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GebruikersToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Function GetBoekJaar() As Integer
        Try
            Fase = 865
            ErBnaam = ""   'eventueel een Fix/bestand
            Dim werkJaar As String

            ErBnaam = Pad & "algperc.fix"
            Dim ra() As String = File.ReadAllLines(ErBnaam)

            werkJaar = ra(32)    'kan string zijn bij jaaroverschakeling
            Dim i As Integer = 1
            Dim IsNumeric As Boolean = Integer.TryParse(werkJaar, i)
            If IsNumeric Then
                ' A value that parses as Integer but is outside the Int16 range throws here, is
                ' reported through ErPres, and returns 0.
                GetBoekJaar = Convert.ToInt16(werkJaar)
            Else
                GetBoekJaar = 0
            End If

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GetBoekJaar"
            ErPres()
            Return 0
        End Try
    End Function

End Class
