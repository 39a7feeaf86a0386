Imports System
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip


''' <summary>
''' Wraps SharpZipLib's FastZip by splitting a full path into folder and file name. The name,
''' regex-escaped so its dot matches literally, filters which entry is extracted or which file in
''' that folder is archived, without recursion. For "C:\app\temp\news.zip" the folder is
''' "C:\app\temp\" and the filter is "news\.zip".
''' </summary>
Module ZipUtils
    Public Sub Unzip(ByVal SourceFile As String, ByVal OutputFile As String)
        Dim fz As FastZip
        Dim myArray() As String
        fz = New FastZip
        myArray = Split(OutputFile, "\")
        Dim fname As String = myArray(UBound(myArray))
        Dim FolderPath As String = Strings.Left(OutputFile, Len(OutputFile) - Len(fname))
        fz.ExtractZip(SourceFile, FolderPath, System.Text.RegularExpressions.Regex.Escape(fname))
    End Sub

    Public Sub FastZip(ByVal SourceFile As String, ByVal OutputFile As String)
        Dim fz As FastZip
        Dim myArray() As String
        fz = New FastZip
        myArray = Split(SourceFile, "\")
        Dim fname As String = myArray(UBound(myArray))
        Dim FolderPath As String = Strings.Left(SourceFile, Len(SourceFile) - Len(fname))
        fz.CreateZip(OutputFile, FolderPath, False, System.Text.RegularExpressions.Regex.Escape(fname))
    End Sub
End Module
