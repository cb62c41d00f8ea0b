<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_KiesWerkGever
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.lbl_WerkGever = New Label With {.AutoSize = True, .Location = New Point(30, 18), .Text = "Kies een werkgever uit de lijst"}
        Me.txt_Zoek = New TextBox With {.Location = New Point(33, 39), .Size = New Size(180, 20), .TabIndex = 2}
        Me.lst_WerkGevers = New ListBox With {.Location = New Point(33, 67), .Size = New Size(180, 147), .TabIndex = 0}
        Me.cmd_Ok = New Button With {.Location = New Point(240, 39), .Size = New Size(106, 23), .TabIndex = 1, .Text = "&Ok"}
        Me.cmd_Master = New Button With {.Location = New Point(240, 68), .Size = New Size(106, 23), .TabIndex = 3, .Text = "&Master grootboek"}
        Me.cmd_Einde = New Button With {.Location = New Point(240, 97), .Size = New Size(106, 23), .TabIndex = 4, .Text = "&Einde"}
        Me.grp_Werkgevers = New GroupBox With {.Location = New Point(33, 228), .Size = New Size(180, 68), .Text = "Werkgevers weergeven"}
        Me.rdb_WerkGeverNummer = New RadioButton With {.Location = New Point(28, 19), .Size = New Size(120, 17), .Text = "Op nummer"}
        Me.rdb_WerkgeverNaam = New RadioButton With {.Location = New Point(28, 38), .Size = New Size(120, 17), .Text = "Op naam"}
        Me.grp_Werkgevers.Controls.AddRange({Me.rdb_WerkGeverNummer, Me.rdb_WerkgeverNaam})
        Me.Controls.AddRange({Me.lbl_WerkGever, Me.txt_Zoek, Me.lst_WerkGevers, Me.cmd_Ok, Me.cmd_Master, Me.cmd_Einde, Me.grp_Werkgevers})
        Me.ClientSize = New Size(372, 314)
        Me.KeyPreview = True
        Me.Name = "frm_KiesWerkGever"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Grootboek"
    End Sub
    Friend WithEvents lbl_WerkGever As Label
    Friend WithEvents txt_Zoek As TextBox
    Friend WithEvents lst_WerkGevers As ListBox
    Friend WithEvents cmd_Ok As Button
    Friend WithEvents cmd_Master As Button
    Friend WithEvents cmd_Einde As Button
    Friend WithEvents grp_Werkgevers As GroupBox
    Friend WithEvents rdb_WerkGeverNummer As RadioButton
    Friend WithEvents rdb_WerkgeverNaam As RadioButton
End Class
