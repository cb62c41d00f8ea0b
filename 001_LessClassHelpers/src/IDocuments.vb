' Holds the identifying data of one document file (full path, employee and company numbers, year,
' period, sequence and document type), which is set all at once through the full constructor or
' one item at a time through its properties.
Option Strict On
Option Explicit On
Option Infer On

Public Class IDocuments
    ''' <summary>
    ''' Fields start as empty strings, zero or EnumDocType.Undefined, so an instance made with the
    ''' parameterless constructor returns these values until they are set.
    ''' </summary>
    Private m_filenamepath As String = ""
    Private m_number As String = ""
    Private m_company As String = ""
    Private m_year As Integer = 0
    Private m_period As Integer = 0
    Private m_sequence As String = ""
    Private m_type As EnumDocType = EnumDocType.Undefined

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument unchanged into its field, with no checks, so an empty path or a zero
    ''' year is stored as given.
    ''' </summary>
    Public Sub New(ByVal parFullPath As String, ByVal parNumber As String, ByVal parCompany As String,
                   ByVal parYear As Integer, ByVal parPeriod As Integer, ByVal parSequence As String,
                   parType As EnumDocType)

        m_filenamepath = parFullPath
        m_number = parNumber
        m_company = parCompany
        m_year = parYear
        m_period = parPeriod
        m_sequence = parSequence
        m_type = parType

    End Sub


    Public Property FullFileName() As String
        Get
            Return m_filenamepath
        End Get
        Set(ByVal Value As String)
            ' Each setter writes only when the new value differs, which gives the same result as a
            ' plain assignment.
            If m_filenamepath <> Value Then
                m_filenamepath = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes m_number, the field the constructor fills from parNumber.
    ''' </summary>
    Public Property EmployeeNumber() As String
        Get
            Return Me.m_number
        End Get
        Set(ByVal Value As String)
            If m_number <> Value Then
                m_number = Value
            End If
        End Set
    End Property

    Public Property CompanyNumber As String
        Get
            Return Me.m_company
        End Get
        Set(ByVal Value As String)
            If m_company <> Value Then
                m_company = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Any Integer is accepted for year and period, and no range is enforced here.
    ''' </summary>
    Public Property DocumentYear As Integer
        Get
            Return m_year
        End Get
        Set(ByVal Value As Integer)
            If m_year <> Value Then
                m_year = Value
            End If
        End Set
    End Property

    Public Property DocumentPeriod() As Integer
        Get
            Return m_period
        End Get
        Set(ByVal Value As Integer)
            If m_period <> Value Then
                m_period = Value
            End If
        End Set
    End Property

    Public Property DocumentSequence() As String
        Get
            Return m_sequence
        End Get
        Set(ByVal Value As String)
            If m_sequence <> Value Then
                m_sequence = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns EnumDocType.Undefined until another type is passed to the constructor or this
    ''' setter.
    ''' </summary>
    Public Property DocumentType() As EnumDocType
        Get
            Return m_type
        End Get
        Set(ByVal Value As EnumDocType)
            If m_type <> Value Then
                m_type = Value
            End If
        End Set
    End Property

End Class
