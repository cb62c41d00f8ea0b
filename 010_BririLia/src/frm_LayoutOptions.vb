Option Explicit On

Imports SelnoDor

''' <summary>
''' Lay-out van de salarisspecificatie: 30 lay-outs van 200 waarden in LO() (layout.kop). Waarde
''' 10 + n van een lay-out is SV(n) bij het printen (GetLayout). Posities in mm, kleuren als
''' OLE-getal, schakelaars en vet/schuin als "1"/"0".
''' </summary>
Public Class frm_LayoutOptions

    ' Welk veld welke SV(n) vult, zoals PrintenSlipsGeneral en ReportFunctions ze lezen.
    Private ReadOnly VeldenSV As String() = {
        "1 chk_KaderPrinten", "2 chk_GeenKoppen", "4 cmd_KaderLijnKleur", "5 lgs_KaderLeft", "6 lgs_KaderRight", "7 lgs_KaderTop", "8 lgs_KaderBottom",
        "10 lgs_PositieLicentieHouder", "20 lgs_PositieLogisal", "23 lst_Weergave",
        "30 lgs_WerkgeverPosLeft", "31 lgs_WerkgeverPosTop", "32 lgs_WerkgeverRegelafstand", "33 txt_WerkgeverFontName", "34 txt_WerkgeverFontSize",
        "35 cmd_WerkgeverFontColor", "36 chk_WerkgeverFontBold", "37 chk_WerkgeverFontItalic", "40 chk_WerkgeverKader",
        "42 lgs_WerkgeverKaderPosLeft", "43 lgs_WerkgeverKaderPosTop", "44 lgs_WerkgeverKaderPosRight", "45 lgs_WerkgeverKaderPosBottom",
        "46 cmd_WerkgeverKaderBackColor", "47 cmd_WerkgeverKaderLineColor",
        "50 lgs_WerknemerPosLeft", "51 lgs_WerknemerPosTop", "52 lgs_WerknemerRegelAfstand", "53 txt_WerknemerFontName", "54 txt_WerknemerFontSize",
        "55 cmd_WerknemerFontColor", "56 chk_WerknemerFontBold", "57 chk_WerknemerFontItalic", "60 chk_WerknemerKader",
        "62 lgs_WerknemerKaderPosLeft", "63 lgs_WerknemerKaderPosTop", "64 lgs_WerknemerKaderPosRight", "65 lgs_WerknemerKaderPosBottom",
        "66 cmd_WerknemerkaderBackColor", "67 cmd_WerknemerKaderLineColor",
        "70 lgs_BasisPosLeft", "71 lgs_BasisPosTop",
        "72 txt_KopRegelFontName", "73 txt_KopRegelFontSize", "74 cmd_KopRegelFontColor", "75 cmd_KopRegelKaderBackColor",
        "76 chk_KopRegelFontBold", "77 chk_KopRegelFontItalic", "78 chk_KopregelKader", "79 cmd_KopRegelKaderLineColor",
        "80 txt_BasisFontName", "81 txt_BasisFontSize", "82 cmd_BasisFontColor", "83 cmd_BasisKaderBackColor",
        "84 chk_BasisFontBold", "85 chk_BasisFontItalic", "86 chk_BasisKader", "87 cmd_BasisKaderLineColor",
        "88 lgs_BasisKolom1Breedte", "89 lgs_BasisKolom2Breedte",
        "90 lgs_CumKolom1Breedte", "91 lgs_CumKolom2Breedte",
        "92 txt_CumKopregelFontName", "93 txt_CumKopregelFontSize", "94 cmd_CumKopregelFontColor", "95 cmd_CumKopregelBackColor",
        "96 chk_CumKopregelFontBold", "97 chk_CumKopregelFontItalic", "98 chk_CumKopregelKader", "99 cmd_CumKopregelKaderLineColor",
        "100 txt_CumGegevensFontName", "101 txt_CumGegevensFontSize", "102 cmd_CumGegevensFontColor", "103 cmd_CumGegevensBackColor",
        "104 chk_CumGegevensFontBold", "105 chk_CumGegevensFontItalic", "106 chk_CumGegevensKader", "107 cmd_CumGegevensKaderLineColor",
        "108 chk_CumEvenlangBasis", "109 chk_CumDirectOnderBasis",
        "110 lgs_BrutoNettoPosLeft", "111 lgs_BrutoNettoPosTop",
        "112 txt_BrutoNettoKopregelFontName", "113 txt_BrutoNettoKopregelFontSize", "114 cmd_BrutoNettoKopregelFontColor", "115 cmd_BrutoNettoKopregelBackcolor",
        "116 chk_BrutoNettoKopregelFontBold", "117 chk_BrutoNettoKopregelFontItalic", "118 chk_BrutoNettoKopregelKader", "119 cmd_BrutoNettoKopregelKaderLineColor",
        "120 txt_BrutoNettoGegevensFontName", "121 txt_BrutoNettoGegevensFontSize", "122 cmd_BrutoNettoGegevensFontColor", "123 cmd_BrutoNettoGegevensBackColor",
        "124 chk_BrutoNettoGegevensFontBold", "125 chk_BrutoNettoGegevensFontItalic", "126 chk_BrutoNettoGegevensKader", "127 cmd_BrutoNettoGegevensKaderLineColor",
        "128 cmd_BrutoNettoGegevensRightColumnColor",
        "140 lgs_ReserveringPosLeft", "141 lgs_ReserveringPosTop",
        "142 txt_ReserveringKopregelFontName", "143 txt_ReserveringKopregelFontSize", "144 cmd_ReserveringKopregelFontColor", "145 cmd_ReserveringKopregelBackcolor",
        "146 chk_ReserveringKopregelFontBold", "147 chk_ReserveringKopregelFontItalic", "148 chk_ReserveringKopregelKader", "149 cmd_ReserveringKopregelKaderLineColor",
        "150 txt_ReserveringGegevensFontName", "151 txt_ReserveringGegevensFontSize", "152 cmd_ReserveringGegevensFontColor", "153 cmd_ReserveringGegevensBackcolor",
        "154 chk_ReserveringGegevensFontBold", "155 chk_ReserveringGegevensFontItalic", "156 chk_ReserveringGegevensKader", "157 cmd_ReserveringGegevensKaderLineColor",
        "160 lgs_SnipVakPosLeft", "161 lgs_SnipVakPosTop",
        "162 txt_SnipVakKopregelFontName", "163 txt_SnipVakKopregelFontSize", "164 cmd_SnipVakKopregelFontColor", "165 cmd_SnipVakKopregelBackColor",
        "166 chk_SnipVakKopregelFontBold", "167 chk_SnipVakKopregelFontItalic", "168 chk_SnipVakKopregelKader", "169 cmd_SnipVakKopregelKaderLineColor",
        "170 txt_SnipVakGegevensFontName", "171 txt_SnipVakGegevensFontSize", "172 cmd_SnipVakGegevensFontColor", "173 cmd_SnipVakGegevensBackColor",
        "174 chk_SnipVakGegevensFontBold", "175 chk_SnipVakGegevensFontItalic", "176 chk_SnipVakGegevensKader", "177 cmd_SnipVakGegevensKaderLineColor",
        "178 lgs_BoodschapPageTop", "179 chk_SnipVakOnderReserveringen",
        "180 chk_LogoAfdrukken", "181 lgs_LogoTop", "182 lgs_LogoLeft", "183 txt_LogoBestandsNaam", "184 lgs_LogoBreed",
        "185 txt_BoodschapFontName", "186 txt_BoodschapFontSize", "187 cmd_BoodschapLetterKleur", "188 lgs_BoodschapPageLeft",
        "189 chk_BoodschapFontBold", "190 chk_BoodschapFontItalic"}

    ''' <summary>
    ''' Maps each SV number n to its control, filled in Load from VeldenSV; the value of control n
    ''' is kept at LO(basis + 10 + n).
    ''' </summary>
    Private ReadOnly Velden As New Dictionary(Of Integer, Control)
    ' De lay-out (1 .. 30) die nu in de velden staat; 0 = nog geen.
    Private huidigeLayout As Integer = 0

    Private Sub frm_LayoutOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim code As Integer
        Try
            Fase = 0 : ErBnaam = ""
            ' LayoutStart runs before any field is mapped or shown.
            LayoutStart()

            Fase = 3
            For Each regel In VeldenSV
                ' "5 lgs_KaderLeft" gives key 5 and the control of that name, searched through
                ' nested containers; a name with no control, or a repeated number, throws and ends
                ' the load through ErPres.
                Velden.Add(CInt(regel.Split(" "c)(0)), Controls.Find(regel.Split(" "c)(1), True)(0))
            Next
            ' De kleurknoppen en de knoppen voor het lettertype
            For Each veld In Velden.Values
                ' Every Button in VeldenSV is a colour field, so each one gets the colour dialog.
                If TypeOf veld Is Button Then AddHandler veld.Click, AddressOf KiesKleur_Click
            Next
            For Each naam In {"Werkgever", "Werknemer"}
                ' The font buttons are not in Velden; two are named cmd_XFont and the rest
                ' cmd_XSetFont, and KiesLettertype_Click finds X from that name.
                AddHandler Controls.Find("cmd_" & naam & "Font", True)(0).Click, AddressOf KiesLettertype_Click
            Next
            For Each naam In {"KopRegel", "Basis", "CumKopregel", "CumGegevens", "BrutoNettoKopregel", "BrutoNettoGegevens",
                              "ReserveringKopregel", "ReserveringGegevens", "SnipVakKopregel", "SnipVakGegevens", "Boodschap"}
                AddHandler Controls.Find("cmd_" & naam & "SetFont", True)(0).Click, AddressOf KiesLettertype_Click
            Next

            Fase = 5
            For i = 1 To 30
                ' Item i - 1 shows 100 + i, so the list reads 101 to 130 for layouts 1 to 30.
                lst_LayoutCodes.Items.Add((100 + i).ToString)
            Next
            ' Eerst de lay-out van de werkgever of van de opdrachtregel: 1 .. 30 of 101 .. 130.
            If instellingen.multiUser = "199959" Then
                ' When multiUser holds that value, the user's own layOutCode is taken; otherwise
                ' the one in the settings.
                code = ConvertToInt32(gebruiker.layOutCode)
            Else
                code = ConvertToInt32(instellingen.layOutCode)
            End If
            ' With no code set, the first three characters of WG(17) are used; "105" gives code
            ' 105.
            If code = 0 AndAlso WG(17) IsNot Nothing AndAlso WG(17).Length >= 3 Then code = ConvertToInt32(WG(17).Substring(0, 3))
            ' 101 to 130 are mapped onto 1 to 30, so 105 becomes 5; anything else outside 1 to 30,
            ' such as 0 or 131, falls back to layout 1.
            If code > 100 Then code = code - 100
            If code < 1 Or code > 30 Then code = 1
            ' Layout 5 is index 4; setting it raises SelectedIndexChanged, which shows the layout
            ' because huidigeLayout is still 0.
            lst_LayoutCodes.SelectedIndex = code - 1
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - Load"
            ErPres()
        End Try
    End Sub

    Private Sub lst_LayoutCodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_LayoutCodes.SelectedIndexChanged
        Try
            Fase = 0 : ErBnaam = ""
            ' Nothing selected, or the layout already shown, means there is nothing to save or
            ' reload.
            If lst_LayoutCodes.SelectedIndex < 0 Or lst_LayoutCodes.SelectedIndex + 1 = huidigeLayout Then Exit Sub
            ' BewaarLayout saves into huidigeLayout, so it must run before huidigeLayout changes;
            ' on the first selection it is 0 and nothing is saved.
            BewaarLayout()
            huidigeLayout = lst_LayoutCodes.SelectedIndex + 1
            ToonLayout()
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - lst_LayoutCodes_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>Zet de waarden van huidigeLayout uit LO in de velden.</summary>
    Private Sub ToonLayout()
        ' Layout n takes 200 slots from (n - 1) * 200; for layout 3 the base is 400, the name is
        ' LO(402), and SV 5 is LO(415).
        Dim basis As Integer = (huidigeLayout - 1) * 200
        Try
            Fase = 0 : ErBnaam = huidigeLayout.ToString
            ' Slots 2, 3 and 4 hold the name, description and extra info; the other slots below 10
            ' are left alone here.
            txt_Naam.Text = LO(basis + 2)
            txt_Omschrijving.Text = LO(basis + 3)
            txt_ExtraInfo.Text = LO(basis + 4)
            For Each veld In Velden
                ZetVeld(veld.Value, LO(basis + 10 + veld.Key))
            Next
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - ToonLayout"
            ErPres()
        End Try
    End Sub

    ''' <summary>Zet de velden terug in LO en schrijft layout.kop.</summary>
    Private Sub BewaarLayout()
        Dim basis As Integer = (huidigeLayout - 1) * 200
        Try
            Fase = 0 : ErBnaam = huidigeLayout.ToString
            ' Until a layout has been shown, the fields hold nothing to save, and the base would
            ' be -200.
            If huidigeLayout = 0 Then Exit Sub
            LO(basis + 2) = txt_Naam.Text.Trim
            LO(basis + 3) = txt_Omschrijving.Text.Trim
            LO(basis + 4) = txt_ExtraInfo.Text.Trim
            For Each veld In Velden
                LO(basis + 10 + veld.Key) = LeesVeld(veld.Value)
            Next
            ' The whole of layout.kop is written on every save: on each switch, on Aanpassen,
            ' Voorbeeld and on closing.
            SchrijfLayoutSlips()
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - BewaarLayout"
            ErPres()
        End Try
    End Sub

    Private Sub ZetVeld(veld As Control, waarde As String)
        ' Nothing is treated as an empty string, so every control type gets a defined value.
        If waarde Is Nothing Then waarde = ""
        waarde = waarde.Trim
        If TypeOf veld Is CheckBox Then
            ' Only "1" checks the box; "0", an empty string or anything else leaves it unchecked.
            CType(veld, CheckBox).Checked = (waarde = "1")
        ElseIf TypeOf veld Is ListBox Then
            Dim lijst As ListBox = CType(veld, ListBox)
            ' The stored value is 1-based: "2" selects index 1, while 0 or a number past the last
            ' item clears the selection, which LeesVeld then saves as "0".
            lijst.SelectedIndex = If(ConvertToInt32(waarde) >= 1 And ConvertToInt32(waarde) <= lijst.Items.Count, ConvertToInt32(waarde) - 1, -1)
        ElseIf TypeOf veld Is Button Then
            ' Een kleur als OLE-getal; "XX" of leeg is geen kleur.
            veld.Tag = waarde
            ' Tag keeps the raw string, so LeesVeld gives back "XX" or an empty string unchanged,
            ' while the button only shows the default control colour.
            veld.BackColor = If(waarde = "" Or waarde = "XX", SystemColors.Control, ColorTranslator.FromOle(ConvertToInt32(waarde)))
        Else
            ' Text and number boxes get the trimmed text.
            veld.Text = waarde
        End If
    End Sub

    Private Function LeesVeld(veld As Control) As String
        If TypeOf veld Is CheckBox Then
            ' The "1"/"0" convention read by ZetVeld.
            Return If(CType(veld, CheckBox).Checked, "1", "0")
        ElseIf TypeOf veld Is ListBox Then
            Return (CType(veld, ListBox).SelectedIndex + 1).ToString
        ElseIf TypeOf veld Is Button Then
            ' The colour is taken from Tag, not from BackColor, so "no colour" survives a save.
            Return CStr(veld.Tag)
        ElseIf TypeOf veld Is LogiSalNumberBox Then
            ' Number boxes are saved as the whole number from GetalAsInteger, not as the shown
            ' text.
            Return CType(veld, LogiSalNumberBox).GetalAsInteger.ToString
        Else
            Return veld.Text.Trim
        End If
    End Function

    Private Sub KiesKleur_Click(sender As Object, e As EventArgs)
        Dim knop As Button = CType(sender, Button)
        Try
            Fase = 0 : ErBnaam = knop.Name
            ' The dialog opens on the button's current colour, which is the control colour when
            ' none is set.
            clr_KiesKleur.Color = knop.BackColor
            If clr_KiesKleur.ShowDialog(Me) = DialogResult.OK Then
                ' Going through ZetVeld updates both Tag (the OLE number that gets saved) and the
                ' colour shown.
                ZetVeld(knop, ColorTranslator.ToOle(clr_KiesKleur.Color).ToString)
            End If
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - KiesKleur_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>cmd_XFont / cmd_XSetFont vullen txt_XFontName, txt_XFontSize, chk_XFontBold en chk_XFontItalic.</summary>
    Private Sub KiesLettertype_Click(sender As Object, e As EventArgs)
        ' "cmd_WerkgeverFont" becomes "Werkgever" and "cmd_BasisSetFont" becomes "Basis";
        ' "SetFont" must be removed before "Font", or "BasisSet" would remain.
        Dim naam As String = CType(sender, Button).Name.Substring(4).Replace("SetFont", "").Replace("Font", "")
        Dim letterNaam As Control = Controls.Find("txt_" & naam & "FontName", True)(0)
        Dim letterGrootte As Control = Controls.Find("txt_" & naam & "FontSize", True)(0)
        Dim vet As CheckBox = CType(Controls.Find("chk_" & naam & "FontBold", True)(0), CheckBox)
        Dim schuin As CheckBox = CType(Controls.Find("chk_" & naam & "FontItalic", True)(0), CheckBox)
        Try
            Fase = 0 : ErBnaam = naam
            ' The dialog is preset only when a name and a positive size are filled in; otherwise
            ' it opens on its previous font.
            If letterNaam.Text <> "" And ConvertToInt32(letterGrootte.Text) > 0 Then
                fnt_KiesLettertype.Font = New Font(letterNaam.Text, ConvertToInt32(letterGrootte.Text),
                                                   If(vet.Checked, FontStyle.Bold, FontStyle.Regular) Or If(schuin.Checked, FontStyle.Italic, FontStyle.Regular))
            End If
            If fnt_KiesLettertype.ShowDialog(Me) = DialogResult.OK Then
                letterNaam.Text = fnt_KiesLettertype.Font.Name
                ' The size is stored as a whole number of points; CInt rounds halves to even, so
                ' 10.5 becomes 10 and 11.5 becomes 12.
                letterGrootte.Text = CInt(fnt_KiesLettertype.Font.SizeInPoints).ToString
                vet.Checked = fnt_KiesLettertype.Font.Bold
                schuin.Checked = fnt_KiesLettertype.Font.Italic
            End If
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - KiesLettertype_Click"
            ErPres()
        End Try
    End Sub

    ''' <summary>Lettertypen, kleuren en kaders van Basisgegevens (SV 72 .. 87) naar dit blok.</summary>
    Private Sub cmd_Kopieren_Click(sender As Object, e As EventArgs) Handles cmd_CumKopieren.Click, cmd_BrutoNettoKopieren.Click, cmd_ReserveringKopieer.Click, cmd_SnipVakKopieer.Click
        Dim blok As Integer
        Try
            Fase = 0 : ErBnaam = ""
            ' The block start is the SV number of that block's left position; the copied fields
            ' begin two numbers further on.
            If sender Is cmd_CumKopieren Then
                blok = 90
            ElseIf sender Is cmd_BrutoNettoKopieren Then
                blok = 110
            ElseIf sender Is cmd_ReserveringKopieer Then
                blok = 140
            Else
                blok = 160
            End If
            For i = 72 To 87
                ' SV 72 to 87 land on blok + 2 to blok + 17; for Cum (90), 72 (font name) goes to
                ' 92 and 87 (line colour) to 107. The values reach LO only at the next save.
                ZetVeld(Velden(blok - 70 + i), LeesVeld(Velden(i)))
            Next
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - cmd_Kopieren_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Aanpassen_Click(sender As Object, e As EventArgs) Handles cmd_Aanpassen.Click
        ' Saves the layout shown without switching away from it.
        BewaarLayout()
    End Sub

    ''' <summary>Bewaart de lay-out en toont een slip ermee (PrintActions leest dan layOutCode).</summary>
    Private Sub cmd_Voorbeeld_Click(sender As Object, e As EventArgs) Handles cmd_Voorbeeld.Click
        Try
            Fase = 0 : ErBnaam = ""
            ' The layout is saved first, so the preview prints what is on screen.
            BewaarLayout()
            VoorbeeldGekozen = True
            layOutFromLayoutOptions = True
            instellingen.layOutCode = huidigeLayout.ToString
            ' Both layOutCode values keep this layout after the preview as well.
            gebruiker.layOutCode = huidigeLayout.ToString
            Dim printen As New frm_01EmployeeKies
            ' ShowDialog is modal, so layOutFromLayoutOptions is reset only once the preview
            ' window is closed.
            printen.ShowDialog()
            layOutFromLayoutOptions = False
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - cmd_Voorbeeld_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Help_Click(sender As Object, e As EventArgs) Handles cmd_Help.Click
        ' Opens the online help page on printing.
        Help.ShowHelp(Me, "https://support.example/kennisbank/printen-logisal")
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Me.Close()
    End Sub

    Private Sub frm_LayoutOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Fase = 0 : ErBnaam = ""
            ' Closing saves the layout shown before the Layout module calls, so changes without
            ' Aanpassen are not lost.
            BewaarLayout()
            SchrijfOpenModuleFix(False, "Layout")
            ModuleUitLijst("Layout")
        Catch ex As Exception
            ErModule = "LS_LayoutOptions - frm_LayoutOptions - FormClosing"
            ErPres()
        End Try
    End Sub
End Class
