Partial Class frm_LayoutOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LayoutOptions))
        Me.pnl_FormHeader = New System.Windows.Forms.Panel()
        Me.lbl_FormTitle = New System.Windows.Forms.Label()
        Me.pcb_Logo = New System.Windows.Forms.PictureBox()
        Me.cmd_Help = New System.Windows.Forms.Button()
        Me.cmd_Voorbeeld = New System.Windows.Forms.Button()
        Me.cmd_Einde = New System.Windows.Forms.Button()
        Me.lst_LayoutCodes = New System.Windows.Forms.ListBox()
        Me.lbl_Naam = New System.Windows.Forms.Label()
        Me.txt_Naam = New System.Windows.Forms.TextBox()
        Me.txt_Omschrijving = New System.Windows.Forms.TextBox()
        Me.lbl_Omschrijving = New System.Windows.Forms.Label()
        Me.txt_ExtraInfo = New System.Windows.Forms.TextBox()
        Me.lbl_ExtraInfo = New System.Windows.Forms.Label()
        Me.tbc_LayoutGegevens = New System.Windows.Forms.TabControl()
        Me.tbp_Algemeen = New System.Windows.Forms.TabPage()
        Me.chk_GeenKoppen = New System.Windows.Forms.CheckBox()
        Me.grp_Kader = New System.Windows.Forms.GroupBox()
        Me.cmd_KaderLijnKleur = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_KaderRight = New System.Windows.Forms.Label()
        Me.lgs_KaderRight = New SelnoDor.LogiSalNumberBox()
        Me.lgs_KaderBottom = New SelnoDor.LogiSalNumberBox()
        Me.chk_KaderPrinten = New System.Windows.Forms.CheckBox()
        Me.lgs_KaderTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_KaderLeft = New SelnoDor.LogiSalNumberBox()
        Me.lblKaderBottom = New System.Windows.Forms.Label()
        Me.lbl_KaderBovenkant = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grb_Logo = New System.Windows.Forms.GroupBox()
        Me.lgs_LogoBreed = New SelnoDor.LogiSalNumberBox()
        Me.lblLogoBreed = New System.Windows.Forms.Label()
        Me.txt_LogoBestandsNaam = New System.Windows.Forms.TextBox()
        Me.lgs_LogoTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_LogoLeft = New SelnoDor.LogiSalNumberBox()
        Me.lbl_LogoBestandNaam = New System.Windows.Forms.Label()
        Me.lbl_LogoTop = New System.Windows.Forms.Label()
        Me.lbl_LogoLeft = New System.Windows.Forms.Label()
        Me.lbl_LogoAfdrukken = New System.Windows.Forms.Label()
        Me.chk_LogoAfdrukken = New System.Windows.Forms.CheckBox()
        Me.tbp_Namen = New System.Windows.Forms.TabPage()
        Me.lbl_PaginaPos6 = New System.Windows.Forms.Label()
        Me.lbl_PaginaPos5 = New System.Windows.Forms.Label()
        Me.lbl_PaginaPos4 = New System.Windows.Forms.Label()
        Me.lbl_PaginaPos3 = New System.Windows.Forms.Label()
        Me.lbl_PaginaPos2 = New System.Windows.Forms.Label()
        Me.lbl_PaginaPos1 = New System.Windows.Forms.Label()
        Me.pnl_Pagina = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk_LogiSalPrint = New System.Windows.Forms.CheckBox()
        Me.chk_LicentieHouderPrint = New System.Windows.Forms.CheckBox()
        Me.lst_Weergave = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_Voorbeeld = New System.Windows.Forms.Label()
        Me.txt_LicentieVoorbeeld = New System.Windows.Forms.TextBox()
        Me.lbl_LicFontColor = New System.Windows.Forms.Label()
        Me.cmd_LicFontColor = New System.Windows.Forms.Button()
        Me.lbl_LicFontItalic = New System.Windows.Forms.Label()
        Me.lbl_LicFontBold = New System.Windows.Forms.Label()
        Me.chk_LicFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_LicFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_Aanpassen = New System.Windows.Forms.Button()
        Me.lbl_Grootte = New System.Windows.Forms.Label()
        Me.txt_LicFontSize = New System.Windows.Forms.TextBox()
        Me.lbl_LetterType = New System.Windows.Forms.Label()
        Me.txt_LicFontName = New System.Windows.Forms.TextBox()
        Me.lgs_PositieLogisal = New SelnoDor.LogiSalNumberBox()
        Me.lbl_PositieLogisal = New System.Windows.Forms.Label()
        Me.lgs_PositieLicentieHouder = New SelnoDor.LogiSalNumberBox()
        Me.lbl_PositieLicentieHouder = New System.Windows.Forms.Label()
        Me.tbp_WerkgeverWerknemer = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbl_LetterKleur = New System.Windows.Forms.Label()
        Me.lbl_Schuin = New System.Windows.Forms.Label()
        Me.lbl_Vet = New System.Windows.Forms.Label()
        Me.lbl_LetterGrootte2 = New System.Windows.Forms.Label()
        Me.lbl_Lettertype2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grp_Werknemer = New System.Windows.Forms.GroupBox()
        Me.cmd_WerknemerKaderLineColor = New System.Windows.Forms.Button()
        Me.cmd_WerknemerkaderBackColor = New System.Windows.Forms.Button()
        Me.lgs_WerknemerKaderPosBottom = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerknemerKaderPosRight = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerknemerKaderPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerknemerKaderPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.chk_WerknemerKader = New System.Windows.Forms.CheckBox()
        Me.cmd_WerknemerFontColor = New System.Windows.Forms.Button()
        Me.chk_WerknemerFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_WerknemerFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_WerknemerFont = New System.Windows.Forms.Button()
        Me.txt_WerknemerFontSize = New System.Windows.Forms.TextBox()
        Me.txt_WerknemerFontName = New System.Windows.Forms.TextBox()
        Me.lgs_WerknemerRegelAfstand = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerknemerPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerknemerPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.grp_Werkgever = New System.Windows.Forms.GroupBox()
        Me.cmd_WerkgeverKaderLineColor = New System.Windows.Forms.Button()
        Me.cmd_WerkgeverKaderBackColor = New System.Windows.Forms.Button()
        Me.lgs_WerkgeverKaderPosBottom = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerkgeverKaderPosRight = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerkgeverKaderPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerkgeverKaderPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.chk_WerkgeverKader = New System.Windows.Forms.CheckBox()
        Me.cmd_WerkgeverFontColor = New System.Windows.Forms.Button()
        Me.chk_WerkgeverFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_WerkgeverFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_WerkgeverFont = New System.Windows.Forms.Button()
        Me.txt_WerkgeverFontSize = New System.Windows.Forms.TextBox()
        Me.txt_WerkgeverFontName = New System.Windows.Forms.TextBox()
        Me.lgs_WerkgeverRegelafstand = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerkgeverPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_WerkgeverPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbp_BasisGegevens = New System.Windows.Forms.TabPage()
        Me.lbl_BasisKaderLineColor = New System.Windows.Forms.Label()
        Me.lbl_BasisKader = New System.Windows.Forms.Label()
        Me.lbl_BasisKaderBackColor = New System.Windows.Forms.Label()
        Me.lbl_BasisFontColor = New System.Windows.Forms.Label()
        Me.grp_BasisGegevens = New System.Windows.Forms.GroupBox()
        Me.cmd_BasisKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_BasisKader = New System.Windows.Forms.CheckBox()
        Me.cmd_BasisKaderBackColor = New System.Windows.Forms.Button()
        Me.cmd_BasisFontColor = New System.Windows.Forms.Button()
        Me.chk_BasisFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_BasisFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_BasisSetFont = New System.Windows.Forms.Button()
        Me.txt_BasisFontSize = New System.Windows.Forms.TextBox()
        Me.txt_BasisFontName = New System.Windows.Forms.TextBox()
        Me.lbl_BasisFontItalic = New System.Windows.Forms.Label()
        Me.lbl_BasisFontBold = New System.Windows.Forms.Label()
        Me.lbl_BasisFontSize = New System.Windows.Forms.Label()
        Me.lbl_BasisFontName = New System.Windows.Forms.Label()
        Me.grp_KopRegel = New System.Windows.Forms.GroupBox()
        Me.cmd_KopRegelKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_KopregelKader = New System.Windows.Forms.CheckBox()
        Me.cmd_KopRegelKaderBackColor = New System.Windows.Forms.Button()
        Me.cmd_KopRegelFontColor = New System.Windows.Forms.Button()
        Me.chk_KopRegelFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_KopRegelFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_KopRegelSetFont = New System.Windows.Forms.Button()
        Me.txt_KopRegelFontSize = New System.Windows.Forms.TextBox()
        Me.txt_KopRegelFontName = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lgs_BasisKolom2Breedte = New SelnoDor.LogiSalNumberBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lgs_BasisKolom1Breedte = New SelnoDor.LogiSalNumberBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lgs_BasisPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lbl_BasisPosTop = New System.Windows.Forms.Label()
        Me.lgs_BasisPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbp_Cumulatieven = New System.Windows.Forms.TabPage()
        Me.cmd_CumKopieren = New System.Windows.Forms.Button()
        Me.chk_CumEvenlangBasis = New System.Windows.Forms.CheckBox()
        Me.chk_CumDirectOnderBasis = New System.Windows.Forms.CheckBox()
        Me.lgs_CumKolom2Breedte = New SelnoDor.LogiSalNumberBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lgs_CumKolom1Breedte = New SelnoDor.LogiSalNumberBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmd_CumGegevensKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_CumGegevensKader = New System.Windows.Forms.CheckBox()
        Me.cmd_CumGegevensBackColor = New System.Windows.Forms.Button()
        Me.cmd_CumGegevensFontColor = New System.Windows.Forms.Button()
        Me.chk_CumGegevensFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_CumGegevensFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_CumGegevensSetFont = New System.Windows.Forms.Button()
        Me.txt_CumGegevensFontSize = New System.Windows.Forms.TextBox()
        Me.txt_CumGegevensFontName = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmd_CumKopregelKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_CumKopregelKader = New System.Windows.Forms.CheckBox()
        Me.cmd_CumKopregelBackColor = New System.Windows.Forms.Button()
        Me.cmd_CumKopregelFontColor = New System.Windows.Forms.Button()
        Me.chk_CumKopregelFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_CumKopregelFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_CumKopregelSetFont = New System.Windows.Forms.Button()
        Me.txt_CumKopregelFontSize = New System.Windows.Forms.TextBox()
        Me.txt_CumKopregelFontName = New System.Windows.Forms.TextBox()
        Me.tbp_BrutoNetto = New System.Windows.Forms.TabPage()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cmd_BrutoNettoKopieren = New System.Windows.Forms.Button()
        Me.lgs_BrutoNettoPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_BrutoNettoPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmd_BrutoNettoGegevensRightColumnColor = New System.Windows.Forms.Button()
        Me.cmd_BrutoNettoGegevensKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_BrutoNettoGegevensKader = New System.Windows.Forms.CheckBox()
        Me.cmd_BrutoNettoGegevensBackColor = New System.Windows.Forms.Button()
        Me.cmd_BrutoNettoGegevensFontColor = New System.Windows.Forms.Button()
        Me.chk_BrutoNettoGegevensFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_BrutoNettoGegevensFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_BrutoNettoGegevensSetFont = New System.Windows.Forms.Button()
        Me.txt_BrutoNettoGegevensFontSize = New System.Windows.Forms.TextBox()
        Me.txt_BrutoNettoGegevensFontName = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmd_BrutoNettoKopregelKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_BrutoNettoKopregelKader = New System.Windows.Forms.CheckBox()
        Me.cmd_BrutoNettoKopregelBackcolor = New System.Windows.Forms.Button()
        Me.cmd_BrutoNettoKopregelFontColor = New System.Windows.Forms.Button()
        Me.chk_BrutoNettoKopregelFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_BrutoNettoKopregelFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_BrutoNettoKopregelSetFont = New System.Windows.Forms.Button()
        Me.txt_BrutoNettoKopregelFontSize = New System.Windows.Forms.TextBox()
        Me.txt_BrutoNettoKopregelFontName = New System.Windows.Forms.TextBox()
        Me.tbp_Reserveringen = New System.Windows.Forms.TabPage()
        Me.cmd_ReserveringKopieer = New System.Windows.Forms.Button()
        Me.lgs_ReserveringPosTop = New SelnoDor.LogiSalNumberBox()
        Me.lgs_ReserveringPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmd_ReserveringGegevensKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_ReserveringGegevensKader = New System.Windows.Forms.CheckBox()
        Me.cmd_ReserveringGegevensBackcolor = New System.Windows.Forms.Button()
        Me.cmd_ReserveringGegevensFontColor = New System.Windows.Forms.Button()
        Me.chk_ReserveringGegevensFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_ReserveringGegevensFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_ReserveringGegevensSetFont = New System.Windows.Forms.Button()
        Me.txt_ReserveringGegevensFontSize = New System.Windows.Forms.TextBox()
        Me.txt_ReserveringGegevensFontName = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cmd_ReserveringKopregelKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_ReserveringKopregelKader = New System.Windows.Forms.CheckBox()
        Me.cmd_ReserveringKopregelBackcolor = New System.Windows.Forms.Button()
        Me.cmd_ReserveringKopregelFontColor = New System.Windows.Forms.Button()
        Me.chk_ReserveringKopregelFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_ReserveringKopregelFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_ReserveringKopregelSetFont = New System.Windows.Forms.Button()
        Me.txt_ReserveringKopregelFontSize = New System.Windows.Forms.TextBox()
        Me.txt_ReserveringKopregelFontName = New System.Windows.Forms.TextBox()
        Me.tbp_SnipperVakantie = New System.Windows.Forms.TabPage()
        Me.cmd_SnipVakKopieer = New System.Windows.Forms.Button()
        Me.chk_SnipVakOnderReserveringen = New System.Windows.Forms.CheckBox()
        Me.lgs_SnipVakPosTop = New SelnoDor.LogiSalNumberBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.lgs_SnipVakPosLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cmd_SnipVakGegevensKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_SnipVakGegevensKader = New System.Windows.Forms.CheckBox()
        Me.cmd_SnipVakGegevensBackColor = New System.Windows.Forms.Button()
        Me.cmd_SnipVakGegevensFontColor = New System.Windows.Forms.Button()
        Me.chk_SnipVakGegevensFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_SnipVakGegevensFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_SnipVakGegevensSetFont = New System.Windows.Forms.Button()
        Me.txt_SnipVakGegevensFontSize = New System.Windows.Forms.TextBox()
        Me.txt_SnipVakGegevensFontName = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cmd_SnipVakKopregelKaderLineColor = New System.Windows.Forms.Button()
        Me.chk_SnipVakKopregelKader = New System.Windows.Forms.CheckBox()
        Me.cmd_SnipVakKopregelBackColor = New System.Windows.Forms.Button()
        Me.cmd_SnipVakKopregelFontColor = New System.Windows.Forms.Button()
        Me.chk_SnipVakKopregelFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_SnipVakKopregelFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_SnipVakKopregelSetFont = New System.Windows.Forms.Button()
        Me.txt_SnipVakKopregelFontSize = New System.Windows.Forms.TextBox()
        Me.txt_SnipVakKopregelFontName = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grp_Boodschap = New System.Windows.Forms.GroupBox()
        Me.lbl_BoodschapLetterKleur = New System.Windows.Forms.Label()
        Me.cmd_BoodschapLetterKleur = New System.Windows.Forms.Button()
        Me.lgs_BoodschapPageTop = New SelnoDor.LogiSalNumberBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.lgs_BoodschapPageLeft = New SelnoDor.LogiSalNumberBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.chk_BoodschapFontItalic = New System.Windows.Forms.CheckBox()
        Me.chk_BoodschapFontBold = New System.Windows.Forms.CheckBox()
        Me.cmd_BoodschapSetFont = New System.Windows.Forms.Button()
        Me.txt_BoodschapFontSize = New System.Windows.Forms.TextBox()
        Me.txt_BoodschapFontName = New System.Windows.Forms.TextBox()
        Me.tlt_ToolTipTeksten = New System.Windows.Forms.ToolTip(Me.components)
        Me.clr_KiesKleur = New System.Windows.Forms.ColorDialog()
        Me.fnt_KiesLettertype = New System.Windows.Forms.FontDialog()
        Me.pnl_FormHeader.SuspendLayout()
        CType(Me.pcb_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbc_LayoutGegevens.SuspendLayout()
        Me.tbp_Algemeen.SuspendLayout()
        Me.grp_Kader.SuspendLayout()
        Me.grb_Logo.SuspendLayout()
        Me.tbp_Namen.SuspendLayout()
        Me.tbp_WerkgeverWerknemer.SuspendLayout()
        Me.grp_Werknemer.SuspendLayout()
        Me.grp_Werkgever.SuspendLayout()
        Me.tbp_BasisGegevens.SuspendLayout()
        Me.grp_BasisGegevens.SuspendLayout()
        Me.grp_KopRegel.SuspendLayout()
        Me.tbp_Cumulatieven.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tbp_BrutoNetto.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tbp_Reserveringen.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tbp_SnipperVakantie.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grp_Boodschap.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_FormHeader
        '
        Me.pnl_FormHeader.BackColor = System.Drawing.Color.White
        Me.pnl_FormHeader.Controls.Add(Me.lbl_FormTitle)
        Me.pnl_FormHeader.Controls.Add(Me.pcb_Logo)
        Me.pnl_FormHeader.Location = New System.Drawing.Point(2, 2)
        Me.pnl_FormHeader.Name = "pnl_FormHeader"
        Me.pnl_FormHeader.Size = New System.Drawing.Size(726, 100)
        Me.pnl_FormHeader.TabIndex = 26
        '
        'lbl_FormTitle
        '
        Me.lbl_FormTitle.AutoSize = True
        Me.lbl_FormTitle.Location = New System.Drawing.Point(19, 12)
        Me.lbl_FormTitle.Name = "lbl_FormTitle"
        Me.lbl_FormTitle.Size = New System.Drawing.Size(520, 78)
        Me.lbl_FormTitle.TabIndex = 25
        Me.lbl_FormTitle.Text = resources.GetString("lbl_FormTitle.Text")
        '
        'pcb_Logo
        '
        Me.pcb_Logo.Image = My.Resources.Resources.LogoBoven
        Me.pcb_Logo.Location = New System.Drawing.Point(602, 12)
        Me.pcb_Logo.Name = "pcb_Logo"
        Me.pcb_Logo.Size = New System.Drawing.Size(94, 44)
        Me.pcb_Logo.TabIndex = 24
        Me.pcb_Logo.TabStop = False
        '
        'cmd_Help
        '
        Me.cmd_Help.Location = New System.Drawing.Point(604, 189)
        Me.cmd_Help.Name = "cmd_Help"
        Me.cmd_Help.Size = New System.Drawing.Size(95, 25)
        Me.cmd_Help.TabIndex = 33
        Me.cmd_Help.Text = "&Help"
        Me.cmd_Help.UseVisualStyleBackColor = True
        '
        'cmd_Voorbeeld
        '
        Me.cmd_Voorbeeld.Location = New System.Drawing.Point(604, 158)
        Me.cmd_Voorbeeld.Name = "cmd_Voorbeeld"
        Me.cmd_Voorbeeld.Size = New System.Drawing.Size(95, 25)
        Me.cmd_Voorbeeld.TabIndex = 32
        Me.cmd_Voorbeeld.Text = "&Voorbeeld"
        Me.cmd_Voorbeeld.UseVisualStyleBackColor = True
        '
        'cmd_Einde
        '
        Me.cmd_Einde.Location = New System.Drawing.Point(604, 127)
        Me.cmd_Einde.Name = "cmd_Einde"
        Me.cmd_Einde.Size = New System.Drawing.Size(95, 25)
        Me.cmd_Einde.TabIndex = 31
        Me.cmd_Einde.Text = "&Einde"
        Me.cmd_Einde.UseVisualStyleBackColor = True
        '
        'lst_LayoutCodes
        '
        Me.lst_LayoutCodes.FormattingEnabled = True
        Me.lst_LayoutCodes.Location = New System.Drawing.Point(25, 127)
        Me.lst_LayoutCodes.Name = "lst_LayoutCodes"
        Me.lst_LayoutCodes.Size = New System.Drawing.Size(53, 407)
        Me.lst_LayoutCodes.TabIndex = 34
        '
        'lbl_Naam
        '
        Me.lbl_Naam.AutoSize = True
        Me.lbl_Naam.Location = New System.Drawing.Point(110, 130)
        Me.lbl_Naam.Name = "lbl_Naam"
        Me.lbl_Naam.Size = New System.Drawing.Size(35, 13)
        Me.lbl_Naam.TabIndex = 35
        Me.lbl_Naam.Text = "Naam"
        '
        'txt_Naam
        '
        Me.txt_Naam.Location = New System.Drawing.Point(186, 127)
        Me.txt_Naam.Name = "txt_Naam"
        Me.txt_Naam.Size = New System.Drawing.Size(236, 20)
        Me.txt_Naam.TabIndex = 0
        '
        'txt_Omschrijving
        '
        Me.txt_Omschrijving.Location = New System.Drawing.Point(186, 153)
        Me.txt_Omschrijving.Name = "txt_Omschrijving"
        Me.txt_Omschrijving.Size = New System.Drawing.Size(336, 20)
        Me.txt_Omschrijving.TabIndex = 1
        '
        'lbl_Omschrijving
        '
        Me.lbl_Omschrijving.AutoSize = True
        Me.lbl_Omschrijving.Location = New System.Drawing.Point(110, 156)
        Me.lbl_Omschrijving.Name = "lbl_Omschrijving"
        Me.lbl_Omschrijving.Size = New System.Drawing.Size(67, 13)
        Me.lbl_Omschrijving.TabIndex = 37
        Me.lbl_Omschrijving.Text = "Omschrijving"
        '
        'txt_ExtraInfo
        '
        Me.txt_ExtraInfo.Location = New System.Drawing.Point(186, 179)
        Me.txt_ExtraInfo.Name = "txt_ExtraInfo"
        Me.txt_ExtraInfo.Size = New System.Drawing.Size(336, 20)
        Me.txt_ExtraInfo.TabIndex = 2
        '
        'lbl_ExtraInfo
        '
        Me.lbl_ExtraInfo.AutoSize = True
        Me.lbl_ExtraInfo.Location = New System.Drawing.Point(110, 182)
        Me.lbl_ExtraInfo.Name = "lbl_ExtraInfo"
        Me.lbl_ExtraInfo.Size = New System.Drawing.Size(51, 13)
        Me.lbl_ExtraInfo.TabIndex = 39
        Me.lbl_ExtraInfo.Text = "Extra info"
        '
        'tbc_LayoutGegevens
        '
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_Algemeen)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_Namen)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_WerkgeverWerknemer)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_BasisGegevens)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_Cumulatieven)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_BrutoNetto)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_Reserveringen)
        Me.tbc_LayoutGegevens.Controls.Add(Me.tbp_SnipperVakantie)
        Me.tbc_LayoutGegevens.Controls.Add(Me.TabPage4)
        Me.tbc_LayoutGegevens.Location = New System.Drawing.Point(113, 223)
        Me.tbc_LayoutGegevens.Name = "tbc_LayoutGegevens"
        Me.tbc_LayoutGegevens.SelectedIndex = 0
        Me.tbc_LayoutGegevens.Size = New System.Drawing.Size(590, 410)
        Me.tbc_LayoutGegevens.TabIndex = 41
        '
        'tbp_Algemeen
        '
        Me.tbp_Algemeen.Controls.Add(Me.chk_GeenKoppen)
        Me.tbp_Algemeen.Controls.Add(Me.grp_Kader)
        Me.tbp_Algemeen.Controls.Add(Me.grb_Logo)
        Me.tbp_Algemeen.Location = New System.Drawing.Point(4, 22)
        Me.tbp_Algemeen.Name = "tbp_Algemeen"
        Me.tbp_Algemeen.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_Algemeen.Size = New System.Drawing.Size(582, 384)
        Me.tbp_Algemeen.TabIndex = 0
        Me.tbp_Algemeen.Text = "Algemeen"
        Me.tbp_Algemeen.UseVisualStyleBackColor = True
        '
        'chk_GeenKoppen
        '
        Me.chk_GeenKoppen.AutoSize = True
        Me.chk_GeenKoppen.Location = New System.Drawing.Point(323, 42)
        Me.chk_GeenKoppen.Name = "chk_GeenKoppen"
        Me.chk_GeenKoppen.Size = New System.Drawing.Size(165, 17)
        Me.chk_GeenKoppen.TabIndex = 9
        Me.chk_GeenKoppen.Text = "Geen kopjes ivm voorbedrukt"
        Me.chk_GeenKoppen.UseVisualStyleBackColor = True
        '
        'grp_Kader
        '
        Me.grp_Kader.Controls.Add(Me.cmd_KaderLijnKleur)
        Me.grp_Kader.Controls.Add(Me.Label1)
        Me.grp_Kader.Controls.Add(Me.lbl_KaderRight)
        Me.grp_Kader.Controls.Add(Me.lgs_KaderRight)
        Me.grp_Kader.Controls.Add(Me.lgs_KaderBottom)
        Me.grp_Kader.Controls.Add(Me.chk_KaderPrinten)
        Me.grp_Kader.Controls.Add(Me.lgs_KaderTop)
        Me.grp_Kader.Controls.Add(Me.lgs_KaderLeft)
        Me.grp_Kader.Controls.Add(Me.lblKaderBottom)
        Me.grp_Kader.Controls.Add(Me.lbl_KaderBovenkant)
        Me.grp_Kader.Controls.Add(Me.Label5)
        Me.grp_Kader.Controls.Add(Me.Label6)
        Me.grp_Kader.Location = New System.Drawing.Point(15, 191)
        Me.grp_Kader.Name = "grp_Kader"
        Me.grp_Kader.Size = New System.Drawing.Size(290, 173)
        Me.grp_Kader.TabIndex = 8
        Me.grp_Kader.TabStop = False
        Me.grp_Kader.Text = "Kader"
        '
        'cmd_KaderLijnKleur
        '
        Me.cmd_KaderLijnKleur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_KaderLijnKleur.Location = New System.Drawing.Point(189, 140)
        Me.cmd_KaderLijnKleur.Name = "cmd_KaderLijnKleur"
        Me.cmd_KaderLijnKleur.Size = New System.Drawing.Size(42, 18)
        Me.cmd_KaderLijnKleur.TabIndex = 13
        Me.cmd_KaderLijnKleur.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 140)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Kleur van de kaderlijn"
        '
        'lbl_KaderRight
        '
        Me.lbl_KaderRight.AutoSize = True
        Me.lbl_KaderRight.Location = New System.Drawing.Point(14, 73)
        Me.lbl_KaderRight.Name = "lbl_KaderRight"
        Me.lbl_KaderRight.Size = New System.Drawing.Size(130, 13)
        Me.lbl_KaderRight.TabIndex = 11
        Me.lbl_KaderRight.Text = "Afstand rechterkant in mm"
        '
        'lgs_KaderRight
        '
        Me.lgs_KaderRight.AantalDecimalen = CType(0, Short)
        Me.lgs_KaderRight.AllowMinSign = False
        Me.lgs_KaderRight.AutoFill = False
        Me.lgs_KaderRight.Currency = False
        Me.lgs_KaderRight.Location = New System.Drawing.Point(189, 70)
        Me.lgs_KaderRight.MaxLength = 3
        Me.lgs_KaderRight.Name = "lgs_KaderRight"
        Me.lgs_KaderRight.Percentage = False
        Me.lgs_KaderRight.SelectAllOnFocus = True
        Me.lgs_KaderRight.Size = New System.Drawing.Size(43, 20)
        Me.lgs_KaderRight.TabIndex = 2
        Me.lgs_KaderRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_KaderRight.VerplichtNegatief = False
        '
        'lgs_KaderBottom
        '
        Me.lgs_KaderBottom.AantalDecimalen = CType(0, Short)
        Me.lgs_KaderBottom.AllowMinSign = False
        Me.lgs_KaderBottom.AutoFill = False
        Me.lgs_KaderBottom.Currency = False
        Me.lgs_KaderBottom.Location = New System.Drawing.Point(189, 116)
        Me.lgs_KaderBottom.MaxLength = 3
        Me.lgs_KaderBottom.Name = "lgs_KaderBottom"
        Me.lgs_KaderBottom.Percentage = False
        Me.lgs_KaderBottom.SelectAllOnFocus = True
        Me.lgs_KaderBottom.Size = New System.Drawing.Size(43, 20)
        Me.lgs_KaderBottom.TabIndex = 4
        Me.lgs_KaderBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_KaderBottom.VerplichtNegatief = False
        '
        'chk_KaderPrinten
        '
        Me.chk_KaderPrinten.AutoSize = True
        Me.chk_KaderPrinten.Location = New System.Drawing.Point(217, 28)
        Me.chk_KaderPrinten.Name = "chk_KaderPrinten"
        Me.chk_KaderPrinten.Size = New System.Drawing.Size(15, 14)
        Me.chk_KaderPrinten.TabIndex = 0
        Me.chk_KaderPrinten.UseVisualStyleBackColor = True
        '
        'lgs_KaderTop
        '
        Me.lgs_KaderTop.AantalDecimalen = CType(0, Short)
        Me.lgs_KaderTop.AllowMinSign = False
        Me.lgs_KaderTop.AutoFill = False
        Me.lgs_KaderTop.Currency = False
        Me.lgs_KaderTop.Location = New System.Drawing.Point(189, 93)
        Me.lgs_KaderTop.MaxLength = 3
        Me.lgs_KaderTop.Name = "lgs_KaderTop"
        Me.lgs_KaderTop.Percentage = False
        Me.lgs_KaderTop.SelectAllOnFocus = True
        Me.lgs_KaderTop.Size = New System.Drawing.Size(43, 20)
        Me.lgs_KaderTop.TabIndex = 3
        Me.lgs_KaderTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_KaderTop.VerplichtNegatief = False
        '
        'lgs_KaderLeft
        '
        Me.lgs_KaderLeft.AantalDecimalen = CType(0, Short)
        Me.lgs_KaderLeft.AllowMinSign = False
        Me.lgs_KaderLeft.AutoFill = False
        Me.lgs_KaderLeft.Currency = False
        Me.lgs_KaderLeft.Location = New System.Drawing.Point(189, 47)
        Me.lgs_KaderLeft.MaxLength = 3
        Me.lgs_KaderLeft.Name = "lgs_KaderLeft"
        Me.lgs_KaderLeft.Percentage = False
        Me.lgs_KaderLeft.SelectAllOnFocus = True
        Me.lgs_KaderLeft.Size = New System.Drawing.Size(43, 20)
        Me.lgs_KaderLeft.TabIndex = 1
        Me.lgs_KaderLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_KaderLeft.VerplichtNegatief = False
        '
        'lblKaderBottom
        '
        Me.lblKaderBottom.AutoSize = True
        Me.lblKaderBottom.Location = New System.Drawing.Point(14, 119)
        Me.lblKaderBottom.Name = "lblKaderBottom"
        Me.lblKaderBottom.Size = New System.Drawing.Size(124, 13)
        Me.lblKaderBottom.TabIndex = 4
        Me.lblKaderBottom.Text = "Afstand onderkant in mm"
        '
        'lbl_KaderBovenkant
        '
        Me.lbl_KaderBovenkant.AutoSize = True
        Me.lbl_KaderBovenkant.Location = New System.Drawing.Point(14, 96)
        Me.lbl_KaderBovenkant.Name = "lbl_KaderBovenkant"
        Me.lbl_KaderBovenkant.Size = New System.Drawing.Size(127, 13)
        Me.lbl_KaderBovenkant.TabIndex = 3
        Me.lbl_KaderBovenkant.Text = "Afstand bovenkant in mm"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Afstand linkerkant in mm"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(158, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Kader toepassen in deze lay-out"
        '
        'grb_Logo
        '
        Me.grb_Logo.Controls.Add(Me.lgs_LogoBreed)
        Me.grb_Logo.Controls.Add(Me.lblLogoBreed)
        Me.grb_Logo.Controls.Add(Me.txt_LogoBestandsNaam)
        Me.grb_Logo.Controls.Add(Me.lgs_LogoTop)
        Me.grb_Logo.Controls.Add(Me.lgs_LogoLeft)
        Me.grb_Logo.Controls.Add(Me.lbl_LogoBestandNaam)
        Me.grb_Logo.Controls.Add(Me.lbl_LogoTop)
        Me.grb_Logo.Controls.Add(Me.lbl_LogoLeft)
        Me.grb_Logo.Controls.Add(Me.lbl_LogoAfdrukken)
        Me.grb_Logo.Controls.Add(Me.chk_LogoAfdrukken)
        Me.grb_Logo.Location = New System.Drawing.Point(15, 15)
        Me.grb_Logo.Name = "grb_Logo"
        Me.grb_Logo.Size = New System.Drawing.Size(290, 158)
        Me.grb_Logo.TabIndex = 0
        Me.grb_Logo.TabStop = False
        Me.grb_Logo.Text = "Logo"
        '
        'lgs_LogoBreed
        '
        Me.lgs_LogoBreed.AantalDecimalen = CType(0, Short)
        Me.lgs_LogoBreed.AllowMinSign = False
        Me.lgs_LogoBreed.AutoFill = False
        Me.lgs_LogoBreed.Currency = False
        Me.lgs_LogoBreed.Location = New System.Drawing.Point(217, 93)
        Me.lgs_LogoBreed.MaxLength = 3
        Me.lgs_LogoBreed.Name = "lgs_LogoBreed"
        Me.lgs_LogoBreed.Percentage = False
        Me.lgs_LogoBreed.SelectAllOnFocus = True
        Me.lgs_LogoBreed.Size = New System.Drawing.Size(43, 20)
        Me.lgs_LogoBreed.TabIndex = 6
        Me.lgs_LogoBreed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_LogoBreed.VerplichtNegatief = False
        '
        'lblLogoBreed
        '
        Me.lblLogoBreed.AutoSize = True
        Me.lblLogoBreed.Location = New System.Drawing.Point(14, 95)
        Me.lblLogoBreed.Name = "lblLogoBreed"
        Me.lblLogoBreed.Size = New System.Drawing.Size(74, 13)
        Me.lblLogoBreed.TabIndex = 5
        Me.lblLogoBreed.Text = "Breedte in mm"
        '
        'txt_LogoBestandsNaam
        '
        Me.txt_LogoBestandsNaam.Location = New System.Drawing.Point(146, 121)
        Me.txt_LogoBestandsNaam.Name = "txt_LogoBestandsNaam"
        Me.txt_LogoBestandsNaam.Size = New System.Drawing.Size(114, 20)
        Me.txt_LogoBestandsNaam.TabIndex = 3
        '
        'lgs_LogoTop
        '
        Me.lgs_LogoTop.AantalDecimalen = CType(0, Short)
        Me.lgs_LogoTop.AllowMinSign = False
        Me.lgs_LogoTop.AutoFill = False
        Me.lgs_LogoTop.Currency = False
        Me.lgs_LogoTop.Location = New System.Drawing.Point(217, 70)
        Me.lgs_LogoTop.MaxLength = 3
        Me.lgs_LogoTop.Name = "lgs_LogoTop"
        Me.lgs_LogoTop.Percentage = False
        Me.lgs_LogoTop.SelectAllOnFocus = True
        Me.lgs_LogoTop.Size = New System.Drawing.Size(43, 20)
        Me.lgs_LogoTop.TabIndex = 2
        Me.lgs_LogoTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_LogoTop.VerplichtNegatief = False
        '
        'lgs_LogoLeft
        '
        Me.lgs_LogoLeft.AantalDecimalen = CType(0, Short)
        Me.lgs_LogoLeft.AllowMinSign = False
        Me.lgs_LogoLeft.AutoFill = False
        Me.lgs_LogoLeft.Currency = False
        Me.lgs_LogoLeft.Location = New System.Drawing.Point(217, 47)
        Me.lgs_LogoLeft.MaxLength = 3
        Me.lgs_LogoLeft.Name = "lgs_LogoLeft"
        Me.lgs_LogoLeft.Percentage = False
        Me.lgs_LogoLeft.SelectAllOnFocus = True
        Me.lgs_LogoLeft.Size = New System.Drawing.Size(43, 20)
        Me.lgs_LogoLeft.TabIndex = 1
        Me.lgs_LogoLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lgs_LogoLeft.VerplichtNegatief = False
        '
        'lbl_LogoBestandNaam
        '
        Me.lbl_LogoBestandNaam.AutoSize = True
        Me.lbl_LogoBestandNaam.Location = New System.Drawing.Point(14, 124)
        Me.lbl_LogoBestandNaam.Name = "lbl_LogoBestandNaam"
        Me.lbl_LogoBestandNaam.Size = New System.Drawing.Size(77, 13)
        Me.lbl_LogoBestandNaam.TabIndex = 4
        Me.lbl_LogoBestandNaam.Text = "Bestandsnaam"
        '
        'lbl_LogoTop
        '
        Me.lbl_LogoTop.AutoSize = True
        Me.lbl_LogoTop.Location = New System.Drawing.Point(14, 73)
        Me.lbl_LogoTop.Name = "lbl_LogoTop"
        Me.lbl_LogoTop.Size = New System.Drawing.Size(127, 13)
        Me.lbl_LogoTop.TabIndex = 3
        Me.lbl_LogoTop.Text = "Afstand bovenkant in mm"
        '
        'lbl_LogoLeft
        '
        Me.lbl_LogoLeft.AutoSize = True
        Me.lbl_LogoLeft.Location = New System.Drawing.Point(14, 50)
        Me.lbl_LogoLeft.Name = "lbl_LogoLeft"
        Me.lbl_LogoLeft.Size = New System.Drawing.Size(122, 13)
        Me.lbl_LogoLeft.TabIndex = 2
        Me.lbl_LogoLeft.Text = "Afstand linkerkant in mm"
        '
        'lbl_LogoAfdrukken
        '
        Me.lbl_LogoAfdrukken.AutoSize = True
        Me.lbl_LogoAfdrukken.Location = New System.Drawing.Point(14, 28)
        Me.lbl_LogoAfdrukken.Name = "lbl_LogoAfdrukken"
        Me.lbl_LogoAfdrukken.Size = New System.Drawing.Size(82, 13)
        Me.lbl_LogoAfdrukken.TabIndex = 1
        Me.lbl_LogoAfdrukken.Text = "Logo afdrukken"
        '
        'chk_LogoAfdrukken
        '
        Me.chk_LogoAfdrukken.AutoSize = True
        Me.chk_LogoAfdrukken.Location = New System.Drawing.Point(245, 28)
        Me.chk_LogoAfdrukken.Name = "chk_LogoAfdrukken"
        Me.chk_LogoAfdrukken.Size = New System.Drawing.Size(15, 14)
        Me.chk_LogoAfdrukken.TabIndex = 0
        Me.chk_LogoAfdrukken.UseVisualStyleBackColor = True
        '
        'tbp_Namen
        '
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos6)
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos5)
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos4)
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos3)
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos2)
        Me.tbp_Namen.Controls.Add(Me.lbl_PaginaPos1)
        Me.tbp_Namen.Controls.Add(Me.pnl_Pagina)
        Me.tbp_Namen.Controls.Add(Me.Label3)
        Me.tbp_Namen.Controls.Add(Me.chk_LogiSalPrint)
        Me.tbp_Namen.Controls.Add(Me.chk_LicentieHouderPrint)
        Me.tbp_Namen.Controls.Add(Me.lst_Weergave)
        Me.tbp_Namen.Controls.Add(Me.Label2)
        Me.tbp_Namen.Controls.Add(Me.lbl_Voorbeeld)
        Me.tbp_Namen.Controls.Add(Me.txt_LicentieVoorbeeld)
        Me.tbp_Namen.Controls.Add(Me.lbl_LicFontColor)
        Me.tbp_Namen.Controls.Add(Me.cmd_LicFontColor)
        Me.tbp_Namen.Controls.Add(Me.lbl_LicFontItalic)
        Me.tbp_Namen.Controls.Add(Me.lbl_LicFontBold)
        Me.tbp_Namen.Controls.Add(Me.chk_LicFontItalic)
        Me.tbp_Namen.Controls.Add(Me.chk_LicFontBold)
        Me.tbp_Namen.Controls.Add(Me.cmd_Aanpassen)
        Me.tbp_Namen.Controls.Add(Me.lbl_Grootte)
        Me.tbp_Namen.Controls.Add(Me.txt_LicFontSize)
        Me.tbp_Namen.Controls.Add(Me.lbl_LetterType)
        Me.tbp_Namen.Controls.Add(Me.txt_LicFontName)
        Me.tbp_Namen.Controls.Add(Me.lgs_PositieLogisal)
        Me.tbp_Namen.Controls.Add(Me.lbl_PositieLogisal)
        Me.tbp_Namen.Controls.Add(Me.lgs_PositieLicentieHouder)
        Me.tbp_Namen.Controls.Add(Me.lbl_PositieLicentieHouder)
        Me.tbp_Namen.Location = New System.Drawing.Point(4, 22)
        Me.tbp_Namen.Name = "tbp_Namen"
        Me.tbp_Namen.Padding = New System.Windows.Forms.Padding(3)
        Me.tbp_Namen.Size = New System.Drawing.Size(582, 384)
        Me.tbp_Namen.TabIndex = 1
        Me.tbp_Namen.Text = "Namen"
        Me.tbp_Namen.UseVisualStyleBackColor = True
        '
        'lbl_PaginaPos6
        '
        Me.lbl_PaginaPos6.AutoSize = True
        Me.lbl_PaginaPos6.Location = New System.Drawing.Point(516, 155)
        Me.lbl_PaginaPos6.Name = "lbl_PaginaPos6"
        Me.lbl_PaginaPos6.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos6.TabIndex = 29
        Me.lbl_PaginaPos6.Text = "6"
        '
        'lbl_PaginaPos5
        '
        Me.lbl_PaginaPos5.AutoSize = True
        Me.lbl_PaginaPos5.Location = New System.Drawing.Point(481, 155)
        Me.lbl_PaginaPos5.Name = "lbl_PaginaPos5"
        Me.lbl_PaginaPos5.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos5.TabIndex = 28
        Me.lbl_PaginaPos5.Text = "5"
        '
        'lbl_PaginaPos4
        '
        Me.lbl_PaginaPos4.AutoSize = True
        Me.lbl_PaginaPos4.Location = New System.Drawing.Point(447, 155)
        Me.lbl_PaginaPos4.Name = "lbl_PaginaPos4"
        Me.lbl_PaginaPos4.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos4.TabIndex = 27
        Me.lbl_PaginaPos4.Text = "4"
        '
        'lbl_PaginaPos3
        '
        Me.lbl_PaginaPos3.AutoSize = True
        Me.lbl_PaginaPos3.Location = New System.Drawing.Point(518, 39)
        Me.lbl_PaginaPos3.Name = "lbl_PaginaPos3"
        Me.lbl_PaginaPos3.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos3.TabIndex = 26
        Me.lbl_PaginaPos3.Text = "3"
        '
        'lbl_PaginaPos2
        '
        Me.lbl_PaginaPos2.AutoSize = True
        Me.lbl_PaginaPos2.Location = New System.Drawing.Point(483, 39)
        Me.lbl_PaginaPos2.Name = "lbl_PaginaPos2"
        Me.lbl_PaginaPos2.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos2.TabIndex = 25
        Me.lbl_PaginaPos2.Text = "2"
        '
        'lbl_PaginaPos1
        '
        Me.lbl_PaginaPos1.AutoSize = True
        Me.lbl_PaginaPos1.Location = New System.Drawing.Point(449, 39)
        Me.lbl_PaginaPos1.Name = "lbl_PaginaPos1"
        Me.lbl_PaginaPos1.Size = New System.Drawing.Size(13, 13)
        Me.lbl_PaginaPos1.TabIndex = 24
        Me.lbl_PaginaPos1.Text = "1"
        '
        'pnl_Pagina
        '
        Me.pnl_Pagina.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_Pagina.Location = New System.Drawing.Point(456, 57)
        Me.pnl_Pagina.Name = "pnl_Pagina"
        Me.pnl_Pagina.Size = New System.Drawing.Size(66, 93)
        Me.pnl_Pagina.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(471, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Positie"
        '
        'chk_LogiSalPrint
        '
        Me.chk_LogiSalPrint.AutoSize = True
        Me.chk_LogiSalPrint.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_LogiSalPrint.Location = New System.Drawing.Point(271, 38)
        Me.chk_LogiSalPrint.Name = "chk_LogiSalPrint"
        Me.chk_LogiSalPrint.Size = New System.Drawing.Size(75, 17)
        Me.chk_LogiSalPrint.TabIndex = 21
        Me.chk_LogiSalPrint.Text = "Afdrukken"
        Me.chk_LogiSalPrint.UseVisualStyleBackColor = True
        Me.chk_LogiSalPrint.Visible = False
        '
        'chk_LicentieHouderPrint
        '
        Me.chk_LicentieHouderPrint.AutoSize = True
        Me.chk_LicentieHouderPrint.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_LicentieHouderPrint.Location = New System.Drawing.Point(271, 14)
        Me.chk_LicentieHouderPrint.Name = "chk_LicentieHouderPrint"
        Me.chk_LicentieHouderPrint.Size = New System.Drawing.Size(75, 17)
        Me.chk_LicentieHouderPrint.TabIndex = 20
        Me.chk_LicentieHouderPrint.Text = "Afdrukken"
        Me.chk_LicentieHouderPrint.UseVisualStyleBackColor = True
        Me.chk_LicentieHouderPrint.Visible = False
        '
        'lst_Weergave
        '
        Me.lst_Weergave.FormattingEnabled = True
        Me.lst_Weergave.Items.AddRange(New Object() {"Vries A.B. de", "A.B. de Vries", "Dhr Vries A.B. de", "Dhr A.B. de Vries", "DHR VRIES A.B. DE"})
        Me.lst_Weergave.Location = New System.Drawing.Point(216, 86)
        Me.lst_Weergave.Name = "lst_Weergave"
        Me.lst_Weergave.Size = New System.Drawing.Size(174, 82)
        Me.lst_Weergave.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Weergave naam werknemer op slip"
        '
        'lbl_Voorbeeld
        '
        Me.lbl_Voorbeeld.AutoSize = True
        Me.lbl_Voorbeeld.Location = New System.Drawing.Point(15, 312)
        Me.lbl_Voorbeeld.Name = "lbl_Voorbeeld"
        Me.lbl_Voorbeeld.Size = New System.Drawing.Size(55, 13)
        Me.lbl_Voorbeeld.TabIndex = 17
        Me.lbl_Voorbeeld.Text = "Voorbeeld"
        Me.lbl_Voorbeeld.Visible = False
        '
        'txt_LicentieVoorbeeld
        '
        Me.txt_LicentieVoorbeeld.Location = New System.Drawing.Point(216, 309)
        Me.txt_LicentieVoorbeeld.Name = "txt_LicentieVoorbeeld"
        Me.txt_LicentieVoorbeeld.Size = New System.Drawing.Size(282, 20)
        Me.txt_LicentieVoorbeeld.TabIndex = 16
        Me.txt_LicentieVoorbeeld.Visible = False
        '
        'lbl_LicFontColor
        '
        Me.lbl_LicFontColor.AutoSize = True
        Me.lbl_LicFontColor.Location = New System.Drawing.Point(15, 288)
        Me.lbl_LicFontColor.Name = "lbl_LicFontColor"
        Me.lbl_LicFontColor.Size = New System.Drawing.Size(31, 13)
        Me.lbl_LicFontColor.TabIndex = 15
        Me.lbl_LicFontColor.Text = "Kleur"
        Me.lbl_LicFontColor.Visible = False
        '
        'cmd_LicFontColor
        '
        Me.cmd_LicFontColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_LicFontColor.Location = New System.Drawing.Point(216, 285)
        Me.cmd_LicFontColor.Name = "cmd_LicFontColor"
        Me.cmd_LicFontColor.Size = New System.Drawing.Size(42, 18)
        Me.cmd_LicFontColor.TabIndex = 14
        Me.cmd_LicFontColor.UseVisualStyleBackColor = True
        Me.cmd_LicFontColor.Visible = False
        '
        'lbl_LicFontItalic
        '
        Me.lbl_LicFontItalic.AutoSize = True
        Me.lbl_LicFontItalic.Location = New System.Drawing.Point(15, 265)
        Me.lbl_LicFontItalic.Name = "lbl_LicFontItalic"
        Me.lbl_LicFontItalic.Size = New System.Drawing.Size(40, 13)
        Me.lbl_LicFontItalic.TabIndex = 12
        Me.lbl_LicFontItalic.Text = "Schuin"
        Me.lbl_LicFontItalic.Visible = False
        '
        'lbl_LicFontBold
        '
        Me.lbl_LicFontBold.AutoSize = True
        Me.lbl_LicFontBold.Location = New System.Drawing.Point(15, 245)
        Me.lbl_LicFontBold.Name = "lbl_LicFontBold"
        Me.lbl_LicFontBold.Size = New System.Drawing.Size(23, 13)
        Me.lbl_LicFontBold.TabIndex = 11
        Me.lbl_LicFontBold.Text = "Vet"
        Me.lbl_LicFontBold.Visible = False
        '
        'chk_LicFontItalic
        '
        Me.chk_LicFontItalic.AutoSize = True
        Me.chk_LicFontItalic.Enabled = False
        Me.chk_LicFontItalic.Location = New System.Drawing.Point(216, 265)
        Me.chk_LicFontItalic.Name = "chk_LicFontItalic"
        Me.chk_LicFontItalic.Size = New System.Drawing.Size(15, 14)
        Me.chk_LicFontItalic.TabIndex = 10
        Me.chk_LicFontItalic.UseVisualStyleBackColor = True
        Me.chk_LicFontItalic.Visible = False
        '
        'chk_LicFontBold
        '
        Me.chk_LicFontBold.AutoSize = True
        Me.chk_LicFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.chk_LicFontBold.Enabled = False
        Me.chk_LicFontBold.Location = New System.Drawing.Point(216, 245)
        Me.chk_LicFontBold.Name = "chk_LicFontBold"
        Me.chk_LicFontBold.Size = New System.Drawing.Size(15, 14)
        Me.chk_LicFontBold.TabIndex = 9
        Me.chk_LicFontBold.UseVisualStyleBackColor = False
        Me.chk_LicFontBold.Visible = False
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
