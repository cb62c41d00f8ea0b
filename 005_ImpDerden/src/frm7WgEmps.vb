' Imports an employer's staff from a set of selected payroll declaration files and writes one
' payroll record per employee. The load handler first reads a 211-line template record, then runs
' Actief, which reads each selected file into Ber and pulls the employer fields into WG. Actief
' then walks every InkomstenverhoudingInitieel block: it copies the template into Emp, overwrites
' fields with element values, assigns a four-digit employee number and writes the employee and
' wage-code files. After all files it writes the employer record and the employee index, warns if
' any uppercase log line was added, and enables the Next button. Element values are read as
' Mid(Ber(index), P1, P2 - P1), using the P1 and P2 left by the ZoekInX call just before, so no
' other search may run between a search and its read.
Imports System.IO
Imports SelnoDor.GeneralFunctions

Public Class Frm7WgEmps
    ''' <summary>
    ''' Template employee record, filled from index 1 upward; index 0 stays unused. A template file
    ''' longer than 211 lines raises an index error, which the load handler's Catch reports.
    ''' </summary>
    Private MasE(211) As String
    ''' <summary>
    ''' Set by any step that writes an uppercase warning line to the log, and read once at the end
    ''' of Actief to decide whether the message box is shown.
    ''' </summary>
    Private Waarschuwing As Boolean

    Private Sub Frm7WgEmps_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Fase records the step reached and ErBnaam the file in use; both are set before each
            ' step, so they still hold that step when the Catch block calls ErPres.
            Fase = 0 : ErBnaam = "" : Dim bId As Boolean
            ' Enter is turned into Tab, so it moves focus to the next control, and the key is then
            ' marked handled.
            If e.KeyCode = Keys.Enter Then
                System.Windows.Forms.SendKeys.Send("{TAB}")
                e.Handled = True
                Return
            End If
            ' F1 and F2 both open the local help file.
            bId = e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 : If bId = True Then Help.ShowHelp(Me, Localhelp) : e.Handled = True
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm7WgEmps - Frm_KeyDown" : ErPres()
        End Try
    End Sub

    Private Sub Frm7WgEmps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The template must be loaded before Actief runs, because every employee record starts
            ' as a copy of MasE.
            Fase = 3 : ErBnaam = Pad & "masEmp.fix" : Dim nr As Integer
            Using sr As StreamReader = New StreamReader(ErBnaam)
                Do While Not (sr.EndOfStream)
                    nr = nr + 1 : MasE(nr) = sr.ReadLine()
                    ' Quote characters are removed so the template holds bare values;
                    ' SchrijfImportEmp adds them back when writing.
                    MasE(nr) = MasE(nr).Replace(Chr(34), "")
                Loop
            End Using
            ' The template hours field takes the trimmed employer value WG(18).
            MasE(93) = Trim(WG(18))
            Actief()
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm7WgEmps - FrmLoad" : ErPres()
        End Try
    End Sub

    Private Sub Actief()
        Try
            Fase = 0 : ErBnaam = "" : Dim EmpNmr As String = "", Sofinr As String = "", LstPrd As String = ""
            Dim i As Integer, nEm As Integer, nn As Integer, iVoorloop As String = "", Anoniem As Boolean, VolgNr As Integer
            ' EmpLaatste counts the entries in the employee index and is reset here, so the index
            ' written at the end holds only this run.
            Fase = 2 : EmpLaatste = 0
            Waarschuwing = False
            Fase = 4
            ' Emps keeps one row per imported employee: sofi number, original PersNr, assigned
            ' number and NumIV. It is cleared once per run, so the duplicate checks below cover
            ' every file read in this run.
            For i = 1 To 5000 : Emps(i, 0) = "" : Emps(i, 1) = "" : Emps(i, 2) = "" : Emps(i, 3) = "" : Next i : EmpT = 0
            ' The log opens with the target path, the source path and one line per selected
            ' message.
            LL.Items.Add(DoelPad) : LL.Items.Add(Bron) : LL.Items.Add("LA berichten die geldig zijn en geimporteerd zullen worden.")
            For i = 1 To LASelectDexLaatste : LL.Items.Add(LV(0, i) & " - " & LV(1, i) & " - " & LV(4, i)) : Next i
            Fase = 4
            For nEm = 1 To LASelectDexLaatste
                Fase = 8 : ErBnaam = Bron & LV(0, nEm) : LL.Items.Add("Openen en lezen " & ErBnaam) : LeesWebImport(ErBnaam)
                Fase = 20 : TA1 = ZoekInX("<LhNr>", 1, BerLaatste)
                If TA1 > 0 Then
                    ' An 11-character number gets a leading zero. For example "123456789L01"
                    ' becomes "1234.56.789.L.01": the tenth character is not copied but replaced
                    ' by the literal ".L.".
                    Oude = Mid(Ber(TA1), P1, P2 - P1) : If Len(Oude) = 11 Then Oude = "0" & Oude
                    If Len(Oude) = 12 Then
                        WG(12) = Strings.Left(Oude, 4) & "." & Mid(Oude, 5, 2) & "." & Mid(Oude, 7, 3) & ".L." & Strings.Right(Oude, 2)
                    Else
                        LL.Items.Add("LhNr is geen 12 posities. WORDT NIET OPGENOMEN: " & Oude) : Waarschuwing = True
                    End If
                Else
                    LL.Items.Add("GEEN LhNr=loonbelastingnummer GEVONDEN") : Waarschuwing = True
                End If
                Fase = 25 : TA1 = ZoekInX("<NmIP>", 1, BerLaatste)
                ' NmIP becomes the employer name in WG(1). When it is missing, only a warning is
                ' logged.
                If TA1 > 0 Then WG(1) = Mid(Ber(TA1), P1, P2 - P1) Else LL.Items.Add("GEEM NmIP GEVONDEN") : Waarschuwing = True
                Fase = 30 : TA1 = 0 : TA1 = ZoekInX("<ContPers>", 1, BerLaatste)
                ' ContPers becomes the contact person in WG(7).
                If TA1 > 0 Then Oude = Mid(Ber(TA1), P1, P2 - P1) : WG(7) = Oude
                Fase = 35 : TA1 = ZoekInX("<TelNr>", 1, BerLaatste)
                If TA1 > 0 Then WG(8) = Mid(Ber(TA1), P1, P2 - P1)
                ' Fallback numbers start at 9001 and continue across all files read.
                If nEm = 1 Then VolgNr = 9000

                ' RUNS
                Fase = 40 : TA1 = ZoekInX("<TijdvakAangifte>", 1, BerLaatste) : TA2 = ZoekInX("</TijdvakAangifte>", TA1, BerLaatste)
                ' Without a complete TijdvakAangifte element, no employees are read from this
                ' file. The WG fields already set from it still stand.
                If TA1 = 0 Or TA2 = 0 Then LL.Items.Add("GEEN ELEMENT TIJDVAKAANGIFTE GEVONDEN.") : Waarschuwing = True : Continue For
                ' Z2 is the search start. After each block it points at that block's closing tag,
                ' so the next search begins after the previous employee.
                Fase = 50 : Z2 = TA1
                Do
                    ' Each InkomstenverhoudingInitieel block between TA1 and TA2 becomes one
                    ' employee. The loop ends when no further block is found.
                    Z1 = ZoekInX("<InkomstenverhoudingInitieel>", Z2, TA2)
                    If Z1 > 0 Then
                        Z2 = ZoekInX("</InkomstenverhoudingInitieel>", Z1, TA2)
                        ' A block without a closing tag ends the scan of this file, because its
                        ' contents cannot be bounded.
                        If Z2 = 0 Then LL.Items.Add("GEEN AFSLUITING INKOMSTENVERHOUDINGINITIEEL GEVONDEN.") : Waarschuwing = True : Exit Do
                        If Z2 > 0 Then
                            Fase = 55 : Oude = Emp(32) : Fase = 60

                            ' Persnr
                            Z3 = ZoekInX("<PersNr>", Z1, Z2) : If Z3 > 0 Then EmpNmr = Mid(Ber(Z3), P1, P2 - P1)
                            ' NumIV
                            Fase = 61 : LstPrd = "" : Z3 = ZoekInX("<NumIV>", Z1, Z2) : If Z3 > 0 Then LstPrd = Mid(Ber(Z3), P1, P2 - P1)

                            ' Sofinr
                            Fase = 70 : Sofinr = "" : Z3 = ZoekInX("<SofiNr>", Z1, Z2)
                            If Z3 > 0 Then
                                ' An 8-digit number gets a leading zero. For example "12345678"
                                ' becomes "012345678", which is formatted as "0123.45.678". Any
                                ' other length leaves Sofinr empty.
                                Oude = Mid(Ber(Z3), P1, P2 - P1) : If Len(Oude) = 8 Then Oude = "0" & Oude
                                If Len(Oude) = 9 Then Sofinr = Strings.Left(Oude, 4) & "." & Mid(Oude, 5, 2) & "." & Strings.Right(Oude, 3) Else _
                                    LL.Items.Add("Sofinummer is geen 9 posities. WORDT NIET OPGENOMEN: " & Oude) : Waarschuwing = True
                            End If

                            ' Foutcontrole
                            Fase = 80 : Dim dubbelNr As Boolean = False
                            If dubbelNr = True Then Continue For

                            ' Importwaarden
                            Fase = 90 : For i = 1 To 211 : Emp(i) = MasE(i) : Next i : Emp(0) = ""
                            ' With NummerOvernemen set, the number comes from the last four
                            ' characters of PersNr, zero-padded. For example "123456" gives "3456"
                            ' and "12" gives "0012".
                            If NummerOvernemen = True Then
                                Dim nrLeeg As Boolean = False
                                Z3 = 0 : Z3 = ZoekInX("<PersNr>", Z1, Z2)
                                If Z3 > 0 Then
                                    Oude = Mid(Ber(Z3), P1, P2 - P1) : If Len(Oude) > 4 Then Oude = Strings.Right(Oude, 4)
                                    If Val(Oude) > 0 Then Emp(0) = "0000" & Oude : Emp(0) = Strings.Right(Emp(0), 4)
                                    If Val(Oude) = 0 Then nrLeeg = True
                                    For nn = 1 To EmpT
                                        ' The number counts as already taken when it equals any
                                        ' number assigned earlier in this run, including fallback
                                        ' numbers from 9001 upward.
                                        If Val(Emps(nn, 2)) = Val(Emp(0)) Then nrLeeg = True
                                    Next nn
                                Else
                                    nrLeeg = True
                                End If
                                If nrLeeg = True Then
                                    ' A missing PersNr, a zero PersNr or an already taken number
                                    ' gets the next fallback number, so numbers stay unique in
                                    ' this run.
                                    VolgNr = VolgNr + 1 : Emp(0) = VolgNr.ToString
                                    LL.Items.Add("WERKNEMERNR. DUBBEL OF EINDIGT OP NUL.  AANGEMAAKT ONDER  " & Emp(0))
                                    Waarschuwing = True
                                End If
                            Else
                                ' Otherwise numbers are handed out one above the highest so far.
                                ' For example, after "0001" and "0002" the next employee gets
                                ' "0003".
                                Dim highNumm As Integer = 0
                                For i = 1 To EmpT
                                    If Val(Emps(i, 2)) > highNumm Then highNumm = Val(Emps(i, 2))
                                Next i
                                highNumm = highNumm + 1
                                Emp(0) = "0000" & highNumm : Emp(0) = Strings.Right(Emp(0), 4)
                            End If

                            ' The new row records the assigned number, so later checks and the
                            ' highest-number search include this employee. EmpNr keeps the current
                            ' number.
                            Fase = 94 : EmpT = EmpT + 1 : Emps(EmpT, 0) = Sofinr : Emps(EmpT, 1) = EmpNmr : Emps(EmpT, 2) = Emp(0) : Emps(EmpT, 3) = LstPrd : EmpNr = Emp(0)
                            LL.Items.Add("Opnemen Nr " & EmpT & " Sofi " & Sofinr)
                            Emp(9) = Sofinr

                            Emp(36) = "" : Emp(37) = LstPrd ' primair/secundair
                            ' Anoniemen zoeken
                            Z3 = ZoekInX("<LbTab>", Z1, Z2) : If Mid(Ber(Z3), P1, P2 - P1) = "940" Then Anoniem = True Else Anoniem = False

                            ' Voorletters
                            Fase = 100 : Z3 = ZoekInX("<Voorl>", Z1, Z2) : iVoorloop = "          "
                            If Z3 > 0 Then
                                ' Initials that already contain a dot are kept as given.
                                iVoorloop = "" : Oude = Mid(Ber(Z3), P1, P2 - P1) : i = InStr(Oude, ".")
                                If i > 0 Then iVoorloop = Oude : GoTo Verderlezn0
                                If Len(Oude) > 0 Then
                                    ' Otherwise a dot follows each letter, so "JP" becomes "J.P.".
                                    For i = 1 To Len(Oude) : iVoorloop = iVoorloop & Mid(Oude, i, 1) & "." : Next i
                                End If
