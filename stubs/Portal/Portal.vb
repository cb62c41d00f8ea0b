' Stands in for the SelnoDor Employee Self Service portal (ESS), the outside server that
' LessClass.Helpers.ApiHelpers (001) talks to. Keeps in memory what it is sent: companies, their
' employees and documents, and answers from that. Start: mono Pad/EssPortal.exe [port] (default 8765,
' 127.0.0.1 only); ApiHelpers finds it through ESS_URL (default http://127.0.0.1:8765/).
' Fields come in the query string, a document or zip as the body; every call but GET /token needs the
' header "Authorization: Bearer <token>" with a token this server handed out.
Imports System.IO
Imports System.IO.Compression
Imports System.Net

Public Module Portal
    ' company -> name, email, status ("actief" or "verwijderd" after a soft delete)
    Private ReadOnly Bedrijven As New Dictionary(Of String, String())
    ' company|employee -> the employee's fields as sent
    Private ReadOnly Werknemers As New Dictionary(Of String, String)
    ' company_employee_year_period_sequence -> the PDF
    Private ReadOnly Documenten As New Dictionary(Of String, Byte())
    Private ReadOnly Tokens As New List(Of String)

    Sub Main(args As String())
        Dim poort = If(args.Length > 0, CInt(args(0)), 8765)
        Start(poort)
        Console.WriteLine("ESS stand-in luistert op http://127.0.0.1:" & poort & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts listening on 127.0.0.1:poort on a background thread; Stop the answer to end.</summary>
    Public Function Start(poort As Integer) As HttpListener
        Dim luisteraar As New HttpListener
        luisteraar.Prefixes.Add("http://127.0.0.1:" & poort & "/")
        luisteraar.Start()
        Dim draad As New Threading.Thread(
            Sub()
                Do
                    Dim ctx As HttpListenerContext
                    Try
                        ctx = luisteraar.GetContext()
                    Catch
                        Exit Do
                    End Try
                    Beantwoord(ctx)
                Loop
            End Sub) With {.IsBackground = True}
        draad.Start()
        Return luisteraar
    End Function

    Private Sub Beantwoord(ctx As HttpListenerContext)
        Dim v = ctx.Request.QueryString
        Dim route = ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath
        Dim status = 200
        Dim antwoord = "OK"
        Dim bedrijf = v("company")
        SyncLock Bedrijven
          Try
            If route = "GET /token" Then
                antwoord = Guid.NewGuid.ToString("N")
                Tokens.Add(antwoord)
            ElseIf Not Tokens.Contains(Mid(ctx.Request.Headers("Authorization") & "", 8)) Then
                status = 401
                antwoord = "Geen geldig token"
            Else
                Select Case route
                    Case "POST /company"
                        Bedrijven(bedrijf) = {v("name"), v("email"), "actief"}
                    Case "PUT /company"
                        If Bedrijven.ContainsKey(bedrijf) Then Bedrijven(bedrijf) = {v("name"), v("email"), "actief"} Else status = 404
                    Case "DELETE /company"
                        If Bedrijven.ContainsKey(bedrijf) Then Bedrijven(bedrijf)(2) = "verwijderd" Else status = 404
                    Case "DELETE /company/hard"
                        Bedrijven.Remove(bedrijf)
                        For Each k In Werknemers.Keys.Where(Function(x) x.StartsWith(bedrijf & "|")).ToList : Werknemers.Remove(k) : Next
                        For Each k In Documenten.Keys.Where(Function(x) x.StartsWith(bedrijf & "_")).ToList : Documenten.Remove(k) : Next
                    Case "GET /company"
                        antwoord = Info(bedrijf)
                    Case "POST /employee", "PUT /employee"
                        ' An employee already there is answered 404 on create, as the callers read it
                        ' (they then update); an unknown company or employee on update also gives 404.
                        Dim sleutel = bedrijf & "|" & v("employee")
                        If Not Bedrijven.ContainsKey(bedrijf) OrElse Werknemers.ContainsKey(sleutel) = (route = "POST /employee") Then
                            status = 404
                        Else
                            Werknemers(sleutel) = String.Join(" ", {v("employee"), v("firstname"), v("insertion"), v("lastname"), v("email"), v("datein"), v("dateout")}.Where(Function(x) x <> ""))
                        End If
                    Case "POST /document"
                        Dim inhoud As New MemoryStream
                        ctx.Request.InputStream.CopyTo(inhoud)
                        Documenten(DocSleutel(bedrijf, v("employee"), v("year"), v("period"), v("sequence"))) = inhoud.ToArray
                    Case "POST /documents/zip"
                        ' Each PDF is named company_employee_letter_year_period_sequence.pdf.
                        Dim inhoud As New MemoryStream
                        ctx.Request.InputStream.CopyTo(inhoud)
                        Using zip As New ZipArchive(inhoud, ZipArchiveMode.Read)
                            For Each deel In zip.Entries
                                Dim d = Path.GetFileNameWithoutExtension(deel.Name).Split("_"c)
                                Dim pdf As New MemoryStream
                                deel.Open().CopyTo(pdf)
                                Documenten(DocSleutel(d(0), d(1), d(3), d(4), d(5))) = pdf.ToArray
                            Next
                        End Using
                    Case "DELETE /document"
                        If Not Documenten.Remove(DocSleutel(bedrijf, v("employee"), v("year"), v("period"), v("sequence"))) Then status = 404
                    Case Else
                        status = 404
                End Select
                If status = 404 AndAlso antwoord = "OK" Then antwoord = "Niet gevonden"
            End If
          Catch ex As Exception
            status = 500
            antwoord = ex.Message
          End Try
        End SyncLock
        Console.WriteLine(route & " " & bedrijf & " -> " & status)
        Dim bytes = Text.Encoding.UTF8.GetBytes(antwoord)
        Try
            ctx.Response.StatusCode = status
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)    ' the listener already answered (e.g. 411) or the caller left
        End Try
    End Sub

    Private Function DocSleutel(bedrijf As String, werknemer As String, jaar As String, periode As String, volgnr As String) As String
        Return bedrijf & "_" & werknemer & "_" & jaar & "_" & CInt(Val(periode)) & "_" & volgnr
    End Function

    ''' <summary>The company as JSON in a list, with its employees and documents; "[]" when unknown.</summary>
    Private Function Info(bedrijf As String) As String
        If Not Bedrijven.ContainsKey(bedrijf) Then Return "[]"
        Dim b = Bedrijven(bedrijf)
        Return "[{" & Veld("company", bedrijf) & "," & Veld("name", b(0)) & "," & Veld("email", b(1)) & "," & Veld("status", b(2)) &
               ",""employees"":[" & String.Join(",", Werknemers.Where(Function(w) w.Key.StartsWith(bedrijf & "|")).Select(Function(w) Tekst(w.Value))) &
               "],""documents"":[" & String.Join(",", Documenten.Keys.Where(Function(k) k.StartsWith(bedrijf & "_")).Select(AddressOf Tekst)) & "]}]"
    End Function

    Private Function Veld(naam As String, waarde As String) As String
        Return Tekst(naam) & ":" & Tekst(waarde)
    End Function

    Private Function Tekst(s As String) As String
        Return """" & (s & "").Replace("\", "\\").Replace("""", "\""") & """"
    End Function
End Module
