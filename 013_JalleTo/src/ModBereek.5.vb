' Computes twenty pay bases from the component rows in the shared SL table and runs the deduction
' routines on them. A5RaamInhoudingen does one pass of A60BerekenenGrondslagen, then
' A61ReserveringenGeld unless DoeWetAanpakSchijnconstructies is set, then
' A62BerekenenInhoudingenDetail. Unless Schoon201(1) is "stop", it repeats that pass six more
' times, trimming SL back to its entry row count each time. A60BerekenenGrondslagen reads each SL
' row's code (column 1) and amount (column 3), picks a ten-flag mask from LK(4) or WG by code
' range, and adds the amount to bases d(1..10) or d(11..20). After day-count, holiday and
' per-employee adjustments it rounds the bases and writes them to SL rows 6 to 9.
Option Strict Off
Option Explicit On
Imports SelnoDor.GeneralFunctions
Partial Module ModBereek
    '   Declaratie van variabelen
    ''' <summary>
    ''' Element 1 holds "stop" or "201". Element 3 holds the amount that is added to every
    ''' first-group base when element 1 is "201".
    ''' </summary>

    '   Routine voor bereken, grondslagen en inhoudingen !!
    Public Sub A5RaamInhoudingen()
        Try
            ' Fase is set before each step, so its value when an exception reaches the Catch
            ' reflects the last step begun.
            Fase = 0
            ErBnaam = ""
            DezePerGeenByzLoon = False

            '   Tabel-variabelen voor cao's enz. staan in het SL-array, 
            '   het daadwerkelijke aantal kan afwijken van tabelgegevens hierna !!
            '   met pijl naar links vervangen door stop als je niet wil reserveren
            Fase = 2

            ' SlLaats keeps the SL row count on entry, so each repeat can drop the rows added
            ' beyond it and restart from the same count.
            Dim SlLaats As Integer
            SlLaats = SlLaatste
            A60BerekenenGrondslagen()

            If Not DoeWetAanpakSchijnconstructies Then
                A61ReserveringenGeld()
            End If
            A62BerekenenInhoudingenDetail()
            Fase = 4

            ' Any value other than "stop", not only "201", runs the six extra passes, giving seven
            ' passes in all.
            If Schoon201(1) = "stop" Then
            Else
                For i = 1 To 6
                    ' This runs before the clearing below, so the bases are recomputed while SL
                    ' still holds whatever rows above SlLaats the previous pass left.
                    A60BerekenenGrondslagen()

                    Fase = 6

                    ' With SlLaats = 40, rows 41 to 100 are blanked in columns 1 to 15 and column
                    ' 0 is left alone; at 100 or more nothing is cleared.
                    For j = 1 To 100 - SlLaats
                        For k = 1 To 15
                            SL(SlLaats + j, k) = ""
                        Next
                    Next
                    SlLaatste = SlLaats

                    Fase = 8
                    If Not DoeWetAanpakSchijnconstructies Then
                        A61ReserveringenGeld()
                    End If
                    A62BerekenenInhoudingenDetail()

                Next
            End If

            ' The seven totals are each followed by "*", so the packed string always ends in "*"
            ' and has seven fields before it.
            SL(17, 5) = DoubleToString(TmWe) & "*" & DoubleToString(TmWa) & "*" & DoubleToString(TmZvw) & "*" &
            DoubleToString(TmAof) & "*" & DoubleToString(TmAok) & "*" & DoubleToString(TmZvwV) & "*" &
            DoubleToString(TmUfo) & "*"

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A5RaamInhoudingen"
            ErPres()
        End Try
    End Sub

    '   Routine voor bereken, grondslagen en inhoudingen !!
    Public Sub A60BerekenenGrondslagen()

        Try
            '   Variabelen
            Dim d() As Double
            Dim a, bedrag As Double
            Dim bereken As String

            ErBnaam = ""
            Fase = 0
            ' Indexes 1 to 10 form the first group of bases and 11 to 20 the second; d(0) is never
            ' written.
            ReDim d(20)
            bereken = ""
            a = 0

            Dim lktmp(8, 100) As String
            Dim i, j As Integer

            ' LK is copied so the cao check below can switch LK(4) flags off just for the first
            ' accumulation loop; the copy is put back right after that loop.
            For i = 0 To 8
                For j = 0 To 100
                    lktmp(i, j) = LK(i, j)
                Next
            Next

            Fase = 61
            'check cao
            For i = 1 To 9
                ' A cao counts only when its ResStam entry and the first character of the
                ' employee's Emp(110 + i) are both "J", and only codes 100 to 199 map to an LK
                ' column.
                If ResStam(i, 1) = "J" AndAlso Emp(110 + i).Substring(0, 1) = "J" Then
                    Dim ilk As Integer = ConvertToInt32(ResStam(i, 15))
                    If ilk > 99 And ilk < 200 Then
                        ErBnaam = ilk.ToString()
                        ' When the flag at index 30 is "1" and character 3 of Emp(110 + i) is "J",
                        ' the flag is switched off; if that is the string's last character, the
                        ' Right test below then sends the component to d(qq) instead of d(qq +
                        ' 10).
                        If LK(4, ilk - 100).Substring(30, 1) = "1" Then
                            If Emp(110 + i).Substring(2, 1) = "J" Then
                                LK(4, ilk - 100) = VervangDeelString(LK(4, ilk - 100), 31, "0")
                            End If
                        End If

                    End If
                End If

            Next

            ' === COMPUTE

            Fase = 62

            ' For codes 100 to 199 the mask is LK(4, code - 100); a final "1" routes the amount to
            ' the second group. With mask "1010000000" and amount 500, d(1) and d(3) each gain
            ' 500.
            For qq = 1 To 10
                'grondslaggroepen aanvullen
                For i = 20 To 100

                    bereken = "0000000000"
                    If Val(SL(i, 1)) > 99 And Val(SL(i, 1)) < 200 Then
                        bereken = LK(4, (ConvertToInt32(SL(i, 1)) - 100))
                    End If

                    If Right(bereken, 1) = "1" Then
                        'actuele premie / inhouding
                        If Val(SL(i, 1)) = 120 Then
                            ' Only Fase changes here; the sums are unaffected.
                            Fase = 333

                        End If

                        If Mid(bereken, qq, 1) = "1" Then
                            d(qq + 10) = d(qq + 10) + Val(SL(i, 3))

                        End If
                    Else
                        If Mid(bereken, qq, 1) = "1" Then
                            d(qq) = d(qq) + Val(SL(i, 3))
                        End If
                    End If
                Next i
            Next qq
            ' Restores the LK copy, so every later LK(4) read, including the 40 percent test, sees
            ' the unmodified flags.
            For j = 0 To 8
                For k = 0 To 100
                    LK(j, k) = lktmp(j, k)
                Next
            Next

            Fase = 21

            Dim werknemerskortingOud As Integer = 0
            Dim werknemerskortingArbeidsverleden As Integer = 0
            ' Deduction i keeps its record in WG from index 30 * i + 38 on; for i = 3 the type is
            ' read from WG(133). If several deductions share a type, the highest i wins, and 0
            ' means none.
            For i = 1 To 20
                If Val(WG(i * 30 + 43)) = 2 Then
                    'het nieuwe type
                    werknemerskortingOud = i

                End If
                If Val(WG(i * 30 + 43)) = 1 Then
                    'het oude type
                    werknemerskortingArbeidsverleden = i

                End If

            Next

            Oude = DoubleToString(d(2))
            '   Netto inkomen
            Dim studentenkortingc, loonboven40proc As Double
            studentenkortingc = 0D
            loonboven40proc = 0D
            ' Unlike the other scans this stops at SlLaatste instead of row 100.
            For j = 20 To SlLaatste
                If ConvertToDouble(SL(j, 1)) >= 100.0 And ConvertToDouble(SL(j, 1)) < 200.0 Then

                    studentenkortingc = ConvertToDouble(LK(7, ConvertToInt32(SL(j, 1)) - 100))
                    If studentenkortingc <= 900.0 Then

                        If ConvertToInt32(LK(3, (ConvertToInt32(SL(j, 1)) - 100))) <> 15 Then

                            ' A component counts when its LK(7) value is at most 900, LK(3) is not
                            ' 15, and either flags 5 and 10 are set with character 28 not "E", or
                            ' character 28 is "F".
                            If LK(4, ConvertToInt32(SL(j, 1)) - 100).Substring(4, 1) = "1" And LK(4, ConvertToInt32(SL(j, 1)) - 100).Substring(9, 1) = "1" And Not LK(4, ConvertToInt32(SL(j, 1)) - 100).Substring(27, 1) = "E" And Not ConvertToDouble(LK(3, ConvertToInt32(SL(j, 1)) - 100)) = 15 Then

                                loonboven40proc = loonboven40proc + ConvertToDouble(SL(j, 3))
                            Else
                                If LK(4, ConvertToInt32(SL(j, 1)) - 100).Substring(27, 1) = "F" Then
                                    loonboven40proc = loonboven40proc + ConvertToDouble(SL(j, 3))
                                End If
                            End If

                        End If
                    Else
                        'nog iets voor arboverlof
                    End If


                End If

            Next
            Fase = 25

            For qq = 1 To 10
                'grondslaggroepen aanvullen
                For i = 20 To 100

                    bereken = "0000000000"
                    Fase = 251

                    ' Ranges 200 and 700 add to d(qq), ranges 300 and 800 to d(qq + 10); 200 and
                    ' 300 take their mask from WG(39 + n * 30), 700 and 800 from WG(38 + n * 30),
                    ' where n is the code minus the range start.
                    If Val(SL(i, 1)) >= 200 And Val(SL(i, 1)) < 300 Then
                        'inhoudingen WW-BOEGA
                        Fase = 253
                        ' Code 203 gives n = 3 and mask WG(129); code 703 would read WG(128).
                        bereken = WG(39 + ((ConvertToInt32(SL(i, 1)) - 200) * 30))


                        ' Only this range checks the mask length; in the other ranges a short mask
                        ' simply adds nothing for positions that Mid cannot reach, since Mid then
                        ' returns "".
                        If Len(bereken) <> 10 Then
                            MessageBox.Show("Geen grondslag ingevuld. Ga naar werkgever tab inhoudingen en controleer van elke inhouding of een grondslag is gekozen.", "Fataal")
                            DoeEindePelsalix()
                        End If
                        ' With Emp(75) = 1, the deduction matching werknemerskortingOud has its
                        ' flag 5 cleared, so it drops out of base 5, as in the other ranges.
                        If Val(Emp(75)) = 1 And Val(SL(i, 1)) - 200 = werknemerskortingOud And werknemerskortingOud <> 0 Then
                            Fase = 2532
                            bereken = VervangDeelString(bereken, 5, "0")

                        End If


                        Fase = 255
                        If Mid(bereken, qq, 1) = "1" Then
                            d(qq) = d(qq) + Val(SL(i, 3))
                        End If
                    Else
                        If Val(SL(i, 1)) >= 700 And Val(SL(i, 1)) < 800 Then
                            Fase = 257
                            'bijdragen werkgever
                            bereken = WG(38 + ((ConvertToInt32(SL(i, 1)) - 700) * 30))

                            ' The same flag-5 removal as above, here for the employer contribution
                            ' whose index matches werknemerskortingArbeidsverleden.
                            If Val(Emp(75)) = 1 And Val(SL(i, 1)) - 700 = werknemerskortingArbeidsverleden And werknemerskortingArbeidsverleden <> 0 Then

                                bereken = VervangDeelString(bereken, 5, "0")
                            End If

                            'Bij neg inhouding grondslag Exclusief reiskostenvergoeding
                            If Mid(bereken, qq, 1) = "1" Then
                                d(qq) = d(qq) + Val(SL(i, 3))
                            End If
                        Else
                            If Val(SL(i, 1)) >= 300 And Val(SL(i, 1)) < 400 Then
                                Fase = 259
                                'inhoudingen WW-BOEGA
                                bereken = WG(39 + ((ConvertToInt32(SL(i, 1)) - 300) * 30))

                                If Val(Emp(75)) = 1 And Val(SL(i, 1)) - 300 = werknemerskortingOud And werknemerskortingOud <> 0 Then
                                    bereken = VervangDeelString(bereken, 5, "0")
                                End If
                                'grondslag is altijd Incl reiskosten EN 
                                Fase = 261
                                If Mid(bereken, qq, 1) = "1" Then
                                    d(qq + 10) = d(qq + 10) + Val(SL(i, 3))

                                End If
                            Else
                                If Val(SL(i, 1)) >= 800 And Val(SL(i, 1)) < 900 Then
                                    Fase = 265
                                    'bijdragen werkgever

                                    bereken = WG(38 + ((ConvertToInt32(SL(i, 1)) - 800) * 30))

                                    If Val(Emp(75)) = 1 And Val(SL(i, 1)) - 800 = werknemerskortingArbeidsverleden And werknemerskortingArbeidsverleden <> 0 Then
                                        bereken = VervangDeelString(bereken, 5, "0")

                                    End If


                                    If Mid(bereken, qq, 1) = "1" Then
                                        d(qq + 10) = d(qq + 10) + Val(SL(i, 3))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next i
                If Schoon201(1) = "201" Then
                    '   Schoon 201: bij betalingen naar afwijking; eventueel terugvordering toevoegen
                    d(qq) = d(qq) + Val(Schoon201(3))
                End If

            Next qq

            'WerkgeverExtra
            Fase = 4
            ' The fixed mask sets flags 5 and 7, so a code 401 amount of 100 adds 100 to d(5) and
            ' d(7), and code 402 adds it to d(15) and d(17).
            For qq = 1 To 10
                'grondslaggroepen aanvullen
                bereken = "0000101000"
                For i = 20 To 100

                    If Val(SL(i, 1)) = 401 Then
                        'extra loon component Leden RVV
                        If Mid(bereken, qq, 1) = "1" Then
                            d(qq) = d(qq) + Val(SL(i, 3))
                        End If

                    Else
                        If Val(SL(i, 1)) = 402 Then
                            'extra loon component Leden VOOR
                            If Mid(bereken, qq, 1) = "1" Then
                                d(qq + 10) = d(qq + 10) + Val(SL(i, 3))
                            End If

                        End If
                    End If
                Next
            Next

            '   Over de periode hoeft geen inhouding plaats te vinden op OVERwerkONKosten
            '   Inkomstenhoek, geconcerteerde premie en vakantietoeslag / overige uitkeringen
            '   dient gewoon te worden ingehouden !!
            If loonDagen = 0 Then
                ' With no pay days, every first-group base is moved into its second-group partner
                ' and the first group is zeroed.
                For i = 1 To 10
                    d(i + 10) = d(i) + d(i + 10)
                    d(i) = 0
                Next
            End If

            '   Regel op directe kosten (d(3/4)
            Oude = SL(7, 2)

            Fase = 10
            '   Tegemoetkoming vakantieuren x 70% inhouding
            If Mid(SL(2, 7), 11, 1) = "1" Then
                Dim teveel, verteverelen As Double
                teveel = 0.0
                verteverelen = 0.0

                ' Base 5 and its partner are cut to 70 percent and the removed part goes to SL(19,
                ' 3): d(5) = 1000 and d(15) = 200 become 700 and 140, storing 360.
                bedrag = d(5) * 0.7
                bedrag = AfrondXDec(bedrag, 2)
                teveel = teveel + d(5) - bedrag
                d(5) = bedrag
                bedrag = d(15) * 0.7
                bedrag = AfrondXDec(bedrag, 2)
                verteverelen = verteverelen + d(15) - bedrag
                d(15) = bedrag

                bedrag = teveel + verteverelen
                bedrag = AfrondXDec(bedrag, 2)

                SL(19, 3) = DoubleToString(bedrag)
            End If

            '   Tegemoetkoming VakantieDagen
            Fase = 10
            If Mid(SL(2, 7), 14, 1) = "1" Then
                Dim teveel, verteverelen As Double
                teveel = 0.0
                verteverelen = 0.0

                ' Cuts to 80 percent; SL(19, 3) is overwritten, not added to. If both flags are
                ' set, this works on the already cut values: 700 and 140 become 560 and 112,
                ' storing 168.
                bedrag = d(5) * 0.8
                bedrag = AfrondXDec(bedrag, 2)
                teveel = teveel + d(5) - bedrag
                d(5) = bedrag
                bedrag = d(15) * 0.8
                bedrag = AfrondXDec(bedrag, 2)
                verteverelen = verteverelen + d(15) - bedrag
                d(15) = bedrag

                bedrag = teveel + verteverelen
                bedrag = AfrondXDec(bedrag, 2)

                SL(19, 3) = DoubleToString(bedrag)

            End If

            '   Ziek not.verzkond. buiten dienst
            If Left(Emp(40), 2) = "79" Then
                ' Only d(7) is zeroed here; if a merge below runs, d(17) is still added into it.
                d(7) = 0
            End If

            '   Finale divoen
            Fase = 12

            ' Characters 3 to 5 of SL(2, 1) are compared. In either branch the second group is
            ' folded into the first before the offset is taken from d(5) and d(7).
            If SL(2, 1).Substring(2, 3) = "220" Or SL(2, 1).Substring(2, 3) = "221" Or Val(Emp(72)) = 1 Or Val(Emp(76)) = 1 Then
                For i = 1 To 10
                    d(i) = d(i) + d(i + 10)
                    d(i + 10) = 0
                Next
                d(5) = d(5) - Val(Emp(73))
                d(7) = d(7) - Val(Emp(73))
                ' Only d(5) is floored at zero, so d(7) may stay negative: d(5) = 300 plus d(15) =
                ' 200 less an offset of 600 gives 0.
                If d(5) < 0 Then d(5) = 0
            ElseIf Val(Emp(78)) = 1 Or Val(Emp(79)) = 1 Then
                For i = 1 To 10
                    d(i) = d(i) + d(i + 10)
                    d(i + 10) = 0
                Next
                ' Same fold as the first branch, with the offset taken from Emp(88) instead of
                ' Emp(73).
                d(5) = d(5) - Val(Emp(88))
                d(7) = d(7) - Val(Emp(88))
                If d(5) < 0 Then d(5) = 0

            End If

            '   Bedragen afronden
            Fase = 14
            ' After rounding to two decimals, any base below 0.05 in absolute value becomes 0, so
            ' 0.04 and -0.049 turn into 0 while 0.05 stays.
            For i = 1 To 20
                d(i) = AfrondXDec(d(i), 2)
                If Math.Abs(d(i)) < 0.05 Then d(i) = 0
            Next

            Fase = 16
            ' ToString follows the current culture, so a decimal comma is turned into a dot; the
            ' value is not rounded.
            SL(19, 7) = loonboven40proc.ToString().Replace(",", ".")


            ' SL rows 6 and 7 take d(1) to d(10) and rows 8 and 9 take d(11) to d(20), five bases
            ' to a row.
            For i = 1 To 5
                SL(6, i) = DoubleToString(d(i))
                SL(8, i) = DoubleToString(d(i + 10))
            Next

            For i = 1 To 5
                SL(7, i) = DoubleToString(d(i + 5))
                SL(9, i) = DoubleToString(d(i + 15))
            Next

            Oude = SL(7, 2)

            Oude = SL(8, 5)


            Fase = 998
            Exit Sub
        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - A60BerekenGrondslagen"
            ErPres()
        End Try
    End Sub

End Module
