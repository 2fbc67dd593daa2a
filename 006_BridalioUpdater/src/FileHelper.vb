Public Class FileHelper
    ''' <summary>
    ''' Returns True only if the file exists and cannot be opened with an exclusive read-write lock,
    ''' so denied access also counts as in use. A missing file returns False.
    ''' </summary>
    Public Shared Function FileInUse(ByVal sFile As String) As Boolean

        Dim ff As Short
        Dim bReturn As Boolean = False

        'Check that file exists
        If System.IO.File.Exists(sFile) Then
            Try
                'Get a free file number
                ff = FreeFile()

                'Try to open the file and lock it
                FileOpen(ff, sFile, OpenMode.Binary, OpenAccess.ReadWrite, _
                OpenShare.LockReadWrite)

                'If we got this far the file is not in use

                'Close the file
                FileClose(ff)
            Catch
                'If we got to here then the file is in use
                bReturn = True

            End Try
        Else
            'The file doesn´t exist
        End If

        Return bReturn

    End Function

End Class
