Imports Bridalio.[Shared]
Imports System.IO

Namespace Bridalio.[Shared].Util
''' <summary>
''' BxEasyLog provides the option to get a new easy logging instance.
''' </summary>
Public Class BxEasyLog
  Inherits BxLog

  Private Shared INSTANCE As BxEasyLog

  ''' <summary>
  ''' Try Write line.
  ''' </summary>
  ''' <param name="format">the format of the string</param>
  ''' <param name="args">the arguments for the format</param>
  ''' <returns>always true</returns>
  Public Function TryWriteLine(ByVal format As String, ByVal ParamArray args() As Object) As Boolean
    ' TimeSpan.Zero leaves the duration column blank.
    Return TryWriteLine(TimeSpan.Zero, format, args)
  End Function

  ''' <summary>
  ''' Try Write line with a timestamp.
  ''' </summary>
  ''' <returns>always true</returns>
  Public Function TryWriteLine(ByVal duration As TimeSpan, ByVal format As String, ByVal ParamArray args() As Object) As Boolean
    ' Becomes True only if WriteLine returns, so the method either returns True or throws.
    Dim result As Boolean = False
    WriteLine(duration, format, args)
    result = True

    Return result
  End Function

  ''' <summary>
  ''' Gets the current log.
  ''' </summary>
  ''' <param name="folderPath">the path to the log folder</param>
  Public Shared Function GetCurrentLogger(ByVal folderPath As String) As BxEasyLog
    If String.IsNullOrEmpty(folderPath) Then
      Throw New NullReferenceException("The Property LoggingFolder must be set before the first use of the logger")
    End If

    Dim loggingFolder As String = folderPath
    loggingFolder = Global.System.Environment.ExpandEnvironmentVariables(loggingFolder)
    loggingFolder = Path.GetFullPath(loggingFolder)

    If Not Directory.Exists(loggingFolder) Then
      Dim pathToCreate As String = String.Empty
      Dim pathRoot As String = Path.GetPathRoot(loggingFolder)
      ' Missing levels are created from the root down, e.g. "C:\logs\app" creates "C:\logs" and
      ' then "C:\logs\app".
      Dim dirPathParts As String() = Split(loggingFolder.Substring(pathRoot.Length), Path.DirectorySeparatorChar)
      pathToCreate = pathRoot
      For index As Integer = 0 To dirPathParts.Length - 1
        Dim dir As String = dirPathParts(index)

        pathToCreate = Path.Combine(pathToCreate, dir)

        If Not Directory.Exists(pathToCreate) Then
          Directory.CreateDirectory(pathToCreate)
        End If
      Next
    End If

    ' This check uses the expanded full path, after the creation block above has run.
    If Not Directory.Exists(loggingFolder) Then
      Throw New IOException("logging folder does not exist")
    End If

    ' One file per product and day: product name, a dash and the date as yyyyMMdd, so a new day
    ' gives a new file.
    Dim FilePath As String = Path.Combine(loggingFolder, String.Format("{0}-{1}.log", My.Application.Info.ProductName, Now.Date.ToString("yyyyMMdd")))

    If Not INSTANCE Is Nothing Then
      ' The same file, compared without case, keeps the current instance unless it was closed; a
      ' different file disposes the old instance first.
      If INSTANCE.FilePath().Equals(FilePath, StringComparison.OrdinalIgnoreCase) Then
        If INSTANCE.IsClosed Then
          INSTANCE.Dispose()
          INSTANCE = Nothing
          INSTANCE = New BxEasyLog(FilePath)
        End If
      Else
        INSTANCE.Dispose()
        INSTANCE = New BxEasyLog(FilePath)
      End If
    Else
      INSTANCE = New BxEasyLog(FilePath)
    End If

    Return INSTANCE
  End Function

  ''' <summary>
  ''' creates a new logger.
  ''' </summary>
  ''' <param name="logPath">the path to the logfile</param>
  Private Sub New(ByVal logPath As String)
    MyBase.New(logPath)
  End Sub

End Class
End Namespace
