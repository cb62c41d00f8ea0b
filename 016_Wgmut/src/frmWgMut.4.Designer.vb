Partial Class frmWgMut
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWgMut))
        Me.MebLaTvBegin8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(11, 204)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(13, 13)
        Me.Label39.TabIndex = 23
        Me.Label39.Text = "8"
        '
        'MebLaTvEind7
        '
        Me.MebLaTvEind7.AllowZeros = True
        Me.MebLaTvEind7.Enabled = False
        Me.MebLaTvEind7.Location = New System.Drawing.Point(92, 201)
        Me.MebLaTvEind7.Mask = "00/00"
        Me.MebLaTvEind7.Name = "MebLaTvEind7"
        Me.MebLaTvEind7.SelectAllOnFocus = True
        Me.MebLaTvEind7.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind7.TabIndex = 22
        Me.MebLaTvEind7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin7
        '
        Me.MebLaTvBegin7.AllowZeros = True
        Me.MebLaTvBegin7.Enabled = False
        Me.MebLaTvBegin7.Location = New System.Drawing.Point(30, 201)
        Me.MebLaTvBegin7.Mask = "00/00"
        Me.MebLaTvBegin7.Name = "MebLaTvBegin7"
        Me.MebLaTvBegin7.SelectAllOnFocus = True
        Me.MebLaTvBegin7.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin7.TabIndex = 21
        Me.MebLaTvBegin7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(11, 178)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(13, 13)
        Me.Label38.TabIndex = 20
        Me.Label38.Text = "7"
        '
        'MebLaTvEind6
        '
        Me.MebLaTvEind6.AllowZeros = True
        Me.MebLaTvEind6.Enabled = False
        Me.MebLaTvEind6.Location = New System.Drawing.Point(92, 175)
        Me.MebLaTvEind6.Mask = "00/00"
        Me.MebLaTvEind6.Name = "MebLaTvEind6"
        Me.MebLaTvEind6.SelectAllOnFocus = True
        Me.MebLaTvEind6.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind6.TabIndex = 19
        Me.MebLaTvEind6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin6
        '
        Me.MebLaTvBegin6.AllowZeros = True
        Me.MebLaTvBegin6.Enabled = False
        Me.MebLaTvBegin6.Location = New System.Drawing.Point(30, 175)
        Me.MebLaTvBegin6.Mask = "00/00"
        Me.MebLaTvBegin6.Name = "MebLaTvBegin6"
        Me.MebLaTvBegin6.SelectAllOnFocus = True
        Me.MebLaTvBegin6.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin6.TabIndex = 18
        Me.MebLaTvBegin6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(11, 152)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(13, 13)
        Me.Label37.TabIndex = 17
        Me.Label37.Text = "6"
        '
        'MebLaTvEind5
        '
        Me.MebLaTvEind5.AllowZeros = True
        Me.MebLaTvEind5.Enabled = False
        Me.MebLaTvEind5.Location = New System.Drawing.Point(92, 149)
        Me.MebLaTvEind5.Mask = "00/00"
        Me.MebLaTvEind5.Name = "MebLaTvEind5"
        Me.MebLaTvEind5.SelectAllOnFocus = True
        Me.MebLaTvEind5.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind5.TabIndex = 16
        Me.MebLaTvEind5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin5
        '
        Me.MebLaTvBegin5.AllowZeros = True
        Me.MebLaTvBegin5.Enabled = False
        Me.MebLaTvBegin5.Location = New System.Drawing.Point(30, 149)
        Me.MebLaTvBegin5.Mask = "00/00"
        Me.MebLaTvBegin5.Name = "MebLaTvBegin5"
        Me.MebLaTvBegin5.SelectAllOnFocus = True
        Me.MebLaTvBegin5.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin5.TabIndex = 15
        Me.MebLaTvBegin5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(11, 126)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(13, 13)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "5"
        '
        'MebLaTvEind4
        '
        Me.MebLaTvEind4.AllowZeros = True
        Me.MebLaTvEind4.Enabled = False
        Me.MebLaTvEind4.Location = New System.Drawing.Point(92, 123)
        Me.MebLaTvEind4.Mask = "00/00"
        Me.MebLaTvEind4.Name = "MebLaTvEind4"
        Me.MebLaTvEind4.SelectAllOnFocus = True
        Me.MebLaTvEind4.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind4.TabIndex = 13
        Me.MebLaTvEind4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin4
        '
        Me.MebLaTvBegin4.AllowZeros = True
        Me.MebLaTvBegin4.Enabled = False
        Me.MebLaTvBegin4.Location = New System.Drawing.Point(30, 123)
        Me.MebLaTvBegin4.Mask = "00/00"
        Me.MebLaTvBegin4.Name = "MebLaTvBegin4"
        Me.MebLaTvBegin4.SelectAllOnFocus = True
        Me.MebLaTvBegin4.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin4.TabIndex = 12
        Me.MebLaTvBegin4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(11, 100)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(13, 13)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "4"
        '
        'MebLaTvEind3
        '
        Me.MebLaTvEind3.AllowZeros = True
        Me.MebLaTvEind3.Enabled = False
        Me.MebLaTvEind3.Location = New System.Drawing.Point(92, 97)
        Me.MebLaTvEind3.Mask = "00/00"
        Me.MebLaTvEind3.Name = "MebLaTvEind3"
        Me.MebLaTvEind3.SelectAllOnFocus = True
        Me.MebLaTvEind3.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind3.TabIndex = 10
        Me.MebLaTvEind3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin3
        '
        Me.MebLaTvBegin3.AllowZeros = True
        Me.MebLaTvBegin3.Enabled = False
        Me.MebLaTvBegin3.Location = New System.Drawing.Point(30, 97)
        Me.MebLaTvBegin3.Mask = "00/00"
        Me.MebLaTvBegin3.Name = "MebLaTvBegin3"
        Me.MebLaTvBegin3.SelectAllOnFocus = True
        Me.MebLaTvBegin3.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin3.TabIndex = 9
        Me.MebLaTvBegin3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(11, 74)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(13, 13)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "3"
        '
        'MebLaTvEind2
        '
        Me.MebLaTvEind2.AllowZeros = True
        Me.MebLaTvEind2.Enabled = False
        Me.MebLaTvEind2.Location = New System.Drawing.Point(92, 71)
        Me.MebLaTvEind2.Mask = "00/00"
        Me.MebLaTvEind2.Name = "MebLaTvEind2"
        Me.MebLaTvEind2.SelectAllOnFocus = True
        Me.MebLaTvEind2.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind2.TabIndex = 7
        Me.MebLaTvEind2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin2
        '
        Me.MebLaTvBegin2.AllowZeros = True
        Me.MebLaTvBegin2.Enabled = False
        Me.MebLaTvBegin2.Location = New System.Drawing.Point(30, 71)
        Me.MebLaTvBegin2.Mask = "00/00"
        Me.MebLaTvBegin2.Name = "MebLaTvBegin2"
        Me.MebLaTvBegin2.SelectAllOnFocus = True
        Me.MebLaTvBegin2.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin2.TabIndex = 6
        Me.MebLaTvBegin2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(11, 48)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(13, 13)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "2"
        '
        'MebLaTvEind1
        '
        Me.MebLaTvEind1.AllowZeros = True
        Me.MebLaTvEind1.Enabled = False
        Me.MebLaTvEind1.Location = New System.Drawing.Point(92, 45)
        Me.MebLaTvEind1.Mask = "00/00"
        Me.MebLaTvEind1.Name = "MebLaTvEind1"
        Me.MebLaTvEind1.SelectAllOnFocus = True
        Me.MebLaTvEind1.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind1.TabIndex = 4
        Me.MebLaTvEind1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin1
        '
        Me.MebLaTvBegin1.AllowZeros = True
        Me.MebLaTvBegin1.Enabled = False
        Me.MebLaTvBegin1.Location = New System.Drawing.Point(30, 45)
        Me.MebLaTvBegin1.Mask = "00/00"
        Me.MebLaTvBegin1.Name = "MebLaTvBegin1"
        Me.MebLaTvBegin1.SelectAllOnFocus = True
        Me.MebLaTvBegin1.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin1.TabIndex = 3
        Me.MebLaTvBegin1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(11, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(13, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "1"
        '
        'MebLaTvEind0
        '
        Me.MebLaTvEind0.AllowZeros = True
        Me.MebLaTvEind0.Enabled = False
        Me.MebLaTvEind0.Location = New System.Drawing.Point(92, 19)
        Me.MebLaTvEind0.Mask = "00/00"
        Me.MebLaTvEind0.Name = "MebLaTvEind0"
        Me.MebLaTvEind0.SelectAllOnFocus = True
        Me.MebLaTvEind0.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvEind0.TabIndex = 1
        Me.MebLaTvEind0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MebLaTvBegin0
        '
        Me.MebLaTvBegin0.AllowZeros = True
        Me.MebLaTvBegin0.Enabled = False
        Me.MebLaTvBegin0.Location = New System.Drawing.Point(30, 19)
        Me.MebLaTvBegin0.Mask = "00/00"
        Me.MebLaTvBegin0.Name = "MebLaTvBegin0"
        Me.MebLaTvBegin0.SelectAllOnFocus = True
        Me.MebLaTvBegin0.Size = New System.Drawing.Size(47, 20)
        Me.MebLaTvBegin0.TabIndex = 0
        Me.MebLaTvBegin0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkPerDat
        '
        Me.chkPerDat.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPerDat.Location = New System.Drawing.Point(22, 351)
        Me.chkPerDat.Name = "chkPerDat"
        Me.chkPerDat.Size = New System.Drawing.Size(306, 18)
        Me.chkPerDat.TabIndex = 86
        Me.chkPerDat.Text = "Periodenr en datum gebruiken bij Bereken"
        Me.chkPerDat.UseVisualStyleBackColor = True
        '
        'ChkMeldKopie
        '
        Me.ChkMeldKopie.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkMeldKopie.Location = New System.Drawing.Point(22, 327)
        Me.ChkMeldKopie.Name = "ChkMeldKopie"
        Me.ChkMeldKopie.Size = New System.Drawing.Size(306, 18)
        Me.ChkMeldKopie.TabIndex = 85
        Me.ChkMeldKopie.Text = "Geen melding Maak Kopie na loonaangifte"
        Me.ChkMeldKopie.UseVisualStyleBackColor = True
        '
        'lstLaTv
        '
        Me.lstLaTv.FormattingEnabled = True
        Me.lstLaTv.Items.AddRange(New Object() {"Maand", "4 weken", "Halfjaar", "Jaar"})
        Me.lstLaTv.Location = New System.Drawing.Point(22, 45)
        Me.lstLaTv.Name = "lstLaTv"
        Me.lstLaTv.Size = New System.Drawing.Size(85, 56)
        Me.lstLaTv.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(19, 25)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(103, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Loonaangifte tijdvak"
        '
        'TabDiversen
        '
        Me.TabDiversen.BackColor = System.Drawing.SystemColors.Control
        Me.TabDiversen.Controls.Add(Me.chk_VerhogenUren)
        Me.TabDiversen.Controls.Add(Me.ChkSchijn)
        Me.TabDiversen.Controls.Add(Me.GGroepscode)
        Me.TabDiversen.Controls.Add(Me.lblGroep)
        Me.TabDiversen.Controls.Add(Me.chkLHmagMin)
        Me.TabDiversen.Controls.Add(Me.FraDU)
        Me.TabDiversen.Controls.Add(Me.CmdZoek)
        Me.TabDiversen.Controls.Add(Me.TxtCaoZoek)
        Me.TabDiversen.Controls.Add(Me.LstCao)
        Me.TabDiversen.Controls.Add(Me.Label48)
        Me.TabDiversen.Controls.Add(Me.FrmBetaal)
        Me.TabDiversen.Controls.Add(Me.FraMeld)
        Me.TabDiversen.Location = New System.Drawing.Point(4, 22)
        Me.TabDiversen.Name = "TabDiversen"
        Me.TabDiversen.Size = New System.Drawing.Size(667, 422)
        Me.TabDiversen.TabIndex = 6
        Me.TabDiversen.Text = "Diversen"
        '
        'chk_VerhogenUren
        '
        Me.chk_VerhogenUren.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_VerhogenUren.Location = New System.Drawing.Point(326, 79)
        Me.chk_VerhogenUren.Name = "chk_VerhogenUren"
        Me.chk_VerhogenUren.Size = New System.Drawing.Size(327, 19)
        Me.chk_VerhogenUren.TabIndex = 98
        Me.chk_VerhogenUren.Text = "Uren verhogen door uitbetalen reservering"
        Me.chk_VerhogenUren.UseVisualStyleBackColor = True
        '
        'ChkSchijn
        '
        Me.ChkSchijn.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSchijn.Location = New System.Drawing.Point(326, 12)
        Me.ChkSchijn.Name = "ChkSchijn"
        Me.ChkSchijn.Size = New System.Drawing.Size(327, 18)
        Me.ChkSchijn.TabIndex = 97
        Me.ChkSchijn.Text = "Vergelijk netto minimum loon (Wet Aanpak Schijnconstructies)"
        Me.ChkSchijn.UseVisualStyleBackColor = True
        '
        'GGroepscode
        '
        Me.GGroepscode.AantalDecimalen = 0
        Me.GGroepscode.AllowMinSign = False
        Me.GGroepscode.AutoFill = True
        Me.GGroepscode.Currency = False
        Me.GGroepscode.Location = New System.Drawing.Point(629, 54)
        Me.GGroepscode.MaxLength = 2
        Me.GGroepscode.Name = "GGroepscode"
        Me.GGroepscode.Percentage = False
        Me.GGroepscode.SelectAllOnFocus = True
        Me.GGroepscode.Size = New System.Drawing.Size(24, 20)
        Me.GGroepscode.TabIndex = 95
        Me.GGroepscode.VerplichtNegatief = False
        '
        'lblGroep
        '
        Me.lblGroep.Location = New System.Drawing.Point(327, 57)
        Me.lblGroep.Name = "lblGroep"
        Me.lblGroep.Size = New System.Drawing.Size(284, 13)
        Me.lblGroep.TabIndex = 96
        Me.lblGroep.Text = "Groepscode (hier kunt u wg's mee groeperen)"
        '
        'chkLHmagMin
        '
        Me.chkLHmagMin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLHmagMin.Location = New System.Drawing.Point(325, 33)
        Me.chkLHmagMin.Name = "chkLHmagMin"
        Me.chkLHmagMin.Size = New System.Drawing.Size(328, 18)
        Me.chkLHmagMin.TabIndex = 94
        Me.chkLHmagMin.Text = "Negatieve loonheffing toestaan"
        Me.chkLHmagMin.UseVisualStyleBackColor = True
        '
        'FraDU
        '
        Me.FraDU.Controls.Add(Me.lblSystDag3)
        Me.FraDU.Controls.Add(Me.lblSystDag2)
        Me.FraDU.Controls.Add(Me.lblSystDag1)
        Me.FraDU.Controls.Add(Me.lblSystDag0)
        Me.FraDU.Controls.Add(Me.lblSystDag)
        Me.FraDU.Controls.Add(Me.GroupBox2)
        Me.FraDU.Controls.Add(Me.lblSysUur)
        Me.FraDU.Controls.Add(Me.GroupBox1)
        Me.FraDU.Location = New System.Drawing.Point(325, 118)
        Me.FraDU.Name = "FraDU"
        Me.FraDU.Size = New System.Drawing.Size(328, 125)
        Me.FraDU.TabIndex = 92
        Me.FraDU.TabStop = False
        Me.FraDU.Text = "Systeem berekening loon per"
        '
        'lblSystDag3
        '
        Me.lblSystDag3.AutoSize = True
        Me.lblSystDag3.Location = New System.Drawing.Point(18, 101)
        Me.lblSystDag3.Name = "lblSystDag3"
        Me.lblSystDag3.Size = New System.Drawing.Size(182, 13)
        Me.lblSystDag3.TabIndex = 15
        Me.lblSystDag3.Text = "Werkelijke dagen betreffende maand"
        '
        'lblSystDag2
        '
        Me.lblSystDag2.AutoSize = True
        Me.lblSystDag2.Location = New System.Drawing.Point(18, 79)
        Me.lblSystDag2.Name = "lblSystDag2"
        Me.lblSystDag2.Size = New System.Drawing.Size(80, 13)
        Me.lblSystDag2.TabIndex = 14
        Me.lblSystDag2.Text = "260 dagen/jaar"
        '
        'lblSystDag1
        '
        Me.lblSystDag1.AutoSize = True
        Me.lblSystDag1.Location = New System.Drawing.Point(18, 57)
        Me.lblSystDag1.Name = "lblSystDag1"
        Me.lblSystDag1.Size = New System.Drawing.Size(144, 13)
        Me.lblSystDag1.TabIndex = 13
        Me.lblSystDag1.Text = "Werkelijke aantal dagen/jaar"
        '
        'lblSystDag0
        '
        Me.lblSystDag0.AutoSize = True
        Me.lblSystDag0.Location = New System.Drawing.Point(18, 34)
        Me.lblSystDag0.Name = "lblSystDag0"
        Me.lblSystDag0.Size = New System.Drawing.Size(184, 13)
        Me.lblSystDag0.TabIndex = 12
        Me.lblSystDag0.Text = "261 dagen/jaar (gemiddelde systeem)"
        '
        'lblSystDag
        '
        Me.lblSystDag.Location = New System.Drawing.Point(232, 10)
        Me.lblSystDag.Name = "lblSystDag"
        Me.lblSystDag.Size = New System.Drawing.Size(27, 20)
        Me.lblSystDag.TabIndex = 9
        Me.lblSystDag.Text = "Dag"
        Me.lblSystDag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptSystDag3)
        Me.GroupBox2.Controls.Add(Me.OptSystDag2)
        Me.GroupBox2.Controls.Add(Me.OptSystDag1)
        Me.GroupBox2.Controls.Add(Me.OptSystDag0)
        Me.GroupBox2.Location = New System.Drawing.Point(222, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(42, 98)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'OptSystDag3
        '
        Me.OptSystDag3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptSystDag3.Location = New System.Drawing.Point(13, 74)
        Me.OptSystDag3.Name = "OptSystDag3"
        Me.OptSystDag3.Size = New System.Drawing.Size(17, 17)
        Me.OptSystDag3.TabIndex = 11
        Me.OptSystDag3.TabStop = True
        Me.OptSystDag3.UseVisualStyleBackColor = True
        '
        'OptSystDag2
        '
        Me.OptSystDag2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptSystDag2.Location = New System.Drawing.Point(13, 52)
        Me.OptSystDag2.Name = "OptSystDag2"
        Me.OptSystDag2.Size = New System.Drawing.Size(17, 17)
        Me.OptSystDag2.TabIndex = 10
        Me.OptSystDag2.TabStop = True
        Me.OptSystDag2.UseVisualStyleBackColor = True
        '
        'OptSystDag1
        '
        Me.OptSystDag1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptSystDag1.Location = New System.Drawing.Point(13, 30)
        Me.OptSystDag1.Name = "OptSystDag1"
        Me.OptSystDag1.Size = New System.Drawing.Size(17, 17)
        Me.OptSystDag1.TabIndex = 9
        Me.OptSystDag1.TabStop = True
        Me.OptSystDag1.UseVisualStyleBackColor = True
        '
        'OptSystDag0
        '
        Me.OptSystDag0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptSystDag0.Location = New System.Drawing.Point(13, 8)
        Me.OptSystDag0.Name = "OptSystDag0"
        Me.OptSystDag0.Size = New System.Drawing.Size(17, 17)
        Me.OptSystDag0.TabIndex = 8
        Me.OptSystDag0.TabStop = True
        Me.OptSystDag0.UseVisualStyleBackColor = True
        '
        'lblSysUur
        '
        Me.lblSysUur.Location = New System.Drawing.Point(286, 10)
        Me.lblSysUur.Name = "lblSysUur"
        Me.lblSysUur.Size = New System.Drawing.Size(27, 18)
        Me.lblSysUur.TabIndex = 10
        Me.lblSysUur.Text = "Uur"
        Me.lblSysUur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptSystUur3)
        Me.GroupBox1.Controls.Add(Me.OptSystUur2)
        Me.GroupBox1.Controls.Add(Me.OptSystUur1)
        Me.GroupBox1.Controls.Add(Me.OptSystUur0)
        Me.GroupBox1.Location = New System.Drawing.Point(281, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(41, 98)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'OptSystUur3
        '
        Me.OptSystUur3.AutoSize = True
        Me.OptSystUur3.Location = New System.Drawing.Point(13, 78)
        Me.OptSystUur3.Name = "OptSystUur3"
        Me.OptSystUur3.Size = New System.Drawing.Size(14, 13)
        Me.OptSystUur3.TabIndex = 7
        Me.OptSystUur3.TabStop = True
        Me.OptSystUur3.UseVisualStyleBackColor = True
        '
        'OptSystUur2
        '
        Me.OptSystUur2.AutoSize = True
        Me.OptSystUur2.Location = New System.Drawing.Point(13, 56)
        Me.OptSystUur2.Name = "OptSystUur2"
        Me.OptSystUur2.Size = New System.Drawing.Size(14, 13)
        Me.OptSystUur2.TabIndex = 6
        Me.OptSystUur2.TabStop = True
        Me.OptSystUur2.UseVisualStyleBackColor = True
        '
        'OptSystUur1
        '
        Me.OptSystUur1.AutoSize = True
        Me.OptSystUur1.Location = New System.Drawing.Point(13, 34)
        Me.OptSystUur1.Name = "OptSystUur1"
        Me.OptSystUur1.Size = New System.Drawing.Size(14, 13)
        Me.OptSystUur1.TabIndex = 5
        Me.OptSystUur1.TabStop = True
        Me.OptSystUur1.UseVisualStyleBackColor = True
        '
        'OptSystUur0
        '
        Me.OptSystUur0.AutoSize = True
        Me.OptSystUur0.Location = New System.Drawing.Point(13, 12)
        Me.OptSystUur0.Name = "OptSystUur0"
        Me.OptSystUur0.Size = New System.Drawing.Size(14, 13)
        Me.OptSystUur0.TabIndex = 4
        Me.OptSystUur0.TabStop = True
        Me.OptSystUur0.UseVisualStyleBackColor = True
        '
        'CmdZoek
        '
        Me.CmdZoek.BackColor = System.Drawing.SystemColors.Control
        Me.CmdZoek.Location = New System.Drawing.Point(571, 251)
        Me.CmdZoek.Name = "CmdZoek"
        Me.CmdZoek.Size = New System.Drawing.Size(83, 20)
        Me.CmdZoek.TabIndex = 91
        Me.CmdZoek.Text = "Zoek"
        Me.CmdZoek.UseVisualStyleBackColor = False
        '
        'TxtCaoZoek
        '
        Me.TxtCaoZoek.Location = New System.Drawing.Point(454, 251)
        Me.TxtCaoZoek.Name = "TxtCaoZoek"
        Me.TxtCaoZoek.Size = New System.Drawing.Size(111, 20)
        Me.TxtCaoZoek.TabIndex = 90
        '
        'LstCao
        '
        Me.LstCao.FormattingEnabled = True
        Me.LstCao.Location = New System.Drawing.Point(7, 277)
        Me.LstCao.Name = "LstCao"
        Me.LstCao.Size = New System.Drawing.Size(648, 134)
        Me.LstCao.TabIndex = 89
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(10, 254)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(402, 13)
        Me.Label48.TabIndex = 88
        Me.Label48.Text = "Code CAO die voor de meeste werknemers zal gelden (zoeken >>>>>)"
        '
        'FrmBetaal
        '
        Me.FrmBetaal.Controls.Add(Me.TxtBGCOmschr)
        Me.FrmBetaal.Controls.Add(Me.TxtBetaalNaam)
        Me.FrmBetaal.Controls.Add(Me.Label47)
        Me.FrmBetaal.Controls.Add(Me.Label46)
        Me.FrmBetaal.Controls.Add(Me.Label45)
        Me.FrmBetaal.Location = New System.Drawing.Point(7, 118)
        Me.FrmBetaal.Name = "FrmBetaal"
        Me.FrmBetaal.Size = New System.Drawing.Size(282, 123)
        Me.FrmBetaal.TabIndex = 87
        Me.FrmBetaal.TabStop = False
        Me.FrmBetaal.Text = "Betaling via SEPA"
        '
        'TxtBGCOmschr
        '
        Me.TxtBGCOmschr.Location = New System.Drawing.Point(18, 87)
        Me.TxtBGCOmschr.Name = "TxtBGCOmschr"
        Me.TxtBGCOmschr.Size = New System.Drawing.Size(170, 20)
        Me.TxtBGCOmschr.TabIndex = 4
        '
        'TxtBetaalNaam
        '
        Me.TxtBetaalNaam.Location = New System.Drawing.Point(18, 38)
        Me.TxtBetaalNaam.Name = "TxtBetaalNaam"
        Me.TxtBetaalNaam.Size = New System.Drawing.Size(234, 20)
        Me.TxtBetaalNaam.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(195, 90)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(57, 13)
        Me.Label47.TabIndex = 2
        Me.Label47.Text = "PeriodeNr."
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(15, 71)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(173, 13)
        Me.Label46.TabIndex = 1
        Me.Label46.Text = "Omschrijving bij betaling netto loon:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(15, 22)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(237, 13)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Naam betaler als afwijkend van naam werkgever"
        '
        'FraMeld
        '
        Me.FraMeld.Controls.Add(Me.ChkMeldEindContractPlus)
        Me.FraMeld.Controls.Add(Me.ChkMeldEindContractMin)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixIndienstPlus)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixIndienstMin)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixVerjaarPlus)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixVerjaarMin)
        Me.FraMeld.Controls.Add(Me.ChkMeldEindContract)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixInDienst)
        Me.FraMeld.Controls.Add(Me.ChkPelsalixVerjaar)
        Me.FraMeld.Location = New System.Drawing.Point(7, 10)
        Me.FraMeld.Name = "FraMeld"
        Me.FraMeld.Size = New System.Drawing.Size(282, 91)
        Me.FraMeld.TabIndex = 86
        Me.FraMeld.TabStop = False
        Me.FraMeld.Text = "Meldingen bij Bereken      Deze periode    Min1   Plus1"
        '
        'ChkMeldEindContractPlus
        '
        Me.ChkMeldEindContractPlus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkMeldEindContractPlus.Location = New System.Drawing.Point(249, 66)
        Me.ChkMeldEindContractPlus.Name = "ChkMeldEindContractPlus"
        Me.ChkMeldEindContractPlus.Size = New System.Drawing.Size(18, 18)
        Me.ChkMeldEindContractPlus.TabIndex = 93
        Me.ChkMeldEindContractPlus.Text = "CheckBox1"
        Me.ChkMeldEindContractPlus.UseVisualStyleBackColor = True
        Me.ChkMeldEindContractPlus.Visible = False
        '
        'ChkMeldEindContractMin
        '
        Me.ChkMeldEindContractMin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkMeldEindContractMin.Location = New System.Drawing.Point(214, 66)
        Me.ChkMeldEindContractMin.Name = "ChkMeldEindContractMin"
        Me.ChkMeldEindContractMin.Size = New System.Drawing.Size(18, 18)
        Me.ChkMeldEindContractMin.TabIndex = 92
        Me.ChkMeldEindContractMin.Text = "CheckBox1"
        Me.ChkMeldEindContractMin.UseVisualStyleBackColor = True
        Me.ChkMeldEindContractMin.Visible = False
        '
        'ChkPelsalixIndienstPlus
        '
        Me.ChkPelsalixIndienstPlus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixIndienstPlus.Location = New System.Drawing.Point(249, 45)
        Me.ChkPelsalixIndienstPlus.Name = "ChkPelsalixIndienstPlus"
        Me.ChkPelsalixIndienstPlus.Size = New System.Drawing.Size(18, 18)
        Me.ChkPelsalixIndienstPlus.TabIndex = 91
        Me.ChkPelsalixIndienstPlus.Text = "CheckBox1"
        Me.ChkPelsalixIndienstPlus.UseVisualStyleBackColor = True
        '
        'ChkPelsalixIndienstMin
        '
        Me.ChkPelsalixIndienstMin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixIndienstMin.Location = New System.Drawing.Point(214, 45)
        Me.ChkPelsalixIndienstMin.Name = "ChkPelsalixIndienstMin"
        Me.ChkPelsalixIndienstMin.Size = New System.Drawing.Size(18, 18)
        Me.ChkPelsalixIndienstMin.TabIndex = 90
        Me.ChkPelsalixIndienstMin.Text = "CheckBox1"
        Me.ChkPelsalixIndienstMin.UseVisualStyleBackColor = True
        '
        'ChkPelsalixVerjaarPlus
        '
        Me.ChkPelsalixVerjaarPlus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixVerjaarPlus.Location = New System.Drawing.Point(249, 24)
        Me.ChkPelsalixVerjaarPlus.Name = "ChkPelsalixVerjaarPlus"
        Me.ChkPelsalixVerjaarPlus.Size = New System.Drawing.Size(18, 18)
        Me.ChkPelsalixVerjaarPlus.TabIndex = 89
        Me.ChkPelsalixVerjaarPlus.Text = "CheckBox1"
        Me.ChkPelsalixVerjaarPlus.UseVisualStyleBackColor = True
        '
        'ChkPelsalixVerjaarMin
        '
        Me.ChkPelsalixVerjaarMin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixVerjaarMin.Location = New System.Drawing.Point(214, 24)
        Me.ChkPelsalixVerjaarMin.Name = "ChkPelsalixVerjaarMin"
        Me.ChkPelsalixVerjaarMin.Size = New System.Drawing.Size(18, 18)
        Me.ChkPelsalixVerjaarMin.TabIndex = 88
        Me.ChkPelsalixVerjaarMin.Text = "CheckBox1"
        Me.ChkPelsalixVerjaarMin.UseVisualStyleBackColor = True
        '
        'ChkMeldEindContract
        '
        Me.ChkMeldEindContract.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkMeldEindContract.Checked = True
        Me.ChkMeldEindContract.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMeldEindContract.Enabled = False
        Me.ChkMeldEindContract.Location = New System.Drawing.Point(6, 66)
        Me.ChkMeldEindContract.Name = "ChkMeldEindContract"
        Me.ChkMeldEindContract.Size = New System.Drawing.Size(191, 18)
        Me.ChkMeldEindContract.TabIndex = 87
        Me.ChkMeldEindContract.Text = "Als einde contract"
        Me.ChkMeldEindContract.UseVisualStyleBackColor = True
        Me.ChkMeldEindContract.Visible = False
        '
        'ChkPelsalixInDienst
        '
        Me.ChkPelsalixInDienst.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixInDienst.Location = New System.Drawing.Point(6, 45)
        Me.ChkPelsalixInDienst.Name = "ChkPelsalixInDienst"
        Me.ChkPelsalixInDienst.Size = New System.Drawing.Size(191, 18)
        Me.ChkPelsalixInDienst.TabIndex = 85
        Me.ChkPelsalixInDienst.Text = "Als X jaar in dienst"
        Me.ChkPelsalixInDienst.UseVisualStyleBackColor = True
        '
        'ChkPelsalixVerjaar
        '
        Me.ChkPelsalixVerjaar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPelsalixVerjaar.Location = New System.Drawing.Point(6, 24)
        Me.ChkPelsalixVerjaar.Name = "ChkPelsalixVerjaar"
        Me.ChkPelsalixVerjaar.Size = New System.Drawing.Size(191, 18)
        Me.ChkPelsalixVerjaar.TabIndex = 83
        Me.ChkPelsalixVerjaar.Text = "Als werknemer jarig is"
        Me.ChkPelsalixVerjaar.UseVisualStyleBackColor = True
        '
        'CmdVorige
        '
        Me.CmdVorige.BackColor = System.Drawing.SystemColors.Control
        Me.CmdVorige.Image = My.Resources.Resources.ArrowLinksBlauw
        Me.CmdVorige.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdVorige.Location = New System.Drawing.Point(708, 117)
        Me.CmdVorige.Name = "CmdVorige"
        Me.CmdVorige.Size = New System.Drawing.Size(48, 44)
        Me.CmdVorige.TabIndex = 28
        Me.CmdVorige.UseVisualStyleBackColor = False
        '
        'CmdVolgnr
        '
        Me.CmdVolgnr.BackColor = System.Drawing.SystemColors.Control
        Me.CmdVolgnr.Image = My.Resources.Resources.ArrowRechtsBlauw
        Me.CmdVolgnr.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdVolgnr.Location = New System.Drawing.Point(756, 117)
        Me.CmdVolgnr.Name = "CmdVolgnr"
        Me.CmdVolgnr.Size = New System.Drawing.Size(48, 44)
        Me.CmdVolgnr.TabIndex = 29
        Me.CmdVolgnr.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(709, 9)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(95, 74)
        Me.PictureBox2.TabIndex = 69
        Me.PictureBox2.TabStop = False
        '
        'lblEmpCao
        '
        Me.lblEmpCao.AutoSize = True
        Me.lblEmpCao.Location = New System.Drawing.Point(705, 516)
        Me.lblEmpCao.Name = "lblEmpCao"
        Me.lblEmpCao.Size = New System.Drawing.Size(39, 13)
        Me.lblEmpCao.TabIndex = 88
        Me.lblEmpCao.Text = "EmpNr"
        Me.lblEmpCao.Visible = False
        '
        'cmd_UwBestand
        '
        Me.cmd_UwBestand.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_UwBestand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmd_UwBestand.Location = New System.Drawing.Point(708, 442)
        Me.cmd_UwBestand.Name = "cmd_UwBestand"
        Me.cmd_UwBestand.Size = New System.Drawing.Size(95, 23)
        Me.cmd_UwBestand.TabIndex = 89
        Me.cmd_UwBestand.Text = "Uw &bestand"
        Me.cmd_UwBestand.UseVisualStyleBackColor = True
        '
        'btnZipHD
        '
        Me.btnZipHD.BackColor = System.Drawing.SystemColors.Control
        Me.btnZipHD.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnZipHD.Location = New System.Drawing.Point(708, 471)
        Me.btnZipHD.Name = "btnZipHD"
        Me.btnZipHD.Size = New System.Drawing.Size(95, 23)
        Me.btnZipHD.TabIndex = 91
        Me.btnZipHD.Text = "Zip > Helpdesk"
        Me.btnZipHD.UseVisualStyleBackColor = True
        '
        'GStartPeriodeLA
        '
        Me.GStartPeriodeLA.AantalDecimalen = 0
        Me.GStartPeriodeLA.AllowMinSign = False
        Me.GStartPeriodeLA.AutoFill = True
        Me.GStartPeriodeLA.Currency = False
        Me.GStartPeriodeLA.Location = New System.Drawing.Point(304, 273)
        Me.GStartPeriodeLA.MaxLength = 2
        Me.GStartPeriodeLA.Name = "GStartPeriodeLA"
        Me.GStartPeriodeLA.Percentage = False
        Me.GStartPeriodeLA.SelectAllOnFocus = True
        Me.GStartPeriodeLA.Size = New System.Drawing.Size(24, 20)
        Me.GStartPeriodeLA.TabIndex = 96
        Me.GStartPeriodeLA.VerplichtNegatief = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 276)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 13)
        Me.Label4.TabIndex = 97
        Me.Label4.Text = "Aangeven vanaf periode"
        Me.ToolTip1.SetToolTip(Me.Label4, "Als het bedrijf in dit jaar begint dan geeft u hier de periode-vanaf op.")
        '
        'frmWgMut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(818, 594)
        Me.Controls.Add(Me.btnZipHD)
        Me.Controls.Add(Me.cmd_UwBestand)
        Me.Controls.Add(Me.lblEmpCao)
        Me.Controls.Add(Me.SStab1)
        Me.Controls.Add(Me.txtZoeknaam)
        Me.Controls.Add(Me.label15)
        Me.Controls.Add(Me.txtNaam)
        Me.Controls.Add(Me.lblNaam)
        Me.Controls.Add(Me.lblNr)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.cmdCaoEmps)
        Me.Controls.Add(Me.cmdGrondies)
        Me.Controls.Add(Me.cmdGrootboek)
        Me.Controls.Add(Me.CmdAfd)
        Me.Controls.Add(Me.cmdRTB)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.CmdAndere)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.CmdVorige)
        Me.Controls.Add(Me.CmdVolgnr)
        Me.Controls.Add(Me.lblPicKop)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmWgMut"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Muteren Werkgever"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SStab1.ResumeLayout(False)
        Me.TabAlgemeen.ResumeLayout(False)
        Me.TabAlgemeen.PerformLayout()
        Me.TabInhoudingen.ResumeLayout(False)
        Me.TabInhoudingen.PerformLayout()
        Me.SStab2.ResumeLayout(False)
        Me.SubTabInhWnVerz.ResumeLayout(False)
        Me.SubTabInhWnVerz.PerformLayout()
        CType(Me.FGW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubTabInhPensioen.ResumeLayout(False)
        Me.SubTabInhPensioen.PerformLayout()
        CType(Me.FgP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubTabInhSocF.ResumeLayout(False)
        Me.SubTabInhSocF.PerformLayout()
        CType(Me.FGsf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabIndelingSlip.ResumeLayout(False)
        Me.TabIndelingSlip.PerformLayout()
        Me.GrpBoxLayout.ResumeLayout(False)
        Me.GrpBoxLayout.PerformLayout()
        Me.FraOpties.ResumeLayout(False)
        Me.FraPrOpSl.ResumeLayout(False)
        Me.FraLoongeg.ResumeLayout(False)
        Me.TabExport.ResumeLayout(False)
        Me.SStabExport.ResumeLayout(False)
        Me.SubTabExpBH.ResumeLayout(False)
        Me.SubTabExpBH.PerformLayout()
        Me.FrmPos.ResumeLayout(False)
        Me.FrmPos.PerformLayout()
        Me.FrmAfd.ResumeLayout(False)
        Me.FrmAfd.PerformLayout()
        Me.FrmTekst.ResumeLayout(False)
        Me.FrmTekst.PerformLayout()
        Me.SubTabOpslagPDF.ResumeLayout(False)
        Me.SubTabOpslagPDF.PerformLayout()
        Me.FrmPrSl.ResumeLayout(False)
        Me.FrmPrSl.PerformLayout()
        Me.SubTabEss.ResumeLayout(False)
        Me.Grp_Less.ResumeLayout(False)
        Me.SubTabExpUwv.ResumeLayout(False)
        Me.SubTabExpUwv.PerformLayout()
        Me.FraVPvraag.ResumeLayout(False)
        Me.FraVPvraag.PerformLayout()
        Me.TabReservering.ResumeLayout(False)
        Me.TabReservering.PerformLayout()
        Me.FraResWE.ResumeLayout(False)
        Me.FraResWE.PerformLayout()
        Me.TabLoonaangifte.ResumeLayout(False)
        Me.TabLoonaangifte.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TabDiversen.ResumeLayout(False)
        Me.TabDiversen.PerformLayout()
        Me.FraDU.ResumeLayout(False)
        Me.FraDU.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FrmBetaal.ResumeLayout(False)
        Me.FrmBetaal.PerformLayout()
        Me.FraMeld.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
