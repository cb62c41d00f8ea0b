' Works out the pension deduction for one deduction slot, selected by InhX. It builds an
' hour-based base from the residue hours in WG times the hours in SL(5,4), and a wage base from SL
' values plus a ResStam surcharge percentage. The pension base is the smaller of the two, less the
' employee hour base. Employee and employer shares are left in the shared variables EmpDeel and
' WgDeel, and Fase marks the stage reached.
Imports LogiSal.GeneralFunctions
Partial Module ModBereek

    Public Sub A746BerekenenAPGSchoonmaakPensioen()
        'Periodiek met 1 inhouding
        Dim ForEm As Double
        Dim GorAftr As Double
        Dim GrondslagEm As Double
        Dim GrondslagBez As Double
        Dim PensGrondslag As Double


        Try

            ForEm = 0 : GrondslagEm = 0 : GrondslagBez = 0

            ' Val reads the hours from characters 3 to 12 of the WG entry, and text that is not
            ' numeric gives 0.
            Dim UrenResidu As Double = Val(Mid(WG(InhX + 4), 3, 10))
            GrondslagBez = AfrondXDec(UrenResidu * Val(SL(5, 4)), 2)

            Dim UrenResiduEm As Double = Val(Mid(WG(InhX + 3), 3, 10))
            GrondslagEm = AfrondXDec((UrenResiduEm) * Val(SL(5, 4)), 2)

            Dim PerCent As Double = 1
            InhUren = Val(SL(5, 4))
            ' geen UrenGordijn Controle?
            If SL(10, 10) = "ZKG" Then
                ' Under status ZKG the sickness percentage scales the deduction hours, and PerCent
                ' later also scales both shares.
                PerCent = ZiektePercentage()
                InhUren = AfrondXDec(InhUren * PerCent, 2)
            End If

            Fase = 13
            Grondslag = Val(SL(6, 2))
            ByzGrSlag = Val(SL(8, 2))

            BepaalEmpUurLoon(False)
            SL(18, 1) = DoubleToDecs(JalleToBas.EmpUurL, 2)

            'grondslag aanvullen met pensioentoeslag (03-08-2010)
            Fase = 29
            ' ResStam(1,10) is used as a percentage: a source of 2000 with 5 adds 100 to the base.
            If JalleToBas.CodIncLL = 3 Then
                Grondslag += Val(SL(6, 1)) * Val(ResStam(1, 10)) / 100
                ByzGrSlag += Val(SL(8, 1)) * Val(ResStam(1, 10)) / 100
            Else
                Grondslag += Val(SL(7, 4)) * Val(ResStam(1, 10)) / 100
                ByzGrSlag += Val(SL(9, 4)) * Val(ResStam(1, 10)) / 100
            End If

            GorAftr = Grondslag + ByzGrSlag

            'grondslag worden naar Loonstatus 16 geplaatst
            Dim GrondslagVoor As Double
            GrondslagVoor = GorAftr
            InhGrondslagVoor = GrondslagVoor

            Fase = 28
            GrondslagVOORnaarSL16(GorAftr, InhX)

            'grondslag bepalen voor vakantiefonds.
            If GrondslagBez < GorAftr Then
                PensGrondslag = GrondslagBez
            Else
                PensGrondslag = GorAftr
            End If

            'grondslag bepalen voor pensioenfonds.
            PensGrondslag = PensGrondslag - GrondslagEm

            If PensGrondslag < 0 Then
                PensGrondslag = 0
            End If

            ' A zero base clears both shares and returns before InhGrondslagNa is set.
            If PensGrondslag <= 0 Then
                PensGrondslag = 0
                EmpDeel = 0 : WgDeel = 0
                Exit Sub
            End If

            InhGrondslagNa = PensGrondslag

            Fase = 100

            'Begin berekening Werknemersdeel
            EmpDeel = 0 : WgDeel = 0 : EmpByz = 0 : WGByz = 0

            ' The flag position comes from the slot index: InhX 50 gives (50-20)/30 = 1.
            If Mid(Emp(95), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then

                ' The employee share is stored as a negative amount.
                EmpDeel = AfrondXDec(PensGrondslag * Perc1Em * PerCent * -1, 2)

                'AfwijkendeDagen
                Grondslag = PensGrondslag

            End If

            If JalleToBas.DezePeriodeAfwijkendeDagen Then
                Grondslag = Math.Round(Grondslag * JalleToBas.DezePeriodeAfwijkendeFactor, 2)
                EmpDeel = Math.Round(EmpDeel * JalleToBas.DezePeriodeAfwijkendeFactor, 2)
            End If

            'Begin berekening Werkgeversdeel
            If Mid(Emp(94), ConvertToInt32((InhX - 20) / 30), 1) = "1" Then
                ' Without an employee share, the employer pays only its own percentage.
                If EmpDeel = 0 Then
                    WgDeel = AfrondXDec(PensGrondslag * Perc1Wg * PerCent, 2)
                Else
                    Dim PercPens As Double = Perc1Em + Perc1Wg
                    Dim AdWgDeel As Double = AfrondXDec(PensGrondslag * PercPens * PerCent, 2)
                    ' The unscaled employee share is negative, so adding it takes the employee share out of the
                    ' combined amount. With base 1000, Perc1Em 0.05 and Perc1Wg 0.10, that is 150
                    ' - 50 = 100.
                    WgDeel = AdWgDeel + AfrondXDec(PensGrondslag * Perc1Em * PerCent * -1, 2)
                End If
                wgGrondslag = PensGrondslag
                'AfwijkendeDagen
                If JalleToBas.DezePeriodeAfwijkendeDagen Then
                    wgGrondslag = Math.Round(wgGrondslag * JalleToBas.DezePeriodeAfwijkendeFactor, 2)
                    WgDeel = Math.Round(WgDeel * JalleToBas.DezePeriodeAfwijkendeFactor, 2)
                End If
            End If


        Catch ex As Exception
            ' Names the failing routine for ErPres.
            ErModule = "JalleToN - ModBereek - A746BerekenenAPGSchoonmaakPensioen"
            ErPres()
        End Try

    End Sub


End Module
