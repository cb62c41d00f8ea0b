''' <summary>
''' Asks the user for one value: title, prompt and default text; OK returns it through answer.
''' </summary>
Public Class InputBox
    Inherits Form

    ''' <summary>
    ''' When True, every typed character that is not a digit is dropped in txtAntwoord_KeyPress.
    ''' </summary>
    Public OnlyNumbers As Boolean = False
    ''' <summary>
    ''' When False, a typed space is dropped.
    ''' </summary>
    Public SpatiesToegestaan As Boolean = True
    Private ReadOnly lblPrompt As New Label With {.Location = New Point(12, 12), .AutoSize = True, .MaximumSize = New Size(360, 0)}
    Private WithEvents txtAntwoord As New TextBox With {.Width = 360}
    ''' <summary>
    ''' The buttons' DialogResult closes the modal dialog with that result, so no click handlers are
    ''' needed.
    ''' </summary>
    Private ReadOnly cmdOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly cmdAnnuleren As New Button With {.Text = "Annuleren", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = cmdOk : CancelButton = cmdAnnuleren
        Controls.AddRange({lblPrompt, txtAntwoord, cmdOk, cmdAnnuleren})
    End Sub

    ''' <summary>
    ''' antwoord is written only on OK, so after Annuleren the caller's variable keeps its old
    ''' value.
    ''' </summary>
    Public Overloads Function ShowDialog(titel As String, prompt As String, standaard As String, ByRef antwoord As String,
                                         Optional wachtwoord As Boolean = False, Optional x As Integer = 0, Optional y As Integer = 0) As DialogResult
        Text = titel
        lblPrompt.Text = prompt
        txtAntwoord.Text = standaard
        txtAntwoord.UseSystemPasswordChar = wachtwoord
        ' The layout follows the prompt height. For example, PreferredHeight 13 puts the text box
        ' at y 37, the buttons at 69 and the client height at 103.
        Dim onder = lblPrompt.PreferredHeight + 24
        txtAntwoord.Location = New Point(12, onder)
        cmdAnnuleren.Location = New Point(297, onder + 32)
        cmdOk.Location = New Point(216, onder + 32)
        ClientSize = New Size(384, onder + 66)
        ' A coordinate above zero places the dialog at (x, y); both zero keep it centred on
        ' screen.
        If x > 0 OrElse y > 0 Then
            StartPosition = FormStartPosition.Manual
            Location = New Point(x, y)
        End If
        ' The default text is selected so that typing replaces it.
        txtAntwoord.SelectAll()
        Dim result = MyBase.ShowDialog()
        If result = DialogResult.OK Then antwoord = txtAntwoord.Text
        Return result
    End Function

    Private Sub txtAntwoord_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAntwoord.KeyPress
        ' Control keys such as Backspace always pass, so editing still works with either filter
        ' on.
        If Char.IsControl(e.KeyChar) Then Return
        If (OnlyNumbers AndAlso Not Char.IsDigit(e.KeyChar)) OrElse (Not SpatiesToegestaan AndAlso e.KeyChar = " "c) Then e.Handled = True
    End Sub
End Class
