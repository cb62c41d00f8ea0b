Namespace My.Resources
    ' The images the forms show (blank placeholders, see My\Resources.resx).
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("WelbeVel.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ArrowLinksBlauw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowLinksBlauw"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowRechtsBlauw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowRechtsBlauw"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoBoven() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoBoven"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
