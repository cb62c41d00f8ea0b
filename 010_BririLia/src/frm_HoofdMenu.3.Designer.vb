Partial Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents JaaropgavenWerknemersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AutomatischeLoonsverhogingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents JaarovergangToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChecklistAlgemeenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChecklistBoekingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChecklistLoonaangiftenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChecklistPensioenaangiftenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents NotitiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MutatielijstBoekingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BoekingenPerLooncodeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DiverseGegevensPerBoekingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MutatielijstReserveringenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents LijstWerknemersDiverseSorteringenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SectorlijstToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FondsenlijstToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ControlelijstKoppelingenMetInhoudingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents FondsenDoorkoppelenNaarAlleInhoudingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents InformatieOverSectorenbranchesInLogiSalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NieuweAdministratieInEenSectorMakenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SleutelLicentieLogiSalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GegevensLicentiehouderToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents WachtwoordToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents PrinterstandaardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EmailInstellingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LayoutSalarisspecificatieToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents MinimumlonenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopiërenenTerugToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReorganiserenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmUpdateTotaal As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents HelpdeskVerbindingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents VerwijderenSlipsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VerwijderenWerkgeversEnofWerknemersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportImportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExporterenJournaalNaarBoekhoudingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExporterenDienstverbandAOservicesToolStripMenuItem As ToolStripMenuItem
End Class
