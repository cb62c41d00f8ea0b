' Shows and saves two rich-text notes: one for the current employee and one for the employer, both
' kept in a folder named after the employer number. Load builds both file paths from shared
' GeneralFunctions state, loads whichever files exist and fills the message box from Emp(20).
' Closing writes both boxes back, stores Emp(20) only when it changed, and finally sets Status to
' "VanRTB". JalleToBas.NotitieStatus decides whether the form sits next to frmKies or frmEmolu.
Imports SelnoDor
Public Class FrmRTB
    Dim Rtbnaam As String = ""
    Dim RtbWgnaam As String = ""

    Private Sub FrmRTB_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            GeneralFunctions.Fase = 0 : GeneralFunctions.ErBnaam = ""

            GeneralFunctions.Fase = 0
            ' Each step first records a step number and file name in shared state, so the error
            ' handler sees which save was running. If the employee save throws, the employer save,
            ' the Emp(20) write and the Status change are all skipped.
            GeneralFunctions.Fase = 111 : GeneralFunctions.ErBnaam = Rtbnaam
            RTB.SaveFile(Rtbnaam)

            GeneralFunctions.Fase = 125 : GeneralFunctions.ErBnaam = RtbWgnaam
            RtbWg.SaveFile(RtbWgnaam)

            GeneralFunctions.Fase = 135
            ' Comparing first avoids rewriting the employee record when the message was left
            ' unchanged.
            If GeneralFunctions.Emp(20) <> txtMeldEmp20.Text Then
                ' String has changed
                GeneralFunctions.Emp(20) = txtMeldEmp20.Text
                GeneralFunctions.SchrijfEmpStam()
            End If


            ' Status is set only after every save above has succeeded.
            GeneralFunctions.Fase = 148 : GeneralFunctions.Status = "VanRTB"

        Catch ex As Exception
            GeneralFunctions.ErModule = "JalleToN - FrmRTB - FormClosed"
            GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub FrmRTB_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            GeneralFunctions.Fase = 0 : GeneralFunctions.ErBnaam = ""
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(Me, "https://support.example/kennisbank/berekenen-algemeen-logisal") : e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            GeneralFunctions.ErModule = "PelsalixW dn Keydown" : GeneralFunctions.ErPres()
        End Try
    End Sub

    Private Sub FrmRTB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            GeneralFunctions.Fase = 0 : GeneralFunctions.ErBnaam = ""

            ' With Pad "C:\D\", WgNr "12" and EmpNr "7", the paths are C:\D\12\12TE.DAT for the
            ' employer and C:\D\12\12TE7.dat for the employee.
            RtbWgnaam = "" & GeneralFunctions.Pad & GeneralFunctions.WgNr & "\" & GeneralFunctions.WgNr & "TE.DAT"
            Rtbnaam = "" & GeneralFunctions.Pad & GeneralFunctions.WgNr & "\" & GeneralFunctions.WgNr & "TE" & GeneralFunctions.EmpNr & ".dat"
            If Not JalleToBas.NotitieStatus Then
                Me.Text = "Notities " & GeneralFunctions.WgNr & " " & GeneralFunctions.WG(1) & "."
                Me.Left = frmKies.Left + 100
                Me.Top = frmKies.Top + 50
                GeneralFunctions.ErBnaam = Rtbnaam
                ' A missing employee file leaves the box empty, and closing the form then creates
                ' it.
                GeneralFunctions.Fase = 801 : If System.IO.File.Exists(Rtbnaam) Then RTB.LoadFile(Rtbnaam)
            Else
                Me.Left = frmEmolu.Left + 500
                Me.Top = frmEmolu.Top + 500
                Label1.Text = "Notities voor werknemer " & GeneralFunctions.EmpNr & " " & Trim(GeneralFunctions.Emp(1))
                GeneralFunctions.Fase = 801
                GeneralFunctions.ErBnaam = Rtbnaam
                If System.IO.File.Exists(Rtbnaam) Then RTB.LoadFile(Rtbnaam)
            End If
            txtMeldEmp20.Text = GeneralFunctions.Emp(20)
            Label2.Text = "Notities voor werkgever " & GeneralFunctions.WgNr & " " & GeneralFunctions.WG(1).Trim

            ' A failed load of the employer notes is swallowed so the employee notes and message
            ' still show; an existing non-RTF file is loaded as plain text.
            Try
                GeneralFunctions.Fase = 806 : GeneralFunctions.ErBnaam = RtbWgnaam
                ' There is no existence check here, so a missing file also lands in the catch,
                ' where it is skipped.
                RtbWg.LoadFile(RtbWgnaam)
            Catch ex As Exception
                If System.IO.File.Exists(RtbWgnaam) Then RtbWg.LoadFile(RtbWgnaam, RichTextBoxStreamType.PlainText)
            End Try

        Catch ex As Exception
            GeneralFunctions.ErModule = "JalleToN - FrmRTB - FrmRTB_Load"
            ' Load errors are cleared here without being reported.
            Err.Clear()
        End Try
    End Sub
End Class
