' Edits an employee's weekly schedule of hours per day, Monday through Sunday, in seven input
' fields. On load it unpacks element 86 of GeneralFunctions.Emp, a 28-character string of seven
' 4-character fields, into those inputs. Each time an hours field loses focus, the form recomputes
' the weekly hour total and the count of working days and copies both into WerknemerGeneral. The
' end button packs the seven values back into Emp(86) in the same day order and closes the form.
' Every handler traps its own exceptions and passes a location label to GeneralFunctions.ErPres.
Imports SelnoDor

Public Class frm_Rooster

    Private urenWeek As Decimal
    Private dagenWeek As Integer

    ''' <summary>
    ''' Each of the seven hours fields has a Leave handler like this one. The totals therefore
    ''' follow every edit as soon as focus moves on, including the move caused by the Tab that the
    ''' Enter key sends.
    ''' </summary>
    Private Sub lgs_UrenMaandag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenMaandag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenMaandag-Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sums the seven day fields into the weekly total and counts the days with more than zero
    ''' hours. It runs from Load and from every Leave handler, so the shared WerknemerGeneral values
    ''' always reflect the fields as last left.
    ''' </summary>
    Private Sub BerekenTotalen()
        'Berekenen van de totalen wordt uitgevoerd:
        '   - na wijziging van aantal uren per dag
        '   - bij inlezen van het scherm

        Dim dagen As Integer

        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            lgs_UrenPerWeek.AddValue(lgs_UrenMaandag.GetalAsDouble + lgs_UrenDinsdag.GetalAsDouble + _
                                     lgs_UrenWoensdag.GetalAsDouble + lgs_UrenDonderdag.GetalAsDouble + _
                                     lgs_UrenVrijdag.GetalAsDouble + lgs_UrenZaterdag.GetalAsDouble + lgs_UrenZondag.GetalAsDouble)
            ' dagen starts at 0, so assigning 1 here has the same effect as adding 1. A day with
            ' zero or negative hours is not counted.
            If (lgs_UrenMaandag.GetalAsDouble > 0) Then dagen = 1
            If (lgs_UrenDinsdag.GetalAsDouble > 0) Then dagen += 1
            If (lgs_UrenWoensdag.GetalAsDouble > 0) Then dagen += 1
            If (lgs_UrenDonderdag.GetalAsDouble > 0) Then dagen += 1
            If (lgs_UrenVrijdag.GetalAsDouble > 0) Then dagen += 1
            If (lgs_UrenZaterdag.GetalAsDouble > 0) Then dagen += 1
            If (lgs_UrenZondag.GetalAsDouble > 0) Then dagen += 1
            ' The day count is capped at 5. For example, Monday to Saturday at 8 hours each gives
            ' a total of 48 and 6 days, which is stored as 5.
            If dagen > 5 Then dagen = 5
            lgs_DagenPerWeek.AddValue(dagen)

            ' The values are read back from the total fields rather than from the local sum, so
            ' they are whatever those controls hold after AddValue.
            WerknemerGeneral.roosterUren = lgs_UrenPerWeek.GetalAsDouble
            WerknemerGeneral.roosterDagen = lgs_DagenPerWeek.GetalAsInteger

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-BerekenTotalen"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub frm_Rooster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Enter is turned into Tab so focus moves to the next field. Suppressing the key keeps
            ' the Enter itself from reaching the control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/rooster")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl - frm_Rooster - frm_Rooster_KeyDown"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub frm_Rooster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            ' The string must be exactly 28 characters: seven days of 4 characters each. Any other
            ' length leaves the fields unfilled, and a Nothing value throws on Length, which the
            ' Catch handles.
            If GeneralFunctions.Emp(86).Length = 28 Then
                ' Val turns each 4-character slice into a number, which is then divided by 100.
                ' For example, "0750" gives 750, which becomes 7.5 hours.
                lgs_UrenMaandag.AddValue(Val(GeneralFunctions.Emp(86).Substring(0, 4)) / 100)

                lgs_UrenDinsdag.AddValue(Val(GeneralFunctions.Emp(86).Substring(4, 4)) / 100)

                lgs_UrenWoensdag.AddValue(Val(GeneralFunctions.Emp(86).Substring(8, 4)) / 100)

                lgs_UrenDonderdag.AddValue(Val(GeneralFunctions.Emp(86).Substring(12, 4)) / 100)

                lgs_UrenVrijdag.AddValue(Val(GeneralFunctions.Emp(86).Substring(16, 4)) / 100)

                lgs_UrenZaterdag.AddValue(Val(GeneralFunctions.Emp(86).Substring(20, 4)) / 100)

                lgs_UrenZondag.AddValue(Val(GeneralFunctions.Emp(86).Substring(24, 4)) / 100)
            End If

            ' This runs even when the string was rejected, so the totals are always set from the
            ' fields as they stand.
            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-frm_RoosterLoad"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            ' The day order here must match the Substring offsets in Load, 0 to 24 in steps of 4.
            ' Emp(86) is written only here in this form, so closing the form another way keeps the
            ' old string while roosterUren and roosterDagen already hold the edited totals.
            GeneralFunctions.Emp(86) = lgs_UrenMaandag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenDinsdag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenWoensdag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenDonderdag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenVrijdag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenZaterdag.GetalAsFilledNoDecimalSign(4) & _
                      lgs_UrenZondag.GetalAsFilledNoDecimalSign(4)

            ' The form closes only after the packed string has been stored. If packing throws, the
            ' Catch runs and the form stays open.
            Me.Close()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-cmd_Einde_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub lgs_UrenDinsdag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenDinsdag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenDinsdag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub lgs_UrenDonderdag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenDonderdag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenDonderdag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub lgs_UrenVrijdag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenVrijdag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenVrijdag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub lgs_UrenZaterdag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenZaterdag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenZaterdag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub lgs_UrenZondag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenZondag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenZondag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The handlers for the seven days differ only in their ErModule label. That label is what lets
    ''' an error report show which field's Leave failed.
    ''' </summary>
    Private Sub lgs_UrenWoensdag_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_UrenWoensdag.Leave
        Try
            'Bereken aantal uren per week
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Fase = 0

            BerekenTotalen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "Empl-frm_Rooster-lgs_UrenWoensdag_Leave"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
