''' <summary>
''' New employer number: three digits, 001 to 999, not yet in the employer index (WGdex). Offers the
''' lowest free number; Aanmaken sets WgNr and opens FrmNweWg for the branch template.
''' </summary>
Public Class FrmNweNr
    Inherits Form

    Private ReadOnly lblNwe As New Label With {.Text = "Geef een uniek nummer van 3 posities en klik op Aanmaken", .Location = New Point(12, 15), .AutoSize = True}
    Private ReadOnly txtNummer As New TextBox With {.Location = New Point(12, 40), .Width = 60, .MaxLength = 3}
    Private WithEvents cmdMaak As New Button With {.Text = "&Aanmaken", .Location = New Point(180, 75), .Width = 90}
    Private WithEvents CmdCancel As New Button With {.Text = "A&nnuleer", .Location = New Point(280, 75), .Width = 90, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Nieuwe werkgever"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(385, 110)
        AcceptButton = cmdMaak : CancelButton = CmdCancel
        Controls.AddRange({lblNwe, txtNummer, cmdMaak, CmdCancel})
    End Sub

    ''' <summary>
    ''' Scans 1 to 999 upward and offers the first number not in the index, padded to three digits:
    ''' with 001 and 002 taken the box shows "003". When all 999 are taken the box stays empty.
    ''' </summary>
    Private Sub FrmNweNr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            For nr As Integer = 1 To 999
                If Not NummerBestaat(nr) Then
                    txtNummer.Text = Strings.Right("00" & nr.ToString, 3)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErModule = "WG(dn) - FrmNweNr - Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Compares the numeric value of the first three characters of each index entry, so an entry
    ''' "007 ..." matches 7. With an empty index (WGDexlaatste 0) it returns False.
    ''' </summary>
    Private Function NummerBestaat(nr As Integer) As Boolean
        For i As Integer = 1 To WGDexlaatste
            If Val(Strings.Left(WGdex(i), 3)) = nr Then Return True
        Next
        Return False
    End Function

    Private Sub cmdMaak_Click(sender As Object, e As EventArgs) Handles cmdMaak.Click
        Try
            Fase = 302
            ' Val reads only leading digits, so "12x" gives 12, and text without digits gives 0,
            ' which the range check turns away.
            Dim nr As Integer = CInt(Val(txtNummer.Text))
            If nr <= 0 Or nr > 999 Then
                MessageBox.Show("Waarde nul is niet toegestaan.", "Invoercontrole", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNummer.Focus()
                Exit Sub
            End If
            Fase = 317
            ' Checked again here because the user may type over the offered number.
            If NummerBestaat(nr) Then
                MessageBox.Show("NUMMER IS NIET UNIEK", "Nummercontrole", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNummer.Focus()
                Exit Sub
            End If
            Fase = 321
            ' Padded as the index entries are (5 becomes "005"). MaakWerkgever builds the folder
            ' and the index entry from this value, so it must be set before FrmNweWg is made.
            WgNr = Strings.Right("00" & nr.ToString, 3)
            ' On a dialog shown with ShowDialog this closes the dialog. FrmNweWg is then shown
            ' modeless and reads WgNr in its Load.
            DialogResult = DialogResult.OK
            Dim naamfrm As New FrmNweWg
            naamfrm.Show()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmNweNr - cmdMaak_Click"
            ErPres()
        End Try
    End Sub
End Class
