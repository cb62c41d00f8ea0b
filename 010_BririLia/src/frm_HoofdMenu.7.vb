' Sizes, fonts, icons and background colours of the main menu buttons are read from one settings
' string, and the menu items here start separate executables after saving a menu choice code to
' the settings file. InstellenKnoppenHoofdmenu parses instellingen.KnoppenHoofdmenu by searching
' for slash-prefixed tags: it first sets the size of every button and the form, then colours the
' buttons one at a time. The launch handlers follow one sequence: reload settings, in three of
' them refresh the messaging files, store keuzeMenu, write the settings with gebruiker, and start
' the program from Pad with the login name as its argument. Every method catches exceptions and
' calls ErPres after setting ErModule.
Imports System.Data.SqlClient
Imports C1.Win.C1Report
Imports SelnoDor
Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    Public Sub InstellenKnoppenHoofdmenu()
        'Haalt de instellingen op en maakt het hoofdmenu aan
        Try
            ' Fase is raised at each parsing stage, so its value when an exception is caught
            ' reflects the last stage reached.
            Fase = 3

            Dim KnoppenHoofd As String

            KnoppenHoofd = instellingen.KnoppenHoofdmenu

            '20191028
            'Originele afmeting, plaatsing niet gewijzigd
            Const Bbreedte As Integer = 100
            Const Bhoogte As Integer = 100
            ' PlaatsKnop is a constant True, so the sizing, font and image block below always
            ' runs.
            Const PlaatsKnop As Boolean = True

            Dim bxa As Integer
            Dim bxe As Integer
            Dim breedte_hoogte As Integer
            Dim breedte As Integer = Bbreedte
            Dim hoogte As Integer = Bhoogte

            Fase = 10
            'hoogte
            bxa = 1
            ' InStr is 1-based: starting at position 2, it finds the first slash after the leading
            ' character, so the first entry ends there.
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            ' Substring is 0-based, so start index 1 skips the first character and the length bxe
            ' - 2 stops before the slash. For "H80/B90/...", the slash is at position 4, which
            ' gives Substring(1, 2) = "80".
            hoogte = ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1))
            Fase = 20
            'breedte
            bxa = InStr(KnoppenHoofd, "/B") + 1
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            ' If no slash follows, bxe is 0, the length is negative and Substring throws. The
            ' Catch then reports it and leaves the buttons as they were.
            breedte = ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1))

            If PlaatsKnop Then
                ' All buttons get the same parsed size. The fonts and icons below are chosen from
                ' these numbers.
                btnBereken.Size = (New System.Drawing.Size(breedte, hoogte))
                BtnPrintenSlips.Size = (New System.Drawing.Size(breedte, hoogte))
                btnBetalen.Size = (New System.Drawing.Size(breedte, hoogte))
                btnJournaal.Size = (New System.Drawing.Size(breedte, hoogte))
                btnLA.Size = (New System.Drawing.Size(breedte, hoogte))
                btnLooncode.Size = (New System.Drawing.Size(breedte, hoogte))
                btnExit.Size = (New System.Drawing.Size(breedte, hoogte))
                btnHelp.Size = (New System.Drawing.Size(breedte, hoogte))
                btnVerwijder.Size = (New System.Drawing.Size(breedte, hoogte))
                btnWg.Size = (New System.Drawing.Size(breedte, hoogte))
                btnEmp.Size = (New System.Drawing.Size(breedte, hoogte))
                btnWkr.Size = (New System.Drawing.Size(breedte, hoogte))
                btnVerwijder.Size = (New System.Drawing.Size(breedte, hoogte))

                Dim ftoSmall As Font = New System.Drawing.Font("Tahoma", 6.5)
                Dim ftoMedium As Font = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                Dim ftoLarge As Font = New System.Drawing.Font("Tahoma", 9.5, FontStyle.Bold)

                ' Font bands by width only: below 80 gives Tahoma 6.5, 80 to 99 gives 8 bold, and
                ' 100 or more gives 9.5 bold.
                If breedte < 80 Then
                    btnBereken.Font = ftoSmall
                    BtnPrintenSlips.Font = ftoSmall
                    btnBetalen.Font = ftoSmall
                    btnJournaal.Font = ftoSmall
                    btnLA.Font = ftoSmall
                    btnLooncode.Font = ftoSmall
                    btnExit.Font = ftoSmall
                    btnHelp.Font = ftoSmall
                    btnVerwijder.Font = ftoSmall
                    btnWg.Font = ftoSmall
                    btnEmp.Font = ftoSmall
                    btnWkr.Font = ftoSmall
                    btnVerwijder.Font = ftoSmall
                ElseIf breedte < 100 Then
                    btnBereken.Font = ftoMedium
                    BtnPrintenSlips.Font = ftoMedium
                    btnBetalen.Font = ftoMedium
                    btnJournaal.Font = ftoMedium
                    btnLA.Font = ftoMedium
                    btnLooncode.Font = ftoMedium
                    btnExit.Font = ftoMedium
                    btnHelp.Font = ftoMedium
                    btnVerwijder.Font = ftoMedium
                    btnWg.Font = ftoMedium
                    btnEmp.Font = ftoMedium
                    btnWkr.Font = ftoMedium
                    btnVerwijder.Font = ftoMedium
                Else
                    btnBereken.Font = ftoLarge
                    BtnPrintenSlips.Font = ftoLarge
                    btnBetalen.Font = ftoLarge
                    btnJournaal.Font = ftoLarge
                    btnLA.Font = ftoLarge
                    btnLooncode.Font = ftoLarge
                    btnExit.Font = ftoLarge
                    btnHelp.Font = ftoLarge
                    btnVerwijder.Font = ftoLarge
                    btnWg.Font = ftoLarge
                    btnEmp.Font = ftoLarge
                    btnWkr.Font = ftoLarge
                    btnVerwijder.Font = ftoLarge
                End If

                ' breedte_hoogte is the smaller of width and height. For example, width 90 and
                ' height 70 give 70.
                breedte_hoogte = hoogte
                If breedte < hoogte Then breedte_hoogte = breedte

                ' Icon set by the smaller side: below 65 uses the 37 images, 65 to 84 the 50
                ' images, and 85 or more the 76 images. In the 90×70 example, the 50 images are
                ' used with the medium font.
                If breedte_hoogte < 65 Then
                    btnBereken.Image = My.Resources.Plussen37
                    BtnPrintenSlips.Image = My.Resources.Printer37
                    btnBetalen.Image = My.Resources.Euro37
                    btnLA.Image = My.Resources.La37
                    btnJournaal.Image = My.Resources.Journaal37
                    btnWkr.Image = My.Resources.Paww37
                    btnWg.Image = My.Resources.Wg37
                    btnEmp.Image = My.Resources.Employee37
                    btnLooncode.Image = My.Resources.looncode37
                    btnVerwijder.Image = My.Resources.Verwijder37
                    btnHelp.Image = My.Resources.Help37
                    btnExit.Image = My.Resources.Einde37
                ElseIf breedte_hoogte < 85 Then
                    btnBereken.Image = My.Resources.Plussen50
                    BtnPrintenSlips.Image = My.Resources.Printer50
                    btnBetalen.Image = My.Resources.Euro50
                    btnLA.Image = My.Resources.La50
                    btnJournaal.Image = My.Resources.Journaal50
                    btnWkr.Image = My.Resources.Paww50
                    btnWg.Image = My.Resources.Wg50
                    btnEmp.Image = My.Resources.Employee50
                    btnLooncode.Image = My.Resources.looncode50
                    btnVerwijder.Image = My.Resources.Verwijder50
                    btnHelp.Image = My.Resources.Help50
                    btnExit.Image = My.Resources.Einde50
                Else
                    btnBereken.Image = My.Resources.Plussen76
                    BtnPrintenSlips.Image = My.Resources.Printer76
                    btnBetalen.Image = My.Resources.Euro76
                    btnLA.Image = My.Resources.La76
                    btnJournaal.Image = My.Resources.Journaal76
                    btnWkr.Image = My.Resources.Paww76
                    btnWg.Image = My.Resources.Wg76
                    btnEmp.Image = My.Resources.Employee76
                    btnLooncode.Image = My.Resources.looncode76
                    btnVerwijder.Image = My.Resources.Verwijder76
                    btnHelp.Image = My.Resources.Help76
                    btnExit.Image = My.Resources.Einde76
                End If
            End If

            ' The form is 20 wider and 100 taller than one button, so it follows the configured
            ' button size.
            Me.Size = (New System.Drawing.Size(breedte + 20, hoogte + 100))

            Fase = 30
            'btnBereken
            bxa = InStr(KnoppenHoofd, "/BER") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            ' FromOle reads the number as an OLE colour value, with red in the low byte, then
            ' green, then blue.
            btnBereken.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 40
            'printenslips
            bxa = InStr(KnoppenHoofd, "/PRI") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            BtnPrintenSlips.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 50
            'betalen
            bxa = InStr(KnoppenHoofd, "/EUR") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnBetalen.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            ' From here on Fase stays at 60 for every remaining button, so a failure among these
            ' colours is not told apart by stage.
            Fase = 60
            'werknemers
            bxa = InStr(KnoppenHoofd, "/WKR") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnWkr.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'la
            bxa = InStr(KnoppenHoofd, "/LOA") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnLA.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))
            Fase = 60
            'journaal
            bxa = InStr(KnoppenHoofd, "/JOU") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnJournaal.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'wg
            bxa = InStr(KnoppenHoofd, "/WGE") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnWg.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'emp
            bxa = InStr(KnoppenHoofd, "/EMP") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnEmp.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'looncode
            bxa = InStr(KnoppenHoofd, "/LCO") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnLooncode.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'verwijder
            bxa = InStr(KnoppenHoofd, "/DEL") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnVerwijder.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'help
            bxa = InStr(KnoppenHoofd, "/HLP") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnHelp.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

            Fase = 60
            'einde
            bxa = InStr(KnoppenHoofd, "/END") + 3
            bxe = InStr(bxa + 1, KnoppenHoofd, "/")
            btnExit.BackColor = System.Drawing.ColorTranslator.FromOle(ConvertToInt32(KnoppenHoofd.Substring(bxa, bxe - bxa - 1)))

        Catch ex As Exception
            ' ErModule names the method before ErPres is called, and Fase still holds the last
            ' stage reached.
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - Sub InstellenKnoppenHoofdmenu"
            ErPres()
        End Try
    End Sub


    Private Sub EindeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Try
            Fase = 706
            ErBnaam = ""
            ' The flag is set before Close, so it is already true while the form closes.
            quitingApplication = True
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - EindeToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LPGAPGToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LPGAPGToolStripMenuItem.Click
        Try
            Fase = 805
            ErBnaam = ""

            ' When multiUser equals this value, the settings are reloaded through the user object
            ' for the current login. Otherwise the shared settings file is reread.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.LoginNaam)
            Else
                instellingen.ReadFile()
            End If

            Fase = 806
            ' The messaging files are refreshed before the choice code is saved and the executable
            ' is started.
            DownloadNieuwsteVersieBerichtenverkeer("APG")
            Fase = 807
            ' keuzeMenu is saved through WriteFile before Process.Start, so the code is in the
            ' settings file when the started program runs.
            instellingen.keuzeMenu = "70"
            instellingen.WriteFile(gebruiker)

            ' ErBnaam holds the full executable path from here on. It was cleared at the start of
            ' the handler.
            ErBnaam = Pad & "APG.exe"

            ' The login name is passed as the only command-line argument.
            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LPGAPGToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub PLOCordaresBouwToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Try
            Fase = 799
            ErBnaam = ""

            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.LoginNaam)
            Else
                instellingen.ReadFile()
            End If

            Fase = 806
            ' This handler downloads the "APG" files like the APG items, but saves choice code 57
            ' and starts a different executable.
            DownloadNieuwsteVersieBerichtenverkeer("APG")
            Fase = 807
            instellingen.keuzeMenu = "57"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "cordaresolp.exe"

            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOCordaresBouwToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub PLOSchoonmaakToolStripMenuItem_Click_1(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOSchoonmaakToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub PLOHorecaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PLOHorecaToolStripMenuItem.Click
        Try
            ' Only an information message is shown. No settings are read or written and no program
            ' is started.
            Fase = 801
            ErBnaam = ""

            '20201121
            Dim info As DialogResult = MessageBox.Show("Horeca krijgt de loonaangifte van de belastingdienst. U hoeft niets te doen.",
                                                       "Horeca",
                                                       MessageBoxButtons.OK,
                                                       MessageBoxIcon.Information)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PLOHorecaToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub ImporterenWerknemerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImporterenWerknemerToolStripMenuItem.Click
        Try
            Fase = 761
            ErBnaam = ""

            ' Help.ShowHelp opens the given knowledge-base web address from this form.
            Help.ShowHelp(Me, "https://support.example/kennisbank/web-invoer-werknemer")

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - ImporterenWerknemerToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LpgApgSchoonmaak_Click(sender As System.Object, e As System.EventArgs) Handles LpgApgSchoonmaak.Click
        Try
            Fase = 805
            ErBnaam = ""

            ' The same steps as the LPG/APG item, differing only in choice code 64.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.LoginNaam)
            Else
                instellingen.ReadFile()
            End If

            Fase = 806
            DownloadNieuwsteVersieBerichtenverkeer("APG")
            Fase = 807
            ' The choice code 64 in keuzeMenu is the only difference from the handler above.
            instellingen.keuzeMenu = "64"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "APG.exe"

            Process.Start(ErBnaam, gebruiker.loginNaam)

        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - LPGAPGToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub

    Private Sub PensioenaangifteBakkersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PensioenaangifteBakkersToolStripMenuItem.Click
        Try
            ' Unlike the APG handlers, this one sets no Fase and no ErBnaam reset and downloads
            ' nothing. It reloads settings, saves choice code 73 and starts loonaangifte.exe.
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.LoginNaam)
            Else
                instellingen.ReadFile()
            End If

            instellingen.keuzeMenu = "73"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "loonaangifte.exe"

            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PABakkersIOToolStripMenuItem"
            ErPres()

        End Try
    End Sub

    Private Sub PensioenaangifteRecreatieToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PensioenaangifteRecreatieToolStripMenuItem.Click
        Try
            If instellingen.multiUser = "199959" Then
                gebruiker.ReadFile(instellingen, gebruiker.LoginNaam)
            Else
                instellingen.ReadFile()
            End If

            ' The same flow as the bakers item, with choice code 72 for the same loonaangifte.exe.
            instellingen.keuzeMenu = "72"
            instellingen.WriteFile(gebruiker)

            ErBnaam = Pad & "loonaangifte.exe"

            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_HoofdMenu - PARecreatieIOToolStripMenuItem"
            ErPres()
        End Try
    End Sub

End Class
