Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Bridalio.Driver.Setup


Namespace Bridalio.Driver.Setup
Partial Public Class HardwareHelperGUI
  Inherits Form

  Private _detectedWindowsVersion As String = ""
  ''' <summary>
  ''' Keys are the English texts. Each key used must be added in both branches of the constructor,
  ''' or the lookup throws KeyNotFoundException.
  ''' </summary>
  Private ReadOnly _localization As New Dictionary(Of String, String)
  Private ReadOnly _allowedWindowsVersions As New Dictionary(Of String, String)

#Region " CONSTANTS "

  Const FORMAT_MESSAGE_ALLOCATE_BUFFER As Integer = &H100
  Const FORMAT_MESSAGE_IGNORE_INSERTS As Integer = &H200
  Const FORMAT_MESSAGE_FROM_STRING As Integer = &H400
  Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000
  Const FORMAT_MESSAGE_FROM_HMODULE As Integer = &H800
  Const FORMAT_MESSAGE_ARGUMENT_ARRAY As Integer = &H2000
  Const FORMAT_MESSAGE_MAX_WIDTH_MASK As Integer = &HFF

  Const LANG_NEUTRAL = &H0
  Const LANG_GERMAN = &H7
  Const LANG_FRENCH = &HC
  Const LANG_ENGLISH = &H9

  Const SUBLANG_DEFAULT = &H1
  Const SUBLANG_FRENCH = &H1
  Const SUBLANG_ENGLISH_US = &H1
  Const SUBLANG_GERMAN = &H1

#End Region

