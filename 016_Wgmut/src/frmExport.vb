' Edits the export settings for the accounting package named in BHP(1), using slots of the shared
' BHP array as its only storage. Load reads BHP into option buttons, checkboxes, the date-format
' list and two text boxes, and shows only the fields that package needs. Leave and FormClosing
' write the control states back into the same slots, so BHP holds the edited values once the form
' is gone. CmdTerug sets Oude, calls ModWg.SchrijfAfd and then closes the form, which raises
' FormClosing. Every handler reports failures by setting ErModule and calling ErPres instead of
' letting the exception escape.
Imports LogiSal.GeneralFunctions
Public Class frmExport


    ''' <summary>
    ''' Runs during every close, including the one started by CmdTerug, and is the only handler that
    ''' also writes BHP(15); the rest mirrors Leave.
    ''' </summary>
    Private Sub frmExport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        Try


            ' Each group uses separate Ifs, so when no option in a group is checked the BHP slot
            ' keeps its old value, and if several were checked the last one tested would win.
            If OptFormaat0.Checked = True Then
                BHP(4) = "0"
            End If
            If OptFormaat1.Checked = True Then
                BHP(4) = "1"
            End If
            If OptFormaat2.Checked = True Then
                BHP(4) = "2"
            End If

            If OptMin0.Checked = True Then
                BHP(5) = "0"
            End If
            If OptMin1.Checked = True Then
                BHP(5) = "1"
            End If

            If OptScheidingsteken0.Checked = True Then
                BHP(9) = "0"
            End If
            If Optscheidingsteken1.Checked = True Then
                BHP(9) = "1"
            End If

            ' Hiding the labels and boxes leaves their Text unchanged, so the reads of txt1 and
            ' txt2 below still get what the user typed.
            Lbl1.Visible = False
            Lbl2.Visible = False
            txt1.Visible = False
            txt2.Visible = False

            ' The index follows the order in which Load adds the formats: 0 is DDMMEEJJ and 7 is
            ' DD-MM-EEJJ, while -1 means nothing is selected; it is stored even when the list was
            ' hidden.
            BHP(8) = LstDD.SelectedIndex

            ' Whatever the boxes hold is stored, including the fixed text that some cases put into
            ' txt1 on load, and the defaults Load wrote into BHP(10) and BHP(11).
            BHP(10) = txt1.Text
            BHP(11) = txt2.Text

            ' The stored flag is inverted: checked is saved as "0". Load checks the box when
            ' Val(BHP(12)) is 0, so the value survives a round trip.
            If ChkBoekStNr.Checked Then
                BHP(12) = "0"
            Else
                BHP(12) = "1"
            End If

            If ChkExtraExact.Checked Then
                BHP(13) = "1"
            Else
                BHP(13) = "0"
            End If

            ' The suppress flag must come after the position count, because "9" overwrites it. For
            ' ACCOUNTVIEW, Load reads "9" back as KpOnderdruk checked, and the hidden box still
            ' holds that marker when the box is unchecked, so it is cleared.
            BHP(15) = GKpPosities.Text

            If KpOnderdruk.Checked = True Then
                BHP(15) = "9"
            ElseIf UCase(BHP(1)) = "ACCOUNTVIEW" And BHP(15) = "9" Then
                BHP(15) = ""
            End If

        Catch ex As Exception
            ' Because the exception is caught and e.Cancel is never set, the form still closes
            ' after ErPres, and the slots assigned before the failure keep their new values.
            ErModule = "WG(dn) - FrmExport - FormClosing"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Turns Enter into Tab so the user can move through the fields, and opens help on F1 or F2.
    ''' </summary>
    Private Sub frmExport_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' SendKeys moves focus to the next control in tab order; SuppressKeyPress stops the
            ' Enter key from also reaching the focused control.
            If e.KeyCode = Keys.[Return] Then
                SendKeys.Send("{TAB}")

                e.SuppressKeyPress = True
                Return
            Else
                ' Either key opens the same help page, and the key press is suppressed so the
                ' control does not also handle it.
                If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                    System.Windows.Forms.Help.ShowHelp(Me, "https://help.example/kennisbank/werkgever")
                    e.SuppressKeyPress = True
                    Return
                End If
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Writes back the same slots as FormClosing except BHP(15), so a change to the position count
    ''' or the suppress box is stored only when the form closes.
    ''' </summary>
    Private Sub frmExport_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        Try
            ' ElseIf chains make the first checked option win, and a group with nothing checked
            ' leaves its slot unchanged.
            If OptFormaat0.Checked = True Then
                BHP(4) = "0"
            ElseIf OptFormaat1.Checked = True Then
                BHP(4) = "1"
            ElseIf OptFormaat2.Checked = True Then
                BHP(4) = "2"
            End If

            If OptMin0.Checked = True Then
                BHP(5) = "0"
            ElseIf OptMin1.Checked = True Then
                BHP(5) = "1"
            End If

            If OptScheidingsteken0.Checked = True Then
                BHP(9) = "0"
            ElseIf Optscheidingsteken1.Checked = True Then
                BHP(9) = "1"
            End If

            Lbl1.Visible = False
            Lbl2.Visible = False
            txt1.Visible = False
            txt2.Visible = False

            ' Here the index is converted with IntegerToString, while FormClosing assigns
            ' SelectedIndex directly; a later close overwrites this value either way.
            BHP(8) = IntegerToString(LstDD.SelectedIndex)

            BHP(10) = txt1.Text
            BHP(11) = txt2.Text

            If ChkBoekStNr.Checked Then
                BHP(12) = "0"
            Else
                BHP(12) = "1"
            End If

            If ChkExtraExact.Checked Then
                BHP(13) = "1"
            Else
                BHP(13) = "0"
            End If


        Catch ex As Exception
            ErModule = "WG(dn) - FrmExport - FrmLeave"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the controls from BHP and then uses BHP(1) to decide which extra fields are visible
    ''' and what their captions say.
    ''' </summary>
    Private Sub frmExport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try

            Dim Value1 As Double
            LblWgNaam.Text = WgNr & "  " + WG(1)
            LblBH.Text = BHP(1)         'bh programma

            ' Val returns 0 for an empty or non-numeric string, so a missing setting selects the
            ' first option; a value such as 3 matches no branch and leaves every option in the
            ' group unchecked.
            Value1 = Val(BHP(4))
            If Value1 = 0 Then
                OptFormaat0.Checked = True
            ElseIf Value1 = 1 Then
                OptFormaat1.Checked = True
            ElseIf Value1 = 2 Then
                OptFormaat2.Checked = True
            End If

            Value1 = Val(BHP(5))
            If Value1 = 0 Then
                OptMin0.Checked = True
            ElseIf Value1 = 1 Then
                OptMin1.Checked = True
            End If

            Value1 = Val(BHP(9))
            If Value1 = 0 Then
                OptScheidingsteken0.Checked = True
            ElseIf Value1 = 1 Then
                Optscheidingsteken1.Checked = True
            End If

            ' Hidden by default; only the cases that use a booking-number flag make it visible
            ' again.
            ChkBoekStNr.Visible = False

            ' The position of each entry is the value stored in BHP(8), so inserting or reordering
            ' items changes the meaning of saved settings.
            LstDD.Items.Add("DDMMEEJJ")
            LstDD.Items.Add("EEJJMMDD")
            LstDD.Items.Add("DDMMJJ")
            LstDD.Items.Add("JJMMDD")
            LstDD.Items.Add("DDMM")
            LstDD.Items.Add("MMDD")
            LstDD.Items.Add("DD-MM-JJ")
            LstDD.Items.Add("DD-MM-EEJJ")


            ' The SelectedIndex setter accepts only -1 to 7 here; anything else throws, the Catch
            ' reports it, and the rest of Load, including the case setup and GKpPosities, is
            ' skipped.
            LstDD.SelectedIndex = ConvertToInt32(BHP(8))
            LstDD.Visible = False
            LblDD.Visible = False

            ' Matching is done on the upper-cased name, so stored case does not matter; a name
            ' with no case keeps the designer's visibility for every control.
            Select Case UCase(BHP(1))
                Case "ACCOUNTVIEW"
                    KpOnderdruk.Visible = True
                    If BHP(15) = "9" Then
                        KpOnderdruk.Checked = True
                    Else
                        KpOnderdruk.Checked = False
                    End If
                    txt1.Visible = False

                Case "SAP"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "ACCEPT"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode"
                    ' "0" is treated as "not set". The default is written into BHP(10) itself, so
                    ' it is saved on close even if the user never edits the box.
                    If BHP(10) = "0" Then
                        BHP(10) = "SAL"
                    End If
                    txt1.Text = BHP(10)

                Case "AMF2000"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "CASH"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode"
                    If BHP(10) = "0" Then
                        BHP(10) = "SAL"
                    End If
                    txt1.Text = BHP(10)

                Case "HULST COMPUTER SYSTEMS"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "EXCEL"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode"
                    If BHP(10) = "0" Then
                        BHP(10) = "SAL"
                    End If
                    txt1.Text = BHP(10)

                Case "INFORMER ONLINE"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode"
                    If BHP(10) = "0" Then
                        BHP(10) = "SAL"
                    End If
                    txt1.Text = BHP(10)


                Case "OS FINANCIALS"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode"
                    If BHP(10) = "0" Then
                        BHP(10) = "SAL"
                    End If
                    txt1.Text = BHP(10)

                Case "MUIS"
                    Lbl1.Visible = True
                    Lbl2.Visible = True
                    txt1.Visible = True
                    txt2.Visible = True
                    Lbl1.Text = "Dagboeknummer"
                    Lbl2.Text = "Tussenrekening Salaris"
                    If BHP(10) = "0" Then
                        BHP(10) = "12"
                    End If
                    If BHP(11) = "0" Then
                        BHP(11) = "2050"
                    End If
                    txt1.Text = BHP(10)
                    txt2.Text = BHP(11)
                    LstDD.Visible = True
                    LblDD.Visible = True

                Case "REELEEZEE"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    txt1.Text = BHP(10)
                    Lbl1.Text = "Dagboeknaam"

                Case "MKBOEK"
                    Lbl1.Visible = True
                    txt1.Visible = False
                    ChkBoekStNr.Visible = True
                    Lbl1.Text = "MKboek werkt met boeknummer"
                    txt1.Text = BHP(10)
                    ' An empty or non-numeric BHP(12) gives Val 0, so the box starts checked.
                    If Val(BHP(12)) = 0 Then
                        ChkBoekStNr.Checked = True
                    Else
                        ChkBoekStNr.Checked = False
                    End If

                Case "MINIPAK"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True


                Case "SNELSTART"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboek-Rek.nr."
                    If BHP(10) = "0" Then
                        BHP(10) = "1100"
                    End If
                    txt1.Text = BHP(10)

                Case "FIS2000"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Tegenrekening "
                    If BHP(10) = "0" Then
                        BHP(10) = "9409"
                    End If
                    txt1.Text = BHP(10)

                Case "INTERCHAIN"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "FIDURA"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "MULTIVERS"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "EXACT"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    ChkBoekStNr.Visible = True
                    Lbl1.Text = "Dagboekcode (max 2 pos)"
                    txt1.Text = BHP(10)
                    If Val(BHP(12)) = 0 Then
                        ChkBoekStNr.Checked = True
                    Else
                        ChkBoekStNr.Checked = False
                    End If

                Case "EXACT-GLOBE"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    ChkBoekStNr.Visible = True
                    Lbl1.Text = "Dagboekcode (max 2 pos)"
                    txt1.Text = BHP(10)
                    If Val(BHP(12)) = 0 Then
                        ChkBoekStNr.Checked = True
                    Else
                        ChkBoekStNr.Checked = False
                    End If

                Case "EXACT-ONLINE"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    ChkBoekStNr.Visible = True
                    ChkExtraExact.Visible = True
                    Lbl1.Text = "Dagboekcode (max 2 pos)"
                    ' Unlike the other cases, this one replaces only an empty BHP(10); a stored
                    ' "0" is shown as it is.
                    If BHP(10) = "" Then
                        BHP(10) = "90"
                    End If
                    txt1.Text = BHP(10)
                    If Val(BHP(12)) = 0 Then
                        ChkBoekStNr.Checked = True
                    Else
                        ChkBoekStNr.Checked = False
                    End If
                    ' Only the value 1 checks this box, which matches FormClosing saving "1" for
                    ' checked and "0" for unchecked.
                    If Val(BHP(13)) = 1 Then
                        ChkExtraExact.Checked = True
                    Else
                        ChkExtraExact.Checked = False
                    End If

                Case "GROTE BEER"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode (max 2 pos)"
                    txt1.Text = BHP(10)

                Case "KING"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode (bijv. LOON) "
                    txt1.Text = BHP(10)

                Case "INFORMER"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    If BHP(10) = "0" Then
                        BHP(10) = "40"
                    End If

                    Lbl1.Text = "Dagboeknummer "
                    txt1.Text = BHP(10)

                Case "PASTEL PARTNER"
                    Lbl2.Visible = True
                    txt2.Visible = True
                    Lbl2.Text = "Tussenrekening Salaris"
                    If BHP(11) = "0" Then
                        BHP(11) = "0000000"
                    End If
                    txt2.Text = BHP(11)

                Case "MINOX"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "KLUWER"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode (max 2 pos) "
                    txt1.Text = BHP(10)

                Case "KLEISTEEN"
                    txt1.Text = "Geen nadere instelling"
                    txt1.Visible = True

                Case "UNIT4"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboeknr (2 pos: 1-99)"
                    If BHP(10) = "0" Then
                        BHP(10) = "01"
                    End If
                    txt1.Text = BHP(10)

                Case "UNIT4 MULTIVERS"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboekcode (M)"
                    If BHP(10) = "0" Then
                        BHP(10) = "M"
                    End If
                    txt1.Text = BHP(10)

                Case "UNIT4-2013"
                    Lbl1.Visible = True
                    Lbl2.Visible = True
                    txt1.Visible = True
                    txt2.Visible = True
                    Lbl2.Text = "Tussenrekening Salaris"
                    If BHP(11) = "0" Then
                        BHP(11) = "0"
                    End If
                    txt1.Text = BHP(10)
                    txt2.Text = BHP(11)
                    LstDD.Visible = True
                    LblDD.Visible = True
                    Lbl1.Text = "Dagboekcode (AAA)"
                    If BHP(10) = "0" Then
                        BHP(10) = "AAA"
                    End If
                    txt1.Text = BHP(10)
                    ' This is the only case that makes FrmFormaat visible, together with the
                    ' date-format list.
                    FrmFormaat.Visible = True

                Case "TWINFIELD"
                    lblKpPosities.Visible = True
                    GKpPosities.Visible = True
                    FrmScheidingsteken.Visible = True

                    ' This re-reads the separator with a looser test: any non-zero Val selects
                    ' option 1. For example, "2" leaves both options unchecked after the earlier
                    ' block, but here it checks Optscheidingsteken1.
                    If Val(BHP(9)) = 0 Then
                        OptScheidingsteken0.Checked = True
                    Else
                        Optscheidingsteken1.Checked = True
                    End If

                Case "ADFAS"
                    Lbl1.Visible = True
                    txt1.Visible = True
                    Lbl1.Text = "Dagboeknr (2 pos: 1-99)"
                    If BHP(10) = "0" Then
                        BHP(10) = "01"
                    End If
                    txt1.Text = BHP(10)

            End Select

            ' Runs after the Select for every package, so the box shows BHP(15) whether or not it
            ' is visible, and FormClosing writes the box back into BHP(15).
            GKpPosities.Text = BHP(15)

        Catch ex As Exception
            ErModule = "WG(dn) - FrmExport - FrmLoad"
            ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Oude is set before SchrijfAfd is called. Me.Close raises FormClosing only after SchrijfAfd
    ''' returns, so the BHP assignments made in FormClosing come after that call.
    ''' </summary>
    Private Sub CmdTerug_Click(sender As System.Object, e As System.EventArgs) Handles CmdTerug.Click

        Try
            Oude = "VanExport"

            ModWg.SchrijfAfd()

            Me.Close()

        Catch ex As Exception
            ErModule = "WG(dn) - FrmExport - CmdTerug"
            ErPres()
        End Try

    End Sub


    Private Sub txt1_Enter(sender As Object, e As System.EventArgs) Handles txt1.Enter
        Try
            ' BeginInvoke postpones SelectAll until the Enter event has been handled; when focus
            ' comes from a mouse click, a selection made immediately would be replaced by the
            ' caret that the click places.
            BeginInvoke(New Action(
                Sub()
                    Me.txt1.SelectAll()
                End Sub))
        Catch ex As Exception
            ' A failure to queue the selection is ignored, because it only affects how the text is
            ' highlighted.
            Err.Clear()
        End Try
    End Sub

    Private Sub txt1_TextChanged(sender As Object, e As System.EventArgs) Handles txt1.TextChanged

    End Sub


    ''' <summary>
    ''' Selects all of txt2 in the same deferred way as txt1, so typing replaces the stored value
    ''' instead of adding to it.
    ''' </summary>
    Private Sub txt2_Enter(sender As Object, e As System.EventArgs) Handles txt2.Enter
        Try
            BeginInvoke(New Action(
                Sub()
                    Me.txt2.SelectAll()
                End Sub))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
End Class
