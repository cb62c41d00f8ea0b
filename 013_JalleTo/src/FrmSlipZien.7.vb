' Backs a payslip preview form with two routines. The proforma button saves the lsf table and runs
' Boekschijf. It then stores a PROFORMA slip id and layout code, saves settings, starts a separate
' year-specific executable with a BoekenEnPrinten command line, and restores the saved state. When
' the form is shown, it runs three checks on the calculation rows in SL and the employee fields in
' Emp: it offers to revise AWf-laag, blocks booking when contract hours are zero, and warns about
' multiple LKV. Fase is set before each step, and ErModule names the routine, so ErPres can report
' where an error happened.
Imports JalleTo.JalleToBas
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports LogiSal.ModLogiSal

Partial Public Class FrmSlipZien
    Inherits System.Windows.Forms.Form

    Private Sub CmdProforma_Click(sender As Object, e As EventArgs) Handles CmdProforma.Click

        ' Holds the command line passed to the external program: the employer, employee, slip id
        ' and layout code, then either the login name or the fixed word sup.
        Dim OpdrachtStr As String
        Try

            Fase = 0
            ErBnaam = ""
            sl(3, 8) = ""

            ' Copies every lsf cell in the 0–10000 by 0–15 range, plus lsfLaatste, so the table
            ' can be put back exactly after Boekschijf and the launch have run.
            Dim slBewaar(10000, 15) As String
            Dim lsFlaatsteBewaar As Integer = lsfLaatste
            For i = 0 To 15
                For j = 0 To 10000
                    slBewaar(j, i) = lsf(j, i)
                Next
            Next

            Fase = 3
            Boekschijf()
            Fase = 5
            ' Boekschijf can set DemoStop or DagenTeVeel; each flag is reset here before leaving,
            ' so the next click starts clean, and the lsf snapshot is not restored on these early
            ' exits.
            If DemoStop Then
                DemoStop = False
                Exit Sub
            End If

            Fase = 7
            If DagenTeVeel Then
                DagenTeVeel = False
                Exit Sub
            End If


            Fase = 9
            ' The slip id and layout go to the per-user gebruiker object or the shared
            ' instellingen object, depending on the multiUser setting; the command line below
            ' reads from the same object.
            If instellingen.multiUser = "199959" Then
                gebruiker.slipIdPrinten = "PROFORMA" & sl(1, 4)  'als Loonheffingsnummer is gezocht i.v.m. open
                ' Only the first three characters of WG(17) become the layout code; if WG(17) is
                ' shorter, Substring throws and the handler at the end reports it.
                gebruiker.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
            Else
                instellingen.SlipIDPrinten = "PROFORMA" & sl(1, 4)  'als Loonheffingsnummer is gezocht i.v.m. open
                instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
            End If
            If VanForm = "Historie" Then 'bij Historie bepalen wat geprint moet worden
                If instellingen.multiUser = "199959" Then
                    gebruiker.slipIdPrinten = "PROFORMA" & sl(1, 4)  'als Loonheffingsnummer is gezocht i.v.m. open
                    gebruiker.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                Else
                    instellingen.SlipIDPrinten = "PROFORMA" & sl(1, 4)  'als Loonheffingsnummer is gezocht i.v.m. open
                    instellingen.layOutCode = ConvertToInt32(WG(17).Substring(0, 3))
                End If
            End If

            ' The employer and employee are recorded and the settings written before the process
            ' starts, and PrintenSlips is added to the open-module list.
            instellingen.werkGeverLaatstGeopend = WgNr
            instellingen.werkNemerLaatstGeopend = EmpNr
            lcSchrijfGebruikerEnInstellingen()
            instellingen.listOpenModules.Add("PrintenSlips")

            If instellingen.multiUser = "199959" Then
                OpdrachtStr = "BoekenEnPrinten " & WgNr & " " & EmpNr & " " & gebruiker.slipIdPrinten & " " & gebruiker.layOutCode & " " & gebruiker.loginNaam
            Else
                OpdrachtStr = "BoekenEnPrinten " & WgNr & " " & EmpNr & " " & instellingen.SlipIDPrinten & " " & instellingen.layOutCode & " sup"
            End If

            ' ErBnaam is reused as the executable path: Pad, then logisal, then the year number,
            ' then .exe.
            ErBnaam = Pad & "logisal" & ditJaar.ToString & ".exe"
            ' Process.Start does not wait, so the restore below runs while the external program
            ' may still be working.
            Process.Start(ErBnaam, OpdrachtStr)

            NaProforma = True

            For i = 0 To 15
                For j = 0 To 10000
                    lsf(j, i) = slBewaar(j, i)
                Next
            Next

            lsfLaatste = lsFlaatsteBewaar 'dat moet terug

            ' Drops the last SL row by blanking columns 1–5 and lowering SlLaatste by one.
            sl(SlLaatste, 1) = ""
            sl(SlLaatste, 2) = ""
            sl(SlLaatste, 3) = ""
            sl(SlLaatste, 4) = ""
            sl(SlLaatste, 5) = ""
            SlLaatste = SlLaatste - 1
            instellingen.SlipIDPrinten = ""  ' Want dat is een eenmalige printopdracht; niet per selectie negeren!
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - CmdProforma"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new ToolTip component on each call and attaches hint texts to the control-values
    ''' button and the manual wage-tax button.
    ''' </summary>
    Private Sub SetToolTips() 'Tool Tips laten verschijnen.

        Dim ToolTip1 As New ToolTip()
        Try
            Fase = 0
            ErBnaam = ""

            ToolTip1.SetToolTip(CmdControleWaarden, "Klik hierop om meer controlewaarden (links) te zien.")
            ToolTip1.SetToolTip(cmdLHhand, "U kunt de loonheffing handmatig verhogen.")
        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - SetToolTips"
            ErPres()
        End Try
    End Sub

    Private Sub GHandMin0_TextChanged(sender As Object, e As EventArgs) Handles GHandMin0.TextChanged

    End Sub

    Private Sub FrmSlipZien_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim LhArt As String
        Dim AwArt As String
        Dim Ai As Integer
        Dim Dif As Long
        Dim DatIn As Date
        Dim nDN As Double
        Dim AWFL As Double
        Dim bericht As DialogResult

        Try

            Fase = 12
            If SL(5, 15) = "LAAG" And SL(5, 11) <> "1" Then 'AWf-laag niet controleren als werknemer 68+1 
                If Not AwfJongOnderGrens Then
                    'Vanaf 1 juli 2014 is de 'puntje-vijfje' is afgeschaft. LET OP: De 'puntje-vijfje' is NA SELECTIE NOG WEL AANWEZIG in het installatiebestand.
                    If IsDatum(Emp(19)) Then
                        ' Adds two months to the start date in Emp(14); Dif counts the days from
                        ' that point to the exit date in Emp(19). For example, if someone starts
                        ' on the first of a month and leaves 40 days later, Dif is negative and
                        ' the prompt appears.
                        DatIn = CDatum(Emp(14), "00/00/0000").AddMonths(2)
                        Dif = DateDiff(DateInterval.Day, DatIn, CDatum(Emp(19), "00/00/0000")) 'met clng niet iets van maken met date mag niet
                        If Dif < 0 Then 'is er nog gerekend met AWf-laag terwijl werknemer binnen 2 maanden uit dienst gaat
                            'In de controle meldt de verloningsmodule netjes: Mogelijk ten onrechte toegepast AWf in verband met einde werknemer. 
                            'Ofwel: sociaalInformatie.invloedVerzekeringsPlicht 4,5,6,7 of datum in dienst <> 2de kwartaal(0)    
                            MessBody = "Werknemer is uit dienst binnen 2 maanden." & vbCr
                            MessBody += "Nu is AWf laag toegepast, maar dat moet hoogstwaarschijnlijk 'herzien' worden." & vbCr
                            MessBody += "Wilt u dat nu meteen doorvoeren?" & vbCr
                            MessBody += "Let op: U moet zelf de boekingen van andere periode(n) herzien (via Historie)."
                            MessKop = "AWf herzien"
                            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            ' Any answer other than No goes ahead, which with YesNo buttons means
                            ' Yes.
                            If Antw <> DialogResult.No Then
                                Fase = 111
                                ' Scans the calculation rows from 20 up to SlLaatste and rewrites
                                ' only the rows marked WNSWE* with type AWFVast.
                                For Ai = 20 To SlLaatste 'alleen bij AWp (WNSWE*) Awf Hoog toegepast
                                    If SL(Ai, 15) = "WNSWE*" And SL(Ai, 12) = "AWFVast" Then
                                        AWFL = AP(29)
                                        ' The new amount is the AP(29) percentage of the base in
                                        ' column 2, rounded to cents. For example, with 7.5 and a
                                        ' base of 1000, nDN is 75.00, which is stored as "75.00".
                                        ' The Replace forces a dot decimal separator whatever the
                                        ' locale.
                                        nDN = Math.Round(AWFL / 100 * Val(SL(Ai, 2)), 2)
                                        SL(Ai, 3) = Format(nDN, "####0.00").Replace(",", ".")
                                        SL(Ai, 4) = Format(AP(29), "##0.0000").Replace(",", ".")
                                        SL(Ai, 5) = "AWf-Flex"
                                        SL(Ai, 12) = "AWFHerzien" 'Type waarde om op terug te zoeken
                                    End If
                                Next
                                SL(5, 15) = "HOOG" ' toepassing af voor het printen
                                Fase = 113
                                LatenZien() ' Er mogen geen latingen voorbij lopen voordat ze geboekt zijn
                                ' Errors while switching to tab 1 and focusing FGWG are cleared,
                                ' so the later checks still run.
                                Try
                                    Fase = 115
                                    SStab1.SelectedIndex = 1
                                    FGWG.Focus()
                                Catch ex As Exception
                                    Err.Clear()
                                End Try
                            End If
                        End If
                    End If
                End If
            End If
            'Controleren: bij einde dienstverband aangevuld no+84 en daarmee gerekend terwijl nog AWf-laag was aangevinkt. 

            Fase = 19
            LhArt = ""
            Try
                ' If Emp(40) or Emp(70) is shorter than two characters, Substring throws; the
                ' fallback of two spaces matches none of the codes tested below, so the
                ' contract-hours check is skipped.
                LhArt = Emp(40).Substring(0, 2)
            Catch ex As Exception
                Err.Clear()
                LhArt = "  "
            End Try
            AwArt = ""
            Try
                AwArt = Emp(70).Substring(0, 2)
            Catch ex As Exception
                Err.Clear()
                AwArt = "  "
            End Try
            If LhArt = "01" Or LhArt = "10" Or LhArt = "11" Or LhArt = "82" Or LhArt = "83" Then
                If AwArt = "11" Or AwArt = "13" Or AwArt = "15" Then
                    If Not IsDate(Emp(19)) Then
                        If sociaalInformatie.invloedVerzekeringsPlicht <> 4 And sociaalInformatie.invloedVerzekeringsPlicht <> 5 Then 'geen WW verzekeringsplichtig
                            ' Val returns 0 for an empty or non-numeric contract-hours field, so a
                            ' missing value also triggers the block.
                            If Val(SL(4, 6)) = 0 Then
                                MessBody = "De belastingdienst schrijft voor dat als Aantal Contracturen = 0 er sprake is van een oproepovereenkomst (en dus AWf-hoog)." & vbCr
                                MessBody += "U vindt het Aantal Contracturen bij Werknemer tab Loon ED > Aantal uren/week. " & vbCr
                                MessBody += "U vindt Oproepkracht bij Werknemer tab Sociaal (Invloed verzekeringsplicht aan de rechterkant). " & vbCr
                                MessBody += "Klik op Help voor complete uitleg. Deze berekening kunt u NIET boeken."
                                MessKop = "AWf laag en Contracturen"
                                bericht = MessageBox.Show(Me, MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0, "https://support.example/kennisbank/c2041-als-0-contract-uren-dan-moet-indicatie-oproepovereenkomst-op-j")
                                ' Disables every booking and printing button, including proforma,
                                ' so this calculation cannot be booked, as the message says.
                                CmdVolg.Enabled = False
                                CmdBenA.Enabled = False
                                cmdBoekEnPrint.Enabled = False
                                CmdBoekEinde.Enabled = False
                                cmdLHhand.Enabled = False
                                CmdProforma.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            ' Controle op meerdere LKV

            Fase = 63
            ' Counts how many of SL(12, 6) through SL(12, 9) hold a non-zero value; any count
            ' above one gives an information message only and blocks nothing.
            Dim countLKV As Integer = 0
            If Val(SL(12, 6)) <> 0 Then countLKV += 1
            If Val(SL(12, 7)) <> 0 Then countLKV += 1
            If Val(SL(12, 8)) <> 0 Then countLKV += 1
            If Val(SL(12, 9)) <> 0 Then countLKV += 1
            If countLKV > 1 Then
                ' The tab is switched and the form refreshed before the message box opens, so the
                ' Kostprijs figures are visible behind it.
                SStab1.SelectedIndex = 1 'op LinkerZijde20
                Me.Refresh()
                MessBody = "Er wordt in deze berekening meer dan 1 LKV toegepast. Zie tab Kostprijs." & vbCr
                MessBody += "Dat kan goed zijn maar is niet waarschijnlijk. Wilt u dat controleren? " & vbCr
                MessBody += "Dit werkt door in het journaal en de loonaangifte." & vbCr
                MessBody += "In de jaarspecificatie LKV/LIV worden de samenloopregels toegepast en wordt de subsidie beperkt tot 1."
                MessKop = "Loonkostenvoordeel LKV"
                Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ErModule = "JalleToN - FrmSlipZien - FrmSlipZien_Shown"
            ErPres()
        End Try

    End Sub
End Class
