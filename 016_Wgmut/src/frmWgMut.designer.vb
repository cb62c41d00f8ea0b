Partial Class frmWgMut
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.lblPicKop = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.CmdAndere = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdRTB = New System.Windows.Forms.Button()
        Me.CmdAfd = New System.Windows.Forms.Button()
        Me.cmdGrootboek = New System.Windows.Forms.Button()
        Me.cmdGrondies = New System.Windows.Forms.Button()
        Me.cmdCaoEmps = New System.Windows.Forms.Button()
        Me.label9 = New System.Windows.Forms.Label()
        Me.lblNr = New System.Windows.Forms.Label()
        Me.lblNaam = New System.Windows.Forms.Label()
        Me.txtNaam = New System.Windows.Forms.TextBox()
        Me.label15 = New System.Windows.Forms.Label()
        Me.txtZoeknaam = New System.Windows.Forms.TextBox()
        Me.SStab1 = New System.Windows.Forms.TabControl()
        Me.TabAlgemeen = New System.Windows.Forms.TabPage()
        Me.lblSector = New System.Windows.Forms.Label()
        Me.lsbSect = New System.Windows.Forms.ListBox()
        Me.btnSector = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblSectortekst = New System.Windows.Forms.Label()
        Me.lblPensUitv = New System.Windows.Forms.Label()
        Me.LblKvk = New System.Windows.Forms.Label()
        Me.txtKvk = New System.Windows.Forms.TextBox()
        Me.txt_RelIntPol = New System.Windows.Forms.TextBox()
        Me.lblMaxORT = New System.Windows.Forms.Label()
        Me.GMaxUurlORT = New SelnoDor.SelnoDorNumberBox()
        Me.txtCaoAgra = New System.Windows.Forms.TextBox()
        Me.lblCaoAgra = New System.Windows.Forms.Label()
        Me.lgs_Grek = New SelnoDor.SelnoDorIbanBox()
        Me.lgs_Iban = New SelnoDor.SelnoDorIbanBox()
        Me.TxtPC = New System.Windows.Forms.MaskedTextBox()
        Me.GIntPolis = New System.Windows.Forms.TextBox()
        Me.CmdF1An = New System.Windows.Forms.Button()
        Me.CmdPvfDigi = New System.Windows.Forms.Button()
        Me.GUren = New SelnoDor.SelnoDorNumberBox()
        Me.MebUvi = New System.Windows.Forms.MaskedTextBox()
        Me.GGrek = New SelnoDor.SelnoDorNumberBox()
        Me.txtGBic = New System.Windows.Forms.TextBox()
        Me.txtPvfAchmea = New System.Windows.Forms.TextBox()
        Me.lblPvfAchmea = New System.Windows.Forms.Label()
        Me.lblGSaldo = New System.Windows.Forms.Label()
        Me.lblGRek = New System.Windows.Forms.Label()
        Me.lblRelIntPol = New System.Windows.Forms.Label()
        Me.lblIntPolis = New System.Windows.Forms.Label()
        Me.lblUvi = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl_PC = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMeldNweEmp = New System.Windows.Forms.TextBox()
        Me.txtMelding = New System.Windows.Forms.TextBox()
        Me.txtBoodsch = New System.Windows.Forms.TextBox()
        Me.MebLBnr = New System.Windows.Forms.MaskedTextBox()
        Me.txtBBic = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtFaxnr = New System.Windows.Forms.TextBox()
        Me.txtTelnr = New System.Windows.Forms.TextBox()
        Me.txtContact = New System.Windows.Forms.TextBox()
        Me.txtPlaats = New System.Windows.Forms.TextBox()
        Me.txtHuisnr = New System.Windows.Forms.TextBox()
        Me.txtStraat = New System.Windows.Forms.TextBox()
        Me.txtOffNaam = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabInhoudingen = New System.Windows.Forms.TabPage()
        Me.CmdLVP = New System.Windows.Forms.Button()
        Me.MebPerDat = New System.Windows.Forms.MaskedTextBox()
        Me.lblPerDatum = New System.Windows.Forms.Label()
        Me.SStab2 = New System.Windows.Forms.TabControl()
        Me.SubTabInhWnVerz = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.FGW = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubTabInhPensioen = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.FgP = New System.Windows.Forms.DataGridView()
        Me.ColNaam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColActief = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColFran = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMaxL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPercWG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPercWN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubTabInhSocF = New System.Windows.Forms.TabPage()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.FGsf = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabIndelingSlip = New System.Windows.Forms.TabPage()
        Me.LstLayouts = New System.Windows.Forms.ListBox()
        Me.GrpBoxLayout = New System.Windows.Forms.GroupBox()
        Me.cmd_LayOut = New System.Windows.Forms.Button()
        Me.cmdGoLogo = New System.Windows.Forms.Button()
        Me.BtnLayoutNr = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ChkCheckRest = New System.Windows.Forms.CheckBox()
        Me.ChkCheckSalSpec = New System.Windows.Forms.CheckBox()
        Me.ChkNLHrest = New System.Windows.Forms.CheckBox()
        Me.ChkNmLicHoud = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.FraOpties = New System.Windows.Forms.GroupBox()
        Me.ChkOntslagen = New System.Windows.Forms.CheckBox()
        Me.ChkGrijs = New System.Windows.Forms.CheckBox()
        Me.chkEngels = New System.Windows.Forms.CheckBox()
        Me.chkSamVoeg = New System.Windows.Forms.CheckBox()
        Me.chkMaandName = New System.Windows.Forms.CheckBox()
        Me.FraPrOpSl = New System.Windows.Forms.GroupBox()
        Me.chkUrenSlip = New System.Windows.Forms.CheckBox()
        Me.chkGeenBSN = New System.Windows.Forms.CheckBox()
        Me.chkOfficieelNetto = New System.Windows.Forms.CheckBox()
        Me.ChkPrPtf = New System.Windows.Forms.CheckBox()
        Me.chkAduur = New System.Windows.Forms.CheckBox()
        Me.chkAKopSl = New System.Windows.Forms.CheckBox()
        Me.chkAfdOpSl = New System.Windows.Forms.CheckBox()
        Me.chkBerOpSl = New System.Windows.Forms.CheckBox()
        Me.chkOntOpSl = New System.Windows.Forms.CheckBox()
        Me.chkMinloon = New System.Windows.Forms.CheckBox()
        Me.ChkZD = New System.Windows.Forms.CheckBox()
        Me.GZP = New SelnoDor.SelnoDorNumberBox()
        Me.GZD = New SelnoDor.SelnoDorNumberBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.FraLoongeg = New System.Windows.Forms.GroupBox()
        Me.OptBasUur3 = New System.Windows.Forms.RadioButton()
        Me.OptBasUur2 = New System.Windows.Forms.RadioButton()
        Me.OptBasUur1 = New System.Windows.Forms.RadioButton()
        Me.OptBasUur0 = New System.Windows.Forms.RadioButton()
        Me.TabExport = New System.Windows.Forms.TabPage()
        Me.SStabExport = New System.Windows.Forms.TabControl()
        Me.SubTabExpBH = New System.Windows.Forms.TabPage()
        Me.CmdExport = New System.Windows.Forms.Button()
        Me.FrmPos = New System.Windows.Forms.GroupBox()
        Me.GGrtPos = New SelnoDor.SelnoDorNumberBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.FrmAfd = New System.Windows.Forms.GroupBox()
        Me.OptAfd1 = New System.Windows.Forms.RadioButton()
        Me.OptAfd0 = New System.Windows.Forms.RadioButton()
        Me.FrmTekst = New System.Windows.Forms.GroupBox()
        Me.OptBRtekst2 = New System.Windows.Forms.RadioButton()
        Me.OptBRtekst1 = New System.Windows.Forms.RadioButton()
        Me.OptBRtekst0 = New System.Windows.Forms.RadioButton()
        Me.cmdZA = New System.Windows.Forms.Button()
        Me.txtBestand = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LstBP = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.SubTabOpslagPDF = New System.Windows.Forms.TabPage()
        Me.ChkWwVragen = New System.Windows.Forms.CheckBox()
        Me.txtWachtwoord = New System.Windows.Forms.TextBox()
        Me.lblWachtwoord = New System.Windows.Forms.Label()
        Me.FrmPrSl = New System.Windows.Forms.GroupBox()
        Me.OptPrSl2 = New System.Windows.Forms.RadioButton()
        Me.OptPrSl1 = New System.Windows.Forms.RadioButton()
        Me.OptPrSl0 = New System.Windows.Forms.RadioButton()
        Me.cmdZA2 = New System.Windows.Forms.Button()
        Me.txtPdfOpslag = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.SubTabEss = New System.Windows.Forms.TabPage()
        Me.btnEssHelp = New System.Windows.Forms.Button()
        Me.lblEssExit = New System.Windows.Forms.Label()
        Me.Lst_Less = New System.Windows.Forms.ListBox()
        Me.Grp_Less = New System.Windows.Forms.GroupBox()
        Me.btnInfoESS = New System.Windows.Forms.Button()
        Me.btn_LessDelete = New System.Windows.Forms.Button()
        Me.btn_LessEmps = New System.Windows.Forms.Button()
        Me.btn_LessUpdate = New System.Windows.Forms.Button()
        Me.Chk_LESS = New System.Windows.Forms.CheckBox()
        Me.SubTabExpUwv = New System.Windows.Forms.TabPage()
        Me.lblVpMeldExit = New System.Windows.Forms.Label()
        Me.CmdVpWg = New System.Windows.Forms.Button()
        Me.FraVPvraag = New System.Windows.Forms.GroupBox()
        Me.OptVpVr2 = New System.Windows.Forms.RadioButton()
        Me.OptVpVr1 = New System.Windows.Forms.RadioButton()
        Me.OptVpVr0 = New System.Windows.Forms.RadioButton()
        Me.CmdVPZA = New System.Windows.Forms.Button()
        Me.TxtVPplaats = New System.Windows.Forms.TextBox()
        Me.lblVPplaats = New System.Windows.Forms.Label()
        Me.ChkVPgebruik = New System.Windows.Forms.CheckBox()
        Me.TabReservering = New System.Windows.Forms.TabPage()
        Me.btn_ZetAanBijEmps = New System.Windows.Forms.Button()
        Me.btn_ZetUitBijEmps = New System.Windows.Forms.Button()
        Me.ChkTellerRes = New System.Windows.Forms.CheckBox()
        Me.ChkAutoVrijval = New System.Windows.Forms.CheckBox()
        Me.ChkFranUren = New System.Windows.Forms.CheckBox()
        Me.ChkUitzend = New System.Windows.Forms.CheckBox()
        Me.lgs_BankNrRes = New SelnoDor.SelnoDorIbanBox()
        Me.ChkVakBonLA = New System.Windows.Forms.CheckBox()
        Me.lblRes2 = New System.Windows.Forms.Label()
        Me.LblRes5 = New System.Windows.Forms.Label()
        Me.LblRes4 = New System.Windows.Forms.Label()
        Me.LblRes1 = New System.Windows.Forms.Label()
        Me.ChkCumJN = New System.Windows.Forms.CheckBox()
        Me.GResBedrag = New SelnoDor.SelnoDorNumberBox()
        Me.GResPlafond = New SelnoDor.SelnoDorNumberBox()
        Me.GResVloer = New SelnoDor.SelnoDorNumberBox()
        Me.GResProc = New SelnoDor.SelnoDorNumberBox()
        Me.lblResGrtCred = New System.Windows.Forms.Label()
        Me.lblResGrtDeb = New System.Windows.Forms.Label()
        Me.lblResLkUitk = New System.Windows.Forms.Label()
        Me.lblResLkInh = New System.Windows.Forms.Label()
        Me.ComResGrtCred = New System.Windows.Forms.ComboBox()
        Me.ComResGrtDeb = New System.Windows.Forms.ComboBox()
        Me.ComResLkUitk = New System.Windows.Forms.ComboBox()
        Me.ComResLkInh = New System.Windows.Forms.ComboBox()
        Me.ComResOpbouw = New System.Windows.Forms.ComboBox()
        Me.txtBicRes = New System.Windows.Forms.TextBox()
        Me.lblRes3 = New System.Windows.Forms.Label()
        Me.lblBanknrResv = New System.Windows.Forms.Label()
        Me.LblProdCodePA = New System.Windows.Forms.Label()
        Me.TxtProdCodePA = New System.Windows.Forms.TextBox()
        Me.GResVrijPer = New SelnoDor.SelnoDorNumberBox()
        Me.lblRes6 = New System.Windows.Forms.Label()
        Me.ChkResByzL = New System.Windows.Forms.CheckBox()
        Me.ChkVakBon = New System.Windows.Forms.CheckBox()
        Me.ChkUitkVrijv = New System.Windows.Forms.CheckBox()
        Me.ChkResPrJN = New System.Windows.Forms.CheckBox()
        Me.FraResWE = New System.Windows.Forms.GroupBox()
        Me.OptResWe2 = New System.Windows.Forms.RadioButton()
        Me.OptResWE1 = New System.Windows.Forms.RadioButton()
        Me.OptResWE0 = New System.Windows.Forms.RadioButton()
        Me.txtResNaam = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ChkResAktief = New System.Windows.Forms.CheckBox()
        Me.ComRes = New System.Windows.Forms.ListBox()
        Me.TabLoonaangifte = New System.Windows.Forms.TabPage()
        Me.ChkLaPrEmps = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.MebLaTvEind12 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin12 = New SelnoDor.SelnoDorDateBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.MebLaTvEind11 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin11 = New SelnoDor.SelnoDorDateBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.MebLaTvEind10 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin10 = New SelnoDor.SelnoDorDateBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.MebLaTvEind9 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin9 = New SelnoDor.SelnoDorDateBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.MebLaTvEind8 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin8 = New SelnoDor.SelnoDorDateBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.MebLaTvEind7 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin7 = New SelnoDor.SelnoDorDateBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.MebLaTvEind6 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin6 = New SelnoDor.SelnoDorDateBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.MebLaTvEind5 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin5 = New SelnoDor.SelnoDorDateBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.MebLaTvEind4 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin4 = New SelnoDor.SelnoDorDateBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.MebLaTvEind3 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin3 = New SelnoDor.SelnoDorDateBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.MebLaTvEind2 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin2 = New SelnoDor.SelnoDorDateBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.MebLaTvEind1 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin1 = New SelnoDor.SelnoDorDateBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.MebLaTvEind0 = New SelnoDor.SelnoDorDateBox()
        Me.MebLaTvBegin0 = New SelnoDor.SelnoDorDateBox()
        Me.chkPerDat = New System.Windows.Forms.CheckBox()
        Me.ChkMeldKopie = New System.Windows.Forms.CheckBox()
        Me.lstLaTv = New System.Windows.Forms.ListBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabDiversen = New System.Windows.Forms.TabPage()
        Me.chk_VerhogenUren = New System.Windows.Forms.CheckBox()
        Me.ChkSchijn = New System.Windows.Forms.CheckBox()
        Me.GGroepscode = New SelnoDor.SelnoDorNumberBox()
        Me.lblGroep = New System.Windows.Forms.Label()
        Me.chkLHmagMin = New System.Windows.Forms.CheckBox()
        Me.FraDU = New System.Windows.Forms.GroupBox()
        Me.lblSystDag3 = New System.Windows.Forms.Label()
        Me.lblSystDag2 = New System.Windows.Forms.Label()
        Me.lblSystDag1 = New System.Windows.Forms.Label()
        Me.lblSystDag0 = New System.Windows.Forms.Label()
        Me.lblSystDag = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptSystDag3 = New System.Windows.Forms.RadioButton()
        Me.OptSystDag2 = New System.Windows.Forms.RadioButton()
        Me.OptSystDag1 = New System.Windows.Forms.RadioButton()
        Me.OptSystDag0 = New System.Windows.Forms.RadioButton()
        Me.lblSysUur = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptSystUur3 = New System.Windows.Forms.RadioButton()
        Me.OptSystUur2 = New System.Windows.Forms.RadioButton()
        Me.OptSystUur1 = New System.Windows.Forms.RadioButton()
        Me.OptSystUur0 = New System.Windows.Forms.RadioButton()
        Me.CmdZoek = New System.Windows.Forms.Button()
        Me.TxtCaoZoek = New System.Windows.Forms.TextBox()
        Me.LstCao = New System.Windows.Forms.ListBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.FrmBetaal = New System.Windows.Forms.GroupBox()
        Me.TxtBGCOmschr = New System.Windows.Forms.TextBox()
        Me.TxtBetaalNaam = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.FraMeld = New System.Windows.Forms.GroupBox()
        Me.ChkMeldEindContractPlus = New System.Windows.Forms.CheckBox()
        Me.ChkMeldEindContractMin = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixIndienstPlus = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixIndienstMin = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixVerjaarPlus = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixVerjaarMin = New System.Windows.Forms.CheckBox()
        Me.ChkMeldEindContract = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixInDienst = New System.Windows.Forms.CheckBox()
        Me.ChkPelsalixVerjaar = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CD1 = New System.Windows.Forms.SaveFileDialog()
        Me.CmdVorige = New System.Windows.Forms.Button()
        Me.CmdVolgnr = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblEmpCao = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmd_UwBestand = New System.Windows.Forms.Button()
        Me.ofd_Import = New System.Windows.Forms.OpenFileDialog()
        Me.btnZipHD = New System.Windows.Forms.Button()
        Me.GStartPeriodeLA = New SelnoDor.SelnoDorNumberBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SStab1.SuspendLayout()
        Me.TabAlgemeen.SuspendLayout()
        Me.TabInhoudingen.SuspendLayout()
        Me.SStab2.SuspendLayout()
        Me.SubTabInhWnVerz.SuspendLayout()
        CType(Me.FGW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubTabInhPensioen.SuspendLayout()
        CType(Me.FgP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubTabInhSocF.SuspendLayout()
        CType(Me.FGsf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabIndelingSlip.SuspendLayout()
        Me.GrpBoxLayout.SuspendLayout()
        Me.FraOpties.SuspendLayout()
        Me.FraPrOpSl.SuspendLayout()
        Me.FraLoongeg.SuspendLayout()
        Me.TabExport.SuspendLayout()
        Me.SStabExport.SuspendLayout()
        Me.SubTabExpBH.SuspendLayout()
        Me.FrmPos.SuspendLayout()
        Me.FrmAfd.SuspendLayout()
        Me.FrmTekst.SuspendLayout()
        Me.SubTabOpslagPDF.SuspendLayout()
        Me.FrmPrSl.SuspendLayout()
        Me.SubTabEss.SuspendLayout()
        Me.Grp_Less.SuspendLayout()
        Me.SubTabExpUwv.SuspendLayout()
        Me.FraVPvraag.SuspendLayout()
        Me.TabReservering.SuspendLayout()
        Me.FraResWE.SuspendLayout()
        Me.TabLoonaangifte.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabDiversen.SuspendLayout()
        Me.FraDU.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FrmBetaal.SuspendLayout()
        Me.FraMeld.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPicKop
        '
        Me.lblPicKop.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblPicKop.Location = New System.Drawing.Point(12, 9)
        Me.lblPicKop.Name = "lblPicKop"
        Me.lblPicKop.Size = New System.Drawing.Size(688, 87)
        Me.lblPicKop.TabIndex = 70
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(0, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(820, 98)
        Me.PictureBox1.TabIndex = 68
        Me.PictureBox1.TabStop = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdExit.Location = New System.Drawing.Point(708, 186)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(95, 23)
        Me.cmdExit.TabIndex = 30
        Me.cmdExit.Text = "&Einde"
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'CmdAndere
        '
        Me.CmdAndere.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAndere.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CmdAndere.Location = New System.Drawing.Point(708, 215)
        Me.CmdAndere.Name = "CmdAndere"
        Me.CmdAndere.Size = New System.Drawing.Size(95, 23)
        Me.CmdAndere.TabIndex = 31
        Me.CmdAndere.Text = "&Terug"
        Me.CmdAndere.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdPrint.Location = New System.Drawing.Point(708, 244)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(95, 23)
        Me.cmdPrint.TabIndex = 32
        Me.cmdPrint.Text = "&Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdRTB
        '
        Me.cmdRTB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRTB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdRTB.Location = New System.Drawing.Point(708, 326)
        Me.cmdRTB.Name = "cmdRTB"
        Me.cmdRTB.Size = New System.Drawing.Size(95, 23)
        Me.cmdRTB.TabIndex = 33
        Me.cmdRTB.Text = "&Notities"
        Me.cmdRTB.UseVisualStyleBackColor = True
        '
        'CmdAfd
        '
        Me.CmdAfd.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAfd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CmdAfd.Location = New System.Drawing.Point(708, 355)
        Me.CmdAfd.Name = "CmdAfd"
        Me.CmdAfd.Size = New System.Drawing.Size(95, 23)
        Me.CmdAfd.TabIndex = 34
        Me.CmdAfd.Text = "&Afdelingen"
        Me.CmdAfd.UseVisualStyleBackColor = True
        '
        'cmdGrootboek
        '
        Me.cmdGrootboek.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGrootboek.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdGrootboek.Location = New System.Drawing.Point(708, 384)
        Me.cmdGrootboek.Name = "cmdGrootboek"
        Me.cmdGrootboek.Size = New System.Drawing.Size(95, 23)
        Me.cmdGrootboek.TabIndex = 35
        Me.cmdGrootboek.Text = "&Grootboek"
        Me.cmdGrootboek.UseVisualStyleBackColor = True
        '
        'cmdGrondies
        '
        Me.cmdGrondies.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGrondies.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdGrondies.Location = New System.Drawing.Point(708, 413)
        Me.cmdGrondies.Name = "cmdGrondies"
        Me.cmdGrondies.Size = New System.Drawing.Size(95, 23)
        Me.cmdGrondies.TabIndex = 36
        Me.cmdGrondies.Text = "Grond&slagen"
        Me.cmdGrondies.UseVisualStyleBackColor = True
        '
        'cmdCaoEmps
        '
        Me.cmdCaoEmps.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCaoEmps.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdCaoEmps.Location = New System.Drawing.Point(708, 532)
        Me.cmdCaoEmps.Name = "cmdCaoEmps"
        Me.cmdCaoEmps.Size = New System.Drawing.Size(95, 60)
        Me.cmdCaoEmps.TabIndex = 80
        Me.cmdCaoEmps.Text = "Code Cao naar alle werknemers kopieren"
        Me.cmdCaoEmps.UseVisualStyleBackColor = True
        Me.cmdCaoEmps.Visible = False
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(19, 120)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(21, 13)
        Me.label9.TabIndex = 81
        Me.label9.Text = "Nr."
        '
        'lblNr
        '
        Me.lblNr.AutoSize = True
        Me.lblNr.Location = New System.Drawing.Point(46, 120)
        Me.lblNr.Name = "lblNr"
        Me.lblNr.Size = New System.Drawing.Size(31, 13)
        Me.lblNr.TabIndex = 82
        Me.lblNr.Text = "Leeg"
        '
        'lblNaam
        '
        Me.lblNaam.AutoSize = True
        Me.lblNaam.Location = New System.Drawing.Point(83, 120)
        Me.lblNaam.Name = "lblNaam"
        Me.lblNaam.Size = New System.Drawing.Size(35, 13)
        Me.lblNaam.TabIndex = 83
        Me.lblNaam.Text = "Naam"
        '
        'txtNaam
        '
        Me.txtNaam.Location = New System.Drawing.Point(124, 118)
        Me.txtNaam.Name = "txtNaam"
        Me.txtNaam.Size = New System.Drawing.Size(234, 20)
        Me.txtNaam.TabIndex = 0
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(397, 121)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(58, 13)
        Me.label15.TabIndex = 85
        Me.label15.Text = "Zoeknaam"
        '
        'txtZoeknaam
        '
        Me.txtZoeknaam.Location = New System.Drawing.Point(475, 118)
        Me.txtZoeknaam.Name = "txtZoeknaam"
        Me.txtZoeknaam.Size = New System.Drawing.Size(212, 20)
        Me.txtZoeknaam.TabIndex = 1
        '
        'SStab1
        '
        Me.SStab1.Controls.Add(Me.TabAlgemeen)
        Me.SStab1.Controls.Add(Me.TabInhoudingen)
        Me.SStab1.Controls.Add(Me.TabIndelingSlip)
        Me.SStab1.Controls.Add(Me.TabExport)
        Me.SStab1.Controls.Add(Me.TabReservering)
        Me.SStab1.Controls.Add(Me.TabLoonaangifte)
        Me.SStab1.Controls.Add(Me.TabDiversen)
        Me.SStab1.Location = New System.Drawing.Point(12, 144)
        Me.SStab1.Name = "SStab1"
        Me.SStab1.SelectedIndex = 0
        Me.SStab1.Size = New System.Drawing.Size(675, 448)
        Me.SStab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SStab1.TabIndex = 2
        Me.SStab1.TabStop = False
        '
        'TabAlgemeen
        '
        Me.TabAlgemeen.BackColor = System.Drawing.SystemColors.Control
        Me.TabAlgemeen.Controls.Add(Me.lblSector)
        Me.TabAlgemeen.Controls.Add(Me.lsbSect)
        Me.TabAlgemeen.Controls.Add(Me.btnSector)
        Me.TabAlgemeen.Controls.Add(Me.Label18)
        Me.TabAlgemeen.Controls.Add(Me.lblSectortekst)
        Me.TabAlgemeen.Controls.Add(Me.lblPensUitv)
        Me.TabAlgemeen.Controls.Add(Me.LblKvk)
        Me.TabAlgemeen.Controls.Add(Me.txtKvk)
        Me.TabAlgemeen.Controls.Add(Me.txt_RelIntPol)
        Me.TabAlgemeen.Controls.Add(Me.lblMaxORT)
        Me.TabAlgemeen.Controls.Add(Me.GMaxUurlORT)
        Me.TabAlgemeen.Controls.Add(Me.txtCaoAgra)
        Me.TabAlgemeen.Controls.Add(Me.lblCaoAgra)
        Me.TabAlgemeen.Controls.Add(Me.lgs_Grek)
        Me.TabAlgemeen.Controls.Add(Me.lgs_Iban)
        Me.TabAlgemeen.Controls.Add(Me.TxtPC)
        Me.TabAlgemeen.Controls.Add(Me.GIntPolis)
        Me.TabAlgemeen.Controls.Add(Me.CmdF1An)
        Me.TabAlgemeen.Controls.Add(Me.CmdPvfDigi)
        Me.TabAlgemeen.Controls.Add(Me.GUren)
        Me.TabAlgemeen.Controls.Add(Me.MebUvi)
        Me.TabAlgemeen.Controls.Add(Me.GGrek)
        Me.TabAlgemeen.Controls.Add(Me.txtGBic)
        Me.TabAlgemeen.Controls.Add(Me.txtPvfAchmea)
        Me.TabAlgemeen.Controls.Add(Me.lblPvfAchmea)
        Me.TabAlgemeen.Controls.Add(Me.lblGSaldo)
        Me.TabAlgemeen.Controls.Add(Me.lblGRek)
        Me.TabAlgemeen.Controls.Add(Me.lblRelIntPol)
        Me.TabAlgemeen.Controls.Add(Me.lblIntPolis)
        Me.TabAlgemeen.Controls.Add(Me.lblUvi)
        Me.TabAlgemeen.Controls.Add(Me.Label17)
        Me.TabAlgemeen.Controls.Add(Me.Label16)
        Me.TabAlgemeen.Controls.Add(Me.Label14)
        Me.TabAlgemeen.Controls.Add(Me.Label13)
        Me.TabAlgemeen.Controls.Add(Me.Label12)
        Me.TabAlgemeen.Controls.Add(Me.Label11)
        Me.TabAlgemeen.Controls.Add(Me.Label10)
        Me.TabAlgemeen.Controls.Add(Me.Label8)
        Me.TabAlgemeen.Controls.Add(Me.Label7)
        Me.TabAlgemeen.Controls.Add(Me.Label6)
        Me.TabAlgemeen.Controls.Add(Me.Label5)
        Me.TabAlgemeen.Controls.Add(Me.lbl_PC)
        Me.TabAlgemeen.Controls.Add(Me.Label3)
        Me.TabAlgemeen.Controls.Add(Me.txtMeldNweEmp)
        Me.TabAlgemeen.Controls.Add(Me.txtMelding)
        Me.TabAlgemeen.Controls.Add(Me.txtBoodsch)
        Me.TabAlgemeen.Controls.Add(Me.MebLBnr)
        Me.TabAlgemeen.Controls.Add(Me.txtBBic)
        Me.TabAlgemeen.Controls.Add(Me.txtEmail)
        Me.TabAlgemeen.Controls.Add(Me.txtFaxnr)
        Me.TabAlgemeen.Controls.Add(Me.txtTelnr)
        Me.TabAlgemeen.Controls.Add(Me.txtContact)
        Me.TabAlgemeen.Controls.Add(Me.txtPlaats)
        Me.TabAlgemeen.Controls.Add(Me.txtHuisnr)
        Me.TabAlgemeen.Controls.Add(Me.txtStraat)
        Me.TabAlgemeen.Controls.Add(Me.txtOffNaam)
        Me.TabAlgemeen.Controls.Add(Me.Label2)
        Me.TabAlgemeen.Controls.Add(Me.Label1)
        Me.TabAlgemeen.Location = New System.Drawing.Point(4, 22)
        Me.TabAlgemeen.Name = "TabAlgemeen"
        Me.TabAlgemeen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAlgemeen.Size = New System.Drawing.Size(667, 422)
        Me.TabAlgemeen.TabIndex = 0
        Me.TabAlgemeen.Text = "Algemeen"
        '
        'lblSector
        '
        Me.lblSector.Location = New System.Drawing.Point(424, 18)
        Me.lblSector.Name = "lblSector"
        Me.lblSector.Size = New System.Drawing.Size(206, 13)
        Me.lblSector.TabIndex = 51
        Me.lblSector.Text = "Sectorindeling"
        Me.lblSector.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lsbSect
        '
        Me.lsbSect.FormattingEnabled = True
        Me.lsbSect.HorizontalScrollbar = True
        Me.lsbSect.Location = New System.Drawing.Point(275, 78)
        Me.lsbSect.Name = "lsbSect"
        Me.lsbSect.Size = New System.Drawing.Size(79, 17)
        Me.lsbSect.TabIndex = 50
        Me.lsbSect.Visible = False
        '
        'btnSector
        '
        Me.btnSector.BackColor = System.Drawing.SystemColors.Control
        Me.btnSector.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSector.Location = New System.Drawing.Point(639, 12)
        Me.btnSector.Name = "btnSector"
        Me.btnSector.Size = New System.Drawing.Size(27, 23)
        Me.btnSector.TabIndex = 49
        Me.btnSector.Text = "W"
        Me.btnSector.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSector.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ToolTip1.SetToolTip(Me.btnSector, "Wijzig sector (beter is Klik op Terug en Herstel)")
        Me.btnSector.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(360, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(151, 13)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Pensioen bericht en uitvoerder"
        Me.ToolTip1.SetToolTip(Me.Label18, "Berichtsoort (PA/UPA/APG) en uitvoerder")
        '
        'lblSectortekst
        '
        Me.lblSectortekst.AutoSize = True
        Me.lblSectortekst.Location = New System.Drawing.Point(360, 17)
        Me.lblSectortekst.Name = "lblSectortekst"
        Me.lblSectortekst.Size = New System.Drawing.Size(38, 13)
        Me.lblSectortekst.TabIndex = 46
        Me.lblSectortekst.Text = "Sector"
        Me.lblSectortekst.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPensUitv
        '
        Me.lblPensUitv.Location = New System.Drawing.Point(560, 43)
        Me.lblPensUitv.Name = "lblPensUitv"
        Me.lblPensUitv.Size = New System.Drawing.Size(73, 14)
        Me.lblPensUitv.TabIndex = 30
        Me.lblPensUitv.Text = "PensUitv"
        Me.lblPensUitv.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblPensUitv, "Geeft aan berichtsoort (PA/UPA/AGP) en uitvoerder.")
        '
        'LblKvk
        '
        Me.LblKvk.AutoSize = True
        Me.LblKvk.Location = New System.Drawing.Point(14, 302)
        Me.LblKvk.Name = "LblKvk"
        Me.LblKvk.Size = New System.Drawing.Size(40, 13)
        Me.LblKvk.TabIndex = 44
        Me.LblKvk.Text = "Nr Kvk"
        '
        'txtKvk
        '
        Me.txtKvk.Location = New System.Drawing.Point(142, 299)
        Me.txtKvk.Name = "txtKvk"
        Me.txtKvk.Size = New System.Drawing.Size(162, 20)
        Me.txtKvk.TabIndex = 14
        '
        'txt_RelIntPol
        '
        Me.txt_RelIntPol.Location = New System.Drawing.Point(545, 195)
        Me.txt_RelIntPol.Name = "txt_RelIntPol"
        Me.txt_RelIntPol.Size = New System.Drawing.Size(85, 20)
        Me.txt_RelIntPol.TabIndex = 21
        '
        'lblMaxORT
        '
        Me.lblMaxORT.AutoSize = True
        Me.lblMaxORT.Location = New System.Drawing.Point(360, 94)
        Me.lblMaxORT.Name = "lblMaxORT"
        Me.lblMaxORT.Size = New System.Drawing.Size(91, 13)
        Me.lblMaxORT.TabIndex = 43
        Me.lblMaxORT.Text = "Max uurloon ORT"
        Me.lblMaxORT.Visible = False
        '
        'GMaxUurlORT
        '
        Me.GMaxUurlORT.AantalDecimalen = 2
        Me.GMaxUurlORT.AllowMinSign = False
        Me.GMaxUurlORT.AutoFill = False
        Me.GMaxUurlORT.Currency = False
        Me.GMaxUurlORT.Location = New System.Drawing.Point(545, 91)
        Me.GMaxUurlORT.MaxLength = 10
        Me.GMaxUurlORT.Name = "GMaxUurlORT"
        Me.GMaxUurlORT.Percentage = False
        Me.GMaxUurlORT.SelectAllOnFocus = True
        Me.GMaxUurlORT.Size = New System.Drawing.Size(85, 20)
        Me.GMaxUurlORT.TabIndex = 17
        Me.GMaxUurlORT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GMaxUurlORT.VerplichtNegatief = False
        Me.GMaxUurlORT.Visible = False
        '
        'txtCaoAgra
        '
        Me.txtCaoAgra.Location = New System.Drawing.Point(545, 119)
        Me.txtCaoAgra.Name = "txtCaoAgra"
        Me.txtCaoAgra.Size = New System.Drawing.Size(85, 20)
        Me.txtCaoAgra.TabIndex = 18
        Me.txtCaoAgra.Visible = False
        '
        'lblCaoAgra
        '
        Me.lblCaoAgra.AutoSize = True
        Me.lblCaoAgra.Location = New System.Drawing.Point(360, 122)
        Me.lblCaoAgra.Name = "lblCaoAgra"
        Me.lblCaoAgra.Size = New System.Drawing.Size(75, 13)
        Me.lblCaoAgra.TabIndex = 40
        Me.lblCaoAgra.Text = "Caocode Agra"
        Me.lblCaoAgra.Visible = False
        '
        'lgs_Grek
        '
        Me.lgs_Grek.AllowEmptyField = True
        Me.lgs_Grek.Location = New System.Drawing.Point(415, 220)
        Me.lgs_Grek.MaxLength = 34
        Me.lgs_Grek.Name = "lgs_Grek"
        Me.lgs_Grek.NoErrorMessage = False
        Me.lgs_Grek.SelectAllOnFocus = True
        Me.lgs_Grek.Size = New System.Drawing.Size(128, 20)
        Me.lgs_Grek.TabIndex = 22
        '
        'lgs_Iban
        '
        Me.lgs_Iban.AllowEmptyField = True
        Me.lgs_Iban.Location = New System.Drawing.Point(142, 247)
        Me.lgs_Iban.MaxLength = 34
        Me.lgs_Iban.Name = "lgs_Iban"
        Me.lgs_Iban.NoErrorMessage = False
        Me.lgs_Iban.SelectAllOnFocus = True
        Me.lgs_Iban.Size = New System.Drawing.Size(122, 20)
        Me.lgs_Iban.TabIndex = 11
        '
        'TxtPC
        '
        Me.TxtPC.AsciiOnly = True
        Me.TxtPC.Location = New System.Drawing.Point(142, 93)
        Me.TxtPC.Mask = "#### ??"
        Me.TxtPC.Name = "TxtPC"
        Me.TxtPC.Size = New System.Drawing.Size(82, 20)
        Me.TxtPC.TabIndex = 5
        '
        'GIntPolis
        '
        Me.GIntPolis.Location = New System.Drawing.Point(545, 170)
        Me.GIntPolis.Name = "GIntPolis"
        Me.GIntPolis.Size = New System.Drawing.Size(85, 20)
        Me.GIntPolis.TabIndex = 20
        Me.GIntPolis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GIntPolis.Visible = False
        '
        'CmdF1An
        '
        Me.CmdF1An.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdF1An.Location = New System.Drawing.Point(639, 145)
        Me.CmdF1An.Name = "CmdF1An"
        Me.CmdF1An.Size = New System.Drawing.Size(27, 23)
        Me.CmdF1An.TabIndex = 26
        Me.CmdF1An.Text = "?"
        Me.CmdF1An.UseVisualStyleBackColor = True
        '
        'CmdPvfDigi
        '
        Me.CmdPvfDigi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPvfDigi.Location = New System.Drawing.Point(639, 270)
        Me.CmdPvfDigi.Name = "CmdPvfDigi"
        Me.CmdPvfDigi.Size = New System.Drawing.Size(27, 23)
        Me.CmdPvfDigi.TabIndex = 27
        Me.CmdPvfDigi.Text = "!"
        Me.CmdPvfDigi.UseVisualStyleBackColor = True
        '
        'GUren
        '
        Me.GUren.AantalDecimalen = 2
        Me.GUren.AllowMinSign = False
        Me.GUren.AutoFill = False
        Me.GUren.Currency = False
        Me.GUren.Location = New System.Drawing.Point(545, 65)
        Me.GUren.MaxLength = 10
        Me.GUren.Name = "GUren"
        Me.GUren.Percentage = False
        Me.GUren.SelectAllOnFocus = True
        Me.GUren.Size = New System.Drawing.Size(85, 20)
        Me.GUren.TabIndex = 16
        Me.GUren.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GUren.VerplichtNegatief = False
        '
        'MebUvi
        '
        Me.MebUvi.Location = New System.Drawing.Point(497, 145)
        Me.MebUvi.Mask = "###-############"
        Me.MebUvi.Name = "MebUvi"
        Me.MebUvi.Size = New System.Drawing.Size(133, 20)
        Me.MebUvi.TabIndex = 19
        '
        'GGrek
        '
        Me.GGrek.AantalDecimalen = 2
        Me.GGrek.AllowMinSign = False
        Me.GGrek.AutoFill = False
        Me.GGrek.Currency = False
        Me.GGrek.Location = New System.Drawing.Point(545, 246)
        Me.GGrek.MaxLength = 10
        Me.GGrek.Name = "GGrek"
        Me.GGrek.Percentage = False
        Me.GGrek.SelectAllOnFocus = True
        Me.GGrek.Size = New System.Drawing.Size(85, 20)
        Me.GGrek.TabIndex = 24
        Me.GGrek.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GGrek.VerplichtNegatief = False
        '
        'txtGBic
        '
        Me.txtGBic.Location = New System.Drawing.Point(545, 220)
        Me.txtGBic.Name = "txtGBic"
        Me.txtGBic.Size = New System.Drawing.Size(85, 20)
        Me.txtGBic.TabIndex = 23
        '
        'txtPvfAchmea
        '
        Me.txtPvfAchmea.Location = New System.Drawing.Point(497, 272)
        Me.txtPvfAchmea.Name = "txtPvfAchmea"
        Me.txtPvfAchmea.Size = New System.Drawing.Size(133, 20)
        Me.txtPvfAchmea.TabIndex = 25
        '
        'lblPvfAchmea
        '
        Me.lblPvfAchmea.AutoSize = True
        Me.lblPvfAchmea.Location = New System.Drawing.Point(360, 275)
        Me.lblPvfAchmea.Name = "lblPvfAchmea"
        Me.lblPvfAchmea.Size = New System.Drawing.Size(79, 13)
        Me.lblPvfAchmea.TabIndex = 37
        Me.lblPvfAchmea.Text = "Stipp-aansluitnr"
        '
        'lblGSaldo
        '
        Me.lblGSaldo.AutoSize = True
        Me.lblGSaldo.Location = New System.Drawing.Point(360, 249)
        Me.lblGSaldo.Name = "lblGSaldo"
        Me.lblGSaldo.Size = New System.Drawing.Size(63, 13)
        Me.lblGSaldo.TabIndex = 36
        Me.lblGSaldo.Text = "G-rek Saldo"
        '
        'lblGRek
        '
        Me.lblGRek.AutoSize = True
        Me.lblGRek.Location = New System.Drawing.Point(360, 223)
        Me.lblGRek.Name = "lblGRek"
        Me.lblGRek.Size = New System.Drawing.Size(38, 13)
        Me.lblGRek.TabIndex = 35
        Me.lblGRek.Text = "G-Rek"
        '
        'lblRelIntPol
        '
        Me.lblRelIntPol.AutoSize = True
        Me.lblRelIntPol.Location = New System.Drawing.Point(360, 197)
        Me.lblRelIntPol.Name = "lblRelIntPol"
        Me.lblRelIntPol.Size = New System.Drawing.Size(147, 13)
        Me.lblRelIntPol.TabIndex = 34
        Me.lblRelIntPol.Text = "Relatie ID pensioenuitvoerder"
        '
        'lblIntPolis
        '
        Me.lblIntPolis.AutoSize = True
        Me.lblIntPolis.Location = New System.Drawing.Point(360, 173)
        Me.lblIntPolis.Name = "lblIntPolis"
        Me.lblIntPolis.Size = New System.Drawing.Size(160, 13)
        Me.lblIntPolis.TabIndex = 33
        Me.lblIntPolis.Text = "Bedrijfstakcode Syntrus Achmea"
        Me.lblIntPolis.Visible = False
        '
        'lblUvi
        '
        Me.lblUvi.AutoSize = True
        Me.lblUvi.Location = New System.Drawing.Point(360, 147)
        Me.lblUvi.Name = "lblUvi"
        Me.lblUvi.Size = New System.Drawing.Size(74, 13)
        Me.lblUvi.TabIndex = 32
        Me.lblUvi.Text = "Aansluitnr UVI"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(360, 67)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Standaard werkuren per week"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 387)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(127, 13)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Melding Nwe Werknemer"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 361)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Melding bij Bereken"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 335)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Boodschap op slip"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 276)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Loonheffingennummer"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 250)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "IBAN/BIC"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Email adres"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 198)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Faxnummer"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(86, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Telefoonnummer"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Contactpersoon"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Plaatsnaam"
        '
        'lbl_PC
        '
        Me.lbl_PC.AutoSize = True
        Me.lbl_PC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_PC.Location = New System.Drawing.Point(15, 96)
        Me.lbl_PC.Name = "lbl_PC"
        Me.lbl_PC.Size = New System.Drawing.Size(71, 15)
        Me.lbl_PC.TabIndex = 20
        Me.lbl_PC.Text = "Postcode NL"
        Me.ToolTip1.SetToolTip(Me.lbl_PC, "Klik om te veranderen Nederland/Buitenland")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Huisnummer"
        '
        'txtMeldNweEmp
        '
        Me.txtMeldNweEmp.Location = New System.Drawing.Point(142, 384)
        Me.txtMeldNweEmp.Name = "txtMeldNweEmp"
        Me.txtMeldNweEmp.Size = New System.Drawing.Size(488, 20)
        Me.txtMeldNweEmp.TabIndex = 28
        '
        'txtMelding
        '
        Me.txtMelding.Location = New System.Drawing.Point(142, 358)
        Me.txtMelding.Name = "txtMelding"
        Me.txtMelding.Size = New System.Drawing.Size(488, 20)
        Me.txtMelding.TabIndex = 27
        '
        'txtBoodsch
        '
        Me.txtBoodsch.Location = New System.Drawing.Point(142, 332)
        Me.txtBoodsch.Name = "txtBoodsch"
        Me.txtBoodsch.Size = New System.Drawing.Size(488, 20)
        Me.txtBoodsch.TabIndex = 26
        '
        'MebLBnr
        '
        Me.MebLBnr.Culture = New System.Globalization.CultureInfo("en-US")
        Me.MebLBnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MebLBnr.Location = New System.Drawing.Point(142, 273)
        Me.MebLBnr.Mask = "####.##.###.L.##"
        Me.MebLBnr.Name = "MebLBnr"
        Me.MebLBnr.Size = New System.Drawing.Size(162, 20)
        Me.MebLBnr.TabIndex = 13
        '
        'txtBBic
        '
        Me.txtBBic.Location = New System.Drawing.Point(267, 247)
        Me.txtBBic.Name = "txtBBic"
        Me.txtBBic.Size = New System.Drawing.Size(75, 20)
        Me.txtBBic.TabIndex = 12
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(142, 221)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(162, 20)
        Me.txtEmail.TabIndex = 10
        '
        'txtFaxnr
        '
        Me.txtFaxnr.Location = New System.Drawing.Point(142, 195)
        Me.txtFaxnr.Name = "txtFaxnr"
        Me.txtFaxnr.Size = New System.Drawing.Size(162, 20)
        Me.txtFaxnr.TabIndex = 9
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
