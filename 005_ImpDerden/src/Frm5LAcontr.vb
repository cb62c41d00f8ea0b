' Checks the payroll-declaration XML messages picked on the previous form before they are
' imported, and shows its progress in LstLog. Actief reads each selected file and records its
' fields in one row of the shared table LV: column 0 is the file name, 2 and 3 the period start
' and end, 4 the period number, 5 the creation date, and 7 is "X" for a rejected row. Xeruit
' compacts LV and LASelectDexLaatste so that rejected rows drop out. Actief then checks sequence
' numbers, keeps one row per period number and sorts the rest. cmd_Volgende is enabled only when
' that whole pass has finished.
Imports iG = SelnoDor.GeneralFunctions
Imports LogiSal.GeneralFunctions

Public Class Frm5LAcontr
    ''' <summary>
    ''' Opens the file or address held in Localhelp through the shell, which uses the program
    ''' registered for it.
    ''' </summary>
    Private Sub cmd_Help_Click(sender As Object, e As EventArgs) Handles cmd_Help.Click
        Try
            iG.Fase = 0
            iG.ErBnaam = ""
            Process.Start(Localhelp)
        Catch ex As Exception : iG.ErModule = "LS_Imp3en - frm5LAcontr - cmd_Help_Click" : iG.ErPres()
        End Try
    End Sub

    Private Sub cmd_Einde_Click(sender As Object, e As EventArgs) Handles cmd_Einde.Click
        Try
            iG.Fase = 0
            iG.ErBnaam = ""
            iG.QuitApplication()
        Catch ex As Exception : iG.ErModule = "LS_Imp3en - frm5LAcontr - cmd_Einde_Click" : iG.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Hides this form rather than closing it, so the instance and its controls stay alive while
    ''' Frm6Opties is shown.
    ''' </summary>
    Private Sub cmd_Volgende_Click(sender As Object, e As EventArgs) Handles cmd_Volgende.Click
        Try
            iG.Fase = 0
            iG.ErBnaam = ""
            Frm6Opties.Show() : Hide()
        Catch ex As Exception : iG.ErModule = "LS_Imp3en - frm5LAcontr - cmd_Volgende_Click" : iG.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Closes this form on the way back, unlike the forward button, so going forward again builds a
    ''' fresh form whose Load reruns the checks.
    ''' </summary>
    Private Sub CmdVorige_Click(sender As Object, e As EventArgs) Handles CmdVorige.Click
        Try
            Frm4Las.Show() : Close()

        Catch ex As Exception : iG.ErModule = "LS_Imp3en - frm5LAcontr - cmd_Vorige_Click" : iG.ErPres()
        End Try
    End Sub

    Private Sub Frm5LAcontr_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            iG.Fase = 0
            iG.ErBnaam = ""
            ' Enter acts like Tab, moving focus to the next control, and no other key is tested
            ' after it.
            If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : e.Handled = True : Return
            If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F2 Then
                Help.ShowHelp(CType(Me, Control), "https://support.helpdesk.example/kennisbank/Importeren_Werknemers.htm") : e.Handled = True
            End If
        Catch ex As Exception
            iG.ErModule = "Imp3en(DN) - Frm5LAcontr - Frm_KeyDown" : iG.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Volgende starts disabled, and only a complete Actief run turns it back on, so the user
    ''' cannot go on before the checks finish.
    ''' </summary>
    Private Sub Frm5LAcontr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            cmd_Volgende.Enabled = False
            Actief()
        Catch ex As Exception
            iG.ErModule = "Imp3en(DN) - Frm5LAcontr - Frm_Load" : iG.ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the full check. It uses the shared tables LV, Ber and LaTv and the counters
    ''' LASelectDexLaatste and BerLaatste, and shrinks LASelectDexLaatste as rows are rejected or
    ''' merged. It is public, so it can be run again.
    ''' </summary>
    Public Sub Actief()
        Try
            iG.Fase = 0
            iG.ErBnaam = ""
            iG.Fase = 3
            Dim i As Integer, a As Integer, b As Integer, Uit As Boolean, Uit3 As Boolean
            Dim PeriodeNummer As Integer
            Dim Pos(100) As Integer
            Dim P As Integer
            Dim wi As Integer
            Dim Ltb As Integer
            Dim LaV(7, 1000) As String
            Dim v As Integer
            Dim Sw(13) As Boolean
            Dim kix As Integer, u4Len As Integer
            Dim u4File As String

            ' The title and the cleared log are painted before the long file work starts, so the
            ' user sees the message while waiting.
            Fase = 5
            Oude = "LogiSal controleert nu of alle geselecteerde XML berichten van dezelfde werkgever zijn en of de volgnummering klopt."
            Oude += vbCr
            Oude += "Als dat klaar is klikt u op VOLGENDE."
            lbl_FormTitle.Text = Oude
            LstLog.Items.Clear()
            Refresh()
            Fase = 7

            ' Rows are numbered from 1. Column 0 takes the selected file name and columns 1 to 6
            ' are emptied, so values from an earlier run do not carry over.
            For a = 1 To LASelectDexLaatste
                LV(0, a) = LaSelectDex(a)
                For i = 1 To 6
                    LV(i, a) = ""
                Next
            Next

            Fase = 700
            ' Conversion branch: each selected file is re-split into one element per line and
            ' written to a new file whose name is the old one with a prefix. The normal pass below
            ' then reads that new file.
            If Unit4 Then
                For a = 1 To LASelectDexLaatste
                    Fase = 701
                    ErBnaam = Bron & LV(0, a)
                    LstLog.Items.Add("U4 Openen en lezen " & ErBnaam)
                    Fase = 8
                    LeesWebImport(ErBnaam)
                    Fase = 702
                    ' Holds the lines just read. The bound is 10000, so a longer file throws, and
                    ' the Catch reports the error.
                    Dim u4Ber(10000) As String
                    Fase = 703
                    For Ltb = 1 To BerLaatste
                        u4Ber(Ltb) = Ber(Ltb) : Ber(Ltb) = ""
                    Next
                    ' BerLaatste is reset to zero so that Ber can be refilled from the start with
                    ' the split pieces.
                    Dim u4LL As Integer = BerLaatste : BerLaatste = 0
                    Fase = 705
                    For lb = 1 To u4LL
                        u4File = u4Ber(lb)
                        u4Len = Len(u4File)
                        P = 1
                        ' Each pass cuts one piece from P up to the next "><" boundary or the ">"
                        ' that ends a closing tag, whichever comes first. For "<a><b>x</b></a>"
                        ' the pieces are "<a>", "<b>", "x</b>" and "</a>". When no "</" is left,
                        ' the search for ">" starts at P.
                        Do
                            Fase = 707
                            Fase = 708
                            ErBnaam = P & "  =  "
                            kix = InStr(P, u4File, "</") : Fase = 709 : If kix = 0 Then kix = P - 1
                            Fase = 710
                            Dim kix2 As Integer = InStr(kix + 1, u4File, ">")
                            If kix2 = 0 Then kix2 = u4Len
                            Fase = 711
                            If InStr(P, u4File, "><") < kix2 And InStr(P, u4File, "><") <> 0 Then kix2 = InStr(P, u4File, "><")
                            Fase = 712
                            Dim Ktr As String = Mid(u4File, P, kix2 - P + 1) : P = kix2 + 1
                            Fase = 713
                            BerLaatste += 1 : Ber(BerLaatste) = TabsWeg(Ktr)
                        Loop While P < u4Len
                    Next
                    Fase = 777
                    LV(0, a) = "U4" & LV(0, a)
                    ErBnaam = Bron & LV(0, a)
                    ' Overwrites any existing file with that name. The closing root tag is written
                    ' after the pieces before the file is closed.
                    Dim u4Xml As IO.StreamWriter = IO.File.CreateText(ErBnaam)
                    For ViaetGenert = 1 To BerLaatste
                        u4Xml.WriteLine(Ber(ViaetGenert))
                    Next
                    u4Xml.WriteLine(" </Loonaangifte>") : u4Xml.Close()
                Next
            End If

            Pause(2)
            Fase = 6
            Uit = False
            For a = 1 To LASelectDexLaatste
                ErBnaam = Bron & LV(0, a)
                LstLog.Items.Add("Openen en lezen " & ErBnaam)
                Fase = 8
                LeesWebImport(ErBnaam)
                Fase = 10
                TA1 = ZoekInX("<Loonaangifte", 1, BerLaatste)
                If TA1 = 0 Then
                    LstLog.Items.Add("FATAAL: Kenmerk <LOONAANGIFTE in bericht niet gevonden.") : LV(7, a) = "X"
                Else
                    Fase = 12
                    TA1 = ZoekInX("<LhNr>", 1, BerLaatste)
                    If TA1 = 0 Then
                        LstLog.Items.Add("FATAAL: Kenmerk <LhNr> in bericht niet gevonden.")
                        LstLog.Items.Add("Dit bericht wordt niet verder gelezen.") : LV(7, a) = "X"
                    Else
                        Fase = 14
                        ' Takes P2-P1 characters from position P1 of the found line, so P1 and P2
                        ' must mark the element's value on line TA1 when this runs.
                        Oude = Mid(Ber(TA1), P1, P2 - P1)
                        ' The first message read sets the reference employer number. Any later
                        ' message with a different number sets Uit and stops the loop, so mixed
                        ' employers are never imported.
                        If Not Uit3 Then
                            LaLHnummer = Oude : Uit3 = True
                            LstLog.Items.Add("Loonheffingnummer = " & Oude)
                        Else
                            Fase = 16
                            If Oude <> LaLHnummer Then
                                LstLog.Items.Add("Loonheffingnummer = " & Oude)
                                LstLog.Items.Add("FATAAL: Dit loonheffingnummer is ongelijk aan die van ander bericht.")
                                LstLog.Items.Add("Ga terug en selecteer XML berichten van 1 inhoudingsplichtige.")
                                Uit = True : Exit For
                            End If
                        End If
                        Fase = 20
                        TA1 = ZoekInX("<DatTdAanm>", 1, BerLaatste)
                        If TA1 = 0 Then
                            LstLog.Items.Add("OVERGESLAGEN: <DatTdAanm> in bericht niet gevonden.")
                            LstLog.Items.Add("Dit bericht wordt niet verder gelezen.") : LV(7, a) = "X"
                        Else
                            LV(5, a) = Mid(Ber(TA1), P1, P2 - P1)
                            LstLog.Items.Add("DatumAanmaak = " & LV(5, a))
                        End If
                        TA1 = ZoekInX("<TijdvakAangifte>", 1, BerLaatste)
                        TA2 = ZoekInX("</TijdvakAangifte>", 1, BerLaatste)
                        ' The message is rejected only when both period markers are missing.
                        ' Otherwise the start and end dates are searched between TA1 and TA2 and
                        ' stored only if both are found.
                        If TA1 = 0 And TA2 = 0 Then
                            LV(7, a) = "X"
                        Else
                            Z1 = ZoekInX("<DatAanvTv>", TA1, TA2)
                            Z2 = ZoekInX("<DatEindTv>", TA1, TA2)
                            Oude = "Geen tijdvak gevonden."
                            If Z1 > 0 And Z2 > 0 Then
                                LV(2, a) = Mid(Ber(Z1), P1, P2 - P1)
                                LV(3, a) = Mid(Ber(Z2), P1, P2 - P1)
                                LstLog.Items.Add("Tijdvak " & LV(2, a) & " - " & LV(3, a))
                            End If
                        End If
                    End If
                End If
            Next

            ' On an employer mismatch the rest of the checks are skipped and Volgende stays
            ' disabled.
            If Uit Then
                cmd_Volgende.Enabled = False : Exit Sub
            End If
            ' Removes the rejected rows first, so the period matching below only sees messages
            ' that passed the checks.
            Xeruit()
            Fase = 344
            Fout = 0
            For a = 1 To LASelectDexLaatste
                If IsDate(LV(2, a)) And IsDate(LV(3, a)) Then
                    PeriodeNummer = 99
                    ' Picks the first of periods 0 to 12 whose start is on or before the message
                    ' start and whose end is on or after the message end. For example, a period
                    ' covering days 0 to 30 matches a message covering days 0 to 30, because both
                    ' differences are 0. The value 99 means that no period matched.
                    For v = 0 To 12
                        If IsDate(LaTv(v, 0)) And IsDate(LaTv(v, 1)) Then
                            b = CInt(DateDiff("d", LaTv(v, 0), LV(2, a)))
                            If DateDiff("d", LaTv(v, 0), LV(2, a)) >= 0 Then
                                b = CInt(DateDiff("d", LV(3, a), LaTv(v, 1)))
                                If DateDiff("d", LV(3, a), LaTv(v, 1)) >= 0 Then
                                    PeriodeNummer = v : Exit For
                                End If
                            End If
                        End If
                    Next
                    Fase = 44
                    Oude = ""
                    If Oude = "aap" Then
                        If PeriodeNummer = 99 Then
                            LstLog.Items.Add("FOUT IN BERICHT " & LV(0, a))
                            LstLog.Items.Add("PERIODE KLOPT NIET:  Van " & LV(2, a) & " tot " & LV(3, a))
                            LV(7, a) = "X" : Fout = 1
                        Else
                            LV(4, a) = CStr(PeriodeNummer)
                            LstLog.Items.Add(LV(0, a) & " naar tijdvak " & LV(4, a))
                        End If
                    End If
                    If Fout = 1 Then LstLog.Items.Add("Kan dit bericht niet verwerken (Unit4 bericht??)") : Exit For
                End If
            Next
            ' When Fout is 1 the loop above has stopped early, and Xeruit runs again to remove the
            ' rows just marked "X".
            If Fout = 1 Then Xeruit()
            Fase = 80
            ' Pos counts how often each sequence number occurs, using Val of column 1. A number
            ' above 100 throws at the bounds check.
            For a = 1 To 100 : Pos(a) = 0 : Next
            For a = 1 To LASelectDexLaatste
                Pos(CInt(Val(LV(1, a)))) = Pos(CInt(Val(LV(1, a)))) + 1
            Next
            Fase = 81
            LstLog.Items.Add("Controle volgnummers die meer dan 1 keer voorkomen.")
            For a = 1 To 100
                If Pos(a) > 1 Then
                    LstLog.Items.Add("LET OP: Volgnr " & a & " komt " & Pos(a) & " voor.")
                ElseIf Pos(a) = 1 Then
                End If
            Next
            Fase = 82
            LstLog.Items.Add("Controle of tussenliggend nummers ontbreken.")
            i = 0
            ' Scans downward and starts reporting gaps only after the highest number in use. For
            ' the numbers 1, 2, 2 and 4 this logs 2 as a duplicate and 3 as missing. Index 0 is
            ' not scanned.
            For b = 100 To 1 Step -1
                If Pos(b) > 0 Then i = 1
                If i = 1 AndAlso Pos(b) = 0 Then LstLog.Items.Add("LET OP: Volgnr " & b & " ontbreekt.")
            Next

            Fase = 90 : LstLog.Items.Add("Sorteren")
            Fase = 120
            ' Exchange sort ascending on Val of column 1 that swaps all eight columns together, so
            ' each row stays whole.
            For a = 1 To LASelectDexLaatste - 1
                For b = a + 1 To LASelectDexLaatste
                    If Val(LV(1, b)) < Val(LV(1, a)) Then
                        Oude = LV(1, a) : LV(1, a) = LV(1, b) : LV(1, b) = Oude
                        Oude = LV(0, a) : LV(0, a) = LV(0, b) : LV(0, b) = Oude
                        Oude = LV(2, a) : LV(2, a) = LV(2, b) : LV(2, b) = Oude
                        Oude = LV(3, a) : LV(3, a) = LV(3, b) : LV(3, b) = Oude
                        Oude = LV(4, a) : LV(4, a) = LV(4, b) : LV(4, b) = Oude
                        Oude = LV(5, a) : LV(5, a) = LV(5, b) : LV(5, b) = Oude
                        Oude = LV(6, a) : LV(6, a) = LV(6, b) : LV(6, b) = Oude
                        Oude = LV(7, a) : LV(7, a) = LV(7, b) : LV(7, b) = Oude
                    End If
                Next
            Next

            LstLog.Items.Add("LA berichten op volgorde van volgnummer")
            For a = 1 To LASelectDexLaatste
                LstLog.Items.Add(LV(0, a) & " - " & LV(1, a))
            Next

            For a = 1 To LASelectDexLaatste
                For i = 0 To 7
                    LaV(i, a) = LV(i, a)
                Next
            Next
            For a = 1 To LASelectDexLaatste
                For i = 0 To 7
                    LV(i, a) = ""
                Next
            Next
            ' Walks from the last row, the highest sequence number, downward and keeps only the
            ' first row seen for each period number in column 4, flagged in Sw. For example, rows
            ' with sequence 1, 2 and 3 and periods 2, 2 and 5 keep sequence 3 and sequence 2. Sw
            ' allows period numbers 0 to 13, and larger values throw.
            If LASelectDexLaatste > 0 Then
                b = 1
                For wi = 0 To 7
                    LV(wi, b) = LaV(wi, LASelectDexLaatste)
                Next wi
                Sw(CInt(Val(LaV(4, LASelectDexLaatste)))) = True
                If LASelectDexLaatste > 1 Then
                    For a = LASelectDexLaatste - 1 To 1 Step -1
                        If Not Sw(CInt(Val(LaV(4, a)))) Then
                            b = b + 1
                            For XX = 0 To 7
                                LV(XX, b) = LaV(XX, a)
                            Next XX
                            Sw(CInt(Val(LaV(4, a)))) = True
                        End If
                    Next
                End If
                ' The row count now matches the kept rows, and entries past it were cleared
                ' beforehand.
                LASelectDexLaatste = b
            End If
            For a = 1 To LASelectDexLaatste
                For i = 0 To 7
                    LaV(i, a) = LV(i, a)
                Next
            Next
            ' The kept rows came out in descending sequence order, so they are copied back
            ' reversed to restore ascending order.
            b = 0
            For a = LASelectDexLaatste To 1 Step -1
                b = b + 1
                For i = 0 To 7
                    LV(i, b) = LaV(i, a)
                Next
            Next

            Fase = 90 : LstLog.Items.Add("Sorteren")
            Fase = 120
            ' Final exchange sort with the highest period number first, again swapping whole rows.
            For a = 1 To LASelectDexLaatste - 1
                For b = a + 1 To LASelectDexLaatste
                    If Val(LV(4, b)) > Val(LV(4, a)) Then
                        Oude = LV(1, a) : LV(1, a) = LV(1, b) : LV(1, b) = Oude
                        Oude = LV(0, a) : LV(0, a) = LV(0, b) : LV(0, b) = Oude
                        Oude = LV(2, a) : LV(2, a) = LV(2, b) : LV(2, b) = Oude
                        Oude = LV(3, a) : LV(3, a) = LV(3, b) : LV(3, b) = Oude
                        Oude = LV(4, a) : LV(4, a) = LV(4, b) : LV(4, b) = Oude
                        Oude = LV(5, a) : LV(5, a) = LV(5, b) : LV(5, b) = Oude
                        Oude = LV(6, a) : LV(6, a) = LV(6, b) : LV(6, b) = Oude
                        Oude = LV(7, a) : LV(7, a) = LV(7, b) : LV(7, b) = Oude
                    End If
                Next
            Next

            LstLog.Items.Add("LA berichten die geldig zijn en geimporteerd zullen worden.")
            For a = 1 To LASelectDexLaatste
                LstLog.Items.Add(LV(0, a) & " - " & LV(1, a) & " - " & LV(4, a))
            Next
            Fase = 100 : LstLog.Items.Add("Klaar. Klik op volgende om door te gaan.")

            Fase = 101
            If Uit Then
                cmd_Volgende.Enabled = False : Exit Sub
            End If
            ' Enabling and focusing Volgende is the last step, so any exception before this point
            ' leaves the button disabled.
            cmd_Volgende.Enabled = True : Fase = 801 : cmd_Volgende.Focus() : Fase = 102
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm5LAcontr - Sub Actief" : ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Compacts LV in place. Rows whose column 7 is not "X" are copied in their original order into
    ''' Depot, every old row is blanked, and the kept rows are written back from row 1, with
    ''' LASelectDexLaatste set to the number kept.
    ''' </summary>
    Private Sub Xeruit()
        Dim Depot(,) As String, ps As Integer, a As Integer
        Try
            ' Depot holds rows 0 to 1000, so more than 1000 kept rows throw and are reported by
            ' the Catch.
            ReDim Depot(7, 1000)
            ps = 0
            For a = 1 To LASelectDexLaatste
                If LV(7, a) <> "X" Then
                    ps = ps + 1
                    Depot(0, ps) = LV(0, a)
                    Depot(1, ps) = LV(1, a)
                    Depot(2, ps) = LV(2, a)
                    Depot(3, ps) = LV(3, a)
                    Depot(4, ps) = LV(4, a)
                    Depot(5, ps) = LV(5, a)
                    Depot(6, ps) = LV(6, a)
                    Depot(7, ps) = LV(7, a)
                End If
            Next
            ' Every old row is cleared, not just the removed ones, so nothing is left past the new
            ' count once the list shrinks.
            For a = 1 To LASelectDexLaatste
                LV(0, a) = "" : LV(1, a) = "" : LV(2, a) = ""
                LV(3, a) = "" : LV(4, a) = "" : LV(5, a) = ""
                LV(6, a) = "" : LV(7, a) = ""
            Next
            LASelectDexLaatste = ps
            For a = 1 To LASelectDexLaatste
                LV(0, a) = Depot(0, a) : LV(1, a) = Depot(1, a) : LV(2, a) = Depot(2, a)
                LV(3, a) = Depot(3, a) : LV(4, a) = Depot(4, a) : LV(5, a) = Depot(5, a)
                LV(6, a) = Depot(6, a) : LV(7, a) = Depot(7, a)
            Next
        Catch ex As Exception
            ErModule = "Imp3en(DN) - Frm5LAcontr - Sub Xeruit" : ErPres()
        End Try
    End Sub
End Class
