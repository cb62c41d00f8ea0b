' Fills in period fields and bookkeeping-export settings when the user picks an entry in either of
' two lists, and shows a hint over the base-names button. Both list handlers first clear Fase and
' ErBnaam, then stop if Oude holds "vanstart". On any exception they set ErModule and call ErPres.
' The period handler writes day/month texts into thirteen begin/end field pairs. The package
' handler stores the package name in BHP(1) and presets other BHP slots, the department options
' and sometimes txtBestand.
Imports System.Math
Imports LogiSal.GeneralFunctions
Imports LogiSal.GeneralData
Imports LogiSal.DataClasses
Imports LogiSal.Helper
Imports LogiSal.Forms
Imports LessClass
Imports ADODB
Imports C1.C1Excel
Imports C1.C1Pdf
Imports C1.C1Report
Imports C1.Win.C1Report

Partial Public Class frmWgMut
    Inherits System.Windows.Forms.Form

#Region "Declaraties"

    ''' <summary>
    ''' Fills the thirteen begin/end pairs (suffixes 0 to 12) from the chosen list entry. Entries 0
    ''' and 1 read from DagenFix, entries 2 and 3 write fixed texts, and any other index leaves the
    ''' fields untouched.
    ''' </summary>
    Private Sub lstLaTv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLaTv.SelectedIndexChanged
        Try
            ' Fase and ErBnaam are cleared before the guard, so they are reset even when the
            ' handler exits early. Fase becomes 6 only in the first branch, and that is the value
            ' an exception there carries into the catch block.
            Fase = 0
            ErBnaam = ""

            ' While Oude holds "vanstart", selection changes are ignored and the fields keep their
            ' current text.
            If Oude = "vanstart" Then Exit Sub

            If lstLaTv.SelectedIndex = 0 Then
                Fase = 6

                ' Begin fields take the even DagenFix slots 40 through 64 and end fields take the
                ' odd slots 41 through 65. Pair n therefore uses slots 40+2n and 41+2n; for pair 5
                ' that is 50 and 51.
                MebLaTvBegin0.Text = DagenFix(40)
                MebLaTvBegin1.Text = DagenFix(42)
                MebLaTvBegin2.Text = DagenFix(44)
                MebLaTvBegin3.Text = DagenFix(46)
                MebLaTvBegin4.Text = DagenFix(48)
                MebLaTvBegin5.Text = DagenFix(50)
                MebLaTvBegin6.Text = DagenFix(52)
                MebLaTvBegin7.Text = DagenFix(54)
                MebLaTvBegin8.Text = DagenFix(56)
                MebLaTvBegin9.Text = DagenFix(58)
                MebLaTvBegin10.Text = DagenFix(60)
                MebLaTvBegin11.Text = DagenFix(62)
                MebLaTvBegin12.Text = DagenFix(64)

                MebLaTvEind0.Text = DagenFix(41)
                MebLaTvEind1.Text = DagenFix(43)
                MebLaTvEind2.Text = DagenFix(45)
                MebLaTvEind3.Text = DagenFix(47)
                MebLaTvEind4.Text = DagenFix(49)
                MebLaTvEind5.Text = DagenFix(51)
                MebLaTvEind6.Text = DagenFix(53)
                MebLaTvEind7.Text = DagenFix(55)
                MebLaTvEind8.Text = DagenFix(57)
                MebLaTvEind9.Text = DagenFix(59)
                MebLaTvEind10.Text = DagenFix(61)
                MebLaTvEind11.Text = DagenFix(63)
                MebLaTvEind12.Text = DagenFix(65)

            ElseIf lstLaTv.SelectedIndex = 1 Then
                ' Same layout shifted by 30: pair n uses slots 70+2n and 71+2n, ending at 94 and
                ' 95 for pair 12.
                MebLaTvBegin0.Text = DagenFix(70)
                MebLaTvBegin1.Text = DagenFix(72)
                MebLaTvBegin2.Text = DagenFix(74)
                MebLaTvBegin3.Text = DagenFix(76)
                MebLaTvBegin4.Text = DagenFix(78)
                MebLaTvBegin5.Text = DagenFix(80)
                MebLaTvBegin6.Text = DagenFix(82)
                MebLaTvBegin7.Text = DagenFix(84)
                MebLaTvBegin8.Text = DagenFix(86)
                MebLaTvBegin9.Text = DagenFix(88)
                MebLaTvBegin10.Text = DagenFix(90)
                MebLaTvBegin11.Text = DagenFix(92)
                MebLaTvBegin12.Text = DagenFix(94)

                MebLaTvEind0.Text = DagenFix(71)
                MebLaTvEind1.Text = DagenFix(73)
                MebLaTvEind2.Text = DagenFix(75)
                MebLaTvEind3.Text = DagenFix(77)
                MebLaTvEind4.Text = DagenFix(79)
                MebLaTvEind5.Text = DagenFix(81)
                MebLaTvEind6.Text = DagenFix(83)
                MebLaTvEind7.Text = DagenFix(85)
                MebLaTvEind8.Text = DagenFix(87)
                MebLaTvEind9.Text = DagenFix(89)
                MebLaTvEind10.Text = DagenFix(91)
                MebLaTvEind11.Text = DagenFix(93)
                MebLaTvEind12.Text = DagenFix(95)

            ElseIf lstLaTv.SelectedIndex = 2 Then
                ' Two half-year periods are written here. Every remaining pair is set to "00/00"
                ' so values from an earlier selection don't linger.
                MebLaTvBegin0.Text = "01/01"
                MebLaTvEind0.Text = "30/06"
                MebLaTvBegin1.Text = "01/07"
                MebLaTvEind1.Text = "31/12"
                MebLaTvBegin2.Text = "00/00"
                MebLaTvEind2.Text = "00/00"
                MebLaTvBegin3.Text = "00/00"
                MebLaTvEind3.Text = "00/00"
                MebLaTvBegin4.Text = "00/00"
                MebLaTvEind4.Text = "00/00"
                MebLaTvBegin5.Text = "00/00"
                MebLaTvEind5.Text = "00/00"
                MebLaTvBegin6.Text = "00/00"
                MebLaTvEind6.Text = "00/00"
                MebLaTvBegin7.Text = "00/00"
                MebLaTvEind7.Text = "00/00"
                MebLaTvBegin8.Text = "00/00"
                MebLaTvEind8.Text = "00/00"
                MebLaTvBegin9.Text = "00/00"
                MebLaTvEind9.Text = "00/00"
                MebLaTvBegin10.Text = "00/00"
                MebLaTvEind10.Text = "00/00"
                MebLaTvBegin11.Text = "00/00"
                MebLaTvEind11.Text = "00/00"
                MebLaTvBegin12.Text = "00/00"
                MebLaTvEind12.Text = "00/00"

            ElseIf lstLaTv.SelectedIndex = 3 Then
                ' A single whole-year period is written, with pairs 1 to 12 set to "00/00".
                MebLaTvBegin0.Text = "01/01"
                MebLaTvEind0.Text = "31/12"
                MebLaTvBegin1.Text = "00/00"
                MebLaTvEind1.Text = "00/00"
                MebLaTvBegin2.Text = "00/00"
                MebLaTvEind2.Text = "00/00"
                MebLaTvBegin3.Text = "00/00"
                MebLaTvEind3.Text = "00/00"
                MebLaTvBegin4.Text = "00/00"
                MebLaTvEind4.Text = "00/00"
                MebLaTvBegin5.Text = "00/00"
                MebLaTvEind5.Text = "00/00"
                MebLaTvBegin6.Text = "00/00"
                MebLaTvEind6.Text = "00/00"
                MebLaTvBegin7.Text = "00/00"
                MebLaTvEind7.Text = "00/00"
                MebLaTvBegin8.Text = "00/00"
                MebLaTvEind8.Text = "00/00"
                MebLaTvBegin9.Text = "00/00"
                MebLaTvEind9.Text = "00/00"
                MebLaTvBegin10.Text = "00/00"
                MebLaTvEind10.Text = "00/00"
                MebLaTvBegin11.Text = "00/00"
                MebLaTvEind11.Text = "00/00"
                MebLaTvBegin12.Text = "00/00"
                MebLaTvEind12.Text = "00/00"
            End If

        Catch ex As Exception
            ' ErModule names the failing handler before ErPres is called.
            ErModule = "WG(dn) - FrmWgMut - LstLaTv-SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Records the chosen bookkeeping package in BHP(1) and presets a package-specific subset of
    ''' BHP slots and the department options.
    ''' </summary>
    Private Sub LstBP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBP.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim BntPak As String
            Dim ind As Integer

            ' The name is uppercased so it matches the Case labels below whatever casing the list
            ' uses. This lookup runs before the Oude guard.
            BntPak = UCase(BHpakketten(LstBP.SelectedIndex))
            If Oude = "vanstart" Then Exit Sub

            ' Every click re-enables the department frame and both options and selects OptAfd1.
            ' Individual cases below may then switch to OptAfd0 or disable the frame again.
            FrmAfd.Enabled = True
            OptAfd0.Enabled = True
            OptAfd1.Enabled = True
            OptAfd1.Checked = True

            ' Only the slots named in the matching case are overwritten, so all other BHP slots
            ' keep values from earlier choices. A name with no case, or ACCEPT, ACCOUNTVIEW or
            ' ADFAS, changes nothing beyond BHP(1) and the option defaults.
            BHP(1) = BntPak
            Select Case BntPak
                Case "ACCEPT"

                Case "ACCOUNTVIEW"

                Case "SAP"
                    BHP(4) = "1"
                    BHP(5) = "0"
                    BHP(6) = "0"
                    BHP(7) = "0"
                    BHP(8) = "0"
                Case "SYNTESS"
                    BHP(4) = "0"
                    BHP(9) = "0"
                    BHP(6) = "0"
                    BHP(7) = "0"
                    BHP(8) = "0"
                Case "AMF2000"
                    BHP(4) = "1"
                    BHP(5) = "0"
                    BHP(6) = "0"
                    BHP(7) = "1"
                    BHP(8) = "1"
                    ' Some cases replace the file path in txtBestand; the others leave it as it
                    ' was.
                    txtBestand.Text = "N:\DATA\GRBJOUR.TXT"
                Case "CASH"
                    BHP(4) = "1"
                    BHP(5) = "0"
                    BHP(8) = "2"
                Case "DAVI ACCOUNT" : BHP(4) = "1" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "1" : BHP(8) = "2"
                Case "EXACT" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0"
                Case "EXACT-GLOBE" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0"
                Case "EXACT-ONLINE" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0"
                    txtBestand.Text = "C:\TEMP\JPLOGI.XML"
                Case "EXCEL" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0" : OptAfd0.Checked = True
                Case "YUKI"
                    BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0"
                    ' For YUKI and SNELSTART the department choice is locked. YUKI keeps OptAfd1
                    ' from the defaults, while SNELSTART checks it explicitly.
                    FrmAfd.Enabled = False : OptAfd0.Enabled = False : OptAfd1.Enabled = False
                Case "TWINFIELD" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0" : BHP(8) = "1" : OptAfd0.Checked = True
                Case "ADFAS"
                Case "ASPERION" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0" : BHP(8) = "1" : OptAfd0.Checked = True
                Case "GROTE BEER" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0"
                Case "HULST COMPUTER SYSTEMS" : BHP(4) = "1" : BHP(5) = "0" : BHP(8) = "1"
                Case "INTERCHAIN" : BHP(4) = "1" : BHP(5) = "0" : BHP(6) = "0"
                Case "KING" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0"
                Case "KLEISTEEN" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "2" : BHP(8) = "7" : BHP(9) = "0"
                Case "MKBOEK" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "1"
                Case "MINIPAK" : BHP(3) = "4" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "1" : BHP(8) = "0"
                Case "MUIS" : BHP(4) = "0" : BHP(5) = "0" : BHP(8) = "2"
                Case "MULTIVERS", "UNIT4 MULTIVERS" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0" : OptAfd0.Checked = True
                Case "SNELSTART"
                    BHP(4) = "2" : OptAfd1.Checked = True
                    FrmAfd.Enabled = False : OptAfd0.Enabled = False : OptAfd1.Enabled = False
                    ' The extension check ignores case. When the text lacks ".TXT", the whole text
                    ' is uppercased and ".TXT" appended: "c:\exp\boek" becomes "C:\EXP\BOEK.TXT",
                    ' "boek.txt" stays unchanged, and an empty box becomes ".TXT".
                    If UCase(Strings.Right(txtBestand.Text, 4)) <> ".TXT" Then
                        txtBestand.Text = UCase(txtBestand.Text) & ".TXT"
                    End If
                Case "FIS2000" : BHP(4) = "1" : BHP(5) = "1" : BHP(6) = "0" : BHP(8) = "2"
                Case "FIDURA" : BHP(4) = "1" : BHP(5) = "1" : BHP(6) = "0" : BHP(8) = "2" : BHP(7) = "0"
                Case "KLUWER" : BHP(4) = "0" : BHP(5) = "1" : BHP(6) = "0" : BHP(8) = "2"
                Case "UNIT4" : BHP(4) = "1" : BHP(5) = "0" : BHP(6) = "0" : BHP(8) = "2" : BHP(7) = "0"
                Case "UNIT4-2013" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "0" : BHP(7) = "0" : OptAfd0.Checked = True
                Case "INFORMER" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0" : BHP(8) = "2" : BHP(7) = "0"
                Case "INFORMER ONLINE" : BHP(4) = "2" : BHP(5) = "0" : BHP(6) = "1" : BHP(8) = "1" : BHP(7) = "1"
                Case "PASTEL PARTNER" : BHP(4) = "0" : BHP(5) = "1" : BHP(6) = "1" : BHP(8) = "2" : BHP(7) = "1"
                Case "REELEEZEE" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0" : BHP(8) = "0" : BHP(7) = "0" : BHP(10) = "Memo"
                Case "MINOX" : BHP(4) = "0" : BHP(5) = "0" : BHP(6) = "0" : BHP(8) = "2" : BHP(7) = "0"
                ' Stored in mixed case, replacing the uppercased name already written to BHP(1).
                Case "EIGEN FORMAAT" : BHP(1) = "Eigen formaat"
                Case "GEEN"
                    ' Slots 1 to 50 all become "0", so for this choice BHP(1) no longer holds the
                    ' package name.
                    For ind = 1 To 50
                        BHP(ind) = "0"
                    Next
            End Select

        Catch ex As Exception
            ErModule = "WG(dn) - FrmWgMut - LstBP-SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the hint just below the pointer for 2000 ms.
    ''' </summary>
    Private Sub cmdGrondies_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrondies.MouseHover
        Dim PuntB As Point = Cursor.Position
        Dim Bereik As String
        ' Moves the point down by one and a half cursor heights in screen coordinates; with a
        ' 32-pixel cursor the offset is 48. PointToClient then converts the point to form
        ' coordinates, because ToolTip.Show places the hint relative to Me.
        PuntB.Y = PuntB.Y + (Cursor.Size.Height * 1.5)
        Bereik = "Verander desgewenst de namen van de grondslagen"
        ToolTip1.Show(Bereik, Me, PointToClient(PuntB), 2000)
    End Sub
#End Region
End Class
