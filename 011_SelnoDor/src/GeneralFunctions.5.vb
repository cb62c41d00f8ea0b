' Builds one semicolon-separated export line from the shared Emp and WG arrays, sorts the shared
' WGdex and EmpDex index arrays, formats numbers and measures the gap between two date strings.
' VPMeldSchrijven appends fields in a fixed order, writes "@" for an empty field, quotes text
' fields and leaves numeric ones bare, and can append a second block tagged "_MD1.1" before
' handing the line and a file name to SchrijfVPMeld. The two sort routines sort their array from
' index 0 through its last index, either as stored or keyed on the text after each entry's leading
' code. The two FormatNumber overloads apply the "n" format with a chosen number of decimals and
' can drop group separators and trailing zeros. DateDifference reorders two day-month-year strings
' to the current short date pattern before parsing them, and every routine updates Fase and
' ErBnaam as it runs, then sets ErModule and calls ErPres on any exception.
Partial Public Class GeneralFunctions

#Region "Social Information"

#End Region

#Region "VP-Meld"

    ''' <summary>
    ''' Appends fields to uitSchr in the record's fixed order, so adding or dropping one append
    ''' shifts every later field. mSVMeenemen adds the second block, and vpReady sets that block's
    ''' first code. The method also writes back into Emp(2) and resets VPCodeAard, so calling it
    ''' changes shared state.
    ''' </summary>
    Public Shared Sub VPMeldSchrijven(mSVMeenemen As Boolean, vpReady As Boolean)
        Dim achterNaam, initialen, rsin, rtgv As String
        Dim voorVullingA As String = ""
        Dim voorVullingB As String = ""
        Dim aanhef As String
        Dim postReg, wnStr, telNr As String
        Dim i As Integer
        Dim extensie, uitSchr, gemke, impFName As String
        Dim avColAW As String
        Dim cntrk, huisKmr As String

        Dim wekUur As String
        Dim rd1 As String

        Dim regel, hlp As String

        Dim vulfstr As String
        Dim foutNr As Integer
        Dim vldnaam As String

        Try
            Fase = 0
            ErBnaam = ""

            'get path of import file
            Fase = 2
            impFName = WG(45)
            ' Adds a trailing backslash so the file name can be appended. An empty WG(45) makes
            ' Substring(-1, 1) throw, and the Catch below handles that.
            If impFName.Substring(impFName.Length - 1, 1) <> "\" Then
                impFName = impFName & "\"
            End If

            Fase = 3
            ' Looks for an existing file matching imp*.txt and uses the first one returned. When
            ' there is none, it uses IMP000001.txt in the same folder, which Windows'
            ' case-insensitive matching finds on the next call.
            Dim dirImp As String() = System.IO.Directory.GetFiles(impFName, "imp*.txt")
            If dirImp.Length <> 0 Then
                impFName = dirImp(0)
            Else
                impFName = impFName & "IMP000001.txt"
            End If

            'add record type/user/werkgeer
            Fase = 101
            ' Each field ends with ";", and text values are wrapped in doubled quotes, so """@"";"
            ' emits "@"; as a quoted empty marker.
            uitSchr = """_PS1.1"";"
            'nummer

            Fase = 102
            ' Dots are stripped and the value stays unquoted because this is a numeric field.
            uitSchr = uitSchr & Emp(9).Replace(".", "") & ";"
            'sofi
            Fase = 103
            uitSchr = uitSchr & """" & WG(12).Replace(".", "") & """;"
            'naam eigenaar
            Fase = 104
            achterNaam = Emp(1).Trim
            ' Truncated to 25 characters, with no "@" substitute, so an empty Emp(1) yields an
            ' empty quoted field.
            If achterNaam.Length > 25 Then achterNaam = achterNaam.Substring(0, 25)
            uitSchr = uitSchr & """" & achterNaam & """;"

            'initialen eigenaar
            Fase = 105
            ' Emp(2) is read as two parts: the first 10 characters and everything from position 10
            ' on. Shorter values go through AddCharToString before the Substring(10) read, and the
            ' result is stored back into Emp(2).
            If Emp(2).Length < 11 Then Emp(2) = AddCharToString(Emp(2), " ", Emp(2).Length + 10, StartPosition.ToEnd, 0)
            initialen = Emp(2).Substring(10, Emp(2).Length - 10)

            ' An empty tail becomes " ", which the next test turns into "@", as does any tail that
            ' starts with a space. At most 10 characters are kept.
            If initialen = "" Then initialen = " "
            If initialen.Substring(0, 1) = " " Then initialen = "@"
            If Len(initialen) > 10 Then initialen = Left(initialen, 10)


            uitSchr = uitSchr & """" & initialen & """;"


            'aanhef
            Fase = 106
            uitSchr = uitSchr & """@"";"
            'voletters eigenaar - initialen
            Fase = 107
            If Emp(2).Length < 11 Then Emp(2) = AddCharToString(Emp(2), " ", Emp(2).Length + 10, StartPosition.ToEnd, 0)
            ' Uses the first 10 characters, trimmed with dots removed, capped at 6. For example,
            ' "A.B.C.    xyz" gives "ABC".
            aanhef = Emp(2).Substring(0, 10).Trim.Replace(".", "")
            If aanhef.Length > 6 Then aanhef = aanhef.Substring(0, 6)
            uitSchr = uitSchr & """" & aanhef & """;"
            'geboorte datum eigenaar
            Fase = 108
            ' Emp(10) is read as two-digit day, two-digit month and four-digit year at positions
            ' 0, 3 and 6, and written as yyyymmdd. Fewer than 10 characters throws.
            uitSchr = uitSchr & Emp(10).Substring(6, 4) & Emp(10).Substring(3, 2) & Emp(10).Substring(0, 2) & ";"
            'geslacht eigenaar
            Fase = 109
            ' The second character of Emp(11) decides this code, and the next field reads the
            ' leading number of the same string. "2V" therefore gives 2 here and 2 below. An
            ' Emp(11) shorter than two characters throws.
            If Emp(11).Substring(1, 1).ToUpper = "V" Then
                uitSchr = uitSchr & "2;"
            Else
                uitSchr = uitSchr & "1;"
            End If
            'nationaliteit eigenaar
            Fase = 110
            ' Val reads leading digits only, so "2V" is 2 and "V2" is 0, which gives 1.
            If Val(Emp(11)) = 2 Then
                uitSchr = uitSchr & "2;"
            Else
                uitSchr = uitSchr & "1;"
            End If
            'nat. schild eigenaar
            Fase = 111
            uitSchr = uitSchr & "@;"
            'bsn eigenaar
            Fase = 112
            ' Empty becomes "@". A lowercase "p" at position 0 is dropped, so "p123" becomes
            ' "123", and the value is capped at 10 and left unquoted.
            rsin = Emp(16).Trim
            If rsin = "" Then rsin = "@"
            If rsin.IndexOf("p") = 0 Then rsin = Right(rsin, rsin.Length - 1).Trim
            If Len(rsin) > 10 Then rsin = Left(rsin, 10)
            uitSchr = uitSchr & rsin & ";"
            'acq eigenaar
            Fase = 113
            uitSchr = uitSchr & """@"";"
            'ag1 eigenaar
            Fase = 114
            uitSchr = uitSchr & """@"";"
            'straatnaam adres eigenaar
            Fase = 115
            ' Empty becomes "@", and longer values are cut to 24 characters.
            wnStr = Emp(3).Trim
            If wnStr = "" Then wnStr = "@"
            If wnStr.Length > 24 Then wnStr = wnStr.Substring(0, 24)
            uitSchr = uitSchr & """" & wnStr & """;"
            'huis nummer eigenaar
            Fase = 116
            hlp = Emp(4).Trim
            'huisnummer
            Fase = 1161
            ' Splits the house number into a leading digit run (voorVullingA) and the remainder
            ' (voorVullingB). For example, "12a" gives "12" and "a", and "bis" gives "" and "bis".
            For i = 0 To hlp.Length - 1
                If Asc(hlp.Substring(i, 1)) > 47 And Asc(hlp.Substring(i, 1)) < 59 Then
                    voorVullingA = voorVullingA & hlp.Substring(i, 1)
                Else
                    Exit For
                End If
            Next
            Fase = 1162
            If voorVullingA.Length < hlp.Length Then voorVullingB = hlp.Substring(voorVullingA.Length, hlp.Length - voorVullingA.Length)
            Fase = 1163
            ' The numeric part is capped at 5 and written unquoted, and "" or "0" becomes "@"
            ' through Val = 0. The suffix is capped at 4, quoted, and "@" when empty.
            If voorVullingA.Length > 5 Then voorVullingA = voorVullingA.Substring(0, 5)
            If Val(voorVullingA) = 0 Then voorVullingA = "@"
            If voorVullingB = "" Then voorVullingB = "@"
            If voorVullingB.Length > 4 Then voorVullingB = voorVullingB.Substring(0, 4)
            uitSchr = uitSchr & voorVullingA & ";" & """" & voorVullingB & """;"

            'postcode eigenaar
            Fase = 118
            ' Spaces and underscores are removed with no length cap, and an empty result stays
            ' empty rather than "@".
            postReg = Emp(5).Replace(" ", "").Trim
            postReg = postReg.Replace("_", "")
            uitSchr = uitSchr & """" & postReg & """;"
            'woonplaats eigenaar
            Fase = 119
            gemke = Emp(6).Trim
            If gemke.Length > 24 Then gemke = gemke.Substring(0, 24)
            uitSchr = uitSchr & """" & gemke & """;"
            'land eigenaar
            Fase = 120
            ' Empty values, and values starting with "NL" or "NE" in any case, become "@";
            ' anything else is capped at 40.
            cntrk = Emp(7).Trim
            If cntrk.Length = 0 Then
                cntrk = "@"
            ElseIf Left(cntrk, 2).ToUpper = "NL" Or Left(cntrk, 2).ToUpper = "NE" Then
                cntrk = "@"
            End If
            If cntrk.Length > 40 Then cntrk = cntrk.Substring(0, 40)
            uitSchr = uitSchr & """" & cntrk & """;"

            Fase = 121
            uitSchr = uitSchr & """@"";"

            Fase = 122
            ' Empty becomes "@", and longer values are cut to 15 characters.
            telNr = Emp(8).Trim
            If telNr.Length = 0 Then
                telNr = "@"
            ElseIf telNr.Length > 15 Then
                telNr = telNr.Substring(0, 15)
            End If
            uitSchr = uitSchr & """" & telNr & """;"

            ' From here Fase restarts at low numbers that the second block reuses, so a Fase of 24
            ' to 32 alone does not show which block was running.
            Fase = 23
            uitSchr = uitSchr & """@"";"
            'client soort eigenaar
            Fase = 24
            uitSchr = uitSchr & """@"";"
            'taal eigenaar
            Fase = 25
            uitSchr = uitSchr & "@;"
            'Elektronisch verkeer eigenaar
            Fase = 26
            uitSchr = uitSchr & """@"";"
            'identificatie eigenaar
            Fase = 27
            ' Empty becomes "@", and longer values are cut to 6 characters.
            extensie = Emp(31).Trim()
            If extensie.Length = 0 Then
                extensie = "@"
            ElseIf extensie.Length > 6 Then
                extensie = extensie.Substring(0, 6)
            End If

            uitSchr = uitSchr & """" & extensie & """;"


            'start datum eigenaar
            Fase = 28
            uitSchr = uitSchr & """@"";"
            'start datum fiscaal eigenaar
            Fase = 29
            ' The date is only reordered to yyyymmdd, quoted, when the trimmed text is exactly 10
            ' characters; otherwise a quoted "@" is written.
            If Emp(32).Trim.Length = 10 Then
                uitSchr = uitSchr & """" & Emp(32).Substring(6, 4) & Emp(32).Substring(3, 2) & Emp(32).Substring(0, 2) & """;"
            Else
                uitSchr = uitSchr & """@"";"
            End If
            'start datum arbeidsverh. eigenaar
            Fase = 30
            uitSchr = uitSchr & "@;"

            'eind datum eigenaar
            Fase = 31
            ' Same 10-character rule and yyyymmdd reordering as the start date above, applied to
            ' Emp(35).
            If Emp(35).Trim.Length = 10 Then
                uitSchr = uitSchr & """" & Emp(35).Substring(6, 4) & Emp(35).Substring(3, 2) & Emp(35).Substring(0, 2) & """;"
            Else
                uitSchr = uitSchr & """@"";"
            End If
            'eind datum service eigenaar
            Fase = 32
            ' The last field of the first block has no trailing ";". The second block starts with
            ' ";", so the separator appears only when that block is appended.
            uitSchr = uitSchr & "@"

            If mSVMeenemen Then
                'maand/sub verwerking
                'add record type/user/werkgeer
                Fase = 1
                uitSchr = uitSchr & ";""_MD1.1"";"
                'melding soort
                Fase = 2
                ' vpReady selects code 6, otherwise 4.
                If vpReady Then
                    Dim MeldSoort As String = "6"
                    uitSchr = uitSchr & MeldSoort & ";"
                Else
                    uitSchr = uitSchr & "4;"
                End If

                'referentie wnr
                uitSchr = uitSchr & "9;"

                '00) reden uitdienst
                Fase = 4
                ' Precedence: a nonzero VPCodeAard wins, then Emp(18) = 1 gives "3", then Emp(14)
                ' equal to Emp(19) gives "*", otherwise "1". For example, VPCodeAard 0 and Emp(18)
                ' "1" give "3".
                rd1 = "1"
                If Val(VPCodeAard) <> 0 Then
                    rd1 = VPCodeAard.ToString

                ElseIf Val(Emp(18)) = 1 Then
                    rd1 = "3"
                ElseIf Emp(14) = Emp(19) Then
                    rd1 = "*"
                End If
                ' Cleared after use, so a code set in VPCodeAard applies to one record only.
                VPCodeAard = 0
                uitSchr = uitSchr & rd1 & ";"
                'vorm overeenkomst
                Fase = 5
                uitSchr = uitSchr & "@;"
                'vorm eigen bijdrage
                uitSchr = uitSchr & """@"";"
                'redre1
                uitSchr = uitSchr & """@"";"
                'redre2 
                uitSchr = uitSchr & "@;"
                'redre 3
                uitSchr = uitSchr & """@"";"
                'climr
                uitSchr = uitSchr & """@"";"
                'clispr
                uitSchr = uitSchr & """@"";"
                'huiskmr
                Fase = 12
                huisKmr = Emp(13).Trim
                ' ".." counts as empty, as does a blank value.
                If huisKmr.Length = 0 Or huisKmr = ".." Then
                    huisKmr = "@"
                End If
                uitSchr = uitSchr & """" & huisKmr & """;"

                'dat oid - datum in dienst
                Fase = 13
                ' Written without any check, so Emp(14) must hold at least 10 characters in
                ' day-month-year positions.
                uitSchr = uitSchr & Emp(14).Substring(6, 4) & Emp(14).Substring(3, 2) & Emp(14).Substring(0, 2) & ";"
                'dtu - datum uit dienst
                Fase = 14
                ' IsDate follows the current culture. Only text it accepts is reordered to
                ' yyyymmdd; anything else becomes "@".
                If IsDate(Emp(19)) Then
                    uitSchr = uitSchr & Emp(19).Substring(6, 4) & Emp(19).Substring(3, 2) & Emp(19).Substring(0, 2) & ";"
                Else
                    uitSchr = uitSchr & "@;"
                End If
                'cao nr
                Fase = 15

                vldnaam = Emp(40).Trim
                ' A value whose leading number is 0 becomes "@". One character is zero-padded, so
                ' "7" becomes "07", and longer values are kept whole.
                If Val(vldnaam) = 0 Then
                    vldnaam = "@"
                ElseIf vldnaam.Length = 1 Then
                    vldnaam = "0" & vldnaam
                End If

                uitSchr = uitSchr & vldnaam & ";"
                'verzekeringsplichtig of niet pensioenverzekering
                Fase = 16
                ' invloedVerzekeringsPlicht 1, 2 or 3 marks exactly one of these three fields "1"
                ' and the others "8". Any other value gives "8" in all three.
                If sociaalInformatie.invloedVerzekeringsPlicht = 1 Then
                    uitSchr = uitSchr & "1;"
                Else
                    uitSchr = uitSchr & "8;"
                End If
                'verzekeringsplichtig of niet ww verzekering
                Fase = 17
                If sociaalInformatie.invloedVerzekeringsPlicht = 2 Then
                    uitSchr = uitSchr & "1;"
                Else
                    uitSchr = uitSchr & "8;"
                End If
                'verzekeringsplichtig of niet ziektekosten
                Fase = 18
                If sociaalInformatie.invloedVerzekeringsPlicht = 3 Then
                    uitSchr = uitSchr & "1;"
                Else
                    uitSchr = uitSchr & "8;"
                End If

                'arbeidsduur patroon
                Fase = 19
                uitSchr = uitSchr & "@;"
                Fase = 20
                ' Pattern 1 writes "1" and any other value writes "2". The same test decides below
                ' whether an hour count is computed.
                If sociaalInformatie.arbeidsPatroon = 1 Then
                    uitSchr = uitSchr & "1;"
                Else
                    uitSchr = uitSchr & "2;"
                End If

                'arbeidsduur uren per week
                Fase = 21
                Dim awdUur, AwdMin As Integer
                If sociaalInformatie.arbeidsPatroon = 1 Then
                    Fase = 211
                    ' Val reads only "." as a decimal point, so "9.5" gives 38 but "9,5" gives 36.
                    ' Convert.ToInt16 rounds half to even and throws above 32767.
                    awdUur = Convert.ToInt16(Val(Emp(92)) * 4)

                    ' A computed zero becomes 20; for other patterns the field is 0, and values
                    ' above 99 are written as "@".
                    If awdUur = 0 Then
                        awdUur = 20
                    End If
                Else
                    Fase = 213
                    awdUur = 0
                End If
                Fase = 214
                If awdUur > 99 Then
                    uitSchr = uitSchr & "@;"
                Else
                    uitSchr = uitSchr & awdUur & ";"
                End If

                'arbeidsduur uren per week
                Fase = 22
                ' The whole hours keep one or two characters, and one is zero-padded: "8" becomes "08".
                ' Any other length becomes "00". Whole "38" ends as "3800".
                wekUur = Fix(Val(Replace(Emp(93).Trim, ",", "."))).ToString
                If wekUur.Length = 1 Then wekUur = "0" & wekUur
                If wekUur.Length <> 2 Then wekUur = "00"
                Fase = 221
                ' The fractional hours become minutes. For example, "38,5" gives whole "38" and
                ' 0.5 × 60 = 30, so "3830", and "7.25" gives "0715". When the whole part was
                ' forced to "00", the full value is left over, its minutes exceed two digits, and
                ' "00" is used.
                Dim sng As Double = Val(Replace(Emp(93).Trim, ",", ".")) - Val(wekUur)
                If sng > 0 Then
                    Fase = 222
                    AwdMin = Convert.ToInt16(sng * 60)
                    vulfstr = AwdMin.ToString
                    Fase = 223
                    If vulfstr.Length = 1 Then vulfstr = "0" & vulfstr
                    If vulfstr.Length > 2 Then vulfstr = "00"
                Else
                    vulfstr = "00"
                End If

                wekUur = wekUur & vulfstr
                uitSchr = uitSchr & wekUur & ";"

                'fooi intern
                uitSchr = uitSchr & "@;"
                'referentie 1 afdeling
                Fase = 24
                rtgv = Emp(45).Trim
                ' Empty values, values starting with ".", and values whose leading number is 0
                ' become "@".
                If rtgv.Length = 0 Or rtgv.IndexOf(".") = 0 Or Val(rtgv) = 0 Then
                    rtgv = "@"
                Else
                    ' Left-padded with "0" towards 4 and then cut to the last four characters, so
                    ' "12345" keeps "2345".
                    rtgv = AddCharToString(rtgv, "0", 4, StartPosition.ToStart, 0)
                    If rtgv.Length > 4 Then rtgv = rtgv.Substring(rtgv.Length - 4)
                End If

                ' Checked again after the cut, because "10000" reduces to "0000".
                If Val(rtgv) = 0 Then rtgv = "@"
                uitSchr = uitSchr & rtgv & ";"
                'beroepsverkeerskracht
                Fase = 25

                foutNr = 0
                regel = ""
                wnStr = "2"
                Fase = 251
                ' Scans WG(52), WG(82) and so on up to WG(622). The appended "******" keeps
                ' Substring(0, 6) from failing on short entries, and the last matching slot wins.
                For i = 1 To 20
                    regel = WG(i * 30 + 22) & "******"
                    If regel.Substring(0, 6) = "WNSWAO" Then
                        foutNr = i
                    End If
                Next

                ' Only slots 1 to 12 count. Slot i is active when character i - 1 of Emp(94) or
                ' Emp(95) is "1", which gives "1", unless WG(i * 30 + 21) is "N", which gives "0";
                ' the default stays "2". For example, a match at i = 3 reads WG(111).
                If foutNr > 0 And foutNr < 13 Then
                    If Emp(94).Substring(foutNr - 1, 1) = "1" Or Emp(95).Substring(foutNr - 1, 1) = "1" Then
                        wnStr = "1"
                        If WG(foutNr * 30 + 21) = "N" Then wnStr = "0"
                    End If
                End If

                uitSchr = uitSchr & wnStr & ";"

                'indicator deeltijd
                Fase = 26

                ' Reset for the next field, whose value comes from the WNSWE scan and then the
                ' WNSWA scan.
                wnStr = "2"

                'ber.verktracht proc ind.EW
                Fase = 261

                foutNr = 0
                ' Same slot scan and activity test as above, matching the five-character prefix
                ' "WNSWE".
                For i = 1 To 20
                    regel = WG(i * 30 + 22) & "******"
                    If regel.Substring(0, 5) = "WNSWE" Then
                        foutNr = i
                    End If
                Next
                Fase = 262
                If foutNr > 0 And foutNr < 13 Then
                    If Emp(94).Substring(foutNr - 1, 1) = "1" Or Emp(95).Substring(foutNr - 1, 1) = "1" Then
                        wnStr = "1"
                        If WG(foutNr * 30 + 21) = "N" Then wnStr = "0"
                    End If
                End If

                'ber.verktracht Em.wisselend
                Fase = 263
                ' foutNr is reset before this scan, and WNSWAO slots are skipped. Either check
                ' can only raise wnStr from its default of "2".
                foutNr = 0
                For i = 1 To 20
                    regel = WG(i * 30 + 22) & "******"
                    ' The six-character check keeps this scan from matching the WNSWAO slot
                    ' handled earlier.
                    If regel.Substring(0, 5) = "WNSWA" And regel.Substring(0, 6) <> "WNSWAO" Then
                        foutNr = i
                    End If
                Next
                Fase = 264
                If foutNr > 0 And foutNr < 13 Then
                    If Emp(94).Substring(foutNr - 1, 1) = "1" Or Emp(95).Substring(foutNr - 1, 1) = "1" Then
                        wnStr = "1"
                        If WG(foutNr * 30 + 21) = "N" Then wnStr = "0"
                    End If
                End If

                uitSchr = uitSchr & wnStr & ";"

                'eigen bijdrage  bereind patroon elfde werk week
                Fase = 27

                ' Default "2", changed only by the WNSZFW slot test below, using the same rules as
                ' the earlier scans.
                avColAW = "2"

                'eigen bijdrage  bereind patroon elfde werk week
                Fase = 271
                foutNr = 0
                For i = 1 To 20
                    regel = WG(i * 30 + 22) & "******"
                    If regel.Substring(0, 6) = "WNSZFW" Then
                        foutNr = i
                    End If
                Next
                Fase = 272
                If foutNr > 0 And foutNr < 13 Then
                    If Emp(94).Substring(foutNr - 1, 1) = "1" Or Emp(95).Substring(foutNr - 1, 1) = "1" Then
                        avColAW = "1"
                        If WG(foutNr * 30 + 21) = "N" Then avColAW = "0"
                    End If
                End If


                uitSchr = uitSchr & avColAW & ";"
                'onderafdeling
                Fase = 28
                uitSchr = uitSchr & "@;"
                'personeelsnummer
                Fase = 29
                ' Combines WgNr with characters 1 to 3 of EmpNr, so EmpNr needs at least four
                ' characters.
                uitSchr = uitSchr & """" & WgNr & "-" & EmpNr.Substring(1, 3) & """;"
                'extern referentie
                Fase = 30
                uitSchr = uitSchr & "@;"
                'functietitel
                Fase = 31
                uitSchr = uitSchr & "@;"
                'gwfo
                Fase = 32
                uitSchr = uitSchr & "@;"
                'loonmiddel
                Fase = 33
                uitSchr = uitSchr & "@;"
                'valuta
                Fase = 34
                uitSchr = uitSchr & """EUR"";"
                'blokkeer code
                Fase = 35
                uitSchr = uitSchr & "1;"
                'nota adres
                Fase = 36
                uitSchr = uitSchr & """@"";"

            End If

            ' Called for both layouts, with or without the second block, using the file name
            ' chosen at the start.
            SchrijfVPMeld(impFName, uitSchr)

        Catch ex As Exception
            ErModule = "GeneralFunctions - VpMeldSchrijven"
            ErPres()
        End Try

    End Sub


    ''' <summary>
    ''' With SorteerOpNummer the entries are sorted as stored. Otherwise each entry from index 1 on
    ''' is rotated so the text after its 3-character code leads, sorted, and rotated back. For
    ''' example, "012 Alfa" is padded to "012 Alfa     ", keyed as "Alfa      012", and restored as
    ''' "012 Alfa ". Index 0 is in the sort range but not in the rotation loops.
    ''' </summary>
    Public Shared Sub WerkGeverSorteer(SorteerOpNummer As Boolean)
        Dim i, j, k As Integer

        Try
            Fase = 0
            ErBnaam = ""
            If SorteerOpNummer Then
                Array.Sort(WGdex, 0, WGDexlaatste + 1)
            Else
                For i = 1 To WGDexlaatste
                    WGdex(i) = WGdex(i) & "     "
                Next
                For j = 1 To WGDexlaatste
                    WGdex(j) = WGdex(j).Substring(4) & " " & WGdex(j).Substring(0, 3)
                Next
                Array.Sort(WGdex, 0, WGDexlaatste + 1)
                For k = 1 To WGDexlaatste
                    ' Takes the code from the last 3 characters and drops 8: the 3-character code,
                    ' the joining space and 4 of the 5 padding spaces.
                    WGdex(k) = WGdex(k).Substring(WGdex(k).Length - 3) & " " & WGdex(k).Substring(0, WGdex(k).Length - 8)
                Next
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - WerkGeverSorteer"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Sorting by name moves each entry's first four characters behind the rest, so "0012 Alfa"
    ''' becomes "Alfa 0012". After the sort, the last four move back to the front, giving "0012
    ''' Alfa" again. Entries shorter than four characters throw, and index 0 is sorted without
    ''' rotation.
    ''' </summary>
    Public Shared Sub WerkNemerSorteer(sorteerOpNummer As Boolean)
        Dim i As Integer
        Dim namVoor, namAchter As String

        Try
            Fase = 0
            ErBnaam = ""
            namAchter = ""
            namVoor = ""
            If Not sorteerOpNummer Then
                For i = 1 To EmpLaatste
                    namAchter = EmpDex(i).Substring(0, 4)
                    namVoor = EmpDex(i).Substring(4).Trim
                    EmpDex(i) = namVoor & " " & namAchter
                Next i
                ' String Array.Sort uses the culture-sensitive default comparer, so the order
                ' follows the current culture's collation.
                Array.Sort(EmpDex, 0, EmpLaatste + 1)
                For i = 1 To EmpLaatste
                    namAchter = EmpDex(i).Substring(EmpDex(i).Length - 4)
                    namVoor = EmpDex(i).Substring(0, EmpDex(i).Length - 4).Trim
                    EmpDex(i) = namAchter & " " & namVoor
                Next i
            Else
                Array.Sort(EmpDex, 0, EmpLaatste + 1)
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - WerkNemerSorteer"
            ErPres()
        End Try


    End Sub