Verderlezn0:
                                ' The initials are padded to at least ten characters, so the name
                                ' prefix always starts at the same position. For example "J.P."
                                ' becomes "J.P." followed by six spaces.
                                Do While Len(iVoorloop) < 10
                                    iVoorloop = iVoorloop & " "
                                Loop
                            End If
                            Fase = 106 : Z3 = ZoekInX("<Voorv>", Z1, Z2) : Oude = ""
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1)
                            ' Emp(2) is the padded initials directly followed by the name prefix,
                            ' or by nothing if there is none.
                            Emp(2) = iVoorloop & Oude
                            ' Roepnaam
                            Fase = 110 : Z3 = ZoekInX("<SignNm>", Z1, Z2) : Emp(1) = ""
                            If Z3 > 0 Then
                                Emp(1) = Mid(Ber(Z3), P1, P2 - P1)
                            ElseIf Anoniem Then
                                Emp(1) = "Anoniem"
                            End If
                            ' GebDat
                            Fase = 120 : Z3 = ZoekInX("<Gebdat>", Z1, Z2) : Emp(10) = "00/00/0000"
                            If Z3 > 0 Then
                                ' The date is expected as yyyy-mm-dd. For example "1980-03-15"
                                ' becomes "15/03/1980".
                                Oude = Mid(Ber(Z3), P1, P2 - P1) : Emp(10) = Strings.Right(Oude, 2) & "/" & Mid(Oude, 6, 2) & "/" & Strings.Left(Oude, 4)
                            ElseIf Anoniem Then
                                Emp(10) = "01/01/1955" : LL.Items.Add("GEBOORTEDATUM ANONIEM NIET GEVONDEN: 01/01/1955 ingevuld.") : Waarschuwing = True
                            End If
                            ' NationaliteitCOde
                            Fase = 130 : Emp(11) = "0M0001 Nederlandse"
                            ' The default value carries a sex marker in its second character: M,
                            ' or V when Gesl is "2".
                            Fase = 131 : Z3 = ZoekInX("<Gesl>", Z1, Z2) : If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "2" Then Emp(11) = "0V0001 Nederlandse"
                            Fase = 132
                            ' A failure in the nationality lookup is ignored, so the default value
                            ' stays.
                            Try
                                Z3 = ZoekInX("<Nat>", Z1, Z2)
                                If Z3 > 0 Then
                                    Dim NatX As String = Mid(Ber(Z3), P1, P2 - P1), NatOms As String = ""
                                    For i = 1 To NatnLaatste
                                        Fase = 133
                                        ' An entry matches only when the code occurs after its
                                        ' first character. The first match wins.
                                        If InStr(Natn(i), NatX) > 1 Then
                                            ' The first two characters (sex marker included) are
                                            ' kept, then the entry's last four characters, a
                                            ' space, and the entry without its last five
                                            ' characters. For an entry "description cccc" this
                                            ' gives "0Mcccc description".
                                            Emp(11) = Emp(11).Substring(0, 2) & Natn(i).Substring(Len(Natn(i)) - 4) & " " & Natn(i).Substring(0, Len(Natn(i)) - 5)
                                            Exit For
                                        End If
                                    Next i
                                End If
                            Catch ex As Exception
                            End Try
                            ' Straatnaam
                            Fase = 140 : Z3 = ZoekInX("<Str>", Z1, Z2) : Emp(3) = ""
                            If Z3 > 0 Then Emp(3) = Mid(Ber(Z3), P1, P2 - P1)
                            ' Huisnummer en toevoeging
                            Fase = 150 : Z3 = ZoekInX("<HuisNr>", Z1, Z2) : Emp(4) = "" : If Z3 > 0 Then Emp(4) = Mid(Ber(Z3), P1, P2 - P1)
                            Fase = 155 : Z3 = ZoekInX("<HuisNrToev>", Z1, Z2) : If Z3 > 0 Then Emp(4) = Emp(4) & " " & Mid(Ber(Z3), P1, P2 - P1)
                            ' Postcode
                            Fase = 160 : Z3 = ZoekInX("<Pc>", Z1, Z2) : Emp(5) = "" : If Z3 > 0 Then Emp(5) = Mid(Ber(Z3), P1, P2 - P1)
                            ' Woonplaats
                            Fase = 170 : Z3 = ZoekInX("<Woonpl>", Z1, Z2) : Emp(6) = "" : If Z3 > 0 Then Emp(6) = Mid(Ber(Z3), P1, P2 - P1)
                            ' Land
                            Fase = 180 : Emp(7) = "NL - Nederland"
                            ' Country lookup: the first Landen entry whose first two characters
                            ' match LandCd, ignoring case, is copied whole. Without a match, or on
                            ' any error, the default stays.
                            Try
                                Z3 = ZoekInX("<LandCd>", Z1, Z2)
                                If Z3 > 0 Then
                                    Dim LandX As String = Mid(Ber(Z3), P1, P2 - P1)
                                    For Each s In Landen
                                        If s.Substring(0, 2).ToUpper() = LandX.ToUpper() Then Emp(7) = s : Exit For
                                    Next
                                End If
                            Catch ex As Exception
                            End Try

                            ' DatumEersteInDienst
                            Fase = 190 : Z3 = ZoekInX("<DatAanv>", Z1, Z2) : Emp(14) = "01/01/2000"
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1) : Emp(14) = Strings.Right(Oude, 2) & "/" & Mid(Oude, 6, 2) & "/" & Strings.Left(Oude, 4)
                            ' Oude still holds the last value read. When its year equals ditJaar,
                            ' its day and month also go to Emp(61).
                            If Val(Strings.Left(Oude, 4)) = ditJaar Then Emp(61) = Strings.Right(Oude, 2) & "/" & Mid(Oude, 6, 2) ' Datum Uitdienst

                            ' Srtoverwk
                            Fase = 200 : Z3 = ZoekInX("<SrtIV>", Z1, Z2) : Emp(70) = "15"
                            If Z3 > 0 Then Emp(70) = Mid(Ber(Z3), P1, P2 - P1)

                            ' AantalUrenPeriode
                            Fase = 205 : Z3 = ZoekInX("<AantCtrcturenPWk>", Z1, Z2) : Emp(93) = WG(18)
                            If Z3 > 0 Then Emp(93) = Mid(Ber(Z3), P1, P2 - P1)

                            ' CodeAard arbeidsovereenkomst
                            Fase = 210 : Z3 = ZoekInX("<CdAard>", Z1, Z2)
                            ' A known code gets its labelled text. Any other value falls back to
                            ' "01 Arbeidsovereenkomst".
                            Select Case Val(Mid(Ber(Z3), P1, P2 - P1))
                                Case 1 : Emp(40) = "01 Arbeidsovereenkomst"
                                Case 4 : Emp(40) = "04 Deelvisser"
                                Case 6 : Emp(40) = "06 Musicus/Artiest"
                                Case 7 : Emp(40) = "07 Stagiair"
                                Case 10 : Emp(40) = "10 WSW-er"
                                Case 11 : Emp(40) = "11 Uitzendkracht"
                                Case 18 : Emp(40) = "18 Publiekrechtelijke aanstelling"
                                Case 79 : Emp(40) = "79 Opting-in regeling"
                                Case 81 : Emp(40) = "81 Overige fictieve dienstbetrekkingen"
                                Case 82 : Emp(40) = "82 Payrolling"
                                Case 83 : Emp(40) = "83 BBL"
                                Case Else : Emp(40) = "01 Arbeidsovereenkomst"
                            End Select

                            Fase = 210 : Z3 = ZoekInX("<CdInvlVpl>", Z1, Z2) : Emp(41) = "0" ' CodeTabelInvulvoorschift
                            If Z3 > 0 Then
                                Oude = Mid(Ber(Z3), P1, P2 - P1)
                                ' Only the letters A, B, D and E map to a code; any other letter
                                ' leaves "0".
                                If UCase(Oude) = "A" Then Emp(41) = "1"
                                If UCase(Oude) = "B" Then Emp(41) = "2"
                                If UCase(Oude) = "D" Then Emp(41) = "4"
                                If UCase(Oude) = "E" Then Emp(41) = "5"
                            End If
                            Fase = 215 : Z3 = ZoekInX("<CdOprOv>", Z1, Z2) ' code opdrachtnemer of overeenkomst
                            ' J sets code 4 only when CdInvlVpl gave no code.
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1) : If UCase(Oude) = "J" And Emp(41) = "0" Then Emp(41) = "4"
                            ' CodeBepTijd
                            Fase = 220 : iVoorloop = "0" : Z3 = ZoekInX("<CdBepTd>", Z1, Z2)
                            If Z3 > 0 Then
                                Oude = Mid(Ber(Z3), P1, P2 - P1) : If Oude = "B" Then iVoorloop = "1"
                            Else
                                Fase = 224 : Z3 = ZoekInX("<IndArbovOnbepTd>", Z1, Z2)
                                If Z3 > 0 Then
                                    Oude = Mid(Ber(Z3), P1, P2 - P1)
                                    If Oude = "J" Then iVoorloop = "0" Else iVoorloop = "1"
                                End If
                            End If
                            Emp(41) = Emp(41) & ";" & iVoorloop ' CodeTabelInvulvoorschift +  Bepaalde/Onbepaaldetijd      
                            ' IncInkVerm
                            Fase = 230 : Z3 = ZoekInX("<CdIncInkVerm>", Z1, Z2) : Oude = "0"
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1)
                            ' Inkomensverhoudingsoorten:   0=geen,   1=O/onregelm,   2=S/seizoen,   3=Z/zelfst,   4=G/gratificatie,  5=D/directeur,  X=overig
                            If Oude = "O" Then Oude = "1"
                            If Oude = "S" Then Oude = "2"
                            If Oude = "Z" Then Oude = "3"
                            If Oude = "G" Then Oude = "4"
                            Emp(41) = Emp(41) & ";" & Oude

                            ' Emp(41) ends up with twelve semicolon-separated fields. For example
                            ' CdInvlVpl B, CdBepTd B, CdIncInkVerm O and IndSchriftArbov J, with
                            ' no IndJrurennrm, give "2;1;1;0;0;0;0;0;0;0;1;0".
                            Emp(41) = Emp(41) & ";0;0;0" ' tebetalen,declaratie, pseudoverzamel          
                            Emp(41) = Emp(41) & ";0" ' aanneemovereenkomst          
                            Emp(41) = Emp(41) & ";0" ' code wet werk in zekerheid vanaf mrt 2019          
                            Emp(41) = Emp(41) & ";0" ' code regulier 0 of extra 1 voor zw         
                            Emp(41) = Emp(41) & ";0"
                            Fase = 261 : Oude = "N"
                            Z3 = ZoekInX("<IndSchriftArbov>", Z1, Z2) : If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1)
                            If Oude = "J" Then Emp(41) = Emp(41) & ";1" Else Emp(41) = Emp(41) & ";0" ' schriftelijkheid arbovereenkm
                            Fase = 263 : Oude = "N" : Z3 = ZoekInX("<IndJrurennrm>", Z1, Z2) :
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1)
                            If Oude = "J" Then Emp(41) = Emp(41) & ";1" Else Emp(41) = Emp(41) & ";0" ' jaarurennorm
                            ' bedrijfsuitoefening inkomsten
                            Fase = 270 : Z3 = ZoekInX("<FsIndFZ>", Z1, Z2) : Oude = "0" : i = 0
                            ' Codes 0 to 6 are kept as they are. 17 to 19 map to 7 to 9, 38 maps
                            ' to 10 and 40 to 44 map to 11 to 15. Any other value stores "0".
                            If Z3 > 0 Then i = Val(Mid(Ber(Z3), P1, (P2 - P1)))
                            If i < 7 Then Oude = i
                            If i = 17 Then Oude = "7"
                            If i = 18 Then Oude = "8"
                            If i = 19 Then Oude = "9"
                            If i = 38 Then Oude = "10"
                            If i = 40 Then Oude = "11"
                            If i = 41 Then Oude = "12"
                            If i = 42 Then Oude = "13"
                            If i = 43 Then Oude = "14"
                            If i = 44 Then Oude = "15"

                            Emp(42) = Oude

                            ' CAO
                            Fase = 280 : Z3 = ZoekInX("<CAO>", Z1, Z2) : Oude = "9999"
                            If Z3 > 0 Then
                                ' Only the first four characters count. A zero or non-numeric
                                ' value leaves "9999".
                                iVoorloop = Mid(Ber(Z3), P1, P2 - P1) : iVoorloop = Strings.Left(iVoorloop, 4)
                                If Val(iVoorloop) < 10000 And Val(iVoorloop) <> 0 Then Oude = iVoorloop
                            End If
                            For i = 1 To CaoLaatste
                                ' The first Cao entry whose leading four characters are
                                ' numerically equal replaces the code with the full entry, and it
                                ' also becomes the employer's WG(25). Without a match, the
                                ' four-character code is stored.
                                If Val(Strings.Left(Cao(i), 4)) = Val(Oude) Then Oude = Cao(i) : WG(25) = Cao(i) : Exit For
                            Next i
                            Emp(45) = Oude
                            ' CAO invlening
                            Fase = 285 : Z3 = ZoekInX("<CdCaoInl>", Z1, Z2) : Oude = "9999"
                            If Z3 > 0 Then
                                iVoorloop = Mid(Ber(Z3), P1, P2 - P1) : iVoorloop = Strings.Left(iVoorloop, 4)
                                If Val(iVoorloop) < 10000 And Val(iVoorloop) <> 0 Then Oude = iVoorloop
                            End If
                            ' The same lookup is used for the hiring-out CAO, but WG(25) is not
                            ' touched.
                            For i = 1 To CaoLaatste : If Val(Strings.Left(Cao(i), 4)) = Val(Oude) Then Oude = Cao(i) : Exit For
                            Next i : Emp(46) = Oude

                            ' def loonbestanddeel
                            Fase = 290 : Z3 = ZoekInX("<LbTab>", Z1, Z2) : Oude = "012"
                            ' Only three-character table codes are passed on for decoding.
                            If Z3 > 0 Then Oude = Mid(Ber(Z3), P1, P2 - P1) : If Len(Oude) = 3 Then LbTabZoeken(Oude)

                            ' IndLhKort
                            Fase = 300 : Z3 = ZoekInX("<IndLhKort>", Z1, Z2) : Emp(60) = "1" ' Feb 2020 afspraak om <IndLhKort> ipv. <IndLhBas> te gebruiken
                            ' The indicator defaults to 1 and only an explicit "N" sets it to 0.
                            If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "N" Then Emp(60) = "0"
                            ' IndZW
                            Fase = 305 : Z3 = ZoekInX("<IndZW>", Z1, Z2) : Emp(58) = "000010000000000000000000000000" ' alleen ZW en geen WW
                            ' An absent IndZW keeps the default. Any value other than "J" clears
                            ' all flags.
                            If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) <> "J" Then Emp(58) = "000000000000000000000000000000"

                            ' verloontijdvak o.b.v. LB tabel
                            Fase = 310 : If Verloontijdvak = 1 Then Emp(90) = "2" Else Emp(90) = "0"
                            ' LKVerzek
                            Fase = 320 : Emp(80) = "0000" ' verzekeringen
                            ' Emp(80) holds four flag positions. Each indicator found with value J
                            ' is passed with its position (1 to 4) and "1" to VervangDeelString.
                            Z3 = ZoekInX("IndAvrLkvOudrWn", Z1, Z2) : If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "J" Then Emp(80) = VervangDeelString(Emp(80), 1, "1")
                            Z3 = ZoekInX("IndAvrLkvAgWn", Z1, Z2) : If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "J" Then Emp(80) = VervangDeelString(Emp(80), 2, "1")
                            Z3 = ZoekInX("IndAvrLkvDgBafSb", Z1, Z2) : If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "J" Then Emp(80) = VervangDeelString(Emp(80), 3, "1")
                            Z3 = ZoekInX("IndAvrLkvHpAgWn", Z1, Z2) : If Z3 > 0 Then If Mid(Ber(Z3), P1, P2 - P1) = "J" Then Emp(80) = VervangDeelString(Emp(80), 4, "1")
                            ' Anoniem
                            Fase = 400 : Z3 = ZoekInX("<LbTab>", Z1, Z2)
                            If Mid(Ber(Z3), P1, P2 - P1) = "940" Then
                                Z3 = ZoekInX("<PersNr>", Z1, Z2) : If Z3 <= 0 Then
                                End If
                            End If

                            ' Wegschrijven emp .dat
                            ErBnaam = Pad & WgNr & "\" & WgNr & "EM" & Emp(0) & ".dat"
                            ' The employee file is named after the assigned number, for example
                            ' <Pad><WgNr>\<WgNr>EM0003.dat. The index entry is the number, a space
                            ' and the trimmed calling name.
                            SchrijfImportEmp(ErBnaam) : EmpLaatste = EmpLaatste + 1 : EmpDex(EmpLaatste) = Emp(0) & " " & Emp(1).Trim
                            ' Wegschrijven wn looncodes
                            Fase = 720 : Oude = "" : iVoorloop = "" : If Klk = True Then
                                Z3 = ZoekInX("<LnInGld>", Z1, Z2)
                                If Z3 > 0 Then Wlk(1, 1) = ImpLK : Wlk(2, 1) = Mid(Ber(Z3), P1, P2 - P1)
                            End If
                            ' ErBnaam is set to the employee's LK file path just before
                            ' SchrijfLooncodesWn, which takes no argument, is called.
                            Fase = 725 : ErBnaam = Pad & WgNr & "\" & WgNr & "LK" & Emp(0) & ".dat"
                            SchrijfLooncodesWn()
                        End If
                    End If
                Loop Until Z1 = 0
