Imports System.IO

''' <summary>
''' Shared state of the import wizard (Frm0Start to Frm7WgEmps): the target employer, the source
''' folder, the chosen return files and their check results (LV), the options and the employees
''' made (Emps).
''' </summary>
Module ImpDerdenBas
    Public Localhelp As String = onlineHelpPad & "importeren-werknemers"
    Public MessKop As String, MessBody As String, Antw As DialogResult
    Public DoelPad As String, Bron As String, Unit4 As Boolean
    Public LASelectDex(10000) As String, LASelectDexLaatste As Integer
    ' Per message: 0 file name, 1 sequence number, 2/3 period start/end, 4 period number, 5 creation date, 7 "X" rejected.
    Public LV(7, 10000) As String
    Public LaTv(13, 1) As String, LaLHnummer As String, Verloontijdvak As Integer
    Public Klk As Boolean, ImpLK As String, NummerOvernemen As Boolean, KCum As Boolean
    ' Per employee made: 0 BSN, 1 PersNr in the return, 2 employee number given, 3 NumIV.
    Public Emps(5000, 3) As String, EmpT As Integer
    Public Landen As New List(Of String)

    ''' <summary>Reads the tables the import fills employees from: nationalities, CAOs, days, countries.</summary>
    Public Sub ImpDerdenStart()
        Try
            Fase = 0 : ErBnaam = ""
            LeesNatioosFix()
            Fase = 10 : LeesCaoFix()
            Fase = 20 : LeesDagenFix()
            Fase = 30 : ErBnaam = Pad & "landen.fix" : Landen.Clear()
            For Each Regel As String In File.ReadAllLines(ErBnaam)
                If Regel.Trim <> "" Then Landen.Add(Regel.Replace("""", "").Trim)
            Next
        Catch ex As Exception
            ErModule = "Imp3en(DN) - ImpDerdenBas - ImpDerdenStart"
            ErPres()
        End Try
    End Sub
End Module
