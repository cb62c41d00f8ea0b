' Totals amounts from the SL row table, rows 20 through SlLaatste, into summary cells of the same
' table. The code in column 1 of each row picks a band (100s, 200s, 300s, 400s). For the 100s the
' LK flag string, and for the 200s and 300s the WG one, decides by single characters whether the
' column 3 amount counts and with which sign. Results are rounded to two decimals and written back
' as text, while Fase and ErBnaam record progress for the error handler.
Imports SelnoDor.GeneralFunctions

Partial Module ModBereek

    Public Sub Diversen()

        Try

            Fase = 0
            ErBnaam = ""
            Dim dblTot As Double = 0
            ' Val turns a non-numeric code into 0, so such rows fall outside the 100 to 199 band.
            ' The LK entry is the code minus 100, so code 137 reads LK(4, 37).
            For X As Integer = 20 To SlLaatste
                If Val(SL(X, 1)) >= 100 And Val(SL(X, 1)) < 200 Then
                    ' A row counts only with J at position 22 and N at positions 24 and 18. Its
                    ' amount is added with the sign flipped, so 12.50 contributes -12.50.
                    If Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 22, 1) = "J" And Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 24, 1) = "N" And Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 18, 1) = "N" Then
                        dblTot = dblTot + Val(SL(X, 3)) * -1
                    End If
                End If
            Next
            dblTot = AfrondXDec(dblTot, 2)
            SL(5, 3) = DoubleToString(dblTot)

            dblTot = 0
            For X As Integer = 20 To SlLaatste
                If Val(SL(X, 1)) >= 100 And Val(SL(X, 1)) < 200 Then
                    ' Only rows with B at position 28 count. Position 25 sets the sign: J
                    ' subtracts the amount, anything else adds it.
                    If Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 28, 1) = "B" Then
                        If Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 25, 1) = "J" Then
                            dblTot = dblTot + Val(SL(X, 3)) * -1
                        Else
                            dblTot = dblTot + Val(SL(X, 3))
                        End If
                    End If
                End If
            Next
            dblTot = AfrondXDec(dblTot, 2)
            SL(17, 1) = DoubleToString(dblTot)

        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - Diversen"
            ErPres()
        End Try
    End Sub

    Public Sub BerekenenNettoLoon()

        '--------------------------------------
        '--------------NETTOLOON---------------
        '--------------------------------------
        '---------------NIT, LK RSV ET & VERGEELDN-------------
        Try
            Fase = 0
            ErBnaam = ""
            Dim dblTot As Double = 0
            Fase = 2
            For X As Integer = 20 To SlLaatste
                If ConvertToInt32(SL(X, 1)) < 200 Then
                    ' Fase is set before the cell reads below, so an index error on this row
                    ' reaches the handler as phase 116.
                    Fase = 116
                    ErBnaam = "SL " & SL(X, 1)
                    Oude = SL(X, 2)
                    Oude = SL(X, 3)
                    Oude = SL(X, 4)
                    Oude = SL(X, 5)
                    Fase = 111
                    ' A row is added unchanged only when position 24 is N and position 10 is 1.
                    If Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 24, 1) = "N" AndAlso Mid(LK(4, ConvertToInt32(SL(X, 1)) - 100), 10, 1) = "1" Then
                        dblTot = dblTot + Val(SL(X, 3))
                    End If
                End If
            Next
            Fase = 4
            'loon
            For X As Integer = 20 To SlLaatste
                If ConvertToInt32(SL(X, 1)) >= 200 And ConvertToInt32(SL(X, 1)) < 300 Then
                    ' WG holds 30 entries per code, starting at 39, so code 203 reads WG(129).
                    If Mid(WG((ConvertToInt32(SL(X, 1)) - 200) * 30 + 39), 10, 1) = "1" Then
                        dblTot = dblTot + Val(SL(X, 3))
                    End If
                End If
            Next
            'ploegtoeslag
            For X As Integer = 20 To SlLaatste
                If ConvertToInt32(SL(X, 1)) >= 300 And ConvertToInt32(SL(X, 1)) < 400 Then
                    If Mid(WG((ConvertToInt32(SL(X, 1)) - 300) * 30 + 39), 10, 1) = "1" Then
                        dblTot = dblTot + Val(SL(X, 3))
                    End If
                End If
            Next

            'lk vrijval
            For X As Integer = 20 To SlLaatste
                ' Codes 400 to 499 are added with no flag check.
                If ConvertToInt32(SL(X, 1)) >= 400 And ConvertToInt32(SL(X, 1)) < 500 Then
                    dblTot = dblTot + Val(SL(X, 3))
                End If
            Next

            Fase = 6
            dblTot = AfrondXDec(dblTot, 2)
            SL(3, 5) = DoubleToString(dblTot)

            ' Starts from the rounded total and takes off the 180 to 199 amounts. A total of
            ' 1000.00 with a code 185 row of 40.00 gives 960.00 in SL(3,8).
            Dim dblWer As Double = dblTot

            For X As Integer = 20 To SlLaatste
                If ConvertToInt32(SL(X, 1)) >= 180 And ConvertToInt32(SL(X, 1)) < 200 Then
                    dblWer = dblWer - Val(SL(X, 3))
                End If
            Next
            dblWer = AfrondXDec(dblWer, 2)
            SL(3, 8) = DoubleToString(dblWer)


        Catch ex As Exception
            ErModule = "JalleToN - ModBereek - BerekenenNettoloon"
            ' Error number 9 is subscript out of range. Fase stays 2 only until the first row
            ' below 200 is reached, so the second message covers failures before that.
            If Err.Number = 9 And Fase = 116 Then
                MessageBox.Show("Fout bij reserveringen. Controleer reserveringen en hun journaalposten. Bereken wordt afgebroken.")
                DoeEindePelsalix()
            ElseIf Fase = 2 Then
                MessageBox.Show("Fout bij reserveringen. Vermoedelijk ingesteld op Voor Rekening van werknemer en vergeten een loonkode voor de inhouding te selecteren. Bereken wordt afgebroken.")
                DoeEindePelsalix()
            Else
                ErPres()
            End If
        End Try
    End Sub


End Module
