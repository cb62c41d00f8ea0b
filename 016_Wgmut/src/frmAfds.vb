' Edits the department names on a working copy. Load copies Afd into TempAfd and fills LstAfd, and
' clicking a row opens an edit box that writes back into TempAfd. Only cmdExit copies TempAfd into
' Afd and saves it with ModWg.SchrijfAfd, while CmdCancel closes and discards the edits. List row
' k always shows department k + 1, since both arrays are used from index 1 to 100.
Option Explicit On
Imports LogiSal.GeneralFunctions
Imports System.Windows.Forms
Partial Public Class frmAfds
	''' <summary>
	''' Working copy of the names, indexed 1 to 100; element 0 is not used.
	''' </summary>
	Dim TempAfd(100) As String

	Private Sub frmAfds_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Try
			Fase = 0
			ErBnaam = ""
			' Enter moves focus to the next control as Tab would, and suppressing the key stops
			' its default handling.
			If e.KeyCode = Keys.Enter Then
				SendKeys.Send("{TAB}")
				e.SuppressKeyPress = True
				Exit Sub
			End If
			If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
				Help.ShowHelp(Me, "https://support.example/kennisbank/werkgever")
				e.SuppressKeyPress = True
			End If

		Catch ex As Exception
			ErModule = "WgMut - FormKeyDown"
			ErPres()
		End Try
	End Sub

	Private Sub frmAfds_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Try
			Oude = "U kunt de journaalposten splitsen naar afdelingen. U kunt iedere werknemer aan een afdeling koppelen. De nummers van de afdelingen kunnen bij EXPORT naar boekhoudpakketten gebruikt worden als kostenplaats. Bij het printen van de journaalposten worden de afdelingen stuk voor de stuk geprint, waarbij de naam van de afdeling bovenaan de kolom wordt geplaatst. Door hieronder op de gewenste afdeling te klikken kunt u de naam van de afdeling wijzigen. "
			lblPicKop.Text = Oude
			Fase = 40
			LstAfd.Items.Clear()
			Dim i As Int32
			For i = 0 To 99
				' Row i shows department number i + 1, so row 0 reads "1 " followed by the first
				' name.
				TempAfd(i + 1) = Afd(i + 1)
				LstAfd.Items.Add(i + 1 & " " & Afd(i + 1))
			Next
		Catch ex As Exception
			ErModule = "WG(dn) - FrmAfds - FrmLoad"
			ErPres()
		End Try

	End Sub

	Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
		Try
			Dim i As Int32
			For i = 0 To 99
				' Edits reach the shared Afd array only here, just before SchrijfAfd saves them.
				Afd(i + 1) = TempAfd(i + 1)
			Next
			ModWg.SchrijfAfd()
			Me.Close()
		Catch ex As Exception
			ErModule = "WG(dn) - FrmAfds - CmdExit_Click"
			ErPres()
		End Try

	End Sub

	Private Sub LstAfd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAfd.Click
		Try
			lblAfd.Visible = True
			TxtAfd.Visible = True
			CmdAfdOk.Visible = True
			cmdAfdCan.Visible = True
			TxtAfd.Text = TempAfd(LstAfd.SelectedIndex + 1)
			' The list is locked while the edit box is open, so SelectedIndex still points at the
			' row being edited when CmdAfdOk reads it.
			LstAfd.Enabled = False
		Catch ex As Exception
			ErModule = "WG(dn) - FrmAfds - LstAfd_Click"
			ErPres()
		End Try

	End Sub

	Private Sub CmdAfdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAfdOk.Click
		Try
			LstAfd.Enabled = True
			Dim k As Int32
			k = LstAfd.SelectedIndex
			TempAfd(k + 1) = TxtAfd.Text
			' The whole list is rebuilt so the edited row shows its new name, and Clear drops the
			' selection.
			LstAfd.Items.Clear()
			For k = 0 To 99
				LstAfd.Items.Add(k + 1 & " " & TempAfd(k + 1))
			Next
			lblAfd.Visible = False
			TxtAfd.Visible = False
			CmdAfdOk.Visible = False
			cmdAfdCan.Visible = False
		Catch ex As Exception
			ErModule = "WG(dn) - FrmAfds - CmdAfdOK_Click"
			ErPres()
		End Try
	End Sub

	Private Sub cmdAfdCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAfdCan.Click
		Try
			LstAfd.Enabled = True
			' Cancelling leaves TempAfd untouched.
			TxtAfd.Text = ""
			lblAfd.Visible = False
			TxtAfd.Visible = False
			CmdAfdOk.Visible = False
			cmdAfdCan.Visible = False
		Catch ex As Exception
			ErModule = "WG(dn) - FrmAfds - CmdAfdCan_Click"
			ErPres()
		End Try

	End Sub

	Private Sub TxtAfd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAfd.Enter
		Try
			' The selection is posted to run after the focus change finishes, so the whole name is
			' selected and ready to be typed over.
			Me.BeginInvoke(New Action(Sub() TxtAfd.SelectAll()))
		Catch ex As Exception
			Err.Clear()
		End Try
	End Sub


End Class
