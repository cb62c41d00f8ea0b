Partial Class frm_LayoutOptions
    Inherits System.Windows.Forms.Form

    'Let op: de volgende procedure is vereist door de Windows Form Designer
    'Deze kan worden aangepast met behulp van de Windows Form Designer.  
    'Pas deze niet aan met de code-editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LayoutOptions))
        Me.lgs_ReserveringPosTop.VerplichtNegatief = False
        '
        'lgs_ReserveringPosLeft
        '
        Me.lgs_ReserveringPosLeft.AantalDecimalen = 0
        Me.lgs_ReserveringPosLeft.AllowMinSign = False
        Me.lgs_ReserveringPosLeft.AutoFill = False
        Me.lgs_ReserveringPosLeft.Currency = False
        Me.lgs_ReserveringPosLeft.Location = New System.Drawing.Point(268, 12)
        Me.lgs_ReserveringPosLeft.MaxLength = 3
        Me.lgs_ReserveringPosLeft.Name = "lgs_ReserveringPosLeft"
        Me.lgs_ReserveringPosLeft.Percentage = False
        Me.lgs_ReserveringPosLeft.SelectAllOnFocus = True
        Me.lgs_ReserveringPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_ReserveringPosLeft.TabIndex = 52
        Me.lgs_ReserveringPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_ReserveringPosLeft.VerplichtNegatief = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 41)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(179, 13)
        Me.Label29.TabIndex = 50
        Me.Label29.Text = "Afstand tot bovengrens papier in mm"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(15, 15)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(174, 13)
        Me.Label30.TabIndex = 49
        Me.Label30.Text = "Afstand tot linkergrens papier in mm"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(15, 316)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(82, 13)
        Me.Label45.TabIndex = 48
        Me.Label45.Text = "Kleur van de lijn"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(15, 294)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(163, 13)
        Me.Label46.TabIndex = 47
        Me.Label46.Text = "Kader cq blokje om de gegevens"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(15, 272)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(127, 13)
        Me.Label47.TabIndex = 46
        Me.Label47.Text = "Kleur van de achtergrond"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(15, 248)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(98, 13)
        Me.Label48.TabIndex = 45
        Me.Label48.Text = "Kleur van de letters"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 226)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(40, 13)
        Me.Label49.TabIndex = 44
        Me.Label49.Text = "Schuin"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(15, 210)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(23, 13)
        Me.Label50.TabIndex = 43
        Me.Label50.Text = "Vet"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(15, 189)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(42, 13)
        Me.Label51.TabIndex = 42
        Me.Label51.Text = "Grootte"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(15, 166)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(54, 13)
        Me.Label52.TabIndex = 41
        Me.Label52.Text = "Lettertype"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmd_ReserveringGegevensKaderLineColor)
        Me.GroupBox5.Controls.Add(Me.chk_ReserveringGegevensKader)
        Me.GroupBox5.Controls.Add(Me.cmd_ReserveringGegevensBackcolor)
        Me.GroupBox5.Controls.Add(Me.cmd_ReserveringGegevensFontColor)
        Me.GroupBox5.Controls.Add(Me.chk_ReserveringGegevensFontItalic)
        Me.GroupBox5.Controls.Add(Me.chk_ReserveringGegevensFontBold)
        Me.GroupBox5.Controls.Add(Me.cmd_ReserveringGegevensSetFont)
        Me.GroupBox5.Controls.Add(Me.txt_ReserveringGegevensFontSize)
        Me.GroupBox5.Controls.Add(Me.txt_ReserveringGegevensFontName)
        Me.GroupBox5.Location = New System.Drawing.Point(386, 145)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox5.TabIndex = 40
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Gegevens"
        '
        'cmd_ReserveringGegevensKaderLineColor
        '
        Me.cmd_ReserveringGegevensKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringGegevensKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_ReserveringGegevensKaderLineColor.Name = "cmd_ReserveringGegevensKaderLineColor"
        Me.cmd_ReserveringGegevensKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringGegevensKaderLineColor.TabIndex = 25
        Me.cmd_ReserveringGegevensKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_ReserveringGegevensKader
        '
        Me.chk_ReserveringGegevensKader.AutoSize = True
        Me.chk_ReserveringGegevensKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_ReserveringGegevensKader.Name = "chk_ReserveringGegevensKader"
        Me.chk_ReserveringGegevensKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringGegevensKader.TabIndex = 24
        Me.chk_ReserveringGegevensKader.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringGegevensBackcolor
        '
        Me.cmd_ReserveringGegevensBackcolor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringGegevensBackcolor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_ReserveringGegevensBackcolor.Name = "cmd_ReserveringGegevensBackcolor"
        Me.cmd_ReserveringGegevensBackcolor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringGegevensBackcolor.TabIndex = 23
        Me.cmd_ReserveringGegevensBackcolor.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringGegevensFontColor
        '
        Me.cmd_ReserveringGegevensFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringGegevensFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_ReserveringGegevensFontColor.Name = "cmd_ReserveringGegevensFontColor"
        Me.cmd_ReserveringGegevensFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringGegevensFontColor.TabIndex = 22
        Me.cmd_ReserveringGegevensFontColor.UseVisualStyleBackColor = True
        '
        'chk_ReserveringGegevensFontItalic
        '
        Me.chk_ReserveringGegevensFontItalic.AutoSize = True
        Me.chk_ReserveringGegevensFontItalic.Enabled = False
        Me.chk_ReserveringGegevensFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_ReserveringGegevensFontItalic.Name = "chk_ReserveringGegevensFontItalic"
        Me.chk_ReserveringGegevensFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringGegevensFontItalic.TabIndex = 17
        Me.chk_ReserveringGegevensFontItalic.UseVisualStyleBackColor = True
        '
        'chk_ReserveringGegevensFontBold
        '
        Me.chk_ReserveringGegevensFontBold.AutoSize = True
        Me.chk_ReserveringGegevensFontBold.Enabled = False
        Me.chk_ReserveringGegevensFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_ReserveringGegevensFontBold.Name = "chk_ReserveringGegevensFontBold"
        Me.chk_ReserveringGegevensFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringGegevensFontBold.TabIndex = 16
        Me.chk_ReserveringGegevensFontBold.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringGegevensSetFont
        '
        Me.cmd_ReserveringGegevensSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_ReserveringGegevensSetFont.Name = "cmd_ReserveringGegevensSetFont"
        Me.cmd_ReserveringGegevensSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_ReserveringGegevensSetFont.TabIndex = 15
        Me.cmd_ReserveringGegevensSetFont.Text = "X"
        Me.cmd_ReserveringGegevensSetFont.UseVisualStyleBackColor = True
        '
        'txt_ReserveringGegevensFontSize
        '
        Me.txt_ReserveringGegevensFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_ReserveringGegevensFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ReserveringGegevensFontSize.Enabled = False
        Me.txt_ReserveringGegevensFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_ReserveringGegevensFontSize.Name = "txt_ReserveringGegevensFontSize"
        Me.txt_ReserveringGegevensFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_ReserveringGegevensFontSize.TabIndex = 14
        '
        'txt_ReserveringGegevensFontName
        '
        Me.txt_ReserveringGegevensFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_ReserveringGegevensFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ReserveringGegevensFontName.Enabled = False
        Me.txt_ReserveringGegevensFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_ReserveringGegevensFontName.Name = "txt_ReserveringGegevensFontName"
        Me.txt_ReserveringGegevensFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_ReserveringGegevensFontName.TabIndex = 13
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmd_ReserveringKopregelKaderLineColor)
        Me.GroupBox6.Controls.Add(Me.chk_ReserveringKopregelKader)
        Me.GroupBox6.Controls.Add(Me.cmd_ReserveringKopregelBackcolor)
        Me.GroupBox6.Controls.Add(Me.cmd_ReserveringKopregelFontColor)
        Me.GroupBox6.Controls.Add(Me.chk_ReserveringKopregelFontItalic)
        Me.GroupBox6.Controls.Add(Me.chk_ReserveringKopregelFontBold)
        Me.GroupBox6.Controls.Add(Me.cmd_ReserveringKopregelSetFont)
        Me.GroupBox6.Controls.Add(Me.txt_ReserveringKopregelFontSize)
        Me.GroupBox6.Controls.Add(Me.txt_ReserveringKopregelFontName)
        Me.GroupBox6.Location = New System.Drawing.Point(209, 145)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox6.TabIndex = 39
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Kopregel"
        '
        'cmd_ReserveringKopregelKaderLineColor
        '
        Me.cmd_ReserveringKopregelKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringKopregelKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_ReserveringKopregelKaderLineColor.Name = "cmd_ReserveringKopregelKaderLineColor"
        Me.cmd_ReserveringKopregelKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringKopregelKaderLineColor.TabIndex = 25
        Me.cmd_ReserveringKopregelKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_ReserveringKopregelKader
        '
        Me.chk_ReserveringKopregelKader.AutoSize = True
        Me.chk_ReserveringKopregelKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_ReserveringKopregelKader.Name = "chk_ReserveringKopregelKader"
        Me.chk_ReserveringKopregelKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringKopregelKader.TabIndex = 24
        Me.chk_ReserveringKopregelKader.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringKopregelBackcolor
        '
        Me.cmd_ReserveringKopregelBackcolor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringKopregelBackcolor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_ReserveringKopregelBackcolor.Name = "cmd_ReserveringKopregelBackcolor"
        Me.cmd_ReserveringKopregelBackcolor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringKopregelBackcolor.TabIndex = 23
        Me.cmd_ReserveringKopregelBackcolor.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringKopregelFontColor
        '
        Me.cmd_ReserveringKopregelFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_ReserveringKopregelFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_ReserveringKopregelFontColor.Name = "cmd_ReserveringKopregelFontColor"
        Me.cmd_ReserveringKopregelFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_ReserveringKopregelFontColor.TabIndex = 22
        Me.cmd_ReserveringKopregelFontColor.UseVisualStyleBackColor = True
        '
        'chk_ReserveringKopregelFontItalic
        '
        Me.chk_ReserveringKopregelFontItalic.AutoSize = True
        Me.chk_ReserveringKopregelFontItalic.Enabled = False
        Me.chk_ReserveringKopregelFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_ReserveringKopregelFontItalic.Name = "chk_ReserveringKopregelFontItalic"
        Me.chk_ReserveringKopregelFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringKopregelFontItalic.TabIndex = 17
        Me.chk_ReserveringKopregelFontItalic.UseVisualStyleBackColor = True
        '
        'chk_ReserveringKopregelFontBold
        '
        Me.chk_ReserveringKopregelFontBold.AutoSize = True
        Me.chk_ReserveringKopregelFontBold.Enabled = False
        Me.chk_ReserveringKopregelFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_ReserveringKopregelFontBold.Name = "chk_ReserveringKopregelFontBold"
        Me.chk_ReserveringKopregelFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_ReserveringKopregelFontBold.TabIndex = 16
        Me.chk_ReserveringKopregelFontBold.UseVisualStyleBackColor = True
        '
        'cmd_ReserveringKopregelSetFont
        '
        Me.cmd_ReserveringKopregelSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_ReserveringKopregelSetFont.Name = "cmd_ReserveringKopregelSetFont"
        Me.cmd_ReserveringKopregelSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_ReserveringKopregelSetFont.TabIndex = 15
        Me.cmd_ReserveringKopregelSetFont.Text = "X"
        Me.cmd_ReserveringKopregelSetFont.UseVisualStyleBackColor = True
        '
        'txt_ReserveringKopregelFontSize
        '
        Me.txt_ReserveringKopregelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_ReserveringKopregelFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ReserveringKopregelFontSize.Enabled = False
        Me.txt_ReserveringKopregelFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_ReserveringKopregelFontSize.Name = "txt_ReserveringKopregelFontSize"
        Me.txt_ReserveringKopregelFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_ReserveringKopregelFontSize.TabIndex = 14
        '
        'txt_ReserveringKopregelFontName
        '
        Me.txt_ReserveringKopregelFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_ReserveringKopregelFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_ReserveringKopregelFontName.Enabled = False
        Me.txt_ReserveringKopregelFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_ReserveringKopregelFontName.Name = "txt_ReserveringKopregelFontName"
        Me.txt_ReserveringKopregelFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_ReserveringKopregelFontName.TabIndex = 13
        '
        'tbp_SnipperVakantie
        '
        Me.tbp_SnipperVakantie.Controls.Add(Me.cmd_SnipVakKopieer)
        Me.tbp_SnipperVakantie.Controls.Add(Me.chk_SnipVakOnderReserveringen)
        Me.tbp_SnipperVakantie.Controls.Add(Me.lgs_SnipVakPosTop)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label54)
        Me.tbp_SnipperVakantie.Controls.Add(Me.lgs_SnipVakPosLeft)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label55)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label57)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label58)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label59)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label60)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label61)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label62)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label63)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label64)
        Me.tbp_SnipperVakantie.Controls.Add(Me.Label65)
        Me.tbp_SnipperVakantie.Controls.Add(Me.GroupBox7)
        Me.tbp_SnipperVakantie.Controls.Add(Me.GroupBox8)
        Me.tbp_SnipperVakantie.Location = New System.Drawing.Point(4, 22)
        Me.tbp_SnipperVakantie.Name = "tbp_SnipperVakantie"
        Me.tbp_SnipperVakantie.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_SnipperVakantie.Size = New System.Drawing.Size(582, 384)
        Me.tbp_SnipperVakantie.TabIndex = 8
        Me.tbp_SnipperVakantie.Text = "Snip/Vak"
        Me.tbp_SnipperVakantie.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakKopieer
        '
        Me.cmd_SnipVakKopieer.Location = New System.Drawing.Point(390, 12)
        Me.cmd_SnipVakKopieer.Name = "cmd_SnipVakKopieer"
        Me.cmd_SnipVakKopieer.Size = New System.Drawing.Size(86, 34)
        Me.cmd_SnipVakKopieer.TabIndex = 38
        Me.cmd_SnipVakKopieer.Text = "&kopieren van basisgegevens"
        Me.cmd_SnipVakKopieer.UseVisualStyleBackColor = True
        '
        'chk_SnipVakOnderReserveringen
        '
        Me.chk_SnipVakOnderReserveringen.AutoSize = True
        Me.chk_SnipVakOnderReserveringen.Location = New System.Drawing.Point(313, 15)
        Me.chk_SnipVakOnderReserveringen.Name = "chk_SnipVakOnderReserveringen"
        Me.chk_SnipVakOnderReserveringen.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakOnderReserveringen.TabIndex = 36
        Me.chk_SnipVakOnderReserveringen.UseVisualStyleBackColor = True
        '
        'lgs_SnipVakPosTop
        '
        Me.lgs_SnipVakPosTop.AantalDecimalen = 0
        Me.lgs_SnipVakPosTop.AllowMinSign = False
        Me.lgs_SnipVakPosTop.AutoFill = False
        Me.lgs_SnipVakPosTop.Currency = False
        Me.lgs_SnipVakPosTop.Location = New System.Drawing.Point(268, 61)
        Me.lgs_SnipVakPosTop.MaxLength = 3
        Me.lgs_SnipVakPosTop.Name = "lgs_SnipVakPosTop"
        Me.lgs_SnipVakPosTop.Percentage = False
        Me.lgs_SnipVakPosTop.SelectAllOnFocus = True
        Me.lgs_SnipVakPosTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_SnipVakPosTop.TabIndex = 35
        Me.lgs_SnipVakPosTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_SnipVakPosTop.VerplichtNegatief = False
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(15, 64)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(178, 13)
        Me.Label54.TabIndex = 34
        Me.Label54.Text = "afstand tot bovengrens papier in mm"
        '
        'lgs_SnipVakPosLeft
        '
        Me.lgs_SnipVakPosLeft.AantalDecimalen = 0
        Me.lgs_SnipVakPosLeft.AllowMinSign = False
        Me.lgs_SnipVakPosLeft.AutoFill = False
        Me.lgs_SnipVakPosLeft.Currency = False
        Me.lgs_SnipVakPosLeft.Location = New System.Drawing.Point(268, 35)
        Me.lgs_SnipVakPosLeft.MaxLength = 3
        Me.lgs_SnipVakPosLeft.Name = "lgs_SnipVakPosLeft"
        Me.lgs_SnipVakPosLeft.Percentage = False
        Me.lgs_SnipVakPosLeft.SelectAllOnFocus = True
        Me.lgs_SnipVakPosLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_SnipVakPosLeft.TabIndex = 33
        Me.lgs_SnipVakPosLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_SnipVakPosLeft.VerplichtNegatief = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(15, 38)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(174, 13)
        Me.Label55.TabIndex = 32
        Me.Label55.Text = "Afstand tot linkergrens papier in mm"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(15, 15)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(247, 13)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "Dit blok direct onder het blok Reserveringen zetten"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(15, 316)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(82, 13)
        Me.Label58.TabIndex = 27
        Me.Label58.Text = "Kleur van de lijn"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(15, 294)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(163, 13)
        Me.Label59.TabIndex = 26
        Me.Label59.Text = "Kader cq blokje om de gegevens"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(15, 272)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(127, 13)
        Me.Label60.TabIndex = 25
        Me.Label60.Text = "Kleur van de achtergrond"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(15, 248)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(98, 13)
        Me.Label61.TabIndex = 24
        Me.Label61.Text = "Kleur van de letters"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(15, 226)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(40, 13)
        Me.Label62.TabIndex = 23
        Me.Label62.Text = "Schuin"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(15, 210)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(23, 13)
        Me.Label63.TabIndex = 22
        Me.Label63.Text = "Vet"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(15, 189)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(42, 13)
        Me.Label64.TabIndex = 21
        Me.Label64.Text = "Grootte"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(15, 166)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(54, 13)
        Me.Label65.TabIndex = 20
        Me.Label65.Text = "Lettertype"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cmd_SnipVakGegevensKaderLineColor)
        Me.GroupBox7.Controls.Add(Me.chk_SnipVakGegevensKader)
        Me.GroupBox7.Controls.Add(Me.cmd_SnipVakGegevensBackColor)
        Me.GroupBox7.Controls.Add(Me.cmd_SnipVakGegevensFontColor)
        Me.GroupBox7.Controls.Add(Me.chk_SnipVakGegevensFontItalic)
        Me.GroupBox7.Controls.Add(Me.chk_SnipVakGegevensFontBold)
        Me.GroupBox7.Controls.Add(Me.cmd_SnipVakGegevensSetFont)
        Me.GroupBox7.Controls.Add(Me.txt_SnipVakGegevensFontSize)
        Me.GroupBox7.Controls.Add(Me.txt_SnipVakGegevensFontName)
        Me.GroupBox7.Location = New System.Drawing.Point(386, 145)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox7.TabIndex = 16
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Gegevens"
        '
        'cmd_SnipVakGegevensKaderLineColor
        '
        Me.cmd_SnipVakGegevensKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakGegevensKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_SnipVakGegevensKaderLineColor.Name = "cmd_SnipVakGegevensKaderLineColor"
        Me.cmd_SnipVakGegevensKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakGegevensKaderLineColor.TabIndex = 25
        Me.cmd_SnipVakGegevensKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_SnipVakGegevensKader
        '
        Me.chk_SnipVakGegevensKader.AutoSize = True
        Me.chk_SnipVakGegevensKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_SnipVakGegevensKader.Name = "chk_SnipVakGegevensKader"
        Me.chk_SnipVakGegevensKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakGegevensKader.TabIndex = 24
        Me.chk_SnipVakGegevensKader.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakGegevensBackColor
        '
        Me.cmd_SnipVakGegevensBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakGegevensBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_SnipVakGegevensBackColor.Name = "cmd_SnipVakGegevensBackColor"
        Me.cmd_SnipVakGegevensBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakGegevensBackColor.TabIndex = 23
        Me.cmd_SnipVakGegevensBackColor.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakGegevensFontColor
        '
        Me.cmd_SnipVakGegevensFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakGegevensFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_SnipVakGegevensFontColor.Name = "cmd_SnipVakGegevensFontColor"
        Me.cmd_SnipVakGegevensFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakGegevensFontColor.TabIndex = 22
        Me.cmd_SnipVakGegevensFontColor.UseVisualStyleBackColor = True
        '
        'chk_SnipVakGegevensFontItalic
        '
        Me.chk_SnipVakGegevensFontItalic.AutoSize = True
        Me.chk_SnipVakGegevensFontItalic.Enabled = False
        Me.chk_SnipVakGegevensFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_SnipVakGegevensFontItalic.Name = "chk_SnipVakGegevensFontItalic"
        Me.chk_SnipVakGegevensFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakGegevensFontItalic.TabIndex = 17
        Me.chk_SnipVakGegevensFontItalic.UseVisualStyleBackColor = True
        '
        'chk_SnipVakGegevensFontBold
        '
        Me.chk_SnipVakGegevensFontBold.AutoSize = True
        Me.chk_SnipVakGegevensFontBold.Enabled = False
        Me.chk_SnipVakGegevensFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_SnipVakGegevensFontBold.Name = "chk_SnipVakGegevensFontBold"
        Me.chk_SnipVakGegevensFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakGegevensFontBold.TabIndex = 16
        Me.chk_SnipVakGegevensFontBold.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakGegevensSetFont
        '
        Me.cmd_SnipVakGegevensSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_SnipVakGegevensSetFont.Name = "cmd_SnipVakGegevensSetFont"
        Me.cmd_SnipVakGegevensSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_SnipVakGegevensSetFont.TabIndex = 15
        Me.cmd_SnipVakGegevensSetFont.Text = "X"
        Me.cmd_SnipVakGegevensSetFont.UseVisualStyleBackColor = True
        '
        'txt_SnipVakGegevensFontSize
        '
        Me.txt_SnipVakGegevensFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_SnipVakGegevensFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_SnipVakGegevensFontSize.Enabled = False
        Me.txt_SnipVakGegevensFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_SnipVakGegevensFontSize.Name = "txt_SnipVakGegevensFontSize"
        Me.txt_SnipVakGegevensFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_SnipVakGegevensFontSize.TabIndex = 14
        '
        'txt_SnipVakGegevensFontName
        '
        Me.txt_SnipVakGegevensFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_SnipVakGegevensFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_SnipVakGegevensFontName.Enabled = False
        Me.txt_SnipVakGegevensFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_SnipVakGegevensFontName.Name = "txt_SnipVakGegevensFontName"
        Me.txt_SnipVakGegevensFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_SnipVakGegevensFontName.TabIndex = 13
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cmd_SnipVakKopregelKaderLineColor)
        Me.GroupBox8.Controls.Add(Me.chk_SnipVakKopregelKader)
        Me.GroupBox8.Controls.Add(Me.cmd_SnipVakKopregelBackColor)
        Me.GroupBox8.Controls.Add(Me.cmd_SnipVakKopregelFontColor)
        Me.GroupBox8.Controls.Add(Me.chk_SnipVakKopregelFontItalic)
        Me.GroupBox8.Controls.Add(Me.chk_SnipVakKopregelFontBold)
        Me.GroupBox8.Controls.Add(Me.cmd_SnipVakKopregelSetFont)
        Me.GroupBox8.Controls.Add(Me.txt_SnipVakKopregelFontSize)
        Me.GroupBox8.Controls.Add(Me.txt_SnipVakKopregelFontName)
        Me.GroupBox8.Location = New System.Drawing.Point(209, 145)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(157, 200)
        Me.GroupBox8.TabIndex = 11
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Kopregel"
        '
        'cmd_SnipVakKopregelKaderLineColor
        '
        Me.cmd_SnipVakKopregelKaderLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakKopregelKaderLineColor.Location = New System.Drawing.Point(82, 168)
        Me.cmd_SnipVakKopregelKaderLineColor.Name = "cmd_SnipVakKopregelKaderLineColor"
        Me.cmd_SnipVakKopregelKaderLineColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakKopregelKaderLineColor.TabIndex = 25
        Me.cmd_SnipVakKopregelKaderLineColor.UseVisualStyleBackColor = True
        '
        'chk_SnipVakKopregelKader
        '
        Me.chk_SnipVakKopregelKader.AutoSize = True
        Me.chk_SnipVakKopregelKader.Location = New System.Drawing.Point(127, 148)
        Me.chk_SnipVakKopregelKader.Name = "chk_SnipVakKopregelKader"
        Me.chk_SnipVakKopregelKader.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakKopregelKader.TabIndex = 24
        Me.chk_SnipVakKopregelKader.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakKopregelBackColor
        '
        Me.cmd_SnipVakKopregelBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakKopregelBackColor.Location = New System.Drawing.Point(82, 124)
        Me.cmd_SnipVakKopregelBackColor.Name = "cmd_SnipVakKopregelBackColor"
        Me.cmd_SnipVakKopregelBackColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakKopregelBackColor.TabIndex = 23
        Me.cmd_SnipVakKopregelBackColor.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakKopregelFontColor
        '
        Me.cmd_SnipVakKopregelFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_SnipVakKopregelFontColor.Location = New System.Drawing.Point(82, 100)
        Me.cmd_SnipVakKopregelFontColor.Name = "cmd_SnipVakKopregelFontColor"
        Me.cmd_SnipVakKopregelFontColor.Size = New System.Drawing.Size(60, 18)
        Me.cmd_SnipVakKopregelFontColor.TabIndex = 22
        Me.cmd_SnipVakKopregelFontColor.UseVisualStyleBackColor = True
        '
        'chk_SnipVakKopregelFontItalic
        '
        Me.chk_SnipVakKopregelFontItalic.AutoSize = True
        Me.chk_SnipVakKopregelFontItalic.Enabled = False
        Me.chk_SnipVakKopregelFontItalic.Location = New System.Drawing.Point(94, 80)
        Me.chk_SnipVakKopregelFontItalic.Name = "chk_SnipVakKopregelFontItalic"
        Me.chk_SnipVakKopregelFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakKopregelFontItalic.TabIndex = 17
        Me.chk_SnipVakKopregelFontItalic.UseVisualStyleBackColor = True
        '
        'chk_SnipVakKopregelFontBold
        '
        Me.chk_SnipVakKopregelFontBold.AutoSize = True
        Me.chk_SnipVakKopregelFontBold.Enabled = False
        Me.chk_SnipVakKopregelFontBold.Location = New System.Drawing.Point(94, 64)
        Me.chk_SnipVakKopregelFontBold.Name = "chk_SnipVakKopregelFontBold"
        Me.chk_SnipVakKopregelFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_SnipVakKopregelFontBold.TabIndex = 16
        Me.chk_SnipVakKopregelFontBold.UseVisualStyleBackColor = True
        '
        'cmd_SnipVakKopregelSetFont
        '
        Me.cmd_SnipVakKopregelSetFont.Location = New System.Drawing.Point(117, 18)
        Me.cmd_SnipVakKopregelSetFont.Name = "cmd_SnipVakKopregelSetFont"
        Me.cmd_SnipVakKopregelSetFont.Size = New System.Drawing.Size(25, 76)
        Me.cmd_SnipVakKopregelSetFont.TabIndex = 15
        Me.cmd_SnipVakKopregelSetFont.Text = "X"
        Me.cmd_SnipVakKopregelSetFont.UseVisualStyleBackColor = True
        '
        'txt_SnipVakKopregelFontSize
        '
        Me.txt_SnipVakKopregelFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_SnipVakKopregelFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_SnipVakKopregelFontSize.Enabled = False
        Me.txt_SnipVakKopregelFontSize.Location = New System.Drawing.Point(14, 42)
        Me.txt_SnipVakKopregelFontSize.Name = "txt_SnipVakKopregelFontSize"
        Me.txt_SnipVakKopregelFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_SnipVakKopregelFontSize.TabIndex = 14
        '
        'txt_SnipVakKopregelFontName
        '
        Me.txt_SnipVakKopregelFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_SnipVakKopregelFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_SnipVakKopregelFontName.Enabled = False
        Me.txt_SnipVakKopregelFontName.Location = New System.Drawing.Point(14, 19)
        Me.txt_SnipVakKopregelFontName.Name = "txt_SnipVakKopregelFontName"
        Me.txt_SnipVakKopregelFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_SnipVakKopregelFontName.TabIndex = 13
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grp_Boodschap)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(582, 384)
        Me.TabPage4.TabIndex = 9
        Me.TabPage4.Text = "Boodschap"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grp_Boodschap
        '
        Me.grp_Boodschap.Controls.Add(Me.lbl_BoodschapLetterKleur)
        Me.grp_Boodschap.Controls.Add(Me.cmd_BoodschapLetterKleur)
        Me.grp_Boodschap.Controls.Add(Me.lgs_BoodschapPageTop)
        Me.grp_Boodschap.Controls.Add(Me.Label69)
        Me.grp_Boodschap.Controls.Add(Me.lgs_BoodschapPageLeft)
        Me.grp_Boodschap.Controls.Add(Me.Label70)
        Me.grp_Boodschap.Controls.Add(Me.Label56)
        Me.grp_Boodschap.Controls.Add(Me.Label66)
        Me.grp_Boodschap.Controls.Add(Me.Label67)
        Me.grp_Boodschap.Controls.Add(Me.Label68)
        Me.grp_Boodschap.Controls.Add(Me.chk_BoodschapFontItalic)
        Me.grp_Boodschap.Controls.Add(Me.chk_BoodschapFontBold)
        Me.grp_Boodschap.Controls.Add(Me.cmd_BoodschapSetFont)
        Me.grp_Boodschap.Controls.Add(Me.txt_BoodschapFontSize)
        Me.grp_Boodschap.Controls.Add(Me.txt_BoodschapFontName)
        Me.grp_Boodschap.Location = New System.Drawing.Point(15, 15)
        Me.grp_Boodschap.Name = "grp_Boodschap"
        Me.grp_Boodschap.Size = New System.Drawing.Size(312, 220)
        Me.grp_Boodschap.TabIndex = 0
        Me.grp_Boodschap.TabStop = False
        Me.grp_Boodschap.Text = "Boodschap op slip"
        '
        'lbl_BoodschapLetterKleur
        '
        Me.lbl_BoodschapLetterKleur.AutoSize = True
        Me.lbl_BoodschapLetterKleur.Location = New System.Drawing.Point(16, 128)
        Me.lbl_BoodschapLetterKleur.Name = "lbl_BoodschapLetterKleur"
        Me.lbl_BoodschapLetterKleur.Size = New System.Drawing.Size(98, 13)
        Me.lbl_BoodschapLetterKleur.TabIndex = 41
        Me.lbl_BoodschapLetterKleur.Text = "Kleur van de letters"
        '
        'cmd_BoodschapLetterKleur
        '
        Me.cmd_BoodschapLetterKleur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_BoodschapLetterKleur.Location = New System.Drawing.Point(222, 125)
        Me.cmd_BoodschapLetterKleur.Name = "cmd_BoodschapLetterKleur"
        Me.cmd_BoodschapLetterKleur.Size = New System.Drawing.Size(60, 18)
        Me.cmd_BoodschapLetterKleur.TabIndex = 40
        Me.cmd_BoodschapLetterKleur.UseVisualStyleBackColor = True
        '
        'lgs_BoodschapPageTop
        '
        Me.lgs_BoodschapPageTop.AantalDecimalen = 0
        Me.lgs_BoodschapPageTop.AllowMinSign = False
        Me.lgs_BoodschapPageTop.AutoFill = False
        Me.lgs_BoodschapPageTop.Currency = False
        Me.lgs_BoodschapPageTop.Location = New System.Drawing.Point(222, 176)
        Me.lgs_BoodschapPageTop.MaxLength = 3
        Me.lgs_BoodschapPageTop.Name = "lgs_BoodschapPageTop"
        Me.lgs_BoodschapPageTop.Percentage = False
        Me.lgs_BoodschapPageTop.SelectAllOnFocus = True
        Me.lgs_BoodschapPageTop.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BoodschapPageTop.TabIndex = 39
        Me.lgs_BoodschapPageTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BoodschapPageTop.VerplichtNegatief = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(16, 179)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(179, 13)
        Me.Label69.TabIndex = 38
        Me.Label69.Text = "Afstand tot bovengrens papier in mm"
        '
        'lgs_BoodschapPageLeft
        '
        Me.lgs_BoodschapPageLeft.AantalDecimalen = 0
        Me.lgs_BoodschapPageLeft.AllowMinSign = False
        Me.lgs_BoodschapPageLeft.AutoFill = False
        Me.lgs_BoodschapPageLeft.Currency = False
        Me.lgs_BoodschapPageLeft.Location = New System.Drawing.Point(222, 150)
        Me.lgs_BoodschapPageLeft.MaxLength = 3
        Me.lgs_BoodschapPageLeft.Name = "lgs_BoodschapPageLeft"
        Me.lgs_BoodschapPageLeft.Percentage = False
        Me.lgs_BoodschapPageLeft.SelectAllOnFocus = True
        Me.lgs_BoodschapPageLeft.Size = New System.Drawing.Size(60, 20)
        Me.lgs_BoodschapPageLeft.TabIndex = 37
        Me.lgs_BoodschapPageLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_BoodschapPageLeft.VerplichtNegatief = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(16, 153)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(174, 13)
        Me.Label70.TabIndex = 36
        Me.Label70.Text = "Afstand tot linkergrens papier in mm"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(16, 99)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(40, 13)
        Me.Label56.TabIndex = 27
        Me.Label56.Text = "Schuin"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(16, 79)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(23, 13)
        Me.Label66.TabIndex = 26
        Me.Label66.Text = "Vet"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(16, 55)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(42, 13)
        Me.Label67.TabIndex = 25
        Me.Label67.Text = "Grootte"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(16, 29)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(54, 13)
        Me.Label68.TabIndex = 24
        Me.Label68.Text = "Lettertype"
        '
        'chk_BoodschapFontItalic
        '
        Me.chk_BoodschapFontItalic.AutoSize = True
        Me.chk_BoodschapFontItalic.Enabled = False
        Me.chk_BoodschapFontItalic.Location = New System.Drawing.Point(234, 99)
        Me.chk_BoodschapFontItalic.Name = "chk_BoodschapFontItalic"
        Me.chk_BoodschapFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_BoodschapFontItalic.TabIndex = 22
        Me.chk_BoodschapFontItalic.UseVisualStyleBackColor = True
        '
        'chk_BoodschapFontBold
        '
        Me.chk_BoodschapFontBold.AutoSize = True
        Me.chk_BoodschapFontBold.Enabled = False
        Me.chk_BoodschapFontBold.Location = New System.Drawing.Point(234, 79)
        Me.chk_BoodschapFontBold.Name = "chk_BoodschapFontBold"
        Me.chk_BoodschapFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_BoodschapFontBold.TabIndex = 21
        Me.chk_BoodschapFontBold.UseVisualStyleBackColor = True
        '
        'cmd_BoodschapSetFont
        '
        Me.cmd_BoodschapSetFont.Location = New System.Drawing.Point(257, 26)
        Me.cmd_BoodschapSetFont.Name = "cmd_BoodschapSetFont"
        Me.cmd_BoodschapSetFont.Size = New System.Drawing.Size(25, 88)
        Me.cmd_BoodschapSetFont.TabIndex = 20
        Me.cmd_BoodschapSetFont.Text = "X"
        Me.cmd_BoodschapSetFont.UseVisualStyleBackColor = True
        '
        'txt_BoodschapFontSize
        '
        Me.txt_BoodschapFontSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BoodschapFontSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BoodschapFontSize.Enabled = False
        Me.txt_BoodschapFontSize.Location = New System.Drawing.Point(154, 53)
        Me.txt_BoodschapFontSize.Name = "txt_BoodschapFontSize"
        Me.txt_BoodschapFontSize.Size = New System.Drawing.Size(95, 20)
        Me.txt_BoodschapFontSize.TabIndex = 19
        '
        'txt_BoodschapFontName
        '
        Me.txt_BoodschapFontName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txt_BoodschapFontName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BoodschapFontName.Enabled = False
        Me.txt_BoodschapFontName.Location = New System.Drawing.Point(154, 27)
        Me.txt_BoodschapFontName.Name = "txt_BoodschapFontName"
        Me.txt_BoodschapFontName.Size = New System.Drawing.Size(95, 20)
        Me.txt_BoodschapFontName.TabIndex = 18
        '
        'frm_LayoutOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 645)
        Me.Controls.Add(Me.tbc_LayoutGegevens)
        Me.Controls.Add(Me.txt_ExtraInfo)
        Me.Controls.Add(Me.lbl_ExtraInfo)
        Me.Controls.Add(Me.txt_Omschrijving)
        Me.Controls.Add(Me.lbl_Omschrijving)
        Me.Controls.Add(Me.txt_Naam)
        Me.Controls.Add(Me.lbl_Naam)
        Me.Controls.Add(Me.lst_LayoutCodes)
        Me.Controls.Add(Me.cmd_Help)
        Me.Controls.Add(Me.cmd_Voorbeeld)
        Me.Controls.Add(Me.cmd_Einde)
        Me.Controls.Add(Me.pnl_FormHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_LayoutOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lay-out salarisspecificatie instellen"
        Me.pnl_FormHeader.ResumeLayout(False)
        Me.pnl_FormHeader.PerformLayout()
        CType(Me.pcb_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbc_LayoutGegevens.ResumeLayout(False)
        Me.tbp_Algemeen.ResumeLayout(False)
        Me.tbp_Algemeen.PerformLayout()
        Me.grp_Kader.ResumeLayout(False)
        Me.grp_Kader.PerformLayout()
        Me.grb_Logo.ResumeLayout(False)
        Me.grb_Logo.PerformLayout()
        Me.tbp_Namen.ResumeLayout(False)
        Me.tbp_Namen.PerformLayout()
        Me.tbp_WerkgeverWerknemer.ResumeLayout(False)
        Me.tbp_WerkgeverWerknemer.PerformLayout()
        Me.grp_Werknemer.ResumeLayout(False)
        Me.grp_Werknemer.PerformLayout()
        Me.grp_Werkgever.ResumeLayout(False)
        Me.grp_Werkgever.PerformLayout()
        Me.tbp_BasisGegevens.ResumeLayout(False)
        Me.tbp_BasisGegevens.PerformLayout()
        Me.grp_BasisGegevens.ResumeLayout(False)
        Me.grp_BasisGegevens.PerformLayout()
        Me.grp_KopRegel.ResumeLayout(False)
        Me.grp_KopRegel.PerformLayout()
        Me.tbp_Cumulatieven.ResumeLayout(False)
        Me.tbp_Cumulatieven.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tbp_BrutoNetto.ResumeLayout(False)
        Me.tbp_BrutoNetto.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tbp_Reserveringen.ResumeLayout(False)
        Me.tbp_Reserveringen.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tbp_SnipperVakantie.ResumeLayout(False)
        Me.tbp_SnipperVakantie.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.grp_Boodschap.ResumeLayout(False)
        Me.grp_Boodschap.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
