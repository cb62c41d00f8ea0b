Imports LogiSalDataClasses
Imports System.IO
Imports LogiSalClasses
Imports System.Text.Encoding
Imports LogiSal.GeneralFunctions
''' <summary>
''' Starts the application and handles its user list, version check and small helper tests. With
''' command-line arguments it skips the main menu: a first argument of "Layout" opens the layout
''' options dialog, and any other value opens the employee choice dialog, after both fill the shared
''' `instellingen` or `gebruiker` settings from the arguments. Without arguments it shows a splash,
''' makes sure openmodu.fix exists and runs a login step. It then registers "Hoofdmenu" as open,
''' writes the start folder to the registry and runs a message loop behind the main menu. Which
''' branch runs for users, login and modules depends on whether `instellingen.multiUser` equals
''' "199959".
''' </summary>
Module LogiSalStartGeneral
    ''' <summary>
    ''' Has eleven slots, 0 to 10. LeesUserList fills slots 1 to 10 from userlist.kop and sets slot
    ''' 0 to "SUP". SchrijfUserList writes back only slots 1 to 10.
    ''' </summary>
    Public Users(10) As String
    ''' <summary>
    ''' Set to True by LayOutActions when the layout dialog is opened from the command line.
    ''' </summary>
    Public layOutFromWerkgever As Boolean = False
    Public layOutFromLayoutOptions As Boolean = False
    Public LeesLeesmij As Boolean = False
    Public VBLdoen As Boolean = False

    Sub Main()
        Try
            Fase = 1234
            ErBNaam = ""
            Fase = 1266

            Fase = 3
            ' Element 0 is the program path, so any real argument makes the length greater than 1.
            ' Both argument branches read up to args(7), so callers pass at least seven arguments
            ' after the path.
            Dim args As String() = Environment.GetCommandLineArgs
            If args.Length > 1 Then
                If args(1) = "Layout" Then
                    Fase = 5
                    If instellingen.multiUser = "199959" Then
                        gebruiker.ReadFile(instellingen, args(7))
                    End If
                    Fase = 6
                    LayOutActions(args)
                Else
                    Fase = 7
                    If instellingen.multiUser = "199959" Then
                        gebruiker.ReadFile(instellingen, args(7))
                    End If
                    Fase = 8
                    BoekenEnPrintenActies(args)
                End If
                Exit Sub
            Else
                Fase = 9
                Dim tmp_VoorPrint1 As frm_HoofdMenu
                Dim gef_FormKostPrijs As frm_01PrintKostPrijs
                Dim gef_FormSlipFile As frm_01PrintSlipFile
                Dim tmp_VoorPrint2 As New frm_LogiSalSplash
                tmp_VoorPrint2.Show()
                Fase = 11
                ' The two print forms are created while the splash is still shown. They are closed
                ' only after the message loop below returns.
                gef_FormSlipFile = New frm_01PrintSlipFile
                gef_FormKostPrijs = New frm_01PrintKostPrijs

                tmp_VoorPrint2.Close()
                Fase = 12
                ' Only the file's existence matters here: a missing openmodu.fix is created empty,
                ' and an existing one is left as it is.
                If File.Exists(Pad & "OPENMODU.FIX") Then
                Else
                    ErBNaam = "openmodu.fix"
                    Using writer As New IO.StreamWriter(Pad & "openmodu.fix")
                    End Using
                End If

                Fase = 13
                ' In multi-user mode, login goes through the user list and the user login form.
                ' Otherwise the single-user checks for a second instance and a password run.
                If instellingen.multiUser = "199959" Then
                    Fase = 15
                    LeesUserList()
                    Dim vrmloginUser As New frm_LoginUser
                    If vrmloginUser.ShowDialog() <> DialogResult.OK Then Exit Sub
                Else
                    Fase = 17
                    If CheckModuleOpen("Hoofdmenu") Then
                        If MessageBox.Show("Het programma is reeds geopend. Wilt u toch doorgaan?", applicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                            End
                        End If
                    End If

                    Fase = 19
                    ' An empty password or the value "0" means no password is set, so the login
                    ' form is skipped.
                    If instellingen.wachtWoord.Trim.Length = 0 Or instellingen.wachtWoord = "0" Then
                    Else
                        Dim vrmlogin As New frm_Login
                        If vrmlogin.ShowDialog() <> DialogResult.OK Then Exit Sub
                    End If
                End If

                Fase = 21
                ' The main menu is added to the open-module list before the start routines run and
                ' before SchrijfOpenModuleFix records it.
                instellingen.listOpenModules.Add("Hoofdmenu")
                Fase = 23
                StartAltijd()
                Fase = 25
                Starter()
                Fase = 27
                SchrijfOpenModuleFix(True, "Hoofdmenu")
                Fase = 29
                tmp_VoorPrint1 = New frm_HoofdMenu
                tmp_VoorPrint1.Show()
                If quitingApplication = False Then
                    Fase = 444
                    ' Application.Run with no form keeps the message loop going until
                    ' Application.Exit or ExitThread is called. Closing the main menu alone does
                    ' not return from this call.
                    Application.Run()
                    Fase = 555
                    Fase = 31
                    gef_FormSlipFile.Close()
                    gef_FormKostPrijs.Close()
                End If
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - Main"
            ErPres()
        End Try
    End Sub
    Sub Starter()
        Dim current_user As Microsoft.Win32.RegistryKey

        Dim root As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser ' CurrentUser
        Try
            Fase = 844
            ErBNaam = ""
            Application.EnableVisualStyles()

            Fase = 51
            current_user = root
            ' CreateSubKey opens the key if it exists or creates it if it does not. The returned
            ' handle is closed at once, and the key is reopened writable on the next line.
            current_user.CreateSubKey("LogiSal2019", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, Microsoft.Win32.RegistryOptions.None).Close()
            current_user = current_user.OpenSubKey("LogiSal2019", True)
            current_user.CreateSubKey("Settings", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, Microsoft.Win32.RegistryOptions.None).Close()
            ' The Settings key is opened while the parent handle is still open. Only after that is
            ' the parent closed and the variable reused for the child key.
            Dim settings_key As Microsoft.Win32.RegistryKey = current_user.OpenSubKey("Settings", True)
            current_user.Close()
            current_user = settings_key
            ' Stores the start folder under HKCU\LogiSal2019\Settings\OpgestartIn, converted to
            ' its UNC form.
            current_user.SetValue("OpgestartIn", ConvertToUncPath(Pad))
            current_user.Close()
            Fase = 52
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - Starter"
            ErPres()
        End Try
    End Sub
    Sub LeesUserList()

        Try
            Fase = 845
            ErBNaam = Pad & "userlist.kop"
            Using reader As New IO.StreamReader(ErBNaam)
                For i = 1 To 10
                    ' Each of the ten lines has its double quotes stripped, so a stored "PIET"
                    ' becomes PIET. If the file has fewer than ten lines, ReadLine returns Nothing
                    ' and the Replace call jumps to the Catch before slot 0 is set.
                    Users(i) = reader.ReadLine.Replace(Chr(34), "")
                Next
            End Using
            ' Slot 0 is filled in code and is never read from the file.
            Users(0) = "SUP"
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - LeesUserList"
            ErPres()
        End Try
    End Sub
    Sub SchrijfUserSupervisor()
        Try
            Fase = 846
            ErBNaam = Pad & "usersup.kop"
            Using writer As New IO.StreamWriter(ErBNaam)
                ' Writes a fixed record of quoted lines for the supervisor account. Today's date
                ' is written in the current culture's short date format, and "SUP" is on the third
                ' line.
                writer.WriteLine("""0""" & System.Environment.NewLine & """" & Date.Today.ToShortDateString & """" & System.Environment.NewLine & """SUP""" & System.Environment.NewLine & """0756338112704984115118114366115869101517111105034394117114736""" & System.Environment.NewLine & """111111111111111111111111111111111111111111111111111111111111""" & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """1""" & System.Environment.NewLine & """900""" & System.Environment.NewLine & """1""" & System.Environment.NewLine & """001""" & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """ & System.Environment.NewLine & """ """)
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - SchrijfUserSupervisor"
            ErPres()
        End Try
    End Sub
    Sub SchrijfUserList()

        Try
            Fase = 847
            ErBNaam = Pad & "userlist.kop"
            Using writer As New IO.StreamWriter(ErBNaam)
                For i = 1 To 10
                    ' Wraps each name in double quotes, which matches what LeesUserList strips
                    ' when it reads the file back.
                    writer.WriteLine(Chr(34) & Users(i) & Chr(34))
                Next
            End Using
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - LogiSalStartGeneral - SchrijfUserList"
            ErPres()
        End Try
    End Sub
    Public Function CheckInternetVersion() As Boolean
        'Er wordt een versiebestand gedownload van de website
        'Hier wordt gecontroleerd of dit bestand er is.
        '   Dit betekend dat er een versie is ervan
        '   Dit betekend dat er een nieuwe versie is van Logisal
        'Daarna wordt er gecontroleerd of het versienummer groter is dan het eigen versienummer
        Dim versieNummer As String = instellingen.versieNummerInternet
        Dim dtm As Date
        Try
            Fase = 850
            ErBNaam = ""
            dtm = Date.Now
            ' The file name carries `ditJaar`. A failed download leaves the function at its final
            ' Return False.
            If GetVersionFile("https://update-server.example/lsu" & ditJaar.ToString & ".txt") Then
                versieNummer = LeesUpdateFile()
                ' Characters 0 to 3 of the downloaded version hold a year. The internet version is
                ' stored only when that year equals the current book year.
                If versieNummer.Substring(0, 4) = instellingen.boekJaar Then
                    instellingen.versieNummerInternet = versieNummer
                End If
                Try
                    Dim TmpStr1, TmpStr2 As String
                    Dim TmpLng1 As Long
                    ' Builds a date text from characters 9–10, 11–12 and 0–3 of each version
                    ' string. If the internet date is 7 or more days later, the result is True.
                    ' Any parse or substring failure is cleared, and the character tests below run
                    ' instead.
                    TmpStr1 = versieNummer.Substring(9, 2) & "-" & versieNummer.Substring(11, 2) & "-" & versieNummer.Substring(0, 4)
                    TmpStr2 = instellingen.versieNummer.Substring(9, 2) & "-" & instellingen.versieNummer.Substring(11, 2) & "-" & instellingen.versieNummer.Substring(0, 4)
                    TmpLng1 = DateDiff(DateInterval.Day, CDatum(TmpStr2, "00/00/0000"), CDatum(TmpStr1, "00/00/0000"))
                    If TmpLng1 >= 7 Then Return True
                Catch ex As Exception
                    Err.Clear()
                End Try

                ' Compares single characters as strings, position 5 first and position 6 as a
                ' tie-breaker. For example, an internet character "3" at position 5 against a
                ' local "2" gives True.
                If versieNummer.Substring(5, 1) > instellingen.versieNummer.Substring(5, 1) Or (versieNummer.Substring(5, 1) = instellingen.versieNummer.Substring(5, 1) And versieNummer.Substring(6, 1) > instellingen.versieNummer.Substring(6, 1)) Then
                    Return True
                Else
                    ' Only in January of `ditJaar` does any difference in characters 9 to 12 count
                    ' as a newer version.
                    If dtm.Month = 1 And dtm.Year = ditJaar Then
                        If versieNummer.Substring(9, 4) <> instellingen.versieNummer.Substring(9, 4) Then Return True

                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "LogiSalClasses - LogiSalStartGeneral - CheckInternetVersion"
            ErPres()

        End Try
        Return False

    End Function
    Private Function GetVersionFile(url As String) As Boolean
        Dim webClient As New System.Net.WebClient
        ' Sets TLS 1.2 for the whole process, not just for this client, before the download.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Try
            Fase = 851
            ' locally stored file path and name for this download
            ErBNaam = Pad & "checkUpdate.txt"
            ' Any download error is turned into False, so callers cannot tell a missing file from
            ' a network failure.
            webClient.DownloadFile(url, ErBNaam)
            Return True
        Catch ex As Exception
            Err.Clear()
            Return False
        End Try
    End Function
    Private Function LeesUpdateFile() As String
        Try
            Fase = 852
            ErBNaam = Pad & "checkUpdate.txt"
            Using reader As New IO.StreamReader(ErBNaam)
                ' Only the first line of the downloaded file is used as the version string.
                Return reader.ReadLine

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
            ErBNaam = ""
            For Each mdls In instellingen.listOpenModules
                ' The match is exact and case-sensitive against the names in
                ' `instellingen.listOpenModules`.
                If mdls = moduleNaam Then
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
    Private Sub BoekenEnPrintenActies(arguments As String())
        Try
            Fase = 854
            ErBNaam = ""
            ' Argument positions: 2 is the employer, 3 the employee, 4 and 5 are joined with a
            ' space into the slip id, 6 is the layout code and 7 the login name.
            instellingen.werkGeverLaatstGeopend = arguments(2)
            instellingen.werkNemerLaatstGeopend = arguments(3)
            Fase = 3
            WgNr = instellingen.werkGeverLaatstGeopend
            ' WgNr is set first so that LeesWgStam loads the employer passed on the command line
            ' before the employee dialog opens.
            LeesWgStam()
            Fase = 5
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = arguments(4) & " " & arguments(5)
                ' A non-numeric sixth argument makes Integer.Parse throw, which sends control to
                ' ErPres without opening the dialog.
                gebruiker.layOutCode = Integer.Parse(arguments(6))
                gebruiker.loginNaam = arguments(7)
            Else
                instellingen.SlipIDPrinten = arguments(4) & " " & arguments(5)
                instellingen.layOutCode = Integer.Parse(arguments(6))
            End If
            Dim frmKS As New frm_01EmployeeKies
            frmKS.ShowDialog()
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - BoekenEnPrintenActies"
            ErPres()
        End Try

    End Sub
    Private Sub LayOutActions(arguments As String())
        Try
            Fase = 855
            ErBNaam = ""
            ' Unlike BoekenEnPrintenActies, this path does not load the employer record or set the
            ' login name. Instead it marks that the layout dialog came from the command line.
            layOutFromWerkgever = True
            instellingen.werkGeverLaatstGeopend = arguments(2)
            instellingen.werkNemerLaatstGeopend = arguments(3)

            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = arguments(4) & " " & arguments(5)
                gebruiker.layOutCode = Integer.Parse(arguments(6))
            Else
                instellingen.SlipIDPrinten = arguments(4) & " " & arguments(5)
                instellingen.layOutCode = Integer.Parse(arguments(6))
            End If
            Dim frmLO As New frm_LayoutOptions
            frmLO.ShowDialog()
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - LayOutActions"
            ErPres()
        End Try
    End Sub
    Public Sub DeleteFromUserList(userName As String)
        Dim Users2(10) As String
        Dim i2 As Integer = 1
        Try
            Fase = 856
            ErBNaam = ""
            For i As Integer = 1 To 10
                ' Comparison ignores case, and every matching entry is dropped. The remaining
                ' names move up to fill the gaps.
                If Users(i).ToUpper <> userName.ToUpper Then
                    Users2(i2) = Users(i)
                    i2 = i2 + 1
                End If
            Next
            For i As Integer = 1 To 10
                ' Slots left unfilled in `Users2` are Nothing, and appending "" turns them into
                ' empty strings. For example, deleting "b" from A, B, C gives A, C, "", and so on
                ' up to slot 10.
                Users(i) = Users2(i) & ""
            Next
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - DeleteFromUserList"
            ErPres()
        End Try
    End Sub
    Public Sub GebruikerNaarInstelling()
        Try
            If instellingen.multiUser = "199959" Then
                ' User values replace the shared settings only when they are longer than 50 or 15
                ' characters. Shorter values leave the existing settings unchanged.
                If gebruiker.knoppenHoofdmenu.Length > 50 Then instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                If gebruiker.startschermInstelling.Length() > 15 Then instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - GebruikerNaarInstelling"
            ErPres()
        End Try
    End Sub

    Public Function CheckModuleAlInGebruik(Modnaam As String) As Boolean
        Try
            Modnaam = Modnaam.ToUpper

            ' In multi-user mode a module never counts as in use, so several copies may run at the
            ' same time.
            If instellingen.multiUser = "199959" Then
                Return False
            End If
            ' Matches any running process whose name contains the module name as a substring,
            ' ignoring case. Errors return False without calling ErPres.
            Return Process.GetProcesses.Any(Function(p) p.ProcessName.ToUpper().Contains(Modnaam))
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - CheckModuleAlInGebruik"
            Return False
        End Try
    End Function
    Public Function CheckAlleenCijfers(ByVal Inhoud As String) As Boolean
        Dim CheckAantallen As Boolean = False
        Try
            ' Empty or whitespace-only input is rejected before the character loop.
            If Inhoud.Trim = "" Then
                CheckAlleenCijfers = False
                Exit Function
            End If
            Dim tmplng1 As Integer
            Dim teStrings As Boolean = False
            Dim checkString As String
            checkString = "1234567890.-"
            ' Digits, '.' and '-' are accepted in any position and in any number. For example,
            ' "1.-2" returns True and "12a" returns False, because InStr returns 0 for 'a'.
            For i = 1 To Inhoud.Length
                tmplng1 = InStr(checkString, Inhoud.Substring(i - 1, 1))
                If tmplng1 < 1 Then
                    teStrings = True
                    Exit For
                End If
            Next
            If teStrings = True Then
                CheckAantallen = False
            Else
                CheckAantallen = True
            End If
        Catch ex As Exception
            ErModule = "LogiSalStart - LogiSalStartGeneral - CheckAlleenCijfers"
            ErPres()
        End Try
        Return CheckAantallen
    End Function
End Module
