' Form event handlers for the employer maintenance screen. Tab and sub-tab clicks put a help text,
' built up in the shared string GeneralFunctions.Oude, into lblPicKop. The previous/next buttons
' first save the current employer, then walk the WGdex index in a circle, skipping blocked
' entries, and reload the form for the chosen employer. Checkbox and combo handlers write single
' fields of the ResStam row picked by ModWg.ResNr. Other buttons open modal dialogs, close the
' form toward the ledger, or write the chosen CAO code into every employee record. Each handler
' resets Fase and ErBnaam first and reports failures through ErModule and ErPres.
Option Explicit On
Option Strict Off

Imports SelnoDor

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the help text for the selected main tab line by line in GeneralFunctions.Oude,
    ''' joining lines with vbCr. It then copies the text to lblPicKop and empties Oude again, so the
    ''' shared scratch string holds no stale text.
    ''' </summary>
    Private Sub sstab1_click(ByVal sender As Object, ByVal e As EventArgs) Handles SStab1.Click
        Try
            ' Fase is a step marker. Handlers set it to 0 on entry, and longer methods raise it
            ' before each stage, so its value at an exception shows how far the code got.
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Oude = ""

            ' Only TabDiversen shows cmdCaoEmps; every other listed tab hides it. A tab whose name
            ' is not listed leaves Oude empty, which clears the label and keeps the button's
            ' visibility unchanged.
            If SStab1.SelectedTab.Name = "TabAlgemeen" Then
                GeneralFunctions.Oude = "Hier vult u o.a. het standaard aantal uren in de week in."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "De sociale lasten vindt u op tab INHOUDINGEN. Het vakantiegeld op de tab RESERVERINGEN."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Op de tab DIVERSEN staan belangrijke zaken c.q. instellingen. Kijk hier svp naar. "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Rechts vindt u navigatieknoppen met pijlen waarmee u naar de vorige/volgende werkgever kunt."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Druk F2 als u help wenst."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabInhoudingen" Then
                GeneralFunctions.Oude = "De inhoudingen zijn verdeeld naar soort: Werknemersverzekeringen - Pensioen - Sociale fondsen ed."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Alle inhoudingen op de subtab Werknemersverzekeringen gaan mee in de loonaangifte."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "De percentages die worden weergegeven gelden op de datum onderin het scherm en kunnen afhankelijk zijn van de berekeningsmethode."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Dubbelklik op een inhouding als u gegevens wilt wijzigen."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "AWf 2020: U ziet alleen het % 'Vast' maar deze inhouding is ook voor 'Flex'."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabIndelingSlip" Then
                GeneralFunctions.Oude = "Hier kiest u om te beginnen de lay-out voor de salarisspecificaties. "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "U kunt de vele lay-outs testen via de knop Lay-out rechtsonder. Ook kunt u uw logo toevoegen."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Verder kunt u van vele aspecten instellen of u ze wel of juist niet op de salarisspecificatie wenst."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Deze instellingen werken dynamisch dwz dat u ze ook achteraf kunt wijzigen."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabExport" Then
                GeneralFunctions.Oude = "Als u uw journaalposten in bestandsvorm wilt exporteren naar uw boekhoudpakket dan selecteert u links uw pakket."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Klik daarna op de knop Instellingen om e.e.a. te voltooien."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Bepaal o.a. de lengte van het grootboekrekeningnummer, of u afdelingen wenst en welke omschrijving u wenst."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Het daadwerkelijke exporteren gebeurt bij Journaal."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabReservering" Then
                GeneralFunctions.Oude = "U kunt maximaal 9 reserveringen gebruiken. Een aantal zijn al standaard voor u aangemaakt."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Reservering nummer 1 = vakantiegeld en die mag u niet qua naam wijzigen. Hieraan zijn elders in het programma diverse zaken gekoppeld."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Druk op F2 voor een meer specifieke uitleg over de toepassing van reserveringen."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabLoonaangifte" Then
                GeneralFunctions.Oude = "Bepaal hier het tijdvak waarover u aangifte doet. "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "De tijdvakgrenzen zijn door de Belastingdienst voorgeschreven. "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "U mag wel berekenen en boeken met week/maand/enz door elkaar. Dat komt vanzelf goed in de loonaangifte."
                cmdCaoEmps.Visible = False
            ElseIf SStab1.SelectedTab.Name = "TabDiversen" Then
                GeneralFunctions.Oude = "U kunt hier meldingen beheren en diverse instellingen doen."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "De CAO-code die u hier kiest wordt meegenomen naar nieuwe werknemers. "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Wij adviseren u de standaard instellingen mbt 'Systeem berekening loon per' niet zo maar te wijzigen."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "De instelling WAS is experimenteel."
                cmdCaoEmps.Visible = True
            End If

            ' Oude is cleared after this line, so the label keeps the only copy of the text.
            lblPicKop.Text = GeneralFunctions.Oude

            GeneralFunctions.Oude = ""

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ssTab1.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the main tab handler, applied to the export sub-tabs. Any other sub-tab name
    ''' leaves Oude empty, so the assignment after the If clears lblPicKop.
    ''' </summary>
    Private Sub SStabExport_click(ByVal sender As Object, ByVal e As EventArgs) Handles SStabExport.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            GeneralFunctions.Oude = ""

            If SStabExport.SelectedTab.Name = "SubTabExpBH" Then
                GeneralFunctions.Oude = "Als u uw journaalposten in bestandsvorm wilt exporteren naar uw boekhoudpakket dan selecteert u links uw pakket."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Klik daarna op de knop om e.e.a. te voltooien."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Bepaal o.a. onderin de lengte van het grootboekrekeningnummer, of u afdelingen wenst en welke omschrijving u wenst."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Het daadwerkelijke exporteren gebeurt bij Journaal (onderste optie)."
                ' This branch also sets the label inside the branch; the assignment after End If
                ' writes the same text again.
                lblPicKop.Text = GeneralFunctions.Oude

            ElseIf SStabExport.SelectedTab.Name = "SubTabExpUwv" Then
                GeneralFunctions.Oude = "Als u werkt met UWV-Ned dan activeert u hier de automatische bestandsgeneratie."
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "U kunt UWV-Ned zodanig instellen dat u bij de start van het programma de gegevens uit LogiSal automatisch importeert."

            ElseIf SStabExport.SelectedTab.Name = "SubTabOpslagPDF" Then
                GeneralFunctions.Oude = "U kunt hier bepalen waar u bestanden van deze administratie (werkgever) het liefst"
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "opgeslagen hebt. U kunt dat tijdens het opslaan nog wijzigen."
                ' Adds a bare vbCr, which gives an empty line between the two paragraphs.
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Daaronder kunt u bepalen wat de naam wordt van de salarisspecificaties als u "
                GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "kiest voor Printen Slips Meer Werknemers.  "
            End If

            lblPicKop.Text = GeneralFunctions.Oude

            GeneralFunctions.Oude = ""

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ssTab1.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Thin wrapper: GaNaarVolgendeWerkgever catches its own exceptions, so this Catch only covers
    ''' failures outside it.
    ''' </summary>
    Private Sub CmdVolgnr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdVolgnr.Click
        Try
            GaNaarVolgendeWerkgever()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdVolgnr.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Moves to the next employer in WGdex, wrapping from the last entry to the first. Saving comes
    ''' first, and a cancel during saving stops the move. After that the open WG.dat of the current
    ''' employer is written, and the form is reloaded for the new WgNr.
    ''' </summary>
    Private Sub GaNaarVolgendeWerkgever()
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            Dim wi As Integer
            Dim wgn As String
            Dim Volgwgn As String
            Dim mag As Boolean = True


            GeneralFunctions.Fase = 3
            ' OpslaanAllesWerkgever can set SluitCancel. When it does, nothing further happens and
            ' the current employer stays loaded; the flag is not reset on this path.
            OpslaanAllesWerkgever()
            If SluitCancel Then Return

            GeneralFunctions.Fase = 5
            ' Bnaam must point at the current employer's WG.dat before SchrijfOpenBestandenFix is
            ' called, and WgNr must still be the old number here. That is why this comes before
            ' WgNr is changed.
            GeneralFunctions.Bnaam = GeneralFunctions.Pad & GeneralFunctions.WgNr & "\" & GeneralFunctions.WgNr & "WG.dat"
            GeneralFunctions.SchrijfOpenBestandenFix(False, False)


            GeneralFunctions.Fase = 6
            ' Refills the CAO list from Cao(1..CaoLaatste) only when it holds at least two fewer
            ' items than CaoLaatste. Example: CaoLaatste = 10 with 8 items gives 9 < 10, so it
            ' refills; with 9 items, 10 < 10 is false, so it does not. The search box is emptied
            ' first so the full list is shown.
            If LstCao.Items.Count + 1 < GeneralFunctions.CaoLaatste Then
                TxtCaoZoek.Text = ""
                LstCao.Items.Clear()
                For wi = 1 To GeneralFunctions.CaoLaatste
                    LstCao.Items.Add(GeneralFunctions.Cao(wi))
                Next
            End If

            wgn = GeneralFunctions.WgNr
            Do
                GeneralFunctions.Fase = 7
                wi = 0
                ' Linear search for the current employer. The first three characters of each WGdex
                ' entry are compared with Val, so "007" and "7" match. If nothing matches, wi ends
                ' at WGDexlaatste + 1.
                Do
                    wi += 1
                Loop While wi <= GeneralFunctions.WGDexlaatste AndAlso Val(Microsoft.VisualBasic.Left(GeneralFunctions.WGdex(wi), 3)) <> Val(wgn)

                GeneralFunctions.Fase = 9
                ' Wraps around. With WGDexlaatste = 5, a match at 3 gives WGdex(4), while a match
                ' at 5, or no match (wi = 6), gives WGdex(1).
                If wi >= GeneralFunctions.WGDexlaatste Then
                    Volgwgn = GeneralFunctions.WGdex(1)
                Else
                    Volgwgn = GeneralFunctions.WGdex(wi + 1)
                End If

                GeneralFunctions.Fase = 11
                ' Keeps the name of the currently selected tab in ModWg.TabNaam before the reload.
                ModWg.TabNaam = SStab1.SelectedTab.Name

                ' Only the first three characters of the index entry form the employer number used
                ' from here on.
                wgn = Microsoft.VisualBasic.Left(Volgwgn, 3)
                GeneralFunctions.Fase = 14

                mag = True
                ' Blocking applies only when instellingen.multiUser equals this exact string. The
                ' candidate number is compared as a string, not with Val, against the user's four
                ' blocked entries.
                If GeneralFunctions.instellingen.multiUser = "199959" Then
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked1 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked2 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked3 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked4 Then mag = False
                End If

                GeneralFunctions.Fase = 15
            Loop Until mag

            GeneralFunctions.Fase = 17
            ' WgNr is changed only after a permitted employer is found, and LadenFormLoadDeel2
            ' then loads the form for that employer.
            GeneralFunctions.WgNr = wgn
            GeneralFunctions.Fase = 19
            LadenFormLoadDeel2()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - GaNaarVolgendeWerkgever"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Thin wrapper around GaNaarVorigeWerkgever, which has its own error handling.
    ''' </summary>
    Private Sub CmdVorige_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdVorige.Click
        Try
            GaNaarVorigeWerkgever()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdVorige.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of GaNaarVolgendeWerkgever that moves backward through WGdex and wraps from the first
    ''' entry to the last. Here the open WG.dat is written before saving, and a cancel resets
    ''' SluitCancel before returning.
    ''' </summary>
    Private Sub GaNaarVorigeWerkgever()
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            Dim wi As Integer
            Dim wgn As String
            Dim Volgwgn As String
            Dim mag As Boolean = True


            GeneralFunctions.Fase = 3
            GeneralFunctions.Bnaam = GeneralFunctions.Pad & GeneralFunctions.WgNr & "\" & GeneralFunctions.WgNr & "WG.dat"
            ' Runs before OpslaanAllesWerkgever, so the file for the current WgNr is written even
            ' if saving is then cancelled.
            GeneralFunctions.SchrijfOpenBestandenFix(False, False)

            GeneralFunctions.Fase = 5
            OpslaanAllesWerkgever()
            ' SluitCancel is put back to False here, so a later action does not see the cancel
            ' left over from this one.
            If SluitCancel Then
                SluitCancel = False
                Return
            End If

            GeneralFunctions.Fase = 6
            ' Same refill rule as for moving forward: refill only when Count + 1 is below
            ' CaoLaatste.
            If LstCao.Items.Count + 1 < GeneralFunctions.CaoLaatste Then
                TxtCaoZoek.Text = ""
                LstCao.Items.Clear()
                For wi = 1 To GeneralFunctions.CaoLaatste
                    LstCao.Items.Add(GeneralFunctions.Cao(wi))
                Next
            End If

            wgn = GeneralFunctions.WgNr
            Do
                GeneralFunctions.Fase = 7
                wi = 0
                ' Same Val-based search on the first three characters; with no match, wi ends at
                ' WGDexlaatste + 1.
                Do
                    wi += 1
                Loop While wi <= GeneralFunctions.WGDexlaatste AndAlso Val(Microsoft.VisualBasic.Left(GeneralFunctions.WGdex(wi), 3)) <> Val(wgn)

                GeneralFunctions.Fase = 9
                ' A match at 1 wraps to the last entry. With WGDexlaatste = 5, a match at 3 gives
                ' WGdex(2). No match (wi = 6) takes the Else branch and gives WGdex(5).
                If wi <= 1 Then
                    Volgwgn = GeneralFunctions.WGdex(GeneralFunctions.WGDexlaatste)
                Else
                    Volgwgn = GeneralFunctions.WGdex(wi - 1)
                End If

                GeneralFunctions.Fase = 11
                ModWg.TabNaam = SStab1.SelectedTab.Name

                wgn = Microsoft.VisualBasic.Left(Volgwgn, 3)
                GeneralFunctions.Fase = 14

                mag = True
                ' Same multi-user block check as for moving forward: the candidate is compared as
                ' a string with the four blocked numbers.
                If GeneralFunctions.instellingen.multiUser = "199959" Then
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked1 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked2 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked3 Then mag = False
                    If wgn = GeneralFunctions.gebruiker.administratieBlocked4 Then mag = False
                End If

                GeneralFunctions.Fase = 15
            Loop Until mag

            GeneralFunctions.Fase = 17
            GeneralFunctions.WgNr = wgn
            GeneralFunctions.Fase = 19
            LadenFormLoadDeel2()
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - GaNaarVorigeWerkgever"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Column 1 of the selected reservation row in ResStam holds the active flag as "J" or "N".
    ''' </summary>
    Private Sub ChkResAktief_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkResAktief.CheckedChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If ChkResAktief.Checked Then
                GeneralFunctions.ResStam(ModWg.ResNr, 1) = "J"
            Else
                GeneralFunctions.ResStam(ModWg.ResNr, 1) = "N"
            End If

            ' Called after the flag is written, so ReserveringDoen works with the updated value.
            ReserveringDoen()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ChkResActief.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Writes "J" or "N" into column 22 of the current reservation row. Unlike the active flag, no
    ''' ReserveringDoen call follows.
    ''' </summary>
    Private Sub ChkResByzL_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkResByzL.CheckedChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If ChkResByzL.Checked Then
                GeneralFunctions.ResStam(ModWg.ResNr, 22) = "J"
            Else
                GeneralFunctions.ResStam(ModWg.ResNr, 22) = "N"
            End If


        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ChkResActief.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Column 6 holds "V" when checked and "N" otherwise, so it is not a J/N field.
    ''' </summary>
    Private Sub ChkUitkVrijv_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkUitkVrijv.CheckedChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If ChkUitkVrijv.Checked Then
                GeneralFunctions.ResStam(ModWg.ResNr, 6) = "V"
            Else
                GeneralFunctions.ResStam(ModWg.ResNr, 6) = "N"
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ChkUitkVrijv_checkedchanged.click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Writes "J" or "N" into column 5 of the reservation row selected by ModWg.ResNr.
    ''' </summary>
    Private Sub ChkResPrJN_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkResPrJN.CheckedChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            If ChkResPrJN.Checked Then
                GeneralFunctions.ResStam(ModWg.ResNr, 5) = "J"
            Else
                GeneralFunctions.ResStam(ModWg.ResNr, 5) = "N"
            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ChkResPrJN_CheckedChanged"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    Private Sub CmdAfd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdAfd.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Opens the default instance of frmAfds modally; this handler continues only after
            ' that dialog closes.
            My.Forms.frmAfds.ShowDialog()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdAfd_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    ''' <summary>
    ''' Sets field 45 of every employee of the current employer to the CAO code selected in LstCao.
    ''' It loads the employee index, then reads, changes and writes each employee record in turn,
    ''' showing the employee number in lblEmpCao as progress.
    ''' </summary>
    Private Sub cmdCaoEmps_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCaoEmps.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            Dim wd As Integer


            GeneralFunctions.Fase = 12
            ' Puts the employer number into the shared Oude string before LeesEmpDex is called.
            GeneralFunctions.Oude = GeneralFunctions.WgNr
            GeneralFunctions.LeesEmpDex()
            lblEmpCao.Visible = True
            GeneralFunctions.Fase = 18
            ' With EmpLaatste = 0 the loop body never runs, but the completion message is still
            ' shown.
            For wd = 1 To GeneralFunctions.EmpLaatste
                GeneralFunctions.Fase = 20

                ' The employee number is the first four characters of the index entry. It must be
                ' in EmpNr before LeesEmpStam, which reads the record into the Emp array.
                GeneralFunctions.EmpNr = Microsoft.VisualBasic.Left(GeneralFunctions.EmpDex(wd), 4)
                lblEmpCao.Text = GeneralFunctions.EmpNr

                GeneralFunctions.LeesEmpStam()

                GeneralFunctions.Emp(45) = LstCao.Text  'Cao code van werknemer
                ' Each record is written right after it is changed. If an exception occurs
                ' partway, the employees handled so far keep the new code.
                GeneralFunctions.SchrijfEmpStam()
            Next
            lblEmpCao.Visible = False
            MessageBox.Show("Alle werknemers zijn bijgewerkt", "Code Cao")

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdCaoEmps_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub


    Private Sub cmdGrondies_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrondies.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Opens the default instance of frmGrondies modally.
            My.Forms.frmGrondies.ShowDialog()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdGrondies_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Explains where the ledger is maintained and asks whether to go there now.
    ''' </summary>
    Private Sub cmdGrootboek_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrootboek.Click
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            GeneralFunctions.Oude = "U kunt het grootboekrekeningschema muteren."
            GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "U vindt dit vanuit het hoofdmenu onder Bestand > Openen > Grootboek."
            GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Daar kunt u ook het Master aanpassen."
            GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Als u nu door wilt naar Grootboek dan wordt Werkgever gesloten."
            GeneralFunctions.Oude = GeneralFunctions.Oude & vbCr & "Wilt u nu doorgaan naar Grootboek?" & vbCr
            ModWg.MessKop = "Grootboek"
            ModWg.MessBody = GeneralFunctions.Oude
            ' The dialog offers Yes, No and Cancel, but only Yes acts. No and Cancel both leave
            ' the form open with nothing changed.
            ModWg.Antw = MessageBox.Show(ModWg.MessBody, ModWg.MessKop, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If ModWg.Antw = DialogResult.Yes Then
                ' CloseKomtVan is set before Close(), so it already holds "Grootboek" when the
                ' form's closing code runs.
                CloseKomtVan = "Grootboek"
                Close()

            End If

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdGrondies_Click"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub cmdRTB_Click(sender As Object, e As EventArgs) Handles cmdRTB.Click

        Try

            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            ' Opens the default instance of frmRTB modally.
            My.Forms.frmRTB.ShowDialog()

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - cmdRTB_Click"
            GeneralFunctions.ErPres()
        End Try

    End Sub
    ''' <summary>
    ''' SelectedIndex is zero-based, but the stored code is one-based. Index 0 stores "1" and index
    ''' 2 stores "3" in column 17 of the current reservation row. With no selection, SelectedIndex
    ''' is -1, so IntegerToString receives 0.
    ''' </summary>
    Private Sub ComResGrtCred_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComResGrtCred.SelectedIndexChanged
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            GeneralFunctions.ResStam(ModWg.ResNr, 17) = GeneralFunctions.IntegerToString(ComResGrtCred.SelectedIndex + 1)

        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - ComResGrtCred_SelectedIndexChanged"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
