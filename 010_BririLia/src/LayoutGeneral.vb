Imports System.IO
Imports SelnoDor

Module LayOutGeneral
  Public VoorbeeldGekozen As Boolean

  Sub LayoutStart()
    Try
      Fase = 0 : ErBnaam = ""

      VoorbeeldGekozen = False

      quitingApplication = False
      ' When the module is already marked open, the user chooses to continue or quit; the open
      ' marker is only written when it was not yet set, so continuing leaves it as is.
      If CheckModuleOpen("Layout") = True Then
        Dim v As DialogResult
        v = MessageBox.Show("Deze module is al geopend. Wilt u toch doorgaan?", "LogiSal Layout", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If v = Windows.Forms.DialogResult.No Then
          QuitApplication()
        End If
      Else
        SchrijfOpenModuleFix(True, "Layout")
      End If

      LeesLayoutSlips()

      Oude = LO(95)
      Oude = LO(95)

    Catch ex As Exception
      ErModule = "LS_LayoutOptions-LayOutgeneral-Starter"
      ErPres()
    End Try
  End Sub

  Public Sub SchrijfLayoutSlips()
    Try
      Fase = 0 : ErBnaam = ""
      ErBnaam = Pad + "layout.kop"
      Fase = 5
      Using LO0 As New StreamWriter(ErBnaam)
        ' Writes elements 1 to 6000 of LO, each on its own line wrapped in double quotes; element
        ' 0 is not written.
        For I = 1 To 6000
          LO0.WriteLine(Chr(34) + LO(I) + Chr(34))
        Next
      End Using
    Catch x As Exception
      ErModule = "ModAltijd - SchrijfLayoutSlips"
      ErPres()
    End Try
  End Sub
End Module
