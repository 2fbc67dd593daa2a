Imports System.IO
Imports Bridalio.[Shared].Utitilities
Imports Bridalio.[Shared].CALTAVEX

Namespace Bridalio.[Shared].Util
''' <summary>
''' Writes a header when created, then one tab-separated line per entry holding time, duration and
''' text.
''' </summary>
Public Class BxLog
  Implements IDisposable

  Private writer As TextWriter
  Private _filePath As String
  Private _isClosed As Boolean

  ''' <summary>
  ''' Indicates, if the file is closed
  ''' </summary>
  Public ReadOnly Property IsClosed() As Boolean
    Get
      Return _isClosed
    End Get
  End Property

  ''' <summary>
  ''' Write an entry to the log file.
  ''' </summary>
  ''' <param name="description">a text describing the entry</param>
  Private Sub WriteDescription(ByVal description As String, ByVal format As String, ByVal ParamArray args() As Object)
    ' LSet pads or cuts the label to 20 characters so the values line up; "Application" gets nine
    ' trailing spaces.
    Dim descriptionPart As String = LSet(description, 20)
    ' A value passed as format is itself parsed as a format string, so any literal braces in it
    ' must be doubled.
    If Not String.IsNullOrEmpty(format) Then
      Me.writer.WriteLine("{1}:{0}{2}", vbTab, descriptionPart, String.Format(format, args))
    Else
      Me.writer.WriteLine("{1}:{0}{2}", vbTab, descriptionPart, "")
    End If

  End Sub

  ''' <summary>
  ''' Writes the Header in case of a new log.
  ''' </summary>
  ''' <param name="aWriter">the writer of the log</param>
  Public Sub New(ByVal aWriter As TextWriter)
    If Me.writer IsNot aWriter Then
      Me.writer = aWriter
    End If

    ' With a null writer no header is written.
    If writer IsNot Nothing Then
      Me.writer.WriteLine("Bridalio Log File", vbTab)
      WriteDescription("Log Creation Date", Now.ToShortDateString())
      WriteDescription("Application", My.Application.Info.ProductName)
      WriteDescription("Version", My.Application.Info.Version.ToString(4))
      Me.writer.WriteLine()
      Me.writer.WriteLine("OS Info:")
      Dim os As BxOperatingSystemInfo = New BxOperatingSystemInfo()
      WriteDescription("Name", os.Caption)
      ' The architecture and service pack lines are left out when the values are empty.
      If Not String.IsNullOrEmpty(os.Architecture) Then
        WriteDescription("Architecture", os.Architecture)
      End If

      If Not String.IsNullOrEmpty(os.CSDVersion) Then
        WriteDescription("Service Pack", os.CSDVersion)
      End If

      WriteDescription("OS-Version", os.Version)
      WriteDescription("SerialNumber", os.SerialNumber)
      WriteDescription("Country-Code", os.CountryCode)
      WriteDescription("OS Install Date", os.InstallDate.ToShortDateString())
      WriteDescription("CPU", BxOSInfo.GetCpuName())
      WriteDescription("Installed Memory", "{0}", BxFileInfo.GetPrettyFileSize(BxOSInfo.GetTotalInstalledPyhsicalMemoryInBytes()))
      WriteDescription("Usable Memory", "{0}", BxFileInfo.GetPrettyFileSize(BxOSInfo.GetTotalUsablePhysicalMemoryInBytes()))
      ' Column header matching the layout written by WriteLine: time, duration, description.
      Me.writer.WriteLine("Time     {0}Duration          {0}Description", vbTab)
      ' Flushed so the header is on disk before the first entry.
      Me.writer.Flush()
    End If

  End Sub

  ''' <summary>
  ''' Opens (or creates) the log file at aFilePath for appending and writes the header.
  ''' </summary>
  Public Sub New(ByVal aFilePath As String)
    Me.New(New StreamWriter(aFilePath, True))
    _filePath = aFilePath
  End Sub

  ''' <summary>
  ''' Write line to the log file.
  ''' </summary>
  ''' <param name="format">the log entry with or without format strings</param>
  ''' <param name="args">the values for the format string</param>
  Public Sub WriteLine(ByVal format As String, ByVal ParamArray args() As Object)
    WriteLine(TimeSpan.Zero, format, args)
  End Sub

  ''' <summary>
  ''' Write line to the log file with a timestamp
  ''' </summary>
  ''' <param name="duration">the duration of a process</param>
  ''' <param name="format">the error message with format strings</param>
  ''' <param name="args">the values for the format string</param>
  Public Sub WriteLine(ByVal duration As TimeSpan, ByVal format As String, ByVal ParamArray args() As Object)
    ' "T" is the long time pattern of the current culture.
    Dim timestamp As String = Now.ToString("T")
    Dim text As String = String.Format(format, args)
    ' Sixteen spaces keep the column width when there is no duration; a value such as 1.5 seconds
    ' prints as "00:00:01.5000000", also 16 characters. A real zero duration therefore shows as
    ' blank.
    Dim durationString As String = New String(" "c, 16)

    If duration <> TimeSpan.Zero Then
      durationString = duration.ToString()
    End If
    Me.writer.WriteLine(String.Format("{1}{0}{2}{0}{3}", vbTab, timestamp, durationString, text))
    ' Flushed after every line so entries already written reach the file even if the process ends
    ' abruptly.
    Me.writer.Flush()
  End Sub

  ''' <summary>
  ''' Gets the file path
  ''' </summary>
  Public ReadOnly Property FilePath() As String
    Get
      Return _filePath
    End Get
  End Property


  ''' <summary>
  ''' Flush the log
  ''' </summary>
  Public Sub Flush()
    Me.writer.Flush()
  End Sub

  ''' <summary>
  ''' Close the underlying file
  ''' </summary>
  Public Sub Close()
    Me.writer.Flush()
    Me.writer.Close()
    ' BxEasyLog checks this flag to replace a closed instance.
    Me._isClosed = True
  End Sub

  ''' <summary>
  ''' <see cref="System.IDisposable.Dispose"/>
  ''' </summary>
  Private disposed As Boolean '=false default

  ''' <summary>
  ''' <see cref="System.IDisposable.Dispose"/>
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' The writer is closed only if Close has not run yet; repeated calls do nothing.
    If Not Me.disposed Then
      If disposing Then
        If Not Me.IsClosed Then
          Me.writer.Close()
        End If
        Me.writer.Dispose()
      End If
    End If
    Me.disposed = True
  End Sub

  ''' <summary>
  ''' <see cref="System.IDisposable.Dispose"/>
  ''' </summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
End Class
End Namespace
