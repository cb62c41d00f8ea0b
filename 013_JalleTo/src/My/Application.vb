' The test project reaches the modules (ModBereek, JalleToBas, Module1) and the form controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>

Namespace My
    ''' <summary>
    ''' The program starts with frmKies. frmKies closes itself when it hands over to FrmBulk
    ''' (VBLDOEN), so the program ends when the last form closes.
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JalleTo.frmKies
        End Sub
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.JalleTo.My.MySettings
            Get
                Return Global.JalleTo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
