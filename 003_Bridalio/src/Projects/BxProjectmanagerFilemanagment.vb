Imports System.IO

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The disk side of the project tree: creating the files and folders that new nodes stand for,
    ''' and deleting files. Each call reports failure instead of throwing.
    ''' </summary>
    Public NotInheritable Class BxProjectmanagerFilemanagment

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Makes sure the folder exists; True when it exists afterwards.
        ''' </summary>
        Public Shared Function CreateFolder(ByVal path As String) As Boolean
            If String.IsNullOrEmpty(path) Then Return False
            Try
                If Not Directory.Exists(path) Then Directory.CreateDirectory(path)
                Return True
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            Catch ex As ArgumentException
            Catch ex As NotSupportedException
            End Try
            BxPsLog.TryWriteLine("Unable to create folder {0}", path)
            Return False
        End Function

        ''' <summary>
        ''' Makes sure the file and its folder exist; an existing file keeps its content. True when
        ''' the file exists afterwards.
        ''' </summary>
        Public Shared Function CreateFile(ByVal path As String) As Boolean
            If String.IsNullOrEmpty(path) Then Return False
            Try
                Dim folder As String = IO.Path.GetDirectoryName(path)
                If Not String.IsNullOrEmpty(folder) AndAlso Not CreateFolder(folder) Then Return False
                If Not File.Exists(path) Then File.Create(path).Close()
                Return True
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            Catch ex As ArgumentException
            Catch ex As NotSupportedException
            End Try
            BxPsLog.TryWriteLine("Unable to create file {0}", path)
            Return False
        End Function

        ''' <summary>
        ''' Deletes the file; True when it is gone afterwards.
        ''' </summary>
        Public Shared Function DeleteFile(ByVal path As String) As Boolean
            If String.IsNullOrEmpty(path) Then Return False
            Try
                If File.Exists(path) Then File.Delete(path)
                Return True
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            Catch ex As ArgumentException
            Catch ex As NotSupportedException
            End Try
            BxPsLog.TryWriteLine("Unable to delete file {0}", path)
            Return False
        End Function

    End Class

End Namespace
