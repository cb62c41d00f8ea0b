' Starts the program and holds the shared helper routines it uses. Main either runs a single
' command-line action or goes through the splash screen, the login or open check, the start-up
' routines and then the main menu's message loop. The user list lives in the shared Users array:
' LeesUserList loads it, DeleteFromUserList edits it and SchrijfUserList saves it. Other routines
' write the supervisor file, record the start folder in the registry and compare an online version
' file with the settings. Each routine updates the shared Fase and ErBnaam as it goes, and sets
' ErModule before calling ErPres when it fails.
#Region "Imports"

Imports SelnoDor
#End Region

Module LogiSalStartGeneral

#Region "All general functions needed by LogistartModule"

#Region "Declarations"
    ''' <summary>
    ''' Eleven slots, 0 to 10. Slots 1 to 10 mirror the lines of userlist.kop, and LeesUserList sets
    ''' slot 0 to "SUP".
    ''' </summary>
    Public Users(10) As String
    ''' <summary>
    ''' LayOutActions sets this to True when the program is started in layout mode.
    ''' </summary>
    Public layOutFromWerkgever As Boolean = False
    Public layOutFromLayoutOptions As Boolean = False
    Public LeesLeesmij As Boolean = False
    Public VBLdoen As Boolean = False
    ' The double quote that the user files put around each value.
    Public Const Quotes As String = """"
#End Region

#Region "Main"
    ''' <summary>
    ''' MAIN()
    ''' </summary>
    ''' <remarks>The name of this SUB must be placed in the project definitions!!</remarks>
    Public Sub Main()
        Dim ModuleList As List(Of String)

        ' Fase is raised before each step so that, if the Catch below runs, the shared values show
        ' which step was reached.
        Try
            Fase = 1234
            ErBnaam = ""

            Fase = 1266
            ' Pad and the settings are needed below (arguments, openmodu.fix, password) before
            ' StartAltijd runs.
            If Not GetStartDirectory() Then Exit Sub
            gebruiker.ReadFile(instellingen, "")

            Fase = 3
            ' Element 0 is the program itself. Any first argument chooses a command-line action
            ' that runs and then returns without the splash screen, login or main menu. Layout
            ' "Layout" goes to LayOutActions and any other value goes to BoekenEnPrintenActies.
            Dim arguments() As String = System.Environment.GetCommandLineArgs
            If arguments.Length > 1 Then
                If arguments(1) = "Layout" Then
                    Fase = 5
                    ' In multi-user mode the settings are read again for the user named in
                    ' argument 7. The same argument is stored as the login name in
                    ' BoekenEnPrintenActies.
                    If instellingen.multiUser = "199959" Then
                        gebruiker.ReadFile(instellingen, arguments(7))
                    End If
                    Fase = 6
                    Call LayOutActions(arguments)
                    Exit Sub
                Else
                    Fase = 7
                    If instellingen.multiUser = "199959" Then
                        gebruiker.ReadFile(instellingen, arguments(7))
                    End If
                    Fase = 8
                    Call BoekenEnPrintenActies(arguments)
                    Exit Sub
                End If
            End If

            Fase = 9

            'Splash screen showing on start-up
            Dim LtHalfdulk As New frm_LogiSalSplash
            ' The splash screen stays up only while the two print forms below are constructed.
            LtHalfdulk.Show()

            Fase = 11
            'Make programs for printing schedule and quoting
            Dim DitPrintSlipFile As New frm_01PrintSlipFile
            ' Both forms are kept until the message loop ends and are closed after Application.Run
            ' returns.
            Dim DitPrintKostPrijs As New frm_01PrintKostPrijs

            LtHalfdulk.Close()

            'Check if module is opened
            Fase = 12

            ' A missing openmodu.fix is created empty.
            If IO.File.Exists(Pad & "openmodu.fix") Then
            Else
                ErBnaam = "openmodu.fix"
                Dim opens As IO.StreamWriter = New IO.StreamWriter(Pad & "openmodu.fix")
                opens.Close()
                opens.Dispose()
            End If

            Fase = 13
            ' In multi-user mode, logging in through the user list replaces both the already-open
            ' check and the password check that apply in single-user mode.
            If instellingen.multiUser = "199959" Then
                Fase = 15
                ' In geval van multi-user
                Call LeesUserList()
                Dim frmlogin As New frm_LoginUser
                Dim uit As DialogResult = frmlogin.ShowDialog
                If uit = DialogResult.OK Then
                Else
                    Exit Sub
                End If
            Else
                Fase = 17
                If CheckModuleOpen("Hoofdmenu") = True Then
                    Dim mdl As Integer = System.Windows.Forms.MessageBox.Show("Het programma is reeds geopend. Wilt u toch doorgaan?", applicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    ' Answering No ends the whole process at once with End, and no further steps
                    ' run.
                    If mdl = DialogResult.No Then
                        End
                    End If
                End If

                Fase = 19
                'Ask for password
                If instellingen.wachtWoord.Trim.Length = 0 Or instellingen.wachtWoord = "0" Then
                Else 'ask password
                    'here code for asking the password
                    Dim frm As New frm_Login
                    Dim uit As DialogResult = frm.ShowDialog
                    If uit = DialogResult.OK Then
                    Else
                        Exit Sub
                    End If
                End If
            End If

            Fase = 21
            ModuleList = New List(Of String)
            ' Marks the main menu as open in the settings, so ModuleOpen("Hoofdmenu") returns True
            ' from here on.
            instellingen.listOpenModules.Add("Hoofdmenu")

            Fase = 23
            StartAltijd()

            Fase = 25
            ' Read parameter file 
            Call Starter()

            Fase = 27
            Call SchrijfOpenModuleFix(True, "Hoofdmenu")

            Fase = 29
            Dim hoofdmnu As New frm_HoofdMenu
            hoofdmnu.Show()

            If quitingApplication = False Then
                Fase = 444
                ' Application.Run without a form keeps the message loop going after the menu
                ' window closes. Main continues only once the loop is ended somewhere else.
                Application.Run()
                Fase = 555
                Fase = 31
                DitPrintSlipFile.Close()
                DitPrintKostPrijs.Close()
            End If

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - Main"
            ErPres()
        End Try
    End Sub
#End Region 'MAIN()

#Region "Starter()"
    ''' <summary>
    ''' Starter()
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Starter()
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        ' Despite its name, this variable holds the current-user hive. The Finally block relies on
        ' it to avoid closing that root key.
        Dim regLocalMachine As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser
        Try
            Fase = 844
            ErBnaam = ""

            Application.EnableVisualStyles()

            'In registry locatie opslaan
            Fase = 51
            key = regLocalMachine
            ' CreateSubKey also opens a key that already exists, so running this again is
            ' harmless. The returned handle is closed at once, and the key is reopened with write
            ' access.
            key.CreateSubKey("BririLia", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, Microsoft.Win32.RegistryOptions.None).Close()
            key = key.OpenSubKey("BririLia", True)
            key.CreateSubKey("Settings", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, Microsoft.Win32.RegistryOptions.None).Close()
            Dim settingsKey As Microsoft.Win32.RegistryKey = key.OpenSubKey("Settings", True)
            ' The parent key is closed here because the variable is reused for the Settings key,
            ' which is the one the Finally block closes.
            key.Close()
            key = settingsKey
            ' Stores the start folder as a UNC path under HKCU\BririLia\Settings\OpgestartIn.
            key.SetValue("OpgestartIn", ConvertToUncPath(Pad))
            Fase = 52
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - Starter"
            ErPres()
        Finally
            If key IsNot Nothing AndAlso key IsNot regLocalMachine Then
                key.Close()
            End If
        End Try
    End Sub
#End Region 'Starter()

#Region "LeesUserList()"
    ''' <summary>
    ''' Read the userlist with the last 10 entries
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LeesUserList()
        Try
            Fase = 845
            ErBnaam = Pad & "userlist.kop"
            Using sr As New IO.StreamReader(ErBnaam)
                For n = 1 To 10
                    Users(n) = sr.ReadLine.Replace(Quotes, "")
                Next
            End Using
            ' Slot 0 is never read from the file or written back by SchrijfUserList. It is always
            ' set to "SUP" here.
            Users(0) = "SUP"
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - LeesUserList"
            ErPres()
        End Try
    End Sub
#End Region 'LeesUserList()

#Region "SchrijfUserSupervisor"
    Public Sub SchrijfUserSupervisor()
        Dim vandaag As Date
        Try
            Fase = 846
            ErBnaam = Pad & "usersup.kop"
            ' The StreamWriter overwrites any existing usersup.kop.
            Using sw As New IO.StreamWriter(ErBnaam)
                vandaag = Date.Today
                ' Writes 20 quoted lines: "0", today's date in the current culture's short format,
                ' "SUP", two fixed strings, then fixed flags and spaces.
                sw.WriteLine(
                    Quotes & "0" & Quotes & Environment.NewLine &
                    Quotes & vandaag.ToShortDateString & Quotes & Environment.NewLine &
                    Quotes & "SUP" & Quotes & Environment.NewLine &
                    Quotes & "0756338112704984115118114366115869101517111105034394117114736" & Quotes & Environment.NewLine &
                    Quotes & "111111111111111111111111111111111111111111111111111111111111" & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                     Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & "1" & Quotes & Environment.NewLine &
                    Quotes & "900" & Quotes & Environment.NewLine &
                    Quotes & "1" & Quotes & Environment.NewLine &
                     Quotes & "001" & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                     Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                    Quotes & " " & Quotes & Environment.NewLine &
                     Quotes & " " & Quotes
                    )
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - SchrijfUserSupervisor"
            ErPres()
        End Try
    End Sub
#End Region 'SchrijfUserSupervisor

#Region "SchrijfUserList"
    Public Sub SchrijfUserList()
        Try
            Fase = 847
            ErBnaam = Pad & "userlist.kop"
            Using sw As New IO.StreamWriter(ErBnaam)
                ' Writes slots 1 to 10 as one quoted line each, in the form that LeesUserList
                ' reads back.
                For n = 1 To 10
                    sw.WriteLine(Quotes & Users(n) & Quotes)
                Next
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - SchrijfUserList"
            ErPres()
        End Try
    End Sub
#End Region 'SchrijfUserList


#Region "Check internetversion"
    Public Function CheckInternetVersion() As Boolean
        Dim versieLokaal As String = instellingen.versieNummerInternet

        Try
            Fase = 850
            ErBnaam = ""
            'download version from internet
            If GetVersionFile("https://updates.example/lsu" & ditJaar.ToString & ".txt") = True Then
                'opening file with version number
                Fase = 852
                versieLokaal = LeesUpdateFile()
                ' The first four characters of the downloaded line are compared with boekJaar, and
                ' the line is stored as the internet version only when they match.
                If versieLokaal.Substring(0, 4) = instellingen.boekJaar Then
                    instellingen.versieNummerInternet = versieLokaal
                End If

                'if version number different, update
                Fase = 854
                ' Characters 10 to 13 of the two version strings decide whether an update exists.
                ' The method returns True only when the download succeeded and those characters
                ' differ. An empty line makes Substring throw, and the Catch then returns False.
                If versieLokaal.Substring(9, 4) <> instellingen.versieNummer.Substring(9, 4) Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            ErModule = "LogiSalClasses - LogiSalStartGeneral - CheckInternetVersion"
            ErPres()
            Return False
        End Try
    End Function
    Private Function GetVersionFile(url As String) As Boolean
        Dim WebClientVersion As New System.Net.WebClient
        ' This sets the process-wide protocol to TLS 1.2 before the download, which affects every
        ' later request made through ServicePointManager.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Try
            Fase = 851
            ErBnaam = Pad & "checkUpdate.txt"
            WebClientVersion.DownloadFile(url, ErBnaam)
            Return True
        Catch ex As Exception
            Err.Clear()
            Return False
        Finally
            WebClientVersion.Dispose()
        End Try
    End Function
    Private Function LeesUpdateFile() As String
        Try
            Fase = 852
            ErBnaam = Pad & "checkUpdate.txt"
            Using sr As New IO.StreamReader(ErBnaam)
                ' Only the first line of the downloaded file is used.
                Return sr.ReadLine()
            End Using
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - LeesUpdateFile"
            ErPres()
            Return ""
        End Try
    End Function
    Public Function ModuleOpen(moduleNaam As String) As Boolean
        Try
            Fase = 853
            ErBnaam = ""

            ' The comparison is exact and case-sensitive against the names added to
            ' listOpenModules.
            For Each moduleNa As String In instellingen.listOpenModules
                If moduleNa = moduleNaam Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - ModuleUitLijst"
            ErPres()
            Return False
        End Try
    End Function
#End Region 'Check internetversion

#Region "Boeken en printen"
    Private Sub BoekenEnPrintenActies(ByVal arguments() As String)
        Try
            Fase = 854
            ErBnaam = ""
            ' Call operator
            instellingen.werkGeverLaatstGeopend = arguments(2)
            instellingen.werkNemerLaatstGeopend = arguments(3)

            Fase = 3
            WgNr = instellingen.werkGeverLaatstGeopend
            ' WgNr must be set before LeesWgStam is called.
            Call LeesWgStam()
            ' Call modules
            Fase = 5
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = arguments(4) & " " & arguments(5)
                gebruiker.layOutCode = Integer.Parse(arguments(6))
                gebruiker.loginNaam = arguments(7)
            Else
                instellingen.SlipIDPrinten = arguments(4) & " " & arguments(5)
                instellingen.layOutCode = Integer.Parse(arguments(6))
            End If
            Dim printen As New frm_01EmployeeKies
            ' Shown modally, so control returns to Main only after this form closes, and Main then
            ' exits.
            printen.ShowDialog()
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - BoekenEnPrintenActies"
            ErPres()
        End Try
    End Sub
#End Region 'Boeken en printen

#Region "Aanpassen layouten"
    Private Sub LayOutActions(ByVal arguments() As String)
        Try
            Fase = 855
            ErBnaam = ""
            layOutFromWerkgever = True
            ' Call operator
            instellingen.werkGeverLaatstGeopend = arguments(2)
            instellingen.werkNemerLaatstGeopend = arguments(3)
            ' Call modules
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = arguments(4) & " " & arguments(5)
                gebruiker.layOutCode = Integer.Parse(arguments(6))
            Else
                instellingen.SlipIDPrinten = arguments(4) & " " & arguments(5)
                instellingen.layOutCode = Integer.Parse(arguments(6))
            End If
            Dim layout As New frm_LayoutOptions
            layout.ShowDialog()
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - LayOutActions"
            ErPres()
        End Try
    End Sub
#End Region 'Aanpassen layouten

#Region "DeleteFromUserList"
    Public Sub DeleteFromUserList(userName As String)
        Dim tempUser(10) As String
        Dim p As Integer = 1

        Try
            Fase = 856
            ErBnaam = ""
            'Copy user list into temp-list, skip username
            For n = 1 To 10
                ' The comparison ignores case, and every matching entry is dropped. The entries
                ' that remain move up and the freed slots at the end become "". For example,
                ' deleting "b" from A, B, C gives A, C, "", and so on.
                If Users(n).ToUpper <> userName.ToUpper Then
                    tempUser(p) = Users(n)
                    p += 1
                End If
            Next

            'Copy temp-list into user-list
            For n = 1 To 10
                ' Appending "" turns the unfilled Nothing slots of tempUser into empty strings.
                Users(n) = tempUser(n) & ""
            Next
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - DeleteFromUserList"
            ErPres()
        End Try
    End Sub
#End Region 'DeleteFromUserList

#Region "GebruikerNaarInstelling"
    Public Sub GebruikerNaarInstelling()
        Try
            If instellingen.multiUser = "199959" Then
                ' The user's own values replace the settings only when they are longer than 50 and
                ' 15 characters, so an empty user value keeps the setting.
                If gebruiker.knoppenHoofdmenu.Length > 50 Then
                    instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                End If
                If gebruiker.startschermInstelling.Length > 15 Then
                    instellingen.StartSchermInstelling = gebruiker.startschermInstelling
                End If
            End If
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - GebruikerNaarInstelling"
            ErPres()
        End Try
    End Sub
#End Region 'GebruikerNaarInstelling

#Region "CheckModuleAlOpen"

    ''' <summary>
    ''' With LogiSal SQL this function is not used
    ''' </summary>
    ''' <param name="Modnaam"></param>
    ''' <returns></returns>
    Public Function CheckModuleAlInGebruik(Modnaam As String) As Boolean
        Try
            ' The match is a case-insensitive substring test on process names, so "SAL" matches
            ' any process whose name contains it. In multi-user mode the result is always False.
            Modnaam = Modnaam.ToUpper
            If instellingen.multiUser = "199959" Then
                Return False
            End If

            Return Process.GetProcesses.Any(Function(p As Process) p.ProcessName.ToUpper.Contains(Modnaam))

        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - CheckModuleAlInGebruik"
            ' Unlike the other handlers, this one returns False without calling ErPres.
            Return False
        End Try
    End Function

#End Region
#Region "Check of alles cijfers bevat"
    Public Function CheckAlleenCijfers(ByVal Inhoud As String) As Boolean
        Dim cijfers As String
        Dim pos As Integer
        Dim Fout As Boolean
        Dim CheckCifr As Boolean = False

        Try
            ' An empty or blank input returns False.
            If Inhoud.Trim = "" Then
                CheckAlleenCijfers = CheckCifr
                Exit Function
            End If
            Fout = False
            cijfers = "1234567890.-"

            ' Each character must appear in the allowed set of digits, the period and the minus
            ' sign. The first character outside that set stops the loop with False. For example,
            ' "12.5" gives True and "12a" gives False.
            For n = 1 To Inhoud.Length
                pos = InStr(cijfers, Inhoud.Substring(n - 1, 1), CompareMethod.Binary)
                If pos < 1 Then
                    Fout = True
                    Exit For
                End If
            Next n
            If Fout = True Then
                CheckCifr = False
            Else
                CheckCifr = True
            End If
            CheckAlleenCijfers = CheckCifr

        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - CheckAlleenCijfers"
            ErPres()
        End Try
    End Function
#End Region 'Check of alles cijfers bevat

#End Region 'All general functions needed by LogistartModule

End Module
