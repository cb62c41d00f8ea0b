' Lets an operator view, add, edit and delete the user names held in the shared ten-slot Users
' array, alongside a fixed "SUP" entry that is always listed first. FillListBox rebuilds the list
' box from Users, and SetControls enables the edit and delete buttons only while an item is
' selected. Adding and deleting both change Users and then call SchrijfUserList, while editing is
' handed to frm_Gebruiker. Every handler resets Fase and ErBnaam on entry; on an exception it sets
' ErModule and calls ErPres, so those shared fields carry context for error reporting.
Imports SelnoDor

Public Class frm_LijstGebruikers
    Private Sub cmd_Einde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Einde.Click
        Try
            Fase = 0
            ErBnaam = ""
            Me.Close()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - cmd_Einde_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Toevoegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Toevoegen.Click
        Dim user As New objUser
        Dim input As New InputBox
        Dim response As String = ""
        Try
            Fase = 0
            ErBnaam = ""
            Fase = 2
            Dim i As Integer
            ' Finds the first empty slot among Users(1) to Users(10). If none is empty, the loop
            ' ends with i at 11, which the next check rejects. Otherwise i is kept as the slot
            ' that will receive the new name.
            For i = 1 To 10
                If Users(i) = "" Then Exit For
            Next
            If i > 10 Then
                MessageBox.Show("Er zijn al 10 users. Meer kan niet.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            input.SpatiesToegestaan = False
            ' Repeats the prompt until a three-character name with no digit is given, and
            ' cancelling leaves without any change. "AB" loops again because of its length. "AB1"
            ' is blanked to length 0 by the digit check, so it also loops.
            Do Until response.Length = 3
                If input.ShowDialog("Nieuwe gebruiker", "Geef unieke naam van 3 posities (geen cijfers).", "", response, False, 0, 0) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                If CheckOpNummer(response) = False Then
                    response = ""
                End If
            Loop
            Fase = 8
            user.loginNaam = response
            SetControls()
            ' The name is matched without regard to case against "SUP" and all ten slots, and before
            ' WriteFile, so a duplicate creates no file.
            For j As Integer = 1 To 10
                If Users(j).ToUpper = user.loginNaam.ToUpper OrElse user.loginNaam.ToUpper = "SUP" Then
                    MessageBox.Show("Gebruikersnaam bestaat al. Verzoek niet gehonoreerd.", "LogiSal", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next
            ' Writes the user's file before the name is stored in slot i and the list is saved.
            ' frm_Gebruiker then opens for the new name, and the list box is refilled only after
            ' that dialog closes.
            user.WriteFile(True)
            Users(i) = user.loginNaam
            Call SchrijfUserList()
            Dim frm_Gebruiker As New frm_Gebruiker
            frm_Gebruiker.SetGebruikersNaam = user.loginNaam
            frm_Gebruiker.ShowDialog()
            FillListBox()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - cmd_Toevoegen_Click"
            ErPres()
        End Try
    End Sub

    Private Sub frm_LijstGebruikers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter moves focus to the next control as Tab would, and F1 or F2 opens the help
            ' page. Setting Handled stops further processing of those keys.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.Handled = True
            ElseIf e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/categorie/product")
                e.Handled = True
            End If
        Catch ex As Exception
            ErModule = "FrmLijstsGebruikers - FormKeyDown"
            ErPres()
        End Try
    End Sub

    Private Sub frm_LijstGebruikers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""
            Me.Text = "Beheer gebruikers " + ditJaar.ToString()
            FillListBox()
            ' Index 0 always exists because FillListBox adds "SUP" first. Selecting it here lets
            ' SetControls enable the edit and delete buttons from the start.
            lst_Users.SelectedIndex = 0
            SetControls()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - frm_LijstGebruikers_Load"
            ErPres()
        End Try
    End Sub
    Private Sub SetControls()
        Try
            Fase = 0
            ErBnaam = ""
            ' SelectedIndex is -1 when nothing is selected, for example right after the list is
            ' cleared and refilled.
            If lst_Users.SelectedIndex = -1 Then
                cmd_Bewerken.Enabled = False
                cmd_Verwijderen.Enabled = False
            Else
                cmd_Bewerken.Enabled = True
                cmd_Verwijderen.Enabled = True
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - SetControls"
            ErPres()
        End Try
    End Sub
    Private Sub cmd_Verwijderen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Verwijderen.Click
        Try
            Fase = 0
            ErBnaam = ""
            If MessageBox.Show("Weet u zeker dat u '" + lst_Users.SelectedItem.ToString.ToUpper + "' wilt verwijderen", "LogiSal",
                    MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                ' Builds the file path from Pad and the selected name, so "ABC" gives Pad +
                ' "userABC.kop". The path is stored in ErBnaam, so it is still there if the delete
                ' throws and ErPres runs.
                ErBnaam = Pad + "user" + lst_Users.SelectedItem.ToString + ".kop"
                System.IO.File.Delete(ErBnaam)
                DeleteFromUserList(lst_Users.SelectedItem.ToString)
                Call SchrijfUserList()
                ' Refilling clears the selection, so the following SetControls disables edit and
                ' delete until the user picks another entry.
                FillListBox()
                SetControls()
            End If
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - cmd_Verwijderen_Click"
            ErPres()
        End Try

    End Sub
    Private Sub FillListBox()
        Try
            Fase = 0
            ErBnaam = ""
            lst_Users.Items.Clear()
            lst_Users.Items.Add("SUP")
            ' Skips slots that are empty or hold only spaces, so a list position need not match a
            ' slot number. Fase holds the slot being read in case an exception occurs.
            For i = 1 To 10
                Fase = i
                If Users(i).Trim.Length <> 0 Then
                    lst_Users.Items.Add(Users(i))
                End If
            Next
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - FillListBox"
            ErPres()
        End Try
    End Sub

    Private Sub lst_Users_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_Users.DoubleClick
        Try
            Fase = 0
            ErBnaam = ""
            ' Does nothing when nothing is selected; otherwise it follows exactly the same path as
            ' the edit button.
            If lst_Users.SelectedItems.Count = 0 Then Exit Sub
            cmd_Bewerken.PerformClick()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - lst_Users_DoubleClick"
            ErPres()
        End Try
    End Sub

    Private Sub lst_Users_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Users.SelectedIndexChanged
        Try
            Fase = 0
            ErBnaam = ""
            SetControls()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - lst_Users_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Bewerken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Bewerken.Click
        Try
            Fase = 0
            ErBnaam = ""
            Dim frm_Gebruiker As New frm_Gebruiker
            ' Passes the selected name, which may be "SUP". Unlike adding, this path does not
            ' refill the list afterwards.
            frm_Gebruiker.SetGebruikersNaam = lst_Users.SelectedItem.ToString
            frm_Gebruiker.ShowDialog()
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - cmd_Bewerken_Click"
            ErPres()
        End Try
    End Sub
    ''' <summary>
    ''' Tests each character on its own with Integer.TryParse and returns True only when none is a
    ''' digit. For example, "ABC" gives True, "A1C" gives False, and an empty string gives True. Any
    ''' exception returns False.
    ''' </summary>
    Private Function CheckOpNummer(ByVal response As String) As Boolean
        Dim temp As Integer
        Try
            Fase = 0
            ErBnaam = ""
            For i = 0 To response.Length - 1
                If Integer.TryParse(response.Substring(i, 1), temp) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ErModule = "LS_LogiSalStart - frm_LijstGebruikers - cmd_Bewerken_Click"
            ErPres()
            Return False
        End Try
    End Function

End Class
