' Builds payroll ledger records of type objgrondslagen from one entry of the SL table, chosen by
' index teller, with one method per code range. The four range methods subtract their base from
' the code in SL column 1 and use the remainder to pick a description from WG. They then copy the
' amount in column 3 into up to nine grondSlag fields, as directed by a nine-character flag string
' in column 5; the 700 and 800 ranges also store that amount as kostPrijs. The 950 method looks
' the entry up in ResStam instead and, for type E, takes its flags from LK through the code in
' ResStam column 14, while GetKostprijsSubsidies sums fixed cells of SL row 12. Every method fills
' the passed record in place and reads EmpNr, EmpNaam and the tables as they stand, so these must
' be loaded for the current employee before the call. On an exception each method records its own
' name in ErModule and calls ErPres instead of rethrowing.
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Partial Public Class frm_03KeuzePeriode
    Inherits Form
#Region "GrondSlagen"

    ''' <summary>
    ''' Fills the record for an entry whose code in SL column 1 lies from 200 upward, labelled as
    ''' the employee's share of regular wage. Fields whose flag is neither 1 nor 5 are not touched,
    ''' so they keep whatever the caller's record already held.
    ''' </summary>
    Private Sub GetGrondSlagen200to300(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            ' Resets the error-context globals so values left from an earlier call are not carried
            ' into this one; Fase stays 0 for the whole method.
            Fase = 0
            ErBnaam = ""
            '
            loonStaatGrondSlagen.Emp = EmpNr
            ' Commas are removed first and then the first five characters are dropped, e.g.
            ' "00012,Jansen" becomes "00012Jansen" and then "Jansen". A name shorter than five
            ' characters after removal makes Substring throw, which lands in the Catch with only
            ' Emp set.
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            Dim WnSlTel As Integer = ConvertToInt32(SL(teller, 1)) - 200
            ' Each offset step moves 30 positions in WG starting at 20, so offset 3 reads WG(110);
            ' a code below 200, such as 199, gives index -10 and throws before omschrijving is
            ' set.
            Dim omsch As String = WG(20 + WnSlTel * 30).Trim
            loonStaatGrondSlagen.omschrijving = omsch & " (wn-deel gewoon loon)"
            '
            Dim bedrag As Double = ConvertToDouble(SL(teller, 3))
            ' Each of the nine characters of column 5 controls one grondSlag field in order: 1
            ' copies the full amount, 5 copies half, and anything else leaves the field as it was.
            ' For example, amount 100 with flags 150000000 sets grondSlag1 to 100 and grondSlag2
            ' to 50. The string needs at least nine characters, or the first too-short Substring
            ' throws after the earlier fields were already written.
            If SL(teller, 5).Substring(0, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag
            ElseIf SL(teller, 5).Substring(0, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(1, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag
            ElseIf SL(teller, 5).Substring(1, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(2, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag
            ElseIf SL(teller, 5).Substring(2, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(3, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag
            ElseIf SL(teller, 5).Substring(3, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(4, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag
            ElseIf SL(teller, 5).Substring(4, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(5, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag
            ElseIf SL(teller, 5).Substring(5, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(6, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag
            ElseIf SL(teller, 5).Substring(6, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(7, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag
            ElseIf SL(teller, 5).Substring(7, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(8, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag
            ElseIf SL(teller, 5).Substring(8, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag * 0.5
            End If
        Catch ex As Exception
            ' Because the record is passed ByRef, assignments made before the failure remain
            ' visible to the caller after ErPres returns.
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen200to300"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same mapping as the 200 range, for codes from 300 upward with base 300 and labelled as the
    ''' employee's share of special wage; the nine flags in column 5 follow the same 1-or-5 rule.
    ''' </summary>
    Private Sub GetGrondSlagen300to400(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            '
            loonStaatGrondSlagen.Emp = EmpNr
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            Dim WnSlTel As Integer = ConvertToInt32(SL(teller, 1)) - 300
            Dim omsch As String = WG(20 + WnSlTel * 30).Trim
            loonStaatGrondSlagen.omschrijving = omsch & " (wn-deel byz loon)"
            '
            Dim bedrag As Double = ConvertToDouble(SL(teller, 3))
            If SL(teller, 5).Substring(0, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag
            ElseIf SL(teller, 5).Substring(0, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(1, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag
            ElseIf SL(teller, 5).Substring(1, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(2, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag
            ElseIf SL(teller, 5).Substring(2, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(3, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag
            ElseIf SL(teller, 5).Substring(3, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(4, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag
            ElseIf SL(teller, 5).Substring(4, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(5, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag
            ElseIf SL(teller, 5).Substring(5, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(6, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag
            ElseIf SL(teller, 5).Substring(6, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(7, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag
            ElseIf SL(teller, 5).Substring(7, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(8, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag
            ElseIf SL(teller, 5).Substring(8, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag * 0.5
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen300to400"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Works like the 200 and 300 methods with base 700 and an employer's-share label, but also
    ''' records the amount as kostPrijs before applying the flags.
    ''' </summary>
    Private Sub GetGrondSlagen700to800(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            '
            loonStaatGrondSlagen.Emp = EmpNr
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            Dim WnSlTel As Integer = ConvertToInt32(SL(teller, 1)) - 700
            Dim omsch As String = WG(20 + WnSlTel * 30).Trim
            loonStaatGrondSlagen.omschrijving = omsch & " (wg-deel gewoon loon)"
            '
            Dim bedrag As Double = ConvertToDouble(SL(teller, 3))
            ' kostPrijs always gets the full amount whatever the flags say, so a 5 flag halves
            ' only the matching grondSlag field.
            loonStaatGrondSlagen.kostPrijs = bedrag
            If SL(teller, 5).Substring(0, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag
            ElseIf SL(teller, 5).Substring(0, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(1, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag
            ElseIf SL(teller, 5).Substring(1, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(2, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag
            ElseIf SL(teller, 5).Substring(2, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(3, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag
            ElseIf SL(teller, 5).Substring(3, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(4, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag
            ElseIf SL(teller, 5).Substring(4, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(5, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag
            ElseIf SL(teller, 5).Substring(5, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(6, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag
            ElseIf SL(teller, 5).Substring(6, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(7, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag
            ElseIf SL(teller, 5).Substring(7, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(8, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag
            ElseIf SL(teller, 5).Substring(8, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag * 0.5
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen700to800"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Employer's share of special wage: base 800, otherwise the same as the 700 method, including
    ''' the kostPrijs assignment.
    ''' </summary>
    Private Sub GetGrondSlagen800to900(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            '
            loonStaatGrondSlagen.Emp = EmpNr
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            Dim WnSlTel As Integer = ConvertToInt32(SL(teller, 1)) - 800
            Dim omsch As String = WG(20 + WnSlTel * 30).Trim
            loonStaatGrondSlagen.omschrijving = omsch & " (wg-deel byz loon)"
            '
            Dim bedrag As Double = ConvertToDouble(SL(teller, 3))
            loonStaatGrondSlagen.kostPrijs = bedrag
            If SL(teller, 5).Substring(0, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag
            ElseIf SL(teller, 5).Substring(0, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag1 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(1, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag
            ElseIf SL(teller, 5).Substring(1, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag2 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(2, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag
            ElseIf SL(teller, 5).Substring(2, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag3 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(3, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag
            ElseIf SL(teller, 5).Substring(3, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag4 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(4, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag
            ElseIf SL(teller, 5).Substring(4, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag5 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(5, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag
            ElseIf SL(teller, 5).Substring(5, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag6 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(6, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag
            ElseIf SL(teller, 5).Substring(6, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag7 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(7, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag
            ElseIf SL(teller, 5).Substring(7, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag8 = bedrag * 0.5
            End If
            '
            If SL(teller, 5).Substring(8, 1) = "1" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag
            ElseIf SL(teller, 5).Substring(8, 1) = "5" Then
                loonStaatGrondSlagen.grondSlag9 = bedrag * 0.5
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen800to900"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Handles codes from 950, whose offset indexes ResStam rather than WG; entries with a value of
    ''' 16 or more in ResStam column 9 get only Emp and Naam. Unlike the other ranges, the grondSlag
    ''' fields here receive only the full amount, never half.
    ''' </summary>
    Private Sub GetGrondSlagen950to960(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            '
            '#######################################################
            ' N.B: aangepast 28/04/2006 : periodeloon ook grondslag
            '#######################################################
            '
            '--------------------------------------------------------------------------------
            Fase = 1
            ' The Fase values set from here on record the last step reached, so after an exception
            ' Fase shows which statement failed, e.g. 10 means the LK lookup.
            loonStaatGrondSlagen.Emp = EmpNr
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            Fase = 3
            ' Code 953 gives ResStam row 3; the amount is taken from column 3 just as in the other
            ' ranges.
            Dim resteller As Integer = ConvertToInt32(SL(teller, 1)) - 950
            Dim bedrag As Double = ConvertToDouble(SL(teller, 3))
            ' ErBnaam holds the row and amount while the ResStam lookups run, and is replaced with
            ' description, code and amount once the E branch is reached.
            ErBnaam = resteller.ToString & " - " & bedrag.ToString
            '----------------------------------------------------------------------------
            Fase = 5
            ' Column 9 decides whether the entry is used at all: any value below 16 continues,
            ' while 16 and above skip every remaining field.
            If ConvertToInt32(ResStam(resteller, 9)) < 16 Then
                Fase = 6
                loonStaatGrondSlagen.omschrijving = ResStam(resteller, 2)
                Fase = 7
                ' Column 13 selects the kind: W stores the amount as kostPrijs only, E spreads it
                ' over the grondSlag fields, and any other value leaves the record with just the
                ' description.
                If ResStam(resteller, 13) = "W" Then
                    Fase = 8
                    loonStaatGrondSlagen.kostPrijs = bedrag
                ElseIf ResStam(resteller, 13) = "E" Then
                    ' ==========================================================================
                    ' bepaal grondslagcategorie obv looncode ipv loonsoortcategore
                    ' ==========================================================================
                    Fase = 9
                    ' The code in column 14 is shifted down by 100 to index LK, e.g. LLC 105 reads
                    ' LK(4, 5); a code below 100 gives a negative index and throws while Fase is
                    ' 10.
                    Dim LLC As Integer = ConvertToInt32(ResStam(resteller, 14))
                    ErBnaam = ResStam(resteller, 2) & " - " & LLC.ToString & " - " & bedrag.ToString
                    Fase = 10  'zie text file "LoonCodes" -> -> velden in file bepalen welke
                    ' Each of the nine characters of LK(4, LLC - 100) is tested for J. A J copies
                    ' the full amount into the matching grondSlag field and any other character
                    ' leaves it unchanged, e.g. JJNNNNNNN sets grondSlag1 and grondSlag2 to the
                    ' amount. Fewer than nine characters make a Substring throw partway through,
                    ' with the earlier fields already written.
                    If LK(4, LLC - 100).Substring(0, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag1 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(1, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag2 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(2, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag3 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(3, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag4 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(4, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag5 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(5, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag6 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(6, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag7 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(7, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag8 = bedrag
                    End If
                    If LK(4, LLC - 100).Substring(8, 1) = "J" Then
                        loonStaatGrondSlagen.grondSlag9 = bedrag
                    End If
                End If
            End If
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetGrondSlagen950to960"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Public, unlike the range methods; it builds one record labelled LKV from row 12 of SL,
    ''' columns 6 through 9.
    ''' </summary>
    Public Sub GetKostprijsSubsidies(ByRef loonStaatGrondSlagen As objgrondslagen, ByVal teller As Integer)
        Try
            Fase = 0
            ErBnaam = ""
            '
            loonStaatGrondSlagen.Emp = EmpNr
            loonStaatGrondSlagen.Naam = EmpNaam.Replace(",", "").Substring(5)
            '
            loonStaatGrondSlagen.omschrijving = "LKV"
            ' Val reads the leading number of each cell, using a period as the decimal separator,
            ' and yields 0 for empty or non-numeric text, so blank cells count as zero; e.g. "10",
            ' "", "5.5" and "x" sum to 15.5.
            Dim LKV As Double = Val(SL(12, 6)) + Val(SL(12, 7)) + Val(SL(12, 8)) + Val(SL(12, 9))
            loonStaatGrondSlagen.kostPrijs = LKV * -1
            loonStaatGrondSlagen.kostPrijs = LKV
        Catch ex As Exception
            ErModule = "LoonStaat - frm_03KeuzePeriode - GetKostprijsSubsidies"
            ErPres()
        End Try
    End Sub
#End Region
End Class
