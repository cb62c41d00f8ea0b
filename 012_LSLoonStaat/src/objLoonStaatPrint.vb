''' <summary>
''' The data of one printed ledger as frm_03KeuzePeriode collects it from the slip files and
''' frm_03PrintLoonStaat and the CSV export show it: per employee one list per block, each list a
''' row per period plus its "Begin" and "Totaal" rows. Only the members the forms use.
''' </summary>
Public Class objLoonStaatPrint
    ''' <summary>
    ''' Header texts for the printed ledger; they are plain strings and stay Nothing until the
    ''' collecting form fills them.
    ''' </summary>
    Public reportTitle As String
    Public printTijd As String
    Public werkGeverNaam As String
    Public periodeString As String
    ''' <summary>
    ''' Starts as an empty list, never Nothing, so the forms can add and loop over employees without
    ''' a check; each objWerkNemer carries every block for one person.
    ''' </summary>
    Public listLoonStaatWerknemer As New List(Of objWerkNemer)
    ''' <summary>
    ''' Created empty here, as is reserveringHeaders below, so every header text starts as Nothing
    ''' until it is filled.
    ''' </summary>
    Public loonCodeHeaders As New obj10LoonCodesHeaders
    Public reserveringHeaders As New objReserveringHeaders
    ''' <summary>
    ''' Takes whatever grondSlagHeadersGelezen holds when this object is constructed;
    ''' objGrondSlagHeaders is a class, so this is a reference: a later change to that object shows
    ''' here too, but a later reassignment of grondSlagHeadersGelezen does not.
    ''' </summary>
    Public GrondSlagHeaders As objGrondSlagHeaders = grondSlagHeadersGelezen
    ''' <summary>
    ''' One objAlleLoonCodesTotalen per wage code with its total; also created empty.
    ''' </summary>
    Public listAlleLoonCodesTotalen As New List(Of objAlleLoonCodesTotalen)
End Class

''' <summary>
''' One employee; each list is one block of the ledger and starts empty, so an employee with no rows
''' in a block still has an empty list rather than Nothing.
''' </summary>
Public Class objWerkNemer
    Public nummer As String
    Public volledigeNaam As String
    Public achterNaam As String
    Public code As String
    Public doelgroepVolgNr As Integer
    Public listWettelijkeLoonStaat As New List(Of objWettelijkeLoonStaat)
    Public listInhoudingenWn As New List(Of objInhoudingenWn)
    Public listInhoudingenWg As New List(Of objInhoudingenWg)
    Public listDiversen As New List(Of objLoonStaatDiversen)
    Public listLoonCodes As New List(Of obj10LoonCodes)
    Public listReserveringenOpbouw As New List(Of objReserveringenOpbouw)
    Public listReserveringenVrijval As New List(Of objReserveringenVrijval)
    Public listGrondSlagen As New List(Of objGrondSlagen)
    Public listGrondSlagenTotaal As New List(Of objGrondSlagTotaalPeriodes)
    Public listMutaties As New List(Of objMutaties)
End Class

Public Class objWettelijkeLoonStaat
    ''' <summary>
    ''' periode is text, which lets the Begin and Totaal rows sit in the same list as the numbered
    ''' periods.
    ''' </summary>
    Public periode, datum, numIV, rechtTHK, jongGehandicapteKorting As String
    ''' <summary>
    ''' Amounts are Double and start at 0, so a field that is never set reads as zero.
    ''' </summary>
    Public loonInGeld, loonAnders, loonGewoon, loonBijzonder, aftrekPosten, svwLoon, zvwLoon, lhLoon As Double
    Public loonHeffing, bijdrageZvw, betaald, netto, arbeidsKorting, llVerlofKorting As Double
    Public tijdelijkeLoonHeffingsKorting, werkBonus, dagen, grondSlagLoon, overig, inhouding As Double
End Class

Public Class objInhoudingenWn
    Public periode As String
    ''' <summary>
    ''' Thirty numbered deduction amounts, and unset ones stay 0; objInhoudingenWg has the same
    ''' thirty slots for the employer side.
    ''' </summary>
    Public inhouding1Wn, inhouding2Wn, inhouding3Wn, inhouding4Wn, inhouding5Wn, inhouding6Wn, inhouding7Wn, inhouding8Wn, inhouding9Wn, inhouding10Wn As Double
    Public inhouding11Wn, inhouding12Wn, inhouding13Wn, inhouding14Wn, inhouding15Wn, inhouding16Wn, inhouding17Wn, inhouding18Wn, inhouding19Wn, inhouding20Wn As Double
    Public inhouding21Wn, inhouding22Wn, inhouding23Wn, inhouding24Wn, inhouding25Wn, inhouding26Wn, inhouding27Wn, inhouding28Wn, inhouding29Wn, inhouding30Wn As Double
End Class

