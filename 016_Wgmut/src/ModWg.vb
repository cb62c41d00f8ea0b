' Sets up shared module state and the start-up sequence. StartDezeModule calls the licence,
' Dagfix, cao, fondsen and name readers in a fixed order, builds a sorted label list from lvp6,
' and then loads grondslagen and layouts. The reader routines fill module arrays from index 1 with
' text files under Pad and strip double quotes, while SchrijfAfd writes quoted lines back.
' KoppelLVP1 copies one lvp6 row into the WG slots of the entry chosen by InhNr, and
' KoppelLVPalles does the same for entries 1 to 30. Every routine sets Fase and ErBnaam before
' risky steps and sets ErModule in its Catch before ErPres is called.
Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Windows.Forms
Imports LogiSal.GeneralFunctions

Module ModWg
    Public myHelpProvider As New System.Windows.Forms.HelpProvider
    Public SchermOorspr As String
    ''' <summary>
    ''' Filled from index 1 by LeesGrootboek, one quote-stripped line per slot. A source file with
    ''' more than 100 lines runs past the array, and the exception lands in that routine's Catch.
    ''' </summary>
    Public grt(100) As String
    Public Rek As String, Elf As String, InhNr As Integer, Bnaam2 As String
    ''' <summary>
    ''' Label list built in StartDezeModule. Column 0 holds column 1 of an lvp6 row and column 1
    ''' holds its label text. Rows 1 to LvpLaatste are sorted ascending on the label, so LvpLaatste
    ''' must not exceed 2000.
    ''' </summary>
    Public LvpZien(2000, 1) As String
    ''' <summary>
    ''' Filled from index 1 by LeesWgNames with the quote-stripped lines of wgnames.fix, so it has
    ''' room for 115 lines.
    ''' </summary>
    Public WNams(115) As String
    ''' <summary>
    ''' Fixed choice list set in StartDezeModule at indices 0 to 41. BHaantal holds the highest
    ''' filled index rather than the count of entries.
    ''' </summary>
    Public BHpakketten(50) As String
    ''' <summary>
    ''' Taken from AP(33) during start-up. The KoppelLVP routines append it as the year when they
    ''' test a day/month prefix with IsDatum, so it must be set before they run.
    ''' </summary>
    Public BoekJaar As String
    Public DoelPad As String, Changed As Boolean
    Public BHaantal As Integer
    Public lk1(99) As String
    Public lk2(99) As String
    Public HelpNweWG As Integer
    Public InzenderRec As String
    Public CadansRlengte As Integer
    Public Code2222 As Boolean
    Public VolgWg As String = ""
    Public OriWg(950) As String
    Public OriResStam(9, 30) As String
    Public OriAfd(100) As String, OriBhp(50) As String
    ''' <summary>
    ''' Filled from index 1 by LeesGrondSlagen. A file of more than 10 lines runs past the array,
    ''' and that routine reports the failure only through Fout.
    ''' </summary>
    Public Grondslagen(10) As String
    Public RT As Integer, FF As Integer, ResNr As Integer, VorigeResNr As Integer
    Public VanPag As Integer, NaarPag As Integer, Retval
    Public EMto As String, EMonderwerp As String, EmailBnaam As String, EMstatus As String
    ''' <summary>
    ''' Uses rows 1 to Bralaatste. Column 1 is a file name found by Fase1, and column 2 is its sort
    ''' key: a three-character code, a space, then the first line of the file. DoeSorteer always
    ''' swaps both columns together, so the name and key stay paired.
    ''' </summary>
    Public BraList(200, 2) As String, Boldie As Boolean
    Public SlipFileBestaat As Boolean
    Public TabNr As Integer
    Public TabNaam As String
    Public VanAdv As Boolean, EersteLaad As Boolean, SectorBouw As Boolean, SectorArchitecten As Boolean
    Public TochAO As Boolean, ZvwlaagAan As Boolean, HsZvwBest As Integer, HsZvwBrM As Integer, InhNrSectPr As Integer
    Public OpslNweWg As Boolean, statusPDF As Boolean, statusUWV As Boolean, NieuweStop As Boolean
    Public LogoInfo As String
    ''' <summary>
    ''' Toggle read by DoeSorteer. When False, DoeSorteer sorts on the whole key and sets it True.
    ''' When True, it sorts on the text after the code and sets it False, so each call alternates
    ''' the order.
    ''' </summary>
    Public Bralaatste As Integer, BraNr As Integer, Brasort As Boolean
    Public MessKop As String, MessBody As String, Antw As DialogResult
    Public InpBoxDefault As String, InpBoxAntw As String
    Public NweWgNaamNogNaarIndex As Boolean
    Public PFZW As Boolean
    Public BicLijst As SelnoDor.objBicNummer = New SelnoDor.objBicNummer()

    ''' <summary>
    ''' The readers are called in this order, and an exception at any step skips every later step,
    ''' so the arrays filled after it stay empty.
    ''' </summary>
    Public Sub StartDezeModule()
        Try
            Dim i As Integer, Teller As Integer, w As Integer
            '-----auteur-code
            Fase = 0
            ErBnaam = ""

            '-----basisvalideringspakket
            Fase = 3
            '-----licentie-gegevens
            Fase = 5
            LeesLicentieGegevens()

            '-----Dagfix
            Fase = 7
            ErBnaam = "LeesDagenFix"
            LeesDagenFix()

            '-----Demo-versie?
            Fase = 9
            ' DemoVersie is only set to True here and is not cleared in this routine. Either a
            ' match of the stored key against this fixed value, or a login name containing
            ' DEMONSTRATIE in any letter case, turns it on.
            If instellingen.sleutel = "1494-3341-3412-5529-5676" Or InStr(UCase(gebruiker.loginNaam), "DEMONSTRATIE") > 0 Then
                DemoVersie = True
            End If

            '-----cao-gegevens
            Fase = 11
            LeesCaoFix()

            '-----fondsen
            Fase = 12
            LeesFondsen2006(False, "")

            '-----Werkgevernamen inlezen
            Fase = 13
            LeesWgNames()

            '-----Openingsscherm
            Fase = 14

            '-----Toelagetabel in lijst zetten en sorteren op Elfproefnaam
            Fase = 6
            ' Builds the label for each row 1 to LvpLaatste from column 2 of lvp6. It adds " : "
            ' plus column 15 when column 15 starts with SR, and "  -  " plus column 4 when column
            ' 4 contains no WNS and is longer than four characters after trimming. Example: column
            ' 2 "Bonus", column 15 "SR=12" and column 4 "ABCDEF" give "Bonus : SR=12  -  ABCDEF".
            For Teller = 1 To LvpLaatste
                LvpZien(Teller, 0) = lvp6(Teller, 1)
                LvpZien(Teller, 1) = lvp6(Teller, 2)
                If Left(lvp6(Teller, 15), 2) = "SR" Then LvpZien(Teller, 1) = LvpZien(Teller, 1) + " : " + lvp6(Teller, 15)
                If lvp6(Teller, 4).IndexOf("WNS") < 0 And lvp6(Teller, 4).Trim.Length > 4 Then
                    LvpZien(Teller, 1) &= "  -  " & lvp6(Teller, 4)
                End If
            Next Teller
            Fase = 8
            ' Exchange sort: every later row whose label compares lower is swapped into position
            ' i, moving both columns together, which leaves the labels ascending. The work grows
            ' with the square of LvpLaatste.
            For i = 1 To LvpLaatste - 1
                For w = i + 1 To LvpLaatste
                    If LvpZien(w, 1) < LvpZien(i, 1) Then
                        For Teller = 0 To 1
                            Oude = LvpZien(i, Teller)
                            LvpZien(i, Teller) = LvpZien(w, Teller)
                            LvpZien(w, Teller) = Oude
                        Next Teller
                    End If
                Next w
            Next i

            '-----huidig administratiejaar
            Fase = 15
            BoekJaar = AP(33).ToString


            Fase = 17
            Changed = False
            Fase = 19
            BHpakketten(0) = "Geen"
            BHpakketten(1) = "Accept"
            BHpakketten(2) = "AccountView"
            BHpakketten(3) = "Adfas"
            BHpakketten(4) = "Afas"
            BHpakketten(5) = "AMF Bedrijfssoftware"
            BHpakketten(6) = "ASPERION"
            BHpakketten(7) = "Cash"
            BHpakketten(8) = "Davi Account"
            BHpakketten(9) = "E-Boekhouden"
            BHpakketten(10) = "Exact"
            BHpakketten(11) = "Exact-Globe"
            BHpakketten(12) = "Exact-Online"
            BHpakketten(13) = "EXCEL"
            BHpakketten(14) = "Fidura"
            BHpakketten(15) = "FIS2000"
            BHpakketten(16) = "Grote Beer"
            BHpakketten(17) = "Hulst Computer Systems"
            BHpakketten(18) = "Informer"
            BHpakketten(19) = "Informer Online"
            BHpakketten(20) = "Interchain"
            BHpakketten(21) = "King"
            BHpakketten(22) = "Kleisteen"
            BHpakketten(23) = "Kluwer"
            BHpakketten(24) = "Mamut"
            BHpakketten(25) = "MKBoek"
            BHpakketten(26) = "MicroStar"
            BHpakketten(27) = "Minipak"
            BHpakketten(28) = "Minox"
            BHpakketten(29) = "Muis"
            BHpakketten(30) = "OS Financials"
            BHpakketten(31) = "Pastel Partner"
            BHpakketten(32) = "Reeleezee"
            BHpakketten(33) = "SAP"
            BHpakketten(34) = "Snelstart"
            BHpakketten(35) = "Syntess"
            BHpakketten(36) = "Twinfield"
            BHpakketten(37) = "Unit4"
            BHpakketten(38) = "Unit4-2013"
            BHpakketten(39) = "Unit4 Multivers"
            BHpakketten(40) = "WinAdm"
            BHpakketten(41) = "Yuki"
            ' Index 0 holds "Geen", which is also a valid choice, so 42 entries exist while
            ' BHaantal is 41.
            BHaantal = 41

            Fase = 21
            ' The argument MAS selects the shared GRONDSLAGEN.FIX, so the shared bases are loaded
            ' here before any numbered folder is opened.
            Call LeesGrondSlagen("MAS")
            Call LeesLayouts()
            ' Only when MultiUser holds this fixed value are the last-opened, order, menu-button
            ' and start-screen settings copied from gebruiker into instellingen. The copy
            ' overwrites whatever instellingen held.
            If instellingen.MultiUser = "199959" Then
                instellingen.WerkGeverLaatstGeopend = gebruiker.WerkGeverLaatstGeopend
                instellingen.WerkGeverVolgorde = gebruiker.WerkGeverVolgorde
                instellingen.WerkNemerLaatstGeopend = gebruiker.WerkNemerLaatstGeopend
                instellingen.WerkNemerVolgorde = gebruiker.WerkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.StartschermInstelling
            End If
        Catch ex As Exception
            ErModule = "Wg - ModWg - StartDezeModule"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Reads exactly 6000 lines from layout.kop into LO(1..6000) and drops double quotes. With a
    ''' shorter file ReadLine returns Nothing, the Replace call throws, and the Catch reports it
    ''' while the lines read so far stay in LO.
    ''' </summary>
    Public Sub LeesLayouts()
        Try
            ErBnaam = Pad & "layout.kop"
            Using lezen_ As StreamReader = New StreamReader(ErBnaam)
                For i As Integer = 1 To 6000
                    LO(i) = lezen_.ReadLine.Replace("""", "")
                Next i
            End Using
        Catch ex As Exception
            ErModule = "Wg - ModWg - LeesLayouts"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Trims the input, then cuts it or pads it with spaces to exactly TClen characters. Example: "
    ''' abc " with TClen 5 becomes "abc  ", and with TClen 2 becomes "ab". Any exception, such as
    ''' Left rejecting a negative TClen, returns the untrimmed input.
    ''' </summary>
    Public Function TekstControle(ByVal TCInv As String, ByVal TClen As Integer) As String
        Try
            Fase = 0 : ErBnaam = TCInv

            Dim TCUit As String = Trim(TCInv)
            If Len(TCUit) > TClen Then
                TCUit = Left(TCUit, TClen)
            ElseIf Len(TCUit) < TClen Then
                ' Adds one space per pass and stops when the length equals TClen. The branch is
                ' only entered when the length is below TClen, so the loop ends.
                Do Until Len(TCUit) = TClen
                    TCUit = TCUit & " "
                Loop
            End If

            TekstControle = TCUit
        Catch ex As Exception
            TekstControle = TCInv
        End Try
    End Function

    ''' <summary>
    ''' Collects every file in Pad whose name ends in BRA in any letter case and reads each file's
    ''' first lines. It builds a sort key per file and leaves BraList ordered by the name part of
    ''' the key.
    ''' </summary>
    Public Sub Fase1()
        Try
            Fase = 0 : ErBnaam = ""
            Dim i As Integer, s As String

            i = 0
            ' Dir with a path starts the listing, and each later Dir() without arguments returns
            ' the next name until it gives an empty string. More than 200 matching files run past
            ' BraList.
            s = Dir(Pad, vbNormal)
            Do Until s = ""
                If s <> "." And s <> ".." Then
                    If UCase(Right(s, 3)) = "BRA" Then
                        i += 1
                        BraList(i, 1) = s
                    End If
                End If
                s = Dir()
            Loop
            Bralaatste = i
            For i = 1 To Bralaatste
                Fase = i
                Dim X As Integer = 0
                ErBnaam = Pad & BraList(i, 1)
                Dim Indat(15) As String, Tel As Integer = 0
                Using lezen_ As StreamReader = New StreamReader(ErBnaam)
                    Do While Not lezen_.EndOfStream
                        Tel += 1
                        Indat(Tel) = lezen_.ReadLine.Replace("""", "")
                        If Tel > 14 Then Exit Do
                    Loop
                End Using
                If Indat(14).Length > 3 Then
                    BraList(i, 2) = Indat(14).Substring(0, 3) & " " & Indat(1)
                Else
                    BraList(i, 2) = "000 " & Indat(1)
                End If
            Next i
            ' Brasort is forced True first, so DoeSorteer takes its name-only branch and leaves
            ' Brasort False afterwards.
            Brasort = True : DoeSorteer()
        Catch ex As Exception
            ErModule = "ModWg - FrmNweWg - SubFase1"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Sorts BraList rows 1 to Bralaatste in place, keeping columns 1 and 2 paired. It flips
    ''' Brasort, so repeated calls alternate between code-then-name order and name-only order.
    ''' </summary>
    Public Sub DoeSorteer()
        Try
            Fase = 0 : ErBnaam = ""
            If Not Brasort Then
                Dim i As Integer, s As Integer
                Fase = 4
                ' This branch compares full keys, so rows group by the three-character code first
                ' and by name within each code.
                For i = 1 To Bralaatste - 1
                    For s = i To Bralaatste
                        If BraList(s, 2) < BraList(i, 2) Then
                            Oude = BraList(i, 2)
                            BraList(i, 2) = BraList(s, 2)
                            BraList(s, 2) = Oude
                            Oude = BraList(i, 1)
                            BraList(i, 1) = BraList(s, 1)
                            BraList(s, 1) = Oude
                        End If
                    Next s
                Next i
                Brasort = True
            Else
                Fase = 8
                Dim i As Integer, s As Integer
                For i = 1 To Bralaatste - 1
                    For s = i To Bralaatste
                        ' Mid from position 5 skips the code and its space, so "123 Bakker"
                        ' compares as "Bakker".
                        If Mid(BraList(s, 2), 5, Len(BraList(s, 2)) - 4) < Mid(BraList(i, 2), 5, Len(BraList(i, 2)) - 4) Then
                            Oude = BraList(i, 2)
                            BraList(i, 2) = BraList(s, 2)
                            BraList(s, 2) = Oude
                            Oude = BraList(i, 1)
                            BraList(i, 1) = BraList(s, 1)
                            BraList(s, 1) = Oude
                        End If
                    Next s
                Next i
                Brasort = False
            End If
        Catch ex As Exception
            ErModule = "Wg(dn) - ModWg - DoeSorteer"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' The argument MAS selects the shared file masgrt.fix in Pad. Any other value is taken as a
    ''' folder under Pad that holds that value followed by grt.dat. Lines go to grt from index 1,
    ''' and slots past the last line keep earlier contents because the array is not cleared first.
    ''' </summary>
    Public Sub LeesGrootboek(ByVal strLocWgNr As String)
        Try
            Fase = 0 : ErBnaam = ""
            If strLocWgNr = "MAS" Then
                ErBnaam = Pad & "masgrt.fix"
            Else
                ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "grt.dat"
            End If

            Dim x As Integer
            Using lezen_ As StreamReader = New StreamReader(ErBnaam)
                Do While Not lezen_.EndOfStream
                    x = x + 1
                    Dim zin As String = lezen_.ReadLine
                    grt(x) = AanhalingstekensWeg(zin)
                Loop
            End Using
        Catch ex As Exception
            ErModule = "ModWg - LeesGrootboek"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies every character except character code 34, the double quote. Example: the text "A","B"
    ''' becomes A,B. If Ruw is Nothing, Ruw.Length throws and the Catch returns Ruw unchanged.
    ''' </summary>
    Public Function AanhalingstekensWeg(ByVal Ruw As String) As String
        Try
            Fase = 0 : ErBnaam = ""
            Dim Schoon As String = ""
            Fase = 41
            For x As Integer = 0 To Ruw.Length - 1
                If Asc(Ruw(x)) <> 34 Then Schoon += Ruw(x)
            Next x
            AanhalingstekensWeg = Schoon
        Catch ex As Exception
            AanhalingstekensWeg = Ruw
        End Try
    End Function

    ''' <summary>
    ''' Uses the same path rule as LeesGrootboek: GRONDSLAGEN.FIX in Pad for MAS, otherwise the
    ''' value's folder holding that value followed by GRSL.DAT.
    ''' </summary>
    Public Sub LeesGrondSlagen(ByVal strLocWgNr As String)
        Try
            Fase = 0 : ErBnaam = ""
            'Vernieuwing van subroutine op 12-03-2014 (filenaam i.d.v. locWgnr)

            If strLocWgNr = "MAS" Then
                ErBnaam = Pad & "GRONDSLAGEN.FIX"
            Else
                ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "GRSL.DAT"
            End If

            Dim x As Integer = 0
            Using lezen_ As StreamReader = New StreamReader(ErBnaam)
                Do While Not lezen_.EndOfStream
                    x = x + 1
                    Dim zin As String = lezen_.ReadLine
                    Grondslagen(x) = AanhalingstekensWeg(zin)
                Loop
            End Using
        Catch ex As Exception
            ErModule = "ModWg - LeesGrootboek"
            ' Unlike the other readers here, a failure does not call ErPres. It sets Fout to 8 and
            ' clears Err, so a missing file shows up only through Fout.
            Fout = 8 : Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the afd.dat file named after WgNr in the WgNr folder with exactly 150 lines:
    ''' Afd(1..100), then BHP(1..50), each wrapped in double quotes. An entry that is Nothing is
    ''' written as an empty quoted pair, because concatenation treats Nothing as an empty string.
    ''' </summary>
    Public Sub SchrijfAfd()
        Try
            Fase = 0 : ErBnaam = ""

            ErBnaam = Pad & WgNr & "\" & WgNr & "afd.dat"
            Fase = 6
            Using schrijf_ As StreamWriter = New StreamWriter(ErBnaam)
                For i As Integer = 1 To 100
                    schrijf_.Write("""" & Afd(i) & """" & Environment.NewLine)
                Next i
                For i As Integer = 1 To 50
                    schrijf_.Write("""" & BHP(i) & """" & Environment.NewLine)
                Next i
                schrijf_.Flush()
            End Using
        Catch ex As Exception
            ErModule = "ModWg(dn) - SchrijfAfd"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Reads wgnames.fix into WNams from index 1 with quotes stripped. More than 115 lines run past
    ''' the array, and the Catch reports it.
    ''' </summary>
    Public Sub LeesWgNames()
        Try
            Fase = 0 : ErBnaam = ""
            Dim x As Integer = 0

            ErBnaam = Pad & "wgnames.fix"
            Fase = 14
            Using lezen_ As StreamReader = New StreamReader(ErBnaam)
                Do While Not lezen_.EndOfStream
                    x += 1
                    WNams(x) = AanhalingstekensWeg(lezen_.ReadLine)
                Loop
            End Using

        Catch ex As Exception
            ErModule = "ModWg - LeesWgNames"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the lvp6 row whose number is stored at WG(InhNr*30+43) into slots InhNr*30+22 up to
    ''' +48, using the module-level InhNr, so callers must set InhNr first. A stored 0 links no row:
    ''' only slots 25 and 26 are set to 0.0000 and slot 22 is emptied.
    ''' </summary>
    Public Sub KoppelLVP1()
        Try
            Fase = 0 : ErBnaam = ""
            Dim Elf2 As String, Toel As Integer, Van2 As String
            Toel = ConvertToInt32(WG((InhNr * 30) + 43))
            If Toel <> 0 Then
                Fase = 2

                Fase = 3
                ' Makes a two-character code: a single character is doubled ("A" becomes "AA"),
                ' two characters are kept, and anything else becomes NN.
                If Len(lvp6(Toel, 9)) = 1 Then
                    Elf2 = lvp6(Toel, 9) & lvp6(Toel, 9)
                ElseIf Len(lvp6(Toel, 9)) = 2 Then
                    Elf2 = lvp6(Toel, 9)
                Else
                    Elf2 = "NN"
                End If
                ' Builds a 22-character value: the code, column 5 left-padded with zeros to 10,
                ' then column 21 times 100 padded to 10, with "*" counting as 0. Example: code
                ' "AA", column 5 "1234" and column 21 "1.5" give "AA0000001234" followed by
                ' "0000000150". A non-positive column 5 gives the code and 20 zeros, and values
                ' already 10 or more characters long are not cut.
                If Val(lvp6(Toel, 5)) <= 0 Then
                    Elf2 = Elf2 & "00000000000000000000"
                Else
                    Oude = lvp6(Toel, 5)
                    Do Until Len(Oude) >= 10
                        Oude = "0" & Oude
                    Loop
                    Elf2 = Elf2 & Oude
                    If lvp6(Toel, 21) = "*" Then
                        Oude = "0"
                    Else
                        Oude = CType(Val(lvp6(Toel, 21)) * 100, String)
                    End If
                    Do Until Len(Oude) >= 10
                        Oude = "0" & Oude
                    Loop
                    Elf2 = Elf2 & Oude
                End If

                WG((InhNr * 30) + 23) = Elf2

                Fase = 5
                ' Slot 24 uses the same layout from columns 20, 6 and 22. A "*" in column 20 gives
                ' the code DD, and a non-positive column 6 gives NN followed by 20 zeros.
                If Val(lvp6(Toel, 6)) <= 0 Then
                    Van2 = "NN00000000000000000000"
                Else

                    If lvp6(Toel, 20) = "*" Then
                        Van2 = "DD"
                    ElseIf Len(lvp6(Toel, 20)) = 1 Then
                        Van2 = lvp6(Toel, 20) & lvp6(Toel, 20)
                    ElseIf Len(lvp6(Toel, 20)) = 2 Then
                        Van2 = lvp6(Toel, 20)
                    Else
                        Van2 = "NN"
                    End If

                    Oude = lvp6(Toel, 6)
                    Do Until Len(Oude) >= 10
                        Oude = "0" & Oude
                    Loop
                    Van2 = Van2 & Oude

                    If lvp6(Toel, 22) = "*" Then
                        Oude = "0"
                    Else
                        Oude = CType(Val(lvp6(Toel, 22)) * 100, String)
                    End If
                    Do Until Len(Oude) >= 10
                        Oude = "0" & Oude
                    Loop
                    Van2 = Van2 & Oude
                End If

                WG((InhNr * 30) + 24) = Van2

                Fase = 51
                Dim Dgt21 As String
                ' Slot 36 uses columns 24 and 23 with the same code rule, and its second
                ' 10-character block is always zeros.
                If Val(lvp6(Toel, 23)) <= 0 Then
                    Dgt21 = "NN00000000000000000000"
                Else

                    If lvp6(Toel, 24) = "*" Then
                        Dgt21 = "DD"
                    ElseIf Len(lvp6(Toel, 24)) = 1 Then
                        Dgt21 = lvp6(Toel, 24) & lvp6(Toel, 24)
                    ElseIf Len(lvp6(Toel, 24)) = 2 Then
                        Dgt21 = lvp6(Toel, 24)
                    Else
                        Dgt21 = "NN"
                    End If

                    Oude = lvp6(Toel, 23)
                    Do Until Len(Oude) >= 10
                        Oude = "0" & Oude
                    Loop
                    Dgt21 = Dgt21 & Oude & "0000000000"
                End If

                WG((InhNr * 30) + 36) = Dgt21

                Fase = 6
                WG((InhNr * 30) + 25) = lvp6(Toel, 7)
                Fase = 7
                WG((InhNr * 30) + 26) = lvp6(Toel, 8)
                Fase = 8
                ' A "*" leaves both slots untouched. The codes BD, BU1, BU2, BK and BJ go to slot
                ' 27, and any other value goes to slot 37.
                If lvp6(Toel, 10) <> "*" Then
                    If lvp6(Toel, 10) = "BD" Then
                        WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                    ElseIf lvp6(Toel, 10) = "BU1" Then
                        WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                    ElseIf lvp6(Toel, 10) = "BU2" Then
                        WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                    ElseIf lvp6(Toel, 10) = "BK" Then
                        WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                    ElseIf lvp6(Toel, 10) = "BJ" Then
                        WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                    Else
                        WG((InhNr * 30) + 37) = lvp6(Toel, 10)
                    End If
                End If
                Fase = 9
                ' Takes the left and right 10 characters of column 11. For a 20-character value
                ' these are its two halves; shorter values overlap, and values of 10 or fewer
                ' characters land whole in both slots.
                If lvp6(Toel, 11) <> "*" Then
                    WG((InhNr * 30) + 38) = Left(lvp6(Toel, 11), 10)
                    WG((InhNr * 30) + 39) = Right(lvp6(Toel, 11), 10)
                End If
                Fase = 10
                If lvp6(Toel, 12) <> "*" Then
                    WG((InhNr * 30) + 33) = lvp6(Toel, 12)
                End If
                ' Here "*" empties slot 34, while in the other columns "*" leaves the slot as it
                ' was.
                If lvp6(Toel, 19) <> "*" Then
                    WG((InhNr * 30) + 34) = lvp6(Toel, 19)
                Else
                    WG((InhNr * 30) + 34) = ""
                End If

                Fase = 11
                WG((InhNr * 30) + 35) = lvp6(Toel, 13)
                ' The fourth character of column 13 chooses slot 32: C or V give C, D or P give P,
                ' M gives M, and any other character leaves the slot unchanged. Column 13 needs at
                ' least four characters, otherwise Substring throws and the Catch skips the
                ' remaining steps.
                If lvp6(Toel, 13).Substring(3, 1) = "C" Or lvp6(Toel, 13).Substring(3, 1) = "V" Then
                    WG((InhNr * 30) + 32) = "C"
                ElseIf lvp6(Toel, 13).Substring(3, 1) = "D" Then
                    WG((InhNr * 30) + 32) = "P"
                ElseIf lvp6(Toel, 13).Substring(3, 1) = "P" Then
                    WG((InhNr * 30) + 32) = "P"
                ElseIf lvp6(Toel, 13).Substring(3, 1) = "M" Then
                    WG((InhNr * 30) + 32) = "M"
                End If

                Fase = 12
                WG((InhNr * 30) + 31) = lvp6(Toel, 14)
                Fase = 13
                WG((InhNr * 30) + 22) = lvp6(Toel, 4)

                Fase = 14
                ' A value of 20 or more characters is copied only when its first five characters
                ' plus "/" and BoekJaar pass IsDatum; otherwise slot 46 keeps its old value.
                ' Shorter values are replaced by the zero template.
                If Len(lvp6(Toel, 17)) >= 20 Then
                    If IsDatum(Left(lvp6(Toel, 17), 5) & "/" & BoekJaar) Then
                        WG((InhNr * 30) + 46) = lvp6(Toel, 17)
                    End If
                Else
                    WG((InhNr * 30) + 46) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                End If

                Fase = 15
                If Len(lvp6(Toel, 18)) >= 20 Then
                    If IsDatum(Left(lvp6(Toel, 18), 5) & "/" & BoekJaar) Then
                        WG((InhNr * 30) + 47) = lvp6(Toel, 18)
                    End If
                Else
                    WG((InhNr * 30) + 47) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                End If

                Fase = 16
                ' A slot-42 prefix overrides slots 23 and 24 with an AP value divided by 260,
                ' passed through AfrondXDec with 2 and then DoubleToString. Example: AP(80) of
                ' 52000 gives 200. WNSZVW* and WNSZVWV* differ at the seventh character, so
                ' testing them in this order hides neither.
                If Left(WG((InhNr * 30) + 42) & "              ", 7) = "WNSWAO*" Then
                    WG((InhNr * 30) + 23) = "0"
                    WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                ElseIf Left(WG((InhNr * 30) + 42) & "               ", 7) = "WNSWHK*" Then
                    WG((InhNr * 30) + 23) = "0"
                    WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                ElseIf Left(WG((InhNr * 30) + 42) & "               ", 6) = "WNSWE*" Then
                    WG((InhNr * 30) + 23) = DoubleToString(AfrondXDec(AP(82) / 260, 2))
                    WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                ElseIf Left(WG((InhNr * 30) + 42) & "               ", 7) = "WNSZVW*" Then
                    WG((InhNr * 30) + 23) = "0"
                    WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(81) / 260, 2))
                ElseIf Left(WG((InhNr * 30) + 42) & "               ", 8) = "WNSZVWV*" Then
                    WG((InhNr * 30) + 23) = "0"
                    WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(81) / 260, 2))
                End If

                Fase = 17
                ' The search ignores letter case, but the five characters are taken from the
                ' original text. Example: "abc sr=12345x" finds "SR=" at position 5, and Mid from
                ' position 8 gives "12345", so the slot becomes SRCODE=12345.
                Dim SR As Integer = InStr(UCase(lvp6(Toel, 15)), "SR=")
                If SR > 0 Then
                    WG((InhNr * 30) + 48) = "SRCODE=" & Mid(lvp6(Toel, 15), SR + 3, 5)
                End If
            Else
                Fase = 606
                WG((InhNr * 30) + 25) = "0.0000"
                Fase = 607
                WG((InhNr * 30) + 26) = "0.0000"
                Fase = 608
                WG((InhNr * 30) + 22) = ""
            End If

            Fase = 618
            ' Runs whether or not a row was linked. The first character of column 16 sets slot 41
            ' and the second sets slot 40, with J giving "1" and N giving "0"; other characters
            ' leave the slots unchanged.
            If Left(lvp6(Toel, 16), 1) = "J" Then
                WG((InhNr * 30) + 41) = "1"
            ElseIf Left(lvp6(Toel, 16), 1) = "N" Then
                WG((InhNr * 30) + 41) = "0"
            End If
            If Mid(lvp6(Toel, 16), 2, 1) = "J" Then
                WG((InhNr * 30) + 40) = "1"
                Exit Sub
            ElseIf Mid(lvp6(Toel, 16), 2, 1) = "N" Then
                WG((InhNr * 30) + 40) = "0"
            End If
        Catch ex As Exception
            ErModule = "WG(dn) - ModWg - Sub KoppelLVP1"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Applies the KoppelLVP1 rules to entries 1 to 30, with two differences: code MM is stored as
    ''' TT in slots 23 and 24, and the J/N flags are handled only for linked rows.
    ''' </summary>
    Public Sub KoppelLVPalles()
        Try
            Fase = 0 : ErBnaam = ""
            ' This local InhNr hides the module field, so the loop does not change the entry that
            ' KoppelLVP1 would use.
            Dim Elf2 As String, Toel As Integer, Van2 As String, InhNr As Integer

            Fase = 1
            For InhNr = 1 To 30
                Toel = ConvertToInt32(WG((InhNr * 30) + 43))
                ' An entry whose slot 43 is 0 is skipped entirely, with no reset of slots 22, 25
                ' and 26. An exception in any entry ends the loop, so later entries stay unlinked.
                If Toel <> 0 Then
                    Fase = 3

                    If Len(lvp6(Toel, 9)) = 1 Then
                        Elf2 = lvp6(Toel, 9) & lvp6(Toel, 9)
                    ElseIf Len(lvp6(Toel, 9)) = 2 Then
                        Elf2 = lvp6(Toel, 9)
                    Else
                        Elf2 = "NN"
                    End If

                    ' Maps MM to TT before the number blocks are appended, so the 22-character
                    ' layout is unchanged. Slot 36 gets no such mapping.
                    If Elf2 = "MM" Then Elf2 = "TT"

                    Fase = 31
                    If Val(lvp6(Toel, 5)) <= 0 Then

                        Elf2 = Elf2 & "00000000000000000000"
                    Else
                        Fase = 32
                        ErBnaam = Toel.ToString

                        Oude = lvp6(Toel, 5)
                        Do Until Len(Oude) >= 10
                            Oude = "0" & Oude
                        Loop
                        Elf2 = Elf2 & Oude
                        If lvp6(Toel, 21) = "*" Then
                            Oude = "0"
                        Else
                            Oude = CType(Val(lvp6(Toel, 21)) * 100, String)
                        End If
                        Do Until Len(Oude) >= 10
                            Oude = "0" & Oude
                        Loop
                        Elf2 = Elf2 & Oude
                    End If

                    WG((InhNr * 30) + 23) = Elf2

                    Fase = 4
                    WG((InhNr * 30) + 36) = ""

                    Fase = 5
                    If Val(lvp6(Toel, 6)) <= 0 Then
                        Van2 = "NN00000000000000000000"
                    Else
                        If lvp6(Toel, 20) = "*" Then
                            Van2 = "DD"
                        ElseIf Len(lvp6(Toel, 20)) = 1 Then
                            Van2 = lvp6(Toel, 20) & lvp6(Toel, 20)
                        ElseIf Len(lvp6(Toel, 20)) = 2 Then
                            Van2 = lvp6(Toel, 20)
                        Else
                            Van2 = "NN"
                        End If

                        If Van2 = "MM" Then Van2 = "TT"

                        Oude = lvp6(Toel, 6)
                        Do Until Len(Oude) >= 10
                            Oude = "0" & Oude
                        Loop
                        Van2 = Van2 & Oude
                        If lvp6(Toel, 22) = "*" Then
                            Oude = "0"
                        Else
                            Oude = CType(Val(lvp6(Toel, 22)) * 100, String)
                        End If
                        Do Until Len(Oude) >= 10
                            Oude = "0" & Oude
                        Loop
                        Van2 = Van2 & Oude
                    End If

                    WG((InhNr * 30) + 24) = Van2

                    Fase = 51
                    Dim Dgt21 As String
                    If Val(lvp6(Toel, 23)) <= 0 Then
                        Dgt21 = "NN00000000000000000000"
                    Else
                        If lvp6(Toel, 24) = "*" Then
                            Dgt21 = "DD"
                        ElseIf Len(lvp6(Toel, 24)) = 1 Then
                            Dgt21 = lvp6(Toel, 24) & lvp6(Toel, 24)
                        ElseIf Len(lvp6(Toel, 24)) = 2 Then
                            Dgt21 = lvp6(Toel, 24)
                        Else
                            Dgt21 = "NN"
                        End If

                        Oude = lvp6(Toel, 23)
                        Do Until Len(Oude) >= 10
                            Oude = "0" & Oude
                        Loop
                        Dgt21 = Dgt21 & Oude & "0000000000"
                    End If

                    WG((InhNr * 30) + 36) = Dgt21

                    Fase = 6
                    WG((InhNr * 30) + 25) = lvp6(Toel, 7)
                    Fase = 7
                    WG((InhNr * 30) + 26) = lvp6(Toel, 8)
                    Fase = 8
                    If lvp6(Toel, 10) <> "*" Then
                        If lvp6(Toel, 10) = "BD" Then
                            WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                        ElseIf lvp6(Toel, 10) = "BU1" Then
                            WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                        ElseIf lvp6(Toel, 10) = "BU2" Then
                            WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                        ElseIf lvp6(Toel, 10) = "BK" Then
                            WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                        ElseIf lvp6(Toel, 10) = "BJ" Then
                            WG((InhNr * 30) + 27) = lvp6(Toel, 10)
                        Else
                            WG((InhNr * 30) + 37) = lvp6(Toel, 10)
                        End If
                    End If
                    Fase = 9
                    If lvp6(Toel, 11) <> "*" Then
                        WG((InhNr * 30) + 38) = Left(lvp6(Toel, 11), 10)
                        WG((InhNr * 30) + 39) = Right(lvp6(Toel, 11), 10)
                    End If

                    Fase = 10
                    If lvp6(Toel, 12) <> "*" Then
                        WG((InhNr * 30) + 33) = lvp6(Toel, 12)

                    End If
                    If lvp6(Toel, 19) <> "*" Then
                        WG((InhNr * 30) + 34) = lvp6(Toel, 19)
                    Else
                        WG((InhNr * 30) + 34) = ""
                    End If

                    Fase = 11
                    WG((InhNr * 30) + 35) = lvp6(Toel, 13)
                    If lvp6(Toel, 13).Substring(3, 1) = "C" Or lvp6(Toel, 13).Substring(3, 1) = "V" Then
                        WG((InhNr * 30) + 32) = "C"
                    ElseIf lvp6(Toel, 13).Substring(3, 1) = "D" Then
                        WG((InhNr * 30) + 32) = "P"
                    ElseIf lvp6(Toel, 13).Substring(3, 1) = "P" Then
                        WG((InhNr * 30) + 32) = "P"
                    ElseIf lvp6(Toel, 13).Substring(3, 1) = "M" Then
                        WG((InhNr * 30) + 32) = "M"
                    End If

                    Fase = 12
                    WG((InhNr * 30) + 31) = lvp6(Toel, 14)
                    Fase = 13
                    WG((InhNr * 30) + 22) = lvp6(Toel, 4)

                    Fase = 14
                    If Len(lvp6(Toel, 17)) >= 20 Then

                        If IsDatum(Left(lvp6(Toel, 17), 5) & "/" & BoekJaar) Then
                            WG((InhNr * 30) + 46) = lvp6(Toel, 17)
                        End If
                    Else
                        WG((InhNr * 30) + 46) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                    End If

                    Fase = 15
                    If Len(lvp6(Toel, 18)) >= 20 Then
                        If IsDatum(Left(lvp6(Toel, 18), 5) & "/" & BoekJaar) Then
                            WG((InhNr * 30) + 47) = lvp6(Toel, 18)
                        End If
                    Else
                        WG((InhNr * 30) + 47) = "00/00=WG00.0000=EM00.0000=cpmWG00.0000=cpmEM00.0000"
                    End If

                    Fase = 16
                    If Left(WG((InhNr * 30) + 42) & "              ", 7) = "WNSWAO*" Then
                        WG((InhNr * 30) + 23) = "0"
                        WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                    ElseIf Left(WG((InhNr * 30) + 42) & "               ", 7) = "WNSWHK*" Then
                        WG((InhNr * 30) + 23) = "0"
                        WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                    ElseIf Left(WG((InhNr * 30) + 42) & "               ", 6) = "WNSWE*" Then
                        WG((InhNr * 30) + 23) = DoubleToString(AfrondXDec(AP(82) / 260, 2))
                        WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(80) / 260, 2))
                    ElseIf Left(WG((InhNr * 30) + 42) & "               ", 7) = "WNSZVW*" Then
                        WG((InhNr * 30) + 23) = "0"
                        WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(81) / 260, 2))
                    ElseIf Left(WG((InhNr * 30) + 42) & "               ", 8) = "WNSZVWV*" Then
                        WG((InhNr * 30) + 23) = "0"
                        WG((InhNr * 30) + 24) = DoubleToString(AfrondXDec(AP(81) / 260, 2))
                    End If

                    Fase = 17
                    Dim SR As Integer = InStr(UCase(lvp6(Toel, 15)), "SR=")
                    If SR > 0 Then
                        WG((InhNr * 30) + 48) = "SRCODE=" & Mid(lvp6(Toel, 15), SR + 3, 5)
                    End If

                    Fase = 18
                    If Left(lvp6(Toel, 16), 1) = "J" Then
                        WG((InhNr * 30) + 41) = "1"
                    ElseIf Left(lvp6(Toel, 16), 1) = "N" Then
                        WG((InhNr * 30) + 41) = "0"
                    End If
                    If Mid(lvp6(Toel, 16), 2, 1) = "J" Then
                        WG((InhNr * 30) + 40) = "1"
                    ElseIf Mid(lvp6(Toel, 16), 2, 1) = "N" Then
                        WG((InhNr * 30) + 40) = "0"
                    End If
                End If
            Next InhNr
        Catch ex As Exception
            ErModule = "WG(dn) - ModWg - Sub KoppelLVPAlles"
            ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' Maps True to "1" and False to "0", the reverse of CijferNaarBool.
    ''' </summary>
    Public Function BoolNaarCijfer(ByVal Invoer As Boolean) As String
        'Vervang boolean door '1' of '0'
        Try
            Fase = 0 : ErBnaam = ""
            If Invoer = True Then
                Return "1"
            Else
                Return "0"
            End If
        Catch ex As Exception
            BoolNaarCijfer = "0"
            ErModule = "ModWg - Function BoolNaarCijfer"
            ErPres()
        End Try
    End Function
    ''' <summary>
    ''' Uses Val, so only text that reads numerically as 1 gives True. "1", " 1" and "1.0" give
    ''' True, while "", "J" and "2" give False.
    ''' </summary>
    Public Function CijferNaarBool(ByVal Invoer As String) As Boolean
        Try
            Fase = 0 : ErBnaam = ""
            If Val(Invoer) = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CijferNaarBool = False
            ErModule = "ModWG - Function CijferNaarBool"
            ErPres()
        End Try
    End Function
    ''' <summary>
    ''' Calls ModuleUitLijst with "Werkgever" and then lcSchrijfGebruikerEnInstellingen. Both share
    ''' one Try, so an exception in the first call skips the second.
    ''' </summary>
    Public Sub SluitWerkGever()
        Try
            Fase = 0 : ErBnaam = ""

            ModuleUitLijst("Werkgever")
            lcSchrijfGebruikerEnInstellingen()

        Catch ex As Exception
            ErModule = "ModWG - Function SluitWerkGever"
            ErPres()
        End Try
    End Sub
End Module
