Imports System.IO

Namespace Bridalio.[Shared].CALTAVEX
''' <summary>
''' Checks and conversions of file paths.
''' </summary>
Public Class BxPathUtility

    ''' <summary>
    ''' True for a non-empty name without path separators or characters invalid in file names.
    ''' </summary>
    Public Shared Function IsValidFilename(ByVal fileName As String) As Boolean
        If String.IsNullOrEmpty(fileName) OrElse fileName.Trim().Length = 0 Then Return False
        If fileName = "." OrElse fileName = ".." Then Return False
        Return fileName.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 AndAlso
               fileName.IndexOf("\"c) < 0 AndAlso fileName.IndexOf("/"c) < 0
    End Function

    ''' <summary>
    ''' True for a path that can be made absolute and whose last part is a valid file name.
    ''' </summary>
    Public Shared Function IsValidFilePath(ByVal filePath As String) As Boolean
        If String.IsNullOrEmpty(filePath) Then Return False
        If filePath.IndexOfAny(Path.GetInvalidPathChars()) >= 0 Then Return False
        Try
            Dim full As String = Path.GetFullPath(filePath)
            Return IsValidFilename(Path.GetFileName(full))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' absolutePath relative to the folder basePath, e.g. "/p/prj" and "/p/prj/src/a.c" give
    ''' "src/a.c" (with the system's separator); a path on another root stays absolute.
    ''' </summary>
    Public Shared Function AbsoluteToRelativePath(ByVal basePath As String, ByVal absolutePath As String) As String
        Dim baseFull As String = Path.GetFullPath(basePath)
        If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then baseFull &= Path.DirectorySeparatorChar
        Dim baseUri As New Uri(baseFull)
        Dim targetUri As New Uri(Path.GetFullPath(absolutePath))
        If baseUri.Scheme <> targetUri.Scheme Then Return absolutePath
        Dim relative As String = Uri.UnescapeDataString(baseUri.MakeRelativeUri(targetUri).ToString())
        If Path.IsPathRooted(relative) OrElse relative.Contains(":") Then Return absolutePath
        Return relative.Replace("/"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' relativePath taken from the folder basePath; an absolute relativePath is returned as full
    ''' path unchanged.
    ''' </summary>
    Public Shared Function RelativeToAbsolutePath(ByVal basePath As String, ByVal relativePath As String) As String
        Dim normalized As String = relativePath.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        Return Path.GetFullPath(Path.Combine(basePath, normalized))
    End Function

    ''' <summary>
    ''' A path of at most maxLength characters for display: the middle folders give way to "...",
    ''' e.g. "C:\...\folder\file.hex". The file name itself is kept whole.
    ''' </summary>
    Public Shared Function ShortenPath(ByVal filePath As String, ByVal maxLength As Integer) As String
        If filePath Is Nothing OrElse filePath.Length <= maxLength Then Return filePath
        Dim separators() As Char = {"\"c, "/"c}
        Dim sep As Char = If(filePath.IndexOf("\"c) >= 0, "\"c, "/"c)
        Dim parts() As String = filePath.Split(separators)
        If parts.Length <= 2 Then Return filePath
        Dim head As String = parts(0) & sep & "..."
        Dim tail As String = parts(parts.Length - 1)
        Dim i As Integer = parts.Length - 2
        Do While i > 0 AndAlso (head & sep & parts(i) & sep & tail).Length <= maxLength
            tail = parts(i) & sep & tail
            i -= 1
        Loop
        Return head & sep & tail
    End Function

    ''' <summary>
    ''' name when no file or folder of that name is in folder, otherwise the name with the smallest
    ''' number from 1 on put before its extension, e.g. "main1.c".
    ''' </summary>
    Public Shared Function GetNextFreeName(ByVal folder As String, ByVal name As String) As String
        Dim baseName As String = Path.GetFileNameWithoutExtension(name)
        Dim extension As String = Path.GetExtension(name)
        Dim candidate As String = name
        Dim i As Integer = 1
        Do While File.Exists(Path.Combine(folder, candidate)) OrElse Directory.Exists(Path.Combine(folder, candidate))
            candidate = baseName & i.ToString() & extension
            i += 1
        Loop
        Return candidate
    End Function

End Class
End Namespace
