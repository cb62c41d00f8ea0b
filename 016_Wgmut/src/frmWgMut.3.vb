' Handles keyboard shortcuts for the employer form and saves all employer data when the form
' closes. FormClosing first calls OpslaanAllesWerkgever, which checks the nine reservation rows
' and a CAO code held in the WG array, and then writes the data. When a check fails, it sets
' SluitCancel. FormClosing reads that flag to cancel the close and clears it again; otherwise
' CloseKomtVan decides which screen gets control next. GeneralFunctions.Fase is set at each stage,
' and ErModule names the routine before ErPres reports an exception.
Imports SelnoDor
Imports LogiSalDataClasses
Imports LogiSalClasses
Imports C1.Win.C1Report
Imports LessClass
Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Alt+Right and Alt+Left move between employers. The Enter/F-key check is a separate If
    ''' without a modifier test, so Alt+Enter also becomes a Tab.
    ''' </summary>
    Private Sub frmWgMut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If e.KeyCode = Keys.Right AndAlso e.Modifiers = Keys.Alt Then
                GaNaarVolgendeWerkgever()
            ElseIf e.KeyCode = Keys.Left AndAlso e.Modifiers = Keys.Alt Then
                GaNaarVorigeWerkgever()
            End If

            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                ' Suppressing the key press stops the original Enter from reaching the focused
                ' control, so only the sent Tab has effect.
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkgever")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "WgMut - FormKeyDown"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub frmWgMut_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ' Saving runs before the close decision because it is what may set SluitCancel.
            OpslaanAllesWerkgever()

            GeneralFunctions.Fase = 661
            ' For example, WgNr "123" gives Pad followed by "123\123WG.dat".
            GeneralFunctions.Bnaam = CStr(GeneralFunctions.Pad + GeneralFunctions.WgNr + "\" + GeneralFunctions.WgNr + "WG.dat")

            ' This runs even when the close is then cancelled, since it comes before the
            ' SluitCancel check.
            GeneralFunctions.SchrijfOpenBestandenFix(False, False)

            If SluitCancel = True Then
                e.Cancel = True
                ' The flag is cleared so a later close attempt starts without a stale cancel.
                SluitCancel = False
                Exit Sub
            End If

            ' This inner Try has an empty Catch, so errors while handing control back are not
            ' passed to ErPres.
            Try
                ' "Andere" shows the hidden frmWgKies again, "Grootboek" starts grootboek.exe with
                ' the login name and closes frmWgKies, and "SectorWijzigen" opens frmHerstel. Any
                ' other value just closes frmWgKies.
                If CloseKomtVan = "Andere" Then
                    Application.OpenForms.Item("frmWgKies").Visible = True
                ElseIf CloseKomtVan = "Grootboek" Then
                    Shell(GeneralFunctions.Pad + "grootboek.exe " + GeneralFunctions.gebruiker.loginNaam, AppWinStyle.NormalFocus)
                    GeneralFunctions.CloseForm("frmWgKies")
                ElseIf CloseKomtVan = "SectorWijzigen" Then
                    frmHerstel.Show()
                Else
                    GeneralFunctions.CloseForm("frmWgKies")
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - FormClosing"
            GeneralFunctions.ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Nothing is done when Oude is "eruit". A failed check shows a message, sets SluitCancel and
    ''' returns before anything is written.
    ''' </summary>
    Public Sub OpslaanAllesWerkgever()

        Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""

            If GeneralFunctions.Oude <> "eruit" Then
                GeneralFunctions.Fase = 5

                Dim x As Integer

                ' Short option strings are padded in two steps, e.g. "11" becomes "1111" and then
                ' "11110"; values of five or more characters are left as they are.
                If Len(SelnoDor.GeneralFunctions.instellingen.opties) < 4 Then
                    SelnoDor.GeneralFunctions.instellingen.opties = "1111"
                End If
                If Len(SelnoDor.GeneralFunctions.instellingen.opties) = 4 Then
                    SelnoDor.GeneralFunctions.instellingen.opties = SelnoDor.GeneralFunctions.instellingen.opties + "0"
                End If

                GeneralFunctions.Fase = 121
                ' A row fails only when column 1 is "J", column 13 is not "N", column 15 evaluates
                ' to 0 and column 9 is below 11. Val turns empty or non-numeric text into 0.
                For x = 1 To 9
                    If GeneralFunctions.ResStam(x, 1) = "J" Then
                        If GeneralFunctions.ResStam(x, 13) <> "N" Then
                            If Val(GeneralFunctions.ResStam(x, 15)) = 0 Then
                                If Val(GeneralFunctions.ResStam(x, 9)) < 11 Then

                                    Dim bestemming As String
                                    bestemming = "Fout in Reservering " & x
                                    bestemming = bestemming + vbCr
                                    bestemming = bestemming + "Geen loonkode gekozen voor uitkering bij reservering nr " & x.ToString
                                    ModWg.MessKop = "Reservering "
                                    ModWg.MessBody = bestemming
                                    ModWg.Antw = MessageBox.Show(ModWg.MessBody, ModWg.MessKop, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                    SluitCancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Next
                GeneralFunctions.Fase = 123
                ' Any row with column 9 equal to 11 needs column 14 in 100–199, e.g. 150 passes,
                ' while 200 or empty fails. This check ignores column 1.
                For x = 1 To 9
                    If Val(GeneralFunctions.ResStam(x, 9)) = 11 Then
                        If Val(GeneralFunctions.ResStam(x, 14)) >= 100 And Val(GeneralFunctions.ResStam(x, 14)) < 200 Then Continue For
                        Dim bestemming As String
                        bestemming = "Fout in Reservering " & x
                        bestemming = bestemming + vbCr
                        bestemming = bestemming + "Geen loonkode gekozen voor inhouding bij reservering nr " & x.ToString
                        ModWg.MessKop = "Reservering "
                        ModWg.MessBody = bestemming
                        ModWg.Antw = MessageBox.Show(ModWg.MessBody, ModWg.MessKop, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        SluitCancel = True
                        Exit Sub
                    End If
                Next

                Dim lCaoAw As String = ""
                ' Slots 11–20 lie 30 entries apart, e.g. x=11 reads its marker at WG(352) and its
                ' value at WG(373). The five added spaces keep Left working on short entries.
                For x = 11 To 20
                    If Strings.Left(GeneralFunctions.WG(22 + x * 30) + "     ", 7) = "WNSWHK*" Then
                        ' 123456789012345678901234567890123456789012345678901234'
                        '0WNSWHK*    0      1      1      1A903AOW   WGMUT
                        lCaoAw = Strings.Right(GeneralFunctions.lvp6(GeneralFunctions.ConvertToInt32(GeneralFunctions.WG(43 + x * 30)), 15), 3)
                        Exit For
                    End If
                Next
                ' When the codes differ, the dialog appears only while character 47 of WG(40) is
                ' "0". When no code was found, that character is reset to "0".
                If lCaoAw.Length = 3 And GeneralFunctions.WG(14).Length >= 3 Then
                    If lCaoAw <> GeneralFunctions.WG(14).Substring(0, 3) Then ' Vergelijk ook met vorige CAO Code voor admin
                        If (Mid(GeneralFunctions.WG(40), 47, 1) = "0") Then
                            frmNietMeerVragen.ShowDialog()
                        End If
                    End If
                Else
                    GeneralFunctions.WG(40) = GeneralFunctions.VervangDeelString(GeneralFunctions.WG(40), 47, "0") ' Altijd opnieuw ophalen
                End If

                GeneralFunctions.Fase = 156

                ' WgUit and SchrijfAfd run before the "OpslaanAnnuleren" check, so only
                ' SchrijfWgStam and SchrijfWgReserv are skipped on that path.
                WgUit()

                GeneralFunctions.Fase = 161
                ModWg.SchrijfAfd()

                GeneralFunctions.Fase = 174

                If GeneralFunctions.Oude = "OpslaanAnnuleren" Then
                    SluitCancel = True
                    Exit Sub
                End If

                GeneralFunctions.SchrijfWgStam()
                GeneralFunctions.SchrijfWgReserv()

                ' Letop! hier geen afsluitende ( exit sub ) opnemen !!!!!
            End If


        Catch ex As Exception
            ' An exception leaves SluitCancel unchanged, so FormClosing goes on closing unless the
            ' flag was already set.
            GeneralFunctions.ErModule = "WG(dn) - FrmWgMut - OpslaanAllesWerkgever"
            GeneralFunctions.ErPres()
        End Try
    End Sub

End Class
