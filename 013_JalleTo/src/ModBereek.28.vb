' Works out, for the current pay slip in SL, how many hours count as fixed (UUVast), variable
' (UUVari) and overtime (UUOver), and writes them back into fixed SL cells. A first fixed-hour
' figure comes from BepaalTijdvakLoon and stored BW values. Then three passes over the pay-code
' rows from 20 to SlLaatste add hours according to flag characters in the matching LK(4, code -
' 100) record. Later steps may zero, ask the user about, override or fill in these totals from
' imported hours, UrenVanGuren or a schedule. Fase is updated throughout so that ErPres can report
' the step that failed.
Imports LogiSal.GeneralFunctions



Partial Module ModBereek

    ''' <summary>
    ''' Reads SL, BW, LK, Emp and UI, so these must hold the current slip's data before the call;
    ''' the three totals are module-level and are reset inside.
    ''' </summary>
    Public Sub BepaalUrenAdhvSL()

        'per regel wordt deze uitgevoerd. 
        'Het doel is om de het aantal gewerkte uren in UUVast, UUVari, UUOver te bepalen.

        Dim UrenIndienst, HHmmUren As Double 'Tijdelijk
        Dim ToonUrenFixed As Boolean
        Dim jj As Integer
        Dim LoonVast As Boolean
        Dim TmpUurLoon As Double
        Dim uam As Int32
        Dim DT1, DT2 As Date

        Try
            Fase = 0
            ' ErBnaam and Fase together tell ErPres in the Catch block which step and slip failed.
            ErBnaam = "BepaalUren " & SlLaatste.ToString
            UrenIndienst = 0
            HHmmUren = 0

            Fase = 2
            ' In TWK mode the five result cells are restored from the saved BW copy and nothing is
            ' recalculated, so hours stored earlier survive.
            If TWK = True Then
                SL(18, 3) = BW(18, 3) 'Overschrijf bewaarde fixed uren na handwerk
                SL(10, 5) = BW(10, 5) 'var
                SL(15, 4) = BW(15, 4) 'over
                SL(5, 4) = BW(5, 4) 'uur totalen
                SL(15, 2) = BW(15, 2) 'uurloon 590 voorloop
                Exit Sub
            End If

            Fase = 3
            UUVast = 0
            UUVari = 0
            UUOver = 0

            Fase = 4
            ' Row 20 holds the first pay-code line. A code below 100 there means no hour codes are
            ' present, and the method leaves with the SL result cells untouched.
            If ConvertToInt32(SL(20, 1)) < 100 Then
                Exit Sub
            End If

            'Bepaal eerst het aantal uren van het tijdvakloon (worden  niet  omgezet) in code 101 (geplande dagen)
            'Bepaal vervolgens de gewerkte uren bij het uurloon en zet deze in de gewerkte uren.

            'Het aantal geplande dagen krijgen we uit de standaard uurloon-code in het settings bestand.
            Fase = 5

            'Bepaal of in dit tijdvak ook een tijdvak-loon moet worden uitbetaald
            LoonVast = BepaalTijdvakLoon()

            Fase = 65
            If LoonVast = False Then
                'Dit is geen tijdvak loon-periode
                UUVast = 0
            Else
                Fase = 66
                ToonUrenFixed = False
                ' When the seventh character of BW(17,4) (index 6 in Substring) is "1", the stored
                ' fixed hours in BW(18,3) are used as they stand. The length check keeps Substring
                ' from failing on short strings.
                If BoekWyzSlipfile = True Then
                    If BW(17, 4).Length > 7 Then
                        Fase = 671
                        If BW(17, 4).Substring(6, 1) = "1" Then ToonUrenFixed = True
                    End If
                End If
                Fase = 672
                If ToonUrenFixed = True Then
                    UUVast = Val(BW(18, 3))
                Else
                    If BoekWyzSlipfile = True Then
                        ' UUVast was just reset to 0, so UrenVanGuren is taken whenever it is
                        ' nonzero. Otherwise fixed hours are the stored total BW(5,4) minus the
                        ' stored variable hours BW(10,5), e.g. 168 - 8 = 160.
                        If UUVast = 0 And Val(UrenVanGuren) <> 0 Then
                            UUVast = Val(UrenVanGuren)
                        End If
                        If UUVast = 0 Then
                            UUVast = Val(BW(5, 4)) - Val(BW(10, 5))
                        End If
                    Else
                        ' Outside the slip-file path, Bulken runs leave UUVast at zero here.
                        If Bulken = False Then
                            Fase = 67
                            UUVast = Val(UrenVanGuren)
                        Else
                            Oude = ""
                        End If
                    End If
                End If
            End If

            'Tel nu de uren bij vari (uurlooncodes)
            Fase = 108

            ' First pass, over codes 100 to 199 only. A row counts when its LK record has "J" at
            ' position 15 or 16 and column 3 is nonzero. Character 30 then sends the column 4
            ' hours to UUVari ("1"), to UUOver ("2" or any unlisted value) or nowhere ("3").
            For jj = 20 To SlLaatste
                Fase = 12

                If Val(SL(jj, 1)) >= 100 And Val(SL(jj, 1)) < 200 Then
                    If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 15, 1) = "J" Or Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 16, 1) = "J" Then
                        'betreft een uurloon GENERATIE

                        Fase = 14
                        Oude = LK(4, ConvertToInt32(SL(jj, 1)) - 100)
                        If Val(SL(jj, 3)) <> 0 Then
                            If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "1" Then
                                Fase = 16
                                UUVari = UUVari + Val(SL(jj, 4))
                                UrenChanged = True
                            ElseIf Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "2" Then
                                Fase = 18
                                UUOver = UUOver + Val(SL(jj, 4))
                            ElseIf Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "3" Then
                            Else
                                Fase = 22
                                UUOver = UUOver + Val(SL(jj, 4))
                            End If
                        End If
                    End If
                End If
            Next


            Fase = 209
            ' Second pass, using positions 12 and 14 and without the column 3 check. Here an
            ' unlisted character 30 adds to UUVari rather than UUOver, while "3" is again ignored.
            ' A row whose record matches both passes is added in each.
            For jj = 20 To SlLaatste

                Fase = 12
                If Val(SL(jj, 1)) >= 100 And Val(SL(jj, 1)) < 200 Then
                    If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 14, 1) = "J" Then
                        'betreft een uurloon GENERATIE

                        Fase = 14
                        If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "1" Then
                            Fase = 16
                            UUVari = UUVari + Val(SL(jj, 4))
                            UrenChanged = True

                        ElseIf Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "2" Then
                            Fase = 18
                            UUOver = UUOver + Val(SL(jj, 4))

                        ElseIf Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "3" Then
                            Oude = ""
                        Else
                            Fase = 22
                            UUVari = UUVari + Val(SL(jj, 4))

                        End If
                    End If
                End If
            Next


            'bij TWK-MEM kunnen variabele uren met VV gekoppeld zijn.
            'Als UUVast nog nul en er is een variabele FV dan kunnen we deze aan de fixe uren toevoegen
            Fase = 303
            ' LoonVast is reused. It becomes True only when some code has "J" at position 11 or
            ' 13, character 30 not "2" or "3", and character 31 not "1".
            LoonVast = False


            For jj = 20 To SlLaatste

                Fase = 3
                If Val(SL(jj, 1)) >= 100 And Val(SL(jj, 1)) < 200 Then
                    If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 11, 1) = "J" Or Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 13, 1) = "J" Then
                        'betreft een TWK loon vari

                        If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "3" Or Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 30, 1) = "2" Then
                        Else
                            Fase = 5
                            If Mid(LK(4, ConvertToInt32(SL(jj, 1)) - 100), 31, 1) <> "1" Then
                                LoonVast = True
                            End If
                        End If
                    End If
                End If
            Next


            Fase = 404
            ' If the third pass found no such code, any fixed hours set above are dropped, so the
            ' earlier BepaalTijdvakLoon result alone does not keep UUVast.
            If LoonVast = False Then
                'Dit is geen tijdvak loon-periode
                UUVast = 0

            Else
                ' When fixed hours are still zero but loonDagen is set, BepaalUrenInTijdvak fills
                ' them in. UUVari is saved first and restored if that call leaves it at zero.
                If UUVast = 0 And loonDagen <> 0 Then
                    TmpUurLoon = UUVari
                    BepaalUrenInTijdvak(True, False, False)
                    If UUVari = 0 Then UUVari = TmpUurLoon
                    UrenIndienst = UUVast
                End If

            End If

            Fase = 601
            Fase = 611

            If Bulken = True Then
                Fase = 611
                ' Fixed and variable hours within one hour of each other are treated as the same
                ' hours counted twice. For example, UUVast 160 and UUVari 159.5 qualify, but
                ' UUVast must exceed 1. Bulken drops the fixed hours without asking.
                If UUVast > 1 And UUVari >= UUVast - 1 And UUVari <= UUVast + 1 Then
                    UUVast = 0
                End If

            Else
                If UUVast > 1 And UUVari >= UUVast - 1 And UUVari <= UUVast + 1 Then
                    ' The question is asked only while OntdubbelVraag is False; afterwards the
                    ' answer kept in OntdubbelVast is applied again. With 160 and 159.5, Yes keeps
                    ' 159.5 hours and No gives 319.5.
                    If OntdubbelVraag = False Then
                        MessBody = "LogiSal constateert dat het aantal uren van het tijdvakloon bijna gelijk is aan het aantal uren bij het uurloon."
                        MessBody = MessBody & vbCr
                        MessBody = MessBody & "Wilt u dat alleen de uren van het uurloon geteld worden = " & UUVari & " ?. Kies Ja."
                        MessBody = MessBody & vbCr
                        MessBody = MessBody & "Wilt u dat de uren opgeteld worden = " & UUVari + UUVast & " ? Kies Nee."

                        MessKop = "Gewerkte normale uren"
                        Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If Antw = DialogResult.Yes Then
                            UUVast = 0
                            OntdubbelVast = True
                        Else
                            OntdubbelVast = False
                        End If
                    Else
                        If OntdubbelVast Then UUVast = 0
                    End If
                    OntdubbelVraag = True
                End If
            End If

            Fase = 623
            ' Imported hours override UUVast. Rows 1 to UIlaatste are scanned for this employee
            ' (column 2) and WgNr (column 1), and the last matching row with a nonzero column 8
            ' wins. Nothing happens when UIlaatste is 0.
            If UrenImport = True Then
                uam = 0
                Do While uam < UIlaatste And UIlaatste <> 0
                    uam = uam + 1
                    If Val(UI(uam, 2)) = Val(EmpNr) Then
                        If Val(WgNr) = Val(UI(uam, 1)) Then
                            If Val(UI(uam, 8)) <> 0 Then

                                UUVast = Val(UI(uam, 8))

                            End If
                        End If
                    End If
                Loop
            End If

            'Onderstaande is toegevoegd als een relictu leeg ondrzocht wordt. In sqlRolling staat een 4xxx dan wordt in de SL uren geplaatst, de JalleTo-routine moet dat voor het relict-programma niet doen.
            Fase = 630
            ' UrenVanGuren hours are used only when all three totals are still zero, and then they
            ' count as variable hours.
            If UUVari + UUVast + UUOver = 0 Then
                If Val(UrenVanGuren) > 0 Then
                    UUVari = Val(UrenVanGuren)
                End If
            End If
            Fase = 640
            ' Last fallback, for Bulken only. Emp(86) must be exactly 28 characters and is read as
            ' seven 4-character fields, each divided by 100, so "0800" gives 8.00. The range
            ' starts at PerBeginDd, or Emp(14) when Dmid is True and it is a date. It ends at
            ' PerDatum, or Emp(19) under the same rule with Dmud.
            If UUVari + UUVast + UUOver = 0 Then
                If Bulken = True Then
                    If Len(Emp(86)) = 28 And Val(Emp(86)) <> 0 And IsDatum(PerBeginDd) Then
                        Fase = 112
                        DT1 = ConvDatum(PerBeginDd)
                        If Dmid = True And IsDatum(Emp(14)) Then
                            DT1 = ConvDatum(Emp(14))
                        End If
                        DT2 = ConvDatum(PerDatum)
                        If Dmud = True And IsDatum(Emp(19)) Then
                            DT2 = ConvDatum(Emp(19))
                        End If

                        UrenIndienst = BepaalRoosterUren(DT1, DT2, Val(Left(Emp(86), 4)) / 100, Val(Mid(Emp(86), 5, 4)) / 100, Val(Mid(Emp(86), 9, 4)) / 100, Val(Mid(Emp(86), 13, 4)) / 100, Val(Mid(Emp(86), 17, 4)) / 100, Val(Mid(Emp(86), 21, 4)) / 100, Val(Mid(Emp(86), 25, 4)) / 100)
                        UUVast = UrenIndienst

                    End If
                End If
            End If

            Fase = 675
            ' SL(5,4) gets the grand total rounded to two decimals, and SL(15,2) gets the normal
            ' hours (fixed plus variable). SL(15,4), SL(18,3) and SL(10,5) get the separate parts,
            ' the same cells the TWK branch copies from BW.
            SL(5, 4) = DoubleToString(AfrondXDec(UUVari + UUVast + UUOver, 2))
            SL(15, 2) = DoubleToString(UUVari + UUVast)
            SL(15, 4) = DoubleToString(UUOver)
            SL(18, 3) = DoubleToString(UUVast)
            SL(10, 5) = DoubleToString(UUVari)

        Catch ex As Exception
            ' Any exception is reported through ErPres with this module name and the last Fase
            ' value, and the result cells may then be left unchanged.
            ErModule = "JalleToN - ModBereek - BepaalUrenAdhvSL"
            ErPres()
        End Try

    End Sub


End Module
