''' <summary>
''' Edits a password in a text box, remembering on load the text it started with in ffWW. Each text
''' change re-checks two controls: the save check box is enabled only while the text differs from
''' that starting value, and the clear button only while the box is not empty. The clear button
''' empties the box, which raises TextChanged and so updates both controls again. Enter moves focus
''' to the next control instead of being typed, and the OK button closes the form.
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
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            End If
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_PdfWachtwoord_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ffWW = txtWw.Text
        Leegmag()
        OpslaanMag()
    End Sub

    Sub Leegmag()
        If txtWw.Text = "" Then btnLeeg.Enabled = False Else btnLeeg.Enabled = True
    End Sub
    Sub OpslaanMag()
        If ffWW <> txtWw.Text Then chkOpslaan.Enabled = True Else chkOpslaan.Enabled = False
    End Sub
End Class
