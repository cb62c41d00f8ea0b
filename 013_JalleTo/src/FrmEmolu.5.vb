' Loads the salary calculation form for one employee and prepares the wage lines it will show. The
' Load handler resets per-run flags, reads the employee and wage-code data, then checks the
' employer's deduction slots (WG) against the employee's per-slot switch string Emp(94). A
' conflicting combination shows a message, sets EmoluStoppen and leaves the handler early. After
' the checks it fills the labels and the FG2 grid from the shared Wlk wage-line table, which is
' rebuilt from imported hour rows (UI) or from a stored booking (BW) before FlexGridVul displays
' it. Any exception ends in the Catch, which sets ErModule and calls ErPres.
Imports SelnoDor.GeneralFunctions
Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    Private Sub FrmEmolu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ErBnaam = ""
            ' Fase is overwritten before each stage, so when an exception jumps to the Catch, the
            ' last value set shows how far the load got; a new stage needs its own number to be
            ' told apart.
            Fase = 2

            InputGedaan = False
            StatusInLoad = True

            SetToolTips()

            UrenChanged = False

            Fase = 5
            Dim Teken As String = ""
            Dim hulp1 As Double
            Dim hulpFactor As Double

            Fase = 7
            RechtAowEindMnd = False
            RechtAowPerDatum = False
            RechtAowVorigJaar = False

            UrenVanGuren = 0
            SalAanpasWyzDag = False
            PfzwZiekProc = 100

            Fase = 9
            ' Only entries 1 to 9 of VrijValAlles and ResPay are reset; entry 0 keeps whatever it
            ' held.
            For i = 1 To 9
                VrijValAlles(i) = False
                ResPay(i) = ""

            Next i

            Call BepaalSector()

            ' ************** availability.DAT ***************************************************
            Fase = 120
            ' Builds the employee file name from the employer and employee numbers, so WgNr 12 and
            ' EmpNr 7 give 12EM7.dat; it is set before LeesWerknemerBestand runs.
            Bnaam = WgNr & "EM" & EmpNr & ".dat"

            LeesWerknemerBestand()

            UniekePeriode = True

            BepaalPerBeginDatum()

            LeegmakenSLarray()

            PelsalixLeesEmpLK()

            Oude = Wlk(2, 2)
            Oude = Wlk(2, 3)
            Oude = Wlk(2, 4)
            Oude = Wlk(2, 5)
            Oude = Wlk(2, 6)
            Oude = BW(22, 1)

            Fase = 1436
            BepaalLoondagen()
            BepaalUrenInTijdvak(False, False, False)

            ' EmpUurL starts at 0 for each load, and the minimum wage test below skips a zero
            ' hourly wage, so that test applies only once a later step has set a value.
            EmpUurL = 0
            Fase = 140
            '-------Corrgevens. behandeling------------------------------------
            WaInh1 = 0 : WaInh2 = 0 : WaInh3 = 0

            Dim WnFut As Integer
            WnFut = 0

            Dim aantal As Integer
            aantal = 0

            Dim ykok As Integer

            ' AANTAL WN-SW op 1 zetten.  (gaat vast goed)
            For u = 50 To 920 Step 30
                ' The loop visits the 30 deduction slots at WG(50), WG(80) up to WG(920). aantal
                ' is the 1-based slot number, so u = 50 gives 1 and u = 920 gives 30, and it is
                ' also the position of that slot's switch character in Emp(94). WG(u + 1) must be
                ' J and WG(u + 2) holds the tag that is searched.
                aantal = aantal + 1
                ' InStr is a plain substring search, so the asterisk is matched literally and a
                ' WNSWAOBASIS* tag does not contain WNSWA*. The first three matching slots go to
                ' WaInh1, WaInh2 and WaInh3, and a fourth or later one overwrites WaInh3. These
                ' are recorded whether or not the employee has the slot switched on.
                ykok = InStr(WG(u + 2), "WNSWA*")  ' is in de WerkNemerIngehouden
                If ykok > 0 And WG(u + 1) = "J" Then
                    If WaInh1 = 0 Then
                        WaInh1 = aantal
                    Else
                        If WaInh2 = 0 Then
                            WaInh2 = aantal
                        Else
                            WaInh3 = aantal
                        End If
                    End If
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            ' Two or more matching slots switched on for the employee stop the load. The message
            ' is shown even in a batch run, EmoluStoppen is set and the handler returns before any
            ' label or grid is filled. Each check that follows uses the same pattern.
            If WnFut > 1 Then
                Teken = "Er staan 2 sectorpremies aan bij deze werkGever EN werkNemer."
                Teken += Environment.NewLine
                Teken += "U vindt dit bij Wg > tab Inhoudingen subtab Werknemersverzekeringen."
                Teken += Environment.NewLine
                Teken += "Dubbelklik een inhouding en controleer bij tab Behoort Tot."
                Teken += Environment.NewLine
                Teken += "Doe dit bij alle inhoudingen."
                Teken += Environment.NewLine
                Teken += "Controleer ook op de tab Instelling van Werknemer want ook daar kunnen er 2 aan staan."
                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."

                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 150
            aantal = 0
            ' AANTAL WNWAOBASIS op 1 zetten.  (gaat vast goed)
            WnFut = 0
            ' Counts the employer-active WNSWAOBASIS* slots that the employee has switched on;
            ' more than one ends the load.
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = InStr(WG(u + 2), "WNSWAOBASIS*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            If WnFut > 1 Then
                Teken = "Er staan 2 WAOBASIS-premies aan bij deze werkgever. "
                Teken += Environment.NewLine
                Teken += "U vindt dit bij Wg > tab Inhoudingen subtab Werknemersverzekeringen."
                Teken += Environment.NewLine
                Teken += "Dubbelklik een inhouding en controleer bij tab Behoort Tot."
                Teken += Environment.NewLine
                Teken += "Doe dit bij alle inhoudingen."
                Teken += Environment.NewLine
                Teken += "Er mag maximaal 1 WaoBasis voorkomen."

                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."

                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 160
            aantal = 0

            WnFut = 0
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = ConvertToInt32(InStr(WG(u + 2), "WNSWHK*"))  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            ' The WHK check allows up to two switched-on slots and stops only on the third.
            If WnFut > 2 Then
                Teken = "Er staan 3 WHK-premies aan bij deze werkgever. "
                Teken += Environment.NewLine
                Teken += "U vindt dit bij Wg > tab Inhoudingen subtab Werknemersverzekeringen."
                Teken += Environment.NewLine
                Teken += "Dubbelklik een inhouding en controleer bij tab Behoort Tot."
                Teken += Environment.NewLine
                Teken += "Doe dit bij alle inhoudingen."
                Teken += Environment.NewLine
                Teken += "Er mogen maximaal 2 Whk voorkomen."
                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."
                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 160
            aantal = 0
            WnFut = 0
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = InStr(WG(u + 2), "WNSWE*") ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            ' More than one switched-on slot tagged WNSWE* stops the load.
            If WnFut > 1 Then
                Teken = "Er staan 2 AWF-premies (WE) aan bij deze werkgever. "
                Teken += Environment.NewLine
                Teken += "U vindt dit bij Wg > tab Inhoudingen subtab Werknemersverzekeringen."
                Teken += Environment.NewLine
                Teken += "Dubbelklik een inhouding en controleer bij tab Behoort Tot."
                Teken += Environment.NewLine
                Teken += "Doe dit bij alle inhoudingen."
                Teken += Environment.NewLine
                Teken += "Er mag maximaal 1 WaoBasis voorkomen."
                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."

                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)


                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 170
            WnFut = 0
            aantal = 0
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ' WNSZVW* is not a substring of WNSZVWV*, so this count and the WNSZVWV* count
                ' further down never include the same slot.
                ykok = InStr(WG(u + 2), "WNSZVW*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            If WnFut > 1 Then
                Teken = "Er staan 2 ZVW-premies aan bij deze werknemer."
                Teken += Environment.NewLine
                Teken += "Controleer eerst bij Werkgever > Print > kijk op pagina 3 bij regel Soort."
                Teken += Environment.NewLine
                Teken += "Controleer ook op de tab Instelling van Werknemer."
                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."

                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 170
            'Controle bij DGA - melding geven
            WnFut = 0
            aantal = 0
            ' WnFut serves as a found flag here. It is set to 1 at the first switched-on WNSZVW*
            ' slot, and the loop stops there.
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = InStr(WG(u + 2), "WNSZVW*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then
                        WnFut = 1
                        Exit For
                    End If
                End If
            Next u
            ' This is a notice only. It sets KopTekst, shows a message (not in a batch run) and
            ' the load carries on.
            If WnFut = 1 AndAlso sociaalInformatie.invloedVerzekeringsPlicht = 3 Then
                Teken = "Dit is een DGA en Zvw-hoog staat aan."
                Teken += Environment.NewLine
                Teken += "Dat kan goed zijn maar voor zekerheid tonen wij deze melding."
                Teken += Environment.NewLine
                ' Teken is not cleared here; KopTekst carries the notice on to the step that sets
                ' the window text.
                KopTekst = Teken
                If Not Bulken Then MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Refresh()
            End If

            Fase = 200
            WnFut = 0
            aantal = 0
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = InStr(WG(u + 2), "WNSZVWV*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If
            Next u
            If WnFut > 1 Then
                Teken = "Er staan 2 ZVWV-premies aan bij deze werknemer."
                Teken += Environment.NewLine
                Teken += "Controleer eerst bij Werkgever > Print > kijk op pagina 3 bij regel Soort."
                Teken += Environment.NewLine
                Teken += "Controleer ook op de tab Instelling van Werknemer."
                Teken += Environment.NewLine
                Teken += "Deze bewerking wordt beeindigd."

                MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Refresh()
                Teken = ""
                EmoluStoppen = True
                Exit Sub
            End If

            Fase = 210
            WnFut = 0
            aantal = 0
            ' The two checks above have already stopped the load if either tag was switched on
            ' twice. So WnFut here is at most 2, and it reaches 2 only when one WNSZVW* slot and
            ' one WNSZVWV* slot are both on.
            For u = 50 To 920 Step 30
                aantal = aantal + 1
                ykok = InStr(WG(u + 2), "WNSZVWV*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If

                ykok = InStr(WG(u + 2), "WNSZVW*")  ' is in de WerkNemerIngehouden 
                If ykok > 0 And WG(u + 1) = "J" Then
                    If Mid(Emp(94), aantal, 1) = "1" Then WnFut = WnFut + 1
                End If

            Next u
            If WnFut > 1 Then
                Teken = "Zowel ZvwHoog (wg-heffing) als ZvwLaag (wn-bijdrage) staat aan bij deze werknemer."
                Teken += Environment.NewLine
                Teken += "Wilt u de ZvwLaag (wn-bijdrage) bij deze werknemer uitzetten?"
                ' The question appears even in a batch run. Only a Yes answer changes data; No
                ' lets the load continue with both switched on.
                Resp = MsgBox(Teken, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "SelnoDor Controle")

                Me.Refresh()
                Teken = ""

                If Resp = vbYes Then
                    WnFut = 0
                    aantal = 0
                    For u = 50 To 920 Step 30
                        aantal = aantal + 1
                        ' The switch-off ignores the employer J flag. For every slot tagged
                        ' WNSZVWV* it sets position aantal of both Emp(94) and Emp(95) to 0 via
                        ' VervangDeelString, and SchrijfEmpStam then writes the changed employee
                        ' record.
                        ykok = InStr(WG(u + 2), "WNSZVWV*")  ' is in de WerkNemerIngehouden 
                        If ykok > 0 Then
                            Emp(94) = VervangDeelString(Emp(94), aantal, "0")
                            Emp(95) = VervangDeelString(Emp(95), aantal, "0")
                        End If
                    Next u
                    SchrijfEmpStam()
                End If
            End If

            Fase = 210
            ' Checks only the nine slots from WG(350) to WG(590). A slot whose flag is J in either
            ' case (compared through UCase) but whose tag field is empty stops the load, and WG(u)
            ' names that slot in the message.
            For u = 350 To 590 Step 30
                If UCase(WG(u + 1)) = "J" Then
                    If WG(u + 2) = "" Then
                        Teken = "1 van de Werknemersverzekeringen behoort niet tot een soort."
                        Teken += Environment.NewLine
                        Teken = Teken & "Het gaat om inhouding: " & WG(u)
                        Teken += Environment.NewLine
                        Teken += "Wilt u dat svp eerst aanpassen via:"
                        Teken += Environment.NewLine
                        Teken += "Werkgever > Tab inhoudingen > Subtab Werknemersverzekeringen"
                        Teken += Environment.NewLine
                        Teken += "Dubbelklik de betreffende inhouding en ga naar tab Behoort tot."
                        Teken += Environment.NewLine
                        Teken += "Deze bewerking wordt beeindigd."

                        MessageBox.Show(Teken, "SelnoDor Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)


                        Me.Refresh()
                        Teken = ""
                        EmoluStoppen = True
                        Exit Sub
                    End If
                End If
            Next u

            Fase = 220
            LA2.BackColor = Color.White

            ' Oude is reused as a scratch string: here it builds the help text for LA2, and the
            ' notes below reuse it.
            Oude = "Pas eerst uren/overuren aan en daarna loon-/ziektedagen."
            Oude = Oude & Environment.NewLine
            Oude = Oude & "U mag rekenen met dagen in decimalen maar bij de boeking wordt e.e.a. afgerond naar boven. "

            Oude = Oude & Environment.NewLine
            Oude = Oude & "U kunt de looncodes voor deze berekening toevoegen, wijzigen en verwijderen "
            Oude = Oude & "(klik op de looncode). Dit heeft geen effect op de gegevens bij WERKNEMER."

            Oude = Oude & Environment.NewLine
            Oude = Oude & "klik op BEREKEN HET LOON voor de loonberekening met deze looncodes."

            Oude = Oude & Environment.NewLine
            Oude = Oude & "Druk op F2 voor hulp bij diverse combinaties van lonen en overuren (bruto en netto)."

            LA2.Text = Oude

            Fase = 222
            ' Compares the first character of WG(21) with Emp(90), where 0 is labelled Maand and 2
            ' is labelled 4-weken further down. Either mismatch appends a note to LA2; with
            ' neither, LA2 keeps only the help text.
            If Val(Strings.Left(WG(21), 1)) = 1 And Val(Emp(90)) = 0 Then
                Oude = " "
                Oude = Oude & Environment.NewLine
                Oude = Oude & " "
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Opm: Loonaangifte staat op 4weken en het loon van deze werknemer staat op maand."

                LA2.Text = LA2.Text & Oude
            End If

            Fase = 224
            If Val(Strings.Left(WG(21), 1)) = 0 And Val(Emp(90)) = 2 Then
                Oude = " "
                Oude = Oude & Environment.NewLine
                Oude = Oude & " "
                Oude = Oude & Environment.NewLine
                Oude = Oude & "Opm: Loonaangifte staat op maand en het loon van deze werknemer staat op 4weken."
                LA2.Text = LA2.Text & Oude
            End If

            Fase = 226
            ' When no DGA notice was stored, KopTekst takes whatever Oude holds last: the note
            ' just appended or, with no note, the full help text.
            If KopTekst = "" Then
                KopTekst = Oude
            End If
            Text = KopTekst

            ' KopTekst is cleared after use, so a later load does not inherit the notice.
            KopTekst = ""

            Fase = 230
            Oude = Trim(Emp(1))
            Oude = "Salarisberekening " & ditJaar.ToString & "  Nr. " & EmpNr & " " & Oude & " - " & Emp(2)
            Text = Oude

            Fase = 240
            ' GLD gets the day count from BepaalLoondagen, and DagenGotFocus keeps the same
            ' starting value.
            GLD.AddValue(DoubleToString(loonDagen))
            DagenGotFocus = loonDagen

            Fase = 250
            ' codeLagerLoon is used directly as a list index, so it must fall within the items of
            ' lstIncLL; an out-of-range value raises an exception that ends the load in the Catch.
            lstIncLL.SelectedIndex = sociaalInformatie.codeLagerLoon

            Fase = 270
            ' Lists all 100 wage-code definitions, each shown as LK(1, f) plus 100 followed by its
            ' name. The other LK lookups go the other way, subtracting 100 from a code, so code
            ' 105 reads column 5.
            For f = 0 To 99
                lstLK.Items.Add(DoubleToString(Val(LK(1, f)) + 100) + " " + LK(2, f))
            Next


            Fase = 300
            Dim Regels() As String = {"", "", "", ""}
            Dim rows As DataGridViewRowCollection = FG2.Rows
            ' Adds seven blank four-cell rows before the styling. The alignment settings below
            ' touch columns 0 to 3, so FG2 must already have at least four columns.
            For i As Integer = 1 To 7
                rows.Add(Regels)
            Next

            With FG2

                .EditMode = DataGridViewEditMode.EditOnEnter
                .Name = "dataGridView1"
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            Fase = 400
            If UrenImport = False Then
                ' Without an hours import, each line whose code has J at position 15 or 16 of
                ' LK(4) becomes a count line. The count becomes 1, the stored amount moves to
                ' column 4, and column 2 becomes that amount times the LK(7) factor rounded to 2
                ' decimals. For example, 10 with factor 1.5 gives count 1, unit value 10 and
                ' amount 15.00.
                For i = 1 To WlkLaatste

                    Fout = 0
                    Oude = LK(4, ConvertToInt32(Wlk(1, i)) - 100)


                    If Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 15, 1) = "J" Then Fout = 1
                    If Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 16, 1) = "J" Then Fout = 1


                    If Fout = 1 Then
                        Fase = 401
                        Wlk(3, i) = "1"
                        Wlk(4, i) = Wlk(2, i)
                        hulp1 = AfrondXDec(Val(Wlk(4, i)) * Val(LK(7, ConvertToInt32(Wlk(1, i)) - 100)), 2)
                        Wlk(2, i) = DoubleToString(hulp1)

                    End If
                Next i

            End If

            Dim tel As Integer
            Fase = 430
            BepaalUurloonAdhvLK()

            '********************** Minimum Uurloon ******************
            Fase = 440
            Dim Lft As Integer
            ' The minimum wage check runs only when Emp(77) is not 1. Age at PerDatum is capped by
            ' AP(46) for January to June or AP(47) for July to December. Then 40 is added in the
            ' second half-year, and 100 when Emp(40) is 83 BBL. With a cap of 23, age 19 in August
            ' gives index 59 and age 30 in March gives 23.
            If Val(Emp(77)) <> 1 Then
                Lft = LeeftijdOpDatum(Emp(10), PerDatum)

                Dim ll As Integer = 0
                Fase = 441


                If ConvDatum(PerDatum).Month > 6 Then
                    ll = ConvertToInt32(AP(47))
                Else
                    ll = ConvertToInt32(AP(46))
                End If

                Fase = 442
                If Lft > ll Then Lft = ll

                If ConvDatum(PerDatum).Month > 6 Then
                    Lft = Lft + 40
                End If

                Fase = 443
                If Emp(40) = "83 BBL" Then Lft = Lft + 100

                Fase = 444
                ' MinLoon(Lft) divided by WG(18), rounded up, is the hourly minimum compared with
                ' EmpUurL.
                Dim MinU As Double = DelingMetAfrondenOmhoog(MinLoon(Lft), Val(WG(18)))
                Fase = 445
                ' A zero hourly wage never triggers the notice. Below the minimum, BoodschapTekst
                ' is set only when NW(0) is 0 after TelNettoBrutoLK has run.
                If EmpUurL < MinU And EmpUurL <> 0 Then
                    TelNettoBrutoLK()
                    If NW(0) = 0 Then
                        BoodschapTekst = "Uurloon < MinimumUurloon"
                    End If
                End If
            End If
            Fase = 540
            Dim Hulp4 As String = ""
            Dim WijzigDGA As Boolean = False

            If UrenImport Then
                Dim j As Integer

                BepaalLoondagen()
                ' A non-zero Emp(97) replaces the hourly wage for the whole import.
                If Val(Emp(97)) <> 0 Then EmpUurL = Val(Emp(97))

                Dim i As Integer = 0
                Dim pos As Integer = 0

                Dim hoogstePos As Integer = WlkLaatste
                ' Each UI row is one imported line. Rows are matched on employer number (column 1)
                ' and employee number (column 2) through Val, so 007 and 7 count as equal.
                While i <= UIlaatste And UIlaatste <> 0
                    Hulp4 = ""
                    i = i + 1

                    If Val(UI(i, 2)) = Val(EmpNr) AndAlso Val(WgNr) = Val(UI(i, 1)) Then

                        Fase = 541
                        Dim ditIsEennieuweCode As Boolean = False
                        pos = 0

                        Fase = 542
                        ' Looks for the row's wage code (UI column 4) among the existing lines.
                        ' ditIsEennieuweCode ends up True when the code is already present, and
                        ' pos then points at that line.
                        While pos < WlkLaatste
                            pos = pos + 1

                            If Val(Wlk(1, pos)) = Val(UI(i, 4)) Then
                                ditIsEennieuweCode = True
                                WijzigDGA = True
                                Exit While
                            End If
                        End While
                        Fase = 543
                        ' A code not yet present is appended as line WlkLaatste + 1, so Wlk needs
                        ' room beyond the current last line.
                        If ditIsEennieuweCode = False Then

                            WlkLaatste = WlkLaatste + 1

                            WijzigDGA = True
                            pos = WlkLaatste
                        End If

                        Fase = 5431
                        ' An empty or zero rate in UI column 6 falls back to the code's LK(8)
                        ' default when that is positive. isStandaard records whether the rate is
                        ' still zero afterwards, and it drives the unit-value fix-up at the end of
                        ' the row.
                        If Val(UI(i, 6)) = 0 AndAlso Val(LK(8, ConvertToInt32(UI(i, 4)) - 100)) > 0 Then
                            UI(i, 6) = LK(8, ConvertToInt32(UI(i, 4)) - 100)
                        End If

                        Fase = 5432
                        Dim isStandaard As Boolean
                        If Val(UI(i, 6)) = 0 Then isStandaard = True Else isStandaard = False

                        Fase = 544
                        hulpFactor = 0
                        Wlk(1, pos) = UI(i, 4)
                        ' With a zero count in UI column 5, column 6 is stored as the amount
                        ' itself and the count is cleared; otherwise the amount is built as count
                        ' times rate.
                        If Val(UI(i, 5)) = 0 Then
                            Fase = 545
                            Wlk(2, pos) = UI(i, 6)
                            Wlk(3, pos) = ""
                        Else
                            If Val(UI(i, 6)) = 0 Then
                                Fase = 546

                                Fase = 558

                                ' For a type 20 code (LK(3)) whose line has no amount yet, the
                                ' rate becomes AP(5).
                                If Val(LK(3, ConvertToInt32(Wlk(1, pos)) - 100)) = 20 And Val(Wlk(2, pos)) = 0 Then
                                    Fase = 559


                                    UI(i, 6) = DoubleToString(AP(5))
                                Else


                                    ' Otherwise the rate is the LK(7) factor times a base. A zero
                                    ' factor defaults to 1, except for type 5 codes, where it
                                    ' stays 0. A factor between 0 and 0.02 applies to maandloonMN,
                                    ' so 0.01 on 3000 gives 30.00. Larger factors use the line's
                                    ' existing amount when the code was present, or EmpUurL for a
                                    ' new line.
                                    hulpFactor = Val(LK(7, ConvertToInt32(Wlk(1, pos)) - 100))

                                    Fase = 550
                                    If hulpFactor = 0 Then
                                        Fase = 551
                                        hulpFactor = 1
                                        If Val(LK(3, ConvertToInt32(Wlk(1, pos)) - 100)) = 5 Then hulpFactor = 0
                                    End If


                                    Fase = 553
                                    If ditIsEennieuweCode Then
                                        'READ Eerst EmoWlk regel voor bedrag
                                        Hulp4 = Wlk(2, pos)
                                        If hulpFactor > 0 And hulpFactor < 0.02 Then
                                            UI(i, 6) = rzDoubleToDecs(maandloonMN * hulpFactor, 2)
                                        Else
                                            UI(i, 6) = rzDoubleToDecs(Val(Wlk(2, pos)) * hulpFactor, 2)
                                        End If
                                    Else

                                        'GEWOON NEW INVOER!!!!
                                        If hulpFactor > 0 And hulpFactor < 0.02 Then
                                            UI(i, 6) = rzDoubleToDecs(maandloonMN * hulpFactor, 2)
                                        Else
                                            UI(i, 6) = rzDoubleToDecs(EmpUurL * hulpFactor, 2)

                                            ' For a new line whose code has T at position 23 of
                                            ' LK(4), a non-zero WG(22) below EmpUurL becomes the
                                            ' base instead. For example, factor 1.5 with EmpUurL
                                            ' 20 and WG(22) 18 gives 27.00 rather than 30.00.
                                            If Val(WG(22)) <> 0 And Mid(LK(4, ConvertToInt32(UI(i, 4)) - 100), 23, 1) = "T" And Val(WG(22)) < EmpUurL Then UI(i, 6) = rzDoubleToDecs(Val(WG(22)) * hulpFactor, 2)
                                        End If

                                    End If

                                End If


                            End If

                            Fase = 555
                            ' Codes with D or Z at position 30 of LK(4) get a count of 1 here; the
                            ' per-day loop after the import then sets their count to loonDagen.
                            If Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 30, 1) = "D" Or
                               Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 30, 1) = "Z" Then UI(i, 5) = "1"


                            Fase = 5562
                            ' hulp1 is the amount, count times rate. When a line with no given
                            ' rate still has a zero rate, the amount is rebuilt below. Type 20
                            ' codes take the line amount times the factor as rate, capped at
                            ' WG(22) under the T flag. Other codes use count times EmpUurL times
                            ' factor, or WG(22) in place of EmpUurL when the cap applies.
                            hulp1 = Val(UI(i, 5)) * Val(UI(i, 6))
                            If isStandaard And Val(UI(i, 6)) = 0 Then


                                If Val(LK(3, ConvertToInt32(Wlk(1, pos)) - 100)) = 20 Then
                                    UI(i, 6) = DoubleToDecs(Val(Wlk(2, pos)) * hulpFactor, 2)
                                    If Val(WG(22)) <> 0 And Mid(LK(4, ConvertToInt32(UI(i, 4)) - 100), 23, 1) = "T" And Val(WG(22)) < Val(UI(i, 6)) Then
                                        UI(i, 6) = WG(22)
                                    End If
                                Else

                                    hulp1 = Val(UI(i, 5)) * EmpUurL * hulpFactor
                                    If Val(WG(22)) <> 0 And Mid(LK(4, ConvertToInt32(UI(i, 4)) - 100), 23, 1) = "T" And Val(WG(22)) < EmpUurL Then

                                        UI(i, 6) = WG(22)
                                        hulp1 = Val(UI(i, 5)) * Val(WG(22)) * hulpFactor
                                    End If
                                End If

                            End If


                            ' The amount is rounded to 2 decimals, and the line takes its count
                            ' and rate from the UI row. In the small-factor case the unit value
                            ' shows maandloonMN instead, and isStandaard is turned off so the
                            ' fix-up below leaves it alone.
                            hulp1 = AfrondXDec(hulp1, 2)
                            Wlk(2, pos) = DoubleToString(hulp1)
                            Wlk(3, pos) = UI(i, 5)
                            Wlk(4, pos) = UI(i, 6)
                            If hulpFactor > 0 And hulpFactor < 0.02 Then
                                Wlk(4, pos) = rzDoubleToDecs(maandloonMN, 2)
                                isStandaard = False
                                Fase = 99
                            End If

                        End If

                        Fase = 560
                        ' Non-zero UI columns 7 and 8 override loonDagen and the hours field. The
                        ' hours are also copied into the three tracking variables, so all of them
                        ' start from the imported value.
                        If Val(UI(i, 7)) <> 0 Then
                            Fase = 563
                            loonDagen = Val(UI(i, 7))
                            GLD.AddValue(DoubleToString(loonDagen))

                        End If

                        Fase = 562
                        If Val(UI(i, 8)) <> 0 Then
                            Fase = 563
                            Guren.AddValue(Val(UI(i, 8)))

                            AantalUrenGotFocus = Guren.GetalAsDouble
                            UrenGotFocus = Guren.GetalAsDouble
                            OudeUren = Guren.GetalAsDouble
                        End If

                        Fase = 564
                        ' For a line with no given rate, the unit value becomes the earlier amount
                        ' of an existing code. Failing that, it becomes EmpUurL when the code's
                        ' LK(7) factor is neither 0 nor 1. The WG(22) cap under the T flag is
                        ' applied last.
                        If isStandaard Then
                            If Val(Hulp4) <> 0 Then
                                Wlk(4, pos) = Hulp4
                            Else
                                If EmpUurL <> 0 AndAlso (Val(LK(7, ConvertToInt32(Wlk(1, pos)) - 100)) <> 0 And Val(LK(7, ConvertToInt32(Wlk(1, pos)) - 100)) <> 1) Then
                                    Wlk(4, pos) = DoubleToString(EmpUurL)
                                End If
                            End If


                            If Val(WG(22)) <> 0 And Mid(LK(4, ConvertToInt32(UI(i, 4)) - 100), 23, 1) = "T" And Val(WG(22)) < Val(Wlk(4, pos)) Then
                                Wlk(4, pos) = WG(22)
                            End If
                        End If
                    End If
                End While

                Fase = 601
                ' Lines with a zero count are removed when their code has J at position 12, 14, 15
                ' or 16 of LK(4) or is type 21. Removal shifts every later line one place down,
                ' copying up to index WlkLaatste + 2, and steps pos back so the line that moved
                ' into the gap is checked too.
                If WlkLaatste >= 1 Then
                    pos = 0
                    Do
                        pos = pos + 1


                        Oude = LK(4, ConvertToInt32(Wlk(1, pos)) - 100)
                        If (Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 12, 1) = "J" Or
                        Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 14, 1) = "J" Or
                        Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 15, 1) = "J" Or
                        Mid$(LK(4, ConvertToInt32(Wlk(1, pos)) - 100), 16, 1) = "J" Or
                        Val(LK(3, ConvertToInt32(Wlk(1, pos)) - 100)) = 21) AndAlso
                        Val(Wlk(3, pos)) = 0 Then

                            For j = pos To WlkLaatste + 1
                                Wlk(0, j) = Wlk(0, j + 1)
                                Wlk(1, j) = Wlk(1, j + 1)
                                Wlk(2, j) = Wlk(2, j + 1)
                                Wlk(3, j) = Wlk(3, j + 1)
                                Wlk(4, j) = Wlk(4, j + 1)
                            Next j
                            WlkLaatste = WlkLaatste - 1
                            pos = pos - 1
                        End If


                    Loop Until pos >= WlkLaatste
                End If

                Fase = 701

                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble

                ' BepaalUrenAdhvWLK runs only when neither Dmid nor Dmud is set. The hours field
                ' then takes UUvast when it is positive, otherwise UUvari.
                If Dmid Or Dmud Then
                    'Iets met uren in 2018!
                Else
                    BepaalUrenAdhvWLK()
                End If


                If UUvast > 0 Then
                    Guren.AddValue(UUvast)
                Else
                    Guren.AddValue(UUvari)
                End If

            End If

            Fase = 1127
            For i = 1 To WlkLaatste
                Oude = LK(4, 0)
                Oude = Mid$(Oude, 30, 1)
                ' Runs for both paths. Each line whose code has D or Z at position 30 becomes a
                ' per-day line: count loonDagen, unit value the earlier amount, and amount their
                ' product rounded to 2 decimals, so 21.5 days at 12.40 gives 266.60.
                If Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 30, 1) = "D" Then
                    hulp1 = loonDagen * Val(Wlk(2, i))
                    hulp1 = AfrondXDec(hulp1, 2)
                    Wlk(3, i) = DoubleToString(loonDagen)
                    Wlk(4, i) = Wlk(2, i)
                    Wlk(2, i) = DoubleToString(hulp1)
                ElseIf Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 30, 1) = "Z" Then
                    hulp1 = loonDagen * Val(Wlk(2, i))
                    hulp1 = AfrondXDec(hulp1, 2)
                    Wlk(3, i) = DoubleToString(loonDagen)
                    Wlk(4, i) = Wlk(2, i)
                    Wlk(2, i) = DoubleToString(hulp1)
                End If
            Next i

            Fase = 1131

            ' Emp(90) selects the period label; a value outside 0 to 4 leaves lblTijdvak
            ' unchanged.
            If Val(Emp(90)) = 0 Then lblTijdvak.Text = "Maand"
            If Val(Emp(90)) = 1 Then lblTijdvak.Text = "Week"
            If Val(Emp(90)) = 2 Then lblTijdvak.Text = "4-weken"
            If Val(Emp(90)) = 3 Then lblTijdvak.Text = "Kwartaal"
            If Val(Emp(90)) = 4 Then lblTijdvak.Text = "Dag"

            lblNaam.Text = WG(27)
            If BoekWyzSlipfile Then lblNaam.Text = Periode
            lblSofi.Text = Emp(9)
            lblInDienst.Text = Emp(14)
            lblUitDienst.Text = Emp(19)
            If Val(Emp(18)) = 0 Then lblOntslag.Text = "Nee" Else lblOntslag.Text = "Ja"
            lblContract.Text = Emp(15)
            lblByzPerc.Text = DoubleToString(ByzP)

            Fase = 1214
            ' LHkorting starts from Emp(60). Emp(63) and Emp(65) hold a change date without a
            ' year, and the current year is appended. When WG(28) lies at least a day later,
            ' Emp(62) or Emp(64) replaces the value. The Emp(65) check runs second, so it wins
            ' when both dates have passed.
            LHkorting = ConvertToInt32(Emp(60))
            If IsDatum(Emp(63)) Then
                hulp1 = DateDiff("d", Emp(63) & "/" & ditJaar.ToString, WG(28), vbSunday, vbFirstJan1)
                If hulp1 > 0 Then
                    LHkorting = ConvertToInt32(Emp(62))
                End If
            End If

            Fase = 1215
            If IsDatum(Emp(65)) Then
                hulp1 = DateDiff("d", Emp(65) & "/" & ditJaar.ToString, WG(28), vbSunday, vbFirstJan1)
                If hulp1 > 0 Then
                    LHkorting = ConvertToInt32(Emp(64))
                End If
            End If
            Fase = 1216
            ' Only the value 1 shows Ja; any other value, including 0, shows Nee.
            If LHkorting = 1 Then
                lblTG.Text = "Ja"
            Else
                lblTG.Text = "Nee"
            End If

            '****************************************************************************
            Fase = 1219
            DitIsEenUurloner = False
            ' DitIsEenUurloner becomes True when any line's code has J at position 12 or 14 of
            ' LK(4); the first match ends the search.
            For i = 1 To WlkLaatste
                If Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 12, 1) = "J" Or Mid$(LK(4, ConvertToInt32(Wlk(1, i)) - 100), 14, 1) = "J" Then
                    DitIsEenUurloner = True
                    Exit For
                End If
            Next i
            '****************************************************************************
            Fase = 1212
            BepaalBasisLoonOfUurloon()

            Fase = 1391
            lblByz.Text = WerknemerBijzonderheid()

            Fase = 1320
            Leeftijd = LeeftijdOpDatum(Emp(10), PerDatum)

            IsEmpDitJaarVerjaard()

            Fase = 1321
            ' RechtAowPerDatum was cleared at the start of the load, so AOW-er replaces the remark
            ' only when a call since then has set it. Visibility then follows whether the remark
            ' text is empty.
            If RechtAowPerDatum Then lblByz.Text = "AOW-er"

            Fase = 1322
            If lblByz.Text <> "" Then
                lblByz.Visible = True
            Else
                lblByz.Visible = False
            End If

            Fase = 1323
            GAfwBUL.AddValue(Emp(97))
            GafwNUL.AddValue(Emp(98))

            Oude = BW(22, 1)

            Fase = 1331
            '------------------------------------------------------------------------------
            If BoekWyz1 = True Then 'bewaard loonbedrag

                For tel = 1 To 30
                    For tel2 = 0 To 4
                        Wlk(tel2, tel) = ""
                    Next tel2
                Next tel

                Dim i As Integer
                Dim WlkTeller As Integer
                Dim LAcumul As Double

                WlkTeller = 0
                i = 19

                Fase = 1433
                Do
                    i = i + 1
                    ' Booked wage lines start at BW row 20. Reading stops at the first row whose
                    ' code is not between 100 and 199, so an empty code also ends it, and the
                    ' count of rows read becomes WlkLaatste.
                    If Not (Val(BW(i, 1)) >= 100 And Val(BW(i, 1)) < 200) Then Exit Do

                    Fase = 1435
                    WlkTeller = WlkTeller + 1
                    If BoekWyz1 Then
                        ' The period is the part of BW column 5 after its first 10 characters, and
                        ' it is blanked when it starts with 95.
                        If Len(BW(i, 5)) > 10 Then
                            Wlk(0, WlkTeller) = Strings.Right(BW(i, 5), Len(BW(i, 5)) - 10)  'Periode
                            If Wlk(0, WlkTeller).Length >= 3 AndAlso Wlk(0, WlkTeller).Substring(0, 2) = "95" Then Wlk(0, WlkTeller) = ""
                        End If
                    End If
                    Wlk(1, WlkTeller) = BW(i, 1) 'LoonCode
                    Wlk(2, WlkTeller) = BW(i, 3) 'Bedrag
                    If Val(BW(i, 4)) <> 0 Then Wlk(3, WlkTeller) = BW(i, 4) 'Aantal
                    Wlk(4, WlkTeller) = BW(i, 2)

                    Fase = 1437
                    ' For type 20 and 21 codes the booked count goes into Gkms. For type 5 and 6
                    ' codes with 1 at position 30 of LK(4), the count is added to LAcumul, which
                    ' is later subtracted from the hours.
                    If LK(3, ConvertToInt32(BW(i, 1)) - 100) = "20" Or LK(3, ConvertToInt32(BW(i, 1)) - 100) = "21" Then
                        Gkms.AddValue(BW(i, 4))
                    End If

                    Fase = 1439
                    If Val(LK(3, ConvertToInt32(BW(i, 1)) - 100)) = 5 Or Val(LK(3, ConvertToInt32(BW(i, 1)) - 100)) = 6 Then
                        If Mid$(LK(4, ConvertToInt32(BW(i, 1)) - 100), 30, 1) = "1" Then
                            LAcumul += Val(BW(i, 4))
                        End If
                    End If
                Loop Until BW(i, 1) = ""

                Fase = 1441
                WlkLaatste = WlkTeller

                GLD.AddValue(BW(3, 3))
                'dit zou wijzigdatum kunnen veroorzaken maar is nodig. Bijv. 5 juli = januari -> juli als nieuwPeriode erin staan. Of 1 feb wordt 30 maart bewaard.
                '27 maart staat ingevuld, en hij gaat vanzelf naar 31 maart

                PerDatum = BW(1, 3)  'de periodedatum
                ' PerDatum is restored from the booking before BepaalLoondagen, so the day count
                ' is recomputed for the stored period. That value is kept in
                ' loonDagenVoorVerandering, and loonDagen is then replaced by the stored BW(3, 3),
                ' the value already put into GLD.
                BepaalLoondagen()

                loonDagenVoorVerandering = loonDagen
                loonDagen = Val(BW(3, 3))

                Fase = 1501
                GZD.AddValue(BW(3, 4))

                Fase = 1533
                'START UUR-INVULLEN
                UUvast = Val(BW(18, 3))
                UUvari = Val(BW(10, 5))
                UUover = Val(BW(15, 4))


                ' Hours come from the booking: fixed hours from BW(18, 3), variable from BW(10, 5)
                ' and overtime from BW(15, 4). When both fixed and variable are non-zero and fixed
                ' is larger, only the fixed hours are shown, with a warning remark. Otherwise the
                ' field shows fixed plus variable minus LAcumul, so 160, 0 and 8 give 152.
                If UUvast <> 0 And UUvari <> 0 And UUvast > UUvari Then
                    Guren.AddValue(DoubleToString(UUvast))
                    lblByz.Visible = True
                    lblByz.Text = "Let op ingevulde uren"
                Else
                    Guren.AddValue(DoubleToString(UUvast + UUvari - LAcumul))
                End If

                AantalUrenGotFocus = Guren.GetalAsDouble
                UrenGotFocus = Guren.GetalAsDouble
                OudeUren = Guren.GetalAsDouble
            End If
            'END UUR-INVULLEN

            Fase = 1540

            ' FlexGridVul runs after every step that changes Wlk, so the grid shows the final wage
            ' lines.
            FlexGridVul()

            Fase = 1837
            ' A missing note file is skipped. An unreadable one raises an exception that lands in
            ' the Catch; the minimum wage step and FormActief after it then do not run.
            ErBnaam = Pad & WgNr & "\" & WgNr & "TE" & EmpNr & ".dat"
            If IO.File.Exists(ErBnaam) Then rtbBood.LoadFile(ErBnaam)

            hulp1 = Len(rtbBood.Text)


            ' The note button turns yellow only when the trimmed note text is longer than 3
            ' characters.
            If Len(Trim(rtbBood.Text)) > 3 Then
                cmdBoodschapje.BackColor = Color.Yellow
            End If

            ' *************************************************************************************
            BerekenMinimumUurloon()
            Me.Refresh()
            ' FormActief is the last step, reached only when nothing above threw and no check left
            ' early.
            FormActief()

            Fase = 1900

        Catch ex As Exception
            ' Any exception in the load ends here. ErModule names this handler before ErPres is
            ' called, and the form keeps whatever state the failed step left.
            ErModule = "Salbew - FrmEmolu - FormLoad"
            ErPres()
        End Try

    End Sub


End Class
