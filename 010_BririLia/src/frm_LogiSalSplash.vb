Imports SelnoDor

''' <summary>
''' Start screen that Main shows while the program starts, and closes before the login.
''' </summary>
Public Class frm_LogiSalSplash
    Inherits System.Windows.Forms.Form

    Private lbl_Titel As New Label

    Public Sub New()
        Try
            Fase = 0 : ErBnaam = ""
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            BackColor = Color.White
            ClientSize = New Size(360, 120)
            lbl_Titel.Dock = DockStyle.Fill
            lbl_Titel.TextAlign = ContentAlignment.MiddleCenter
            lbl_Titel.Font = New Font("Microsoft Sans Serif", 14.0!, FontStyle.Bold)
            lbl_Titel.Text = "LogiSal Salarisadministratie" & Environment.NewLine & "wordt gestart..."
            Controls.Add(lbl_Titel)
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LogiSalSplash - New"
            ErPres()
        End Try
    End Sub

    Private Sub frm_LogiSalSplash_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Main runs no message loop yet, so the screen is drawn here at once.
        If Visible Then Refresh()
    End Sub
End Class
