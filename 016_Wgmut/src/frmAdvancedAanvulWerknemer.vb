' Lets the user pick an entry in LstLVP by text search or restore the remembered one; both
' handlers then store the selected row's column 0 value from ModWg.LvpZien into WG at slot 73 +
' ModWg.InhNr * 30.
Option Explicit On

Imports LogiSal.GeneralFunctions
Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

	Private Sub btnZoek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoek.Click

		Try
			Dim i As Int32
			Dim Start As Int32
			Dim Gevonden As Boolean
			Dim ZoekWaarde As String

			If txtZoekn.Text.Trim.Length < 4 Then
				MessageBox.Show("Voer een zoekterm in van tenminste 4 posities.", "Zoeken naar fonds")
				Exit Sub
			End If

			ZoekWaarde = txtZoekn.Text.Trim.ToUpper

			Start = LstLVP.SelectedIndex
			Gevonden = False
			' Searches below the current selection first, then wraps to the top; with Start = 5
			' and LvpLaatste = 10, rows 6 to 10 are tried, then 1 to 5, so repeated clicks step
			' through the matches.
			For i = Start + 1 To LvpLaatste
				If ModWg.LvpZien(i, 1).ToUpper.IndexOf(ZoekWaarde) >= 0 Then
					LstLVP.SelectedIndex = i
					Gevonden = True
					Exit For
				End If
			Next
			If Gevonden = False Then
				For i = 1 To Start
					If ModWg.LvpZien(i, 1).ToUpper.IndexOf(ZoekWaarde) >= 0 Then
						LstLVP.SelectedIndex = i
						Gevonden = True
						Exit For
					End If
				Next
			End If
			If Gevonden = False Then
				MessageBox.Show("Niet gevonden")
				Exit Sub
			End If

			' Only reached on a match, so WG is left unchanged when nothing is found.
			WG(73 + ModWg.InhNr * 30) = ModWg.LvpZien(LstLVP.SelectedIndex, 0)

		Catch ex As Exception
			ErModule = "WG - FrmWgMut - btnZoek_Click"
			ErPres()
		End Try
	End Sub

	Private Sub btnHerstel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHerstel.Click
		Try
			LstLVP.SelectedIndex = OnthouKoppel
			WG(73 + ModWg.InhNr * 30) = ModWg.LvpZien(LstLVP.SelectedIndex, 0)

		Catch ex As Exception
			ErModule = "WG - FrmWgMut - btnHerstel_Click"
			ErPres()
		End Try
	End Sub
End Class
