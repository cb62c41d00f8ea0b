' Handles pay-code entry on the emoluments form: choosing a code in lstLK, adding rows to the
' shared Wlk table, clearing or relabelling rows, and moving the part of a kilometre allowance
' above AP(5) into its own row. Master code data lives in LK and is indexed by list position,
' while each Wlk row stores its code as that index plus 100, which is why lookups subtract 100.
' LoonkodeLijstKlik checks a selection and fills the GU2 rate field, and KmBelastOnbelast reworks
' an existing row. DoeLeegKlik and the description edit rewrite Wlk and redraw through
' FlexGridVul. Each routine sets Fase markers and reports exceptions through ErModule and ErPres.
Imports System.Drawing.Color
Imports SelnoDor
Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

#Region "ModDeclaraties,  Module Wijd dus een frmEmolu - Partial Public Class   "

#End Region

#Region "ModLG"

    ''' <summary>
    ''' Splits Wlk row kmY when its Wlk(4) exceeds AP(5), but only after the user answers Yes. The
    ''' row is capped at AP(5), and a new row with code 191 takes the excess at the same Wlk(3); the
    ''' rows are then re-sorted. Wlk(2) is always Wlk(4) × Wlk(3), rounded to two decimals. Example:
    ''' Wlk(4) 0.40, AP(5) 0.35 and Wlk(3) 100 leave the original row at 35.00, and the new row gets
    ''' 0.05 × 100 = 5.00.
    ''' </summary>
    Public Sub KmBelastOnbelast(ByVal kmY As Integer)
        Try
            ' Fase steps through fixed values as the routine advances, so its value at an
            ' exception shows how far it got.
            Fase = 0
            ErBnaam = ""
            Fase = 1
            Dim KMVerg As String = ""
            Dim ExtraOnbelast As Double = 0.0
            Fase = 3 'zou zeker moeten lukken omdat de eerste twee critieria
            'gsb al reeds werden gecontroleerd/
            'gsb de looncode 20, die gemaakt testte op Lk(3, X) =20 , zou
            'gsb ook kunnen voorkomen in een veld 4,x van een andere ; niet
            'gsb in veld 3,x die mag enkel een 20 bevatten bij een km-vergoeding
            'als de condities wijzigen onderstaand moeten gewijzigd op vier plaats dus te bedenken
            'bij toevoeging van een looncode-dagenvergoedingen, te vergoedeen door WERKGEVER
            If Strings.Left(LK(4, 91), 13) = "0000101001NNJ" Then
                Fase = 56
                KMVerg = "191"
                Fase = 7
                Oude = LK(4, ConvertToInt32(Wlk(1, kmY)) - 100)
                Oude = LK(3, ConvertToInt32(Wlk(1, kmY)) - 100)

                ' Only a row whose code has nine leading zero flags in LK(4) and type 20 in LK(3)
                ' qualifies.
                If Strings.Left(LK(4, ConvertToInt32(Wlk(1, kmY)) - 100), 9) = "000000000" And Val(LK(3, ConvertToInt32(Wlk(1, kmY)) - 100)) = 20 Then
                    Fase = 9
                    ' Nothing changes when Wlk(4) is at or below AP(5), or when Wlk(3) is zero.
                    If Val(Wlk(4, kmY)) > AP(5) And Val(Wlk(3, kmY)) <> 0.0 Then
                        Fase = 11
                        Oude = "Als dit een kilometervergoeding is dan kan LogiSal het bedrag hoger dan "
                        Oude &= DoubleToString(AP(5))
                        Oude &= " voor u bruteren."
                        Oude &= Environment.NewLine
                        Oude &= "Wilt u dit?"
                        Fase = 13
                        MessKop = "Kilometervergoeding?"
                        MessBody = Oude
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                        Try
                            ' An error while bringing the form forward after the dialog is
                            ' ignored, so it cannot stop the split.
                            BringToFront()
                        Catch ex As Exception

                        End Try
                        Me.Refresh()
                        ' Any answer other than Yes leaves the row as it was.
                        If Antw = Windows.Forms.DialogResult.Yes Then
                            Fase = 15
                            ExtraOnbelast = Val(Wlk(4, kmY)) - AP(5)
                            Fase = 17
                            ' The new row is written at WlkLaatste + 1 and is only counted once
                            ' all its columns are filled.
                            Wlk(1, WlkLaatste + 1) = KMVerg
                            Fase = 19
                            Wlk(4, WlkLaatste + 1) = DoubleToString(ExtraOnbelast)
                            Fase = 21
                            Wlk(2, WlkLaatste + 1) = DoubleToDecs(ExtraOnbelast * Val(Wlk(3, kmY)), 2)
                            Fase = 23
                            Wlk(3, WlkLaatste + 1) = Wlk(3, kmY)
                            Fase = 25
                            ' The original row is rewritten only after its Wlk(3) has been copied,
                            ' and its amount is recalculated from AP(5).
                            Wlk(4, kmY) = DoubleToString(AP(5))
                            Fase = 27
                            Wlk(2, kmY) = DoubleToDecs(AP(5) * Val(Wlk(3, kmY)), 2)
                            Fase = 29
                            'Maak een lijn voor belast onbelaste kilometers
                            '(km normaal belast dagenvergoedingen)

                            WlkLaatste += 1
                            ' SorteerWlk runs only after WlkLaatste includes the new row.
                            SorteerWlk()
                        End If
                        Fase = 71
                    End If
                    Fase = 73
                End If
                Fase = 75
            Else
                Fase = 79
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - KmBelastOnbelast"
            ErPres()
        End Try
    End Sub
    Private Sub VerwijderenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerwijderenToolStripMenuItem.Click
        KnopWisAktie()
    End Sub
    Private Sub lstLK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLK.Click
        Try
            LoonkodeLijstKlik(lstLK.SelectedIndex)
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - lstLK_click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Checks a code picked in lstLK and prepares the entry fields. It rejects blank or already
    ''' used codes and checks that overtime codes have a wage to work from. It then proposes a rate
    ''' in GU2 and decides whether GU2 and its labels are shown.
    ''' </summary>
    Sub LoonkodeLijstKlik(Optional ByVal Listnummer As Integer = 0)
        Try
            Fase = 0
            ErBnaam = ""
            With lstLK
                If .SelectedIndex > 0 Then
                    ' A description shorter than five characters is padded with five spaces in LK
                    ' itself, so a blank one becomes five spaces and fails the next test.
                    If Len(LK(2, .SelectedIndex)) < 5 Then
                        LK(2, .SelectedIndex) = LK(2, .SelectedIndex) & "     "
                    End If
                    If LK(2, .SelectedIndex) = "" Or Strings.Left(LK(2, .SelectedIndex), 5) = "     " Then
                        Oude = "U kunt hier geen lege looncode kiezen."
                        MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Me.Refresh()
                        Exit Sub
                    End If
                End If
                Fase = .SelectedIndex
            End With
            Dim i As Integer
            Fout = 0
            ' A code already in Wlk (stored as index + 100) can't be added twice. Fout is the
            ' shared flag for these checks.
            For i = 1 To WlkLaatste
                If Val(Wlk(1, i)) = (lstLK.SelectedIndex + 100) Then
                    Fout = 1
                End If
            Next
            If Fout = 1 Then
                Oude = "Deze looncode bestaat al voor deze werknemer"
                MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Refresh()
                Exit Sub
            End If

            If lstLK.SelectedIndex = -1 Then
                Exit Sub
            End If

            ' Flag 15 marks an overtime code that needs a gross hourly wage. Unless GAfwBUL holds
            ' one, some existing Wlk row must have flag 11 or 12; otherwise the selection is
            ' cancelled.
            If GAfwBUL.GetalAsDouble = 0 AndAlso
                Mid(LK(4, lstLK.SelectedIndex), 15, 1) = "J" Then
                'Afwijkend bruto uurloon
                Fout = 1
                For i = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 11, 1) = "J" Or
                        Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 12, 1) = "J" Then
                        Fout = 0
                    End If
                Next
                If Fout = 1 Then
                    Oude = "Er is geen BRUTO loon om BRUTO overuren over te berekenen." & Environment.NewLine &
                        "U kunt eventueel links in het vakje AFW.BRUTO UURLOON invullen"
                    MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Me.Refresh()
                    KnopCancelKlik()
                    Exit Sub
                End If
            End If

            ' The same rule applies on the net side: flag 16 needs GafwNUL or an existing row with
            ' flag 13 or 14.
            If GafwNUL.GetalAsDouble = 0 AndAlso
                Mid(LK(4, lstLK.SelectedIndex), 16, 1) = "J" Then
                'Afwijkend netto uurloon
                Fout = 1
                For i = 1 To WlkLaatste
                    If Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 13, 1) = "J" Or
                        Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 14, 1) = "J" Then
                        Fout = 0
                    End If
                Next
                If Fout = 1 Then
                    Oude = "Er is geen NETTO loon om NETTO overuren over te berekenen." & Environment.NewLine &
                        "U kunt eventueel links in het vakje AFW.NETTO UURLOON invullen"
                    MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Refresh()
                    KnopCancelKlik()
                    Exit Sub
                End If
            End If

            If Val(LK(3, lstLK.SelectedIndex)) = 20 Then '' 20 = Km-vergoeding afhankelijk van type auto tov 5 CV
                GU2.AddValue(DoubleToString(AP(5)))

                GU2.Visible = True
                lblGu2A.Visible = True
                lblGu2E.Visible = True
            Else
                StatusEmolu = True

                Dim LkFactor As Double = Val(LK(7, lstLK.SelectedIndex))
                ' A factor strictly between 0 and 0.02, together with a monthly wage, proposes
                ' maandloonMN instead of an hourly wage.
                If LkFactor > 0 And LkFactor < 0.02 And Val(Fmaandloon) > 0 Then
                    Fase = 581
                    GU2.AddValue(maandloonMN)
                Else
                    BepaalEmpUurLoon(False)
                    ' A filled-in override wage replaces the computed one only for codes flagged
                    ' 15 (gross) or 16 (net); gross wins when both apply.
                    If GAfwBUL.GetalAsDouble > 0 And
                           Mid(LK(4, lstLK.SelectedIndex), 15, 1) = "J" Then
                        EmpUurL = GAfwBUL.GetalAsDouble
                    ElseIf GafwNUL.GetalAsDouble > 0 And
                        Mid(LK(4, lstLK.SelectedIndex), 16, 1) = "J" Then
                        EmpUurL = GafwNUL.GetalAsDouble
                    End If

                    'zonder dit deel; ENKEL OVERUREN; laagset uurloon nemen i p p a dagenloon
                    If DitIsEenUurloner = False AndAlso
                                            Val(Emp(90)) = 0.0 AndAlso
                        Mid(WG(43) & "    ", 7, 1) = "2" AndAlso
                                            loonDagen <> loonDagenVoorVerandering AndAlso
                                            Val(Emp(93)) > 0 Then
                        ' The divisor is (Emp(93) / 5) × 260 / 12. Example: Emp(93) 38 gives 7.6 ×
                        ' 260 / 12 ≈ 164.67, so a Fmaandloon of 3000 gives about 18.22.
                        EmpUurL = Val(Fmaandloon) / (((Val(Emp(93)) / 5) * 260 / 12))
                    End If

                    ' With flag 23 set to "T", a nonzero WG(22) caps the hourly rate before
                    ' rounding.
                    If Val(WG(22)) <> 0.0 And
                           Mid(LK(4, lstLK.SelectedIndex), 23, 1) = "T" Then
                        If Val(WG(22)) < EmpUurL Then
                            EmpUurL = Val(WG(22))
                        End If
                    End If
                    EmpUurL = AfrondXDec(EmpUurL, 2)
                    GU2.AddValue(DoubleToString(EmpUurL))
                End If
                Fout = 0
                ' GU2 stays visible for codes flagged 12, 14, 15 or 16, or of type 21. Otherwise
                ' GU2, its labels and lblLaagsteUurloon are hidden.
                If Mid(LK(4, lstLK.SelectedIndex), 12, 1) = "J" Or
                    Mid(LK(4, lstLK.SelectedIndex), 14, 1) = "J" Then
                    Fout = 1
                End If
                If Mid(LK(4, lstLK.SelectedIndex), 15, 1) = "J" Or
                    Mid(LK(4, lstLK.SelectedIndex), 16, 1) = "J" Then
                    Fout = 1
                End If
                If Val(LK(3, lstLK.SelectedIndex)) = 21 Then
                    Fout = 1
                End If
                If Val(LK(3, lstLK.SelectedIndex)) = 20 Then
                    Fout = 1
                End If
                If Fout = 1 Then
                    GU2.Visible = True
                    lblGu2A.Visible = True
                    lblGu2E.Visible = True
                    Dim cx As Integer = 0
                    ' lblLaagsteUurloon is shown only when more than one existing row flagged 12
                    ' or 14 has a nonzero Wlk(3).
                    For i = 1 To WlkLaatste
                        If (Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 12, 1) = "J" Or
                                Mid(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 14, 1) = "J") _
                        AndAlso Val(Wlk(3, i)) <> 0 Then
                            cx += 1
                        End If
                    Next
                    If cx > 1 Then
                        lblLaagsteUurloon.Visible = True
                    End If

                Else
                    GU2.Visible = False
                    lblGu2A.Visible = False
                    lblGu2E.Visible = False
                    lblLaagsteUurloon.Visible = False
                End If
            End If
            ' A default amount from LK(8) is filled in only while GLK is still zero. Codes with a
            ' positive type in LK(3) get it in GU2, the others in GLK.
            If GLK.GetalAsDouble = 0 AndAlso
                Val(LK(8, lstLK.SelectedIndex)) <> 0 Then
                If Val(LK(3, lstLK.SelectedIndex)) > 0 Then
                    GU2.Text = LK(8, lstLK.SelectedIndex)
                Else
                    GLK.Text = LK(8, lstLK.SelectedIndex)
                End If
            End If
            GLK.Focus()

            Me.Refresh()

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Sub LoonkodeLijstKlik"
            ErPres()
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        KnopCancelKlik()
    End Sub
    ''' <summary>
    ''' Returns the form to its idle state: buttons on, no code selected, GLK at 0.00, and the
    ''' change, delete and add flags cleared.
    ''' </summary>
    Sub KnopCancelKlik()
        Try
            Fase = 0
            ErBnaam = ""

            KnoppenAan()
            lstLK.SelectedIndex = -1
            GLK.Text = "0.00"
            LKwijzig = False
            LKwis = False       ' LKwis: Precisering dat de omschr/Loonkode verwijderd wordt
            LKtoevoeg = False

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - KnopCancelKlik"
            ErPres()
        End Try
    End Sub
    Sub DoeLeegKlik()
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 431
            ErBnaam = ""

            Dim i As Integer
            Dim Juist As Integer
            ' Clears columns 0 to 3 of rows 0 to 30; any other column keeps its values.
            For i = 0 To 30 'max aantal
                For Juist = 0 To 3 'Looncode + omschrijving+ aantal +bedrag
                    Wlk(Juist, i) = ""
                Next Juist
            Next i
            ' With WlkLaatste at 0, every loop that runs to WlkLaatste sees an empty list.
            WlkLaatste = 0
            BezigMetLk = 0 'wanneer lijstcode wordt aangepast is BezigMetLk" niet meer nul
            Fase = 433 'zou zeker moeten lukken
            FlexGridVul()
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - DoeLeegKlik"
            ErPres()
        End Try
    End Sub
    Private Sub LeegToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeegToolStripMenuItem.Click
        DoeLeegKlik()
    End Sub
    ''' <summary>
    ''' Gives the selected Wlk row a one-off description. The text goes into Wlk(0) of that row
    ''' only, and LK keeps the master description.
    ''' </summary>
    Private Sub WijzigenOmschrijvingLoonkodeeenmaligToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WijzigenOmschrijvingLoonkodeeenmaligToolStripMenuItem.Click
        Dim x3, x1 As Integer
        Dim test As String
        Try
            'Code gekopieerd vanuit edit : Menubuttons

            Fase = 0
            ErBnaam = ""

            Fase = 0
            ErBnaam = ""

            Dim x2 As Integer

            ' SelRow becomes the 1-based position of the first selected grid row. With no
            ' selection, the loop ends one past the row count.
            For x2 = 1 To FG2.Rows.Count
                If FG2.Rows(x2 - 1).Selected Then
                    Exit For
                End If
            Next
            SelRow = x2
            If (SelRow < 1 Or SelRow > WlkLaatste) Then
                Oude = "Selecteer eerst een looncode door op het bedrag te klikken."
                MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Refresh()
                Exit Sub
            End If
            Fase = 10
            x1 = SelRow
            Oude = "Geef de omschrijving van deze looncode"
            ' The master description of the row's code (index = Wlk code − 100) is offered as the
            ' default text.
            Dim intro As String = Interaction.InputBox(Oude, "Looncode", Trim(LK(2, ConvertToInt32(Wlk(1, x1)) - 100)))

            test = ""
            Fase = 15
            ' Commas, double quotes (34) and semicolons (59) are dropped from the reply.
            For x3 = 1 To Len(intro)
                If Not Mid(intro, x3, 1) = "," And
                    Not Asc(Mid(intro, x3, 1)) = 34 And
                    Not Asc(Mid(intro, x3, 1)) = 59 Then
                    test = test + Mid(intro, x3, 1)
                Else
                    Oude = ""
                End If
            Next
            ' Only text that differs from the trimmed master description is stored. An empty
            ' reply, which InputBox also returns on Cancel, counts as different whenever the
            ' master text is not empty.
            If test <> Trim(LK(2, ConvertToInt32(Wlk(1, x1)) - 100)) Then
                x1 = SelRow
                Wlk(0, x1) = test
                FlexGridVul()
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - WijzigenOmschrijvingLoonkodeeenmaligToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Boodschapje
    ''' </summary>
    Private Sub cmdBoodschapje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBoodschapje.Click

        ' NotitieStatus is set before FrmRTB opens modally with this form as owner, so the flag is
        ' already in place while that form runs.
        Try
            Fase = 0
            ErBnaam = ""
            NotitieStatus = True

            Dim guiform As New FrmRTB

            guiform.ShowDialog(Me)

        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - CmdBoodschapje_click"
            ErPres()
        End Try
    End Sub
#End Region

#Region "ModFc"
    Private Sub Guren_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Guren.GotFocus
        Try
            Fase = 0
            ErBnaam = ""

            ' The hours value on entry is copied into three shared fields, so the value from
            ' before editing stays available after the user changes Guren.
            AantalUrenGotFocus = Guren.GetalAsDouble   'zie detail bij guren_ lostfocus
            UrenGotFocus = Guren.GetalAsDouble
            OudeUren = Guren.GetalAsDouble
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Guren_GotFocus"
            ErPres()
        End Try
    End Sub

#End Region

End Class