#End Region

#Region "Number/Date formating"

    ''' <summary>
    ''' Formats with "n" plus numberOfDecimals, which groups digits and rounds to that many
    ''' decimals. A zero with returnNothing gives Nothing, and so does any exception.
    ''' </summary>
    Public Shared Function FormatNumber(value As Double, Optional numberOfDecimals As Integer = 2, Optional returnNothing As Boolean = False, Optional noNumberGroupSeperator As Boolean = False, Optional verwijderLaatsteNullen As Boolean = False, Optional minimumDecimals As Integer = 0) As String


        Dim mask As String
        Dim zaptMaar As System.Globalization.NumberFormatInfo

        Dim j As Integer


        Try
            ErBnaam = value.ToString

            If value = 0 And returnNothing Then
                FormatNumber = Nothing
                Exit Function
            End If

            If noNumberGroupSeperator Then
                ' The culture's NumberFormatInfo may be read-only, so a clone is changed instead;
                ' this keeps the separator change out of the shared culture.
                zaptMaar = CType(Application.CurrentCulture.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
                zaptMaar.NumberGroupSeparator = ""
                ' Define the format pattern.
                mask = "{0:n" & numberOfDecimals.ToString & "}"
                ' Format the decimal, passing in the NumberFormatInfo.
                FormatNumber = String.Format(zaptMaar, mask, value)
            Else
                ' Define the format pattern.
                mask = "{0:n" & numberOfDecimals.ToString & "}"
                ' Format the decimals, ignoring the NumberFormatInfo.
                FormatNumber = String.Format(mask, value)
            End If

            If verwijderLaatsteNullen Then
                ' Strips at most numberOfDecimals - minimumDecimals trailing zeros, then a bare
                ' "." or ",". For example, "3.00" becomes "3", and "2.00" with minimumDecimals 1
                ' stays "2.0".
                For j = 0 To numberOfDecimals - (minimumDecimals + 1)
                    If FormatNumber.Substring(FormatNumber.Length - 1, 1) = "0" Then
                        FormatNumber = FormatNumber.Substring(0, FormatNumber.Length - 1)
                    End If
                Next

                If FormatNumber.Substring(FormatNumber.Length - 1, 1) = "." Then
                    FormatNumber = FormatNumber.Substring(0, FormatNumber.Length - 1)
                End If

                If FormatNumber.Substring(FormatNumber.Length - 1, 1) = "," Then
                    FormatNumber = FormatNumber.Substring(0, FormatNumber.Length - 1)
                End If

            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - FormatNumber"
            ErPres()
            FormatNumber = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Nothing and "" both compare equal to Nothing in VB, so either returns "". Text of only
    ''' spaces returns Nothing, and an exception returns "", unlike the Double overload.
    ''' </summary>
    Public Shared Function FormatNumber(value As String, Optional numberOfDecimals As Integer = 2, Optional returnNothing As Boolean = False, Optional noNumberGroupSeperator As Boolean = False, Optional verwijderLaatsteNullen As Boolean = False, Optional minimumDecimals As Integer = 0) As String


        Dim mask As String
        Dim zaptMaar As System.Globalization.NumberFormatInfo

        Dim j As Integer

        Try
            Fase = 0

            If value = Nothing Then
                ErBnaam = "Waarde is Nothing"
                FormatNumber = ""
                Exit Function
            End If

            ErBnaam = value
            ' All spaces are removed, not just the outer ones, so "1 234" becomes "1234".
            value = Trim(value.Replace(" ", ""))

            If value = Nothing Then 'was empty
                FormatNumber = Nothing
                Exit Function
            End If

            If value.Length = 0 Then 'was empty
                FormatNumber = Nothing
                Exit Function
            End If


            If value.Trim.Length = 0 Then 'was empty
                FormatNumber = Nothing
                Exit Function
            End If


            ' Only the exact text "0" counts as zero here, so "0.00" is still formatted.
            If value = "0" And returnNothing Then
                FormatNumber = Nothing
                Exit Function
            End If

            If value.IndexOf(".") = 0 Then
                value = "0" & value
            End If

            'determine if valis is already formatted
            If value.IndexOf(".") <> -1 And value.IndexOf(",") <> -1 Then
                'there are 2 grouping characters so only use that format

                If noNumberGroupSeperator Then
                    ' Text holding both "." and "," is returned unformatted. With
                    ' noNumberGroupSeperator, whichever appears first is treated as the group
                    ' separator and removed, so "1.234,56" becomes "1234,56".
                    If value.IndexOf(",") > value.IndexOf(".") Then
                        value = value.Replace(".", "")
                        FormatNumber = value
                    Else
                        value = value.Replace(",", "")
                        FormatNumber = value
                    End If
                Else
                    FormatNumber = value
                End If

                Exit Function
            End If

            ' A single separator is always read as the decimal point. With decimalSeperator ".",
            ' "1,234" becomes 1.234, not 1234.
            If decimalSeperator = "." Then value = value.Replace(",", ".")
            If decimalSeperator = "," Then value = value.Replace(".", ",")

            If noNumberGroupSeperator Then
                zaptMaar = CType(Application.CurrentCulture.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
                zaptMaar.NumberGroupSeparator = ""
                ' Define the format pattern.
                mask = "{0:n" & numberOfDecimals.ToString & "}"
                ' Format the decimal, passing in the NumberFormatInfo.
                value = String.Format(zaptMaar, mask, ConvertToDouble(value))
            Else
                ' Define the format pattern.
                mask = "{0:n" & numberOfDecimals.ToString & "}"
                ' Format the decimals, ignoring the NumberFormatInfo.
                value = String.Format(mask, Convert.ToDouble(value))
            End If


            ' Same trailing-zero stripping as in the Double overload, applied to the formatted
            ' text.
            If verwijderLaatsteNullen Then

                For j = 0 To numberOfDecimals - (minimumDecimals + 1)
                    If value.Substring(value.Length - 1, 1) = "0" Then
                        value = value.Substring(0, value.Length - 1)
                    End If
                Next

                If value.Substring(value.Length - 1, 1) = "." Then
                    value = value.Substring(0, value.Length - 1)
                End If

                If value.Substring(value.Length - 1, 1) = "," Then
                    value = value.Substring(0, value.Length - 1)
                End If

            End If

            FormatNumber = value

        Catch ex As Exception
            ErModule = "GeneralFunctions - FormatNumber"
            ErPres()
            FormatNumber = ""
        End Try



    End Function

    ''' <summary>
    ''' Returns datum1 minus datum2 as a fractional Double, so it is positive when datum1 is later.
    ''' An unknown returnType gives -1, the same as a failure, and -1 is also a genuine result for a
    ''' date one day earlier.
    ''' </summary>
    Public Shared Function DateDifference(datum1 As String, datum2 As String, returnType As returnType) As Double
        'dates are formatted according to the current folders in regioanl settings

        'dates shoud be strings and mut be formatted in de correct way

        Dim myDateTimeFormat As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        Dim DateTime1 As DateTime
        Dim DateTime2 As DateTime
        Dim TimeSpanNum As TimeSpan

        Try

            Fase = 0
            ErBnaam = datum1 & " " & datum2

            ' Strings that are not exactly 10 characters go to FixDatum with the mask "00/00/0000"
            ' before the fixed-position reads below.
            If datum1.Length <> 10 Then FixDatum(datum1, "00/00/0000")
            If datum2.Length <> 10 Then FixDatum(datum2, "00/00/0000")


            ' Input is read as day at 0, month at 3 and year at 6, then reordered for the patterns
            ' listed, so dd/mm/yyyy becomes mm/dd/yyyy under a month-first culture. Patterns not
            ' listed keep the string as given.
            Select Case myDateTimeFormat.ShortDatePattern.ToUpper
                Case "M/D/YYYY", "M-D-YYYY", "MM/DD/YYYY", "MM-DD-YYYY"
                    datum1 = datum1.Substring(3, 2) & "/" & datum1.Substring(0, 2) & "/" & datum1.Substring(6, 4)
                    datum2 = datum2.Substring(3, 2) & "/" & datum2.Substring(0, 2) & "/" & datum2.Substring(6, 4)

                Case "YYYY/MM/DD", "YYYY-MM-DD"
                    datum1 = datum1.Substring(6, 4) & "/" & datum1.Substring(3, 2) & "/" & datum1.Substring(0, 2)
                    datum2 = datum2.Substring(6, 4) & "/" & datum2.Substring(3, 2) & "/" & datum2.Substring(0, 2)

                Case "YYYY/DD/MM", "YYYY-DD-MM"
                    datum1 = datum1.Substring(6, 4) & "/" & datum1.Substring(0, 2) & "/" & datum1.Substring(3, 2)
                    datum2 = datum2.Substring(6, 4) & "/" & datum2.Substring(0, 2) & "/" & datum2.Substring(3, 2)

            End Select


            ' A date that fails to parse is an error: the Catch below reports it through ErPres,
            ' which ends the program, and returns -1.
            If Not DateTime.TryParse(datum1, DateTime1) Or Not DateTime.TryParse(datum2, DateTime2) Then
                Throw New FormatException(ErBnaam)
            End If

            ' Subtract keeps the time of day, so dates parsed without a time give whole days, such
            ' as 1.0, or 24 hours.
            TimeSpanNum = DateTime1.Subtract(DateTime2)

            Select Case returnType
                Case returnType.dagen
                    DateDifference = TimeSpanNum.TotalDays
                Case returnType.uren
                    DateDifference = TimeSpanNum.TotalHours
                Case returnType.minuten
                    DateDifference = TimeSpanNum.TotalMinutes
                Case Else
                    DateDifference = -1
            End Select

        Catch ex As Exception
            ErModule = "GeneralFunctions - DateDifference"
            ErPres()
            DateDifference = -1
        End Try

    End Function

#End Region

End Class
