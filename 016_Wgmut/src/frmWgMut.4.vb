' Loads the employer maintenance form and fills it with one employer's data. The Load handler sets
' a help text, fills the fixed lists (CAO, layouts, packages) and formats three grids, then calls
' LadenFormLoadDeel2. LadenFormLoadDeel2 reads the employer file for WgNr, normalises some WG
' fields, snapshots WG and ResStam into OriWg and OriResStam, fills the ledger, pay-code, basis
' and reservation lists, and shows or hides controls by SectorID, PFZW and the option string.
' VulInhoudingen fills the three grids one after another. All of these share module-level state
' such as WgNr, Pad, WG, SectorID and the scratch string Oude.
Imports SelnoDor

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    Private Sub frmWgMut_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim i As Integer

        Try
            ' Fase is updated before each step, so when an exception reaches the Catch it still
            ' holds the last stage reached when ErPres is called.
            Fase = 0
            ErBnaam = ""

            Fase = 661
            ' For example, WgNr "12" gives Pad & "12\12WG.dat".
            bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"

            ' Oude is a reused scratch string: it builds the help text here and is cleared once
            ' the label has it, then it is reused for layout entries below.
            Oude = "Hier vult u o.a. het standaard aantal uren in de week in." & vbCr
            Oude = Oude & "De sociale lasten vindt u op tab INHOUDINGEN. Het vakantiegeld op de tab RESERVERINGEN." & vbCr
            Oude = Oude & "Op de tab DIVERSEN staan belangrijke zaken c.q. instellingen. Kijk hier svp naar. " & vbCr
            Oude = Oude & "Rechts vindt u navigatieknoppen met pijlen waarmee u naar de vorige/volgende werkgever kunt." & vbCr
            Oude = Oude & "Druk F2 als u help wenst."

            lblPicKop.Text = Oude
            Oude = ""

            Fase = 22
            LstCao.Items.Clear()
            ' The list runs from index 1 to CaoLaatste, so index 0 of Cao is never shown, and a
            ' CaoLaatste below 1 leaves the list empty.
            For i = 1 To CaoLaatste
                LstCao.Items.Add(Cao(i))
            Next

            Fase = 25
            ' This reads the bases for "MAS". LadenFormLoadDeel2 later reads them again for WgNr,
            ' and only that second read fills ComResOpbouw.
            LeesGrondSlagen("MAS")

            Fase = 29

            Dim J As Integer
            J = 100
            ' The loop makes 30 passes (i = 1, 201, ..., 5801) and reads every 200th layout entry
            ' with an offset of one. The first entry is "101  " & LO(2) and the last is "130  " &
            ' LO(5802).
            For i = 1 To 6000 Step 200
                J = J + 1
                Oude = J.ToString & "  " & LO(i + 1)
                LstLayouts.Items.Add(Oude)
            Next

            Fase = 37

            '  Toepassing beheren
            LstBP.Items.Clear()
            ' The loop is inclusive from 0, so BHaantal + 1 packages are listed.
            For i = 0 To BHaantal
                LstBP.Items.Add(BHpakketten(i))
            Next

            SStab1.SelectedTab = TabAlgemeen

            '  FG Pensioenen
            Fase = 300
            FgP.ClearSelection()

            Fase = 309
            ' Columns 1 to 5 are right-aligned and column 0 keeps its default, so the grid must
            ' have at least six columns or an exception goes to the Catch.
            With FgP
                .EditMode = DataGridViewEditMode.EditOnEnter
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            '  FG Werknemersverzekeringen
            Fase = 320
            FGW.ClearSelection()

            ' Fase 309 is reused for all three grid setups, so a failure in any of them leaves the
            ' same stage value.
            Fase = 309
            With FGW
                .EditMode = DataGridViewEditMode.EditOnEnter
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            '  FG Sociaal
            Fase = 330
            FGsf.ClearSelection()

            Fase = 309
            With FGsf
                .EditMode = DataGridViewEditMode.EditOnEnter
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            ' LadenFormLoadDeel2 has its own Try/Catch, so its errors are reported under its own
            ' module name and do not reach this handler.
            LadenFormLoadDeel2()

        Catch ex As Exception

            ErModule = "WG(dn) - FrmWgMut - FormLoad"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' The second load stage is kept separate so it can run again without the first stage, for
    ''' linked payroll offices as its first comment says. It depends on Pad, WgNr and SectorID, and
    ''' on the first stage having set up the controls.
    ''' </summary>
    Sub LadenFormLoadDeel2()

        '  Deel 2 (ook bij gekoppelde loonkantoren excl. loginaam)

        Dim i, J As Integer

        Try

            Fase = 0
            ErBnaam = ""

            Fase = 123
            bnaam = Pad & WgNr & "\" & WgNr & "WG.dat"

            Fase = 125
            SchrijfOpenBestandenFix(True, False)

            Fase = 127
            LeesWgStam()

            Fase = 1275
            ' The employer just opened is saved as the last opened one and written out
            ' immediately.
            instellingen.werkGeverLaatstGeopend = WgNr
            lcSchrijfGebruikerEnInstellingen()

            Fase = 1278
            ' The loop checks WG(52), WG(102) and so on up to WG(902), and stops at the first one
            ' that begins with "UPAPZW". It can only set PFZW to True, never reset it, and it must
            ' run before the decimal and visibility checks below that read PFZW.
            For i = 50 To 900 Step 50
                If WG(i + 2).Length > 5 AndAlso WG(i + 2).Substring(0, 6) = "UPAPZW" Then PFZW = True : Exit For
            Next

            If PFZW = True Then
                chk_VerhogenUren.Visible = False
            Else
                chk_VerhogenUren.Visible = True
            End If

            Fase = 1279
            ' WG(34) is overwritten from the settings after LeesWgStam and before the snapshot, so
            ' OriWg holds the settings value rather than the one read from file.
            WG(34) = instellingen.leeg13

            Oude = SectorID

            Fase = 1271
            ' Hours get four decimals for sectors "035" and "054" or for any PFZW employer, and
            ' two otherwise.
            If SectorID = "035" Or SectorID = "054" Or PFZW Then
                GUren.AantalDecimalen = 4
                Label17.Text = "Normuren per week (4 decimalen)"
            Else
                GUren.AantalDecimalen = 2
                Label17.Text = "Standaard uren per week"
            End If

            Fase = 1272
            ' Oplossing Y2K: Standaardatum 1-1-1911
            If Len(WG(40)) = 5 Then WG(40) = WG(40) & "11"
            If Len(WG(40)) = 6 Then WG(40) = WG(40) & "1"
            If Len(WG(40)) = 7 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 8 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 9 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 10 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 11 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 12 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 13 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 14 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 15 Then WG(40) = WG(40) & "0"
            If Len(WG(40)) = 16 Then WG(40) = WG(40) & "1"
            If Len(WG(40)) = 17 Then WG(40) = WG(40) & "1"
            If Len(WG(40)) = 18 Then WG(40) = WG(40) & "1"
            If Len(WG(40)) = 19 Then WG(40) = WG(40) & "00"
            ' Pads WG(40) with zeros to at least 60 characters, so later fixed-position reads stay
            ' within the string.
            Do While WG(40).Length < 60
                WG(40) += "0"
            Loop

            ' Omdat de handigheid enige tijd geleden is geintroduceerd
            ' zet ik hier de velden WG(21) expres vol. Dat scheelt overal anders de verwijzende regels!!
            If WG(21) = "101/0126/0127/0123/0224/0223/0324/0320/0421/0418/0519/0515/0616/0613/0714/0710/0811/1807/0908/0905/1006/1002/1103/1130/1101/1231/12" Then
                ' The replacement is made only on an exact match of the whole string. It changes
                ' only the segment "1807" to "0807" and leaves every other date pair as it was.
                WG(21) = "101/0126/0127/0123/0224/0223/0324/0320/0421/0418/0519/0515/0616/0613/0714/0710/0811/0807/0908/0905/1006/1002/1103/1130/1101/1231/12"
            End If
            ' The snapshot is taken after the WG(40), WG(21) and WG(34) adjustments, so those
            ' changes match OriWg and do not show up as differences from it.
            For i = 1 To 950
                OriWg(i) = WG(i)
            Next

            LeesWgAfd()
            Oude = BHP(1)

            LeesGrootboek(WgNr)

            '  Grootboekrekeningen debiteuren
            Fase = 20
            ComResGrtDeb.Items.Clear()
            ComResGrtCred.Items.Clear()
            For i = 1 To 99
                ' Str puts a leading space before positive numbers, so account 7 shows as " 7 = "
                ' & grt(7). Position in the list is the account number minus one.
                ComResGrtDeb.Items.Add(Str(i) & " = " & grt(i))
                ComResGrtCred.Items.Add(Str(i) & " = " & grt(i))
            Next

            Fase = 23
            LeesLoonKode(WgNr)

            '  Loonkodes
            Fase = 24
            ComResLkInh.Items.Clear()
            ComResLkUitk.Items.Clear()
            ' Pay codes 0 to 99 are copied into lk1 and lk2 and listed with 100 added to the code,
            ' so a code "5" named X shows as "105 X" in both lists.
            For i = 0 To 99
                lk1(i) = Lk(1, i)
                lk2(i) = Lk(2, i)
                ComResLkInh.Items.Add(100 + Val(lk1(i)) & " " & lk2(i))
                ComResLkUitk.Items.Add(100 + Val(lk1(i)) & " " & lk2(i))
            Next

            Fase = 26

            LeesGrondSlagen(WgNr)

            '  Reserveringen
            Fase = 27
            ComResOpbouw.Items.Clear()
            ' The ten bases fill indices 0 to 9, and the nine fixed entries after them always take
            ' indices 10 to 18, so inserting or reordering entries shifts every later index.
            For i = 1 To 10
                ComResOpbouw.Items.Add(Grondslagen(i))
            Next
            ComResOpbouw.Items.Add("Lening/Loonbeslag")
            ComResOpbouw.Items.Add("Vrij")
            ComResOpbouw.Items.Add("Vrij")
            ComResOpbouw.Items.Add("Vrij")
            ComResOpbouw.Items.Add("Vrij")
            ComResOpbouw.Items.Add("Tijd: Normale uren")
            ComResOpbouw.Items.Add("Tijd: Norm+overuren")
            ComResOpbouw.Items.Add("Tijd: Loondagen")
            ComResOpbouw.Items.Add("Tijd: Dagen-ziektedagen")

            Fase = 31
            LeesReserveringen(WgNr)
            Fase = 33
            ' The 9×30 reservation table is snapshotted straight after reading, before any change
            ' on screen.
            For i = 1 To 9
                For J = 1 To 30
                    OriResStam(i, J) = ResStam(i, J)
                Next
            Next
            Fase = 35
            ComRes.Items.Clear()
            For i = 1 To 9
                ComRes.Items.Add(i.ToString & " " & ResStam(i, 2))
            Next
            ' Selects reservation 1 once all nine entries exist.
            ComRes.SelectedIndex = 0
            Fase = 39

            lblNr.Text = WgNr
            J = Len(WG(1))
            ' A name made only of spaces, of any length, is reduced to a single space before it is
            ' shown.
            If WG(1) = Space(J) Then WG(1) = " "
            txtNaam.Text = WG(1)

            Fase = 41
            InhNr = 0

            Fase = 49

            WgInvul()

            Fase = 71
            ' The same sector and PFZW condition used for the decimals also shows the maximum
            ' hourly ORT field.
            If SectorID = "035" Or SectorID = "054" Or PFZW Then
                GMaxUurlORT.Visible = True
                lblMaxORT.Visible = True
            Else
                GMaxUurlORT.Visible = False
                lblMaxORT.Visible = False
            End If

            Fase = 81
            ' Voor reserveringen bij de specifieke sectoren Agra en Schildersbedrijf

            txtCaoAgra.Visible = False
            lblCaoAgra.Visible = False
            ' These branches are exclusive, and the first match wins. The WG(103) check is reached
            ' only for sectors not listed before it.
            If SectorID = "052" Or SectorID = "044" Or SectorID = "043" Then
                lblPvfAchmea.Visible = True
                txtPvfAchmea.Visible = True
                txtPvfAchmea.Left = MebUvi.Left
                txtPvfAchmea.Width = MebUvi.Width
                CmdPvfDigi.Visible = True
                'Geen CAO Agra bij reserveringen/inhoudingen.
                'Omdat SA ook voor de CAO werd gebruikt voor de reserveringen, toch nog even deze optie openhouden.
            ElseIf SectorID = "001" Then
                txtCaoAgra.Visible = True
                lblCaoAgra.Visible = True
            ElseIf Val(WG(103)) = 130 Or Val(WG(103)) = 141 Then
                txtPvfAchmea.Visible = True
                txtPvfAchmea.Left = MebUvi.Left
                txtPvfAchmea.Width = MebUvi.Width
                CmdPvfDigi.Visible = True
            Else
                lblPvfAchmea.Visible = False
                txtPvfAchmea.Visible = False
                CmdPvfDigi.Visible = False
            End If

            '  Velden 35 t/m 39 afwijkende tekstweergave
            If SectorID = "033" Or SectorID = "001" Or SectorID = "018" Then
                lblIntPolis.Visible = False
                lblRelIntPol.Visible = False
                GIntPolis.Visible = False
                txt_RelIntPol.Visible = False
            End If

            '  !!! / Is label als relatie nr invullen
            If SectorID = "003" Or SectorID = "018" Or SectorID = "006" Or
                SectorID = "056" Or SectorID = "057" Or SectorID = "058" Or
                SectorID = "059" Or SectorID = "060" Or SectorID = "052" Then
                ' The sector blocks run in order, so a later one overrides an earlier one. For
                ' "018", the block above hides txt_RelIntPol and this block shows it again with
                ' the APG label. Sectors that match none of these get only the label text, and
                ' their visibility is left unchanged.
                txt_RelIntPol.Visible = True
                lblRelIntPol.Text = "APG nummer (7 pos zonder de M)"
                lblRelIntPol.Visible = True
                lblUvi.Visible = True
                MebUvi.Visible = True
                CmdF1An.Visible = True
                lblIntPolis.Visible = False
                GIntPolis.Visible = False

            ElseIf SectorID = "035" Or SectorID = "054" Or PFZW Then
                lblRelIntPol.Visible = True
                lblRelIntPol.Text = "Relatienummer PFZW"
                txt_RelIntPol.Visible = True
                MebUvi.Visible = False
                lblUvi.Visible = False
                CmdF1An.Visible = False
                lblIntPolis.Visible = False
                GIntPolis.Visible = False

            ElseIf SectorID = "042" Then   ' Metalektro Bewuzt
                lblRelIntPol.Visible = True
                lblRelIntPol.Text = "Relatie ID Pensioenuitvoerder"
                txt_RelIntPol.Visible = True
                MebUvi.Visible = False
                lblUvi.Visible = False
                CmdF1An.Visible = False
                lblIntPolis.Visible = False
                GIntPolis.Visible = False
            Else
                lblRelIntPol.Text = "Relatie ID Pensioenuitvoerder"
            End If


            Oude = SectorID

            ' The giro account and BIC controls are shown only for this fixed set of sectors.
            If Oude = "003" Or Oude = "056" Or Oude = "057" Or Oude = "058" Or
                Oude = "059" Or Oude = "060" Or Oude = "006" Then
                lblGRek.Visible = True
                lblGSaldo.Visible = True
                lgs_Grek.Visible = True
                GGrek.Visible = True
                txtGBic.Visible = True
            Else
                lblGRek.Visible = False
                lblGSaldo.Visible = False
                lgs_Grek.Visible = False
                txtGBic.Visible = False
                GGrek.Visible = False
            End If

            ' Loonverband verwijderd.
            Dim lvar As Boolean
            lvar = False
            ' Reads the eighth character of the options, which must be at least eight characters
            ' long or the Catch is reached. Val turns a non-digit into 0, so that also disables
            ' the group. A value of 3 enables it only for one specific office name, and any other
            ' value enables it.
            If Val(instellingen.opties.Substring(7, 1)) = 2 Or
               Val(instellingen.opties.Substring(7, 1)) = 0 Then
                lvar = False
            ElseIf Val(instellingen.opties.Substring(7, 1)) = 3 And
                       Not instellingen.naamKantoor = "RENVOFEN" Then
                lvar = False
            Else
                lvar = True
            End If
            Grp_Less.Enabled = lvar

            ' When the two sector codes differ, the help text in lblPicKop is replaced by a
            ' message showing both codes.
            If SectorID <> SectorWhk Then
                Oude = Environment.NewLine
                Oude = Oude & "De sector op tab Algemeen = " & SectorID & Environment.NewLine
                Oude = Oude & "De sector van de WHK premie op de tab Inhoudingen > Werknemersvezekeringen = " & SectorWhk
                lblPicKop.Text = Oude
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - LadenFormLoadDeel2"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the pension, employee insurance and social charges grids in that order. An exception
    ''' in one skips the ones after it and is reported under this method's module name.
    ''' </summary>
    Sub VulInhoudingen()

        Try

            Fase = 0
            ErBnaam = ""

            ' Vult FGrid Pensioen
            FlexGridPensioenVul()

            ' Vult FGrid WerknemersVerzekeringen
            FlexGridWNVVul()

            ' Vult FGrid Sociale Lasten
            FlexGridSociaalVul()

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - Sub VulInhoudingen"
            ErPres()
        End Try

    End Sub

End Class
