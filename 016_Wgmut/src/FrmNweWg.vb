Imports System.IO

''' <summary>
''' New employer WgNr from a branch template (*.bra in Pad, listed by Fase1): the template is the
''' employer record, its line 7 may name the wage-code master (LKB…) and line 9 the reservation
''' master (REV…); ledger, bases and departments come from the master files. The new number goes
''' into the index without a name; frmWgMut puts the name there (NweWgNaamNogNaarIndex).
''' </summary>
Public Class FrmNweWg
    Inherits Form

    Private ReadOnly lblKop As New Label With {.Text = "Kies de branche van de nieuwe werkgever", .Location = New Point(12, 12), .AutoSize = True}
    Private WithEvents LstBra As New ListBox With {.Location = New Point(12, 35), .Size = New Size(400, 260)}
    Private WithEvents CmdSort As New Button With {.Text = "Sorteer op sectornummer", .Location = New Point(12, 305), .Width = 160}
    Private WithEvents cmdMaak As New Button With {.Text = "&Aanmaken", .Location = New Point(222, 305), .Width = 90}
    Private WithEvents CmdCancel As New Button With {.Text = "A&nnuleer", .Location = New Point(322, 305), .Width = 90}

    Public Sub New()
        Text = "Nieuwe werkgever"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(425, 340)
        AcceptButton = cmdMaak : CancelButton = CmdCancel
        Controls.AddRange({lblKop, LstBra, CmdSort, cmdMaak, CmdCancel})
    End Sub

    Private Sub FrmNweWg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            Text = "Nieuwe werkgever " & WgNr
            ' Fase1 fills BraList and Bralaatste. The list shows column 2 of each row; column 1 is
            ' the template file passed to MaakWerkgever.
            Fase1()
            VulLijst()
            If LstBra.Items.Count > 0 Then LstBra.SelectedIndex = 0
        Catch ex As Exception
            ErModule = "WG(dn) - FrmNweWg - Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' List position i - 1 holds BraList row i. LstBra_SelectedIndexChanged relies on this to map
    ''' the selection to BraNr.
    ''' </summary>
    Private Sub VulLijst()
        LstBra.Items.Clear()
        For i As Integer = 1 To Bralaatste
            LstBra.Items.Add(BraList(i, 2))
        Next
    End Sub

    ''' <summary>
    ''' After DoeSorteer has reordered the rows, the list is refilled so that positions match the
    ''' rows again. The caption follows Brasort.
    ''' </summary>
    Private Sub CmdSort_Click(sender As Object, e As EventArgs) Handles CmdSort.Click
        Try
            DoeSorteer()
            CmdSort.Text = If(Brasort, "Sorteer op naam", "Sorteer op sectornummer")
            VulLijst()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmNweWg - CmdSort_Click"
            ErPres()
        End Try
    End Sub

    Private Sub LstBra_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstBra.SelectedIndexChanged
        ' A cleared selection gives 0, which is why cmdMaak_Click checks SelectedIndex before
        ' BraNr is used.
        BraNr = LstBra.SelectedIndex + 1
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdMaak_Click(sender As Object, e As EventArgs) Handles cmdMaak.Click
        Try
            If LstBra.SelectedIndex < 0 Then
                MessageBox.Show("Kies een branche.", "Nieuwe werkgever", MessageBoxButtons.OK)
                Exit Sub
            End If
            MaakWerkgever(BraList(BraNr, 1))
            ' The new index entry has only the number. This flag tells frmWgMut to add the name
            ' when it saves.
            NweWgNaamNogNaarIndex = True
            instellingen.werkGeverLaatstGeopend = WgNr
            frmWgKies.Hide()
            frmWgMut.Show()
            Me.Close()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmNweWg - cmdMaak_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the files of employer WgNr from template braBestand and adds WgNr to the index.
    ''' </summary>
    Public Shared Sub MaakWerkgever(ByVal braBestand As String)
        ' MaakWerkgever has no Try of its own. An exception ends it at the current Fase and goes
        ' to the Catch of cmdMaak_Click, so frmWgMut is then not shown.
        Fase = 500
        ' A prefix, not a folder: for WgNr "005" the files become Pad & "005\005LK.dat" and so on.
        Dim map As String = Pad & WgNr & "\" & WgNr
        Directory.CreateDirectory(Pad & WgNr)
        ErBnaam = Pad & braBestand
        Dim regels() As String = File.ReadAllLines(ErBnaam)
        ' Template line i goes to WG(i). A template shorter than 950 lines leaves the rest "", and
        ' lines past 950 are not read.
        For i As Integer = 1 To 950
            WG(i) = If(i <= regels.Length, AanhalingstekensWeg(regels(i - 1)), "")
        Next
        ' WG(1) is the employer name (the print form shows it after WgNr), so the template's line
        ' is not kept.
        WG(1) = ""
        Fase = 510
        Dim lkBron As String = If(Strings.Left(WG(7), 3) = "LKB", Mid(WG(7), 4), "MASLK.FIX")
        Dim resBron As String = If(Strings.Left(WG(9), 3) = "REV", Mid(WG(9), 4), "MASRESER.FIX")
        ' Overwrite is True, so files already there for this number are replaced.
        File.Copy(Pad & lkBron, map & "LK.dat", True)
        File.Copy(Pad & resBron, map & "RESER.DAT", True)
        File.Copy(Pad & "masgrt.fix", map & "grt.dat", True)
        If File.Exists(Pad & "masgrt2.fix") Then File.Copy(Pad & "masgrt2.fix", map & "grt2.dat", True)
        File.Copy(Pad & "GRONDSLAGEN.FIX", map & "GRSL.DAT", True)
        File.WriteAllText(map & "emdex.dat", "")   ' no employees yet: EmplMut, jalleTo and the Layout button read this index
        Fase = 520
        ' Cleared so that departments and BHP of a previously opened employer are not written for
        ' the new one.
        Array.Clear(Afd, 0, Afd.Length)
        Array.Clear(BHP, 0, BHP.Length)
        SchrijfAfd()
        KoppelLVPalles()
        SchrijfWgStam()
        Fase = 530
        ' The entry is appended, then the whole index is sorted and written. The sort argument is
        ' True when werkGeverVolgorde has value 0.
        WGDexlaatste += 1
        WGdex(WGDexlaatste) = WgNr & " "
        WerkGeverSorteer(Val(instellingen.werkGeverVolgorde) = 0)
        SchrijfWgDex()
    End Sub
End Class
