''' <summary>
''' Holds one employee row of the collective statement. Identity and period fields are kept as
''' strings. Two matching sets of numeric totals follow, one for the current year and one for the
''' previous year, and only the previous-year set is explicitly initialised to zero.
''' </summary>
Public Class objVerzamelLoonStaatData
    ''' <summary>
    ''' Number and dates are held as text, so no parsing or formatting happens here.
    ''' </summary>
    Public werkNemerNummer As String
    Public bsn As String
    Public werknemerNaam As String
    Public geboorteDatum As String
    Public geslacht As String
    Public beroep As String
    Public periodeVan As String
    Public periodeTot As String

    '*** Werkelijk jaar
    Public aantalDagen As Double
    Public aantalUren As Double
    Public partTime As Double
    Public loonInGeld As Double
    Public svwLoon As Double
    Public heffingsLoon As Double
    Public pensioen As Double
    '*** Alleen voor Pensioen Bijlage in Axel
    Public ziekenFondsJaNee As String

    '*** Vorig Jaar
    Public aantalDagenVorigJaar As Double = 0
    Public aantalUrenVorigJaar As Double = 0
    Public partTimeVorigJaar As Double = 0
    Public loonInGeldVorigJaar As Double = 0
    Public svwLoonVorigJaar As Double = 0
    Public heffingsLoonVorigJaar As Double = 0
    Public pensioenVorigJaar As Double = 0

End Class
