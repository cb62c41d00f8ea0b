' The tests (tests/MailTests.vb) drive the form's controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>

Namespace My
    ''' <summary>
    ''' LogiMail starts with frm_Mail, its only form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QuareNia.frm_Mail
        End Sub
    End Class
End Namespace
