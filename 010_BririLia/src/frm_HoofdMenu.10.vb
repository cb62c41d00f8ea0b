' Menu handlers on the main form either open a fixed web address, start an external program from
' the folder in Pad, or run the update routine. Most UPA handlers follow one sequence. They reread
' the settings, check whether UPA is already running, call
' DownloadNieuwsteVersieBerichtenverkeer("UPA"), store a handler-specific keuzeMenu code, save
' with WriteFile and start upa.exe with the login name as its only argument. The handlers share
' ErBnaam, Fase and ErModule. ErBnaam holds the address or path being opened, Fase marks progress,
' and ErModule names the handler before the Catch calls ErPres. keuzeMenu is the one value that
' differs between the UPA launches.
Imports LogiSalDataClasses
Imports LogiSal.GeneralFunctions
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    Private Sub tsmSalariszaken_Click(sender As Object, e As EventArgs) Handles tsmSalariszaken.Click
        Try
            ' ErBnaam is set before Process.Start so the Catch message can show the address that
            ' failed. Err.Clear then resets the VB error object after the message.
            ErBnaam = "https://www.salaris-info.example/"
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " & ErBnaam)
            Err.Clear()
        End Try
    End Sub

    Private Sub tsmLogiPoort_Click(sender As Object, e As EventArgs) Handles tsmLogiPoort.Click
        Try
            ' Same pattern as the handler above, with its own address.
            ErBnaam = "https://www.gateway-portal.example/"
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " & ErBnaam)
            Err.Clear()
        End Try
    End Sub

    Private Sub tsmClouddossier_Click(sender As Object, e As EventArgs) Handles tsmClouddossier.Click
        Try
            ErBnaam = "https://dossier-cloud.example/"
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " & ErBnaam)
            Err.Clear()
        End Try
    End Sub

    Private Sub tsmLogiSalBestellen_Click(sender As Object, e As EventArgs) Handles tsmLogiSalBestellen.Click
        Try
            ErBnaam = "https://software-shop.example/mogelijkheden/online-salarissoftware/bestellen/"
            Process.Start(ErBnaam)
        Catch ex As Exception
            MessageBox.Show("Deze link werkt niet (meer). Vertel het ons svp. " & ErBnaam)
            Err.Clear()
        End Try
    End Sub

    Private Sub tsmUpaVoorCentric_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorCentric.Click
        Try
            ' Fase values mark steps. The value last set tells which step was reached when the
            ' Catch runs.
            Fase = 768
            ErBnaam = ""
            ' When multiUser equals this fixed code, the settings are read through
            ' gebruiker.ReadFile for the current login name. Otherwise instellingen.ReadFile
            ' rereads them directly.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 830
            ' If UPA already runs, OK exits without launching. Cancel, or closing the box, falls
            ' through and starts upa.exe anyway.
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 840
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            ' This handler writes code 84. The other UPA handlers write 79, 80, 78, 71, 83, 85 and
            ' 86. WriteFile runs before Process.Start, so the saved code is on disk by the time
            ' upa.exe starts.
            instellingen.keuzeMenu = "84"
            instellingen.WriteFile(gebruiker)
            ' Pad is joined directly to the file name, so it must end with a path separator for
            ' this to form a valid path.
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            ' Fase 899 is set only after Process.Start returns. A Catch reached with Fase still at
            ' 840 therefore points to the download, WriteFile or the launch.
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpaVoorCentric"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpaVoorAGH_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorAGH.Click
        Try
            Fase = 728
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 800
            ' Same in-use check as the Centric handler. Here OK also returns before the download
            ' or any write.
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 810
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            Fase = 820
            ' Code 79 for this entry. Unlike the Centric and AZL handlers, Fase stays at 820 after
            ' a successful launch.
            instellingen.keuzeMenu = "79"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpaVoorAgh"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpaVoorAZL_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorAZL.Click
        Try
            ' This starts at 728 like the AGH handler, then reuses 830 and 840 from the Centric
            ' handler. These Fase values alone do not identify which UPA handler failed; ErModule
            ' does.
            Fase = 728
            ErBnaam = ""
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 830
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 840
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            ' Code 80 for this entry.
            instellingen.keuzeMenu = "80"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpaVoorAzl"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUPAvoorPGB_Click(sender As Object, e As EventArgs) Handles tsmUPAvoorPGB.Click
        Try
            'LogiSal UPA voor PGB
            Fase = 800
            ErBnaam = ""
            Fase = 801
            ' Here the in-use check comes before the settings are reread, so answering OK exits
            ' without reading any file. The tsmUpaVoorZorg handler uses the same order.
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 803
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 809
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            Fase = 811
            ' Code 78 for this entry. It is written after the download, as in the other UPA
            ' handlers.
            instellingen.keuzeMenu = "78"
            instellingen.WriteFile(gebruiker)
            Fase = 817
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UPAvoorPGB_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpaVoorZorg_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorZorg.Click
        Try
            'LogiSal UPA PFZW
            Fase = 800
            ErBnaam = ""
            Fase = 801
            ' Same order as the PGB handler: in-use check first, then reread, then download.
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 803
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 809
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            Fase = 811
            ' Code 71. Apart from this code and ErModule, this handler is the same as the PGB
            ' handler, including Fase values 800 to 817.
            instellingen.keuzeMenu = "71"
            instellingen.WriteFile(gebruiker)
            Fase = 817
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UPAvoorPFZW"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpaVoorTkp_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorTkp.Click
        Try
            'LogiSal UPA voor TKP
            Fase = 731
            ErBnaam = ""
            ' The empty Then branch means "continue". Only ditJaar of 2020 or later, or
            ' naamKantoor equal to RENVOFEN in any letter case, gets past this test. ToUpper
            ' throws if naamKantoor is Nothing, which lands in Catch.
            If instellingen.naamKantoor.ToUpper = "RENVOFEN" Or ditJaar >= 2020 Then
            Else
                ' Example: ditJaar 2019 with any other naamKantoor shows this notice and exits
                ' before any file is read or written.
                Dim waarschuw As DialogResult = MessageBox.Show("LogiSal UPA voor TKP is voor 2020.", "TKP UPA", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The settings are reread only after the year gate passes.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 830
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 840
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            ' Code 83 for this entry.
            instellingen.keuzeMenu = "83"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpavoorTkp"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpdateTotaal_Click(sender As Object, e As EventArgs) Handles tsmUpdateTotaal.Click
        Try
            Fase = 771
            ' ErBnaam holds a label here rather than a path. The False argument is the only
            ' difference from tsmUpdateRecent_Click, which passes True.
            ErBnaam = "updatetotaal"
            GetUpdates(False)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsmUpdateTotaal_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmUpdateRecent_Click(sender As Object, e As EventArgs) Handles tsmUpdateRecent.Click
        Try
            Fase = 772
            ' Fase 772 and this label let a failure be told apart from the full update above.
            ErBnaam = "updaterecent"
            GetUpdates(True)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - tsmUpdateRecent_Click"
            ErPres()
        End Try
    End Sub

    Private Sub tsmHerzienWab_Click(sender As Object, e As EventArgs) Handles tsmHerzienWab.Click
        Try
            ' There is no Fase or settings step here. The login name is passed as the command-line
            ' argument, as with upa.exe.
            ErBnaam = Pad & "wabjaar.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ' Any exception from Process.Start shows this not-found message, not only a missing
            ' file.
            MessageBox.Show("Module 30% herziening WAB niet gevonden. ")
            Err.Clear()
        End Try
    End Sub

    Private Sub tsmUpaVoorSAG_Click(sender As Object, e As EventArgs) Handles tsmUpaVoorSAG.Click
        'LogiSal UPA voor SAG
        Try
            Fase = 731
            ErBnaam = ""
            ' The same kind of gate as the TKP handler. The year in the message below is the year
            ' tested here.
            If instellingen.naamKantoor.ToUpper = "RENVOFEN" Or ditJaar >= 2021 Then
            Else
                ' Example: ditJaar 2020 is blocked here even though it passes the TKP gate, while
                ' 2021 passes.
                Dim waarschuw As DialogResult = MessageBox.Show("LogiSal UPA voor SAG is voor 2021.", "UPA SAG", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 830
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 840
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            ' Code 85 for this entry.
            instellingen.keuzeMenu = "85"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpavoorSAG"
            ErPres()
        End Try
    End Sub

    Private Sub tsmExportNmbrs_Click(sender As Object, e As EventArgs) Handles tsmExportNmbrs.Click
        ' The click only delegates, so DoeExportNmbrs holds all the start and error logic.
        DoeExportNmbrs()
    End Sub

    Private Sub DoeExportNmbrs()
        Try
            ' This starts exportnmbrs.exe from Pad with the login name as its argument.
            ErBnaam = Pad & "exportnmbrs.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ' ErModule is set before the error number is tested, so it is already labelled
            ' whichever branch runs.
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - doeExportNmbrs"
            ' Only error number 5 gets the short message pointing to Beheer > Update recent. Any
            ' other number goes to ErPres.
            If Err.Number = 5 Then
                Err.Clear()
                MessageBox.Show("Export Nmbrs niet gevonden. Doe svp Beheer > Update recent. ", "Export")
            Else
                ErPres()
            End If
        End Try
    End Sub

    Private Sub tsmUpaCap_Click(sender As Object, e As EventArgs) Handles tsmUpaCap.Click
        Try
            ' There is no year gate here, unlike TKP and SAG. The rest follows the Centric order
            ' with code 86.
            Fase = 731
            ErBnaam = ""

            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
            Else
                instellingen.ReadFile()
            End If
            Fase = 830
            If CheckModuleAlInGebruik("UPA") Then
                Dim vraag As DialogResult = MessageBox.Show("LogiSal UPA staat al open. Klik op OK en activeer UPA in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If vraag = Windows.Forms.DialogResult.OK Then Exit Sub
            End If
            Fase = 840
            DownloadNieuwsteVersieBerichtenverkeer("UPA")

            ' Code 86 is written before the launch, as in the other UPA handlers.
            instellingen.keuzeMenu = "86"
            instellingen.WriteFile(gebruiker)
            ErBnaam = Pad & "upa.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
            ' As in the Centric handler, 899 marks a launch that returned without an exception.
            Fase = 899
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - UpavoorCAP"
            ErPres()
        End Try
    End Sub

End Class
