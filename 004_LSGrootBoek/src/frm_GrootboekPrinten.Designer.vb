<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_GrootboekPrinten
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.Prev = New C1.Win.C1Preview.C1PrintPreviewControl With {.Location = New Point(12, 66), .Size = New Size(728, 440)}
        Me.cmd_Print = Knop(12, My.Resources.Resources.Printer50)
        Me.cmd_Setup = Knop(73, My.Resources.Resources.Printervraag37)
        Me.cmd_PDF = Knop(134, My.Resources.Resources.Pdf50)
        Me.cmd_Email = Knop(195, My.Resources.Resources.Email50)
        Me.cmd_Terug = Knop(256, My.Resources.Resources.PijlTerug50)
        Me.cmd_Einde = Knop(317, My.Resources.Resources.Einde50)
        Me.sfd_SaveAsPdf = New SaveFileDialog
        Me.Controls.AddRange({Me.Prev, Me.cmd_Print, Me.cmd_Setup, Me.cmd_PDF, Me.cmd_Email, Me.cmd_Terug, Me.cmd_Einde})
        Me.ClientSize = New Size(752, 520)
        Me.KeyPreview = True
        Me.Name = "frm_GrootboekPrinten"
        Me.Text = "Printen grootboekrekeningen"
    End Sub
    Private Function Knop(x As Integer, beeld As Image) As Button
        Return New Button With {.Location = New Point(x, 10), .Size = New Size(55, 47), .Image = beeld, .BackColor = Color.DarkBlue, .UseVisualStyleBackColor = False}
    End Function
    Friend WithEvents Prev As C1.Win.C1Preview.C1PrintPreviewControl
    Friend WithEvents cmd_Print As Button
    Friend WithEvents cmd_Setup As Button
    Friend WithEvents cmd_PDF As Button
    Friend WithEvents cmd_Email As Button
    Friend WithEvents cmd_Terug As Button
    Friend WithEvents cmd_Einde As Button
    Friend WithEvents sfd_SaveAsPdf As SaveFileDialog
End Class
