' Hosts the main menu's handlers, which act in four ways: they open the company or employee
' screens by clicking their buttons, start helper executables from the install folder Pad with the
' user's login name, show dialogs and help texts, or run the once-a-day update check. Nearly every
' handler first sets the shared Fase and ErBnaam fields. Its catch block sets ErModule to its own
' name and calls ErPres. The update check stores today's date in the settings and, if a newer
' version is found, hands over to GetUpdates, which starts the updater and ends this process.
Imports SelnoDor
Imports LogiSal.LogiSalClasses
Imports LogiSal.LogiSalDataClasses
Imports LogiSal.LogiSalSharedModule
Imports System.IO
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

#Region "Menu afhandelen"
    ''' <summary>
    ''' Runs at most once per calendar day: if the stored last-check date differs from today, it
    ''' saves today's date first and only then looks for a newer version. The check therefore counts
    ''' as done for the day even when the later steps fail. If no update is found and this is a demo
    ''' install, it shows one tip and opens its web page.
    ''' </summary>
    Private Sub CheckForUpdates()
        Try
            Fase = 866
            ErBnaam = ""
            Dim datumVandaag As String
            ' A missing or unparsable stored date is replaced by a fixed past date, so the day
            ' difference below is never zero and a check follows.
            If IsDatum(instellingen.laatsteUpdateCheck) = False Then instellingen.laatsteUpdateCheck = "19-12-2013"
            ' Builds today as a zero-padded day-month-year string, the same layout as the stored
            ' value, so the two can be compared and stored as they are.
            datumVandaag = AddCharToString(Date.Today.Day.ToString, "0", 2, GeneralFunctions.StartPosition.Left, 0) & "-" & AddCharToString(Date.Today.Month.ToString, "0", 2, GeneralFunctions.StartPosition.Left, 0) & "-" & Date.Today.Year
            If DateDifference(instellingen.laatsteUpdateCheck, datumVandaag, returnType.Days) <> 0 Then
                instellingen.laatsteUpdateCheck = datumVandaag
                instellingen.WriteFile(gebruiker)
                ' On a found update GetUpdates runs in silent mode and ends the application, so
                ' the tip branch is never reached in that case.
                If CheckInternetVersion() Then
                    GetUpdates(True)
                Else
                    If DemoVersie Then
                        Dim button As DialogResult
                        Dim tekst1 As String
                        Dim tekst2 As String
                        Dim strWebAdreesTips() As String
                        Dim lijstTips As Integer
                        Dim strTip() As String
                        tekst1 = ""
                        tekst2 = ""
                        tekst1 = "LogiSal Tip"
                        ' Takes the current second (0 to 59) as the seed for picking a tip from
                        ' the 14 entries.
                        lijstTips = Second(Now())
                        ' Subtracting 10 until the value is below 14 maps every second into 0 to
                        ' 13. For example 37 becomes 27, then 17, then 7; 59 ends at 9; 13 stays
                        ' 13.
                        Do Until lijstTips < 14
                            lijstTips = lijstTips - 10
                        Loop
                        ' Both arrays get indexes 0 to 13, and each tip text sits at the same
                        ' index as its web page.
                        ReDim strTip(13)
                        ReDim strWebAdreesTips(13)
                        strTip(0) = "Enter en Tab en het gebruik van nummeriek toetsenbord" : strWebAdreesTips(0) = "https://support.salarissoftware.example/kennisbank/bediening-en-sneltoetsen"
                        strTip(1) = "De layout van de salarisspecificatie." : strWebAdreesTips(1) = "https://support.salarissoftware.example/kennisbank/salarisspecificatie-in-eigen-huisstijl-inclusief-logo"
                        strTip(2) = "Gemakklijk een werknemer kopieren. Ook naar een ander bedrijf." : strWebAdreesTips(2) = "https://support.salarissoftware.example/kennisbank/werknemer-kopieren"
                        strTip(3) = "Opstartcursus LogiSal." : strWebAdreesTips(3) = "https://www.salarissoftware.example/support/gratis-cursus-salarisadministratie/"
                        strTip(4) = "Instellen kleuren en grootte van de knoppen van het hoofdmenu" : strWebAdreesTips(4) = "https://support.salarissoftware.example/kennisbank/knoppen-hoofdmenu"
                        strTip(5) = "Alles over auto van de zaak" : strWebAdreesTips(5) = "https://support.salarissoftware.example/kennisbank/auto-van-de-zaak"
                        strTip(6) = "De omschrijving van de looncode eenmalig aanpassen." : strWebAdreesTips(6) = "https://support.salarissoftware.example/kennisbank/looncodes"
                        strTip(7) = "Opstartcursus LogiSal." : strWebAdreesTips(7) = "https://www.salarissoftware.example/support/cursus-mogelijkheden/"
                        strTip(8) = "Kosten tegen aantallen verlonen." : strWebAdreesTips(8) = "https://support.salarissoftware.example/kennisbank/kosten-en-aantallen"
                        strTip(9) = "Netto overuren." : strWebAdreesTips(9) = "https://support.salarissoftware.example/kennisbank/overuren"
                        strTip(10) = "Werken met looncodes." : strWebAdreesTips(10) = "https://support.salarissoftware.example/kennisbank/looncodes-toegepast"
                        strTip(11) = "Informatie over branches/sectoren." : strWebAdreesTips(11) = "https://support.salarissoftware.example/kennisbank/branches"
                        strTip(12) = "Af en toe een zip maken van de administratie." : strWebAdreesTips(12) = "https://support.salarissoftware.example/kennisbank/kopieren"
                        strTip(13) = "Correcties maken in LogiSal" : strWebAdreesTips(13) = "https://support.salarissoftware.example/kennisbank/corrigeren-algemeen"
                        If lijstTips > 13 Then lijstTips = 7

                        tekst2 = "Tip:"
                        tekst2 = tekst2 & Environment.NewLine & strTip(lijstTips) & Environment.NewLine
                        tekst2 = tekst2 & Environment.NewLine & "In de demonstratieversie geven wij u dagelijks een tip."
                        button = MessageBox.Show(tekst2, tekst1, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Opening the page has its own error handling, so a failed link shows a
                        ' short message with the address instead of going to the method's general
                        ' ErPres handler.
                        Try
                            ' The address is placed in ErBnaam before the start call, so the catch
                            ' message can show which link failed.
                            ErBnaam = strWebAdreesTips(lijstTips)
                            Process.Start(strWebAdreesTips(lijstTips))
                        Catch ex As Exception
                            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " & ErBnaam)
                            Err.Clear()
                        End Try
                    End If
                End If
            End If
            ' Reached whether or not a check or tip happened.
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - CheckForUpdates"
            ErPres()
        End Try
    End Sub

    Private Sub WerkgeverToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WerkgeverToolStripMenuItem.Click
        Try
            Fase = 867
            ErBnaam = ""
            ' Routes to the company button's Click handler, so this menu entry shares that
            ' handler's logic.
            btnWg.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WerkgeverToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Starts the updater executable from Pad with the argument "silent" or "totaal", then shuts
    ''' the application down. The silent parameter picks the argument, and CheckForUpdates passes
    ''' True.
    ''' </summary>
    Private Sub GetUpdates(Optional ByVal silent As Boolean = False)
        Try
            Fase = 701
            ErBnaam = "Openmodu hoofdmenu"
            ' The module-open state is written before the updater starts, because the process ends
            ' right after the launch.
            SchrijfOpenModuleFix(False, "Hoofdmenu")
            Fase = 705
            Dim strTijdelijkeZipFile As String = Pad & "silentupdate.exe"
            ErBnaam = strTijdelijkeZipFile
            Fase = 707
            Dim swnu As String = "totaal"
            If silent = True Then
                swnu = "silent"
            Else
                swnu = "totaal"
            End If
            ' The updater is started without waiting for it. Control returns here at once.
            Process.Start(strTijdelijkeZipFile, swnu)
            Fase = 709
            ' The flag is set before QuitApplication is called, and End then stops the process at
            ' once, so nothing after this point in any caller runs.
            quitingApplication = True
            QuitApplication()
            End
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GetUpdates"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Shows the About dialog modally. It goes 40 pixels below and 20 pixels right of this form's
    ''' top-left corner when it fits vertically on the screen; otherwise it gets its default start
    ''' position.
    ''' </summary>
    Private Sub VersieEnInformatieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VersieEnInformatieToolStripMenuItem.Click
        Dim About As frm_About
        Dim x As Integer
        Dim y As Integer
        Try
            Fase = 702
            ErBnaam = ""
            About = New frm_About
            y = Me.Top + 40
            ' Fit test against the screen height. For example, Top 700 gives y 740; with a
            ' 400-pixel dialog that reaches 1140, which is past a 1080-pixel screen, so y becomes
            ' 0.
            If y + About.Height > My.Computer.Screen.Bounds.Height Then
                y = 0
            End If
            x = Me.Left + 20

            ' A y of 0 means "use the default placement". A form with Top -40 also lands here,
            ' because its y is 0 too.
            If y <> 0 Then
                About.StartPosition = FormStartPosition.Manual
                About.Top = y
                About.Left = x
            End If

            About.ShowDialog()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - VersieEnInformatieToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub


    Private Sub LeveringsvoorwaardenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LeveringsvoorwaardenToolStripMenuItem.Click
        Try
            Fase = 703
            ErBnaam = ""
            ' Opens the PDF with whatever program the system associates with it.
            Process.Start(Pad & "leveringsvoorwaarden.pdf")
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LeveringsvoorwaardenToolStripMenuItem_Click"
            ' A failure here only shows a message; ErPres is not called, and ErModule is set but
            ' no error report follows.
            MessageBox.Show("Het lukt niet om de leveringsvoorwaarden in pdf te starten.")
        End Try
    End Sub


    ''' <summary>
    ''' Fills bestanden(1) and bestanden(2) with the first two lines of openmodu.fix in Pad. Index 0
    ''' is never written. The caller must pass an array with at least index 2.
    ''' </summary>
    Private Sub LeesOpenModule(ByRef bestanden() As String)
        Dim i As Integer = 1
        Try
            Fase = 802
            ErBnaam = Pad & "openmodu.fix"
            ' Create an instance of StreamReader to read from a file.
            Using sr As StreamReader = New StreamReader(ErBnaam)
                Dim buffer As String

                ' A file with fewer than two lines leaves the remaining entries as the caller
                ' passed them.
                Do While sr.EndOfStream = False
                    buffer = sr.ReadLine
                    bestanden(i) = buffer
                    i = i + 1
                    ' Stops after the second line. Exit Sub inside Using still disposes the
                    ' reader.
                    If i > 2 Then
                        Exit Sub
                    End If
                Loop
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LeesOpenModule"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the settings and stores menu choice "5" in them, then starts LogiZip.exe with the
    ''' login name, so that program reads the choice from the saved settings.
    ''' </summary>
    Private Sub CopiërenenTerugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiërenenTerugToolStripMenuItem.Click
        Try
            Fase = 708
            ErBnaam = ""
            ' When multiUser has this value, the settings come from the user's own file through
            ' gebruiker.ReadFile; otherwise the shared settings file is re-read.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If

            instellingen.keuzeMenu = "5"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "LogiZip.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - CopiërenenTerugToolStripMenuItem_Click"
            ' Error number 5 is the VB "invalid procedure call or argument" code. It shows a
            ' framework-requirement message and returns without calling ErPres.
            If Err.Number = 5 Then
                MessageBox.Show("Module Kopieren vereist Framework 4.5", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Both employee menu entries click the same employee button, so they behave the same.
    ''' </summary>
    Private Sub WerknemerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WerknemerToolStripMenuItem.Click
        Try
            Fase = 710
            ErBnaam = ""
            btnEmp.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WerknemerToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub WerknemerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles WerknemerToolStripMenuItem1.Click
        Try
            Fase = 711
            ErBnaam = ""
            btnEmp.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WerknemerToolStripMenuItem1_Click"
            ErPres()
        End Try
    End Sub

    Private Sub WerkgeverToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles WerkgeverToolStripMenuItem1.Click
        Try
            Fase = 712
            ErBnaam = ""
            btnWg.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WerkgeverToolStripMenuItem1_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LooncodesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LooncodesToolStripMenuItem.Click
        Try
            Fase = 713
            ErBnaam = Pad & "looncode.exe"
            ' The helper executables get the login name as their only command-line argument.
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LooncodesToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub GrootboekToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrootboekToolStripMenuItem.Click
        Try
            Fase = 714
            ErBnaam = Pad & "grootboek.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GrootboekToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same placement rule as the About dialog, for the licence details dialog.
    ''' </summary>
    Private Sub GegevensLicentiehouderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GegevensLicentiehouderToolStripMenuItem.Click
        Dim Licentie As frm_LicentieGegevens
        Dim x As Integer
        Dim y As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Licentie = New frm_LicentieGegevens
            y = Me.Top + 40
            If y + Licentie.Height > My.Computer.Screen.Bounds.Height Then
                y = 0
            End If
            x = Me.Left + 20

            If y <> 0 Then
                Licentie.StartPosition = FormStartPosition.Manual
                Licentie.Top = y
                Licentie.Left = x
            End If
            Licentie.ShowDialog()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - GegevensLicentiehouderToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Starts the calculation program only after ControleerSleutel succeeds. If the check fails,
    ''' nothing is started.
    ''' </summary>
    Private Sub BerekenenWijzigenBoekenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BerekenenWijzigenBoekenToolStripMenuItem.Click
        Try
            Fase = 716
            ErBnaam = ""
            If ControleerSleutel() = False Then Exit Sub
            ErBnaam = Pad & "jalleTo.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - BerekenenWijzigenBoekenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts the same executable as the calculate menu entry, but skips the ControleerSleutel
    ''' check.
    ''' </summary>
    Private Sub SerieverwerkingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SerieverwerkingToolStripMenuItem.Click
        Try
            Fase = 717
            ErBnaam = ""
            ErBnaam = Pad & "jalleTo.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SerieverwerkingToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Opens the payslip employee chooser inside this process. First it loads the company index,
    ''' the settings and the key check, then the user's file.
    ''' </summary>
    Private Sub PrintenSlipsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintenSlipsToolStripMenuItem.Click
        Try
            Fase = 718
            ErBnaam = ""
            LeesWgDex()
            instellingen.ReadFile()
            ' The key check comes after the settings are re-read, and before the user's file is
            ' read and the chooser is built.
            If ControleerSleutel() = False Then Exit Sub
            gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            ' In multi-user mode the user's last-opened and sort-order values for companies and
            ' employees replace those in the shared settings. GebruikerNaarInstelling then copies
            ' the user's values across, before the chooser reads them.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                GebruikerNaarInstelling()
            End If
            ' Records the module as open in the settings list before the form is shown.
            instellingen.listOpenModules.Add("PrintenSlips")
            Dim Keus As New frm_01EmployeeKies
            ' Show is non-modal, so this handler returns while the chooser stays open.
            Keus.Show()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PrintenSlipsToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub BetalenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BetalenToolStripMenuItem.Click
        Try
            Fase = 720
            ErBnaam = ""
            ErBnaam = Pad & "betalen.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - BetalenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LoonaangifteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoonaangifteToolStripMenuItem.Click
        Try
            Fase = 722
            ErBnaam = ""
            Fase = 800
            ' If the module is already running, OK cancels the launch. Cancel goes on and starts
            ' another instance anyway.
            If CheckModuleAlInGebruik("loonaangifte") = True Then
                Dim resultaat As DialogResult
                resultaat = MessageBox.Show("LogiSal Loonaangifte staat al open. Klik op OK en activeer Loonaangifte in uw taakbalk.",
                    "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                If resultaat = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 806
            ' Calls DownloadNieuwsteVersieBerichtenverkeer with "LA" before the declaration
            ' program is started.
            DownloadNieuwsteVersieBerichtenverkeer("LA")
            Fase = 809
            ErBnaam = Pad & "loonaangifte.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LoonaangifteToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub JounaalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JounaalToolStripMenuItem.Click
        Try
            Fase = 723
            ErBnaam = ""
            ErBnaam = Pad & "Journaal.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - JounaalToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

#End Region

#Region "Handleiding"

    ''' <summary>
    ''' Only shows directions for making a proforma, both before and after booking. Nothing else is
    ''' started.
    ''' </summary>
    Private Sub ProformaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProformaToolStripMenuItem.Click
        Try
            Fase = 724
            ErBnaam = ""
            MessageBox.Show("Ga naar Bereken." & Environment.NewLine & "Als u de berekening (bruto/netto) in het scherm heeft staan vindt u rechtsonder een knop Proforma." & Environment.NewLine & "U kunt deze printen (eerst naar scherm) zonder de boeking te maken." & Environment.NewLine &
                Environment.NewLine & "Achteraf (na het boeken) kan ook. Ga naar Printen Slips." & Environment.NewLine &
                "Selecteer de werknemer en klik op de knop Kostprijs.", "LogiSal Proforma", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ProformaToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Shows a help text only, with the same caption as the proforma message.
    ''' </summary>
    Private Sub SpecificatieVanDeKostprijsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpecificatieVanDeKostprijsToolStripMenuItem.Click
        Try
            Fase = 725
            ErBnaam = ""
            MessageBox.Show("Een specificatie van de kostprijs wordt gepresenteerd bij de boeking" & Environment.NewLine &
               "Maar het kan ook achteraf (na de boeking)." & Environment.NewLine &
               "Ga naar Printen Slips en selecteer de werknemer die u wenst." & Environment.NewLine &
               "Klik daarna op de knop Kostprijs.", "LogiSal Proforma", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - SpecificatieVanDeKostprijsToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts the premium-correction program with the login name. An error goes through ErPres like
    ''' the other launchers.
    ''' </summary>
    Private Sub CorrigerenWerkgeverspremiesEnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CorrigerenWerkgeverspremiesEnToolStripMenuItem.Click
        Try
            Fase = 726
            ErBnaam = Pad & "premiekorr.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - CorrigerenWerkgeverspremiesEnToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts the program that changes the period date in bookings, passing the login name.
    ''' </summary>
    Private Sub WijzigenPeriodedatumInBoekingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WijzigenPeriodedatumInBoekingenToolStripMenuItem.Click
        Try
            Fase = 727
            ErBnaam = Pad & "wijzigdatum.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - WijzigenPeriodedatumInBoekingenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub
#End Region

End Class
