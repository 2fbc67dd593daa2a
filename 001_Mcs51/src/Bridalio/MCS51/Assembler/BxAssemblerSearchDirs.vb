Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Ordered list of include folders shared through GetInstance. The constructor fills it with three
''' folders below the library's own folder.
''' </summary>
Public Class BxAssemblerSearchDirs
    Inherits Collections.ObjectModel.Collection(Of String)

#Region "   private Members"
    Private Shared sInstance As BxAssemblerSearchDirs
#End Region

#Region "   public methods"
    ''' <summary>
    ''' Every caller gets the same list, so folders added by one caller affect every later lookup.
    ''' </summary>
    Public Shared Function GetInstance() As BxAssemblerSearchDirs
        If (BxAssemblerSearchDirs.sInstance Is Nothing) Then
            BxAssemblerSearchDirs.sInstance = New BxAssemblerSearchDirs()
        End If
        Return BxAssemblerSearchDirs.sInstance
    End Function

    ''' <summary>
    ''' Returns a full path for an include file. A missing file does not throw; the name comes back
    ''' unchanged.
    ''' </summary>
    Public Function GetAbsolutPath(ByVal theIncludeFilename As String) As String

        ' This check is outside the Try, so Nothing is the only input that throws.
        If theIncludeFilename Is Nothing Then Throw New System.ArgumentNullException(My.StaticStrings.AssemblerLibApp.BxAssemblerSearchDirs.GetAbsolutPath_argumentNullException)

        Dim fileFound As Boolean
        Dim i As Integer
        Dim fullPath As String

        Try
            fileFound = False
            i = 0
            fullPath = Nothing

            ' Folders are tried in list order, and the first folder holding the file wins.
            While ((fileFound = False) AndAlso (i < Count))
                fullPath = IO.Path.Combine(Me.Item(i), theIncludeFilename)
                If (IO.File.Exists(fullPath)) Then
                    fileFound = True
                End If
                i = i + 1
            End While

            ' A file found from the current directory, or given as an absolute path, replaces any
            ' search-folder match.
            If (IO.File.Exists(theIncludeFilename)) Then
                Dim currentDir As String = System.Environment.CurrentDirectory
                fileFound = True
                fullPath = IO.Path.GetFullPath(theIncludeFilename)
            End If

            'If file not found throw exception
            If (fileFound = False) Then
                Dim filenameNotFound As String = String.Format(My.StaticStrings.AssemblerLibApp.BxAssemblerSearchDirs.GetAbsolutPath_filenameNotFound, theIncludeFilename)
                Throw New System.IO.FileNotFoundException(filenameNotFound, theIncludeFilename)
            End If

        Catch ex As System.Exception
            ' Any failure, including the not-found exception above, returns the name as given, so
            ' callers must check existence themselves.
            fullPath = theIncludeFilename
        End Try

        Return fullPath

    End Function
#End Region

#Region "   private methods"
    Private Sub New()

        ' Folders are relative to this assembly's location, not to the current directory.
        Dim destDir As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)

        Me.Add(IO.Path.Combine(destDir, My.StaticStrings.AssemblerLibApp.BxAssemblerSearchDirs.Directory1))
        Me.Add(IO.Path.Combine(destDir, My.StaticStrings.AssemblerLibApp.BxAssemblerSearchDirs.Directory2))
        Me.Add(IO.Path.Combine(destDir, My.StaticStrings.AssemblerLibApp.BxAssemblerSearchDirs.Directory3))

    End Sub
#End Region

End Class
End Namespace
