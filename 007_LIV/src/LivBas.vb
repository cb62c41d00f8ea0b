Imports System.IO

''' <summary>
''' LKV/LIV overview: the start, and the figures per employee (1 to 9999) that FrmPrLiv prints,
''' gathered from the employer's payroll-tax returns (*.xml in its folder). Of several returns for
''' one period only the last by file name counts.
''' </summary>
Module LivBas
    ' LIV 2020: average hourly wage 10,29 to 12,87, 0,51 per paid hour, at most 1.000 a year, at
    ' least 1.248 paid hours. LKV and youth LIV come from algperc.fix (AP 120-127, 135-148).
    Public GrensHoogOnder As Double = 10.29, GrensHoogBoven As Double = 12.87
    Public SubsHoog As Double = 0.51, MaxHoog As Double = 1000, Jaaruren As Integer = 1248
    Public Jaar As String, XmlAangTijdvak As String, WgNaam As String, EN As Integer
    Public EmpsDone(9999) As Boolean, Naamdex(10000) As String, Jlft(9999) As Integer, AantIKV(9999) As Integer
    ' First index 1, last 0: the year total, as the report reads them.
    Public LnSV(1, 9999, 0) As Double, AantVerlUGew(1, 9999, 0) As Double, AantVerlUAow(1, 9999, 0) As Double
    ' LKV hours per employee; column 14 holds the year.
    Public UrenLkvOud(9999, 14) As Double, UrenLkvAgh(9999, 14) As Double, UrenLkvDgr(9999, 14) As Double, UrenLkvHer(9999, 14) As Double
    Public SubsLkvOud As Double, SubsLkvAgh As Double, SubsLkvDgr As Double, SubsLkvHer As Double
    ' Returns where ZW is off and WW or WAO on: 0 employee number, 1 period concerned, 2 return period.
    Public VerzStatusFout(1000, 2) As String, VerzStatusTlr As Integer
    Public vla(12) As String, tijdVak(13) As String
    Public ETIngLbPh As Double, ETPrWaoAof As Double, ETPrWgaWhk As Double, ETPrAwf As Double, ETPrWgf As Double, ETBijdrZvw As Double
    Public WgIngLbPh As Double, WgPrWaoAof As Double, WgPrWgaWhk As Double, WgPrAwf As Double, WgPrWgf As Double, WgWghZvw As Double, WgBijdrZvw As Double

    Public Sub LivStart()
        Try
            Fase = 0 : ErBnaam = ""
            Jaar = ditJaar.ToString : XmlAangTijdvak = Jaar
        Catch ex As Exception
            ErModule = "Liv - LivBas - LivStart"
            ErPres()
        End Try
    End Sub

    Public Function Mooigetal(ByVal Getal As Double) As String
        Return FormatNumber(Getal, 2, False, False, True)
    End Function

    ''' <summary>Reads employer WgNr, its employees and all its returns into the globals above.</summary>
    Public Sub LeesLivAangiften()
        Dim BsnW(9999) As String, IkvNrs(9999) As String
        Try
            Fase = 0 : ErBnaam = ""
            For Each A As Array In New Array() {EmpsDone, Jlft, AantIKV, LnSV, AantVerlUGew, AantVerlUAow, UrenLkvOud, UrenLkvAgh, UrenLkvDgr, UrenLkvHer, VerzStatusFout}
                Array.Clear(A, 0, A.Length)
            Next
            VerzStatusTlr = 0
            LeesWgStam() : WgNaam = WG(1)
            For P As Integer = 0 To 12 : vla(P) = Mid(WG(21), 2 + P * 10, 10) : Next
            Fase = 10
            ' As in Wabjaar: the whole index line is the name, EmpDex keeps the four-digit number.
            LeesEmpDex()
            For E As Integer = 1 To EmpLaatste
                Naamdex(E) = EmpDex(E) : EmpDex(E) = Strings.Left(EmpDex(E), 4)
                EmpNr = EmpDex(E) : LeesEmpStam()
                BsnW(ConvertToInt32(EmpNr)) = PuntenWeg(Emp(9))
            Next
            Fase = 20
            ' The last file by name per period start replaces the earlier ones.
            Dim PerTv As New SortedDictionary(Of String, String)
            Dim Namen As New List(Of String)(Directory.GetFiles(Pad & WgNr))
            Namen.Sort(StringComparer.Ordinal)
            For Each Bestand As String In Namen
                If UCase(Strings.Right(Bestand, 4)) <> ".XML" Then Continue For
                ErBnaam = Bestand : LeesWebImport(Bestand)
                TA1 = ZoekInX("<TijdvakAangifte>", 1, BerLaatste)
                Z1 = ZoekInX("<DatAanvTv>", TA1, BerLaatste)
                If TA1 > 0 And Z1 > 0 Then PerTv(Mid(Ber(Z1), P1, P2 - P1)) = Bestand
            Next
            For Each Bestand As String In PerTv.Values
                Fase = 30 : ErBnaam = Bestand : LeesWebImport(Bestand)
                TA1 = ZoekInX("<TijdvakAangifte>", 1, BerLaatste) : TA2 = ZoekInX("</TijdvakAangifte>", TA1, BerLaatste)
                Z1 = ZoekInX("<DatAanvTv>", TA1, TA2)
                Oude = Mid(Ber(Z1), P1, P2 - P1)
                Dim Tv As String = Strings.Right(Oude, 2) & "/" & Mid(Oude, 6, 2) & "/" & Strings.Left(Oude, 4)
                Z2 = TA1
                Do
                    Z1 = ZoekInX("<InkomstenverhoudingInitieel>", Z2, TA2)
                    If Z1 = 0 Then Exit Do
                    Z2 = ZoekInX("</InkomstenverhoudingInitieel>", Z1, TA2)
                    If Z2 = 0 Then Exit Do
                    Fase = 40
                    Z3 = ZoekInX("<SofiNr>", Z1, Z2) : If Z3 = 0 Then Continue Do
                    Dim W As Integer = Array.IndexOf(BsnW, Mid(Ber(Z3), P1, P2 - P1), 1)
                    If W < 1 Then Continue Do
                    EmpsDone(W) = True
                    Z3 = ZoekInX("<NumIV>", Z1, Z2)
                    If Z3 > 0 AndAlso InStr(IkvNrs(W), "|" & Mid(Ber(Z3), P1, P2 - P1) & "|") = 0 Then
                        IkvNrs(W) &= "|" & Mid(Ber(Z3), P1, P2 - P1) & "|" : AantIKV(W) += 1
                    End If
                    Z3 = ZoekInX("<Gebdat>", Z1, Z2) : Emp(10) = ""
                    If Z3 > 0 Then
                        Oude = Mid(Ber(Z3), P1, P2 - P1)
                        Emp(10) = Strings.Right(Oude, 2) & "/" & Mid(Oude, 6, 2) & "/" & Strings.Left(Oude, 4)
                        ' Youth LIV takes the age on 31 December of the year before.
                        Jlft(W) = LeeftijdOpDatum(Emp(10), "31/12/" & (ditJaar - 1).ToString)
                    End If
                    Fase = 50
                    Z3 = ZoekInX("<LnSV>", Z1, Z2) : If Z3 > 0 Then LnSV(1, W, 0) += Val(Mid(Ber(Z3), P1, P2 - P1))
                    Dim Uren As Double = 0
                    Z3 = ZoekInX("<AantVerlU>", Z1, Z2) : If Z3 > 0 Then Uren = Val(Mid(Ber(Z3), P1, P2 - P1))
                    ' Hours after the AOW age count for the minimum, not for the subsidy.
                    If Z3 > 0 AndAlso Emp(10) <> "" AndAlso AowerBijInDienst(Tv) Then
                        AantVerlUAow(1, W, 0) += Uren
                    Else
                        AantVerlUGew(1, W, 0) += Uren
                    End If
                    If IndJ("IndAvrLkvOudrWn") Then UrenLkvOud(W, 14) += Uren
                    If IndJ("IndAvrLkvAgWn") Then UrenLkvAgh(W, 14) += Uren
                    If IndJ("IndAvrLkvDgBafSb") Then UrenLkvDgr(W, 14) += Uren
                    If IndJ("IndAvrLkvHpAgWn") Then UrenLkvHer(W, 14) += Uren
                    Fase = 60
                    If Not IndJ("<IndZW>") And (IndJ("<IndWW>") Or IndJ("<IndWAO>")) Then
                        VerzStatusTlr += 1
                        VerzStatusFout(VerzStatusTlr, 0) = Strings.Right("000" & W.ToString, 4)
                        VerzStatusFout(VerzStatusTlr, 1) = Tv : VerzStatusFout(VerzStatusTlr, 2) = Tv
                    End If
                Loop
            Next
        Catch ex As Exception
            ErModule = "Liv - LivBas - LeesLivAangiften"
            ErPres()
        End Try
    End Sub

    ''' <summary>True when the element Tag within the relation Z1 to Z2 holds "J".</summary>
    Private Function IndJ(ByVal Tag As String) As Boolean
        Dim Regel As Integer = ZoekInX(Tag, Z1, Z2)
        Return Regel > 0 AndAlso Mid(Ber(Regel), P1, P2 - P1) = "J"
    End Function
End Module
