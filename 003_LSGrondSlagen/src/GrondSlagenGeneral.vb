''' <summary>
''' Shared state of the bases-and-premiums overview: the choices made in frm_KeuzePeriode and the
''' sums GetGegevens gathers there, read by frm_PrintGrondSlag.
''' </summary>
Module GrondSlagenGeneral
    ''' <summary>
    ''' grondslagen(kind, employee, period, column): kind 1 to 40, employee 1 to EmpLaatste (0 =
    ''' all), period 1 to 99 (0 = all, 100 = sum per employee), column 0 to 4.
    ''' </summary>
    Public grondslagen(,,,) As Double
    Public TelGrGedaan(,,) As Integer
    Public Vols(,) As Integer

    Public blokCumulatievenWg As Boolean
    Public blokCumulatievenWn As Boolean
    Public blokBoekingPerInhouding As Boolean

    ' periodeKeuze: only part of the year; keuzePeriode: by period number, keuzeTijdvak: by date.
    Public periodeKeuze As Boolean
    Public keuzePeriode As Boolean
    Public keuzeTijdvak As Boolean
    Public periodeVan As Integer
    Public periodeTM As Integer
    Public tijdvakVan As Date
    Public tijdvakTM As Date

    Public vorigePeriode As Integer
    Public periodeTeller As Integer
    Public laagstePeriode As Integer
    Public hoogstePeriodeDatum As Date
    Public vakantieGeldGedaan As Boolean
    Public zvwvIndex As Integer
    Public SpawwIndex As Integer
    Public sectorBouw As Boolean
    Public SectorZorg As Boolean
    Public quitingApplication As Boolean
End Module
