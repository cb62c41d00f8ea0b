Partial Public Class frm_WerkNemer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.chk_JongGehandicapteKorting.Location = New System.Drawing.Point(23, 212)
        Me.chk_JongGehandicapteKorting.Name = "chk_JongGehandicapteKorting"
        Me.chk_JongGehandicapteKorting.Size = New System.Drawing.Size(222, 17)
        Me.chk_JongGehandicapteKorting.TabIndex = 11
        Me.chk_JongGehandicapteKorting.Text = "Jonggehandicaptenkorting"
        Me.chk_JongGehandicapteKorting.UseVisualStyleBackColor = True
        '
        'lbl_Tijdvak3
        '
        Me.lbl_Tijdvak3.AutoSize = True
        Me.lbl_Tijdvak3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tijdvak3.Location = New System.Drawing.Point(20, 158)
        Me.lbl_Tijdvak3.Name = "lbl_Tijdvak3"
        Me.lbl_Tijdvak3.Size = New System.Drawing.Size(19, 13)
        Me.lbl_Tijdvak3.TabIndex = 10
        Me.lbl_Tijdvak3.Text = "3e"
        '
        'lbl_Tijdvak2
        '
        Me.lbl_Tijdvak2.AutoSize = True
        Me.lbl_Tijdvak2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tijdvak2.Location = New System.Drawing.Point(20, 109)
        Me.lbl_Tijdvak2.Name = "lbl_Tijdvak2"
        Me.lbl_Tijdvak2.Size = New System.Drawing.Size(19, 13)
        Me.lbl_Tijdvak2.TabIndex = 9
        Me.lbl_Tijdvak2.Text = "2e"
        '
        'lbl_Tijdvak1
        '
        Me.lbl_Tijdvak1.AutoSize = True
        Me.lbl_Tijdvak1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Tijdvak1.Location = New System.Drawing.Point(20, 60)
        Me.lbl_Tijdvak1.Name = "lbl_Tijdvak1"
        Me.lbl_Tijdvak1.Size = New System.Drawing.Size(27, 13)
        Me.lbl_Tijdvak1.TabIndex = 8
        Me.lbl_Tijdvak1.Text = "1ste"
        '
        'lst_LoonHeffingTijdvak3
        '
        Me.lst_LoonHeffingTijdvak3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_LoonHeffingTijdvak3.FormattingEnabled = True
        Me.lst_LoonHeffingTijdvak3.Items.AddRange(New Object() {"Nvt", "Ja", "Nee"})
        Me.lst_LoonHeffingTijdvak3.Location = New System.Drawing.Point(183, 155)
        Me.lst_LoonHeffingTijdvak3.Name = "lst_LoonHeffingTijdvak3"
        Me.lst_LoonHeffingTijdvak3.Size = New System.Drawing.Size(62, 43)
        Me.lst_LoonHeffingTijdvak3.TabIndex = 5
        '
        'lst_LoonHeffingTijdvak2
        '
        Me.lst_LoonHeffingTijdvak2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_LoonHeffingTijdvak2.FormattingEnabled = True
        Me.lst_LoonHeffingTijdvak2.Items.AddRange(New Object() {"Nvt", "Ja", "Nee"})
        Me.lst_LoonHeffingTijdvak2.Location = New System.Drawing.Point(183, 106)
        Me.lst_LoonHeffingTijdvak2.Name = "lst_LoonHeffingTijdvak2"
        Me.lst_LoonHeffingTijdvak2.Size = New System.Drawing.Size(62, 43)
        Me.lst_LoonHeffingTijdvak2.TabIndex = 4
        '
        'lst_LoonHeffingTijdvak1
        '
        Me.lst_LoonHeffingTijdvak1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_LoonHeffingTijdvak1.FormattingEnabled = True
        Me.lst_LoonHeffingTijdvak1.Items.AddRange(New Object() {"Nvt", "Ja", "Nee"})
        Me.lst_LoonHeffingTijdvak1.Location = New System.Drawing.Point(183, 57)
        Me.lst_LoonHeffingTijdvak1.Name = "lst_LoonHeffingTijdvak1"
        Me.lst_LoonHeffingTijdvak1.Size = New System.Drawing.Size(62, 43)
        Me.lst_LoonHeffingTijdvak1.TabIndex = 3
        '
        'lbl_JaNee
        '
        Me.lbl_JaNee.AutoSize = True
        Me.lbl_JaNee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_JaNee.Location = New System.Drawing.Point(180, 30)
        Me.lbl_JaNee.Name = "lbl_JaNee"
        Me.lbl_JaNee.Size = New System.Drawing.Size(65, 13)
        Me.lbl_JaNee.TabIndex = 1
        Me.lbl_JaNee.Text = "Ja/Nee/Nvt"
        '
        'lbl_MetIngangVan
        '
        Me.lbl_MetIngangVan.AutoSize = True
        Me.lbl_MetIngangVan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_MetIngangVan.Location = New System.Drawing.Point(78, 30)
        Me.lbl_MetIngangVan.Name = "lbl_MetIngangVan"
        Me.lbl_MetIngangVan.Size = New System.Drawing.Size(33, 13)
        Me.lbl_MetIngangVan.TabIndex = 0
        Me.lbl_MetIngangVan.Text = "M.i.v."
        '
        'lbl_InkomstenVerhoudingNummer
        '
        Me.lbl_InkomstenVerhoudingNummer.AutoSize = True
        Me.lbl_InkomstenVerhoudingNummer.Location = New System.Drawing.Point(362, 319)
        Me.lbl_InkomstenVerhoudingNummer.Name = "lbl_InkomstenVerhoudingNummer"
        Me.lbl_InkomstenVerhoudingNummer.Size = New System.Drawing.Size(190, 13)
        Me.lbl_InkomstenVerhoudingNummer.TabIndex = 1
        Me.lbl_InkomstenVerhoudingNummer.Text = "Nr Inkomstenverhouding (loonaangifte)"
        '
        'tpg_FiscaalBijzonder
        '
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chkZeevarende)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_GeenWerkBonus)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_Aannemer)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_GeenLoonheffing)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_RegelingLH)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_RegelingSV)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_Afkoop)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_ProstitutieRegeling)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_GemoedsBezwaarde)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_AnoniemTarief)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_Nedeco)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_Student)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lbl_SporterBuitenlandGage)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_SporterBuitenland)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lbl_ArtiestGage)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_ArtiestBuitenland)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.chk_ArtiestBinnenland)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.grb_VakantieBonnen)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lbl_BijzondereCategorien)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lgs_SporterBuitenlandGage)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lgs_ArtiestGage)
        Me.tpg_FiscaalBijzonder.Controls.Add(Me.lst_BijzondereCategorien)
        Me.tpg_FiscaalBijzonder.Location = New System.Drawing.Point(4, 22)
        Me.tpg_FiscaalBijzonder.Name = "tpg_FiscaalBijzonder"
        Me.tpg_FiscaalBijzonder.Padding = New System.Windows.Forms.Padding(3)
        Me.tpg_FiscaalBijzonder.Size = New System.Drawing.Size(668, 371)
        Me.tpg_FiscaalBijzonder.TabIndex = 1
        Me.tpg_FiscaalBijzonder.Text = "Bijzondere instellingen"
        '
        'chkZeevarende
        '
        Me.chkZeevarende.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkZeevarende.Location = New System.Drawing.Point(351, 161)
        Me.chkZeevarende.Name = "chkZeevarende"
        Me.chkZeevarende.Size = New System.Drawing.Size(283, 20)
        Me.chkZeevarende.TabIndex = 21
        Me.chkZeevarende.Text = "Zeevarende"
        Me.chkZeevarende.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkZeevarende.UseVisualStyleBackColor = True
        '
        'chk_GeenWerkBonus
        '
        Me.chk_GeenWerkBonus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_GeenWerkBonus.Location = New System.Drawing.Point(351, 322)
        Me.chk_GeenWerkBonus.Name = "chk_GeenWerkBonus"
        Me.chk_GeenWerkBonus.Size = New System.Drawing.Size(283, 20)
        Me.chk_GeenWerkBonus.TabIndex = 19
        Me.chk_GeenWerkBonus.Text = "Werkbonus NIET toepassen"
        Me.chk_GeenWerkBonus.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_GeenWerkBonus.UseVisualStyleBackColor = True
        Me.chk_GeenWerkBonus.Visible = False
        '
        'chk_Aannemer
        '
        Me.chk_Aannemer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Aannemer.Location = New System.Drawing.Point(351, 18)
        Me.chk_Aannemer.Name = "chk_Aannemer"
        Me.chk_Aannemer.Size = New System.Drawing.Size(283, 20)
        Me.chk_Aannemer.TabIndex = 3
        Me.chk_Aannemer.Text = "Aannemer/thuiswerker/gelijkgestelde"
        Me.chk_Aannemer.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Aannemer.UseVisualStyleBackColor = True
        '
        'chk_GeenLoonheffing
        '
        Me.chk_GeenLoonheffing.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_GeenLoonheffing.Location = New System.Drawing.Point(351, 342)
        Me.chk_GeenLoonheffing.Name = "chk_GeenLoonheffing"
        Me.chk_GeenLoonheffing.Size = New System.Drawing.Size(283, 20)
        Me.chk_GeenLoonheffing.TabIndex = 20
        Me.chk_GeenLoonheffing.Text = "Voor deze werknemer geen loonheffing inhouden"
        Me.chk_GeenLoonheffing.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_GeenLoonheffing.UseVisualStyleBackColor = True
        '
        'chk_RegelingLH
        '
        Me.chk_RegelingLH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_RegelingLH.Location = New System.Drawing.Point(351, 302)
        Me.chk_RegelingLH.Name = "chk_RegelingLH"
        Me.chk_RegelingLH.Size = New System.Drawing.Size(283, 20)
        Me.chk_RegelingLH.TabIndex = 18
        Me.chk_RegelingLH.Text = "Doorbetaald loonregeling LH/Zvw wel. SV niet"
        Me.chk_RegelingLH.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_RegelingLH.UseVisualStyleBackColor = True
        '
        'chk_RegelingSV
        '
        Me.chk_RegelingSV.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_RegelingSV.Location = New System.Drawing.Point(351, 282)
        Me.chk_RegelingSV.Name = "chk_RegelingSV"
        Me.chk_RegelingSV.Size = New System.Drawing.Size(283, 20)
        Me.chk_RegelingSV.TabIndex = 17
        Me.chk_RegelingSV.Text = "Doorbetaald loonregeling SV wel. LH/Zvw niet"
        Me.chk_RegelingSV.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_RegelingSV.UseVisualStyleBackColor = True
        '
        'chk_Afkoop
        '
        Me.chk_Afkoop.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Afkoop.Location = New System.Drawing.Point(351, 262)
        Me.chk_Afkoop.Name = "chk_Afkoop"
        Me.chk_Afkoop.Size = New System.Drawing.Size(283, 20)
        Me.chk_Afkoop.TabIndex = 16
        Me.chk_Afkoop.Text = "Negatieve uitgaven bij afkoop 52%"
        Me.chk_Afkoop.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Afkoop.UseVisualStyleBackColor = True
        '
        'chk_ProstitutieRegeling
        '
        Me.chk_ProstitutieRegeling.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ProstitutieRegeling.Location = New System.Drawing.Point(351, 242)
        Me.chk_ProstitutieRegeling.Name = "chk_ProstitutieRegeling"
        Me.chk_ProstitutieRegeling.Size = New System.Drawing.Size(283, 20)
        Me.chk_ProstitutieRegeling.TabIndex = 15
        Me.chk_ProstitutieRegeling.Text = "Prostitutieregeling OptingIn"
        Me.chk_ProstitutieRegeling.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_ProstitutieRegeling.UseVisualStyleBackColor = True
        '
        'chk_GemoedsBezwaarde
        '
        Me.chk_GemoedsBezwaarde.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_GemoedsBezwaarde.Location = New System.Drawing.Point(351, 222)
        Me.chk_GemoedsBezwaarde.Name = "chk_GemoedsBezwaarde"
        Me.chk_GemoedsBezwaarde.Size = New System.Drawing.Size(283, 20)
        Me.chk_GemoedsBezwaarde.TabIndex = 14
        Me.chk_GemoedsBezwaarde.Text = "Gemoedsbezwaarde"
        Me.chk_GemoedsBezwaarde.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_GemoedsBezwaarde.UseVisualStyleBackColor = True
        '
        'chk_AnoniemTarief
        '
        Me.chk_AnoniemTarief.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_AnoniemTarief.Location = New System.Drawing.Point(351, 202)
        Me.chk_AnoniemTarief.Name = "chk_AnoniemTarief"
        Me.chk_AnoniemTarief.Size = New System.Drawing.Size(283, 20)
        Me.chk_AnoniemTarief.TabIndex = 13
        Me.chk_AnoniemTarief.Text = "Anoniementarief"
        Me.chk_AnoniemTarief.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_AnoniemTarief.UseVisualStyleBackColor = True
        '
        'chk_Nedeco
        '
        Me.chk_Nedeco.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Nedeco.Location = New System.Drawing.Point(351, 182)
        Me.chk_Nedeco.Name = "chk_Nedeco"
        Me.chk_Nedeco.Size = New System.Drawing.Size(283, 20)
        Me.chk_Nedeco.TabIndex = 12
        Me.chk_Nedeco.Text = "30% regeling"
        Me.chk_Nedeco.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Nedeco.UseVisualStyleBackColor = True
        '
        'chk_Student
        '
        Me.chk_Student.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Student.Location = New System.Drawing.Point(351, 140)
        Me.chk_Student.Name = "chk_Student"
        Me.chk_Student.Size = New System.Drawing.Size(283, 20)
        Me.chk_Student.TabIndex = 11
        Me.chk_Student.Text = "Student (kwartaaltabel)"
        Me.chk_Student.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Student.UseVisualStyleBackColor = True
        '
        'lbl_SporterBuitenlandGage
        '
        Me.lbl_SporterBuitenlandGage.AutoSize = True
        Me.lbl_SporterBuitenlandGage.Location = New System.Drawing.Point(352, 120)
        Me.lbl_SporterBuitenlandGage.Name = "lbl_SporterBuitenlandGage"
        Me.lbl_SporterBuitenlandGage.Size = New System.Drawing.Size(189, 13)
        Me.lbl_SporterBuitenlandGage.TabIndex = 9
        Me.lbl_SporterBuitenlandGage.Text = "Bedrag beschikking kostenvergoeding"
        '
        'chk_SporterBuitenland
        '
        Me.chk_SporterBuitenland.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_SporterBuitenland.Location = New System.Drawing.Point(351, 100)
        Me.chk_SporterBuitenland.Name = "chk_SporterBuitenland"
        Me.chk_SporterBuitenland.Size = New System.Drawing.Size(283, 20)
        Me.chk_SporterBuitenland.TabIndex = 8
        Me.chk_SporterBuitenland.Text = "Beroepssporter buitenland"
        Me.chk_SporterBuitenland.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_SporterBuitenland.UseVisualStyleBackColor = True
        '
        'lbl_ArtiestGage
        '
        Me.lbl_ArtiestGage.AutoSize = True
        Me.lbl_ArtiestGage.Location = New System.Drawing.Point(352, 80)
        Me.lbl_ArtiestGage.Name = "lbl_ArtiestGage"
        Me.lbl_ArtiestGage.Size = New System.Drawing.Size(189, 13)
        Me.lbl_ArtiestGage.TabIndex = 6
        Me.lbl_ArtiestGage.Text = "Bedrag beschikking kostenvergoeding"
        '
        'chk_ArtiestBuitenland
        '
        Me.chk_ArtiestBuitenland.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ArtiestBuitenland.Location = New System.Drawing.Point(351, 58)
        Me.chk_ArtiestBuitenland.Name = "chk_ArtiestBuitenland"
        Me.chk_ArtiestBuitenland.Size = New System.Drawing.Size(283, 20)
        Me.chk_ArtiestBuitenland.TabIndex = 5
        Me.chk_ArtiestBuitenland.Text = "Artiest buitenland"
        Me.chk_ArtiestBuitenland.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_ArtiestBuitenland.UseVisualStyleBackColor = True
        '
        'chk_ArtiestBinnenland
        '
        Me.chk_ArtiestBinnenland.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ArtiestBinnenland.Location = New System.Drawing.Point(351, 38)
        Me.chk_ArtiestBinnenland.Name = "chk_ArtiestBinnenland"
        Me.chk_ArtiestBinnenland.Size = New System.Drawing.Size(283, 20)
        Me.chk_ArtiestBinnenland.TabIndex = 4
        Me.chk_ArtiestBinnenland.Text = "Artiest binnenland"
        Me.chk_ArtiestBinnenland.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_ArtiestBinnenland.UseVisualStyleBackColor = True
        '
        'grb_VakantieBonnen
        '
        Me.grb_VakantieBonnen.Controls.Add(Me.rdb_VakantieDagenPlus20)
        Me.grb_VakantieBonnen.Controls.Add(Me.rdb_VakantieDagenMin20)
        Me.grb_VakantieBonnen.Controls.Add(Me.rdb_VakantieNormaleTabel)
        Me.grb_VakantieBonnen.Location = New System.Drawing.Point(17, 262)
        Me.grb_VakantieBonnen.Name = "grb_VakantieBonnen"
        Me.grb_VakantieBonnen.Size = New System.Drawing.Size(309, 90)
        Me.grb_VakantieBonnen.TabIndex = 2
        Me.grb_VakantieBonnen.TabStop = False
        Me.grb_VakantieBonnen.Text = "Welke tabel moet worden toegepast"
        Me.grb_VakantieBonnen.Visible = False
        '
        'rdb_VakantieDagenPlus20
        '
        Me.rdb_VakantieDagenPlus20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdb_VakantieDagenPlus20.Location = New System.Drawing.Point(19, 59)
        Me.rdb_VakantieDagenPlus20.Name = "rdb_VakantieDagenPlus20"
        Me.rdb_VakantieDagenPlus20.Size = New System.Drawing.Size(223, 17)
        Me.rdb_VakantieDagenPlus20.TabIndex = 2
        Me.rdb_VakantieDagenPlus20.TabStop = True
        Me.rdb_VakantieDagenPlus20.Text = "Wn met vakbonnen 20 vakdagen of meer"
        Me.rdb_VakantieDagenPlus20.UseVisualStyleBackColor = True
        '
        'rdb_VakantieDagenMin20
        '
        Me.rdb_VakantieDagenMin20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdb_VakantieDagenMin20.Location = New System.Drawing.Point(19, 40)
        Me.rdb_VakantieDagenMin20.Name = "rdb_VakantieDagenMin20"
        Me.rdb_VakantieDagenMin20.Size = New System.Drawing.Size(223, 17)
        Me.rdb_VakantieDagenMin20.TabIndex = 1
        Me.rdb_VakantieDagenMin20.TabStop = True
        Me.rdb_VakantieDagenMin20.Text = "Wn met vakbonnen <20 vakdagen"
        Me.rdb_VakantieDagenMin20.UseVisualStyleBackColor = True
        '
        'rdb_VakantieNormaleTabel
        '
        Me.rdb_VakantieNormaleTabel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdb_VakantieNormaleTabel.Location = New System.Drawing.Point(19, 21)
        Me.rdb_VakantieNormaleTabel.Name = "rdb_VakantieNormaleTabel"
        Me.rdb_VakantieNormaleTabel.Size = New System.Drawing.Size(223, 17)
        Me.rdb_VakantieNormaleTabel.TabIndex = 1
        Me.rdb_VakantieNormaleTabel.TabStop = True
        Me.rdb_VakantieNormaleTabel.Text = "Normale tabel"
        Me.rdb_VakantieNormaleTabel.UseVisualStyleBackColor = True
        '
        'lbl_BijzondereCategorien
        '
        Me.lbl_BijzondereCategorien.AutoSize = True
        Me.lbl_BijzondereCategorien.Location = New System.Drawing.Point(13, 12)
        Me.lbl_BijzondereCategorien.Name = "lbl_BijzondereCategorien"
        Me.lbl_BijzondereCategorien.Size = New System.Drawing.Size(255, 26)
        Me.lbl_BijzondereCategorien.TabIndex = 1
        Me.lbl_BijzondereCategorien.Text = "Bijzondere categorieën:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Let op. dit gaat niet over wer" & _
            "knemersverzekeringen)"
        '
        'lgs_SporterBuitenlandGage
        '
        Me.lgs_SporterBuitenlandGage.AantalDecimalen = 2
        Me.lgs_SporterBuitenlandGage.AllowMinSign = False
        Me.lgs_SporterBuitenlandGage.AutoFill = False
        Me.lgs_SporterBuitenlandGage.Currency = False
        Me.lgs_SporterBuitenlandGage.Location = New System.Drawing.Point(567, 120)
        Me.lgs_SporterBuitenlandGage.MaxLength = 10
        Me.lgs_SporterBuitenlandGage.Name = "lgs_SporterBuitenlandGage"
        Me.lgs_SporterBuitenlandGage.Percentage = False
        Me.lgs_SporterBuitenlandGage.SelectAllOnFocus = True
        Me.lgs_SporterBuitenlandGage.Size = New System.Drawing.Size(67, 20)
        Me.lgs_SporterBuitenlandGage.TabIndex = 10
        Me.lgs_SporterBuitenlandGage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_SporterBuitenlandGage.VerplichtNegatief = False
        '
        'lgs_ArtiestGage
        '
        Me.lgs_ArtiestGage.AantalDecimalen = 2
        Me.lgs_ArtiestGage.AllowMinSign = False
        Me.lgs_ArtiestGage.AutoFill = False
        Me.lgs_ArtiestGage.Currency = False
        Me.lgs_ArtiestGage.Location = New System.Drawing.Point(567, 80)
        Me.lgs_ArtiestGage.MaxLength = 10
        Me.lgs_ArtiestGage.Name = "lgs_ArtiestGage"
        Me.lgs_ArtiestGage.Percentage = False
        Me.lgs_ArtiestGage.SelectAllOnFocus = True
        Me.lgs_ArtiestGage.Size = New System.Drawing.Size(67, 20)
        Me.lgs_ArtiestGage.TabIndex = 7
        Me.lgs_ArtiestGage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_ArtiestGage.VerplichtNegatief = False
        '
        'lst_BijzondereCategorien
        '
        Me.lst_BijzondereCategorien.FormattingEnabled = True
        Me.lst_BijzondereCategorien.Location = New System.Drawing.Point(17, 41)
        Me.lst_BijzondereCategorien.Name = "lst_BijzondereCategorien"
        Me.lst_BijzondereCategorien.Size = New System.Drawing.Size(308, 173)
        Me.lst_BijzondereCategorien.TabIndex = 0
        '
        'tpg_FiscaalVragen
        '
        Me.tpg_FiscaalVragen.Controls.Add(Me.lgs_KostenVoordeel)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lbl_KostenVoordeel)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lgs_FiscaalContractLoon)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lbl_FiscaalContractLoon)
        Me.tpg_FiscaalVragen.Controls.Add(Me.cbo_InkomensCode)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lst_AutoVanDeZaak)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lbl_AutoVanDeZaak)
        Me.tpg_FiscaalVragen.Controls.Add(Me.chk_Wajong)
        Me.tpg_FiscaalVragen.Controls.Add(Me.chk_AowAlleenstaandeOuder)
        Me.tpg_FiscaalVragen.Controls.Add(Me.chk_PersoneelsLening)
        Me.tpg_FiscaalVragen.Controls.Add(Me.chk_CarpoolOud)
        Me.tpg_FiscaalVragen.Controls.Add(Me.chk_VervoerWerkGever)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lbl_InkomensCode)
        Me.tpg_FiscaalVragen.Controls.Add(Me.lbl_FiscaleVragen)
        Me.tpg_FiscaalVragen.Location = New System.Drawing.Point(4, 22)
        Me.tpg_FiscaalVragen.Name = "tpg_FiscaalVragen"
        Me.tpg_FiscaalVragen.Padding = New System.Windows.Forms.Padding(3)
        Me.tpg_FiscaalVragen.Size = New System.Drawing.Size(668, 371)
        Me.tpg_FiscaalVragen.TabIndex = 2
        Me.tpg_FiscaalVragen.Text = "Fiscale vragen"
        '
        'lgs_KostenVoordeel
        '
        Me.lgs_KostenVoordeel.AantalDecimalen = 2
        Me.lgs_KostenVoordeel.AllowMinSign = False
        Me.lgs_KostenVoordeel.AutoFill = False
        Me.lgs_KostenVoordeel.Currency = False
        Me.lgs_KostenVoordeel.Location = New System.Drawing.Point(263, 232)
        Me.lgs_KostenVoordeel.MaxLength = 10
        Me.lgs_KostenVoordeel.Name = "lgs_KostenVoordeel"
        Me.lgs_KostenVoordeel.Percentage = False
        Me.lgs_KostenVoordeel.SelectAllOnFocus = True
        Me.lgs_KostenVoordeel.Size = New System.Drawing.Size(74, 20)
        Me.lgs_KostenVoordeel.TabIndex = 7
        Me.lgs_KostenVoordeel.Text = "0"
        Me.lgs_KostenVoordeel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_KostenVoordeel.VerplichtNegatief = False
        '
        'lbl_KostenVoordeel
        '
        Me.lbl_KostenVoordeel.AutoSize = True
        Me.lbl_KostenVoordeel.Location = New System.Drawing.Point(26, 235)
        Me.lbl_KostenVoordeel.Name = "lbl_KostenVoordeel"
        Me.lbl_KostenVoordeel.Size = New System.Drawing.Size(217, 13)
        Me.lbl_KostenVoordeel.TabIndex = 12
        Me.lbl_KostenVoordeel.Text = "Rente- of kostenvoordeel per aangiftetijdvak"
        '
        'lgs_FiscaalContractLoon
        '
        Me.lgs_FiscaalContractLoon.AantalDecimalen = 2
        Me.lgs_FiscaalContractLoon.AllowMinSign = False
        Me.lgs_FiscaalContractLoon.AutoFill = False
        Me.lgs_FiscaalContractLoon.Currency = False
        Me.lgs_FiscaalContractLoon.Location = New System.Drawing.Point(263, 206)
        Me.lgs_FiscaalContractLoon.MaxLength = 10
        Me.lgs_FiscaalContractLoon.Name = "lgs_FiscaalContractLoon"
        Me.lgs_FiscaalContractLoon.Percentage = False
        Me.lgs_FiscaalContractLoon.SelectAllOnFocus = True
        Me.lgs_FiscaalContractLoon.Size = New System.Drawing.Size(74, 20)
        Me.lgs_FiscaalContractLoon.TabIndex = 6
        Me.lgs_FiscaalContractLoon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_FiscaalContractLoon.VerplichtNegatief = False
        '
        'lbl_FiscaalContractLoon
        '
        Me.lbl_FiscaalContractLoon.AutoSize = True
        Me.lbl_FiscaalContractLoon.Location = New System.Drawing.Point(26, 209)
        Me.lbl_FiscaalContractLoon.Name = "lbl_FiscaalContractLoon"
        Me.lbl_FiscaalContractLoon.Size = New System.Drawing.Size(102, 13)
        Me.lbl_FiscaalContractLoon.TabIndex = 10
        Me.lbl_FiscaalContractLoon.Text = "Fiscaal contractloon"
        '
        'cbo_InkomensCode
        '
        Me.cbo_InkomensCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cbo_InkomensCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbo_InkomensCode.DropDownWidth = 1000
        Me.cbo_InkomensCode.FormattingEnabled = True
        Me.cbo_InkomensCode.Location = New System.Drawing.Point(109, 58)
        Me.cbo_InkomensCode.Name = "cbo_InkomensCode"
        Me.cbo_InkomensCode.Size = New System.Drawing.Size(228, 21)
        Me.cbo_InkomensCode.TabIndex = 0
        '
        'lst_AutoVanDeZaak
        '
        Me.lst_AutoVanDeZaak.FormattingEnabled = True
        Me.lst_AutoVanDeZaak.Items.AddRange(New Object() {"Niet van toepassing", "Afspraak via werkgever met Belastingdienst", "Werknemer heeft beschikking Belastingdienst", "Ander bewijs (bijv. km adm)", "Doorlopend afwisselend gebruik bestelauto", "Uitsluitend zakelijk gebruik bestelauto"})
        Me.lst_AutoVanDeZaak.Location = New System.Drawing.Point(365, 81)
        Me.lst_AutoVanDeZaak.Name = "lst_AutoVanDeZaak"
        Me.lst_AutoVanDeZaak.Size = New System.Drawing.Size(275, 82)
        Me.lst_AutoVanDeZaak.TabIndex = 8
        '
        'lbl_AutoVanDeZaak
        '
        Me.lbl_AutoVanDeZaak.AutoSize = True
        Me.lbl_AutoVanDeZaak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_AutoVanDeZaak.Location = New System.Drawing.Point(362, 61)
        Me.lbl_AutoVanDeZaak.Name = "lbl_AutoVanDeZaak"
        Me.lbl_AutoVanDeZaak.Size = New System.Drawing.Size(289, 13)
        Me.lbl_AutoVanDeZaak.TabIndex = 7
        Me.lbl_AutoVanDeZaak.Text = "Wel een auto van de zaak maar geen bijtelling. De reden is:"
        '
        'chk_Wajong
        '
        Me.chk_Wajong.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Wajong.Location = New System.Drawing.Point(24, 182)
        Me.chk_Wajong.Name = "chk_Wajong"
        Me.chk_Wajong.Size = New System.Drawing.Size(313, 17)
        Me.chk_Wajong.TabIndex = 5
        Me.chk_Wajong.Text = "In loon begrepen = Wajong uitkering"
        Me.chk_Wajong.UseVisualStyleBackColor = True
        '
        'chk_AowAlleenstaandeOuder
        '
        Me.chk_AowAlleenstaandeOuder.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_AowAlleenstaandeOuder.Location = New System.Drawing.Point(24, 159)
        Me.chk_AowAlleenstaandeOuder.Name = "chk_AowAlleenstaandeOuder"
        Me.chk_AowAlleenstaandeOuder.Size = New System.Drawing.Size(313, 17)
        Me.chk_AowAlleenstaandeOuder.TabIndex = 4
        Me.chk_AowAlleenstaandeOuder.Text = "In loon begrepen = Aow alleenstaande (ouder)"
        Me.chk_AowAlleenstaandeOuder.UseVisualStyleBackColor = True
        '
        'chk_PersoneelsLening
        '
        Me.chk_PersoneelsLening.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_PersoneelsLening.Location = New System.Drawing.Point(24, 136)
        Me.chk_PersoneelsLening.Name = "chk_PersoneelsLening"
        Me.chk_PersoneelsLening.Size = New System.Drawing.Size(313, 17)
        Me.chk_PersoneelsLening.TabIndex = 3
        Me.chk_PersoneelsLening.Text = "Personeelslening waarvan rente niet tot loon gerekend"
        Me.chk_PersoneelsLening.UseVisualStyleBackColor = True
        '
        'chk_CarpoolOud
        '
        Me.chk_CarpoolOud.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_CarpoolOud.Location = New System.Drawing.Point(24, 113)
        Me.chk_CarpoolOud.Name = "chk_CarpoolOud"
        Me.chk_CarpoolOud.Size = New System.Drawing.Size(313, 17)
        Me.chk_CarpoolOud.TabIndex = 2
        Me.chk_CarpoolOud.Text = "Oude carpoolregeling toegepast"
        Me.chk_CarpoolOud.UseVisualStyleBackColor = True
        '
        'chk_VervoerWerkGever
        '
        Me.chk_VervoerWerkGever.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_VervoerWerkGever.Location = New System.Drawing.Point(24, 90)
        Me.chk_VervoerWerkGever.Name = "chk_VervoerWerkGever"
        Me.chk_VervoerWerkGever.Size = New System.Drawing.Size(313, 17)
        Me.chk_VervoerWerkGever.TabIndex = 1
        Me.chk_VervoerWerkGever.Text = "Vervoer vanwege de werkgever"
        Me.chk_VervoerWerkGever.UseVisualStyleBackColor = True
        '
        'lbl_InkomensCode
        '
        Me.lbl_InkomensCode.AutoSize = True
        Me.lbl_InkomensCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_InkomensCode.Location = New System.Drawing.Point(26, 61)
        Me.lbl_InkomensCode.Name = "lbl_InkomensCode"
        Me.lbl_InkomensCode.Size = New System.Drawing.Size(77, 13)
        Me.lbl_InkomensCode.TabIndex = 1
        Me.lbl_InkomensCode.Text = "Inkomenscode"
        '
        'lbl_FiscaleVragen
        '
        Me.lbl_FiscaleVragen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FiscaleVragen.Location = New System.Drawing.Point(26, 24)
        Me.lbl_FiscaleVragen.Name = "lbl_FiscaleVragen"
        Me.lbl_FiscaleVragen.Size = New System.Drawing.Size(615, 26)
        Me.lbl_FiscaleVragen.TabIndex = 0
        Me.lbl_FiscaleVragen.Text = "Deze vragen dienen uitsluitend de loonaangifte en hebben geen directe invloed op d" & _
            "e berekeningen."
        '
        'tpg_Subsidie
        '
        Me.tpg_Subsidie.Controls.Add(Me.chkLkvHerplaatsAgh)
        Me.tpg_Subsidie.Controls.Add(Me.chkLkvBanenafspraak)
        Me.tpg_Subsidie.Controls.Add(Me.chkLkvGehandicapt)
        Me.tpg_Subsidie.Controls.Add(Me.chkLkvOuderen)
        Me.tpg_Subsidie.Location = New System.Drawing.Point(4, 22)
        Me.tpg_Subsidie.Name = "tpg_Subsidie"
        Me.tpg_Subsidie.Size = New System.Drawing.Size(727, 431)
        Me.tpg_Subsidie.TabIndex = 9
        Me.tpg_Subsidie.Text = "Subsidies"
        '
        'chkLkvHerplaatsAgh
        '
        Me.chkLkvHerplaatsAgh.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLkvHerplaatsAgh.Location = New System.Drawing.Point(40, 132)
        Me.chkLkvHerplaatsAgh.Name = "chkLkvHerplaatsAgh"
        Me.chkLkvHerplaatsAgh.Size = New System.Drawing.Size(381, 19)
        Me.chkLkvHerplaatsAgh.TabIndex = 3
        Me.chkLkvHerplaatsAgh.Text = "Loonkostenvoordeel herplaatsen arbeidsgehandicapte werknemer"
        Me.chkLkvHerplaatsAgh.UseVisualStyleBackColor = True
        '
        'chkLkvBanenafspraak
        '
        Me.chkLkvBanenafspraak.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLkvBanenafspraak.Location = New System.Drawing.Point(40, 107)
        Me.chkLkvBanenafspraak.Name = "chkLkvBanenafspraak"
        Me.chkLkvBanenafspraak.Size = New System.Drawing.Size(381, 19)
        Me.chkLkvBanenafspraak.TabIndex = 2
        Me.chkLkvBanenafspraak.Text = "Loonkostenvoordeel doelgroep banenafspraak en scholingsbelemmerden"
        Me.chkLkvBanenafspraak.UseVisualStyleBackColor = True
        '
        'chkLkvGehandicapt
        '
        Me.chkLkvGehandicapt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLkvGehandicapt.Location = New System.Drawing.Point(40, 82)
        Me.chkLkvGehandicapt.Name = "chkLkvGehandicapt"
        Me.chkLkvGehandicapt.Size = New System.Drawing.Size(381, 19)
        Me.chkLkvGehandicapt.TabIndex = 1
        Me.chkLkvGehandicapt.Text = "Loonkostenvoordeel arbeidsgehandicapte werknemer"
        Me.chkLkvGehandicapt.UseVisualStyleBackColor = True
        '
        'chkLkvOuderen
        '
        Me.chkLkvOuderen.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLkvOuderen.Location = New System.Drawing.Point(40, 57)
        Me.chkLkvOuderen.Name = "chkLkvOuderen"
        Me.chkLkvOuderen.Size = New System.Drawing.Size(381, 19)
        Me.chkLkvOuderen.TabIndex = 0
        Me.chkLkvOuderen.Text = "Loonkostenvoordeel oudere werknemer"
        Me.chkLkvOuderen.UseVisualStyleBackColor = True
        '
        'tpg_Instelling
        '
        Me.tpg_Instelling.Controls.Add(Me.lbl_NietMeenemenOlp)
        Me.tpg_Instelling.Controls.Add(Me.cbo_NietMeenemenOlp)
        Me.tpg_Instelling.Controls.Add(Me.GrpWW)
        Me.tpg_Instelling.Controls.Add(Me.Grp_Less)
        Me.tpg_Instelling.Controls.Add(Me.chk_WnOverslaan)
        Me.tpg_Instelling.Controls.Add(Me.tbc_Instelling)
        Me.tpg_Instelling.Location = New System.Drawing.Point(4, 22)
        Me.tpg_Instelling.Name = "tpg_Instelling"
        Me.tpg_Instelling.Size = New System.Drawing.Size(727, 431)
        Me.tpg_Instelling.TabIndex = 5
        Me.tpg_Instelling.Text = "Instelling"
        '
        'lbl_NietMeenemenOlp
        '
        Me.lbl_NietMeenemenOlp.AutoSize = True
        Me.lbl_NietMeenemenOlp.Location = New System.Drawing.Point(296, 381)
        Me.lbl_NietMeenemenOlp.Name = "lbl_NietMeenemenOlp"
        Me.lbl_NietMeenemenOlp.Size = New System.Drawing.Size(175, 13)
        Me.lbl_NietMeenemenOlp.TabIndex = 86
        Me.lbl_NietMeenemenOlp.Text = "Uitzonderen Pensioenaangifte/OLP"
        '
        'cbo_NietMeenemenOlp
        '
        Me.cbo_NietMeenemenOlp.DropDownWidth = 231
        Me.cbo_NietMeenemenOlp.FormattingEnabled = True
        Me.cbo_NietMeenemenOlp.Location = New System.Drawing.Point(486, 378)
        Me.cbo_NietMeenemenOlp.Name = "cbo_NietMeenemenOlp"
        Me.cbo_NietMeenemenOlp.Size = New System.Drawing.Size(64, 21)
        Me.cbo_NietMeenemenOlp.TabIndex = 85
        '
        'GrpWW
        '
        Me.GrpWW.Controls.Add(Me.BtnMail)
        Me.GrpWW.Controls.Add(Me.txtWwPdfSpec)
        Me.GrpWW.Location = New System.Drawing.Point(569, 331)
        Me.GrpWW.Name = "GrpWW"
        Me.GrpWW.Size = New System.Drawing.Size(146, 89)
        Me.GrpWW.TabIndex = 34
        Me.GrpWW.TabStop = False
        Me.GrpWW.Text = "Wachtwoord Salspec pdf"
        '
        'BtnMail
        '
        Me.BtnMail.Location = New System.Drawing.Point(6, 56)
        Me.BtnMail.Name = "BtnMail"
        Me.BtnMail.Size = New System.Drawing.Size(134, 23)
        Me.BtnMail.TabIndex = 34
        Me.BtnMail.Text = "E-mail wachtwoord"
        Me.BtnMail.UseVisualStyleBackColor = True
        '
        'txtWwPdfSpec
        '
        Me.txtWwPdfSpec.Location = New System.Drawing.Point(6, 30)
        Me.txtWwPdfSpec.Name = "txtWwPdfSpec"
        Me.txtWwPdfSpec.Size = New System.Drawing.Size(134, 20)
        Me.txtWwPdfSpec.TabIndex = 6
        '
        'Grp_Less
        '
        Me.Grp_Less.Controls.Add(Me.btn_LessDelete)
        Me.Grp_Less.Controls.Add(Me.lbl_LessUpdate)
        Me.Grp_Less.Controls.Add(Me.lbl_LessWg)
        Me.Grp_Less.Controls.Add(Me.Opt_EssUitgezonderd)
        Me.Grp_Less.Controls.Add(Me.Opt_EssActief)
        Me.Grp_Less.Controls.Add(Me.lbl_Ess)
        Me.Grp_Less.Controls.Add(Me.opt_EssGeen)
        Me.Grp_Less.Controls.Add(Me.btn_UpdateLess)
        Me.Grp_Less.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grp_Less.Location = New System.Drawing.Point(569, 18)
        Me.Grp_Less.Name = "Grp_Less"
        Me.Grp_Less.Size = New System.Drawing.Size(146, 294)
        Me.Grp_Less.TabIndex = 3
        Me.Grp_Less.TabStop = False
        Me.Grp_Less.Text = "Employee Self Service"
        '
        'btn_LessDelete
        '
        Me.btn_LessDelete.Location = New System.Drawing.Point(31, 252)
        Me.btn_LessDelete.Name = "btn_LessDelete"
        Me.btn_LessDelete.Size = New System.Drawing.Size(95, 23)
        Me.btn_LessDelete.TabIndex = 22
        Me.btn_LessDelete.Text = "Verwijder"
        Me.btn_LessDelete.UseVisualStyleBackColor = True
        '
        'lbl_LessUpdate
        '
        Me.lbl_LessUpdate.AutoSize = True
        Me.lbl_LessUpdate.Location = New System.Drawing.Point(20, 204)
        Me.lbl_LessUpdate.Name = "lbl_LessUpdate"
        Me.lbl_LessUpdate.Size = New System.Drawing.Size(106, 13)
        Me.lbl_LessUpdate.TabIndex = 21
        Me.lbl_LessUpdate.Text = "Bij wijziging naam oid"
        '
        'lbl_LessWg
        '
        Me.lbl_LessWg.AutoSize = True
        Me.lbl_LessWg.Location = New System.Drawing.Point(20, 39)
        Me.lbl_LessWg.Name = "lbl_LessWg"
        Me.lbl_LessWg.Size = New System.Drawing.Size(42, 13)
        Me.lbl_LessWg.TabIndex = 20
        Me.lbl_LessWg.Text = "in code"
        '
        'Opt_EssUitgezonderd
        '
        Me.Opt_EssUitgezonderd.AutoCheck = False
        Me.Opt_EssUitgezonderd.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Opt_EssUitgezonderd.Location = New System.Drawing.Point(18, 143)
        Me.Opt_EssUitgezonderd.Name = "Opt_EssUitgezonderd"
        Me.Opt_EssUitgezonderd.Size = New System.Drawing.Size(112, 17)
        Me.Opt_EssUitgezonderd.TabIndex = 19
        Me.Opt_EssUitgezonderd.TabStop = True
        Me.Opt_EssUitgezonderd.Text = "Uitgezonderd"
        Me.Opt_EssUitgezonderd.UseVisualStyleBackColor = True
        '
        'Opt_EssActief
        '
        Me.Opt_EssActief.AutoCheck = False
        Me.Opt_EssActief.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Opt_EssActief.Location = New System.Drawing.Point(18, 121)
        Me.Opt_EssActief.Name = "Opt_EssActief"
        Me.Opt_EssActief.Size = New System.Drawing.Size(112, 17)
        Me.Opt_EssActief.TabIndex = 18
        Me.Opt_EssActief.TabStop = True
        Me.Opt_EssActief.Text = "Actief"
        Me.Opt_EssActief.UseVisualStyleBackColor = True
        '
        'lbl_Ess
        '
        Me.lbl_Ess.AutoSize = True
        Me.lbl_Ess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Ess.Location = New System.Drawing.Point(20, 78)
        Me.lbl_Ess.Name = "lbl_Ess"
        Me.lbl_Ess.Size = New System.Drawing.Size(111, 13)
        Me.lbl_Ess.TabIndex = 17
        Me.lbl_Ess.Text = "Status Werknemer"
        '
        'opt_EssGeen
        '
        Me.opt_EssGeen.AutoCheck = False
        Me.opt_EssGeen.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.opt_EssGeen.Location = New System.Drawing.Point(18, 99)
        Me.opt_EssGeen.Name = "opt_EssGeen"
        Me.opt_EssGeen.Size = New System.Drawing.Size(112, 17)
        Me.opt_EssGeen.TabIndex = 16
        Me.opt_EssGeen.TabStop = True
        Me.opt_EssGeen.Text = "Geen"
        Me.opt_EssGeen.UseVisualStyleBackColor = True
        '
        'btn_UpdateLess
        '
        Me.btn_UpdateLess.Location = New System.Drawing.Point(31, 223)
        Me.btn_UpdateLess.Name = "btn_UpdateLess"
        Me.btn_UpdateLess.Size = New System.Drawing.Size(95, 23)
        Me.btn_UpdateLess.TabIndex = 15
        Me.btn_UpdateLess.Text = "Update ESS"
        Me.btn_UpdateLess.UseVisualStyleBackColor = True
        '
        'chk_WnOverslaan
        '
        Me.chk_WnOverslaan.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_WnOverslaan.Location = New System.Drawing.Point(22, 378)
        Me.chk_WnOverslaan.Name = "chk_WnOverslaan"
        Me.chk_WnOverslaan.Size = New System.Drawing.Size(207, 17)
        Me.chk_WnOverslaan.TabIndex = 2
        Me.chk_WnOverslaan.Text = "Deze wn overslaan bij serieverwerking"
        Me.chk_WnOverslaan.UseVisualStyleBackColor = True
        '
        'tbc_Instelling
        '
        Me.tbc_Instelling.Controls.Add(Me.tpg_WerknemersVerzekeringen)
        Me.tbc_Instelling.Controls.Add(Me.tpg_PensioenAchtigen)
        Me.tbc_Instelling.Controls.Add(Me.tpg_SocialeFondsen)
        Me.tbc_Instelling.ItemSize = New System.Drawing.Size(181, 18)
        Me.tbc_Instelling.Location = New System.Drawing.Point(3, 18)
        Me.tbc_Instelling.Name = "tbc_Instelling"
        Me.tbc_Instelling.SelectedIndex = 0
        Me.tbc_Instelling.Size = New System.Drawing.Size(547, 337)
        Me.tbc_Instelling.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tbc_Instelling.TabIndex = 0
        '
        'tpg_WerknemersVerzekeringen
        '
        Me.tpg_WerknemersVerzekeringen.Controls.Add(Me.chk_ZwVerzekerd)
        Me.tpg_WerknemersVerzekeringen.Controls.Add(Me.grb_VerzekeringenToepassen)
        Me.tpg_WerknemersVerzekeringen.Controls.Add(Me.grb_VerzekeringWnDeel)
        Me.tpg_WerknemersVerzekeringen.Location = New System.Drawing.Point(4, 22)
        Me.tpg_WerknemersVerzekeringen.Name = "tpg_WerknemersVerzekeringen"
        Me.tpg_WerknemersVerzekeringen.Padding = New System.Windows.Forms.Padding(3)
        Me.tpg_WerknemersVerzekeringen.Size = New System.Drawing.Size(539, 311)
        Me.tpg_WerknemersVerzekeringen.TabIndex = 1
        Me.tpg_WerknemersVerzekeringen.Text = "Werknemersverz"
        '
        'chk_ZwVerzekerd
        '
        Me.chk_ZwVerzekerd.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ZwVerzekerd.Location = New System.Drawing.Point(42, 285)
        Me.chk_ZwVerzekerd.Name = "chk_ZwVerzekerd"
        Me.chk_ZwVerzekerd.Size = New System.Drawing.Size(180, 17)
        Me.chk_ZwVerzekerd.TabIndex = 3
        Me.chk_ZwVerzekerd.Text = "Verzekerd voor ZW"
        Me.chk_ZwVerzekerd.UseVisualStyleBackColor = True
        '
        'grb_VerzekeringenToepassen
        '
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen20)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen19)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen18)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen17)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen16)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen15)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen14)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen13)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen12)
        Me.grb_VerzekeringenToepassen.Controls.Add(Me.chk_VerzekeringToepassen11)
        Me.grb_VerzekeringenToepassen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grb_VerzekeringenToepassen.Location = New System.Drawing.Point(23, 18)
        Me.grb_VerzekeringenToepassen.Name = "grb_VerzekeringenToepassen"
        Me.grb_VerzekeringenToepassen.Size = New System.Drawing.Size(228, 261)
        Me.grb_VerzekeringenToepassen.TabIndex = 1
        Me.grb_VerzekeringenToepassen.TabStop = False
        Me.grb_VerzekeringenToepassen.Text = "Toepassen j/n"
        '
        'chk_VerzekeringToepassen20
        '
        Me.chk_VerzekeringToepassen20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_VerzekeringToepassen20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_VerzekeringToepassen20.Location = New System.Drawing.Point(19, 229)
        Me.chk_VerzekeringToepassen20.Name = "chk_VerzekeringToepassen20"
        Me.chk_VerzekeringToepassen20.Size = New System.Drawing.Size(180, 17)
        Me.chk_VerzekeringToepassen20.TabIndex = 9
        Me.chk_VerzekeringToepassen20.Text = "Check1"
        Me.chk_VerzekeringToepassen20.UseVisualStyleBackColor = True
        '
        'chk_VerzekeringToepassen19
        '
        Me.chk_VerzekeringToepassen19.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_VerzekeringToepassen19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_VerzekeringToepassen19.Location = New System.Drawing.Point(19, 206)
        Me.chk_VerzekeringToepassen19.Name = "chk_VerzekeringToepassen19"
        Me.chk_VerzekeringToepassen19.Size = New System.Drawing.Size(180, 17)
        Me.chk_VerzekeringToepassen19.TabIndex = 8
        Me.chk_VerzekeringToepassen19.Text = "Check1"
        Me.chk_VerzekeringToepassen19.UseVisualStyleBackColor = True
        '
        'chk_VerzekeringToepassen18
        '
        Me.chk_VerzekeringToepassen18.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_VerzekeringToepassen18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_VerzekeringToepassen18.Location = New System.Drawing.Point(19, 183)
        Me.chk_VerzekeringToepassen18.Name = "chk_VerzekeringToepassen18"
        Me.chk_VerzekeringToepassen18.Size = New System.Drawing.Size(180, 17)
    End Sub

End Class
