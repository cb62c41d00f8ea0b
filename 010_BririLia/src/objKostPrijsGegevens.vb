''' <summary>
''' Plain container of five public string fields, with no methods or validation.
''' </summary>
Public Class objKostPrijsGegevens
  Public label As String
  Public kpomschr As String
  Public grondSlag As String
  Public bedrag As String
  Public percentageAantal As String
End Class
