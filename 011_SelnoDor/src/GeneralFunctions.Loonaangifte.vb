Option Strict Off
Option Explicit On

''' <summary>
''' Search in a payroll-tax return (loonaangifte) read line by line into Ber() by LeesWebImport, for
''' the programs that read these returns (ImpDerden, Wabjaar, LIV). One element per line is
''' expected; Unit4 files are split into such lines by ImpDerden first.
''' </summary>
Partial Public Class GeneralFunctions
    ' Line numbers in Ber(): Z1/Z2 the block being read, Z3 the element found, TA1/TA2 the
    ' TijdvakAangifte block. P1/P2 are set by ZoekInX: the value is Mid(Ber(Z3), P1, P2 - P1).
    Public Shared Z1 As Integer, Z2 As Integer, Z3 As Integer
    Public Shared P1 As Integer, P2 As Integer
    Public Shared TA1 As Integer, TA2 As Integer

    ''' <summary>
    ''' First line from Van to Tot (both included) that holds Tekst; 0 when none does. P1 is set
    ''' just after the first ">" from the end of Tekst on, P2 on the "&lt;" that follows (or one past
    ''' the line end), so "&lt;LhNr&gt;123456789L01&lt;/LhNr&gt;" gives "123456789L01". Not found: P1 = P2 = 1.
    ''' </summary>
    Public Shared Function ZoekInX(ByVal Tekst As String, ByVal Van As Integer, ByVal Tot As Integer) As Integer
        Try
            P1 = 1 : P2 = 1
            If Van < 1 Then Van = 1
            For Regel As Integer = Van To Tot
                Dim Pos As Integer = InStr(Ber(Regel), Tekst)
                If Pos > 0 Then
                    P1 = InStr(Pos + Len(Tekst) - 1, Ber(Regel), ">") + 1
                    P2 = InStr(P1, Ber(Regel), "<")
                    If P2 = 0 Then P2 = Len(Ber(Regel)) + 1
                    Return Regel
                End If
            Next
            Return 0
        Catch ex As Exception
            ErModule = "GeneralFunctions - ZoekInX"
            ErBnaam = Tekst
            ErPres()
            Return 0
        End Try
    End Function

    Public Shared Function TabsWeg(ByVal Tekst As String) As String
        Return Tekst.Replace(vbTab, "")
    End Function

    ''' <summary>"1234.56.789.L.01" gives "123456789L01".</summary>
    Public Shared Function PuntenWeg(ByVal Tekst As String) As String
        Return Tekst.Replace(".", "")
    End Function
End Class
