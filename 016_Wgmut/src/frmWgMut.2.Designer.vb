Partial Class frmWgMut
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()

        Me.txtTelnr.Location = New System.Drawing.Point(142, 171)
        Me.txtTelnr.Name = "txtTelnr"
        Me.txtTelnr.Size = New System.Drawing.Size(162, 20)
        Me.txtTelnr.TabIndex = 8
        '
        'txtContact
        '
        Me.txtContact.Location = New System.Drawing.Point(142, 145)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(162, 20)
        Me.txtContact.TabIndex = 7
        '
        'txtPlaats
        '
        Me.txtPlaats.Location = New System.Drawing.Point(142, 119)
        Me.txtPlaats.Name = "txtPlaats"
        Me.txtPlaats.Size = New System.Drawing.Size(162, 20)
        Me.txtPlaats.TabIndex = 6
        '
        'txtHuisnr
        '
        Me.txtHuisnr.Location = New System.Drawing.Point(142, 67)
        Me.txtHuisnr.Name = "txtHuisnr"
        Me.txtHuisnr.Size = New System.Drawing.Size(82, 20)
        Me.txtHuisnr.TabIndex = 4
        '
        'txtStraat
        '
        Me.txtStraat.Location = New System.Drawing.Point(142, 41)
        Me.txtStraat.Name = "txtStraat"
        Me.txtStraat.Size = New System.Drawing.Size(162, 20)
        Me.txtStraat.TabIndex = 3
        '
        'txtOffNaam
        '
        Me.txtOffNaam.Location = New System.Drawing.Point(142, 15)
        Me.txtOffNaam.Name = "txtOffNaam"
        Me.txtOffNaam.Size = New System.Drawing.Size(162, 20)
        Me.txtOffNaam.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Straat"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Officiele naam"
        '
        'TabInhoudingen
        '
        Me.TabInhoudingen.BackColor = System.Drawing.SystemColors.Control
        Me.TabInhoudingen.Controls.Add(Me.CmdLVP)
        Me.TabInhoudingen.Controls.Add(Me.MebPerDat)
        Me.TabInhoudingen.Controls.Add(Me.lblPerDatum)
        Me.TabInhoudingen.Controls.Add(Me.SStab2)
        Me.TabInhoudingen.Location = New System.Drawing.Point(4, 22)
        Me.TabInhoudingen.Name = "TabInhoudingen"
        Me.TabInhoudingen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabInhoudingen.Size = New System.Drawing.Size(667, 422)
        Me.TabInhoudingen.TabIndex = 1
        Me.TabInhoudingen.Text = "Inhoudingen"
        '
        'CmdLVP
        '
        Me.CmdLVP.BackColor = System.Drawing.SystemColors.Control
        Me.CmdLVP.Location = New System.Drawing.Point(474, 373)
        Me.CmdLVP.Name = "CmdLVP"
        Me.CmdLVP.Size = New System.Drawing.Size(181, 25)
        Me.CmdLVP.TabIndex = 3
        Me.CmdLVP.Text = "Bijwerken %% adhv fondsenlijst"
        Me.CmdLVP.UseVisualStyleBackColor = False
        '
        'MebPerDat
        '
        Me.MebPerDat.Location = New System.Drawing.Point(168, 378)
        Me.MebPerDat.Mask = "##/##"
        Me.MebPerDat.Name = "MebPerDat"
        Me.MebPerDat.Size = New System.Drawing.Size(68, 20)
        Me.MebPerDat.TabIndex = 2
        '
        'lblPerDatum
        '
        Me.lblPerDatum.AutoSize = True
        Me.lblPerDatum.Location = New System.Drawing.Point(19, 381)
        Me.lblPerDatum.Name = "lblPerDatum"
        Me.lblPerDatum.Size = New System.Drawing.Size(130, 13)
        Me.lblPerDatum.TabIndex = 1
        Me.lblPerDatum.Text = "Peildatum = Periodedatum"
        '
        'SStab2
        '
        Me.SStab2.Controls.Add(Me.SubTabInhWnVerz)
        Me.SStab2.Controls.Add(Me.SubTabInhPensioen)
        Me.SStab2.Controls.Add(Me.SubTabInhSocF)
        Me.SStab2.ItemSize = New System.Drawing.Size(210, 18)
        Me.SStab2.Location = New System.Drawing.Point(11, 11)
        Me.SStab2.Name = "SStab2"
        Me.SStab2.SelectedIndex = 0
        Me.SStab2.Size = New System.Drawing.Size(644, 345)
        Me.SStab2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SStab2.TabIndex = 0
        '
        'SubTabInhWnVerz
        '
        Me.SubTabInhWnVerz.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabInhWnVerz.Controls.Add(Me.Label28)
        Me.SubTabInhWnVerz.Controls.Add(Me.FGW)
        Me.SubTabInhWnVerz.Location = New System.Drawing.Point(4, 22)
        Me.SubTabInhWnVerz.Name = "SubTabInhWnVerz"
        Me.SubTabInhWnVerz.Padding = New System.Windows.Forms.Padding(3)
        Me.SubTabInhWnVerz.Size = New System.Drawing.Size(636, 319)
        Me.SubTabInhWnVerz.TabIndex = 1
        Me.SubTabInhWnVerz.Text = "Werknemersverzekeringen"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(7, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(212, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Dubbelklik op een regel voor details"
        '
        'FGW
        '
        Me.FGW.AllowUserToAddRows = False
        Me.FGW.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FGW.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.FGW.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGW.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.FGW.Location = New System.Drawing.Point(3, 28)
        Me.FGW.MultiSelect = False
        Me.FGW.Name = "FGW"
        Me.FGW.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FGW.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.FGW.Size = New System.Drawing.Size(630, 283)
        Me.FGW.TabIndex = 3
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Naam"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 200
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Actief"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Franchise"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 90
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "MaxLoon"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 90
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "%WG"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 80
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "%WN"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 80
        '
        'SubTabInhPensioen
        '
        Me.SubTabInhPensioen.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabInhPensioen.Controls.Add(Me.Label27)
        Me.SubTabInhPensioen.Controls.Add(Me.FgP)
        Me.SubTabInhPensioen.Location = New System.Drawing.Point(4, 22)
        Me.SubTabInhPensioen.Name = "SubTabInhPensioen"
        Me.SubTabInhPensioen.Padding = New System.Windows.Forms.Padding(3)
        Me.SubTabInhPensioen.Size = New System.Drawing.Size(636, 319)
        Me.SubTabInhPensioen.TabIndex = 0
        Me.SubTabInhPensioen.Text = "Pensioenachtigen"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(7, 9)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(212, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Dubbelklik op een regel voor details"
        '
        'FgP
        '
        Me.FgP.AllowUserToAddRows = False
        Me.FgP.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FgP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.FgP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FgP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColNaam, Me.ColActief, Me.ColFran, Me.ColMaxL, Me.ColPercWG, Me.ColPercWN})
        Me.FgP.Location = New System.Drawing.Point(3, 28)
        Me.FgP.MultiSelect = False
        Me.FgP.Name = "FgP"
        Me.FgP.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FgP.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.FgP.Size = New System.Drawing.Size(630, 288)
        Me.FgP.TabIndex = 1
        '
        'ColNaam
        '
        Me.ColNaam.FillWeight = 200.0!
        Me.ColNaam.HeaderText = "Naam"
        Me.ColNaam.Name = "ColNaam"
        Me.ColNaam.ReadOnly = True
        Me.ColNaam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColNaam.Width = 200
        '
        'ColActief
        '
        Me.ColActief.HeaderText = "Actief"
        Me.ColActief.Name = "ColActief"
        Me.ColActief.ReadOnly = True
        Me.ColActief.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColActief.Width = 40
        '
        'ColFran
        '
        Me.ColFran.HeaderText = "Franchise"
        Me.ColFran.Name = "ColFran"
        Me.ColFran.ReadOnly = True
        Me.ColFran.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColFran.Width = 90
        '
        'ColMaxL
        '
        Me.ColMaxL.HeaderText = "MaxLoon"
        Me.ColMaxL.Name = "ColMaxL"
        Me.ColMaxL.ReadOnly = True
        Me.ColMaxL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColMaxL.Width = 90
        '
        'ColPercWG
        '
        Me.ColPercWG.HeaderText = "%WG"
        Me.ColPercWG.Name = "ColPercWG"
        Me.ColPercWG.ReadOnly = True
        Me.ColPercWG.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColPercWG.Width = 80
        '
        'ColPercWN
        '
        Me.ColPercWN.HeaderText = "%WN"
        Me.ColPercWN.Name = "ColPercWN"
        Me.ColPercWN.ReadOnly = True
        Me.ColPercWN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColPercWN.Width = 80
        '
        'SubTabInhSocF
        '
        Me.SubTabInhSocF.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabInhSocF.Controls.Add(Me.Label29)
        Me.SubTabInhSocF.Controls.Add(Me.FGsf)
        Me.SubTabInhSocF.Location = New System.Drawing.Point(4, 22)
        Me.SubTabInhSocF.Name = "SubTabInhSocF"
        Me.SubTabInhSocF.Size = New System.Drawing.Size(636, 319)
        Me.SubTabInhSocF.TabIndex = 2
        Me.SubTabInhSocF.Text = "Sociale Fondsen e.d."
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(7, 8)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(212, 13)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Dubbelklik op een regel voor details"
        '
        'FGsf
        '
        Me.FGsf.AllowUserToAddRows = False
        Me.FGsf.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FGsf.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.FGsf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGsf.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12})
        Me.FGsf.Location = New System.Drawing.Point(3, 28)
        Me.FGsf.MultiSelect = False
        Me.FGsf.Name = "FGsf"
        Me.FGsf.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FGsf.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.FGsf.Size = New System.Drawing.Size(630, 283)
        Me.FGsf.TabIndex = 3
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn7.HeaderText = "Naam"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 200
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Actief"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 40
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Franchise"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 90
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "MaxLoon"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 90
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "%WG"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn11.Width = 80
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "%WN"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn12.Width = 80
        '
        'TabIndelingSlip
        '
        Me.TabIndelingSlip.BackColor = System.Drawing.SystemColors.Control
        Me.TabIndelingSlip.Controls.Add(Me.LstLayouts)
        Me.TabIndelingSlip.Controls.Add(Me.GrpBoxLayout)
        Me.TabIndelingSlip.Controls.Add(Me.ChkCheckRest)
        Me.TabIndelingSlip.Controls.Add(Me.ChkCheckSalSpec)
        Me.TabIndelingSlip.Controls.Add(Me.ChkNLHrest)
        Me.TabIndelingSlip.Controls.Add(Me.ChkNmLicHoud)
        Me.TabIndelingSlip.Controls.Add(Me.Label21)
        Me.TabIndelingSlip.Controls.Add(Me.FraOpties)
        Me.TabIndelingSlip.Controls.Add(Me.FraPrOpSl)
        Me.TabIndelingSlip.Controls.Add(Me.GZP)
        Me.TabIndelingSlip.Controls.Add(Me.GZD)
        Me.TabIndelingSlip.Controls.Add(Me.Label20)
        Me.TabIndelingSlip.Controls.Add(Me.FraLoongeg)
        Me.TabIndelingSlip.Location = New System.Drawing.Point(4, 22)
        Me.TabIndelingSlip.Name = "TabIndelingSlip"
        Me.TabIndelingSlip.Size = New System.Drawing.Size(667, 422)
        Me.TabIndelingSlip.TabIndex = 2
        Me.TabIndelingSlip.Text = "Indeling Slip"
        '
        'LstLayouts
        '
        Me.LstLayouts.FormattingEnabled = True
        Me.LstLayouts.Location = New System.Drawing.Point(224, 132)
        Me.LstLayouts.Name = "LstLayouts"
        Me.LstLayouts.Size = New System.Drawing.Size(109, 56)
        Me.LstLayouts.TabIndex = 96
        Me.LstLayouts.Visible = False
        '
        'GrpBoxLayout
        '
        Me.GrpBoxLayout.Controls.Add(Me.cmd_LayOut)
        Me.GrpBoxLayout.Controls.Add(Me.cmdGoLogo)
        Me.GrpBoxLayout.Controls.Add(Me.BtnLayoutNr)
        Me.GrpBoxLayout.Controls.Add(Me.Label19)
        Me.GrpBoxLayout.Location = New System.Drawing.Point(435, 20)
        Me.GrpBoxLayout.Name = "GrpBoxLayout"
        Me.GrpBoxLayout.Size = New System.Drawing.Size(209, 75)
        Me.GrpBoxLayout.TabIndex = 97
        Me.GrpBoxLayout.TabStop = False
        Me.GrpBoxLayout.Text = "Layout"
        '
        'cmd_LayOut
        '
        Me.cmd_LayOut.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_LayOut.Location = New System.Drawing.Point(110, 38)
        Me.cmd_LayOut.Name = "cmd_LayOut"
        Me.cmd_LayOut.Size = New System.Drawing.Size(95, 23)
        Me.cmd_LayOut.TabIndex = 98
        Me.cmd_LayOut.Text = "Naar Layout"
        Me.cmd_LayOut.UseVisualStyleBackColor = False
        '
        'cmdGoLogo
        '
        Me.cmdGoLogo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGoLogo.Location = New System.Drawing.Point(9, 38)
        Me.cmdGoLogo.Name = "cmdGoLogo"
        Me.cmdGoLogo.Size = New System.Drawing.Size(95, 23)
        Me.cmdGoLogo.TabIndex = 97
        Me.cmdGoLogo.Text = "Logo"
        Me.cmdGoLogo.UseVisualStyleBackColor = False
        '
        'BtnLayoutNr
        '
        Me.BtnLayoutNr.BackColor = System.Drawing.Color.White
        Me.BtnLayoutNr.Location = New System.Drawing.Point(110, 9)
        Me.BtnLayoutNr.Name = "BtnLayoutNr"
        Me.BtnLayoutNr.Size = New System.Drawing.Size(95, 23)
        Me.BtnLayoutNr.TabIndex = 96
        Me.BtnLayoutNr.Text = "LayoutNr"
        Me.BtnLayoutNr.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 13)
        Me.Label19.TabIndex = 77
        Me.Label19.Text = "Lay-out nummer"
        '
        'ChkCheckRest
        '
        Me.ChkCheckRest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkCheckRest.Location = New System.Drawing.Point(24, 374)
        Me.ChkCheckRest.Name = "ChkCheckRest"
        Me.ChkCheckRest.Size = New System.Drawing.Size(380, 18)
        Me.ChkCheckRest.TabIndex = 93
        Me.ChkCheckRest.Text = "Onderdruk naam SelnoDor op overige prints"
        Me.ChkCheckRest.UseVisualStyleBackColor = True
        '
        'ChkCheckSalSpec
        '
        Me.ChkCheckSalSpec.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkCheckSalSpec.Location = New System.Drawing.Point(24, 353)
        Me.ChkCheckSalSpec.Name = "ChkCheckSalSpec"
        Me.ChkCheckSalSpec.Size = New System.Drawing.Size(380, 18)
        Me.ChkCheckSalSpec.TabIndex = 92
        Me.ChkCheckSalSpec.Text = "Onderdruk naam SelnoDor op salarisspecificatie"
        Me.ChkCheckSalSpec.UseVisualStyleBackColor = True
        '
        'ChkNLHrest
        '
        Me.ChkNLHrest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkNLHrest.Location = New System.Drawing.Point(24, 332)
        Me.ChkNLHrest.Name = "ChkNLHrest"
        Me.ChkNLHrest.Size = New System.Drawing.Size(380, 18)
        Me.ChkNLHrest.TabIndex = 91
        Me.ChkNLHrest.Text = "Onderdruk naam licentiehouder op overige prints"
        Me.ChkNLHrest.UseVisualStyleBackColor = True
        '
        'ChkNmLicHoud
        '
        Me.ChkNmLicHoud.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkNmLicHoud.Location = New System.Drawing.Point(24, 311)
        Me.ChkNmLicHoud.Name = "ChkNmLicHoud"
        Me.ChkNmLicHoud.Size = New System.Drawing.Size(380, 18)
        Me.ChkNmLicHoud.TabIndex = 90
        Me.ChkNmLicHoud.Text = "Onderdruk naam licentiehouder op salarisspecificatie"
        Me.ChkNmLicHoud.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(438, 134)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(121, 13)
        Me.Label21.TabIndex = 88
        Me.Label21.Text = "Standaard % ziekengeld"
        '
        'FraOpties
        '
        Me.FraOpties.Controls.Add(Me.ChkOntslagen)
        Me.FraOpties.Controls.Add(Me.ChkGrijs)
        Me.FraOpties.Controls.Add(Me.chkEngels)
        Me.FraOpties.Controls.Add(Me.chkSamVoeg)
        Me.FraOpties.Controls.Add(Me.chkMaandName)
        Me.FraOpties.Location = New System.Drawing.Point(18, 144)
        Me.FraOpties.Name = "FraOpties"
        Me.FraOpties.Size = New System.Drawing.Size(405, 144)
        Me.FraOpties.TabIndex = 85
        Me.FraOpties.TabStop = False
        Me.FraOpties.Text = "Diverse opties"
        '
        'ChkOntslagen
        '
        Me.ChkOntslagen.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkOntslagen.Location = New System.Drawing.Point(6, 106)
        Me.ChkOntslagen.Name = "ChkOntslagen"
        Me.ChkOntslagen.Size = New System.Drawing.Size(380, 18)
        Me.ChkOntslagen.TabIndex = 90
        Me.ChkOntslagen.Text = "Default ontslagen werknemers niet tonen bij Bereken"
        Me.ChkOntslagen.UseVisualStyleBackColor = True
        '
        'ChkGrijs
        '
        Me.ChkGrijs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkGrijs.Location = New System.Drawing.Point(6, 86)
        Me.ChkGrijs.Name = "ChkGrijs"
        Me.ChkGrijs.Size = New System.Drawing.Size(380, 18)
        Me.ChkGrijs.TabIndex = 89
        Me.ChkGrijs.Text = "Grijze achtergronden kopregels overige prints uitzetten"
        Me.ChkGrijs.UseVisualStyleBackColor = True
        '
        'chkEngels
        '
        Me.chkEngels.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEngels.Location = New System.Drawing.Point(6, 65)
        Me.chkEngels.Name = "chkEngels"
        Me.chkEngels.Size = New System.Drawing.Size(380, 18)
        Me.chkEngels.TabIndex = 87
        Me.chkEngels.Text = "Salarisspecificatie in Engels"
        Me.chkEngels.UseVisualStyleBackColor = True
        '
        'chkSamVoeg
        '
        Me.chkSamVoeg.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSamVoeg.Location = New System.Drawing.Point(6, 44)
        Me.chkSamVoeg.Name = "chkSamVoeg"
        Me.chkSamVoeg.Size = New System.Drawing.Size(380, 18)
        Me.chkSamVoeg.TabIndex = 85
        Me.chkSamVoeg.Text = "Samenvoegen gewoon en bijzonder loon bij Bereken en PrintenSlips"
        Me.chkSamVoeg.UseVisualStyleBackColor = True
        '
        'chkMaandName
        '
        Me.chkMaandName.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMaandName.Location = New System.Drawing.Point(6, 23)
        Me.chkMaandName.Name = "chkMaandName"
        Me.chkMaandName.Size = New System.Drawing.Size(380, 18)
        Me.chkMaandName.TabIndex = 83
        Me.chkMaandName.Text = "Bij maandloners: achterwege laten naam van de maand (bij periodenr)."
        Me.chkMaandName.UseVisualStyleBackColor = True
        '
        'FraPrOpSl
        '
        Me.FraPrOpSl.Controls.Add(Me.chkUrenSlip)
        Me.FraPrOpSl.Controls.Add(Me.chkGeenBSN)
        Me.FraPrOpSl.Controls.Add(Me.chkOfficieelNetto)
        Me.FraPrOpSl.Controls.Add(Me.ChkPrPtf)
        Me.FraPrOpSl.Controls.Add(Me.chkAduur)
        Me.FraPrOpSl.Controls.Add(Me.chkAKopSl)
        Me.FraPrOpSl.Controls.Add(Me.chkAfdOpSl)
        Me.FraPrOpSl.Controls.Add(Me.chkBerOpSl)
        Me.FraPrOpSl.Controls.Add(Me.chkOntOpSl)
        Me.FraPrOpSl.Controls.Add(Me.chkMinloon)
        Me.FraPrOpSl.Controls.Add(Me.ChkZD)
        Me.FraPrOpSl.Location = New System.Drawing.Point(435, 160)
        Me.FraPrOpSl.Name = "FraPrOpSl"
        Me.FraPrOpSl.Size = New System.Drawing.Size(210, 256)
        Me.FraPrOpSl.TabIndex = 84
        Me.FraPrOpSl.TabStop = False
        Me.FraPrOpSl.Text = "Printen op Salarisspecificatie"
        '
        'chkUrenSlip
        '
        Me.chkUrenSlip.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUrenSlip.Location = New System.Drawing.Point(6, 226)
        Me.chkUrenSlip.Name = "chkUrenSlip"
        Me.chkUrenSlip.Size = New System.Drawing.Size(188, 18)
        Me.chkUrenSlip.TabIndex = 94
        Me.chkUrenSlip.Text = "Totaal aantal verloonde uren"
        Me.ToolTip1.SetToolTip(Me.chkUrenSlip, "Afdrukken totaal aantal gewerkte uren op salarisspecificatie in Basisgegevens")
        Me.chkUrenSlip.UseVisualStyleBackColor = True
        '
        'chkGeenBSN
        '
        Me.chkGeenBSN.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeenBSN.Location = New System.Drawing.Point(6, 206)
        Me.chkGeenBSN.Name = "chkGeenBSN"
        Me.chkGeenBSN.Size = New System.Drawing.Size(188, 18)
        Me.chkGeenBSN.TabIndex = 93
        Me.chkGeenBSN.Text = "BSN niet printen"
        Me.ToolTip1.SetToolTip(Me.chkGeenBSN, "Er wordt geen BSN geprint op Salspec en Verzamelloonstaat")
        Me.chkGeenBSN.UseVisualStyleBackColor = True
        '
        'chkOfficieelNetto
        '
        Me.chkOfficieelNetto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOfficieelNetto.Location = New System.Drawing.Point(6, 186)
        Me.chkOfficieelNetto.Name = "chkOfficieelNetto"
        Me.chkOfficieelNetto.Size = New System.Drawing.Size(188, 18)
        Me.chkOfficieelNetto.TabIndex = 92
        Me.chkOfficieelNetto.Text = "Tussentelling netto loon"
        Me.chkOfficieelNetto.UseVisualStyleBackColor = True
        '
        'ChkPrPtf
        '
        Me.ChkPrPtf.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPrPtf.Location = New System.Drawing.Point(6, 166)
        Me.ChkPrPtf.Name = "ChkPrPtf"
        Me.ChkPrPtf.Size = New System.Drawing.Size(188, 18)
        Me.ChkPrPtf.TabIndex = 91
        Me.ChkPrPtf.Text = "Parttimefactor"
        Me.ChkPrPtf.UseVisualStyleBackColor = True
        '
        'chkAduur
        '
        Me.chkAduur.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAduur.Location = New System.Drawing.Point(6, 82)
        Me.chkAduur.Name = "chkAduur"
        Me.chkAduur.Size = New System.Drawing.Size(188, 18)
        Me.chkAduur.TabIndex = 90
        Me.chkAduur.Text = "Arbeidsduur"
        Me.chkAduur.UseVisualStyleBackColor = True
        '
        'chkAKopSl
        '
        Me.chkAKopSl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAKopSl.Location = New System.Drawing.Point(6, 124)
        Me.chkAKopSl.Name = "chkAKopSl"
        Me.chkAKopSl.Size = New System.Drawing.Size(188, 18)
        Me.chkAKopSl.TabIndex = 88
        Me.chkAKopSl.Text = "Arbeidskorting"
        Me.chkAKopSl.UseVisualStyleBackColor = True
        '
        'chkAfdOpSl
        '
        Me.chkAfdOpSl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfdOpSl.Location = New System.Drawing.Point(6, 61)
        Me.chkAfdOpSl.Name = "chkAfdOpSl"
        Me.chkAfdOpSl.Size = New System.Drawing.Size(188, 18)
        Me.chkAfdOpSl.TabIndex = 87
        Me.chkAfdOpSl.Text = "Afdeling"
        Me.chkAfdOpSl.UseVisualStyleBackColor = True
        '
        'chkBerOpSl
        '
        Me.chkBerOpSl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBerOpSl.Location = New System.Drawing.Point(6, 40)
        Me.chkBerOpSl.Name = "chkBerOpSl"
        Me.chkBerOpSl.Size = New System.Drawing.Size(188, 18)
        Me.chkBerOpSl.TabIndex = 86
        Me.chkBerOpSl.Text = "Beroep"
        Me.chkBerOpSl.UseVisualStyleBackColor = True
        '
        'chkOntOpSl
        '
        Me.chkOntOpSl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOntOpSl.Location = New System.Drawing.Point(6, 103)
        Me.chkOntOpSl.Name = "chkOntOpSl"
        Me.chkOntOpSl.Size = New System.Drawing.Size(188, 18)
        Me.chkOntOpSl.TabIndex = 85
        Me.chkOntOpSl.Text = "Ontslagdatum (als van toepassing)"
        Me.chkOntOpSl.UseVisualStyleBackColor = True
        '
        'chkMinloon
        '
        Me.chkMinloon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMinloon.Location = New System.Drawing.Point(6, 19)
        Me.chkMinloon.Name = "chkMinloon"
        Me.chkMinloon.Size = New System.Drawing.Size(188, 18)
        Me.chkMinloon.TabIndex = 84
        Me.chkMinloon.Text = "Minimumloon"
        Me.chkMinloon.UseVisualStyleBackColor = True
        '
        'ChkZD
        '
        Me.ChkZD.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkZD.Location = New System.Drawing.Point(6, 145)
        Me.ChkZD.Name = "ChkZD"
        Me.ChkZD.Size = New System.Drawing.Size(188, 18)
        Me.ChkZD.TabIndex = 83
        Me.ChkZD.Text = "Ziektedagen"
        Me.ChkZD.UseVisualStyleBackColor = True
        '
        'GZP
        '
        Me.GZP.AantalDecimalen = 0
        Me.GZP.AllowMinSign = False
        Me.GZP.AutoFill = False
        Me.GZP.Currency = False
        Me.GZP.Location = New System.Drawing.Point(559, 131)
        Me.GZP.MaxLength = 10
        Me.GZP.Name = "GZP"
        Me.GZP.Percentage = False
        Me.GZP.SelectAllOnFocus = True
        Me.GZP.Size = New System.Drawing.Size(86, 20)
        Me.GZP.TabIndex = 81
        Me.GZP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GZP.VerplichtNegatief = False
        '
        'GZD
        '
        Me.GZD.AantalDecimalen = 0
        Me.GZD.AllowMinSign = False
        Me.GZD.AutoFill = False
        Me.GZD.Currency = False
        Me.GZD.Location = New System.Drawing.Point(559, 105)
        Me.GZD.MaxLength = 10
        Me.GZD.Name = "GZD"
        Me.GZD.Percentage = False
        Me.GZD.SelectAllOnFocus = True
        Me.GZD.Size = New System.Drawing.Size(86, 20)
        Me.GZD.TabIndex = 80
        Me.GZD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GZD.VerplichtNegatief = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(438, 108)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(109, 13)
        Me.Label20.TabIndex = 79
        Me.Label20.Text = "Looncode ziekengeld"
        '
        'FraLoongeg
        '
        Me.FraLoongeg.Controls.Add(Me.OptBasUur3)
        Me.FraLoongeg.Controls.Add(Me.OptBasUur2)
        Me.FraLoongeg.Controls.Add(Me.OptBasUur1)
        Me.FraLoongeg.Controls.Add(Me.OptBasUur0)
        Me.FraLoongeg.Location = New System.Drawing.Point(18, 20)
        Me.FraLoongeg.Name = "FraLoongeg"
        Me.FraLoongeg.Size = New System.Drawing.Size(405, 111)
        Me.FraLoongeg.TabIndex = 86
        Me.FraLoongeg.TabStop = False
        Me.FraLoongeg.Text = "Loongegevens in sectie basisgegevens"
        '
        'OptBasUur3
        '
        Me.OptBasUur3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptBasUur3.Location = New System.Drawing.Point(12, 78)
        Me.OptBasUur3.Name = "OptBasUur3"
        Me.OptBasUur3.Size = New System.Drawing.Size(373, 21)
        Me.OptBasUur3.TabIndex = 93
        Me.OptBasUur3.TabStop = True
        Me.OptBasUur3.Text = "Niets vermelden"
        Me.OptBasUur3.UseVisualStyleBackColor = True
        '
        'OptBasUur2
        '
        Me.OptBasUur2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptBasUur2.Location = New System.Drawing.Point(12, 58)
        Me.OptBasUur2.Name = "OptBasUur2"
        Me.OptBasUur2.Size = New System.Drawing.Size(373, 21)
        Me.OptBasUur2.TabIndex = 92
        Me.OptBasUur2.TabStop = True
        Me.OptBasUur2.Text = "Zowel maandloon als uurloon"
        Me.OptBasUur2.UseVisualStyleBackColor = True
        '
        'OptBasUur1
        '
        Me.OptBasUur1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptBasUur1.Location = New System.Drawing.Point(12, 40)
        Me.OptBasUur1.Name = "OptBasUur1"
        Me.OptBasUur1.Size = New System.Drawing.Size(373, 21)
        Me.OptBasUur1.TabIndex = 91
        Me.OptBasUur1.TabStop = True
        Me.OptBasUur1.Text = "Altijd uurloon (ook bij maandloners)"
        Me.OptBasUur1.UseVisualStyleBackColor = True
        '
        'OptBasUur0
        '
        Me.OptBasUur0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptBasUur0.Location = New System.Drawing.Point(12, 22)
        Me.OptBasUur0.Name = "OptBasUur0"
        Me.OptBasUur0.Size = New System.Drawing.Size(373, 21)
        Me.OptBasUur0.TabIndex = 90
        Me.OptBasUur0.TabStop = True
        Me.OptBasUur0.Text = "Standaard: Maandloon bij maandloners/Uurloon bij uurloners enz."
        Me.OptBasUur0.UseVisualStyleBackColor = True
        '
        'TabExport
        '
        Me.TabExport.BackColor = System.Drawing.SystemColors.Control
        Me.TabExport.Controls.Add(Me.SStabExport)
        Me.TabExport.Location = New System.Drawing.Point(4, 22)
        Me.TabExport.Name = "TabExport"
        Me.TabExport.Size = New System.Drawing.Size(667, 422)
        Me.TabExport.TabIndex = 3
        Me.TabExport.Text = "Export"
        '
        'SStabExport
        '
        Me.SStabExport.Controls.Add(Me.SubTabExpBH)
        Me.SStabExport.Controls.Add(Me.SubTabOpslagPDF)
        Me.SStabExport.Controls.Add(Me.SubTabEss)
        Me.SStabExport.Controls.Add(Me.SubTabExpUwv)
        Me.SStabExport.ItemSize = New System.Drawing.Size(155, 18)
        Me.SStabExport.Location = New System.Drawing.Point(8, 13)
        Me.SStabExport.Name = "SStabExport"
        Me.SStabExport.SelectedIndex = 0
        Me.SStabExport.Size = New System.Drawing.Size(645, 394)
        Me.SStabExport.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SStabExport.TabIndex = 0
        '
        'SubTabExpBH
        '
        Me.SubTabExpBH.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabExpBH.Controls.Add(Me.CmdExport)
        Me.SubTabExpBH.Controls.Add(Me.FrmPos)
        Me.SubTabExpBH.Controls.Add(Me.FrmAfd)
        Me.SubTabExpBH.Controls.Add(Me.FrmTekst)
        Me.SubTabExpBH.Controls.Add(Me.cmdZA)
        Me.SubTabExpBH.Controls.Add(Me.txtBestand)
        Me.SubTabExpBH.Controls.Add(Me.Label23)
        Me.SubTabExpBH.Controls.Add(Me.LstBP)
        Me.SubTabExpBH.Controls.Add(Me.Label22)
        Me.SubTabExpBH.Location = New System.Drawing.Point(4, 22)
        Me.SubTabExpBH.Name = "SubTabExpBH"
        Me.SubTabExpBH.Padding = New System.Windows.Forms.Padding(3)
        Me.SubTabExpBH.Size = New System.Drawing.Size(637, 368)
        Me.SubTabExpBH.TabIndex = 0
        Me.SubTabExpBH.Text = "Export Boekhoudpakket"
        '
        'CmdExport
        '
        Me.CmdExport.Location = New System.Drawing.Point(425, 251)
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.Size = New System.Drawing.Size(114, 27)
        Me.CmdExport.TabIndex = 8
        Me.CmdExport.Text = "Meer instellingen ..."
        Me.CmdExport.UseVisualStyleBackColor = True
        '
        'FrmPos
        '
        Me.FrmPos.Controls.Add(Me.GGrtPos)
        Me.FrmPos.Controls.Add(Me.Label24)
        Me.FrmPos.Location = New System.Drawing.Point(322, 178)
        Me.FrmPos.Name = "FrmPos"
        Me.FrmPos.Size = New System.Drawing.Size(217, 43)
        Me.FrmPos.TabIndex = 7
        Me.FrmPos.TabStop = False
        Me.FrmPos.Text = "Lengte grootboekrekeningnummer"
        '
        'GGrtPos
        '
        Me.GGrtPos.AantalDecimalen = 0
        Me.GGrtPos.AllowMinSign = False
        Me.GGrtPos.AutoFill = False
        Me.GGrtPos.Currency = False
        Me.GGrtPos.Location = New System.Drawing.Point(148, 14)
        Me.GGrtPos.MaxLength = 10
        Me.GGrtPos.Name = "GGrtPos"
        Me.GGrtPos.Percentage = False
        Me.GGrtPos.SelectAllOnFocus = True
        Me.GGrtPos.Size = New System.Drawing.Size(50, 20)
        Me.GGrtPos.TabIndex = 2
        Me.GGrtPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GGrtPos.VerplichtNegatief = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(125, 13)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Geef op 4, 5 of 6 posities"
        '
        'FrmAfd
        '
        Me.FrmAfd.Controls.Add(Me.OptAfd1)
        Me.FrmAfd.Controls.Add(Me.OptAfd0)
        Me.FrmAfd.Location = New System.Drawing.Point(323, 112)
        Me.FrmAfd.Name = "FrmAfd"
        Me.FrmAfd.Size = New System.Drawing.Size(216, 60)
        Me.FrmAfd.TabIndex = 6
        Me.FrmAfd.TabStop = False
        Me.FrmAfd.Text = "Journaalpost per afdeling"
        '
        'OptAfd1
        '
        Me.OptAfd1.AutoSize = True
        Me.OptAfd1.Location = New System.Drawing.Point(13, 37)
        Me.OptAfd1.Name = "OptAfd1"
        Me.OptAfd1.Size = New System.Drawing.Size(45, 17)
        Me.OptAfd1.TabIndex = 1
        Me.OptAfd1.TabStop = True
        Me.OptAfd1.Text = "Nee"
        Me.OptAfd1.UseVisualStyleBackColor = True
        '
        'OptAfd0
        '
        Me.OptAfd0.AutoSize = True
        Me.OptAfd0.Location = New System.Drawing.Point(13, 17)
        Me.OptAfd0.Name = "OptAfd0"
        Me.OptAfd0.Size = New System.Drawing.Size(36, 17)
        Me.OptAfd0.TabIndex = 0
        Me.OptAfd0.TabStop = True
        Me.OptAfd0.Text = "Ja"
        Me.OptAfd0.UseVisualStyleBackColor = True
        '
        'FrmTekst
        '
        Me.FrmTekst.Controls.Add(Me.OptBRtekst2)
        Me.FrmTekst.Controls.Add(Me.OptBRtekst1)
        Me.FrmTekst.Controls.Add(Me.OptBRtekst0)
        Me.FrmTekst.Location = New System.Drawing.Point(323, 24)
        Me.FrmTekst.Name = "FrmTekst"
        Me.FrmTekst.Size = New System.Drawing.Size(216, 82)
        Me.FrmTekst.TabIndex = 5
        Me.FrmTekst.TabStop = False
        Me.FrmTekst.Text = "Omschrijving van de boekregel"
        '
        'OptBRtekst2
        '
        Me.OptBRtekst2.AutoSize = True
        Me.OptBRtekst2.Location = New System.Drawing.Point(13, 59)
        Me.OptBRtekst2.Name = "OptBRtekst2"
        Me.OptBRtekst2.Size = New System.Drawing.Size(194, 17)
        Me.OptBRtekst2.TabIndex = 2
        Me.OptBRtekst2.TabStop = True
        Me.OptBRtekst2.Text = "Door u bij elke boeking op te geven"
        Me.OptBRtekst2.UseVisualStyleBackColor = True
        '
        'OptBRtekst1
        '
        Me.OptBRtekst1.AutoSize = True
        Me.OptBRtekst1.Location = New System.Drawing.Point(13, 37)
        Me.OptBRtekst1.Name = "OptBRtekst1"
        Me.OptBRtekst1.Size = New System.Drawing.Size(56, 17)
        Me.OptBRtekst1.TabIndex = 1
        Me.OptBRtekst1.TabStop = True
        Me.OptBRtekst1.Text = "Salaris"
        Me.OptBRtekst1.UseVisualStyleBackColor = True
        '
        'OptBRtekst0
        '
        Me.OptBRtekst0.AutoSize = True
        Me.OptBRtekst0.Location = New System.Drawing.Point(13, 17)
        Me.OptBRtekst0.Name = "OptBRtekst0"
        Me.OptBRtekst0.Size = New System.Drawing.Size(160, 17)
        Me.OptBRtekst0.TabIndex = 0
        Me.OptBRtekst0.TabStop = True
        Me.OptBRtekst0.Text = "Naam vd grootboekrekening"
        Me.OptBRtekst0.UseVisualStyleBackColor = True
        '
        'cmdZA
        '
        Me.cmdZA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZA.Location = New System.Drawing.Point(582, 292)
        Me.cmdZA.Name = "cmdZA"
        Me.cmdZA.Size = New System.Drawing.Size(37, 23)
        Me.cmdZA.TabIndex = 4
        Me.cmdZA.Text = "\..."
        Me.cmdZA.UseVisualStyleBackColor = True
        '
        'txtBestand
        '
        Me.txtBestand.Location = New System.Drawing.Point(225, 294)
        Me.txtBestand.Name = "txtBestand"
        Me.txtBestand.Size = New System.Drawing.Size(351, 20)
        Me.txtBestand.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 297)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(189, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Plaats en naam van het exportbestand"
        '
        'LstBP
        '
        Me.LstBP.FormattingEnabled = True
        Me.LstBP.Location = New System.Drawing.Point(27, 40)
        Me.LstBP.Name = "LstBP"
        Me.LstBP.Size = New System.Drawing.Size(224, 238)
        Me.LstBP.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(24, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(110, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Naam van het pakket"
        '
        'SubTabOpslagPDF
        '
        Me.SubTabOpslagPDF.BackColor = System.Drawing.SystemColors.Control
        Me.SubTabOpslagPDF.Controls.Add(Me.ChkWwVragen)
        Me.SubTabOpslagPDF.Controls.Add(Me.txtWachtwoord)
        Me.SubTabOpslagPDF.Controls.Add(Me.lblWachtwoord)
        Me.SubTabOpslagPDF.Controls.Add(Me.FrmPrSl)
        Me.SubTabOpslagPDF.Controls.Add(Me.cmdZA2)
        Me.SubTabOpslagPDF.Controls.Add(Me.txtPdfOpslag)
        Me.SubTabOpslagPDF.Controls.Add(Me.Label26)
        Me.SubTabOpslagPDF.Location = New System.Drawing.Point(4, 22)
        Me.SubTabOpslagPDF.Name = "SubTabOpslagPDF"
        Me.SubTabOpslagPDF.Size = New System.Drawing.Size(637, 368)
        Me.SubTabOpslagPDF.TabIndex = 3
        Me.SubTabOpslagPDF.Text = "Opslag PDF en Slips"
        '
        'ChkWwVragen
        '
        Me.ChkWwVragen.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkWwVragen.Location = New System.Drawing.Point(409, 118)
        Me.ChkWwVragen.Name = "ChkWwVragen"
        Me.ChkWwVragen.Size = New System.Drawing.Size(153, 17)
        Me.ChkWwVragen.TabIndex = 48
        Me.ChkWwVragen.Text = "WW vragen onderdrukken"
        Me.ChkWwVragen.UseVisualStyleBackColor = True
        '
        'txtWachtwoord
        '
        Me.txtWachtwoord.Location = New System.Drawing.Point(241, 116)
        Me.txtWachtwoord.Name = "txtWachtwoord"
        Me.txtWachtwoord.Size = New System.Drawing.Size(162, 20)
        Me.txtWachtwoord.TabIndex = 47
        '
        'lblWachtwoord
        '
        Me.lblWachtwoord.AutoSize = True
        Me.lblWachtwoord.Location = New System.Drawing.Point(93, 119)
        Me.lblWachtwoord.Name = "lblWachtwoord"
        Me.lblWachtwoord.Size = New System.Drawing.Size(107, 13)
        Me.lblWachtwoord.TabIndex = 46

    End Sub

End Class
