Imports System.IO
Imports Bridalio.[Shared].CALTAVEX

Namespace Bridalio.[Shared]
''' <summary>
''' Small file and folder helpers.
''' </summary>
Public Class FileHelper

    ''' <summary>
    ''' Progress text such as "1.50 MB / 4.00 MB", with " (37 %)" appended when withPercent is set.
    ''' </summary>
    Public Shared Function GetFormatedFileProgress(ByVal currentCount As Long, ByVal totalCount As Long, ByVal withPercent As Boolean) As String
        Dim text As String = BxFileInfo.GetPrettyFileSize(currentCount) & " / " & BxFileInfo.GetPrettyFileSize(totalCount)
        If withPercent AndAlso totalCount > 0 Then
            text &= String.Format(" ({0} %)", CInt(Math.Floor(CDbl(currentCount) / CDbl(totalCount) * 100)))
        End If
        Return text
    End Function

    ''' <summary>
    ''' True when a folder can be created in the given folder: a probe folder is made and removed.
    ''' </summary>
    Public Shared Function CanUserCreateDirectories(ByVal folderPath As String) As Boolean
        If String.IsNullOrEmpty(folderPath) OrElse Not Directory.Exists(folderPath) Then Return False
        Dim probe As String = Path.Combine(folderPath, "~" & Guid.NewGuid().ToString("N"))
        Try
            Directory.CreateDirectory(probe)
            Directory.Delete(probe)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
End Namespace
