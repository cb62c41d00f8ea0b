' Lets the user pick the default printer from a print dialog and keeps its name in
' instellingen.printerNaam, which is written to file for gebruiker when the form closes. Each
' handler resets fase and ErBnaam first. On an exception it sets ErModule to a label naming this
' form and the method, then calls ErPres.
Imports LogiSal.GeneralFunctions
Public Class frm_PrinterInstellingen
    Dim mailSettings As New SelnoDor.objMailInstellingen
    ''' <summary>
    ''' Set to True at the start of Load and back to False at its end, so it is True only while Load
    ''' is running.
    ''' </summary>
    Dim formLoad As Boolean = False

    Private Sub frm_PrinterInstellingen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            fase = 0 : ErBnaam = ""
            ' Saving here, rather than in cmd_Einde_Click, writes a printer chosen in this session
            ' whether the form is closed by the button or by the window itself.
            instellingen.WriteFile(gebruiker)
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - frm_PrinterInstellingen_FormClosing" : ErPres()
        End Try
    End Sub
    Private Sub frm_PrinterInstellingen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            fase = 0 : ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                ' Enter acts like Tab, moving focus to the next control, and Handled stops any
                ' further handling of the key.
                SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            End If
            ' F1 and F2 both open the help page for this subject.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/overzichten-en-specificaties-exporteren")
                e.Handled = True
                Exit Sub
            End If
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - frm_PrinterInstellingen_KeyDown" : ErPres()
        End Try
    End Sub
    Private Sub frm_PrinterInstellingen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            fase = 0 : ErBnaam = ""
            Me.Text = "Instellen printer " & ditJaar.ToString
            SetToolTips()
            System.Windows.Forms.Application.EnableVisualStyles()
            formLoad = True
            lbl_Printer.Text = "Standaard printer = " & instellingen.printerNaam
            fase = 10
            fase = 20
            formLoad = False
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - frm_PrinterInstellingen_Load" : ErPres()
        End Try
    End Sub
    Private Sub cmd_PrinterSelect_Click(sender As Object, e As EventArgs) Handles cmd_PrinterSelect.Click
        Dim FramePrintDialog As New PrintDialog
        Try
            fase = 0 : ErBnaam = ""
            ' All page-range and print-to-file options are turned off, so the dialog only offers a
            ' choice of printer.
            FramePrintDialog.AllowSelection = False : FramePrintDialog.AllowSomePages = False : FramePrintDialog.AllowCurrentPage = False : FramePrintDialog.AllowPrintToFile = False
            If FramePrintDialog.ShowDialog = DialogResult.OK Then
                ' Only an OK result changes the setting. Cancel keeps the previous printer, and
                ' the new name is not written to file until the form closes.
                instellingen.printerNaam = FramePrintDialog.PrinterSettings.PrinterName
                lbl_Printer.Text = "Standaard printer = " & instellingen.printerNaam
            End If
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - cmd_PrinterSelect_Click" : ErPres()
        End Try
    End Sub
    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            fase = 0 : ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - cmd_Einde_Click" : ErPres()
        End Try
    End Sub
#Region "SetToolTips"
    Private Sub SetToolTips()
        Dim newToolTip As New ToolTip
        Try
            fase = 0 : ErBnaam = ""
            newToolTip.SetToolTip(cmd_PrinterSelect, "Klik hier om de standaard printer in te stellen")
            Exit Sub
        Catch ex As Exception
            ErModule = "LogiSal Hoofdmenu - frm_PrinterInstellingen - SetToolTips" : ErPres()
        End Try
    End Sub
#End Region
End Class
