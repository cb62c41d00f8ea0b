' When focus leaves lgs_WerkgeverVerbinden, this handler clears ErBnaam and Fase and, if the
' control holds a nonzero integer, shows an information box about linking this employee to another
' income relationship.
Imports LogiSal.GeneralFunctions

Partial Public Class frm_Cumulatieven
    Inherits System.Windows.Forms.Form

    Private Sub lgs_WerkgeverVerbinden_Leave(sender As Object, e As EventArgs) Handles lgs_WerkgeverVerbinden.Leave
        Try
            ' ErBnaam and Fase are reset on every leave, even when the value is zero.
            ErBnaam = ""
            Fase = 0
            ' A value of 0 shows nothing, while any other number, negatives included, shows the
            ' message again on each leave.
            If lgs_WerkgeverVerbinden.GetalAsInteger <> 0 Then
                '0 wijziging 12/04/2012
                MessageBox.Show("U koppelt deze werknemer aan een andere innkomstenverhouding." _
                                & Environment.NewLine & "logiSal houdt dan rekening met 2 NUMIV's voor de sociale lasten." _
                                & Environment.NewLine & "Er zijn ook beperkingen:" & Environment.NewLine _
                                & "Dit werkt niet in pensioenberekeningen met een franchise." & Environment.NewLine _
                                & "Dit heeft geen invloed op reserveringen en subsidies" & Environment.NewLine _
                                & "Er wordt alleen gekeken naar boekingen." & Environment.NewLine _
                                & "U dient de koppeling ook te maken bij de andere werknemer." _
                                & Environment.NewLine & "U kunt met deze werknemer(s) niet meer serieverwerken.", _
                                "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                '0 einde wijziging
            End If
        Catch ex As Exception
            ' ErModule names this handler before ErPres runs, and the exception object itself is
            ' not passed on.
            ErModule = "Empl-frm_Cumulatieven-lgs_WerkgeverVerbinden_Leave"
            ErPres()
        End Try
    End Sub
End Class
