Imports System.IO

Namespace Bridalio.[Shared].CALTAVEX
''' <summary>
''' Hands out temporary files in a folder of their own per process (under the system temp folder)
''' and removes them again.
''' </summary>
Public Class BxTemporaryFileProvider

    Private Const RootFolderName As String = "BxTemporaryFiles"
    Private Shared ReadOnly _lock As New Object

    Private Shared ReadOnly Property RootFolder As String
        Get
            Return Path.Combine(Path.GetTempPath(), RootFolderName)
        End Get
    End Property

    Private Shared ReadOnly Property ProcessFolder As String
        Get
            Return Path.Combine(RootFolder, Process.GetCurrentProcess().Id.ToString())
        End Get
    End Property

    ''' <summary>
    ''' Creates a new empty file and returns its full path.
    ''' </summary>
    Public Shared Function GetNewTemporaryFile() As String
        SyncLock _lock
            Directory.CreateDirectory(ProcessFolder)
            Dim fileName As String = Path.Combine(ProcessFolder, Guid.NewGuid().ToString("N") & ".tmp")
            Using fs As New FileStream(fileName, FileMode.CreateNew, FileAccess.Write)
            End Using
            Return fileName
        End SyncLock
    End Function

    ''' <summary>
    ''' Deletes the temporary files of this process; files still in use are left.
    ''' </summary>
    Public Shared Sub CleanUpTemporaryFiles()
        SyncLock _lock
            DeleteFolder(ProcessFolder)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Deletes the temporary files left by processes that no longer run (e.g. after a crash), and
    ''' those of this process.
    ''' </summary>
    Public Shared Sub ForceCleanUpTemporaryFiles()
        SyncLock _lock
            If Not Directory.Exists(RootFolder) Then Exit Sub
            For Each folder As String In Directory.GetDirectories(RootFolder)
                Dim pid As Integer
                If Integer.TryParse(Path.GetFileName(folder), pid) AndAlso IsRunningOtherProcess(pid) Then Continue For
                DeleteFolder(folder)
            Next
        End SyncLock
    End Sub

    Private Shared Function IsRunningOtherProcess(ByVal pid As Integer) As Boolean
        If pid = Process.GetCurrentProcess().Id Then Return False
        Try
            Using p As Process = Process.GetProcessById(pid)
                Return Not p.HasExited
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Sub DeleteFolder(ByVal folder As String)
        If Not Directory.Exists(folder) Then Exit Sub
        For Each f As String In Directory.GetFiles(folder)
            Try
                File.Delete(f)
            Catch ex As Exception
            End Try
        Next
        Try
            Directory.Delete(folder)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
