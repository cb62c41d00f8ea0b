' Click handlers for the main menu form, most of which hand the work to separate executables in
' the Pad folder and pass the login name as the command-line argument. Many handlers follow one
' sequence: reload the user or settings data depending on multiUser, store a menu code in
' instellingen.keuzeMenu, save it with WriteFile, then start instell.exe. Because the save comes
' before the launch, the saved settings already hold the code when that program starts. Other
' handlers open modal dialogs placed next to this form, show a notice and redirect to the employer
' button, or start a program and wait for it to end before reloading data. Most handlers keep Fase
' and ErBnaam current so that, when an exception is caught, ErModule names the handler and ErPres
' reports it.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports LogiSal.GeneralFunctions

Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    Private Sub FondsenlijstToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FondsenlijstToolStripMenuItem.Click
        Try
            ' Fase is set first, so if any later step throws, the value in place when ErPres runs
            ' points to this handler's steps.
            Fase = 753
            ' Clearing ErBnaam stops a path left by an earlier handler from showing up if this
            ' handler fails before a launch.
            ErBnaam = ""
            ' Only when multiUser equals this fixed code is the per-user file reloaded through
            ' gebruiker.ReadFile, given the current settings and login name; otherwise the
            ' settings file itself is reloaded. Either way the data is fresh before keuzeMenu is
            ' overwritten and saved.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If

            ' Only this menu code differs from the other instell.exe handlers; it is set after the
            ' reload so the reload cannot overwrite it.
            instellingen.keuzeMenu = "26"
            ' WriteFile receives gebruiker, so the save can use the user data loaded in the
            ' multi-user branch.
            instellingen.WriteFile(gebruiker)
            ' ErBnaam takes the full path just before the launch, so if Process.Start throws,
            ' ErPres runs while it still names the missing or failing program.
            ErBnaam = Pad & "instell.exe"
            ' Process.Start returns without waiting, so the menu stays usable while the other
            ' program runs.
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - FondsenlijstToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ControlelijstKoppelingenMetInhoudingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControlelijstKoppelingenMetInhoudingenToolStripMenuItem.Click
        Try
            Fase = 758
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            ' Same reload, save and launch order as the handler above, with menu code 13.
            instellingen.keuzeMenu = "13"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "instell.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ControlelijstKoppelingenMetInhoudingenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub BrancheMasterFondsenlijstToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Fase = 759
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            ' Same reload, save and launch order, with menu code 30 written to the settings.
            instellingen.keuzeMenu = "30"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "instell.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - BrancheMasterFondsenlijstToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub FondsenDoorkoppelenNaarAlleInhoudingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FondsenDoorkoppelenNaarAlleInhoudingenToolStripMenuItem.Click
        Try
            Fase = 760
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            ' Same reload, save and launch order, with menu code 3.
            instellingen.keuzeMenu = "3"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "instell.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - FondsenDoorkoppelenNaarAlleInhoudingenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub InformatieOverSectorenbranchesInLogiSalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformatieOverSectorenbranchesInLogiSalToolStripMenuItem.Click
        Try
            Fase = 761
            ErBnaam = ""

            ' Help.ShowHelp with a web address opens that page, with this form as the parent,
            ' instead of a local help file.
            Help.ShowHelp(Me, "https://support.renvofen.example/kennisbank/branches-logisal")

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - InformatieOverSectorenbranchesInLogiSalToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub NieuweAdministratieInEenSectorMakenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NieuweAdministratieInEenSectorMakenToolStripMenuItem.Click
        Try
            Fase = 762
            ErBnaam = ""
            ' The launch happens only if the user confirms with OK; Cancel closes the notice and
            ' nothing else is done.
            If MessageBox.Show("Het maken van een nieuwe administratie vindt u bij WERKGEVER knop NIEUW." & Environment.NewLine &
                       "U bepaalt eerst een uniek administratienummer en kunt dan kiezen uit de lijst met sectoren." & Environment.NewLine &
                       "U wordt doorgeschakeld naar WERKGEVER.", "Nieuwe administratie", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then

                ' PerformClick raises the employer button's Click event, so the same handler runs
                ' as if the user had clicked it.
                btnWg.PerformClick()
            End If

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - NieuweAdministratieInEenSectorMakenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub SleutelLicentieLogiSalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SleutelLicentieLogiSalToolStripMenuItem.Click
        Try
            Fase = 763
            ErBnaam = ""

            Dim frm As New frm_Sleutel2
            ' The dialog is offset 40 pixels down and 20 right from this form. For example, Top
            ' 700 and a dialog height of 500 on a 1080-pixel screen give 740 + 500 = 1240, too
            ' tall, so toplocatie becomes 0.
            Dim toplocatie As Integer = Top + 40
            If toplocatie + frm.Height > My.Computer.Screen.Bounds.Height Then toplocatie = 0
            Dim leftlocatie As Integer = Left + 20
            ' A toplocatie of 0 means the dialog would not fit, so StartPosition is left at the
            ' form's default and Top and Left are not set.
            If toplocatie <> 0 Then
                frm.StartPosition = Windows.Forms.FormStartPosition.Manual
                frm.Top = toplocatie
                frm.Left = leftlocatie
            End If
            ' ShowDialog blocks until the key dialog closes, so the caption and picture are
            ' refreshed only after any licence change made there.
            frm.ShowDialog()
            SetFormCaptionAndPicture()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SleutelLicentieLogiSalToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub GegevensLicentiehouderToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GegevensLicentiehouderToolStripMenuItem1.Click
        Try
            Fase = 764
            ErBnaam = ""
            Dim FrmLic As New frm_LicentieGegevens()
            ' Show is not modal, so the licence data window stays open alongside the menu, and
            ' this handler returns at once.
            FrmLic.Show()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GegevensLicentiehouderToolStripMenuItem1_Click"
            ErPres()
        End Try
    End Sub

    Private Sub WachtwoordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WachtwoordToolStripMenuItem.Click
        Try
            Fase = 766
            ErBnaam = ""
            Dim frm As New frm_WijzigWachtwoord
            Dim toplocatie As Integer = Top + 40
            ' Same fit check as the key dialog: if the offset position would run past the screen
            ' bottom, the password dialog keeps its default placement.
            If toplocatie + frm.Height > My.Computer.Screen.Bounds.Height Then toplocatie = 0
            Dim leftlocatie As Integer = Left + 20
            If toplocatie <> 0 Then
                frm.StartPosition = Windows.Forms.FormStartPosition.Manual
                frm.Top = toplocatie
                frm.Left = leftlocatie
            End If
            frm.ShowDialog()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WachtwoordToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub EmailInstellingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailInstellingenToolStripMenuItem.Click
        Try
            Fase = 767
            ErBnaam = ""

            ' Trim removes the leading space when loginNaam is empty, leaving just INSTELLINGEN as
            ' the argument.
            Dim argument As String = (gebruiker.loginNaam & " INSTELLINGEN").Trim
            ' The cursor is reset to the default before the mail program is started.
            Cursor = Windows.Forms.Cursors.Default
            Fase = 40
            ErBnaam = Pad & "LogiMail.exe"
            Process.Start(ErBnaam, argument)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - EmailInstellingenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LayoutSalarisspecificatieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSalarisspecificatieToolStripMenuItem.Click
        Try
            Fase = 768
            ErBnaam = ""

            ' Unlike the instell.exe handlers, this always reloads the settings file and then
            ' copies user data into the settings through GebruikerNaarInstelling, whatever
            ' multiUser holds.
            instellingen.ReadFile()
            GebruikerNaarInstelling()

            ' Layout is recorded in listOpenModules before the layout dialog opens.
            instellingen.listOpenModules.Add("Layout")

            Dim frmLayout2020 As New frm_LayoutOptions

            Dim toplocatie As Integer = Top + 40
            ' Same fit check as the other dialogs, here against the layout form's height.
            If toplocatie + frmLayout2020.Height > My.Computer.Screen.Bounds.Height Then toplocatie = 0

            Dim leftlocatie As Integer = Left + 20
            If toplocatie <> 0 Then
                frmLayout2020.StartPosition = Windows.Forms.FormStartPosition.Manual
                frmLayout2020.Top = toplocatie
                frmLayout2020.Left = leftlocatie
            End If
            frmLayout2020.ShowDialog()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LayoutSalarisspecificatieToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub MinimumlonenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimumlonenToolStripMenuItem.Click
        Try
            Fase = 769
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If

            instellingen.keuzeMenu = "9"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "instell.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - MinimumlonenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ReorganiserenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReorganiserenToolStripMenuItem.Click
        Try
            Fase = 770
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If

            ' After menu code 4 is saved, this handler differs from the others: it waits for
            ' instell.exe to end before going on.
            instellingen.keuzeMenu = "4"
            instellingen.WriteFile(gebruiker)
            'open Instellingen programma en wacht tot het gesloten is
            Enabled = False
            ErBnaam = Pad & "instell.exe"
            ' The returned Process object is kept so its exit can be polled.
            Dim proc As Process = Process.Start(ErBnaam, gebruiker.loginNaam)
            Dim x As Integer = 1
            Fase = 888

            ' Refresh updates the cached process state that HasExited reads, and Pause spaces out
            ' the checks. x stays 1 here, so the loop ends only through HasExited.
            Do Until proc.HasExited = True
                proc.Refresh()
                Pause(0.5)
                If x <> 1 Then Exit Do
            Loop

            ' LeesWgDex reloads data once the reorganisation program has closed, so the menu works
            ' with its results.
            LeesWgDex()
            ' Setting TopMost briefly to True and then back to False, with BringToFront in
            ' between, brings this window back above other windows without leaving it on top for
            ' good.
            Me.TopMost = True
            Refresh()
            Enabled = True
            BringToFront()
            Me.TopMost = False

        Catch ex As Exception
            ' Re-enabled before the error report, so the form is usable again even when the launch
            ' or wait failed.
            Enabled = True
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ReorganiserenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub HelpdeskVerbindingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpdeskVerbindingToolStripMenuItem.Click
        Try
            ErBnaam = Pad & "TeamViewerQS_nl.exe"
            ' Starts the helpdesk connection program from Pad with the login name as argument. No
            ' Fase is set here, so an error report shows whatever Fase the last handler left.
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - HelpdeskVerbindingToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub VerwijderenSlipsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerwijderenSlipsToolStripMenuItem.Click
        Try
            Fase = 773
            ' The path goes straight into ErBnaam, because this handler does not touch the
            ' settings and launches at once.
            ErBnaam = Pad & "slipkill.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - VerwijderenSlipsToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub VerwijderenWerkgeversEnofWerknemersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerwijderenWerkgeversEnofWerknemersToolStripMenuItem.Click

        Try
            Fase = 774
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            instellingen.keuzeMenu = "16"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "instell.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - VerwijderenWerkgeversEnofWerknemersToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ExporterenJournaalNaarBoekhoudingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterenJournaalNaarBoekhoudingToolStripMenuItem.Click
        Try
            Fase = 775
            ErBnaam = ""

            If MessageBox.Show("Het instellen van uw boekhoudpakket vindt u bij WERKGEVER tab EXPORT subtab BOEKHOUDPAKKET." & Environment.NewLine &
                              "Het daadwerkelijk exporteren zit bij JOURNAAL." & Environment.NewLine &
                              "U wordt doorgeschakeld naar WERKGEVER.", "LogiSal", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then

                btnWg.PerformClick()
            End If

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ExporterenJournaalNaarBoekhoudingToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ExporterenDienstverbandAOservicesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterenDienstverbandAOservicesToolStripMenuItem.Click
        Try
            Fase = 777
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            ' Menu code 67 is saved before the download step and the launch, so both happen with
            ' the updated settings on disk.
            instellingen.keuzeMenu = "67"
            instellingen.WriteFile(gebruiker)
            Fase = 809
            ' The download for DIV runs before PloDiv.exe starts. The Fase values on each side of
            ' it tell apart an error in the download from one in the launch.
            DownloadNieuwsteVersieBerichtenverkeer("DIV")
            Fase = 810
            ErBnaam = Pad & "PloDiv.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ExporterenDienstverbandAOservicesToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ExporterenWerknemersNaarWordExcelAsciiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporterenWerknemersNaarWordExcelAsciiToolStripMenuItem.Click
        Try
            Fase = 778
            ' Launched directly with the login name; no settings are reloaded or written first.
            ErBnaam = Pad & "PrintWerknemerGegevens.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ExporterenWerknemersNaarWordExcelAsciiToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ImporterenAdministratiesWgWnVorigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterenAdministratiesWgWnVorigToolStripMenuItem.Click
        Try
            Fase = 781
            ErBnaam = Pad & "impadm.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            ' The fixed pause comes before the first check. Without it the name lookup could run
            ' before the new process exists and end the wait at once.
            Pause(10)
            Fase = 782
            Do
                Fase = 783
                Dim listpurgeproc As Process()
                ' Polls by process name rather than by a kept Process object, so any running
                ' process with this name keeps the loop waiting, three pause units per check.
                listpurgeproc = Process.GetProcessesByName("ImpAdm")
                If listpurgeproc.Count > 0 Then
                    Pause(3)
                Else
                    Fase = 785
                    ' The settings are reread only after no matching process is left, so values
                    ' changed by the import are picked up. Exit Sub is the only way out of the
                    ' loop.
                    instellingen.ReadFile() 'bepaal branche en sector
                    Exit Sub
                End If
            Loop
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ImporterenAdministratiesWgWnVorigToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ImporterenAdministratiesAnderPakettViaLoonaangifteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterenAdministratiesAnderPakettViaLoonaangifteToolStripMenuItem.Click
        Try
            Fase = 782
            ' Started without waiting; unlike the import above, nothing is reloaded afterwards.
            ErBnaam = Pad & "impderden.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ImporterenAdministratiesAnderPakettViaLoonaangifteToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ImporterenUrenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterenUrenToolStripMenuItem.Click
        Try
            Fase = 783
            ErBnaam = ""

            ' Information only: the user is told where the help explains importing hours, and
            ' nothing is launched.
            MessageBox.Show("U kunt met LogiSal uren importeren voor een snelle verwerking." & Environment.NewLine &
                           "Druk op F1 en ga naar het boek Importeren en het blad Importeren Uren" & Environment.NewLine &
                           "Daar vindt u uitleg over dit onderwerp.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ImporterenUrenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LeesMijToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LeesMijToolStripMenuItem.Click
        Try
            ' ErBnaam holds the web address so the failure message below can show it.
            ErBnaam = "https://support.renvofen.example/leesmij/leesmij-2020"
            ' Process.Start with just an address hands it to the system's default handler,
            ' normally the browser.
            Process.Start(ErBnaam)

        Catch ex As Exception
            ' This handler does not use ErModule or ErPres; on any failure the user gets a plain
            ' message that includes the address.
            MessageBox.Show("Lezen leesmij van internet niet gelukt " & ErBnaam & " Vertel het ons svp.")
        End Try
    End Sub
    
End Class