Verderlezn1:
            Next nEm
            ' The employer record is written once, after all files. WG fields set per file are
            ' overwritten by each later file, so the values from the last file read are the ones
            ' stored. The employee index ("nnnn name", as EmplMut keeps it) follows.
            Fase = 795 : SchrijfWgStam() : SchrijfEmpDex()
            ' The warning box appears only if a warning was logged somewhere in the run. Next is
            ' enabled whether or not it appears.
            If Waarschuwing = True Then MessKop = "SelnoDor Import Derden" : MessBody = "Er zijn meldingen. Lees het logboek op regels met hoofdletters." : _
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            cmd_Volgende.Enabled = True
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - Actief" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Writes Emp(1) to Emp(211), one quoted value per line, matching the template layout. Emp(0)
    ''' is not written; it appears only in the file name.
    ''' </summary>
    Private Sub SchrijfImportEmp(ByVal Bestandsnaam As String)
        Try
            ErBnaam = Bestandsnaam
            Using sw As StreamWriter = New StreamWriter(ErBnaam)
                For i As Integer = 1 To 211
                    sw.Write(Chr(34) & Emp(i) & Chr(34) & Environment.NewLine)
                Next
                sw.Flush()
            End Using
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - SchrijfImportEmp" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Help.Click
        Try
            Fase = 0 : ErBnaam = "" : Dim toLink As String

            ' Opens the help page with the system's default handler through Process.Start.
            toLink = "http://www.helpdesk.example/html/helpdesk/Importeren_Werknemers.htm" : Process.Start(toLink)
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - cmd_Help_Click" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' Ends the application without writing anything further.
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - cmd_Einde_Click" : ErPres()
        End Try
    End Sub

    Private Sub CmdVorige_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVorige.Click
        Try
            ' Opens the options form again before closing this one.
            Frm6Opties.Show() : Me.Close()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - cmd_Vorige_Click" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Decodes a three-character wage-tax table code. Each test runs on its own, so several fields
    ''' can be set and a later test overrides an earlier one for the same field. For example "220"
    ''' sets Emp(72) and Emp(68), and "312" sets Emp(71) to 1 and Emp(90) to 0.
    ''' </summary>
    Private Sub LbTabZoeken(ByVal inho As String)
        Try
            Fase = 0
            If inho = "220" Then Emp(72) = "1" ' Vakantiebijslag
            If inho = "210" Then Emp(75) = "1" ' Eindejaarsuitkeringen
            If inho = "221" Then Emp(76) = "1" ' Overig structureel loon
            If inho = "226" Then Emp(71) = "4" ' skip calamiteiten
            If inho = "227" Then Emp(71) = "11" ' skip verlof buiten Nederland
            If inho = "228" Then Emp(71) = "3" ' skip uitgeruste dag
            If inho = "940" Then Emp(59) = "2" ' Anoniemen
            If Strings.Left(inho, 1) = "3" Then Emp(71) = "1" ' parttimers
            If Strings.Left(inho, 1) = "5" Then Emp(71) = "2" ' flexwerkers
            If Strings.Left(inho, 1) = "6" Then Emp(71) = "3" ' ambtenaren zonder e-score
            If Strings.Left(inho, 1) = "7" Then Emp(71) = "10" ' WSW-ers
            If Mid(inho, 2, 1) = "2" Then Emp(68) = "1" ' AWF
            If Mid(inho, 3, 1) = "3" Then Emp(90) = "1" ' fact v auto
            If Mid(inho, 3, 1) = "4" Then Emp(90) = "2" ' km's prive auto
            If Mid(inho, 3, 1) = "1" Then Emp(90) = "3" ' fiets woon-werk
            If Mid(inho, 3, 1) = "5" Then Emp(90) = "4" ' fact vervoersk o-v
            If Mid(inho, 3, 1) = "2" Then Emp(90) = "0" ' geen loonbestand syteem werkg vergoeding           
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - LbTabZoeken" : ErPres()
        End Try
    End Sub

    Private Sub cmd_Volgende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Volgende.Click
        Try
            Fase = 0 : ErBnaam = ""
            MessKop = "SelnoDor Imnport Derden" : MessBody = "Het is mogelijk dat namen met bijzondere leestekens door u aangepast moeten worden." : Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ' The settings are written with the menu choice before the external program is started
            ' with the login name, and this application quits afterwards.
            Fase = 7 : instellingen.keuzeMenu = "VanJaarX" : instellingen.WriteFile(gebruiker) : Fase = 11 : ErBnaam = Pad & "instell.exe" : Shell(Pad & "instell.exe " & gebruiker.loginNaam, AppWinStyle.NormalFocus)
            QuitApplication()
        Catch ex As Exception
            ErModule = "LS_Imp3en - frm7WgEmps - Cmd_Volgende" : ErPres()
        End Try
    End Sub

    Private Sub Frm7WgEmps_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Shown fires after Load has finished, so this line is added once Actief has already
            ' run.
            LL.Items.Add("Moment a.u.b. ") : Refresh() : Refresh()
        Catch ex As Exception
        End Try
    End Sub
End Class
