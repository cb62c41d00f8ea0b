' Shared helpers for the program's forms: date conversion that does not depend on the user's
' regional settings, IBAN validation, list-box and form utilities, checks of the sleutel setting
' against employee counts and the current month, and parsing of semicolon-separated lines into
' typed records. Most methods write their context into the shared Fase, ErBnaam and ErModule
' fields and pass any exception to ErPres instead of rethrowing it. Callers therefore get a
' fallback value such as False, Nothing, Now or an empty string. CheckIban calls
' IbanLettersToCijfers and then Mod97, in that order, and several helpers read shared settings
' from instellingen.
Imports System.Globalization
Imports LogiSal.LogiSalDataClasses
Imports System.IO
Imports System.Convert
Imports System.Management

Partial Public Class GeneralFunctions

#Region "Datum - Goede format bij zowel Engels als Nederlands"

    ''' <summary>
    ''' Rewrites datum in place from fixed dd/MM/yyyy positions into the order of the current
    ''' culture's short date pattern. For a month-first pattern, characters 3-4 come first, then
    ''' 0-1, then 6-9, so dd/MM/yyyy becomes MM/dd/yyyy. Any other pattern, such as a day-first one,
    ''' leaves the string unchanged and still returns True. The output always uses "/" as separator.
    ''' An input shorter than 10 characters makes Substring throw, which reports the error and
    ''' returns False.
    ''' </summary>
    Private Shared Function Date2RegionalSettings(ByRef datum As String) As Boolean

        ' Datum als 21/06/2006 omzetten naar een string die geaccepteerd is als Datum 
        ' in de format van de regionale instellingen van de gebruiker
        Dim cultDatYmd As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        Try
            Fase = 0
            ErBnaam = datum
            ' Upper-casing lets a single Case cover both "M/d/yyyy" and "m/D/YYYY" spellings of
            ' the pattern.
            Select Case cultDatYmd.ShortDatePattern.ToUpper

                Case "M/D/YYYY", "M-D-YYYY", "MM/DD/YYYY", "MM-DD-YYYY"
                    datum = datum.Substring(3, 2) & "/" & datum.Substring(0, 2) & "/" & datum.Substring(6, 4)
                Case "YYYY/MM/DD", "YYYY-MM-DD"
                    datum = datum.Substring(6, 4) & "/" & datum.Substring(3, 2) & "/" & datum.Substring(0, 2)
                Case "YYYY/DD/MM", "YYYY-DD-MM"
                    datum = datum.Substring(6, 4) & "/" & datum.Substring(0, 2) & "/" & datum.Substring(3, 2)

            End Select

            Return True

        Catch ex As Exception
            ErModule = "GeneralFunctions - Date2RegionalSettings"
            ErPres()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Parses with a private DateTimeFormatInfo fixed to dd/MM/yyyy, so the result is the same
    ''' under any user culture. If parsing fails, the error is reported and the initial value Now is
    ''' returned, so callers cannot tell a failure from a real date by the return value.
    ''' </summary>
    Public Shared Function CDatum(DdMmJjjj As String, Optional mask As String = "00/00/0000") As Date

        ' Retourneert correct formatted string als datum ongeacht taal
        Dim convertedDate = Now
        Dim dtfi As DateTimeFormatInfo
        Try
            ErBnaam = DdMmJjjj
            dtfi = New DateTimeFormatInfo
            ' A day-month mask means the input carries no year, so the booking year from
            ' instellingen is appended before parsing.
            If mask = "00/00" Or mask = "00-00" Then DdMmJjjj = DdMmJjjj & "-" & instellingen.boekJaar
            dtfi.ShortDatePattern = "dd/MM/yyyy"
            dtfi.DateSeparator = "/"
            convertedDate = Convert.ToDateTime(DdMmJjjj, dtfi)
        Catch ex As Exception
            ErModule = "ModAltijd - CDatum"
            ErBnaam = DdMmJjjj
            ErPres()
        End Try
        Return convertedDate
    End Function
    ''' <summary>
    ''' Checks with the nl-NL culture, so the day is read first: a string with 21 in the first part
    ''' and 06 in the second is accepted, while the swapped order fails because 21 is not a month.
    ''' Unlike most helpers here, the catch does not call ErPres.
    ''' </summary>
    Public Shared Function IsDatum(ByVal value As String) As Boolean
        Dim dummy As Date
        Dim provider As CultureInfo = CultureInfo.CreateSpecificCulture("nl-NL")
        Try
            Fase = 0
            ErBnaam = value
            Return Date.TryParse(value, provider, DateTimeStyles.None, dummy)
        Catch ex As Exception
            ErModule = "ModAltijd - IsDatum"
            ErBnaam = value
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Shows a folder dialog and, only on OK, writes the chosen path with a trailing backslash to
    ''' both selectedPath and startFolder. Because startFolder is ByRef, the next call can start
    ''' where the user left off. On Cancel, both ByRef arguments keep their previous values.
    ''' </summary>
    Public Shared Function SelectFolder(title As String, ByRef selectedPath As String, Optional ByRef startFolder As String = Nothing) As Boolean
        Dim dlg As New System.Windows.Forms.FolderBrowserDialog
        Try
            Fase = 0
            ErBnaam = title
            ' Only if startFolder is not given in the call makes startFolder Nothing
            If startFolder IsNot Nothing Then
                ' Setting the root to My Computer lets SelectedPath point anywhere on the
                ' machine's drives.
                dlg.RootFolder = Environment.SpecialFolder.MyComputer
                dlg.SelectedPath = startFolder
            End If

            ' When no startFolder was passed, SelectedPath is still empty here, so the description
            ' ends without a path.
            dlg.Description = "Laatst geselecteerde folder: " & dlg.SelectedPath
            If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return False
            selectedPath = dlg.SelectedPath & "\"
            startFolder = dlg.SelectedPath & "\"
            Return True
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - SelectFolder"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Selects the first item whose text contains searchFor; if no item matches, the selection is
    ''' left as it was. With lengte 3 or 4, only the last 3 or 4 characters are searched for. For
    ''' example, with lengte 3, "12345" is reduced to "345". Any other lengte, including 0, uses the
    ''' whole string, and shorter strings are also used whole. The match is case-sensitive.
    ''' </summary>
    Public Shared Sub SelectItem(listBox As ListBox, searchFor As String, lengte As Integer)
        'lengte = 0 --> geheel intypen
        'lengte = 3 --> Laatste 3 karakters selecteren en eventueel aanvullen met spaties

        Try

            Select Case lengte
                Case 3
                    If searchFor.Length >= 3 Then
                        searchFor = searchFor.Substring(searchFor.Length - 3)
                    End If
                Case 4
                    If searchFor.Length >= 4 Then
                        searchFor = searchFor.Substring(searchFor.Length - 4)
                    End If
            End Select
            For i As Integer = 0 To listBox.Items.Count - 1
                If listBox.Items(i).ToString().IndexOf(searchFor) <> -1 Then
                    listBox.SetSelected(i, True)
                    ' Stopping at the first hit keeps a later item that also contains the text
                    ' from being selected too in a multi-select list.
                    Exit Sub
                End If
            Next
        Catch ex As Exception

            ErModule = "LogiSalClasses - GeneralFunctions - SelectItem"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only if the input passes every step below. On success, the caller's variable is
    ''' rewritten without spaces and in upper case. Unless noMessage is set, a message box is shown
    ''' on failure. Steps 1 to 4 only mark the input as invalid, so the rearrangement and the modulo
    ''' step run only for well-formed input.
    ''' </summary>
    Public Shared Function CheckIban(ByRef input As String, Optional noMessage As Boolean = False) As Boolean
        Dim invalid As Boolean
        Dim teControleren As String
        Dim i As Integer
        Try

            teControleren = input
            ErBnaam = "checkIban " & input
            ' 1 Lengte is 0: geen waarde ingevuld; ongeldig
            If teControleren.Length = 0 Then invalid = True
            ' 2 Verwijder spaties en punten indien aanwezig
            teControleren = teControleren.Replace(" ", "")
            teControleren = teControleren.Replace(".", "")

            ' 3 Moet alleen letters en cijfers bevatten
            For i = 0 To teControleren.Length - 1
                ' Any character other than a letter or digit makes the input invalid, which also
                ' keeps Mod97 from meeting a character it cannot parse.
                If Not (Char.IsLetter(teControleren(i)) Or Char.IsNumber(teControleren(i))) Then invalid = True
            Next
            ' 4 Lengte moet tussen 6 en 34 liggen
            If teControleren.Length < 6 Or teControleren.Length > 34 Then invalid = True
            ' 5 Eerste 4 karakters van de rest-string halen en achteraan plakken
            If Not invalid Then
                ' Moves the first four characters to the end. The length check above guarantees at
                ' least six characters, so Substring(4) is safe.
                teControleren = teControleren.Substring(4) & teControleren.Substring(0, 4)
                ' 6 Letters naar cijfers omzetten
                teControleren = IbanLettersToCijfers(teControleren.ToUpper)
                ' 7 Controle door modulo 97 en uitkomst is 1
                invalid = Not Mod97(teControleren)
            End If

            If invalid Then
                If noMessage = False Then MessageBox.Show("Geen geldige IBAN", "IBAN check", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            input = input.Replace(" ", "").ToUpper
            Return True

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - CheckIban"
            ErPres()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces each capital letter with its two-digit value, from A = 10 to Z = 35, so "NL"
    ''' becomes "2321". The replacements insert only digits, so a later Replace can never hit the
    ''' output of an earlier one. The input must already be upper case, which CheckIban ensures.
    ''' Lower-case letters would pass through unchanged.
    ''' </summary>
    Private Shared Function IbanLettersToCijfers(iban As String) As String

        Try
            ErBnaam = "IbanLettersToCijfers " & iban
            Fase = 0
            ErBnaam = ""
            iban = iban.Replace("A", "10")
            iban = iban.Replace("B", "11")
            iban = iban.Replace("C", "12")
            iban = iban.Replace("D", "13")
            iban = iban.Replace("E", "14")
            iban = iban.Replace("F", "15")
            iban = iban.Replace("G", "16")
            iban = iban.Replace("H", "17")
            iban = iban.Replace("I", "18")
            iban = iban.Replace("J", "19")
            iban = iban.Replace("K", "20")
            iban = iban.Replace("L", "21")
            iban = iban.Replace("M", "22")
            iban = iban.Replace("N", "23")
            iban = iban.Replace("O", "24")
            iban = iban.Replace("P", "25")
            iban = iban.Replace("Q", "26")
            iban = iban.Replace("R", "27")
            iban = iban.Replace("S", "28")
            iban = iban.Replace("T", "29")
            iban = iban.Replace("U", "30")
            iban = iban.Replace("V", "31")
            iban = iban.Replace("W", "32")
            iban = iban.Replace("X", "33")
            iban = iban.Replace("Y", "34")
            iban = iban.Replace("Z", "35")
            Return iban
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - IbanLettersToCijfers"
            ErPres()
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Computes the remainder of the whole digit string modulo 97 one digit at a time, carrying the
    ''' running remainder forward. The running total stays below 97, so 10 * tot + 9 never exceeds
    ''' 969 and cannot overflow, whatever the length. Trace for "123": 1, then 12, then 123 mod 97 =
    ''' 26, which returns False. Only a remainder of 1 returns True. A non-digit character makes
    ''' Parse throw, which returns False without calling ErPres.
    ''' </summary>
    Private Shared Function Mod97(ibanNummer As String) As Boolean

        'ref: http://nl.wikipedia.org/wiki/Modulo-97-bewerking

        ' Berekening per cijfer om overloop te vermijden

        Dim dummy As Integer
        Dim tot As Long = 0
        Try
            Fase = 0
            ErBnaam = "Mod97 " & ibanNummer
            For x As Integer = 0 To ibanNummer.Length - 1
                dummy = Int32.Parse(ibanNummer.Substring(x, 1))
                tot = (10 * tot + dummy) Mod 97
            Next
            If tot = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the single character at index 16 of instellingen.sleutel as a number and compares
    ''' EmpLaatste with that level's limit. The first three branches apply only when WgNr equals
    ''' instellingen.kleineLicentie. At levels 5 to 8, reaching exactly one below the limit shows a
    ''' warning but allows the action: for level 7 with EmpLaatste = 99, the message appears and the
    ''' result is True. At or above the limit, the action is refused. Levels that match no branch
    ''' return True. A non-digit character makes the conversion throw, which returns False.
    ''' </summary>
    Public Shared Function LicentieCheck() As Boolean
        Dim licentie As Integer

        Try
            Fase = 0
            ErBnaam = ""
            licentie = Convert.ToInt16(instellingen.sleutel.Substring(16, 1))
            If (licentie = 2 Or licentie = 1) And EmpLaatste > 1 And WgNr = instellingen.kleineLicentie Then
                Windows.Forms.MessageBox.Show("Administratie is geblokkeerd ivm overschrijding van maximale aantal van 1." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie LogiSal")
                Return False
            ElseIf licentie = 3 And EmpLaatste >= 5 And WgNr = instellingen.kleineLicentie Then
                Windows.Forms.MessageBox.Show("U kunt met deze licentie maximaal 5 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie LogiSal")
                Return False
            ElseIf licentie = 4 And EmpLaatste >= 50 And WgNr = instellingen.kleineLicentie Then
                'Voor een klant het aanmaken van meer werknemers mogelijk maken
                Windows.Forms.MessageBox.Show("U kunt met deze licentie maximaal 50 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie LogiSal")

            ElseIf (licentie = 5 Or licentie = 6) And EmpLaatste = 49 Then
                Windows.Forms.MessageBox.Show("U maakt nu werknemer 50." & Environment.NewLine & "U kunt met deze licentie maximaal 50 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return True
            ElseIf (licentie = 5 Or licentie = 6) And EmpLaatste >= 50 Then
                Windows.Forms.MessageBox.Show("U kunt met deze licentie maximaal 50 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return False
            ElseIf licentie = 7 And EmpLaatste = 99 Then
                Windows.Forms.MessageBox.Show("U maakt nu werknemer 100." & Environment.NewLine & "U kunt met deze licentie maximaal 100 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return True
            ElseIf licentie = 7 And EmpLaatste >= 100 Then
                Windows.Forms.MessageBox.Show("U kunt met deze licentie maximaal 100 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return False
            ElseIf licentie = 8 And EmpLaatste = 249 Then
                Windows.Forms.MessageBox.Show("U maakt nu werknemer 250." & Environment.NewLine & "U kunt met deze licentie maximaal 250 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return True
            ElseIf licentie = 8 And EmpLaatste >= 250 Then
                Windows.Forms.MessageBox.Show("U kunt met deze licentie maximaal 250 werknemers aanmaken." & Environment.NewLine & "Overleg met Renvofen voor een upgrade.", "Licentie logiSal")
                Return False
            End If
            Return True

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - LicentieCheck"
            ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes the first open form whose Name matches formName, ignoring case. Leaving the loop
    ''' right after Close also avoids continuing to enumerate OpenForms, which Close changes.
    ''' </summary>
    Public Shared Sub CloseForm(formName As String)
        Try
            Fase = 0
            ErBnaam = ""
            For Each currentForm As Form In Windows.Forms.Application.OpenForms
                If currentForm.Name.ToUpper = formName.ToUpper Then
                    currentForm.Close()
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - CloseForm"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the first entry in instellingen.listOpenModules that matches moduleNaam, ignoring
    ''' case. Exiting straight after RemoveAt keeps the loop from running past the shortened list.
    ''' Duplicate entries after the first are kept.
    ''' </summary>
    Public Shared Sub ModuleUitLijst(moduleNaam As String)
        Try
            Fase = 0
            ErBnaam = ""
            ' Uit de lijst halen
            If instellingen.listOpenModules.Count = 0 Then Exit Sub
            For i As Integer = 0 To instellingen.listOpenModules.Count - 1
                If instellingen.listOpenModules(i).ToUpper = moduleNaam.ToUpper Then
                    instellingen.listOpenModules.RemoveAt(i)
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - ModuleUitLijst"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Empties both files by deleting and recreating them. File.Delete does not fail when a file is
    ''' missing, so this also creates the files on first use. Pad is concatenated directly, so it
    ''' must end with a separator.
    ''' </summary>
    Public Shared Sub LeegOpenBestandModule()
        Try
            Fase = 0
            ErBnaam = ""
            ' Lijst openmodu.fix en openbest.fix leeg maken
            File.Delete(Pad & "openmodu.fix")
            File.Delete(Pad & "openbest.fix")
            ' File.Create returns an open stream; disposing it at once releases the handle so
            ' other code can open the new empty file.
            File.Create(Pad & "openmodu.fix").Dispose()
            File.Create(Pad & "openbest.fix").Dispose()
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - LeegOpenBestandModule"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Focuses the list first so the selection is shown as active, then selects every item. Only a
    ''' multi-select list keeps them all selected.
    ''' </summary>
    Public Shared Sub SelectAll(listBox As ListBox)
        Try
            Fase = 0
            ErBnaam = ""
            listBox.Focus()
            For i = 0 To listBox.Items.Count - 1
                listBox.SetSelected(i, True)
            Next

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - SelectAll"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Same as the ListBox overload, but sets Selected on each ListViewItem.
    ''' </summary>
    Public Shared Sub SelectAll(listView As ListView)
        Try
            Fase = 0
            ErBnaam = ""
            listView.Focus()
            For i = 0 To listView.Items.Count - 1
                listView.Items(i).Selected = True
            Next

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - SelectAll"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Copies 190 consecutive LO entries into SV(1) to SV(190). The block for a layout starts at
    ''' (layoutCode - 1) * 200 + 11. A code above 100 has 100 subtracted first, so 103 is treated as
    ''' 3 and copies LO(411) to LO(600). A code outside 1 to 30 after that step is reported and
    ''' replaced by 1, which also catches 0 and 31 despite the comment below. ErBnaam is updated on
    ''' each pass, so ErPres can show which position failed.
    ''' </summary>
    Public Shared Sub GetLayout(layoutCode As Integer)
        'layoutcode: 0 = Algemene DB
        '1 .. 30 = Beroepentabel
        '31 = Collandtabel
        Dim msg As String
        Dim positieBuffer As Integer
        Try
            Fase = 0
            ErBnaam = ""
            If layoutCode > 100 Then layoutCode = layoutCode - 100
            Fase = 2
            If layoutCode < 1 Or layoutCode > 30 Then
                msg = "Layoutcode = " & layoutCode.ToString & ". Waarschuw helpdesk. " & Environment.NewLine & "LogiSal gaat door met layout 1"
                MessageBox.Show(msg, "Layout", MessageBoxButtons.OK, MessageBoxIcon.Information)
                layoutCode = 1
            End If
            Fase = 3
            For positieBuffer = 1 To 190
                ErBnaam = positieBuffer.ToString & " layout-100   " & layoutCode.ToString
                SV(positieBuffer) = LO((layoutCode - 1) * 200 + 10 + positieBuffer)
            Next

        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - GetLayout"
            ErPres()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the first two characters of sleutel equal the last two characters of the
    ''' booking year. Otherwise, each listed two-character code is accepted only while the current
    ''' month lies in that code's window. For example, with code "43" and the month 4, the check 3
    ''' &lt;= 4 &lt;= 5 returns True. When today's year is still before the booking year, the month
    ''' is treated as 1, so only codes whose window includes January can pass. Unlisted codes return
    ''' False.
    ''' </summary>
    Private Shared Function CheckIfTijdelijkeSleutel(sleutel As String) As Boolean
        Dim Maand As Integer
        Try
            Maand = Date.Today.Month
            If Date.Today.Year < instellingen.boekJaar Then Maand = 1

            ' Check of sleutel = sleutel voor dit jaar dan wel de tijdelijke sleutel is
            If sleutel.Substring(0, 2) <> instellingen.boekJaar.Substring(2, 2) Then
                Select Case sleutel.Substring(0, 2)
                    Case "12" ' December
                        If Maand <= 3 Then Return True
                    Case "57" ' Juni
                        If Maand <= 3 Then Return True
                    Case "27" ' Februari
                        If Maand >= 2 And Maand <= 4 Then Return True
                    Case "43" ' April
                        If Maand >= 3 And Maand <= 5 Then Return True
                    Case "58" ' Mei
                        If Maand >= 4 And Maand <= 6 Then Return True
                    Case "62" ' Juni
                        If Maand >= 5 And Maand <= 7 Then Return True
                    Case "36" ' Juli
                        If Maand >= 6 And Maand <= 8 Then Return True
                    Case "74" ' Augustus
                        If Maand >= 7 And Maand <= 9 Then Return True
                    Case "87" ' September
                        If Maand >= 8 And Maand <= 10 Then Return True
                    Case "32" ' Oktober
                        If Maand >= 9 And Maand <= 11 Then Return True
                    Case "24" ' November
                        If Maand >= 9 And Maand <= 12 Then Return True
                    Case "71" ' December
                        If Maand = 12 Then Return True
                End Select
            End If
            Return False
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - CheckIfTijdelijkeSleutel"
            ErPres()
            Return False
        End Try
    End Function

#Region "Olp.csv, afwijkend.csv en Sociaal.cvs"

    ''' <summary>
    ''' Returns field number optie of a semicolon-separated line. ReDim Preserve to 12 elements lets
    ''' missing trailing fields read as Nothing instead of throwing. It also drops any fields after
    ''' the twelfth, so an optie value above 11 throws and returns Nothing.
    ''' </summary>
    Public Shared Function GetValueFromRegel(regel As String, optie As eOlpInformatie) As String

        Dim loonRegel() As String
        Try
            loonRegel = regel.Split(CChar(";"))
            ReDim Preserve loonRegel(11)
            Return loonRegel(optie)
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - GetValueFromRegel"
            ErPres()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits the line on ";" and fills the record field by field, in order. Fase is advanced
    ''' before each step, so after a failure ErPres can tell which column was missing or
    ''' unconvertible. Fields 7 to 9 go through ConvertToBoolean and field 10 must be an integer. A
    ''' line with fewer than 11 fields fails and returns Nothing.
    ''' </summary>
    Public Shared Function LeesOlpInfo(regel As String) As sOlpInformatie
        Dim inhoudInfo As sOlpInformatie
        Dim x() As String
        Try
            inhoudInfo = Nothing
            x = regel.Split(CChar(";"))
            Fase = 2
            inhoudInfo.caoCode = x(0)
            Fase = 3
            inhoudInfo.beroepenCode = x(1)
            Fase = 4
            inhoudInfo.aanleveringsCode = x(2)
            Fase = 5
            inhoudInfo.olpCode = x(3)
            Fase = 6
            inhoudInfo.verbijzonderingIkvCode = x(4)
            Fase = 7
            inhoudInfo.redenEindeIkvCode = x(5)
            Fase = 8
            inhoudInfo.aardIkvCode = x(6)
            Fase = 9
            inhoudInfo.meetellen = ConvertToBoolean(x(7))
            Fase = 10
            inhoudInfo.gemoedsBezwaard = ConvertToBoolean(x(8))
            Fase = 11
            inhoudInfo.individueleVrijstelling = ConvertToBoolean(x(9))
            Fase = 12
            inhoudInfo.soortLoonCode = CInt(x(10))
            Fase = 13
            Return inhoudInfo
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - LeesOlpInfo"
            ErPres()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits the line on ";" and converts each field to an integer, with Fase tracking the column
    ''' for error reports. Fields 0 to 8 are mandatory, and any failure among them returns Nothing.
    ''' The last three fields each have their own Try, so an empty, non-numeric or absent field
    ''' becomes 0 instead of failing the whole line.
    ''' </summary>
    Public Shared Function LeesSociaalInfo(regel As String) As sSociaalInformatie
        Dim inhoudInfo As sSociaalInformatie
        Dim x() As String
        Try
            inhoudInfo = Nothing
            x = regel.Split(CChar(";"))
            Fase = 1
            inhoudInfo.invloedVerzekeringsPlicht = CInt(x(0))
            Fase = 2
            ' A letter O, in either case, in the contract-duration column is read as the digit 0
            ' before conversion.
            inhoudInfo.contractDuur = CInt(If(x(1).ToUpper = "O", "0", x(1)))
            Fase = 3
            inhoudInfo.codeLagerLoon = CInt(x(2))
            Fase = 4
            inhoudInfo.arbeidsPatroon = CInt(x(3))
            Fase = 5
            inhoudInfo.codeCollandAgrarisch = CInt(x(4))
            Fase = 6
            inhoudInfo.gehandicaptenKorting = CInt(x(5))
            Fase = 7
            inhoudInfo.nietMeenemenInSepa = CInt(x(6))
            Fase = 8
            inhoudInfo.nietMeenemenOlp = CInt(x(7))
            Fase = 9
            inhoudInfo.CodeRedenEindeFlexwerker = CInt(x(8))
            Fase = 10
            Try
                inhoudInfo.Less = CInt(x(9))
            Catch ex As Exception ' Prevent error when field is empty
                inhoudInfo.Less = 0
            End Try
            Fase = 11
            Try
                inhoudInfo.SchriftelijkeAO = CInt(x(10))
            Catch ex As Exception ' Prevent error when field is empty
                inhoudInfo.SchriftelijkeAO = 0
            End Try
            Try
                inhoudInfo.Jaarurennorm = CInt(x(11))
            Catch ex As Exception ' Prevent error when field is empty
                inhoudInfo.Jaarurennorm = 0
            End Try
            Return inhoudInfo
        Catch ex As Exception
            ErModule = "LogiSalClasses - GeneralFunctions - LeesSociaalInfo"
            ErPres()
            Return Nothing
        End Try
    End Function

#End Region

End Class
