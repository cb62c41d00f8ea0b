Imports System.IO.Compression
Imports LessClass.Helpers

''' <summary>
''' The ESS portal client (001: ApiHelpers, zipper) against the stand-in portal (stubs/Portal), started
''' in-process on port 18765; ESS_URL points the client at it. Each test uses a company of its own.
''' </summary>
Public Class PortalTests
    ''' <summary>
    ''' A Shared field is set up once, before the first test instance, so one listener serves every
    ''' test in the class.
    ''' </summary>
    Private Shared ReadOnly Server As Net.HttpListener = EssPortal.Portal.Start(18765)

    Public Sub New()
        ' Set in the constructor and so before each test: the upload test points ESS_URL at port
        ' 1, and the next test's constructor points it back here.
        If Server.IsListening Then Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:18765/")
    End Sub

    Private Shared Function Api() As ApiHelpers
        ' Each call makes a new helper with its own token, so every Api.X(...) in the tests works
        ' on a fresh helper.
        Dim helper As New ApiHelpers()
        helper.GetToken()
        Return helper
    End Function

    Private Shared Function Info(company As String) As String
        ' The reply to InfoCompany is read from Oude after the call; for an unknown company it is
        ' "[]".
        Api.InfoCompany(company)
        Return Oude
    End Function

    Private Shared Function Werknemer(company As String, email As String) As IEmployee
        ' Every test uses the same employee number; the service date is passed as text in the
        ' current culture's format.
        Return New IEmployee With {.CompanyNumber = company, .EmployeeNumber = "123456782", .FirstName = "Jan",
            .LastName = "Jansen", .DateInService = New Date(2020, 3, 1).ToString, .EmailAddress = email}
    End Function

    Private Shared Function Pdf(map As String, naam As String) As String
        Directory.CreateDirectory(map)
        ' Each file starts with a PDF header followed by its own name, so the test can tell from
        ' an entry's content which file it came from.
        File.WriteAllText(Path.Combine(map, naam), "%PDF-1.4 " & naam)
        Return Path.Combine(map, naam)
    End Function

    Private Shared Function TempMap() As String
        ' A unique folder name under the temp folder; Pdf creates the folder on first use.
        Return Path.Combine(Path.GetTempPath(), "ess-" & Guid.NewGuid.ToString("N"))
    End Function

    <Fact> Public Sub Zip_HoudtDePdfsVanDeMap()
        Dim map = TempMap()
        For Each naam In {"a.pdf", "b.pdf", "c.pdf"} : Pdf(map, naam) : Next
        ' A file that is not a PDF, so the test sees that only PDFs go into the zip.
        File.WriteAllText(Path.Combine(map, "notitie.txt"), "x")
        ' The zip is written beside the folder, not inside it.
        Dim zip = map & ".zip"
        LessClass.zipper.MergePdfToZipNew(zip, map)
        Using archief = ZipFile.OpenRead(zip)
            ' Names are sorted, so the order of the entries in the archive does not matter.
            Assert.Equal({"a.pdf", "b.pdf", "c.pdf"}, archief.Entries.Select(Function(x) x.Name).OrderBy(Function(x) x).ToArray)
            Assert.Equal("%PDF-1.4 b.pdf", New StreamReader(archief.GetEntry("b.pdf").Open).ReadToEnd)
        End Using
    End Sub

    <Fact> Public Sub CreateCompany_InfoToontHet()
        Assert.Equal("[]", Info("1000.001"))
        Api.CreateCompany("1000.001", "Bakkerij De Korf", "loon@korf.nl")
        Assert.Contains("""name"":""Bakkerij De Korf"",""email"":""loon@korf.nl"",""status"":""actief""", Info("1000.001"))
    End Sub

    <Fact> Public Sub UpdateCompany_WijzigtNaamEnMail()
        Api.CreateCompany("1000.002", "Oud", "oud@x.nl")
        Api.UpdateCompany("1000.002", "Nieuw", "nieuw@x.nl")
        Assert.Contains("""name"":""Nieuw"",""email"":""nieuw@x.nl""", Info("1000.002"))
    End Sub

    <Fact> Public Sub DeleteCompanySoft_ZetStatusVerwijderd()
        Api.CreateCompany("1000.003", "Firma", "a@x.nl")
        ' A soft delete keeps the company listed and only changes its status.
        Api.DeleteCompanySoft("1000.003", "a@x.nl")
        Assert.Contains("""status"":""verwijderd""", Info("1000.003"))
    End Sub

    <Fact> Public Sub DeleteCompanyHard_VerwijdertAlles()
        Api.CreateCompany("1000.004", "Firma", "a@x.nl")
        Api.CreateEmployee(Werknemer("1000.004", "jan@x.nl"))
        Api.DeleteCompanyHard("1000.004", "a@x.nl")
        Assert.Equal("[]", Info("1000.004"))
        Api.CreateCompany("1000.004", "Firma", "a@x.nl")
        ' Listed again after the hard delete and recreation, the company has no employees, so the
        ' employee was removed along with the old company.
        Assert.Contains("""employees"":[]", Info("1000.004"))
    End Sub

    <Fact> Public Sub CreateEmployee_StaatInDePortal()
        Api.CreateCompany("1000.005", "Firma", "a@x.nl")
        Api.CreateEmployee(Werknemer("1000.005", "jan@x.nl"))
        ' LessFoutMelding is empty after a call that succeeded and holds "404" after one the
        ' portal refused.
        Assert.Equal("", LessFoutMelding)
        Assert.Contains("123456782 Jan Jansen jan@x.nl 2020-03-01", Info("1000.005"))
    End Sub

    ''' <summary>As 016 does it: create, and on "404" update; an unknown company fails both.</summary>
    <Fact> Public Sub UpdateEmployee_NaCreate404()
        Api.CreateCompany("1000.006", "Firma", "a@x.nl")
        ' One helper, and so one token, serves the rest of this test.
        Dim helper = Api()
        helper.CreateEmployee(Werknemer("1000.006", "jan@x.nl"))
        ' Creating the same employee a second time is refused with 404; the update that follows
        ' with the same data succeeds.
        helper.CreateEmployee(Werknemer("1000.006", "jan@y.nl"))
        Assert.Equal("404", LessFoutMelding)
        helper.UpdateEmployee(Werknemer("1000.006", "jan@y.nl"))
        Assert.Equal("", LessFoutMelding)
        Assert.Contains("Jansen jan@y.nl", Info("1000.006"))
        helper.UpdateEmployee(Werknemer("1000.999", "jan@y.nl"))
        ' An update for a company that was never created is refused with the same 404.
        Assert.Equal("404", LessFoutMelding)
    End Sub

    <Fact> Public Sub UploadDoc_StaatInDePortal()
        Dim bestand = Pdf(TempMap(), "1000.007_123456782_P_2020_3_A.pdf")
        ' The document is uploaded before its company exists; once the company is created it is
        ' listed under an id without the "P" and the ".pdf" of the file name.
        Api.UploadDoc(New IDocuments(bestand, "123456782", "1000.007", 2020, 3, "A", LessClass.EnumDocType.Salaris))
        Api.CreateCompany("1000.007", "Firma", "a@x.nl")
        Assert.Contains("""documents"":[""1000.007_123456782_2020_3_A""]", Info("1000.007"))
    End Sub

    <Fact> Public Sub UploadDocZip_ZetElkePdfInDePortal()
        Dim map = TempMap()
        Pdf(map, "1000.008_123456782_A_2020_01_01.pdf")
        Pdf(map, "1000.008_234567891_A_2020_01_01.pdf")
        LessClass.zipper.MergePdfToZipNew(map & ".zip", map)
        Api.UploadDocZip(map & ".zip")
        Api.CreateCompany("1000.008", "Firma", "a@x.nl")
        ' In the ids the file names' month "01" appears as "1", and each PDF in the zip gives its
        ' own id.
        Assert.Contains("""documents"":[""1000.008_123456782_2020_1_01"",""1000.008_234567891_2020_1_01""]", Info("1000.008"))
    End Sub

    ''' <summary>As 013 does it: the same slip named again, with its own type, is removed.</summary>
    <Fact> Public Sub DeleteDoc_HaaltHetWeg()
        Dim bestand = Pdf(TempMap(), "1000.009_123456782_P_2020_03_A.pdf")
        Api.UploadDoc(New IDocuments(bestand, "123456782", "1000.009", 2020, 3, "A", LessClass.EnumDocType.Salaris))
        ' The delete names another file and another document type but the same employee, company,
        ' year, month and letter, and the earlier upload is gone.
        Api.DeleteDoc(New IDocuments("x.pdf", "123456782", "1000.009", 2020, 3, "A", LessClass.EnumDocType.LCStaatVanLoon))
        Api.CreateCompany("1000.009", "Firma", "a@x.nl")
        Assert.Contains("""documents"":[]", Info("1000.009"))
    End Sub

    ''' <summary>006 and 010 show a failed upload as an ESS server message when Err.Number is 5.</summary>
    <Fact> Public Sub UploadZonderPortal_GeeftErrNumber5()
        ' Nothing listens on port 1, so the upload fails.
        Environment.SetEnvironmentVariable("ESS_URL", "http://127.0.0.1:1/")
        Try
            ' VB needs Call to run a method on a newly made object as a statement.
            Call New ApiHelpers().UploadDocZip(Pdf(TempMap(), "x.pdf"))
            Assert.Fail("geen fout")
        Catch ex As Exception
            ' Inside the Catch, Err reflects the exception just caught.
            Assert.Equal(5, Err.Number)
        End Try
    End Sub
End Class
