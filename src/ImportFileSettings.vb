''' <summary>
''' Stores the settings for a file import as plain strings: a file path, field and line separators,
''' and three field names. Each property simply stores and returns its value with no validation, and
''' every value starts as Nothing because the constructor assigns nothing.
''' </summary>
Public Class ImportFileSettings
    Private strFilePath As String
    ''' <summary>
    ''' Kept as strings rather than characters, so a separator value is not limited to one
    ''' character.
    ''' </summary>
    Private strFieldSeperator As String
    Private strLineSeperator As String

    Private strField1 As String
    Private strField2 As String
    Private strField3 As String

    Property Field1() As String
        Get
            Return strField1
        End Get
        Set(ByVal Value As String)
            strField1 = Value
        End Set
    End Property

    Property Field2() As String
        Get
            Return strField2
        End Get
        Set(ByVal Value As String)
            strField2 = Value
        End Set
    End Property
    Property Field3() As String
        Get
            Return strField3
        End Get
        Set(ByVal Value As String)
            strField3 = Value
        End Set
    End Property


    Property FilePath() As String
        Get
            Return strFilePath
        End Get
        Set(ByVal Value As String)
            strFilePath = Value
        End Set
    End Property

    Property FieldSeperator() As String
        Get
            Return strFieldSeperator
        End Get
        Set(ByVal Value As String)
            strFieldSeperator = Value
        End Set
    End Property

    Property LineSeperator() As String
        Get
            Return strLineSeperator
        End Get
        Set(ByVal Value As String)
            strLineSeperator = Value
        End Set
    End Property
    Public Sub New()

    End Sub
End Class
