Imports LogiSal.GeneralFunctions

''' <summary>
''' Shows BoodschapTekst (a short notice such as "Reserveringen worden teruggezet.") until OK.
''' </summary>
Public Class frmBoodschap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A MaximumSize height of 0 sets no height limit, so the AutoSize label is held to at most 360
    ''' pixels wide.
    ''' </summary>
    Private ReadOnly lblBoodschap As New Label With {.Location = New Point(12, 12), .AutoSize = True, .MaximumSize = New Size(360, 0)}
    Private ReadOnly cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(75, 23)}

    Public Sub New()
        Text = "LogiSal Bereken"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = cmdOK
        Controls.AddRange({lblBoodschap, cmdOK})
    End Sub

    Private Sub frmBoodschap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            ' Read at Load, so BoodschapTekst must be set before the form is shown.
            lblBoodschap.Text = JalleToBas.BoodschapTekst
            ' The button's right edge lands at 297 + 75 = 372, leaving 12 pixels in the 384-wide
            ' client area; with a PreferredHeight of 13 the button sits at y 37.
            cmdOK.Location = New Point(297, lblBoodschap.PreferredHeight + 24)
            ' In that example the button's bottom is 60, so the client height becomes 72.
            ClientSize = New Size(384, cmdOK.Bottom + 12)
        Catch ex As Exception
            ErModule = "JalleToN - frmBoodschap - Load" : ErPres()
        End Try
    End Sub
End Class
