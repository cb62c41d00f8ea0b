Imports System.IO

''' <summary>
''' Shared state of the WAB check: the chosen employers, the return files, the period table and
''' the per-employee figures that Frm3Log2 gathers and Frm6PrLA prints. Arrays indexed by employee
''' run to 9999 (9998 holds records without a LogiSal employee), by period 0 to 12 with 14 as the
''' year total.
''' </summary>
Module WabjaarBas
    Public Helplink As String = onlineHelpPad
    Public wgLst(1000) As String, wgT As Integer
    Public XLHs(100) As String, XLHlaatste As Integer
    Public MasLstAangiften(10000) As String, MLAlaatste As Integer
    Public LaTV(13, 1) As String
    Public AangifteTijdvak As Integer, JaarCorr As Boolean, CumulatiefLA As Boolean, LaSerie As Boolean
    Public JaarKlaar As Boolean, FataalFout As Boolean, HistTelCorr As Boolean
    Public LTe As String, ZoekSofi As String
    Public EN As Integer, EmpX As Integer, EmpY As Integer, EmpZ As Integer, PerX As Integer
    Public Co1 As Integer, Co2 As Integer, CorrX As Integer, J1 As Integer
    Public AtvKaldagen As Integer, CUfactor As Double, UrenGrens As Double, AangifteLengte As String

    Public EmpsDone(9999) As Boolean
    Public SofiDex(9999) As String, NumIvDex(9999) As String, NaamDex(9999) As String, GebDatDex(9999) As String
    Public DidDex(9999) As String, WgBetDex(9999) As String, DatAanvDex(9999) As String, DatEindDex(9999) As String
    Public CdAardDex(9999) As String
    Public GebdatAgg(9999, 14) As String, DIDAgg(9999, 14) As String, DUDAgg(9999, 14) As String, EmpAgg(9999, 14) As Boolean
    Public Kaldagen(9999, 14) As Integer, Weging(9999) As Double
    ' First index: 0 the period value, 1 the year total (kept at period 0).
    Public PrAWfV(1, 9999, 14) As Double, PrAWfFl(1, 9999, 14) As Double, PrAWfHz(1, 9999, 14) As Double
    Public AantVerlU(1, 9999, 14) As Double, AantUitzU(1, 9999, 14) As Double
    Public CtrctUrenPWkLg(1, 9999, 14) As Double, CtrctUrenPWkAll(1, 9999, 14) As Double
    ' Contract hours spread per day of the year (GCtel) and the days counted (GCNoe).
    Public GCtel As New DagTellers, GCNoe As New DagTellers
    Public IntrekTeller(14) As Integer, IntrekN(14, 1001) As String, IntrekS(14, 1001) As String, IntrekP(14, 1001) As String
    Public ATotTeBet(14) As Double, ATotGen(14) As Double, Acorr(14) As Double, BetaaldPP(14, 99) As Double

    ' Rows per employee of all chosen employers (see NaarMatrix) and the totals per BSN.
    Public Bsn(9000, 20) As String, BsnT(9000, 366) As Double, BsnN(9000, 366) As Double, bsnL As Integer
    Public Tot(9000, 10) As String, totL As Integer

    ''' <summary>
    ''' Per employee a table of day of the year by period, made on the first value that is not 0,
    ''' so the 10000 employees take room only when they have days.
    ''' </summary>
    Public Class DagTellers
        Private ReadOnly Wn(9999)(,) As Double
        Default Public Property Item(ByVal Wnr As Integer, ByVal Dag As Integer, ByVal Per As Integer) As Double
            Get
                If Wn(Wnr) Is Nothing Then Return 0
                Return Wn(Wnr)(Dag, Per)
            End Get
            Set(ByVal value As Double)
                If Wn(Wnr) Is Nothing Then
                    If value = 0 Then Return
                    Wn(Wnr) = New Double(366, 14) {}
                End If
                Wn(Wnr)(Dag, Per) = value
            End Set
        End Property
    End Class

    Public Sub WabjaarStart()
        Try
            Fase = 0 : ErBnaam = ""
            LeesDagenFix()
            SchrijfOpenModuleFix(True, "Wabjaar" & gebruiker.loginNaam)
        Catch ex As Exception
            ErModule = "WabJaar - WabjaarBas - WabjaarStart"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Clears everything read for one employer. The rows in Bsn and the list MasLstAangiften stay,
    ''' they gather all chosen employers.
    ''' </summary>
    Public Sub AlleVarLeeg()
        Try
            Fase = 0 : ErBnaam = ""
            For Each A As Array In New Array() {EmpsDone, SofiDex, NumIvDex, NaamDex, GebDatDex, DidDex, WgBetDex, DatAanvDex, DatEindDex, CdAardDex,
                    GebdatAgg, DIDAgg, DUDAgg, EmpAgg, Kaldagen, Weging, PrAWfV, PrAWfFl, PrAWfHz, AantVerlU, AantUitzU, CtrctUrenPWkLg, CtrctUrenPWkAll,
                    IntrekTeller, IntrekN, IntrekS, IntrekP, ATotTeBet, ATotGen, Acorr, BetaaldPP, XLHs, LaTV}
                Array.Clear(A, 0, A.Length)
            Next
            ' The text per employee is read as "" (DidDex(EmpX).Replace also for slot 9998), not Nothing.
            For Each A As String() In New String()() {SofiDex, NumIvDex, NaamDex, GebDatDex, DidDex, WgBetDex, DatAanvDex, DatEindDex, CdAardDex, XLHs}
                For i As Integer = 0 To A.Length - 1 : A(i) = "" : Next
            Next
            GCtel = New DagTellers : GCNoe = New DagTellers
            XLHlaatste = 0 : FataalFout = False : JaarKlaar = False
        Catch ex As Exception
            ErModule = "WabJaar - WabjaarBas - AlleVarLeeg"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' LaTV(p, 0) and LaTV(p, 1) get start and end of period p as dd/mm/yyyy from WG(21): after the
    ''' code digit ten characters per period, "01/0131/01" being 01/01 to 31/01. An unused period
    ''' gives "00/00/yyyy", which is no date.
    ''' </summary>
    Public Sub VulTijdvakken()
        Try
            Fase = 0 : ErBnaam = WG(21)
            For P As Integer = 0 To 12
                LaTV(P, 0) = Mid(WG(21), 2 + P * 10, 5) & "/" & ditJaar.ToString
                LaTV(P, 1) = Mid(WG(21), 7 + P * 10, 5) & "/" & ditJaar.ToString
            Next
        Catch ex As Exception
            ErModule = "WabJaar - WabjaarBas - VulTijdvakken"
            ErPres()
        End Try
    End Sub

    ''' <summary>The return files (*.xml) in the employer's folder, by name, into XLHs.</summary>
    Public Sub Indexeer()
        Try
            Fase = 0 : ErBnaam = Pad & WgNr
            Dim Namen As New List(Of String)
            For Each Bestand As String In Directory.GetFiles(Pad & WgNr)
                If UCase(Strings.Right(Bestand, 4)) = ".XML" Then Namen.Add(Path.GetFileName(Bestand))
            Next
            Namen.Sort(StringComparer.Ordinal)
            XLHlaatste = 0
            For Each Naam As String In Namen
                If XLHlaatste = 100 Then Exit For
                XLHlaatste += 1 : XLHs(XLHlaatste) = Naam
            Next
        Catch ex As Exception
            ErModule = "WabJaar - WabjaarBas - Indexeer"
            ErPres()
        End Try
    End Sub

    ''' <summary>A date of the return, "2020-03-15", as 15/03/2020.</summary>
    Public Function ConvDdNaarDdMmJjjj(ByVal Dd As String) As String
        If Len(Dd) < 10 Then Return Dd
        Return Mid(Dd, 9, 2) & "/" & Mid(Dd, 6, 2) & "/" & Strings.Left(Dd, 4)
    End Function
End Module
