' Lets the user view and rename ten basis names kept in the shared Grondslagen array. On load, the
' ten text boxes are filled from array slots 1 to 10. On the exit button each box is compared with
' its slot, and changed text is copied back. If any name changed, all ten are rewritten to a file
' for the current employer. Cancel closes without copying anything back, so edits are discarded,
' and most handlers report failures by setting ErModule and calling ErPres.
Imports System.IO
Imports SelnoDor
Public Class frmGrondies
    ''' <summary>
    ''' Cleared at the start of each exit and set on the first difference found; it alone decides
    ''' whether the file is rewritten.
    ''' </summary>
    Private NmWijz As Boolean

    Private Sub frmGrondies_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Fase = 0
            ErBnaam = ""
            ' Enter is turned into a Tab so it moves to the next field, and SuppressKeyPress keeps
            ' the original Enter from also reaching the focused control.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
                e.SuppressKeyPress = True
            End If
            ' F1 and F2 both open the same help page.
            If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F1 Then
                System.Windows.Forms.Help.ShowHelp(Me, "https://support.example/kennisbank/grondslagen")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErModule = "WgMut - FormKeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub frmGrondies_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Oude is used as a scratch string to build the header text with vbCr between
            ' sentences, and it is emptied again once the label has it.
            Oude = "LogiSal werkt met 10 grondslagen. "
            Oude += vbCr
            Oude += "U kunt deze gebruiken in Looncodes maar ook bij Werkgever tab Inhoudingen en/of Reserveringen."
            Oude += vbCr
            Oude += "De namen van de grondslagen kunt u hier desgewenst aanpassen."
            Oude += vbCr
            lblPicKop.Text = Oude
            Oude = ""
            ' Box numbers are one lower than array slots: TxtNmGr0 shows Grondslagen(1) and
            ' TxtNmGr9 shows Grondslagen(10), so slot 0 is not used here.
            TxtNmGr0.Text = Grondslagen(1)
            TxtNmGr1.Text = Grondslagen(2)
            TxtNmGr2.Text = Grondslagen(3)
            TxtNmGr3.Text = Grondslagen(4)
            TxtNmGr4.Text = Grondslagen(5)
            TxtNmGr5.Text = Grondslagen(6)
            TxtNmGr6.Text = Grondslagen(7)
            TxtNmGr7.Text = Grondslagen(8)
            txtNmGr8.Text = Grondslagen(9)
            TxtNmGr9.Text = Grondslagen(10)
        Catch ex As Exception
            ErModule = "WG(dn) - FrmGrondies - FrmKeyDown"
            ErPres()
        End Try
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Try
            ' Fase is raised step by step (3, 6, 9, 30), so its value when the Catch runs marks
            ' the last step reached.
            Fase = 3
            NmWijz = False
            Fase = 6
            ' Each differing box overwrites its slot at once; if only TxtNmGr2 was edited, only
            ' Grondslagen(3) changes, but NmWijz still triggers a rewrite of all ten.
            If TxtNmGr0.Text <> Grondslagen(1) Then NmWijz = True : Grondslagen(1) = TxtNmGr0.Text
            If TxtNmGr1.Text <> Grondslagen(2) Then NmWijz = True : Grondslagen(2) = TxtNmGr1.Text
            If TxtNmGr2.Text <> Grondslagen(3) Then NmWijz = True : Grondslagen(3) = TxtNmGr2.Text
            If TxtNmGr3.Text <> Grondslagen(4) Then NmWijz = True : Grondslagen(4) = TxtNmGr3.Text
            If TxtNmGr4.Text <> Grondslagen(5) Then NmWijz = True : Grondslagen(5) = TxtNmGr4.Text
            If TxtNmGr5.Text <> Grondslagen(6) Then NmWijz = True : Grondslagen(6) = TxtNmGr5.Text
            If TxtNmGr6.Text <> Grondslagen(7) Then NmWijz = True : Grondslagen(7) = TxtNmGr6.Text
            If TxtNmGr7.Text <> Grondslagen(8) Then NmWijz = True : Grondslagen(8) = TxtNmGr7.Text
            If txtNmGr8.Text <> Grondslagen(9) Then NmWijz = True : Grondslagen(9) = txtNmGr8.Text
            If TxtNmGr9.Text <> Grondslagen(10) Then NmWijz = True : Grondslagen(10) = TxtNmGr9.Text
            If NmWijz Then
                Fase = 9
                ' With WgNr "12" the target is Pad followed by 12\12GRSL.DAT; the path is also
                ' kept in ErBnaam.
                ErBnaam = Pad & WgNr & "\" & WgNr & "GRSL.DAT"
                ' This StreamWriter constructor replaces any existing file, and Using closes it
                ' even if a write fails.
                Using file As StreamWriter = New StreamWriter(ErBnaam)
                    For Ix As Integer = 1 To 10
                        ' Each name is written wrapped in double quotes on its own line, in slot
                        ' order 1 to 10.
                        file.Write(Chr(34) & Grondslagen(Ix) & Chr(34) & System.Environment.NewLine)
                    Next
                    file.Flush()
                End Using
            End If
            Fase = 30
            ' Reached only when every step above succeeded; after an exception the form stays
            ' open.
            Me.Close()
        Catch ex As Exception
            ErModule = "WG(dn) - FrmGrondies - CmdExit"
            ErPres()
        End Try
    End Sub

    Private Sub CmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles CmdCancel.Click
        ' Closes without comparing or saving, so Grondslagen keeps its earlier values.
        Me.Close()
    End Sub

    Private Sub TxtNmGr0_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr0.TextChanged

    End Sub
    Private Sub TxtNmGr1_Enter(sender As Object, e As EventArgs) Handles TxtNmGr1.Enter
        Try
            ' BeginInvoke defers SelectAll until the Enter event has finished, so the focus change
            ' does not undo the selection; any error is discarded.
            Me.BeginInvoke(New Action(Sub() TxtNmGr1.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub TxtNmGr1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr1.TextChanged

    End Sub

    Private Sub TxtNmGr2_Enter(sender As Object, e As EventArgs) Handles TxtNmGr2.Enter
        Try
            Me.BeginInvoke(New Action(Sub() TxtNmGr2.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub TxtNmGr2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr2.TextChanged

    End Sub

    Private Sub TxtNmGr3_Enter(sender As Object, e As EventArgs) Handles TxtNmGr3.Enter
        Try
            Me.BeginInvoke(New Action(Sub() TxtNmGr3.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub TxtNmGr3_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr3.TextChanged

    End Sub

    Private Sub TxtNmGr5_Enter(sender As Object, e As EventArgs) Handles TxtNmGr5.Enter
        Try
            Me.BeginInvoke(New Action(Sub() TxtNmGr5.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub TxtNmGr5_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr5.TextChanged

    End Sub

    Private Sub TxtNmGr6_Enter(sender As Object, e As EventArgs) Handles TxtNmGr6.Enter
        Try
            Me.BeginInvoke(New Action(Sub() TxtNmGr6.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub TxtNmGr6_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr6.TextChanged

    End Sub

    Private Sub TxtNmGr7_Enter(sender As Object, e As EventArgs) Handles TxtNmGr7.Enter
        Try
            Me.BeginInvoke(New Action(Sub() TxtNmGr7.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub TxtNmGr7_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNmGr7.TextChanged

    End Sub

    Private Sub txtNmGr8_Enter(sender As Object, e As EventArgs) Handles txtNmGr8.Enter
        Try
            Me.BeginInvoke(New Action(Sub() txtNmGr8.SelectAll()))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub txtNmGr8_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtNmGr8.TextChanged

    End Sub

End Class
