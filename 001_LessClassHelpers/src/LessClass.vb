Namespace Global.LessClass

    ''' <summary>
    ''' The kind of document sent to the self-service portal.
    ''' </summary>
    Public Enum EnumDocType
        Undefined
        Salaris
        PDF
        LCStaatVanLoon
    End Enum

    Public Class DateTimeHelpers
        ''' <summary>
        ''' The date as the portal reads it: yyyy-MM-dd, whatever the culture.
        ''' </summary>
        Public Shared Function ConvertDateTimeToOutPutString(datum As Date) As String
            Return datum.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
