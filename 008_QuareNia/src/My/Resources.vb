Namespace My.Resources
    ''' <summary>
    ''' The images of My/Resources.resx (the Google sign-in button).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        ''' <summary>
        ''' Created on first use by ResourceManager and then reused for every later lookup.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The base name "QuareNia.Resources" is looked up in this module's own assembly.
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("QuareNia.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property btn_google() As System.Drawing.Bitmap
            Get
                ' GetObject returns an Object, which is cast to Bitmap; a name not found in the
                ' resources gives Nothing.
                Return CType(ResourceManager.GetObject("btn_google"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
