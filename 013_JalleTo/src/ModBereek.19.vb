' Works out APG pension premium deductions. A740BerekenenAPGstart reads the fund code for the
' current deduction and hands off to one calculation system: annual wage (A741), hours (A745),
' social-security wage without a cap (A742) or with a cap (A743), or the generic period routines.
' Each system builds a premium base and passes it to GrondslagVOORnaarSL16 with InhX. It then
' splits the premium into a negative employee share EmpDeel and an employer share WgDeel. The
' routines return nothing and share module-level state, so InhFondsnr, InhX, Perc1Em, Perc1Wg and
' the SL/Emp/lvp6 tables must already hold the current deduction's data. Exceptions are caught,
' ErModule is set and ErPres is called.
Imports SelnoDor.GeneralFunctions
Partial Module ModBereek

    ' APG variabelen

    Public Sub A740BerekenenAPGstart(ffInhnr As Integer)
        Try
            ' Chooses the calculation by the trimmed fund code in column 4 of the lvp6 row for
            ' InhFondsnr. The codes must match exactly, and ffInhnr is used only in the message
            ' for an unknown code.
            Select Case lvp6(InhFondsnr, 4).Trim ' foefje
                ' Most fund codes use the annual-wage system. Codes that share a suffix belong to
                ' the same sector group, but that grouping has no effect in this code.
                Case "APG-BPFBAU-BU" : A741BerekenenApgSysteemJaarloon()
                Case "APG-VUBWU-BU" : A741BerekenenApgSysteemJaarloon() ' variabel uurloon bij werklozen met UWV uitkering
                Case "APG-AOP-BU" : A741BerekenenApgSysteemJaarloon()
                Case "APG-ML-BU" : A741BerekenenApgSysteemJaarloon()
                Case "APG-SABBU-BU" : A745BerekenenApgSysteemUren()
                Case "APG-OOBUSW-UB" : A745BerekenenApgSysteemUren()
                Case "APG-OOBWU-UB" : A745BerekenenApgSysteemUren()

                Case "APG-BPFBAK-BA" : A741BerekenenApgSysteemJaarloon()
                Case "APG-ML-BA" : A741BerekenenApgSysteemJaarloon()

                Case "APG-BPFBBA-DD" : A741BerekenenApgSysteemJaarloon()
                Case "APG-COVBIT-DD" : A742BerekenenApgSysteemSvloonGeenMax()
                Case "APG-ML-DD" : A741BerekenenApgSysteemJaarloon()

                Case "APG-MLBITU-DU" : A741BerekenenApgSysteemJaarloon()
                Case "APG-SFBIT-DD" : A742BerekenenApgSysteemSvloonGeenMax() ' WULBB
                Case "APG-ML-DU" : A741BerekenenApgSysteemJaarloon()

                Case "APG-WGABIT-DD" : A743BerekenenApgSysteemSvloonWelMax() ' WULBB


                Case "APG-BPFBMA-MR" : A741BerekenenApgSysteemJaarloon() ' WULBB
                Case "APG-AOP-MR" : A741BerekenenApgSysteemJaarloon()
                Case "APG-ML-MR" : A741BerekenenApgSysteemJaarloon() ' WULBB


                Case "APG-BPFNTA-NT" : A741BerekenenApgSysteemJaarloon()
                Case "APG-BEXC-NT" : A741BerekenenApgSysteemJaarloon()
                Case "APG-AOP-NT" : A741BerekenenApgSysteemJaarloon()
                Case "APG-ML-NT" : A741BerekenenApgSysteemJaarloon()
                Case "APG-SAWNAT-NT" : A742BerekenenApgSysteemSvloonGeenMax() ' WULBB

                Case "APG-SFNAT-NT" : A743BerekenenApgSysteemSvloonWelMax()
                Case "APG-OOAFB-NT" : A743BerekenenApgSysteemSvloonWelMax() ' WULBB

                Case "APG-COVAFB-NA" : A70BerekenenPeriode(False)

                Case "APG-FYSAFB-NA" : A70BerekenenPeriode(False)

                Case "APG-BPFTMA-TM" : A741BerekenenApgSysteemJaarloon()
                Case "APG-AOP-TM" : A741BerekenenApgSysteemJaarloon()
                Case "APG-COVTIM-TM" : A70BerekenenPeriode(False)
                Case "APG-ML-TM" : A741BerekenenApgSysteemJaarloon()

                Case "APG-SWTIM-TM" : A745BerekenenApgSysteemUren()

                Case "APG-BPFBA-BW" : A741BerekenenApgSysteemJaarloon()
                Case "APG-VPBW-BW" : A741BerekenenApgSysteemJaarloon()
                Case "APG-AOP-BW" : A741BerekenenApgSysteemJaarloon()
                Case "APG-ML-BW" : A741BerekenenApgSysteemJaarloon()
                Case "APG-OOBW-BS" : A745BerekenenApgSysteemUren()
                Case "APG-SFBW-BW" : A745BerekenenApgSysteemUren()
                Case "APG-SABW-BW" : A745BerekenenApgSysteemUren()


                ' For these phase-out codes nothing runs when CheckUitzonderenAPGAfbouw returns
                ' True. EmpDeel, WgDeel and the base fields then keep whatever values they held
                ' before this call.
                Case "APG-ML-AB" : If Not CheckUitzonderenAPGAfbouw() Then A741BerekenenApgSysteemJaarloon()
                Case "APG-BEXC-BE" : If Not CheckUitzonderenAPGAfbouw() Then A741BerekenenApgSysteemJaarloon()
                Case "APG-OOAFB-AB" : If Not CheckUitzonderenAPGAfbouw() Then A743BerekenenApgSysteemSvloonWelMax() ' WULBB
                Case "APG-COVAFB-AB" : If Not CheckUitzonderenAPGAfbouw() Then A70BerekenenPeriode(False)
                Case "APG-FYSAFB-AB" : If Not CheckUitzonderenAPGAfbouw() Then A70BerekenenPeriode(False)

                ' Both cleaning codes go to A746BerekenenAPGSchoonmaakPensioen. The following If
                ' blocks contain no statements.
                Case "APG-BPFSGB" : A746BerekenenAPGSchoonmaakPensioen() : If Schoon701(1) = "701" Then
                        ' voor berekenen schoonmaak sectorpensioen Fondsnr 701
                    End If

                Case "APG-FBORAS" : A746BerekenenAPGSchoonmaakPensioen() : If Schoon721(1) = "721" Then
                        ' voor berekenen schoonmaak sectorpensioen Fondsnr 721
                    End If

                Case "APG-PPA-B" : A72BerekenenPeriodeVOL()
                Case "APG-PPA-A" : A72BerekenenPeriodeVOL()

                Case "APG-SFA" : A70BerekenenPeriode(False) ' ouderschap verlof
                ' An unknown code shows a message box with the deduction number and then falls
                ' back to the generic period calculation, so a result is still produced.
                Case Else : MsgBox("APG code onbekend bij inhouding nr " & ffInhnr.ToString) : A70BerekenenPeriode(False)
            End Select


        Catch ex As Exception
            ' The exception is swallowed after it is reported, so the caller carries on with
            ' whatever shared values were set before the failure.
            ErModule = "JalleToN - ModBereek - A740BerekenenAPGstart" : ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only for the five listed profession codes in olpInformatie.beroepenCode. Any
    ''' other code returns False, and so does a failure during the lookup, because the default stays
    ''' False.
    ''' </summary>
    Public Function CheckUitzonderenAPGAfbouw() As Boolean
        Dim Reken1le As Boolean = False

        Try

            Select Case olpInformatie.beroepenCode
                Case "900", "901", "902", "910", "911"
                    Reken1le = True
            End Select

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - CheckUitzonderenAPGAfbouw" : ErPres()
        End Try


        Return Reken1le
    End Function

    ''' <summary>
    ''' A741 APG - systeem jaarloon
    ''' </summary>
    Public Sub A741BerekenenApgSysteemJaarloon()

        ' Fase is set to a progress marker before each step and ends at 999 when the method
        ' succeeds.
        Try
            Fase = 12
            Call BepaalBterUurloon(False, 2)
            Fase = 15

            Dim Grondslagbedrag As Double = 0
            Dim LoonGrondslag As Double = 0
            Dim LoonPerkbedrag As Double = 0
            Dim Verdisconteringsfactor As Double = 0
            Dim Isutot As Double = 0

            ' Example: WG(18) = "40" gives looptijd 8, and with AP(7) = 1 perioditeitInUren is 8.
            ' This product is the divisor of both shares below. If it is zero, Double division
            ' gives Infinity or NaN instead of throwing.
            Dim looptijd As Double = Val(WG(18)) / 5
            Dim deeltijdfactor As Double = AP(7)  ' deeltijdfactor

            Dim perioditeitInUren As Double = deeltijdfactor * looptijd

            Dim EuroPercent As Double = 1
            Fase = 15
            ' Sets the scaling factor for both shares: ZKG in sector 057 gives 0.85, any other ZKG
            ' gives 0.7, and everything else gives 1.
            If SL(10, 10) = "ZKG" And SectorID = "057" Then
                EuroPercent = 0.85
            ElseIf SL(10, 10) = "ZKG" Then
                EuroPercent = 0.7
            End If

            Fase = 17

            ' Hours per period times the rate in SL(18,1), then raised by the percentage in
            ' ResStam(1,10). Example: 1 × 8 × 25 = 200, and with 8 percent this becomes 216.
            Grondslagbedrag = deeltijdfactor * looptijd * Val(SL(18, 1))

            Grondslagbedrag = Grondslagbedrag + (Grondslagbedrag * (Val(ResStam(1, 10)) / 100))

            Fase = 19

            Dim premievrijvoetPerkbedrag As Double = 0

            ' Emp(57) may carry the text VEUBEDRAG followed by an amount. Padding with spaces
            ' stops Substring(0, 9) from throwing on short values. Example: "VEUBEDRAG50" adds 50,
            ' because Val stops at the first character that is not numeric.
            If Emp(57) = "" Or Emp(57) = Nothing Then
                'neit doen
            ElseIf (Emp(57) & "          ").Substring(0, 9) = "VEUBEDRAG" Then
                premievrijvoetPerkbedrag = Val(Emp(57).Substring(9))
            End If

            Grondslagbedrag = Grondslagbedrag + premievrijvoetPerkbedrag

            ' The base is rounded to cents before it is recorded. GrondslagVOORnaarSL16 and
            ' InhGrondslagVoor therefore get the amount before the cap and before the deduction in
            ' column 21.
            Grondslagbedrag = AfrondXDec((Grondslagbedrag), 2)

            '*************************************
            '*        GRONDSLAGBEDRAG             *
            '*************************************

            Fase = 28
            GrondslagVOORnaarSL16(Grondslagbedrag, InhX)

            Fase = 30
            InhGrondslagVoor = Grondslagbedrag

            Fase = 32

            ' Column 22 of lvp6 is an upper limit on the base, and a value of 0 or less means no
            ' limit. Example: a base of 216 with a limit of 200 gives 200.
            LoonPerkbedrag = Val(lvp6(InhFondsnr, 22))

            LoonGrondslag = Grondslagbedrag

            If LoonPerkbedrag > 0 Then
                If Grondslagbedrag > LoonPerkbedrag Then
                    LoonGrondslag = LoonPerkbedrag
                End If
            End If

            Fase = 34
            ' The value in column 21 is subtracted from the capped base, not multiplied. Example:
            ' 200 − 150 = 50.
            Verdisconteringsfactor = (Val(lvp6(InhFondsnr, 21)))
            Fase = 36

            Fase = 38

            Isutot = LoonGrondslag - Verdisconteringsfactor

            ' When the offset exceeds the base, both shares become zero. InhGrondslagNa, Grondslag
            ' and wgGrondslag are then left untouched.
            If Isutot < 0 Then
                Fase = 40
                Isutot = 0
                EmpDeel = 0
                WgDeel = 0
            Else

                '*************************************
                '*        business rules             *
                '*************************************

                Fase = 42
                InhGrondslagNa = Isutot

                '*************************************
                '*       reserveren  velden           *
                '*************************************
                Fase = 100

                EmpDeel = 0
                WgDeel = 0
                EmpByz = 0
                WGByz = 0


                '*************************************
                '*       bepaal wg en emp grondslg    *
                '*************************************

                Fase = 44
                ' Emp(95) holds one employee flag character per deduction slot, at position (InhX
                ' − 20) / 30. For example, InhX values 50, 80 and 110 give positions 1, 2 and 3.
                If Mid(Emp(95), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then

                    ' InhUren / perioditeitInUren prorates the share to the hours of this
                    ' deduction. Example: 50 × 0.05 × 8 × 1 / 8 = 2.50, stored as −2.50.
                    EmpDeel = AfrondXDec(Isutot * Perc1Em * InhUren * EuroPercent / perioditeitInUren, 2) * -1
                    Grondslag = Isutot

                End If

                Fase = 46


                ' Emp(94) holds the employer flag for the same slot position used with Emp(95).
                If Mid(Emp(94), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then

                    If EmpDeel = 0 Then

                        WgDeel = AfrondXDec(Isutot * Perc1Wg * InhUren * EuroPercent / perioditeitInUren, 2)

                    Else
                        ' When there is an employee share, the employer pays the rounded total at
                        ' both percentages plus the negative employee share, so any rounding
                        ' difference falls to the employer. Example: 50 × 0.15 = 7.50, and 7.50 −
                        ' 2.50 = 5.00.
                        Dim wgPercentage As Double = Perc1Em + Perc1Wg
                        Dim Wgdeelberekend As Double = AfrondXDec((Isutot * wgPercentage * InhUren * EuroPercent / perioditeitInUren), 2)
                        WgDeel = Wgdeelberekend + EmpDeel
                    End If

                    wgGrondslag = Isutot

                    ' On a period with deviating days, the employer base and employer share are
                    ' scaled here. The employee values are scaled after this block.
                    If DezePeriodeAfwijkendeDagen Then
                        wgGrondslag = Math.Round(wgGrondslag * DezePeriodeAfwijkendeFactor, 2)
                        WgDeel = Math.Round(WgDeel * DezePeriodeAfwijkendeFactor, 2)
                    End If
                End If

                ' Grondslag is scaled whether or not the employee flag was set. When the flag is
                ' off, it holds the value left by an earlier calculation.
                If DezePeriodeAfwijkendeDagen Then

                    Grondslag = Math.Round(Grondslag * DezePeriodeAfwijkendeFactor, 2)
                    EmpDeel = Math.Round(EmpDeel * DezePeriodeAfwijkendeFactor, 2)

                End If
            End If

            Fase = 999
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A741BerekenenApgSysteemJaarloon" : ErPres()

        End Try
    End Sub

    ''' <summary>
    ''' A745 berekenen APG - systeem UREN
    ''' </summary>
    ''' <param name="AlleUren"></param>
    Public Sub A745BerekenenApgSysteemUren(Optional AlleUren As Boolean = False)

        Try
            BepaalBterUurloon(False, 2)

            Dim VerdisconteringsFactor As Double
            Dim grondslagUren As Double
            Dim Grondslagbedrag As Double
            Dim aantaluren As Double

            grondslagUren = 0
            Grondslagbedrag = 0
            aantaluren = 0
            VerdisconteringsFactor = 1

            ' Uses the same ZKG factors as A741, but here they scale the hour base itself rather
            ' than the shares.
            If SL(10, 10) = "ZKG" And SectorID = "057" Then
                VerdisconteringsFactor = 0.85
            ElseIf SL(10, 10) = "ZKG" Then
                VerdisconteringsFactor = 0.7
            End If

            ' The dispatcher calls this without an argument, so it uses the worked hours in
            ' SL(15,2). AlleUren = True switches to SL(5,4).
            If AlleUren Then
                aantaluren = Val(SL(5, 4))
            Else
                aantaluren = Val(SL(15, 2))                    ' gewerkte uren
            End If

            ' Example: a rate of 25 × 10 hours × 0.7 = 175.00.
            grondslagUren = AfrondXDec((Val(SL(18, 1)) * aantaluren * VerdisconteringsFactor), 2)

            Grondslagbedrag = grondslagUren

            ' This system has no cap and no offset, so the base before and after the rules is the
            ' same.
            InhGrondslagVoor = grondslagUren
            InhGrondslagNa = grondslagUren

            Fase = 28
            GrondslagVOORnaarSL16(grondslagUren, InhX)

            Fase = 100

            EmpDeel = 0
            WgDeel = 0
            EmpByz = 0
            WGByz = 0

            '*************************************
            '*       bepaal wg en emp grondslg    *
            '*************************************

            If Mid(Emp(95), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                ' The share is a plain percentage of the hour base, with no prorating by hours.
                ' Example: 175 × 0.05 = 8.75, stored as −8.75.
                EmpDeel = AfrondXDec(grondslagUren * Perc1Em, 2) * -1
                Grondslag = grondslagUren
            End If


            If Mid(Emp(94), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                If EmpDeel = 0 Then

                    ' With no employee share, the employer pays only its own percentage.
                    WgDeel = AfrondXDec(grondslagUren * Perc1Wg, 2)

                Else
                    Dim wgPercentage As Double = Perc1Em + Perc1Wg
                    Dim Wgdeelberekend As Double = AfrondXDec(grondslagUren * wgPercentage, 2)
                    WgDeel = Wgdeelberekend + EmpDeel
                End If

                wgGrondslag = grondslagUren

            End If
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A745BerekenenApgSysteemUren" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' A742 berekenen APG- systeem S-loon zonder maximum
    ''' </summary>
    Public Sub A742BerekenenApgSysteemSvloonGeenMax()

        Try

            Dim sysloon As Double = 0
            Dim Grondslagbedrag As Double = 0

            Fase = 13

            ' Grondslag is first set to SL(7,2), and the extra component SL(9,2) is added to make
            ' sysloon. Example: 3000 + 500 = 3500. Grondslag keeps the value SL(7,2) unless the
            ' employee flag below replaces it with the sum.
            Grondslag = Val(SL(7, 2))
            ByzGrSlag = Val(SL(9, 2))
            sysloon = Grondslag + ByzGrSlag

            Grondslagbedrag = sysloon

            InhGrondslagVoor = sysloon
            InhGrondslagNa = sysloon

            Fase = 28
            ' Records the full sysloon, because this system applies no maximum.
            GrondslagVOORnaarSL16(sysloon, InhX)

            '*************************************
            '*       reserveren  velden           *
            '*************************************
            Fase = 100

            EmpDeel = 0
            WgDeel = 0
            EmpByz = 0
            WGByz = 0

            '*************************************
            '*       bepaal wg en emp grondslg    *
            '*************************************

            If Mid(Emp(95), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                ' Same flag test and share split as the other systems, applied to the full
                ' sysloon.
                EmpDeel = AfrondXDec(sysloon * Perc1Em, 2) * -1
                Grondslag = sysloon
            End If


            If Mid(Emp(94), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                If EmpDeel = 0 Then

                    WgDeel = AfrondXDec(sysloon * Perc1Wg, 2)

                Else
                    Dim wgPercentage As Double = Perc1Em + Perc1Wg
                    Dim Wgdeelberekend As Double = AfrondXDec(sysloon * wgPercentage, 2)
                    WgDeel = Wgdeelberekend + EmpDeel
                End If

                wgGrondslag = sysloon

            End If

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A742BerekenenApgSysteemSvloonGeenMax" : ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' A743 BerekenenApgSysteemSvloonWelMax '   WULTBB
    ''' </summary>
    Public Sub A743BerekenenApgSysteemSvloonWelMax()

        Try

            Dim sysloon As Double = 0
            Dim Grondslagbedrag As Double = 0
            Dim MaxBipercentage As Double

            ' berekenen maximale premiebijdrage

            MaxBipercentage = Val(lvp6(InhFondsnr, 6)) * Val(SL(3, 3))

            Fase = 13

            ' Grondslag is set to the uncapped SL(7,2) here. Only the employee branch below
            ' replaces it with the capped sysloon.
            Grondslag = Val(SL(7, 2))
            ByzGrSlag = Val(SL(9, 2))
            sysloon = Grondslag + ByzGrSlag

            Grondslagbedrag = sysloon

            InhGrondslagVoor = sysloon
            InhGrondslagNa = sysloon

            Fase = 28
            ' Called before the cap is applied, so SL16 receives the uncapped amount.
            GrondslagVOORnaarSL16(sysloon, InhX)

            '*************************************
            '*       business rules             *
            '*************************************

            If MaxBipercentage > 100 AndAlso sysloon > MaxBipercentage Then
                sysloon = MaxBipercentage
                Grondslagbedrag = sysloon
                ' InhGrondslagNa is overwritten with the capped amount when the cap applies.
                InhGrondslagNa = sysloon

            End If

            '*************************************
            '*       reserveren  velden           *
            '*************************************
            Fase = 100

            EmpDeel = 0
            WgDeel = 0
            EmpByz = 0
            WGByz = 0

            '*************************************
            '*       bepaal wg en emp grondslg    *
            '*************************************

            If Mid(Emp(95), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                ' From here on the shares use the capped sysloon. Example: 400 × 0.05 = 20.00,
                ' stored as −20.00.
                EmpDeel = AfrondXDec(sysloon * Perc1Em, 2) * -1
                Grondslag = sysloon
            End If


            If Mid(Emp(94), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                If EmpDeel = 0 Then

                    WgDeel = AfrondXDec(sysloon * Perc1Wg, 2)

                Else
                    Dim wgPercentage As Double = Perc1Em + Perc1Wg
                    Dim Wgdeelberekend As Double = AfrondXDec(sysloon * wgPercentage, 2)
                    ' The employer receives the remainder of the combined total after the
                    ' employee's rounded share.
                    WgDeel = Wgdeelberekend + EmpDeel
                End If

                wgGrondslag = sysloon

            End If

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A743BerekenenApgSysteemSvloonWelMax" : ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' A744 APG systeem dag (nu per periode)
    ''' </summary>
    Public Sub A744BerekenenApgSysteemDag()

        Try
            ' Delegates directly to the generic period calculation with False, the same way the
            ' dispatcher handles its period-based codes.
            A70BerekenenPeriode(False)
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A744BerekenenApgSysteemDag" : ErPres()
        End Try

    End Sub

End Module
