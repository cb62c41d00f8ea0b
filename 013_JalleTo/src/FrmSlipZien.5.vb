' Handles the buttons and input fields of the slip view form, which leaves the slip in one of
' three ways. The back button restores saved state and reopens frmEmolu. The other-employee button
' copies the booking file back, writes the employee file and returns to frmKies. The next button
' moves to the following employee in EmpDex. Four pairs of manual plus and minus fields recompute
' a row total on the form and write the entered amount into the shared SL table. All of these
' routines work on module-level globals such as Wlk, SL, ResPay and VrijValAlles rather than on
' parameters.
Option Strict Off
Option Explicit On
Imports LogiSal.GeneralFunctions

Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves the slip and returns to frmEmolu after undoing the slip's changes. It copies the
    ''' booking file back from BWkopi2, resets the reservation arrays, restores Wlk from KopWlk and
    ''' reruns AutoVrijvalRes. An exception skips every remaining step and goes to ErPres.
    ''' </summary>
    Private Sub KnopTerugKlik()
        Try
            Fase = 0 : ErBnaam = ""
            ' Fase is raised between steps (699, 700, 705 and so on), so the value it holds when
            ' the Catch runs shows the last step reached.
            Fase = 699
            If BoekWyzSlipfile = True Then
                ' Overwrites BWOrig and keeps BWkopi2 on disk, whereas KnopAndereKlik deletes both
                ' copies.
                FileIO.FileSystem.CopyFile(BWkopi2, BWOrig, True)
                Fase = 700
            End If
            Fase = 705
            ' Only indices 1 to 30 with a nonzero NW value are written, as strings, into rows 2
            ' and 3; other indices keep their current Wlk entries.
            For i = 1 To 30
                If NW(i) <> 0 Then
                    Wlk(2, i) = DoubleToString(NW(i))
                    Wlk(3, i) = DoubleToString(UW(i))
                End If
            Next
            Fase = 707
            ' Runs before the Fout check, and that check reads the ResPay and VrijValAlles values
            ' this call has just reset.
            ReserveringenTerug()
            Fase = 709
            'terugzetten ResC naar res Bedr in demo periode
            'terugzetten vrijval en ResPay ook terugzetten
            Fout = 0
            ' Trace: ReserveringenTerug has set every ResPay(k) to "0", so Val gives 0 and "*"
            ' cannot match. VrijValAlles(k) now equals VVAlleEmps(k), so Fout becomes 1 when any
            ' of the nine VVAlleEmps flags is True.
            For k = 1 To 9
                If VrijValAlles(k) = True Then Fout = 1
                If Val(ResPay(k)) <> 0 Then Fout = 1
                If ResPay(k) = "*" Then Fout = 1
            Next k
            Fase = 711
            If Fout = 1 Then
                Fout = 0
                BoodschapTekst = "Reserveringen worden teruggezet."
                frmBoodschap.ShowDialog()
            End If
            ' Together, the two If lines copy each VrijValAlles value into VVAlleEmps when
            ' CheckVVAAisAan is set; otherwise all nine flags are cleared.
            If CheckVVAAisAan Then
                For l = 1 To 9
                    If VrijValAlles(l) = True Then VVAlleEmps(l) = True
                    If VrijValAlles(l) = False Then VVAlleEmps(l) = False
                Next l
            Else
                For l = 1 To 9
                    VVAlleEmps(l) = False
                Next l
            End If
            Fase = 712
            ' Copies the full 5 by 31 block (155 entries) from KopWlk, then the matching
            ' WlkLaatste.
            For i = 0 To 4
                For j = 0 To 30
                    Wlk(i, j) = KopWlk(i, j)
                Next
            Next
            WlkLaatste = KopWlkLaatste
            Fase = 714
            ' Runs only after Wlk and the reservation arrays have been restored.
            AutoVrijvalRes()
            Fase = 717
            VanBereken = True
            ' If no open form is named frmEmolu, the OpenForms indexer returns Nothing, the
            ' resulting exception reaches the Catch and this form stays open.
            Application.OpenForms("frmEmolu").Visible = True
            ' throughCode is True only while Close runs, and is reset right after.
            throughCode = True
            quitingApplication = False
            Close()
            throughCode = False

        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - KnopTerugKlik"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Puts the reservation state back for indices 1 to 9. ResC is reloaded from ResCRes, every
    ''' ResPay becomes "0" and the vacation-day flag is cleared.
    ''' </summary>
    Sub ReserveringenTerug()
        Try
            Fase = 0 : ErBnaam = ""

            For m = 1 To 9
                ResC(m) = ResCRes(m)
            Next m
            For ckv = 1 To 9
                VrijValAlles(ckv) = False
            Next ckv
            For ckv = 1 To 9
                ResPay(ckv) = "0"
            Next ckv
            UurVerhogingVakDagenGedaan = False
            Dim VVA As Boolean
            Dim VVA2 As Boolean
            Fase = 60
            VVA = VrijValAlles(1)
            Fase = 61
            ' Whatever the clearing loop above set, each VrijValAlles(i) ends equal to
            ' VVAlleEmps(i).
            For i = 1 To 9
                If VVAlleEmps(i) = True Then VrijValAlles(i) = True
                If VVAlleEmps(i) = False Then VrijValAlles(i) = False
            Next
            VVA2 = VrijValAlles(1)
            Fase = 62

        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - ReserveringenTerug"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Abandons the slip and returns to frmKies. It resets the cumulative values, copies the
    ''' booking file back from BWkopi and deletes both copies. It then writes the employee file and
    ''' closes the employee forms.
    ''' </summary>
    Private Sub KnopAndereKlik()
        Try
            Fase = 0 : ErBnaam = ""
            NulstellenCum()
            Fase = 3
            If BoekWyzSlipfile = True Then
                Fase = 4
                ' Keeps both paths in ErBnaam, so they are available when the copy or the deletes
                ' fail.
                ErBnaam = BWkopi + "---" + BWOrig
                FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                ' The flag is cleared before the Kill calls, so a failing Kill (Kill raises when
                ' no file matches) does not leave the flag set for another copy-back.
                BoekWyzSlipfile = False
                Fase = 801
                Kill(BWkopi)
                Fase = 805
                Kill(BWkopi2)
                Fase = 700
            End If

            Fase = 600


            Fase = 400
            ' Example: WgNr "12" and EmpNr "0005" give Pad & "12\12EM0005.dat".
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)
            Fase = 300
            throughCode = True
            CloseForm("FrmEmolu")
            CloseForm("FrmReservering")
            CloseForm("FrmBulk")
            ' frmKies must still be open, because the OpenForms lookup by name returns Nothing
            ' otherwise.
            Application.OpenForms("frmKies").Visible = True
            frmKies.BringToFront()
            quitingApplication = False
            Close()
            throughCode = False
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - KnopAndereKlik"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Recomputes row 0's total when the plus field loses focus. The total is the cumulative CumSn
    ''' value for the row's digit, plus the automatic amount, plus the manual plus, minus the manual
    ''' minus, rounded to 2 decimals. Example: CumSn 10, auto 2.5, plus 1, minus 0.5 gives 13.00.
    ''' </summary>
    Private Sub GHandPlus0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandPlus0.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            ' The first character of lblTvtOm0 is taken as the index into CumSn and as the suffix
            ' of the SL key.
            xWd = ConvertToInt32(Strings.Left(lblTvtOm0.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus0.Text) + GHandPlus0.GetalAsDouble - GHandMin0.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind0.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm0.Text, 1))
            Dim lyn As Integer
            ' Searches SL for the key "95" plus the digit (for example "953") and stores the plus
            ' amount in column 3 of the first matching line only. If no line matches, the label is
            ' still updated but SL is not.
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 3) = GHandPlus0.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GHandPlus0_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one delegates to GhandMin0Verlaatfocus, which has its own
    ''' Try.
    ''' </summary>
    Private Sub GhandMin0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandMin0.LostFocus
        Try
            GhandMin0Verlaatfocus()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GhandMin0_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Same total as the row 0 plus handler, but the formatted minus amount goes to column 4 of the
    ''' matching SL line.
    ''' </summary>
    Private Sub GhandMin0Verlaatfocus()
        Try
            Fase = 0 : ErBnaam = ""

            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm0.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus0.Text) + GHandPlus0.GetalAsDouble - GHandMin0.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind0.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm0.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 4) = GHandMin0.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GhandMin0VerlaatFocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 1 version of the plus handler: it uses lblTvtOm1, lblAutoPlus1 and GhandPlus1, and
    ''' stores column 3.
    ''' </summary>
    Private Sub GHandPlus1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GhandPlus1.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm1.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus1.Text) + GhandPlus1.GetalAsDouble - GHandMin1.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind1.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm1.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 3) = GhandPlus1.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GHandPlus1_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 1 minus handler, which stores the formatted minus in column 4 of the first "95" line.
    ''' </summary>
    Private Sub GhandMin1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandMin1.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm1.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus1.Text) + GhandPlus1.GetalAsDouble - GHandMin1.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind1.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm1.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 4) = GHandMin1.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GhandMin1_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 2 plus handler, which writes column 3.
    ''' </summary>
    Private Sub GHandPlus2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandPlus2.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm2.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus2.Text) + GHandPlus2.GetalAsDouble - GHandMin2.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind2.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm2.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 3) = GHandPlus2.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GHandPlus2_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 2 minus handler, which writes column 4.
    ''' </summary>
    Private Sub GhandMin2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandMin2.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm2.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus2.Text) + GHandPlus2.GetalAsDouble - GHandMin2.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind2.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm2.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 4) = GHandMin2.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GhandMin2_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 3 plus handler, which writes column 3.
    ''' </summary>
    Private Sub GHandPlus3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandPlus3.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm3.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus3.Text) + GHandPlus3.GetalAsDouble - GHandMin3.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind3.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm3.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 3) = GHandPlus3.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GHandPlus3_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Row 3 minus handler, which writes column 4.
    ''' </summary>
    Private Sub GhandMin3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GHandMin3.LostFocus
        Try
            Fase = 0 : ErBnaam = ""
            Dim xWd As Integer
            xWd = ConvertToInt32(Strings.Left(lblTvtOm3.Text, 1))
            Getal = CumSn(xWd) + Val(lblAutoPlus3.Text) + GHandPlus3.GetalAsDouble - GHandMin3.GetalAsDouble
            Getal = AfrondXDec(Getal, 2)
            lblTvtEind3.Text = DoubleToString(Getal)
            Dim wd As Integer
            wd = ConvertToInt32(Strings.Left(lblTvtOm3.Text, 1))
            Dim lyn As Integer
            For lyn = 1 To SlLaatste
                If SL(lyn, 1) = "95" & IntegerToString(wd) Then
                    SL(lyn, 4) = GHandMin3.GetalAsFormatted
                    Exit Sub
                End If
            Next lyn
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - GhandMin3_Lostfocus"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Books the current slip and opens frmEmolu for the next employee in EmpDex. After the last
    ''' employee, or when the current one is not found, it goes back to frmKies instead.
    ''' </summary>
    Private Sub CmdVolg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVolg.Click
        Try
            Fase = 0 : ErBnaam = ""
            Dim Nm As String
            Nm = "" : Status = ""

            Boekschijf()

            ' If the period date was moved to the end date held in Emp(19), it is put back from
            ' BewaarPerDatum, and the saved copy is cleared.
            If PerDatum = Emp(19) And BewaarPerDatum <> "" Then 'Emp(19) = datum Prevu Eind
                PerDatum = BewaarPerDatum
                BewaarPerDatum = ""
            End If

            ' DemoStop and DagenTeVeel each stop the move after being cleared, so they act once
            ' per click.
            If DemoStop = True Then
                DemoStop = False
                Exit Sub
            End If
            If DagenTeVeel Then
                DagenTeVeel = False
                Exit Sub
            End If

            Dim l As Integer
            loonDagenVoorVerandering = 0
            l = 0
            ' l starts at 1 because it is incremented first. AndAlso keeps EmpDex from being read
            ' once l passes EmpLaatste. Comparing Val values makes "7" match "0007". Example:
            ' entries "0003", "0007", "0012" with EmpNr "7" stop the loop at l = 2.
            Do
                l = l + 1
            Loop While l <= EmpLaatste AndAlso Val(Strings.Left(EmpDex(l), 4)) <> Val(EmpNr)
            ' l = EmpLaatste means the current employee is the last one; EmpLaatste + 1 means it
            ' was not found. Either way there is no next entry.
            If l >= EmpLaatste Then
                KnopAndereKlik()
                Exit Sub
            End If
            ' Continuing the example, EmpDex(3) gives EmpNr "0012".
            Nm = EmpDex(l + 1)
            EmpNr = Strings.Left(Nm, 4)
            ' Records this employer and the new employee as the last ones opened before the
            ' settings are written.
            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()
            throughCode = True
            ' VanForm is "Slipzien" only while the four forms are being closed.
            VanForm = "Slipzien"
            CloseForm("frmEmolu")
            CloseForm("frmReservering")
            CloseForm("frmBulk")
            CloseForm("frmKies")
            VanForm = ""
            throughCode = False
            BoekingLeeg()
            ' 155 is 5 × 31, the Wlk entries copied from KopWlk in KnopTerugKlik, so the work
            ' table starts empty for the new employee.
            Array.Clear(Wlk, 0, 155)
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            ' Unlike KnopAndereKlik, this passes True as the first argument.
            SchrijfOpenBestandenFix(True, False)
            frmEmolu.Show()
            frmEmolu.BringToFront()
            ' The slip form closes last, after frmEmolu has been shown for the new employee.
            quitingApplication = False
            Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - CmdVolg"
            ErPres()
        End Try
    End Sub

End Class
