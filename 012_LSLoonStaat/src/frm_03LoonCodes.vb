' Lets the user pick up to ten payroll codes for the payroll statement and writes the picks into
' the column headers of the print object. The shared list listLoonCodesSelected holds the picks as
' "<index+100> <LK column 2>" strings, and every add or remove edits that list and then calls
' FillListBoxes, which rebuilds both list boxes from the GeneralFunctions.LK table. The caller
' must set LoonStaatPrint before OK is pressed, and reads the DialogResult: OK after headers are
' written, Cancel on Back. Every handler clears Fase and ErBnaam first and, on an exception, sets
' ErModule before calling ErPres.
Imports SelnoDor
Public Class frm_03LoonCodes

#Region "Properties"
    ''' <summary>
    ''' Backing field for LoonStaatPrint; cmd_Ok_Click writes the chosen headers into its
    ''' loonCodeHeaders.
    ''' </summary>
    Private _loonStaatPrint As objLoonStaatPrint

    Public Property LoonStaatPrint() As objLoonStaatPrint
        Get
            Return _loonStaatPrint
        End Get
        Set(value As objLoonStaatPrint)
            _loonStaatPrint = value
        End Set
    End Property

#End Region

#Region "Buttons"
   Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
       Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            ' Set before the closes below, so code reacting to the form closing can see that the
            ' whole application is quitting rather than going back a step.
            quitingApplication = True
            GeneralFunctions.CloseForm("frm_03KeuzePeriode")
            GeneralFunctions.CloseForm("frm_03KiesWerkNemer")
            Close()
        Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - cmd_Einde_Click"
           GeneralFunctions.ErPres()
        End Try
   End Sub

   Private Sub cmd_Terug_Click(sender As Object, e As EventArgs) Handles cmd_Terug.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           ' Cancel tells the caller that no headers were written.
           Me.DialogResult = Windows.Forms.DialogResult.Cancel
           Me.Close()
           ' Shows the period choice form again after this form closes.
           Application.OpenForms("frm_03KeuzePeriode").Visible = True
        Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - cmd_Terug_Click"
           GeneralFunctions.ErPres()
        End Try
   End Sub

#End Region

#Region "Form"
   Private Sub frm_03LoonCodes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           If e.KeyCode = Keys.Enter Then
               ' Enter is turned into Tab so it moves focus to the next control instead of
               ' triggering a default button; Handled keeps the Enter itself from being processed
               ' further.
               SendKeys.Send("{TAB}")
               e.Handled = True
           ElseIf e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
               Help.ShowHelp(Me, "https://support.example/kennisbank/loonstaat")
           End If

       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - frm_Keydown"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub frm_03LoonCodes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
       Try
            GeneralFunctions.Fase = 0
            GeneralFunctions.ErBnaam = ""
            lbl_FormTitle.Text = "U kunt 10 looncodes benoemen. Van deze looncodes worden de verloonde bedragen" & Environment.NewLine & "op de loonstaat weergegeven."
            ' Val reads the leading number of the stored argument, so any argument that starts
            ' with 74 changes the caption.
            If Val(OnthoudArgument) = 74 Then
                Me.Text = "Loonstaat boekingen per looncode"
            End If
            ' The selection must be set up before FillListBoxes, because that method splits codes
            ' between the two columns by comparing against listLoonCodesSelected.
            SetLoonCodesSelected()
            FillListBoxes()
            SetControls(GeneralFunctions.SectorID)
        Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-frm_03LoonCodes_Load"
           GeneralFunctions.ErPres()
        End Try
   End Sub

   Private Sub SetControls(sectorID As String)
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           ' Only sector "035" keeps cmd_Ort; for any other sector the button is hidden and the
           ' other two buttons move up to close the gap.
           If sectorID = "035" Then
               cmd_Ort.Visible = True
           Else
               cmd_Ort.Visible = False
               ' The order matters: Einde takes Terug's old top before Terug is moved to Ort's
               ' spot; swapping these two lines would put both buttons at the same height.
               cmd_Einde.Top = cmd_Terug.Top
               cmd_Terug.Top = cmd_Ort.Top
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-SetControls"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   ''' <summary>
   ''' Rebuilds both columns from scratch, so it can be called after any change to
   ''' listLoonCodesSelected. Left gets each non-blank LK entry that is not selected; right gets the
   ''' selected strings in list order.
   ''' </summary>
   Private Sub FillListBoxes()
       ' exist is reset per code after each check; existsAantallenAllowed is never reset inside
       ' the loop, so one matching selected code is enough to show chkInclAant.
       Dim exist As Boolean, existsAantallenAllowed As Boolean = False
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           lst_LoonCodes.Items.Clear()
           lst_LoonCodesGeselecteerd.Items.Clear()
           For loncode As Int32 = 0 To 99
               ' Rows with a blank column 2 are skipped in both columns.
               If GeneralFunctions.LK(2, loncode).Trim.Length <> 0 Then
                   For Each lc2 As String In listLoonCodesSelected 'check if a looncode must go into the right column
                       ' The display string is the row index plus 100, a space, and column 2; row
                       ' 5 gives "105 " followed by its column-2 text. Matching is an exact string
                       ' compare with the selected entry.
                       If CStr(loncode + 100) & " " & GeneralFunctions.LK(2, loncode) = lc2 Then
                           exist = True
                           ' Only selected codes whose column 3 is "02", "04", "05" or "06" make
                           ' the checkbox visible.
                           If GeneralFunctions.LK(3, loncode) = "02" Or GeneralFunctions.LK(3, loncode) = "04" Or GeneralFunctions.LK(3, loncode) = "05" Or GeneralFunctions.LK(3, loncode) = "06" Then
                               existsAantallenAllowed = True
                           End If
                           Exit For
                       End If
                   Next
                   If Not exist Then 'left column 
                       lst_LoonCodes.Items.Add(CStr(loncode + 100) & " " & GeneralFunctions.LK(2, loncode))
                   End If
                   exist = False
               End If
           Next
           For Each lc2 As String In listLoonCodesSelected 'fill the right column
               lst_LoonCodesGeselecteerd.Items.Add(lc2)
           Next
           If existsAantallenAllowed Then
               chkInclAant.Visible = True
           Else
               chkInclAant.Visible = False
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - FillListBoxes"
           GeneralFunctions.ErPres()
       End Try
   End Sub
