' Lists one employee's stored bookings (slips) and lets the user change one, delete one or all, or
' switch the AWf premium of one or every booking from Laag to Hoog. KiesSlip reads the bookings
' one at a time through LeesBoeking into the shared SL array, builds one list line per booking and
' keeps each booking's creation stamp in SK, so list index i belongs to SK(i+1). Changes work on
' the shared lsf or BW arrays and are written back through SchrijfSlipFile or the called routines.
' After each change the list is cleared and KiesSlip rebuilds it. Each handler sets Fase and
' ErBnaam so that ErPres can report where an error happened.
Imports SelnoDor
Public Class FrmHistorie
    ''' <summary>
    ''' The flags are reset so the next opening starts clean; quitingApplication decides the exit:
    ''' cmdTerug sets it False so frmKies is shown again, cmdEinde sets it True so DoeEindePelsalix
    ''' runs.
    ''' </summary>
    Private Sub FrmBoekWyz_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""
            WasAwfHerzien = False ' vanuit historie
            If Not quitingApplication Then
                Application.OpenForms.Item("frmKies").Visible = True
            Else
                DoeEindePelsalix()
            End If
        Catch ex As Exception
            ErModule = "PelsalixW dn FrmBoekWyz_FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter is turned into a Tab keystroke so focus moves to the next control, and
    ''' SuppressKeyPress keeps the Enter from reaching the focused control; F1 and F2 both open the
    ''' help page.
    ''' </summary>
    Private Sub FrmBoekWyz_KeyDown(sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/berekenen-algemeen-logisal")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "PelsalixW dn Keydown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Reads bookings 1, 2, 3 and so on until LeesBoeking puts "LEEG" in SL(1,1). Each booking adds
    ''' one line to LstSL and one entry to SK, keeping list positions and SK keys aligned. It does
    ''' not clear LstSL itself, so every caller clears the items first.
    ''' </summary>
    Public Sub KiesSlip()
        Try
            Fase = 0
            ErBnaam = ""
            Dim lstlijn As String    'voorbereiden lijn in de lijstbox
            Dim SomSlechtsEenAwfHoog As Boolean
            Dim nn As Integer        'nummer van de kolommen die worden geprint
            Dim ntel As Integer
            Dim N As Integer         'teller

            lstlijn = ""
            ' SK is refilled from position 1 on every call, so SKteller ends equal to the number
            ' of listed bookings.
            SKteller = 0
            SomSlechtsEenAwfHoog = False
            lblWg.Text = WG(1)
            lblEmp.Text = EmpNaam
            lblList.Text = "Per.   Periodedd          Netto  1steLK      Bedrag      Maakdatum/tijd          AWf"

            Fase = 5660
            N = 0
            BoeknEind = False
            Do Until BoeknEind = True      'deze code is ontleend aan NaamCode 8010
                N = N + 1
                Fase = 5670
                LeesBoeking(N)
                Fase = 5680
                ' This is the stop condition after the last booking. While was88 is False the
                ' branch also sets the empty-list label and disables the list and its buttons.
                ' Shown relies on was88 being True during Load.
                If SL(1, 1) = "LEEG" Then
                    BoeknEind = True
                    If Not was88 Then
                        lblList.Text = "Geen boekingen voor deze werknemer"
                        LstSL.Enabled = False
                        CmdBoekWijz.Enabled = False
                        cmdDel.Enabled = False
                        CmdAllesWeg.Enabled = False
                    End If
                Else                   'ontleend aan 8030
                    ' Pads the period to three digits, for example "7" becomes "0007" and then
                    ' Right(…, 3) gives "007".
                    Oude = "000" & SL(1, 2) 'periode
                    Oude = Strings.Right(Oude, 3)
                    lstlijn = Oude
                    lstlijn = lstlijn & "  " & SL(1, 3) 'soort
                    ' The net amount is formatted by DoubleToDecs with 2 as its second argument,
                    ' prefixed with ten spaces and cut to the rightmost 10 characters, so shorter
                    ' values line up on the right under the header.
                    Oude = DoubleToDecs(Val(SL(3, 5)), 2) 'netto
                    Oude = "          " & Oude
                    Oude = Strings.Right(Oude, 10)
                    lstlijn = lstlijn & "  " & Oude
                    lstlijn = lstlijn & "    " & SL(20, 1) ' lkst 1
                    ' The same padding is used for the amount, but the cut is to 12 characters. A
                    ' value of at least two characters therefore comes out 12 wide.
                    Oude = DoubleToDecs(Val(SL(20, 3)), 2) 'Bedrag
                    Oude = "          " & Oude
                    Oude = Strings.Right(Oude, 12)
                    lstlijn = lstlijn & "  " & Oude
                    lstlijn = lstlijn & "    " & SL(1, 4) 'Maakdatum/tijd
                    ' AWf column: "LAAG" in row 5, column 15 shows Laag. Otherwise the first line
                    ' from row 20 tagged "WNSWE*" decides: "AWFHerzien" in column 12 shows
                    ' Herzien, anything else Hoog. If no such line exists, nothing is appended.
                    If SL(5, 15) = "LAAG" Then
                        ' Despite its name, this flag becomes True when at least one booking is
                        ' still LAAG, and it sets the final button state after the loop.
                        SomSlechtsEenAwfHoog = True
                        lstlijn = lstlijn & "   Laag"
                    Else
                        For ntel = 20 To SlLaatste
                            If SL(ntel, 15) = "WNSWE*" Then
                                If SL(ntel, 12) = "AWFHerzien" Then
                                    lstlijn = lstlijn & "   " & "Herzien"
                                Else
                                    lstlijn = lstlijn & "   " & "Hoog"
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    Fase = 20
                    SKteller = SKteller + 1
                    ' SK holds the creation stamp as the key of the booking. Wijzig1Boeking,
                    ' Verwijder1Boeking and HerzieBoeking receive SK(SelectedIndex + 1) from the
                    ' handlers.
                    SK(SKteller) = SL(1, 4) ' maakdatum en maaktijd
                    LstSL.Items.Add(lstlijn)
                    ' Per-booking setting only; the check after the loop overrides it with the
                    ' result for all bookings.
                    If SL(5, 15) = "LAAG" Then
                        btnAwfHerzien.Enabled = True
                        btnAllesHerzien.Enabled = True
                    Else
                        btnAwfHerzien.Enabled = False
                        btnAllesHerzien.Enabled = False
                    End If
                    Fase = 28
                    ' Blanks row 1 of SL so that values of this booking are not present when the
                    ' next one is read.
                    For nn = 1 To 15
                        SL(1, nn) = ""
                    Next nn
                    nn = 0
                    Fout = 0
                End If
                nn = 0
            Loop
            ' Both revise buttons stay enabled only if some listed booking is still Laag.
            If SomSlechtsEenAwfHoog Then
                btnAwfHerzien.Enabled = True
                btnAllesHerzien.Enabled = True
            Else
                btnAwfHerzien.Enabled = False
                btnAllesHerzien.Enabled = False
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - Sub KiesSlip"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the info text, applies the delete right, fills the list and selects the last booking.
    ''' With no bookings, Count - 1 is -1, which leaves the ListBox without a selection.
    ''' </summary>
    Private Sub FrmBoekWyz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""
            SetToolTips()
            Dim InfoTekst As String
            InfoTekst = "Selecteer een boeking. Kies daarna voor Wijzigen, AWf-Herzien  (of Verwijderen). " & vbCr
            InfoTekst = InfoTekst & "AWf-Herzien gebruikt u als u de AWf-premie in een boeking wilt wijzigen van Laag (Vast) naar Hoog (Herzien)." & vbCr & vbCr
            InfoTekst = InfoTekst & "Verwijderen van boekingen per periode of meer kan via Beheer > Verwijderen boekingen."
            LblXP.Text = InfoTekst
            Me.Text = "Historie boekingen " & WgNr & " " & WG(1).Trim
            ' Mid$ is 1-based, so this reads the 40th character of the rights string; "0" there
            ' disables single-booking delete.
            If Mid$(gebruiker.rechten, 40, 1) = "0" Then
                cmdDel.Enabled = False
            Else
                cmdDel.Enabled = True
            End If
            LstSL.Items.Clear()
            KiesSlip()
            Fase = 882
            LstSL.SelectedIndex = LstSL.Items.Count - 1
            Fase = 884
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - FormBoekWyz-Load"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected booking for change through Wijzig1Boeking, checks whether the AWf
    ''' parameters have moved since the booking was made, and then either undoes everything or opens
    ''' frmEmolu.
    ''' </summary>
    Private Sub CmdBoekWijz_Click(sender As Object, e As EventArgs) Handles CmdBoekWijz.Click
        'uitgangspunten/verwachtingen:
        ' 1. Herhaal boekingen komen hier niet voor, wel de serieboekingen
        ' 2. In deze routine is nog geen duidelijkheid over het flex-vast bedrag AWF
        Dim Antw As DialogResult
        Try
            Fase = 0
            ErBnaam = ""
            WasAwfHerzien = False
            ' Passes the SK key, the 1-based position and the number of bookings; with nothing
            ' selected, SelectedIndex is -1, so SK(0) and position 0 are passed.
            Wijzig1Boeking(SK(LstSL.SelectedIndex + 1), LstSL.SelectedIndex + 1, LstSL.Items.Count, False)
            Fase = 1367
            BoodschapTekst = "Reserveringen worden teruggezet."
            frmBoodschap.ShowDialog()
            Me.Refresh()
            Fase = 1371
            BoekWyz1 = True
            BoekWyzSlipfile = True
            ' 3. Als de AWf parameters sedert de boeking zijn gewijzigd => vraag wat nu te doen
            If ZijnParamAwfGewijzigd() Then
                Oude = "De parameters mbt AWf flex of vast zijn nu anders dan destijds toen de boeking is gemaakt." & vbCr
                Oude = Oude & "Wilt u die uit de boeking aanhouden?"
                Antw = MessageBox.Show(Oude, "Wijzigen boeking en AWf", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If Antw = DialogResult.Cancel Then
                    If BoekWyzSlipfile Then 'Terug naar kopie1
                        Fase = 2377
                        ErBnaam = BWkopi2
                        ' Cancel undoes the change: BWkopi overwrites BWOrig (overwrite True), the
                        ' flags are cleared and the BW buffer (rows 0 to 100, columns 0 to 15) is
                        ' blanked before leaving.
                        FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                    End If
                    BoekWyzSlipfile = False
                    WasAwfHerzien = False
                    BoekWyz1 = False
                    BoekWyz2 = False
                    For n = 0 To 100
                        For m = 0 To 15
                            BW(n, m) = ""
                        Next
                    Next
                    Exit Sub
                ElseIf Antw = vbNo Then
                    AwfHoudtPmBoekng = False
                Else
                    AwfHoudtPmBoekng = True
                End If
            End If
            Fase = 1377
            ' VanForm tells frmEmolu where it came from. Hiding instead of closing keeps
            ' FormClosing from running, so frmKies is not shown and the application does not end.
            VanForm = "Historie"
            frmEmolu.Show()
            Oude = "VanWijzigen"
            Me.Visible = False
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - CmdBoekWijz"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Compares AWf settings stored in the booking buffer BW with the current employee data. A
    ''' different flex flag returns True at once. Otherwise the first difference among contract
    ''' duration, written AO, annual hours norm, the employment flag and character 20 of Emp(58)
    ''' gives True. An exception goes to ErPres and yields False, because each failing comparison
    ''' runs before Resultaat is set.
    ''' </summary>
    Private Function ZijnParamAwfGewijzigd() As Boolean
        Dim Resultaat As Boolean = False
        Try
            Fase = 6147
            Dim flexparam As String = "0"
            ' The flex flag is character 24 of Emp(58) (index 23); a shorter string counts as "0".
            If Emp(58).Length >= 24 Then
                If Emp(58).Substring(23, 1) = "1" Then flexparam = "1"
            End If
            If BW(4, 13) <> flexparam Then
                Return True
            End If
            ' 3 parameters + alleen als flex==0
            If BW(5, 8) <> sociaalInformatie.contractDuur.ToString Then
                Resultaat = True
            ElseIf BW(5, 9) <> sociaalInformatie.SchriftelijkeAO.ToString Then
                Resultaat = True
            ElseIf CType(BW(5, 7), Integer) <> sociaalInformatie.Jaarurennorm Then
                Resultaat = True
            Else
                Dim AWfdienstverband As String = "0"
                ' An insurance-duty influence of 4 or 5 maps to "1", any other value to "0". For
                ' example, 5 gives "1", and a booking with "0" in BW(5,10) then counts as changed.
                If sociaalInformatie.invloedVerzekeringsPlicht = 4 Or sociaalInformatie.invloedVerzekeringsPlicht = 5 Then AWfdienstverband = "1"
                If BW(5, 10) <> AWfdienstverband Then 'dit is dus de nieuwe (uit emp-gegevens)
                    Resultaat = True
                ElseIf BW(5, 11) <> Emp(58).Substring(19, 1) Then
                    Resultaat = True
                End If
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - ZijnParamAwfGewijzigd"
            ErPres()
        End Try
        Return Resultaat
    End Function
    Private Sub cmdDel_Click(sender As Object, e As EventArgs) Handles cmdDel.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim IsTestKantoor As Boolean = False
            ' Character 8 of the options decides IsTestKantoor: 2 gives False, 3 gives False
            ' unless naamKantoor equals the listed name, and every other value gives True.
            If Val(instellingen.opties.Substring(7, 1)) = 2 Then
                IsTestKantoor = False
            ElseIf Val(instellingen.opties.Substring(7, 1)) = 3 And instellingen.naamKantoor <> "RENVOFEN" Then
                IsTestKantoor = False
            Else : IsTestKantoor = True
            End If
            'vraag ESS toestemming
            If WG(40).Length >= 35 AndAlso WG(40).Substring(34, 1) = "1" And sociaalInformatie.Less = 1 Then
                ' The warning only appears when IsTestKantoor is False; answering Yes cancels the
                ' delete before anything changes.
                If Not IsTestKantoor Then
                    MessBody = "LogiSal-ESS is momenteel niet beschikbaar. Dat betekent dat uw acties niet doorgezet kunnen worden. Ook niet achteraf."
                    MessBody &= Environment.NewLine
                    MessBody &= "Wilt u stoppen met verwijderen?"
                    MessKop = "Verwijderen en ESS"
                    Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Antw = vbYes Then Exit Sub
                End If
            End If
            ' Deleting a booking that is not the last one gets an extra warning, since later
            ' bookings were calculated after it.
            If LstSL.SelectedIndex < LstSL.Items.Count - 1 Then 'Als het niet de laatste is
                Oude = "Het verwijderen van een boeking (die niet de laatste is) kan verstorend werken op de berekeningen van inhoudingen (sociale lasten) in latere berekeningen." & vbCr
                Oude = Oude & "Weet u zeker dat u deze wilt verwijderen?"
            Else
                Oude = "Weet u zeker dat u deze wilt verwijderen?"
            End If
            Fase = 131

            MessKop = "Verwijderen"
            MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = vbNo Then Exit Sub
            'Relevantie sociaal informatie uit gegevens werkgever
            Fase = 133
            If WG(40).Length >= 35 Then
                Oude = EmpNr ' EmpStamGegevens wijzigt EmpNr
                LeesEmpStam()
                If WG(40).Substring(34, 1) = "1" And sociaalInformatie.Less = 1 Then
                    Fase = 134
                    ' Reloads the selected booking into SL, because VerwijderBoekingInLess builds
                    ' the document name from SL(1,2), SL(1,9) and SL(1,10).
                    LeesBoeking(LstSL.SelectedIndex + 1)
                    Fase = 135
                    If IsTestKantoor Then
                        VerwijderBoekingInLess()
                        MessageBox.Show("LogiSal-ESS is geinformeerd.", "LogiSal-Ess", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
            Fase = 146
            ' Local removal by SK key, position and count, after which the list is rebuilt from
            ' the stored bookings.
            Verwijder1Boeking(SK(LstSL.SelectedIndex + 1), LstSL.SelectedIndex + 1, LstSL.Items.Count)
            Fase = 139
            LstSL.Items.Clear()
            KiesSlip()
            Fase = 65
            cmdEinde.Focus()
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - CmdDel"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the payslip document of the booking currently in SL from the remote portal. A token
    ''' is requested first, and the document is then identified by the same fields that make up its
    ''' PDF file name. The caller must have loaded the booking into SL.
    ''' </summary>
    Public Sub VerwijderBoekingInLess()
        Try
            Fase = 132
            ErBnaam = ""
            Dim ApiHelper As New LessClass.Helpers.ApiHelpers()
            ApiHelper.GetToken()
            ' De WNr en de periNr zijn hier ontleend  aan de geselecteerde boeking
            Fase = 136
            ' The name has the form Pad &
            ' WgNr\LogiKlantnr.WgNr_<SL(1,10)>_P_<ditJaar>_<period>_<SL(1,9)>.pdf, with the period
            ' passed through ConvertToInt32 before ToString.
            Dim bestandsnaam As String = Pad & WgNr & "\" & LogiKlantnr & "." & WgNr & "_" & SL(1, 10).Trim & "_P_" & ditJaar.ToString & "_" & ConvertToInt32(SL(1, 2)).ToString & "_" & SL(1, 9) & ".pdf"
            ' Keeps the document name in ErBnaam so the error message names the document that
            ' failed.
            ErBnaam = bestandsnaam
            Fase = 137
            ' Uses the same employee, year, period and SL(1,9) values as the file name, with
            ' document type LCStaatVanLoon.
            Dim DocToDelete As New LessClass.Helpers.IDocuments(bestandsnaam, SL(1, 10).Trim, LogiKlantnr & "." & WgNr, ditJaar, ConvertToInt32(SL(1, 2)), SL(1, 9), LessClass.EnumDocType.LCStaatVanLoon)
            ApiHelper.DeleteDoc(DocToDelete)
            ErBnaam = ""
        Catch ex As System.Net.WebException When TypeOf ex.Response Is System.Net.HttpWebResponse AndAlso
                                                 CType(ex.Response, System.Net.HttpWebResponse).StatusCode = System.Net.HttpStatusCode.NotFound
            ' The portal does not hold this slip (it was never sent), so there is nothing to delete.
            ErBnaam = ""
        Catch ex As Exception
            ' Other errors are shown here and raised again, so the caller does not carry on with the
            ' local deletion.
            MsgBox("Verwijderen boeking in Less niet gelukt: " & Fase.ToString & " - " & ErBnaam)
            ' Throw without an argument keeps the original stack trace for the caller's Catch.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds lsf from every booking except the selected one and writes the result with
    ''' SchrijfSlipFile. With three bookings and the second selected, the rows of bookings 1 and 3
    ''' are joined in order.
    ''' </summary>
    Public Sub Verwijder()
        Try
            ErBnaam = ""
            Fase = 0
            Dim slfSk As String = ""
            Dim lsfN As Integer = 0
            ' Temporary buffer of rows 0 to 10000; exceeding it raises an exception that ErPres
            ' reports, and then nothing is written.
            Dim lsfTmp(10000, 15) As String
            Dim lsfTeller As Integer = 0
            Dim lsfKolom As Integer = 0
            Dim SlfN As Integer = 0
            Dim GekozenTel As Integer = 0

            slfSk = SK(LstSL.SelectedIndex + 1)
            GekozenTel = LstSL.SelectedIndex + 1
            lsfN = 0
            BoeknEind = False ' lees bd
            Do Until BoeknEind = True ' deze zit ook in 4030, rinzl
                lsfN = lsfN + 1
                Fase = 5670
                ' The loop stops once lsfN passes the number of listed bookings, so the list must
                ' match the stored bookings.
                If lsfN > LstSL.Items.Count Then Exit Do
                Fase = 5671
                If lsfN <> GekozenTel Then
                    LeesBoeking(lsfN)
                    For SlfN = 1 To SlLaatste
                        lsfTeller = lsfTeller + 1
                        For lsfKolom = 1 To 15
                            ' Each row of the booking, from 1 to SlLaatste, gets the next free row
                            ' in lsfTmp, columns 1 to 15.
                            lsfTmp(lsfTeller, lsfKolom) = SL(SlfN, lsfKolom)
                        Next
                    Next
                End If
            Loop
            For SlfN = 1 To lsfTeller
                For lsfKolom = 1 To 15
                    lsf(SlfN, lsfKolom) = lsfTmp(SlfN, lsfKolom)
                Next
            Next
            ' lsfLaatste must match the copied row count, because SchrijfSlipFile and LstSL_Click
            ' walk lsf up to it.
            lsfLaatste = lsfTeller
            SchrijfSlipFile(WgNr, EmpNr)
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - Sub Verwijder"
            ErPres()
        End Try
    End Sub

    Private Sub cmdTerug_Click(sender As Object, e As EventArgs) Handles cmdTerug.Click
        Try
            Fase = 0
            ErBnaam = ""
            WasAwfHerzien = False
            ' False makes FormClosing show frmKies again instead of ending the application.
            quitingApplication = False
            Close()

        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - CmdTerug"
            ErPres()
        End Try
    End Sub

    Private Sub cmdEinde_Click(sender As Object, e As EventArgs) Handles cmdEinde.Click
        Try
            Fase = 0
            ErBnaam = ""
            WasAwfHerzien = False
            'slipfile al weggeschreven
            Bnaam = Pad & WgNr & "\" & WgNr & "EM" & EmpNr & ".dat"
            SchrijfOpenBestandenFix(False, False)
            ' Set before Close so that FormClosing calls DoeEindePelsalix.
            quitingApplication = True
            Close()
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - CmdEinde"
            ErPres()
        End Try
    End Sub

    Private Sub FrmBoekWyz_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Fase = 0
            ErBnaam = ""
            ' was88 asks for an immediate delete of the selected booking, which Load has set to
            ' the last one. The flag is cleared first so this fires only once.
            If was88 Then
                was88 = False
                Fase = 5
                cmdDel_Click(sender, e)
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - FrmBoekWyz_Shown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every booking of the employee: after confirmation it may send each one to the
    ''' portal, then removes the employee's SL file and returns to frmKies.
    ''' </summary>
    Private Sub CmdAllesWeg_Click(sender As Object, e As EventArgs) Handles CmdAllesWeg.Click
        Dim n As Integer
        Dim IsTestKantoor As Boolean
        Try
            ErBnaam = ""
            Fase = 0
            MessKop = "Boekingen verwijderen"
            Oude = "Maak altijd eerste een kopie voor u iets verwijdert!"
            Oude = Oude & Environment.NewLine & Environment.NewLine & "Wilt u alle boekingen van deze werknemer verwijderen?"
            MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = vbYes Then
                IsTestKantoor = False
                If Val(instellingen.opties.Substring(7, 1)) = 2 Then
                    IsTestKantoor = False
                ElseIf Val(instellingen.opties.Substring(7, 1)) = 3 And instellingen.naamKantoor <> "RENVOFEN" Then
                    IsTestKantoor = False
                Else
                    IsTestKantoor = True
                End If
                'vraag ESS toestemming
                If WG(40).Length >= 35 Then
                    LeesEmpStam()
                    If WG(40).Substring(34, 1) = "1" And sociaalInformatie.Less = 1 Then
                        If Not IsTestKantoor Then
                            MessBody = "LogiSal-ESS is momenteel niet beschikbaar. Dat betekent dat uw acties niet doorgezet kunnen worden. Ook niet achteraf."
                            MessBody &= Environment.NewLine
                            MessBody &= "Wilt u stoppen met verwijderen?"
                            MessKop = "Verwijderen en ESS"
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If Antw = vbYes Then Exit Sub
                        End If
                    End If
                End If
                ' Each booking from 1 up to the "LEEG" marker is loaded into SL and sent to
                ' VerwijderBoekingInLess. An error other than not-found lands in the Catch below
                ' before Kill is reached.
                If IsTestKantoor Then
                    n = 0
                    BoeknEind = False ' lees bd
                    Do Until BoeknEind = True
                        n = n + 1
                        LeesBoeking(n)
                        If SL(1, 1) = "LEEG" Then
                            BoeknEind = True
                        Else
                            VerwijderBoekingInLess()
                        End If
                    Loop
                End If
                ' Example: WgNr "12" and EmpNr "7" give Pad & "12\12SL7.dat"; Kill raises an error
                ' if the file is missing.
                Bnaam = Pad & WgNr & "\" & WgNr & "SL" & EmpNr & ".dat"
                Kill(Bnaam)
                If WG(40).Length >= 35 AndAlso WG(40).Substring(34, 1) = "1" And sociaalInformatie.Less = 1 Then 'ESS-werkgever
                    If IsTestKantoor Then
                        MessageBox.Show("LogiSal-ESS is geinformeerd.", "LogiSal-ESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                frmKies.Show()
                ' Close runs FormClosing, which also sets frmKies visible when quitingApplication
                ' is False.
                Me.Close()
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - Sub AllesWeg"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new ToolTip each call; Load calls it once.
    ''' </summary>
    Private Sub SetToolTips()
        Dim ToolTip1 As New ToolTip
        Try
            Fase = 0
            ErBnaam = ""
            ToolTip1.SetToolTip(CmdBoekWijz, "U kunt de boeking wijzigen en opnieuw berekenen.")
            ToolTip1.SetToolTip(cmdDel, "De geselecteerde boeking wordt verwijderd.")
            ToolTip1.SetToolTip(CmdAllesWeg, "Alle boekingen van deze werknemer worden verwijderd.")
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - SetToolTips"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Finds the GekozenNr-th "STARTSLIP" row in lsf and enables the revise buttons when the AWf
    ''' mark four rows below it, in column 15, is "LAAG". This is the same place KiesSlip reads as
    ''' SL(5,15). lsf must hold the bookings in list order; for the third item, the third STARTSLIP
    ''' row N is checked at lsf(N + 4, 15).
    ''' </summary>
    Private Sub LstSL_Click(sender As Object, e As EventArgs) Handles LstSL.Click
        Dim N As Integer
        Dim VminP As Integer
        Dim hlp As Integer
        Dim GekozenNr As Integer
        Try
            Fase = 0
            ErBnaam = ""
            N = 0
            VminP = 0
            GekozenNr = LstSL.SelectedIndex + 1
            Fase = 40
            hlp = 0
            For N = 1 To lsfLaatste
                If lsf(N, 1) = "STARTSLIP" Then
                    hlp = hlp + 1
                    If hlp = GekozenNr Then
                        Fase = 80
                        If lsf(N + 4, 15) = "LAAG" Then ' dwz nog niet herzien
                            btnAwfHerzien.Enabled = True
                            btnAllesHerzien.Enabled = True
                        Else
                            btnAwfHerzien.Enabled = False
                            btnAllesHerzien.Enabled = False
                        End If
                    End If
                End If
            Next N
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - lstSL-Click"
            ErPres()
        End Try
    End Sub
    Private Sub LstSL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSL.SelectedIndexChanged

    End Sub

    Private Sub btnAwfHerzien_Click(sender As Object, e As EventArgs) Handles btnAwfHerzien.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Revises the selected booking, then clears and refills the list and selects the last
            ' booking again.
            HerzieBoeking(SK(LstSL.SelectedIndex + 1), LstSL.SelectedIndex + 1, LstSL.Items.Count, False)
            Fase = 160
            LstSL.Items.Clear()
            KiesSlip()
            Fase = 170
            LstSL.SelectedIndex = LstSL.Items.Count - 1
        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - BtnAwfHerzien"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Changes one Laag booking to Hoog in lsf and writes the slip file. With OnderdrukMelding True
    ''' no message boxes appear, which is how btnAllesHerzien runs it over every booking.
    ''' </summary>
    Public Sub HerzieBoeking(Geselecteerde As String, GekozenNr As Integer, Aantalboekingen As Integer, Serie As Boolean _
                             , Optional OnderdrukMelding As Boolean = False)
        Try
            Dim z As Integer
            Dim GekozenTel As Integer
            Dim VastPercentage As Double
            Dim AWFBedrag As Double
            Dim i As Integer
            Dim n As Integer
            Dim j As Integer
            Dim k As Integer
            Dim m As Integer
            Dim BedragFlex As Double

            Fase = 0
            ErBnaam = ""
            z = 0
            GekozenTel = 0
            '1. zoek in werkgeversbestand het AWf laag percentage ; dit is een voorwaarde
            Fase = 20
            ' The new rate comes from AP(29); AWFBedrag below only checks that a "WNSWE*" entry
            ' exists in the employer data.
            VastPercentage = AP(29)

            AWFBedrag = 0
            i = 350
            ' Scans 11 blocks of 30 entries (i = 350, 380 … 650); the tag sits at i + 2 and the
            ' amount at i + 5, and the last match wins. A zero result ends the routine.
            Do Until i > 650
                If WG(i + 2) = "WNSWE*" Then
                    AWFBedrag = Val(WG(i + 5))
                End If
                i = i + 30
            Loop
            Fase = 40
            If AWFBedrag = 0 Then
                If Not OnderdrukMelding Then
                    MessageBox.Show("Kan AWf-Laag niet vinden ", "Herzie AWf", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Exit Sub
            End If
            '2. Als de geselecteerde boeking al WNSWE*-HOOG is => vertel dat niet herzien
            Fase = 60
            GekozenTel = 0
            ' Counts "STARTSLIP" rows to reach the chosen booking; a booking already marked "HOOG"
            ' is left unchanged.
            For j = 1 To lsfLaatste
                If lsf(j, 1) = "STARTSLIP" Then
                    GekozenTel = GekozenTel + 1
                    If GekozenTel = GekozenNr Then
                        Fase = 80
                        If lsf(j + 4, 15) = "HOOG" Then
                            If Not OnderdrukMelding Then
                                MessageBox.Show("Deze boeking is al met hoog geboekt en kan niet herzien worden. ", "Herzie AWf", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                            Exit Sub
                        End If
                        Fase = 90
                        'zoek nu het groepcodeteken van het einde van de boeking/tegenboeking dat het laatste onderdeel van de boeking bevat, voor het wegschrijven van (teg)boeking; of einde gevonden en schrijf sociale last en slechts
                        'zoek nu het nummer van de eindeslip
                        k = j + 100
                        ' k defaults to j + 100 when no "EINDESLIP" follows, and the loop below
                        ' then runs over those rows.
                        For n = j To lsfLaatste
                            If lsf(n, 1) = "EINDESLIP" Then
                                k = n
                                Exit For
                            End If
                        Next
                        'haal het verhogingsbedrag en maak de boeking;
                        Fase = 100
                        For m = j To k
                            If lsf(m, 15) = "WNSWE*" Then
                                ' New amount = AP(29) / 100 × base in column 2, rounded to 2
                                ' decimals; for example, 5 and 2000 give 100.00.
                                BedragFlex = Math.Round((VastPercentage / 100) * Val(lsf(m, 2)), 2)

                                ' Commas are replaced so the stored values always use a decimal
                                ' point, whatever the regional setting.
                                lsf(m, 3) = Format(BedragFlex, "####0.00").Replace(",", ".")
                                lsf(m, 4) = Format(AP(29), "##0.0000").Replace(",", ".")
                                ' Keeps the first 10 characters of the description and appends
                                ' "AWf-Flex"; a shorter text makes Substring throw.
                                lsf(m, 5) = lsf(m, 5).Substring(0, 10) & "AWf-Flex"
                                lsf(m, 12) = "AWFHerzien"
                            End If
                        Next
                        Fase = 110
                        ' Marking the booking "HOOG" makes a repeated call stop at the check
                        ' above; column 12 "AWFHerzien" makes KiesSlip show Herzien.
                        lsf(j + 4, 15) = "HOOG"
                    End If
                End If
            Next
            Fase = 150
            ' The file is written even when no booking matched GekozenNr.
            SchrijfSlipFile(WgNr, EmpNr)
            Fase = 199
        Catch ex As Exception
            ErModule = "JalleToN - frmHistorie - HerzieBoeking"
            ErPres()
        End Try
    End Sub

    Private Sub btnAllesHerzien_Click(sender As Object, e As EventArgs) Handles btnAllesHerzien.Click
        Dim z As Integer
        Try
            Fase = 0
            ErBnaam = ""
            For z = 1 To SKteller
                ' Each call suppresses its messages, skips bookings already Hoog and writes the
                ' slip file itself before the list is rebuilt.
                HerzieBoeking(SK(z), z, SKteller, False, True)
            Next
            Fase = 160
            LstSL.Items.Clear()
            KiesSlip()
            Fase = 170
            LstSL.SelectedIndex = LstSL.Items.Count - 1

        Catch ex As Exception
            ErModule = "JalleToN - FrmBoekWyz - BtnAllesHerzien"
            ErPres()
        End Try
    End Sub
End Class
