''' <summary>
''' Dialog for a PDF password. The text at load time is kept as a baseline. The save checkbox is
''' enabled only while the text differs from that baseline, and the clear button only while the text
''' is not empty. Both checks run at load and again on every text change, and Enter moves focus to
''' the next control.
''' </summary>
Public Class frm_PdfWachtwoord
    Dim ffWW As String

    Private Sub txtWw_TextChanged(sender As Object, e As EventArgs) Handles txtWw.TextChanged
        OpslaanMag()
        Leegmag()
    End Sub

    Private Sub cmd_OkKlein_Click(sender As Object, e As EventArgs) Handles cmd_OkKlein.Click
        Me.Close()
    End Sub

    Private Sub btnLeeg_Click(sender As Object, e As EventArgs) Handles btnLeeg.Click
        txtWw.Text = ""
    End Sub

    Private Sub frm_PdfWachtwoord_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Enter is turned into a Tab, and the original keypress is suppressed.
            If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : e.SuppressKeyPress = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_PdfWachtwoord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ffWW = txtWw.Text
        Leegmag()
        OpslaanMag()
    End Sub

    Sub Leegmag()
        If txtWw.Text = "" Then
            btnLeeg.Enabled = False
        Else
            btnLeeg.Enabled = True
        End If
    End Sub

    Sub OpslaanMag()
        'Vergelijken met de standaardwaarden
        If ffWW = txtWw.Text Then
            chkOpslaan.Enabled = False
        Else
            chkOpslaan.Enabled = True
        End If
    End Sub

End Class
