''' <summary>
''' The shared library's rules: settings and user files, the employee record, the number checks,
''' rounding and dates.
''' </summary>
Public Class FoundationTests

    <Fact>
    Public Sub SettingsAndUserAreWrittenAndReadBack()
        ' NieuwPad gives the test a fresh data path, and StartAltijd loads the shared start-up
        ' state that the next two lines check.
        NieuwPad()
        StartAltijd()
        Assert.True(DemoVersie)
        Assert.Equal(2020, ditJaar)
        instellingen.multiUser = "199959"
        instellingen.werkGeverLaatstGeopend = "007"
        instellingen.listOpenModules.Add("Hoofdmenu")
        gebruiker.loginNaam = "ABC"
        lcSchrijfGebruikerEnInstellingen()

        ' This is changed after the write, so the asserts below can only pass if ReadFile brings
        ' back 007, both in the new user object and in the settings object passed to it.
        instellingen.werkGeverLaatstGeopend = "001"
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "ABC")
        Assert.Equal("007", gelezen.werkGeverLaatstGeopend)
        Assert.Equal("007", instellingen.werkGeverLaatstGeopend)
        Assert.Equal({"Hoofdmenu"}, instellingen.listOpenModules)
        Assert.Equal("DEMONSTRATIE", instellingen.naamKantoor)
    End Sub

    <Fact>
    Public Sub NewUserNeverOverwritesAnExistingOne()
        NieuwPad()
        Dim user As New objUser With {.loginNaam = "XYZ", .wachtWoord = "geheim"}
        ' Both writes pass True, and the second one uses the same login name, so the file must
        ' still hold the first password.
        user.WriteFile(True)
        Dim tweede As New objUser With {.loginNaam = "XYZ", .wachtWoord = "anders"}
        tweede.WriteFile(True)
        Dim gelezen As New objUser
        gelezen.ReadFile(instellingen, "XYZ")
        Assert.Equal("geheim", gelezen.wachtWoord)
    End Sub

    <Fact>
    Public Sub EmployeeRecordIsWrittenAndReadBack()
        ' Employer 001 gets its own folder under the fresh path before the employee record is
        ' written into it.
        Directory.CreateDirectory(NieuwPad() & "/001")
        WgNr = "001" : EmpNr = "0001"
        Emp(1) = "Jansen" : Emp(10) = "01/02/1980" : Emp(58) = "101"
        sociaalInformatie.contractDuur = 2
        SchrijfEmpStam()
        ' These are cleared before reading, so the asserts prove the values came back from the
        ' file.
        Emp(1) = "" : sociaalInformatie.contractDuur = 0
        LeesEmpStam()
        Assert.Equal("Jansen", Emp(1))
        Assert.Equal("01/02/1980", Emp(10))
        ' Field 58 comes back as 30 characters: the three written digits followed by 27 zeros.
        Assert.Equal("101" & New String("0"c, 27), Emp(58))
        Assert.Equal(2, sociaalInformatie.contractDuur)
    End Sub

    <Fact>
    Public Sub BsnAndIbanChecks()
        Assert.True(CheckBSNNummer("111222333", False))
        ' An eight-digit number must be judged the same as its form with a leading zero.
        Assert.True(CheckBSNNummer("11122233", False) = CheckBSNNummer("011122233", False))
        Assert.False(CheckBSNNummer("111222334", False))
        ' The second argument decides whether the all-zero number is accepted.
        Assert.True(CheckBSNNummer("000000000", True))
        Assert.False(CheckBSNNummer("000000000", False))
        ' Changing only the last digit of an accepted IBAN must make the check fail.
        Assert.True(CheckIban("NL91ABNA0417164300", True))
        Assert.False(CheckIban("NL91ABNA0417164301", True))
    End Sub

    <Fact>
    Public Sub RoundingAndDates()
        ' Both helpers round halves away from zero, and Afronden takes a string with a decimal
        ' comma. Afkap cuts digits off instead, so -2.349 becomes -2.34 and not -2.35.
        Assert.Equal(3.0, Afronden("2,5", 0))
        Assert.Equal(-3.0, AfrondXDec(-2.5, 0))
        Assert.Equal(2.34, Afkap(2.349, 2))
        Assert.Equal(-2.34, Afkap(-2.349, 2))
        ' 2020 is a leap year, so 29 February is valid and 30 February is not.
        Assert.True(IsDatum("29-02-2020"))
        Assert.False(IsDatum("30-02-2020"))
        Assert.Equal(New Date(2020, 12, 14), CDatum("14-12-2020"))
        ' The result is the first date minus the second: 10 January less 1 January is 9 days.
        Assert.Equal(9.0, DateDifference("10-01-2020", "01-01-2020", returnType.Days))
        ' StartPosition.Left pads on the left; without it the padding goes on the right, as the
        ' next assert shows.
        Assert.Equal("0012", AddCharToString("12", "0", 4, StartPosition.Left))
        Assert.Equal("ab  ", AddCharToString("ab", " ", 4))
    End Sub

    <Fact>
    Public Sub AgeOnTheFirstOfJanuaryCountsABirthdayThatDay()
        ' AP(33) holds the year whose first of January the age is measured on. Someone born
        ' 01/01/1980 is already 40 that day; someone born 15/06/1980 is still 39.
        AP(33) = 2020
        Assert.Equal(40, Leeftijd0101("01/01/1980"))
        Assert.Equal(39, Leeftijd0101("15/06/1980"))
    End Sub

    <Fact>
    Public Sub InputControlsParseDutchValues()
        Dim getal As New SelnoDorNumberBox
        ' Input uses a dot for thousands and a comma for decimals. Text shows two decimals, while
        ' GetalAsFormatted drops the thousands dot and uses a decimal point.
        getal.AddValue("1.234,5")
        Assert.Equal("1.234,50", getal.Text)
        Assert.Equal(1234.5, getal.GetalAsDouble())
        Assert.Equal("1234.50", getal.GetalAsFormatted())
        getal.AddValue(8)
        ' 8 with two decimals is 800 without the decimal sign, which is then filled with zeros to
        ' four characters.
        Assert.Equal("0800", getal.GetalAsFilledNoDecimalSign(4))
        getal.VerplichtNegatief = True
        Assert.Equal(-8.0, getal.GetalAsDouble())
        ' With AutoFill, MaxLength 4 and no decimals, 12 is filled with leading zeros to 0012.
        Dim nummer As New LogiSalNumberBox With {.AutoFill = True, .MaxLength = 4, .AantalDecimalen = 0}
        nummer.AddValue(12)
        Assert.Equal("0012", nummer.GetalAsFormatted())
        Dim datum As New SelnoDorDateBox With {.Mask = "00/00/0000"}
        ' The mask uses slashes, yet a date typed with dashes is accepted and formatted back with
        ' dashes.
        datum.AddValue("14-12-2020")
        Assert.Equal(New Date(2020, 12, 14), datum.DatumAsDate())
        Assert.Equal("14-12-2020", datum.DatumAsFormatted())
    End Sub

End Class
