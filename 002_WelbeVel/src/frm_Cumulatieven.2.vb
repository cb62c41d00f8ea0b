' Shows an employee's cumulative totals on five tabs and writes them back when the form closes.
' Load fills every tab from the shared CumEmp array, from Emp(59), and from the caption values in
' WG. FormClosing then runs GegevensToArray, so the values go back into the same CumEmp slots
' however the form is closed. Every method resets ErBnaam and Fase first. On an exception it sets
' ErModule and calls ErPres instead of passing the error on.
Imports SelnoDor.GeneralFunctions

Partial Public Class frm_Cumulatieven
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mirrors the SetTab methods slot for slot, so a value shown from CumEmp(n) goes back to
    ''' CumEmp(n). Everything sits in one Try. If an early line throws, none of the later slots,
    ''' Emp(59) included, are written back.
    ''' </summary>
    Private Sub GegevensToArray()
        'Doel:      Lees de gegevens van het scherm in de beleidsvariabelen
        Try
            ErBnaam = ""
            Fase = 0
            ' Diversen and Grondslagen fields are numeric controls, so their formatted value is
            ' stored. The pension, insurance and fund fields further down are copied as raw Text,
            ' the same way SetTab filled them.
            CumEmp(104) = lgs_GewerkteUren.GetalAsFormatted
            CumEmp(107) = lgs_LoonDagen.GetalAsFormatted
            CumEmp(102) = lgs_LoonHeffing.GetalAsFormatted
            CumEmp(110) = lgs_ArbeidsKorting.GetalAsFormatted
            CumEmp(162) = lgs_AantalJarenLevensLoopVerlofKorting.GetalAsFormatted
            CumEmp(161) = lgs_OpgenomenJarenLevensLoopVerlofKorting.GetalAsFormatted

            ' Grondslag pairs keep a fixed offset of 50 between the G and B slot, e.g. Loon uses
            ' 121 and 171, Netto uses 130 and 180. Keep that offset when adding a pair.
            CumEmp(121) = lgs_GrondslagLoonG.GetalAsFormatted
            CumEmp(171) = lgs_GrondslagLoonB.GetalAsFormatted
            CumEmp(122) = lgs_GrondslagPensioenG.GetalAsFormatted
            CumEmp(172) = lgs_GrondslagPensioenB.GetalAsFormatted
            CumEmp(123) = lgs_GrondslagVutG.GetalAsFormatted
            CumEmp(173) = lgs_GrondslagVutB.GetalAsFormatted
            CumEmp(125) = lgs_GrondslagWaoGatG.GetalAsFormatted
            CumEmp(175) = lgs_GrondslagWaoGatB.GetalAsFormatted
            CumEmp(124) = lgs_GrondslagLoonvdLoonheffingG.GetalAsFormatted
            CumEmp(174) = lgs_GrondslagLoonvdLoonheffingB.GetalAsFormatted
            CumEmp(126) = lgs_GrondslagZvwLoonG.GetalAsFormatted
            CumEmp(176) = lgs_GrondslagZvwLoonB.GetalAsFormatted
            CumEmp(127) = lgs_GrondslagSvwLoonG.GetalAsFormatted
            CumEmp(177) = lgs_GrondslagSvwLoonB.GetalAsFormatted
            CumEmp(128) = lgs_Grondslag8AG.GetalAsFormatted
            CumEmp(178) = lgs_Grondslag8AB.GetalAsFormatted
            CumEmp(129) = lgs_Grondslag9BG.GetalAsFormatted
            CumEmp(179) = lgs_Grondslag9BB.GetalAsFormatted
            CumEmp(130) = lgs_GrondslagNettoG.GetalAsFormatted
            CumEmp(180) = lgs_GrondslagNettoB.GetalAsFormatted

            ' Each group of ten has an employer range and an employee range 50 apart: pension
            ' 131-140 and 181-190, insurance 141-150 and 191-200, funds 151-160 and 201-210.
            CumEmp(131) = lgs_PensioenWerkgeversDeel1.Text
            CumEmp(132) = lgs_PensioenWerkgeversDeel2.Text
            CumEmp(133) = lgs_PensioenWerkgeversDeel3.Text
            CumEmp(134) = lgs_PensioenWerkgeversDeel4.Text
            CumEmp(135) = lgs_PensioenWerkgeversDeel5.Text
            CumEmp(136) = lgs_PensioenWerkgeversDeel6.Text
            CumEmp(137) = lgs_PensioenWerkgeversDeel7.Text
            CumEmp(138) = lgs_PensioenWerkgeversDeel8.Text
            CumEmp(139) = lgs_PensioenWerkgeversDeel9.Text
            CumEmp(140) = lgs_PensioenWerkgeversDeel10.Text

            CumEmp(181) = lgs_PensioenWerknemersDeel1.Text
            CumEmp(182) = lgs_PensioenWerknemersDeel2.Text
            CumEmp(183) = lgs_PensioenWerknemersDeel3.Text
            CumEmp(184) = lgs_PensioenWerknemersDeel4.Text
            CumEmp(185) = lgs_PensioenWerknemersDeel5.Text
            CumEmp(186) = lgs_PensioenWerknemersDeel6.Text
            CumEmp(187) = lgs_PensioenWerknemersDeel7.Text
            CumEmp(188) = lgs_PensioenWerknemersDeel8.Text
            CumEmp(189) = lgs_PensioenWerknemersDeel9.Text
            CumEmp(190) = lgs_PensioenWerknemersDeel10.Text


            CumEmp(141) = lgs_VerzekeringWerkgeverDeel1.Text
            CumEmp(142) = lgs_VerzekeringWerkgeverDeel2.Text
            CumEmp(143) = lgs_VerzekeringWerkgeverDeel3.Text
            CumEmp(144) = lgs_VerzekeringWerkgeverDeel4.Text
            CumEmp(145) = lgs_VerzekeringWerkgeverDeel5.Text
            CumEmp(146) = lgs_VerzekeringWerkgeverDeel6.Text
            CumEmp(147) = lgs_VerzekeringWerkgeverDeel7.Text
            CumEmp(148) = lgs_VerzekeringWerkgeverDeel8.Text
            CumEmp(149) = lgs_VerzekeringWerkgeverDeel9.Text
            CumEmp(150) = lgs_VerzekeringWerkgeverDeel10.Text

            CumEmp(191) = lgs_VerzekeringWerknemerDeel1.Text
            CumEmp(192) = lgs_VerzekeringWerknemerDeel2.Text
            CumEmp(193) = lgs_VerzekeringWerknemerDeel3.Text
            CumEmp(194) = lgs_VerzekeringWerknemerDeel4.Text
            CumEmp(195) = lgs_VerzekeringWerknemerDeel5.Text
            CumEmp(196) = lgs_VerzekeringWerknemerDeel6.Text
            CumEmp(197) = lgs_VerzekeringWerknemerDeel7.Text
            CumEmp(198) = lgs_VerzekeringWerknemerDeel8.Text
            CumEmp(199) = lgs_VerzekeringWerknemerDeel9.Text
            CumEmp(200) = lgs_VerzekeringWerknemerDeel10.Text

            ' A zero link number clears Emp(59). SetTabWerknemersVerzekeringen then skips the
            ' field next time, because the trimmed string is empty.
            If lgs_WerkgeverVerbinden.GetalAsInteger = 0 Then
                Emp(59) = ""
            Else
                ' Stores "v2n", then WgNr, then the formatted number.
                ' SetTabWerknemersVerzekeringen reads back only the last four characters. For
                ' example, WgNr "7" with formatted "0012" gives "v2n70012", and "0012" comes back.
                ' The round trip is exact only when the formatted number is four characters.
                Emp(59) = "v2n" & WgNr & lgs_WerkgeverVerbinden.GetalAsFormatted
            End If

            CumEmp(151) = lgs_SociaalFondsWerkgever1.Text
            CumEmp(152) = lgs_SociaalFondsWerkgever2.Text
            CumEmp(153) = lgs_SociaalFondsWerkgever3.Text
            CumEmp(154) = lgs_SociaalFondsWerkgever4.Text
            CumEmp(155) = lgs_SociaalFondsWerkgever5.Text
            CumEmp(156) = lgs_SociaalFondsWerkgever6.Text
            CumEmp(157) = lgs_SociaalFondsWerkgever7.Text
            CumEmp(158) = lgs_SociaalFondsWerkgever8.Text
            CumEmp(159) = lgs_SociaalFondsWerkgever9.Text
            CumEmp(160) = lgs_SociaalFondsWerkgever10.Text

            CumEmp(201) = lgs_SociaalFondsWerknemer1.Text
            CumEmp(202) = lgs_SociaalFondsWerknemer2.Text
            CumEmp(203) = lgs_SociaalFondsWerknemer3.Text
            CumEmp(204) = lgs_SociaalFondsWerknemer4.Text
            CumEmp(205) = lgs_SociaalFondsWerknemer5.Text
            CumEmp(206) = lgs_SociaalFondsWerknemer6.Text
            CumEmp(207) = lgs_SociaalFondsWerknemer7.Text
            CumEmp(208) = lgs_SociaalFondsWerknemer8.Text
            CumEmp(209) = lgs_SociaalFondsWerknemer9.Text
            CumEmp(210) = lgs_SociaalFondsWerknemer10.Text

        Catch ex As Exception
            ' The same module-name pattern is used in every handler. It labels where the error
            ' occurred before ErPres is called.
            ErModule = "Empl-frm_Cumulatieven-GegevensToArray"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        'Doel:      Afsluiten van het Bedrijfsformulier
        Try
            ErBnaam = ""
            Fase = 0
            ' No explicit save is needed here. Close raises FormClosing, and that handler writes
            ' the fields back through GegevensToArray.
            Me.Close()
        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frm_Cumulatieven_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Doel:      Bij sluiten weer opslaan
        Try
            ErBnaam = ""
            Fase = 0

            ' Runs on every close path, including this form's own button and the window's close
            ' box. Edits are therefore always copied into CumEmp, and the close is not cancelled.
            GegevensToArray()
        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-FormClosing"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the six Diversen fields through AddValue, from the same slots GegevensToArray writes:
    ''' 107, 104, 102, 110, 162 and 161.
    ''' </summary>
    Private Sub SetTabDiversen()
        'Doel:      Velden van tabblad Diversen vullen.
        Try
            ErBnaam = ""
            Fase = 0
            '------------ Pag Diversen
            lgs_LoonDagen.AddValue(CumEmp(107))
            ' The order of these AddValue calls differs from GegevensToArray, but each field still
            ' reads the slot it writes, so the order has no effect.
            lgs_GewerkteUren.AddValue(CumEmp(104))
            lgs_LoonHeffing.AddValue(CumEmp(102))
            lgs_ArbeidsKorting.AddValue(CumEmp(110))
            lgs_AantalJarenLevensLoopVerlofKorting.AddValue(CumEmp(162))
            lgs_OpgenomenJarenLevensLoopVerlofKorting.AddValue(CumEmp(161))

        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-SetTabDiversen"
            ErPres()
        End Try
    End Sub

    Private Sub SetTabGrondslagen()
        'Doel:      Velden van tabblad Grondslagen vullen.
        Try
            ErBnaam = ""
            Fase = 0
            ' Pairs each G field with its B field 50 slots higher. The order matches the index
            ' pairs used when saving.
            lgs_GrondslagLoonG.AddValue(CumEmp(121))
            lgs_GrondslagLoonB.AddValue(CumEmp(171))
            lgs_GrondslagPensioenG.AddValue(CumEmp(122))
            lgs_GrondslagPensioenB.AddValue(CumEmp(172))
            lgs_GrondslagVutG.AddValue(CumEmp(123))
            lgs_GrondslagVutB.AddValue(CumEmp(173))
            lgs_GrondslagLoonvdLoonheffingG.AddValue(CumEmp(124))
            lgs_GrondslagLoonvdLoonheffingB.AddValue(CumEmp(174))
            lgs_GrondslagWaoGatG.AddValue(CumEmp(125))
            lgs_GrondslagWaoGatB.AddValue(CumEmp(175))
            lgs_GrondslagZvwLoonG.AddValue(CumEmp(126))
            lgs_GrondslagZvwLoonB.AddValue(CumEmp(176))
            lgs_GrondslagSvwLoonG.AddValue(CumEmp(127))
            lgs_GrondslagSvwLoonB.AddValue(CumEmp(177))
            lgs_Grondslag8AG.AddValue(CumEmp(128))
            lgs_Grondslag8AB.AddValue(CumEmp(178))
            lgs_Grondslag9BG.AddValue(CumEmp(129))
            lgs_Grondslag9BB.AddValue(CumEmp(179))
            lgs_GrondslagNettoG.AddValue(CumEmp(130))
            lgs_GrondslagNettoB.AddValue(CumEmp(180))

        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-SetTabGrondslagen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the ten pension captions from WG, then copies the employer and employee amounts into
    ''' the fields as text.
    ''' </summary>
    Private Sub SetTabPensioen()
        'Doel:      Velden van tabblad Pensioen vullen.
        Dim i As Integer
        ' Caption index starts at 50 and grows by 30 per label: label 1 reads WG(50), label 2
        ' WG(80), label 10 WG(320).
        Dim t As Integer = 50
        Dim lbl As String
        Try
            ErBnaam = ""
            Fase = 0
            ' Labels are found by name inside grb_Pensioen. A name that is not found there throws
            ' here, which skips the remaining captions and all the amount fields of this tab.
            For i = 1 To 10
                lbl = "lbl_Pensioen" & i
                grb_Pensioen.Controls(lbl).Text = WG(t)
                t += 30
            Next i

            ' Text assignment keeps exactly what was stored, so GegevensToArray's Text copy
            ' returns the same string unchanged.
            lgs_PensioenWerkgeversDeel1.Text = CumEmp(131)
            lgs_PensioenWerkgeversDeel2.Text = CumEmp(132)
            lgs_PensioenWerkgeversDeel3.Text = CumEmp(133)
            lgs_PensioenWerkgeversDeel4.Text = CumEmp(134)
            lgs_PensioenWerkgeversDeel5.Text = CumEmp(135)
            lgs_PensioenWerkgeversDeel6.Text = CumEmp(136)
            lgs_PensioenWerkgeversDeel7.Text = CumEmp(137)
            lgs_PensioenWerkgeversDeel8.Text = CumEmp(138)
            lgs_PensioenWerkgeversDeel9.Text = CumEmp(139)
            lgs_PensioenWerkgeversDeel10.Text = CumEmp(140)

            lgs_PensioenWerknemersDeel1.Text = CumEmp(181)
            lgs_PensioenWerknemersDeel2.Text = CumEmp(182)
            lgs_PensioenWerknemersDeel3.Text = CumEmp(183)
            lgs_PensioenWerknemersDeel4.Text = CumEmp(184)
            lgs_PensioenWerknemersDeel5.Text = CumEmp(185)
            lgs_PensioenWerknemersDeel6.Text = CumEmp(186)
            lgs_PensioenWerknemersDeel7.Text = CumEmp(187)
            lgs_PensioenWerknemersDeel8.Text = CumEmp(188)
            lgs_PensioenWerknemersDeel9.Text = CumEmp(189)
            lgs_PensioenWerknemersDeel10.Text = CumEmp(190)
        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-SetTabPensioen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the insurance tab in the same way as the pension tab, and also restores the employer
    ''' link field from Emp(59).
    ''' </summary>
    Private Sub SetTabWerknemersVerzekeringen()
        'Doel:      Velden van tabblad Werknemer Verzekeringen vullen.
        Dim i As Integer
        ' Captions for this tab read WG(350), WG(380) … WG(620). The last pension caption is
        ' WG(320) and the first fund caption is WG(650), so the three ranges do not overlap.
        Dim t As Integer = 350
        Dim lbl As String
        Try
            ErBnaam = ""
            Fase = 0
            For i = 1 To 10
                lbl = "lbl_WerknemersVerzekering" & i
                grb_WerknemersVerzekeringen.Controls(lbl).Text = WG(t)
                t += 30
            Next i

            lgs_VerzekeringWerkgeverDeel1.Text = CumEmp(141)
            lgs_VerzekeringWerkgeverDeel2.Text = CumEmp(142)
            lgs_VerzekeringWerkgeverDeel3.Text = CumEmp(143)
            lgs_VerzekeringWerkgeverDeel4.Text = CumEmp(144)
            lgs_VerzekeringWerkgeverDeel5.Text = CumEmp(145)
            lgs_VerzekeringWerkgeverDeel6.Text = CumEmp(146)
            lgs_VerzekeringWerkgeverDeel7.Text = CumEmp(147)
            lgs_VerzekeringWerkgeverDeel8.Text = CumEmp(148)
            lgs_VerzekeringWerkgeverDeel9.Text = CumEmp(149)
            lgs_VerzekeringWerkgeverDeel10.Text = CumEmp(150)

            lgs_VerzekeringWerknemerDeel1.Text = CumEmp(191)
            lgs_VerzekeringWerknemerDeel2.Text = CumEmp(192)
            lgs_VerzekeringWerknemerDeel3.Text = CumEmp(193)
            lgs_VerzekeringWerknemerDeel4.Text = CumEmp(194)
            lgs_VerzekeringWerknemerDeel5.Text = CumEmp(195)
            lgs_VerzekeringWerknemerDeel6.Text = CumEmp(196)
            lgs_VerzekeringWerknemerDeel7.Text = CumEmp(197)
            lgs_VerzekeringWerknemerDeel8.Text = CumEmp(198)
            lgs_VerzekeringWerknemerDeel9.Text = CumEmp(199)
            lgs_VerzekeringWerknemerDeel10.Text = CumEmp(200)

            ' Length >= 4 protects the Substring below. A value such as "v2n" (length 3) is
            ' skipped instead of throwing. Because "And" evaluates both sides, Length is checked
            ' even when the trimmed string is empty.
            If Not Emp(59).Trim = "" And Emp(59).Length >= 4 Then
                ' Takes the last four characters as the link number. For example, "v2n70012" gives
                ' "0012".
                lgs_WerkgeverVerbinden.AddValue(Emp(59).Substring(Emp(59).Length - 4, 4))
            End If
        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-SetTabWerknemersVerzekeringen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the social fund tab with the same caption loop and amount copy as the other two
    ''' grouped tabs.
    ''' </summary>
    Private Sub SetTabSocialeFondsen()
        'Doel:      Velden van tabblad Sociale Fondsen vullen.
        Dim i As Integer
        ' Fund captions read WG(650) up to WG(920), ten steps of 30.
        Dim t As Integer = 650
        Dim lbl As String
        Try
            ErBnaam = ""
            Fase = 0
            For i = 1 To 10
                lbl = "lbl_SociaalFonds" & i
                grb_SocialeFondsen.Controls(lbl).Text = WG(t)
                t += 30
            Next i

            lgs_SociaalFondsWerkgever1.Text = CumEmp(151)
            lgs_SociaalFondsWerkgever2.Text = CumEmp(152)
            lgs_SociaalFondsWerkgever3.Text = CumEmp(153)
            lgs_SociaalFondsWerkgever4.Text = CumEmp(154)
            lgs_SociaalFondsWerkgever5.Text = CumEmp(155)
            lgs_SociaalFondsWerkgever6.Text = CumEmp(156)
            lgs_SociaalFondsWerkgever7.Text = CumEmp(157)
            lgs_SociaalFondsWerkgever8.Text = CumEmp(158)
            lgs_SociaalFondsWerkgever9.Text = CumEmp(159)
            lgs_SociaalFondsWerkgever10.Text = CumEmp(160)

            ' Employee fund slots 201-210 are exactly 50 above the employer slots 151-160,
            ' matching the write-back in GegevensToArray.
            lgs_SociaalFondsWerknemer1.Text = CumEmp(201)
            lgs_SociaalFondsWerknemer2.Text = CumEmp(202)
            lgs_SociaalFondsWerknemer3.Text = CumEmp(203)
            lgs_SociaalFondsWerknemer4.Text = CumEmp(204)
            lgs_SociaalFondsWerknemer5.Text = CumEmp(205)
            lgs_SociaalFondsWerknemer6.Text = CumEmp(206)
            lgs_SociaalFondsWerknemer7.Text = CumEmp(207)
            lgs_SociaalFondsWerknemer8.Text = CumEmp(208)
            lgs_SociaalFondsWerknemer9.Text = CumEmp(209)
            lgs_SociaalFondsWerknemer10.Text = CumEmp(210)
        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-SetTabSocialeFondsen"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Enter acts as Tab to move focus to the next control, and F1 or F2 opens the help page.
    ''' </summary>
    Private Sub frm_Cumulatieven_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Doel:      KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' SendKeys queues a Tab so focus moves on. SuppressKeyPress stops the Enter itself
            ' from reaching the focused control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                ' Opens the help page for this form. Suppressing the key afterwards keeps the
                ' control from also handling F1 or F2.
                Help.ShowHelp(Me, "https://support.vendor.example/kennisbank/cumulatieven")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "Empl - frm_Cumulatieven - frm_Cumulatieven_KeyDown"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the caption and fills all five tabs before the form is shown. GegevensToArray later
    ''' reads these same controls back on close.
    ''' </summary>
    Private Sub frm_Cumulatieven_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ErBnaam = ""
            Fase = 0
            ' Emp(1) is put into the window title, followed by a period.
            Text = "Cumulatieven " & Emp(1) & "."

            ' Each SetTab method has its own Try, so a failure on one tab is reported but does not
            ' stop the following tabs from being filled.
            SetTabDiversen()
            SetTabGrondslagen()
            SetTabPensioen()
            SetTabWerknemersVerzekeringen()
            SetTabSocialeFondsen()

        Catch ex As Exception
            ErModule = "Empl-frm_Cumulatieven-frm_Cumulatieven_Load"
            ErPres()
        End Try
    End Sub
End Class
