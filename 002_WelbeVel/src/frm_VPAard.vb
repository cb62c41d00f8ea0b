' Lets the user pick one of eight notification kinds with radio buttons, storing its code in
' VPCodeAard before closing. Enter moves focus like Tab, F1 or F2 opens help, and the caption
' shows EmpNr.
Imports LogiSal.GeneralFunctions
Public Class frm_VPAard
  Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click
    Try

      ' The first checked button in this chain wins, and codes follow its order, so rdb_Avu gives
      ' 6.
      If rdb_IndienstTreding.Checked = True Then
        VPCodeAard = 1
      ElseIf rdb_Wijziging.Checked = True Then
        VPCodeAard = 2
      ElseIf rdb_UitDienstTreding.Checked = True Then
        VPCodeAard = 3
      ElseIf rdb_Overlijden.Checked = True Then
        VPCodeAard = 4
      ElseIf rdb_AbcKaart.Checked = True Then
        VPCodeAard = 5
      ElseIf rdb_Avu.Checked = True Then
        VPCodeAard = 6
      ElseIf rdb_InenUitDienstTreding.Checked = True Then
        VPCodeAard = 7
      ElseIf rdb_InDienstTredingOverlijden.Checked = True Then
        VPCodeAard = 8
      Else
        ' With nothing checked, the form stays open and VPCodeAard keeps its earlier value.
        MessageBox.Show("Selecteer 1 van de meldingen", "LogoSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
      End If
      Me.Close()
      Exit Sub
    Catch ex As Exception
      ' ErModule names the failing handler for ErPres.
      ErModule = "Empl-frm_VPAard-cmd_ok_Click"
      ErPres()
      Exit Sub
    End Try
  End Sub

  Private Sub frm_VPAard_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Try
      Fase = 0
      ErBnaam = ""
      If e.KeyCode = Keys.Enter Then
        SendKeys.Send("{TAB}")
        ' Suppressing the key stops Enter being handled again after the Tab is sent.
        e.SuppressKeyPress = True
        Exit Sub
      End If

      If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
        Help.ShowHelp(Me, "https://support.example/kennisbank/werknemer-algemeen-logisal")
        e.SuppressKeyPress = True
      End If
    Catch ex As Exception
      ErModule = "Empl - frm_VPAard - frm_KeyDown"
      ErPres()
      Exit Sub
    End Try
  End Sub

  Private Sub frm_VPAard_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      Me.Text = "Aard melding " & EmpNr & "."
    Catch ex As Exception

    End Try

  End Sub
End Class
