Public Class frm_03PrintLoonStaat
    Inherits Form
    Public WriteOnly Property SetLoonStaatPrint As objLoonStaatPrint
        Set(value As objLoonStaatPrint)
        End Set
    End Property
End Class
