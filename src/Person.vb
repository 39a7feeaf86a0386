''' <summary>
''' Represents one recipient: an email address and optional first and last names. The constructors
''' leave different defaults. The parameterless one leaves both names Nothing, which is what the
''' import modules build on, while the email-only one sets them to "".
''' </summary>
Public Class Person
    Private strEmail As String
    Private strFirstname As String
    Private strLastname As String

    Property Email() As String
        Get
            Return strEmail
        End Get
        Set(ByVal Value As String)
            strEmail = Value
        End Set
    End Property

    Property Firstname() As String
        Get
            Return strFirstname
        End Get
        Set(ByVal Value As String)
            strFirstname = Value
        End Set
    End Property

    Property Lastname() As String
        Get
            Return strLastname
        End Get
        Set(ByVal Value As String)
            strLastname = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The parameters come in the order first name, last name, email, which differs from the field
    ''' order.
    ''' </summary>
    Public Sub New(ByVal Firstname As String, ByVal Lastname As String, ByVal Email As String)
        Me.strEmail = Email
        Me.strFirstname = Firstname
        Me.strLastname = Lastname
    End Sub

    Public Sub New(ByVal Email As String)
        Me.strEmail = Email
        Me.strFirstname = ""
        Me.strLastname = ""
    End Sub
End Class
