' Writes program state held in shared fields and arrays back to text files under Pad, and offers
' small number and text formatting helpers. Most routines follow one pattern: they set Fase and
' ErBnaam to describe the current step and target file, then do the work. On an exception they set
' ErModule and call ErPres, so the report can name the module, the file and the step. The writers
' take their data from shared arrays (lsf, WGdex, ResStam, WG) and their bounds (lsfLaatste,
' WGDexlaatste, Slipvelden), so these must be filled before a write. DoubleToDecs builds on
' AfrondXDec and DoubleToString, and VPmeldExportAlles runs LeesEmployeeForVPmeld and
' VPMeldSchrijven once for each employee index.
Imports System.IO
Imports System.Windows.Forms

Partial Public Class GeneralFunctions
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfOpenBestandenFix(writeFile As Boolean, Optional ClearAll As Boolean = False)
        Dim line As String
        Try                           ' SchrijfOpenBestandenFix
            Fase = 0
            ErBnaam = ""
            Dim listAllFiles As New List(Of String) 'Alle records ophalen ; terug naar de Fileversie verwijderen
            Fase = 3
            ' Adding or removing an entry needs a name, so the routine returns early when Bnaam is
            ' Nothing, unless the whole list is being emptied.
            If Bnaam Is Nothing And ClearAll = False Then Exit Sub
            ' The path is set before any file access, so ErPres can report the list file if
            ' opening it fails.
            ErBnaam = Pad & "openbest.fix"
            If writeFile Then ' file maken
                Fase = 14
                ' This adds the name Bnaam as a new line at the end of the file.
                Using sw As StreamWriter = New StreamWriter(ErBnaam, True)
                    sw.WriteLine(Bnaam)
                End Using
            Else                    ' verwijderen of alles leeghalen
                Fase = 18
                If ClearAll = False Then
                    ' The whole list is read into memory first because the file is then rewritten
                    ' with the remaining lines. If the file does not exist, StreamReader throws
                    ' and the Catch block handles it.
                    Using sr As StreamReader = New StreamReader(ErBnaam)
                        Do Until sr.EndOfStream
                            line = sr.ReadLine
                            listAllFiles.Add(line)
                        Loop
                    End Using
                    Fase = 31
                    For Each tekst In listAllFiles
                        ' Only the first line equal to Bnaam is dropped, compared as CheckBestandOpen
                        ' reads it: without quotes and without regard to case.
                        ' Leaving the loop right after Remove is required, because the next step
                        ' of a For Each over a changed List throws.
                        If UCase(tekst.Replace(Chr(34), "")) = UCase(Bnaam) Then
                            listAllFiles.Remove(tekst)
                            Exit For
                        End If
                    Next
                    Fase = 37
                    ' Opening without append truncates the file, so the list is rewritten in full
                    ' minus the removed entry. The other lines keep their original text, quotes
                    ' included.
                    Using sw As StreamWriter = New StreamWriter(ErBnaam)
                        For Each tekst In listAllFiles
                            sw.WriteLine(tekst)
                        Next
                    End Using
                Else ' clearAll is true
                    ' File.Create empties an existing file or creates an empty one, and Dispose
                    ' releases the handle at once so later writers can open it.
                    File.Create(ErBnaam).Dispose() 'Leeghalen
                End If

            End If
        Catch ex As Exception
            ' Error number 57 is cleared without a report, and every other failure is reported
            ' through ErPres.
            If Err.Number = 57 Then
                Err.Clear()

            Else
                ErModule = "GeneralFunctions - SchrijfOpenBestandenFix"
                ErPres()
            End If

        End Try
    End Sub            ' SchrijfOpenBestandenFix
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfSlipFile(strLocWgNr As String, strLocEmpnr As String)
        Dim SlWriteVerwerkt As String
        Dim i, k As Integer
        Try
            Fase = 0
            ErBnaam = ""
            SlWriteVerwerkt = ""
            Fase = 683
            ' The path is Pad, then a subfolder named by the group number, then group number + SL
            ' + employee number + .dat. For example, group 12 and employee 0034 give
            ' 12\12SL0034.dat under Pad.
            ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "SL" & strLocEmpnr & ".dat"

            ' The file is overwritten, not appended, so afterwards it holds exactly rows 1 to
            ' lsfLaatste of lsf, and it is left empty when lsfLaatste is below 1.
            Using sw As StreamWriter = New StreamWriter(ErBnaam)
                For i = 1 To lsfLaatste ' Verwerkte Slip tonen
                    SlWriteVerwerkt = ""
                    ' Each row becomes Slipvelden quoted fields separated by semicolons, with no
                    ' separator after the last one. For example, with Slipvelden 3 a row becomes
                    ' "a";"b";"c".
                    For k = 1 To Slipvelden - 1 'slipvelden -1
                        SlWriteVerwerkt &= ControlChars.Quote & lsf(i, k) & ControlChars.Quote & ";"
                    Next
                    SlWriteVerwerkt &= ControlChars.Quote & lsf(i, Slipvelden) & ControlChars.Quote
                    sw.WriteLine(SlWriteVerwerkt)
                    SlWriteVerwerkt = ""
                Next
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfSlipfile"
            ErPres()
        End Try
    End Sub             ' SchrijfSlipFile
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfVPMeld(fileName As String, regel As String)
        Dim sw As StreamWriter                     ' SL-uitgangsfile
        Try                                  ' Fouten in programdelen opsporen
            Fase = 0
            ErBnaam = ""
            '.. we gaan The Files openen ( OUTPUT ) ....
            Fase = 5
            ' Both branches end with one line appended at the end of the file, and CreateText is
            ' used only to create a missing file.
            If Not File.Exists(fileName) Then
                sw = File.CreateText(fileName)
                sw.WriteLine(regel)
            Else
                sw = File.AppendText(fileName)
                sw.WriteLine(regel)
            End If
            ' Closing releases the file so the next call can open it again to append.
            sw.Flush()
            sw.Close()
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfVPMeld"
            ErPres()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfWgDex()
        Dim j As Integer                 ' tbv lussen
        Dim sw As StreamWriter      ' Terugschrijven van File DExWg.kop
        Try                           ' SchrijfWgDex
            Fase = 0
            ErBnaam = ""
            Fase = 4
            ErBnaam = Pad & "DEXWG.KOP"
            ' DEXWG.KOP is rewritten from scratch with one quoted entry per line for indexes 1 to
            ' WGDexlaatste, so index 0 of WGdex is not written.
            sw = New StreamWriter(ErBnaam)
            Using sw
                For j = 1 To WGDexlaatste
                    sw.Write("""" & WGdex(j) & """" & System.Environment.NewLine)
                Next
                sw.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfWgDex"
            ErPres()
        End Try
    End Sub             ' SchrujfWgDex
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfWgReserv()
        Dim sw As StreamWriter      ' Schrijven van wgNr\WgNrreser.dat
        Dim j, k As Integer
        Try                           ' SchrijfWGReserv
            Fase = 0
            ErBnaam = ""
            Fase = 15
            ErBnaam = Pad & WgNr & "\" & WgNr & "RESER.DAT"
            sw = New StreamWriter(ErBnaam) ' WGReserving openen ( OUTPUT ) ....
            Using sw
                ' A fixed block of 9 by 30 values, 270 lines, is written in row order: all 30
                ' fields of record 1, then record 2, and so on. A reader must use the same order
                ' and counts.
                For j = 1 To 9                ' 9 READS(Records)
                    For k = 1 To 30           ' 30 Velden(A - Z 1 - 7)
                        sw.Write("""" & ResStam(j, k) & """" & System.Environment.NewLine)
                    Next k
                Next j
                sw.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfWgReserv"
            ErPres()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Public Shared Sub SchrijfWgStam()
        Dim j As Integer
        Dim sw As StreamWriter      ' Schrijven van wgNr\WgNrWg.dat
        Try                                              ' SchrijfWgStam
            Fase = 0
            ErBnaam = ""
            ErBnaam = Pad & WgNr & "\" & WgNr & "WG.dat"
            Fase = 6
            sw = New StreamWriter(ErBnaam)
            Using sw
                ' Exactly 950 quoted lines, WG(1) to WG(950), are always written, however many are
                ' in use, and the file is overwritten.
                For j = 1 To 950
                    sw.Write("""" & WG(j) & """" & System.Environment.NewLine)
                Next
                sw.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfWgStam"
            ErPres()
        End Try
    End Sub
    '----------------------------------------------------------------------------------
    Public Shared Sub SetReportPosition(frm As Form)
        Dim tekstSchrm As String
        Try
            Fase = 0
            ErBnaam = ""
            ' A minimized form is not recorded, so the last stored position stays in place.
            If frm.WindowState = FormWindowState.Minimized Then Exit Sub
            ' A tagged string is built: @W1 or @W2 for the window state, then @T top, @L left, @H
            ' height and @B width, closed by @. For example, a normal form at top 20 and left 30,
            ' 600 high and 800 wide, gives @W1@T20@L30@H600@B800@.
            If frm.WindowState = FormWindowState.Maximized Then
                tekstSchrm = "@W2"
            Else
                tekstSchrm = "@W1"
            End If
            Fase = 7
            If frm.Top < 0 Then frm.Top = 100 ' bij het opslaan Top en Left eensdelen als het -> ligt buiten scherm 
            tekstSchrm &= "@T" & frm.Top
            Fase = 9
            ' Left gets the same correction as Top, and the form itself is moved before the value
            ' is recorded.
            If frm.Left < 0 Then frm.Left = 100
            tekstSchrm &= "@L" & frm.Left
            Fase = 11
            tekstSchrm &= "@H" & frm.Height
            Fase = 13
            tekstSchrm &= "@B" & frm.Width & "@"
            Fase = Slipvelden
            ' The string always goes to instellingen, and it is also copied to gebruiker when
            ' multiUser holds that exact value.
            instellingen.schermInstelling = tekstSchrm
            If instellingen.multiUser = "199959" Then gebruiker.schermInstelling = tekstSchrm
        Catch ex As Exception
            ErModule = "GeneralFunctions - SetReportPosition"
            ErPres()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Shared Function DoubleToString(LsWaarde As Double) As String
        Dim posPunt As Integer
        Dim lsString As String
        Try
            ' Convert.ToString follows the current culture, so a comma used as the decimal
            ' separator is turned into a point.
            lsString = Convert.ToString(LsWaarde).Replace(",", ".").Trim
            posPunt = InStr(lsString, ".")
            If posPunt > 0 Then
                If Right(lsString, 5) = ".0000" Then
                    lsString = lsString.Substring(0, lsString.Length - 6)
                ElseIf Right(lsString, 4) = ".000" Then
                    lsString = lsString.Substring(0, lsString.Length - 5)
                ElseIf Right(lsString, 3) = ".00" Then
                    lsString = lsString.Substring(0, lsString.Length - 4)
                ElseIf Right(lsString, 2) = ".0" Then
                    lsString = lsString.Substring(0, lsString.Length - 3)
                End If
            End If
            ' For a Double such as 2.5 the result is 2.5, and 3 gives 3 with no point.
            Return lsString
        Catch ex As Exception
            ErModule = "GeneralFunctions - DoubleToString"
            ErPres()
            Return ""
        End Try
    End Function
    '-------------------------------------------------------------------------------
    Shared Function IntegerToString(LsWaarde As Integer) As String
        Dim posPunt As Integer
        Dim lsString As String
        Try
            lsString = Convert.ToString(LsWaarde).Replace(",", ".").Trim ' in Canvec staat punt, daarom niet regionaal rekening houden.
            posPunt = InStr(lsString, ".")
            If posPunt > 0 Then
                If Right(lsString, 5) = ".0000" Then
                    lsString = lsString.Substring(0, lsString.Length - 6)
                ElseIf Right(lsString, 4) = ".000" Then
                    lsString = lsString.Substring(0, lsString.Length - 5)
                ElseIf Right(lsString, 3) = ".00" Then
                    lsString = lsString.Substring(0, lsString.Length - 4)
                ElseIf Right(lsString, 2) = ".0" Then
                    lsString = lsString.Substring(0, lsString.Length - 3)
                End If
            End If
            ' The value comes back as its plain digits, with a leading minus for negatives. For
            ' example, -42 gives -42.
            Return lsString
        Catch ex As Exception
            ErModule = "GeneralFunctions - IntegerToString"
            ErPres()
            Return ""
        End Try
    End Function
    '-------------------------------------------------------------------------------
    Shared Function DoubleToDecs(LsWaarde As Double, NrDecs As Integer) As String
        Dim posPunt, vullen, L, DecCount As Integer
        Dim lsString As String = ""
        vullen = 0 : L = 0 : DecCount = 0
        Try
            ' The value is rounded with AfrondXDec before DoubleToString formats it, so only zero
            ' padding is left to add.
            LsWaarde = AfrondXDec(LsWaarde, NrDecs)
            lsString = Replace(DoubleToString(LsWaarde), ",", ".")
            posPunt = InStr(lsString, ".")
            ' When no decimals are wanted, a trailing point is cut; otherwise the text is returned
            ' unchanged.
            If NrDecs = 0 Then
                If lsString.IndexOf(".") = lsString.Length - 1 Then
                    Return lsString.Substring(0, lsString.Length - 1)
                Else
                    Return lsString
                End If
            End If
            ' A whole number gets a point and NrDecs zeros. For example, 5 with NrDecs 2 gives
            ' 5.00.
            If posPunt < 1 Then
                lsString &= "."
                For DecCount = 1 To NrDecs
                    lsString &= "0"
                Next
                Return lsString
            End If
            ' L counts the digits after the point and vullen the zeros still missing. For example,
            ' 3.5 with NrDecs 3 gives posPunt 2, L 1 and vullen 2, so the result is 3.500. Only
            ' gaps of 1 to 6 zeros are padded, and any other gap leaves the text as it is.
            L = (lsString.Length - posPunt)
            vullen = NrDecs - L
            If vullen = 1 Then
                lsString &= "0"
            ElseIf vullen = 2 Then
                lsString &= "00"
            ElseIf vullen = 3 Then
                lsString &= "000"
            ElseIf vullen = 4 Then
                lsString &= "0000"
            ElseIf vullen = 5 Then
                lsString &= "00000"
            ElseIf vullen = 6 Then
                lsString &= "000000"
            End If
            Return lsString
        Catch ex As Exception
            ErModule = "GeneralFunctions - DoubleToDecs"
            ErPres()
            ' On error Nothing is returned, unlike the empty string that the other formatters
            ' return.
            Return Nothing
        End Try
    End Function
    '======================================================================================================
    Public Shared Sub UniekePeriodeJaNee(Upernr As Integer)
        Dim L, StartP As Integer
        Dim LstPjr As Integer
        Try                                   ' UniekePeriodeJaNeeJaNee()
            Fase = 0
            ErBnaam = ""
            ' UniekePeriode starts True and is set False only when a match is found, so callers
            ' read this shared field after the call.
            UniekePeriode = True ' standaard vooraf
            L = 0 : LstPjr = 0 : StartP = 0
            ' The scan runs only when lsfLaatste is above 1. With one row or none, the period
            ' counts as unique.
            If lsfLaatste > 1 Then       ' is er al 1 rec  ingeschreven?
                LstPjr = CShort(lsf(1, 2))      ' laatst ingetypte periodenummer
                For L = 1 To lsfLaatste
                    ' Only STARTSLIP rows are compared, using their column 2. CShort throws on
                    ' text that is not numeric, and the handler then leaves UniekePeriode as the
                    ' scan had set it so far.
                    If lsf(L, 1) = "STARTSLIP" Then
                        If CShort(lsf(L, 2)) = Upernr Then
                            UniekePeriode = False
                        End If
                    End If
                Next L
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - UniekePeriodeJaNee"
            ErPres()
        End Try
    End Sub           ' UniekePeriodeJaNee()
    '-------------------------------------------------------------------------------
    Public Shared Function VervangDeelString(OorsprStr As String, Pos As Integer, Vervangdoor As String) As String
        Dim NewStr As String
        Dim LenOorsp As Integer
        Dim LenRechts As Integer
        Dim PosLinks As Integer
        Try
            Fase = 0
            ' ErBnaam holds the input text, so an error report shows it.
            ErBnaam = OorsprStr
            LenOorsp = Len(OorsprStr)               ' Stop tekst lengte in variabele
            PosLinks = Pos - 1                  ' PosLinks voor uiteindelijk links te nemen karakters
            ' When Pos lies beyond the text, spaces are added until the length is Pos plus one.
            ' For example, "AB" with Pos 5 gets four spaces, length 6, and replacing with "x" then
            ' gives "AB  x ".
            If LenOorsp < Pos Then            ' als positie groter is dan lengte van oorspronkelijke string
                OorsprStr = OorsprStr + Space(Pos - LenOorsp + 1)      ' dan ruimtes achteraan vastplakken
                LenOorsp = LenOorsp + (Pos - LenOorsp + 1)               ' en de lengte aanpassen
            End If
            ' Pos is 1-based, and Len(Vervangdoor) characters are overwritten in place. For
            ' example, "ABCDEF", Pos 3, "xy" gives "AB" + "xy" + "EF" = "ABxyEF". If the
            ' replacement runs past the end, the text grows to hold it.
            NewStr = Left(OorsprStr, PosLinks) + Vervangdoor +
                Right(OorsprStr, Math.Max(0, LenOorsp - PosLinks - Len(Vervangdoor)))
            Return NewStr
        Catch ex As Exception
            ErModule = "GeneralFunctions - Function VervangDeelString"
            ErBnaam = OorsprStr
            ErPres()
            ' On error the input is returned, already padded if the padding step has run.
            Return OorsprStr
        End Try
    End Function
    '-------------------------------------------------------------------------------
    Public Shared Sub VPmeldExportAlles(mSVMeenemen As Boolean, vpReady As Boolean)
        Dim e As Integer                               ' lus-teller
        Try                                   ' VpMeldExportAlles()
            Fase = 0
            ErBnaam = ""
            For e = 1 To EmpLaatste
                ' The first four characters of each EmpDex entry go into the shared EmpNr, which
                ' LeesEmployeeForVPmeld then reads. An entry shorter than four characters throws,
                ' and the handler ends the whole loop.
                EmpNr = EmpDex(e).Substring(0, 4)     ' EmpNr
                LeesEmployeeForVPmeld()
                ' Both flags are passed unchanged for every employee.
                VPMeldSchrijven(mSVMeenemen, vpReady)
            Next                                       ' e
        Catch ex As Exception
            ErModule = "GeneralFunctions - VpMeldExportAlles"
            ErPres()
        End Try
    End Sub             ' VpMeldExportAlles()


End Class
