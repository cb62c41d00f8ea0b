' Provides three numeric helpers: a percentage taken from the SL rows and LK table, rounding to a
' chosen number of decimals, and division rounded up to hundredths. Each catches any exception,
' records the function name in ErModule and calls ErPres.
Imports SelnoDor.GeneralFunctions
Imports LessClass

Partial Module ModBereek

    ''' <summary>
    ''' Returns 1 unless a matching row is found; later matches overwrite earlier ones, so the last
    ''' qualifying row wins.
    ''' </summary>
    Function ZiektePercentage() As Double
        Try
            Dim i As Integer
            Dim j As Integer
            ZiektePercentage = 1
            Dim z1pc As Double = 0

            For i = 20 To SelnoDor.GeneralFunctions.SlLaatste
                ' Only SL values from 100 to 199 qualify, and the value minus 100 picks the LK
                ' column, so 105 reads column 5. Character 15 or 16 of LK(4) must be "J", and
                ' LK(7) must be positive and not 1.
                If (Val(SelnoDor.GeneralFunctions.SL(i, 1)) >= 100 And Val(SelnoDor.GeneralFunctions.SL(i, 1)) < 200) _
                AndAlso ((LK(4, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100).Substring(14, 1) = "J") _
                     Or (LK(4, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100).Substring(15, 1) = "J")) _
                AndAlso (Val(LK(7, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100)) > 0 _
                     And Val(LK(7, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100)) <> 1) Then
                    ' The name match is case-insensitive because LK(2) is upper-cased before the
                    ' search.
                    j = InStr(LK(2, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100).ToUpper, "ZIEK")
                    If j > 0 Then
                        ' A row whose LK(4) has "3" as its 30th character is skipped even when the
                        ' name matches.
                        If Mid(LK(4, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100), 30, 1) <> "3" _
                        AndAlso Val(LK(7, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100)) <> 1 Then
                            ZiektePercentage = Val(LK(7, ConvertToInt32(SelnoDor.GeneralFunctions.SL(i, 1)) - 100))
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - Functie ZiektePercentage"
            ErPres()
        End Try
    End Function

    Function rzAfrondXDec(afTRget As Double, Decs As Integer) As Double
        rzAfrondXDec = afTRget
        Try
            ErBnaam = afTRget.ToString
            ' Midpoints go away from zero, so 2.5 with 0 decimals gives 3 and -2.5 gives -3.
            rzAfrondXDec = Math.Round(afTRget, Decs, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - Functie rzAfrondXDec"
            ErPres()
        End Try
    End Function

    Function DelingMetAfrondenOmhoog(Teller As Double, Noemer As Double) As Double
        Try
            ErBnaam = ""
            ' Fase records how far the calculation got.
            Fase = 4
            Dim dp As Integer
            Dim AfrondenNodig As Boolean = False
            Dim TellingAlsString As String

            Dim Resultaat As Double = Teller / Noemer
            Fase = 6
            ' Val reads only "." as a decimal separator, so any comma is swapped for a point.
            TellingAlsString = (Resultaat.ToString).Replace(",", ".")
            Fase = 8

            dp = TellingAlsString.IndexOf(".")
            Fase = 10

            If dp > 0 Then
                Fase = 12

                Dim afw As Integer = TellingAlsString.Substring(dp + 1).Length
                Fase = 14

                If afw > 2 Then AfrondenNodig = True
            End If

            Fase = 20
            If AfrondenNodig Then
                Fase = 22
                ' Rounds up toward positive infinity: 10/3 gives Ceiling(333.33) = 334, so 3.34,
                ' while -10/3 gives -3.33. A quotient with two or fewer decimals, such as 0.25, is
                ' returned unchanged.
                Resultaat = ((Math.Ceiling((Teller * 100) / Noemer)) / 100)
            Else
                Fase = 24
                Resultaat = Val(TellingAlsString)
            End If
            Fase = 99
            Return Resultaat
        Catch ex As Exception
            SelnoDor.GeneralFunctions.ErModule = "JalleToN - ModBereek - Functie DelingMetAfrondenOmhoog"
            ErPres()
        End Try
    End Function

End Module
