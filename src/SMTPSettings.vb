''' <summary>
''' Holds an SMTP server address and port plus optional credentials. The constructors set different
''' defaults: the empty one leaves port 0, UseAuth False and the strings Nothing; the two-argument
''' one sets the server with authentication off; the five-argument one sets every field.
''' </summary>
Public Class SMTPSettings
    Private strServer As String
    Private intPort As Integer
    Private bUseAuth As Boolean
    Private strUsername As String
    Private strPassword As String

    Property ServerAddress() As String
        Get
            Return strServer
        End Get
        Set(ByVal Value As String)
            strServer = Value
        End Set
    End Property

    Property ServerPort() As Integer
        Get
            Return intPort
        End Get
        Set(ByVal Value As Integer)
            intPort = Value
        End Set
    End Property

    Property UseAuth() As Boolean
        Get
            Return bUseAuth
        End Get
        Set(ByVal Value As Boolean)
            bUseAuth = Value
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

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Username and Password remain Nothing here, matching UseAuth being False.
    ''' </summary>
    Public Sub New(ByVal ServerAddress As String, ByVal ServerPort As Integer)
        Me.strServer = ServerAddress
        Me.intPort = ServerPort
        Me.bUseAuth = False
    End Sub

    ''' <summary>
    ''' The credentials are stored even when UseAuth is False; nothing here checks that the two
    ''' agree.
    ''' </summary>
    Public Sub New(ByVal ServerAddress As String, ByVal ServerPort As Integer, ByVal UseAuth As Boolean, ByVal Username As String, ByVal Password As String)
        Me.strServer = ServerAddress
        Me.intPort = ServerPort
        Me.bUseAuth = UseAuth
        Me.strUsername = Username
        Me.strPassword = Password
    End Sub
End Class
