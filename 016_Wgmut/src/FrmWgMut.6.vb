' Loads one reservation record from the shared ResStam table into the reservation controls of
' frmWgMut, and fills the pension grid FgP from the shared WG array. ReserveringDoen reads row
' ResNr column by column. It calls ReservAan or ReservUit to enable or disable the whole
' reservation panel, then sets visibility from the build-up code in column 9, so the visibility it
' sets last wins over what those helpers set. FlexGridPensioenVul reads ten pension blocks of 30
' WG entries each and rebuilds the grid. Each routine updates Fase at its steps, and on an
' exception puts its own name in ErModule before calling ErPres.
Imports C1.Win.C1Report
Imports SelnoDor.GeneralFunctions

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies row ResNr of ResStam into the reservation tab. ResNr must already point at a filled
    ''' row. Column 9 is the one column this routine writes back to ResStam.
    ''' </summary>
    Sub ReserveringDoen()
        Try
            ' Fase is raised as the routine passes its steps, so its value when an exception
            ' reaches the Catch shows how far the load got.
            Fase = 0
            ErBnaam = ""
            Oude = ResStam(ResNr, 14)
            Fase = 2

            txtResNaam.Text = ResStam(ResNr, 2)
            Fase = 4
            ' Column 1 holds the active flag. Only "J" counts as active. Any other value, empty
            ' included, disables the panel through ReservUit.
            If ResStam(ResNr, 1) = "J" Then

                Fase = 6
                ChkResAktief.Checked = True
                ReservAan()
            Else

                Fase = 8
                ChkResAktief.Checked = False
                ReservUit()
            End If

            Fase = 20

            ' Column 13 selects one of three options. "W" shows the debit and credit combos and
            ' hides the wage-code-in combo, "E" does the reverse, and any other value selects the
            ' third option and leaves visibility unchanged. The column-9 block further down can
            ' override all of this.
            If ResStam(ResNr, 13) = "W" Then
                Fase = 22
                optResWE0.Checked = True
                lblResLkInh.Visible = False
                ComResLkInh.Visible = False
                ComResGrtDeb.Visible = True
                ComResGrtCred.Visible = True
                lblResGrtDeb.Visible = True
                lblResGrtCred.Visible = True

            ElseIf ResStam(ResNr, 13) = "E" Then
                Fase = 24
                optResWE1.Checked = True
                lblResLkInh.Visible = True
                ComResLkInh.Visible = True
                lblResGrtDeb.Visible = False
                lblResGrtCred.Visible = False
                ComResGrtDeb.Visible = False
                ComResGrtCred.Visible = False
            Else
                optResWe2.Checked = True
            End If

            ' Bank number and BIC are trimmed because they are stored with padding. The other text
            ' fields are shown exactly as stored.
            lgs_BankNrRes.Text = Trim(ResStam(ResNr, 24))
            txtBicRes.Text = Trim(ResStam(ResNr, 26))
            Fase = 16
            If ResStam(ResNr, 5) = "J" Then
                ChkResPrJN.Checked = True
            Else
                ChkResPrJN.Checked = False
            End If
            Fase = 18

            If ResStam(ResNr, 6) = "V" Then
                ChkUitkVrijV.Checked = True
            Else
                ChkUitkVrijV.Checked = False
            End If

            GResProc.Text = ResStam(ResNr, 10)

            GResVrijPer.Text = ResStam(ResNr, 23)

            GResBedrag.Text = ResStam(ResNr, 11)

            GResVloer.Text = ResStam(ResNr, 12)

            GResPlafond.Text = ResStam(ResNr, 18)
            Fase = 26

            ' Wage-code columns keep the combo index offset by 100. For example "102" gives
            ' SelectedIndex 2. A value of 99 or less, or text that Val reads as 0, leaves the
            ' combo with no selection.
            If Val(ResStam(ResNr, 14)) > 99 Then
                ComResLkInh.SelectedIndex = ConvertToInt32(ResStam(ResNr, 14)) - 100
            Else
                ' Setting index 0 and then -1 ends with the combo cleared.
                ComResLkInh.SelectedIndex = 0
                ComResLkInh.SelectedIndex = -1
            End If

            Fase = 28
            If Val(ResStam(ResNr, 15)) > 99 Then
                ComResLkUitk.SelectedIndex = ConvertToInt32(ResStam(ResNr, 15)) - 100
            Else
                ComResLkUitk.SelectedIndex = 0
                ComResLkUitk.SelectedIndex = -1
            End If

            Fase = 30
            ' Columns 16 and 17 are 1-based, so "1" selects the first item. This step expects a
            ' positive number in both columns.
            ComResGrtDeb.SelectedIndex = ConvertToInt32(ResStam(ResNr, 16)) - 1
            ComResGrtCred.SelectedIndex = ConvertToInt32(ResStam(ResNr, 17)) - 1
            Fase = 32
            If ResStam(ResNr, 22) = "J" Then
                ChkResByzL.Checked = True
            Else
                ChkResByzL.Checked = False
            End If
            Fase = 33
            If ResStam(ResNr, 27) = "J" Then
                ChkUitzend.Checked = True
            Else
                ChkUitzend.Checked = False
            End If
            Fase = 34
            If ResStam(ResNr, 28) = "J" Then
                ChkFranUren.Checked = True
            Else
                ChkFranUren.Checked = False
            End If
            Fase = 33
            If ResStam(ResNr, 29) = "J" Then
                ChkAutoVrijval.Checked = True
            Else
                ChkAutoVrijval.Checked = False
            End If
            Fase = 638
            ChkTellerRes.Checked = False
            ' The counter checkbox is cleared first and only ticked when the sector is 035 or 054
            ' (or PFZW is set) and column 30 is "J". Outside those sectors a stored "J" is
            ' ignored.
            If ((SectorID = "035") Or (SectorID = "054") Or PFZW = True) AndAlso ResStam(ResNr, 30) = "J" Then
                ChkTellerRes.Checked = True
            End If

            Fase = 651
            ' Codes above 19 carry an extra offset of 20, which is removed in ResStam itself. For
            ' example "23" is saved back as "3" and then selects combo index 2. Later reads of
            ' this row see the reduced value.
            If ConvertToInt32(ResStam(ResNr, 9)) > 19 Then

                ResStam(ResNr, 9) = (Val(ResStam(ResNr, 9)) - 20).ToString

            End If

            ' The build-up code is 1-based, so code 1 selects the first item of ComResOpbouw.
            ComResOpbouw.SelectedIndex = ConvertToInt32(ResStam(ResNr, 9)) - 1

            ' The code picks one of four layouts: 16 to 19, 12 to 15, exactly 11, or anything
            ' else. These branches run after ReservAan/ReservUit and after the W/E block, so their
            ' visibility settings override the earlier ones.
            If Val(ResStam(ResNr, 9)) >= 16 And Val(ResStam(ResNr, 9)) <= 19 Then
                ' Codes 16 to 19 hide nearly every amount, limit and option control. The bank
                ' fields are shown again only when SectorBouw is set.
                Fase = 653
                lblRes2.Visible = False
                LblRes5.Visible = False
                LblRes4.Visible = False
                ComResLkInh.Visible = False
                ComResGrtDeb.Visible = False
                ComResGrtCred.Visible = False
                lblResLkInh.Visible = False
                lblResGrtDeb.Visible = False
                lblResGrtCred.Visible = False
                GResVloer.Visible = False
                GResPlafond.Visible = False
                GResBedrag.Visible = False
                ChkCumJN.Visible = False
                ChkResByzL.Visible = False
                ChkUitzend.Visible = False
                ChkFranUren.Visible = False
                ChkAutoVrijval.Visible = False
                ChkUitkVrijv.Visible = False
                FraResWE.Visible = False
                lblBanknrResv.Visible = False
                lgs_BankNrRes.Visible = False
                txtBicRes.Visible = False
                lblRes6.Visible = False
                GResVrijPer.Visible = False
                If SectorBouw = True Then
                    lblBanknrResv.Visible = True
                    lgs_BankNrRes.Visible = True
                    txtBicRes.Visible = True
                Else
                    lblBanknrResv.Visible = False
                    txtBicRes.Visible = False
                    lgs_BankNrRes.Visible = False
                End If

            ElseIf Val(ResStam(ResNr, 9)) > 11 And Val(ResStam(ResNr, 9)) <= 15 Then
                ' Codes 12 to 15 hide the percentage and free-period fields and show the amount.
                ' Controls not named here keep whatever visibility an earlier call or step left
                ' them with.
                Fase = 655
                GResProc.Visible = False
                GResVrijPer.Visible = False
                LblRes1.Visible = False
                lblRes6.Visible = False
                GResBedrag.Visible = True
                lblRes2.Visible = True
                ChkUitkVrijv.Visible = True
                ChkResByzL.Visible = True
                ChkUitzend.Visible = True
                ChkAutoVrijval.Visible = True

            ElseIf Val(ResStam(ResNr, 9)) = 11 Then
                ' Code 11 leaves the wage-code-in combo and its label as the only visible detail
                ' controls. GResBedrag is first shown and then hidden again further down, so it
                ' ends up hidden.
                Fase = 657
                GResProc.Visible = False
                LblRes1.Visible = False
                GResVrijPer.Visible = False
                lblRes6.Visible = False
                lblRes2.Visible = False
                LblRes5.Visible = False
                GResVloer.Visible = False
                LblRes4.Visible = False
                GResBedrag.Visible = True
                ChkUitkVrijv.Visible = False
                ChkResByzL.Visible = False
                ChkUitzend.Visible = False
                ChkFranUren.Visible = False
                ChkAutoVrijval.Visible = False
                lgs_BankNrRes.Visible = False
                txtBicRes.Visible = False
                lblBanknrResv.Visible = False
                ComResLkInh.Visible = True
                lblResLkInh.Visible = True
                ComResLkUitk.Visible = False
                lblResLkUitk.Visible = False
                ChkCumJN.Visible = False
                GResPlafond.Visible = False
                GResBedrag.Visible = False
                ComResGrtDeb.Visible = False
                ComResGrtCred.Visible = False
                FraResWE.Visible = False
                OptResWE0.Visible = False
                OptResWE1.Visible = False
                lblResGrtDeb.Visible = False
                lblResGrtCred.Visible = False

            Else
                ' Every other code, including 0 from an empty or non-numeric column, shows the
                ' full layout. The bank fields then depend on SectorBouw again.
                Fase = 659
                GResProc.Visible = True
                LblRes1.Visible = True
                lblRes2.Visible = True
                LblRes5.Visible = True
                LblRes4.Visible = True
                ComResLkInh.Visible = True
                ComResLkUitk.Visible = True
                ComResGrtDeb.Visible = True
                ComResGrtCred.Visible = True
                lblResLkInh.Visible = True
                lblResLkUitk.Visible = True
                lblResGrtDeb.Visible = True
                lblResGrtCred.Visible = True
                GResVloer.Visible = True
                GResPlafond.Visible = True
                GResBedrag.Visible = True
                ChkResByzL.Visible = True
                ChkUitzend.Visible = True
                ChkAutoVrijval.Visible = True
                ChkUitkVrijv.Visible = True
                FraResWE.Visible = True
                lblBanknrResv.Visible = True
                lgs_BankNrRes.Visible = True
                txtBicRes.Visible = True
                lblRes6.Visible = True
                GResVrijPer.Visible = True
                optResWE0.Visible = True
                OptResWE1.Visible = True
                If SectorBouw = True Then
                    lblBanknrResv.Visible = True
                    lgs_BankNrRes.Visible = True
                    txtBicRes.Visible = True
                Else
                    lblBanknrResv.Visible = False
                    txtBicRes.Visible = False
                    lgs_BankNrRes.Visible = False
                End If
            End If

            ' The counter checkbox is visible under the same sector condition that allows it to be
            ' ticked above.
            If SectorID = "035" Or SectorID = "054" Or PFZW Then
                ChkTellerRes.Visible = True
            Else
                ChkTellerRes.Visible = False
            End If
            Fase = 660


            ' The product code is loaded into the text box but both it and its label are kept
            ' hidden.
            TxtProdCodePA.Text = ResStam(ResNr, 25)
            lblProdCodePA.Visible = False
            txtProdCodePA.Visible = False
            Fase = 699
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub ReserveringDoen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enables every control of the reservation panel and makes ChkUitzend and ChkAutoVrijval
    ''' visible. Because ReserveringDoen calls this before its column-9 layout, that layout can hide
    ''' these controls again.
    ''' </summary>
    Sub ReservAan()
        Try
            Dim Tel As Integer
            Fase = 0
            ErBnaam = ""

            Tel = 0
            lblRes1.Enabled = True
            lblRes2.Enabled = True
            lblRes3.Enabled = True
            lblRes4.Enabled = True
            lblRes5.Enabled = True
            lblRes6.Enabled = True
            txtResNaam.Enabled = True

            FraResWE.Enabled = True
            ComResOpbouw.Enabled = True
            lblResLkInh.Enabled = True
            lblResLkUitk.Enabled = True
            lblResGrtDeb.Enabled = True
            lblResGrtCred.Enabled = True
            ComResLkInh.Enabled = True
            ComResLkUitk.Enabled = True
            ComResGrtDeb.Enabled = True
            ComResGrtCred.Enabled = True
            ChkResPrJN.Enabled = True
            ChkUitzend.Enabled = True
            ChkAutoVrijval.Enabled = True
            ChkUitzend.Enabled = True
            ChkAutoVrijval.Enabled = True
            ChkResByzL.Enabled = True
            ' Visibility is restored here because ReservUit hides these two checkboxes.
            ChkUitzend.Visible = True
            ChkAutoVrijval.Visible = True
            GResProc.Enabled = True
            GResVrijPer.Enabled = True
            GResBedrag.Enabled = True
            GResVloer.Enabled = True
            GResPlafond.Enabled = True
            ChkUitkVrijv.Enabled = True
            lblBanknrResv.Enabled = True
            lgs_BankNrRes.Enabled = True
            txtBicRes.Enabled = True
            OptResWE0.Enabled = True
            OptResWE1.Enabled = True
            btn_ZetUitBijEmps.Enabled = True
            btn_ZetAanBijEmps.Enabled = True


        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub ReservAan"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Disables the reservation panel and the two buttons that apply the setting to employees. It
    ''' also hides three checkboxes. ReserveringDoen's column-9 layout runs afterwards and can make
    ''' ChkUitzend and ChkAutoVrijval visible again, while still disabled.
    ''' </summary>
    Sub ReservUit()
        Try

            Fase = 0
            ErBnaam = ""

            lblRes1.Enabled = False
            lblRes2.Enabled = False
            lblRes3.Enabled = False
            lblRes4.Enabled = False
            lblRes5.Enabled = False
            lblRes6.Enabled = False
            txtResNaam.Enabled = False

            FraResWE.Enabled = False
            ComResOpbouw.Enabled = False
            lblResLkInh.Enabled = False
            lblResLkUitk.Enabled = False
            lblResGrtDeb.Enabled = False
            lblResGrtCred.Enabled = False
            ComResLkInh.Enabled = False
            ComResLkUitk.Enabled = False
            ComResGrtDeb.Enabled = False
            ComResGrtCred.Enabled = False

            ChkResPrJN.Enabled = False
            ChkUitzend.Enabled = False
            ChkAutoVrijval.Enabled = False
            ChkResByzL.Enabled = False
            ChkUitzend.Visible = False
            ChkFranUren.Visible = False
            ChkAutoVrijval.Visible = False

            GResProc.Enabled = False
            GResVrijPer.Enabled = False
            GResBedrag.Enabled = False
            GResVloer.Enabled = False
            GResPlafond.Enabled = False
            ChkUitkVrijv.Enabled = False
            lblBanknrResv.Enabled = False
            lgs_BankNrRes.Enabled = False
            txtBicRes.Enabled = False
            OptResWE0.Enabled = False
            OptResWE1.Enabled = False
            btn_ZetUitBijEmps.Enabled = False
            btn_ZetAanBijEmps.Enabled = False

        Catch ex As Exception

            ErModule = "WG(dn) - FrmWgMut - Sub ReservUit"
            ErPres()

        End Try

    End Sub

    ''' <summary>
    ''' Builds ten rows for FgP, one per pension scheme. Scheme T reads WG entries from 20+30*T
    ''' onward: for T=1 that is WG(50), WG(51) and the dates at WG(53) and WG(54), the rates at
    ''' WG(55) and WG(56), and the scale rows at WG(76) and WG(77).
    ''' </summary>
    Sub FlexGridPensioenVul()
        Try
            Fase = 0
            ErBnaam = ""


            ' Index 0 in both dimensions is unused. Rows 1 to 10 and columns 1 to 6 map directly
            ' onto the grid's six columns.
            Dim pens(10, 6) As String
            Fase = 314
            For T As Integer = 1 To 10
                pens(T, 1) = WG(20 + (T * 30))
                pens(T, 2) = WG(21 + (T * 30))
                Fase = 317
                ' Begindatum [geen 'isdatum' test doen, want dit veld bevat: ' / / ' x aantal]
                If Strings.Left(WG(23 + (T * 30)), 1) = "N" Then
                    Oude = "0"
                Else
                    ' Characters 3 to 12 hold the date. Val stops at the first "/", so a blank " /
                    ' / " yields 0 and is shown as "0". A filled value such as "05/03/..." loses
                    ' every leading zero and becomes "5/03/...".
                    If Val(Mid(WG(23 + (T * 30)), 3, 10)) > 0 Then
                        Oude = Mid(WG(23 + (T * 30)), 3, 10)
                        Do While Strings.Left(Oude, 1) = "0"
                            Oude = Strings.Right(Oude, Len(Oude) - 1)
                        Loop
                    Else
                        Oude = "0"
                    End If
                End If
                pens(T, 3) = Oude
                Fase = 327
                ' Einddatum
                If Strings.Left(WG(24 + (T * 30)), 1) = "N" Then
                    Oude = "0"
                Else
                    If Val(Mid(WG(24 + (T * 30)), 3, 10)) > 0 Then
                        Oude = Mid(WG(24 + (T * 30)), 3, 10)
                        Do While Strings.Left(Oude, 1) = "0"
                            Oude = Strings.Right(Oude, Len(Oude) - 1)
                        Loop
                    Else
                        Oude = "0"
                    End If
                End If
                pens(T, 4) = Oude

                Fase = 337
                '1e datum lage nw_perc_vast
                Dim A1 As String = WG(25 + (T * 30))
                Dim A2 As String = WG(26 + (T * 30))
                ' A scale row is used only if it is longer than 50 characters. Its first five
                ' characters plus "/" and BoekJaar form a day in the book year.
                If Len(WG(46 + (T * 30))) > 50 Then

                    Oude = Strings.Left(WG(46 + (T * 30)), 5) & "/" & BoekJaar

                    If IsDatum(Oude) = True Then

                        ' DateDiff returns the scale day minus the WG(28) date in days. A result
                        ' of 0 or less means the scale day falls on or before WG(28), and only
                        ' then are its rates taken.
                        If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                            ' De eerste datum van de vaste staffels is voor 01-01 van het huidige boekjaar
                            ' althans: stamt uit het verleden en kan eigenlijk worden gewist [maar moet wel worden meegenomen in de berekening]
                            Oude = Mid(WG(46 + (T * 30)), 9, 7)

                            ' The two rates sit at positions 9 and 19 as 7-character slices. A
                            ' slice starting with "0" is replaced by the 6 characters after that
                            ' zero, so only one leading zero is dropped, unlike the date loop
                            ' above.
                            If (Strings.Left(Oude, 1) = "0") Then
                                Oude = Mid(WG(46 + (T * 30)), 10, 6)
                            End If
                            A1 = Oude

                            Oude = Mid(WG(46 + (T * 30)), 19, 7)
                            If (Strings.Left(Oude, 1) = "0") Then
                                Oude = Mid(WG(46 + (T * 30)), 20, 6)
                            End If
                            A2 = Oude

                            ' The second scale row is checked only after the first one qualified.
                            ' When it also qualifies, its rates replace the first row's, so the
                            ' later of the two qualifying rows wins.
                            If Len(WG(47 + (T * 30))) > 50 Then
                                Oude = Strings.Left(WG(47 + (T * 30)), 5) & "/" & BoekJaar
                                If IsDatum(Oude) = True Then
                                    If DateDiff("d", CDatum(WG(28), "00/00/0000"), CDatum(Oude, "00/00/0000")) <= 0 Then
                                        'VASTE_STAFFELS.nw_perc_vast(1)
                                        Oude = Mid(WG(47 + (T * 30)), 9, 7)
                                        If (Strings.Left(Oude, 1) = "0") Then
                                            Oude = Mid(WG(47 + (T * 30)), 10, 6)
                                        End If
                                        A1 = Oude

                                        '2e datum lage nw_perc_vast
                                        Oude = Mid(WG(47 + (T * 30)), 19, 7)
                                        If (Strings.Left(Oude, 1) = "0") Then
                                            Oude = Mid(WG(47 + (T * 30)), 20, 6)
                                        End If
                                        A2 = Oude
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                Fase = 347
                pens(T, 5) = A1
                pens(T, 6) = A2
            Next
            Fase = 357
            ' The grid is emptied before the ten rows are added, so repeated calls do not pile up
            ' rows.
            FgP.Rows.Clear()
            For T As Integer = 1 To 10
                FgP.Rows.Add({pens(T, 1), pens(T, 2), pens(T, 3), pens(T, 4), pens(T, 5), pens(T, 6)})
            Next

            Fase = 367
            For T As Integer = 1 To 10
                ' Grid row T-1 holds scheme T. A scheme whose WG(21+30*T) flag is "N", which is
                ' the same value shown in column 2, is greyed out but still listed.
                If WG(21 + (T * 30)) = "N" Then
                    FgP.Rows(T - 1).DefaultCellStyle.ForeColor = Color.LightGray
                End If
            Next
            Fase = 377

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub FlexGridPensioenVul"
            ErPres()
        End Try
    End Sub

End Class
