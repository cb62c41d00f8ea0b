Imports C1.C1Preview

''' <summary>
''' The result of the WAB check: per BSN the totals of Frm3Log2's TelAlleBsn (Tot), with name and
''' employer from the first row of that BSN in Bsn. Print and PDF.
''' </summary>
Public Class Frm6PrLA
    ''' <summary>
    ''' Shared helper for the preview buttons, the margins and the sizing used in Load and Resize.
    ''' </summary>
    Dim ReportFunctions As New SelnoDor.ReportFunctions

    Private Sub Frm6PrLA_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0 : ErBnaam = ""
            ReportFunctions.SetPreviewControlButtons(Prev)
            ReportFunctions.SetReportMargins(CP, ReportFunctions.GetReportDefaultItems())
            Fase = 5
            CP.DefaultUnit = UnitTypeEnum.Millimeter
            CP.DocumentInfo.Title = "WAB controle " & ditJaar.ToString
            CP.PageLayout.PageSettings.Landscape = False
            Dim Kop As New RenderText(CP)
            With Kop : .X = "15mm" : .Y = "15mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 9.0F) : .Style.FontBold = True
                ' Frm0WgKies fills wgLst from index 1, so the join starts at 1 and takes wgT
                ' entries; with wgT 2 it joins wgLst(1) and wgLst(2), the full chosen list lines.
                .Text = "WAB controle 30% overschrijding " & ditJaar.ToString & " - werkgevers " & String.Join(", ", wgLst, 1, wgT)
            End With
            CP.Body.Children.Add(Kop)
            Dim Uitleg As New RenderText(CP)
            ' The Y expression places each block relative to the bottom of the one added before
            ' it.
            With Uitleg : .X = "15mm" : .Y = "prev.bottom + 2mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F)
                .Text = "Uren per week = contracturen (met lage AWf-premie) gedeeld door de weken in dienst. Overschrijding = verloonde uren boven alle contracturen in %, alleen bij minder dan 35 uur per week."
            End With
            CP.Body.Children.Add(Uitleg)

            Fase = 10
            Dim Kolom() As String = {"BSN", "Naam", "Wg", "Contract uren", "Alle contract uren", "Verloonde uren", "Uitgez. uren", "Premie AWf laag", "Dagen", "Uren per week", "% over"}
            ' For each column K, TotKolom(K) is the Tot column it shows and 0 means none; for
            ' example column 3, Contract uren, reads Tot(R, 8), while columns 1 and 2 are filled
            ' from Bsn below.
            Dim TotKolom() As Integer = {1, 0, 0, 8, 9, 3, 4, 5, 10, 6, 7}
            Dim Tbl As New RenderTable(CP)
            With Tbl : .X = "15mm" : .Y = "prev.bottom + 5mm" : .Style.Font = New Font(CP.Style.Font.FontFamily, 7.0F)
                .Style.GridLines.All = New LineDef("0.5pt", Color.Gray) : .CellStyle.Padding.All = "1mm"
                .Rows(0).Style.BackColor = Color.LightGray
                ' Only the BSN and name widths are fixed; the other columns keep the table's
                ' default width.
                .Cols(0).Width = "18mm" : .Cols(1).Width = "35mm"
                For K As Integer = 0 To Kolom.Length - 1
                    .Cells(0, K).Text = Kolom(K)
                Next
                ' Row 0 holds the headings, so table row R shows Tot row R for each R from 1 to
                ' totL.
                For R As Integer = 1 To totL
                    For K As Integer = 0 To Kolom.Length - 1
                        If TotKolom(K) > 0 Then .Cells(R, K).Text = Tot(R, TotKolom(K))
                    Next
                    ' Linear search for the first Bsn row with the same BSN in column 1; Exit For
                    ' keeps that first match, and with no match Naam and Wg stay empty.
                    For B As Integer = 1 To bsnL
                        If Bsn(B, 1) = Tot(R, 1) Then .Cells(R, 1).Text = Bsn(B, 4) : .Cells(R, 2).Text = Bsn(B, 2) : Exit For
                    Next
                Next
            End With
            CP.Body.Children.Add(Tbl)
            ' Generate lays out the document after all parts are added; Print and Export below
            ' work on this result.
            CP.Generate()
        Catch ex As Exception
            ErModule = "WabJaar - Frm6PrLA - Form_Load"
            ErPres()
        End Try
    End Sub

    Private Sub Frm6PrLA_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Try
            ' Runs on every resize so the preview follows the form's size.
            ReportFunctions.SetPreviewControlSize(Prev, Me)
        Catch ex As Exception
            ErModule = "WabJaar - Frm6PrLA - Form_Resize"
            ErPres()
        End Try
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrint.Click
        Try
            Fase = 0 : ErBnaam = ""
            CP.Print()
        Catch ex As Exception
            ErModule = "WabJaar - Frm6PrLA - cmdPrint_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmdPDF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPDF.Click
        Try
            ' ErBnaam first gives the proposed file name and then holds the chosen path; a
            ' cancelled dialog exports nothing.
            Fase = 0 : ErBnaam = "WAB" & ditJaar.ToString & ".pdf"
            SaveFileDialog1.DefaultExt = "pdf" : SaveFileDialog1.Filter = "(*.pdf)|*.pdf" : SaveFileDialog1.FileName = ErBnaam
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                ErBnaam = SaveFileDialog1.FileName
                CP.Export(ErBnaam)
            End If
        Catch ex As Exception
            ErModule = "WabJaar - Frm6PrLA - cmdPDF_Click"
            ErPres()
        End Try
    End Sub

    Private Sub CmdEinde_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEinde.Click
        Try
            ' The same two calls, in the same order, as cmdX on Frm0WgKies.
            SchrijfOpenModuleFix(False, "Wabjaar" & gebruiker.loginNaam)
            QuitApplication()
        Catch ex As Exception
            ErModule = "WabJaar - Frm6PrLA - CmdEinde_Click"
            ErPres()
        End Try
    End Sub
End Class
