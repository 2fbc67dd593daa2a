Imports System.Windows.Forms
Imports Bridalio.Shared.CALTAVEX

Namespace Bridalio.Progstudio
''' <summary>
''' Suche nach Bibliotheken im Arbeitsverzeichnis (Editor).
''' </summary>
Public Class BxSearchDirs
    Inherits BxSearchDirectories

    ''' <summary>
    ''' Liefert eine Instanz der Klasse. 
    ''' Die Klasse wird nach dem Muster des Signleton Designpatterns erstellt.
    ''' </summary>
    ''' <returns>A BxSearchDirs</returns>
    Public Shared Function GetInstance() As BxSearchDirs
        ' Created lazily on the first call; later calls return the same instance.
        If _instance Is Nothing Then
            _instance = New BxSearchDirs
        End If
        Return _instance
    End Function


    Private Sub New()

        ' Adds the user data folder, the program folder and its Modules subfolder.
        Add(Application.UserAppDataPath)
        Add(Application.StartupPath)
        Add(IO.Path.Combine(Application.StartupPath, "Modules"))
        ' Development builds also search below ProjectPath.
        If IsDevelopmentVersion Then
            Add(ProjectPath)
            Add(IO.Path.Combine(ProjectPath, "Studio\Bin"))
        End If
    End Sub

    Private Shared _instance As BxSearchDirs
End Class

End Namespace
