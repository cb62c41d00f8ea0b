Partial Class frm_WerkNemer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_WerkNemer))
        '
        'txt_BankSpaarBic
        '
        Me.txt_BankSpaarBic.Location = New System.Drawing.Point(130, 51)
        Me.txt_BankSpaarBic.Name = "txt_BankSpaarBic"
        Me.txt_BankSpaarBic.Size = New System.Drawing.Size(160, 20)
        Me.txt_BankSpaarBic.TabIndex = 37
        Me.txt_BankSpaarBic.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Omschrijving"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "BIC"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "IBAN"
        '
        'tpg_CAO
        '
        Me.tpg_CAO.Controls.Add(Me.lblCodeCaoAlg)
        Me.tpg_CAO.Controls.Add(Me.cmd_CAO)
        Me.tpg_CAO.Controls.Add(Me.cbo_Cao)
        Me.tpg_CAO.Controls.Add(Me.grpUitzend)
        Me.tpg_CAO.Controls.Add(Me.lbl_BouwVerbijzonderingIkvCode)
        Me.tpg_CAO.Controls.Add(Me.cbo_BouwVerbijzonderingIkvCode)
        Me.tpg_CAO.Controls.Add(Me.grpDetail)
        Me.tpg_CAO.Controls.Add(Me.grpColland)
        Me.tpg_CAO.Controls.Add(Me.lbl_CodeBroepZorg)
        Me.tpg_CAO.Controls.Add(Me.txt_CodeBeroepZorg)
        Me.tpg_CAO.Controls.Add(Me.grpSchoonmaak)
        Me.tpg_CAO.Controls.Add(Me.grpBouw)
        Me.tpg_CAO.Location = New System.Drawing.Point(4, 22)
        Me.tpg_CAO.Name = "tpg_CAO"
        Me.tpg_CAO.Size = New System.Drawing.Size(727, 431)
        Me.tpg_CAO.TabIndex = 10
        Me.tpg_CAO.Text = "Cao"
        Me.tpg_CAO.UseVisualStyleBackColor = True
        '
        'lblCodeCaoAlg
        '
        Me.lblCodeCaoAlg.AutoSize = True
        Me.lblCodeCaoAlg.Location = New System.Drawing.Point(7, 21)
        Me.lblCodeCaoAlg.Name = "lblCodeCaoAlg"
        Me.lblCodeCaoAlg.Size = New System.Drawing.Size(57, 13)
        Me.lblCodeCaoAlg.TabIndex = 123
        Me.lblCodeCaoAlg.Text = "Code CAO"
        '
        'cmd_CAO
        '
        Me.cmd_CAO.Location = New System.Drawing.Point(511, 18)
        Me.cmd_CAO.Name = "cmd_CAO"
        Me.cmd_CAO.Size = New System.Drawing.Size(112, 21)
        Me.cmd_CAO.TabIndex = 122
        Me.cmd_CAO.Text = "Neem Cao van Wg."
        Me.cmd_CAO.UseVisualStyleBackColor = True
        '
        'cbo_Cao
        '
        Me.cbo_Cao.DropDownWidth = 650
        Me.cbo_Cao.FormattingEnabled = True
        Me.cbo_Cao.Location = New System.Drawing.Point(148, 18)
        Me.cbo_Cao.Name = "cbo_Cao"
        Me.cbo_Cao.Size = New System.Drawing.Size(357, 21)
        Me.cbo_Cao.TabIndex = 121
        '
        'grpUitzend
        '
        Me.grpUitzend.Controls.Add(Me.lbl_uitzendFaseFZ)
        Me.grpUitzend.Controls.Add(Me.cbo_UitzendFaseFZ)
        Me.grpUitzend.Controls.Add(Me.lblCaoInlener)
        Me.grpUitzend.Controls.Add(Me.cbo_CaoInlener)
        Me.grpUitzend.Location = New System.Drawing.Point(370, 308)
        Me.grpUitzend.Name = "grpUitzend"
        Me.grpUitzend.Size = New System.Drawing.Size(353, 81)
        Me.grpUitzend.TabIndex = 120
        Me.grpUitzend.TabStop = False
        Me.grpUitzend.Text = "Uitzend"
        '
        'lbl_uitzendFaseFZ
        '
        Me.lbl_uitzendFaseFZ.AutoSize = True
        Me.lbl_uitzendFaseFZ.Location = New System.Drawing.Point(6, 26)
        Me.lbl_uitzendFaseFZ.Name = "lbl_uitzendFaseFZ"
        Me.lbl_uitzendFaseFZ.Size = New System.Drawing.Size(116, 13)
        Me.lbl_uitzendFaseFZ.TabIndex = 120
        Me.lbl_uitzendFaseFZ.Text = "Code fase-indeling F&&Z"
        '
        'cbo_UitzendFaseFZ
        '
        Me.cbo_UitzendFaseFZ.DropDownWidth = 231
        Me.cbo_UitzendFaseFZ.FormattingEnabled = True
        Me.cbo_UitzendFaseFZ.Location = New System.Drawing.Point(154, 23)
        Me.cbo_UitzendFaseFZ.Name = "cbo_UitzendFaseFZ"
        Me.cbo_UitzendFaseFZ.Size = New System.Drawing.Size(184, 21)
        Me.cbo_UitzendFaseFZ.TabIndex = 118
        '
        'lblCaoInlener
        '
        Me.lblCaoInlener.AutoSize = True
        Me.lblCaoInlener.Location = New System.Drawing.Point(6, 53)
        Me.lblCaoInlener.Name = "lblCaoInlener"
        Me.lblCaoInlener.Size = New System.Drawing.Size(92, 13)
        Me.lblCaoInlener.TabIndex = 117
        Me.lblCaoInlener.Text = "Code CAO Inlener"
        '
        'cbo_CaoInlener
        '
        Me.cbo_CaoInlener.DropDownWidth = 650
        Me.cbo_CaoInlener.FormattingEnabled = True
        Me.cbo_CaoInlener.Location = New System.Drawing.Point(154, 50)
        Me.cbo_CaoInlener.Name = "cbo_CaoInlener"
        Me.cbo_CaoInlener.Size = New System.Drawing.Size(184, 21)
        Me.cbo_CaoInlener.TabIndex = 116
        '
        'lbl_BouwVerbijzonderingIkvCode
        '
        Me.lbl_BouwVerbijzonderingIkvCode.AutoSize = True
        Me.lbl_BouwVerbijzonderingIkvCode.Location = New System.Drawing.Point(7, 53)
        Me.lbl_BouwVerbijzonderingIkvCode.Name = "lbl_BouwVerbijzonderingIkvCode"
        Me.lbl_BouwVerbijzonderingIkvCode.Size = New System.Drawing.Size(123, 13)
        Me.lbl_BouwVerbijzonderingIkvCode.TabIndex = 93
        Me.lbl_BouwVerbijzonderingIkvCode.Text = "Code verbijzondering ikv"
        '
        'cbo_BouwVerbijzonderingIkvCode
        '
        Me.cbo_BouwVerbijzonderingIkvCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_BouwVerbijzonderingIkvCode.DropDownWidth = 231
        Me.cbo_BouwVerbijzonderingIkvCode.FormattingEnabled = True
        Me.cbo_BouwVerbijzonderingIkvCode.Location = New System.Drawing.Point(148, 47)
        Me.cbo_BouwVerbijzonderingIkvCode.Name = "cbo_BouwVerbijzonderingIkvCode"
        Me.cbo_BouwVerbijzonderingIkvCode.Size = New System.Drawing.Size(210, 21)
        Me.cbo_BouwVerbijzonderingIkvCode.TabIndex = 92
        '
        'grpDetail
        '
        Me.grpDetail.Controls.Add(Me.lgs_DetailHandelBeroepsCode)
        Me.grpDetail.Controls.Add(Me.lbl_DetailHandelBeroepsCode)
        Me.grpDetail.Controls.Add(Me.lbl_DetailHandelRelatieNummerPensioen)
        Me.grpDetail.Controls.Add(Me.txt_DetailHandelRelatieNummerPensioen)
        Me.grpDetail.Location = New System.Drawing.Point(10, 308)
        Me.grpDetail.Name = "grpDetail"
        Me.grpDetail.Size = New System.Drawing.Size(354, 81)
        Me.grpDetail.TabIndex = 91
        Me.grpDetail.TabStop = False
        Me.grpDetail.Text = "Detailhandel"
        '
        'lgs_DetailHandelBeroepsCode
        '
        Me.lgs_DetailHandelBeroepsCode.AantalDecimalen = 0
        Me.lgs_DetailHandelBeroepsCode.AllowMinSign = False
        Me.lgs_DetailHandelBeroepsCode.AutoFill = False
        Me.lgs_DetailHandelBeroepsCode.Currency = False
        Me.lgs_DetailHandelBeroepsCode.Location = New System.Drawing.Point(200, 49)
        Me.lgs_DetailHandelBeroepsCode.MaxLength = 10
        Me.lgs_DetailHandelBeroepsCode.Name = "lgs_DetailHandelBeroepsCode"
        Me.lgs_DetailHandelBeroepsCode.Percentage = False
        Me.lgs_DetailHandelBeroepsCode.SelectAllOnFocus = True
        Me.lgs_DetailHandelBeroepsCode.Size = New System.Drawing.Size(141, 20)
        Me.lgs_DetailHandelBeroepsCode.TabIndex = 92
        Me.lgs_DetailHandelBeroepsCode.VerplichtNegatief = False
        '
        'lbl_DetailHandelBeroepsCode
        '
        Me.lbl_DetailHandelBeroepsCode.AutoSize = True
        Me.lbl_DetailHandelBeroepsCode.Location = New System.Drawing.Point(14, 53)
        Me.lbl_DetailHandelBeroepsCode.Name = "lbl_DetailHandelBeroepsCode"
        Me.lbl_DetailHandelBeroepsCode.Size = New System.Drawing.Size(68, 13)
        Me.lbl_DetailHandelBeroepsCode.TabIndex = 91
        Me.lbl_DetailHandelBeroepsCode.Text = "Code beroep"
        '
        'lbl_DetailHandelRelatieNummerPensioen
        '
        Me.lbl_DetailHandelRelatieNummerPensioen.AutoSize = True
        Me.lbl_DetailHandelRelatieNummerPensioen.Location = New System.Drawing.Point(15, 26)
        Me.lbl_DetailHandelRelatieNummerPensioen.Name = "lbl_DetailHandelRelatieNummerPensioen"
        Me.lbl_DetailHandelRelatieNummerPensioen.Size = New System.Drawing.Size(95, 13)
        Me.lbl_DetailHandelRelatieNummerPensioen.TabIndex = 82
        Me.lbl_DetailHandelRelatieNummerPensioen.Text = "Relatienr pensioen"
        '
        'txt_DetailHandelRelatieNummerPensioen
        '
        Me.txt_DetailHandelRelatieNummerPensioen.Location = New System.Drawing.Point(200, 23)
        Me.txt_DetailHandelRelatieNummerPensioen.Name = "txt_DetailHandelRelatieNummerPensioen"
        Me.txt_DetailHandelRelatieNummerPensioen.Size = New System.Drawing.Size(141, 20)
        Me.txt_DetailHandelRelatieNummerPensioen.TabIndex = 81
        '
        'grpColland
        '
        Me.grpColland.Controls.Add(Me.lbl_AgrarischCodeColland)
        Me.grpColland.Controls.Add(Me.cbo_AgrarischCodeColland)
        Me.grpColland.Controls.Add(Me.lbl_AgrarischCaoCode)
        Me.grpColland.Controls.Add(Me.cbo_AgrarischCaoCode)
        Me.grpColland.Location = New System.Drawing.Point(370, 214)
        Me.grpColland.Name = "grpColland"
        Me.grpColland.Size = New System.Drawing.Size(354, 88)
        Me.grpColland.TabIndex = 88
        Me.grpColland.TabStop = False
        Me.grpColland.Text = "Colland"
        '
        'lbl_AgrarischCodeColland
        '
        Me.lbl_AgrarischCodeColland.AutoSize = True
        Me.lbl_AgrarischCodeColland.Location = New System.Drawing.Point(15, 52)
        Me.lbl_AgrarischCodeColland.Name = "lbl_AgrarischCodeColland"
        Me.lbl_AgrarischCodeColland.Size = New System.Drawing.Size(56, 13)
        Me.lbl_AgrarischCodeColland.TabIndex = 97
        Me.lbl_AgrarischCodeColland.Text = "Code OLP"
        '
        'cbo_AgrarischCodeColland
        '
        Me.cbo_AgrarischCodeColland.DropDownWidth = 231
        Me.cbo_AgrarischCodeColland.FormattingEnabled = True
        Me.cbo_AgrarischCodeColland.Location = New System.Drawing.Point(102, 49)
        Me.cbo_AgrarischCodeColland.Name = "cbo_AgrarischCodeColland"
        Me.cbo_AgrarischCodeColland.Size = New System.Drawing.Size(239, 21)
        Me.cbo_AgrarischCodeColland.TabIndex = 95
        '
        'lbl_AgrarischCaoCode
        '
        Me.lbl_AgrarischCaoCode.AutoSize = True
        Me.lbl_AgrarischCaoCode.Location = New System.Drawing.Point(15, 25)
        Me.lbl_AgrarischCaoCode.Name = "lbl_AgrarischCaoCode"
        Me.lbl_AgrarischCaoCode.Size = New System.Drawing.Size(57, 13)
        Me.lbl_AgrarischCaoCode.TabIndex = 96
        Me.lbl_AgrarischCaoCode.Text = "Code CAO"
        '
        'cbo_AgrarischCaoCode
        '
        Me.cbo_AgrarischCaoCode.DropDownWidth = 231
        Me.cbo_AgrarischCaoCode.FormattingEnabled = True
        Me.cbo_AgrarischCaoCode.Location = New System.Drawing.Point(102, 22)
        Me.cbo_AgrarischCaoCode.Name = "cbo_AgrarischCaoCode"
        Me.cbo_AgrarischCaoCode.Size = New System.Drawing.Size(239, 21)
        Me.cbo_AgrarischCaoCode.TabIndex = 94
        '
        'lbl_CodeBroepZorg
        '
        Me.lbl_CodeBroepZorg.AutoSize = True
        Me.lbl_CodeBroepZorg.Location = New System.Drawing.Point(493, 9)
        Me.lbl_CodeBroepZorg.Name = "lbl_CodeBroepZorg"
        Me.lbl_CodeBroepZorg.Size = New System.Drawing.Size(130, 13)
        Me.lbl_CodeBroepZorg.TabIndex = 87
        Me.lbl_CodeBroepZorg.Text = "Code Beroep Zorg/Detam"
        Me.lbl_CodeBroepZorg.Visible = False
        '
        'txt_CodeBeroepZorg
        '
        Me.txt_CodeBeroepZorg.Location = New System.Drawing.Point(578, 3)
        Me.txt_CodeBeroepZorg.Name = "txt_CodeBeroepZorg"
        Me.txt_CodeBeroepZorg.Size = New System.Drawing.Size(145, 20)
        Me.txt_CodeBeroepZorg.TabIndex = 86
        Me.txt_CodeBeroepZorg.Visible = False
        '
        'grpSchoonmaak
        '
        Me.grpSchoonmaak.Controls.Add(Me.lbl_SchoonmaakOlpCode)
        Me.grpSchoonmaak.Controls.Add(Me.cbo_SchoonmaakOlpCode)
        Me.grpSchoonmaak.Controls.Add(Me.lgs_SchoonmaakBeroepsCode)
        Me.grpSchoonmaak.Controls.Add(Me.lbl_SchoonmaakBeroepsCode)
        Me.grpSchoonmaak.Controls.Add(Me.lbl_SchoonmaakCao)
        Me.grpSchoonmaak.Controls.Add(Me.cbo_SchoonmaakCao)
        Me.grpSchoonmaak.Controls.Add(Me.lbl_ApgNrSchoonmaak)
        Me.grpSchoonmaak.Controls.Add(Me.txt_ApgNrSchoonmaak)
        Me.grpSchoonmaak.Location = New System.Drawing.Point(370, 77)
        Me.grpSchoonmaak.Name = "grpSchoonmaak"
        Me.grpSchoonmaak.Size = New System.Drawing.Size(354, 131)
        Me.grpSchoonmaak.TabIndex = 85
        Me.grpSchoonmaak.TabStop = False
        Me.grpSchoonmaak.Text = "Schoonmaak"
        '
        'lbl_SchoonmaakOlpCode
        '
        Me.lbl_SchoonmaakOlpCode.AutoSize = True
        Me.lbl_SchoonmaakOlpCode.Location = New System.Drawing.Point(15, 50)
        Me.lbl_SchoonmaakOlpCode.Name = "lbl_SchoonmaakOlpCode"
        Me.lbl_SchoonmaakOlpCode.Size = New System.Drawing.Size(56, 13)
        Me.lbl_SchoonmaakOlpCode.TabIndex = 91
        Me.lbl_SchoonmaakOlpCode.Text = "Code OLP"
        '
        'cbo_SchoonmaakOlpCode
        '
        Me.cbo_SchoonmaakOlpCode.DropDownWidth = 231
        Me.cbo_SchoonmaakOlpCode.FormattingEnabled = True
        Me.cbo_SchoonmaakOlpCode.Location = New System.Drawing.Point(102, 47)
        Me.cbo_SchoonmaakOlpCode.Name = "cbo_SchoonmaakOlpCode"
        Me.cbo_SchoonmaakOlpCode.Size = New System.Drawing.Size(239, 21)
        Me.cbo_SchoonmaakOlpCode.TabIndex = 90
        '
        'lgs_SchoonmaakBeroepsCode
        '
        Me.lgs_SchoonmaakBeroepsCode.AantalDecimalen = 0
        Me.lgs_SchoonmaakBeroepsCode.AllowMinSign = False
        Me.lgs_SchoonmaakBeroepsCode.AutoFill = False
        Me.lgs_SchoonmaakBeroepsCode.Currency = False
        Me.lgs_SchoonmaakBeroepsCode.Location = New System.Drawing.Point(270, 101)
        Me.lgs_SchoonmaakBeroepsCode.MaxLength = 10
        Me.lgs_SchoonmaakBeroepsCode.Name = "lgs_SchoonmaakBeroepsCode"
        Me.lgs_SchoonmaakBeroepsCode.Percentage = False
        Me.lgs_SchoonmaakBeroepsCode.SelectAllOnFocus = True
        Me.lgs_SchoonmaakBeroepsCode.Size = New System.Drawing.Size(71, 20)
        Me.lgs_SchoonmaakBeroepsCode.TabIndex = 88
        Me.lgs_SchoonmaakBeroepsCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_SchoonmaakBeroepsCode.VerplichtNegatief = False
        '
        'lbl_SchoonmaakBeroepsCode
        '
        Me.lbl_SchoonmaakBeroepsCode.AutoSize = True
        Me.lbl_SchoonmaakBeroepsCode.Location = New System.Drawing.Point(15, 104)
        Me.lbl_SchoonmaakBeroepsCode.Name = "lbl_SchoonmaakBeroepsCode"
        Me.lbl_SchoonmaakBeroepsCode.Size = New System.Drawing.Size(68, 13)
        Me.lbl_SchoonmaakBeroepsCode.TabIndex = 89
        Me.lbl_SchoonmaakBeroepsCode.Text = "Code beroep"
        '
        'lbl_SchoonmaakCao
        '
        Me.lbl_SchoonmaakCao.AutoSize = True
        Me.lbl_SchoonmaakCao.Location = New System.Drawing.Point(15, 77)
        Me.lbl_SchoonmaakCao.Name = "lbl_SchoonmaakCao"
        Me.lbl_SchoonmaakCao.Size = New System.Drawing.Size(57, 13)
        Me.lbl_SchoonmaakCao.TabIndex = 87
        Me.lbl_SchoonmaakCao.Text = "Code CAO"
        '
        'cbo_SchoonmaakCao
        '
        Me.cbo_SchoonmaakCao.DropDownWidth = 231
        Me.cbo_SchoonmaakCao.FormattingEnabled = True
        Me.cbo_SchoonmaakCao.Location = New System.Drawing.Point(102, 74)
        Me.cbo_SchoonmaakCao.Name = "cbo_SchoonmaakCao"
        Me.cbo_SchoonmaakCao.Size = New System.Drawing.Size(239, 21)
        Me.cbo_SchoonmaakCao.TabIndex = 86
        '
        'lbl_ApgNrSchoonmaak
        '
        Me.lbl_ApgNrSchoonmaak.AutoSize = True
        Me.lbl_ApgNrSchoonmaak.Location = New System.Drawing.Point(15, 24)
        Me.lbl_ApgNrSchoonmaak.Name = "lbl_ApgNrSchoonmaak"
        Me.lbl_ApgNrSchoonmaak.Size = New System.Drawing.Size(91, 13)
        Me.lbl_ApgNrSchoonmaak.TabIndex = 85
        Me.lbl_ApgNrSchoonmaak.Text = "Registratienr APG"
        '
        'txt_ApgNrSchoonmaak
        '
        Me.txt_ApgNrSchoonmaak.Location = New System.Drawing.Point(196, 21)
        Me.txt_ApgNrSchoonmaak.Name = "txt_ApgNrSchoonmaak"
        Me.txt_ApgNrSchoonmaak.Size = New System.Drawing.Size(145, 20)
        Me.txt_ApgNrSchoonmaak.TabIndex = 84
        '
        'grpBouw
        '
        Me.grpBouw.Controls.Add(Me.lbl_ApgRelatieNr)
        Me.grpBouw.Controls.Add(Me.txt_ApgRelatienr)
        Me.grpBouw.Controls.Add(Me.lbl_BouwSoortLoon)
        Me.grpBouw.Controls.Add(Me.cbo_BouwSoortLoon)
        Me.grpBouw.Controls.Add(Me.lbl_BouwIndividueleVrijstelling)
        Me.grpBouw.Controls.Add(Me.cbo_BouwIndividueleVrijstelling)
        Me.grpBouw.Controls.Add(Me.lbl_BouwGemoedsbezwaarde)
        Me.grpBouw.Controls.Add(Me.cbo_BouwGemoedsBezwaarde)
        Me.grpBouw.Controls.Add(Me.lbl_BouwBeroepsCode)
        Me.grpBouw.Controls.Add(Me.lgs_BouwBeroepsCode)
        Me.grpBouw.Controls.Add(Me.lbl_BouwCaoCode)
        Me.grpBouw.Controls.Add(Me.cbo_BouwCao)
        Me.grpBouw.Location = New System.Drawing.Point(10, 112)
        Me.grpBouw.Name = "grpBouw"
        Me.grpBouw.Size = New System.Drawing.Size(354, 190)
        Me.grpBouw.TabIndex = 79
        Me.grpBouw.TabStop = False
        Me.grpBouw.Text = "Bouw"
        '
        'lbl_ApgRelatieNr
        '
        Me.lbl_ApgRelatieNr.AutoSize = True
        Me.lbl_ApgRelatieNr.Location = New System.Drawing.Point(10, 24)
        Me.lbl_ApgRelatieNr.Name = "lbl_ApgRelatieNr"
        Me.lbl_ApgRelatieNr.Size = New System.Drawing.Size(91, 13)
        Me.lbl_ApgRelatieNr.TabIndex = 93
        Me.lbl_ApgRelatieNr.Text = "Registratienr APG"
        '
        'txt_ApgRelatienr
        '
        Me.txt_ApgRelatienr.Location = New System.Drawing.Point(248, 21)
        Me.txt_ApgRelatienr.Name = "txt_ApgRelatienr"
        Me.txt_ApgRelatienr.Size = New System.Drawing.Size(100, 20)
        Me.txt_ApgRelatienr.TabIndex = 92
        '
        'lbl_BouwSoortLoon
        '
        Me.lbl_BouwSoortLoon.AutoSize = True
        Me.lbl_BouwSoortLoon.Location = New System.Drawing.Point(10, 157)
        Me.lbl_BouwSoortLoon.Name = "lbl_BouwSoortLoon"
        Me.lbl_BouwSoortLoon.Size = New System.Drawing.Size(55, 13)
        Me.lbl_BouwSoortLoon.TabIndex = 91
        Me.lbl_BouwSoortLoon.Text = "Soort loon"
        '
        'cbo_BouwSoortLoon
        '
        Me.cbo_BouwSoortLoon.DropDownWidth = 64
        Me.cbo_BouwSoortLoon.FormattingEnabled = True
        Me.cbo_BouwSoortLoon.Location = New System.Drawing.Point(249, 154)
        Me.cbo_BouwSoortLoon.Name = "cbo_BouwSoortLoon"
        Me.cbo_BouwSoortLoon.Size = New System.Drawing.Size(100, 21)
        Me.cbo_BouwSoortLoon.TabIndex = 90
        '
        'lbl_BouwIndividueleVrijstelling
        '
        Me.lbl_BouwIndividueleVrijstelling.AutoSize = True
        Me.lbl_BouwIndividueleVrijstelling.Location = New System.Drawing.Point(10, 130)
        Me.lbl_BouwIndividueleVrijstelling.Name = "lbl_BouwIndividueleVrijstelling"
        Me.lbl_BouwIndividueleVrijstelling.Size = New System.Drawing.Size(106, 13)
        Me.lbl_BouwIndividueleVrijstelling.TabIndex = 89
        Me.lbl_BouwIndividueleVrijstelling.Text = "Individuele vrijstelling"
        '
        'cbo_BouwIndividueleVrijstelling
        '
        Me.cbo_BouwIndividueleVrijstelling.DropDownWidth = 64
        Me.cbo_BouwIndividueleVrijstelling.FormattingEnabled = True
        Me.cbo_BouwIndividueleVrijstelling.Location = New System.Drawing.Point(285, 127)
        Me.cbo_BouwIndividueleVrijstelling.Name = "cbo_BouwIndividueleVrijstelling"
        Me.cbo_BouwIndividueleVrijstelling.Size = New System.Drawing.Size(64, 21)
        Me.cbo_BouwIndividueleVrijstelling.TabIndex = 88
        '
        'lbl_BouwGemoedsbezwaarde
        '
        Me.lbl_BouwGemoedsbezwaarde.AutoSize = True
        Me.lbl_BouwGemoedsbezwaarde.Location = New System.Drawing.Point(10, 103)
        Me.lbl_BouwGemoedsbezwaarde.Name = "lbl_BouwGemoedsbezwaarde"
        Me.lbl_BouwGemoedsbezwaarde.Size = New System.Drawing.Size(104, 13)
        Me.lbl_BouwGemoedsbezwaarde.TabIndex = 85
        Me.lbl_BouwGemoedsbezwaarde.Text = "Gemoedsbezwaarde"
        '
        'cbo_BouwGemoedsBezwaarde
        '
        Me.cbo_BouwGemoedsBezwaarde.DropDownWidth = 64
        Me.cbo_BouwGemoedsBezwaarde.FormattingEnabled = True
        Me.cbo_BouwGemoedsBezwaarde.Location = New System.Drawing.Point(285, 100)
        Me.cbo_BouwGemoedsBezwaarde.Name = "cbo_BouwGemoedsBezwaarde"
        Me.cbo_BouwGemoedsBezwaarde.Size = New System.Drawing.Size(64, 21)
        Me.cbo_BouwGemoedsBezwaarde.TabIndex = 84
        '
        'lbl_BouwBeroepsCode
        '
        Me.lbl_BouwBeroepsCode.AutoSize = True
        Me.lbl_BouwBeroepsCode.Location = New System.Drawing.Point(10, 77)
        Me.lbl_BouwBeroepsCode.Name = "lbl_BouwBeroepsCode"
        Me.lbl_BouwBeroepsCode.Size = New System.Drawing.Size(70, 13)
        Me.lbl_BouwBeroepsCode.TabIndex = 83
        Me.lbl_BouwBeroepsCode.Text = "Beroepscode"
        '
        'lgs_BouwBeroepsCode
        '
        Me.lgs_BouwBeroepsCode.AantalDecimalen = 0
        Me.lgs_BouwBeroepsCode.AllowMinSign = False
        Me.lgs_BouwBeroepsCode.AutoFill = False
        Me.lgs_BouwBeroepsCode.Currency = False
        Me.lgs_BouwBeroepsCode.Location = New System.Drawing.Point(278, 74)
        Me.lgs_BouwBeroepsCode.MaxLength = 10
        Me.lgs_BouwBeroepsCode.Name = "lgs_BouwBeroepsCode"
        Me.lgs_BouwBeroepsCode.Percentage = False
        Me.lgs_BouwBeroepsCode.SelectAllOnFocus = True
        Me.lgs_BouwBeroepsCode.Size = New System.Drawing.Size(71, 20)
        Me.lgs_BouwBeroepsCode.TabIndex = 82
        Me.lgs_BouwBeroepsCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BouwBeroepsCode.VerplichtNegatief = False
        '
        'lbl_BouwCaoCode
        '
        Me.lbl_BouwCaoCode.AutoSize = True
        Me.lbl_BouwCaoCode.Location = New System.Drawing.Point(10, 52)
        Me.lbl_BouwCaoCode.Name = "lbl_BouwCaoCode"
        Me.lbl_BouwCaoCode.Size = New System.Drawing.Size(57, 13)
        Me.lbl_BouwCaoCode.TabIndex = 81
        Me.lbl_BouwCaoCode.Text = "Code CAO"
        '
        'cbo_BouwCao
        '
        Me.cbo_BouwCao.DropDownWidth = 231
        Me.cbo_BouwCao.FormattingEnabled = True
        Me.cbo_BouwCao.Location = New System.Drawing.Point(139, 47)
        Me.cbo_BouwCao.Name = "cbo_BouwCao"
        Me.cbo_BouwCao.Size = New System.Drawing.Size(210, 21)
        Me.cbo_BouwCao.TabIndex = 80
        '
        'tpg_Sociaal
        '
        Me.tpg_Sociaal.Controls.Add(Me.grpAWf)
        Me.tpg_Sociaal.Controls.Add(Me.cbo_AardArbVerh)
        Me.tpg_Sociaal.Controls.Add(Me.cbo_CodeLagerLoon)
        Me.tpg_Sociaal.Controls.Add(Me.lbl_AardArbeidsVerhouding)
        Me.tpg_Sociaal.Controls.Add(Me.lbl_CodeLagerLoon)
        Me.tpg_Sociaal.Location = New System.Drawing.Point(4, 22)
        Me.tpg_Sociaal.Name = "tpg_Sociaal"
        Me.tpg_Sociaal.Padding = New System.Windows.Forms.Padding(3)
        Me.tpg_Sociaal.Size = New System.Drawing.Size(727, 431)
        Me.tpg_Sociaal.TabIndex = 2
        Me.tpg_Sociaal.Text = "Sociaal"
        '
        'grpAWf
        '
        Me.grpAWf.Controls.Add(Me.btnHelp)
        Me.grpAWf.Controls.Add(Me.chkJongereHoog)
        Me.grpAWf.Controls.Add(Me.lblAwfFVH)
        Me.grpAWf.Controls.Add(Me.lbl_InvloedVerzPlicht)
        Me.grpAWf.Controls.Add(Me.cbo_InvloedVerzekeringsPlicht)
        Me.grpAWf.Controls.Add(Me.cboAoSchr)
        Me.grpAWf.Controls.Add(Me.lblAoSchr)
        Me.grpAWf.Controls.Add(Me.lblContractDuur)
        Me.grpAWf.Controls.Add(Me.cboContractDuur)
        Me.grpAWf.Controls.Add(Me.chkWgBetaling)
        Me.grpAWf.Controls.Add(Me.chkUrenGrensAwf)
        Me.grpAWf.Controls.Add(Me.chkJaarurennorm)
        Me.grpAWf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAWf.Location = New System.Drawing.Point(26, 105)
        Me.grpAWf.Name = "grpAWf"
        Me.grpAWf.Size = New System.Drawing.Size(383, 224)
        Me.grpAWf.TabIndex = 118
        Me.grpAWf.TabStop = False
        Me.grpAWf.Text = "WAB-AWf (situatie 1ste dag aangiftetijdvak)"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(333, 194)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(26, 21)
        Me.btnHelp.TabIndex = 125
        Me.btnHelp.Text = "?"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'chkJongereHoog
        '
        Me.chkJongereHoog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkJongereHoog.Location = New System.Drawing.Point(4, 174)
        Me.chkJongereHoog.Name = "chkJongereHoog"
        Me.chkJongereHoog.Size = New System.Drawing.Size(355, 17)
        Me.chkJongereHoog.TabIndex = 124
        Me.chkJongereHoog.Text = "Jongere <21 die altijd onder hoog valt"
        Me.chkJongereHoog.UseVisualStyleBackColor = True
        '
        'lblAwfFVH
        '
        Me.lblAwfFVH.AutoSize = True
        Me.lblAwfFVH.Location = New System.Drawing.Point(6, 198)
        Me.lblAwfFVH.Name = "lblAwfFVH"
        Me.lblAwfFVH.Size = New System.Drawing.Size(128, 13)
        Me.lblAwfFVH.TabIndex = 123
        Me.lblAwfFVH.Text = "AWf wordt nader bepaald"
        '
        'lbl_InvloedVerzPlicht
        '
        Me.lbl_InvloedVerzPlicht.AutoSize = True
        Me.lbl_InvloedVerzPlicht.Location = New System.Drawing.Point(6, 84)
        Me.lbl_InvloedVerzPlicht.Name = "lbl_InvloedVerzPlicht"
        Me.lbl_InvloedVerzPlicht.Size = New System.Drawing.Size(130, 13)
        Me.lbl_InvloedVerzPlicht.TabIndex = 122
        Me.lbl_InvloedVerzPlicht.Text = "Invloed verzekeringsplicht"
        '
        'cbo_InvloedVerzekeringsPlicht
        '
        Me.cbo_InvloedVerzekeringsPlicht.DropDownWidth = 231
        Me.cbo_InvloedVerzekeringsPlicht.FormattingEnabled = True
        Me.cbo_InvloedVerzekeringsPlicht.Location = New System.Drawing.Point(192, 82)
        Me.cbo_InvloedVerzekeringsPlicht.Name = "cbo_InvloedVerzekeringsPlicht"
        Me.cbo_InvloedVerzekeringsPlicht.Size = New System.Drawing.Size(167, 21)
        Me.cbo_InvloedVerzekeringsPlicht.TabIndex = 121
        '
        'cboAoSchr
        '
        Me.cboAoSchr.DropDownWidth = 64
        Me.cboAoSchr.FormattingEnabled = True
        Me.cboAoSchr.Items.AddRange(New Object() {"Onbekend", "Schriftelijk", "Niet schriftelijk"})
        Me.cboAoSchr.Location = New System.Drawing.Point(249, 55)
        Me.cboAoSchr.Name = "cboAoSchr"
        Me.cboAoSchr.Size = New System.Drawing.Size(110, 21)
        Me.cboAoSchr.TabIndex = 120
        '
        'lblAoSchr
        '
        Me.lblAoSchr.AutoSize = True
        Me.lblAoSchr.Location = New System.Drawing.Point(6, 58)
        Me.lblAoSchr.Name = "lblAoSchr"
        Me.lblAoSchr.Size = New System.Drawing.Size(109, 13)
        Me.lblAoSchr.TabIndex = 119
        Me.lblAoSchr.Text = "Arbeidsovereenkomst"
        '
        'lblContractDuur
        '
        Me.lblContractDuur.AutoSize = True
        Me.lblContractDuur.Location = New System.Drawing.Point(6, 31)
        Me.lblContractDuur.Name = "lblContractDuur"
        Me.lblContractDuur.Size = New System.Drawing.Size(71, 13)
        Me.lblContractDuur.TabIndex = 118
        Me.lblContractDuur.Text = "Contract-duur"
        '
        'cboContractDuur
        '
        Me.cboContractDuur.DropDownWidth = 64
        Me.cboContractDuur.FormattingEnabled = True
        Me.cboContractDuur.Items.AddRange(New Object() {"Onbekend", "Onbepaalde tijd", "Bepaalde tijd"})
        Me.cboContractDuur.Location = New System.Drawing.Point(249, 28)
        Me.cboContractDuur.Name = "cboContractDuur"
        Me.cboContractDuur.Size = New System.Drawing.Size(110, 21)
        Me.cboContractDuur.TabIndex = 117
        '
        'chkWgBetaling
        '
        Me.chkWgBetaling.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWgBetaling.Location = New System.Drawing.Point(4, 108)
        Me.chkWgBetaling.Name = "chkWgBetaling"
        Me.chkWgBetaling.Size = New System.Drawing.Size(355, 17)
        Me.chkWgBetaling.TabIndex = 116
        Me.chkWgBetaling.Text = "Werkgeversbetaling (AWf laag)"
        Me.chkWgBetaling.UseVisualStyleBackColor = True
        '
        'chkUrenGrensAwf
        '
        Me.chkUrenGrensAwf.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUrenGrensAwf.Location = New System.Drawing.Point(4, 152)
        Me.chkUrenGrensAwf.Name = "chkUrenGrensAwf"
        Me.chkUrenGrensAwf.Size = New System.Drawing.Size(355, 17)
        Me.chkUrenGrensAwf.TabIndex = 115
        Me.chkUrenGrensAwf.Text = "Jongere <21 blijft vermoedelijk onder urengrens AWf"
        Me.chkUrenGrensAwf.UseVisualStyleBackColor = True
        '
        'chkJaarurennorm
        '
        Me.chkJaarurennorm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkJaarurennorm.Location = New System.Drawing.Point(4, 130)
        Me.chkJaarurennorm.Name = "chkJaarurennorm"
        Me.chkJaarurennorm.Size = New System.Drawing.Size(355, 17)
        Me.chkJaarurennorm.TabIndex = 114
        Me.chkJaarurennorm.Text = "Jaarurennorm"
        Me.chkJaarurennorm.UseVisualStyleBackColor = True
        '
        'cbo_AardArbVerh
        '
        Me.cbo_AardArbVerh.DropDownWidth = 231
        Me.cbo_AardArbVerh.FormattingEnabled = True
        Me.cbo_AardArbVerh.Location = New System.Drawing.Point(170, 15)
        Me.cbo_AardArbVerh.Name = "cbo_AardArbVerh"
        Me.cbo_AardArbVerh.Size = New System.Drawing.Size(239, 21)
        Me.cbo_AardArbVerh.TabIndex = 112
        '
        'cbo_CodeLagerLoon
        '
        Me.cbo_CodeLagerLoon.DropDownWidth = 231
        Me.cbo_CodeLagerLoon.FormattingEnabled = True
        Me.cbo_CodeLagerLoon.Location = New System.Drawing.Point(170, 42)
        Me.cbo_CodeLagerLoon.Name = "cbo_CodeLagerLoon"
        Me.cbo_CodeLagerLoon.Size = New System.Drawing.Size(239, 21)
        Me.cbo_CodeLagerLoon.TabIndex = 113
        '
        'lbl_AardArbeidsVerhouding
        '
        Me.lbl_AardArbeidsVerhouding.AutoSize = True
        Me.lbl_AardArbeidsVerhouding.Location = New System.Drawing.Point(23, 18)
        Me.lbl_AardArbeidsVerhouding.Name = "lbl_AardArbeidsVerhouding"
        Me.lbl_AardArbeidsVerhouding.Size = New System.Drawing.Size(119, 13)
        Me.lbl_AardArbeidsVerhouding.TabIndex = 117
        Me.lbl_AardArbeidsVerhouding.Text = "Aard arbeidsverhouding"
        '
        'lbl_CodeLagerLoon
        '
        Me.lbl_CodeLagerLoon.AutoSize = True
        Me.lbl_CodeLagerLoon.Location = New System.Drawing.Point(23, 45)
        Me.lbl_CodeLagerLoon.Name = "lbl_CodeLagerLoon"
        Me.lbl_CodeLagerLoon.Size = New System.Drawing.Size(108, 13)
        Me.lbl_CodeLagerLoon.TabIndex = 116
        Me.lbl_CodeLagerLoon.Text = "Incidenteel lager loon"
        '
        'tpg_Fiscaal
        '
        Me.tpg_Fiscaal.Controls.Add(Me.tbc_Fiscaal)
        Me.tpg_Fiscaal.Location = New System.Drawing.Point(4, 22)
        Me.tpg_Fiscaal.Name = "tpg_Fiscaal"
        Me.tpg_Fiscaal.Size = New System.Drawing.Size(727, 431)
        Me.tpg_Fiscaal.TabIndex = 3
        Me.tpg_Fiscaal.Text = "Fiscaal"
        '
        'tbc_Fiscaal
        '
        Me.tbc_Fiscaal.Controls.Add(Me.Tpg_FiscaalAlgemeen)
        Me.tbc_Fiscaal.Controls.Add(Me.tpg_FiscaalBijzonder)
        Me.tbc_Fiscaal.Controls.Add(Me.tpg_FiscaalVragen)
        Me.tbc_Fiscaal.ItemSize = New System.Drawing.Size(224, 18)
        Me.tbc_Fiscaal.Location = New System.Drawing.Point(18, 22)
        Me.tbc_Fiscaal.Name = "tbc_Fiscaal"
        Me.tbc_Fiscaal.SelectedIndex = 0
        Me.tbc_Fiscaal.Size = New System.Drawing.Size(676, 397)
        Me.tbc_Fiscaal.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tbc_Fiscaal.TabIndex = 0
        '
        'Tpg_FiscaalAlgemeen
        '
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.lgs_InkomstenVerhoudingNummer)
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.lst_TabelKleur)
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.lbl_TabelKleur)
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.grb_BijzonderTarief)
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.grb_LoonHeffing)
        Me.Tpg_FiscaalAlgemeen.Controls.Add(Me.lbl_InkomstenVerhoudingNummer)
        Me.Tpg_FiscaalAlgemeen.Location = New System.Drawing.Point(4, 22)
        Me.Tpg_FiscaalAlgemeen.Name = "Tpg_FiscaalAlgemeen"
        Me.Tpg_FiscaalAlgemeen.Padding = New System.Windows.Forms.Padding(3)
        Me.Tpg_FiscaalAlgemeen.Size = New System.Drawing.Size(668, 371)
        Me.Tpg_FiscaalAlgemeen.TabIndex = 0
        Me.Tpg_FiscaalAlgemeen.Text = "Algemeen"
        '
        'lgs_InkomstenVerhoudingNummer
        '
        Me.lgs_InkomstenVerhoudingNummer.AantalDecimalen = 0
        Me.lgs_InkomstenVerhoudingNummer.AllowMinSign = False
        Me.lgs_InkomstenVerhoudingNummer.AutoFill = False
        Me.lgs_InkomstenVerhoudingNummer.Currency = False
        Me.lgs_InkomstenVerhoudingNummer.Location = New System.Drawing.Point(556, 316)
        Me.lgs_InkomstenVerhoudingNummer.MaxLength = 4
        Me.lgs_InkomstenVerhoudingNummer.Name = "lgs_InkomstenVerhoudingNummer"
        Me.lgs_InkomstenVerhoudingNummer.Percentage = False
        Me.lgs_InkomstenVerhoudingNummer.SelectAllOnFocus = True
        Me.lgs_InkomstenVerhoudingNummer.Size = New System.Drawing.Size(60, 20)
        Me.lgs_InkomstenVerhoudingNummer.TabIndex = 6
        Me.lgs_InkomstenVerhoudingNummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_InkomstenVerhoudingNummer.VerplichtNegatief = False
        '
        'lst_TabelKleur
        '
        Me.lst_TabelKleur.FormattingEnabled = True
        Me.lst_TabelKleur.Items.AddRange(New Object() {"Wit", "Groen"})
        Me.lst_TabelKleur.Location = New System.Drawing.Point(163, 319)
        Me.lst_TabelKleur.Name = "lst_TabelKleur"
        Me.lst_TabelKleur.Size = New System.Drawing.Size(109, 30)
        Me.lst_TabelKleur.TabIndex = 5
        '
        'lbl_TabelKleur
        '
        Me.lbl_TabelKleur.AutoSize = True
        Me.lbl_TabelKleur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_TabelKleur.Location = New System.Drawing.Point(24, 319)
        Me.lbl_TabelKleur.Name = "lbl_TabelKleur"
        Me.lbl_TabelKleur.Size = New System.Drawing.Size(68, 13)
        Me.lbl_TabelKleur.TabIndex = 4
        Me.lbl_TabelKleur.Text = "TabelKleur"
        '
        'grb_BijzonderTarief
        '
        Me.grb_BijzonderTarief.Controls.Add(Me.lgs_BijzonderTariefPercentage)
        Me.grb_BijzonderTarief.Controls.Add(Me.lgs_LoonLHVorigJaar)
        Me.grb_BijzonderTarief.Controls.Add(Me.lbl_BijzonderTariefUitleg2)
        Me.grb_BijzonderTarief.Controls.Add(Me.lbl_LoonLHVorigJaar)
        Me.grb_BijzonderTarief.Controls.Add(Me.lbl_BijzonderTariefUitleg1)
        Me.grb_BijzonderTarief.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grb_BijzonderTarief.Location = New System.Drawing.Point(348, 16)
        Me.grb_BijzonderTarief.Name = "grb_BijzonderTarief"
        Me.grb_BijzonderTarief.Size = New System.Drawing.Size(272, 290)
        Me.grb_BijzonderTarief.TabIndex = 3
        Me.grb_BijzonderTarief.TabStop = False
        Me.grb_BijzonderTarief.Text = "Bijzonder tarief voor de loonheffing"
        '
        'lgs_BijzonderTariefPercentage
        '
        Me.lgs_BijzonderTariefPercentage.AantalDecimalen = 2
        Me.lgs_BijzonderTariefPercentage.AllowMinSign = False
        Me.lgs_BijzonderTariefPercentage.AutoFill = False
        Me.lgs_BijzonderTariefPercentage.Currency = False
        Me.lgs_BijzonderTariefPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lgs_BijzonderTariefPercentage.Location = New System.Drawing.Point(161, 204)
        Me.lgs_BijzonderTariefPercentage.MaxLength = 10
        Me.lgs_BijzonderTariefPercentage.Name = "lgs_BijzonderTariefPercentage"
        Me.lgs_BijzonderTariefPercentage.Percentage = False
        Me.lgs_BijzonderTariefPercentage.SelectAllOnFocus = True
        Me.lgs_BijzonderTariefPercentage.Size = New System.Drawing.Size(76, 20)
        Me.lgs_BijzonderTariefPercentage.TabIndex = 6
        Me.lgs_BijzonderTariefPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BijzonderTariefPercentage.VerplichtNegatief = False
        '
        'lgs_LoonLHVorigJaar
        '
        Me.lgs_LoonLHVorigJaar.AantalDecimalen = 2
        Me.lgs_LoonLHVorigJaar.AllowMinSign = False
        Me.lgs_LoonLHVorigJaar.AutoFill = False
        Me.lgs_LoonLHVorigJaar.Currency = False
        Me.lgs_LoonLHVorigJaar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lgs_LoonLHVorigJaar.Location = New System.Drawing.Point(159, 118)
        Me.lgs_LoonLHVorigJaar.MaxLength = 10
        Me.lgs_LoonLHVorigJaar.Name = "lgs_LoonLHVorigJaar"
        Me.lgs_LoonLHVorigJaar.Percentage = False
        Me.lgs_LoonLHVorigJaar.SelectAllOnFocus = True
        Me.lgs_LoonLHVorigJaar.Size = New System.Drawing.Size(76, 20)
        Me.lgs_LoonLHVorigJaar.TabIndex = 5
        Me.lgs_LoonLHVorigJaar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_LoonLHVorigJaar.VerplichtNegatief = False
        '
        'lbl_BijzonderTariefUitleg2
        '
        Me.lbl_BijzonderTariefUitleg2.AutoSize = True
        Me.lbl_BijzonderTariefUitleg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_BijzonderTariefUitleg2.Location = New System.Drawing.Point(16, 158)
        Me.lbl_BijzonderTariefUitleg2.Name = "lbl_BijzonderTariefUitleg2"
        Me.lbl_BijzonderTariefUitleg2.Size = New System.Drawing.Size(234, 39)
        Me.lbl_BijzonderTariefUitleg2.TabIndex = 3
        Me.lbl_BijzonderTariefUitleg2.Text = "U of de inspecteur kunt het % ook zelf bepalen. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vul dan hieronder "& _ 
            "dat percentage in. Dit % zal " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dan zonder meer worden toegepast."
        '
        'lbl_LoonLHVorigJaar
        '
        Me.lbl_LoonLHVorigJaar.AutoSize = True
        Me.lbl_LoonLHVorigJaar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_LoonLHVorigJaar.Location = New System.Drawing.Point(16, 121)
        Me.lbl_LoonLHVorigJaar.Name = "lbl_LoonLHVorigJaar"
        Me.lbl_LoonLHVorigJaar.Size = New System.Drawing.Size(94, 13)
        Me.lbl_LoonLHVorigJaar.TabIndex = 1
        Me.lbl_LoonLHVorigJaar.Text = "Loon LH vorig jaar"
        '
        'lbl_BijzonderTariefUitleg1
        '
        Me.lbl_BijzonderTariefUitleg1.AutoSize = True
        Me.lbl_BijzonderTariefUitleg1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_BijzonderTariefUitleg1.Location = New System.Drawing.Point(14, 30)
        Me.lbl_BijzonderTariefUitleg1.Name = "lbl_BijzonderTariefUitleg1"
        Me.lbl_BijzonderTariefUitleg1.Size = New System.Drawing.Size(241, 78)
        Me.lbl_BijzonderTariefUitleg1.TabIndex = 0
        Me.lbl_BijzonderTariefUitleg1.Text = resources.GetString("lbl_BijzonderTariefUitleg1.Text")
        '
        'grb_LoonHeffing
        '
        Me.grb_LoonHeffing.Controls.Add(Me.ChkInwEu)
        Me.grb_LoonHeffing.Controls.Add(Me.ChkInwNL)
        Me.grb_LoonHeffing.Controls.Add(Me.lgs_LoonHeffingTijdvak3)
        Me.grb_LoonHeffing.Controls.Add(Me.lgs_LoonHeffingTijdvak2)
        Me.grb_LoonHeffing.Controls.Add(Me.lgs_LoonHeffingTijdvak1)
        Me.grb_LoonHeffing.Controls.Add(Me.chk_JongGehandicapteKorting)
        Me.grb_LoonHeffing.Controls.Add(Me.lbl_Tijdvak3)
        Me.grb_LoonHeffing.Controls.Add(Me.lbl_Tijdvak2)
        Me.grb_LoonHeffing.Controls.Add(Me.lbl_Tijdvak1)
        Me.grb_LoonHeffing.Controls.Add(Me.lst_LoonHeffingTijdvak3)
        Me.grb_LoonHeffing.Controls.Add(Me.lst_LoonHeffingTijdvak2)
        Me.grb_LoonHeffing.Controls.Add(Me.lst_LoonHeffingTijdvak1)
        Me.grb_LoonHeffing.Controls.Add(Me.lbl_JaNee)
        Me.grb_LoonHeffing.Controls.Add(Me.lbl_MetIngangVan)
        Me.grb_LoonHeffing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grb_LoonHeffing.Location = New System.Drawing.Point(27, 16)
        Me.grb_LoonHeffing.Name = "grb_LoonHeffing"
        Me.grb_LoonHeffing.Size = New System.Drawing.Size(272, 290)
        Me.grb_LoonHeffing.TabIndex = 2
        Me.grb_LoonHeffing.TabStop = False
        Me.grb_LoonHeffing.Text = "Loonheffingskorting"
        '
        'ChkInwEu
        '
        Me.ChkInwEu.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkInwEu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInwEu.Location = New System.Drawing.Point(23, 258)
        Me.ChkInwEu.Name = "ChkInwEu"
        Me.ChkInwEu.Size = New System.Drawing.Size(222, 17)
        Me.ChkInwEu.TabIndex = 17
        Me.ChkInwEu.Text = "Inwoner landenkring Eu EER Zw BES"
        Me.ChkInwEu.UseVisualStyleBackColor = True
        '
        'ChkInwNL
        '
        Me.ChkInwNL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkInwNL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInwNL.Location = New System.Drawing.Point(23, 235)
        Me.ChkInwNL.Name = "ChkInwNL"
        Me.ChkInwNL.Size = New System.Drawing.Size(222, 17)
        Me.ChkInwNL.TabIndex = 16
        Me.ChkInwNL.Text = "Inwoner Nederland"
        Me.ChkInwNL.UseVisualStyleBackColor = True
        '
        'lgs_LoonHeffingTijdvak3
        '
        Me.lgs_LoonHeffingTijdvak3.AllowZeros = True
        Me.lgs_LoonHeffingTijdvak3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lgs_LoonHeffingTijdvak3.Location = New System.Drawing.Point(71, 155)
        Me.lgs_LoonHeffingTijdvak3.Mask = "00/00"
        Me.lgs_LoonHeffingTijdvak3.Name = "lgs_LoonHeffingTijdvak3"
        Me.lgs_LoonHeffingTijdvak3.SelectAllOnFocus = True
        Me.lgs_LoonHeffingTijdvak3.Size = New System.Drawing.Size(40, 20)
        Me.lgs_LoonHeffingTijdvak3.TabIndex = 15
        '
        'lgs_LoonHeffingTijdvak2
        '
        Me.lgs_LoonHeffingTijdvak2.AllowZeros = True
        Me.lgs_LoonHeffingTijdvak2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lgs_LoonHeffingTijdvak2.Location = New System.Drawing.Point(71, 106)
        Me.lgs_LoonHeffingTijdvak2.Mask = "00/00"
        Me.lgs_LoonHeffingTijdvak2.Name = "lgs_LoonHeffingTijdvak2"
        Me.lgs_LoonHeffingTijdvak2.SelectAllOnFocus = True
        Me.lgs_LoonHeffingTijdvak2.Size = New System.Drawing.Size(40, 20)
        Me.lgs_LoonHeffingTijdvak2.TabIndex = 14
        '
        'lgs_LoonHeffingTijdvak1
        '
        Me.lgs_LoonHeffingTijdvak1.AllowZeros = False
        Me.lgs_LoonHeffingTijdvak1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lgs_LoonHeffingTijdvak1.Location = New System.Drawing.Point(71, 57)
        Me.lgs_LoonHeffingTijdvak1.Mask = "00/00"
        Me.lgs_LoonHeffingTijdvak1.Name = "lgs_LoonHeffingTijdvak1"
        Me.lgs_LoonHeffingTijdvak1.SelectAllOnFocus = True
        Me.lgs_LoonHeffingTijdvak1.Size = New System.Drawing.Size(40, 20)
        Me.lgs_LoonHeffingTijdvak1.TabIndex = 13
        '
        'chk_JongGehandicapteKorting
        '
        Me.chk_JongGehandicapteKorting.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_JongGehandicapteKorting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

End Class
