''' <summary>
''' Edits the series scripts SCRIPT1.KOP to SCRIPT5.KOP in Pad as the calculation reads them
''' (LeesScript): line 1 the title, lines 2 to 4 reserved, then one employer number per line.
''' </summary>
Public Class LogiSalScripts
    Inherits UserControl

    ''' <summary>
    ''' Picking a number from 1 to 5 loads that script file into the title box and the check list,
    ''' and saving later writes to the same number's file.
    ''' </summary>
    Private WithEvents cboNr As New ComboBox With {.Location = New Point(8, 8), .Width = 60, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtKop As New TextBox With {.Location = New Point(76, 8), .Width = 300}
    Private ReadOnly lstWg As New CheckedListBox With {.Location = New Point(8, 36), .Size = New Size(368, 380), .CheckOnClick = True}
    Private WithEvents cmdBewaar As New Button With {.Text = "&Bewaren", .Location = New Point(384, 7), .Width = 90}

    Public Sub New()
        Controls.AddRange({cboNr, txtKop, lstWg, cmdBewaar})
        cboNr.Items.AddRange({"1", "2", "3", "4", "5"})
    End Sub

    Private Function Bestand() As String
        ' The file follows the selected text, so choosing "3" reads and writes Pad &
        ' "SCRIPT3.KOP".
        Return Pad & "SCRIPT" & cboNr.Text & ".KOP"
    End Function

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Setting the index fires SelectedIndexChanged, so script 1 is loaded as soon as the
        ' control appears; in the designer nothing is read.
        If Not DesignMode Then cboNr.SelectedIndex = 0
    End Sub

    Private Sub cboNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNr.SelectedIndexChanged
        Try
            ' Fase and ErBnaam record the step and the file in shared state before the file is
            ' touched; the Catch adds ErModule and calls ErPres.
            Fase = 0 : ErBnaam = Bestand()
            Dim Regels As String() = {}
            If IO.File.Exists(ErBnaam) Then Regels = IO.File.ReadAllLines(ErBnaam)
            ' Quotes are stripped from the title line before it is shown.
            txtKop.Text = If(Regels.Length > 0, Regels(0).Replace("""", ""), "")
            lstWg.Items.Clear()
            For i As Integer = 1 To WGDexlaatste
                ' The search starts at index 4, so the title and the three reserved lines never
                ' count as a match. An employer is checked only when its first three characters,
                ' its number, stand alone on a later line: "012 Bakkerij" is checked when a line
                ' "012" exists.
                lstWg.Items.Add(WGdex(i), Array.IndexOf(Regels, Strings.Left(WGdex(i), 3), 4) >= 4)
            Next
        Catch ex As Exception
            ErModule = "SelnoDor - LogiSalScripts - Kies" : ErPres()
        End Try
    End Sub

    Private Sub cmdBewaar_Click(sender As Object, e As EventArgs) Handles cmdBewaar.Click
        Try
            Fase = 0 : ErBnaam = Bestand()
            Dim Regels As New List(Of String) From {txtKop.Text, "", "", ""}
            For Each W As String In lstWg.CheckedItems
                ' Only the three-character number is written, the same text that the reading side
                ' compares against.
                Regels.Add(Strings.Left(W, 3))
            Next
            IO.File.WriteAllLines(ErBnaam, Regels)
        Catch ex As Exception
            ErModule = "SelnoDor - LogiSalScripts - Bewaren" : ErPres()
        End Try
    End Sub
End Class
