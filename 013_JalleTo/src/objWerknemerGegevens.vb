''' <summary>
''' A plain data holder of ten public String fields and one Boolean flag.
''' </summary>
Public Class objWerknemerGegevens
    Public nummer As String
    Public periode As String
    Public periodeDatum As String
    Public naam As String
    Public woonPlaats As String
    Public iban As String
    Public bic As String
    Public bedrag As String
    Public omschrijving As String
    Public gemaaktOp As String
    ''' <summary>
    ''' Every new instance starts with this flag False until a caller sets it.
    ''' </summary>
    Public sepaOverslaan As Boolean = False
End Class
