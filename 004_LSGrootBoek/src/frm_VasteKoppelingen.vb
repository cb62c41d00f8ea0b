' Lets the user link each of nine subjects to a fixed debit ledger account and a fixed credit
' ledger account, chosen from the 100 ledger entries in grootBoek. The links live in grootBoek2 as
' pairs: subject n (1-based) keeps its debit account number at position 2n-1 and its credit
' account number at 2n, both stored as 1-based numbers in string form. Choosing a subject moves
' both account lists to its stored pair. Clicking or keying in an account list writes the choice
' back and marks the form as changed. Closing offers to save through SchrijfGrootBoek2, and
' restoring copies a template file over the employer's file and reloads.
Imports LogiSalDataClasses
Imports LogiSal.GeneralFunctions
Imports LS_GrootBoek.GrootBoekGeneral
Imports System.IO
Public Class frm_VasteKoppelingen
    Private throughCode As Boolean = True

    Dim gewijzigd As Boolean = False

    Private Sub frm_VasteKoppelingen_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Fase = 0
            ErBnaam = ""
            Text = "Vaste koppelingen " & wgNaam
            lst_Debet.Items.Clear()
            ' Item k of the list is ledger entry k, so SelectedIndex is always the account number
            ' minus one.
            For i = 1 To 100
                lst_Debet.Items.Add(i & " = " & grootBoek(i))
            Next
            ' Shows the first subject's pair from grootBoek2(1) and grootBoek2(2); a stored 7
            ' selects index 6.
            lst_Debet.SelectedIndex = ConvertToInt32(ConvertToInt32(grootBoek2(1)) - 1)
            lst_Credit.Items.Clear()
            For i = 1 To 100
                lst_Credit.Items.Add(i & " = " & grootBoek(i))
            Next
            lst_Credit.SelectedIndex = ConvertToInt32(ConvertToInt32(grootBoek2(2)) - 1)
            lst_Onderwerpen.Items.Clear()
            ' Item order fixes the grootBoek2 positions, so unused subjects keep their slots and
            ' entries must not be inserted or reordered.
            lst_Onderwerpen.Items.Add("Niet in gebruik")
            lst_Onderwerpen.Items.Add("Niet in gebruik")
            lst_Onderwerpen.Items.Add("Loonheffing gewoon")
            lst_Onderwerpen.Items.Add("Loonheffing bijzonder")
            lst_Onderwerpen.Items.Add("Niet in gebruik")
            lst_Onderwerpen.Items.Add("Eindheffing")
            lst_Onderwerpen.Items.Add("Verschillen netto-bruto")
            lst_Onderwerpen.Items.Add("Niet in gebruik")
            lst_Onderwerpen.Items.Add("Subsidie")
            ' Items.Clear left the index at -1, so setting 0 raises SelectedIndexChanged, which
            ' reselects the first subject's pair. Setting SelectedIndex from code raises no Click,
            ' so gewijzigd stays False.
            lst_Onderwerpen.SelectedIndex = 0
        Catch ex As Exception
            ' Each handler records its own location in ErModule before calling ErPres.
            ErModule = "GrootBoek-frm_VasteKoppelingen-frm_VasteKoppelingen_Load"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Terug_Click(sender As Object, e As System.EventArgs) Handles cmd_Terug.Click
        Try
            Fase = 0
            ErBnaam = ""
            ' Only a debit or credit choice by the user sets gewijzigd, so without one the window closes
            ' without asking.
            If gewijzigd Then
                If MessageBox.Show("Gegevens zijn gewijzigd. Opslaan?", "LogiSal", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    SchrijfGrootBoek2()
                End If
            End If
            Close()
        Catch ex As Exception
            ErModule = "GrootBoek-frm_VasteKoppelingen-cmd_Terug_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lst_Onderwerpen_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lst_Onderwerpen.SelectedIndexChanged
        Try
            Fase = 0
            ErBnaam = ""
            If lst_Onderwerpen.SelectedIndex <> -1 Then
                ' Example: "Loonheffing gewoon" is index 2, so i is 3 and the pair is read from
                ' grootBoek2(5) and grootBoek2(6).
                Dim i As Integer = lst_Onderwerpen.SelectedIndex + 1
                lst_Debet.SelectedIndex = ConvertToInt32(ConvertToInt32(grootBoek2(i * 2 - 1)) - 1)
                lst_Credit.SelectedIndex = ConvertToInt32(ConvertToInt32(grootBoek2(i * 2)) - 1)
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_VasteKoppelingen-lst_Onderwerpen_SelectedIndexChanged"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Handling KeyUp as well as Click also records choices made with the arrow keys.
    ''' </summary>
    Private Sub lst_Debet_Click(sender As Object, e As System.EventArgs) Handles lst_Debet.Click, lst_Debet.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            If Not lst_Debet.SelectedIndex = -1 Then
                Dim i As Integer = lst_Debet.SelectedIndex + 1
                ' Writes to the debit slot of the currently selected subject; Load selects the
                ' first subject, so a subject is normally selected here.
                grootBoek2((lst_Onderwerpen.SelectedIndex + 1) * 2 - 1) = i.ToString
                gewijzigd = True
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_VasteKoppelingen-lst_Debet_Click"
            ErPres()
        End Try
    End Sub

    Private Sub lst_Credit_Click(sender As Object, e As System.EventArgs) Handles lst_Credit.Click, lst_Credit.KeyUp
        Try
            Fase = 0
            ErBnaam = ""
            If Not lst_Credit.SelectedIndex = -1 Then
                Getal = lst_Credit.SelectedIndex + 1
                ' The credit slot is the even position 2n, next to the debit slot written by
                ' lst_Debet_Click.
                grootBoek2((lst_Onderwerpen.SelectedIndex + 1) * 2) = Getal.ToString
                gewijzigd = True
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_VasteKoppelingen-lst_Credit_Click"
            ErPres()
        End Try
    End Sub

    Private Sub cmd_Herstellen_Click(sender As System.Object, e As System.EventArgs) Handles cmd_Herstellen.Click
        Try
            Fase = 0
            ErBnaam = ""
            If MessageBox.Show("Als u hiervoor kiest worden de instellingen van deze onderwerpen gelijk gesteld aan die van een nieuwe werkgever." + Environment.NewLine + "Wilt u de standaard instellingen terug halen?", "LogiSal", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                ' Overwrites the employer's stored links with the template file; the True argument
                ' allows an existing file to be replaced.
                File.Copy(Pad & "masgrt2.fix", Pad & WgNr & "\" & WgNr & "grt2.dat", True)
                LeesGrootBoek(False)
                ' Rerunning the load handler rebuilds all three lists and reselects the first
                ' subject; gewijzigd keeps its earlier value.
                frm_VasteKoppelingen_Load(Me, e)
            End If
        Catch ex As Exception
            ErModule = "GrootBoek-frm_VasteKoppelingen-cmd_Herstellen_Click"
            ErPres()
        End Try
    End Sub


End Class
