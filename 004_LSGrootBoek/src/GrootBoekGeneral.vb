' Loads and saves two ledger tables held in module-level arrays: grootBoek, read and written as
' exactly 100 lines, and grootBoek2, read as however many lines its file holds. Each table lives
' either in a shared master file under Pad or in a per-employer file inside the wgNr subfolder.
' LeesGrootBoek chooses the file by its argument, while both write routines choose it by
' masterMuteer, so that flag decides where a save lands. Starter and SluitGrootboek copy a user's
' settings between gebruiker and instellingen when the ledger opens and closes. Every routine
' catches its exceptions, sets ErModule and calls ErPres instead of rethrowing.
Imports LogiSal.GeneralFunctions

Module GrootBoekGeneral

    ''' <summary>
    ''' Both arrays are filled from index 1, and index 0 is never read or written here;
    ''' grootBoek2Laatste keeps the line count found by the last read of grootBoek2.
    ''' </summary>
    Public grootBoek(100) As String, grootBoek2(20) As String, wgNaam As String, grootBoek2Laatste As Integer
    Public masterMuteer As Boolean

    Public Sub Starter()
        Try

            Fase = 0 : ErBnaam = ""
            ' Only when multiUser equals this fixed value are the per-user settings copied into
            ' instellingen; otherwise instellingen keeps what it already held.
            If instellingen.multiUser = "199959" Then
                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling
            End If
        Catch ex As Exception
            ErModule = "GrootBoek - GrootBoekGeneral - Starter" : ErPres()
        End Try
    End Sub

    Public Sub SluitGrootboek()
        Try
            ' Only the employer and start-screen settings go back to gebruiker; the employee and
            ' main-menu values copied in Starter are not returned here.
            If instellingen.multiUser = "199959" Then
                gebruiker.werkGeverLaatstGeopend = instellingen.werkGeverLaatstGeopend
                gebruiker.werkGeverVolgorde = instellingen.werkGeverVolgorde
                gebruiker.startschermInstelling = instellingen.StartSchermInstelling
            End If

            ' This runs in every case, not only in the multi-user branch.
            instellingen.WriteFile(gebruiker)

        Catch ex As Exception
            ErModule = "GrootBoek - GrootBoekGeneral - SluitGrootboek" : ErPres()
        End Try
    End Sub


    Public Sub LeesGrootBoek(Optional ByVal masterGrootboek As Boolean = False)
        Try
            Fase = 0 : ErBnaam = ""
            Fase = 10
            If masterGrootboek Then
                ErBnaam = Pad & "masgrt.fix"
            Else
                ' Example: with wgNr 12 the file read is Pad & "12\12grt.dat".
                ErBnaam = Pad & wgNr & "\" & wgNr & "grt.dat"
            End If

            Using invoer As New IO.StreamReader(ErBnaam)
                For ix As Integer = 1 To 100
                    Fase = ix
                    ' Every double quote is removed, so a stored line "abc" (with its quotes)
                    ' becomes abc.
                    grootBoek(ix) = invoer.ReadLine.Replace(Chr(34), "")
                Next
            End Using

            Fase = 20
            If masterGrootboek Then
                ErBnaam = Pad & "masgrt2.fix"
            Else
                ErBnaam = Pad & wgNr & "\" & wgNr & "grt2.dat"
            End If

            Dim aantal As Integer = 0 '-------------- Niet langer aan 20 gebonden, verschilt per Gb-nummers
            Using invoer As New IO.StreamReader(ErBnaam)
                While Not invoer.EndOfStream
                    aantal += 1
                    ' Lines are stored from index 1 until end of file.
                    grootBoek2(aantal) = invoer.ReadLine.Replace(Chr(34), "")
                End While
            End Using
            grootBoek2Laatste = aantal

        Catch ex As Exception
            ErModule = "GrootBoek - GrootBoekGeneral - LeesGrootBoek" : ErPres()
        End Try
    End Sub

    Public Sub SchrijfGrootBoek()
        Try
            Fase = 0 : ErBnaam = ""
            If masterMuteer Then
                ErBnaam = Pad & "masgrt.fix"
            Else
                ErBnaam = Pad & wgNr & "\" & wgNr & "grt.dat"
            End If

            Using schrijf As New IO.StreamWriter(ErBnaam)
                For ix As Integer = 1 To 100
                    ' Each entry is wrapped in double quotes, which LeesGrootBoek strips again on
                    ' reading.
                    schrijf.WriteLine(Chr(34) & grootBoek(ix) & Chr(34))
                Next
            End Using

        Catch ex As Exception
            ErModule = "GrootBoek - GrootBoekGeneral - SchrijfGrootBoek" : ErPres()
        End Try
    End Sub

    Public Sub SchrijfGrootBoek2()
        Try
            Fase = 0 : ErBnaam = ""
            If masterMuteer Then
                ErBnaam = Pad & "masgrt2.fix"
            Else
                ErBnaam = Pad & wgNr & "\" & wgNr & "grt2.dat"
            End If

            Using schrijf As New IO.StreamWriter(ErBnaam)
                ' Entries 1 to 20 are written whatever grootBoek2Laatste holds.
                For ix As Integer = 1 To 20
                    schrijf.WriteLine(Chr(34) & grootBoek2(ix) & Chr(34))
                Next
            End Using

        Catch ex As Exception
            ErModule = "GrootBoek - GrootBoekGeneral - SchrijfGrootBoek2" : ErPres()
        End Try
    End Sub

End Module
