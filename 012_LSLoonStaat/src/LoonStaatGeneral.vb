Imports System.IO
Imports SelnoDor.GeneralFunctions

''' <summary>
''' Shared state of the payroll ledger: the report type from the start argument, the chosen period
''' and blocks, and the totals the forms collect. The start and close routines copy the user's
''' preferences in and out, as the other programs do.
''' </summary>
Public Module LoonStaatGeneral
    Public Const sModule As String = "LoonStaat"

    Public formCaption As String = ""
    Public labelTekst As String = ""
    Public OnthoudArgument As String = ""

    Public alleWerkNemers As Boolean
    Public LSperiodeKeuze As Boolean
    Public keuzePeriode As Boolean
    Public keuzeTijdvak As Boolean
    Public periodeVan As Integer
    Public periodeTM As Integer
    Public tijdvakVan As Date
    Public tijdvakTM As Date

    Public blokLoonStaatWettelijk As Boolean
    Public blokLoonStaatLogiSal As Boolean
    Public blokInhoudingenWn As Boolean
    Public blokInhoudingenWg As Boolean
    Public blokDiversen As Boolean
    Public blokLoonCodes As Boolean
    Public blokReserveringen As Boolean
    Public blokGrondSlagen As Boolean
    Public blokMutaties As Boolean

    Public alleenTotalenWerkgever As Boolean
    Public alleenMutaties As Boolean
    Public alleenBoekingenPerLoonCode As Boolean
    Public alleenDiverseGegevens As Boolean
    Public alleenReserveringen As Boolean
    Public alleenTotalenAlleLooncodes As Boolean

    Public geenSlips As Boolean
    Public InclAant As Boolean
    ' Kept for the session, so a second run offers the wage codes chosen before.
    Public listLoonCodesSelected As New List(Of String)
    ' Millimetres of page height the PrintFunctions tables have used.
    Public MMteller As Integer
    ' The names of the ten bases, read by LeesGrondslagen; every new objLoonStaatPrint takes them.
    Public grondSlagHeadersGelezen As New objGrondSlagHeaders

    ' Totals over all employees, row = employee number (0 to 10000), column = item.
    Public werknemersTotalen(10000, 70) As Double
    Public InhoudingenTotalen(10000, 70) As Double
    Public looncodesWerkNemersTotalen(10000, 10) As Double
    Public reserveringenWgTotaal(10000, 9) As Double
    Public kolomTotalen(20, 10000) As Double
    Public Kolom(20, 0) As Double
    Public kolomTotalenGeteld As Boolean
    ' Totals of the employer and of the employee being read.
    Public werkgeverTotalen(70) As Double
    Public werkgeverEindTotalen(10) As Double
    Public inhoudingWgTotalen(70) As Double
    Public reserveringenTotalenWg(9) As Double
    Public werknemerTotalen(70) As Double
    Public inhoudingTotalen(70) As Double
    Public looncodesWerkNemerTotalen(10) As Double
    Public reserveringenIn(100, 9) As Double
    Public reserveringenUit(100, 9) As Double
    Public reserveringenInAantal As Integer
    Public reserveringenUitAantal As Integer

    Public Sub LoonStaatStart()
        Try
            Fase = 0
            ErBnaam = ""
            ' Preferences come from the user record only in the multi-user set-up.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
            End If
            quitingApplication = False
        Catch ex As Exception
            ErModule = "LoonStaat - LoonStaatGeneral - LoonStaatStart"
            ErPres()
        End Try
    End Sub

    Public Sub LoonStaatSluit()
        Try
            Fase = 0
            ErBnaam = ""
            ModuleUitLijst("LoonStaat")
            If instellingen.multiUser = "199959" Then
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.werkNemerLaatstGeopend = instellingen.werkNemerLaatstGeopend
                gebruiker.werkNemerVolgorde = instellingen.werkNemerVolgorde
            End If
            instellingen.WriteFile(gebruiker)
        Catch ex As Exception
            ErModule = "LoonStaat - LoonStaatGeneral - LoonStaatSluit"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the names of the ten bases of employer WgNr (one quoted name a line) into
    ''' grondSlagHeadersGelezen.
    ''' </summary>
    Public Sub LeesGrondslagen()
        Dim namen(10) As String
        Try
            Fase = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "GRSL.DAT"
            Dim x As Integer = 0
            Using lezen As New StreamReader(ErBnaam)
                Do While Not lezen.EndOfStream And x < 10
                    x += 1
                    namen(x) = lezen.ReadLine.Replace("""", "")
                Loop
            End Using
            With grondSlagHeadersGelezen
                .grondSlagHeader1 = namen(1) : .grondSlagHeader2 = namen(2) : .grondSlagHeader3 = namen(3)
                .grondSlagHeader4 = namen(4) : .grondSlagHeader5 = namen(5) : .grondSlagHeader6 = namen(6)
                .grondSlagHeader7 = namen(7) : .grondSlagHeader8 = namen(8) : .grondSlagHeader9 = namen(9)
                .grondSlagHeader10 = namen(10)
            End With
        Catch ex As Exception
            ErModule = "LoonStaat - LoonStaatGeneral - LeesGrondslagen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The choice of wage codes is kept for the session; codes the employer's LK no longer names
    ''' ("code name" as frm_03LoonCodes lists them) are dropped from it.
    ''' </summary>
    Public Sub SetLoonCodesSelected()
        Try
            Fase = 0
            ErBnaam = ""
            listLoonCodesSelected.RemoveAll(Function(lc) Not Enumerable.Range(0, 100).Any(
                Function(k) LK(2, k).Trim.Length <> 0 AndAlso CStr(k + 100) & " " & LK(2, k) = lc))
        Catch ex As Exception
            ErModule = "LoonStaat - LoonStaatGeneral - SetLoonCodesSelected"
            ErPres()
        End Try
    End Sub
End Module
