' Edits one employee's wage codes, held in the shared table Wlk, where column 1 is the code and LK
' is indexed by code minus 100 for that code's settings. FlexGridVul rebuilds grid FG2 from Wlk
' and reselects the row in BezigMetLk. EmoluWijzig loads the grid's current row into the edit
' fields, and DoeLKtoevoeg starts adding a code; both call Knoppenuit to lock the rest of the
' form. GaTerug clears Wlk, writes the employee file and returns to frmKies. Fase and ErBnaam are
' set along the way so ErPres can report where an error happened.
Imports LogiSal.GeneralFunctions
Partial Public Class frmEmolu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills FG2 from Wlk, restores the selected row and shows the hours controls when any listed
    ''' code is paid by the hour.
    ''' </summary>
    Sub FlexGridVul()
        Try
            Fase = 0
            ErBnaam = ""
            Dim Teller As Integer
            Dim TeveelLoncodes As Integer
            Dim TeveelTeller As Integer
            Dim TeveelRegels As Integer
            Dim Lkl As String = ""
            Dim LkNaam As String = ""
            Dim XteRek As String = ""
            Dim UserID As String = ""
            Fase = 2
            TeveelRegels = FG2.Rows.Count
            Fase = 4
            'Dit was een fout als van Lk nr terwijl LkLaatste nog niet was berekend
            If LKtoevoeg = True Or UrenImport Then
                Dim MetLk As String
                MetLk = Wlk(1, WlkLaatste)
                SorteerWlk()
                For TeveelTeller = 1 To WlkLaatste
                    If Wlk(1, TeveelTeller) = MetLk Then
                        BezigMetLk = TeveelTeller
                        Exit For
                    End If
                Next
                ' Reset so later refills do not sort and search again.
                LKtoevoeg = False
            End If
            Fase = 11
            'Lk in Flexgrid zetten. Flex wordt leeggemaakt
            FG2.Rows.Clear()
            Teller = 1
            TeveelLoncodes = 0
            'Regels in Flex vullen
            For Teller = 1 To 30
                Oude = Wlk(0, Teller)
                Oude = Wlk(1, Teller)
                Oude = Wlk(2, Teller)
                Oude = Wlk(3, Teller)
                If Val(Wlk(1, Teller)) <> 0 Then
                    Lkl = Wlk(1, Teller)
                    If Wlk(0, Teller) <> "" And Not IsNothing(Wlk(0, Teller)) Then
                        LkNaam = Wlk(0, Teller)
                    Else
                        ' Without a name in column 0 the name comes from LK, so code 150 reads
                        ' LK(2, 50).
                        LkNaam = Trim(LK(2, ConvertToInt32(Wlk(1, Teller)) - 100))
                    End If
                    UserID = DoubleToDecs(Val(Wlk(2, Teller)), 2)
                    XteRek = Wlk(3, Teller)
                    ' Grid columns are code, name, amount with two decimals, and the column 3
                    ' value.
                    FG2.Rows.Add(Lkl, LkNaam, UserID, XteRek)
                    TeveelLoncodes += 1
                End If
            Next
            'Als de breedte moet worden aangepast 
            If TeveelLoncodes > 9 And UrenImport Then FG2.Width = 383
            'Deze vaststelling is nodig voor Insert-behandeling
            If BezigMetLk <= FG2.Rows.Count Then
                Fase = 642
                ErBnaam = BezigMetLk.ToString
                FG2.ClearSelection()
                Try
                    FG2.Rows(BezigMetLk - 1).Selected = True
                    FG2.CurrentCell = FG2.Rows(BezigMetLk - 1).Cells(0)
                Catch ex As Exception
                End Try
            Else
                Oude = ""
            End If
            Fase = 12
            DitIsEenUurloner = False
            ' Only codes above 99 are checked, because smaller codes would give a negative LK
            ' index. A "J" at position 12 or 14 of LK(4) marks hourly pay.
            For Teller = 1 To WlkLaatste
                If Val(Wlk(1, Teller)) > 99 Then
                    If Mid(LK(4, ConvertToInt32(Wlk(1, Teller)) - 100), 12, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, Teller)) - 100), 14, 1) = "J" Then
                        DitIsEenUurloner = True
                        Exit For
                    End If
                End If
            Next
            If DitIsEenUurloner Then
                Guren.Visible = True
                lblUren.Visible = True
            Else
                lblPijl.Visible = False
            End If

        Catch ex As Exception
            ErModule = "Salbew - FrmEmolu - FlexGridVul"
            ErPres()
        End Try
    End Sub

    Private Sub WijzigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WijzigenToolStripMenuItem.Click
        EmoluWijzig()
    End Sub
    ''' <summary>
    ''' Prepares editing of the selected code, either as a quantity with a rate per unit (Fout = 1)
    ''' or as one amount.
    ''' </summary>
    Sub EmoluWijzig()
        Try
            Fase = 0
            ErBnaam = ""
            Dim BedragPerUur As Double = 0
            Dim BedragPerUur3 As Double = 0
            LL.Items.Clear()
            Dim rij As Integer
            Try
                ' With no current cell, reading RowIndex throws and the method stops. rij is the
                ' 1-based Wlk row.
                rij = FG2.CurrentCell.RowIndex + 1
            Catch ex As Exception
                Exit Sub
            End Try
            BezigMetLk = FG2.CurrentCell.RowIndex + 1
            If rij = 0 And WlkLaatste > 0 Then
                rij = 1
            End If
            ' Rows past WlkLaatste hold no code, so the user is asked to pick one.
            If rij > WlkLaatste Then
                Oude = "Selecteer eerst een looncode door op het bedrag te klikken."
                MessageBox.Show(Oude, LI, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Refresh()
                Exit Sub
            End If
            If rij = 0 Then Exit Sub
            Fout = 0
            BedragPerUur = 0
            Fout = 0
            ' Quantity-and-rate mode applies when column 3 has a quantity, when position 15 or 16
            ' of LK(4) is "J", or when LK(3) equals 21.
            If Val(Wlk(3, rij)) > 0 Then Fout = 1
            If Mid(LK(4, ConvertToInt32(Wlk(1, rij)) - 100), 15, 1) = "J" Or Mid(LK(4, ConvertToInt32(Wlk(1, rij)) - 100), 16, 1) = "J" Then Fout = 1
            If Val(LK(3, ConvertToInt32(Wlk(1, rij)) - 100)) = 21 Then Fout = 1
            ' For types 5 and 6 with no amount yet, a start amount is filled in. With a factor in
            ' LK(7) between 0.02 and 900 the amount is EmpUurL times the factor, so 12.50 and 1.5
            ' give 18.75. Below 0.02 maandloonMN is used. A factor of exactly 0.02, or 900 and up,
            ' leaves it empty.
            If Fout = 1 And Val(Wlk(2, rij)) = 0 And (Val(LK(3, ConvertToInt32(Wlk(1, rij)) - 100)) = 5 Or Val(LK(3, ConvertToInt32(Wlk(1, rij)) - 100)) = 6) Then
                Fase = 601
                If Val(LK(7, ConvertToInt32(Wlk(1, rij)) - 100)) > 0.02 And Val(LK(7, ConvertToInt32(Wlk(1, rij)) - 100)) < 900 Then
                    BepaalEmpUurLoon(False)
                    Dim VRM3 As Double = Val(LK(7, ConvertToInt32(Wlk(1, rij)) - 100))
                    Dim VRM2 As Double = EmpUurL * VRM3
                    Wlk(2, rij) = DoubleToDecs(VRM2, 4)
                ElseIf Val(LK(7, ConvertToInt32(Wlk(1, rij)) - 100)) < 0.02 Then
                    Wlk(2, rij) = DoubleToDecs(maandloonMN, 4)
                End If
            End If
            If Fout = 1 Then
                ' A quantity of 1 is filled in so the division below never divides by zero.
                If Val(Wlk(3, rij)) = 0 Then Wlk(3, rij) = "1"
                If Val(Wlk(4, rij)) <> 0 Then
                    GU2.Text = Wlk(4, rij)
                Else
                    ' The rate is amount over quantity, divided by the LK(7) factor when it lies
                    ' between 0 and 900. An amount of 37.50 for 2 units gives 18.75, and with
                    ' factor 1.5 that becomes 12.50.
                    BedragPerUur = Val(Wlk(2, rij)) / Val(Wlk(3, rij))
                    BedragPerUur3 = Val(LK(7, ConvertToInt32(Wlk(1, rij)) - 100))
                    If BedragPerUur3 > 0 And BedragPerUur3 < 900 Then
                        BedragPerUur = AfrondXDec(BedragPerUur / BedragPerUur3, 2)
                    Else
                        BedragPerUur = AfrondXDec(BedragPerUur, 2)
                    End If
                    GU2.AddValue(DoubleToDecs(BedragPerUur, 2))
                End If
                GU2.Visible = True
                lblGu2A.Visible = True
                lblGu2E.Visible = True
                ' In this mode GLK edits the quantity. Otherwise it edits the amount directly.
                GLK.AddValue(Wlk(3, rij))
                Knoppenuit()
                lblLKkies.Visible = False
                lstLK.Visible = False
                ' LKwijzig marks that an existing code is being edited.
                LKwijzig = True
                Try
                    GLK.Focus()
                Catch ex As Exception
                    Err.Clear()
                End Try
            Else
                ' lstLK is hidden again after Knoppenuit, because editing keeps the same code.
                Knoppenuit()
                GLK.AddValue(Wlk(2, rij))
                lstLK.Visible = False
                lblLKkies.Visible = False
                LKwijzig = True
                Try
                    GLK.Focus()
                Catch ex As Exception
                    Err.Clear()
                End Try
            End If
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - EmoluWijzig"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Disables the command buttons and input fields, and shows the code list, GLK and the execute
    ''' and cancel buttons, so only the pending edit or addition can go on.
    ''' </summary>
    Sub Knoppenuit()
        Try
            Fase = 0
            ErBnaam = ""
            CmdToevoeg.Enabled = False
            CmdWis.Enabled = False
            CmdWijzig.Enabled = False
            CmdLeeg.Enabled = False
            CmdBereken.Enabled = False
            CmdTerug.Enabled = False
            CmdExit.Enabled = False
            cmdBoodschapje.Enabled = False
            CmdOBestje.Enabled = False
            Cmd0BestjeWg.Enabled = False
            GLD.Enabled = False
            GAfwBUL.Enabled = False
            GafwNUL.Enabled = False
            GZD.Enabled = False
            Guren.Enabled = False
            Gkms.Enabled = False
            lstLK.Visible = True
            lstLK.Enabled = True
            lblLKkies.Visible = True
            GLK.Visible = True
            CmdReser.Enabled = False
            cmdUitvoeren.Visible = True
            cmdCancel.Visible = True
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - Knoppenuit"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Leaves the form: restores any work copy, clears the wage code table, saves the employee file
    ''' and reopens frmKies.
    ''' </summary>
    Sub GaTerug()
        Try
            Dim BWdemo As Boolean = False
            Fase = 0
            ErBnaam = ""
            HistLL = False
            HistZvwV = False
            HistZvw = False
            If BoekWyzSlipfile = True Then
                ' The copy BWkopi overwrites BWOrig, and then both copies are deleted. BWdemo
                ' remembers this so focus can go to the period field of frmKies.
                FileIO.FileSystem.CopyFile(BWkopi, BWOrig, True)
                BWdemo = True
                BoekWyzSlipfile = False
                Fase = 801
                Kill(BWkopi)
                Fase = 803
                Kill(BWkopi2)
                Fase = 500
            End If
            Fase = 300
            Dim Tel, Teb As Integer
            ' Clears columns 0 to 3 of rows 0 to 30, and WlkLaatste is set to 0.
            For Tel = 0 To 30
                For Teb = 0 To 3
                    Wlk(Teb, Tel) = ""
                Next
            Next
            WlkLaatste = 0
            Fase = 310
            NulstellenCum()
            Fase = 400
            ' With WgNr "12" and EmpNr "7" this gives Pad + "12\12EM7.dat". It is set before
            ' SchrijfOpenBestandenFix runs.
            Bnaam = Pad + WgNr + "\" + WgNr + "EM" + EmpNr + ".dat"
            SchrijfOpenBestandenFix(False, False)
            ErBnaam = ""
            Fase = 0
            CodIncLL = 0
            Me.Close()
            frmKies.Visible = True
            frmKies.Show()
            frmKies.BringToFront()
            If BWdemo = True Then frmKies.GPeriode.Focus()
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - GaTerug"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Sets LKtoevoeg so the next FlexGridVul sorts Wlk and selects the new code. Focus goes to the
    ''' code list.
    ''' </summary>
    Private Sub DoeLKtoevoeg()
        Try
            Fase = 0
            ErBnaam = ""
            StatusVan = "VanDoeLkToevoeg"
            LKtoevoeg = True
            getypteLooncode = ""
            Knoppenuit()
            lstLK.Focus()
            StatusVan = ""
        Catch ex As Exception
            ErModule = "JalleToN - FrmEmolu - cmdLKtoevoeg"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Rounds to two decimals away from zero, uses a dot as the separator, and pads zeros up to
    ''' NrDecs. A decimal comma from DoubleToString is turned into a dot.
    ''' </summary>
    Public Shared Function rzDoubleToDecs(ByVal LsWaarde As Double, ByVal NrDecs As Integer) As String
        Dim Verschil, PuntPos, Teller As Integer
        Dim Tekst As String = ""
        PuntPos = 0
        Teller = 0
        Verschil = 0
        LsWaarde = Math.Round(LsWaarde * 100, 2, MidpointRounding.AwayFromZero) / 100
        LsWaarde = Math.Round(LsWaarde, 2, MidpointRounding.AwayFromZero)
        Tekst = Replace(DoubleToString(LsWaarde), ",", ".")
        PuntPos = InStr(Tekst, ".")
        ' With NrDecs 0 only a trailing dot is removed, so any decimals stay.
        If NrDecs = 0 Then
            If Tekst.IndexOf(".") = Tekst.Length - 1 Then
                Return Tekst.Substring(0, Tekst.Length - 1)
            End If
            Return Tekst
        End If
        ' A whole number gets a dot and NrDecs zeros, so 4 with 2 decimals gives "4.00".
        If PuntPos < 1 Then
            Tekst += "."
            For Teller = 1 To NrDecs
                Tekst += "0"
            Next
            Return Tekst
        End If
        ' Verschil is the number of missing decimals. "3.5" with 2 decimals has PuntPos 2 and one
        ' decimal, so one zero is added, giving "3.50". Padding covers 1 to 6 missing decimals.
        Verschil = Tekst.Length - PuntPos
        Verschil = NrDecs - Verschil
        If Verschil = 1 Then
            Tekst += "0"
        ElseIf Verschil = 2 Then
            Tekst += "00"
        ElseIf Verschil = 3 Then
            Tekst += "000"
        ElseIf Verschil = 4 Then
            Tekst += "0000"
        ElseIf Verschil = 5 Then
            Tekst += "00000"
        ElseIf Verschil = 6 Then
            Tekst += "000000"
        End If
        Return Tekst
    End Function
End Class
