' Shared helpers of GeneralFunctions that read and write plain-text files under the shared folder
' Pad, fill header and footer texts, locate the data folder at startup, round numbers and turn
' strings into dates, integers, booleans, decimals and doubles. GetStartDirectory has to set Pad
' before any of the file methods can find their files. Each method catches its own exceptions,
' sets ErModule and calls ErPres, then falls back to a default instead of rethrowing; most also
' store progress in Fase and the current file or value in ErBnaam first, so the report can name
' it. The header and footer methods also write the shared Kpos and Lpos and read WG(40),
' instellingen and DemoVersie.
Imports System.Globalization
Imports System.IO
Imports System.Drawing.Printing
Imports SelnoDorDataClasses
Imports SelnoDorCustomControls
Imports System.Management
Partial Public Class GeneralFunctions
 
#Region "leesBestanden"


    ''' <summary>
    ''' Loads layout.kop from Pad into the shared LO array. Fase 203 and ErBnaam tell ErPres which
    ''' file failed if reading breaks off.
    ''' </summary>
    Public Shared Sub LeesLayoutSlips()
        Try
            Fase = 203
            ErBnaam = Pad & "layout.kop"
            Using lees As StreamReader = New StreamReader(ErBnaam)
                ' LO must be sized to at least 6000, and index 0 is left alone. A file with fewer
                ' than 6000 lines makes ReadLine return Nothing, so Replace throws and the catch
                ' reports it through ErPres. Double quotes are stripped from every line.
                For i As Integer = 1 To 6000
                    LO(i) = lees.ReadLine().Replace("""", "")
                Next

            End Using
        Catch ex As Exception
            ErModule = "Kasstaat - GeneralFunctions - LeesLayoutSlips"
            Call ErPres()
        End Try

    End Sub

#End Region

#Region "Open module fix"


    ''' <summary>
    ''' Controleert of module reeds door een gebruiker geopend is 
    ''' </summary>
    ''' <param name="moduleNaam">De naam van het opgestartse programma</param>
    ''' <returns>True bij aanwezigheid anders false</returns>
    Public Shared Function CheckModuleOpen(ByVal moduleNaam As String) As Boolean
        ' Returns whether moduleNaam appears as a line in openmodu.fix. Double quotes are stripped
        ' and case is ignored, so a line "Kasstaat" with quotes matches KASSTAAT. The file is read
        ' only until the first match.
        Try
            Dim regel As String

            Fase = 0
            ErBnaam = ""

            Using lees As StreamReader = New StreamReader(Pad & "openmodu.fix")
                While Not lees.EndOfStream
                    regel = lees.ReadLine().Replace("""", "")
                    If regel.ToUpper = moduleNaam.ToUpper Then
                        Return True
                    End If
                End While
            End Using

            Return False
        Catch ex As Exception
            ErModule = "GeneralFunctions - CheckModuleOpen"
            Call ErPres()
            ' Any failure, including a missing openmodu.fix, gives True, so an unreadable list is
            ' reported the same way as a module that is already open.
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Schrijft of verwijder de fix van een (niet) geopende module
    ''' </summary>
    ''' <param name="moduleNaam">De naam van de module</param>
    ''' <param name="writeFile">Indien true, dan wordt het OpenModu.Fix bestand bijgewerkt</param>
    Public Shared Sub SchrijfOpenModuleFix(ByVal writeFile As Boolean, ByVal moduleNaam As String)

        ' With writeFile True, appends moduleNaam to openmodu.fix unless an equal line already
        ' exists. With writeFile False, rewrites the file without the first matching line. The add
        ' path compares case-sensitively after stripping quotes, while the remove path ignores
        ' case.
        Dim modules As New List(Of String)

        Try
            Fase = 0
            ErBnaam = Pad & "openmodu.fix"

            If writeFile Then
                ' The file has to exist already on the add path, because this reader opens it
                ' before the append; a missing file throws here and goes to the catch.
                Using lees = New StreamReader(ErBnaam)
                    While Not lees.EndOfStream
                        If lees.ReadLine().Replace("""", "") = moduleNaam Then Return 'Open module fix bevat deze module reeds
                    End While
                End Using
            End If

            If writeFile Then
                Fase = 10
                ' The second argument True opens the file for appending, so the existing entries
                ' are kept and the name is added on its own line.
                Using schrijf = New StreamWriter(ErBnaam, True)
                    schrijf.Write(moduleNaam & Environment.NewLine)
                End Using
                Return
            End If

            Fase = 10
            ' Every line is stored upper-cased with its quotes kept, so the rewrite below writes
            ' every remaining entry back in upper case.
            Using lees = New StreamReader(ErBnaam)

                While Not lees.EndOfStream
                    modules.Add(lees.ReadLine.ToUpper)
                End While

            End Using
            Fase = 20
            For Each module1 In modules
                If module1.Replace("""", "") = moduleNaam.ToUpper Then
                    ' Exit For is required: removing from modules while For Each is still
                    ' enumerating it would throw on the next step. Only the first entry that
                    ' equals the name, ignoring double quotes, is removed.
                    modules.Remove(module1)
                    Exit For
                End If
            Next

            Fase = 30
            ' Opened without append, so the file is truncated and only the remaining modules are
            ' written back.
            Using schrijf = New StreamWriter(ErBnaam)

                If modules.Count = 0 Then
                    schrijf.Write("")
                    ' Leaving through Exit Sub still disposes the writer, so when the last module
                    ' is removed the file stays on disk but is empty.
                    Exit Sub
                End If

                For Each module1 In modules
                    schrijf.WriteLine(module1)
                Next

            End Using

        Catch ex As Exception
            ' Exceptions whose Err.Number is 57 are cleared without a report; any other error goes
            ' through ErPres.
            If Err.Number = 57 Then
                Err.Clear()
            Else
                ErModule = "GeneralFunctions - SchrijfOpenModuleFix"
                Call ErPres()
            End If
        End Try

    End Sub

#End Region

#Region "Header footer"

    ''' <summary>
    ''' Geeft de inhoud van de (gerelateerde) header/footer file terug
    ''' </summary>
    ''' <param name="data">Array met van/naar positie en tekst</param>
    Public Shared Sub GetHeaderFooterGegevens(ByRef data() As String, Optional ByVal isSlipFile As Boolean = False)
        ' Fills data(1) to data(6) with header or footer texts, using the fixed position string
        ' "21": its first digit picks the slot for the office name (Kpos) and its second the slot
        ' for the product label (Lpos). data must allow index 6, and index 0 is left alone. For
        ' "21" the trace gives Kpos 2 and Lpos 1.
        Dim LogiSign As String
        Dim strPos As String = "21"
        LogiSign = "SelnoDor® Salaris"

        Try
            ' Val yields 0 for a non-digit, so a first character outside 1 to 6 falls back to slot
            ' 2, and a missing or bad second digit falls back to slot 1.
            If Len(strPos) >= 1 Then
                Kpos = Val(Left(strPos, 1))
                If Val(Left(strPos, 1)) < 1 Or Val(Left(strPos, 1)) > 6 Then
                    Kpos = 2
                End If
            Else
                Kpos = 2
            End If

            If Len(strPos) = 2 Then
                Lpos = Val(Right(strPos, 1))
                If Val(Right(strPos, 1)) < 1 Or Val(Right(strPos, 1)) > 6 Then
                    Lpos = 1
                End If
            Else
                Lpos = 1
            End If
            ' Equal slots would let the label overwrite the office name, so both are reset to the
            ' defaults; "33" ends as Kpos 2 and Lpos 1.
            If Kpos = Lpos Then
                Kpos = 2
                Lpos = 1
            End If
            For i = 1 To 6
                data(i) = " "
            Next
            ' There is no exit here, so in demo mode the Kpos and Lpos slots below still get their
            ' texts and only the other four slots keep DEMONSTRATIE.
            If DemoVersie Then
                For i = 1 To 6
                    data(i) = "DEMONSTRATIE"
                Next
            End If
            ' Any exception in this block sets Oude to an empty string and is not reported through
            ' ErPres; data keeps whatever was filled in up to that point.
            Try
                data(Kpos) = instellingen.naamKantoor

                ' WG(40) is read as a row of flag characters: a "1" at index 11 hides the office
                ' name on slips and at index 12 on other output, and indexes 13 and 14 do the same
                ' for the label. The length checks keep Substring inside the string.
                If WG(40) <> Nothing AndAlso WG(40).Length >= 12 Then
                    If WG(40).Substring(11, 1) = "1" And isSlipFile = True Then
                        data(Kpos) = ""
                    ElseIf isSlipFile = False AndAlso WG(40).Length >= 13 AndAlso WG(40).Substring(12, 1) = "1" Then
                        data(Kpos) = ""
                    End If
                End If

                If LogiSign = "" Then
                    LogiSign = "SelnoDor® Salaris"
                End If
                data(Lpos) = LogiSign
                If WG(40) <> Nothing AndAlso WG(40).Length >= 14 Then
                    If isSlipFile = True And WG(40).Substring(13, 1) = "1" Then
                        data(Lpos) = ""
                    ElseIf isSlipFile = False And WG(40).Substring(14, 1) = "1" Then
                        data(Lpos) = ""
                    End If
                End If
            Catch ex As Exception
                Oude = ""
            End Try

        Catch ex As Exception
            ErModule = "GeneralFunctions - GetHeaderFooterGegevens"
            Call ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' Geeft de inhoud van de (gerelateerde) header/footer file terug
    ''' </summary>
    ''' <param name="data">Array met van/naar positie en tekst</param>
    ''' <param name="strPos">De gekozen positie</param>
    ''' <param name="LogiSign">Teksten met startpositie</param>
    ''' <param name="isSlipFile">Bevestigt dat het een salarisslip betreft</param>
    Public Shared Sub GetHeaderFooterGegevens(ByRef data() As String, ByVal strPos As String, ByVal LogiSign As String, Optional ByVal isSlipFile As Boolean = False)

        ' Same slot logic as the other overload, but the caller supplies the position digits and
        ' the label, and a licence check runs before any text is placed.
        Try
            If Len(strPos) >= 1 Then
                Kpos = Val(Left(strPos, 1))
                If Val(Left(strPos, 1)) < 1 Or Val(Left(strPos, 1)) > 6 Then
                    Kpos = 2
                End If
            Else
                Kpos = 2
            End If
            If Len(strPos) = 2 Then
                Lpos = Val(Right(strPos, 1))
                If Val(Right(strPos, 1)) < 1 Or Val(Right(strPos, 1)) > 6 Then
                    Lpos = 1
                End If
            Else
                Lpos = 1
            End If
            If Kpos = Lpos Then
                Kpos = 2
                Lpos = 1
            End If
            For i = 1 To 6
                data(i) = " "
            Next

            ' When kleineLicentie is Nothing, demo mode fills all six slots with DEMONSTRATIE and
            ' exits. When it is set, any WgNr other than kleineLicentie gets the same result. In
            ' both cases the office name and label are left out.
            If instellingen.kleineLicentie = Nothing Then
                If DemoVersie Then
                    For i = 1 To 6
                        data(i) = "DEMONSTRATIE"
                    Next
                    Exit Sub
                End If
            ElseIf WgNr <> instellingen.kleineLicentie Then
                For i = 1 To 6
                    data(i) = "DEMONSTRATIE"
                Next
                Exit Sub
            End If

            data(Kpos) = instellingen.naamKantoor
            If WG(40) <> Nothing AndAlso WG(40).Length >= 12 Then
                If isSlipFile = True And WG(40).Substring(11, 1) = "1" Then
                    data(Kpos) = ""
                ElseIf isSlipFile = False AndAlso WG(40).Length >= 13 AndAlso WG(40).Substring(12, 1) = "1" Then
                    data(Kpos) = ""
                End If
            End If

            ' An empty label from the caller is replaced by the product label, so the Lpos slot
            ' always gets text unless a WG(40) flag hides it.
            If LogiSign = "" Then
                LogiSign = "SelnoDor® Salaris"
            End If
            data(Lpos) = LogiSign
            ' Same flag positions as for the office name, one index higher; the extra length check
            ' for index 14 keeps Substring inside a 14-character flag string.
            If WG(40) <> Nothing AndAlso WG(40).Length >= 14 Then
                If isSlipFile = True And WG(40).Substring(13, 1) = "1" Then
                    data(Lpos) = ""
                ElseIf isSlipFile = False AndAlso WG(40).Length >= 15 AndAlso WG(40).Substring(14, 1) = "1" Then
                    data(Lpos) = ""
                End If
            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - GetHeaderFooterGegevens"
            Call ErPres()
        End Try

    End Sub

#End Region

#Region "directories"

    ''' <summary>
    ''' Zet de instellingen d.m.v. zoeken of een file met een pad
    ''' </summary>
    Public Shared Function GetStartDirectory() As Boolean
        ' Sets Pad and returns whether a data folder was found. The startup folder is tried first,
        ' after ConvertToUncPath; failing that, a fixed text file on drive C is read for candidate
        ' folders. When neither works, a message is shown and False is returned.
        Dim fileWithDir As String
        Try
            Fase = 0
            'Kasstaat in debug modus (in VS)
            ErBnaam = ""
            'Check: bevindt het exe bestand zich op het dat-pad (temp directory)
            Pad = ConvertToUncPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar
            ' An instel.kop next to the executable marks the startup folder as the data folder.
            ' Pad always ends in the folder separator (a backslash on Windows).
            If File.Exists(Pad & "instel.kop") Then
                Return True
            Else
                fileWithDir = "c:\Dev_SelnoDor_2020.txt"
                If File.Exists(fileWithDir) Then
                    Pad = GetStartDirectoryFromFile(fileWithDir)
                    ' GetStartDirectoryFromFile returns "" when reading or the user's choice
                    ' fails, so that case also ends at the message, and Pad is left empty.
                    If Pad <> "" Then Return True
                End If
                MessageBox.Show("SelnoDor 2020 kon niet worden gestart. Neem contact op met de helpdesk.", "SelnoDor", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - GetStartDirectory"
            Call ErPres()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Call dit fragment met return waarden
    ''' Bevat het pad en de subdir (lokaal of netwerk)
    ''' </summary>
    ''' <param name="fileWithDir">Bevat het filenaam met pad</param>
    ''' <returns>Het pad naar de werkvloer</returns>
    Private Shared Function GetStartDirectoryFromFile(ByVal fileWithDir As String) As String
        ' Reads one folder per line and appends a backslash to each. A single line is returned
        ' straight away; with more lines the user picks one by number. For the lines D:\A and
        ' E:\B, typing 2 gives E:\B\.
        Dim directory As String = ""
        Dim keuze As Integer
        Dim dirList As New List(Of String)
        Dim msg As String

        Try
            Fase = 0
            ErBnaam = fileWithDir
            'Lees aanwezige directories
            Using sr As StreamReader = New StreamReader(fileWithDir)
                While Not sr.EndOfStream
                    dirList.Add(sr.ReadLine & "\")
                End While
            End Using
            If dirList.Count = 1 Then

                Return dirList(0).ToString
            End If

            msg = "Geef nummer van directory" & Environment.NewLine & Environment.NewLine
            For nr As Integer = 1 To dirList.Count
                msg = msg & nr.ToString & " " & dirList(nr - 1) & Environment.NewLine
            Next

            ' The typed text is converted to Integer, so a cancel (empty string), text that is not
            ' a number, or a number outside the list throws. The catch then reports it and returns
            ' "". An empty file also leads here, and any choice then fails.
            keuze = Interaction.InputBox(msg, "SelnoDor", 1)
            directory = dirList(keuze - 1).ToString

            Return directory
        Catch ex As Exception
            ErModule = "GeneralFunctions - GetStartDirectoryFromFile"
            Call ErPres()
            Return ""
        End Try


    End Function
#End Region

#Region "Round"
    Public Shared Function Afronden(ByVal value As String, ByVal aantalDecimalen As Integer) As Double
        Try
            ErBnaam = value
            value = value.Replace(",", ".")
            If Application.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
                value = value.Replace(".", ",")
            End If
            Dim parameter As Double = Convert.ToDouble(value)
            Return Math.Round(parameter, aantalDecimalen, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            ErModule = "GeneralFunctions - Afronden"
            Call ErPres()
            ' The fallback is not rounded. Val only takes a dot as decimal point, so in a comma
            ' culture "2,5" falls back to 2.
            Return Val(value)
        End Try


    End Function

    ''' <summary>
    ''' Same midpoint rule as the text overload; 0.125 rounded to 2 decimals gives 0.13.
    ''' </summary>
    Public Shared Function Afronden(ByVal value As Double, ByVal aantalDecimalen As Integer) As Double
        Try
            ErBnaam = value.ToString
            Return Math.Round(value, aantalDecimalen, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            ErModule = "GeneralFunctions - Afronden"
            Call ErPres()
            Return 0
        End Try

    End Function

#End Region

#Region "Datum"
    ''' <summary>
    ''' Zet de invoer van datum-slip en datum-ingave 
    ''' </summary>
    ''' <param name="value">De gegeven datum</param>
    ''' <param name="mask">Bevat het formaat waarop de value gecontroleerd wordt</param>
    ''' <returns>Geeft de gecorrigeerd datum terug</returns>
    Private Shared Function CheckInvoer(ByRef value As String, ByVal mask As String) As Boolean
        ' Rejects input that is blank or only slashes with spaces, and input whose characters,
        ' after removing "-" and "/", don't parse as an Int32. Anything else is handed to
        ' FixDatum, which rewrites value in place through ByRef. Eight digits still fit an Int32,
        ' so a full day, month and four-digit year pass the check.
        Dim testDatum As String

        Try
            Fase = 0
            ErBnaam = value
            If value.Trim.Length = 0 Then
                Return False
            End If
            If value.Replace(" ", "") = "//" Then
                Return False
            End If

            testDatum = value.Replace("-", "")
            testDatum = testDatum.Replace("/", "")
            Dim numValue As Integer
            If Not Int32.TryParse(testDatum, numValue) Then
                Return False
            End If

            If Not FixDatum(value, mask) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ErModule = "GeneralFunctions - Checkinvoer"
            Call ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns whether value is a valid date in the nl-NL culture. If it is, datumAsDate is set
    ''' again with an explicit dd/MM/yyyy pattern and "/" separator. With mask "00/00", a dash and
    ''' instellingen.boekJaar are appended first, so a day and month alone are completed with the
    ''' book year.
    ''' </summary>
    Public Shared Function ConvertToDate(ByVal value As String, ByRef datumAsDate As Date, Optional ByVal mask As String = "00/00/0000", Optional ByVal returnMessage As Boolean = False,
                                         Optional ByVal message As String = "") As Boolean

        Dim format As DateTimeFormatInfo = New DateTimeFormatInfo
        Dim culture As CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("nl-NL")

        Try
            Fase = 0
            ErBnaam = value
            If mask = "00/00" Then
                value = value & "-" & instellingen.boekJaar
            End If

            format.ShortDatePattern = "dd/MM/yyyy"
            format.DateSeparator = "/"

            If Date.TryParse(value, culture, DateTimeStyles.None, datumAsDate) Then
                datumAsDate = Convert.ToDateTime(value, format)
                Return True 'De value bevat een geldige datumnotatie
            Else
                If returnMessage Then
                    If message.Length = 0 Then
                        message = "Geen geldige datum"
                    End If
                    ' The message is shown only when returnMessage is True; an empty message is
                    ' replaced by a default text first.
                    MessageBox.Show(message, applicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Return False 'De value bevat geen geldige datumnotatie
            End If
        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToDate"
            Call ErPres()
            ' On an exception datumAsDate is set to 1000 years before now, which cannot be
            ' mistaken for a parsed value.
            datumAsDate = Now.AddYears(-1000)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Normalises a date string in place. Slashes become dashes and anything after the first space
    ''' is dropped. With mask "00/00/0000", one-digit parts get a leading zero and a short year gets
    ''' the prefix 20, so d/m/yy becomes 0d-0m-20yy. With "00/00", only day and month are built. Any
    ''' other mask leaves correctedDatum empty, so datum is set to "" and True is returned.
    ''' </summary>
    Private Shared Function FixDatum(ByRef datum As String, Optional ByVal mask As String = "00/00/0000") As Boolean
        Dim correctedDatum As String = ""
        Try
            Fase = 5
            ErBnaam = datum
            datum = datum.Replace("/", "-")
            Fase = 7
            If datum.IndexOf(" ") <> -1 Then
                datum = datum.Substring(0, datum.IndexOf(" "))
            End If
            If mask = "00/00/0000" Then
                Fase = 9
                ' A dash at index 0 or 1, or no dash at all (-1), means a one-character day, which
                ' is zero-padded; otherwise the first three characters are kept as day plus dash.
                If datum.IndexOf("-") < 2 Then
                    correctedDatum = "0" & datum.Substring(0, 1) & "-"
                Else
                    correctedDatum = datum.Substring(0, 3)
                End If
                Fase = 11
                ' A dash within the two characters after the first dash means a one-digit month,
                ' which is padded and followed by a new dash.
                If datum.Substring(datum.IndexOf("-") + 1, 2).IndexOf("-") <> -1 Then
                    correctedDatum = correctedDatum & "0" & datum.Substring(datum.IndexOf("-") + 1, 1) & "-"
                Else
                    correctedDatum = correctedDatum & datum.Substring(datum.IndexOf("-") + 1, 3)
                End If
                Fase = 15
                ' A last dash-part shorter than 4 characters counts as a two-digit year; its last
                ' two characters get the prefix 20. Otherwise the last four characters are kept.
                If datum.Substring(datum.LastIndexOf("-")).Length < 4 Then
                    correctedDatum = correctedDatum & "20" & datum.Substring(datum.Length - 2)
                Else
                    correctedDatum = correctedDatum & datum.Substring(datum.Length - 4)
                End If
            ElseIf mask = "00/00" Then
                Fase = 17
                If datum.IndexOf("-") < 2 Then
                    correctedDatum = "0" & datum.Substring(0, 1) & "-"
                Else
                    correctedDatum = datum.Substring(0, 3)
                End If
                Fase = 19
                ' A month part of fewer than 2 characters after the last dash is zero-padded, so
                ' "5-3" becomes "05-03".
                If datum.Substring(datum.LastIndexOf("-") + 1).Length < 2 Then
                    correctedDatum = correctedDatum & "0" & datum.Substring(datum.IndexOf("-") + 1, 1)
                Else
                    correctedDatum = correctedDatum & datum.Substring(datum.IndexOf("-") + 1, 2)
                End If
            End If
            Fase = 31
            datum = correctedDatum
            Fase = 33
            Return True
        Catch ex As Exception
            ' A string too short for any Substring call above throws and ends here, and False is
            ' returned.
            ErModule = "GeneralFunctions - FixDatum"
            Call ErPres()
            Return False
        End Try
    End Function


#End Region

#Region "numerieke functies"
    ''' <summary>
    ''' Converteer naar Int32-getal
    ''' </summary>
    ''' <param name="value">Het te onderzoeken (numerieke) string</param>
    ''' <returns>Geeft een Int32-getal terug</returns>
    Public Shared Function ConvertToInt32(ByVal value As String) As Int32

        ' Truncates toward zero by cutting off everything from the first decimal point, with a
        ' comma treated as a dot. "12,7" gives 12, ".5" gives 0, and "-3.9" gives -3. Text that is
        ' not a number, or a number outside the Int32 range, returns 0 without a message.
        Dim parameter As Int32 = 0

        ErBnaam = value

        Try
            ' In Visual Basic a Nothing string also compares equal to "", so null input returns 0
            ' here already.
            If value = "" Then
                Return 0
            End If
            If value = Nothing Then
                Return 0
            End If

            If value.IndexOf(".") = 0 Then
                value = "0" & value
            End If

            value = value.Replace(",", ".")

            If value.IndexOf(".") <> -1 Then
                value = value.Substring(0, value.IndexOf("."))

            End If
            If Int32.TryParse(value, parameter) Then
                Return parameter
            Else
                Return 0
            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToInt32"
            Call ErPres()
            Return 0
        End Try


    End Function

    ''' <summary>
    ''' Converteer naar Int32-getal
    ''' </summary>
    ''' <param name="value">Het te onderzoeken (numerieke) double-getal</param>
    ''' <returns>Geeft een Int32-getal terug</returns>
    Public Shared Function ConvertToInt32(ByVal value As Double) As Int32
        ' Truncates toward zero through the string form of the value: 7.9 gives 7 and -7.9 gives
        ' -7. Large values print in exponent form such as 1E+20 and fail TryParse, and values
        ' beyond the Int32 range also return 0.
        Try
            ErBnaam = value.ToString
            Dim parameter As Int32
            Dim temp As String

            temp = value.ToString

            temp = temp.Replace(",", ".")

            If temp.IndexOf(".") <> -1 Then
                temp = temp.Substring(0, temp.IndexOf("."))

            End If
            If Int32.TryParse(temp, parameter) Then
                Return parameter
            Else
                Return 0
            End If

        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToInt32"
            Call ErPres()
            Return 0
        End Try


    End Function

    ''' <summary>
    ''' Converteer naar Int32-getal
    ''' </summary>
    ''' <param name="value">Het te onderzoeken (numerieke) decimal-getal</param>
    ''' <returns>Geeft een Int32-getal terug</returns>
    Public Shared Function ConvertToInt32(ByVal value As Decimal) As Int32

        ' Same truncation through the string form as the Double overload; a Decimal never prints
        ' in exponent form, but a value beyond the Int32 range still gives 0.
        Try
            ErBnaam = value.ToString
            Dim parameter As Int32
            Dim temp As String

            temp = value.ToString

            temp = temp.Replace(",", ".")

            If temp.IndexOf(".") <> -1 Then
                temp = temp.Substring(0, temp.IndexOf("."))

            End If
            If Int32.TryParse(temp, parameter) Then
                Return parameter
            Else
                Return 0
            End If


        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToInt32"
            Call ErPres()
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Only "1", "ja" and "true" give True, the last two case-insensitive. Nothing, and "" (equal
    ''' to Nothing in Visual Basic), give False.
    ''' </summary>
    Public Shared Function ConvertToBoolean(ByVal value As String) As Boolean

        Try
            ErBnaam = value
            If value = Nothing Then
                Return False
            End If
            If value = "1" Then
                Return True
            End If
            If value.ToLower = "ja" Then
                Return True
            End If
            If value.ToLower = "true" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToBoolean"
            Call ErPres()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only 1 gives True; 0 and every other number give False.
    ''' </summary>
    Public Shared Function ConvertToBoolean(ByVal value As Int32) As Boolean

        Try
            ErBnaam = value.ToString
            If value = 1 Then
                Return True
            End If
            If value = 0 Then
                Return False
            End If

            Return False
        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToBoolean"
            Call ErPres()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Validates with Decimal.TryParse in the current culture and shows a message and returns 0 for
    ''' text that is not a number. When the shared decimalSeperator is a comma, dots become commas
    ''' before the conversion. If the current culture also uses a comma, "1.5" passes the check and
    ''' then reads as 1.5.
    ''' </summary>
    Public Shared Function ConvertToDecimal(ByVal value As String) As Decimal
        Try
            ErBnaam = value
            Dim decimalValue As Decimal
            If value = "" Then
                Return 0
            End If

            If value.IndexOf(".") = 0 Then
                value = "0" & value
            End If
            If Not Decimal.TryParse(value, decimalValue) Then
                MessageBox.Show("Geen nummerieke waarde.", "SelnoDor", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            If decimalSeperator = "," Then
                value = value.Replace(".", ",")
            End If

            Return Convert.ToDecimal(value)
        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToDecimal"
            Call ErPres()
            Return 0
        End Try


    End Function

    ''' <summary>
    ''' ErBnaam records the employer and employee numbers with the value, so ErPres can show which
    ''' record held the bad number. A Nothing value throws on ToString and the catch returns 0.
    ''' </summary>
    Public Shared Function ConvertToDouble(ByVal value As String) As Double
        Try
            ErBnaam = "Wg " & WgNr & " Emp " & EmpNr & " Value " & value.ToString
            Dim numValue As Double


            If value.Trim = "" Then
                Return 0
            End If

            ' A zero followed by ".-", alone or with one more character, is read as 0.
            If value = "0.-" Then
                value = "0"
            End If

            If value.Length = 4 AndAlso value.Substring(0, 3) = "0.-" Then
                value = "0"
            End If

            If value.IndexOf(".") = 0 Then
                value = "0" & value
            End If

            If value.IndexOf("-.") = 0 Then
                value = "-0." & value.Substring(2)
            End If

            ' When both separators occur, the one that comes last is taken as the decimal point
            ' and the other is removed: "1.234,56" becomes "1234,56" and "1,234.56" becomes
            ' "1234.56".
            If value.IndexOf(",") <> -1 And value.IndexOf(".") <> -1 Then
                If value.LastIndexOf(",") > value.LastIndexOf(".") Then
                    value = value.Replace(".", "")
                Else
                    value = value.Replace(",", "")
                End If
            End If

            If Not Double.TryParse(value, numValue) Then
                MessageBox.Show("Geen nummerieke waarde.", "SelnoDor", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            If decimalSeperator = "," Then
                value = value.Replace(".", ",")
            End If

            Return Convert.ToDouble(value)
        Catch ex As Exception
            ErModule = "GeneralFunctions - ConvertToDouble"
            Call ErPres()
            Return 0
        End Try
    End Function

#End Region

#Region "write"
    ''' <summary>
    ''' Writes the employee's wage codes to a file named from WgNr and EmpNr in the employer's
    ''' subfolder under Pad, for example 12\12LK5.dat for employer 12 and employee 5. The file is
    ''' overwritten with 60 lines: for each y from 1 to 30, Wlk(1, y) and then Wlk(2, y), each
    ''' wrapped in double quotes.
    ''' </summary>
    Public Shared Sub SchrijfLooncodesWn()
        Dim schrijfLK As StreamWriter
        Dim y As Integer
        Try
            ErBnaam = ""
            Fase = 0
            ErBnaam = Pad & WgNr & "\" & WgNr & "LK" & EmpNr & ".dat"
            ' StreamWriter does not create folders, so the employer's subfolder must already exist
            ' or the constructor throws into the catch.
            schrijfLK = New StreamWriter(ErBnaam)
            Using schrijfLK
                For y = 1 To 30
                    schrijfLK.Write(Chr(34) & Wlk(1, y) & Chr(34) & Environment.NewLine)
                    schrijfLK.Write(Chr(34) & Wlk(2, y) & Chr(34) & Environment.NewLine)
                Next
                schrijfLK.Flush()
            End Using
        Catch ex As Exception
            ErModule = "GeneralFunctions - SchrijfLooncodesWn"
            Call ErPres()
        End Try

    End Sub
#End Region

End Class
