Option Strict On
Option Explicit On
Option Infer On

''' <summary>
''' Holds one employee's record; the two service dates are kept as Date but read and written as
''' text through their properties.
''' </summary>
Public Class IEmployee
    Private m_number As String = "" 'Employee Number
    Private m_company As String = "" 'Company Number
    Private m_firstname As String = "" 'Employee first name
    Private m_insertion As String = "" 'Employee insert
    Private m_lastname As String = "" 'Employee last name
    ''' <summary>
    ''' Nothing for a Date is its default, 01/01/0001 00:00, which DateOutService reads as no
    ''' end date.
    ''' </summary>
    Private m_dateinservice As Date = Nothing 'Employee inservice date
    Private m_dateoutservice As Date = Nothing 'Employee out of inservice date
    Private m_emailaddress As String = "" 'Employee email address

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Leaving parDateOutService out stores the default Date, so DateOutService later reads
    ''' back as "".
    ''' </summary>
    Public Sub New(ByVal parEmployeeNumber As String, ByVal parCompanyNumber As String,
                   ByVal parDateInService As Date, parEmailAddress As String,
                   Optional ByVal parFirstName As String = "", Optional ByVal parInsertion As String = "",
                   Optional ByVal parLastName As String = "", Optional parDateOutService As Date = Nothing)

        Me.m_number = parEmployeeNumber
        Me.m_company = parCompanyNumber
        Me.m_firstname = parFirstName
        Me.m_insertion = parInsertion
        Me.m_lastname = parLastName
        Me.m_dateinservice = parDateInService
        Me.m_dateoutservice = parDateOutService
        Me.m_emailaddress = parEmailAddress

    End Sub


    Public Property EmployeeNumber() As String
        Get
            Return m_number
        End Get
        Set(ByVal Value As String)
            If m_number <> Value Then
                m_number = Value
            End If
        End Set
    End Property

    Public Property CompanyNumber() As String
        Get
            Return m_company
        End Get
        Set(ByVal Value As String)
            If m_company <> Value Then
                m_company = Value
            End If
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return m_firstname
        End Get
        Set(ByVal Value As String)
            If m_firstname <> Value Then
                m_firstname = Value
            End If
        End Set
    End Property

    Public Property Insertion() As String
        Get
            Return m_insertion
        End Get
        Set(ByVal Value As String)
            If m_insertion <> Value Then
                m_insertion = Value
            End If
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return m_lastname
        End Get
        Set(ByVal Value As String)
            If m_lastname <> Value Then
                m_lastname = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike DateOutService, an unset start date is still handed to the formatter rather than
    ''' returned as "".
    ''' </summary>
    Public Property DateInService As String
        Get
            Return DateTimeHelpers.ConvertDateTimeToOutPutString(m_dateinservice)
        End Get
        Set(value As String)
            ' CDate parses with the current culture and throws InvalidCastException on empty
            ' or unreadable text, so the old date stays on failure.
            m_dateinservice = CDate(value)
        End Set
    End Property

    Public Property DateOutService As String
        Get
            If m_dateoutservice = Nothing Then
                Return ""
            Else
                Return DateTimeHelpers.ConvertDateTimeToOutPutString(m_dateoutservice)
            End If
        End Get
        Set(value As String)
            ' Empty text and Nothing both fail this test and leave the stored end date
            ' unchanged, so an end date cannot be cleared through this property once set.
            If value <> "" Then
                m_dateoutservice = CDate(value)
            End If
        End Set
    End Property


    Public Property EmailAddress() As String
        Get
            Return Me.m_emailaddress
        End Get
        Set(ByVal Value As String)
            If m_emailaddress <> Value Then
                m_emailaddress = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The employee in Emp() as the portal takes it: WgMut's "Alle werknemers naar ESS" and
    ''' EmplMut's Update ESS send it so.
    ''' </summary>
    Public Shared Function UitEmp(company As String) As IEmployee
        Dim Emp = SelnoDor.GeneralFunctions.Emp
        Dim DatumDienst As Date = New DateTime(ConvertToInt32(Emp(14).Substring(6)), ConvertToInt32(Emp(14).Substring(3, 2)), ConvertToInt32(Emp(14).Substring(0, 2)))
        ' Emp(2) must be at least 9 characters long. The first 9 hold the given
        ' name and the rest holds the insertion. A shorter value raises an
        ' exception, and in WgMut the outer Catch then ends the whole run for all remaining
        ' employees.
        Dim Voornaam As String = Emp(2).Substring(0, 9).Trim
        ' A value in Emp(30) replaces the given name only when it is longer than
        ' one character after trimming, so a single initial does not override it.
        If Emp(30).Trim.Length > 1 Then Voornaam = Emp(30).Trim
        Dim employee As New IEmployee()

        employee.CompanyNumber = company
        ' ToString without a format follows the current culture, so the text sent
        ' depends on the machine's regional settings.
        employee.DateInService = DatumDienst.ToString
        employee.EmailAddress = Emp(26).Trim
        ' The portal's employee number is the value WgMut checks as BSN, not
        ' EmpNr.
        employee.EmployeeNumber = Emp(9)
        employee.FirstName = Voornaam
        employee.LastName = Emp(1).Trim
        employee.Insertion = Emp(2).Substring(9).Trim

        Fase = 91

        If IsDatum(Emp(19)) Then
            Dim DatumUit As Date = New DateTime(ConvertToInt32(Emp(19).Substring(6)), ConvertToInt32(Emp(19).Substring(3, 2)), ConvertToInt32(Emp(19).Substring(0, 2)))
            employee.DateOutService = DatumUit.ToString
        Else
            Fase = 92
            employee.DateOutService = Nothing
        End If
        Return employee
    End Function

End Class
