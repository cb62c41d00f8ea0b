Imports System.IO

''' <summary>
''' One user of the program, kept in Pad &amp; "user" &amp; loginNaam &amp; ".kop" as "name=value" lines.
''' </summary>
Public Class objUser
    Public loginNaam As String = ""
    Public wachtWoord As String = ""
    Public volledigeNaam As String = ""
    Public rechten As String = ""
    Public ingelogdLaatst As String = ""
    Public administratieBlocked1 As String = ""
    Public administratieBlocked2 As String = ""
    Public administratieBlocked3 As String = ""
    Public administratieBlocked4 As String = ""
    Public alleenToegangTot As String = ""
    Public naamInLoonAangifte As String = ""
    Public telInLoonAangifte As String = ""
    Public EmailGebruiker As String = ""
    Public UserAfzender As String = ""
    Public knoppenHoofdmenu As String = ""
    Public startschermInstelling As String = ""
    Public schermInstelling As String = ""
    Public slipIdPrinten As String = ""
    Public layOutCode As String = ""
    Public werkGeverLaatstGeopend As String = ""
    Public werkGeverVolgorde As String = ""
    Public werkNemerLaatstGeopend As String = ""
    Public werkNemerVolgorde As String = ""

    Private ReadOnly Property Bestand As String
        Get
            Return Pad & "user" & loginNaam & ".kop"
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings, then this user's file when there is one (login "" keeps the current
    ''' login). In multi-user mode the user's own last-opened and order values go into the settings,
    ''' the reverse of lcSchrijfGebruikerEnInstellingen.
    ''' </summary>
    Public Sub ReadFile(instellingen As objInstellingen, login As String)
        instellingen.ReadFile()
        If login <> "" Then loginNaam = login
        If loginNaam = "" OrElse Not File.Exists(Bestand) Then Return
        KopBestand.Lees(Me, Bestand)
        If instellingen.multiUser = "199959" Then
            instellingen.werkGeverLaatstGeopend = werkGeverLaatstGeopend
            instellingen.werkGeverVolgorde = werkGeverVolgorde
            instellingen.werkNemerLaatstGeopend = werkNemerLaatstGeopend
            instellingen.werkNemerVolgorde = werkNemerVolgorde
        End If
    End Sub

    ''' <summary>
    ''' A new user (nieuweGebruiker) never overwrites an existing user's file.
    ''' </summary>
    Public Sub WriteFile(nieuweGebruiker As Boolean)
        If nieuweGebruiker AndAlso File.Exists(Bestand) Then Return
        KopBestand.Schrijf(Me, Bestand)
    End Sub
End Class
