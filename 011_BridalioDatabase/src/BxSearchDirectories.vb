Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows.Forms

Namespace Global.Bridalio.Shared.CALTAVEX

    ''' <summary>
    ''' Ordered list of folders that are searched for a file. Subclasses fill it in their
    ''' constructor; the first folder holding the file wins.
    ''' </summary>
    Public Class BxSearchDirectories
        Inherits Collection(Of String)

        ''' <summary>
        ''' True while the program runs under a debugger, i.e. from the development environment.
        ''' </summary>
        Public Shared ReadOnly Property IsDevelopmentVersion As Boolean
            Get
                Return Debugger.IsAttached
            End Get
        End Property

        ''' <summary>
        ''' The project folder of a development build: the folder that holds the "bin" folder the
        ''' program runs from. Outside a "bin" folder it is the program folder itself.
        ''' </summary>
        Public Shared ReadOnly Property ProjectPath As String
            Get
                Dim dir As DirectoryInfo = New DirectoryInfo(Application.StartupPath)
                Dim current As DirectoryInfo = dir
                While current IsNot Nothing
                    If String.Equals(current.Name, "bin", StringComparison.OrdinalIgnoreCase) AndAlso current.Parent IsNot Nothing Then
                        Return current.Parent.FullName
                    End If
                    current = current.Parent
                End While
                Return dir.FullName
            End Get
        End Property

        ''' <summary>
        ''' Returns the full path of the first folder in the list that holds fileName, or Nothing
        ''' when no folder does.
        ''' </summary>
        Public Function FindFile(ByVal fileName As String) As String
            If String.IsNullOrEmpty(fileName) Then Return Nothing
            For Each folder As String In Me
                If String.IsNullOrEmpty(folder) Then Continue For
                Dim candidate As String = Path.Combine(folder, fileName)
                If File.Exists(candidate) Then Return Path.GetFullPath(candidate)
            Next
            Return Nothing
        End Function

    End Class

End Namespace