#Region "Types"

  ''' <summary>
  ''' Base of the objects each DoWork passes to its RunWorkerCompleted through e.Result.
  ''' </summary>
  Private Class StepResult
    Property Success As Boolean
  End Class

  Private Class CheckWindowsResult
    Inherits StepResult

    Public Sub New(success As Boolean, aSubText As String)
      Me.Success = success
      Me._subText = aSubText
    End Sub

    ReadOnly Property SubText As String
  End Class

  Private Class SearchDriverResult
    Inherits StepResult

    Public Sub New(aSuccessFlag As Boolean, aInfList As String())
      Me.Success = aSuccessFlag
      Me._infFiles = aInfList
    End Sub

    ReadOnly Property InfFiles As String()
  End Class

  Private Class InstallDriverResult
    Inherits StepResult

    Public Sub New(aSuccessFlag As Boolean)
      Me.Success = aSuccessFlag
    End Sub
  End Class

#End Region

#Region "Private member"

  Private Shared _silentMode As Boolean = False
  Private Shared _noInstallation As Boolean = False
  Private _secondsToClose As Integer = 8
  Private _finished As Boolean

#End Region

#Region "Private Methodes"

  Private Sub FakeInstallationOfUninstaller()
    Dim version As Version = WindowsVersion.GetOSVersion()

    'on Windows 7
    If version.Major = 6 AndAlso version.Minor = 1 Then
      Dim aUnistallInfo As New UninstallInformation()
      ' A new braced GUID is made on each run, so the key deleted below belongs only to this run.
      aUnistallInfo.ProgramName = Guid.NewGuid().ToString("B")
      aUnistallInfo.Publisher = "Bridalio"
      aUnistallInfo.UninstallString = Application.ExecutablePath
      aUnistallInfo.DisplayName = "Bridalio Treiber"
      aUnistallInfo.DisplayVersion = "1.0"

      UninstallManager.AddUnistallInformation(aUnistallInfo)

      'Wait, Windows Explorer if slow....
      Threading.Thread.Sleep(500)
      ' Deleting a key under HKEY_LOCAL_MACHINE needs administrator rights.
      Microsoft.Win32.Registry.LocalMachine.DeleteSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & aUnistallInfo.ProgramName)
    End If
  End Sub

  Private Sub ParseConfFile()
    Dim aConfFile As String = IO.Path.Combine(Application.StartupPath, "conf.txt")
    If Not IO.File.Exists(aConfFile) Then
      MsgBox(_localization("failed to load the application configuartion"), MsgBoxStyle.Critical)
      Return
    End If

    Using aFile As New IO.StreamReader(aConfFile)
      Dim aline As String = aFile.ReadLine()
      While aline IsNot Nothing
        If aline.StartsWith("Allowed Windows Versions:") Then
          ' The version list is the line after the header; it is read here and never checked as a
          ' map or comment line. A version listed twice makes Add throw.
          Dim values As String() = Split(aFile.ReadLine(), ",")
          For Each aValue As String In values
            _allowedWindowsVersions.Add(aValue.Trim(), "")
          Next
        ElseIf Not aline.StartsWith(";") Then
          ' Example: "map Windows 10 => win10" gives key "Windows 10" and value "win10"; the key
          ' may not contain "=". The value is later used as the driver folder under the startup
          ' path.
          Dim aValueMatch As Match = Regex.Match(aline, "^map\s+(?<key>[^=]+)=>(?<value>.+)$")
          If aValueMatch.Success Then
            Dim key As String = aValueMatch.Groups("key").Value.Trim()
            Dim value As String = aValueMatch.Groups("value").Value.Trim()
            ' A map line only takes effect for a version already listed, so the "Allowed Windows
            ' Versions:" line must come before its map lines.
            If _allowedWindowsVersions.ContainsKey(key) Then _allowedWindowsVersions(key) = value
          End If
        End If
        aline = aFile.ReadLine()
      End While
    End Using
  End Sub

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Only a German culture gets German texts; every other culture uses English.
  ''' </summary>
  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    If Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de" Then
      _localization.Add("Device Driver Setup", "Gerätetreiber Installation")
      _localization.Add("Detecting Windows Version", "Überprüfe die Windows Version")
      _localization.Add("Searching Driver", "Suche nach passenden Treibern")
      _localization.Add("Installing Driver", "Installation")
      _localization.Add("Detected x, but it's not supported", "Installiert ist {0}, wird aber nicht unterstützt.")
      _localization.Add("Found {0} matching device driver", "Es wurde {0} passender Treiber gefunden.")
      _localization.Add("Found {0} matching device drivers", "Es wurden {0} passende Geräte Treiber gefunden.")
      _localization.Add("Sorry, I didn't found any suitable device drivers", "Es wurden keine passenden Gerätetreiber gefunden.")
      _localization.Add("Installing driver {0} of {1}", "Treiber {0} von {1} wird installiert.")
      _localization.Add("{0} is not existing", "{0} konnte nicht gefunden werden")
      _localization.Add("failed to install {0}", "Die Installation von {0} ist fehlgeschlagen")
      _localization.Add("Closing in {0} sec", "Beenden in {0} s")
      _localization.Add("failed to load the application configuartion", "Das laden der Anwendungskonfiguration ist fehlgeschlagen")
    Else
      _localization.Add("Device Driver Setup", "Device Driver Setup")
      _localization.Add("Detecting Windows Version", "Detecting Windows Version")
      _localization.Add("Searching Driver", "Searching Driver")
      _localization.Add("Installing Driver", "Installing Driver")
      _localization.Add("Detected x, but it's not supported", "Detected {0}, but it's not supported")
      _localization.Add("Found {0} matching device driver", "Found {0} matching device driver")
      _localization.Add("Found {0} matching device drivers", "Found {0} matching device drivers")
      _localization.Add("Sorry, I didn't found any suitable device drivers", "Sorry, I didn't found any suitable device drivers")
      _localization.Add("Installing driver {0} of {1}", "Installing driver {0} of {1}")
      _localization.Add("{0} is not existing", "{0} is not existing")
      _localization.Add("failed to install {0}", "failed to install {0}")
      _localization.Add("Closing in {0} sec", "Closing in {0} sec")
      _localization.Add("failed to load the application configuartion", "failed to load the application configuartion")
    End If

    Label1.Text = _localization("Device Driver Setup")
    ProgressStep1.ProgressText = _localization("Detecting Windows Version")
    ProgressStep2.ProgressText = _localization("Searching Driver")
    ProgressStep3.ProgressText = _localization("Installing Driver")

    For Each anArg As String In My.Application.CommandLineArgs
      If anArg.Equals("/S", StringComparison.OrdinalIgnoreCase) Then
        ' Silent mode still runs all steps, with an invisible window, and skips the 600 ms pauses.
        Me.Opacity = 0
        _silentMode = True
      ElseIf anArg.Equals("/NI", StringComparison.OrdinalIgnoreCase) Then
      End If
    Next

    FakeInstallationOfUninstaller()
  End Sub

#End Region

#Region "Properties"

  Private WriteOnly Property Finished As Boolean
    Set(value As Boolean)
      ' Only the change to True starts CloseTimer; setting it again does nothing.
      If value <> _finished Then
        _finished = value

        If _finished Then
          CloseTimer.Enabled = True
        End If
      End If
    End Set
  End Property

#End Region

