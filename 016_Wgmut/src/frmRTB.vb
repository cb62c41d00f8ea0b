' Shows and edits a per-employer information file in a rich text box, stored at Pad & WgNr & "\" &
' WgNr & "TE.DAT". Load builds the title from WgNr and WG(1) and reads the file, closing writes it
' back and empties the box, and F1 or F2 opens a help page. Each handler resets Fase and ErBnaam,
' then on failure sets ErModule and calls ErPres.
Imports SelnoDor.GeneralFunctions

Public Class frmRTB

    Private Sub frmRTB_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Fase = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "TE.DAT"
            ' SaveFile without a stream type writes RTF, so a file that was loaded as plain text
            ' is stored as RTF on close.
            RTB.SaveFile(ErBnaam)
            RTB.Clear()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmRTB - Frm_Closed"
            ErPres()
        End Try

    End Sub

    Private Sub frmRTB_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Suppressing the key press keeps F1 or F2 from also reaching the focused control.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkgever")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frmRTB_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Fase = 0
            ErBnaam = ""
            Me.Text = "Informatie " & WgNr & " " & WG(1)
            ErBnaam = Pad & WgNr & "\" & WgNr & "TE.DAT"
            Fase = 801
            Try
                ' A missing or non-RTF file throws here; a missing file leaves the window empty,
                ' an existing non-RTF file is loaded as plain text.
                RTB.LoadFile(ErBnaam)
            Catch ex As Exception
                Err.Clear()
                If IO.File.Exists(ErBnaam) Then RTB.LoadFile(ErBnaam, RichTextBoxStreamType.PlainText)
            End Try

        Catch ex As Exception
            ErModule = "WG(dn) - FrmRTB - Frm_Load"
            ErPres()
        End Try
    End Sub
End Class
