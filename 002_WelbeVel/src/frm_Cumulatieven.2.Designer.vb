Partial Class frm_Cumulatieven
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbc_Cumulatieven As System.Windows.Forms.TabControl
    Friend WithEvents tbp_Diversen As System.Windows.Forms.TabPage
    Friend WithEvents tbp_Grondslagen As System.Windows.Forms.TabPage
    Friend WithEvents tbp_Pensioen As System.Windows.Forms.TabPage
    Friend WithEvents tbp_WerkNemerVerzekeringen As System.Windows.Forms.TabPage
    Friend WithEvents tbp_SocialeFondsen As System.Windows.Forms.TabPage
    Friend WithEvents cmd_Einde As System.Windows.Forms.Button

    Friend WithEvents lbl_GewerkteUren As System.Windows.Forms.Label
    Friend WithEvents lbl_LoonDagen As System.Windows.Forms.Label
    Friend WithEvents lbl_LoonHeffing As System.Windows.Forms.Label
    Friend WithEvents lbl_ArbeidsKorting As System.Windows.Forms.Label
    Friend WithEvents lbl_OpgenomenJarenLevenVerlofKorting As System.Windows.Forms.Label
    Friend WithEvents lbl_AantalJarenLevensLoopKorting As System.Windows.Forms.Label

    Friend WithEvents grb_Grondslagen As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_GrondslagBijzonder As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagGewoon As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagNetto As System.Windows.Forms.Label
    Friend WithEvents lbl_Grondslag9B As System.Windows.Forms.Label
    Friend WithEvents lbl_Grondslag8A As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagSvwLoon As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagZvwLoon As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagLoonvdLoonheffing As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagWaoGat As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagVut As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagPensioen As System.Windows.Forms.Label
    Friend WithEvents lbl_GrondslagLoon As System.Windows.Forms.Label

    Friend WithEvents grb_Pensioen As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_PensioenWerknemer As System.Windows.Forms.Label
    Friend WithEvents lbl_PensioenWerkgever As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen10 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen9 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen8 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen7 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen6 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen5 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen4 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen3 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Pensioen1 As System.Windows.Forms.Label

    Friend WithEvents grb_WerknemersVerzekeringen As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_VerzekeringWerknemersDeel As System.Windows.Forms.Label
    Friend WithEvents lgs_VerzekeringWerknemerDeel10 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel9 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel8 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel7 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel6 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel5 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel4 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel3 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel2 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerknemerDeel1 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lbl_VerzekeringWerkgeversDeel As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering10 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering9 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering8 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering7 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering6 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering5 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering4 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering3 As System.Windows.Forms.Label
    Friend WithEvents lbl_WerknemersVerzekering2 As System.Windows.Forms.Label
    Friend WithEvents lgs_VerzekeringWerkgeverDeel10 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel9 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel8 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel7 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel6 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel5 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel4 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel3 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel2 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_VerzekeringWerkgeverDeel1 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lbl_WerknemersVerzekering1 As System.Windows.Forms.Label

    Friend WithEvents grb_SocialeFondsen As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_SocialeFondsenWerknemer As System.Windows.Forms.Label
    Friend WithEvents lgs_SociaalFondsWerknemer10 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer9 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer8 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer7 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer6 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer5 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer4 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer3 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer2 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lgs_SociaalFondsWerknemer1 As SelnoDor.LogiSalNumberBox
    Friend WithEvents lbl_SocialeFondsenWerkgever As System.Windows.Forms.Label
    Friend WithEvents lbl_SociaalFonds10 As System.Windows.Forms.Label
    Friend WithEvents lbl_SociaalFonds9 As System.Windows.Forms.Label
End Class
