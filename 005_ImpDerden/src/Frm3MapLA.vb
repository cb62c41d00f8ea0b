' A wizard step for choosing the source folder of an import: it proposes a start folder, lets the
' user browse for one, and stores the choice in Bron. Moving on first checks the folder by
' changing into it, then shows Frm4Las. Every handler sets ErModule before calling ErPres, so an
' error report names the form and the handler that failed.
Imports SelnoDor.GeneralFunctions

Public Class Frm3MapLA

    ''' <summary>
    ''' Enter is sent on as Tab, so it moves focus to the next control. The early exit skips the
    ''' F1/F2 help check for that key.
    ''' </summary>
    Private Sub Frm3MapLA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            End If

            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, Localhelp)
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm3MapLA - Frm_KeyDown"
            ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' The start folder is WG(36) when that directory exists. Otherwise it is the root of drive C.
    ''' </summary>
    Private Sub Frm3MapLA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            If System.IO.Directory.Exists(WG(36)) Then
                txtBron.Text = WG(36)
            Else
                txtBron.Text = "C:\"
            End If

        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm3MapLA - Frm3MapLA_Load"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Process.Start hands the address to the system's default handler, which opens the help page
    ''' outside this application.
    ''' </summary>
    Private Sub cmd_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0   'Nog niets geopend.
            ErBnaam = ""

            Dim X As String = "http://www.selnodor.nl/html/helpdesk/Importeren_Werknemers.htm"
            Process.Start(X)

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_3MapLA - cmd_Help_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click

        Try
            Fase = 0   'Nog niets geopend.
            ErBnaam = ""

            QuitApplication()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_3Mapla - cmd_Einde_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' The previous step is shown before this form closes, so a window stays open during the
    ''' switch.
    ''' </summary>
    Private Sub CmdVorige_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVorige.Click

        Try
            Frm2Tijdvak.Show()
            Me.Close()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm3MapLa - cmd_Vorige_Click"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Fase goes 0, 10, 20 and then 30 as the steps pass, so its value at a failure shows how far
    ''' the method got.
    ''' </summary>
    Private Sub cmd_Volgende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Volgende.Click
        Dim WrdMapOmschrijving As String   ' Omschrijving van de "terugkeer" map 

        Try
            Fase = 0   'Nog niets geopend.
            ErBnaam = ""

            If ChkUnit4.Checked = True Then
                Unit4 = True
            Else
                Unit4 = False
            End If

            Fase = 10
            Bron = txtBron.Text

            ' The current directory is saved so that the ChDir test below can be undone.
            WrdMapOmschrijving = CurDir.ToString     ' Verder als SelnoDor (Salarisprogramma) open bleef staan.

            ' Is het opgegeven adres geldig ?

            Try
                ' ChDir is the existence and access check. When it fails, Bron keeps the rejected
                ' text, a message is shown, and the form stays open.
                ChDir(Bron)
            Catch ex As Exception
                MessKop = "SelnoDor Importeren derden"
                MessBody = "Het opgegeven adres wordt niet gevonden of is niet toegankelijk (rechten?)."

                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Fase = 20
            ' Restoring the saved directory keeps the working directory unchanged after the check.
            ChDir(WrdMapOmschrijving)    ' Terug naar de SelnoDor "bron" map

            ' Naar de Frm4Las (volgende Window)
            Fase = 30

            Frm4Las.Show()

            ' Hide, not Close, keeps this form and its entries alive for a return.
            Me.Hide()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm3MapLa - cmd_Volgende_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens at the folder already typed. Its result is not checked, so the path is
    ''' copied back whether or not a new folder was chosen.
    ''' </summary>
    Private Sub CmdZA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdZA.Click

        Try
            FolderBrowserDialog1.SelectedPath = txtBron.Text
            FolderBrowserDialog1.ShowDialog()
            txtBron.Text = FolderBrowserDialog1.SelectedPath
            Bron = FolderBrowserDialog1.SelectedPath
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm3MapLa - CmdZA_Click"
            ErPres()
        End Try

    End Sub
End Class
