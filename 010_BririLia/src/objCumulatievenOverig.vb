''' <summary>
''' Plain data holder pairing a header string with a waarde string.
''' </summary>
Public Class objCumulatievenOverig
    Public header As String
    Public waarde As String
End Class
