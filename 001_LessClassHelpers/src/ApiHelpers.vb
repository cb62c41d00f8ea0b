Option Strict On
Option Explicit On
Option Infer On

Imports System.Net
Imports SelnoDor.GeneralFunctions

''' <summary>
''' Client of the SelnoDor Employee Self Service portal (ESS). The portal's address is the
''' environment variable ESS_URL; without it http://127.0.0.1:8765/, where the stand-in server
''' (stubs/Portal, EssPortal.exe) listens. Fields go in the query string, a document or zip as the
''' body. A failed call throws (the callers read it as Err.Number 5), except CreateEmployee and
''' UpdateEmployee, which leave "404" or LessFoutnr 999 with the text in LessFoutMelding.
''' </summary>
Public Class ApiHelpers
    Private ReadOnly basis As String
    Private token As String = ""

    Public Sub New()
        basis = If(Environment.GetEnvironmentVariable("ESS_URL"), "http://127.0.0.1:8765/").TrimEnd("/"c) & "/"
    End Sub

    ''' <summary>Asks the portal for the token that the later calls of this helper send along.</summary>
    Public Function GetToken() As String
        token = Roep("GET", "token", Nothing)
        Return token
    End Function

    Public Sub CreateCompany(vendor As String, name As String, email As String)
        Roep("POST", "company", Nothing, "company", vendor, "name", name, "email", email)
    End Sub

    Public Sub UpdateCompany(vendor As String, name As String, email As String)
        Roep("PUT", "company", Nothing, "company", vendor, "name", name, "email", email)
    End Sub

    Public Sub DeleteCompanySoft(company As String, email As String)
        Roep("DELETE", "company", Nothing, "company", company, "email", email)
    End Sub

    Public Sub DeleteCompanyHard(company As String, email As String)
        Roep("DELETE", "company/hard", Nothing, "company", company, "email", email)
    End Sub

    ''' <summary>The portal's answer (JSON, "[]" when it holds nothing for company) goes to Oude.</summary>
    Public Sub InfoCompany(company As String)
        Oude = Roep("GET", "company", Nothing, "company", company)
    End Sub

    Public Sub CreateEmployee(employee As IEmployee)
        Werknemer("POST", employee)
    End Sub

    Public Sub UpdateEmployee(employee As IEmployee)
        Werknemer("PUT", employee)
    End Sub

    Private Sub Werknemer(methode As String, e As IEmployee)
        LessFoutMelding = ""
        LessFoutnr = 0
        Try
            Roep(methode, "employee", Nothing, "company", e.CompanyNumber, "employee", e.EmployeeNumber,
                 "firstname", e.FirstName, "insertion", e.Insertion, "lastname", e.LastName,
                 "datein", e.DateInService, "dateout", e.DateOutService, "email", e.EmailAddress)
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso
                                      CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
            LessFoutMelding = "404"
        Catch ex As Exception
            LessFoutnr = 999
            LessFoutMelding = ex.Message
        End Try
    End Sub

    Public Sub UploadDoc(document As IDocuments)
        Roep("POST", "document", IO.File.ReadAllBytes(document.FullFileName), DocVelden(document))
    End Sub

    ''' <summary>A zip of PDFs named company_employee_letter_year_period_sequence.pdf.</summary>
    Public Sub UploadDocZip(path As String)
        Roep("POST", "documents/zip", IO.File.ReadAllBytes(path))
    End Sub

    Public Sub DeleteDoc(document As IDocuments)
        Roep("DELETE", "document", Nothing, DocVelden(document))
    End Sub

    Private Shared Function DocVelden(d As IDocuments) As String()
        Return {"company", d.CompanyNumber, "employee", d.EmployeeNumber, "year", d.DocumentYear.ToString,
                "period", d.DocumentPeriod.ToString, "sequence", d.DocumentSequence, "type", d.DocumentType.ToString,
                "name", IO.Path.GetFileName(d.FullFileName)}
    End Function

    ''' <summary>velden: name, value, name, value, ... for the query string.</summary>
    Private Function Roep(methode As String, adres As String, data As Byte(),
                          ParamArray velden As String()) As String
        Dim url = basis & adres & "?"
        For i = 0 To velden.Length - 2 Step 2
            url &= velden(i) & "=" & Uri.EscapeDataString(If(velden(i + 1), "")) & "&"
        Next
        Using wc As New WebClient With {.Encoding = Text.Encoding.UTF8}
            If token <> "" Then wc.Headers(HttpRequestHeader.Authorization) = "Bearer " & token
            If methode = "GET" Then Return wc.DownloadString(url)
            Return wc.Encoding.GetString(wc.UploadData(url, methode, If(data, New Byte() {})))
        End Using
    End Function
End Class
