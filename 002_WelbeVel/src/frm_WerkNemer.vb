Imports System.IO

''' <summary>
''' The employee record: Emp() of <c>&lt;Wg&gt;EM&lt;nr&gt;.dat</c> in the controls of every tab, the
''' wage codes (Wlk) of <c>&lt;Wg&gt;LK&lt;nr&gt;.dat</c> in the grid and the notes of TE&lt;nr&gt;.dat.
''' </summary>
Partial Public Class frm_WerkNemer
    ''' <summary>
    ''' Set False when LaadWerkNemer starts and True only after every control has been filled.
    ''' BewaarWerkNemer returns at once while it is False, so a load that failed halfway never
    ''' writes half-empty controls back into Emp() and the files. cmd_TweedeContract also sets it
    ''' False after saving, so the save in FormClosing does nothing.
    ''' </summary>
    Private geladen As Boolean

    ' Emp(111)..Emp(119): the employee's part of the employer's reservations 1-9 (RESER.DAT), as
    ' 013/012/010 read it: 1 toepassen, 2 printen, 3 vrijval (J/N), 4-5 looncode 1xx (bouw),
    ' 6-10 percentage in hundredths, 11-17 bedrag in cents (kind 11), 18-24 beginstand in cents
    ' (negative: six digits and "-").
    Private reserv(9) As String
    ''' <summary>
    ''' The reservation (1-9) whose values the Resver tab shows now, or 0 for none. ToonReservering
    ''' and BewaarReservering do nothing at 0. LaadWerkNemer sets 0 before it selects the first list
    ''' item, so the previous employee's controls are not saved into the new employee's reserv().
    ''' </summary>
    Private resNr As Integer
    ' The olp cao and beroep codes (Emp(43)) stand in the group of each sector; the one changed is saved.
    Private caoGeladen, beroepGeladen As String

    ' Emp(58): one character per setting; the positions the calculation program reads.
    Private Const P_Vervoer = 0, P_Carpool = 1, P_Lening = 2, P_AowAlleen = 3, P_UrenGrens = 6, P_Wajong = 7
    Private Const P_Zeevarende = 8, P_Aannemer = 9, P_Nedeco = 10, P_Anoniem = 11, P_Gemoed = 12, P_Prostitutie = 13
    Private Const P_Afkoop = 14, P_RegelingLH = 15, P_RegelingSV = 16, P_Zw = 21, P_GenPact = 22, P_WgBetaling = 23, P_JongHoog = 26

    ' The six bank records: IBAN 1-34, BIC 35-45, omschrijving 46-76, printen 77, begunstigde
    ' 78-102, woonplaats 103-119, looncode 120-122 (as the payslip reads them).
    Private Function Bank(i As Integer) As Control()
        ' Keyed on the Emp index of each bank record in bankVelden. Each array holds seven
        ' controls in the order of bankStart and bankLengte. Case Else serves index 12, the last
        ' entry of bankVelden. The first net account has Nothing for the wage code, so loading
        ' skips that part and saving writes it as three spaces.
        Select Case i
            Case 16 : Return {lgs_Netto1RekNr, txt_Netto1Bic, txt_Netto1Omschrijving, chk_Netto1Printen, txt_Netto1Begunstigde, txt_Netto1Woonplaats, Nothing}
            Case 27 : Return {lgs_Netto2RekNr, txt_Netto2Bic, txt_Netto2Omschrijving, chk_Netto2Printen, txt_Netto2Begunstigde, txt_Netto2Woonplaats, cbo_LoonCodeTab2}
            Case 50 : Return {lgs_Netto3RekNr, txt_Netto3Bic, txt_Netto3Omschrijving, chk_Netto3Printen, txt_Netto3Begunstigde, txt_Netto3Woonplaats, cbo_LoonCodeTab3}
            Case 29 : Return {lgs_ReserveRekNr, txt_ReserveBic, txt_ReserveOmschrijving, chk_ReservePrinten, txt_ReserveBegunstigde, txt_ReserveWoonplaats, cbo_LoonCodeTab4}
            Case 21 : Return {lgs_LevensloopRekNr, txt_LevensloopBic, txt_LevensloopOmschrijving, chk_LevensloopPrinten, txt_LevensloopBegunstigde, txt_LevensloopWoonplaats, cbo_LoonCodeTab5}
            Case Else : Return {lgs_BankSpaarRekNr, txt_BankSpaarBic, txt_BankSpaarOmschrijving, chk_BankSpaarPrinten, txt_BankSpaarBegunstigde, txt_BankSpaarWoonplaats, cbo_LoonCodeTab6}
        End Select
    End Function
    ''' <summary>
    ''' Load and save both walk these Emp indexes in this order, and each one is passed to Bank to
    ''' get its controls.
    ''' </summary>
    Private ReadOnly bankVelden As Integer() = {16, 27, 50, 29, 21, 12}
    ''' <summary>
    ''' Zero-based offsets into the record. Each offset is the previous offset plus the previous
    ''' length: 0+34=34, 34+11=45, 45+31=76, 76+1=77, 77+25=102, 102+17=119.
    ''' </summary>
    Private ReadOnly bankStart As Integer() = {0, 34, 45, 76, 77, 102, 119}
    ''' <summary>
    ''' The lengths add up to 122 (119+3). That is why LaadWerkNemer pads each record to 122
    ''' characters before it cuts the parts out.
    ''' </summary>
    Private ReadOnly bankLengte As Integer() = {34, 11, 31, 1, 25, 17, 3}

    ' Plain text fields: control and Emp index.
    Private Function TekstVelden() As Object()
        ' Pairs of control and Emp index, read two at a time. The array is Object, so .Text and
        ' the index are resolved when the code runs. Save stores each control's trimmed Text
        ' whole. For the combo boxes in the list (cbo_AardArbVerh, cbo_InkomensCode,
        ' cbo_CaoInlener), that is the full line, for example "01 Arbeidsovereenkomst".
        Return {txt_AchterNaam, 1, txt_Straat, 3, txt_HuisNummer, 4, txt_Postcode, 5, txt_PlaatsNaam, 6,
                txt_TelefoonNummer, 8, txt_Beroep, 13,
                txt_Boodschap, 20,
                txt_BGOmschrijving, 22, txt_BGWaarde, 23, txt_BoodschapSlip, 24, txt_GeboorteNaam, 25,
                txt_Email, 26, txt_GeboorteNaamVoorVoegsel, 28, txt_VoorNaam, 30, txt_IdentiteitsBewijs, 31,
                txt_CodeBeroepZorg, 42, cbo_CaoInlener, 46, txtWwPdfSpec, 38,
                cbo_AardArbVerh, 40, cbo_InkomensCode, 70}
    End Function

    ' Date fields (dd/MM/yyyy): control and Emp index.
    Private Function DatumVelden() As Object()
        ' On load these controls get their Emp value through AddValue with False. On save an empty
        ' control is written as "00/00/0000".
        Return {lgs_GeboorteDatum, 10, lgs_DatumInDienst, 14, lgs_DatumEindContract, 15, lgs_DatumUitDienst, 19,
                lgs_HistorischInDienst, 44, lgs_LoonHeffingTijdvak1, 61, lgs_LoonHeffingTijdvak2, 63, lgs_LoonHeffingTijdvak3, 65}
    End Function

    ' Number fields: control and Emp index.
    Private Function GetalVelden() As Object()
        ' Loaded with AddValue from the Emp text. Saved with DoubleToString of GetalAsDouble, so
        ' the stored form is whatever that routine writes, not the text shown.
        Return {lgs_InkomstenVerhoudingNummer, 37, lgs_VastJaarLoon, 57, lgs_ArtiestGage, 73, lgs_SporterBuitenlandGage, 88,
                lgs_SchaalSalarisVoltijd, 91, lgs_LoonDagenWeek, 92, lgs_UrenWeek, 93, lgs_AfwijkendBrutoUurLoon, 97,
                lgs_AfwijkendNettoUurLoon, 98, lgs_KostenVoordeel, 99, lgs_FiscaalContractLoon, 100}
    End Function

    ' Check boxes stored as "1"/"0" in their own Emp field.
    Private Function VinkVelden() As Object()
        ' A box is checked when Val of its field equals 1, so "1", " 1" and "1.0" all check it and
        ' anything else unchecks it. Save always writes "1" or "0".
        Return {chk_GeenLoonheffing, 56, chk_ArtiestBinnenland, 72, chk_GeenWerkBonus, 75, chk_ArtiestBuitenland, 76,
                chk_Student, 77, chk_SporterBuitenland, 79, chkEmailInUpa, 33, chk_WnOverslaan, 34}
    End Function

    ' Check boxes stored as one character of Emp(58).
    Private Function Vlaggen58() As Object()
        ' Pairs of check box and character position in Emp(58). Teken reads them on load and
        ' ZetTeken writes them on save.
        Return {chk_VervoerWerkGever, P_Vervoer, chk_CarpoolOud, P_Carpool, chk_PersoneelsLening, P_Lening,
                chk_AowAlleenstaandeOuder, P_AowAlleen, chkUrenGrensAwf, P_UrenGrens, chk_Wajong, P_Wajong,
                chkZeevarende, P_Zeevarende, chk_Aannemer, P_Aannemer, chk_Nedeco, P_Nedeco, chk_AnoniemTarief, P_Anoniem,
                chk_GemoedsBezwaarde, P_Gemoed, chk_ProstitutieRegeling, P_Prostitutie, chk_Afkoop, P_Afkoop,
                chk_RegelingLH, P_RegelingLH, chk_RegelingSV, P_RegelingSV, chk_ZwVerzekerd, P_Zw,
                chkWgBetaling, P_WgBetaling, chkJongereHoog, P_JongHoog}
    End Function

    ''' <summary>
    ''' Pads with spaces, so a short or empty string gives " " instead of throwing. For example,
    ''' Teken("10", 3) is (10 plus four spaces).Substring(3, 1), which is " " and so leaves the box
    ''' unchecked. Teken("0101", 1) gives "1".
    ''' </summary>
    Private Shared Function Teken(s As String, pos As Integer) As String
        Return (s & Space(pos + 1)).Substring(pos, 1)
    End Function

    ''' <summary>
    ''' Pads with "0" up to pos+1 characters, then replaces the one character at pos. For example,
    ''' ZetTeken("1", 3, "1") pads to "1000" and returns "100" &amp; "1" = "1001". Characters after
    ''' pos are kept. Every call here passes one character, so the result has max(length, pos+1)
    ''' characters.
    ''' </summary>
    Private Shared Function ZetTeken(s As String, pos As Integer, c As String) As String
        s = s.PadRight(pos + 1, "0"c)
        Return s.Substring(0, pos) & c & s.Substring(pos + 1)
    End Function

    ''' <summary>
    ''' Returns the first value that differs from the loaded one, or the loaded one when none
    ''' differs. This is how one code shown in three sector groups is saved. For example, loaded
    ''' "A1" with boxes "A1", "B2", "A1" gives "B2". If two boxes were changed, the first in
    ''' argument order wins.
    ''' </summary>
    Private Shared Function Gewijzigd(geladen As String, ParamArray waarden() As String) As String
        For Each w In waarden
            If w <> geladen Then Return w
        Next
        Return geladen
    End Function

    ''' <summary>
    ''' Items.Count is resolved when the code runs, so any list or combo box can be passed. A stored
    ''' code outside the list gives -1 (no selection) instead of an exception. Callers pass
    ''' Val(...), which becomes an Integer. With three items, 2 gives 2 and 3 gives -1.
    ''' </summary>
    Private Shared Function Index(lijst As Object, waarde As Integer) As Integer
        Return If(waarde >= 0 AndAlso waarde < lijst.Items.Count, waarde, -1)
    End Function

    ''' <summary>
    ''' The employer's master data and reservations are read, and every list is filled, before
    ''' LaadWerkNemer. LaadWerkNemer selects items by their text or index in these lists, so it must
    ''' come last.
    ''' </summary>
    Private Sub frm_WerkNemer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ErBnaam = ""
            Fase = 0
            LeesWgStam()
            LeesReserveringen(WgNr)
            Fase = 2
            lst_Reserveringen.Items.Clear()
            ' Item i-1 shows reservation i with the employer's name for it from ResStam(i, 2). The
            ' selection handler turns SelectedIndex+1 into resNr.
            For i = 1 To 9 : lst_Reserveringen.Items.Add(i.ToString & " " & ResStam(i, 2)) : Next
            lst_LoonCodeBouwL.Items.Clear()
            ' Index 0 is the empty line, which means no bouw wage code. ToonReservering selects it
            ' when nothing matches, and BewaarReservering stores "00" for it.
            lst_LoonCodeBouwL.Items.Add("")
            ' Emp(71): the special category number the calculation reads (0 = none).
            lst_BijzondereCategorien.Items.Clear()
            ' The item index equals the category number (0 to 12), so Emp(71) is loaded through
            ' Index and saved as SelectedIndex without any translation.
            lst_BijzondereCategorien.Items.Add("0 Geen")
            For i = 1 To 12 : lst_BijzondereCategorien.Items.Add(i.ToString) : Next
            ' Lists from the shared tables.
            cbo_Nationaliteit.Items.Clear()
            For i = 1 To NatnLaatste : cbo_Nationaliteit.Items.Add(Natn(i)) : Next
            cbo_Woonland.Items.Clear()
            ' Filled by LeesLandenFix. Emp(7) is matched against a whole line such as "NL -
            ' Nederland", and a value not in the list leaves no selection.
            cbo_Woonland.Items.AddRange(Landen.ToArray)
            cbo_Afdeling.Items.Clear()
            For i = 0 To 99
                ' Items read "7 Naam". Only departments with a name in Afd() are listed, and both
                ' load and save compare the number through Val.
                If Afd(i) <> "" Then cbo_Afdeling.Items.Add(i.ToString & " " & Afd(i))
            Next
            cbo_Cao.Items.Clear()
            For i = 1 To CaoLaatste : cbo_Cao.Items.Add(Cao(i)) : Next
            cbo_AardArbVerh.Items.Clear()
            ' The selected line is stored whole in Emp(40) through TekstVelden, and loaded back by
            ' setting the text.
            cbo_AardArbVerh.Items.AddRange({"01 Arbeidsovereenkomst", "04 Deelvisser", "06 Musicus/Artiest", "07 Stagiair", "10 WSW-er",
                "11 Uitzendkracht", "18 Publiekrechtelijke aanstelling", "79 Opting-in regeling",
                "81 Overige fictieve dienstbetrekkingen", "82 Payrolling", "83 BBL"})
            cbo_BurgerlijkeStaat.Items.Clear()
            ' The leading digit equals the index, and Emp(11) stores that index as its first
            ' character.
            cbo_BurgerlijkeStaat.Items.AddRange({"0 Onbekend", "1 Ongehuwd", "2 Gehuwd", "3 Gescheiden", "4 Weduwe/weduwnaar", "5 Samenwonend"})
            lst_LoonCodes.Items.Clear()
            ' Each wage-code combo starts with an empty item, so index 0 means no wage code in the
            ' bank record.
            For Each cb In {cbo_LoonCodeTab2, cbo_LoonCodeTab3, cbo_LoonCodeTab4, cbo_LoonCodeTab5, cbo_LoonCodeTab6}
                cb.Items.Clear()
                cb.Items.Add("")
            Next
            For k = 0 To 99
                ' LK(2, k) is the name of wage code k+100. For example, k=5 gives the line "105
                ' name". Codes with no name are left out of all three kinds of list.
                If LK(2, k) <> "" Then
                    Dim regel = (k + 100).ToString & " " & LK(2, k)
                    lst_LoonCodes.Items.Add(regel)
                    lst_LoonCodeBouwL.Items.Add(regel)
                    For Each cb In {cbo_LoonCodeTab2, cbo_LoonCodeTab3, cbo_LoonCodeTab4, cbo_LoonCodeTab5, cbo_LoonCodeTab6}
                        cb.Items.Add(regel)
                    Next
                End If
            Next
            ' Deduction labels: WG(50), WG(80), ... one every 30 entries, as in frm_Cumulatieven.
            For i = 1 To 30
                ' Deduction i takes its label from WG(20+30*i): i=1 reads WG(50) and i=30 reads
                ' WG(920). Both boxes of a deduction with a blank name are hidden.
                Dim naam = WG(20 + 30 * i)
                For Each c In DeductieVakjes(i)
                    c.Text = naam
                    c.Visible = naam.Trim <> ""
                Next
            Next
            ' The wage-code panel stays hidden until the add or change buttons show it.
            pnl_LoonVergoedingen.Visible = False
            Fase = 4
            LaadWerkNemer()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>Employer part (Emp(94)) and employee part (Emp(95)) of deduction i (1..30).</summary>
    Private Function DeductieVakjes(i As Integer) As CheckBox()
        ' The control names are built from i: 1-10 are pension, 11-20 insurance and 21-30 social
        ' funds, and the number suffix is i itself. For example, i=14 gives
        ' chk_VerzekeringToepassen14 and chk_VerzekeringWnDeel14. Find searches nested containers,
        ' and (0) throws when a name is absent. The search runs again on every load and save.
        Dim wg, wn As String
        If i <= 10 Then
            wg = "chk_PensioenWgDeel" : wn = "chk_PensioenWnDeel"
        ElseIf i <= 20 Then
            wg = "chk_VerzekeringToepassen" : wn = "chk_VerzekeringWnDeel"
        Else
            wg = "chk_SocialeFondsenWgDeel" : wn = "chk_SocialeFondsenWnDeel"
        End If
        Return {CType(Controls.Find(wg & i, True)(0), CheckBox), CType(Controls.Find(wn & i, True)(0), CheckBox)}
    End Function

    ''' <summary>
    ''' Reads the employee files of EmpNr and shows them.
    ''' </summary>
    Private Sub LaadWerkNemer()
        Try
            ErBnaam = ""
            Fase = 0
            geladen = False
            LeesEmpStam()
            LeesEmployeeLoonCodes()
            Fase = 2
            Me.Text = "Werknemer " & WgNr & " - " & EmpNr
            lbl_FormTitle.Text = WGnaam
            lbl_WerkNemerNummer.Text = "Werknemer " & EmpNr
            Dim v = TekstVelden()
            ' Emp(v(i + 1)) takes the Object index, which is converted when the code runs.
            For i = 0 To v.Length - 1 Step 2 : v(i).Text = Emp(v(i + 1)) : Next
            ' "12 AB": digits before the mask's space, letters after it (else the mask drops them).
            Dim pc = Emp(5).Trim.Split(" "c)
            ' This only applies when Emp(5) splits into exactly two parts. "1234 AB" stays "1234
            ' AB", and "12 AB" becomes "12" padded to four, then " AB". "1234AB", or text with two
            ' spaces, keeps the text set by the loop above.
            If pc.Length = 2 Then txt_Postcode.Text = pc(0).PadRight(4) & " " & pc(1)
            v = DatumVelden()
            For i = 0 To v.Length - 1 Step 2 : v(i).AddValue(Emp(v(i + 1)), False) : Next
            lgs_BsnNummer.AddValue(Emp(9))
            v = GetalVelden()
            For i = 0 To v.Length - 1 Step 2 : v(i).AddValue(Emp(v(i + 1))) : Next
            v = VinkVelden()
            For i = 0 To v.Length - 1 Step 2 : v(i).Checked = Val(Emp(v(i + 1))) = 1 : Next
            v = Vlaggen58()
            For i = 0 To v.Length - 1 Step 2 : v(i).Checked = Teken(Emp(58), v(i + 1)) = "1" : Next
            Fase = 4
            ' Emp(2): voorletters in characters 1-10, voorvoegsel after them.
            txt_VoorLetters.Text = Strings.Left(Emp(2), 10).Trim
            txt_VoorVoegsel.Text = If(Emp(2).Length > 10, Emp(2).Substring(10).Trim, "")
            cbo_Woonland.SelectedIndex = cbo_Woonland.Items.IndexOf(Emp(7))
            ' Emp(11): burgerlijke staat, M/V, then the nationality "0001 Nederlandse".
            Dim s11 = Emp(11).PadRight(2)
            ' PadRight(2) keeps the Substring calls from throwing on a short field. For example,
            ' "2M0001 Nederlandse" gives staat 2 (Gehuwd), geslacht index 1 (M) and nationality
            ' "0001 Nederlandse". Any second character other than M or V gives index 0.
            cbo_BurgerlijkeStaat.SelectedIndex = Index(cbo_BurgerlijkeStaat, Val(s11.Substring(0, 1)))
            cbo_MV.SelectedIndex = If(s11.Substring(1, 1) = "M", 1, If(s11.Substring(1, 1) = "V", 2, 0))
            cbo_Nationaliteit.Text = s11.Substring(2)
            cbo_Afdeling.Text = ""
            For Each a As String In cbo_Afdeling.Items
                ' Matched by number, so "07" selects "7 Verkoop". The Emp(17) <> "" test keeps an
                ' empty field (Val 0) from selecting department 0. If several items match, the
                ' last one wins.
                If Val(a) = Val(Emp(17)) And Emp(17) <> "" Then cbo_Afdeling.Text = a
            Next
            lst_Ontslag.SelectedIndex = Index(lst_Ontslag, Val(Emp(18)))
            cbo_Cao.Text = Emp(45)
            Dim jaren As Integer
            ' Only a full ten-character date that is not "00/00/0000" is passed on.
            ' BerekenLeefTijd fills jaren and returns whether it succeeded; otherwise the age
            ' shows "0".
            If Emp(10).Trim.Length = 10 AndAlso Emp(10) <> "00/00/0000" AndAlso BerekenLeefTijd(Emp(10), Now, jaren) Then lblLeeftijd.Text = jaren.ToString Else lblLeeftijd.Text = "0"
            Fase = 6
            For Each nr In bankVelden
                Dim c = Bank(nr)
                ' Padded to 122 characters so every Substring below stays in range, even for an
                ' empty record.
                Dim rec = Emp(nr).PadRight(122)
                For j = 0 To 6
                    If c(j) Is Nothing Then Continue For
                    ' For example, part j=1 takes characters 34-44 (the BIC), trimmed.
                    Dim deel = rec.Substring(bankStart(j), bankLengte(j)).Trim
                    If TypeOf c(j) Is CheckBox Then
                        CType(c(j), CheckBox).Checked = deel = "1"
                    ElseIf TypeOf c(j) Is ComboBox Then
                        Dim cbo = CType(c(j), ComboBox)
                        cbo.SelectedIndex = 0
                        For n = 1 To cbo.Items.Count - 1
                            ' Selects the item whose leading code equals the stored one, for
                            ' example "105" with "105 name". An empty code stays at index 0.
                            If cbo.Items(n).ToString.StartsWith(deel & " ") And deel <> "" Then cbo.SelectedIndex = n
                        Next
                    Else
                        c(j).Text = deel
                    End If
                Next
            Next
            Fase = 8
            ' Sociaal en OLP (Emp(41), Emp(43)), read by LeesEmpStam into the two structures.
            cbo_InvloedVerzekeringsPlicht.SelectedIndex = Index(cbo_InvloedVerzekeringsPlicht, sociaalInformatie.invloedVerzekeringsPlicht)
            cboContractDuur.SelectedIndex = Index(cboContractDuur, sociaalInformatie.contractDuur)
            cbo_CodeLagerLoon.SelectedIndex = Index(cbo_CodeLagerLoon, sociaalInformatie.codeLagerLoon)
            cboAoSchr.SelectedIndex = Index(cboAoSchr, sociaalInformatie.SchriftelijkeAO)
            chkJaarurennorm.Checked = sociaalInformatie.Jaarurennorm = 1
            chk_Clieop03.Checked = sociaalInformatie.nietMeenemenInSepa = 1
            cbo_NietMeenemenOlp.SelectedIndex = Index(cbo_NietMeenemenOlp, sociaalInformatie.nietMeenemenOlp)
            Lst_RedenEindeIKV.SelectedIndex = Index(Lst_RedenEindeIKV, sociaalInformatie.CodeRedenEindeFlexwerker)
            cbo_AgrarischCodeColland.Text = sociaalInformatie.codeCollandAgrarisch.ToString
            ' Less 0, 1 or 2 picks one of three option buttons. Save maps Actief to 1,
            ' Uitgezonderd to 2 and anything else to 0.
            opt_EssGeen.Checked = sociaalInformatie.Less = 0
            Opt_EssActief.Checked = sociaalInformatie.Less = 1
            Opt_EssUitgezonderd.Checked = sociaalInformatie.Less = 2
            ' One cao code and one beroep code are shown in three sector groups. The loaded values
            ' are kept so that Gewijzigd can tell at save time which group was edited.
            For Each c In {cbo_BouwCao, cbo_SchoonmaakCao, cbo_AgrarischCaoCode} : c.Text = olpInformatie.caoCode : Next
            For Each c In {lgs_BouwBeroepsCode, lgs_SchoonmaakBeroepsCode, lgs_DetailHandelBeroepsCode} : c.AddValue(olpInformatie.beroepenCode) : Next
            caoGeladen = cbo_BouwCao.Text
            ' The control's formatted value is kept rather than the raw field, so the comparison
            ' at save uses the same formatting on both sides.
            beroepGeladen = lgs_BouwBeroepsCode.GetalAsFormatted
            cbo_SchoonmaakOlpCode.Text = olpInformatie.olpCode
            cbo_BouwVerbijzonderingIkvCode.SelectedIndex = Index(cbo_BouwVerbijzonderingIkvCode, Val(olpInformatie.verbijzonderingIkvCode))
            cboRedenEindeIkv.SelectedIndex = Index(cboRedenEindeIkv, Val(olpInformatie.redenEindeIkvCode))
            ' Saved back as True only when the text is exactly "Ja".
            cbo_BouwGemoedsBezwaarde.Text = ConvertToJaNee(olpInformatie.gemoedsBezwaard)
            cbo_BouwIndividueleVrijstelling.Text = ConvertToJaNee(olpInformatie.individueleVrijstelling)
            cbo_BouwSoortLoon.Text = olpInformatie.soortLoonCode.ToString
            Fase = 10
            ' Fiscaal: loonheffingskorting per tijdvak (Emp(60)..Emp(65)), tabel, bijzonder tarief.
            Dim tv = {lst_LoonHeffingTijdvak1, lst_LoonHeffingTijdvak2, lst_LoonHeffingTijdvak3}
            For t = 0 To 2
                ' Emp(60), Emp(62) and Emp(64) hold the choice per tijdvak: "1" gives index 1, "0"
                ' gives index 2, and anything else gives 0. Save maps them back the same way, and
                ' index 0 becomes "". The dates at 61, 63 and 65 go through DatumVelden.
                Dim jn = Emp(60 + 2 * t).Trim
                tv(t).SelectedIndex = If(jn = "1", 1, If(jn = "0", 2, 0))
            Next
            lst_TabelKleur.SelectedIndex = Index(lst_TabelKleur, Val(Emp(68)))
            ChkInwNL.Checked = Val(Emp(69)) = 1
            ' 1 means inwoner NL and 2 means EU. If both boxes are checked, save writes 1.
            ChkInwEu.Checked = Val(Emp(69)) = 2
            chk_JongGehandicapteKorting.Checked = Emp(74) = "JGK"
            ' Emp(66): "B" and a percentage, or the loon LH of last year.
            If Strings.Left(Emp(66).ToUpper, 1) = "B" Then
                lgs_BijzonderTariefPercentage.AddValue(Emp(66).Substring(1))
            Else
                lgs_LoonLHVorigJaar.AddValue(Emp(66))
            End If
            rdb_VakantieDagenMin20.Checked = Emp(67) = "19"
            rdb_VakantieDagenPlus20.Checked = Emp(67) = "20"
            rdb_VakantieNormaleTabel.Checked = Emp(67) <> "19" And Emp(67) <> "20"
            lst_AutoVanDeZaak.SelectedIndex = Index(lst_AutoVanDeZaak, Val(Emp(90)))
            lst_TabelPeriode.SelectedIndex = Index(lst_TabelPeriode, Val(Emp(87)))
            lst_BijzondereCategorien.SelectedIndex = Index(lst_BijzondereCategorien, Val(Emp(71)))
            ' resNr 0 means the events raised next have nothing to save. Selecting -1 and then 0
            ' raises the event even when index 0 was already selected: the first event sets resNr
            ' to 0, and the second sets it to 1 and shows reservation 1 of this employee.
            resNr = 0
            For i = 1 To 9 : reserv(i) = Emp(110 + i) : Next
            lst_Reserveringen.SelectedIndex = -1
            lst_Reserveringen.SelectedIndex = 0
            Fase = 12
            Dim lkv = {chkLkvOuderen, chkLkvGehandicapt, chkLkvBanenafspraak, chkLkvHerplaatsAgh}
            ' The first four characters of Emp(80) hold the four LKV flags, in the order of this
            ' array.
            For j = 0 To 3 : lkv(j).Checked = Teken(Emp(80), j) = "1" : Next
            Dim gp = Teken(Emp(58), P_GenPact)
            ' Character P_GenPact holds 1, 2 or 3 for 80, 70 or 60. Any other character selects
            ' nvt.
            rdbGP80.Checked = gp = "1" : rdbGP70.Checked = gp = "2" : rdbGP60.Checked = gp = "3"
            rdbGPnvt.Checked = gp <> "1" And gp <> "2" And gp <> "3"
            For i = 1 To 30
                Dim c = DeductieVakjes(i)
                ' Character i-1 of Emp(94) is the employer part of deduction i, and the same
                ' character of Emp(95) is the employee part.
                c(0).Checked = Teken(Emp(94), i - 1) = "1"
                c(1).Checked = Teken(Emp(95), i - 1) = "1"
            Next
            Fase = 14
            Dim notitie = LeesNotities()
            ' Text starting with "{\rtf" is loaded as rich text, and anything else as plain text.
            ' Save always writes Rtf, so a plain note becomes rich text after the first save.
            If notitie.StartsWith("{\rtf") Then rtb_Notities.Rtf = notitie Else rtb_Notities.Text = notitie
            VulLoonCodes()
            ' Hourly wage is Emp(57) / 52 / Emp(93). For example, 41600 / 52 / 40 = 20.00. When
            ' hours are 0 or less it shows 0, which avoids a division by zero. It uses two
            ' decimals and no grouping.
            lbl_Uurloon.Text = FormatNumber(If(Val(Emp(93)) > 0, Val(Emp(57)) / 52 / Val(Emp(93)), 0), 2, False, False, False, 0)
            geladen = True
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - LaadWerkNemer"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Puts the controls back into Emp() and writes the employee's files.
    ''' </summary>
    Friend Sub BewaarWerkNemer()
        Try
            ErBnaam = ""
            Fase = 0
            ' See geladen: nothing is written unless the last load finished.
            If Not geladen Then Exit Sub
            Dim v = TekstVelden()
            For i = 0 To v.Length - 1 Step 2 : Emp(v(i + 1)) = v(i).Text.Trim : Next
            v = DatumVelden()
            ' An empty date is kept as "00/00/0000", the form its readers test for.
            For i = 0 To v.Length - 1 Step 2 : Emp(v(i + 1)) = If(v(i).IsEmpty, "00/00/0000", v(i).Text) : Next
            ' An empty BSN stays "". Otherwise the formatted number is stored with commas turned
            ' into dots.
            Emp(9) = If(lgs_BsnNummer.TextNotFormatted = "", "", lgs_BsnNummer.TextAsFormatted.Replace(",", "."))
            v = GetalVelden()
            ' Amounts are stored as the calculation writes and reads them (Val): "1234.5".
            For i = 0 To v.Length - 1 Step 2 : Emp(v(i + 1)) = DoubleToString(v(i).GetalAsDouble) : Next
            v = VinkVelden()
            For i = 0 To v.Length - 1 Step 2 : Emp(v(i + 1)) = If(v(i).Checked, "1", "0") : Next
            v = Vlaggen58()
            ' Each flag character of Emp(58) is written in turn. Positions not in Vlaggen58 keep
            ' their value.
            For i = 0 To v.Length - 1 Step 2 : Emp(58) = ZetTeken(Emp(58), v(i + 1), If(v(i).Checked, "1", "0")) : Next
            Fase = 2
            ' The initials are padded to ten characters so that LaadWerkNemer finds the
            ' voorvoegsel from character 11 on.
            Emp(2) = txt_VoorLetters.Text.Trim.PadRight(10) & txt_VoorVoegsel.Text.Trim
            Emp(7) = cbo_Woonland.Text
            ' Math.Max turns no selection (-1) into 0. For example, Gehuwd and V give "2V"
            ' followed by the nationality text.
            Emp(11) = Math.Max(0, cbo_BurgerlijkeStaat.SelectedIndex).ToString & If(cbo_MV.SelectedIndex = 2, "V", If(cbo_MV.SelectedIndex = 1, "M", "0")) & cbo_Nationaliteit.Text
            ' Val takes the leading number of the line, so "7 Verkoop" is stored as "7".
            Emp(17) = If(cbo_Afdeling.Text.Trim = "", "", Val(cbo_Afdeling.Text).ToString)
            Emp(18) = Math.Max(0, lst_Ontslag.SelectedIndex).ToString
            Emp(45) = cbo_Cao.Text
            Fase = 4
            For Each nr In bankVelden
                Dim c = Bank(nr)
                ' Each part is cut or padded to its length in the bankStart order, so the
                ' 122-character record reloads in the same positions. For example, BIC "ABCDNL2A"
                ' becomes eleven characters, a check box becomes "1" or "0", the wage-code combo
                ' "105 name" becomes "105", and the missing control becomes three spaces.
                Dim rec = ""
                For j = 0 To 6
                    Dim deel = ""
                    If TypeOf c(j) Is CheckBox Then
                        deel = If(CType(c(j), CheckBox).Checked, "1", "0")
                    ElseIf c(j) IsNot Nothing Then
                        deel = c(j).Text.Trim.Split(" "c)(0)
                        If j <> 6 Then deel = c(j).Text.Trim
                    End If
                    rec &= Strings.Left(deel, bankLengte(j)).PadRight(bankLengte(j))
                Next
                Emp(nr) = rec
            Next
            Fase = 6
            ' Math.Max stores 0 for a list with no selection.
            sociaalInformatie.invloedVerzekeringsPlicht = Math.Max(0, cbo_InvloedVerzekeringsPlicht.SelectedIndex)
            sociaalInformatie.contractDuur = Math.Max(0, cboContractDuur.SelectedIndex)
            sociaalInformatie.codeLagerLoon = Math.Max(0, cbo_CodeLagerLoon.SelectedIndex)
            sociaalInformatie.SchriftelijkeAO = Math.Max(0, cboAoSchr.SelectedIndex)
            sociaalInformatie.Jaarurennorm = If(chkJaarurennorm.Checked, 1, 0)
            sociaalInformatie.nietMeenemenInSepa = If(chk_Clieop03.Checked, 1, 0)
            sociaalInformatie.nietMeenemenOlp = Math.Max(0, cbo_NietMeenemenOlp.SelectedIndex)
            sociaalInformatie.CodeRedenEindeFlexwerker = Math.Max(0, Lst_RedenEindeIKV.SelectedIndex)
            sociaalInformatie.codeCollandAgrarisch = ConvertToInt32(Val(cbo_AgrarischCodeColland.Text))
            sociaalInformatie.Less = If(Opt_EssActief.Checked, 1, If(Opt_EssUitgezonderd.Checked, 2, 0))
            ' Gewijzigd takes the first sector group whose value differs from the loaded one.
            olpInformatie.caoCode = Gewijzigd(caoGeladen, cbo_BouwCao.Text, cbo_SchoonmaakCao.Text, cbo_AgrarischCaoCode.Text)
            olpInformatie.beroepenCode = Gewijzigd(beroepGeladen, lgs_BouwBeroepsCode.GetalAsFormatted, lgs_SchoonmaakBeroepsCode.GetalAsFormatted, lgs_DetailHandelBeroepsCode.GetalAsFormatted)
            olpInformatie.olpCode = cbo_SchoonmaakOlpCode.Text
            ' Stored as the index in text form; LaadWerkNemer reads it back with Val.
            olpInformatie.verbijzonderingIkvCode = Math.Max(0, cbo_BouwVerbijzonderingIkvCode.SelectedIndex).ToString
            olpInformatie.redenEindeIkvCode = Math.Max(0, cboRedenEindeIkv.SelectedIndex).ToString
            olpInformatie.gemoedsBezwaard = cbo_BouwGemoedsBezwaarde.Text = "Ja"
            olpInformatie.individueleVrijstelling = cbo_BouwIndividueleVrijstelling.Text = "Ja"
            olpInformatie.soortLoonCode = ConvertToInt32(Val(cbo_BouwSoortLoon.Text))
            Fase = 8
            Dim tv = {lst_LoonHeffingTijdvak1, lst_LoonHeffingTijdvak2, lst_LoonHeffingTijdvak3}
            For t = 0 To 2
                Emp(60 + 2 * t) = If(tv(t).SelectedIndex = 1, "1", If(tv(t).SelectedIndex = 2, "0", ""))
            Next
            Emp(68) = Math.Max(0, lst_TabelKleur.SelectedIndex).ToString
            Emp(69) = If(ChkInwNL.Checked, "1", If(ChkInwEu.Checked, "2", "0"))
            Emp(74) = If(chk_JongGehandicapteKorting.Checked, "JGK", "")
            Emp(66) = If(lgs_BijzonderTariefPercentage.GetalAsDouble <> 0, "B" & DoubleToString(lgs_BijzonderTariefPercentage.GetalAsDouble), DoubleToString(lgs_LoonLHVorigJaar.GetalAsDouble))
            Emp(67) = If(rdb_VakantieDagenMin20.Checked, "19", If(rdb_VakantieDagenPlus20.Checked, "20", ""))
            Emp(90) = Math.Max(0, lst_AutoVanDeZaak.SelectedIndex).ToString
            Emp(87) = Math.Max(0, lst_TabelPeriode.SelectedIndex).ToString
            Emp(71) = Math.Max(0, lst_BijzondereCategorien.SelectedIndex).ToString
            ' Saves the reservation on screen into reserv() first, so the copy into
            ' Emp(111)..Emp(119) below includes those edits.
            BewaarReservering()
            For i = 1 To 9 : Emp(110 + i) = reserv(i) : Next
            Dim lkv = {chkLkvOuderen, chkLkvGehandicapt, chkLkvBanenafspraak, chkLkvHerplaatsAgh}
            For j = 0 To 3 : Emp(80) = ZetTeken(Emp(80), j, If(lkv(j).Checked, "1", "0")) : Next
            ' Writes 1, 2 or 3 for the GenPact option, or "0" for nvt, into its one position.
            Emp(58) = ZetTeken(Emp(58), P_GenPact, If(rdbGP80.Checked, "1", If(rdbGP70.Checked, "2", If(rdbGP60.Checked, "3", "0"))))
            For i = 1 To 30
                Dim c = DeductieVakjes(i)
                Emp(94) = ZetTeken(Emp(94), i - 1, If(c(0).Checked, "1", "0"))
                Emp(95) = ZetTeken(Emp(95), i - 1, If(c(1).Checked, "1", "0"))
            Next
            Fase = 10
            ' Writes the record, then the wage codes from Wlk, then the notes, always as rich
            ' text.
            SchrijfEmpStam()
            SchrijfLooncodesWn()
            SchrijfNotities(rtb_Notities.Rtf)
            Fase = 12
            ' The name in the employee index follows the record.
            For i = 1 To EmpLaatste
                ' Index entries start with the four-character employee number, as Verspring reads
                ' it, so the entry for EmpNr gets the saved name.
                If EmpDex(i).StartsWith(EmpNr) Then EmpDex(i) = EmpNr & " " & Emp(1).Trim
            Next
            SchrijfEmpDex()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - BewaarWerkNemer"
            ErPres()
        End Try
    End Sub

    ''' <summary>Shows reservation resNr (1-9) of reserv() on the Resver tab.</summary>
    Private Sub ToonReservering()
        If resNr = 0 Then Exit Sub
        ' Padded to 24 characters, the full reservation layout, so every Substring is in range
        ' even for an empty field.
        Dim r = reserv(resNr).PadRight(24)
        ' The label shows when the employer has not switched this reservation on (ResStam(resNr,
        ' 1) is not "J").
        lbl_GeenReservering.Visible = ResStam(resNr, 1) <> "J"
        chk_ReserveringToepassen.Checked = r.Substring(0, 1) = "J"
        chk_ReserveringPrinten.Checked = r.Substring(1, 1) = "J"
        chk_ReserveringVrijval.Checked = r.Substring(2, 1) = "J"
        lst_LoonCodeBouwL.SelectedIndex = 0
        For n = 1 To lst_LoonCodeBouwL.Items.Count - 1
            ' Characters 3-4 give the last two digits of the wage code. For example, "05" matches
            ' the item starting "105 ".
            If lst_LoonCodeBouwL.Items(n).ToString.StartsWith("1" & r.Substring(3, 2) & " ") Then lst_LoonCodeBouwL.SelectedIndex = n
        Next
        ' When the employer's kind for this reservation (ResStam(resNr, 9)) is 11, the value is an
        ' amount read from characters 10-16 in cents. Otherwise it is a percentage read from
        ' characters 5-9 in hundredths. For example, "00250" gives 2.50 and "0012345" gives
        ' 123.45.
        Dim bedrag = Val(ResStam(resNr, 9)) = 11
        lbl_ReserveringPB.Text = If(bedrag, "Bedrag", "Percentage")
        lgs_ReserveringPB.AddValue(Val(If(bedrag, r.Substring(10, 7), r.Substring(5, 5))) / 100)
        ' A trailing "-" means six digits and a negative value. For example, "012345-" gives
        ' -123.45, while seven digits "0012345" give 123.45.
        Dim min = r.EndsWith("-")
        lgs_ReserveringBegin.AddValue(Val(r.Substring(17, If(min, 6, 7))) / If(min, -100, 100))
    End Sub

    ''' <summary>Puts the Resver tab's controls back into reserv(resNr).</summary>
    Private Sub BewaarReservering()
        If resNr = 0 Then Exit Sub
        Dim r = reserv(resNr).PadRight(24)
        Dim jn = Function(c As CheckBox) If(c.Checked, "J", "N")
        ' The selected item "105 name" gives "05", matching what ToonReservering searches for. No
        ' selection, or the empty item, gives "00".
        Dim code = If(lst_LoonCodeBouwL.SelectedIndex > 0, lst_LoonCodeBouwL.Text.Substring(1, 2), "00")
        Dim pb = Math.Round(lgs_ReserveringPB.GetalAsDouble * 100)
        Dim begin = Math.Round(lgs_ReserveringBegin.GetalAsDouble * 100)
        Dim bedrag = Val(ResStam(resNr, 9)) = 11
        ' Rebuilds the 24-character layout: three J/N flags, 2 code, 5 percentage, 7 amount, 7
        ' begin. Only the field of the active kind is rewritten, and the other is kept from r. For
        ' example, an amount of 123.45 gives "0012345", and a begin of -12.50 gives "001250-".
        reserv(resNr) = jn(chk_ReserveringToepassen) & jn(chk_ReserveringPrinten) & jn(chk_ReserveringVrijval) & code &
            If(bedrag, r.Substring(5, 5), pb.ToString("00000")) & If(bedrag, pb.ToString("0000000"), r.Substring(10, 7)) &
            If(begin < 0, (-begin).ToString("000000") & "-", begin.ToString("0000000"))
    End Sub

    Private Sub lst_Reserveringen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_Reserveringen.SelectedIndexChanged
        Try
            ' The reservation being left must be saved before resNr changes, or its edits are
            ' lost.
            BewaarReservering()
            resNr = lst_Reserveringen.SelectedIndex + 1
            ToonReservering()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - lst_Reserveringen_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>Wage codes of the employee (Wlk: code, bedrag) in the grid.</summary>
    Private Sub VulLoonCodes()
        dgv_LoonCodes.Rows.Clear()
        For i = 1 To 30
            If Wlk(1, i) <> "" Then
                ' A code such as "105" gives k=5 and the name LK(2, 5). Codes outside 100-199 show
                ' no name. Empty slots are skipped, so grid rows do not follow slot numbers, and
                ' change and delete find slots by code.
                Dim k = ConvertToInt32(Val(Wlk(1, i))) - 100
                dgv_LoonCodes.Rows.Add(Wlk(1, i), If(k >= 0 And k <= 99, LK(2, k), ""), Wlk(2, i))
            End If
        Next
    End Sub

    ' A wage code selected in the grid can be changed and deleted.
    Private Sub dgv_LoonCodes_SelectionChanged(sender As Object, e As EventArgs) Handles dgv_LoonCodes.SelectionChanged
        ' Change and delete both need a current row, so they are enabled only while one is
        ' selected.
        cmd_LoonCodeWijzigen.Enabled = dgv_LoonCodes.CurrentRow IsNot Nothing
        cmd_LoonCodeVerwijderen.Enabled = cmd_LoonCodeWijzigen.Enabled
    End Sub

    Private Sub cmd_LoonCodeToevoegen_Click(sender As Object, e As EventArgs) Handles cmd_LoonCodeToevoegen.Click, ToevoegenToolStripMenuItem.Click
        ' Adding lets the user pick any code and starts the amount at 0. Executing with a code
        ' that is already present overwrites its amount.
        lst_LoonCodes.Enabled = True
        lgs_LoonCodeBedrag.AddValue("0")
        pnl_LoonVergoedingen.Visible = True
        pnl_LoonVergoedingen.BringToFront()
    End Sub

    Private Sub cmd_LoonCodeWijzigen_Click(sender As Object, e As EventArgs) Handles cmd_LoonCodeWijzigen.Click, WijzigenToolStripMenuItem.Click
        If dgv_LoonCodes.CurrentRow Is Nothing Then Exit Sub
        Dim code = dgv_LoonCodes.CurrentRow.Cells(0).Value.ToString
        For n = 0 To lst_LoonCodes.Items.Count - 1
            If lst_LoonCodes.Items(n).ToString.StartsWith(code & " ") Then lst_LoonCodes.SelectedIndex = n
        Next
        ' Changing locks the list on the row's code, so only the amount can be edited.
        lst_LoonCodes.Enabled = False
        lgs_LoonCodeBedrag.AddValue(dgv_LoonCodes.CurrentRow.Cells(2).Value.ToString)
        pnl_LoonVergoedingen.Visible = True
        pnl_LoonVergoedingen.BringToFront()
    End Sub

    Private Sub cmd_LoonCodeUitvoeren_Click(sender As Object, e As EventArgs) Handles cmd_LoonCodeUitvoeren.Click
        Try
            ErBnaam = ""
            Fase = 0
            If lst_LoonCodes.SelectedItem Is Nothing Then Exit Sub
            Dim code = lst_LoonCodes.SelectedItem.ToString.Split(" "c)(0)
            Dim vrij = 0
            ' Walks down from 30. A slot already holding the code is taken at once, so no
            ' duplicate is made. Otherwise the lowest empty slot is the one seen last. For
            ' example, with slots 3 and 7 empty and the code absent, vrij is 3. With no empty slot
            ' and the code absent, vrij stays 0.
            For i = 30 To 1 Step -1
                If Wlk(1, i) = code Then vrij = i : Exit For
                If Wlk(1, i) = "" Then vrij = i
            Next
            If vrij = 0 Then
                MessageBox.Show("Maximaal 30 looncodes per werknemer.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Wlk(1, vrij) = code
            ' The amount is stored with two decimals through DoubleToDecs.
            Wlk(2, vrij) = DoubleToDecs(lgs_LoonCodeBedrag.GetalAsDouble, 2)
            pnl_LoonVergoedingen.Visible = False
            VulLoonCodes()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - cmd_LoonCodeUitvoeren_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_LoonCodeCancel_Click(sender As Object, e As EventArgs) Handles cmd_LoonCodeCancel.Click, AnnuleerToolStripMenuItem.Click
        pnl_LoonVergoedingen.Visible = False
    End Sub

    Private Sub cmd_LoonCodeVerwijderen_Click(sender As Object, e As EventArgs) Handles cmd_LoonCodeVerwijderen.Click, VerwijderenToolStripMenuItem.Click
        If dgv_LoonCodes.CurrentRow Is Nothing Then Exit Sub
        Dim code = dgv_LoonCodes.CurrentRow.Cells(0).Value.ToString
        For i = 1 To 30
            ' Clears every slot that holds the code, both code and amount.
            If Wlk(1, i) = code Then Wlk(1, i) = "" : Wlk(2, i) = ""
        Next
        VulLoonCodes()
    End Sub

    Private Sub cmd_Rooster_Click(sender As Object, e As EventArgs) Handles cmd_Rooster.Click
        Try
            ' frm_Rooster leaves hours and days per week in the shared globals. They are applied
            ' only when the hours are above 0.
            frm_Rooster.ShowDialog(Me)
            ' The schedule gives the hours and days per week.
            If roosterUren > 0 Then
                lgs_UrenWeek.AddValue(roosterUren)
                lgs_LoonDagenWeek.AddValue(roosterDagen)
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - cmd_Rooster_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Cumulatieven_Click(sender As Object, e As EventArgs) Handles cmd_Cumulatieven.Click
        frm_Cumulatieven.ShowDialog(Me)
    End Sub

    Private Sub cmd_VastLoon_Click(sender As Object, e As EventArgs) Handles cmd_VastLoon.Click
        ' The shared calculation fills the vast jaarloon from the weekly hours and the full-time
        ' scale salary. BewaarWerkNemer stores the result in Emp(57).
        lgs_VastJaarLoon.AddValue(BerekenVastOvereengekomenLoon(lgs_UrenWeek.GetalAsDouble, lgs_SchaalSalarisVoltijd.GetalAsDouble, False, 4))
    End Sub

    Private Sub cmd_CAO_Click(sender As Object, e As EventArgs) Handles cmd_CAO.Click
        ' WG(25): the employer's cao code.
        cbo_Cao.Text = WG(25)
    End Sub

    Private Sub cmd_Bestand_Click(sender As Object, e As EventArgs) Handles cmd_Bestand.Click
        ' Emp(51): a file of the user's own, linked to this employee.
        cd1.FileName = Emp(51).Trim
        ' Emp(51) is in none of the field lists. It is set only when the dialog returns OK, and
        ' reaches the file on the next save.
        If cd1.ShowDialog(Me) = DialogResult.OK Then Emp(51) = cd1.FileName
    End Sub

    Private Sub cmd_VpmExport_Click(sender As Object, e As EventArgs) Handles cmd_VpmExport.Click, cmd_VpmMsvExport.Click
        Try
            ErBnaam = ""
            Fase = 0
            ' Saves first so the export reads the record as it is on screen. The MSV button also
            ' asks for the aard first and passes True for both flags.
            BewaarWerkNemer()
            Dim msv = sender Is cmd_VpmMsvExport
            If msv Then frm_VPAard.ShowDialog(Me)
            VPMeldSchrijven(msv, msv)
            MessageBox.Show("Werknemer " & EmpNr & " is klaargezet voor VPmeld/Plato", "Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - cmd_VpmExport_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sends this employee to ESS as WgMut's "Alle werknemers naar ESS" does for each one: create,
    ''' and on "404" update; only for an employee on ESS (Less 1).
    ''' </summary>
    Private Sub btn_UpdateLess_Click(sender As Object, e As EventArgs) Handles btn_UpdateLess.Click
        Try
            ErBnaam = ""
            Fase = 0
            ' Saves first, so the Less setting and the employee data sent come from the current
            ' controls.
            BewaarWerkNemer()
            If sociaalInformatie.Less <> 1 Then
                MessageBox.Show("LogiSal-ESS staat voor deze werknemer niet aan. Zie Werknemer tab Instelling", "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim Helper As New LessClass.Helpers.ApiHelpers()
            ' The employee is built from the stored record, keyed on LogiKlantnr, a dot and WgNr.
            ' GetToken must come before the calls, because the helper sends that token with each
            ' of them.
            Dim employee = LessClass.Helpers.IEmployee.UitEmp(LogiKlantnr & "." & WgNr)
            Helper.GetToken()
            Fase = 557
            Helper.CreateEmployee(employee)
            ' Each call first resets LessFoutMelding and LessFoutnr, so after an update the test
            ' below reflects the update alone. "404" then means that update was also not found.
            If LessFoutMelding = "404" Then Helper.UpdateEmployee(employee)
            If LessFoutMelding = "404" Or LessFoutnr = 999 Then
                MessageBox.Show("SelnoDor-ESS meldt dat bijwerken is mislukt. " & LessFoutMelding, "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("Werknemer is bijgewerkt in SelnoDor-ESS", "LogiSal ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - btn_UpdateLess_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>Opens the employee before (-1) or after (+1) this one in the index.</summary>
    Private Sub Verspring(stap As Integer)
        Try
            ' Searches EmpDex from entry 1 for the current employee. When it is not found, i is
            ' -1, so both -1+1 and -1-1 fail the range test and nothing moves. The first and last
            ' employees do not wrap.
            Dim i = Array.FindIndex(EmpDex, 1, EmpLaatste, Function(x) x.StartsWith(EmpNr))
            If i + stap < 1 Or i + stap > EmpLaatste Then Exit Sub
            ' The employee being left is saved and released with False. Bnaam then points to the
            ' new EM file before True is written for it.
            BewaarWerkNemer()
            SchrijfOpenBestandenFix(False)
            EmpNr = EmpDex(i + stap).Substring(0, 4)
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(True)
            instellingen.werkNemerLaatstGeopend = EmpNr
            VolgEmp = EmpNr
            LaadWerkNemer()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - Verspring"
            ErPres()
        End Try
    End Sub

    Private Sub Cmd_Vorige_Click(sender As Object, e As EventArgs) Handles Cmd_Vorige.Click
        Verspring(-1)
    End Sub

    Private Sub Cmd_Volgende_Click(sender As Object, e As EventArgs) Handles Cmd_Volgende.Click
        Verspring(1)
    End Sub

    Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
        ' Back to the chooser; closing saves.
        Dim kies As New frm_KiesWerknemer
        ' The chooser opens before Close, and FormClosing saves this employee.
        kies.Show()
        Me.Close()
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Me.Close()
    End Sub

    Private Sub cmd_TweedeContract_Click(sender As Object, e As EventArgs) Handles cmd_TweedeContract.Click
        ' A copy of this employee: the chooser's Kopieren with this employee as the source.
        BewaarWerkNemer()
        ' Cleared after the save, so the save in FormClosing is skipped and the copy in the
        ' chooser works from the files just written.
        geladen = False
        Dim kies As New frm_KiesWerknemer
        kies.Show()
        kies.btnKopieerEmp.PerformClick()
        Me.Close()
    End Sub

    Private Sub frm_WerkNemer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Every close saves through the geladen guard, then writes False for the open file and
            ' writes the user settings.
            BewaarWerkNemer()
            SchrijfOpenBestandenFix(False)
            lcSchrijfGebruikerEnInstellingen()
        Catch ex As Exception
            ErModule = "Empl - frm_WerkNemer - FormClosing"
            ErPres()
        End Try
    End Sub

    Private Sub frm_WerkNemer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
            Help.ShowHelp(Me, "https://support.example/kennisbank/werknemer-algemeen-logisal")
            ' The key is suppressed, so the control that has focus does not also handle F1 or F2.
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
