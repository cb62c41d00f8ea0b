Namespace My.Resources
    ''' <summary>
    ''' The logo at the top right of the period and wage code forms (My/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("LS_LoonStaat.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property LogoBoven() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoBoven"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