Public Class objInhoudingenWg
    Public periode As String
    Public inhouding1Wg, inhouding2Wg, inhouding3Wg, inhouding4Wg, inhouding5Wg, inhouding6Wg, inhouding7Wg, inhouding8Wg, inhouding9Wg, inhouding10Wg As Double
    Public inhouding11Wg, inhouding12Wg, inhouding13Wg, inhouding14Wg, inhouding15Wg, inhouding16Wg, inhouding17Wg, inhouding18Wg, inhouding19Wg, inhouding20Wg As Double
    Public inhouding21Wg, inhouding22Wg, inhouding23Wg, inhouding24Wg, inhouding25Wg, inhouding26Wg, inhouding27Wg, inhouding28Wg, inhouding29Wg, inhouding30Wg As Double
End Class

Public Class objLoonStaatDiversen
    Public periode, afdeling, tabelLhKortingTijdvak, sectorPercentage As String
    ''' <summary>
    ''' Age is the only Integer here; the hours, days and cost fields are Double so fractions are
    ''' kept.
    ''' </summary>
    Public leefijd As Integer
    Public PeriodeCum, ziekteDagen, kostPrijs, uren, normUren, overUren, Contracturen, partTimeFactor, llverlofKorting As Double
End Class

Public Class obj10LoonCodes
    Public periode As String
    ''' <summary>
    ''' Ten amounts, numbered like the ten headers of obj10LoonCodesHeaders.
    ''' </summary>
    Public loonCode1, loonCode2, loonCode3, loonCode4, loonCode5, loonCode6, loonCode7, loonCode8, loonCode9, loonCode10 As Double
    ''' <summary>
    ''' A count per wage code, with the same numbering as the amounts above.
    ''' </summary>
    Public lcAant1, lcAant2, lcAant3, lcAant4, lcAant5, lcAant6, lcAant7, lcAant8, lcAant9, lcAant10 As Double
End Class

Public Class obj10LoonCodesHeaders
    Public periodeHeader As String
    Public loonCode1Header, loonCode2Header, loonCode3Header, loonCode4Header, loonCode5Header, loonCode6Header, loonCode7Header, loonCode8Header, loonCode9Header, loonCode10Header As String
End Class

Public Class objReserveringenOpbouw
    Public periode As String
    ''' <summary>
    ''' Nine slots, matching the nine headers of objReserveringHeaders and the nine release slots of
    ''' objReserveringenVrijval.
    ''' </summary>
    Public ReserveringOpbouw1, ReserveringOpbouw2, ReserveringOpbouw3, ReserveringOpbouw4, ReserveringOpbouw5, ReserveringOpbouw6, ReserveringOpbouw7, ReserveringOpbouw8, ReserveringOpbouw9 As Double
End Class

Public Class objReserveringenVrijval
    Public periode As String
    Public ReserveringVrijVal1, ReserveringVrijVal2, ReserveringVrijVal3, ReserveringVrijVal4, ReserveringVrijVal5, ReserveringVrijVal6, ReserveringVrijVal7, ReserveringVrijVal8, ReserveringVrijVal9 As Double
End Class

Public Class objReserveringHeaders
    Public periodeHeader As String
    Public reserveringHeader1, reserveringHeader2, reserveringHeader3, reserveringHeader4, reserveringHeader5, reserveringHeader6, reserveringHeader7, reserveringHeader8, reserveringHeader9 As String
End Class

Public Class objGrondSlagen
    Public periode, loonCode, omschrijving, Emp, Naam As String
    ''' <summary>
    ''' Ten numbered bases plus a cost price, matching the ten headers of objGrondSlagHeaders.
    ''' </summary>
    Public kostPrijs, grondSlag1, grondSlag2, grondSlag3, grondSlag4, grondSlag5, grondSlag6, grondSlag7, grondSlag8, grondSlag9, grondSlag10 As Double
End Class

Public Class objGrondSlagTotaalPeriodes
    Public omschrijving As String
    ''' <summary>
    ''' No periode field: a total row is told apart only by its omschrijving.
    ''' </summary>
    Public kostPrijsTotaal, grondSlagTotaal1, grondSlagTotaal2, grondSlagTotaal3, grondSlagTotaal4, grondSlagTotaal5, grondSlagTotaal6, grondSlagTotaal7, grondSlagTotaal8, grondSlagTotaal9, grondSlagTotaal10 As Double
End Class

Public Class objGrondSlagHeaders
    Public grondSlagHeader1, grondSlagHeader2, grondSlagHeader3, grondSlagHeader4, grondSlagHeader5, grondSlagHeader6, grondSlagHeader7, grondSlagHeader8, grondSlagHeader9, grondSlagHeader10 As String
End Class

Public Class objMutaties
    Public periode, datum, loonCode, omschrijving As String
    ''' <summary>
    ''' One row per mutation, with its own date and wage code; bedrag and aantalPercentage start at
    ''' 0.
    ''' </summary>
    Public bedrag, aantalPercentage As Double
End Class

''' <summary>One line of the list of all wage codes (start argument 77).</summary>
Public Class objAlleLoonCodesTotalen
    Public code, omschrijving As String
    Public bedragTotaal As Double
End Class
