Imports System.IO
Imports System.Reflection

''' <summary>
''' The program's settings, kept in Pad &amp; "instel.kop" as one "name=value" line per field.
''' </summary>
Public Class objInstellingen
    ''' <summary>
    ''' Lees and Schrijf find the settings by reflection, so every public String field is one line
    ''' in instel.kop. Adding such a field adds a line. Renaming one loses its stored value, because
    ''' the field name is the key in the file.
    ''' </summary>
    Public multiUser As String = ""
    Public opties As String = ""
    Public sleutel As String = ""
    Public naamKantoor As String = ""
    Public kleineLicentie As String = ""
    Public boekJaar As String = ""
    Public versieNummer As String = ""
    Public versieNummerInternet As String = ""
    Public wachtWoord As String = ""
    Public printerNaam As String = ""
    Public keuzeMenu As String = ""
    Public KnoppenHoofdmenu As String = ""
    Public StartSchermInstelling As String = ""
    Public schermInstelling As String = ""
    Public laatsteUpdateCheck As String = ""
    Public werkGeverLaatstGeopend As String = ""
    Public werkNemerLaatstGeopend As String = ""
    Public werkGeverVolgorde As String = ""
    Public werkNemerVolgorde As String = ""
    Public SlipIDPrinten As String = ""
    Public layOutCode As String = ""
    Public loonBelastingNummer As String = ""
    Public uviNummer As String = ""
    Public guoNummer As String = ""
    Public leeg13 As String = ""
    ''' <summary>
    ''' As a List and not a String, this field is skipped by the reflection in KopBestand. It is
    ''' stored as one extra line with its items joined by ";".
    ''' </summary>
    Public listOpenModules As New List(Of String)

    Public Sub ReadFile()
        Dim waarden = KopBestand.Lees(Me, Pad & "instel.kop")
        ' RemoveEmptyEntries turns a missing or empty value into an empty list and drops empty
        ' items, so "A;;B" gives A and B.
        listOpenModules = If(waarden.ContainsKey("listOpenModules"), waarden("listOpenModules").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).ToList, New List(Of String))
    End Sub

    Public Sub WriteFile(user As objUser)
        ' The extra line is appended after all the field lines, and the file is overwritten as a
        ' whole.
        KopBestand.Schrijf(Me, Pad & "instel.kop", "listOpenModules=" & String.Join(";", listOpenModules))
    End Sub
End Class

''' <summary>
''' Reads and writes the public String fields of a settings object as "name=value" lines.
''' </summary>
Friend Module KopBestand
    ''' <summary>
    ''' The returned dictionary holds every pair in the file, including names that are not String
    ''' fields, so a caller can pick up extra lines such as listOpenModules.
    ''' </summary>
    Function Lees(doel As Object, bestand As String) As Dictionary(Of String, String)
        Dim waarden As New Dictionary(Of String, String)
        ErBnaam = bestand
        ' File.ReadAllLines throws when the file is missing; ErBnaam already names it for the
        ' error report.
        For Each regel In File.ReadAllLines(bestand)
            Dim p = regel.IndexOf("="c)
            ' The split is at the first "=", so "a=b=c" gives name "a" and value "b=c". Lines
            ' without "=" or starting with it are ignored, and a later duplicate name overwrites
            ' an earlier one.
            If p > 0 Then waarden(regel.Substring(0, p)) = regel.Substring(p + 1)
        Next
        For Each veld In doel.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            ' Fields that have no line in the file keep their current value.
            If veld.FieldType Is GetType(String) AndAlso waarden.ContainsKey(veld.Name) Then veld.SetValue(doel, waarden(veld.Name))
        Next
        Return waarden
    End Function

    Sub Schrijf(bron As Object, bestand As String, ParamArray extra As String())
        Dim regels As New List(Of String)
        For Each veld In bron.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            ' CStr of a Nothing field gives "", so such a field is written as "name=".
            If veld.FieldType Is GetType(String) Then regels.Add(veld.Name & "=" & CStr(veld.GetValue(bron)))
        Next
        regels.AddRange(extra)
        ErBnaam = bestand
        File.WriteAllLines(bestand, regels)
    End Sub
End Module
