' Loads one numbered entry, chosen by InhNr, from the shared string array WG into this form's
' controls. Each entry owns a block of 30 WG slots starting at 50 + InhNr * 30, so entry 2 uses
' WG(110) through WG(139). The slots hold one-letter codes, numeric flags and fixed-width text
' fields, and these are cut apart with Left, Mid and Right. Entries 10 to 19 get their fiscal
' fields from AP values rather than from stored text, and most of their controls are disabled. A
' few slots are normalized and written back into WG while reading, and any exception ends the fill
' through ErModule and ErPres.
Imports Microsoft.VisualBasic.ApplicationServices
Imports LogiSal.GeneralFunctions
Imports C1.C1Report
Imports C1.Win.C1Report
Imports LogiSal.ADOGeneral

Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every WG index below is a slot number from 50 to 79 plus InhNr * 30, so each entry reads
    ''' only its own block of 30 slots. Fase is raised before each section, and its value when the
    ''' Catch runs shows which section was in progress.
    ''' </summary>
    Private Sub VulDezeInh()
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 2
            SStab1.SelectTab(0)
            ' Slot 50 holds the entry's name. Slot 51 is the active flag, and only an exact "N"
            ' clears it, so an empty slot counts as active.
            txtInhNaam.Text = WG(50 + InhNr * 30)

            If WG(51 + InhNr * 30) = "N" Then
                ChkAktief.Checked = False
            Else
                ChkAktief.Checked = True
            End If
            Fase = 4 'Beperking tot boven en onderaan
            ' The code in slot 57 maps BK, BD, BU1, BU2 and BJ to list indices 1 to 5. Any other
            ' value, including a code starting with "P", selects index 0.
            If WG(57 + InhNr * 30) = "BK" Then
                LstBP.SelectedIndex = 1
            ElseIf WG(57 + InhNr * 30) = "BD" Then
                LstBP.SelectedIndex = 2
            ElseIf WG(57 + InhNr * 30) = "BU1" Then
                LstBP.SelectedIndex = 3
            ElseIf WG(57 + InhNr * 30) = "BU2" Then
                LstBP.SelectedIndex = 4
            ElseIf WG(57 + InhNr * 30) = "BJ" Then
                LstBP.SelectedIndex = 5
            Else
                LstBP.SelectedIndex = 0
            End If
            ' Called only after LstBP has its final index for this entry.
            TabProcentVisibles()
            Fase = 6 'Bedrag en premiepercentages
            ' Slots 55 and 56 are always shown as amounts with 2 decimals. When slot 57 starts
            ' with "P", the same two slots are shown again below with 4 decimals in the
            ' first-period percentage fields.
            GInhBedragWg.Text = SelnoDor.GeneralFunctions.FormatNumber(WG(55 + InhNr * 30), 2, False, True)
            GInhBedragEmp.Text = SelnoDor.GeneralFunctions.FormatNumber(WG(56 + InhNr * 30), 2, False, True)

            Fase = 8 'RvMStabel
            If Strings.Left(WG(57 + InhNr * 30), 1) = "P" Then  'Alleen bij premiepercentage
                GPrWg1.Text = SelnoDor.GeneralFunctions.FormatNumber(WG(55 + InhNr * 30), 4, False, True, True)
                GPrEmp1.Text = SelnoDor.GeneralFunctions.FormatNumber(WG(56 + InhNr * 30), 4, False, True, True)
                ' Slot 76 is a fixed-width text field. Its first five characters form a day and
                ' month, which is checked as a date by adding "/" & BoekJaar. Characters 9 to 15
                ' hold the first value and characters 19 to 25 the second value for the second
                ' period.
                If IsDatum(Strings.Left(WG(76 + InhNr * 30), 5) & "/" & BoekJaar) = True Then
                    MebPrDD2.Text = Strings.Left(WG(76 + InhNr * 30), 5)
                    GPrWg2.Text = SelnoDor.GeneralFunctions.FormatNumber(Mid(WG(76 + InhNr * 30), 9, 7), 4, False, True, True)
                    GPrEmp2.Text = SelnoDor.GeneralFunctions.FormatNumber(Mid(WG(76 + InhNr * 30), 19, 7), 4, False, True, True)
                    ' The third period in slot 77 uses the same layout and is read only when the
                    ' second period's date is valid.
                    If IsDatum(Strings.Left(WG(77 + InhNr * 30), 5) & "/" & BoekJaar) = True Then
                        MebPrDd3.Text = Strings.Left(WG(77 + InhNr * 30), 5)
                        GPrWg3.Text = SelnoDor.GeneralFunctions.FormatNumber(Mid(WG(77 + InhNr * 30), 9, 7), 4, False, True, True)
                        GPrEmp3.Text = SelnoDor.GeneralFunctions.FormatNumber(Mid(WG(77 + InhNr * 30), 19, 7), 4, False, True, True)
                    Else
                        MebPrDd3.Text = "" : GPrWg3.Text = "" : GPrEmp3.Text = "" : MebPrDd3.Text = ""
                    End If
                Else
                    ' An invalid second-period date clears the fields of both later periods, even
                    ' if slot 77 holds a valid one.
                    GPrWg2.Text = "" : GPrEmp2.Text = "" : MebPrDd3.Text = "" : GPrWg3.Text = "" : GPrEmp3.Text = "" : MebPrDD2.Text = "" : MebPrDd3.Text = ""
                End If
            End If
            Fase = 10 'Stabel 2 rekenmethode
            ' Appending three spaces lets Left take three characters from a short or empty code.
            ' For WNS codes this block leaves the method labels and the selected option untouched.
            If Strings.Left(WG(52 + InhNr * 30) & "   ", 3) <> "WNS" Then 'Alles behalve WNS
                OptRekenMethode0.Text = "Periode (max niet over byzloon)"
                OptRekenMethodeM.Text = "Periode (max over gewoon en byzloon)"
                OptRekenMethode1.Text = "Cumulatieve berekening"
                ' "P" selects the first option and "M" the middle one. Any other value, including
                ' an empty slot, selects the cumulative option.
                If WG(62 + InhNr * 30) = "P" Then
                    OptRekenMethode0.Checked = True
                ElseIf WG(62 + InhNr * 30) = "M" Then
                    OptRekenMethodeM.Checked = True
                Else
                    OptRekenMethode1.Checked = True
                End If
            End If
            Fase = 812
            ' Slots 58 to 60 are used directly as list indices. An index beyond a list's items
            ' raises an exception, and the outer Catch then ends the whole fill.
            LstGrtWg.SelectedIndex = ConvertToInt32(WG(58 + InhNr * 30))
            LstGrtNetto.SelectedIndex = ConvertToInt32(WG(59 + InhNr * 30))
            LstGrtBalans.SelectedIndex = ConvertToInt32(WG(60 + InhNr * 30))

            'Stabel 3, jaren
            Fase = 14
            ' Slot 63 must be exactly four characters: a two-digit lower age followed by either an
            ' upper age or "AG" in any case. For example, "1865" gives 18 to 65, while "18ag"
            ' gives 18, ticks ChkAG and blanks the upper age.
            If Len(WG(63 + InhNr * 30)) = 4 Then
                GLeeftVan.Text = Strings.Left(WG(63 + InhNr * 30), 2)
                If UCase(Strings.Right(WG(63 + InhNr * 30), 2)) = "AG" Then
                    ChkAG.Checked = True
                    GLeeftTM.Text = ""
                Else
                    GLeeftTM.Text = Strings.Right(WG(63 + InhNr * 30), 2)
                    ChkAG.Checked = False
                End If
            Else
                GLeeftVan.Text = ""
                ChkAG.Checked = False
            End If
            Fase = 15
            ' Slot 64 must be exactly eight characters, read as two four-digit years. For example,
            ' "19502000" gives 1950 to 2000; any other length blanks both fields.
            If Len(WG(64 + InhNr * 30)) = 8 Then
                GGebJVan.Text = Strings.Left(WG(64 + InhNr * 30), 4)
                GGebJtm.Text = Strings.Right(WG(64 + InhNr * 30), 4)
            Else
                GGebJVan.Text = ""
                GGebJtm.Text = ""
            End If

            ' The first character of slot 65 clears ChkGehJa only when it is "N". The second
            ' character, B, C, D or E, picks one of the five timing options. Any other second
            ' character, or a missing one, picks the period-date option.
            If Strings.Left(WG(65 + InhNr * 30), 1) = "N" Then
                ChkGehJa.Checked = False
            Else
                ChkGehJa.Checked = True
            End If

            If Mid(WG(65 + InhNr * 30), 2, 1) = "B" Then
                OptBeginBeginMaand.Checked = True
                OptOpVerjaardag.Checked = False
                OptOpPeriodedatum.Checked = False
                OptBeginEindeMaand.Checked = False
                OptOpEenJan.Checked = False
            ElseIf Mid(WG(65 + InhNr * 30), 2, 1) = "C" Then
                OptOpVerjaardag.Checked = True
                OptBeginBeginMaand.Checked = False
                OptOpPeriodedatum.Checked = False
                OptBeginEindeMaand.Checked = False
                OptOpEenJan.Checked = False
            ElseIf Mid(WG(65 + InhNr * 30), 2, 1) = "D" Then
                OptOpVerjaardag.Checked = False
                OptBeginBeginMaand.Checked = False
                OptOpPeriodedatum.Checked = False
                OptBeginEindeMaand.Checked = True
                OptOpEenJan.Checked = False
            ElseIf Mid(WG(65 + InhNr * 30), 2, 1) = "E" Then
                OptOpVerjaardag.Checked = False
                OptBeginBeginMaand.Checked = False
                OptOpPeriodedatum.Checked = False
                OptBeginEindeMaand.Checked = False
                OptOpEenJan.Checked = True
            Else
                OptOpPeriodedatum.Checked = True
                OptBeginBeginMaand.Checked = False
                OptOpVerjaardag.Checked = False
                OptBeginEindeMaand.Checked = False
                OptOpEenJan.Checked = False
            End If

            '------------------------------Bijzonderheden tabblad
            Fase = 16
            ' These flags are set only while the option buttons below are set from stored data.
            ' Oude is cleared afterwards, and VanStart stays True until the end of the method.
            Oude = "vanstart" : VanStart = True
            ' If no code matches, no option changes, so the previous entry's choice stays visible.
            ' "T" and "M" share OptFran2.
            If Strings.Left(WG(53 + InhNr * 30), 1) = "N" Then OptFran0.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 1) = "J" Then OptFran1.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 1) = "T" Then OptFran2.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 1) = "D" Then OptFran3.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 1) = "U" Then OptFran4.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 2) = "U1" Then OptFran4.Checked = True
            ' "U2" also matches the "U" test above, so OptFran4 is checked first. Because this
            ' line runs later, OptFran5 ends up as the selected option.
            If Strings.Left(WG(53 + InhNr * 30), 2) = "U2" Then OptFran5.Checked = True
            If Strings.Left(WG(53 + InhNr * 30), 1) = "M" Then OptFran2.Checked = True
            ' Slot 54 uses the same codes, except that a bare "U" selects nothing here. Only "U1"
            ' and "U2" reach OptMD4 and OptMD5.
            If Strings.Left(WG(54 + InhNr * 30), 1) = "N" Then OptMD0.Checked = True
            If Strings.Left(WG(54 + InhNr * 30), 1) = "J" Then OptMD1.Checked = True
            If Strings.Left(WG(54 + InhNr * 30), 1) = "D" Then OptMD3.Checked = True
            If Strings.Left(WG(54 + InhNr * 30), 1) = "T" Then OptMD2.Checked = True
            If Strings.Left(WG(54 + InhNr * 30), 2) = "U1" Then OptMD4.Checked = True
            If Strings.Left(WG(54 + InhNr * 30), 2) = "U2" Then OptMD5.Checked = True
            Oude = ""

            Fase = 18
            ' Only a numeric value of exactly 1 in slot 72 ticks the box.
            If Val(WG(72 + InhNr * 30)) = 1 Then
                ChkFrJong.Checked = True
            Else
                ChkFrJong.Checked = False
            End If

            '------------------------grondslag pagina
            Oude = "vanstart" : VanStart = True
            Fase = 20
            ' Values above 10 mean the "vol" flag plus a list index offset by 10, so "13" gives
            ' index 3 with chkVol ticked. Values above 20 are rewritten in WG as "11", so "25" is
            ' stored as "11" and shown as index 1.
            If Val(WG(67 + InhNr * 30)) > 10 Then
                If Val(WG(67 + InhNr * 30)) > 20 Then
                    WG(67 + InhNr * 30) = "11"
                End If
                lstGrondslag.SelectedIndex = ConvertToInt32(WG(67 + InhNr * 30)) - 10
                chkVol.Checked = True
            Else
                lstGrondslag.SelectedIndex = ConvertToInt32(WG(67 + InhNr * 30))
                chkVol.Checked = False
            End If
            GVolOpslag.Text = WG(74 + InhNr * 30)

            ' An empty, zero or non-numeric slot 79 is stored back into WG as "0" before it is
            ' shown.
            If Val(WG(79 + InhNr * 30)) = 0 Then WG(79 + InhNr * 30) = "0"
            GVitaliteit.Text = WG(79 + InhNr * 30)
            '------------------------------------------------------------------------------------------------------------------------WMA+Zvw
            Oude = WG(52 + InhNr * 30) & "   "
            If Oude.Substring(0, 3) = "APG" Then
                OptRekenMethode0.Checked = True
                FraRM.Enabled = False
                OptRekenMethode0.Enabled = False
                OptRekenMethode1.Enabled = False
                OptRekenMethodeM.Enabled = False
            Else
                OptRekenMethode0.Enabled = True
                OptRekenMethode1.Enabled = True
                OptRekenMethodeM.Enabled = True
                FraRM.Enabled = True
            End If
            '------------------------fiscale aftrekpost
            Fase = 33
            Dim Tekst As String
            Dim Fran As String  '=====================================================================================VVS
            Dim MDL As String
            ' Entries 10 to 19 take this branch unless their code is exactly "SPAWW". An SPAWW
            ' entry in that range is handled like any entry outside it.
            If InhNr >= 10 And InhNr < 20 And WG(52 + InhNr * 30) <> "SPAWW" Then
                ' Getal is not local, so this overwrites a value held outside the method. The text
                ' is formatted to three decimals and then cut to six characters, which truncates
                ' instead of rounding. For example, with a period as the decimal separator, AP(80)
                ' = 60000 gives 230.769..., then "230.769", then "230.76".
                Getal = AP(80) / 260
                Tekst = Format(Getal, "#.###")
                Tekst = Strings.Left(Tekst, 6)
                GFranM.Text = "0"

                Try
                    ' Drops the first three characters of the code, so "WNSWE*" is matched as
                    ' "WE*". A code shorter than three characters makes Right raise an error,
                    ' and the Catch then sets the three fields as for an unknown code.
                    Select Case Strings.Right(WG(52 + InhNr * 30), Len(WG(52 + InhNr * 30)) - 3)
                        ' Every matched code except WE* sets the same values: no amount in GFran,
                        ' Tekst as the daily maximum, and AP(80) as the yearly maximum.
                        Case "WA*"
                            GFran.Text = "0"
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case "WE*"
                            ' WE* alone puts a value in GFran: AP(82) divided by 260 and rounded
                            ' to 2 decimals.
                            GFran.Text = DoubleToString(AfrondXDec(AP(82) / 260, 2))
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case "WAOBASIS*"
                            GFran.Text = "0"
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case "WHK*"
                            GFran.Text = "0"
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case "ZVW*"
                            GFran.Text = "0"
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case "ZVWV*"
                            GFran.Text = "0"
                            GMaxDL.Text = Tekst
                            GMaxlJaar.Text = AP(80).ToString

                        Case Else
                            GFran.Text = "0"
                            GMaxDL.Text = "0"
                            GMaxlJaar.Text = "0"
                    End Select
                Catch ex As Exception
                    GFran.Text = "0"
                    GMaxDL.Text = "0"
                    GMaxlJaar.Text = "0"
                End Try

                ' In this branch the amount, age, year and option controls are disabled or hidden,
                ' and the code picker LstWnsSrt is shown instead. The else branch reverses each of
                ' these settings, so both branches must keep the same list of controls.
                ChkPTfactor.Enabled = False
                ChkPtOU.Enabled = False
                chkPtBoven1.Enabled = False
                LstBP.Enabled = False
                GMaxDL.Enabled = False
                GMinL.Enabled = False
                lblMDL.Enabled = False
                lblMinL.Enabled = False
                LblFr.Enabled = False
                lblFrM.Enabled = False
                GFran.Enabled = False
                GFranM.Enabled = False
                GLeeftTM.Visible = False
                GLeeftVan.Visible = False
                GGebJVan.Visible = False
                GGebJtm.Visible = False
                ChkVakGeld.Enabled = False
                ChkByzBel.Enabled = False
                FraVol.Visible = False
                OptFran0.Enabled = False
                OptFran1.Enabled = False
                OptFran2.Enabled = False
                OptFran3.Enabled = False
                OptFran4.Enabled = False
                OptFran5.Enabled = False
                OptMD0.Enabled = False
                OptMD1.Enabled = False
                OptMD2.Enabled = False
                OptMD3.Enabled = False
                OptMD4.Enabled = False
                OptMD5.Enabled = False
                GMaxlJaar.Enabled = False
                lblMlJ.Enabled = False
                LstWnsSrt.Visible = True
                lblWnsSrt.Visible = True
                lblPensAang.Visible = False
                txtPensAangNr.Visible = False
            Else
                Fase = 33
                ' Slot 53 is laid out as a 2-character code, a 10-digit amount in characters 3 to
                ' 12, an 8-digit whole part in characters 13 to 20, and 2 decimals at the end. For
                ' example, "J00000015000000123456" gives GFran "1500" and GFranM "1234.56".
                Fran = Strings.Left(WG(53 + InhNr * 30), 2)
                Oude = Mid(WG(53 + InhNr * 30), 3, 10)
                ' Leading zeros are stripped one character at a time. A field of only zeros ends
                ' as an empty text, because Left of an empty string no longer returns "0".
                Do While Strings.Left(Oude, 1) = "0"
                    Oude = Strings.Right(Oude, Len(Oude) - 1)
                Loop
                GFran.Text = Oude
                GFranM.Text = Int(Val(Mid(WG(53 + InhNr * 30), 13, 8))) & "." & Strings.Right(WG(53 + InhNr * 30), 2)

                MDL = Strings.Left(WG(54 + InhNr * 30), 2)
                ' Characters 3 to 12 of slot 54 use the same zero-stripped layout as slot 53.
                Oude = Mid(WG(54 + InhNr * 30), 3, 10)
                Do While Strings.Left(Oude, 1) = "0"
                    Oude = Strings.Right(Oude, Len(Oude) - 1)
                Loop
                GMaxDL.Text = Oude

                'Minimum Jaarloon:
                Oude = Strings.Right(WG(54 + InhNr * 30), 10)
                ' The last ten characters of slot 54 split into 8 whole digits and 2 decimals. For
                ' example, "0003200000" gives "32000.00".
                GMaxlJaar.Text = Int(Val(Strings.Left(Oude, 8))) & "." & Strings.Right(Oude, 2)
                ' A slot 66 shorter than 10 characters is replaced in WG by a default of "DD" and
                ' zeros. Its amount part then strips to an empty GMinL.
                If Len(WG(66 + InhNr * 30)) < 10 Then WG(66 + InhNr * 30) = "DD00000000000000000000"
                Oude = Mid(WG(66 + InhNr * 30), 3, 10)
                Do While Strings.Left(Oude, 1) = "0"
                    Oude = Strings.Right(Oude, Len(Oude) - 1)
                Loop
                GMinL.Text = Oude
                Fase = 451
                'UITZCN
                Dim Pos As Integer
                ' The search is case-insensitive, but the value comes from the original text. Pos
                ' is 1-based, so Pos + 7 is the first character after "=". For example,
                ' "UITZCN=05" gives "05".
                Pos = InStr(UCase(WG(78 + InhNr * 30)), "UITZCN=")
                If Pos > 0 Then
                    Oude = Mid(WG(78 + InhNr * 30), Pos + 7, 2)
                    GUitzCN.Text = Oude
                Else
                    GUitzCN.Text = ""
                End If
                'PensAangNr
                txtPensAangNr.Text = WG(52 + InhNr * 30)

                ChkPTfactor.Enabled = True
                ChkPtOU.Enabled = True
                chkPtBoven1.Enabled = True
                LstBP.Enabled = True
                GMaxDL.Enabled = True
                GMinL.Enabled = True
                lblMDL.Enabled = True
                lblMinL.Enabled = True
                LblFr.Enabled = True
                lblFrM.Enabled = True
                GFran.Enabled = True
                GFranM.Enabled = True
                GLeeftTM.Visible = True
                GLeeftVan.Visible = True
                GGebJVan.Visible = True
                GGebJtm.Visible = True
                ChkVakGeld.Enabled = True
                ChkByzBel.Enabled = True
                FraVol.Visible = True
                ' An SPAWW entry keeps the "vol" frame hidden even though the other controls are
                ' enabled.
                If WG(52 + InhNr * 30) = "SPAWW" Then FraVol.Visible = False
                OptFran0.Enabled = True
                OptFran1.Enabled = True
                OptFran2.Enabled = True
                OptFran3.Enabled = True
                OptFran4.Enabled = True
                OptFran5.Enabled = True
                OptMD0.Enabled = True
                OptMD1.Enabled = True
                OptMD2.Enabled = True
                OptMD3.Enabled = True
                OptMD4.Enabled = True
                OptMD5.Enabled = True
                GMaxlJaar.Enabled = True
                lblMlJ.Enabled = True
                LstWnsSrt.Visible = False
                lblWnsSrt.Visible = False
                lblPensAang.Visible = True
                txtPensAangNr.Visible = True
            End If
            '------------------------verhoging
            Fase = 30
            ' Slot 61 combines two flags. A value of 0 clears and disables both sub-options. 10 or
            ' 20 leave ChkPtOU unticked, while 11 or 21 tick it; any other non-zero value leaves
            ' ChkPtOU as it was. Values above 11 tick chkPtBoven1, so 21 ticks both boxes and 11
            ' ticks only ChkPtOU.
            If Val(WG(61 + InhNr * 30)) = 0 Then
                ChkPTfactor.Checked = False
                ChkPtOU.Checked = False
                ChkPtOU.Enabled = False
                chkPtBoven1.Enabled = False
            Else
                ChkPTfactor.Checked = True
                ChkPtOU.Enabled = True
                chkPtBoven1.Enabled = True
                If Val(WG(61 + InhNr * 30)) = 10 Or Val(WG(61 + InhNr * 30)) = 20 Then
                    ChkPtOU.Checked = False
                ElseIf Val(WG(61 + InhNr * 30)) = 11 Or Val(WG(61 + InhNr * 30)) = 21 Then
                    ChkPtOU.Checked = True
                End If
                If Val(WG(61 + InhNr * 30)) > 11 Then
                    chkPtBoven1.Checked = True
                Else
                    chkPtBoven1.Checked = False
                End If
            End If
            ' This hides the box after it was set above, so its checked state still follows slot
            ' 61.
            If SectorID = "035" Or PFZW Then chkPtBoven1.Visible = False

            '------------------------------------------------pensioen
            Fase = 34
            GPggmFr.Text = WG(75 + InhNr * 30)
            Oude = ""
            '------------------------------------------------s
            Fase = 36
            ' Any non-zero numeric value in slot 70 ticks the box, but slot 71 must equal exactly
            ' 1.
            If Val(WG(70 + InhNr * 30)) = 0 Then
                ChkVakGeld.Checked = False
            Else
                ChkVakGeld.Checked = True
            End If
            Fase = 37
            If Val(WG(71 + InhNr * 30)) = 1 Then
                ChkByzBel.Checked = True  'als verlofduur = achterstallig loon is ChkVakByz.Checked = True
            Else
                ChkByzBel.Checked = False
            End If

            '---------------------------------------------------KGT
            Fase = 40
            ' Row numbers in LvpZien match item indices in LstLVP. For example, when slot 73 holds
            ' 3 and LvpZien(2, 0) holds 3, item 2 is selected. The loop stops at LvpLaatste + 1,
            ' and any i above LvpLaatste falls back to item 0.
            Dim i As Integer
            i = 0
            Do
                i = i + 1
                If Val(WG(73 + InhNr * 30)) = Val(LvpZien(i, 0)) Then Exit Do
            Loop Until i = LvpLaatste + 1
            'i=nr van de gezochte vrijwillige pensioenregeling
            If i > LvpLaatste Then
                LstLVP.SelectedIndex = 0
            Else
                LstLVP.SelectedIndex = i
            End If
            '-------------------------------------------------dagberekening
            Fase = 42
            ' Slot 69 holds one character per box, in order. "1" or "5" ticks a box, and a slot
            ' shorter than ten characters leaves the remaining boxes unticked because Mid returns
            ' an empty string.
            ChN0.Checked = False : If Mid(WG(69 + InhNr * 30), 1, 1) = "1" Or Mid(WG(69 + InhNr * 30), 1, 1) = "5" Then ChN0.Checked = True
            ChN1.Checked = False : If Mid(WG(69 + InhNr * 30), 2, 1) = "1" Or Mid(WG(69 + InhNr * 30), 2, 1) = "5" Then ChN1.Checked = True
            ChN2.Checked = False : If Mid(WG(69 + InhNr * 30), 3, 1) = "1" Or Mid(WG(69 + InhNr * 30), 3, 1) = "5" Then ChN2.Checked = True
            ChN3.Checked = False : If Mid(WG(69 + InhNr * 30), 4, 1) = "1" Or Mid(WG(69 + InhNr * 30), 4, 1) = "5" Then ChN3.Checked = True
            ChN4.Checked = False : If Mid(WG(69 + InhNr * 30), 5, 1) = "1" Or Mid(WG(69 + InhNr * 30), 5, 1) = "5" Then ChN4.Checked = True
            ChN5.Checked = False : If Mid(WG(69 + InhNr * 30), 6, 1) = "1" Or Mid(WG(69 + InhNr * 30), 6, 1) = "5" Then ChN5.Checked = True
            ChN6.Checked = False : If Mid(WG(69 + InhNr * 30), 7, 1) = "1" Or Mid(WG(69 + InhNr * 30), 7, 1) = "5" Then ChN6.Checked = True
            ChN7.Checked = False : If Mid(WG(69 + InhNr * 30), 8, 1) = "1" Or Mid(WG(69 + InhNr * 30), 8, 1) = "5" Then ChN7.Checked = True
            ChN8.Checked = False : If Mid(WG(69 + InhNr * 30), 9, 1) = "1" Or Mid(WG(69 + InhNr * 30), 9, 1) = "5" Then ChN8.Checked = True
            ChN9.Checked = False : If Mid(WG(69 + InhNr * 30), 10, 1) = "1" Or Mid(WG(69 + InhNr * 30), 10, 1) = "5" Then ChN9.Checked = True

            '--------------------------------------------------gewi
            Fase = 44
            ' Slot 68 drives the ChG boxes with the same per-character rule as slot 69.
            ChG0.Checked = False : If Mid(WG(68 + InhNr * 30), 1, 1) = "1" Or Mid(WG(68 + InhNr * 30), 1, 1) = "5" Then ChG0.Checked = True
            ChG1.Checked = False : If Mid(WG(68 + InhNr * 30), 2, 1) = "1" Or Mid(WG(68 + InhNr * 30), 2, 1) = "5" Then ChG1.Checked = True
            ChG2.Checked = False : If Mid(WG(68 + InhNr * 30), 3, 1) = "1" Or Mid(WG(68 + InhNr * 30), 3, 1) = "5" Then ChG2.Checked = True
            ChG3.Checked = False : If Mid(WG(68 + InhNr * 30), 4, 1) = "1" Or Mid(WG(68 + InhNr * 30), 4, 1) = "5" Then ChG3.Checked = True
            ChG4.Checked = False : If Mid(WG(68 + InhNr * 30), 5, 1) = "1" Or Mid(WG(68 + InhNr * 30), 5, 1) = "5" Then ChG4.Checked = True
            ChG5.Checked = False : If Mid(WG(68 + InhNr * 30), 6, 1) = "1" Or Mid(WG(68 + InhNr * 30), 6, 1) = "5" Then ChG5.Checked = True
            ChG6.Checked = False : If Mid(WG(68 + InhNr * 30), 7, 1) = "1" Or Mid(WG(68 + InhNr * 30), 7, 1) = "5" Then ChG6.Checked = True
            ChG7.Checked = False : If Mid(WG(68 + InhNr * 30), 8, 1) = "1" Or Mid(WG(68 + InhNr * 30), 8, 1) = "5" Then ChG7.Checked = True
            ChG8.Checked = False : If Mid(WG(68 + InhNr * 30), 9, 1) = "1" Or Mid(WG(68 + InhNr * 30), 9, 1) = "5" Then ChG8.Checked = True
            ChG9.Checked = False : If Mid(WG(68 + InhNr * 30), 10, 1) = "1" Or Mid(WG(68 + InhNr * 30), 10, 1) = "5" Then ChG9.Checked = True

            '--------------------------------------------------
            Fase = 46
            ' These are exact comparisons that include the asterisk. WNSZVW* locks the three
            ' employer-side fields, and WNSZVWV* locks the three employee-side fields.
            If WG(52 + InhNr * 30) = "WNSZVW*" Then
                GPrEmp1.Enabled = False
                GPrEmp2.Enabled = False
                GPrEmp3.Enabled = False
            Else
                GPrEmp1.Enabled = True
                GPrEmp2.Enabled = True
                GPrEmp3.Enabled = True
            End If

            If WG(52 + InhNr * 30) = "WNSZVWV*" Then
                GPrWg1.Enabled = False
                GPrWg2.Enabled = False
                GPrWg3.Enabled = False
            Else
                GPrWg1.Enabled = True
                GPrWg2.Enabled = True
                GPrWg3.Enabled = True
            End If


            ' Entries numbered 8 and higher hide these four controls, whatever the slots hold.
            If InhNr >= 8 Then
                ChkVut50.Visible = False
                LblPggmFr.Visible = False
                GPggmFr.Visible = False
                ChkFrJong.Visible = False
            Else
                ChkVut50.Visible = True
                LblPggmFr.Visible = True
                GPggmFr.Visible = True
                ChkFrJong.Visible = True
            End If
            '---------------------------------------------
            Fase = 200
            ' WNSWA* leaves the picker's selection unchanged, and no code selects index 1. A code
            ' that matches none of these tests keeps the previous entry's selection.
            If WG(52 + InhNr * 30) = "WNSWA*" Then
            ElseIf WG(52 + InhNr * 30) = "WNSWE*" Then
                LstWnsSrt.SelectedIndex = 0
            ElseIf WG(52 + InhNr * 30) = "WNSWAOBASIS*" Then
                LstWnsSrt.SelectedIndex = 2
            ElseIf WG(52 + InhNr * 30) = "WNSWHK*" Then
                LstWnsSrt.SelectedIndex = 3
            ElseIf WG(52 + InhNr * 30) = "WNSZVW*" Then
                LstWnsSrt.SelectedIndex = 4
            ElseIf WG(52 + InhNr * 30) = "WNSZVWV*" Then
                LstWnsSrt.SelectedIndex = 5
            ElseIf WG(52 + InhNr * 30) = "WNSUFO*" Then
                LstWnsSrt.SelectedIndex = 6
            End If

            ' Reached only when the whole fill has run without an exception.
            VanStart = False
        Catch ex As Exception
            ' ErModule names this routine before ErPres is called, so the report points here.
            ErModule = "WgMut - frmAdvanced - Sub VulDezeInh"
            ErPres()
        End Try

    End Sub


End Class
