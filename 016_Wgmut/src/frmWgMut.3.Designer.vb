Partial Class frmWgMut
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.lblWachtwoord.Text = "Wachtwoord op PDF"
        Me.FrmPrSl.Controls.Add(Me.OptPrSl2)
        Me.FrmPrSl.Controls.Add(Me.OptPrSl1)
        Me.FrmPrSl.Controls.Add(Me.OptPrSl0)
        Me.FrmPrSl.Location = New System.Drawing.Point(96, 154)
        Me.FrmPrSl.Name = "FrmPrSl"
        Me.FrmPrSl.Size = New System.Drawing.Size(307, 82)
        Me.FrmPrSl.TabIndex = 14
        Me.FrmPrSl.TabStop = False
        Me.FrmPrSl.Text = "Opslagnaam PDF van 1 salspec van 1 werknemer"
        '
        'OptPrSl2
        '
        Me.OptPrSl2.AutoSize = True
        Me.OptPrSl2.Location = New System.Drawing.Point(13, 59)
        Me.OptPrSl2.Name = "OptPrSl2"
        Me.OptPrSl2.Size = New System.Drawing.Size(196, 17)
        Me.OptPrSl2.TabIndex = 2
        Me.OptPrSl2.TabStop = True
        Me.OptPrSl2.Text = "Naam en voorletters en voorvoegsel"
        Me.OptPrSl2.UseVisualStyleBackColor = True
        '
        'OptPrSl1
        '
        Me.OptPrSl1.AutoSize = True
        Me.OptPrSl1.Location = New System.Drawing.Point(13, 37)
        Me.OptPrSl1.Name = "OptPrSl1"
        Me.OptPrSl1.Size = New System.Drawing.Size(100, 17)
        Me.OptPrSl1.TabIndex = 1
        Me.OptPrSl1.TabStop = True
        Me.OptPrSl1.Text = "BSN en periode"
        Me.OptPrSl1.UseVisualStyleBackColor = True
        '
        'OptPrSl0
        '
        Me.OptPrSl0.AutoSize = True
        Me.OptPrSl0.Location = New System.Drawing.Point(13, 17)
        Me.OptPrSl0.Name = "OptPrSl0"
        Me.OptPrSl0.Size = New System.Drawing.Size(241, 17)
        Me.OptPrSl0.TabIndex = 0
        Me.OptPrSl0.TabStop = True
        Me.OptPrSl0.Text = "Werkgever en werknemer nummer en periode"
        Me.OptPrSl0.UseVisualStyleBackColor = True
        '
        'cmdZA2
        '
        Me.cmdZA2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZA2.Location = New System.Drawing.Point(525, 78)
        Me.cmdZA2.Name = "cmdZA2"
        Me.cmdZA2.Size = New System.Drawing.Size(37, 23)
        Me.cmdZA2.TabIndex = 13
        Me.cmdZA2.Text = "\..."
        Me.cmdZA2.UseVisualStyleBackColor = True
        '
        'txtPdfOpslag
        '
        Me.txtPdfOpslag.Location = New System.Drawing.Point(94, 81)
        Me.txtPdfOpslag.Name = "txtPdfOpslag"
        Me.txtPdfOpslag.Size = New System.Drawing.Size(425, 20)
        Me.txtPdfOpslag.TabIndex = 12
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(93, 65)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(171, 13)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "Default opslagmap voor PDF-prints"
        '
        'SubTabEss
        '
        Me.SubTabEss.Controls.Add(Me.btnEssHelp)
        Me.SubTabEss.Controls.Add(Me.lblEssExit)
        Me.SubTabEss.Controls.Add(Me.Lst_Less)
        Me.SubTabEss.Controls.Add(Me.Grp_Less)
        Me.SubTabEss.Location = New System.Drawing.Point(4, 22)
        Me.SubTabEss.Name = "SubTabEss"
        Me.SubTabEss.Size = New System.Drawing.Size(637, 368)
        Me.SubTabEss.TabIndex = 4
        Me.SubTabEss.Text = "ESS"
        Me.SubTabEss.UseVisualStyleBackColor = True
        '
        'btnEssHelp
        '
        Me.btnEssHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnEssHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnEssHelp.Location = New System.Drawing.Point(487, 81)
        Me.btnEssHelp.Name = "btnEssHelp"
        Me.btnEssHelp.Size = New System.Drawing.Size(95, 23)
        Me.btnEssHelp.TabIndex = 31
        Me.btnEssHelp.Text = "Meer info"
        Me.btnEssHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.btnEssHelp.UseVisualStyleBackColor = True
        '
        'lblEssExit
        '
        Me.lblEssExit.Location = New System.Drawing.Point(165, 34)
        Me.lblEssExit.Name = "lblEssExit"
        Me.lblEssExit.Size = New System.Drawing.Size(417, 44)
        Me.lblEssExit.TabIndex = 20
        Me.lblEssExit.Text = "LogiSal ESS is sinds dit jaar niet meer beschikbaar. Klik op meer info voor meer " & _
    "informatie."
        '
        'Lst_Less
        '
        Me.Lst_Less.FormattingEnabled = True
        Me.Lst_Less.Location = New System.Drawing.Point(19, 30)
        Me.Lst_Less.Name = "Lst_Less"
        Me.Lst_Less.Size = New System.Drawing.Size(71, 290)
        Me.Lst_Less.TabIndex = 19
        Me.Lst_Less.Visible = False
        '
        'Grp_Less
        '
        Me.Grp_Less.Controls.Add(Me.btnInfoESS)
        Me.Grp_Less.Controls.Add(Me.btn_LessDelete)
        Me.Grp_Less.Controls.Add(Me.btn_LessEmps)
        Me.Grp_Less.Controls.Add(Me.btn_LessUpdate)
        Me.Grp_Less.Controls.Add(Me.Chk_LESS)
        Me.Grp_Less.Location = New System.Drawing.Point(165, 104)
        Me.Grp_Less.Name = "Grp_Less"
        Me.Grp_Less.Size = New System.Drawing.Size(307, 161)
        Me.Grp_Less.TabIndex = 18
        Me.Grp_Less.TabStop = False
        Me.Grp_Less.Text = "LogiSal Employee Self Service"
        '
        'btnInfoESS
        '
        Me.btnInfoESS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInfoESS.Location = New System.Drawing.Point(97, 129)
        Me.btnInfoESS.Name = "btnInfoESS"
        Me.btnInfoESS.Size = New System.Drawing.Size(184, 23)
        Me.btnInfoESS.TabIndex = 20
        Me.btnInfoESS.Text = "Staat deze wg in ESS?"
        Me.ToolTip1.SetToolTip(Me.btnInfoESS, "Hiermee krijgt u een weergave of deze werkgever in ESS staat.")
        Me.btnInfoESS.UseVisualStyleBackColor = True
        '
        'btn_LessDelete
        '
        Me.btn_LessDelete.Enabled = False
        Me.btn_LessDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_LessDelete.Location = New System.Drawing.Point(97, 100)
        Me.btn_LessDelete.Name = "btn_LessDelete"
        Me.btn_LessDelete.Size = New System.Drawing.Size(184, 23)
        Me.btn_LessDelete.TabIndex = 19
        Me.btn_LessDelete.Text = "Verwijder WG en alle WNs uit ESS"
        Me.ToolTip1.SetToolTip(Me.btn_LessDelete, "Hiermee meldt u alle werknemers aan")
        Me.btn_LessDelete.UseVisualStyleBackColor = True
        '
        'btn_LessEmps
        '
        Me.btn_LessEmps.Enabled = False
        Me.btn_LessEmps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_LessEmps.Location = New System.Drawing.Point(97, 72)
        Me.btn_LessEmps.Name = "btn_LessEmps"
        Me.btn_LessEmps.Size = New System.Drawing.Size(184, 23)
        Me.btn_LessEmps.TabIndex = 18
        Me.btn_LessEmps.Text = "Alle werknemers naar ESS"
        Me.ToolTip1.SetToolTip(Me.btn_LessEmps, "Hiermee meldt u alle werknemers aan")
        Me.btn_LessEmps.UseVisualStyleBackColor = True
        '
        'btn_LessUpdate
        '
        Me.btn_LessUpdate.Enabled = False
        Me.btn_LessUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_LessUpdate.Location = New System.Drawing.Point(97, 43)
        Me.btn_LessUpdate.Name = "btn_LessUpdate"
        Me.btn_LessUpdate.Size = New System.Drawing.Size(184, 23)
        Me.btn_LessUpdate.TabIndex = 17
        Me.btn_LessUpdate.Text = "Update Wg naar ESS"
        Me.ToolTip1.SetToolTip(Me.btn_LessUpdate, "Dit gebruikt u alleen als de gegevens gewijzigd zijn zoals de naam van het bedrijf" & _
        ".")
        Me.btn_LessUpdate.UseVisualStyleBackColor = True
        '
        'Chk_LESS
        '
        Me.Chk_LESS.AutoCheck = False
        Me.Chk_LESS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Chk_LESS.Location = New System.Drawing.Point(6, 19)
        Me.Chk_LESS.Name = "Chk_LESS"
        Me.Chk_LESS.Size = New System.Drawing.Size(275, 18)
        Me.Chk_LESS.TabIndex = 16
        Me.Chk_LESS.Text = "Gebruik LogiSal-ESS"
        Me.Chk_LESS.UseVisualStyleBackColor = True
        '
        'SubTabExpUwv
        '
        Me.SubTabExpUwv.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabExpUwv.Controls.Add(Me.lblVpMeldExit)
        Me.SubTabExpUwv.Controls.Add(Me.CmdVpWg)
        Me.SubTabExpUwv.Controls.Add(Me.FraVPvraag)
        Me.SubTabExpUwv.Controls.Add(Me.CmdVPZA)
        Me.SubTabExpUwv.Controls.Add(Me.TxtVPplaats)
        Me.SubTabExpUwv.Controls.Add(Me.lblVPplaats)
        Me.SubTabExpUwv.Controls.Add(Me.ChkVPgebruik)
        Me.SubTabExpUwv.Location = New System.Drawing.Point(4, 22)
        Me.SubTabExpUwv.Name = "SubTabExpUwv"
        Me.SubTabExpUwv.Padding = New System.Windows.Forms.Padding(3)
        Me.SubTabExpUwv.Size = New System.Drawing.Size(637, 368)
        Me.SubTabExpUwv.TabIndex = 1
        Me.SubTabExpUwv.Text = "Export UwvNed/VpMeld"
        '
        'lblVpMeldExit
        '
        Me.lblVpMeldExit.Location = New System.Drawing.Point(114, 39)
        Me.lblVpMeldExit.Name = "lblVpMeldExit"
        Me.lblVpMeldExit.Size = New System.Drawing.Size(383, 27)
        Me.lblVpMeldExit.TabIndex = 10
        Me.lblVpMeldExit.Text = "Deze export is vervallen. Dit is aangekondigd in de leesmij van 2019."
        '
        'CmdVpWg
        '
        Me.CmdVpWg.Location = New System.Drawing.Point(116, 279)
        Me.CmdVpWg.Name = "CmdVpWg"
        Me.CmdVpWg.Size = New System.Drawing.Size(381, 37)
        Me.CmdVpWg.TabIndex = 9
        Me.CmdVpWg.Text = "Klik hier om van deze werkgever een importbestand voor UWVNed/VPmeld/Plato te mak" & _
    "en"
        Me.CmdVpWg.UseVisualStyleBackColor = True
        Me.CmdVpWg.Visible = False
        '
        'FraVPvraag
        '
        Me.FraVPvraag.Controls.Add(Me.OptVpVr2)
        Me.FraVPvraag.Controls.Add(Me.OptVpVr1)
        Me.FraVPvraag.Controls.Add(Me.OptVpVr0)
        Me.FraVPvraag.Location = New System.Drawing.Point(115, 169)
        Me.FraVPvraag.Name = "FraVPvraag"
        Me.FraVPvraag.Size = New System.Drawing.Size(382, 82)
        Me.FraVPvraag.TabIndex = 8
        Me.FraVPvraag.TabStop = False
        Me.FraVPvraag.Text = "Omschrijving van de boekregel"
        '
        'OptVpVr2
        '
        Me.OptVpVr2.AutoSize = True
        Me.OptVpVr2.Location = New System.Drawing.Point(13, 59)
        Me.OptVpVr2.Name = "OptVpVr2"
        Me.OptVpVr2.Size = New System.Drawing.Size(249, 17)
        Me.OptVpVr2.TabIndex = 2
        Me.OptVpVr2.TabStop = True
        Me.OptVpVr2.Text = "Vragen of gegevens klaargezet moeten worden"
        Me.OptVpVr2.UseVisualStyleBackColor = True
        '
        'OptVpVr1
        '
        Me.OptVpVr1.AutoSize = True
        Me.OptVpVr1.Location = New System.Drawing.Point(13, 37)
        Me.OptVpVr1.Name = "OptVpVr1"
        Me.OptVpVr1.Size = New System.Drawing.Size(258, 17)
        Me.OptVpVr1.TabIndex = 1
        Me.OptVpVr1.TabStop = True
        Me.OptVpVr1.Text = "Geen gegevens klaarzetten (kan later handmatig)"
        Me.OptVpVr1.UseVisualStyleBackColor = True
        '
        'OptVpVr0
        '
        Me.OptVpVr0.AutoSize = True
        Me.OptVpVr0.Location = New System.Drawing.Point(13, 17)
        Me.OptVpVr0.Name = "OptVpVr0"
        Me.OptVpVr0.Size = New System.Drawing.Size(331, 17)
        Me.OptVpVr0.TabIndex = 0
        Me.OptVpVr0.TabStop = True
        Me.OptVpVr0.Text = "Automatisch gegevens klaarzetten voor UWVNed/VPmeld/Plato"
        Me.OptVpVr0.UseVisualStyleBackColor = True
        '
        'CmdVPZA
        '
        Me.CmdVPZA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdVPZA.Location = New System.Drawing.Point(460, 120)
        Me.CmdVPZA.Name = "CmdVPZA"
        Me.CmdVPZA.Size = New System.Drawing.Size(37, 23)
        Me.CmdVPZA.TabIndex = 7
        Me.CmdVPZA.Text = "\..."
        Me.CmdVPZA.UseVisualStyleBackColor = True
        '
        'TxtVPplaats
        '
        Me.TxtVPplaats.Location = New System.Drawing.Point(115, 122)
        Me.TxtVPplaats.Name = "TxtVPplaats"
        Me.TxtVPplaats.Size = New System.Drawing.Size(344, 20)
        Me.TxtVPplaats.TabIndex = 6
        '
        'lblVPplaats
        '
        Me.lblVPplaats.AutoSize = True
        Me.lblVPplaats.Location = New System.Drawing.Point(112, 106)
        Me.lblVPplaats.Name = "lblVPplaats"
        Me.lblVPplaats.Size = New System.Drawing.Size(189, 13)
        Me.lblVPplaats.TabIndex = 5
        Me.lblVPplaats.Text = "Plaats en naam van het exportbestand"
        '
        'ChkVPgebruik
        '
        Me.ChkVPgebruik.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkVPgebruik.Location = New System.Drawing.Point(112, 72)
        Me.ChkVPgebruik.Name = "ChkVPgebruik"
        Me.ChkVPgebruik.Size = New System.Drawing.Size(385, 19)
        Me.ChkVPgebruik.TabIndex = 0
        Me.ChkVPgebruik.Text = "Exporteren naar UWVNed / VPmeld en/of Plato activeren"
        Me.ChkVPgebruik.UseVisualStyleBackColor = True
        Me.ChkVPgebruik.Visible = False
        '
        'TabReservering
        '
        Me.TabReservering.BackColor = System.Drawing.SystemColors.Control
        Me.TabReservering.Controls.Add(Me.btn_ZetAanBijEmps)
        Me.TabReservering.Controls.Add(Me.btn_ZetUitBijEmps)
        Me.TabReservering.Controls.Add(Me.ChkTellerRes)
        Me.TabReservering.Controls.Add(Me.ChkAutoVrijval)
        Me.TabReservering.Controls.Add(Me.ChkFranUren)
        Me.TabReservering.Controls.Add(Me.ChkUitzend)
        Me.TabReservering.Controls.Add(Me.lgs_BankNrRes)
        Me.TabReservering.Controls.Add(Me.ChkVakBonLA)
        Me.TabReservering.Controls.Add(Me.lblRes2)
        Me.TabReservering.Controls.Add(Me.LblRes5)
        Me.TabReservering.Controls.Add(Me.LblRes4)
        Me.TabReservering.Controls.Add(Me.LblRes1)
        Me.TabReservering.Controls.Add(Me.ChkCumJN)
        Me.TabReservering.Controls.Add(Me.GResBedrag)
        Me.TabReservering.Controls.Add(Me.GResPlafond)
        Me.TabReservering.Controls.Add(Me.GResVloer)
        Me.TabReservering.Controls.Add(Me.GResProc)
        Me.TabReservering.Controls.Add(Me.lblResGrtCred)
        Me.TabReservering.Controls.Add(Me.lblResGrtDeb)
        Me.TabReservering.Controls.Add(Me.lblResLkUitk)
        Me.TabReservering.Controls.Add(Me.lblResLkInh)
        Me.TabReservering.Controls.Add(Me.ComResGrtCred)
        Me.TabReservering.Controls.Add(Me.ComResGrtDeb)
        Me.TabReservering.Controls.Add(Me.ComResLkUitk)
        Me.TabReservering.Controls.Add(Me.ComResLkInh)
        Me.TabReservering.Controls.Add(Me.ComResOpbouw)
        Me.TabReservering.Controls.Add(Me.txtBicRes)
        Me.TabReservering.Controls.Add(Me.lblRes3)
        Me.TabReservering.Controls.Add(Me.lblBanknrResv)
        Me.TabReservering.Controls.Add(Me.LblProdCodePA)
        Me.TabReservering.Controls.Add(Me.TxtProdCodePA)
        Me.TabReservering.Controls.Add(Me.GResVrijPer)
        Me.TabReservering.Controls.Add(Me.lblRes6)
        Me.TabReservering.Controls.Add(Me.ChkResByzL)
        Me.TabReservering.Controls.Add(Me.ChkVakBon)
        Me.TabReservering.Controls.Add(Me.ChkUitkVrijv)
        Me.TabReservering.Controls.Add(Me.ChkResPrJN)
        Me.TabReservering.Controls.Add(Me.FraResWE)
        Me.TabReservering.Controls.Add(Me.txtResNaam)
        Me.TabReservering.Controls.Add(Me.Label30)
        Me.TabReservering.Controls.Add(Me.ChkResAktief)
        Me.TabReservering.Controls.Add(Me.ComRes)
        Me.TabReservering.Location = New System.Drawing.Point(4, 22)
        Me.TabReservering.Name = "TabReservering"
        Me.TabReservering.Size = New System.Drawing.Size(667, 422)
        Me.TabReservering.TabIndex = 4
        Me.TabReservering.Text = "Reservering"
        '
        'btn_ZetAanBijEmps
        '
        Me.btn_ZetAanBijEmps.Location = New System.Drawing.Point(541, 388)
        Me.btn_ZetAanBijEmps.Name = "btn_ZetAanBijEmps"
        Me.btn_ZetAanBijEmps.Size = New System.Drawing.Size(119, 21)
        Me.btn_ZetAanBijEmps.TabIndex = 120
        Me.btn_ZetAanBijEmps.Text = "Alle werknemers aan"
        Me.ToolTip1.SetToolTip(Me.btn_ZetAanBijEmps, "Hiermee zet u de geselecteerde reservering bij alle werknemers aan.")
        Me.btn_ZetAanBijEmps.UseVisualStyleBackColor = True
        '
        'btn_ZetUitBijEmps
        '
        Me.btn_ZetUitBijEmps.Location = New System.Drawing.Point(416, 388)
        Me.btn_ZetUitBijEmps.Name = "btn_ZetUitBijEmps"
        Me.btn_ZetUitBijEmps.Size = New System.Drawing.Size(119, 21)
        Me.btn_ZetUitBijEmps.TabIndex = 119
        Me.btn_ZetUitBijEmps.Text = "Alle werknemers uit"
        Me.ToolTip1.SetToolTip(Me.btn_ZetUitBijEmps, "Hiermee zet u de geselecteerde reservering bij alle werknemers uit.")
        Me.btn_ZetUitBijEmps.UseVisualStyleBackColor = True
        '
        'ChkTellerRes
        '
        Me.ChkTellerRes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkTellerRes.Location = New System.Drawing.Point(410, 230)
        Me.ChkTellerRes.Name = "ChkTellerRes"
        Me.ChkTellerRes.Size = New System.Drawing.Size(218, 18)
        Me.ChkTellerRes.TabIndex = 118
        Me.ChkTellerRes.Text = "Deze reservering telt voorgaanden"
        Me.ChkTellerRes.UseVisualStyleBackColor = True
        Me.ChkTellerRes.Visible = False
        '
        'ChkAutoVrijval
        '
        Me.ChkAutoVrijval.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAutoVrijval.Location = New System.Drawing.Point(411, 84)
        Me.ChkAutoVrijval.Name = "ChkAutoVrijval"
        Me.ChkAutoVrijval.Size = New System.Drawing.Size(218, 18)
        Me.ChkAutoVrijval.TabIndex = 117
        Me.ChkAutoVrijval.Text = "Default vrijval elke periode (nwe wn)"
        Me.ChkAutoVrijval.UseVisualStyleBackColor = True
        '
        'ChkFranUren
        '
        Me.ChkFranUren.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkFranUren.Location = New System.Drawing.Point(410, 214)
        Me.ChkFranUren.Name = "ChkFranUren"
        Me.ChkFranUren.Size = New System.Drawing.Size(218, 18)
        Me.ChkFranUren.TabIndex = 116
        Me.ChkFranUren.Text = "Uren verhogen met % reservering (!)"
        Me.ChkFranUren.UseVisualStyleBackColor = True
        Me.ChkFranUren.Visible = False
        '
        'ChkUitzend
        '
        Me.ChkUitzend.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkUitzend.Location = New System.Drawing.Point(410, 198)
        Me.ChkUitzend.Name = "ChkUitzend"
        Me.ChkUitzend.Size = New System.Drawing.Size(218, 18)
        Me.ChkUitzend.TabIndex = 115
        Me.ChkUitzend.Text = "Stipp uitkering uren in geld"
        Me.ChkUitzend.UseVisualStyleBackColor = True
        '
        'lgs_BankNrRes
        '
        Me.lgs_BankNrRes.AllowEmptyField = True
        Me.lgs_BankNrRes.Location = New System.Drawing.Point(144, 211)
        Me.lgs_BankNrRes.MaxLength = 34
        Me.lgs_BankNrRes.Name = "lgs_BankNrRes"
        Me.lgs_BankNrRes.NoErrorMessage = False
        Me.lgs_BankNrRes.SelectAllOnFocus = True
        Me.lgs_BankNrRes.Size = New System.Drawing.Size(128, 20)
        Me.lgs_BankNrRes.TabIndex = 94
        '
        'ChkVakBonLA
        '
        Me.ChkVakBonLA.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkVakBonLA.Location = New System.Drawing.Point(411, 120)
        Me.ChkVakBonLA.Name = "ChkVakBonLA"
        Me.ChkVakBonLA.Size = New System.Drawing.Size(67, 18)
        Me.ChkVakBonLA.TabIndex = 114
        Me.ChkVakBonLA.Text = "VakBon"
        Me.ChkVakBonLA.UseVisualStyleBackColor = True
        Me.ChkVakBonLA.Visible = False
        '
        'lblRes2
        '
        Me.lblRes2.AutoSize = True
        Me.lblRes2.Location = New System.Drawing.Point(413, 319)
        Me.lblRes2.Name = "lblRes2"
        Me.lblRes2.Size = New System.Drawing.Size(41, 13)
        Me.lblRes2.TabIndex = 113
        Me.lblRes2.Text = "Bedrag"
        '
        'LblRes5
        '
        Me.LblRes5.AutoSize = True
        Me.LblRes5.Location = New System.Drawing.Point(413, 293)
        Me.LblRes5.Name = "LblRes5"
        Me.LblRes5.Size = New System.Drawing.Size(122, 13)
        Me.LblRes5.TabIndex = 112
        Me.LblRes5.Text = "Maximumbedrag per jaar"
        '
        'LblRes4
        '
        Me.LblRes4.AutoSize = True
        Me.LblRes4.Location = New System.Drawing.Point(413, 267)
        Me.LblRes4.Name = "LblRes4"
        Me.LblRes4.Size = New System.Drawing.Size(119, 13)
        Me.LblRes4.TabIndex = 111
        Me.LblRes4.Text = "Minimumbedrag per jaar"
        '
        'LblRes1
        '
        Me.LblRes1.AutoSize = True
        Me.LblRes1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRes1.Location = New System.Drawing.Point(413, 41)
        Me.LblRes1.Name = "LblRes1"
        Me.LblRes1.Size = New System.Drawing.Size(72, 13)
        Me.LblRes1.TabIndex = 110
        Me.LblRes1.Text = "Percentage"
        '
        'ChkCumJN
        '
        Me.ChkCumJN.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkCumJN.Location = New System.Drawing.Point(411, 342)
        Me.ChkCumJN.Name = "ChkCumJN"
        Me.ChkCumJN.Size = New System.Drawing.Size(217, 18)
        Me.ChkCumJN.TabIndex = 109
        Me.ChkCumJN.Text = "Cumulatief bijhouden"
        Me.ChkCumJN.UseVisualStyleBackColor = True
        Me.ChkCumJN.Visible = False
        '
        'GResBedrag
        '
        Me.GResBedrag.AantalDecimalen = 2
        Me.GResBedrag.AllowMinSign = False
        Me.GResBedrag.AutoFill = False
        Me.GResBedrag.Currency = False
        Me.GResBedrag.Location = New System.Drawing.Point(550, 316)
        Me.GResBedrag.MaxLength = 10
        Me.GResBedrag.Name = "GResBedrag"
        Me.GResBedrag.Percentage = False
        Me.GResBedrag.SelectAllOnFocus = True
        Me.GResBedrag.Size = New System.Drawing.Size(78, 20)
        Me.GResBedrag.TabIndex = 108
        Me.GResBedrag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GResBedrag.VerplichtNegatief = False
        '
        'GResPlafond
        '
        Me.GResPlafond.AantalDecimalen = 2
        Me.GResPlafond.AllowMinSign = False
        Me.GResPlafond.AutoFill = False
        Me.GResPlafond.Currency = False
        Me.GResPlafond.Location = New System.Drawing.Point(550, 290)
        Me.GResPlafond.MaxLength = 10
        Me.GResPlafond.Name = "GResPlafond"
        Me.GResPlafond.Percentage = False
        Me.GResPlafond.SelectAllOnFocus = True
        Me.GResPlafond.Size = New System.Drawing.Size(78, 20)
        Me.GResPlafond.TabIndex = 107
        Me.GResPlafond.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GResPlafond.VerplichtNegatief = False
        '
        'GResVloer
        '
        Me.GResVloer.AantalDecimalen = 2
        Me.GResVloer.AllowMinSign = False
        Me.GResVloer.AutoFill = False
        Me.GResVloer.Currency = False
        Me.GResVloer.Location = New System.Drawing.Point(550, 264)
        Me.GResVloer.MaxLength = 10
        Me.GResVloer.Name = "GResVloer"
        Me.GResVloer.Percentage = False
        Me.GResVloer.SelectAllOnFocus = True
        Me.GResVloer.Size = New System.Drawing.Size(78, 20)
        Me.GResVloer.TabIndex = 106
        Me.GResVloer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GResVloer.VerplichtNegatief = False
        '
        'GResProc
        '
        Me.GResProc.AantalDecimalen = 4
        Me.GResProc.AllowMinSign = False
        Me.GResProc.AutoFill = False
        Me.GResProc.Currency = False
        Me.GResProc.Location = New System.Drawing.Point(549, 38)
        Me.GResProc.MaxLength = 10
        Me.GResProc.Name = "GResProc"
        Me.GResProc.Percentage = False
        Me.GResProc.SelectAllOnFocus = True
        Me.GResProc.Size = New System.Drawing.Size(79, 20)
        Me.GResProc.TabIndex = 105
        Me.GResProc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GResProc.VerplichtNegatief = False
        '
        'lblResGrtCred
        '
        Me.lblResGrtCred.AutoSize = True
        Me.lblResGrtCred.Location = New System.Drawing.Point(18, 372)
        Me.lblResGrtCred.Name = "lblResGrtCred"
        Me.lblResGrtCred.Size = New System.Drawing.Size(76, 13)
        Me.lblResGrtCred.TabIndex = 104
        Me.lblResGrtCred.Text = "Journaal credit"
        '
        'lblResGrtDeb
        '
        Me.lblResGrtDeb.AutoSize = True
        Me.lblResGrtDeb.Location = New System.Drawing.Point(18, 345)
        Me.lblResGrtDeb.Name = "lblResGrtDeb"
        Me.lblResGrtDeb.Size = New System.Drawing.Size(77, 13)
        Me.lblResGrtDeb.TabIndex = 103
        Me.lblResGrtDeb.Text = "Journaal debet"
        '
        'lblResLkUitk
        '
        Me.lblResLkUitk.AutoSize = True
        Me.lblResLkUitk.Location = New System.Drawing.Point(18, 312)
        Me.lblResLkUitk.Name = "lblResLkUitk"
        Me.lblResLkUitk.Size = New System.Drawing.Size(98, 13)
        Me.lblResLkUitk.TabIndex = 102
        Me.lblResLkUitk.Text = "Looncode uitkering"
        '
        'lblResLkInh
        '
        Me.lblResLkInh.AutoSize = True
        Me.lblResLkInh.Location = New System.Drawing.Point(18, 285)
        Me.lblResLkInh.Name = "lblResLkInh"
        Me.lblResLkInh.Size = New System.Drawing.Size(104, 13)
        Me.lblResLkInh.TabIndex = 101
        Me.lblResLkInh.Text = "Looncode inhouding"
        '
        'ComResGrtCred
        '
        Me.ComResGrtCred.FormattingEnabled = True
        Me.ComResGrtCred.Location = New System.Drawing.Point(173, 369)
        Me.ComResGrtCred.Name = "ComResGrtCred"
        Me.ComResGrtCred.Size = New System.Drawing.Size(185, 21)
        Me.ComResGrtCred.TabIndex = 100
        '
        'ComResGrtDeb
        '
        Me.ComResGrtDeb.FormattingEnabled = True
        Me.ComResGrtDeb.Location = New System.Drawing.Point(173, 342)
        Me.ComResGrtDeb.Name = "ComResGrtDeb"
        Me.ComResGrtDeb.Size = New System.Drawing.Size(185, 21)
        Me.ComResGrtDeb.TabIndex = 99
        '
        'ComResLkUitk
        '
        Me.ComResLkUitk.FormattingEnabled = True
        Me.ComResLkUitk.Location = New System.Drawing.Point(173, 309)
        Me.ComResLkUitk.Name = "ComResLkUitk"
        Me.ComResLkUitk.Size = New System.Drawing.Size(185, 21)
        Me.ComResLkUitk.TabIndex = 98
        '
        'ComResLkInh
        '
        Me.ComResLkInh.FormattingEnabled = True
        Me.ComResLkInh.Location = New System.Drawing.Point(173, 282)
        Me.ComResLkInh.Name = "ComResLkInh"
        Me.ComResLkInh.Size = New System.Drawing.Size(185, 21)
        Me.ComResLkInh.TabIndex = 97
        '
        'ComResOpbouw
        '
        Me.ComResOpbouw.FormattingEnabled = True
        Me.ComResOpbouw.Location = New System.Drawing.Point(173, 245)
        Me.ComResOpbouw.Name = "ComResOpbouw"
        Me.ComResOpbouw.Size = New System.Drawing.Size(185, 21)
        Me.ComResOpbouw.TabIndex = 96
        '
        'txtBicRes
        '
        Me.txtBicRes.Location = New System.Drawing.Point(278, 211)
        Me.txtBicRes.Name = "txtBicRes"
        Me.txtBicRes.Size = New System.Drawing.Size(80, 20)
        Me.txtBicRes.TabIndex = 95
        '
        'lblRes3
        '
        Me.lblRes3.AutoSize = True
        Me.lblRes3.Location = New System.Drawing.Point(18, 248)
        Me.lblRes3.Name = "lblRes3"
        Me.lblRes3.Size = New System.Drawing.Size(120, 13)
        Me.lblRes3.TabIndex = 93
        Me.lblRes3.Text = "Opbouw over grondslag"
        '
        'lblBanknrResv
        '
        Me.lblBanknrResv.AutoSize = True
        Me.lblBanknrResv.Location = New System.Drawing.Point(18, 214)
        Me.lblBanknrResv.Name = "lblBanknrResv"
        Me.lblBanknrResv.Size = New System.Drawing.Size(88, 13)
        Me.lblBanknrResv.TabIndex = 92
        Me.lblBanknrResv.Text = "Bank IBAN / BIC"
        '
        'LblProdCodePA
        '
        Me.LblProdCodePA.AutoSize = True
        Me.LblProdCodePA.Location = New System.Drawing.Point(18, 188)
        Me.LblProdCodePA.Name = "LblProdCodePA"
        Me.LblProdCodePA.Size = New System.Drawing.Size(149, 13)
        Me.LblProdCodePA.TabIndex = 91
        Me.LblProdCodePA.Text = "ProductCode Syntrus Achmea"
        '
        'TxtProdCodePA
        '
        Me.TxtProdCodePA.Location = New System.Drawing.Point(261, 185)
        Me.TxtProdCodePA.Name = "TxtProdCodePA"
        Me.TxtProdCodePA.Size = New System.Drawing.Size(97, 20)
        Me.TxtProdCodePA.TabIndex = 90
        '
        'GResVrijPer
        '
        Me.GResVrijPer.AantalDecimalen = 0
        Me.GResVrijPer.AllowMinSign = False
        Me.GResVrijPer.AutoFill = False
        Me.GResVrijPer.Currency = False
        Me.GResVrijPer.Location = New System.Drawing.Point(580, 155)
        Me.GResVrijPer.MaxLength = 10
        Me.GResVrijPer.Name = "GResVrijPer"
        Me.GResVrijPer.Percentage = False
        Me.GResVrijPer.SelectAllOnFocus = True
        Me.GResVrijPer.Size = New System.Drawing.Size(48, 20)
        Me.GResVrijPer.TabIndex = 89
        Me.GResVrijPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GResVrijPer.VerplichtNegatief = False
        '
        'lblRes6
        '
        Me.lblRes6.AutoSize = True
        Me.lblRes6.Location = New System.Drawing.Point(413, 158)
        Me.lblRes6.Name = "lblRes6"
        Me.lblRes6.Size = New System.Drawing.Size(84, 13)
        Me.lblRes6.TabIndex = 88
        Me.lblRes6.Text = "Vrijval in periode"
        '
        'ChkResByzL
        '
        Me.ChkResByzL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkResByzL.Location = New System.Drawing.Point(411, 138)
        Me.ChkResByzL.Name = "ChkResByzL"
        Me.ChkResByzL.Size = New System.Drawing.Size(218, 18)
        Me.ChkResByzL.TabIndex = 87
        Me.ChkResByzL.Text = "Ook toepassen op bijzonder loon"
        Me.ChkResByzL.UseVisualStyleBackColor = True
        '
        'ChkVakBon
        '
        Me.ChkVakBon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkVakBon.Location = New System.Drawing.Point(502, 120)
        Me.ChkVakBon.Name = "ChkVakBon"
        Me.ChkVakBon.Size = New System.Drawing.Size(127, 18)
        Me.ChkVakBon.TabIndex = 86
        Me.ChkVakBon.Text = "Vakbon 99% belast"
        Me.ChkVakBon.UseVisualStyleBackColor = True
        Me.ChkVakBon.Visible = False
        '
        'ChkUitkVrijv
        '
        Me.ChkUitkVrijv.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkUitkVrijv.Location = New System.Drawing.Point(411, 102)
        Me.ChkUitkVrijv.Name = "ChkUitkVrijv"
        Me.ChkUitkVrijv.Size = New System.Drawing.Size(218, 18)
        Me.ChkUitkVrijv.TabIndex = 85
        Me.ChkUitkVrijv.Text = "Als vrijval dan stand naar 0"
        Me.ChkUitkVrijv.UseVisualStyleBackColor = True
        '
        'ChkResPrJN
        '
        Me.ChkResPrJN.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkResPrJN.Location = New System.Drawing.Point(411, 67)
        Me.ChkResPrJN.Name = "ChkResPrJN"
        Me.ChkResPrJN.Size = New System.Drawing.Size(218, 18)
        Me.ChkResPrJN.TabIndex = 84
        Me.ChkResPrJN.Text = "Printen op salarisspecificatie"
        Me.ChkResPrJN.UseVisualStyleBackColor = True
        '
        'FraResWE
        '
        Me.FraResWE.Controls.Add(Me.OptResWe2)
        Me.FraResWE.Controls.Add(Me.OptResWE1)
        Me.FraResWE.Controls.Add(Me.OptResWE0)
        Me.FraResWE.Location = New System.Drawing.Point(197, 49)
        Me.FraResWE.Name = "FraResWE"
        Me.FraResWE.Size = New System.Drawing.Size(161, 87)
        Me.FraResWE.TabIndex = 4
        Me.FraResWE.TabStop = False
        Me.FraResWE.Text = "Kosten zijn voor"
        '
        'OptResWe2
        '
        Me.OptResWe2.AutoSize = True
        Me.OptResWe2.Location = New System.Drawing.Point(18, 56)
        Me.OptResWe2.Name = "OptResWe2"
        Me.OptResWe2.Size = New System.Drawing.Size(115, 17)
        Me.OptResWe2.TabIndex = 2
        Me.OptResWe2.TabStop = True
        Me.OptResWe2.Text = "Niemand (geen kp)"
        Me.OptResWe2.UseVisualStyleBackColor = True
        '
        'OptResWE1
        '
        Me.OptResWE1.AutoSize = True
        Me.OptResWE1.Location = New System.Drawing.Point(18, 37)
        Me.OptResWE1.Name = "OptResWE1"
        Me.OptResWE1.Size = New System.Drawing.Size(80, 17)
        Me.OptResWE1.TabIndex = 1
        Me.OptResWE1.TabStop = True
        Me.OptResWE1.Text = "Werknemer"
        Me.OptResWE1.UseVisualStyleBackColor = True
        '
        'OptResWE0
        '
        Me.OptResWE0.AutoSize = True
        Me.OptResWE0.Location = New System.Drawing.Point(18, 18)
        Me.OptResWE0.Name = "OptResWE0"
        Me.OptResWE0.Size = New System.Drawing.Size(78, 17)
        Me.OptResWE0.TabIndex = 0
        Me.OptResWE0.TabStop = True
        Me.OptResWE0.Text = "Werkgever"
        Me.OptResWE0.UseVisualStyleBackColor = True
        '
        'txtResNaam
        '
        Me.txtResNaam.Location = New System.Drawing.Point(468, 14)
        Me.txtResNaam.Name = "txtResNaam"
        Me.txtResNaam.Size = New System.Drawing.Size(160, 20)
        Me.txtResNaam.TabIndex = 3
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(413, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(39, 13)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Naam"
        '
        'ChkResAktief
        '
        Me.ChkResAktief.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkResAktief.Location = New System.Drawing.Point(197, 8)
        Me.ChkResAktief.Name = "ChkResAktief"
        Me.ChkResAktief.Size = New System.Drawing.Size(161, 25)
        Me.ChkResAktief.TabIndex = 1
        Me.ChkResAktief.Text = "Actief"
        Me.ChkResAktief.UseVisualStyleBackColor = True
        '
        'ComRes
        '
        Me.ComRes.FormattingEnabled = True
        Me.ComRes.Location = New System.Drawing.Point(21, 15)
        Me.ComRes.Name = "ComRes"
        Me.ComRes.Size = New System.Drawing.Size(153, 121)
        Me.ComRes.TabIndex = 0
        '
        'TabLoonaangifte
        '
        Me.TabLoonaangifte.BackColor = System.Drawing.SystemColors.Control
        Me.TabLoonaangifte.Controls.Add(Me.Label4)
        Me.TabLoonaangifte.Controls.Add(Me.GStartPeriodeLA)
        Me.TabLoonaangifte.Controls.Add(Me.ChkLaPrEmps)
        Me.TabLoonaangifte.Controls.Add(Me.Frame1)
        Me.TabLoonaangifte.Controls.Add(Me.chkPerDat)
        Me.TabLoonaangifte.Controls.Add(Me.ChkMeldKopie)
        Me.TabLoonaangifte.Controls.Add(Me.lstLaTv)
        Me.TabLoonaangifte.Controls.Add(Me.Label31)
        Me.TabLoonaangifte.Location = New System.Drawing.Point(4, 22)
        Me.TabLoonaangifte.Name = "TabLoonaangifte"
        Me.TabLoonaangifte.Size = New System.Drawing.Size(667, 422)
        Me.TabLoonaangifte.TabIndex = 5
        Me.TabLoonaangifte.Text = "Loonaangifte"
        '
        'ChkLaPrEmps
        '
        Me.ChkLaPrEmps.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkLaPrEmps.Location = New System.Drawing.Point(22, 302)
        Me.ChkLaPrEmps.Name = "ChkLaPrEmps"
        Me.ChkLaPrEmps.Size = New System.Drawing.Size(306, 18)
        Me.ChkLaPrEmps.TabIndex = 88
        Me.ChkLaPrEmps.Text = "Printen Spec Werknemers op Loonaangifte"
        Me.ChkLaPrEmps.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label44)
        Me.Frame1.Controls.Add(Me.MebLaTvEind12)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin12)
        Me.Frame1.Controls.Add(Me.Label43)
        Me.Frame1.Controls.Add(Me.MebLaTvEind11)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin11)
        Me.Frame1.Controls.Add(Me.Label42)
        Me.Frame1.Controls.Add(Me.MebLaTvEind10)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin10)
        Me.Frame1.Controls.Add(Me.Label41)
        Me.Frame1.Controls.Add(Me.MebLaTvEind9)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin9)
        Me.Frame1.Controls.Add(Me.Label40)
        Me.Frame1.Controls.Add(Me.MebLaTvEind8)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin8)
        Me.Frame1.Controls.Add(Me.Label39)
        Me.Frame1.Controls.Add(Me.MebLaTvEind7)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin7)
        Me.Frame1.Controls.Add(Me.Label38)
        Me.Frame1.Controls.Add(Me.MebLaTvEind6)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin6)
        Me.Frame1.Controls.Add(Me.Label37)
        Me.Frame1.Controls.Add(Me.MebLaTvEind5)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin5)
        Me.Frame1.Controls.Add(Me.Label36)
        Me.Frame1.Controls.Add(Me.MebLaTvEind4)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin4)
        Me.Frame1.Controls.Add(Me.Label35)
        Me.Frame1.Controls.Add(Me.MebLaTvEind3)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin3)
        Me.Frame1.Controls.Add(Me.Label34)
        Me.Frame1.Controls.Add(Me.MebLaTvEind2)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin2)
        Me.Frame1.Controls.Add(Me.Label33)
        Me.Frame1.Controls.Add(Me.MebLaTvEind1)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin1)
        Me.Frame1.Controls.Add(Me.Label32)
        Me.Frame1.Controls.Add(Me.MebLaTvEind0)
        Me.Frame1.Controls.Add(Me.MebLaTvBegin0)
        Me.Frame1.Location = New System.Drawing.Point(401, 20)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(176, 360)
        Me.Frame1.TabIndex = 87
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Datumgrenzen tijdvakken"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(11, 333)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(19, 13)
        Me.Label44.TabIndex = 38
        Me.Label44.Text = "13"
        '
        'MebLaTvEind12
        '
        Me.MebLaTvEind12.AllowZeros = True
        Me.MebLaTvEind12.Enabled = False
        Me.MebLaTvEind12.Location = New System.Drawing.Point(92, 330)
        Me.MebLaTvEind12.Mask = "00/00"
        Me.MebLaTvEind12.Name = "MebLaTvEind12"
        Me.MebLaTvEind12.SelectAllOnFocus = True
        Me.MebLaTvEind12.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind12.TabIndex = 37
        Me.MebLaTvEind12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin12
        '
        Me.MebLaTvBegin12.AllowZeros = True
        Me.MebLaTvBegin12.Enabled = False
        Me.MebLaTvBegin12.Location = New System.Drawing.Point(30, 330)
        Me.MebLaTvBegin12.Mask = "00/00"
        Me.MebLaTvBegin12.Name = "MebLaTvBegin12"
        Me.MebLaTvBegin12.SelectAllOnFocus = True
        Me.MebLaTvBegin12.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin12.TabIndex = 36
        Me.MebLaTvBegin12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(11, 308)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(19, 13)
        Me.Label43.TabIndex = 35
        Me.Label43.Text = "12"
        '
        'MebLaTvEind11
        '
        Me.MebLaTvEind11.AllowZeros = True
        Me.MebLaTvEind11.Enabled = False
        Me.MebLaTvEind11.Location = New System.Drawing.Point(92, 305)
        Me.MebLaTvEind11.Mask = "00/00"
        Me.MebLaTvEind11.Name = "MebLaTvEind11"
        Me.MebLaTvEind11.SelectAllOnFocus = True
        Me.MebLaTvEind11.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind11.TabIndex = 34
        Me.MebLaTvEind11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin11
        '
        Me.MebLaTvBegin11.AllowZeros = True
        Me.MebLaTvBegin11.Enabled = False
        Me.MebLaTvBegin11.Location = New System.Drawing.Point(30, 305)
        Me.MebLaTvBegin11.Mask = "00/00"
        Me.MebLaTvBegin11.Name = "MebLaTvBegin11"
        Me.MebLaTvBegin11.SelectAllOnFocus = True
        Me.MebLaTvBegin11.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin11.TabIndex = 33
        Me.MebLaTvBegin11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(11, 282)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(19, 13)
        Me.Label42.TabIndex = 32
        Me.Label42.Text = "11"
        '
        'MebLaTvEind10
        '
        Me.MebLaTvEind10.AllowZeros = True
        Me.MebLaTvEind10.Enabled = False
        Me.MebLaTvEind10.Location = New System.Drawing.Point(92, 279)
        Me.MebLaTvEind10.Mask = "00/00"
        Me.MebLaTvEind10.Name = "MebLaTvEind10"
        Me.MebLaTvEind10.SelectAllOnFocus = True
        Me.MebLaTvEind10.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind10.TabIndex = 31
        Me.MebLaTvEind10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin10
        '
        Me.MebLaTvBegin10.AllowZeros = True
        Me.MebLaTvBegin10.Enabled = False
        Me.MebLaTvBegin10.Location = New System.Drawing.Point(30, 279)
        Me.MebLaTvBegin10.Mask = "00/00"
        Me.MebLaTvBegin10.Name = "MebLaTvBegin10"
        Me.MebLaTvBegin10.SelectAllOnFocus = True
        Me.MebLaTvBegin10.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin10.TabIndex = 30
        Me.MebLaTvBegin10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(11, 256)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 13)
        Me.Label41.TabIndex = 29
        Me.Label41.Text = "10"
        '
        'MebLaTvEind9
        '
        Me.MebLaTvEind9.AllowZeros = True
        Me.MebLaTvEind9.Enabled = False
        Me.MebLaTvEind9.Location = New System.Drawing.Point(92, 253)
        Me.MebLaTvEind9.Mask = "00/00"
        Me.MebLaTvEind9.Name = "MebLaTvEind9"
        Me.MebLaTvEind9.SelectAllOnFocus = True
        Me.MebLaTvEind9.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind9.TabIndex = 28
        Me.MebLaTvEind9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin9
        '
        Me.MebLaTvBegin9.AllowZeros = True
        Me.MebLaTvBegin9.Enabled = False
        Me.MebLaTvBegin9.Location = New System.Drawing.Point(30, 253)
        Me.MebLaTvBegin9.Mask = "00/00"
        Me.MebLaTvBegin9.Name = "MebLaTvBegin9"
        Me.MebLaTvBegin9.SelectAllOnFocus = True
        Me.MebLaTvBegin9.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin9.TabIndex = 27
        Me.MebLaTvBegin9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(11, 230)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(13, 13)
        Me.Label40.TabIndex = 26
        Me.Label40.Text = "9"
        '
        'MebLaTvEind8
        '
        Me.MebLaTvEind8.AllowZeros = True
        Me.MebLaTvEind8.Enabled = False
        Me.MebLaTvEind8.Location = New System.Drawing.Point(92, 227)
        Me.MebLaTvEind8.Mask = "00/00"
        Me.MebLaTvEind8.Name = "MebLaTvEind8"
        Me.MebLaTvEind8.SelectAllOnFocus = True
        Me.MebLaTvEind8.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind8.TabIndex = 25
        Me.MebLaTvEind8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin8
        '
        Me.MebLaTvBegin8.AllowZeros = True
        Me.MebLaTvBegin8.Enabled = False
        Me.MebLaTvBegin8.Location = New System.Drawing.Point(30, 227)
        Me.MebLaTvBegin8.Mask = "00/00"
        Me.MebLaTvBegin8.Name = "MebLaTvBegin8"
        Me.MebLaTvBegin8.SelectAllOnFocus = True
        Me.MebLaTvBegin8.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin8.TabIndex = 24
    End Sub

End Class
