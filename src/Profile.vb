''' <summary>
''' Holds one newsletter profile: subject, body, sender, priority, sending flags, SMTP settings,
''' recipients and attachments. The SMTP object and both collections are created with the instance,
''' so a new profile has empty lists instead of Nothing. The property setters replace whole objects,
''' as the import modules do when they assign a new recipient list.
''' </summary>
Public Class Profile

    ''' <summary>
    ''' Low is 0, so Priority would default to Low if the constructor did not set Normal.
    ''' </summary>
    Enum EmailPriority
        Low
        Normal
        High
    End Enum
    Private strSubject As String
    Private strName As String
    Private strBody As String
    Private strFromName As String
    Private strFromEmail As String
    Private bBulk As Boolean
    Private ePriority As EmailPriority
    ''' <summary>
    ''' False by default, so the HTML editor stays enabled unless a caller turns this on.
    ''' </summary>
    Private dEditor As Boolean = False
    Private bExtended As Boolean
    Private bIsHtml As Boolean
    Private cSMTP As New SMTPSettings
    Private bIncludeImages As Boolean
    Private bLatency As Boolean = False

    ''' <summary>
    ''' The getter returns this same object, so changes made through Recivers alter the profile's
    ''' own list. The import modules bind the grid directly to it.
    ''' </summary>
    Private lContacts As New PersonsCollection
    Private lVedlegg As New VedleggCollection

    Property LowLatencyNetwork() As Boolean
        Get
            Return bLatency
        End Get
        Set(ByVal Value As Boolean)
            bLatency = Value
        End Set
    End Property

    Property FromEmail() As String
        Get
            Return strFromEmail
        End Get
        Set(ByVal Value As String)
            strFromEmail = Value
        End Set
    End Property
    Property FromName() As String
        Get
            Return strFromName
        End Get
        Set(ByVal Value As String)
            strFromName = Value
        End Set
    End Property
    Property Priority() As EmailPriority
        Get
            Return ePriority
        End Get
        Set(ByVal Value As EmailPriority)
            ePriority = Value
        End Set
    End Property
    Property DisableHTMLEditor() As Boolean
        Get
            Return dEditor
        End Get
        Set(ByVal Value As Boolean)
            dEditor = Value
        End Set
    End Property
    Property ExtendedLogfile() As Boolean
        Get
            Return bExtended
        End Get
        Set(ByVal Value As Boolean)
            bExtended = Value
        End Set
    End Property

    Property BulkSending() As Boolean
        Get
            Return bBulk
        End Get
        Set(ByVal Value As Boolean)
            bBulk = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter swaps the reference. A grid bound to the old collection keeps showing it, which
    ''' is why the import modules reset DataSource after assigning.
    ''' </summary>
    Property Recivers() As PersonsCollection
        Get
            Return lContacts
        End Get
        Set(ByVal Value As PersonsCollection)
            lContacts = Value
        End Set
    End Property
    Property AttachImages() As Boolean
        Get
            Return bIncludeImages
        End Get
        Set(ByVal Value As Boolean)
            bIncludeImages = Value
        End Set
    End Property

    Property ProfileName() As String
        Get
            Return strName
        End Get
        Set(ByVal Value As String)
            strName = Value
        End Set
    End Property

    Property Subject() As String
        Get
            Return strSubject
        End Get
        Set(ByVal Value As String)
            strSubject = Value
        End Set
    End Property

    Property Body() As String
        Get
            Return strBody
        End Get
        Set(ByVal Value As String)
            strBody = Value
        End Set
    End Property

    Property IsHTML() As Boolean
        Get
            Return bIsHtml
        End Get
        Set(ByVal Value As Boolean)
            bIsHtml = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning replaces the object, so code that still holds the previous SMTPSettings sees none
    ''' of the later changes.
    ''' </summary>
    Property SMTP() As SMTPSettings
        Get
            Return cSMTP
        End Get
        Set(ByVal Value As SMTPSettings)
            cSMTP = Value
        End Set
    End Property

    Property Vedlegg() As VedleggCollection
        Get
            Return lVedlegg
        End Get
        Set(ByVal Value As VedleggCollection)
            lVedlegg = Value
        End Set
    End Property

    ''' <summary>
    ''' Priority is the only field that needs explicit setting; the booleans already have usable
    ''' defaults and the objects are created by their field initializers.
    ''' </summary>
    Public Sub New()
        ePriority = EmailPriority.Normal
    End Sub
End Class
