' Lets the user decide whether a logo is printed on the salary specification, set its left and top
' offsets and width, and pick a JPG from the folder Pad & WgNr. Load parses the shared LogoInfo
' string into the private fields and the controls, then Fase2 fills the list with the JPG files in
' that folder. Leave, selection and checkbox handlers keep the fields current, and FormClosing
' checks them when printing is on and writes LogoInfo back in the semicolon layout. The import
' button copies a chosen JPG into the folder and adds it to the list.
Imports SelnoDor

Public Class frmLogo
    Private Startstatus As Boolean
    ''' <summary>
    ''' Mirrors the checkbox; it decides whether FormClosing validates and gives the first field of
    ''' LogoInfo.
    ''' </summary>
    Private printLogo As Boolean
    ''' <summary>
    ''' The four string fields hold the values exactly as they go into LogoInfo and are refreshed on
    ''' Leave, not read from the controls at close.
    ''' </summary>
    Private logoLeft As String
    Private logoTop As String
    Private logoBreedte As String
    Private logoNaam As String

    ''' <summary>
    ''' Validation stops at the first empty field: it shows a message, puts focus on that box and
    ''' cancels the close, so nothing is written to LogoInfo until every field is filled.
    ''' </summary>
    Private Sub frmLogo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        Try
            If printLogo Then
                If lgs_LogoLeft.IsEmpty Then
                    MessageBox.Show("Veld 'Afstand linkerkant' mag niet leeg zijn.", "Logo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_LogoLeft.Focus()
                    e.Cancel = True
                    Exit Sub
                End If
                If lgs_LogoTop.IsEmpty Then
                    MessageBox.Show("Veld 'Afstand bovenkant' mag niet leeg zijn.", "Logo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_LogoTop.Focus()
                    e.Cancel = True
                    Exit Sub
                End If
                If lgs_LogoBreedte.IsEmpty Then
                    MessageBox.Show("Veld 'Breedte van logo' mag niet leeg zijn.", "Logo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    lgs_LogoBreedte.Focus()
                    e.Cancel = True
                    Exit Sub
                End If
                ' Trim makes a name of only spaces count as empty.
                If txt_LogoBestandsNaam.Text.Trim.Length = 0 Then
                    MessageBox.Show("Veld 'Bestandsnaam' mag niet leeg zijn.", "Logo", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txt_LogoBestandsNaam.Focus()
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Stored as flag;left;top;width;name, e.g. "1;20;15;40;LOGO.JPG". It is written even
            ' when printing is off, and it uses the fields below, which each Leave handler keeps up
            ' to date. Leave does not run when the form is closed from inside a box, so the box
            ' that has the focus is read here.
            If ActiveControl Is lgs_LogoLeft Then logoLeft = lgs_LogoLeft.GetalAsFormatted
            If ActiveControl Is lgs_LogoTop Then logoTop = lgs_LogoTop.GetalAsFormatted
            If ActiveControl Is lgs_LogoBreedte Then logoBreedte = lgs_LogoBreedte.GetalAsFormatted
            If ActiveControl Is txt_LogoBestandsNaam Then logoNaam = txt_LogoBestandsNaam.Text.Trim
            LogoInfo = If(printLogo, "1", "0") & ";" & logoLeft & ";" & logoTop & ";" & logoBreedte & ";" & logoNaam
        Catch ex As Exception
            GeneralFunctions.ErModule = "WgMut - FrmLogo - FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frmLogo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0 : ErBnaam = ""
            ' Enter is turned into Tab so the user moves to the next field. SuppressKeyPress keeps
            ' the Enter itself from reaching the control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
                Exit Sub
            End If
            ' Both F1 and F2 open the same help page.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkgever")
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WgMut - FrmLogo - FormKeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, opens a file dialog limited to *.JPG, copies the chosen file
    ''' into the administration folder and lists its name.
    ''' </summary>
    Private Sub CmdImpLogo_Click(sender As System.Object, e As System.EventArgs) Handles CmdImpLogo.Click
        Try

            Oude = "U kunt een LOGO (Bestand *.JPG) toevoegen aan de lijst van deze administratie."
            Oude += Chr(13)
            Oude += "Wilt u dat nu doen?"
            'Start InputBox met knop selectie
            MessKop = "Logo Salarisspecificatie"
            MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = System.Windows.Forms.DialogResult.Yes Then
                'openen bestand selectie-venster
                CDlogo.FileName = ""
                'Als het Path begint met Local Drive opent men de meest recent gebruikte cdrom drive.
                Oude = UCase(Strings.Left(Pad, 1))
                ' Oude holds the upper-cased first character of Pad. Codes 65 to 90 are A to Z, so
                ' a Pad such as "D:\Salaris\" starts the dialog at "D:\". Any other first
                ' character leaves InitialDirectory unchanged.
                If Asc(Oude) >= 65 And Asc(Oude) <= 90 Then CDlogo.InitialDirectory = Strings.Left(Pad, 2) & "\"
                CDlogo.Filter = "JPG Files (*.JPG)|*.JPG"
                CDlogo.FilterIndex = 1
                If CDlogo.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' verwijder alle tekens voor en inclusief laatste backslash ( zonder filenaam)
                    Oude = CDlogo.FileName
                    ' x ends at the position of the last backslash. For "C:\Img\logo.jpg" (15
                    ' characters) x is 7, and Right keeps the last 8 characters, "logo.jpg".
                    Dim x As Integer = 0
                    For i As Integer = 1 To Len(Oude)
                        If (Mid(Oude, i, 1) = Chr(92)) Then x = i
                    Next i
                    Oude = Strings.Right(Oude, Len(Oude) - x)
                    'zet het naar de administratiemap
                    Dim doel As String = Pad & WgNr & "\" + Oude
                    ' Comparing full paths without regard to case skips the copy when the file was
                    ' picked from the administration folder itself, so a file is never copied onto
                    ' itself.
                    If Not String.Equals(System.IO.Path.GetFullPath(CDlogo.FileName), System.IO.Path.GetFullPath(doel), StringComparison.OrdinalIgnoreCase) Then
                        FileSystem.FileCopy(CDlogo.FileName, doel)
                    End If
                    'zet hoofdletters
                    If Not List1.Items.Contains(UCase(Oude)) Then List1.Items.Add(UCase(Oude))
                End If
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - CmdImpLogo_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frmLogo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = "Logo voor " & WgNr
            ' A LogoInfo of 3 characters or fewer is not parsed, and the fields stay Nothing. The
            ' stored layout is told apart by whether it has any semicolon.
            If LogoInfo.Length > 3 Then
                Dim logoOldFormat = (LogoInfo.IndexOf(";") = -1)
                SetControls(logoOldFormat)
            End If

            ' Runs after SetControls. When the folder has no JPG, Fase2 clears the file name that
            ' SetControls just loaded.
            Fase2()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - Frm_Load"
            ErPres()
        End Try
    End Sub

    Private Sub Fase2()
        Dim MessBody As String
        Try
            Fase = 2
            List1.Items.Clear()
            ' Dir with a path starts the listing. Each later call to Dir() without arguments
            ' returns the next name, and it returns "" when there are no more.
            Dim File As String = Dir(Pad & WgNr & "\", FileAttribute.Normal)
            Do Until File = ""
                If (File <> ".") And ((File <> "..")) Then
                    ' Accepts ".jpg" in any case. The name is upper-cased for display and for the
                    ' duplicate check in the import handler.
                    If UCase(Strings.Right(File, 4)) = ".JPG" Then
                        File = UCase(File)
                        List1.Items.Add(File)
                    End If
                End If
                File = Dir()
            Loop

            If List1.Items.Count = 0 Then
                txt_LogoBestandsNaam.Text = ""
            End If

            MessBody = "In de onderste lijst ziet u JPG bestanden die voorkomen in de administratiemap. "
            MessBody += Chr(13)
            MessBody += "U kunt JPG bestanden toevoegen met de knop rechtsonder."
            MessBody += Chr(13)
            MessBody += "Door op een JPG bestand te klikken wordt deze geselecteerd en weergegeven "
            MessBody += "op de salarisspecificatie."
            lblKop.Text = MessBody

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - Fase2"
            ErPres()
        End Try
    End Sub

    Private Sub List1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) _
    Handles List1.SelectedIndexChanged
        Try
            ' The name is copied straight into logoNaam because choosing a list item does not
            ' trigger the text box's Leave handler.
            txt_LogoBestandsNaam.Text = List1.Text
            logoNaam = txt_LogoBestandsNaam.Text
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - List1_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Try
            ' Close raises FormClosing, which can cancel it when a required field is empty.
            Me.Close()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - CmdExitClick"
            ErPres()
        End Try
    End Sub

    Private Sub txt183_Enter(sender As System.Object, e As System.EventArgs) _
    Handles txt_LogoBestandsNaam.Enter
        Try
            'Select deze textbox. Anders blijft de gemarkeerde tekst van de vorige textbox staan
            Me.BeginInvoke(
            DirectCast(Sub()
                           txt_LogoBestandsNaam.SelectAll()
                       End Sub, System.Windows.Forms.MethodInvoker)
            )
        Catch ex As Exception
            ' Errors here are dropped without being reported.
            Err.Clear()
        End Try
    End Sub

    Private Sub SetControls(ByVal logoOudeStijl As Boolean)
        Try
            Fase = 0 : ErBnaam = ""

            ' The old layout has fixed widths: character 0 is the flag, characters 1–5 the left
            ' offset, 6–10 the top offset, and the rest the file name. The width is not stored
            ' there, so it is worked out from the image.
            If logoOudeStijl Then
                ' More than 14 characters means the name has at least 4 characters. A shorter
                ' old-style value clears every field, and printLogo keeps its default False.
                If LogoInfo.Length > 14 Then
                    Fase = 10
                    printLogo = ConvertToBoolean(LogoInfo.Substring(0, 1))
                    logoLeft = LogoInfo.Substring(1, 5)
                    logoTop = LogoInfo.Substring(6, 5)
                    logoNaam = LogoInfo.Substring(11).Trim
                    logoBreedte = GetBreedteImage(logoNaam)
                Else
                    Fase = 15
                    logoLeft = ""
                    logoTop = ""
                    logoNaam = ""
                    logoBreedte = ""
                End If
            Else
                Fase = 20
                ' Expects flag;left;top;width;name. With fewer than five parts, the indexing
                ' throws and the Catch reports it, and the controls are left unset.
                Dim logoSettings As String() = LogoInfo.Split(";"c)
                printLogo = ConvertToBoolean(logoSettings(0))
                logoLeft = logoSettings(1)
                logoTop = logoSettings(2)
                logoBreedte = logoSettings(3)
                logoNaam = logoSettings(4)
            End If

            Fase = 30
            ' Setting Checked raises CheckedChanged, which writes the same value back into
            ' printLogo.
            chk_LogoAfdrukken.Checked = printLogo
            lgs_LogoLeft.AddValue(logoLeft)
            lgs_LogoTop.AddValue(logoTop)
            lgs_LogoBreedte.AddValue(logoBreedte)
            txt_LogoBestandsNaam.Text = logoNaam

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - SetControls"
            ErPres()
        End Try
    End Sub

    Private Sub chk_LogoAfdrukken_CheckedChanged(sender As System.Object, e As System.EventArgs) _
    Handles chk_LogoAfdrukken.CheckedChanged
        Try
            Fase = 0 : ErBnaam = ""
            ' Keeping printLogo in step here is what makes FormClosing skip or run its checks.
            printLogo = chk_LogoAfdrukken.Checked

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - chk_LogoAfdrukken_CheckedChanged"
            ErPres()
        End Try
    End Sub

    Private Sub lgs_LogoLeft_Leave(sender As System.Object, e As System.EventArgs) _
    Handles lgs_LogoLeft.Leave
        Try
            ' The three Leave handlers store the control's formatted value, so LogoInfo uses that
            ' format and not the raw typed text.
            logoLeft = lgs_LogoLeft.GetalAsFormatted

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - lgs_LogoLeft_Leave"
            ErPres()
        End Try
    End Sub

    Private Sub lgs_LogoTop_Leave(sender As System.Object, e As System.EventArgs) Handles lgs_LogoTop.Leave
        Try
            logoTop = lgs_LogoTop.GetalAsFormatted

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - lgs_LogoTop_Leave"
            ErPres()
        End Try
    End Sub

    Private Sub lgs_LogoBreedte_Leave(sender As System.Object, e As System.EventArgs) _
    Handles lgs_LogoBreedte.Leave
        Try
            Fase = 0 : ErBnaam = ""
            logoBreedte = lgs_LogoBreedte.GetalAsFormatted

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - lgs_LogoBreedte_Leave"
            ErPres()
        End Try
    End Sub

    Private Sub txt_LogoBestandsNaam_Leave(sender As System.Object, e As System.EventArgs) _
    Handles txt_LogoBestandsNaam.Leave
        Try
            Fase = 0 : ErBnaam = ""
            ' Trimmed the same way as in the FormClosing check.
            logoNaam = txt_LogoBestandsNaam.Text.Trim

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - txt_LogoBestandsNaam_Leave"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the width for the old layout as text. The pixel width is multiplied by 0.2646 and
    ''' rounded, so 150 px gives 39.69 and then "40". Math.Round on a Double rounds .5 to the even
    ''' number.
    ''' </summary>
    Private Function GetBreedteImage(ByVal logoNaam As String) As String
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 1
            Dim bestandsnaam As String = Pad & WgNr & "\" & logoNaam
            ' If the file is missing, the width is "0" and not an error.
            If Not System.IO.File.Exists(bestandsnaam) Then Return "0"

            Fase = 2
            ' Using disposes the image, which releases the lock Image.FromFile keeps on the file.
            Using currentImage As System.Drawing.Image = System.Drawing.Image.FromFile(bestandsnaam)
                Return Math.Round(currentImage.Width * 0.2646).ToString
            End Using

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmLogo - GetBreedteImage"
            ' If the file cannot be read, the width is also "0" after the error is reported.
            ErPres() : Return "0"
        End Try
    End Function

End Class
