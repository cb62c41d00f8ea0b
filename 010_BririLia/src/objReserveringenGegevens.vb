''' <summary>
''' Plain data holder with five public String fields and a Boolean printJaNee.
''' </summary>
Public Class objReserveringenGegevens

    Public omschrijving As String
    Public grondSlag As String
    Public percentageOfBe As String
    Public opbouw As String
    Public cumulatieven As String
    Public printJaNee As Boolean
End Class
