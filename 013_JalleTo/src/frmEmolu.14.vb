' Recalculates an employee's wage-code rows when the sick-days field is left, and offers a
' one-time change of a yearly salary figure. The validating handler walks the shared Wlk table.
' For each row, the LK record for its code decides whether the row pays per worked day or per
' non-sick day. The handler then rewrites the row's quantity and amount columns. When sick days
' are entered and WG(41) names a wage code not yet in Wlk, it disables the form's other controls
' and shows the sickness percentage panel. Fase records the stage reached for error reporting.
Imports LessClass
Imports SelnoDor

Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes every Wlk row from the worked days in GLD and the sick days in GZD, then decides
    ''' whether to offer splitting pay to a sickness wage code.
    ''' </summary>
    Private Sub GZD_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GZD.Validating


        Dim TeBetalen As Double
        Dim ZiekteLoon As Double
        Dim Found As Boolean
        Dim z As Integer
        Try
            Fase = 0
            ErBnaam = ""


            LL.Items.Clear()
            TeBetalen = 0
            ZiekteLoon = 0
            Fase = 3
            ' While StatusKnoppenAan is set, the handler stops after clearing LL and does no
            ' recalculation.
            If StatusKnoppenAan = True Then
                Exit Sub
            End If

            ErBnaam = ""

            Fase = 5

            Fase = 4
            Fase = 127
            ' Column 1 of each row holds a wage code, and LK is indexed by that code minus 100, so
            ' code 101 reads LK entry 1. Character 30 of that record marks the row kind.
            For i As Integer = 1 To WlkLaatste
                If Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 30, 1) = "D" Then
                    ' A per-day row pays days times the rate in column 4, for example 20 days at
                    ' 12.5 gives 250.00.
                    TeBetalen = GLD.GetalAsDouble * Val(Wlk(4, i))
                    TeBetalen = AfrondXDec(TeBetalen, 2)
                    Wlk(3, i) = GLD.GetalAsFormatted
                    Wlk(2, i) = DoubleToDecs(TeBetalen, 2)
                ElseIf Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 30, 1) = "Z" Then
                    ' Column 4 is the rate, falling back to the amount in column 2 when column 4
                    ' is zero. With 20 days, 3 of them sick, and a rate of 100, the quantity
                    ' becomes 17 and the amount 1700.
                    ZiekteLoon = Val(Wlk(4, i))
                    If ZiekteLoon = 0 Then
                        ZiekteLoon = Val(Wlk(2, i))
                    End If
                    TeBetalen = (GLD.GetalAsDouble - GZD.GetalAsDouble) * ZiekteLoon
                    TeBetalen = AfrondXDec(TeBetalen, 2)
                    Wlk(3, i) = DoubleToDecs(GLD.GetalAsDouble - GZD.GetalAsDouble, 2)
                    Wlk(2, i) = DoubleToDecs(TeBetalen, 2)

                End If
            Next


            Fase = 131

            ZD = GZD.GetalAsDouble
            ' With no sick days, PfzwZiekProc is reset and no split is offered.
            If ZD = 0 Then
                PfzwZiekProc = 0
                Exit Sub
            End If
            Fase = 137
            ' The first three characters of WG(41) hold a wage code, and padding with spaces keeps
            ' Left working on a shorter value. A split is offered only with that code and nonzero
            ' worked days.
            If Val(Strings.Left(WG(41) & "   ", 3)) <> 0 And GLD.GetalAsDouble <> 0 Then
                Found = False
                For z = 1 To WlkLaatste
                    If Val(Wlk(1, z)) = Val(Strings.Left(WG(41) & "   ", 3)) Then
                        Found = True
                    End If
                Next
                Fase = 139
                If Not Found Then
                    ' The sickness code would need another row, so above 29 rows the user is told
                    ' and the handler stops.
                    If WlkLaatste > 29 Then
                        MessKop = LI
                        MessBody = "U kunt niet meer dan 29 looncodes per persoon benoemen"
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Try
                            BringToFront()
                        Catch ex As Exception

                        End Try

                        Exit Sub
                    End If
                    Fase = 141

                    ' Other buttons and inputs are disabled so the user deals with the percentage
                    ' panel first.
                    CmdToevoeg.Enabled = False
                    CmdWis.Enabled = False
                    CmdWijzig.Enabled = False
                    CmdLeeg.Enabled = False
                    CmdBereken.Enabled = False
                    CmdTerug.Enabled = False
                    CmdExit.Enabled = False
                    cmdBoodschapje.Enabled = False
                    CmdOBestje.Enabled = False
                    Cmd0BestjeWg.Enabled = False

                    GLD.Enabled = False
                    GAfwBUL.Enabled = False
                    GafwNUL.Enabled = False
                    GZD.Enabled = False
                    Guren.Enabled = False
                    Gkms.Enabled = False

                    CmdReser.Enabled = False
                    CmdWis.Enabled = False
                    CmdWijzig.Enabled = False
                    lblIncLL.Enabled = False


                    FG2.Enabled = False
                    ChkVertrUitbetLoon.Enabled = False

                    Fase = 145
                    Oude = "U heeft ziektedagen ingegeven."
                    Oude = Oude & Environment.NewLine
                    Oude = Oude & "U kunt een evenredig deel van het bruto loon splitsen naar de looncode ziekengeld."
                    Oude = Oude & Environment.NewLine
                    Oude = Oude & "Hiernaast kunt u het percentage ziekengeld aangeven. Het loon over de ziektedagen wordt dan verlaagd naar het opgegeven percentage."
                    Oude = Oude & Environment.NewLine
                    Oude = Oude & "Als u niet wilt splitsen kiest u Annuleer."
                    ' The last three characters of WG(41) give the default percentage, so 512085
                    ' yields code 512 and 85 percent.
                    GZiekProcent.Text = DoubleToString(Val(Strings.Right(WG(41), 3)))
                    lblZiekProcent.Text = Oude
                    lblZiekProcent.Visible = True
                    GZiekProcent.Visible = True
                    BtnZiekProcentOK.Visible = True
                    BtnZiekProcentAnn.Visible = True
                    GrpZiekProcent.Visible = True
                    Fase = 149
                    Try
                        GZiekProcent.Focus()
                    Catch ex As Exception

                    End Try
                    Fase = 741

                End If
            End If

            Fase = 799
        Catch ex As Exception
            ' ErModule names this handler for ErPres.
            ErModule = "JalleToN - FrmEmolu - GZD-Validating"
            ErPres()
        End Try

    End Sub

    Private Sub WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WijzigenVastOvereengekomenLooneenmaligToolStripMenuItem.Click
        Try
            ' The entered text is stored in Emp(57) unconverted, and cancelling the box stores an
            ' empty string.
            Emp(57) = Interaction.InputBox("Geef nieuw vast overeengekomen jaarloon in hele euro's ", "VOL")
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - WijzigenVastOvereengekomenLooneenmalig"
            ErPres()
        End Try

    End Sub

End Class
