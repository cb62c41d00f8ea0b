''' <summary>
''' One salary slip or cost-price specification as the report prints it: employer and employee
''' data, each header with its value, and the lists of slip, reservation, leave-hours, cost-price
''' and subsidy rows. All figures are held as formatted text.
''' </summary>
Public Class objSalarisSpecificatie
    Public werkGeversNaam, werkGeverAdres, werkGeverNummer, werkGeverPlaats As String
    Public werkNemerNummer, werkNemerNaam, werkNemerAchterNaam, werkNemerTussenVoegsel, werkNemerVoorNaam As String
    Public werkNemerAdres, werkNemerPlaats, werkNemerEmail As String
    Public BSNHeader, BSN, BSNess As String
    Public loonNummerHeader, loonNummer As String
    Public periodeDatumHeader, periodeDatum, periodeHeader, periodeNummer, periodeNummerDatum As String
    Public ContractAwfHeader, ContractAwf As String
    Public aantalLoonDagenHeader, aantalLoonDagen, aantalZiekteDagenHeader, aantalZiekteDagen As String
    Public aantalUrenHeader, aantalUren, arbeidsduurHeader, arbeidsduur As String
    Public partTimeFactorHeader, partTimeFactor, tabelLhKortingHeader, tabelLhKorting As String
    Public geboorteDatumHeader, geboorteDatum, beroepHeader, beroep, afdelingHeader, afdeling As String
    Public datumInDienstHeader, datumInDienst, datumUitDienstHeader, datumUitDienst As String
    Public basisSalarisHeader, basisSalaris, basisUurLoonHeader, basisUurLoon As String
    Public minimumLoonHeader, minimumLoon, vrijVeldHeader, vrijVeld As String
    Public heffingsLoonCumHeader, heffingsLoonCum, loonHeffingCumHeader, loonHeffingCum As String
    Public arbeidsKortingCumHeader, arbeidsKortingCum, loonDagenCumHeader, loonDagenCum As String
    Public ziekteDagenCumHeader, ziekteDagenCum, zvwCumHeader, zvwCum As String
    Public boodschapWerkgever, boodschapWerknemer, levensVerloopKorting, PdfWw, VolgnrEss As String
    Public basisGegevensAantalRegels, CumulatievenAantalRegels, EssEmpstatus As Integer
    Public erIsZvwLaag, printClaimRegel As Boolean
    Public slipGegevens As New List(Of objSlipGegevens)
    Public reserveringenGegevens As New List(Of objReserveringenGegevens)
    Public snipperUrenGegevens As New List(Of objSnipperUrenGegevens)
    Public kostPrijsGegevens As New List(Of objKostPrijsGegevens)
    Public subsidieGegevens As New List(Of objSubsidieGegevens)
    Public cumulatievenOverig As New List(Of objCumulatievenOverig)
End Class

''' <summary>
''' One printed slip row; printVet prints it in bold.
''' </summary>
Public Class objSlipGegevens
    Public omschrijving, heffingsLoon, grondslag, percentageOfAantal, brutoNetto As String
    Public printVet As Boolean
End Class

''' <summary>
''' One leave-hours (snipperuren/tvt) row: begin balance, added, taken and the balance after.
''' </summary>
Public Class objSnipperUrenGegevens
    Public omschrijving, begin, bij, af, cumulatieven As String
End Class
