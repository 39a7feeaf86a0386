''' <summary>
''' Holds the connection details, table name, column names and extra query text that the SQL import
''' modules splice into a connection string and a SELECT statement. Each property only stores and
''' returns its value, with no checks, and every string starts as Nothing because the constructor
''' sets nothing.
''' </summary>
Public Class DBSettings
    Private strServer As String
    Private strDatabase As String
    Private strUsername As String
    Private strPassword As String
    Private strTable As String
    Private strFieldEmail As String
    Private strFieldFirstname As String
    Private strFieldLastname As String
    ''' <summary>
    ''' Appended after the table name with one space, so it can carry a clause such as "WHERE
    ''' active=1"; Nothing or "" adds nothing, because Len of Nothing is 0.
    ''' </summary>
    Private strExtraSQL As String

    Private eDBType As DatabaseType

    Enum DatabaseType
        MSSQL
        MySQL
    End Enum


    Property ExtraSQL() As String
        Get
            Return strExtraSQL
        End Get
        Set(ByVal Value As String)
            strExtraSQL = Value
        End Set
    End Property

    Property Server() As String
        Get
            Return strServer
        End Get
        Set(ByVal Value As String)
            strServer = Value
        End Set
    End Property

    Property Database() As String
        Get
            Return strDatabase
        End Get
        Set(ByVal Value As String)
            strDatabase = Value
        End Set
    End Property

    Property Username() As String
        Get
            Return strUsername
        End Get
        Set(ByVal Value As String)
            strUsername = Value
        End Set
    End Property
    Property Password() As String
        Get
            Return strPassword
        End Get
        Set(ByVal Value As String)
            strPassword = Value
        End Set
    End Property
    Property Table() As String
        Get
            Return strTable
        End Get
        Set(ByVal Value As String)
            strTable = Value
        End Set
    End Property
    ''' <summary>
    ''' Always the first column selected, so the importers read the email at reader index 0.
    ''' </summary>
    Property FieldEmail() As String
        Get
            Return strFieldEmail
        End Get
        Set(ByVal Value As String)
            strFieldEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' A name column is left out with an empty string or Nothing.
    ''' </summary>
    Property FieldFirstname() As String
        Get
            Return strFieldFirstname
        End Get
        Set(ByVal Value As String)
            strFieldFirstname = Value
        End Set
    End Property
    ''' <summary>
    ''' Its reader index depends on the first-name column: 2 when FieldFirstname is set, otherwise
    ''' 1.
    ''' </summary>
    Property FieldLastname() As String
        Get
            Return strFieldLastname
        End Get
        Set(ByVal Value As String)
            strFieldLastname = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to MSSQL, because an unassigned enum field is 0 and MSSQL is the first member.
    ''' </summary>
    Property DBType() As DatabaseType
        Get
            Return eDBType
        End Get
        Set(ByVal Value As DatabaseType)
            eDBType = Value
        End Set
    End Property

    Public Sub New()

    End Sub
End Class
