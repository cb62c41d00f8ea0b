Imports System.Diagnostics
Imports LogiSal.GeneralFunctions
Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Books the slip, stores the current employer and employee as last opened, saves the slip ID
    ''' and layout code, then closes the forms and starts the external booking-and-printing program
    ''' with those values as command-line arguments.
    ''' </summary>
    Private Sub cmdBoekEnPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdBoekEnPrint.Click
        Try
            Fase = 0 : ErBnaam = ""
            Boekschijf()
            ' If either flag is set after Boekschijf, it is cleared so the next click starts
            ' fresh, and the rest of the handler is skipped.
            If DemoStop Then DemoStop = False : Exit Sub
            If JalleToBas.DagenTeVeel Then JalleToBas.DagenTeVeel = False : Exit Sub ' febr 2015
            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr

            ' uncommented nov 29, 2013 
            lcSchrijfGebruikerEnInstellingen()

            Dim Tg As String
            ' Slip ID and layout code go to gebruiker when multiUser equals this value and to
            ' instellingen otherwise, and the command line below reads them back from the same
            ' object. The layout code is the first three characters of WG(17); a shorter value
            ' throws and ends in the Catch.
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = SL(1, 4) : gebruiker.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
            Else
                instellingen.SlipIDPrinten = SL(1, 4) : instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
            End If


            Fase = 8
            ' The employee file path is Pad\WgNr\WgNrEMEmpNr.dat, so WgNr "12" and EmpNr "5" give
            ' Pad & "12\12EM5.dat". It is assigned just before SchrijfOpenBestandenFix, as in the
            ' other closing handlers.
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)
            ' quitingApplication is set before the related forms are closed.
            quitingApplication = True : CloseForm("frmEmolu") : CloseForm("frmKies") : CloseForm("frmSlipZien")
            If instellingen.multiUser = "199959" Then
                ' Arguments are space-separated in a fixed order. In multi-user mode the login
                ' name is appended as a fifth argument.
                Tg = "BoekenEnPrinten " & WgNr & " " & EmpNr & " " & gebruiker.slipIdPrinten & " " & gebruiker.layOutCode & " " & gebruiker.loginNaam
            Else
                Tg = "BoekenEnPrinten " & WgNr & " " & EmpNr & " " & instellingen.SlipIDPrinten & " " & instellingen.layOutCode
            End If
            ' The executable name is Pad & "logisal" & the year & ".exe", so a different year
            ' starts a different program file.
            ErBnaam = Pad & "logisal" & ditJaar.ToString & ".exe"
            Process.Start(ErBnaam, Tg)
            Me.Close()

        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdBoekEnPrint" : ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Books like the button above, then remembers the current employee in VorigeEmp before
    ''' switching to another one through KnopAndereKlik.
    ''' </summary>
    Private Sub CmdBenA_Click(sender As System.Object, e As System.EventArgs) Handles CmdBenA.Click
        Try
            Fase = 0 : ErBnaam = ""
            Boekschijf()
            If DemoStop Then DemoStop = False : Exit Sub
            If JalleToBas.DagenTeVeel Then JalleToBas.DagenTeVeel = False : Exit Sub ' febr 2015
            VorigeEmp = EmpNr
            KnopAndereKlik()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdBenA" : ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' Books, then saves and closes without starting the print program. Here DagenTeVeel is checked
    ''' before DemoStop.
    ''' </summary>
    Private Sub CmdBoekEinde_Click(sender As System.Object, e As System.EventArgs) Handles CmdBoekEinde.Click
        Try
            Fase = 0 : ErBnaam = ""

            ' hier was het boeken - per 30 jun 2015
            Boekschijf()
            If JalleToBas.DagenTeVeel Then JalleToBas.DagenTeVeel = False : Exit Sub ' febr 2015
            If DemoStop Then DemoStop = False : Exit Sub
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)
            quitingApplication = True : CloseForm("frmEmolu") : CloseForm("frmKies") : CloseForm("frmHistorie")
            ' uncommented dec, 2, 2013
            Me.Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdBoekEinde" : ErPres()

        End Try
    End Sub

    Private Sub CmdTerug_Click(sender As System.Object, e As System.EventArgs) Handles CmdTerug.Click
        Try
            ' NaProforma is cleared before going back.
            Fase = 0 : ErBnaam = "" : NaProforma = False
            KnopTerugKlik()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdTerug_Click" : ErPres()

        End Try
    End Sub

    Private Sub cmdAndere_Click(sender As System.Object, e As System.EventArgs) Handles cmdAndere.Click
        Try
            Fase = 0 : ErBnaam = ""
            KnopAndereKlik() ' per feb 14
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdAndere" : ErPres()

        End Try

    End Sub

    ''' <summary>
    ''' Ends without booking. If a copy of the slip file was made, it is written back over the
    ''' original and both copies are deleted. Fase records which of these steps was reached.
    ''' </summary>
    Private Sub cmdEinde_Click_1(sender As System.Object, e As System.EventArgs) Handles cmdEinde.Click
        Try
            ErBnaam = ""
            Fase = 690
            If BoekWyzSlipfile Then
                Fase = 695
                ' The last argument True lets the copy overwrite BWOrig.
                FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                BoekWyzSlipfile = False : Fase = 801 : Kill(BWkopi)
                Fase = 806 : Kill(BWkopi2) : Fase = 700
            End If
            Fase = 705 : Oude = "doemaareinde"
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)
            quitingApplication = True : CloseForm("frmEmolu") : CloseForm("frmKies")
            ' uncommented dec, 2, 2013
            Me.Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdEinde_Click" : ErPres()

        End Try
    End Sub

    Private Sub cmdLHhand_Click(sender As System.Object, e As System.EventArgs) Handles cmdLHhand.Click
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 2
            Dim i As Integer
            Dim Tg, Tg2 As String, LH As Double, Teg1 As Integer, Teg2 As Integer
            Dim Khh As Double, Kqq As Boolean
            Tg = "" : LH = 0 : Khh = 0 : Kqq = False

            Fase = 2
            ' Finds the first slip row with code "410" and takes its amount from column 3. If no
            ' row matches, the loop leaves i at SlLaatste + 1, and the test below catches that.
            For i = 1 To SlLaatste
                If SL(i, 1) = "410" Then
                    LH = Val(SL(i, 3)) : Exit For
                End If
            Next
            Fase = 4
            If i > SlLaatste Then
                MessageBox.Show("Geen loonheffing gevonden. Kan niet worden gewijzigd.") : Exit Sub
            End If

            Fase = 6
            Oude = "Het is toegestaan een hoger bedrag aan loonheffing in te houden."
            Oude = Oude & Environment.NewLine
            Oude = Oude & "Voer het hogere bedrag aan loonheffing in of kies voor Annuleren/Cancel."
            Oude = Oude & Environment.NewLine
            Oude = Oude & "U hoeft geen minteken te gebruiken."
            Tg = Interaction.InputBox(Oude, "Loonheffing ")
            Fase = 8
            ' The entry is typed without a minus sign and negated, so a higher deduction is a
            ' smaller number. With LH = -250, typing 300 gives Khh = -300, which is below LH and
            ' is accepted directly. Cancel gives 0, which leads to the permission path.
            Khh = Val(Tg) * -1
            If Khh < LH Then
                Fase = 10 : Kqq = True
            Else
                Fase = 12 : Oude = "U voert een lagere inhouding in. U wilt de inhouding loonheffing verlagen. Dat mag slechts in bijzondere situaties."
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Vraag de helpdesk om toestemming en voer hieronder de code in."
                Oude = Oude & Environment.NewLine
                Tg2 = Interaction.InputBox(Oude, "Loonheffing ")
                Fase = 14
                ' A code shorter than two characters, including Cancel, ends the handler with
                ' nothing changed.
                If Tg2.Length < 2 Then Exit Sub
                Fase = 16 : Teg1 = DateTime.Now.Day
                ' Only the first two characters are read. They must equal twice today's day of the
                ' month, so on day 14 the code must start with "28". Non-numeric input goes
                ' through ConvertToInt32, and any resulting exception ends in the Catch.
                Teg2 = ConvertToInt32(Tg2.Substring(0, 2))
                Select Case Teg2
                    Case Teg1 * 2 : Kqq = True
                    Case Else : Kqq = False : Exit Sub
                End Select
            End If
            Fase = 20
            If Kqq Then
                ' Writes the new amount into the same row found above, since i still points at it,
                ' and marks it as manual.
                Fase = 22 : SL(i, 3) = DoubleToString(Khh) : SL(i, 5) = "LH hand"
                ' Row 3 columns 5 and 8 remove the old amount and add the new one, rounded to 2
                ' decimals. A total of -1000 with LH -250 and Khh -300 becomes -1000 + 250 - 300 =
                ' -1050.
                Fase = 24 : SL(3, 5) = DoubleToString(AfrondXDec(Val(SL(3, 5)) - LH + Khh, 2))
                Fase = 26 : SL(3, 8) = DoubleToString(AfrondXDec(Val(SL(3, 8)) - LH + Khh, 2))
                ' Refreshes the display. A focus failure is ignored so it cannot undo the change.
                LatenZien()
                Try
                    FgNB.Focus()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdLhHand_click" : ErPres()

        End Try
    End Sub

    Private Sub CmdControleWaarden_Click(sender As System.Object, e As System.EventArgs) Handles CmdControleWaarden.Click

        Try
            ErBnaam = ""
            Fase = 0
            ' Acts as a toggle. A second click hides both labels and stops.
            If lblTest1.Visible Then
                lblTest1.Visible = False : lblTest2.Visible = False : Exit Sub
            Else
                lblTest1.Visible = True : lblTest2.Visible = True
            End If

            Oude = ""
            ' lblTest1 gets the captions and lblTest2 the values, one per line in the same order.
            ' Any optional line added to one must be added under the same condition to the other,
            ' or the rows no longer line up.
            Oude = "Geboren = " : Oude = Oude & Environment.NewLine : Oude = Oude & "Lft0101 = " : Oude = Oude & Environment.NewLine
            Oude = Oude & "LftEindMnd = " : Oude = Oude & Environment.NewLine : Oude = Oude & "Aow wet = " : Oude = Oude & Environment.NewLine
            Oude = Oude & "LH/svH/Zvw/svR = " : Oude = Oude & Environment.NewLine : Oude = Oude & "AowRechtVJ = " : Oude = Oude & Environment.NewLine
            Oude = Oude & "AowRechtEindMnd = " : Oude = Oude & Environment.NewLine : Oude = Oude & "LHkort = "
            Oude = Oude & Environment.NewLine : Oude = Oude & "ARK = " : Oude = Oude & Environment.NewLine : Oude = Oude & "AHK = "
            Oude = Oude & Environment.NewLine : Oude = Oude & "OUK = " : Oude = Oude & Environment.NewLine : Oude = Oude & "TVfactDP = "
            Oude = Oude & Environment.NewLine : Oude = Oude & "AWf = "
            ' The extra line appears only when Emp(57) is non-zero, and the same test guards its
            ' value below.
            If Val(Emp(57)) <> 0 Then Oude = Oude & Environment.NewLine : Oude = Oude & "VOL ="
            ' These extra lines appear only for the two office names checked here. The second name
            ' is compared case-insensitively.
            If instellingen.naamKantoor = "RENVOFEN" Or instellingen.naamKantoor.ToUpper = "TESTBEDRIJF" Then
                Oude = Oude & Environment.NewLine : Oude = Oude & "*Uren fran inh 1 =" : Oude = Oude & Environment.NewLine
                Oude = Oude & "*Franchise" & Environment.NewLine & "*RegLn"
            End If
            lblTest1.Text = Oude

            Oude = ""
            Oude = SL(18, 2) : Oude = Oude & Environment.NewLine : Oude = Oude & IntegerToString(Lft0101)
            Oude = Oude & Environment.NewLine : Oude = Oude & IntegerToString(LftEindMnd) : Oude = Oude & Environment.NewLine
            Oude = Oude & DoubleToString(AP(3)) & " + " & DoubleToString(AP(4))
            Oude = Oude & Environment.NewLine : Oude = Oude & SL(19, 2)
            Oude = Oude & Environment.NewLine : If RechtAowVorigJaar Then Oude = Oude & "Ja" Else Oude = Oude & "Nee"
            Oude = Oude & Environment.NewLine : If RechtAowEindMnd Then Oude = Oude & "Ja" Else Oude = Oude & "Nee"
            Oude = Oude & Environment.NewLine : If LHkorting = 0 Then Oude = Oude & "Nee" Else Oude = Oude & "Ja"
            Oude = Oude & Environment.NewLine : Oude = Oude & SL(5, 1)
            Oude = Oude & Environment.NewLine : Oude = Oude & SL(12, 3)
            Oude = Oude & Environment.NewLine : Oude = Oude & SL(12, 10) : Oude = Oude & Environment.NewLine : Oude = Oude & SL(19, 1)
            Oude = Oude & Environment.NewLine
            ' Cut to 17 characters.
            If SL(4, 14).Length > 17 Then
                Oude = Oude & SL(4, 14).Substring(0, 17)
            Else
                Oude = Oude & SL(4, 14)
            End If

            If Val(Emp(57)) <> 0 Then Oude = Oude & Environment.NewLine : Oude = Oude & Emp(57)
            Dim i As Integer
            If instellingen.naamKantoor = "RENVOFEN" Or instellingen.naamKantoor.ToUpper = "TESTBEDRIJF" Then
                Oude = Oude & Environment.NewLine : Oude = Oude & SL(19, 15) : Oude = Oude & Environment.NewLine
                ' Only a value longer than 13 characters that starts with "FR" is used. Characters
                ' 4 to 13 are read as a number and divided by 100, so "0000012345" shows as
                ' 123.45. The length test guarantees that Substring(4, 10) has enough characters.
                If SL(16, 7).Length > 13 Then
                    If SL(16, 7).Substring(0, 2) = "FR" Then
                        Getal = Val(SL(16, 7).Substring(4, 10)) / 100 : Oude = Oude & DoubleToString(Getal)
                    End If

                End If
                Oude = Oude & Environment.NewLine
                ' Shows column 10 of the first row from 20 onward whose code is "201". Nothing is
                ' appended if there is no such row.
                For i = 20 To SlLaatste
                    If SL(i, 1) = "201" Then Oude = Oude & SL(i, 10) : Exit For
                Next
            End If
            lblTest2.Text = Oude
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - " & "CmdControleWaarden_Click" : ErPres()

        End Try
    End Sub

End Class