#End Region

#Region "Selecttion of Looncodes"

   Private Sub cmd_VoegToe_Click(sender As Object, e As EventArgs) Handles cmd_VoegToe.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           Dim aantal As Integer, lc2 As String
           ' The right column mirrors listLoonCodesSelected, so 10 items here means the list is
           ' full.
           If lst_LoonCodesGeselecteerd.Items.Count = 10 Then
               MessageBox.Show("U kunt maximaal 10 looncodes selecteren. Verwijder er eerst een.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
           Else
               ' Remaining room; with 7 codes selected, aantal is 3, and selecting 4 codes on the
               ' left shows the message and adds none of them.
               aantal = 10 - listLoonCodesSelected.Count
               If lst_LoonCodes.SelectedItems.Count > aantal Then
                   MessageBox.Show("U kunt maximaal " & aantal & " looncodes toevoegen.")
               Else
                   For Each lc2 In lst_LoonCodes.SelectedItems
                       listLoonCodesSelected.Add(lc2)
                   Next
                   ' Sort is an ordinal string sort; since every display string starts with a
                   ' three-digit number from 100 to 199, this orders the right column by code.
                   listLoonCodesSelected.Sort()
                   FillListBoxes()
                   If lst_LoonCodes.Items.Count > 0 Then
                       ' Preselects the first remaining code so another click on Add works without
                       ' picking an item first.
                       lst_LoonCodes.SetSelected(0, True)
                       cmd_VoegToe.Enabled = True
                   Else
                       cmd_VoegToe.Enabled = False
                   End If
               End If
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-cmd_VoegToe_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub lst_LoonCodes_Click(sender As Object, e As EventArgs) Handles lst_LoonCodes.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           ' Add and Remove are only enabled while their list has a selection.
           If lst_LoonCodes.SelectedItems.Count = 0 Then cmd_VoegToe.Enabled = False Else cmd_VoegToe.Enabled = True
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-lst_LoonCodes_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub lst_LoonCodesGeselecteerd_Click(sender As Object, e As EventArgs) Handles lst_LoonCodesGeselecteerd.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           If lst_LoonCodesGeselecteerd.SelectedItems.Count = 0 Then cmd_Verwijder.Enabled = False Else cmd_Verwijder.Enabled = True
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-lst_LoonCodesGeselecteerd_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub cmd_Verwijder_Click(sender As Object, e As EventArgs) Handles cmd_Verwijder.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           Dim ix As Integer
           For Each item As Object In lst_LoonCodesGeselecteerd.SelectedItems
               Dim zoek As String
               ' Both sides are trimmed before comparing, so stray spaces in list items still find
               ' their entry; only the first matching entry is removed per selected item.
               zoek = item.ToString.Trim
               ix = listLoonCodesSelected.FindIndex(Function(x As String) x.Trim = zoek)
               If ix <> -1 Then
                   listLoonCodesSelected.RemoveAt(ix)
               End If
           Next
           FillListBoxes()
           If lst_LoonCodesGeselecteerd.Items.Count > 0 Then
               lst_LoonCodesGeselecteerd.SetSelected(0, True)
               cmd_Verwijder.Enabled = True
           Else
               cmd_Verwijder.Enabled = False
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-cmd_Verwijder_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub lst_LoonCodesGeselecteerd_DoubleClick(sender As Object, e As EventArgs) Handles lst_LoonCodesGeselecteerd.DoubleClick
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           If lst_LoonCodesGeselecteerd.SelectedIndex <> -1 Then
               ' A double click on a selected item acts as Remove, and a double click in the left
               ' list below acts as Add.
               cmd_Verwijder_Click(sender, e)
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-lst_LoonCodesGeselecteerd_DoubleClick"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub lst_LoonCodes_DoubleClick(sender As Object, e As EventArgs) Handles lst_LoonCodes.DoubleClick
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           If lst_LoonCodes.SelectedIndex <> -1 Then
               cmd_VoegToe_Click(sender, e)
           End If
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-lst_LoonCodes_DoubleClick"
           GeneralFunctions.ErPres()
       End Try
   End Sub

#End Region

 Private Sub SetToolTipTeksten()
       Dim toolTipInfo As New ToolTip()
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           toolTipInfo.SetToolTip(cmd_Ort, "Hiermee selecteert u alle loonkodes waarbij ORT aan staat op tab Geavanceerd")
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat-frm_03LoonCodes-SetToolTipTeksten"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub cmd_Ort_Click(sender As Object, e As EventArgs) Handles cmd_Ort.Click
       Dim lijstLCNrs As New List(Of Integer)
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""

           For x As Integer = 0 To 99
               ' Rows are chosen by the single character at position 22 of column 4; column 1 of
               ' those rows is converted to the number used to build the display string.
               If GeneralFunctions.LK(4, x).Substring(22, 1) = "T" Then
                   lijstLCNrs.Add(GeneralFunctions.ConvertToInt32(GeneralFunctions.LK(1, x)))
               End If
           Next
           For Each lc2 As Integer In lijstLCNrs
               Dim ortCode As String = CStr(lc2 + 100) & " " & GeneralFunctions.LK(2, lc2)
               ' Skips codes already selected and stops adding once ten are held, without a
               ' message, so some matching codes may be left out.
               If Not listLoonCodesSelected.Contains(ortCode) AndAlso listLoonCodesSelected.Count < 10 Then
                   listLoonCodesSelected.Add(ortCode)
               End If
           Next
           listLoonCodesSelected.Sort()
           FillListBoxes()
      Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - cmd_Ort_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

   Private Sub cmd_Ok_Click(sender As Object, e As EventArgs) Handles cmd_Ok.Click

       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           ' The checkbox value is copied even when it is hidden, so a hidden checkbox still
           ' passes its current state.
           InclAant = chkInclAant.Checked
           ' At least one selected code is required; the form stays open otherwise.
           If lst_LoonCodesGeselecteerd.Items.Count = 0 Then
               MessageBox.Show("Selecteer links minimaal een looncode en klik op > waarmee hij in de rechterkolom komt. ", "Geen selectie")
               Exit Sub
           End If
           With LoonStaatPrint.loonCodeHeaders
               .periodeHeader = "Per"
               ' The position in the right column decides the header: item 0 goes to
               ' loonCode1Header up to item 9 in loonCode10Header. Header fields past the number
               ' of selected codes are not assigned here and keep whatever they held.
               For i As Integer = 0 To lst_LoonCodesGeselecteerd.Items.Count - 1
                   Select Case i
                       Case 0
                           .loonCode1Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 1
                           .loonCode2Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 2
                           .loonCode3Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 3
                           .loonCode4Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 4
                           .loonCode5Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 5
                           .loonCode6Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 6
                           .loonCode7Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 7
                           .loonCode8Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 8
                           .loonCode9Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                       Case 9
                           GeneralFunctions.Fase = 667
                           .loonCode10Header = lst_LoonCodesGeselecteerd.Items(i).ToString.Trim
                   End Select
               Next
           End With
           ' OK tells the caller that the headers on LoonStaatPrint are filled.
           Me.DialogResult = Windows.Forms.DialogResult.OK
           Me.Close()
        Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - cmd_Ok_Click"
           GeneralFunctions.ErPres()
        End Try
    End Sub

   Private Sub cmd_VerwijderAll_Click(sender As Object, e As EventArgs) Handles cmd_VerwijderAll.Click
       Try
           GeneralFunctions.Fase = 0
           GeneralFunctions.ErBnaam = ""
           ' Emptying the shared list moves every code back to the left column on the next
           ' rebuild.
           listLoonCodesSelected.Clear()
           FillListBoxes()
           cmd_Verwijder.Enabled = False
       Catch ex As Exception
           GeneralFunctions.ErModule = "LoonStaat - frm_03LoonCodes - cmd_VerwijderAll_Click"
           GeneralFunctions.ErPres()
       End Try
   End Sub

End Class
