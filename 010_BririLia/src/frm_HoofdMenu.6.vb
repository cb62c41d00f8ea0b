' Handles the main menu's help links, turns menu items and buttons on or off from the current
' user's rights, starts separate sector and pension programs, and sets the window caption, status
' bar text and button-bar setup dialog. The launch handlers share one sequence: reload user data
' or settings from file, store a menu code in instellingen.keuzeMenu, write the settings with the
' current user, call DownloadNieuwsteVersieBerichtenverkeer, then start an executable from Pad
' with the login name as its argument. Most handlers set the shared Fase and ErBnaam fields before
' each step, and on an exception they set ErModule and call ErPres. The three web-link handlers
' instead show the failing address and clear Err. SetControls needs gebruiker to be loaded
' already, because it reads loginNaam and the rechten string.
Imports SelnoDor
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

#Region "Menu Help"
    ''' <summary>
    ''' Opens the main website address through Process.Start, so the system's default handler for
    ''' web addresses shows the page. ErBnaam is set before the call so the error message can name
    ''' the address that failed.
    ''' </summary>
    Private Sub LogiSalOpHetWebToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogiSalOpHetWebToolStripMenuItem.Click
        '=========================================================================================================================================================================
        'LogiSal opent een browser (Edge zie Windows Explorer-As-Programma-openen-met--Standaard) en gaat naar de website
        '=========================================================================================================================================================================
        Try
            Fase = 785
            ErBnaam = "https://www.loonpakket.example"  'Bestandsnaam
            System.Diagnostics.Process.Start(ErBnaam)
        Catch exc As Exception
            ' Any exception from Process.Start is shown to the user together with the address and
            ' is not passed to ErPres. Err.Clear then resets the VB Err object so no stale error
            ' number stays behind.
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " + ErBnaam)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the website handler, for the news page. Only the address and the Fase value
    ''' differ.
    ''' </summary>
    Private Sub LaatsteNieuwsOpLogisalnlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaatsteNieuwsOpLogisalnlToolStripMenuItem.Click
        '=========================================================================================================================================================================
        'LogiSal opent een browser (Edge zie Windows Explorer-As-Programma-openen-met--Standaard) en gaat naar de pagina met salarisnieuws
        '=========================================================================================================================================================================
        Try
            Fase = 787
            ErBnaam = "" 'Bestandsnaam
            ErBnaam = "https://www.loonpakket.example/salarisnieuws/"
            System.Diagnostics.Process.Start(ErBnaam)
        Catch exc As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " + ErBnaam)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern again, for the support address.
    ''' </summary>
    Private Sub LaatsteVersieHelpOpHetInternetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaatsteVersieHelpOpHetInternetToolStripMenuItem.Click
        '=========================================================================================================================================================================
        'LogiSal opent een browser (Edge zie Windows Explorer-As-Programma-openen-met--Standaard) en gaat naar de supportpagina
        '=========================================================================================================================================================================
        Try
            Fase = 788
            ErBnaam = "https://support.loonpakket.example/" 'Bestandsnaam
            System.Diagnostics.Process.Start(ErBnaam)
        Catch exc As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " + ErBnaam)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Turns controls on or off from the login name and the rights string. The login check runs
    ''' first and sets four items both ways. The rights checks after it only ever switch things off,
    ''' so a '0' at position 6 also disables GegevensLicentiehouderToolStripMenuItem for the login
    ''' the first block just enabled it for. Nothing else is re-enabled here, so a control turned
    ''' off by an earlier call stays off.
    ''' </summary>
    Private Sub SetControls()
        '=======================================================================================================================================
        'Gebaseerd op de rechten die zijn ingevoerd via Gebruikerbeheer worden knoppen uitgeschakeld
        'Haal het vinkje weg bij Enabled
        '=======================================================================================================================================
        Try
            ' ErBnaam is cleared so it does not keep a value left by an earlier handler.
            Fase = 798 : ErBnaam = ""
            ' ToUpper makes the comparison ignore case, so 'sup' and 'Sup' also match. A Nothing
            ' loginNaam throws here, and the catch then skips every rights check below.
            If gebruiker.loginNaam.ToUpper <> "SUP" Then   'Goed
                Me.GebruikersToolStripMenuItem.Enabled = False
                Me.SleutelLicentieLogiSalToolStripMenuItem.Enabled = False
                Me.GegevensLicentiehouderToolStripMenuItem.Enabled = False
                GegevensLicentiehouderToolStripMenuItem1.Enabled = False
            Else
                Me.GebruikersToolStripMenuItem.Enabled = True
                Me.SleutelLicentieLogiSalToolStripMenuItem.Enabled = True
                Me.GegevensLicentiehouderToolStripMenuItem.Enabled = True
                GegevensLicentiehouderToolStripMenuItem1.Enabled = True
            End If

            ' Each character of rechten is a flag read by its zero-based position, so Substring(1,
            ' 1) is the second character. Only an exact '0' disables anything; any other character
            ' leaves the controls as they are. Positions are read up to 46, so a rights string
            ' shorter than 47 characters makes Substring throw, the catch reports it and every
            ' check after that point is skipped.
            If gebruiker.rechten.Substring(1, 1) = "0" Then   'Goed
                Me.BerekenenWijzigenBoekenToolStripMenuItem.Enabled = False
                Me.SerieverwerkingToolStripMenuItem.Enabled = False
                ' In this method menu items are always disabled and never hidden. Buttons are
                ' either hidden with Visible or only disabled with Enabled, depending on the flag.
                Me.btnBereken.Visible = False
            End If
            If gebruiker.rechten.Substring(2, 1) = "0" Then   'Goed
                Me.PrintenSlipsToolStripMenuItem.Enabled = False
                Me.BtnPrintenSlips.Visible = False
            End If
            If gebruiker.rechten.Substring(3, 1) = "0" Then   'Goed
                Me.BetalenToolStripMenuItem.Enabled = False
                Me.btnBetalen.Visible = False
            End If
            If gebruiker.rechten.Substring(4, 1) = "0" Then   'Goed
                Me.LoonaangifteToolStripMenuItem.Enabled = False
                Me.btnLA.Enabled = False
            End If
            If gebruiker.rechten.Substring(5, 1) = "0" Then   'Goed
                Me.JounaalToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(6, 1) = "0" Then   'Goed
                Me.WerkgeverToolStripMenuItem.Enabled = False
                Me.WerkgeverToolStripMenuItem1.Enabled = False
                Me.GegevensLicentiehouderToolStripMenuItem.Enabled = False
                Me.ExporterenJournaalNaarBoekhoudingToolStripMenuItem.Enabled = False
                NieuweAdministratieInEenSectorMakenToolStripMenuItem.Enabled = False
                Me.btnWg.Visible = False
                Me.btnJournaal.Enabled = False
            End If
            If gebruiker.rechten.Substring(7, 1) = "0" Then   'Goed
                Me.WerknemerToolStripMenuItem.Enabled = False
                Me.WerknemerToolStripMenuItem1.Enabled = False
                Me.btnEmp.Enabled = False
            End If

            If gebruiker.rechten.Substring(8, 1) = "0" Then   'Goed
                Me.LooncodesToolStripMenuItem.Enabled = False
                Me.btnLooncode.Enabled = False
            End If
            If gebruiker.rechten.Substring(9, 1) = "0" Then   'Goed
                Me.GrootboekToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(10, 1) = "0" Then   'Goed
                Me.CorrigerenWerkgeverspremiesEnToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(11, 1) = "0" Then   'Goed
                Me.EindheffingToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(12, 1) = "0" Then   'Goed
                AfdrachtverminderingNietLoongerelateerdToolStripMenuItem.Enabled = False
            End If
            ' This one flag covers all the pension and sector menu items, including those whose
            ' click handlers below start PloDiv.exe and pensaang.exe.
            If gebruiker.rechten.Substring(13, 1) = "0" Then   'Goed ?
                PLOVleesToolStripMenuItem.Enabled = False
                PLOTabakToolStripMenuItem.Enabled = False
                PLOLandbouwToolStripMenuItem.Enabled = False
                PLOHorecaToolStripMenuItem.Enabled = False
                PensioenaangifteTKPdetailhandelToolStripMenuItem.Enabled = False
                tsmUpaVoorAGH.Enabled = False
                PensioenaangifteBakkersToolStripMenuItem.Enabled = False
                PensioenaangifteRecreatieToolStripMenuItem.Enabled = False
                PensioenaangifteTKPdetailhandelToolStripMenuItem.Enabled = False
                ApgArchitecten.Enabled = False
                LpgApgSchoonmaak.Enabled = False
                LPGAPGToolStripMenuItem.Enabled = False
                tsmUpaVoorAZL.Enabled = False
                tsmUPAvoorPGB.Enabled = False
                tsmUpaVoorZorg.Enabled = False
                AOOLPToolStripMenuItem.Enabled = False
                PLOUitzendStiPPToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(14, 1) = "0" Then   'Goed
                SpaWW_toolstripmenuitem.Enabled = False
            End If
            If gebruiker.rechten.Substring(18, 1) = "0" Then    'Goed
                Me.LoonstaatTipToolStripMenuItem.Enabled = False
                ChecklistBoekingenToolStripMenuItem.Enabled = False
                ChecklistLoonaangiftenToolStripMenuItem.Enabled = False
                MutatielijstBoekingenToolStripMenuItem.Enabled = False
                DiverseGegevensPerBoekingToolStripMenuItem.Enabled = False
                MutatielijstReserveringenToolStripMenuItem.Enabled = False
                BoekingenPerLooncodeToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(19, 1) = "0" Then   'Goed
                Me.OverzichtGrondslagenEnPremiesToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(20, 1) = "0" Then    'Goed
                VerzamelloonstaatToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(23, 1) = "0" Then   'Goed
                Me.Werkkostenregeling.Enabled = False
                Me.btnWkr.Visible = False
            End If
            If gebruiker.rechten.Substring(24, 1) = "0" Then   'Goed
                Me.JaaropgavenWerknemersToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(28, 1) = "0" Then   'Goed
                Me.FondsenlijstToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(29, 1) = "0" Then   'Goed
                Me.FondsenDoorkoppelenNaarAlleInhoudingenToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(31, 1) = "0" Then   'Goed
                LayoutSalarisspecificatieToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(34, 1) = "0" Then   'Goed
                CopiërenenTerugToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(37, 1) = "0" Then   'Goed
                ReorganiserenToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(38, 1) = "0" Then   'Goed
                PrinterstandaardToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(39, 1) = "0" Then   'Goed
                VerwijderenSlipsToolStripMenuItem.Enabled = False
                WijzigenPeriodedatumInBoekingenToolStripMenuItem.Enabled = False
                btnVerwijder.Visible = False
            End If
            If gebruiker.rechten.Substring(40, 1) = "0" Then   'Goed
                VerwijderenWerkgeversEnofWerknemersToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(42, 1) = "0" Then   'Goed 
                Me.ExporterenWerknemersNaarWordExcelAsciiToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(43, 1) = "0" Then   'Goed
                Me.ImporterenAdministratiesAnderPakettViaLoonaangifteToolStripMenuItem.Enabled = False
                Me.ImporterenAdministratiesAnderPakettViaLoonaangifteToolStripMenuItem.Enabled = False
                Me.ImporterenAdmnistratiesWgWnLogiSalVorigJaarToolStripMenuItem.Enabled = False
                Me.ImporterenAdministratiesWgWnVorigToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(44, 1) = "0" Then   'Goed
                Me.LijstWerknemersDiverseSorteringenToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(45, 1) = "0" Then   'Goed
                Me.ChecklistAlgemeenToolStripMenuItem.Enabled = False
            End If
            If gebruiker.rechten.Substring(46, 1) = "0" Then   'Goed
                Me.AutomatischeLoonsverhogingToolStripMenuItem.Enabled = False
            End If


        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SetControls" : ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Shows the printer settings dialog modally, so the main menu waits until it closes. The form
    ''' is created before the Try, so an exception thrown while constructing it is not handled here.
    ''' </summary>
    Private Sub PrinterstandaardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrinterstandaardToolStripMenuItem.Click
        '=============================================================================================================================================
        'Via dit programma wordt dé printer ingesteld
        '=============================================================================================================================================
        Dim frmPrinterInstellingen As New frm_PrinterInstellingen
        Try
            frmPrinterInstellingen.ShowDialog()
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PrinterstandaardToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Launch handler for the Landbouw entry. It shares PloDiv.exe with the Tabak, UitzendStiPP and
    ''' Vlees entries, which differ only in their keuzeMenu code (61 here, then 63, 66 and 62) and
    ''' their Fase value.
    ''' </summary>
    Private Sub PLOLandbouwToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PLOLandbouwToolStripMenuItem.Click
        '===============================================================================================================================================
        'Starten module
        '===============================================================================================================================================
        Try
            Fase = 800 : ErBnaam = ""
            ' Multi-user mode rereads the user's record, and single-user mode rereads the
            ' settings. Either way, the data comes from disk before keuzeMenu is changed and
            ' written back.
            If instellingen.multiUser = "199959" Then 'Multi User
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)  'Lees Gebruikergegevens
            Else 'Single User
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "61"
            ' The write happens before DownloadNieuwsteVersieBerichtenverkeer and Process.Start.
            ' If either of those throws, the new keuzeMenu value is still on disk.
            instellingen.WriteFile(gebruiker)             'Schrijf bestand met info voor Sector
            Fase = 809 : DownloadNieuwsteVersieBerichtenverkeer("DIV")
            Fase = 810 : ErBnaam = Pad + "PloDiv.exe"
            ' The login name is passed as the argument string. Process.Start returns without
            ' waiting for the started program to end.
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOLandbouwToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Same launch sequence as the Landbouw handler, with keuzeMenu 63.
    ''' </summary>
    Private Sub PLOTabakToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PLOTabakToolStripMenuItem.Click
        '===============================================================================================================================================
        'Starten module
        '===============================================================================================================================================
        Try
            Fase = 803 : ErBnaam = ""
            If instellingen.multiUser = "199959" Then 'Multi User
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)  'Lees Gebruikergegevens
            Else 'Single User
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "63"
            instellingen.WriteFile(gebruiker)             'Schrijf bestand met info voor Sector
            Fase = 809 : DownloadNieuwsteVersieBerichtenverkeer("DIV")
            Fase = 810 : ErBnaam = Pad + "PloDiv.exe"
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOTabakToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Same launch sequence, with keuzeMenu 66.
    ''' </summary>
    Private Sub PLOUitzendStiPPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PLOUitzendStiPPToolStripMenuItem.Click
        '===============================================================================================================================================
        'Starten module
        '===============================================================================================================================================
        Try
            Fase = 804 : ErBnaam = ""
            If instellingen.multiUser = "199959" Then 'Multi User
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)  'Lees Gebruikergegevens
            Else 'Single User
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "66"
            instellingen.WriteFile(gebruiker)             'Schrijf bestand met info voor Sector
            Fase = 809 : DownloadNieuwsteVersieBerichtenverkeer("DIV")
            Fase = 810 : ErBnaam = Pad + "PloDiv.exe"
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOUitzsendStiPPToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Same launch sequence, with keuzeMenu 62.
    ''' </summary>
    Private Sub PLOVleesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PLOVleesToolStripMenuItem.Click
        '===============================================================================================================================================
        'Starten module
        '===============================================================================================================================================
        Try
            Fase = 805 : ErBnaam = ""
            If instellingen.multiUser = "199959" Then 'Multi User
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)  'Lees Gebruikergegevens
            Else 'Single User
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "62"
            instellingen.WriteFile(gebruiker)             'Schrijf bestand met info voor Sector
            Fase = 809 : DownloadNieuwsteVersieBerichtenverkeer("DIV")
            Fase = 810 : ErBnaam = Pad + "PloDiv.exe"
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOVleesToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns only the first line of checkUpdate.txt in Pad. A missing or unreadable file is
    ''' reported through ErPres and gives an empty string. A file that exists but is empty gives
    ''' Nothing, because ReadLine returns Nothing at the end of the stream.
    ''' </summary>
    Private Function LeesUpdateFile() As String
        '===============================================================================================================
        'Lees checkUpdate.txt op de werkstations en vergelijk met wat er op de Server staat leesUpdatefile.txt
        'Hieruit wordt dan duidelijk of updates wel/niet zijn geinstalleerd op een werkstation
        '===============================================================================================================
        Dim Tekst As String : Tekst = ""
        Try
            Fase = 806 : ErBnaam = Pad + "checkUpdate.txt"
            Using sr As New System.IO.StreamReader(ErBnaam)
                Tekst = sr.ReadLine()
            End Using
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LeesUpdateFile" : ErPres() : Tekst = ""
        End Try
        Return Tekst
    End Function

    ''' <summary>
    ''' Builds the window title from boekJaar. Builds the status bar text from the version, the
    ''' trimmed licence-holder name and, in multi-user mode, the upper-cased login name. It enables
    ''' GebruikersToolStripMenuItem only in multi-user mode, and there it also hides
    ''' WachtwoordToolStripMenuItem.
    ''' </summary>
    Public Sub SetFormCaptionAndPicture()
        '===============================================================================================================
        'Zet de titel op het formulier en het logo
        '===============================================================================================================
        Try
            Fase = 808 : ErBnaam = ""
            Dim tekst As String
            Dim i As Integer
            Dim tt As String

            Fase = 333 : tekst = "LogiSal® Salarisadministratie " & instellingen.boekJaar
            If instellingen.multiUser = "199959" Then
                Me.GebruikersToolStripMenuItem.Enabled = True : WachtwoordToolStripMenuItem.Visible = False
            Else
                Me.GebruikersToolStripMenuItem.Enabled = False
            End If
            Me.Text = tekst
            Fase = 444
            tt = "Versie: " & instellingen.versieNummer & "    Licentiehouder: " & instellingen.naamKantoor.Trim & "    "
            ' When VB compares a String with Nothing, it treats Nothing as an empty string, so an
            ' empty login name is left out as well as a missing one. And evaluates both sides, but
            ' neither side dereferences anything.
            If instellingen.multiUser = "199959" And gebruiker.loginNaam <> Nothing Then tt = tt & "Gebruiker: " & gebruiker.loginNaam.ToUpper() & "    "
            ' InStr is 1-based and returns 0 when there is no '&'. Example: for 'Naam & Co', InStr
            ' gives 6, Substring(0, 5) is 'Naam ' and Substring(6, 3) is ' Co', so the result is
            ' 'Naam && Co'. Only the first '&' is doubled, because InStr returns a single
            ' position.
            i = InStr(tt, "&")                                 'Op Printscherm wordt & niet weergegeven, en moet verdubbeld worden
            ' In a single-line If, every statement after a colon belongs to the If, so Oude is
            ' assigned only when an '&' was found.
            If i > 0 Then tt = tt.Substring(0, i - 1) & "&&" & tt.Substring(i, tt.Length - i) : Oude = tt
            ToolStripStatusLabel1.Text = tt
            Fase = 555
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SetFormCaptionAndPicture" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts pensaang.exe with keuzeMenu 69. Unlike the PLO handlers, it first asks
    ''' CheckModuleAlInGebruik whether the module is already open. It also downloads before writing
    ''' the settings, which is the opposite order to those handlers.
    ''' </summary>
    Private Sub PensioenaangifteTKPdetailhandelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PensioenaangifteTKPdetailhandelToolStripMenuItem.Click
        '=============================================================================================================================================
        'LogiSal Pensioenaangifte Tool Toon ABP-aangifte, APG-aangifte etc), start pensaanggifte.exe
        '=============================================================================================================================================
        Try
            Fase = 868 : ErBnaam = ""
            If instellingen.multiUser = "199959" Then 'Multi User
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)  'Lees Gebruikergegevens
            Else 'Single User
                instellingen.ReadFile()
            End If
            Fase = 800
            If CheckModuleAlInGebruik("pensioenaangifte") = True Then
                Dim antw As DialogResult
                antw = MessageBox.Show("LogiSal PensioenAangifte staat al open. Klik op OK en activeer PensioenAangifte in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)

                ' Only OK stops the launch. Cancel falls through and starts the program anyway.
                If antw = Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If
            Fase = 806 : DownloadNieuwsteVersieBerichtenverkeer("PA")                      'Nieuwste javascripts/html-files toevoegen
            Fase = 807 : instellingen.keuzeMenu = "69" : instellingen.WriteFile(gebruiker)             'Schrijf bestand met info voor Sector
            ErBnaam = Pad + "pensaang.exe"
            System.Diagnostics.Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch exc As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PensioenaangifteTKPdetailhandelToolStripMenuItem_Click" : ErPres()
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Shows the button-bar dialog near the main window, then rebuilds the buttons. It then gives
    ''' the main window back the size it had before the dialog and calls RichtHetFormulierIn to lay
    ''' it out again.
    ''' </summary>
    Private Sub tmi_InstellenMatenKnoppen_Click(sender As Object, e As EventArgs) Handles tmi_InstellenMatenKnoppen.Click
        '=========================================================================================
        'laat de knoppen in de Knoppenbalk zien in het Hoofmenu en
        'geef mogelijkheid ze te verwijderen
        'herlaadt het formulier
        '=========================================================================================
        Try
            Dim frm As New frm_Knoppen
            Dim hoogte0 As Integer
            Dim breedte0 As Integer
            hoogte0 = Me.Height
            breedte0 = Me.Width

            ' The dialog is placed 40 pixels below and 20 pixels right of the main window. If that
            ' would reach past the primary screen's bottom edge, topp becomes 0 and the dialog
            ' keeps its own start position. Example: Top 700, dialog height 400 and screen height
            ' 1080 give 740 + 400 = 1140, which is more than 1080. The left edge is not checked
            ' against the screen width.
            Dim topp As Integer = Me.Top + 40
            If topp + frm.Height > My.Computer.Screen.Bounds.Height Then topp = 0
            Dim leftt As Integer = Me.Left + 20
            If topp <> 0 Then
                frm.StartPosition = FormStartPosition.Manual
                frm.Top = topp
                frm.Left = leftt
            End If

            ' ShowDialog blocks, so InstellenKnoppenHoofdmenu only runs after the dialog has
            ' closed and sees whatever it changed.
            frm.ShowDialog()
            InstellenKnoppenHoofdmenu()
            ' Width and height are restored after InstellenKnoppenHoofdmenu, so any size change
            ' made while rebuilding the buttons is undone before RichtHetFormulierIn runs.
            Me.Width = breedte0
            Me.Height = hoogte0
            RichtHetFormulierIn()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tmi_InstellenMatenKnoppen_Click" : ErPres()
        End Try
    End Sub

End Class
