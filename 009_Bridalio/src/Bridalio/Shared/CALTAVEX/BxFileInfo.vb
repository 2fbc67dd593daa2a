Imports System.IO

Namespace Bridalio.[Shared].CALTAVEX
''' <summary>
''' Checks on files: can they be written or locked, and sizes as text.
''' </summary>
Public Class BxFileInfo

    ''' <summary>
    ''' An existing file is writeable when it can be opened for writing. A missing file counts as
    ''' writeable only when allowNonExisting is set and it can be created in its folder (the probe
    ''' file is removed again).
    ''' </summary>
    Public Shared Function IsWriteable(ByVal aPath As String, Optional ByVal allowNonExisting As Boolean = True) As Boolean
        If String.IsNullOrEmpty(aPath) Then Return False
        Try
            If File.Exists(aPath) Then
                Using fs As New FileStream(aPath, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
                End Using
                Return True
            End If
            If Not allowNonExisting Then Return False
            Using fs As New FileStream(aPath, FileMode.CreateNew, FileAccess.Write)
            End Using
            File.Delete(aPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the file exists and this process can open it while keeping others from writing
    ''' to it (readAccess) or from opening it at all (not readAccess).
    ''' </summary>
    Public Shared Function IsLockable(ByVal aPath As String, ByVal readAccess As Boolean) As Boolean
        If String.IsNullOrEmpty(aPath) OrElse Not File.Exists(aPath) Then Return False
        Try
            If readAccess Then
                Using fs As New FileStream(aPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                End Using
            Else
                Using fs As New FileStream(aPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A byte count in the largest unit that keeps the value at or above 1, e.g. 1536 gives
    ''' "1.50 KB" and 512 gives "512 Bytes".
    ''' </summary>
    Public Shared Function GetPrettyFileSize(ByVal byteCount As Decimal) As String
        Dim units() As String = {"Bytes", "KB", "MB", "GB", "TB"}
        Dim value As Decimal = byteCount
        Dim unit As Integer = 0
        Do While Math.Abs(value) >= 1024D AndAlso unit < units.Length - 1
            value /= 1024D
            unit += 1
        Loop
        If unit = 0 Then Return String.Format("{0} {1}", value, units(0))
        Return String.Format("{0:0.00} {1}", value, units(unit))
    End Function

End Class
End Namespace
