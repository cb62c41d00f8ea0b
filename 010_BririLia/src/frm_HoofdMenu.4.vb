' Click handlers for the main menu, each starting a separate executable from the Pad folder with
' the user's login name as the command-line argument. Many handlers first reload the settings, per
' user when instellingen.multiUser equals a fixed code and from the shared settings otherwise.
' They then store a keuzeMenu code and write the settings back before starting the process.
' Handlers that start the same executable differ only in that code or in a number appended to the
' argument. A few handlers start nothing themselves and forward to another handler or button. Each
' handler records a fase number (and, when it launches something, the path in erBnaam) in shared
' fields, and on any exception sets ErModule to its own name and calls ErPres.
Option Explicit On
Option Strict Off

Imports LogiSalClasses
Imports LogiSalCustomControls
Imports LogiSal.GeneralFunctions

Partial Public Class frm_HoofdMenu
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' hoofdmenu PensioenaangifteSyntrusAchmeaToolStripMenuItem 
	''' </summary>
	Private Sub PensioenaangifteSyntrusAchmeaToolStripMenuItem_Click(sender As Object, e As EventArgs)
		Try
			' fase is a shared step marker set at the start and raised again (here to 800) before
			' later steps, so its value when the Catch runs shows which step was reached.
			fase = 728
			' Clearing erBnaam means a failure before the launch leaves it empty instead of
			' holding a path from an earlier handler.
			erBnaam = ""
			' With this fixed multiUser value the settings are reloaded through gebruiker for the
			' current login name; otherwise the shared instellingen are reloaded. Either way the
			' latest stored state is read before keuzeMenu is overwritten and written back.
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			fase = 800
			' If the module is already running, OK ends the handler without launching anything,
			' while Cancel falls through and starts another instance anyway.
			If LogiSalStartGeneral.CheckModuleAlInGebruik("pensioenaangifte") Then
				Dim keuzeResultaat = MessageBox.Show("LogiSal PensioenAangifte staat al open. Klik op OK en activeer PensioenAangifte in uw taakbalk.", "Module dubbel", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
				If keuzeResultaat = DialogResult.OK Then
					Exit Sub
				End If
			End If
			' The download runs before the settings are written and the process is started, so if
			' it throws, keuzeMenu stays unchanged and nothing is launched.
			DownloadNieuwsteVersieBerichtenverkeer("PA")
			instellingen.keuzeMenu = "68"
			' Writing the settings before Process.Start ensures the stored keuzeMenu value is
			' already in place when the executable starts.
			instellingen.WriteFile(gebruiker)
			' Pad is joined directly to the file name, so it must already end with a directory
			' separator for the path to be valid.
			erBnaam = Pad & "pensaang.exe"
			' The login name is the whole argument string, so a login name containing spaces
			' reaches the executable as several arguments.
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			' ErModule names the failing handler for ErPres; the exception object itself is not
			' passed on.
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - PensioenaangifteSyntrusAchmeaToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu AOOLPToolStripMenuItem 
	''' </summary>
	Private Sub AOOLPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AOOLPToolStripMenuItem.Click
		Try
			fase = 729
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' Unlike the pension handler, this one writes the settings before the download, so
			' keuzeMenu "67" is saved even if the download then fails.
			instellingen.keuzeMenu = "67"
			instellingen.WriteFile(gebruiker)
			' fase 809 and 810 separate a failure in the download from a failure in starting
			' PloDiv.exe.
			fase = 809
			DownloadNieuwsteVersieBerichtenverkeer("DIV")
			fase = 810
			erBnaam = Pad & "PloDiv.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - AOOLPToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu LoonstaatTipToolStripMenuItem 
	''' </summary>
	Private Sub LoonstaatTipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoonstaatTipToolStripMenuItem.Click
		Try
			fase = 731
			erBnaam = ""
			' Starts loonstaat.exe without reloading or writing settings; the report handlers
			' further down start the same file with an extra number in the argument.
			erBnaam = Pad & "loonstaat.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - LoonstaatTipToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu OverzichtGrondslagenEnPremiesToolStripMenuItem 
	''' </summary>
	Private Sub OverzichtGrondslagenEnPremiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OverzichtGrondslagenEnPremiesToolStripMenuItem.Click
		Try
			fase = 730
			' No settings are read or written here; the executable gets only the login name.
			erBnaam = Pad & "grondies.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - OverzichtGrondslagenEnPremiesToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu VerzamelloonstaatToolStripMenuItem 
	''' </summary>
	Private Sub VerzamelloonstaatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerzamelloonstaatToolStripMenuItem.Click
		Try
			fase = 732
			erBnaam = ""
			erBnaam = Pad & "VerzamelLoonStaat.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - VerzamelloonstaatToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu AfdrachtverminderingNietLoongerelateerdToolStripMenuItem 
	''' </summary>
	Private Sub AfdrachtverminderingNietLoongerelateerdToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AfdrachtverminderingNietLoongerelateerdToolStripMenuItem.Click
		Try
			fase = 733
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' Same executable as the Eindheffing handler below; the keuzeMenu value, "21" here and
			' "20" there, is the only difference between the two.
			instellingen.keuzeMenu = "21"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "eindheffing.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - AfdrachtverminderingNietLoongerelateerdToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu EindheffingToolStripMenuItem 
	''' </summary>
	Private Sub EindheffingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EindheffingToolStripMenuItem.Click
		Try
			fase = 734
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' The settings must be written before the launch, or eindheffing.exe would start with
			' whatever keuzeMenu was stored last.
			instellingen.keuzeMenu = "20"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "eindheffing.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - EindheffingToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu JaaropgavenWerknemersToolStripMenuItem 
	''' </summary>
	Private Sub JaaropgavenWerknemersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JaaropgavenWerknemersToolStripMenuItem.Click
		Try
			fase = 735
			' Starts jaaropgaaf.exe directly, with no settings reload or keuzeMenu code.
			erBnaam = Pad & "jaaropgaaf.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - JaaropgavenWerknemersToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu JaarloonopgaafBelastingdienstToolStripMenuItem 
	''' </summary>
	Private Sub JaarloonopgaafBelastingdienstToolStripMenuItem_Click(sender As Object, e As EventArgs)
		Try
			fase = 736
			erBnaam = ""
			' PerformClick raises btnLA's Click only when the button can be selected, that is
			' visible and enabled; otherwise nothing happens and no exception is thrown.
			btnLA.PerformClick()
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - JaarloonopgaafBelastingdienstToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu AutomatischeLoonsverhogingToolStripMenuItem 
	''' </summary>
	Private Sub AutomatischeLoonsverhogingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomatischeLoonsverhogingToolStripMenuItem.Click
		Try
			fase = 738
			' Launch-only handler: the executable receives just the login name.
			erBnaam = Pad & "opslag.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - AutomatischeLoonsverhogingToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu BelangrijkNieuwsToolStripMenuItem 
	''' </summary>
	Private Sub BelangrijkNieuwsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BelangrijkNieuwsToolStripMenuItem.Click
		Try
			fase = 739
			erBnaam = ""
			' Forwards to the LeesMij handler with the same sender and event arguments, so this
			' item acts exactly like that menu entry.
			LeesMijToolStripMenuItem_Click(sender, e)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - BelangrijkNieuwsToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu ChecklistJaarovergangToolStripMenuItem 
	''' </summary>
	Private Sub ChecklistJaarovergangToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChecklistJaarovergangToolStripMenuItem.Click
		Try
			fase = 740
			erBnaam = ""
			Dim msg = "De checklist jaarovergang vindt u tegenwoordig alleen nog maar onderin de leesmij." & Environment.NewLine & "U wordt doorgeschakeld naar LEESMIJ."
			' Only OK opens the LeesMij handler; Cancel ends this handler without doing anything
			' further.
			Dim keuze = MessageBox.Show(msg, "Checklist jaarovergang", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
			If keuze = DialogResult.OK Then
				LeesMijToolStripMenuItem_Click(sender, e)
			End If
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ChecklistJaarovergangToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu ImporterenAdmnistratiesWgWnLogiSalVorigJaarToolStripMenuItem 
	''' </summary>
	Private Sub ImporterenAdmnistratiesWgWnLogiSalVorigJaarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImporterenAdmnistratiesWgWnLogiSalVorigJaarToolStripMenuItem.Click
		Try
			fase = 741
			' Like the other launch-only handlers, no settings are touched before impadm.exe
			' starts.
			erBnaam = Pad & "impadm.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ImporterenAdmnistratiesWgWnLogiSalVorigJaarToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu ChecklistAlgemeenToolStripMenuItem 
	''' </summary>
	Private Sub ChecklistAlgemeenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChecklistAlgemeenToolStripMenuItem.Click
		Try
			fase = 742
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' The checklist and sector-list items all start instell.exe, and the keuzeMenu value
			' written first (10, 29, 28, 32 or 27) is the only difference between them.
			instellingen.keuzeMenu = "10"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "instell.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ChecklistAlgemeenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu ChecklistBoekingenToolStripMenuItem 
	''' </summary>
	Private Sub ChecklistBoekingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChecklistBoekingenToolStripMenuItem.Click
		Try
			fase = 743
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' Reload, set, write, then start: skipping the reload could write back settings that
			' are older than those on disk.
			instellingen.keuzeMenu = "29"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "instell.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ChecklistBoekingenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu ChecklistLoonaangiftenToolStripMenuItem 
	''' </summary>
	Private Sub ChecklistLoonaangiftenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChecklistLoonaangiftenToolStripMenuItem.Click
		Try
			fase = 744
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' keuzeMenu "28" is written just before instell.exe is started.
			instellingen.keuzeMenu = "28"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "instell.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ChecklistLoonaangiftenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub


	''' <summary>
	''' hoofdmenu ChecklistPensioenaangiftenToolStripMenuItem 
	''' </summary>
	Private Sub ChecklistPensioenaangiftenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChecklistPensioenaangiftenToolStripMenuItem.Click
		Try
			fase = 745
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' keuzeMenu "32" is written just before instell.exe is started.
			instellingen.keuzeMenu = "32"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "instell.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - ChecklistPensioenaangiftenToolStripMenuItem_Click"
			ErPres()
		End Try

	End Sub

	''' <summary>
	''' hoofdmenu NotitiesToolStripMenuItem 
	''' </summary>
	Private Sub NotitiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotitiesToolStripMenuItem.Click
		Try
			fase = 746
			erBnaam = ""
			' The settings are reloaded but nothing is written back, so the stored keuzeMenu
			' remains whatever an earlier handler saved.
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			erBnaam = Pad & "notities.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - NotitiesToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu MutatielijstBoekingenToolStripMenuItem 
	''' </summary>
	Private Sub MutatielijstBoekingenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MutatielijstBoekingenToolStripMenuItem.Click
		Try
			fase = 747
			erBnaam = ""
			erBnaam = Pad & "loonstaat.exe"
			' A number is appended after a space as a second argument; for login name abc the
			' argument string becomes "abc 73".
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam & " 73")
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - MutatielijstBoekingenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu BoekingenPerLooncodeToolStripMenuItem 
	''' </summary>
	Private Sub BoekingenPerLooncodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BoekingenPerLooncodeToolStripMenuItem.Click
		Try
			fase = 748
			erBnaam = ""
			erBnaam = Pad & "loonstaat.exe"
			' 74 is an Integer here, and & converts it to text, so the result has the same "login
			' 74" form as the string literals in the neighbouring handlers.
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam & " " & 74)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - BoekingenPerLooncodeToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu DiverseGegevensPerBoekingToolStripMenuItem 
	''' </summary>
	Private Sub DiverseGegevensPerBoekingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DiverseGegevensPerBoekingToolStripMenuItem.Click
		Try
			fase = 749
			erBnaam = ""
			erBnaam = Pad & "loonstaat.exe"
			' Same loonstaat.exe as above, selected by the appended 75.
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam & " 75")
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - DiverseGegevensPerBoekingToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu MutatielijstReserveringenToolStripMenuItem 
	''' </summary>
	Private Sub MutatielijstReserveringenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MutatielijstReserveringenToolStripMenuItem.Click
		Try
			fase = 750
			erBnaam = ""
			erBnaam = Pad & "loonstaat.exe"
			' Same loonstaat.exe again, with 76 appended to the login name.
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam & " 76")
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - MutatielijstReserveringenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu LijstWerknemersDiverseSorteringenToolStripMenuItem 
	''' </summary>
	Private Sub LijstWerknemersDiverseSorteringenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LijstWerknemersDiverseSorteringenToolStripMenuItem.Click
		Try
			fase = 751
			' Launch-only: no settings reload and no number after the login name.
			erBnaam = Pad & "PrintWerknemerGegevens.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - LijstWerknemersDiverseSorteringenToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

	''' <summary>
	''' hoofdmenu SectorlijstToolStripMenuItem 
	''' </summary>
	Private Sub SectorlijstToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SectorlijstToolStripMenuItem.Click
		Try
			fase = 752
			erBnaam = ""
			If instellingen.multiUser = "199959" Then
				gebruiker.ReadFile(instellingen, gebruiker.loginNaam)
			Else
				instellingen.ReadFile()
			End If
			' keuzeMenu "27" sends this item to instell.exe like the checklist handlers above; the
			' write must come before the launch for the same reason.
			instellingen.keuzeMenu = "27"
			instellingen.WriteFile(gebruiker)
			erBnaam = Pad & "instell.exe"
			System.Diagnostics.Process.Start(erBnaam, gebruiker.loginNaam)
		Catch ex As Exception
			ErModule = "LS_LogiSalStart - frm_HoofdMenu - SectorlijstToolStripMenuItem_Click"
			ErPres()
		End Try
	End Sub

End Class
