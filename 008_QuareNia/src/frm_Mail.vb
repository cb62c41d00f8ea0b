' Declares the designer-managed half of a Windows Forms window. Each on-screen control is a Friend
' WithEvents field, and private fields hold the form's working state: lists, counters, flags and
' two fixed-size string tables. The constructor hands control to InitializeComponent, and Dispose
' releases the designer's component container before the base Form does its own cleanup. The
' Imports line lets the two LogiSalNumberBox fields be typed from the SelnoDor namespace without
' qualification.
Imports SelnoDor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Mail
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any method with a matching Handles clause is
    ''' hooked up automatically when a control instance is assigned, and assigning a different
    ''' instance moves those handlers to the new one.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_FormTitle As System.Windows.Forms.Label
    Friend WithEvents cmd_SmtpSend As System.Windows.Forms.Button
    Friend WithEvents cmd_MailLokaal As System.Windows.Forms.Button
    Friend WithEvents cmd_Einde As System.Windows.Forms.Button
    Friend WithEvents txt_Aan As System.Windows.Forms.TextBox
    Friend WithEvents txt_Onderwerp As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Aan As System.Windows.Forms.Label
    Friend WithEvents lbl_Onderwerp As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chk_SSLEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Body As System.Windows.Forms.TextBox
    Friend WithEvents lsv_Bijlages As System.Windows.Forms.ListView
    Friend WithEvents cmd_Toevoegen As System.Windows.Forms.Button
    Friend WithEvents cmd_Verwijder As System.Windows.Forms.Button
    Friend WithEvents cmd_VerwijderAll As System.Windows.Forms.Button
    Friend WithEvents ofd_BestandToevoegen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents bgw_MailBulkActions As System.ComponentModel.BackgroundWorker
    Friend WithEvents btn_T1 As System.Windows.Forms.Button
    Friend WithEvents btn_T2 As System.Windows.Forms.Button
    Friend WithEvents btn_T3 As System.Windows.Forms.Button
    Friend WithEvents btn_T4 As System.Windows.Forms.Button
    Friend WithEvents btn_T5 As System.Windows.Forms.Button
    Friend WithEvents lbl_teksten As System.Windows.Forms.Label
    Friend WithEvents btn_T0 As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents lbl_Commands As System.Windows.Forms.Label
    Friend WithEvents grp_Twee As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Naam As System.Windows.Forms.Label
    Friend WithEvents txt_Naam As System.Windows.Forms.TextBox
    Friend WithEvents btnAfzKill As System.Windows.Forms.Button
    Friend WithEvents GPoort As SelnoDor.LogiSalNumberBox
    Friend WithEvents lbl_AfzEmail As System.Windows.Forms.Label
    Friend WithEvents txt_AfzNaam As System.Windows.Forms.TextBox
    Friend WithEvents lbl_BCC As System.Windows.Forms.Label
    Friend WithEvents lbl_AfzNaam As System.Windows.Forms.Label
    Friend WithEvents txt_BCC As System.Windows.Forms.TextBox
    Friend WithEvents txt_AfzEmail As System.Windows.Forms.TextBox
    Friend WithEvents LstServers As System.Windows.Forms.ListBox
    Friend WithEvents lblAfzNr As System.Windows.Forms.Label
    Friend WithEvents btnAfzVorig As System.Windows.Forms.Button
    Friend WithEvents btnAfzVolg As System.Windows.Forms.Button
    Friend WithEvents btnAfzOpslaan As System.Windows.Forms.Button
    Friend WithEvents btnAfzNieuw As System.Windows.Forms.Button
    Friend WithEvents lblPauze As System.Windows.Forms.Label
    Friend WithEvents lgs_PauzeTussenMails As SelnoDor.LogiSalNumberBox
    Friend WithEvents lblSSL As System.Windows.Forms.Label
    Friend WithEvents chk_SSLUseStart As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Poorten As System.Windows.Forms.Label
    Friend WithEvents lbl_Password As System.Windows.Forms.Label
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents lbl_UserName As System.Windows.Forms.Label
    Friend WithEvents txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Authenticatie As System.Windows.Forms.Label
    Friend WithEvents chk_Authenticatie As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_MailServer As System.Windows.Forms.Label
    Friend WithEvents txt_MailServer As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnShowList As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txt_CC As System.Windows.Forms.TextBox
    Friend WithEvents lbl_CC As System.Windows.Forms.Label
    Friend WithEvents btnBccUitleg As System.Windows.Forms.Button
    Friend WithEvents GoogleSignButton As System.Windows.Forms.Button
    Friend WithEvents GoogleLabel As System.Windows.Forms.Label

    ' hier komen mogelijks de variabelen opgeslagen die enkel in THIS ( Form_Mail )  moeten gekend zijn

    Private myHelpProvider As New HelpProvider

    ''' <summary>
    ''' These fields get their initial values while the object is being built, before the
    ''' constructor body runs, so listMailGegevens and lstStreams start as empty lists rather than
    ''' Nothing and can be added to straight away.
    ''' </summary>
    Dim cmdLine As String = ""
    Dim verwijderBestanden As Boolean = True
    Dim listMailGegevens As New List(Of objMailGegevens)
    Dim mailInstellingen As New objMailInstellingen
    Dim TekstGewijzigd As Boolean
    Dim TekstGetal As Integer = 0
    Dim BovenSend As Boolean = False
    Dim KnopNr As Integer
    Dim SmtpHoogsteNr As Integer = 0
    ''' <summary>
    ''' VB array bounds are upper indices, not lengths, so Meelservers(20, 5) holds 21 rows by 6
    ''' columns, with indices 0 to 20 and 0 to 5.
    ''' </summary>
    Dim Meelservers(20, 5) As String
    Dim MSlaatste As Integer
    ''' <summary>
    ''' Likewise Afzenders(20, 12) gives 21 rows of 13 columns; any row index of 21 or higher, or a
    ''' column index above 12, throws IndexOutOfRangeException.
    ''' </summary>
    Dim Afzenders(20, 12) As String
    Dim AfzLaatste As Integer
    Dim MessBody As String
    Dim MessKop As String
    Dim KomtVanHoofdmenu As Boolean
    Dim Defaultje As Integer
    Dim LeaveZonderOpslaan As Boolean = False
    Dim BestandToegevoegd As Boolean = False
    Dim lstStreams As New List(Of System.IO.FileStream)

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them, so this
    ''' call must come first, before any code reads those controls or depends on their event wiring.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even when disposing the container throws, so
        ' the base Form still gets its cleanup in that case.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' not on the finalizer path; the Nothing check covers a form whose components
            ' container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
