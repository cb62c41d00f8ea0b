' Lets the user pick XML pay-return files from the folder held in the shared Bron setting, then
' passes that choice on to the next form. On load the folder is scanned into the sorted array Best
' from index 1. LstLas is filled in the same order, so list item i matches Best(i + 1). Volgende
' copies the selected names into the shared LASelectDex array and sets its count
' LASelectDexLaatste, then hides this form and shows Frm5LAcontr. Vorige empties both arrays and
' returns to Frm3MapLA. Each handler resets Fase and ErBnaam first, and sets ErModule before
' calling ErPres on an exception.
Imports SelnoDor.GeneralFunctions

Public Class Frm4Las

    ''' <summary>
    ''' Slot 0 is never filled; names run from 1 to BestLaatste, so at most 10000 names fit.
    ''' </summary>
    Private Best(10000) As String   'Array waarin de bestanden vermeld staan
    Private BestLaatste As Integer  'Aantal bestanden in Best()
    Private Sub Frm4Las_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter moves focus to the next control as Tab would, and F1 or F2 opens the help file
            ' named by Localhelp.
            If e.KeyCode = Keys.Enter Then   ' Enter becomes Tab as default.
                SendKeys.Send("{TAB}")
                e.Handled = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, Localhelp)
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm4LAS - Frm_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub Frm4Las_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Leg As String                   'Een bestand
        Dim LaatstMap As Integer            'Aantal bestanden
        Dim Nummer As Integer               'Tbv forloops
        Try
            Fase = 0
            ErBnaam = ""
            'Dit stuk is kopie van Loon3En:
            LaatstMap = 0
            Nummer = 0
            LstLas.Items.Clear()
            lblBron.Text = "XML-bestanden in de map: " & Bron
            ' The backslash is added only after the label is set, so Dir gets a folder path and
            ' returns the files inside that folder.
            If Strings.Right(Bron, 1) <> "\" Then
                Bron = Bron & "\"
            End If

            Fase = 1
            ' Dir with a path returns the first name, and each later Dir() call returns the next
            ' one, ending with an empty string that stops the loop.
            Leg = Dir(Bron, vbNormal)
            Do While Leg <> ""
                If Leg <> "." And Leg <> ".." Then
                    ' Compares only the last three characters, case-insensitively, so
                    ' "aangifte.xml" matches and is stored as "aangifte.xml".
                    If UCase(Strings.Right(Leg, 3)) = "XML" Then
                        LaatstMap = LaatstMap + 1
                        Best(LaatstMap) = Leg
                    End If
                End If
                Leg = Dir()
            Loop
            ' Dir gives the folder's own order; the files are listed by name, as Windows lists them.
            Array.Sort(Best, 1, LaatstMap, StringComparer.OrdinalIgnoreCase)
            BestLaatste = LaatstMap
            For Nummer = 1 To BestLaatste
                LstLas.Items.Add(Best(Nummer))
            Next
            Oude = "U kunt de XML files (loonaangiften) selecteren. "
            Oude = Oude & "Gebruik Ctrl-Klik voor meervoudigde selectie. "
            Oude = Oude & "Als u alle files wenst dan klikt u hieronder op SELECTIE OMDRAAIEN."
            lblkop.Text = Oude
            ' With an empty folder, the Vorige handler is called during load: it clears the
            ' arrays, shows Frm3MapLA and closes this form.
            If BestLaatste = 0 Then
                MessKop = "SelnoDor Import Derden"
                MessBody = "Er zijn geen XML-bestanden in deze map aangetroffen. Selecteer een andere map."
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'teruggaan naar vorige scherm
                CmdVorige_Click(Me, e)
            End If

        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm4LAS - FormLoad"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Help_Click(sender As Object, e As EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim sWebAdres As String
            sWebAdres = "http://www.salarishulp.example/html/helpdesk/Importeren_Werknemers.htm"
            System.Diagnostics.Process.Start(sWebAdres)
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm_4LAS - cmd_Help_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm4LAS - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdVorige_Click(sender As Object, e As EventArgs) Handles CmdVorige.Click
        Dim Nummer As Integer
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            Nummer = 0
            Fase = 5
            LstLas.Items.Clear()
            Fase = 7
            ' Clears a selection left from an earlier pass, so the next form does not see stale
            ' names.
            For Nummer = 1 To LASelectDexLaatste   ' Wissen van de boel:
                LASelectDex(Nummer) = ""
            Next
            LASelectDexLaatste = 0
            Fase = 9
            For Nummer = 1 To BestLaatste
                Best(Nummer) = ""
            Next
            BestLaatste = 0
            Fase = 15
            Frm3MapLA.Show()
            Close()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm4Las- cmd_Vorige_Click"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Volgende_Click(sender As Object, e As EventArgs) Handles cmd_Volgende.Click
        Dim Nummer As Integer       'Tbv forloops
        Dim MKnummer As Integer     'Aantal geselecteerde bestanden
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 3
            Nummer = 0
            MKnummer = 0

            'bepalen welke bestanden geselecteerd zijn
            For Nummer = 0 To LstLas.Items.Count - 1
                If LstLas.GetSelected(Nummer) Then
                    MKnummer = MKnummer + 1
                    ' LstLas was filled from Best(1) onward, so list item 0 is Best(1); selecting
                    ' items 0 and 2 of five gives LASelectDex(1) = Best(1) and LASelectDex(2) =
                    ' Best(3).
                    LASelectDex(MKnummer) = Best(Nummer + 1)
                End If
            Next
            Fase = 14
            LASelectDexLaatste = MKnummer  ' aantal geselecteerde bestanden
            Fase = 17
            If LASelectDexLaatste = 0 Then
                MessKop = "SelnoDor Import Derden"
                MessBody = "Wilt u eerst bestanden selecteren?"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Question)
                LstLas.Focus()
                Exit Sub
            End If

            Fase = 19
            Frm5LAcontr.Show()
            ' Hide rather than Close keeps this form and its Best array alive while Frm5LAcontr is
            ' shown.
            Me.Hide()

        Catch ex As Exception
            ErModule = "LS_Imp3en - frm4Las - cmd_Volgende_Click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdSelectOm_Click(sender As Object, e As EventArgs) Handles CmdSelectOm.Click
        Dim Nummer As Integer
        Try
            Fase = 0
            ErBnaam = ""
            For Nummer = 0 To LstLas.Items.Count - 1
                ' Each item flips state: with none selected, all become selected, and with items 0
                ' and 1 of three selected, only item 2 ends up selected.
                LstLas.SetSelected(Nummer, Not LstLas.GetSelected(Nummer))
            Next
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm4Las- cmd_SelectOm_Click"
            ErPres()
        End Try
    End Sub
End Class
