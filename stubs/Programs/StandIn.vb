' Stands in for the programs that the main menu (logisal2020.exe) starts and that this repository
' does not hold (instell.exe, upa.exe, loonaangifte.exe, ...). The build copies it under each of
' those names into Pad; started, it shows the name it was started under and its arguments.
Module StandIn
    Sub Main(args As String())
        Dim naam As String = IO.Path.GetFileName(Application.ExecutablePath)
        MessageBox.Show("Stand-in voor " & naam & Environment.NewLine &
                        "Argumenten: " & String.Join(" ", args), naam)
    End Sub
End Module
