Imports System.Windows.Forms
Imports Bridalio.Shared.CALTAVEX


Namespace Bridalio.Progstudio
''' <summary>
''' Suche nach Bibliotheken im Arbeitsverzeichnis (Editor).
''' </summary>
Public Class BxAssemblerSearchDirs
    Inherits BxSearchDirectories


    ''' <summary>
    ''' Liefert eine Instanz der Klasse. 
    ''' Die Klasse wird nach dem Muster des Signleton Designpatterns erstellt.
    ''' </summary>
    ''' <returns>A BxAssemblerSearchDirs</returns>
    Public Shared Function GetInstance() As BxAssemblerSearchDirs
        If _instance Is Nothing Then
            _instance = New BxAssemblerSearchDirs
        End If
        ' The field is typed as the base class, so it is cast back. Only this class assigns the
        ' field, so the cast always succeeds.
        Return DirectCast(_instance, BxAssemblerSearchDirs)
    End Function


    Private Sub New()
        ' Adds the assembler, LibMCS51 and Modules folders below the program folder.
        Add(IO.Path.Combine(Application.StartupPath, "Assembler"))
        Add(IO.Path.Combine(Application.StartupPath, "LibMCS51"))
        Add(IO.Path.Combine(Application.StartupPath, "Modules"))
        ' Development builds search the same folders below ProjectPath.
        If IsDevelopmentVersion Then
            Add(IO.Path.Combine(ProjectPath, "Assembler"))
            Add(IO.Path.Combine(ProjectPath, "LibMCS51"))
            Add(IO.Path.Combine(ProjectPath, "Studio"))
        End If
    End Sub

    Private Shared _instance As BxSearchDirectories

End Class
End Namespace
