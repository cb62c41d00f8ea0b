Namespace My.Resources
    ' The images the forms show (blank placeholders, see My\Resources.resx).
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Private Function Beeld(naam As String) As System.Drawing.Bitmap
            If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("LS_GrondSlagen.Resources", GetType(Resources).Assembly)
            Return CType(resourceMan.GetObject(naam), System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property LogoBoven() As System.Drawing.Bitmap
            Get
                Return Beeld("LogoBoven")
            End Get
        End Property
        Friend ReadOnly Property Einde50() As System.Drawing.Bitmap
            Get
                Return Beeld("Einde50")
            End Get
        End Property
        Friend ReadOnly Property PijlTerug50() As System.Drawing.Bitmap
            Get
                Return Beeld("PijlTerug50")
            End Get
        End Property
        Friend ReadOnly Property Email50() As System.Drawing.Bitmap
            Get
                Return Beeld("Email50")
            End Get
        End Property
        Friend ReadOnly Property Pdf50() As System.Drawing.Bitmap
            Get
                Return Beeld("Pdf50")
            End Get
        End Property
        Friend ReadOnly Property Printervraag37() As System.Drawing.Bitmap
            Get
                Return Beeld("Printervraag37")
            End Get
        End Property
        Friend ReadOnly Property Printer50() As System.Drawing.Bitmap
            Get
                Return Beeld("Printer50")
            End Get
        End Property
    End Module
End Namespace
