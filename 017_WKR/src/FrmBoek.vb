' Maintains the WKR booking lines held in the shared Boekingen array: rows 11 up to BoeT each hold
' a DD/MM date in column 1, an amount in column 2 and a description in column 3, and list LL shows
' them so that list index i is row i+11. DoeNieuwe and DoeWijzig open the entry fields, and CmdGo
' validates the date and then either appends a row or overwrites row Z+11. DoeDelete shifts later
' rows up. Every change ends with Vullist rebuilding LL, which keeps list and array index-aligned.
' On exit the rows are sorted by month and day before FrmWkrHfd is shown, and cmdReset empties the
' data, writes it with SchrijfWkr and quits the application.
Imports LogiSal.GeneralFunctions

Public Class FrmBoek

    ''' <summary>
    ''' BezigMetWijzig is True from DoeWijzig until CmdGo or CmdAnnuleer, and tells CmdGo to
    ''' overwrite row Z+11 instead of appending; Z is the LL index of the line being edited or
    ''' deleted.
    ''' </summary>
    Private BezigMetWijzig As Boolean, Z As Integer

    ''' <summary>
    ''' Enter is turned into Tab so it moves focus to the next field; F1 and F2 open the help page.
    ''' SuppressKeyPress keeps the original key from reaching the focused control.
    ''' </summary>
    Private Sub FrmBoek_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/werkkostenregeling")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - FrmBoek_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub FrmBoek_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The header text is built in the shared Oude buffer, which is emptied again once the
            ' label holds it.
            Oude = "Hier kunt u bedragen boeken die onder de wkr vallen maar die u niet via de salarisadministratie "
            Oude = Oude + "(loonkodes) zijn geboekt. Deze bedragen volgen meestal uit de boekhouding."
            Oude = Oude + vbCr
            Oude = Oude + "Houdt u er rekening mee dat u die kosten hier INCLUSIEF BTW boekt."
            Oude = Oude + vbCr
            Oude = Oude + "LogiSal onthoudt deze boekingen en print ze mee op de print die met deze module kunt maken."
            Oude = Oude + vbCr
            Oude = Oude + "."
            lblKop.Text = Oude
            Oude = ""
            SetToolTips()
            Vullist()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - FrmBoek_Load"
            ErPres()
        End Try
    End Sub
    Private Sub Vullist()
        Try
            Dim Tel As Integer
            LL.Items.Clear()
            ' List index i shows row i+11; when BoeT is below 11 the loop does not run and the
            ' list stays empty.
            For Tel = 11 To BoeT
                LL.Items.Add(Boekingen(Tel, 1) + " - " + Boekingen(Tel, 2) + " - " + Boekingen(Tel, 3))
            Next
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - Vullist"
            ErPres()
        End Try
    End Sub
    Private Sub MebPerDatum_Enter(sender As Object, e As EventArgs) Handles MebPerDatum.Enter
        ' Deferred with BeginInvoke so the select-all runs after focus handling has finished and
        ' is not undone by it.
        BeginInvoke(New Action(Sub() MebPerDatum.SelectAll()))
    End Sub
    Private Sub MebPerDatum_KeyDown(sender As Object, e As KeyEventArgs) Handles MebPerDatum.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - MebPerDatum_KeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub CmdAnnuleer_Click(sender As Object, e As EventArgs) Handles CmdAnnuleer.Click
        Try
            ' Only the entry fields are reset here; Boekingen is untouched, so cancelling discards
            ' the typed values, and clearing BezigMetWijzig makes a later CmdGo append.
            BezigMetWijzig = False
            MebPerDatum.Text = "__/__"
            GBedrag.Text = ""
            TxtTekst.Text = ""
            GBedrag.Visible = False
            MebPerDatum.Visible = False
            TxtTekst.Visible = False
            CmdGo.Visible = False
            CmdAnnuleer.Visible = False
            LblDD.Visible = False
            LblBedrag.Visible = False
            LblOmschr.Visible = False
            CmdNw.Enabled = True
            CmdChange.Enabled = True
            CmdDel.Enabled = True
            CmdExit.Enabled = True
            cmdReset.Enabled = True
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdAnnuleer-Click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdChange_Click(sender As Object, e As EventArgs) Handles CmdChange.Click
        Try
            DoeWijzig()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdChange_click"
            ErPres()
        End Try
    End Sub
    Private Sub DoeWijzig()
        Try
            ' Without a selection there is no row to load, so nothing changes.
            If LL.SelectedIndex < 0 Then
                MsgBox("Selecteer svp een regel", MsgBoxStyle.OkOnly, "LogiSal WKR")
                Exit Sub
            End If
            ' The selected line maps to row Z+11, the same row CmdGo writes back to while
            ' BezigMetWijzig is set.
            Z = LL.SelectedIndex
            MebPerDatum.Text = Boekingen(Z + 11, 1)
            GBedrag.Text = Boekingen(Z + 11, 2)
            TxtTekst.Text = Boekingen(Z + 11, 3)
            MebPerDatum.Visible = True
            GBedrag.Visible = True
            TxtTekst.Visible = True
            CmdGo.Visible = True
            ' Delete is disabled because removing a line mid-edit would shift the rows, and CmdGo
            ' would then write over the wrong one.
            CmdDel.Enabled = False
            BezigMetWijzig = True
            Fase = 856
            MebPerDatum.Focus()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - DoeWijzig"
            ErPres()
        End Try
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        Try
            DoeDelete()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdDel_click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Try
            ' standaard volgorde (logisch voor raadplegen en eenvoudig bij toevoegen boekingen)
            Dim hlpD As String, hlpA As String, hlpB As String, hlpT As String, T As Integer, tt As Integer
            ' Column 0 becomes an MMDD sort key taken from the DD/MM date, e.g. "15/03" gives
            ' "0315", so fixed-width string comparison follows the calendar within one year.
            For T = 11 To BoeT
                Boekingen(T, 0) = Strings.Right(Boekingen(T, 1), 2) + Strings.Left(Boekingen(T, 1), 2)
            Next
            ' Exchange sort over rows 11 to BoeT. Each swap moves all four columns together, so a
            ' date stays with its amount and text, e.g. keys "0315" then "0102" are swapped so
            ' "02/01" comes first.
            For T = 11 To BoeT
                For tt = T + 1 To BoeT
                    If Boekingen(tt, 0) < Boekingen(T, 0) Then
                        hlpD = Boekingen(T, 0)
                        hlpA = Boekingen(T, 1)
                        hlpB = Boekingen(T, 2)
                        hlpT = Boekingen(T, 3)
                        Boekingen(T, 0) = Boekingen(tt, 0)
                        Boekingen(T, 1) = Boekingen(tt, 1)
                        Boekingen(T, 2) = Boekingen(tt, 2)
                        Boekingen(T, 3) = Boekingen(tt, 3)

                        Boekingen(tt, 0) = hlpD
                        Boekingen(tt, 1) = hlpA
                        Boekingen(tt, 2) = hlpB
                        Boekingen(tt, 3) = hlpT
                    End If
                Next
            Next
            FrmWkrHfd.Show()
            Close()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdExit_click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        Try
            ' The entered DD/MM gets "/" and the text of AP(33) appended, so IsDatum checks a full
            ' three-part date.
            Oude = MebPerDatum.Text + "/" + DoubleToString(AP(33))
            ' Characters 4-5 are the month; "15/13" yields 13 and is rejected even if IsDatum
            ' would accept it.
            If IsDatum(Oude) And Val(Mid(Oude, 4, 2)) < 13 Then

            Else
                MsgBox("Datum niet geldig. Invoerformaat is DD/MM")
                Fase = 865 : MebPerDatum.Focus() : Exit Sub
            End If
            Fase = 11
            Dim N As Integer
            ' An edit writes back into its own row and clears the edit flag, while a new booking
            ' raises BoeT and takes the new last row.
            If BezigMetWijzig Then
                N = Z + 11
                BezigMetWijzig = False
            Else
                BoeT = BoeT + 1
                N = BoeT
            End If
            Boekingen(N, 1) = MebPerDatum.Text
            ' Stored with a decimal point, the form FrmPrint's and FrmWkrHfd's Val read.
            Boekingen(N, 2) = DoubleToString(GBedrag.GetalAsDouble())
            Boekingen(N, 3) = TxtTekst.Text
            MebPerDatum.Text = "__/__"
            GBedrag.Text = ""
            TxtTekst.Text = ""
            ' ErIsGewijzigd and ErIsGeteld are set the same way as in DoeDelete.
            ErIsGewijzigd = True
            ErIsGeteld = False
            GBedrag.Visible = False
            MebPerDatum.Visible = False
            TxtTekst.Visible = False
            CmdGo.Visible = False
            CmdAnnuleer.Visible = False
            LblDD.Visible = False
            LblBedrag.Visible = False
            LblOmschr.Visible = False
            CmdNw.Enabled = True
            CmdChange.Enabled = True
            CmdDel.Enabled = True
            CmdExit.Enabled = True
            cmdReset.Enabled = True
            ' Rebuilding the list afterwards keeps list indexes equal to row minus 11.
            Vullist()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdGo_click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Keeping Z fixed during an edit matters because CmdGo writes to row Z+11; DoeWijzig and
    ''' DoeDelete read the selection afresh anyway.
    ''' </summary>
    Private Sub LL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LL.SelectedIndexChanged
        Try
            Fase = 0 : ErBnaam = ""
            ' Selecting another line moves Z, except while an edit is pending.
            If Not BezigMetWijzig Then Z = LL.SelectedIndex
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - LL_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub
    Private Sub ToevoegenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToevoegenToolStripMenuItem.Click
        Try
            DoeNieuwe()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - ToevoegenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub
    Private Sub CmdNw_Click(sender As Object, e As EventArgs) Handles CmdNw.Click
        Try
            Fase = 0 : ErBnaam = ""
            DoeNieuwe()
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - CmdNw_Click"
            ErPres()
        End Try
    End Sub
    Public Sub DoeNieuwe()
        Try
            ' Clearing the flag makes CmdGo append a new row. Disabling every other button keeps
            ' delete, exit-sorting or reset from moving rows while the entry is open.
            BezigMetWijzig = False
            GBedrag.Visible = True
            MebPerDatum.Visible = True
            TxtTekst.Visible = True
            CmdGo.Visible = True
            CmdAnnuleer.Visible = True
            LblDD.Visible = True
            LblBedrag.Visible = True
            LblOmschr.Visible = True
            CmdNw.Enabled = False
            CmdChange.Enabled = False
            CmdDel.Enabled = False
            CmdExit.Enabled = False
            cmdReset.Enabled = False
            Fase = 856
            MebPerDatum.Focus()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrBoek - Sub DoeNieuwe"
            ErPres()
        End Try
    End Sub
    Private Sub WijzigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WijzigenToolStripMenuItem.Click
        Try
            DoeWijzig()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrBoek - WijzigenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub
    Public Sub DoeDelete()
        Try
            ' The menu's Verwijderen stays enabled during an edit, unlike CmdDel.
            If BezigMetWijzig Then Exit Sub
            If LL.SelectedIndex < 0 Then
                MsgBox("Selecteer svp een regel", MsgBoxStyle.OkOnly, "LogiSal WKR")
                Exit Sub
            End If
            Z = LL.SelectedIndex
            Dim T As Integer
            ' Rows after the deleted one move up one place, e.g. with BoeT 13 and index 0, rows 12
            ' and 13 move to 11 and 12. Row 13 receives row 14 and then falls outside the range
            ' when BoeT drops to 12. Column 0 is not shifted, as CmdExit rebuilds it before
            ' sorting.
            For T = Z + 11 To BoeT
                Boekingen(T, 1) = Boekingen(T + 1, 1)
                Boekingen(T, 2) = Boekingen(T + 1, 2)
                Boekingen(T, 3) = Boekingen(T + 1, 3)
            Next
            BoeT = BoeT - 1

            ErIsGewijzigd = True
            ErIsGeteld = False
            Vullist()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrBoek - Sub DoeDelete"
            ErPres()
        End Try
    End Sub
    Private Sub VerwijderenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerwijderenToolStripMenuItem.Click
        Try
            DoeDelete()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrBoek - VerwijderenToolStripMenuItem_Click"
            ErPres()
        End Try
    End Sub
    Private Sub TxtTekst_Enter(sender As Object, e As EventArgs) Handles TxtTekst.Enter
        Try
            ' Deferred like the date box so the whole description is selected after focus has
            ' settled.
            BeginInvoke(New Action(Sub() TxtTekst.SelectAll()))
        Catch ex As Exception
            ErModule = "WKR - FrmWkrBoek - TxtTekst_Enter"
            ErPres()
        End Try
    End Sub
    Private Sub TxtTekst_TextChanged(sender As Object, e As EventArgs) Handles TxtTekst.TextChanged

    End Sub
    Private Sub MebPerDatum_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles MebPerDatum.MaskInputRejected

    End Sub
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        Try
            Dim L(10, 3) As String, T As Integer
            Oude = "Reset verwijdert alle boekingen en maakt een leeg WKR-bestand"
            Oude = Oude + vbCr + "Als u twijfelt maak dan eerst een kopie"
            Oude = Oude + vbCr + "Wilt u doorgaan?"
            MessKop = "WKR Reset" : MessBody = Oude
            ' Answering No returns before anything is changed.
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antw = DialogResult.No Then
                Exit Sub
            End If
            ' BoeT 10 leaves no booking rows in range, so Vullist, the exit sort and deletes
            ' ignore any old rows above 10 without erasing them. Only columns 1-3 of rows 1-10 are
            ' blanked before Boekingen(1,1) is set to "1" and the data is written with SchrijfWkr.
            BoeT = 10
            For T = 1 To BoeT
                Boekingen(T, 1) = ""
                Boekingen(T, 2) = ""
                Boekingen(T, 3) = ""
            Next
            Boekingen(1, 1) = "1"
            SchrijfWkr(WgNr)
            Oude = "Klaar. Module moet eerst worden gesloten."
            MessKop = "WKR reset" : MessBody = Oude
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' After a reset this form and frmWgKies are closed and QuitApplication is called.
            Me.Close()
            frmWgKies.Close()
            QuitApplication()
        Catch ex As Exception
            ErModule = "WKR - FrmWkrHfd - CmdReset_Click"
            ErPres()
        End Try
    End Sub
    Private Sub SetToolTips()
        ' A new ToolTip is made on each call; Load is the only caller shown.
        Dim dtp As New ToolTip
        Try
            Fase = 0 : ErBnaam = ""
            dtp.SetToolTip(cmdReset, "Reset verwijdert alle WKR-boekingen en maakt een leeg bestand aan. Uw salarisspecificaties blijven.")
            dtp.SetToolTip(CmdNw, "Maak een boekregel aan.")
            dtp.SetToolTip(CmdChange, "Wijzig een boekregel (selecteer eerst).")
            dtp.SetToolTip(CmdDel, "Verwijder een boekregel (selecteer eerst).")
            dtp.SetToolTip(CmdExit, "Terug naar het hoofdscherm van de WKR module.")
        Catch ex As Exception
            ErModule = "WKR - FrmBoek - SetToolTips"
            ErPres()
        End Try
    End Sub

End Class
