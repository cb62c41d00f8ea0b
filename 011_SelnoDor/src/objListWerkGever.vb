Imports System.IO

''' <summary>
''' One employer of the index DEXWG.KOP (lines "nnn name"); blocked administrations are left to the callers.
''' </summary>
Public Class objListWerkGever
    Public nummer As String = ""
    Public naam As String = ""

    ''' <summary>
    ''' An empty zoekNaam matches every employer, because every string contains "". The match
    ''' ignores case because both sides are upper-cased.
    ''' </summary>
    Public Function ReadFile(instellingen As objInstellingen, gebruiker As objUser, Optional zoekNaam As String = "") As List(Of objListWerkGever)
        Dim lijst As New List(Of objListWerkGever)
        ErBnaam = Pad & "DEXWG.KOP"
        ' A missing DEXWG.KOP throws here, unlike the employee index, which yields an empty list.
        For Each regel In File.ReadAllLines(ErBnaam)
            regel = regel.Replace("""", "").Trim
            If regel.Length < 3 Then Continue For
            ' "012 Bakker" gives nummer "012" and naam "Bakker"; lines shorter than three
            ' characters were skipped above.
            Dim wg As New objListWerkGever With {.nummer = regel.Substring(0, 3), .naam = regel.Substring(3).Trim}
            If wg.naam.ToUpper.Contains(zoekNaam.ToUpper) Then lijst.Add(wg)
        Next
        Return lijst
    End Function

    Public Sub Sorteer(lijst As List(Of objListWerkGever), opNummer As Boolean)
        ' Numbers are compared as text, which keeps numeric order only because they have a fixed
        ' width: "009" sorts before "010".
        lijst.Sort(Function(a, b) If(opNummer, String.Compare(a.nummer, b.nummer), String.Compare(a.naam, b.naam)))
    End Sub
End Class

''' <summary>
''' One employee of an employer's index &lt;Wg&gt;\&lt;Wg&gt;emdex.dat (lines "nnnn name").
''' </summary>
Public Class objListWerkNemer
    Public nummer As String = ""
    Public naam As String = ""

    Public Function ReadFile(instellingen As objInstellingen, werkGeverNummer As String) As List(Of objListWerkNemer)
        Dim lijst As New List(Of objListWerkNemer)
        ErBnaam = Pad & werkGeverNummer & "\" & werkGeverNummer & "emdex.dat"
        ' A missing index gives an empty list rather than an error.
        If Not File.Exists(ErBnaam) Then Return lijst
        For Each regel In File.ReadAllLines(ErBnaam)
            regel = regel.Replace("""", "").Trim
            ' Employee numbers take four characters, so "0042 Jansen" gives nummer "0042" and naam
            ' "Jansen".
            If regel.Length >= 4 Then lijst.Add(New objListWerkNemer With {.nummer = regel.Substring(0, 4), .naam = regel.Substring(4).Trim})
        Next
        Return lijst
    End Function

    Public Sub Sorteer(lijst As List(Of objListWerkNemer), opNummer As Boolean)
        lijst.Sort(Function(a, b) If(opNummer, String.Compare(a.nummer, b.nummer), String.Compare(a.naam, b.naam)))
    End Sub
End Class
