' Holds the shared state for bookings, year-end levy rows and monthly totals, and reads and writes
' the booking list for one employer. LeesWkr loads the employer's WKR.DAT file into Boekingen from
' row 1 and keeps the row count in BoeT. SchrijfWkr writes rows 1 to BoeT back in the same quoted
' comma form. LeesEindheffing loads EINDH.DAT into EHB, with the row count in EHBLaatste.
' Nulstellen clears the arrays and totals. Each routine sets Fase as it goes, and on error it sets
' ErModule and calls ErPres.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports SelnoDor
Imports LogiSal.GeneralFunctions
Imports C1.C1Report


Module WkrMod

    ' Vars:
    Public Boekingen(10000, 3) As String ' naam, datum en bedrag
    Public BoeT As Integer ' Laatste boekingen
    Public Wk(10000, 13, 100) As Double
    Public WkT(13) As Double ' Totalen per maand
    Public WkLk(100) As Double ' Eindejaars
    Public WkB(13) As Double
    Public LNuWit(13) As Double ' Lopend totaal
    Public LNuGr(13) As Double  ' Lopend totaal bruto vanaf jan
    Public LaTV(13, 1) As String
    Public AanTeGeven(13) As Double
    Public EHReeds(13) As Double
    Public MessKop As String
    Public MessBody As String
    Public Antw As DialogResult
    Public InpBoxDefault As String
    Public InpBoxAntw As String
    Public SchermOorspr As String
    Public Boldie As Boolean
    Public WGnaam As String
    Public Emp(211) As String ' loonkorting
    Public VanPag As Integer
    Public NaarPag As Integer

    Public myHelpProvider As New HelpProvider()  ' Help object

    Public EHB(1000, 15) As String ' Aangifte eindejaars berekening
    Public EHBLaatste As Integer ' Laatste rec

    Public VrijeRuimteJaar, VrijeRuimteNu As Double ' percentages

    Public ErIsGewijzigd, ErIsGeteld As Boolean
    Public Tot1, Tot2, Tot3, OverSchr, Totboekn, TotLoonn, LhlNuWit, LhlNuGr As Double

    Public StatusJaar As Boolean ' StatusJaar = Eindejaarstatus, <actueel jaar> is nooit definitief

    ''' <summary>
    ''' Only when instellingen.multiUser holds that fixed code are the current user's last-opened
    ''' and ordering preferences copied into instellingen, before the licence data is read.
    ''' </summary>
    Public sub StartDezeModule()

        Try

            If instellingen.multiUser = "199959" Then

                instellingen.werkGeverLaatstGeopend = gebruiker.werkGeverLaatstGeopend
                instellingen.werkGeverVolgorde = gebruiker.werkGeverVolgorde
                instellingen.werkNemerLaatstGeopend = gebruiker.werkNemerLaatstGeopend
                instellingen.werkNemerVolgorde = gebruiker.werkNemerVolgorde
                instellingen.KnoppenHoofdmenu = gebruiker.knoppenHoofdmenu
                instellingen.StartSchermInstelling = gebruiker.startschermInstelling

            End If

            Fase = 5

            LeesLicentieGegevens()

        Catch ex As Exception
            ErModule = "WKR - WkrMod - StartDezeModule"
            ErPres()
        End Try

    End sub

    ''' <summary>
    ''' Free space of the scheme over a taxable wage bill: AP(24)% up to AP(12) and AP(22)% over
    ''' the rest (algperc.fix; 2020: 3% up to 400000, 1.2% above), cut to whole euros.
    ''' </summary>
    Public Function VrijeRuimte(loonsom As Double) As Double
        ' The Min term caps the first band at AP(12), and the Max term gives zero when loonsom is
        ' at or below AP(12). A bill below the threshold is therefore taxed only at the AP(24)
        ' rate. Afkap with 0 cuts the sum to whole units.
        Return Afkap(AP(24) / 100 * Math.Min(loonsom, AP(12)) + AP(22) / 100 * Math.Max(0, loonsom - AP(12)), 0)
    End Function

    ''' <summary>
    ''' Row 0 of Boekingen is never filled. Rows start at 1 so that BoeT equals both the number of
    ''' bookings and the last used row.
    ''' </summary>
    Public Sub LeesWkr(strLocWgNr As String)

        ' lees WKR

        Dim Bewaar As String
        Dim Lijn(2) As String
        Dim LvpTel As Integer
        Dim FLijn As IO.StreamReader

        Try
            Fase = 0

            ErBnaam = ""
            LvpTel = 0

            Fase = 3

            ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "WKR.DAT"

            Fase = 5

            ' If the file is missing, the StreamReader constructor throws, and control goes to the
            ' Catch branch, which creates the file.
            FLijn = New IO.StreamReader(ErBnaam)

            Using FLijn

                Do While FLijn.EndOfStream = False

                    Fase = 7

                    ' Quotes are stripped before splitting. For example, "A","B","12.50" becomes
                    ' A,B,12.50 and splits into three fields for columns 1 to 3.
                    Bewaar = FLijn.ReadLine.Replace(Chr(34), "")
                    Lijn = Bewaar.Split(",")

                    Fase = 9

                    LvpTel += 1

                    Boekingen(LvpTel, 1) = Lijn(0)
                    Boekingen(LvpTel, 2) = Lijn(1)
                    Boekingen(LvpTel, 3) = Lijn(2)

                    BoeT = LvpTel

                Loop

            End Using

            ' LvpLaatste also receives the number of lines read.
            LvpLaatste = LvpTel

        Catch ex As Exception

            ' We gaan door

            BoeT = 0

            MessKop = "LogiSal WKR"
            MessBody = "Fout bij lezen WKR bestand van deze werkgever. Of bestand niet gevonden. Nieuw bestand wordt gemaakt en u kunt wel verder. Wg=" & WgNr
            Antw = MessageBox.Show(MessBody, MessKop, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ' Maak nieuweW bestand

            SchrijfWkr(WgNr)

        End Try

    End Sub
    ''' <summary>
    ''' The StreamWriter replaces any existing file. Each field is wrapped in double quotes, which
    ''' is the form LeesWkr strips on reading. When BoeT is 0, the loop does not run and the file
    ''' ends up empty.
    ''' </summary>
    Public Sub SchrijfWkr(strLocWgnr As String)

        'schrijf WKR

        Dim LvpTel As Integer
        Dim Bewaar As String
        Dim FLijn As IO.StreamWriter

        Try
            Fase = 0

            ErBnaam = ""
            Bewaar = ""

            Fase = 683

            ErBnaam = Pad & strLocWgnr & "\" & strLocWgnr & "WKR.DAT"

            ' schrijven

            FLijn = New IO.StreamWriter(ErBnaam)

            Using FLijn

                For LvpTel = 1 To BoeT

                    Bewaar = Chr(34) & Boekingen(LvpTel, 1) & Chr(34) & "," & Chr(34) & Boekingen(LvpTel, 2) & Chr(34) & "," & Chr(34) & Boekingen(LvpTel, 3) & Chr(34)
                    FLijn.Writeline(Bewaar)

                    Bewaar = ""

                Next

            End Using

        Catch ex As Exception
            ErModule = "WKR - WkrMod - SchrijfWkr"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' A missing EINDH.DAT is not an error here: EHBLaatste becomes 0. Each line must hold at least
    ''' 15 comma-separated fields, and fields 0 to 14 land in EHB columns 1 to 15. A shorter line
    ''' raises an exception that goes to ErPres, and EHBLaatste keeps its previous value.
    ''' </summary>
    Public Sub LeesEindheffing(strLocWgNr As String) ' huidig jaar

        Dim Bewaar As String
        Dim Lijn(16) As String
        Dim LvpTel As Integer
        Dim FLijn As IO.StreamReader

        Try
            Fase = 0

            ErBnaam = ""
            LvpTel = 0

            Fase = 3

            ErBnaam = Pad & strLocWgNr & "\" & strLocWgNr & "EINDH.DAT"

            If IO.File.Exists(ErBnaam) Then

                Fase = 5

                FLijn = New IO.StreamReader(ErBnaam)

                Using FLijn

                    Do While FLijn.EndOfStream = False

                        Fase = 7

                        Bewaar = FLijn.ReadLine.Replace(Chr(34), "")
                        ' Split replaces the array declared above, so the length of Lijn follows
                        ' the line and not the declared size.
                        Lijn = Bewaar.Split(",")

                        Fase = 9

                        LvpTel += 1

                        EHB(LvpTel, 1) = Lijn(0)
                        EHB(LvpTel, 2) = Lijn(1)
                        EHB(LvpTel, 3) = Lijn(2)
                        EHB(LvpTel, 4) = Lijn(3)
                        EHB(LvpTel, 5) = Lijn(4)
                        EHB(LvpTel, 6) = Lijn(5)
                        EHB(LvpTel, 7) = Lijn(6)
                        EHB(LvpTel, 8) = Lijn(7)
                        EHB(LvpTel, 9) = Lijn(8)
                        EHB(LvpTel, 10) = Lijn(9)
                        EHB(LvpTel, 11) = Lijn(10)
                        EHB(LvpTel, 12) = Lijn(11)
                        EHB(LvpTel, 13) = Lijn(12)
                        EHB(LvpTel, 14) = Lijn(13)
                        EHB(LvpTel, 15) = Lijn(14)

                    Loop

                End Using

                EHBLaatste = LvpTel

            Else

                EHBLaatste = 0

            End If

        Catch ex As Exception
            ErModule = "WKR - WkrMod - leesEindheffing"
            ErPres()
        End Try

    End Sub

    ''' <summary>
    ''' The outer loops start at 1, so row 0 of Boekingen, EHB and Wk and index 0 of WkLk and the
    ''' 13-element arrays are not cleared. The Wk loop alone visits 10000 × 14 × 101, about 14.1
    ''' million cells.
    ''' </summary>
    Public Sub Nulstellen()

        Try
            Dim LvpT, LvpT1, LvpT2 As Integer

            For LvpT = 1 To 10000

                For LvpT1 = 0 To 3
                    Boekingen(LvpT, LvpT1) = ""
                Next

            Next

            ' Resetting BoeT makes a following SchrijfWkr write no bookings, even though the text
            ' cells are already blank.
            BoeT = 0

            For LvpT = 1 To 1000

                For LvpT1 = 0 To 15
                    EHB(LvpT, LvpT1) = ""
                Next

            Next

            For LvpT = 1 To 10000
                For LvpT1 = 0 To 13
                    For LvpT2 = 0 To 100
                        Wk(LvpT, LvpT1, LvpT2) = 0
                    Next
                Next
            Next

            For LvpT = 1 To 100
                WkLk(LvpT) = 0
            Next

            For LvpT = 1 To 13
                WkB(LvpT) = 0
                WkT(LvpT) = 0
                LNuWit(LvpT) = 0
                LnuGr(LvpT) = 0
                aanTeGeven(Lvpt) = 0
                EHreeds(LvpT) = 0
            Next

            ' The scalar totals are reset here as well, so the next calculation starts from zero
            ' instead of adding to earlier results.
            Tot1 = 0
            Tot2 = 0
            Tot3 = 0
            OverSchr = 0
            Totboekn = 0
            TotLoonn = 0
            LhlNuWit = 0
            LhlNuGr = 0

        Catch ex As Exception
            ErModule = "WKR - WkrMod - Nulstellen"
            ErPres()
        End Try

    End Sub

End Module
