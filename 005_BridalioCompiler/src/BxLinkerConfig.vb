Imports Bridalio.Shared.CALTAVEX
Imports System.IO

Public Class BxLinkerConfig
  Public Property CreateCallGraphLog() As Boolean
  Public Property OutputFileInfo() As FileInfo
  Public Property OutputName() As String
#Disable Warning BC42105 ' Funktionen geben nicht für alle Codepfade einen Wert zurück. Dies wird als Warnung entdeckt, da es zur Laufzeit zu einer NullReferenceException oder einem ungültigen Cast kommen könnte.
#Disable Warning BC42105 ' Funktionen geben nicht für alle Codepfade einen Wert zurück. Dies wird als Warnung entdeckt, da es zur Laufzeit zu einer NullReferenceException oder einem ungültigen Cast kommen könnte.
  ''' <summary>
  ''' Only valid while CreateCallGraphLog is set; otherwise it throws NotSupportedException. The
  ''' path is the output path with its extension replaced, e.g. "prog.abs" gives "prog.lg1".
  ''' </summary>
  Public ReadOnly Property CallGraphLogFileInfo() As FileInfo
    Get
      If CreateCallGraphLog() = False Then
        Throw New NotSupportedException("LOG_FILE_INFO_ONLY_SUPPORTED_IF_ENABLED")
      End If
      Dim logPath As String = Path.ChangeExtension(OutputFileInfo.FullName, "lg1")
      Return New FileInfo(logPath)
    End Get
  End Property

  ''' <summary>
  ''' One list per instance, created with the object; callers add input files to it and cannot
  ''' replace it.
  ''' </summary>
  Public ReadOnly Property InputFiles() As BxFileList = New BxFileList()
#Enable Warning BC42105 ' Funktionen geben nicht für alle Codepfade einen Wert zurück. Dies wird als Warnung entdeckt, da es zur Laufzeit zu einer NullReferenceException oder einem ungültigen Cast kommen könnte.
#Enable Warning BC42105 ' Funktionen geben nicht für alle Codepfade einen Wert zurück. Dies wird als Warnung entdeckt, da es zur Laufzeit zu einer NullReferenceException oder einem ungültigen Cast kommen könnte.

  ''' <summary>
  ''' OutputName is taken once here and is not updated if OutputFileInfo is reassigned later.
  ''' </summary>
  Public Sub New(ByVal outFileInfo As FileInfo)
    MyBase.New()
    OutputFileInfo = outFileInfo
    OutputName = Path.GetFileNameWithoutExtension(OutputFileInfo.FullName)
  End Sub
End Class
