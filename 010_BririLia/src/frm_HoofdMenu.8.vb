Imports System.IO

Imports LogiSal.GeneralFunctions
Imports C1.Win.C1Report
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

#Region "Procedures"

    ''' <summary>
    ''' Checks a remote version file for one messaging module and, when the remote version is newer
    ''' than the installed executable, downloads the new build and copies it over the executable in
    ''' Pad. Each handled failure shows a message saying work can continue and then returns. Callers
    ''' such as btnLA_Click therefore go on to launch whatever executable is present.
    ''' </summary>
    Private Sub DownloadNieuwsteVersieBerichtenverkeer(ModNaam As String)
        Try
            ' Fase records the step reached; the copy-failure message at step 16 prints it, and it
            ' is updated at each stage so a failure can be placed.
            Fase = 0
            Fase = 2
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - DownloadNieuwsteVersieBerichtenverkeer"
            Dim NieuwVersieNaam As String = ""
            Dim AppVersie As String = ""
            Dim ChkInternetNieuwVersie As String = ""

            Dim ModExe As String = "", ModNwe As String = "", ModChk As String = "", ErBerichtenVerkeer As String = "", ModChkLokaal As String = ""

            Fase = 4
            ' Maps the module code to its executable, the year-specific remote update (.NWE) and
            ' check (.TXT) names, and a local check file name; ErBerichtenVerkeer carries the code
            ' into the year-mismatch message. For "LA" the remote names are LA plus ditJaar with
            ' .NWE and .TXT.
            Select Case ModNaam
                Case "APG"
                    ErBerichtenVerkeer = "APG"
                    ModExe = "APG.exe"
                    ModNwe = "APG" & ditJaar.ToString & ".NWE"
                    ModChk = "APG" & ditJaar.ToString & ".TXT"
                    ModChkLokaal = "chkAPGversie.txt"
                Case "LA"
                    ErBerichtenVerkeer = "LA"
                    ModExe = "loonaangifte.exe"
                    ModNwe = "LA" & ditJaar.ToString & ".NWE"
                    ModChk = "LA" & ditJaar.ToString & ".TXT"
                    ModChkLokaal = "chkLAversie.txt"
                Case "PA"
                    ErBerichtenVerkeer = "PA"
                    ModExe = "pensaang.exe"
                    ModNwe = "PA" & ditJaar.ToString & ".NWE"
                    ModChk = "PA" & ditJaar.ToString & ".TXT"
                    ModChkLokaal = "chkPAversie.txt"
                Case "UPA"
                    ErBerichtenVerkeer = "UPA"
                    ModExe = "upa.exe"
                    ModNwe = "UPA" & ditJaar.ToString & ".NWE"
                    ModChk = "UPA" & ditJaar.ToString & ".TXT"
                    ModChkLokaal = "chkUPAversie.txt"
                Case "DIV"
                    ErBerichtenVerkeer = "DIV"
                    ModExe = "PloDiv.exe"
                    ModNwe = "DIV" & ditJaar.ToString & ".NWE"
                    ModChk = "DIV" & ditJaar.ToString & ".TXT"
                    ModChkLokaal = "chkDIVversie.txt"
                ' An unknown code is treated as a programming error: the user is told and nothing
                ' is downloaded.
                Case Else
                    MessageBox.Show("Naam module klopt niet. Programmafout" & Environment.NewLine & "U kunt wel doorwerken.")
                    Exit Sub
            End Select

            Fase = 5
            ' The remote names are lowercased before use in the download URLs, and the local copy
            ' of the update keeps this lowercase name too.
            ModNwe = ModNwe.ToLower
            ModChk = ModChk.ToLower

            Fase = 6
            Try
                ' ProductVersion of the installed executable is the local version. If the file is
                ' missing or has no readable version, the fallback is the current year followed by
                ' .0.0.0, so any remote build for this year with a higher later part triggers an
                ' update.
                AppVersie = FileVersionInfo.GetVersionInfo(Pad & ModExe).ProductVersion.ToString
            Catch ex As Exception
                AppVersie = ditJaar.ToString & ".0.0.0"
            End Try

            Fase = 9
            Try
                Using myWebClient As New System.Net.WebClient  'Make new object for downloading
                ' SecurityProtocol is a process-wide setting, so it applies to every later request
                ' in the program, not only to this client.
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                Fase = 88
                ' A fixed browser-style user-agent string is sent with the request.
                myWebClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                Fase = 89
                ' The current Windows user's credentials are sent if the server or a proxy asks
                ' for authentication.
                myWebClient.Credentials = System.Net.CredentialCache.DefaultCredentials

                ' Download this file in the current directory (pad).
                Fase = 91
                ' The remote check file is saved under the local name in Pad, overwriting any
                ' earlier copy.
                myWebClient.DownloadFile("https://server1.example/" & ModChk, Pad & ModChkLokaal)
                End Using
            Catch ex As Exception
                MessageBox.Show("Downloaden " & ErBnaam & "  is NIET gelukt." & Environment.NewLine & "Fout: " & Err.Description & Environment.NewLine & "U kunt wel doorwerken.")
                Exit Sub
            End Try

            Fase = 10
            Try
                ' ErBnaam is pointed at the local check file before it is opened, so it names the
                ' file being read.
                ErBnaam = Pad & ModChkLokaal
                ' Only the first line of the check file is used, and it must hold a full version
                ' string such as four dot-separated numbers.
                Using TekstFile As New StreamReader(ErBnaam)
                    ChkInternetNieuwVersie = TekstFile.ReadLine()   'Read one line from file 
                End Using
            Catch ex As Exception
                MessageBox.Show("Lezen " & Pad & ModChkLokaal & " is NIET gelukt." & Environment.NewLine & "Fout: " & Err.Description & Environment.NewLine & "U kunt wel doorwerken.")
                Exit Sub
            End Try

            Fase = 11
            ' The first four characters of the remote version must equal the running year. A
            ' mismatch stops here, so a build for another year never replaces the executable. An
            ' empty or too-short line throws and ends up in the outer handler.
            If ChkInternetNieuwVersie.Substring(0, 4) <> ditJaar.ToString Then
                MessageBox.Show("Jaar van nieuwe versie is niet gelijk aan ditjaar van LogiSal. " & ErBerichtenVerkeer & ". Waarschuw de helpdesk. U kunt wel doorwerken. ")
                Exit Sub
            End If

            Fase = 12
            If New Version(AppVersie) < New Version(ChkInternetNieuwVersie) Then
                Fase = 15
                Try
                    NieuwVersieNaam = Pad & ModNwe
                    ErBnaam = NieuwVersieNaam
                    Using wReq As New Net.WebClient
                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                    Fase = 88
                    wReq.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                    Fase = 89
                    wReq.Credentials = System.Net.CredentialCache.DefaultCredentials

                    Fase = 91
                    ' The new build is first downloaded beside the executable under the .nwe name,
                    ' so a failed download leaves the existing executable untouched.
                    wReq.DownloadFile("https://server1.example/" & ModNwe, NieuwVersieNaam)
                    End Using
                Catch ex As Exception
                    MessageBox.Show("Downloaden " & ModNwe & " is NIET gelukt." & Environment.NewLine & "Fout: " & Err.Description & Environment.NewLine & "U kunt wel doorwerken.")
                    Exit Sub
                End Try

                Fase = 16
                Try
                    ' Overwrite is True, so the existing executable is replaced in place. Windows
                    ' refuses to overwrite an executable that is still running, which ends in the
                    ' message below.
                    File.Copy(Pad & ModNwe, Pad & ModExe, True)

                Catch ex As Exception
                    MessageBox.Show("Bijgewerkt " & ModExe & " naar nieuwste versie is NIET gelukt. Fase = " & Fase.ToString & Environment.NewLine & "Bestand: " & NieuwVersieNaam & "." & Environment.NewLine & "Fout: " & Err.Description & Environment.NewLine & "U kunt wel doorwerken.")
                End Try

                Fase = 18
                Try
                    ' Both temporary files are removed after the update attempt; errors here are
                    ' ignored and do not affect the executable.
                    File.Delete(Pad & ModChkLokaal)
                    File.Delete(Pad & ModNwe)
                Catch ex As Exception
                End Try

                MessageBox.Show(ModExe & " bijgewerkt naar nieuwste versie", "LogiSal Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Fase = 99
        Catch ex As Exception
            ' Exceptions not caught by the inner blocks, for example from the Substring or Version
            ' calls, are reported through ErPres under this module label.
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - DownloadNieuwsteVersieBerichtenverkeer"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the main-menu buttons left to right in a fixed order and wraps to a new row when
    ''' the next button would not fit in the client width. Each button is assumed to be the size of
    ''' btnBereken, and rows are BtnHoog apart. HaalStatusLess calls this at its end.
    ''' </summary>
    Public Sub RichtHetFormulierIn() ' tbv ESS Status
        Try
            ' Bepaal aantal knoppen per Rij en breedte RightMenu bij hele breede schermen

            Dim RichtTelRij As Integer = 1
            ' Top edge of the first row. Narrower forms start 20 pixels lower per threshold: a
            ' Width of 500 gives 41, and a Width of 250 gives 61.
            Dim RichtHoogte As Integer = 21
            Dim BtnBreed, BtnHoog, BtnLijnen, FormBreed As Integer
            BtnBreed = btnBereken.Width
            BtnHoog = btnBereken.Height
            BtnLijnen = 101
            ' ClientSize excludes the borders, so wrapping is judged on the usable width only.
            FormBreed = ClientSize.Width

            If Width <= 550 Then RichtHoogte += 20
            If Width <= 275 Then RichtHoogte += 20

            ' Doorloop alle buttons en stel Locatie in

            ' Buttons rij 1
            btnBereken.Location = New Point(RichtTelRij, RichtHoogte)
            ' This is the wrap test after placing a button: x plus two button widths is where the
            ' next button would end. With width 100 and client width 450, positions run 1, 101,
            ' 201, 301. Then 301+200=501 >= 450 wraps, giving four buttons per row, and the fifth
            ' starts at x=1 one row lower.
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            ' The same place-then-advance step repeats for each following button, and the order of
            ' these steps is the order on screen.
            BtnPrintenSlips.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnBetalen.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnWkr.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnLA.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnJournaal.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnWg.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnEmp.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnLooncode.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnVerwijder.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            btnHelp.Location = New Point(RichtTelRij, RichtHoogte)
            If (RichtTelRij + BtnBreed + BtnBreed) >= FormBreed Then ' een complete breed smaller maken dan buitengrens
                RichtHoogte += BtnHoog
                RichtTelRij = 1
            Else
                RichtTelRij += BtnBreed
            End If
            ' btnExit is placed last, with no advance, since nothing follows it.
            btnExit.Location = New Point(RichtTelRij, RichtHoogte)

        Catch ex As Exception
            ' Layout exceptions are reported through ErPres rather than passed to the caller.
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - frm_HoofdMenu_ResizeEnd"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the ESS status value from the first line of a status file on one of three servers
    ''' and stores it at position 8 of the option string. It also marks the status bar when the
    ''' value is not 1. Each later download attempt runs only when the earlier ones left no file,
    ''' and the buttons are laid out again at the end.
    ''' </summary>
    Public Sub HaalStatusLess()
        Try
            Dim StatusLess As String = "0"
            Dim NietGelukt As Boolean = False
            Fase = 852
            Fase = 853

            Dim StatusLessBestand As String = Pad & "checkLessStatus.txt"
            ErBnaam = StatusLessBestand

            Fase = 854
            ' Any old status file is removed first, so that a file existing afterwards shows that
            ' one of the downloads below succeeded.
            If System.IO.File.Exists(StatusLessBestand) Then System.IO.File.Delete(StatusLessBestand)   ' verwijder bestand

            Fase = 855

            ' Extraheren cliëntnummer uit LogiSalsleutel
            Dim intCliëntnummer As Integer = 1
            ' The client number is the single character at index 22 of instellingen.sleutel; it
            ' stays 1 when the key is shorter than 23 characters.
            If instellingen.sleutel.Length >= 23 Then intCliëntnummer = ConvertToInt32(instellingen.sleutel.Substring(22, 1))
            Fase = 856

            ' Servers bepalen op basis van cliëntnummer
            Dim strSoftwarePrimary, strSoftwareSecondary, strSoftwareTertiary As String
            strSoftwarePrimary = "https://www.server1.example/statusless1b.txt" : strSoftwareSecondary = "https://www.server2.example/statusless1b.txt" : strSoftwareTertiary = "https://www.server3.example/statusless1b.txt"
            ' Clients 1 to 3 try the third server first, then the first and second. Clients 4 to 6
            ' start with the second, then the third and first. Any other number keeps the order
            ' first, second, third, so different client groups reach different servers first.
            If intCliëntnummer = 1 Or intCliëntnummer = 2 Or intCliëntnummer = 3 Then
                strSoftwareSecondary = "https://www.server1.example/statusless1b.txt" : strSoftwareTertiary = "https://www.server2.example/statusless1b.txt" : strSoftwarePrimary = "https://www.server3.example/statusless1b.txt"
            Else
                If intCliëntnummer = 4 Or intCliëntnummer = 5 Or intCliëntnummer = 6 Then
                    strSoftwareTertiary = "https://www.server1.example/statusless1b.txt" : strSoftwarePrimary = "https://www.server2.example/statusless1b.txt" : strSoftwareSecondary = "https://www.server3.example/statusless1b.txt"
                End If
            End If

            Fase = 101
            Dim tekst As String = ""

            Try
                Using myWebClient As New System.Net.WebClient  'Make new object for downloading
                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                Fase = 88
                myWebClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                Fase = 89
                myWebClient.Credentials = System.Net.CredentialCache.DefaultCredentials

                ' Download this file in the current directory (pad).
                Fase = 91
                ' Download errors are swallowed here, and success is judged afterwards only by
                ' whether the file exists.
                myWebClient.DownloadFile(strSoftwarePrimary, StatusLessBestand)  ' download en opslaan
                tekst = "Poging 1 " & strSoftwarePrimary
                End Using
            Catch ex As Exception
                ' Beheer tijdens deze try-fase alle fouten
            End Try

            Fase = 102
            ' The second attempt runs only when the primary download produced no file.
            If IO.File.Exists(StatusLessBestand) = False Then  ' als er geen file is dan nieuwe download
                Fase = 103
                Try
                    Using myWebClient As New System.Net.WebClient  'Make new object for downloading
                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                    Fase = 88
                    myWebClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                    Fase = 89
                    myWebClient.Credentials = System.Net.CredentialCache.DefaultCredentials

                    ' Download this file in the current directory (pad).
                    Fase = 91
                    myWebClient.DownloadFile(strSoftwareSecondary, StatusLessBestand)  ' download en opslaan
                    tekst = "Poging 2 " & strSoftwareSecondary
                    End Using
                Catch ex As Exception
                    ' Beheer tijdens deze try-fase alle fouten
                End Try
                Fase = 104
                ' The third and last attempt uses the tertiary server.
                If IO.File.Exists(StatusLessBestand) = False Then  ' als er geen file is dan laatste iets proberen
                    Fase = 105
                    Try
                        Using myWebClient As New System.Net.WebClient  'Make new object for downloading
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

                        Fase = 88
                        myWebClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                        Fase = 89
                        myWebClient.Credentials = System.Net.CredentialCache.DefaultCredentials

                        ' Download this file in the current directory (pad).
                        Fase = 91
                        myWebClient.DownloadFile(strSoftwareTertiary, StatusLessBestand)  ' download en opslaan
                        tekst = "Poging 3 " & strSoftwareTertiary
                        End Using
                    Catch ex As Exception
                        ' Beheer tijdens deze try-fase alle fouten
                    End Try
                End If
            End If
            ' When no attempt produced a file, StatusLess keeps its initial "0" and NietGelukt is
            ' set, so the delete at the end is skipped.
            If System.IO.File.Exists(StatusLessBestand) Then
                Using TekstFile As New StreamReader(StatusLessBestand)
                    StatusLess = TekstFile.ReadLine()   'Read one line from file 
                End Using
            Else
                MessageBox.Show("Ophalen Status ESS niet gelukt. " & Err.Description & "(U kunt wel doorwerken)")
                NietGelukt = True
            End If

            Fase = 856
            ' aanvullen met nullen als opties kleiner is dan 8
            While instellingen.opties.Length < 8
                instellingen.opties &= "0"
            End While

            Fase = 857
            ' An empty first line leaves the options and status bar alone. After a failed download
            ' StatusLess is still "0", so the option is set to 0 and the maintenance notice is
            ' shown.
            If StatusLess.Length > 0 Then        ' als het gelukt is 
                ' Position 8 (index 7) is compared first, so the settings file is written only
                ' when the stored value actually changes.
                If instellingen.opties.Substring(7, 1) <> StatusLess Then
                    instellingen.opties = VervangDeelString(instellingen.opties, 8, StatusLess)    ' laatste instelling positie 8 vervangen met waarde StatusLess
                    instellingen.WriteFile(gebruiker)
                End If

                Fase = 858

                ' Val turns the status text into a number. Any value other than 1, including "0"
                ' or non-numeric text, appends the maintenance notice, and Refresh repaints the
                ' label at once.
                If Val(StatusLess) <> 1 Then
                    ToolStripStatusLabel1.Text &= "    >> LogiSal-ESS in onderhoud <<"
                    Me.Refresh()
                End If
            End If
            Fase = 860

            ' The status file is deleted only after a successful download and read.
            If NietGelukt = False Then
                FileIO.FileSystem.DeleteFile(StatusLessBestand) ' verwijder bestand
            Else
                ' laat file staan voor analyse
            End If
            Fase = 899

            ' The buttons are laid out again after the status text may have changed.
            RichtHetFormulierIn()
        Catch ex As Exception
            ' At Fase 101 the pending error description is cleared, so the message then shows only
            ' the fixed text.
            If Fase = 101 Then
                Err.Clear()
            End If
            System.Windows.Forms.MessageBox.Show("Fout bij ophalen Status ESS. " & Err.Description & "(U kunt wel doorwerken)")
        End Try
    End Sub

#End Region

#Region "Programma-generated functions"

    ''' <summary>
    ''' This button forwards to its menu item with PerformClick, so the button and the menu run the
    ''' same handler. Fase gets a distinct number per button, and ErBnaam is cleared.
    ''' </summary>
    Private Sub btnBereken_Click(sender As System.Object, e As System.EventArgs) Handles btnBereken.Click
        Try
            Fase = 790
            ErBnaam = ""
            BerekenenWijzigenBoekenToolStripMenuItem.PerformClick()

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnBereken_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the slip-printing menu item in the same way as btnBereken.
    ''' </summary>
    Private Sub BtnPrintenSlips_Click(sender As System.Object, e As System.EventArgs) Handles BtnPrintenSlips.Click
        Try
            Fase = 791
            ErBnaam = ""
            PrintenSlipsToolStripMenuItem.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnprintenslips_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to BetalenToolStripMenuItem, so the payment logic lives only in that menu handler.
    ''' </summary>
    Private Sub btnBetalen_Click(sender As System.Object, e As System.EventArgs) Handles btnBetalen.Click
        Try
            Fase = 792
            ErBnaam = ""
            BetalenToolStripMenuItem.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnBetalen_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Forwards to SpaWW_toolstripmenuitem with its own Fase number.
    ''' </summary>
    Private Sub btnWkr_Click(sender As System.Object, e As System.EventArgs) Handles btnWkr.Click
        Try
            Fase = 793
            ErBnaam = ""
            SpaWW_toolstripmenuitem.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnWkr_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' When loonaangifte is already running, OK ends here so the user can switch to it; Cancel
    ''' continues with the update check and starts another instance.
    ''' </summary>
    Private Sub btnLA_Click(sender As System.Object, e As System.EventArgs) Handles btnLA.Click
        Try
            Fase = 737
            ErBnaam = ""
            Fase = 800
            If LogiSalStartGeneral.CheckModuleAlInGebruik("loonaangifte") Then
                Dim r As DialogResult = MessageBox.Show("LogiSal Loonaangifte staat al open. Klik op OK en activeer Loonaangifte in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                If r = DialogResult.OK Then Exit Sub
            End If

            Fase = 806
            ' The update check runs before the launch so that a newer executable is in place
            ' first. Its failures return quietly, and the existing executable is still started.
            DownloadNieuwsteVersieBerichtenverkeer("LA")
            ErBnaam = Pad & "loonaangifte.exe"
            ' The login name is passed as the only command-line argument, and ErBnaam holds the
            ' started path while ErPres runs if the start fails.
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnLA_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Forwards to JounaalToolStripMenuItem in the same way as the other menu buttons.
    ''' </summary>
    Private Sub btnJournaal_Click(sender As System.Object, e As System.EventArgs) Handles btnJournaal.Click
        Try
            Fase = 794
            ErBnaam = ""
            JounaalToolStripMenuItem.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnJournaal_Click"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Starts WgMut.exe from Pad directly with the login name as argument; no update check is made
    ''' for it.
    ''' </summary>
    Private Sub btnWg_Click(sender As System.Object, e As System.EventArgs) Handles btnWg.Click
        Try
            Fase = 709
            ErBnaam = ""
            ErBnaam = Pad & "WgMut.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnWg_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts EmplMut.exe from Pad with the login name as argument, in the same way as btnWg.
    ''' </summary>
    Private Sub btnEmp_Click(sender As System.Object, e As System.EventArgs) Handles btnEmp.Click
        Try
            Fase = 707
            ErBnaam = ""
            ErBnaam = Pad & "EmplMut.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnEmp_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Starts slipkill.exe from Pad with the login name as argument.
    ''' </summary>
    Private Sub btnVerwijder_Click(sender As System.Object, e As System.EventArgs) Handles btnVerwijder.Click
        Try
            ErBnaam = Pad & "slipkill.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnVerwijderen_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to LooncodesToolStripMenuItem, so the button and the menu share one handler.
    ''' </summary>
    Private Sub btnLooncode_Click(sender As System.Object, e As System.EventArgs) Handles btnLooncode.Click
        Try
            Fase = 795
            ErBnaam = ""
            LooncodesToolStripMenuItem.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - btnLoonCode_Click"
            ErPres()
        End Try
    End Sub

#End Region

End Class
