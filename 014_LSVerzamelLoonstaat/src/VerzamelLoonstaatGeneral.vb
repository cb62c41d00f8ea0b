' Holds the shared state and the start and close routines for the collective payroll statement
' module. At start, when instellingen.multiUser equals a fixed code, the user's preferences are
' copied from gebruiker into instellingen. The start routine then sets the help file and loads the
' number of days in the year from a fixed file. At close, the module is removed from the module
' list, the preferences are copied back and the settings are written. Each routine sets Fase,
' ErBnaam and ErModule, which stay set when its Catch calls ErPres.
Imports System
Imports System.IO
Imports SelnoDor.GeneralFunctions


Module VerzamelLoonstaatGeneral
    Public VLperiodeKeuze As Boolean
    Public dagenInJaar As Integer
    Public periodeVan As Integer
    Public periodeTM As Integer
    Public keuzePeriode As Boolean
    Public keuzeTijdvak As Boolean
    Public tijdvakVan As Date
    Public tijdvakTM As Date
    Public periodeRegel As String
    Public asciiExcel As Boolean
    Public asciiExcelBestand As String

    Public Sub VerzamelLoonstaatStart()
        Try
            Fase = 0
            ErBnaam = ""
            ' Six preferences are copied in here, but the close routine copies back only five of
            ' them: it leaves out KnoppenHoofdmenu.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If

            Fase = 848
            myHelpProvider.HelpNamespace = Pad + "lshelp13.chm"
            ' The Boolean result is ignored. If algperc.fix is missing, the user sees a message
            ' and dagenInJaar keeps whatever value it already had, which is 0 unless it was set
            ' elsewhere.
            GetDagenInJaar()
            quitingApplication = False

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat-VerzamelLoonstaatGeneral-VerzamelLoonstaatStart"
            ErPres()
        End Try
    End Sub

    Public myHelpProvider As New System.Windows.Forms.HelpProvider()

    Public Sub VerzamelLoonStaatSluit()
        Try
            Fase = 0
            ErBnaam = ""
            ModuleUitLijst("VerzamelLoonstaat")
            If instellingen.multiUser = "199959" Then
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.werkNemerLaatstGeopend = instellingen.werkNemerLaatstGeopend
                gebruiker.werkNemerVolgorde = instellingen.werkNemerVolgorde
                gebruiker.startschermInstelling = instellingen.StartSchermInstelling
            End If
            ' The settings are written on every close, whether or not the multi-user branch ran.
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - VerzamelLoonstaatGeneral - VerzamelLoonStaatSluit"
            ErPres()
        End Try
    End Sub
    Public afdeling As Integer = 0
    Private Function GetDagenInJaar() As Boolean
        Try
            Fase = 0
            ErBnaam = ""
            Dim volRegel As String = ""
            Fase = 1
            ' ErBnaam also serves as the file path, so the file name is already set if the read
            ' fails.
            ErBnaam = Pad + "algperc.fix"
            If Not File.Exists(ErBnaam) Then
                MessageBox.Show("Bestand 'Algperc.fix' kon niet gevonden worden. Neem contact op met de helpdesk van SelnoDor.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            Fase = 2
            Using sr As StreamReader = New StreamReader(ErBnaam)
                ' Only the seventh line matters. The loop reads past the first six lines and keeps
                ' the last line it read. If the file has fewer than seven lines, ReadLine returns
                ' Nothing and volRegel ends up as Nothing.
                For c As Integer = 1 To 7
                    volRegel = sr.ReadLine
                Next

                dagenInJaar = ConvertToInt32(volRegel)
            End Using
            Return True
        Catch ex As Exception
            ErModule = "VerzamelLoonstaat - VerzamelLoonstaatGeneral - GetDagenInJaar"
            ErPres()
            Return False
        End Try
    End Function

End Module
