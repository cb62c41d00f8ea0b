' Sets up the advanced-settings dialog for one deduction, whose data sits in the shared WG array
' at offsets shifted by InhNr * 30, so field k of deduction n is WG(k + n * 30). The handler finds
' the deduction's linked row in LvpZien and fills the selection lists from grt and Grondslagen. It
' shows, hides or disables frames based on the deduction's code, its type text and SectorID. It
' then calls VulDezeInh and VulKopTabProcent once the lists exist. Fase is updated before each
' step, so its value marks how far loading got when the Catch block runs.
Imports LogiSal.GeneralFunctions
Imports LogiSal.GlobalClass
Partial Public Class frmAdvanced
    Inherits System.Windows.Forms.Form

    Private Sub frmAdvanced_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim ll As Integer
        Dim Blok1 As Boolean
        Dim C As Integer, Janee As Boolean, N As Integer
        Dim iCBCode As Int32
        Try
            Fase = 0
            ErBnaam = ""

            ll = 0

            Fase = 333

            N = 0
            ' Linear search over rows 1..LvpLaatste for a column-0 value that numerically equals
            ' field 73; with no match N stops at LvpLaatste + 1, e.g. LvpLaatste = 5 gives N = 6
            ' and OnthouKoppel = 0.
            Do
                N = N + 1
                If Val(WG(73 + InhNr * 30)) = Val(LvpZien(N, 0)) Then Exit Do
            Loop Until N = LvpLaatste + 1
            If N > LvpLaatste Then
                OnthouKoppel = 0
            Else
                OnthouKoppel = N
            End If
            Fase = 1
            ' Only the exact type text "SPAWW" shows the label and hides the volume and EM frames.
            If WG(52 + InhNr * 30) = "SPAWW" Then
                Fase = 162
                lblGrSpaww.Visible = True
                FraVol.Visible = False : FraEM.Visible = False
            Else
                Fase = 163
                lblGrSpaww.Visible = False
                FraVol.Visible = True : FraEM.Visible = True
            End If

            Fase = 2
            LstGrtWg.Items.Clear()
            LstGrtNetto.Items.Clear()
            LstGrtBalans.Items.Clear()
            ' Index 0 of each list means no choice, so grt(ll) lands at list index ll for ll from
            ' 1 to 99.
            LstGrtWg.Items.Add("Niets gekozen")
            LstGrtNetto.Items.Add("Niets gekozen")
            LstGrtBalans.Items.Add("Niets gekozen")
            ll = 1
            Do
                LstGrtWg.Items.Add(Str(ll) & " = " & grt(ll))
                LstGrtNetto.Items.Add(Str(ll) & " = " & grt(ll))
                LstGrtBalans.Items.Add(Str(ll) & " = " & grt(ll))
                ll = ll + 1
            Loop Until ll > 99
            Fase = 4
            ' Same layout: index 0 is no choice and Grondslagen 1 to 10 occupy indexes 1 to 10.
            lstGrondslag.Items.Clear()
            lstGrondslag.Items.Add("NIETS GEKOZEN")
            ll = 1
            Do
                lstGrondslag.Items.Add(Grondslagen(ll))
                ll = ll + 1
            Loop Until ll > 10
            Fase = 5
            'lblvitaliteit
            If SectorID = "013" Then
                lblVitaliteit.Visible = True : GVitaliteit.Visible = True
            Else
                lblVitaliteit.Visible = False : GVitaliteit.Visible = False
            End If
            Fase = 51
            Fase = 6
            LstLVP.Items.Clear()
            ' Index 0 means no link, so list index N matches LvpZien row N and OnthouKoppel = 0
            ' lines up with it.
            LstLVP.Items.Add("0 = Geen koppeling")
            For ll = 1 To LvpLaatste
                LstLVP.Items.Add(LvpZien(ll, 1))
            Next ll
            Fase = 8
            ' Checkbox numbers run one below the Grondslagen index: ChN0 and ChG0 show
            ' Grondslagen(1), up to ChN9 and ChG9 with Grondslagen(10).
            ChN0.Text = Grondslagen(1)
            ChN1.Text = Grondslagen(2)
            ChN2.Text = Grondslagen(3)
            ChN3.Text = Grondslagen(4)
            ChN4.Text = Grondslagen(5)
            ChN5.Text = Grondslagen(6)
            ChN6.Text = Grondslagen(7)
            ChN7.Text = Grondslagen(8)
            ChN8.Text = Grondslagen(9)
            ChN9.Text = Grondslagen(10)
            ChG0.Text = Grondslagen(1)
            ChG1.Text = Grondslagen(2)
            ChG2.Text = Grondslagen(3)
            ChG3.Text = Grondslagen(4)
            ChG4.Text = Grondslagen(5)
            ChG5.Text = Grondslagen(6)
            ChG6.Text = Grondslagen(7)
            ChG7.Text = Grondslagen(8)
            ChG8.Text = Grondslagen(9)
            ChG9.Text = Grondslagen(10)
            Fase = 12
            Me.Text = "Geavanceerde instellingen inhoudingen DN " & BoekJaar
            Fase = 14

            LblUitzCN.Visible = False : GUitzCN.Visible = False
            ' The exception-CN controls appear only for deduction codes 130 and 141.
            If Val(WG(73 + InhNr * 30)) = 130 Or Val(WG(73 + InhNr * 30)) = 141 Then
                LblUitzCN.Visible = True : GUitzCN.Visible = True
            End If
            ' The lists and captions above are filled before VulDezeInh runs.
            Fase = 16
            'verzamel alvast de grondslagen

            VulDezeInh()

            Fase = 17
            ' Only deduction 0 can edit the volume surcharge; the others show WG(74), which is
            ' deduction 0's field, read-only.
            If InhNr = 0 Then
                GVolOpslag.Enabled = True
            Else
                GVolOpslag.Enabled = False
                GVolOpslag.Text = WG(74)
            End If

            'bepaal de reken methode
            Fase = 18
            Janee = False
            ' The numeric deduction code is used as the row index into lvp6.
            iCBCode = ConvertToInt32(WG(73 + InhNr * 30))
            ' Janee becomes true only when column 13 is longer than 4 characters and its fourth
            ' character (zero-based index 3) is not "N", e.g. "ABCX5" gives true, "ABCN5" or "ABC"
            ' gives false.
            If lvp6(iCBCode, 13).Length > 4 Then
                If lvp6(iCBCode, 13).Substring(3, 1) = "N" Then
                    Janee = False
                Else
                    Janee = True
                End If
            Else
                Janee = False
            End If
            If Not Janee Then
                ' For InhNr 20 and above, none of the calculation-method controls are touched
                ' here.
                If InhNr < 20 Then
                    ' Padding with three spaces keeps Left from returning fewer than three
                    ' characters for short or empty type text.
                    If Strings.Left(WG(52 + InhNr * 30) & "   ", 3) = "WNS" Then
                        FraRM.Visible = False
                        OptRekenMethode0.Visible = False
                        OptRekenMethodeM.Visible = False
                        OptRekenMethode1.Visible = False
                        FrGrWN.Visible = False
                        FrmGrWg.Visible = False
                    ElseIf Val(WG(73 + InhNr * 30)) = 213 Then
                        FraRM.Visible = True
                        FrGrWN.Visible = True
                        FrmGrWg.Visible = True
                        OptRekenMethode0.Visible = True
                        OptRekenMethode1.Visible = True
                        OptRekenMethodeM.Visible = True
                    ElseIf SectorID = "035" Or SectorID = "054" Or PFZW Then
                        FraRM.Visible = True
                        OptRekenMethodeM.Enabled = False
                        OptRekenMethode0.Enabled = False
                        OptRekenMethode1.Enabled = False
                        FrGrWN.Visible = False
                        FrmGrWg.Visible = False
                        OptRekenMethode1.Checked = True
                    Else
                        FraRM.Visible = True
                        FrGrWN.Visible = True
                        FrmGrWg.Visible = True
                        OptRekenMethode0.Visible = True
                        OptRekenMethode1.Visible = True
                        OptRekenMethodeM.Visible = True
                    End If
                End If
            Else
                ' Als er een uitzondering speelt waarbij er NOOIT een R mimimum bij komt
                FraRM.Visible = True
                ' All three method options are locked without selecting one.
                OptRekenMethode0.Enabled = False
                OptRekenMethode1.Enabled = False
                OptRekenMethodeM.Enabled = False
            End If
            Fase = 19
            ' This checks only the length, so any column-13 value longer than 4 characters
            ' disables chkVol, whatever its fourth character.
            If lvp6(iCBCode, 13).Length > 4 Then
                ' En over de methode Overgangsrecht-HHR geen volumeopslag
                chkVol.Enabled = False
            End If
            Fase = 30
            ' Tab index 7 is the eighth tab; resetting InhNrSectPr keeps the next load from
            ' jumping there again.
            If InhNrSectPr > 0 Then
                SStab1.SelectTab(7)
                InhNrSectPr = 0
            End If
            Fase = 41
            VulKopTabProcent()
            Fase = 51
            'bij BB-FRJ moeten de max en minimum groepen uit staan
            C = 0 : Blok1 = False
            ' InStr returns a 1-based position or 0, so either code anywhere in field 52 disables
            ' both the maximum-wage and franchise frames.
            C = InStr(WG(52 + InhNr * 30), "U0117-1144")
            If C > 0 Then Blok1 = True
            C = InStr(WG(52 + InhNr * 30), "U0117-1094")
            If C > 0 Then Blok1 = True
            If Blok1 Then
                FraMaxloon.Enabled = False
                FrmFranSys.Enabled = False
            Else
                FraMaxloon.Enabled = True
                FrmFranSys.Enabled = True
            End If

        Catch ex As Exception
            ' The exception is not rethrown, so the form keeps whatever state loading reached.
            ErModule = "WgMut - frmAdvanced - FormLoad"
            ErPres()
        End Try

    End Sub
End Class
