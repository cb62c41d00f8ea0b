Partial Class frm_LayoutOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        'cmd_Aanpassen
        '
        Me.cmd_Aanpassen.Location = New System.Drawing.Point(330, 193)
        Me.cmd_Aanpassen.Name = "cmd_Aanpassen"
        Me.cmd_Aanpassen.Size = New System.Drawing.Size(77, 23)
        Me.cmd_Aanpassen.TabIndex = 8
        Me.cmd_Aanpassen.Text = "&Aanpassen"
        Me.cmd_Aanpassen.UseVisualStyleBackColor = True
        Me.cmd_Aanpassen.Visible = False
        '
        'lbl_Grootte
        '
        Me.lbl_Grootte.AutoSize = True
        Me.lbl_Grootte.Location = New System.Drawing.Point(15, 222)
        Me.lbl_Grootte.Name = "lbl_Grootte"
        Me.lbl_Grootte.Size = New System.Drawing.Size(42, 13)
        Me.lbl_Grootte.TabIndex = 7
        Me.lbl_Grootte.Text = "Grootte"
        Me.lbl_Grootte.Visible = False
        '
        'txt_LicFontSize
        '
        Me.txt_LicFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_LicFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_LicFontSize.Enabled = False
        Me.txt_LicFontSize.Location = New System.Drawing.Point(216, 219)
        Me.txt_LicFontSize.Name = "txt_LicFontSize"
        Me.txt_LicFontSize.Size = New System.Drawing.Size(100, 20)
        Me.txt_LicFontSize.TabIndex = 6
        Me.txt_LicFontSize.Visible = False
        '
        'lbl_LetterType
        '
        Me.lbl_LetterType.AutoSize = True
        Me.lbl_LetterType.Location = New System.Drawing.Point(15, 196)
        Me.lbl_LetterType.Name = "lbl_LetterType"
        Me.lbl_LetterType.Size = New System.Drawing.Size(54, 13)
        Me.lbl_LetterType.TabIndex = 5
        Me.lbl_LetterType.Text = "Lettertype"
        Me.lbl_LetterType.Visible = False
        '
        'txt_LicFontName
        '
        Me.txt_LicFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_LicFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_LicFontName.Enabled = False
        Me.txt_LicFontName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LicFontName.Location = New System.Drawing.Point(216, 193)
        Me.txt_LicFontName.Name = "txt_LicFontName"
        Me.txt_LicFontName.Size = New System.Drawing.Size(100, 20)
        Me.txt_LicFontName.TabIndex = 4
        Me.txt_LicFontName.Visible = False
        '
        'lgs_PositieLogisal
        '
        Me.lgs_PositieLogisal.AantalDecimalen = 0
        Me.lgs_PositieLogisal.AllowMinSign = False
        Me.lgs_PositieLogisal.AutoFill = False
        Me.lgs_PositieLogisal.Currency = False
        Me.lgs_PositieLogisal.Location = New System.Drawing.Point(216, 38)
        Me.lgs_PositieLogisal.MaxLength = 1
        Me.lgs_PositieLogisal.Name = "lgs_PositieLogisal"
        Me.lgs_PositieLogisal.Percentage = False
        Me.lgs_PositieLogisal.SelectAllOnFocus = True
        Me.lgs_PositieLogisal.Size = New System.Drawing.Size(49, 20)
        Me.lgs_PositieLogisal.TabIndex = 3
        Me.lgs_PositieLogisal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_PositieLogisal.VerplichtNegatief = False
        '
        'lbl_PositieLogisal
        '
        Me.lbl_PositieLogisal.AutoSize = True
        Me.lbl_PositieLogisal.Location = New System.Drawing.Point(15, 41)
        Me.lbl_PositieLogisal.Name = "lbl_PositieLogisal"
        Me.lbl_PositieLogisal.Size = New System.Drawing.Size(160, 13)
        Me.lbl_PositieLogisal.TabIndex = 2
        Me.lbl_PositieLogisal.Text = "Positie LogiSal op salspecificatie"
        '
        'lgs_PositieLicentieHouder
        '
        Me.lgs_PositieLicentieHouder.AantalDecimalen = 0
        Me.lgs_PositieLicentieHouder.AllowMinSign = False
        Me.lgs_PositieLicentieHouder.AutoFill = False
        Me.lgs_PositieLicentieHouder.Currency = False
        Me.lgs_PositieLicentieHouder.Location = New System.Drawing.Point(216, 12)
        Me.lgs_PositieLicentieHouder.MaxLength = 1
        Me.lgs_PositieLicentieHouder.Name = "lgs_PositieLicentieHouder"
        Me.lgs_PositieLicentieHouder.Percentage = False
        Me.lgs_PositieLicentieHouder.SelectAllOnFocus = True
        Me.lgs_PositieLicentieHouder.Size = New System.Drawing.Size(49, 20)
        Me.lgs_PositieLicentieHouder.TabIndex = 1
        Me.lgs_PositieLicentieHouder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_PositieLicentieHouder.VerplichtNegatief = False
        '
        'lbl_PositieLicentieHouder
        '
        Me.lbl_PositieLicentieHouder.AutoSize = True
        Me.lbl_PositieLicentieHouder.Location = New System.Drawing.Point(15, 15)
        Me.lbl_PositieLicentieHouder.Name = "lbl_PositieLicentieHouder"
        Me.lbl_PositieLicentieHouder.Size = New System.Drawing.Size(195, 13)
        Me.lbl_PositieLicentieHouder.TabIndex = 0
        Me.lbl_PositieLicentieHouder.Text = "Positie Licentiehouder op salspecificatie"
        '
        'tbp_WerkgeverWerknemer
        '
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label15)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label14)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label13)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label12)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label11)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label10)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label9)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.lbl_LetterKleur)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.lbl_Schuin)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.lbl_Vet)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.lbl_LetterGrootte2)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.lbl_Lettertype2)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label8)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label7)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.grp_Werknemer)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.grp_Werkgever)
        Me.tbp_WerkgeverWerknemer.Controls.Add(Me.Label4)
        Me.tbp_WerkgeverWerknemer.Location = New System.Drawing.Point(4, 22)
        Me.tbp_WerkgeverWerknemer.Name = "tbp_WerkgeverWerknemer"
        Me.tbp_WerkgeverWerknemer.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_WerkgeverWerknemer.Size = New System.Drawing.Size(582, 384)
        Me.tbp_WerkgeverWerknemer.TabIndex = 2
        Me.tbp_WerkgeverWerknemer.Text = "Wg en Wn"
        Me.tbp_WerkgeverWerknemer.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 223)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(175, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Afstand in mm linksboven naar links"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 336)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 13)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Kleur van de kaderlijn"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 315)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Kleur van de achtergrond"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 292)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(189, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Afstand in mm rechtsonder naar boven"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 269)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(180, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Afstand in mm rechtsonder naar links"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 246)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Afstand in mm linksboven naar boven"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 204)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(163, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Kader cq blokje om de gegevens"
        '
        'lbl_LetterKleur
        '
        Me.lbl_LetterKleur.AutoSize = True
        Me.lbl_LetterKleur.Location = New System.Drawing.Point(15, 186)
        Me.lbl_LetterKleur.Name = "lbl_LetterKleur"
        Me.lbl_LetterKleur.Size = New System.Drawing.Size(98, 13)
        Me.lbl_LetterKleur.TabIndex = 10
        Me.lbl_LetterKleur.Text = "Kleur van de letters"
        '
        'lbl_Schuin
        '
        Me.lbl_Schuin.AutoSize = True
        Me.lbl_Schuin.Location = New System.Drawing.Point(15, 167)
        Me.lbl_Schuin.Name = "lbl_Schuin"
        Me.lbl_Schuin.Size = New System.Drawing.Size(40, 13)
        Me.lbl_Schuin.TabIndex = 9
        Me.lbl_Schuin.Text = "Schuin"
        '
        'lbl_Vet
        '
        Me.lbl_Vet.AutoSize = True
        Me.lbl_Vet.Location = New System.Drawing.Point(15, 148)
        Me.lbl_Vet.Name = "lbl_Vet"
        Me.lbl_Vet.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Vet.TabIndex = 8
        Me.lbl_Vet.Text = "Vet"
        '
        'lbl_LetterGrootte2
        '
        Me.lbl_LetterGrootte2.AutoSize = True
        Me.lbl_LetterGrootte2.Location = New System.Drawing.Point(15, 130)
        Me.lbl_LetterGrootte2.Name = "lbl_LetterGrootte2"
        Me.lbl_LetterGrootte2.Size = New System.Drawing.Size(42, 13)
        Me.lbl_LetterGrootte2.TabIndex = 7
        Me.lbl_LetterGrootte2.Text = "Grootte"
        '
        'lbl_Lettertype2
        '
        Me.lbl_Lettertype2.AutoSize = True
        Me.lbl_Lettertype2.Location = New System.Drawing.Point(15, 107)
        Me.lbl_Lettertype2.Name = "lbl_Lettertype2"
        Me.lbl_Lettertype2.Size = New System.Drawing.Size(54, 13)
        Me.lbl_Lettertype2.TabIndex = 6
        Me.lbl_Lettertype2.Text = "Lettertype"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Regelafstand in mm"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(179, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Afstand tot bovengrens papier in mm"
        '
        'grp_Werknemer
        '
        Me.grp_Werknemer.Controls.Add(Me.cmd_WerknemerKaderLineColor)
        Me.grp_Werknemer.Controls.Add(Me.cmd_WerknemerkaderBackColor)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerKaderPosBottom)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerKaderPosRight)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerKaderPosTop)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerKaderPosLeft)
        Me.grp_Werknemer.Controls.Add(Me.chk_WerknemerKader)
        Me.grp_Werknemer.Controls.Add(Me.cmd_WerknemerFontColor)
        Me.grp_Werknemer.Controls.Add(Me.chk_WerknemerFontItalic)
        Me.grp_Werknemer.Controls.Add(Me.chk_WerknemerFontBold)
        Me.grp_Werknemer.Controls.Add(Me.cmd_WerknemerFont)
        Me.grp_Werknemer.Controls.Add(Me.txt_WerknemerFontSize)
        Me.grp_Werknemer.Controls.Add(Me.txt_WerknemerFontName)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerRegelAfstand)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerPosTop)
        Me.grp_Werknemer.Controls.Add(Me.lgs_WerknemerPosLeft)
        Me.grp_Werknemer.Location = New System.Drawing.Point(398, 15)
        Me.grp_Werknemer.Name = "grp_Werknemer"
        Me.grp_Werknemer.Size = New System.Drawing.Size(161, 348)
        Me.grp_Werknemer.TabIndex = 3
        Me.grp_Werknemer.TabStop = False
        Me.grp_Werknemer.Text = "Werknemer"
        '
        'cmd_WerknemerKaderLineColor
        '
        Me.cmd_WerknemerKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerknemerKaderLineColor.Location = New System.Drawing.Point(84, 316)
        Me.cmd_WerknemerKaderLineColor.Name = "cmd_WerknemerKaderLineColor"
        Me.cmd_WerknemerKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerknemerKaderLineColor.TabIndex = 37
        Me.cmd_WerknemerKaderLineColor.UseVisualStyleBackColor = True
        '
        'cmd_WerknemerkaderBackColor
        '
        Me.cmd_WerknemerkaderBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerknemerkaderBackColor.Location = New System.Drawing.Point(84, 295)
        Me.cmd_WerknemerkaderBackColor.Name = "cmd_WerknemerkaderBackColor"
        Me.cmd_WerknemerkaderBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerknemerkaderBackColor.TabIndex = 36
        Me.cmd_WerknemerkaderBackColor.UseVisualStyleBackColor = True
        '
        'lgs_WerknemerKaderPosBottom
        '
        Me.lgs_WerknemerKaderPosBottom.AantalDecimalen = 0
        Me.lgs_WerknemerKaderPosBottom.AllowMinSign = False
        Me.lgs_WerknemerKaderPosBottom.AutoFill = False
        Me.lgs_WerknemerKaderPosBottom.Currency = False
        Me.lgs_WerknemerKaderPosBottom.Location = New System.Drawing.Point(84, 272)
        Me.lgs_WerknemerKaderPosBottom.MaxLength = 3
        Me.lgs_WerknemerKaderPosBottom.Name = "lgs_WerknemerKaderPosBottom"
        Me.lgs_WerknemerKaderPosBottom.Percentage = False
        Me.lgs_WerknemerKaderPosBottom.SelectAllOnFocus = True
        Me.lgs_WerknemerKaderPosBottom.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerKaderPosBottom.TabIndex = 35
        Me.lgs_WerknemerKaderPosBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerKaderPosBottom.VerplichtNegatief = False
        '
        'lgs_WerknemerKaderPosRight
        '
        Me.lgs_WerknemerKaderPosRight.AantalDecimalen = 0
        Me.lgs_WerknemerKaderPosRight.AllowMinSign = False
        Me.lgs_WerknemerKaderPosRight.AutoFill = False
        Me.lgs_WerknemerKaderPosRight.Currency = False
        Me.lgs_WerknemerKaderPosRight.Location = New System.Drawing.Point(84, 249)
        Me.lgs_WerknemerKaderPosRight.MaxLength = 3
        Me.lgs_WerknemerKaderPosRight.Name = "lgs_WerknemerKaderPosRight"
        Me.lgs_WerknemerKaderPosRight.Percentage = False
        Me.lgs_WerknemerKaderPosRight.SelectAllOnFocus = True
        Me.lgs_WerknemerKaderPosRight.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerKaderPosRight.TabIndex = 34
        Me.lgs_WerknemerKaderPosRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerKaderPosRight.VerplichtNegatief = False
        '
        'lgs_WerknemerKaderPosTop
        '
        Me.lgs_WerknemerKaderPosTop.AantalDecimalen = 0
        Me.lgs_WerknemerKaderPosTop.AllowMinSign = False
        Me.lgs_WerknemerKaderPosTop.AutoFill = False
        Me.lgs_WerknemerKaderPosTop.Currency = False
        Me.lgs_WerknemerKaderPosTop.Location = New System.Drawing.Point(84, 226)
        Me.lgs_WerknemerKaderPosTop.MaxLength = 3
        Me.lgs_WerknemerKaderPosTop.Name = "lgs_WerknemerKaderPosTop"
        Me.lgs_WerknemerKaderPosTop.Percentage = False
        Me.lgs_WerknemerKaderPosTop.SelectAllOnFocus = True
        Me.lgs_WerknemerKaderPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerKaderPosTop.TabIndex = 33
        Me.lgs_WerknemerKaderPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerKaderPosTop.VerplichtNegatief = False
        '
        'lgs_WerknemerKaderPosLeft
        '
        Me.lgs_WerknemerKaderPosLeft.AantalDecimalen = 0
        Me.lgs_WerknemerKaderPosLeft.AllowMinSign = False
        Me.lgs_WerknemerKaderPosLeft.AutoFill = False
        Me.lgs_WerknemerKaderPosLeft.Currency = False
        Me.lgs_WerknemerKaderPosLeft.Location = New System.Drawing.Point(84, 203)
        Me.lgs_WerknemerKaderPosLeft.MaxLength = 3
        Me.lgs_WerknemerKaderPosLeft.Name = "lgs_WerknemerKaderPosLeft"
        Me.lgs_WerknemerKaderPosLeft.Percentage = False
        Me.lgs_WerknemerKaderPosLeft.SelectAllOnFocus = True
        Me.lgs_WerknemerKaderPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerKaderPosLeft.TabIndex = 32
        Me.lgs_WerknemerKaderPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerKaderPosLeft.VerplichtNegatief = False
        '
        'chk_WerknemerKader
        '
        Me.chk_WerknemerKader.AutoSize = True
        Me.chk_WerknemerKader.Location = New System.Drawing.Point(129, 187)
        Me.chk_WerknemerKader.Name = "chk_WerknemerKader"
        Me.chk_WerknemerKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerknemerKader.TabIndex = 31
        Me.chk_WerknemerKader.UseVisualStyleBackColor = True
        '
        'cmd_WerknemerFontColor
        '
        Me.cmd_WerknemerFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerknemerFontColor.Location = New System.Drawing.Point(84, 166)
        Me.cmd_WerknemerFontColor.Name = "cmd_WerknemerFontColor"
        Me.cmd_WerknemerFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerknemerFontColor.TabIndex = 30
        Me.cmd_WerknemerFontColor.UseVisualStyleBackColor = True
        '
        'chk_WerknemerFontItalic
        '
        Me.chk_WerknemerFontItalic.AutoSize = True
        Me.chk_WerknemerFontItalic.Enabled = False
        Me.chk_WerknemerFontItalic.Location = New System.Drawing.Point(96, 149)
        Me.chk_WerknemerFontItalic.Name = "chk_WerknemerFontItalic"
        Me.chk_WerknemerFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerknemerFontItalic.TabIndex = 29
        Me.chk_WerknemerFontItalic.UseVisualStyleBackColor = True
        '
        'chk_WerknemerFontBold
        '
        Me.chk_WerknemerFontBold.AutoSize = True
        Me.chk_WerknemerFontBold.Enabled = False
        Me.chk_WerknemerFontBold.Location = New System.Drawing.Point(96, 133)
        Me.chk_WerknemerFontBold.Name = "chk_WerknemerFontBold"
        Me.chk_WerknemerFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerknemerFontBold.TabIndex = 28
        Me.chk_WerknemerFontBold.UseVisualStyleBackColor = True
        '
        'cmd_WerknemerFont
        '
        Me.cmd_WerknemerFont.Location = New System.Drawing.Point(119, 87)
        Me.cmd_WerknemerFont.Name = "cmd_WerknemerFont"
        Me.cmd_WerknemerFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_WerknemerFont.TabIndex = 27
        Me.cmd_WerknemerFont.Text = "X"
        Me.cmd_WerknemerFont.UseVisualStyleBackColor = True
        '
        'txt_WerknemerFontSize
        '
        Me.txt_WerknemerFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_WerknemerFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WerknemerFontSize.Enabled = False
        Me.txt_WerknemerFontSize.Location = New System.Drawing.Point(16, 111)
        Me.txt_WerknemerFontSize.Name = "txt_WerknemerFontSize"
        Me.txt_WerknemerFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_WerknemerFontSize.TabIndex = 26
        '
        'txt_WerknemerFontName
        '
        Me.txt_WerknemerFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_WerknemerFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WerknemerFontName.Enabled = False
        Me.txt_WerknemerFontName.Location = New System.Drawing.Point(16, 88)
        Me.txt_WerknemerFontName.Name = "txt_WerknemerFontName"
        Me.txt_WerknemerFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_WerknemerFontName.TabIndex = 25
        '
        'lgs_WerknemerRegelAfstand
        '
        Me.lgs_WerknemerRegelAfstand.AantalDecimalen = 0
        Me.lgs_WerknemerRegelAfstand.AllowMinSign = False
        Me.lgs_WerknemerRegelAfstand.AutoFill = False
        Me.lgs_WerknemerRegelAfstand.Currency = False
        Me.lgs_WerknemerRegelAfstand.Location = New System.Drawing.Point(83, 62)
        Me.lgs_WerknemerRegelAfstand.MaxLength = 3
        Me.lgs_WerknemerRegelAfstand.Name = "lgs_WerknemerRegelAfstand"
        Me.lgs_WerknemerRegelAfstand.Percentage = False
        Me.lgs_WerknemerRegelAfstand.SelectAllOnFocus = True
        Me.lgs_WerknemerRegelAfstand.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerRegelAfstand.TabIndex = 24
        Me.lgs_WerknemerRegelAfstand.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerRegelAfstand.VerplichtNegatief = False
        '
        'lgs_WerknemerPosTop
        '
        Me.lgs_WerknemerPosTop.AantalDecimalen = 0
        Me.lgs_WerknemerPosTop.AllowMinSign = False
        Me.lgs_WerknemerPosTop.AutoFill = False
        Me.lgs_WerknemerPosTop.Currency = False
        Me.lgs_WerknemerPosTop.Location = New System.Drawing.Point(83, 40)
        Me.lgs_WerknemerPosTop.MaxLength = 3
        Me.lgs_WerknemerPosTop.Name = "lgs_WerknemerPosTop"
        Me.lgs_WerknemerPosTop.Percentage = False
        Me.lgs_WerknemerPosTop.SelectAllOnFocus = True
        Me.lgs_WerknemerPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerPosTop.TabIndex = 23
        Me.lgs_WerknemerPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerPosTop.VerplichtNegatief = False
        '
        'lgs_WerknemerPosLeft
        '
        Me.lgs_WerknemerPosLeft.AantalDecimalen = 0
        Me.lgs_WerknemerPosLeft.AllowMinSign = False
        Me.lgs_WerknemerPosLeft.AutoFill = False
        Me.lgs_WerknemerPosLeft.Currency = False
        Me.lgs_WerknemerPosLeft.Location = New System.Drawing.Point(83, 18)
        Me.lgs_WerknemerPosLeft.MaxLength = 3
        Me.lgs_WerknemerPosLeft.Name = "lgs_WerknemerPosLeft"
        Me.lgs_WerknemerPosLeft.Percentage = False
        Me.lgs_WerknemerPosLeft.SelectAllOnFocus = True
        Me.lgs_WerknemerPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerknemerPosLeft.TabIndex = 22
        Me.lgs_WerknemerPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerknemerPosLeft.VerplichtNegatief = False
        '
        'grp_Werkgever
        '
        Me.grp_Werkgever.Controls.Add(Me.cmd_WerkgeverKaderLineColor)
        Me.grp_Werkgever.Controls.Add(Me.cmd_WerkgeverKaderBackColor)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverKaderPosBottom)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverKaderPosRight)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverKaderPosTop)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverKaderPosLeft)
        Me.grp_Werkgever.Controls.Add(Me.chk_WerkgeverKader)
        Me.grp_Werkgever.Controls.Add(Me.cmd_WerkgeverFontColor)
        Me.grp_Werkgever.Controls.Add(Me.chk_WerkgeverFontItalic)
        Me.grp_Werkgever.Controls.Add(Me.chk_WerkgeverFontBold)
        Me.grp_Werkgever.Controls.Add(Me.cmd_WerkgeverFont)
        Me.grp_Werkgever.Controls.Add(Me.txt_WerkgeverFontSize)
        Me.grp_Werkgever.Controls.Add(Me.txt_WerkgeverFontName)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverRegelafstand)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverPosTop)
        Me.grp_Werkgever.Controls.Add(Me.lgs_WerkgeverPosLeft)
        Me.grp_Werkgever.Location = New System.Drawing.Point(218, 15)
        Me.grp_Werkgever.Name = "grp_Werkgever"
        Me.grp_Werkgever.Size = New System.Drawing.Size(161, 348)
        Me.grp_Werkgever.TabIndex = 2
        Me.grp_Werkgever.TabStop = False
        Me.grp_Werkgever.Text = "Werkgever"
        '
        'cmd_WerkgeverKaderLineColor
        '
        Me.cmd_WerkgeverKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerkgeverKaderLineColor.Location = New System.Drawing.Point(87, 318)
        Me.cmd_WerkgeverKaderLineColor.Name = "cmd_WerkgeverKaderLineColor"
        Me.cmd_WerkgeverKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerkgeverKaderLineColor.TabIndex = 21
        Me.cmd_WerkgeverKaderLineColor.UseVisualStyleBackColor = True
        '
        'cmd_WerkgeverKaderBackColor
        '
        Me.cmd_WerkgeverKaderBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerkgeverKaderBackColor.Location = New System.Drawing.Point(87, 297)
        Me.cmd_WerkgeverKaderBackColor.Name = "cmd_WerkgeverKaderBackColor"
        Me.cmd_WerkgeverKaderBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerkgeverKaderBackColor.TabIndex = 20
        Me.cmd_WerkgeverKaderBackColor.UseVisualStyleBackColor = True
        '
        'lgs_WerkgeverKaderPosBottom
        '
        Me.lgs_WerkgeverKaderPosBottom.AantalDecimalen = 0
        Me.lgs_WerkgeverKaderPosBottom.AllowMinSign = False
        Me.lgs_WerkgeverKaderPosBottom.AutoFill = False
        Me.lgs_WerkgeverKaderPosBottom.Currency = False
        Me.lgs_WerkgeverKaderPosBottom.Location = New System.Drawing.Point(87, 274)
        Me.lgs_WerkgeverKaderPosBottom.MaxLength = 3
        Me.lgs_WerkgeverKaderPosBottom.Name = "lgs_WerkgeverKaderPosBottom"
        Me.lgs_WerkgeverKaderPosBottom.Percentage = False
        Me.lgs_WerkgeverKaderPosBottom.SelectAllOnFocus = True
        Me.lgs_WerkgeverKaderPosBottom.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverKaderPosBottom.TabIndex = 19
        Me.lgs_WerkgeverKaderPosBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverKaderPosBottom.VerplichtNegatief = False
        '
        'lgs_WerkgeverKaderPosRight
        '
        Me.lgs_WerkgeverKaderPosRight.AantalDecimalen = 0
        Me.lgs_WerkgeverKaderPosRight.AllowMinSign = False
        Me.lgs_WerkgeverKaderPosRight.AutoFill = False
        Me.lgs_WerkgeverKaderPosRight.Currency = False
        Me.lgs_WerkgeverKaderPosRight.Location = New System.Drawing.Point(87, 251)
        Me.lgs_WerkgeverKaderPosRight.MaxLength = 3
        Me.lgs_WerkgeverKaderPosRight.Name = "lgs_WerkgeverKaderPosRight"
        Me.lgs_WerkgeverKaderPosRight.Percentage = False
        Me.lgs_WerkgeverKaderPosRight.SelectAllOnFocus = True
        Me.lgs_WerkgeverKaderPosRight.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverKaderPosRight.TabIndex = 18
        Me.lgs_WerkgeverKaderPosRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverKaderPosRight.VerplichtNegatief = False
        '
        'lgs_WerkgeverKaderPosTop
        '
        Me.lgs_WerkgeverKaderPosTop.AantalDecimalen = 0
        Me.lgs_WerkgeverKaderPosTop.AllowMinSign = False
        Me.lgs_WerkgeverKaderPosTop.AutoFill = False
        Me.lgs_WerkgeverKaderPosTop.Currency = False
        Me.lgs_WerkgeverKaderPosTop.Location = New System.Drawing.Point(87, 228)
        Me.lgs_WerkgeverKaderPosTop.MaxLength = 3
        Me.lgs_WerkgeverKaderPosTop.Name = "lgs_WerkgeverKaderPosTop"
        Me.lgs_WerkgeverKaderPosTop.Percentage = False
        Me.lgs_WerkgeverKaderPosTop.SelectAllOnFocus = True
        Me.lgs_WerkgeverKaderPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverKaderPosTop.TabIndex = 17
        Me.lgs_WerkgeverKaderPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverKaderPosTop.VerplichtNegatief = False
        '
        'lgs_WerkgeverKaderPosLeft
        '
        Me.lgs_WerkgeverKaderPosLeft.AantalDecimalen = 0
        Me.lgs_WerkgeverKaderPosLeft.AllowMinSign = False
        Me.lgs_WerkgeverKaderPosLeft.AutoFill = False
        Me.lgs_WerkgeverKaderPosLeft.Currency = False
        Me.lgs_WerkgeverKaderPosLeft.Location = New System.Drawing.Point(87, 205)
        Me.lgs_WerkgeverKaderPosLeft.MaxLength = 3
        Me.lgs_WerkgeverKaderPosLeft.Name = "lgs_WerkgeverKaderPosLeft"
        Me.lgs_WerkgeverKaderPosLeft.Percentage = False
        Me.lgs_WerkgeverKaderPosLeft.SelectAllOnFocus = True
        Me.lgs_WerkgeverKaderPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverKaderPosLeft.TabIndex = 16
        Me.lgs_WerkgeverKaderPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverKaderPosLeft.VerplichtNegatief = False
        '
        'chk_WerkgeverKader
        '
        Me.chk_WerkgeverKader.AutoSize = True
        Me.chk_WerkgeverKader.Location = New System.Drawing.Point(132, 189)
        Me.chk_WerkgeverKader.Name = "chk_WerkgeverKader"
        Me.chk_WerkgeverKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerkgeverKader.TabIndex = 15
        Me.chk_WerkgeverKader.UseVisualStyleBackColor = True
        '
        'cmd_WerkgeverFontColor
        '
        Me.cmd_WerkgeverFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_WerkgeverFontColor.Location = New System.Drawing.Point(87, 168)
        Me.cmd_WerkgeverFontColor.Name = "cmd_WerkgeverFontColor"
        Me.cmd_WerkgeverFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_WerkgeverFontColor.TabIndex = 14
        Me.cmd_WerkgeverFontColor.UseVisualStyleBackColor = True
        '
        'chk_WerkgeverFontItalic
        '
        Me.chk_WerkgeverFontItalic.AutoSize = True
        Me.chk_WerkgeverFontItalic.Enabled = False
        Me.chk_WerkgeverFontItalic.Location = New System.Drawing.Point(99, 151)
        Me.chk_WerkgeverFontItalic.Name = "chk_WerkgeverFontItalic"
        Me.chk_WerkgeverFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerkgeverFontItalic.TabIndex = 12
        Me.chk_WerkgeverFontItalic.UseVisualStyleBackColor = True
        '
        'chk_WerkgeverFontBold
        '
        Me.chk_WerkgeverFontBold.AutoSize = True
        Me.chk_WerkgeverFontBold.Enabled = False
        Me.chk_WerkgeverFontBold.Location = New System.Drawing.Point(99, 135)
        Me.chk_WerkgeverFontBold.Name = "chk_WerkgeverFontBold"
        Me.chk_WerkgeverFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_WerkgeverFontBold.TabIndex = 11
        Me.chk_WerkgeverFontBold.UseVisualStyleBackColor = True
        '
        'cmd_WerkgeverFont
        '
        Me.cmd_WerkgeverFont.Location = New System.Drawing.Point(122, 89)
        Me.cmd_WerkgeverFont.Name = "cmd_WerkgeverFont"
        Me.cmd_WerkgeverFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_WerkgeverFont.TabIndex = 5
        Me.cmd_WerkgeverFont.Text = "X"
        Me.cmd_WerkgeverFont.UseVisualStyleBackColor = True
        '
        'txt_WerkgeverFontSize
        '
        Me.txt_WerkgeverFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_WerkgeverFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WerkgeverFontSize.Enabled = False
        Me.txt_WerkgeverFontSize.Location = New System.Drawing.Point(19, 113)
        Me.txt_WerkgeverFontSize.Name = "txt_WerkgeverFontSize"
        Me.txt_WerkgeverFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_WerkgeverFontSize.TabIndex = 4
        '
        'txt_WerkgeverFontName
        '
        Me.txt_WerkgeverFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_WerkgeverFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WerkgeverFontName.Enabled = False
        Me.txt_WerkgeverFontName.Location = New System.Drawing.Point(19, 90)
        Me.txt_WerkgeverFontName.Name = "txt_WerkgeverFontName"
        Me.txt_WerkgeverFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_WerkgeverFontName.TabIndex = 3
        '
        'lgs_WerkgeverRegelafstand
        '
        Me.lgs_WerkgeverRegelafstand.AantalDecimalen = 0
        Me.lgs_WerkgeverRegelafstand.AllowMinSign = False
        Me.lgs_WerkgeverRegelafstand.AutoFill = False
        Me.lgs_WerkgeverRegelafstand.Currency = False
        Me.lgs_WerkgeverRegelafstand.Location = New System.Drawing.Point(86, 64)
        Me.lgs_WerkgeverRegelafstand.MaxLength = 3
        Me.lgs_WerkgeverRegelafstand.Name = "lgs_WerkgeverRegelafstand"
        Me.lgs_WerkgeverRegelafstand.Percentage = False
        Me.lgs_WerkgeverRegelafstand.SelectAllOnFocus = True
        Me.lgs_WerkgeverRegelafstand.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverRegelafstand.TabIndex = 2
        Me.lgs_WerkgeverRegelafstand.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverRegelafstand.VerplichtNegatief = False
        '
        'lgs_WerkgeverPosTop
        '
        Me.lgs_WerkgeverPosTop.AantalDecimalen = 0
        Me.lgs_WerkgeverPosTop.AllowMinSign = False
        Me.lgs_WerkgeverPosTop.AutoFill = False
        Me.lgs_WerkgeverPosTop.Currency = False
        Me.lgs_WerkgeverPosTop.Location = New System.Drawing.Point(86, 42)
        Me.lgs_WerkgeverPosTop.MaxLength = 3
        Me.lgs_WerkgeverPosTop.Name = "lgs_WerkgeverPosTop"
        Me.lgs_WerkgeverPosTop.Percentage = False
        Me.lgs_WerkgeverPosTop.SelectAllOnFocus = True
        Me.lgs_WerkgeverPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverPosTop.TabIndex = 1
        Me.lgs_WerkgeverPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverPosTop.VerplichtNegatief = False
        '
        'lgs_WerkgeverPosLeft
        '
        Me.lgs_WerkgeverPosLeft.AantalDecimalen = 0
        Me.lgs_WerkgeverPosLeft.AllowMinSign = False
        Me.lgs_WerkgeverPosLeft.AutoFill = False
        Me.lgs_WerkgeverPosLeft.Currency = False
        Me.lgs_WerkgeverPosLeft.Location = New System.Drawing.Point(86, 20)
        Me.lgs_WerkgeverPosLeft.MaxLength = 3
        Me.lgs_WerkgeverPosLeft.Name = "lgs_WerkgeverPosLeft"
        Me.lgs_WerkgeverPosLeft.Percentage = False
        Me.lgs_WerkgeverPosLeft.SelectAllOnFocus = True
        Me.lgs_WerkgeverPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_WerkgeverPosLeft.TabIndex = 0
        Me.lgs_WerkgeverPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_WerkgeverPosLeft.VerplichtNegatief = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Afstand tot linkergrens papier in mm"
        '
        'tbp_BasisGegevens
        '
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisKaderLineColor)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisKader)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisKaderBackColor)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisFontColor)
        Me.tbp_BasisGegevens.Controls.Add(Me.grp_BasisGegevens)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisFontItalic)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisFontBold)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisFontSize)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisFontName)
        Me.tbp_BasisGegevens.Controls.Add(Me.grp_KopRegel)
        Me.tbp_BasisGegevens.Controls.Add(Me.Label20)
        Me.tbp_BasisGegevens.Controls.Add(Me.Label19)
        Me.tbp_BasisGegevens.Controls.Add(Me.lgs_BasisKolom2Breedte)
        Me.tbp_BasisGegevens.Controls.Add(Me.Label17)
        Me.tbp_BasisGegevens.Controls.Add(Me.lgs_BasisKolom1Breedte)
        Me.tbp_BasisGegevens.Controls.Add(Me.Label18)
        Me.tbp_BasisGegevens.Controls.Add(Me.lgs_BasisPosTop)
        Me.tbp_BasisGegevens.Controls.Add(Me.lbl_BasisPosTop)
        Me.tbp_BasisGegevens.Controls.Add(Me.lgs_BasisPosLeft)
        Me.tbp_BasisGegevens.Controls.Add(Me.Label16)
        Me.tbp_BasisGegevens.Location = New System.Drawing.Point(4, 22)
        Me.tbp_BasisGegevens.Name = "tbp_BasisGegevens"
        Me.tbp_BasisGegevens.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_BasisGegevens.Size = New System.Drawing.Size(582, 384)
        Me.tbp_BasisGegevens.TabIndex = 3
        Me.tbp_BasisGegevens.Text = "Basisgegevens"
        Me.tbp_BasisGegevens.UseVisualStyleBackColor = True
        '
        'lbl_BasisKaderLineColor
        '
        Me.lbl_BasisKaderLineColor.AutoSize = True
        Me.lbl_BasisKaderLineColor.Location = New System.Drawing.Point(15, 316)
        Me.lbl_BasisKaderLineColor.Name = "lbl_BasisKaderLineColor"
        Me.lbl_BasisKaderLineColor.Size = New System.Drawing.Size(82, 13)
        Me.lbl_BasisKaderLineColor.TabIndex = 19
        Me.lbl_BasisKaderLineColor.Text = "Kleur van de lijn"
        '
        'lbl_BasisKader
        '
        Me.lbl_BasisKader.AutoSize = True
        Me.lbl_BasisKader.Location = New System.Drawing.Point(15, 294)
        Me.lbl_BasisKader.Name = "lbl_BasisKader"
        Me.lbl_BasisKader.Size = New System.Drawing.Size(163, 13)
        Me.lbl_BasisKader.TabIndex = 18
        Me.lbl_BasisKader.Text = "Kader cq blokje om de gegevens"
        '
        'lbl_BasisKaderBackColor
        '
        Me.lbl_BasisKaderBackColor.AutoSize = True
        Me.lbl_BasisKaderBackColor.Location = New System.Drawing.Point(15, 272)
        Me.lbl_BasisKaderBackColor.Name = "lbl_BasisKaderBackColor"
        Me.lbl_BasisKaderBackColor.Size = New System.Drawing.Size(127, 13)
        Me.lbl_BasisKaderBackColor.TabIndex = 17
        Me.lbl_BasisKaderBackColor.Text = "Kleur van de achtergrond"
        '
        'lbl_BasisFontColor
        '
        Me.lbl_BasisFontColor.AutoSize = True
        Me.lbl_BasisFontColor.Location = New System.Drawing.Point(15, 248)
        Me.lbl_BasisFontColor.Name = "lbl_BasisFontColor"
        Me.lbl_BasisFontColor.Size = New System.Drawing.Size(98, 13)
        Me.lbl_BasisFontColor.TabIndex = 16
        Me.lbl_BasisFontColor.Text = "Kleur van de letters"
        '
        'grp_BasisGegevens
        '
        Me.grp_BasisGegevens.Controls.Add(Me.cmd_BasisKaderLineColor)
        Me.grp_BasisGegevens.Controls.Add(Me.chk_BasisKader)
        Me.grp_BasisGegevens.Controls.Add(Me.cmd_BasisKaderBackColor)
        Me.grp_BasisGegevens.Controls.Add(Me.cmd_BasisFontColor)
        Me.grp_BasisGegevens.Controls.Add(Me.chk_BasisFontItalic)
        Me.grp_BasisGegevens.Controls.Add(Me.chk_BasisFontBold)
        Me.grp_BasisGegevens.Controls.Add(Me.cmd_BasisSetFont)
        Me.grp_BasisGegevens.Controls.Add(Me.txt_BasisFontSize)
        Me.grp_BasisGegevens.Controls.Add(Me.txt_BasisFontName)
        Me.grp_BasisGegevens.Location = New System.Drawing.Point(386, 145)
        Me.grp_BasisGegevens.Name = "grp_BasisGegevens"
        Me.grp_BasisGegevens.Size = New System.Drawing.Size(157, 200)
        Me.grp_BasisGegevens.TabIndex = 15
        Me.grp_BasisGegevens.TabStop = False
        Me.grp_BasisGegevens.Text = "Gegevens"
        '
        'cmd_BasisKaderLineColor
        '
        Me.cmd_BasisKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BasisKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_BasisKaderLineColor.Name = "cmd_BasisKaderLineColor"
        Me.cmd_BasisKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BasisKaderLineColor.TabIndex = 25
        Me.cmd_BasisKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_BasisKader
        '
        Me.chk_BasisKader.AutoSize = True
        Me.chk_BasisKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_BasisKader.Name = "chk_BasisKader"
        Me.chk_BasisKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_BasisKader.TabIndex = 24
        Me.chk_BasisKader.UseVisualStyleBackColor = True
        '
        'cmd_BasisKaderBackColor
        '
        Me.cmd_BasisKaderBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BasisKaderBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_BasisKaderBackColor.Name = "cmd_BasisKaderBackColor"
        Me.cmd_BasisKaderBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BasisKaderBackColor.TabIndex = 23
        Me.cmd_BasisKaderBackColor.UseVisualStyleBackColor = True
        '
        'cmd_BasisFontColor
        '
        Me.cmd_BasisFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BasisFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_BasisFontColor.Name = "cmd_BasisFontColor"
        Me.cmd_BasisFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BasisFontColor.TabIndex = 22
        Me.cmd_BasisFontColor.UseVisualStyleBackColor = True
        '
        'chk_BasisFontItalic
        '
        Me.chk_BasisFontItalic.AutoSize = True
        Me.chk_BasisFontItalic.Enabled = False
        Me.chk_BasisFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_BasisFontItalic.Name = "chk_BasisFontItalic"
        Me.chk_BasisFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_BasisFontItalic.TabIndex = 17
        Me.chk_BasisFontItalic.UseVisualStyleBackColor = True
        '
        'chk_BasisFontBold
        '
        Me.chk_BasisFontBold.AutoSize = True
        Me.chk_BasisFontBold.Enabled = False
        Me.chk_BasisFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_BasisFontBold.Name = "chk_BasisFontBold"
        Me.chk_BasisFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_BasisFontBold.TabIndex = 16
        Me.chk_BasisFontBold.UseVisualStyleBackColor = True
        '
        'cmd_BasisSetFont
        '
        Me.cmd_BasisSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_BasisSetFont.Name = "cmd_BasisSetFont"
        Me.cmd_BasisSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_BasisSetFont.TabIndex = 15
        Me.cmd_BasisSetFont.Text = "X"
        Me.cmd_BasisSetFont.UseVisualStyleBackColor = True
        '
        'txt_BasisFontSize
        '
        Me.txt_BasisFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BasisFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BasisFontSize.Enabled = False
        Me.txt_BasisFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_BasisFontSize.Name = "txt_BasisFontSize"
        Me.txt_BasisFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_BasisFontSize.TabIndex = 14
        '
        'txt_BasisFontName
        '
        Me.txt_BasisFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BasisFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BasisFontName.Enabled = False
        Me.txt_BasisFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_BasisFontName.Name = "txt_BasisFontName"
        Me.txt_BasisFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_BasisFontName.TabIndex = 13
        '
        'lbl_BasisFontItalic
        '
        Me.lbl_BasisFontItalic.AutoSize = True
        Me.lbl_BasisFontItalic.Location = New System.Drawing.Point(15, 226)
        Me.lbl_BasisFontItalic.Name = "lbl_BasisFontItalic"
        Me.lbl_BasisFontItalic.Size = New System.Drawing.Size(40, 13)
        Me.lbl_BasisFontItalic.TabIndex = 14
        Me.lbl_BasisFontItalic.Text = "Schuin"
        '
        'lbl_BasisFontBold
        '
        Me.lbl_BasisFontBold.AutoSize = True
        Me.lbl_BasisFontBold.Location = New System.Drawing.Point(15, 210)
        Me.lbl_BasisFontBold.Name = "lbl_BasisFontBold"
        Me.lbl_BasisFontBold.Size = New System.Drawing.Size(23, 13)
        Me.lbl_BasisFontBold.TabIndex = 13
        Me.lbl_BasisFontBold.Text = "Vet"
        '
        'lbl_BasisFontSize
        '
        Me.lbl_BasisFontSize.AutoSize = True
        Me.lbl_BasisFontSize.Location = New System.Drawing.Point(15, 189)
        Me.lbl_BasisFontSize.Name = "lbl_BasisFontSize"
        Me.lbl_BasisFontSize.Size = New System.Drawing.Size(42, 13)
        Me.lbl_BasisFontSize.TabIndex = 12
        Me.lbl_BasisFontSize.Text = "Grootte"
        '
        'lbl_BasisFontName
        '
        Me.lbl_BasisFontName.AutoSize = True
        Me.lbl_BasisFontName.Location = New System.Drawing.Point(15, 166)
        Me.lbl_BasisFontName.Name = "lbl_BasisFontName"
        Me.lbl_BasisFontName.Size = New System.Drawing.Size(54, 13)
        Me.lbl_BasisFontName.TabIndex = 11
        Me.lbl_BasisFontName.Text = "Lettertype"
        '
        'grp_KopRegel
        '
        Me.grp_KopRegel.Controls.Add(Me.cmd_KopRegelKaderLineColor)
        Me.grp_KopRegel.Controls.Add(Me.chk_KopregelKader)
        Me.grp_KopRegel.Controls.Add(Me.cmd_KopRegelKaderBackColor)
        Me.grp_KopRegel.Controls.Add(Me.cmd_KopRegelFontColor)
        Me.grp_KopRegel.Controls.Add(Me.chk_KopRegelFontItalic)
        Me.grp_KopRegel.Controls.Add(Me.chk_KopRegelFontBold)
        Me.grp_KopRegel.Controls.Add(Me.cmd_KopRegelSetFont)
        Me.grp_KopRegel.Controls.Add(Me.txt_KopRegelFontSize)
        Me.grp_KopRegel.Controls.Add(Me.txt_KopRegelFontName)
        Me.grp_KopRegel.Location = New System.Drawing.Point(209, 145)
        Me.grp_KopRegel.Name = "grp_KopRegel"
        Me.grp_KopRegel.Size = New System.Drawing.Size(157, 200)
        Me.grp_KopRegel.TabIndex = 10
        Me.grp_KopRegel.TabStop = False
        Me.grp_KopRegel.Text = "Kopregel"
        '
        'cmd_KopRegelKaderLineColor
        '
        Me.cmd_KopRegelKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_KopRegelKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_KopRegelKaderLineColor.Name = "cmd_KopRegelKaderLineColor"
        Me.cmd_KopRegelKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_KopRegelKaderLineColor.TabIndex = 25
        Me.cmd_KopRegelKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_KopregelKader
        '
        Me.chk_KopregelKader.AutoSize = True
        Me.chk_KopregelKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_KopregelKader.Name = "chk_KopregelKader"
        Me.chk_KopregelKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_KopregelKader.TabIndex = 24
        Me.chk_KopregelKader.UseVisualStyleBackColor = True
        '
        'cmd_KopRegelKaderBackColor
        '
        Me.cmd_KopRegelKaderBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_KopRegelKaderBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_KopRegelKaderBackColor.Name = "cmd_KopRegelKaderBackColor"
        Me.cmd_KopRegelKaderBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_KopRegelKaderBackColor.TabIndex = 23
        Me.cmd_KopRegelKaderBackColor.UseVisualStyleBackColor = True
        '
        'cmd_KopRegelFontColor
        '
        Me.cmd_KopRegelFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_KopRegelFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_KopRegelFontColor.Name = "cmd_KopRegelFontColor"
        Me.cmd_KopRegelFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_KopRegelFontColor.TabIndex = 22
        Me.cmd_KopRegelFontColor.UseVisualStyleBackColor = True
        '
        'chk_KopRegelFontItalic
        '
        Me.chk_KopRegelFontItalic.AutoSize = True
        Me.chk_KopRegelFontItalic.Enabled = False
        Me.chk_KopRegelFontItalic.Location = New System.Drawing.Point(94, 80)
    End Sub

End Class
