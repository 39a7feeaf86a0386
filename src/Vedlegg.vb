''' <summary>
''' Represents one attachment by its file path and file name. The path-only constructor leaves
''' FileName as Nothing, and nothing derives it from the path.
''' </summary>
Public Class Vedlegg
    Private strFilePath As String
    Private strFileName As String

    Property FilePath() As String
        Get
            Return strFilePath
        End Get
        Set(ByVal Value As String)
            strFilePath = Value
        End Set
    End Property

    Property FileName() As String
        Get
            Return strFileName
        End Get
        Set(ByVal Value As String)
            strFileName = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal FilePath As String)

        Me.strFilePath = FilePath

    End Sub

    Public Sub New(ByVal FilePath As String, ByVal FileName As String)
        Me.strFilePath = FilePath
        Me.strFileName = FileName
    End Sub
End Class
