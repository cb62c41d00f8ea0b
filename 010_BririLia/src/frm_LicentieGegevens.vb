' Lets the user view and edit license holder data kept in the shared LicGeg array and the
' instellingen object. Load calls LeesLicentieGegevens, copies array slots into the controls and
' decodes flags from instellingen.opties and instellingen.sleutel. FormClosing copies the controls
' back into the same slots, calls SchrijfLicentieGegevens and then saves instellingen through
' WriteFile. Leave handlers check single fields as the user moves on: a digit check on the Becon
' number, CheckBSNNummer on the wage tax number and a guarded change of the administration number.
' Each handler sets Fase and ErBnaam before its steps, and on an exception sets ErModule and calls
' ErPres.
Imports LogiSal.GeneralFunctions

Public Class frm_LicentieGegevens

    Dim achterGrondNummer As Integer
    Dim _formToChange As Form

    Public WriteOnly Property FormToChange() As Form
        Set(ByVal value As Form)
            _formToChange = value
        End Set
    End Property

#Region "Close form"
    ''' <summary>
    ''' Saves nothing itself: Close raises FormClosing, and that handler stores the data.
    ''' </summary>
    Private Sub cmd_Einde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            Me.Close()

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub
#End Region

#Region "Form_Activated_and_Closing Events - View"
    ''' <summary>
    ''' Runs on every activation, so the highlight on the place field is refreshed whenever the form
    ''' regains focus, as well as when the field is left.
    ''' </summary>
    Private Sub frm_LicentieGegevens_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        CheckAchtergrondKleur()
    End Sub
#End Region

#Region "Form_Activated_and_Closing Events"
    Private Sub frm_LicentieGegevens_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0
            ErBnaam = ""

            Fase = 10
            ' Slots are written back under the same indices Load read them from. LicGeg(1) is not
            ' taken from a textbox here, so it keeps the office name Load put there.
            LicGeg(3) = txt_ContactPersoon.Text
            LicGeg(4) = txt_ContactPersoonTel.Text
            LicGeg(5) = txt_ContactPersoonStraat1.Text
            LicGeg(6) = txt_ContactPersoonStraat2.Text
            LicGeg(7) = txt_ContactPersoonPlaats1.Text
            LicGeg(9) = txt_ContactPersoonEmail.Text
            LicGeg(10) = lgs_AansluitNummerUvi.Text
            ' The wage tax number is stored in its formatted form, and slot 23 uses
            ' GetalAsFormatted; the other numbers are stored as the control text.
            LicGeg(11) = lgs_LoonBelastingNummer.TextAsFormatted
            LicGeg(12) = lgs_RelatieNummerGuo.Text
            LicGeg(13) = lgs_BeconNummer.Text
            LicGeg(15) = lgs_InzendNummerAO.Text
            LicGeg(16) = txtCentric.Text
            ' Both paths pass through ConvertToUncPath before they are stored.
            LicGeg(17) = ConvertToUncPath(txt_AangifteProgramma.Text)
            LicGeg(18) = ConvertToUncPath(txt_AangifteXml.Text)
            LicGeg(19) = txtTKP.Text
            LicGeg(21) = txt_RelatieNummerRecreatie.Text
            LicGeg(23) = lgs_CordaresNummer.GetalAsFormatted
            LicGeg(24) = lgs_RelatieNummerApg.Text
            LicGeg(25) = txt_RelNrZorgWelzijn.Text
            LicGeg(26) = If(chk_LandControle.Checked, "1", "0")

            LicGeg(27) = txtPGB.Text
            LicGeg(28) = TxtAgh.Text
            LicGeg(29) = txtAZL.Text
            LicGeg(30) = txt_Intermediair.Text
            ' The array must be complete before SchrijfLicentieGegevens runs. If that call throws,
            ' the catch is reached and instellingen is not written either.
            SchrijfLicentieGegevens()

            Fase = 20
            ' These three numbers are copied from the slots just filled, so instellingen and the
            ' license data hold the same values. Splice example: opties "1010000" with land
            ' control checked and the APG box clear gives "1010" & "1" & "0" & "0" & "", which is
            ' "1010100".
            instellingen.loonBelastingNummer = LicGeg(11)
            instellingen.uviNummer = LicGeg(10)
            instellingen.guoNummer = LicGeg(12)
            ' Splices the land control flag into position 4 and the APG update flag into position
            ' 6 of opties and keeps the rest. This needs opties to be at least 7 characters, which
            ' the padding in Load ensures.
            instellingen.opties = instellingen.opties.Substring(0, 4) & If(chk_LandControle.Checked, "1", "0") & instellingen.opties.Substring(5, 1) & If(chk_CheckApgUpdate.Checked, "1", "0") & instellingen.opties.Substring(7)
            instellingen.kleineLicentie = lgs_AdministratieNummer.Text
            ' Writes instellingen for the current gebruiker; reached only when every step above
            ' succeeded.
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - frm_LicentieGegevens_FormClosing"
            ErPres()
        End Try
    End Sub
#End Region

#Region "Form_KeyDown Event"
    Private Sub frm_LicentieGegevens_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""

            ' Enter acts as Tab and moves focus to the next control. Exit Sub skips the help
            ' branch.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.helpdesk.example/kennisbank/gegevens-licentiehouder-logisal")
                e.Handled = True
            End If

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - frm_LicentieGegevens_FormClosing"
            ErPres()
        End Try
    End Sub
#End Region

#Region "Form_Load Event"


    Private Sub frm_LicentieGegevens_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""

            ' The title carries the current year from ditJaar.
            Me.Text = "Gegevens licentiehouder " + ditJaar.ToString

            ' Runs before the data is loaded, so the length test in SetToolTips sees the place
            ' field as it was before LicGeg(7) is assigned.
            SetToolTips()

            Application.EnableVisualStyles()

            Fase = 10
            ' Fills LicGeg; every control assignment below depends on it.
            LeesLicentieGegevens()

            ' The office name in instellingen overrides slot 1. Because the comparison is trimmed,
            ' a difference in surrounding spaces alone keeps the stored value.
            If LicGeg(1).Trim <> instellingen.naamKantoor.Trim Then LicGeg(1) = instellingen.naamKantoor
            Fase = 101
            ' Each slot is copied to ErBnaam just before it is assigned. If the assignment throws,
            ' the catch runs with that value and the last Fase code still set.
            ErBnaam = LicGeg(1)
            txtLicentiehoudernaam.Text = LicGeg(1)

            Fase = 103
            ErBnaam = LicGeg(3)
            txt_ContactPersoon.Text = LicGeg(3)

            Fase = 104
            ErBnaam = LicGeg(4)
            txt_ContactPersoonTel.Text = LicGeg(4)

            Fase = 105
            ErBnaam = LicGeg(5)
            txt_ContactPersoonStraat1.Text = LicGeg(5)

            Fase = 106
            ErBnaam = LicGeg(6)
            txt_ContactPersoonStraat2.Text = LicGeg(6)

            Fase = 107
            ErBnaam = LicGeg(7)
            txt_ContactPersoonPlaats1.Text = LicGeg(7)

            Fase = 108

            Fase = 109
            ErBnaam = LicGeg(9)
            txt_ContactPersoonEmail.Text = LicGeg(9)

            Fase = 110
            ErBnaam = LicGeg(10)
            lgs_AansluitNummerUvi.Text = LicGeg(10)

            Fase = 111
            ErBnaam = LicGeg(11)
            ' Formatted controls receive their value through AddValue rather than Text.
            lgs_LoonBelastingNummer.AddValue(LicGeg(11))
            Fase = 112

            ErBnaam = LicGeg(12)
            lgs_RelatieNummerGuo.Text = LicGeg(12)

            Fase = 113
            ErBnaam = LicGeg(13)
            lgs_BeconNummer.Text = LicGeg(13)

            Fase = 115
            ErBnaam = LicGeg(15)
            lgs_InzendNummerAO.Text = LicGeg(15)
            ErBnaam = LicGeg(16)

            Fase = 117
            ErBnaam = LicGeg(17)
            txt_AangifteProgramma.Text = LicGeg(17)

            Fase = 118
            ErBnaam = LicGeg(18)
            txt_AangifteXml.Text = LicGeg(18)

            Fase = 119
            ErBnaam = LicGeg(19)
            txtTKP.Text = LicGeg(19)

            Fase = 121
            ErBnaam = LicGeg(21)
            txt_RelatieNummerRecreatie.Text = LicGeg(21)

            Fase = 123
            ErBnaam = LicGeg(23)
            lgs_CordaresNummer.AddValue(LicGeg(23))
            Fase = 124

            ErBnaam = LicGeg(24)
            lgs_RelatieNummerApg.AddValue(LicGeg(24))
            Fase = 125

            ErBnaam = LicGeg(25)
            txt_RelNrZorgWelzijn.Text = LicGeg(25)
            txtPGB.Text = LicGeg(27)
            ErBnaam = LicGeg(28)
            TxtAgh.Text = LicGeg(28)
            ErBnaam = LicGeg(29)
            txtAZL.Text = LicGeg(29)
            ErBnaam = LicGeg(30)
            txt_Intermediair.Text = LicGeg(30)

            Fase = 130
            ErBnaam = LicGeg(30)
            txt_Intermediair.Text = LicGeg(30)

            Fase = 301
            ' Pads opties with "0" to at least seven characters, so that Substring(4, 1) and
            ' Substring(6, 1) here and the splice in FormClosing cannot run past the end. Example:
            ' "101" becomes "1010000".
            While instellingen.opties.Length < 7
                instellingen.opties &= "0"
            End While

            Fase = 302
            ' Position 4 holds the land control flag; FormClosing writes the checkbox back to the
            ' same position.
            If instellingen.opties.Substring(4, 1) = "1" Then
                chk_LandControle.Checked = True
            Else
                chk_LandControle.Checked = False
            End If

            Fase = 303

            ' Reads the sixteenth character of sleutel. If sleutel is shorter, Substring throws
            ' and the rest of Load is skipped, including setting the APG checkbox.
            If instellingen.sleutel.Substring(15, 1) = "2" Or instellingen.sleutel.Substring(15, 1) = "3" Or instellingen.sleutel.Substring(15, 1) = "4" Then
                lgs_AdministratieNummer.AddValue(instellingen.kleineLicentie)
                lgs_AdministratieNummer.Text = AddCharToString(lgs_AdministratieNummer.Text, "0", 3, SelnoDor.GeneralFunctions.StartPosition.Left, 0)
                lgs_AdministratieNummer.Visible = True
            End If

            ' Position 6 holds the APG update flag.
            If instellingen.opties.Substring(6, 1) = "1" Then
                chk_CheckApgUpdate.Checked = True
            Else
                chk_CheckApgUpdate.Checked = False
            End If

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - frm_LicentieGegevens_Load"
            ErPres()
        End Try
    End Sub
#End Region

#Region "Form_Common_Functions"
    ''' <summary>
    ''' Marks the place field yellow when it holds fewer than 7 characters. The tooltip test in
    ''' SetToolTips uses fewer than 6, so a 6-character entry is yellow but gets no tooltip.
    ''' Exceptions here are ignored without calling ErPres.
    ''' </summary>
    Private Sub CheckAchtergrondKleur()
        Try
            If txt_ContactPersoonPlaats1.Text.Length >= 7 Then
                txt_ContactPersoonPlaats1.BackColor = Color.White
            Else
                txt_ContactPersoonPlaats1.BackColor = Color.Yellow
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Weighs the first five digits by 6,5,4,3,2 and compares the sum mod 11 (10 counts as 0) with
    ''' the sixth digit. Zero always passes. Because the value arrives as an Integer, it is padded
    ''' back to six digits: 12345 becomes "012345".
    ''' </summary>
    Private Function BeconCheck(ByVal beconNummer As Integer) As Boolean
        Dim beconCheckString As String
        Dim BCC As Integer
        Dim BCP As Integer
        Dim BCcc As Integer
        Dim BCpc As Integer
        Dim positie As Integer
        Try
            Fase = 0
            ErBnaam = ""

            If beconNummer = 0 Then
                Return True
            End If

            Fase = 10
            beconCheckString = beconNummer.ToString("000000")

            ' The weight 7 - (positie + 1) runs from 6 down to 2. For 123456: 1*6 + 2*5 + 3*4 +
            ' 4*3 + 5*2 = 50.
            For positie = 0 To 4

                BCcc = ConvertToInt32(beconCheckString.Substring(positie, 1))
                BCpc = (7 - (positie + 1))
                BCC += BCcc * BCpc
            Next positie

            Fase = 20
            ' Takes the remainder by subtracting the largest multiple of 11: for 50, Floor(50 /
            ' 11) * 11 = 44, so BCP = 6, which equals the sixth digit of 123456 and the check
            ' passes.
            BCP = ConvertToInt32(System.Math.Floor(BCC / 11) * 11)
            BCP = BCC - BCP
            Fase = 30

            If BCP = 10 Then BCP = 0

            ' A value above 999999 gives more than six digits, and only the first six of them take
            ' part in the check.
            If BCP <> ConvertToInt32(beconCheckString.Substring(5, 1)) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - BeconCheck"
            ErPres()
            ' An exception counts as a failed check.
            Return False
        End Try
    End Function
#End Region

#Region "Form_Special_Controls_Control_Event"

    Private Sub lgs_LoonBelastingNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_LoonBelastingNummer.Leave

        ' Despite its name, a True value here means the wage tax number was rejected.
        Dim beconOk As Boolean = False

        Try
            Fase = 0
            ErBnaam = ""

            ' No check is made while the control reports an internal error.
            If Not lgs_LoonBelastingNummer.InternalError Then
                If lgs_LoonBelastingNummer.TextNotFormatted.Length <> 0 Then
                    ' Only the first nine unformatted characters are checked. Shorter non-empty
                    ' input makes Substring throw, and the catch handles it.
                    If Not CheckBSNNummer(lgs_LoonBelastingNummer.TextNotFormatted.Substring(0, 9), True) Then
                        beconOk = True
                        MessageBox.Show("Geen geldig loonbelastingnummer. Voer een bestaand nummer in of 0000.00.000.L.00", "Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                ' Clearing the field and returning focus makes the user enter a new number before
                ' moving on.
                If beconOk Then
                    lgs_LoonBelastingNummer.Text = ""
                    lgs_LoonBelastingNummer.Focus()
                End If
            End If

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - lgs_LoonBelastingNummer_Leave"
            ErPres()
        End Try
    End Sub

    Private Sub lgs_BeconNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_BeconNummer.Leave
        Try
            Fase = 0
            ErBnaam = ""

            If Not lgs_BeconNummer.InternalError Then
                ' An empty or all-zero entry converts to 0, which BeconCheck accepts.
                If Not BeconCheck(ConvertToInt32(lgs_BeconNummer.Text)) Then
                    MessageBox.Show("Controle op Beconnummer faalt. Geef een nieuw nummer of geef 6 nullen.", "Controle", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    lgs_BeconNummer.Text = ""
                    lgs_BeconNummer.Focus()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - lgs_BeconNummer_Leave"
            ErPres()
        End Try
    End Sub

    Private Sub lgs_AdministratieNummer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_AdministratieNummer.Leave
        Dim beheercode As Integer
        Dim newNumber As String
        Dim nummer As String
        Dim ib As New SelnoDor.InputBox

        Dim result As String = ""

        Try
            Fase = 0
            ErBnaam = ""
            nummer = ""

            ' The three tests restore the stored number when the field is empty, blank or
            ' numerically zero, as long as a stored number greater than zero exists.
            If lgs_AdministratieNummer.IsEmpty And Val(instellingen.kleineLicentie) > 0 Then
                lgs_AdministratieNummer.Text = instellingen.kleineLicentie
            End If

            If lgs_AdministratieNummer.Text.Trim = "" And Val(instellingen.kleineLicentie) > 0 Then
                lgs_AdministratieNummer.Text = instellingen.kleineLicentie
            End If

            If Val(lgs_AdministratieNummer.Text) = 0 And Val(instellingen.kleineLicentie) > 0 Then
                lgs_AdministratieNummer.Text = instellingen.kleineLicentie
            End If

            ' Today's day of the month, used as the comparison value below.
            newNumber = Now.Day.ToString
            nummer = lgs_AdministratieNummer.Text
            ' A four-digit number gets a leading zero, so the first two characters match the
            ' five-digit form. Example: "4123" becomes "04123", and admnum "04" equals 2 * 2 on
            ' the 2nd of the month.
            If nummer.Length = 4 Then nummer = "0" & nummer

            Dim admnum = nummer.Substring(0, 2)
            ' A change is allowed only when the first two digits equal twice today's day: on the
            ' 12th, a number starting with "24".
            If ConvertToInt32(admnum) = Val(newNumber) * 2 Then
                ib.OnlyNumbers = True
                ' Repeats until a value from 1 to 999 is entered. Cancel leaves beheercode at 0,
                ' so the dialog reopens. Input that Integer.Parse rejects throws and ends in the
                ' catch.
                While Not (beheercode > 0 And beheercode < 1000)
                    If ib.ShowDialog("Licentie",
                                    "Geef het nummer van de licentie-administratie.",
                                    "", result, False, 0, 0) _
                                    <> DialogResult.Cancel Then
                        beheercode = Integer.Parse(result)
                    End If
                End While

                lgs_AdministratieNummer.AddValue(beheercode)
                lgs_AdministratieNummer.Text = AddCharToString(lgs_AdministratieNummer.Text, "0", 3, SelnoDor.GeneralFunctions.StartPosition.Left, 0)
            Else
                ' In every other case the stored number is put back.
                MessageBox.Show("Het wijzigen van het nummer van de licentie-administratie" & Environment.NewLine _
                                & "kan alleen middels de helpdesk.", applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                lgs_AdministratieNummer.AddValue(instellingen.kleineLicentie)
            End If

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - lgs_AdministratieNummer_Leave"
            ErPres()
        End Try

    End Sub

    Private Sub cmd_AangifteXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_AangifteXml.Click

        Try
            Fase = 0
            ErBnaam = ""

            ' The folder dialog opens at the current path; the field changes only when the user
            ' confirms with OK.
            fld_AangifteXml.SelectedPath = txt_AangifteXml.Text

            If fld_AangifteXml.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_AangifteXml.Text = fld_AangifteXml.SelectedPath
            End If

            Exit Sub

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - cmd_AangifteXml_Click"
            ErPres()
        End Try
    End Sub


    Private Sub cmd_AangifteProgramma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_AangifteProgramma.Click

        Dim ScheidingsPos As Integer

        Try
            Fase = 0
            ErBnaam = ""

            ' Splits the current path at its last backslash into the starting folder and the file
            ' name. A path without a backslash, or with one only at position 0, leaves both dialog
            ' settings as they were.
            ScheidingsPos = txt_AangifteProgramma.Text.LastIndexOf("\")

            If ScheidingsPos > 0 Then
                With ofd_AangifteProgramma
                    .InitialDirectory = txt_AangifteProgramma.Text.Substring(0, ScheidingsPos)
                    .FileName = txt_AangifteProgramma.Text.Substring(ScheidingsPos + 1)
                End With
            End If

            With ofd_AangifteProgramma
                .Title = "Programma voor de loonaangifte"
                ' Only executable files are offered.
                .Filter = "exe bestanden (*.exe)|*.exe"
                .FilterIndex = 1
            End With

            If ofd_AangifteProgramma.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_AangifteProgramma.Text = ofd_AangifteProgramma.FileName
            End If

            Exit Sub

        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - cmd_AangifteProgramma_Click"
            ErPres()
        End Try
    End Sub
#End Region

#Region "Set ToolTip and Picture Boxes"
    Private Sub SetToolTips()
        Dim ToolTip1 As New ToolTip()

        Try
            Fase = 0
            ErBnaam = ""

            ' The tooltip is set only when the place field holds fewer than 6 characters, and its
            ' text names the year after ditJaar.
            If txt_ContactPersoonPlaats1.Text.Length < 6 Then
                ToolTip1.SetToolTip(txt_ContactPersoonPlaats1,
                    "Ivm automatische facturering LogiSal " & (ditJaar + 1).ToString & " graag invullen.")
            End If

            ToolTip1.SetToolTip(cmd_AangifteXml, "Klik hier om te zoeken op uw systeem naar een geschikte map.")
            ToolTip1.SetToolTip(cmd_AangifteProgramma, "Klik hier om te zoeken op uw systeem naar een geschikte map.")
        Catch ex As Exception
            ErModule = "Logisal Hoofdmenu - frm_LicentieGegevens - SetToolTips"
            ErPres()
        End Try

    End Sub

    Private Sub txt_ContactPersoonPlaats1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_ContactPersoonPlaats1.Leave
        CheckAchtergrondKleur()
    End Sub

    Private Sub lgs_AdministratieNummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lgs_AdministratieNummer.TextChanged

    End Sub

#End Region

    Private Sub grp_Identificatie_Enter(sender As Object, e As EventArgs) Handles grp_Identificatie.Enter

    End Sub

    Private Sub lblAZL_Click(sender As Object, e As EventArgs) Handles lblAZL.Click

    End Sub
End Class
