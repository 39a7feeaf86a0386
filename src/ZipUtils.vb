Imports System
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip


Module ZipUtils
    Public Sub Unzip(ByVal SourceFile As String, ByVal OutOutFile As String)
        Dim fz As FastZip
        Dim myArray() As String
        fz = New FastZip
        myArray = Split(OutOutFile, "\")
        Dim fname As String = myArray(UBound(myArray))
        Dim sspath As String = Strings.Left(OutOutFile, Len(OutOutFile) - Len(fname))
        fz.ExtractZip(SourceFile, sspath, System.Text.RegularExpressions.Regex.Escape(fname))
    End Sub

    Public Sub FastZip(ByVal SourceFile As String, ByVal OutputFile As String)
        Dim fz As FastZip
        Dim myArray() As String
        fz = New FastZip
        myArray = Split(SourceFile, "\")
        Dim fname As String = myArray(UBound(myArray))
        Dim sspath As String = Strings.Left(SourceFile, Len(SourceFile) - Len(fname))
        fz.CreateZip(OutputFile, sspath, False, System.Text.RegularExpressions.Regex.Escape(fname))
    End Sub
End Module
