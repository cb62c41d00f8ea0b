Imports LogiSal.GeneralFunctions
Imports JalleTo.JalleToBas
Imports JalleTo.ModBereek

''' <summary>
''' Serieverwerking: calculates and books the chosen employees of this employer (or of the
''' employers of a script SCRIPTn.KOP) for the current period in one run, with Bulken set so the
''' calculation asks nothing. Started by CmdB on frmKies and by the argument VBLDOEN, which runs
''' all employees at once and closes.
''' </summary>
Public Class FrmBulk
    Inherits System.Windows.Forms.Form

    Private ReadOnly cboScript As New ComboBox With {.Location = New Point(12, 12), .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents cmdScripts As New Button With {.Text = "&Scripts", .Location = New Point(320, 11), .Width = 90}
    Private ReadOnly lstEmps As New CheckedListBox With {.Location = New Point(12, 42), .Size = New Size(398, 260), .CheckOnClick = True}
    Private ReadOnly lstVerslag As New ListBox With {.Location = New Point(12, 310), .Size = New Size(398, 120)}
    Private WithEvents cmdUitvoeren As New Button With {.Text = "&Bereken en boek", .Location = New Point(214, 440), .Width = 110}
    Private WithEvents cmdSluiten As New Button With {.Text = "&Sluiten", .Location = New Point(330, 440), .Width = 80}

    Public Sub New()
        ClientSize = New Size(422, 475)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange({cboScript, cmdScripts, lstEmps, lstVerslag, cmdUitvoeren, cmdSluiten})
    End Sub

    Private Sub FrmBulk_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            Text = "Serieverwerking periode " & WG(27) & " (" & WG(28) & ") " & WgNr & GetNameWerkgever(WgNr)
            LeesCaoFix()
            Fase = 2
            cboScript.Items.Add("Werkgever " & WgNr & GetNameWerkgever(WgNr))
            For s As Integer = 1 To 5
                ScriptKop(s) = ""
                If IO.File.Exists(Pad & "SCRIPT" & IntegerToString(s) & ".KOP") Then LeesScript(s)
                cboScript.Items.Add("Script " & s & " " & ScriptKop(s))
            Next
            cboScript.SelectedIndex = 0
            Fase = 4
            LeesEmpDex()
            For i As Integer = 1 To EmpLaatste
                lstEmps.Items.Add(EmpDex(i), True)
            Next
        Catch ex As Exception
            ErModule = "JalleToN - FrmBulk - Load" : ErPres()
        End Try
    End Sub

    Private Sub FrmBulk_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' VBLDOEN: everything at once, then the program ends.
        If VBLdoen Then
            cmdUitvoeren.PerformClick()
            quitingApplication = True
            Close()
        End If
    End Sub

    Private Sub cmdScripts_Click(sender As Object, e As EventArgs) Handles cmdScripts.Click
        frmScripts.ShowDialog(Me)
    End Sub

    Private Sub cmdSluiten_Click(sender As Object, e As EventArgs) Handles cmdSluiten.Click
        Close()
    End Sub

    Private Sub FrmBulk_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Bulken = False
        If Not quitingApplication AndAlso Application.OpenForms("frmKies") IsNot Nothing Then Application.OpenForms("frmKies").Visible = True
    End Sub

    Private Sub cmdUitvoeren_Click(sender As Object, e As EventArgs) Handles cmdUitvoeren.Click
        Try
            Fase = 0 : ErBnaam = ""
            cmdUitvoeren.Enabled = False
            Bulken = True
            If cboScript.SelectedIndex > 0 Then
                ' A script: all employees of each employer it names.
                Fase = 10
                LeesScript(cboScript.SelectedIndex)
                Dim Werkgevers As New List(Of String)
                For s As Integer = 1 To ScriLa
                    Werkgevers.Add(Scri(s))
                Next
                For Each W As String In Werkgevers
                    WgNr = W
                    LeesWgStam()
                    LeesEmpDex()
                    For i As Integer = 1 To EmpLaatste
                        BerekenEnBoek(Strings.Left(EmpDex(i), 4))
                    Next
                Next
            Else
                Fase = 20
                For Each Regel As String In lstEmps.CheckedItems
                    BerekenEnBoek(Strings.Left(Regel, 4))
                Next
            End If
            lstVerslag.Items.Add("Klaar.")
        Catch ex As Exception
            ErModule = "JalleToN - FrmBulk - Uitvoeren" : ErPres()
        Finally
            Bulken = False
            cmdUitvoeren.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' One employee as the single calculation does it: frmEmolu with the employee's standing wage
    ''' lines (and imported hours), its Bereken, then Boekschijf on the slip that came out.
    ''' </summary>
    Private Sub BerekenEnBoek(ByVal Nummer As String)
        Try
            Fase = 30 : ErBnaam = ""
            EmpNr = Nummer
            BulkTerugKoppeling = ""
            LeesReserveringen(WgNr)
            LeesLoonKode(WgNr)
            BoekingLeeg()
            Array.Clear(Wlk, 0, 155)
            VanForm = "Kies"
            Fase = 32
            Dim Scherm As New frmEmolu
            Scherm.Show()
            Application.DoEvents()
            Fase = 34
            ' A calculation that refuses the period (the demo's periods 4, 7 and 10) has closed
            ' its form already: nothing is calculated or booked then.
            If Not Scherm.IsDisposed Then Scherm.CmdBereken.PerformClick()
            Application.DoEvents()
            Fase = 36
            If Application.OpenForms("frmSlipZien") IsNot Nothing Then
                Boekschijf()
                lstVerslag.Items.Add(WgNr & " " & EmpNr & " geboekt: " & SL(1, 4) & " " & BulkTerugKoppeling)
            Else
                lstVerslag.Items.Add(WgNr & " " & EmpNr & " niet berekend")
            End If
            Fase = 38
            VanForm = "Slipzien"
            CloseForm("frmSlipZien")
            CloseForm("frmEmolu")
            VanForm = ""
            lstVerslag.Refresh()
        Catch ex As Exception
            VanForm = ""
            ErModule = "JalleToN - FrmBulk - BerekenEnBoek" : ErPres()
        End Try
    End Sub
End Class
