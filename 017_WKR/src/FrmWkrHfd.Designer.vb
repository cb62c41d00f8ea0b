<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWkrHfd
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LblLk = New Label With {.AutoSize = True, .Location = New Point(12, 72), .Text = "Loonkodes die onder de vrije ruimte vallen"}
        Me.LstLk = New CheckedListBox With {.Location = New Point(12, 90), .Size = New Size(250, 274), .CheckOnClick = True, .TabIndex = 0}
        Me.LblBerekening = New Label With {.AutoSize = True, .Location = New Point(280, 72), .Text = "Vrije ruimte en gebruik t/m nu"}
        Me.LvBerekening = New ListView With {.Location = New Point(280, 90), .Size = New Size(420, 274), .View = View.Details, .FullRowSelect = True, .TabIndex = 1}
        Me.LvBerekening.Columns.Add("Omschrijving", 300)
        Me.LvBerekening.Columns.Add("Bedrag", 100, HorizontalAlignment.Right)
        Me.CmdBoek = Knop(12, "&Boekingen", My.Resources.Resources.Boeken50)
        Me.CmdPrint = Knop(118, "&Printen", My.Resources.Resources.Printer50)
        Me.CmdSave = Knop(224, "&Opslaan", My.Resources.Resources.Save50)
        Me.CmdTerug = Knop(330, "&Terug", My.Resources.Resources.PijlTerug50)
        Me.CmdExit = Knop(436, "&Einde", My.Resources.Resources.Einde50)
        Me.Controls.AddRange({Me.CmdBoek, Me.CmdPrint, Me.CmdSave, Me.CmdTerug, Me.CmdExit, Me.LblLk, Me.LstLk, Me.LblBerekening, Me.LvBerekening})
        Me.ClientSize = New Size(714, 380)
        Me.KeyPreview = True
        Me.Name = "FrmWkrHfd"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Werkkostenregeling"
    End Sub
    Private Function Knop(x As Integer, tekst As String, beeld As Image) As Button
        Return New Button With {.Location = New Point(x, 10), .Size = New Size(100, 50), .Text = tekst, .Image = beeld, .TextImageRelation = TextImageRelation.ImageBeforeText}
    End Function
    Friend WithEvents LblLk As Label
    Friend WithEvents LstLk As CheckedListBox
    Friend WithEvents LblBerekening As Label
    Friend WithEvents LvBerekening As ListView
    Friend WithEvents CmdBoek As Button
    Friend WithEvents CmdPrint As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdTerug As Button
    Friend WithEvents CmdExit As Button
End Class
