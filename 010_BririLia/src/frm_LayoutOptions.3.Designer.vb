Partial Class frm_LayoutOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        '
        'chk_KopRegelFontItalic
        '
        Me.chk_KopRegelFontItalic.Name = "chk_KopRegelFontItalic"
        Me.chk_KopRegelFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_KopRegelFontItalic.TabIndex = 17
        Me.chk_KopRegelFontItalic.UseVisualStyleBackColor = True
        '
        'chk_KopRegelFontBold
        '
        Me.chk_KopRegelFontBold.AutoSize = True
        Me.chk_KopRegelFontBold.Enabled = False
        Me.chk_KopRegelFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_KopRegelFontBold.Name = "chk_KopRegelFontBold"
        Me.chk_KopRegelFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_KopRegelFontBold.TabIndex = 16
        Me.chk_KopRegelFontBold.UseVisualStyleBackColor = True
        '
        'cmd_KopRegelSetFont
        '
        Me.cmd_KopRegelSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_KopRegelSetFont.Name = "cmd_KopRegelSetFont"
        Me.cmd_KopRegelSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_KopRegelSetFont.TabIndex = 15
        Me.cmd_KopRegelSetFont.Text = "X"
        Me.cmd_KopRegelSetFont.UseVisualStyleBackColor = True
        '
        'txt_KopRegelFontSize
        '
        Me.txt_KopRegelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_KopRegelFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KopRegelFontSize.Enabled = False
        Me.txt_KopRegelFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_KopRegelFontSize.Name = "txt_KopRegelFontSize"
        Me.txt_KopRegelFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_KopRegelFontSize.TabIndex = 14
        '
        'txt_KopRegelFontName
        '
        Me.txt_KopRegelFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_KopRegelFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_KopRegelFontName.Enabled = False
        Me.txt_KopRegelFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_KopRegelFontName.Name = "txt_KopRegelFontName"
        Me.txt_KopRegelFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_KopRegelFontName.TabIndex = 13
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(334, 93)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(143, 13)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Geldt ook voor cumulatieven"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(334, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(143, 13)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "Geldt ook voor cumulatieven"
        '
        'lgs_BasisKolom2Breedte
        '
        Me.lgs_BasisKolom2Breedte.AantalDecimalen = 0
        Me.lgs_BasisKolom2Breedte.AllowMinSign = False
        Me.lgs_BasisKolom2Breedte.AutoFill = False
        Me.lgs_BasisKolom2Breedte.Currency = False
        Me.lgs_BasisKolom2Breedte.Location = New System.Drawing.Point(268, 90)
        Me.lgs_BasisKolom2Breedte.MaxLength = 3
        Me.lgs_BasisKolom2Breedte.Name = "lgs_BasisKolom2Breedte"
        Me.lgs_BasisKolom2Breedte.Percentage = False
        Me.lgs_BasisKolom2Breedte.SelectAllOnFocus = True
        Me.lgs_BasisKolom2Breedte.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BasisKolom2Breedte.TabIndex = 7
        Me.lgs_BasisKolom2Breedte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BasisKolom2Breedte.VerplichtNegatief = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 93)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(231, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "Breedte van de rechterkolom (kolom gegevens)"
        '
        'lgs_BasisKolom1Breedte
        '
        Me.lgs_BasisKolom1Breedte.AantalDecimalen = 0
        Me.lgs_BasisKolom1Breedte.AllowMinSign = False
        Me.lgs_BasisKolom1Breedte.AutoFill = False
        Me.lgs_BasisKolom1Breedte.Currency = False
        Me.lgs_BasisKolom1Breedte.Location = New System.Drawing.Point(268, 64)
        Me.lgs_BasisKolom1Breedte.MaxLength = 3
        Me.lgs_BasisKolom1Breedte.Name = "lgs_BasisKolom1Breedte"
        Me.lgs_BasisKolom1Breedte.Percentage = False
        Me.lgs_BasisKolom1Breedte.SelectAllOnFocus = True
        Me.lgs_BasisKolom1Breedte.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BasisKolom1Breedte.TabIndex = 5
        Me.lgs_BasisKolom1Breedte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BasisKolom1Breedte.VerplichtNegatief = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 67)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(234, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Breedte van de linkerkolom (kolom omschrijving)"
        '
        'lgs_BasisPosTop
        '
        Me.lgs_BasisPosTop.AantalDecimalen = 0
        Me.lgs_BasisPosTop.AllowMinSign = False
        Me.lgs_BasisPosTop.AutoFill = False
        Me.lgs_BasisPosTop.Currency = False
        Me.lgs_BasisPosTop.Location = New System.Drawing.Point(268, 38)
        Me.lgs_BasisPosTop.MaxLength = 3
        Me.lgs_BasisPosTop.Name = "lgs_BasisPosTop"
        Me.lgs_BasisPosTop.Percentage = False
        Me.lgs_BasisPosTop.SelectAllOnFocus = True
        Me.lgs_BasisPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BasisPosTop.TabIndex = 3
        Me.lgs_BasisPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BasisPosTop.VerplichtNegatief = False
        '
        'lbl_BasisPosTop
        '
        Me.lbl_BasisPosTop.AutoSize = True
        Me.lbl_BasisPosTop.Location = New System.Drawing.Point(15, 41)
        Me.lbl_BasisPosTop.Name = "lbl_BasisPosTop"
        Me.lbl_BasisPosTop.Size = New System.Drawing.Size(179, 13)
        Me.lbl_BasisPosTop.TabIndex = 2
        Me.lbl_BasisPosTop.Text = "Afstand tot bovengrens papier in mm"
        '
        'lgs_BasisPosLeft
        '
        Me.lgs_BasisPosLeft.AantalDecimalen = 0
        Me.lgs_BasisPosLeft.AllowMinSign = False
        Me.lgs_BasisPosLeft.AutoFill = False
        Me.lgs_BasisPosLeft.Currency = False
        Me.lgs_BasisPosLeft.Location = New System.Drawing.Point(268, 12)
        Me.lgs_BasisPosLeft.MaxLength = 3
        Me.lgs_BasisPosLeft.Name = "lgs_BasisPosLeft"
        Me.lgs_BasisPosLeft.Percentage = False
        Me.lgs_BasisPosLeft.SelectAllOnFocus = True
        Me.lgs_BasisPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BasisPosLeft.TabIndex = 1
        Me.lgs_BasisPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BasisPosLeft.VerplichtNegatief = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 15)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(174, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Afstand tot linkergrens papier in mm"
        '
        'tbp_Cumulatieven
        '
        Me.tbp_Cumulatieven.Controls.Add(Me.cmd_CumKopieren)
        Me.tbp_Cumulatieven.Controls.Add(Me.chk_CumEvenlangBasis)
        Me.tbp_Cumulatieven.Controls.Add(Me.chk_CumDirectOnderBasis)
        Me.tbp_Cumulatieven.Controls.Add(Me.lgs_CumKolom2Breedte)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label31)
        Me.tbp_Cumulatieven.Controls.Add(Me.lgs_CumKolom1Breedte)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label32)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label33)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label34)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label21)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label22)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label23)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label24)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label25)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label26)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label27)
        Me.tbp_Cumulatieven.Controls.Add(Me.Label28)
        Me.tbp_Cumulatieven.Controls.Add(Me.GroupBox2)
        Me.tbp_Cumulatieven.Controls.Add(Me.GroupBox1)
        Me.tbp_Cumulatieven.Location = New System.Drawing.Point(4, 22)
        Me.tbp_Cumulatieven.Name = "tbp_Cumulatieven"
        Me.tbp_Cumulatieven.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_Cumulatieven.Size = New System.Drawing.Size(582, 384)
        Me.tbp_Cumulatieven.TabIndex = 4
        Me.tbp_Cumulatieven.Text = "Cumulatieven"
        Me.tbp_Cumulatieven.UseVisualStyleBackColor = True
        '
        'cmd_CumKopieren
        '
        Me.cmd_CumKopieren.Location = New System.Drawing.Point(390, 12)
        Me.cmd_CumKopieren.Name = "cmd_CumKopieren"
        Me.cmd_CumKopieren.Size = New System.Drawing.Size(86, 34)
        Me.cmd_CumKopieren.TabIndex = 38
        Me.cmd_CumKopieren.Text = "&kopieren van basisgegevens"
        Me.cmd_CumKopieren.UseVisualStyleBackColor = True
        '
        'chk_CumEvenlangBasis
        '
        Me.chk_CumEvenlangBasis.AutoSize = True
        Me.chk_CumEvenlangBasis.Location = New System.Drawing.Point(313, 41)
        Me.chk_CumEvenlangBasis.Name = "chk_CumEvenlangBasis"
        Me.chk_CumEvenlangBasis.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumEvenlangBasis.TabIndex = 37
        Me.chk_CumEvenlangBasis.UseVisualStyleBackColor = True
        '
        'chk_CumDirectOnderBasis
        '
        Me.chk_CumDirectOnderBasis.AutoSize = True
        Me.chk_CumDirectOnderBasis.Location = New System.Drawing.Point(313, 15)
        Me.chk_CumDirectOnderBasis.Name = "chk_CumDirectOnderBasis"
        Me.chk_CumDirectOnderBasis.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumDirectOnderBasis.TabIndex = 36
        Me.chk_CumDirectOnderBasis.UseVisualStyleBackColor = True
        '
        'lgs_CumKolom2Breedte
        '
        Me.lgs_CumKolom2Breedte.AantalDecimalen = 0
        Me.lgs_CumKolom2Breedte.AllowMinSign = False
        Me.lgs_CumKolom2Breedte.AutoFill = False
        Me.lgs_CumKolom2Breedte.Currency = False
        Me.lgs_CumKolom2Breedte.Location = New System.Drawing.Point(268, 90)
        Me.lgs_CumKolom2Breedte.MaxLength = 3
        Me.lgs_CumKolom2Breedte.Name = "lgs_CumKolom2Breedte"
        Me.lgs_CumKolom2Breedte.Percentage = False
        Me.lgs_CumKolom2Breedte.SelectAllOnFocus = True
        Me.lgs_CumKolom2Breedte.Size = New System.Drawing.Size(60, 20)
        Me.lgs_CumKolom2Breedte.TabIndex = 35
        Me.lgs_CumKolom2Breedte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_CumKolom2Breedte.VerplichtNegatief = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(15, 93)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(179, 13)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "Afstand tot bovengrens papier in mm"
        '
        'lgs_CumKolom1Breedte
        '
        Me.lgs_CumKolom1Breedte.AantalDecimalen = 0
        Me.lgs_CumKolom1Breedte.AllowMinSign = False
        Me.lgs_CumKolom1Breedte.AutoFill = False
        Me.lgs_CumKolom1Breedte.Currency = False
        Me.lgs_CumKolom1Breedte.Location = New System.Drawing.Point(268, 64)
        Me.lgs_CumKolom1Breedte.MaxLength = 3
        Me.lgs_CumKolom1Breedte.Name = "lgs_CumKolom1Breedte"
        Me.lgs_CumKolom1Breedte.Percentage = False
        Me.lgs_CumKolom1Breedte.SelectAllOnFocus = True
        Me.lgs_CumKolom1Breedte.Size = New System.Drawing.Size(60, 20)
        Me.lgs_CumKolom1Breedte.TabIndex = 33
        Me.lgs_CumKolom1Breedte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_CumKolom1Breedte.VerplichtNegatief = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(15, 67)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(174, 13)
        Me.Label32.TabIndex = 32
        Me.Label32.Text = "Afstand tot linkergrens papier in mm"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(15, 41)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(242, 13)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "Het blok Basis en Cumulatieven even lang maken"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(15, 15)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(250, 13)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Dit blok direct onder het blok Basisgegevens zetten"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(15, 316)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(82, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Kleur van de lijn"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 294)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(163, 13)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "Kader cq blokje om de gegevens"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 272)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(127, 13)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Kleur van de achtergrond"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 248)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(98, 13)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Kleur van de letters"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(15, 226)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(40, 13)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "Schuin"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(15, 210)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(23, 13)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Vet"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(15, 189)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(42, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "Grootte"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(15, 166)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(54, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Lettertype"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmd_CumGegevensKaderLineColor)
        Me.GroupBox2.Controls.Add(Me.chk_CumGegevensKader)
        Me.GroupBox2.Controls.Add(Me.cmd_CumGegevensBackColor)
        Me.GroupBox2.Controls.Add(Me.cmd_CumGegevensFontColor)
        Me.GroupBox2.Controls.Add(Me.chk_CumGegevensFontItalic)
        Me.GroupBox2.Controls.Add(Me.chk_CumGegevensFontBold)
        Me.GroupBox2.Controls.Add(Me.cmd_CumGegevensSetFont)
        Me.GroupBox2.Controls.Add(Me.txt_CumGegevensFontSize)
        Me.GroupBox2.Controls.Add(Me.txt_CumGegevensFontName)
        Me.GroupBox2.Location = New System.Drawing.Point(386, 145)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Gegevens"
        '
        'cmd_CumGegevensKaderLineColor
        '
        Me.cmd_CumGegevensKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumGegevensKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_CumGegevensKaderLineColor.Name = "cmd_CumGegevensKaderLineColor"
        Me.cmd_CumGegevensKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumGegevensKaderLineColor.TabIndex = 25
        Me.cmd_CumGegevensKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_CumGegevensKader
        '
        Me.chk_CumGegevensKader.AutoSize = True
        Me.chk_CumGegevensKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_CumGegevensKader.Name = "chk_CumGegevensKader"
        Me.chk_CumGegevensKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumGegevensKader.TabIndex = 24
        Me.chk_CumGegevensKader.UseVisualStyleBackColor = True
        '
        'cmd_CumGegevensBackColor
        '
        Me.cmd_CumGegevensBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumGegevensBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_CumGegevensBackColor.Name = "cmd_CumGegevensBackColor"
        Me.cmd_CumGegevensBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumGegevensBackColor.TabIndex = 23
        Me.cmd_CumGegevensBackColor.UseVisualStyleBackColor = True
        '
        'cmd_CumGegevensFontColor
        '
        Me.cmd_CumGegevensFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumGegevensFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_CumGegevensFontColor.Name = "cmd_CumGegevensFontColor"
        Me.cmd_CumGegevensFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumGegevensFontColor.TabIndex = 22
        Me.cmd_CumGegevensFontColor.UseVisualStyleBackColor = True
        '
        'chk_CumGegevensFontItalic
        '
        Me.chk_CumGegevensFontItalic.AutoSize = True
        Me.chk_CumGegevensFontItalic.Enabled = False
        Me.chk_CumGegevensFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_CumGegevensFontItalic.Name = "chk_CumGegevensFontItalic"
        Me.chk_CumGegevensFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumGegevensFontItalic.TabIndex = 17
        Me.chk_CumGegevensFontItalic.UseVisualStyleBackColor = True
        '
        'chk_CumGegevensFontBold
        '
        Me.chk_CumGegevensFontBold.AutoSize = True
        Me.chk_CumGegevensFontBold.Enabled = False
        Me.chk_CumGegevensFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_CumGegevensFontBold.Name = "chk_CumGegevensFontBold"
        Me.chk_CumGegevensFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumGegevensFontBold.TabIndex = 16
        Me.chk_CumGegevensFontBold.UseVisualStyleBackColor = True
        '
        'cmd_CumGegevensSetFont
        '
        Me.cmd_CumGegevensSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_CumGegevensSetFont.Name = "cmd_CumGegevensSetFont"
        Me.cmd_CumGegevensSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_CumGegevensSetFont.TabIndex = 15
        Me.cmd_CumGegevensSetFont.Text = "X"
        Me.cmd_CumGegevensSetFont.UseVisualStyleBackColor = True
        '
        'txt_CumGegevensFontSize
        '
        Me.txt_CumGegevensFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_CumGegevensFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CumGegevensFontSize.Enabled = False
        Me.txt_CumGegevensFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_CumGegevensFontSize.Name = "txt_CumGegevensFontSize"
        Me.txt_CumGegevensFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_CumGegevensFontSize.TabIndex = 14
        '
        'txt_CumGegevensFontName
        '
        Me.txt_CumGegevensFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_CumGegevensFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CumGegevensFontName.Enabled = False
        Me.txt_CumGegevensFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_CumGegevensFontName.Name = "txt_CumGegevensFontName"
        Me.txt_CumGegevensFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_CumGegevensFontName.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmd_CumKopregelKaderLineColor)
        Me.GroupBox1.Controls.Add(Me.chk_CumKopregelKader)
        Me.GroupBox1.Controls.Add(Me.cmd_CumKopregelBackColor)
        Me.GroupBox1.Controls.Add(Me.cmd_CumKopregelFontColor)
        Me.GroupBox1.Controls.Add(Me.chk_CumKopregelFontItalic)
        Me.GroupBox1.Controls.Add(Me.chk_CumKopregelFontBold)
        Me.GroupBox1.Controls.Add(Me.cmd_CumKopregelSetFont)
        Me.GroupBox1.Controls.Add(Me.txt_CumKopregelFontSize)
        Me.GroupBox1.Controls.Add(Me.txt_CumKopregelFontName)
        Me.GroupBox1.Location = New System.Drawing.Point(209, 145)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kopregel"
        '
        'cmd_CumKopregelKaderLineColor
        '
        Me.cmd_CumKopregelKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumKopregelKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_CumKopregelKaderLineColor.Name = "cmd_CumKopregelKaderLineColor"
        Me.cmd_CumKopregelKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumKopregelKaderLineColor.TabIndex = 25
        Me.cmd_CumKopregelKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_CumKopregelKader
        '
        Me.chk_CumKopregelKader.AutoSize = True
        Me.chk_CumKopregelKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_CumKopregelKader.Name = "chk_CumKopregelKader"
        Me.chk_CumKopregelKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumKopregelKader.TabIndex = 24
        Me.chk_CumKopregelKader.UseVisualStyleBackColor = True
        '
        'cmd_CumKopregelBackColor
        '
        Me.cmd_CumKopregelBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumKopregelBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_CumKopregelBackColor.Name = "cmd_CumKopregelBackColor"
        Me.cmd_CumKopregelBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumKopregelBackColor.TabIndex = 23
        Me.cmd_CumKopregelBackColor.UseVisualStyleBackColor = True
        '
        'cmd_CumKopregelFontColor
        '
        Me.cmd_CumKopregelFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_CumKopregelFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_CumKopregelFontColor.Name = "cmd_CumKopregelFontColor"
        Me.cmd_CumKopregelFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_CumKopregelFontColor.TabIndex = 22
        Me.cmd_CumKopregelFontColor.UseVisualStyleBackColor = True
        '
        'chk_CumKopregelFontItalic
        '
        Me.chk_CumKopregelFontItalic.AutoSize = True
        Me.chk_CumKopregelFontItalic.Enabled = False
        Me.chk_CumKopregelFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_CumKopregelFontItalic.Name = "chk_CumKopregelFontItalic"
        Me.chk_CumKopregelFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumKopregelFontItalic.TabIndex = 17
        Me.chk_CumKopregelFontItalic.UseVisualStyleBackColor = True
        '
        'chk_CumKopregelFontBold
        '
        Me.chk_CumKopregelFontBold.AutoSize = True
        Me.chk_CumKopregelFontBold.Enabled = False
        Me.chk_CumKopregelFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_CumKopregelFontBold.Name = "chk_CumKopregelFontBold"
        Me.chk_CumKopregelFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_CumKopregelFontBold.TabIndex = 16
        Me.chk_CumKopregelFontBold.UseVisualStyleBackColor = True
        '
        'cmd_CumKopregelSetFont
        '
        Me.cmd_CumKopregelSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_CumKopregelSetFont.Name = "cmd_CumKopregelSetFont"
        Me.cmd_CumKopregelSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_CumKopregelSetFont.TabIndex = 15
        Me.cmd_CumKopregelSetFont.Text = "X"
        Me.cmd_CumKopregelSetFont.UseVisualStyleBackColor = True
        '
        'txt_CumKopregelFontSize
        '
        Me.txt_CumKopregelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_CumKopregelFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CumKopregelFontSize.Enabled = False
        Me.txt_CumKopregelFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_CumKopregelFontSize.Name = "txt_CumKopregelFontSize"
        Me.txt_CumKopregelFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_CumKopregelFontSize.TabIndex = 14
        '
        'txt_CumKopregelFontName
        '
        Me.txt_CumKopregelFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_CumKopregelFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_CumKopregelFontName.Enabled = False
        Me.txt_CumKopregelFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_CumKopregelFontName.Name = "txt_CumKopregelFontName"
        Me.txt_CumKopregelFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_CumKopregelFontName.TabIndex = 13
        '
        'tbp_BrutoNetto
        '
        Me.tbp_BrutoNetto.Controls.Add(Me.Label53)
        Me.tbp_BrutoNetto.Controls.Add(Me.cmd_BrutoNettoKopieren)
        Me.tbp_BrutoNetto.Controls.Add(Me.lgs_BrutoNettoPosTop)
        Me.tbp_BrutoNetto.Controls.Add(Me.lgs_BrutoNettoPosLeft)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label35)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label36)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label37)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label38)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label39)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label40)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label41)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label42)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label43)
        Me.tbp_BrutoNetto.Controls.Add(Me.Label44)
        Me.tbp_BrutoNetto.Controls.Add(Me.GroupBox3)
        Me.tbp_BrutoNetto.Controls.Add(Me.GroupBox4)
        Me.tbp_BrutoNetto.Location = New System.Drawing.Point(4, 22)
        Me.tbp_BrutoNetto.Name = "tbp_BrutoNetto"
        Me.tbp_BrutoNetto.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_BrutoNetto.Size = New System.Drawing.Size(582, 384)
        Me.tbp_BrutoNetto.TabIndex = 5
        Me.tbp_BrutoNetto.Text = "Bruto-Netto"
        Me.tbp_BrutoNetto.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(15, 340)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(194, 13)
        Me.Label53.TabIndex = 58
        Me.Label53.Text = "Kleur van de rechterkolom (Bruto-Netto)"
        '
        'cmd_BrutoNettoKopieren
        '
        Me.cmd_BrutoNettoKopieren.Location = New System.Drawing.Point(390, 12)
        Me.cmd_BrutoNettoKopieren.Name = "cmd_BrutoNettoKopieren"
        Me.cmd_BrutoNettoKopieren.Size = New System.Drawing.Size(86, 34)
        Me.cmd_BrutoNettoKopieren.TabIndex = 57
        Me.cmd_BrutoNettoKopieren.Text = "&kopieren van basisgegevens"
        Me.cmd_BrutoNettoKopieren.UseVisualStyleBackColor = True
        '
        'lgs_BrutoNettoPosTop
        '
        Me.lgs_BrutoNettoPosTop.AantalDecimalen = 0
        Me.lgs_BrutoNettoPosTop.AllowMinSign = False
        Me.lgs_BrutoNettoPosTop.AutoFill = False
        Me.lgs_BrutoNettoPosTop.Currency = False
        Me.lgs_BrutoNettoPosTop.Location = New System.Drawing.Point(268, 38)
        Me.lgs_BrutoNettoPosTop.MaxLength = 3
        Me.lgs_BrutoNettoPosTop.Name = "lgs_BrutoNettoPosTop"
        Me.lgs_BrutoNettoPosTop.Percentage = False
        Me.lgs_BrutoNettoPosTop.SelectAllOnFocus = True
        Me.lgs_BrutoNettoPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BrutoNettoPosTop.TabIndex = 54
        Me.lgs_BrutoNettoPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BrutoNettoPosTop.VerplichtNegatief = False
        '
        'lgs_BrutoNettoPosLeft
        '
        Me.lgs_BrutoNettoPosLeft.AantalDecimalen = 0
        Me.lgs_BrutoNettoPosLeft.AllowMinSign = False
        Me.lgs_BrutoNettoPosLeft.AutoFill = False
        Me.lgs_BrutoNettoPosLeft.Currency = False
        Me.lgs_BrutoNettoPosLeft.Location = New System.Drawing.Point(268, 12)
        Me.lgs_BrutoNettoPosLeft.MaxLength = 3
        Me.lgs_BrutoNettoPosLeft.Name = "lgs_BrutoNettoPosLeft"
        Me.lgs_BrutoNettoPosLeft.Percentage = False
        Me.lgs_BrutoNettoPosLeft.SelectAllOnFocus = True
        Me.lgs_BrutoNettoPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BrutoNettoPosLeft.TabIndex = 52
        Me.lgs_BrutoNettoPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BrutoNettoPosLeft.VerplichtNegatief = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(15, 41)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(179, 13)
        Me.Label35.TabIndex = 50
        Me.Label35.Text = "Afstand tot bovengrens papier in mm"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(15, 15)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(174, 13)
        Me.Label36.TabIndex = 49
        Me.Label36.Text = "Afstand tot linkergrens papier in mm"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(15, 316)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 13)
        Me.Label37.TabIndex = 48
        Me.Label37.Text = "Kleur van de lijn"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(15, 294)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(163, 13)
        Me.Label38.TabIndex = 47
        Me.Label38.Text = "Kader cq blokje om de gegevens"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(15, 272)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(127, 13)
        Me.Label39.TabIndex = 46
        Me.Label39.Text = "Kleur van de achtergrond"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(15, 248)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(98, 13)
        Me.Label40.TabIndex = 45
        Me.Label40.Text = "Kleur van de letters"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(15, 226)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(40, 13)
        Me.Label41.TabIndex = 44
        Me.Label41.Text = "Schuin"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(15, 210)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(23, 13)
        Me.Label42.TabIndex = 43
        Me.Label42.Text = "Vet"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(15, 189)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(42, 13)
        Me.Label43.TabIndex = 42
        Me.Label43.Text = "Grootte"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(15, 166)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(54, 13)
        Me.Label44.TabIndex = 41
        Me.Label44.Text = "Lettertype"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmd_BrutoNettoGegevensRightColumnColor)
        Me.GroupBox3.Controls.Add(Me.cmd_BrutoNettoGegevensKaderLineColor)
        Me.GroupBox3.Controls.Add(Me.chk_BrutoNettoGegevensKader)
        Me.GroupBox3.Controls.Add(Me.cmd_BrutoNettoGegevensBackColor)
        Me.GroupBox3.Controls.Add(Me.cmd_BrutoNettoGegevensFontColor)
        Me.GroupBox3.Controls.Add(Me.chk_BrutoNettoGegevensFontItalic)
        Me.GroupBox3.Controls.Add(Me.chk_BrutoNettoGegevensFontBold)
        Me.GroupBox3.Controls.Add(Me.cmd_BrutoNettoGegevensSetFont)
        Me.GroupBox3.Controls.Add(Me.txt_BrutoNettoGegevensFontSize)
        Me.GroupBox3.Controls.Add(Me.txt_BrutoNettoGegevensFontName)
        Me.GroupBox3.Location = New System.Drawing.Point(386, 145)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(157, 219)
        Me.GroupBox3.TabIndex = 40
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gegevens"
        '
        'cmd_BrutoNettoGegevensRightColumnColor
        '
        Me.cmd_BrutoNettoGegevensRightColumnColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoGegevensRightColumnColor.Location = New System.Drawing.Point(82, 192)
        Me.cmd_BrutoNettoGegevensRightColumnColor.Name = "cmd_BrutoNettoGegevensRightColumnColor"
        Me.cmd_BrutoNettoGegevensRightColumnColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoGegevensRightColumnColor.TabIndex = 26
        Me.cmd_BrutoNettoGegevensRightColumnColor.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoGegevensKaderLineColor
        '
        Me.cmd_BrutoNettoGegevensKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoGegevensKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_BrutoNettoGegevensKaderLineColor.Name = "cmd_BrutoNettoGegevensKaderLineColor"
        Me.cmd_BrutoNettoGegevensKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoGegevensKaderLineColor.TabIndex = 25
        Me.cmd_BrutoNettoGegevensKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoGegevensKader
        '
        Me.chk_BrutoNettoGegevensKader.AutoSize = True
        Me.chk_BrutoNettoGegevensKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_BrutoNettoGegevensKader.Name = "chk_BrutoNettoGegevensKader"
        Me.chk_BrutoNettoGegevensKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoGegevensKader.TabIndex = 24
        Me.chk_BrutoNettoGegevensKader.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoGegevensBackColor
        '
        Me.cmd_BrutoNettoGegevensBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoGegevensBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_BrutoNettoGegevensBackColor.Name = "cmd_BrutoNettoGegevensBackColor"
        Me.cmd_BrutoNettoGegevensBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoGegevensBackColor.TabIndex = 23
        Me.cmd_BrutoNettoGegevensBackColor.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoGegevensFontColor
        '
        Me.cmd_BrutoNettoGegevensFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoGegevensFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_BrutoNettoGegevensFontColor.Name = "cmd_BrutoNettoGegevensFontColor"
        Me.cmd_BrutoNettoGegevensFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoGegevensFontColor.TabIndex = 22
        Me.cmd_BrutoNettoGegevensFontColor.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoGegevensFontItalic
        '
        Me.chk_BrutoNettoGegevensFontItalic.AutoSize = True
        Me.chk_BrutoNettoGegevensFontItalic.Enabled = False
        Me.chk_BrutoNettoGegevensFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_BrutoNettoGegevensFontItalic.Name = "chk_BrutoNettoGegevensFontItalic"
        Me.chk_BrutoNettoGegevensFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoGegevensFontItalic.TabIndex = 17
        Me.chk_BrutoNettoGegevensFontItalic.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoGegevensFontBold
        '
        Me.chk_BrutoNettoGegevensFontBold.AutoSize = True
        Me.chk_BrutoNettoGegevensFontBold.Enabled = False
        Me.chk_BrutoNettoGegevensFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_BrutoNettoGegevensFontBold.Name = "chk_BrutoNettoGegevensFontBold"
        Me.chk_BrutoNettoGegevensFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoGegevensFontBold.TabIndex = 16
        Me.chk_BrutoNettoGegevensFontBold.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoGegevensSetFont
        '
        Me.cmd_BrutoNettoGegevensSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_BrutoNettoGegevensSetFont.Name = "cmd_BrutoNettoGegevensSetFont"
        Me.cmd_BrutoNettoGegevensSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_BrutoNettoGegevensSetFont.TabIndex = 15
        Me.cmd_BrutoNettoGegevensSetFont.Text = "X"
        Me.cmd_BrutoNettoGegevensSetFont.UseVisualStyleBackColor = True
        '
        'txt_BrutoNettoGegevensFontSize
        '
        Me.txt_BrutoNettoGegevensFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BrutoNettoGegevensFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BrutoNettoGegevensFontSize.Enabled = False
        Me.txt_BrutoNettoGegevensFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_BrutoNettoGegevensFontSize.Name = "txt_BrutoNettoGegevensFontSize"
        Me.txt_BrutoNettoGegevensFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_BrutoNettoGegevensFontSize.TabIndex = 14
        '
        'txt_BrutoNettoGegevensFontName
        '
        Me.txt_BrutoNettoGegevensFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BrutoNettoGegevensFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BrutoNettoGegevensFontName.Enabled = False
        Me.txt_BrutoNettoGegevensFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_BrutoNettoGegevensFontName.Name = "txt_BrutoNettoGegevensFontName"
        Me.txt_BrutoNettoGegevensFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_BrutoNettoGegevensFontName.TabIndex = 13
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmd_BrutoNettoKopregelKaderLineColor)
        Me.GroupBox4.Controls.Add(Me.chk_BrutoNettoKopregelKader)
        Me.GroupBox4.Controls.Add(Me.cmd_BrutoNettoKopregelBackcolor)
        Me.GroupBox4.Controls.Add(Me.cmd_BrutoNettoKopregelFontColor)
        Me.GroupBox4.Controls.Add(Me.chk_BrutoNettoKopregelFontItalic)
        Me.GroupBox4.Controls.Add(Me.chk_BrutoNettoKopregelFontBold)
        Me.GroupBox4.Controls.Add(Me.cmd_BrutoNettoKopregelSetFont)
        Me.GroupBox4.Controls.Add(Me.txt_BrutoNettoKopregelFontSize)
        Me.GroupBox4.Controls.Add(Me.txt_BrutoNettoKopregelFontName)
        Me.GroupBox4.Location = New System.Drawing.Point(209, 145)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(157, 219)
        Me.GroupBox4.TabIndex = 39
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Kopregel"
        '
        'cmd_BrutoNettoKopregelKaderLineColor
        '
        Me.cmd_BrutoNettoKopregelKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoKopregelKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_BrutoNettoKopregelKaderLineColor.Name = "cmd_BrutoNettoKopregelKaderLineColor"
        Me.cmd_BrutoNettoKopregelKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoKopregelKaderLineColor.TabIndex = 25
        Me.cmd_BrutoNettoKopregelKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoKopregelKader
        '
        Me.chk_BrutoNettoKopregelKader.AutoSize = True
        Me.chk_BrutoNettoKopregelKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_BrutoNettoKopregelKader.Name = "chk_BrutoNettoKopregelKader"
        Me.chk_BrutoNettoKopregelKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoKopregelKader.TabIndex = 24
        Me.chk_BrutoNettoKopregelKader.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoKopregelBackcolor
        '
        Me.cmd_BrutoNettoKopregelBackcolor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoKopregelBackcolor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_BrutoNettoKopregelBackcolor.Name = "cmd_BrutoNettoKopregelBackcolor"
        Me.cmd_BrutoNettoKopregelBackcolor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoKopregelBackcolor.TabIndex = 23
        Me.cmd_BrutoNettoKopregelBackcolor.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoKopregelFontColor
        '
        Me.cmd_BrutoNettoKopregelFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BrutoNettoKopregelFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_BrutoNettoKopregelFontColor.Name = "cmd_BrutoNettoKopregelFontColor"
        Me.cmd_BrutoNettoKopregelFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BrutoNettoKopregelFontColor.TabIndex = 22
        Me.cmd_BrutoNettoKopregelFontColor.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoKopregelFontItalic
        '
        Me.chk_BrutoNettoKopregelFontItalic.AutoSize = True
        Me.chk_BrutoNettoKopregelFontItalic.Enabled = False
        Me.chk_BrutoNettoKopregelFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_BrutoNettoKopregelFontItalic.Name = "chk_BrutoNettoKopregelFontItalic"
        Me.chk_BrutoNettoKopregelFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoKopregelFontItalic.TabIndex = 17
        Me.chk_BrutoNettoKopregelFontItalic.UseVisualStyleBackColor = True
        '
        'chk_BrutoNettoKopregelFontBold
        '
        Me.chk_BrutoNettoKopregelFontBold.AutoSize = True
        Me.chk_BrutoNettoKopregelFontBold.Enabled = False
        Me.chk_BrutoNettoKopregelFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_BrutoNettoKopregelFontBold.Name = "chk_BrutoNettoKopregelFontBold"
        Me.chk_BrutoNettoKopregelFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_BrutoNettoKopregelFontBold.TabIndex = 16
        Me.chk_BrutoNettoKopregelFontBold.UseVisualStyleBackColor = True
        '
        'cmd_BrutoNettoKopregelSetFont
        '
        Me.cmd_BrutoNettoKopregelSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_BrutoNettoKopregelSetFont.Name = "cmd_BrutoNettoKopregelSetFont"
        Me.cmd_BrutoNettoKopregelSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_BrutoNettoKopregelSetFont.TabIndex = 15
        Me.cmd_BrutoNettoKopregelSetFont.Text = "X"
        Me.cmd_BrutoNettoKopregelSetFont.UseVisualStyleBackColor = True
        '
        'txt_BrutoNettoKopregelFontSize
        '
        Me.txt_BrutoNettoKopregelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BrutoNettoKopregelFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BrutoNettoKopregelFontSize.Enabled = False
        Me.txt_BrutoNettoKopregelFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_BrutoNettoKopregelFontSize.Name = "txt_BrutoNettoKopregelFontSize"
        Me.txt_BrutoNettoKopregelFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_BrutoNettoKopregelFontSize.TabIndex = 14
        '
        'txt_BrutoNettoKopregelFontName
        '
        Me.txt_BrutoNettoKopregelFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BrutoNettoKopregelFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BrutoNettoKopregelFontName.Enabled = False
        Me.txt_BrutoNettoKopregelFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_BrutoNettoKopregelFontName.Name = "txt_BrutoNettoKopregelFontName"
        Me.txt_BrutoNettoKopregelFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_BrutoNettoKopregelFontName.TabIndex = 13
        '
        'tbp_Reserveringen
        '
        Me.tbp_Reserveringen.Controls.Add(Me.cmd_ReserveringKopieer)
        Me.tbp_Reserveringen.Controls.Add(Me.lgs_ReserveringPosTop)
        Me.tbp_Reserveringen.Controls.Add(Me.lgs_ReserveringPosLeft)
        Me.tbp_Reserveringen.Controls.Add(Me.Label29)
        Me.tbp_Reserveringen.Controls.Add(Me.Label30)
        Me.tbp_Reserveringen.Controls.Add(Me.Label45)
        Me.tbp_Reserveringen.Controls.Add(Me.Label46)
        Me.tbp_Reserveringen.Controls.Add(Me.Label47)
        Me.tbp_Reserveringen.Controls.Add(Me.Label48)
        Me.tbp_Reserveringen.Controls.Add(Me.Label49)
        Me.tbp_Reserveringen.Controls.Add(Me.Label50)
        Me.tbp_Reserveringen.Controls.Add(Me.Label51)
        Me.tbp_Reserveringen.Controls.Add(Me.Label52)
        Me.tbp_Reserveringen.Controls.Add(Me.GroupBox5)
        Me.tbp_Reserveringen.Controls.Add(Me.GroupBox6)
        Me.tbp_Reserveringen.Location = New System.Drawing.Point(4, 22)
        Me.tbp_Reserveringen.Name = "tbp_Reserveringen"
        Me.tbp_Reserveringen.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_Reserveringen.Size = New System.Drawing.Size(582, 384)
        Me.tbp_Reserveringen.TabIndex = 7
        Me.tbp_Reserveringen.Text = "Reservering"
        Me.tbp_Reserveringen.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringKopieer
        '
        Me.cmd_ReserveringKopieer.Location = New System.Drawing.Point(390, 12)
        Me.cmd_ReserveringKopieer.Name = "cmd_ReserveringKopieer"
        Me.cmd_ReserveringKopieer.Size = New System.Drawing.Size(86, 34)
        Me.cmd_ReserveringKopieer.TabIndex = 57
        Me.cmd_ReserveringKopieer.Text = "&kopieren van basisgegevens"
        Me.cmd_ReserveringKopieer.UseVisualStyleBackColor = True
        '
        'lgs_ReserveringPosTop
        '
        Me.lgs_ReserveringPosTop.AantalDecimalen = 0
        Me.lgs_ReserveringPosTop.AllowMinSign = False
        Me.lgs_ReserveringPosTop.AutoFill = False
        Me.lgs_ReserveringPosTop.Currency = False
        Me.lgs_ReserveringPosTop.Location = New System.Drawing.Point(268, 38)
        Me.lgs_ReserveringPosTop.MaxLength = 3
        Me.lgs_ReserveringPosTop.Name = "lgs_ReserveringPosTop"
        Me.lgs_ReserveringPosTop.Percentage = False
        Me.lgs_ReserveringPosTop.SelectAllOnFocus = True
        Me.lgs_ReserveringPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_ReserveringPosTop.TabIndex = 54
        Me.lgs_ReserveringPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    End Sub
End Class
