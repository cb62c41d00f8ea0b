''' <summary>
''' Shown on saving when the sector on tab Algemeen (WG(14)) differs from the sector of the WHK
''' premium on tab Inhoudingen. "Niet meer vragen" sets position 47 of WG(40) to "1", which stops
''' the question for this employer.
''' </summary>
Public Class frmNietMeerVragen
    Inherits Form

    Private ReadOnly lblTekst As New Label With {.Location = New Point(12, 12), .Size = New Size(400, 70),
        .Text = "De sector op tab Algemeen wijkt af van de sector van de WHK premie op tab Inhoudingen > Werknemersverzekeringen." & Environment.NewLine & "Controleer de sector van deze werkgever."}
    Private ReadOnly chkNietMeer As New CheckBox With {.Text = "Niet meer vragen", .Location = New Point(12, 90), .AutoSize = True}
    Private ReadOnly cmdOk As New Button With {.Text = "OK", .Location = New Point(322, 115), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Sector"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(425, 150)
        AcceptButton = cmdOk
        Controls.AddRange({lblTekst, chkNietMeer, cmdOk})
    End Sub

    Private Sub frmNietMeerVragen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If chkNietMeer.Checked Then WG(40) = VervangDeelString(WG(40), 47, "1")
        Catch ex As Exception
            ErModule = "WG(dn) - frmNietMeerVragen - FormClosed"
            ErPres()
        End Try
    End Sub
End Class
