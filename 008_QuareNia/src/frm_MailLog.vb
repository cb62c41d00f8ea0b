Imports System.Drawing.Printing

''' <summary>
''' The log of a series send (frm_Mail.SendBulkMail writes a line per mail); print or close it when
''' the series is done.
''' </summary>
Public Class frm_MailLog
    Inherits Form

    ''' <summary>
    ''' The controls are built in code; txt_Log is read-only, and its text is what afdruk prints.
    ''' </summary>
    Friend ReadOnly txt_Log As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Location = New Point(12, 12), .Size = New Size(560, 360)}
    Friend WithEvents cmd_Print As New Button With {.Text = "&Print", .Location = New Point(376, 384), .Size = New Size(94, 25)}
    Friend WithEvents cmd_Einde As New Button With {.Text = "&Einde", .Location = New Point(478, 384), .Size = New Size(94, 25)}
    Private WithEvents afdruk As New PrintDocument

    ''' <summary>
    ''' The layout is fixed in pixels: a 584 by 421 client area, with the two buttons under the log
    ''' box.
    ''' </summary>
    Public Sub New()
        Text = "LogiMail - verzendlog"
        ClientSize = New Size(584, 421)
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange({txt_Log, cmd_Print, cmd_Einde})
    End Sub

    Private Sub cmd_Print_Click(sender As Object, e As EventArgs) Handles cmd_Print.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Print raises PrintPage, which draws the log; errors while printing go to ErPres.
            afdruk.Print()
        Catch ex As Exception
            ErModule = "LogiMail - frm_MailLog - cmd_Print_Click" : ErPres()
        End Try
    End Sub

    Private Sub afdruk_PrintPage(sender As Object, e As PrintPageEventArgs) Handles afdruk.PrintPage
        ' The whole log is drawn into the page margins in the box's own font and wraps there;
        ' HasMorePages is never set, so exactly one page is printed.
        e.Graphics.DrawString(txt_Log.Text, txt_Log.Font, Brushes.Black, e.MarginBounds)
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        ' Closes only the log window.
        Close()
    End Sub
End Class
