Imports System.IO

' The tests drive the forms' controls (Friend) directly.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Tests")>

''' <summary>
''' Globals and routines of the employee program (EmplMut) shared by its forms.
''' </summary>
Public Module WerknemerGeneral
    Public roosterUren As Double                    ' uren per week uit frm_Rooster
    Public roosterDagen As Integer                  ' dagen per week uit frm_Rooster
    ' The year-opening totals are fields 102 to 210 of the employee record itself, so CumEmp is
    ' the same array as Emp and SchrijfEmpStam saves them.
    Public CumEmp() As String = Emp
    Public WnHoogsteNieuwe As Integer               ' voorgesteld nieuw werknemernummer
    Public ArbeidsVerhouding2 As Boolean            ' kopie / 2e contract
    Public AV2Emp As String = ""                    ' bron-werknemer van de kopie
    Public AV2Wg As String = ""                     ' bron-werkgever van de kopie
    Public VolgEmp As String = ""
    Public WGnaam As String = ""
    Public NweEmp As Boolean
    Public AllesNaarVPmeld As Boolean
    Public AW As Integer
    Public TabNr As Integer
    Public ZFgrens As Double
    Public Landen As New List(Of String)            ' "NL - Nederland"

    ''' <summary>
    ''' Runs when the chooser closes: the last-opened employer/employee and the list orders are
    ''' written to the settings.
    ''' </summary>
    Public Sub SluitWerkNemer()
        Try
            Fase = 0
            ErBnaam = ""
            lcSchrijfGebruikerEnInstellingen()
        Catch ex As Exception
            ErModule = "Empl - WerknemerGeneral - SluitWerkNemer"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads landen.fix: one country a line, "code - naam".
    ''' </summary>
    Public Sub LeesLandenFix()
        Try
            Fase = 0
            ErBnaam = Pad & "landen.fix"
            Landen.Clear()
            For Each regel In File.ReadAllLines(ErBnaam)
                If regel.Trim <> "" Then Landen.Add(regel.Replace("""", "").Trim)
            Next
        Catch ex As Exception
            ErModule = "Empl - WerknemerGeneral - LeesLandenFix"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The note file TE&lt;nr&gt;.dat (rich text) of the current employee.
    ''' </summary>
    Public Function LeesNotities() As String
        ErBnaam = Pad & WgNr & "\" & WgNr & "TE" & EmpNr & ".dat"
        If File.Exists(ErBnaam) Then Return File.ReadAllText(ErBnaam)
        Return ""
    End Function

    Public Sub SchrijfNotities(tekst As String)
        ErBnaam = Pad & WgNr & "\" & WgNr & "TE" & EmpNr & ".dat"
        File.WriteAllText(ErBnaam, tekst)
    End Sub
End Module
