Imports C1.C1Preview
Imports C1.Win.C1Preview

''' <summary>
''' Employer print: the main fields of WG and the active deduction slots (line InhNr*30+21 = "J")
''' in one table, shown in the preview, whose tool bar prints and exports it.
''' </summary>
Public Class FrmWgPrint
    Inherits Form

    Private ReadOnly Prev As New C1PrintPreviewControl With {.Dock = DockStyle.Fill}
    Private ReadOnly CP As New C1PrintDocument

    Public Sub New()
        Text = "Werkgever afdrukken"
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(Prev)
    End Sub

    Private Sub FrmWgPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Fase = 0 : ErBnaam = ""
            ' Thirteen label-value rows, 0 to 12; the IBAN is cut to its first 34 characters and
            ' trimmed.
            Dim velden(,) As String = {
                {"Werkgever", WgNr & " " & WG(1)}, {"Adres", WG(2) & " " & WG(3)}, {"Postcode en plaats", WG(4) & " " & WG(5)},
                {"Contactpersoon", WG(7)}, {"Telefoon", WG(8)}, {"E-mail", WG(10)}, {"IBAN", Trim(Strings.Left(WG(11), 34))},
                {"Loonheffingennummer", WG(12)}, {"Aansluitnummer UVI", WG(13)}, {"Sector", WG(14)}, {"Uren per week", WG(18)},
                {"KvK-nummer", WG(20)}, {"CAO", WG(25)}}
            Dim tabel As New RenderTable
            Dim r As Integer
            For r = 0 To velden.GetUpperBound(0)
                tabel.Cells(r, 0).Text = velden(r, 0)
                tabel.Cells(r, 1).Text = velden(r, 1)
            Next
            Fase = 10
            ' After the loop r is 13, so the heading goes on row 14, leaving row 13 empty, and the
            ' deductions start at row 15.
            tabel.Cells(r + 1, 0).Text = "Inhoudingen"
            r += 2
            ' Deduction InhNr uses lines InhNr*30+20 to +22: InhNr 1 reads flag WG(51), text
            ' WG(50) and WG(52) in brackets. Only "J" slots take a row, with no gaps between them.
            For InhNr As Integer = 1 To 30
                If WG(InhNr * 30 + 21) = "J" Then
                    tabel.Cells(r, 0).Text = InhNr.ToString
                    tabel.Cells(r, 1).Text = WG(InhNr * 30 + 20) & " (" & WG(InhNr * 30 + 22) & ")"
                    r += 1
                End If
            Next
            tabel.Cols(0).Width = "60mm"
            CP.DocumentInfo.Title = "Werkgever " & WgNr
            CP.Body.Children.Add(New RenderText With {.Text = "Werkgever " & WgNr & " - " & WG(1)})
            CP.Body.Children.Add(tabel)
            ' The document is attached first; Generate then builds the pages the preview shows.
            Prev.Document = CP
            CP.Generate()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgPrint - Load"
            ErPres()
        End Try
    End Sub
End Class
