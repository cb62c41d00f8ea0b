Imports C1.C1Preview
''' <summary>
''' Printen of frm_GrootBoek (which hides itself meanwhile): the list of ledger accounts 1 to 99
''' in a preview with Print, Setup, PDF and e-mail, as 003's print form does them.
''' </summary>
Public Class frm_GrootboekPrinten
    Private reportFunctions As New ReportFunctions
    ''' <summary>
    ''' Built once at Load; Print, Setup, PDF and e-mail output what the preview shows.
    ''' </summary>
    Friend report As New C1PrintDocument

    ''' <summary>
    ''' Load builds the whole document in order: preview buttons, window position, margins, header
    ''' and footer, title, blank line, then the table. The same reportItems object is changed and
    ''' passed along at each step, so each setting stays in force for the calls after it.
    ''' </summary>
    Private Sub frm_GrootboekPrinten_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim reportItems As ReportLayOutItems
        Try
            Fase = 0 : ErBnaam = ""
            reportFunctions.SetPreviewControlButtons(Prev)
            GetReportPosition(Me)
            reportItems = reportFunctions.GetReportDefaultItems()
            reportFunctions.SetReportMargins(report, reportItems)
            ' Fase goes up at each stage (10, 20), so its value when the Catch runs shows how far
            ' Load got.
            Fase = 10
            GetHeaderFooterGegevens(Kop)
            reportFunctions.SetHeaderFooter(report, reportItems, Kop)
            reportItems.positionLeft = 10
            ' The title names the master list, or the employer by number and name, matching the
            ' choice made in frm_KiesWerkGever.
            reportFunctions.AddText(report, reportItems, "Grootboekrekeningen " & If(GrootBoekGeneral.masterMuteer, "master", "werkgever " & WgNr & " " & GrootBoekGeneral.wgNaam))
            ' From here on, each item is placed after the one before it instead of at a fixed
            ' position.
            reportItems.positionToPreviousControl = True
            reportFunctions.AddLegeRegel(report, reportItems)
            Fase = 20
            ' Only the numbers that have a name are listed, in number order.
            reportItems.tableName = "Grootboek"
            reportItems.tableColumnHeaders = {"Nr", "Omschrijving"}
            reportItems.tableColumnWidths = {"15mm", "100mm"}
            reportItems.alignment = {AlignHorzEnum.Right, AlignHorzEnum.Left}
            reportFunctions.AddTable(report, reportItems)
            ' rij counts only the numbers that have a name, so rows stay contiguous. For example,
            ' names at 1, 5 and 7 fill rows 1, 2 and 3, with the account number in column 0.
            Dim rij As Integer = 0
            For nr As Integer = 1 To 99
                If GrootBoekGeneral.grootBoek(nr) <> "" Then
                    rij += 1
                    reportFunctions.FillTableCell(report, "Grootboek", nr.ToString, rij, 0)
                    reportFunctions.FillTableCell(report, "Grootboek", GrootBoekGeneral.grootBoek(nr), rij, 1)
                End If
            Next
            ' The preview gets the document only after every row has been filled.
            Prev.Document = report
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - frm_GrootboekPrinten_Load"
            ErPres()
        End Try
    End Sub

    Private Sub frm_GrootboekPrinten_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' Keeps the preview control fitted to the window at each resize.
            reportFunctions.SetPreviewControlSize(Prev, Me)
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - frm_GrootboekPrinten_Resize"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The cursor is reset both after printing and in the Catch, so a failed print does not
            ' leave the wait cursor on.
            Cursor = Cursors.WaitCursor
            report.Print()
            Cursor = Cursors.Default
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - cmd_Print_Click"
            ErPres()
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmd_Setup_Click(sender As Object, e As EventArgs) Handles cmd_Setup.Click
        Try
            Fase = 0 : ErBnaam = ""
            report.PrintDialog()
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - cmd_Setup_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_PDF_Click(sender As Object, e As EventArgs) Handles cmd_PDF.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The name starts with the employer number, e.g. WgNr "012" gives "012Grootboek.pdf".
            sfd_SaveAsPdf.FileName = WgNr & "Grootboek.pdf"
            sfd_SaveAsPdf.Filter = "PDF bestanden (*.PDF)|*.pdf"
            ' Falls back to C:\ when WG(36) is not an existing folder.
            sfd_SaveAsPdf.InitialDirectory = If(IO.Directory.Exists(WG(36)), WG(36), "C:\")
            If sfd_SaveAsPdf.ShowDialog = DialogResult.OK Then report.Export(sfd_SaveAsPdf.FileName, True)
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - cmd_PDF_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Email_Click(sender As Object, e As EventArgs) Handles cmd_Email.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim lMails As New List(Of objMailGegevens)
            Dim mail As New objMailGegevens
            ' The master list has no employer folder; it goes out from the data folder.
            Dim pdfbestand As String = If(GrootBoekGeneral.masterMuteer, Pad & "LMailGrootboek.pdf", Pad & WgNr & "\LMail" & WgNr & "Grootboek.pdf")
            report.Export(pdfbestand, True)
            ' For the master list the address is left empty.
            mail.Email = If(GrootBoekGeneral.masterMuteer, "", WG(10))
            mail.Onderwerp = "Grootboekrekeningen"
            mail.BodyTekst = "Bijgaand uw " & mail.Onderwerp.ToLower
            mail.listAttachments.Add(pdfbestand)
            lMails.Add(mail)
            ' The mail list is written under the user's login name, and LogiMail.exe is then
            ' started with that same name.
            mail.WriteFile(lMails, objMailGegevens.eOptie.DirectMails, gebruiker.loginNaam)
            Fase = 40
            ' ErBnaam holds the program path before the start, so a failed start is reported with
            ' that path.
            ErBnaam = Pad & "LogiMail.exe"
            Process.Start(ErBnaam, gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - cmd_Email_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        ' Closing only this form makes FormClosed show frm_GrootBoek again.
        Close()
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        ' Einde goes through QuitApplication instead of Close. FormClosed shows frm_GrootBoek
        ' again only when quitingApplication is not set.
        QuitApplication()
    End Sub

    Private Sub frm_GrootboekPrinten_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Stores the window position, the counterpart of GetReportPosition in Load.
            SetReportPosition(Me)
            ' frm_GrootBoek hid itself for the preview; Terug (or the window's close box) shows it again.
            If Not quitingApplication Then frm_GrootBoek.Visible = True
        Catch ex As Exception
            ErModule = "GrootBoek - frm_GrootboekPrinten - frm_GrootboekPrinten_FormClosed"
            ErPres()
        End Try
    End Sub
End Class