#Region "eventhandler"

  Protected Overrides Sub OnShown(e As EventArgs)
    MyBase.OnShown(e)

    ' Runs before the first worker and after the constructor has filled _localization. If conf.txt
    ' is missing, no version is allowed and the check fails.
    ParseConfFile()

    ProgressStep1.State = ProgressState.Started
    CheckWindowsVersionWorker.RunWorkerAsync()
  End Sub

  Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
    ' With _secondsToClose at 8 and a 1000 ms interval, the ticks show 8 down to 1 and the ninth
    ' tick closes the form, about nine seconds after Finished is set.
    If _secondsToClose = 0 Then
      CloseTimer.Enabled = False
      Close()
    Else
      _finished = True

      CloseButton.Text = String.Format(_localization("Closing in {0} sec"), _secondsToClose)
      CloseButton.Visible = True
      _secondsToClose -= 1
    End If
  End Sub

  Protected Overrides Sub OnClosing(e As ComponentModel.CancelEventArgs)
    ' The window cannot be closed until a step has ended the run, so the user cannot interrupt an
    ' installation.
    If Not _finished Then
      e.Cancel = True
    End If

    MyBase.OnClosing(e)
  End Sub

  Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
    Close()
  End Sub

#Region "Worker"

  Private Sub CheckWindowsVersionWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles CheckWindowsVersionWorker.DoWork
    If Not _silentMode Then Threading.Thread.Sleep(600)

    Dim success As Boolean = False
    Dim detectedWindows As String = WindowsVersion.GetReadableName()

    For Each aVersion As KeyValuePair(Of String, String) In _allowedWindowsVersions
      ' The first key found as a substring of the readable name wins, so a key contained in
      ' another version's name can take that version's match.
      If detectedWindows.Contains(aVersion.Key) Then
        _detectedWindowsVersion = aVersion.Key
        success = True
        Exit For
      End If
    Next

    If Not success Then
      detectedWindows = String.Format(_localization("Detected x, but it's not supported"), detectedWindows)
    End If

    e.Result = New CheckWindowsResult(success, detectedWindows)
  End Sub

  Private Sub CheckWindowsVersionWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles CheckWindowsVersionWorker.RunWorkerCompleted

    If e.Error IsNot Nothing Then
      MsgBox(e.Error.ToString(), MsgBoxStyle.Critical)
      Return
    End If
    Dim result As CheckWindowsResult = e.Result

    ProgressStep1.SubText = result.SubText
    ProgressStep1.SubTextVisible = True

    If result.Success Then

      ProgressStep1.State = ProgressState.Finished
      ProgressStep2.State = ProgressState.Started

      SearchDriverWorker.RunWorkerAsync()
    Else

      ProgressStep1.State = ProgressState.Failed
      Finished = True
    End If
  End Sub

  Private Sub SearchDriverWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles SearchDriverWorker.DoWork
    If Not _silentMode Then Threading.Thread.Sleep(600)
    Dim infFiles As String()

    'Search the folder for all inf files
    Dim aDriverFolder As String = IO.Path.Combine(Application.StartupPath, _allowedWindowsVersions(_detectedWindowsVersion))
    ' The folder name comes from the map entry of the detected version. A missing folder counts as
    ' no driver found.
    If Not IO.Directory.Exists(aDriverFolder) Then
      e.Result = New SearchDriverResult(False, {})
      Return
    End If

    infFiles = IO.Directory.GetFiles(aDriverFolder, "*.inf")
    'if the array is empty, there is no inf file
    If infFiles.Length > 0 Then
      Dim infFilesList As List(Of String) = New List(Of String)(infFiles)
      ' The loop below walks backwards so that RemoveAt(i) only shifts entries that were already
      ' checked.
      Dim anOsName As String = WindowsVersion.GetInf2CatOSName()

      'We check here if the .inf file contains a ";Disallow:" entry inside, so we do not install the driver because it is 
      'The wrong driver (x86/x64).
      For i = infFilesList.Count - 1 To 0 Step -1
        ' Only the first ";Disallow:" line of a file counts, and it must end in a line break, so
        ' one on the last line without a newline is not matched.
        Dim aDisallowMatch As Match = Regex.Match(IO.File.ReadAllText(infFilesList(i)), ";Disallow:([^\n\r]*)(\n|\r)")

        If aDisallowMatch.Success Then
          Dim disallowStrings As String() = Split(aDisallowMatch.Groups(1).Value, ",")
          For aDisallowIndex = 0 To disallowStrings.Length - 1
            disallowStrings(aDisallowIndex) = Trim(disallowStrings(aDisallowIndex))
            ' Entries are trimmed and compared with GetInf2CatOSName() ignoring case; one match
            ' drops the whole file.
            If anOsName.Equals(disallowStrings(aDisallowIndex), StringComparison.OrdinalIgnoreCase) Then
              infFilesList.RemoveAt(i)
              ' Leaves only the inner loop, so each file is removed at most once.
              Exit For
            End If
          Next
        End If
      Next

      infFiles = infFilesList.ToArray()
    End If

    ' Success needs at least one file left after the filter.
    e.Result = New SearchDriverResult(infFiles.Length > 0, infFiles)
  End Sub

  Private Sub SearchDriverWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles SearchDriverWorker.RunWorkerCompleted

    If e.Error IsNot Nothing Then
      MsgBox(e.Error.ToString(), MsgBoxStyle.Critical)
      Finished = True
      Return
    End If
    Dim result As SearchDriverResult = e.Result

    If result.Success Then
      ProgressStep2.State = ProgressState.Finished

      ' Picks the singular text when exactly one driver was found.
      If result.InfFiles.Length = 1 Then
        ProgressStep2.SubText = String.Format(_localization("Found {0} matching device driver"), result.InfFiles.Length)
      Else
        ProgressStep2.SubText = String.Format(_localization("Found {0} matching device drivers"), result.InfFiles.Length)
      End If

      ProgressStep3.State = ProgressState.Started
      InstallDriverWorker.RunWorkerAsync(result.InfFiles)
    Else
      ProgressStep2.State = ProgressState.Failed
      ProgressStep2.SubText = _localization("Sorry, I didn't found any suitable device drivers")

      Finished = True
    End If

    ProgressStep2.SubTextVisible = True
  End Sub

  Private Sub InstallDriverWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles InstallDriverWorker.DoWork
    Dim hasErrors As Boolean = False
    Dim bw As BackgroundWorker = sender

    Try
      Dim infFiles As String() = e.Argument

      For i As Integer = 0 To infFiles.Length - 1
        ' The progress value is the file index, not a percentage; only the text is displayed.
        bw.ReportProgress(i, String.Format(_localization("Installing driver {0} of {1}"), i + 1, infFiles.Length))

        If Not IO.File.Exists(infFiles(i)) Then
          bw.ReportProgress(i, String.Format(_localization("{0} is not existing"), IO.Path.GetFileName(infFiles(i))))

          hasErrors = True
          Exit For
        Else
          Dim MachineName, ErrorMessage As New Text.StringBuilder(FORMAT_MESSAGE_ALLOCATE_BUFFER)
          Dim lpSource As String
          Dim dwLanguageId, dwMessageId As Int64
          Dim Flags As Integer = 2
          'Driver installieren 
          If Not NewDev.DiInstallDriver(0, infFiles(i), Flags, False) Then
            ' Wenn einen Fehler entsteht:
            Dim dwFlags As Int64 = FORMAT_MESSAGE_FROM_SYSTEM Or FORMAT_MESSAGE_IGNORE_INSERTS
            ' Neutral language with the default sublanguage: (1 << 10) Or 0 = &H400.
            dwLanguageId = (SUBLANG_DEFAULT << 10) Or LANG_NEUTRAL
            ' The constant only serves as the buffer length, 256 characters.
            lpSource = Space(FORMAT_MESSAGE_ALLOCATE_BUFFER)
            ' Read right after the failed call, before any other API call can overwrite the last
            ' error code.
            dwMessageId = NewDev.GetLastError()
            Dim formatResult As Int64 = NewDev.FormatMessage(dwFlags, 0L, dwMessageId, dwLanguageId, lpSource, Len(lpSource), Nothing)
            Console.WriteLine(infFiles(i).ToString())
            ' FormatMessage returns 0 when it cannot produce the text.
            If 0 = formatResult Then
              Console.WriteLine("Ein Fehler ist bei dem ermitteln des Fehlertextes aufgetreten.")
            Else
              Console.WriteLine(lpSource)
            End If
            bw.ReportProgress(i, String.Format(_localization("failed to install {0}"), IO.Path.GetFileName(infFiles(i))))
            hasErrors = True
            ' Stops at the first failure, so later drivers are not tried.
            Exit For
          End If
        End If

        ' One second passes between drivers, also in silent mode.
        Threading.Thread.Sleep(1000)
      Next
    Catch ex As Exception
      ' The value 80 is never shown, because ProgressChanged only uses the message.
      bw.ReportProgress(80, ex.Message)
      hasErrors = True
    End Try

    e.Result = New InstallDriverResult(Not hasErrors)
  End Sub

  Private Sub InstallDriverWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles InstallDriverWorker.ProgressChanged
    ' Runs on the UI thread, so the control can be updated here.
    ProgressStep3.SubText = e.UserState
    ProgressStep3.SubTextVisible = True
  End Sub

  Private Sub InstallDriverWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles InstallDriverWorker.RunWorkerCompleted
    If e.Error IsNot Nothing Then
      MsgBox(e.Error.ToString(), MsgBoxStyle.Critical)
      Finished = True
      Return
    End If
    Dim result As InstallDriverResult = e.Result

    If result.Success Then
      ProgressStep3.State = ProgressState.Finished
    Else
      ProgressStep3.State = ProgressState.Failed
    End If

    Finished = True
  End Sub

#End Region

#End Region

End Class
End Namespace
